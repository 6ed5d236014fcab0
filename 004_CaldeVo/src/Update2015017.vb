' Splits cost-centre data by school year, once per database. If I_CentroCustosInicial does not
' exist, ChildRun creates it with the I_CentroCustos columns plus AnoLetivo and adds AnoLetivo to
' I_CentroCustos. It then copies the current cost centres into the new table under a first year
' and tags the untagged live rows with that year. Last, it inserts two more copies of the snapshot
' into I_CentroCustos under the next two years. The table-existence check is the only guard
' against repeating these inserts.
Imports MilaLia.Core
Imports MilaLia.Core.SQL

Friend Class Update2015017
    Inherits CIBEHelper
    Implements IUpdateBD

    Public ReadOnly Property Database As [Shared].BdItem Implements IUpdateBD.Database
        Get
            Return [Shared].BdItem.Inventario
        End Get
    End Property

    Public Overrides Function Version() As String
        Return "2015.017"
    End Function

    Public ReadOnly Property CreatedOn As System.DateTime Implements IUpdateBD.CreatedOn
        Get
            Return New DateTime(2017, 7, 19, 9, 50, 0)
        End Get
    End Property

    Public Sub Run(pkEscola As Integer) Implements IUpdateBD.Run
        MotherRun(pkEscola)
    End Sub

    Public Overrides Sub ChildRun(pkEscola As Integer)

        If Not VerificaExisteTabela("I_CentroCustosInicial") Then
            Dim flds As New Dictionary(Of String, String)
            flds.Add("Nivel1", "VARCHAR(255) DEFAULT ''")
            flds.Add("CodNivel1", "VARCHAR(50) DEFAULT ''")
            flds.Add("Nivel2", "VARCHAR(255) DEFAULT ''")
            flds.Add("CodNivel2", "VARCHAR(50) DEFAULT ''")
            flds.Add("NivelEnsino", "INT DEFAULT 0")
            flds.Add("Nivel3", "VARCHAR(255) DEFAULT ''")
            flds.Add("CodNivel3", "VARCHAR(50) DEFAULT ''")
            flds.Add("IdEscola", "INT DEFAULT 0")
            flds.Add("Nivel4", "VARCHAR(255) DEFAULT ''")
            flds.Add("CodNivel4", "VARCHAR(50) DEFAULT ''")
            flds.Add("Nivel5", "VARCHAR(255) DEFAULT ''")
            flds.Add("CodNivel5", "VARCHAR(50) DEFAULT ''")
            flds.Add("TipoCusto", "VARCHAR(6) DEFAULT ''")
            flds.Add("TipoEnsino", "VARCHAR(255) DEFAULT ''")
            flds.Add("CodigoEscola", "VARCHAR(255) DEFAULT ''")
            flds.Add("FK_Inventario", "INT DEFAULT 0")
            flds.Add("Ano", "INT DEFAULT 0")
            flds.Add("Valor", "FLOAT DEFAULT 0")
            flds.Add("Percentagem", "FLOAT DEFAULT 0")
            flds.Add("AnoLetivo", "INT")
            CriaTabela("I_CentroCustosInicial", flds, "")

            ' The column must exist before the UPDATE and INSERT statements below refer to it.
            CriaCampo("AnoLetivo", "I_CentroCustos", "INT", Nothing)


            ' {0} is the last column. Formatted with "AnoLetivo" it names the target column;
            ' formatted with a year number it puts that number as a constant in the SELECT list,
            ' so every copied row gets that year. The INSERT also names the audit columns, so the
            ' new table must hold them besides those in flds.
            Dim campos As String = "Nivel1,CodNivel1,Nivel2,CodNivel2,NivelEnsino,Nivel3,CodNivel3,IdEscola,Nivel4,CodNivel4,Nivel5,CodNivel5,TipoCusto,TipoEnsino,"
            campos &= "CodigoEscola,FK_Inventario,Ano,Valor,Percentagem,CreatedOn,CreatedBy,ModifiedOn,ModifiedBy,DeletedOn,DeletedBy,{0}"

            Dim updCampos As String = "CreatedOn=GETDATE(),CreatedBy='AT.INOVAR ANOLET',ModifiedOn=GETDATE(),ModifiedBy='AT.INOVAR ANOLET' "

            Dim sql As String = "INSERT INTO I_CentroCustosInicial (" & String.Format(campos, "AnoLetivo") & ") SELECT " & String.Format(campos, 2015) & " FROM I_CentroCustos "
            X([Shared].BdItem.Inventario, sql, EmptyParam)

            'preenche com o valor 2015
            sql = "UPDATE I_CentroCustosInicial SET AnoLetivo=2015," & updCampos
            X([Shared].BdItem.Inventario, sql, EmptyParam)

            sql = "UPDATE I_CentroCustos SET AnoLetivo=2015 WHERE ISNULL(AnoLetivo,0)=0"
            X([Shared].BdItem.Inventario, sql, EmptyParam)

            ' Example: with N rows in I_CentroCustos beforehand, the snapshot holds N rows and
            ' I_CentroCustos ends with 3N rows, N for each year.
            sql = "INSERT INTO I_CentroCustos (" & String.Format(campos, "AnoLetivo") & ") SELECT " & String.Format(campos, 2016) & " FROM I_CentroCustosInicial"
            X([Shared].BdItem.Inventario, sql, EmptyParam)

            sql = "INSERT INTO I_CentroCustos (" & String.Format(campos, "AnoLetivo") & ") SELECT " & String.Format(campos, 2017) & " FROM I_CentroCustosInicial"
            X([Shared].BdItem.Inventario, sql, EmptyParam)

        End If

    End Sub
End Class
