' Stand-in for the outside accounting DAL: the D_ContasPOC chart-of-accounts table as the
' inventory part names it (table name, column names, and its year column for SQL).
Imports SubSonic

Namespace ContabilidadeDAL.DALContab

    Public Structure Tables
        Dim x As Integer
        Public Shared D_ContasPOC As String = "D_ContasPOC"
    End Structure

    Public Class D_ContasPOC

        ''' <summary>The table in schema dbo, on the provider named like the accounting connection string.</summary>
        Private Shared ReadOnly Schema As New TableSchema.Table(Tables.D_ContasPOC, TableType.Table, DataService.GetInstance("Contabilidade")) With {.SchemaName = "dbo"}

        Public Shared ReadOnly Property AnoCivilColumn() As TableSchema.TableColumn
            Get
                Return New TableSchema.TableColumn(Schema) With {.ColumnName = "AnoCivil", .DataType = DbType.Int32}
            End Get
        End Property

        Public Structure Columns
            Dim x As Integer
            Public Shared FK_Escola As String = "FK_Escola"
            Public Shared Deleted As String = "Deleted"
            Public Shared CodigoConta As String = "CodigoConta"
            Public Shared VidaUtilInventario As String = "VidaUtilInventario"
        End Structure

    End Class

End Namespace
