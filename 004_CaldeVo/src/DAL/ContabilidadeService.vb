' Reads a school's chart of accounts from the accounting database and turns each row into a
' DTOContas object. It also returns two fixed lists of classification labels. GetContas builds its
' SQL text from the fiscal year. Years up to 2016 read an older table with no year filter. Later
' years read the current table, filtered by its year column. Each row only supplies the fields
' that exist for its year, the rest keep their defaults, and the active-only filter runs in memory
' after the query.
Imports ContabilidadeDAL
Imports ContabilidadeDAL.DALContab
Imports ContabilidadeDAL.DALDTOs
Imports MilaLia.Core
Imports MilaLia.Core.Extensions.Data
Imports MilaLia.Core.Shared
Imports SubSonic

Namespace DAL

    Public Class ContabilidadeService

        Public Sub New()
        End Sub

        ''' <summary>
        ''' Builds a new hard-coded list on every call, so callers may change it freely, and nothing
        ''' is read from the database.
        ''' </summary>
        Public Function ListaClassificacaoEconomicas() As List(Of String)
            Return New List(Of String)({"Classificacao Economica 1", "Classificacao Economica 2", "Classificacao Economica 3", "Classificacao Economica 4", "Classificacao Economica 5", "Classificacao Economica 6", "Classificacao Economica 7", "Classificacao Economica 8", "Classificacao Economica 9"})
        End Function

        Public Function ListaClassificacaoPatrimonial() As List(Of String)
            Return New List(Of String)({"Classificacao Patrimonial 1", "Classificacao Patrimonial 2", "Classificacao Patrimonial 3", "Classificacao Patrimonial 4", "Classificacao Patrimonial 5", "Classificacao Patrimonial 6", "Classificacao Patrimonial 7", "Classificacao Patrimonial 8", "Classificacao Patrimonial 9"})
        End Function

        ''' <summary>
        ''' AnoEconomico picks both the source table and which columns are read. For example, 2016
        ''' reads D_ContasPOC_Antiga_V4 with no year condition, while 2019 reads D_ContasPOC limited
        ''' to year 2019.
        ''' </summary>
        Public Function GetContas(IDEscola As Int32, SoAtivas As Boolean, AnoEconomico As Int32) As List(Of DTOContas)
            Dim lst As New List(Of DTOContas)
            Dim sqlText As String = "SELECT * "

            'Query Correcta
            If (AnoEconomico <= 2016) Then
                sqlText = sqlText & "FROM D_ContasPOC_Antiga_V4 "
            ElseIf (AnoEconomico >= 2017) Then
                sqlText = sqlText & "FROM " & DALContab.Tables.D_ContasPOC & " "
            End If

            If (AnoEconomico <= 2016) Then
                ' Column names come from D_ContasPOC even though the table here is the older one,
                ' so both tables must share these names.
                sqlText = sqlText & "WHERE (" & DALContab.D_ContasPOC.Columns.FK_Escola & " = @IDEscola ) AND (" & DALContab.D_ContasPOC.Columns.Deleted & " = 0) "

            Else
                sqlText = sqlText & "WHERE (" & DALContab.D_ContasPOC.Columns.FK_Escola & " = @IDEscola ) AND (" & DALContab.D_ContasPOC.Columns.Deleted & " = 0) AND (" & DALContab.D_ContasPOC.AnoCivilColumn.QualifiedName & " = @AnoEconomico ) "
            End If

            sqlText = sqlText & "ORDER BY " & DALContab.D_ContasPOC.Columns.CodigoConta


            ' Both parameters are always passed, though @AnoEconomico is only referenced by the
            ' 2017-and-later query.
            Dim dt As DataTable = SQL.Q(BdItem.Contabilidade, sqlText, SQL.Parameter("IDEscola", IDEscola), SQL.Parameter("AnoEconomico", AnoEconomico))

            For Each dr As DataRow In dt.Rows
                Dim PK_Conta As Integer = dr.Try("PK_ContaPOC", 0)
                Dim CodigoConta As String = dr.Try("CodigoConta", "")
                Dim Descricao As String = dr.Try("Descricao", "")
                Dim Ativa As Boolean = dr.Try("Ativa", False)
                Dim Deleted As Boolean = dr.Try("Deleted", False)
                Dim Classificacao As String = dr.Try("Classificacao", "")
                Dim ClassAA As String = dr.Try("ClassificacaoAA", "")

                Dim VidaUtilInventario As Double = 0
                Dim TipoContaReceitaDespesa As String = ""
                Dim BLC_DR1 As String = ""
                Dim BLC_DR2 As String = ""
                Dim SinalNegativo As Boolean = False

                ' For 2017 only VidaUtilInventario is read, and the four 2018 fields keep their
                ' empty or False defaults.
                If (AnoEconomico >= 2017) Then
                    VidaUtilInventario = dr.Try(DALContab.D_ContasPOC.Columns.VidaUtilInventario, CDbl(0))
                End If

                If (AnoEconomico >= 2018) Then
                    TipoContaReceitaDespesa = dr.Try("TipoContaReceitaDespesa", "")
                    BLC_DR1 = dr.Try("BLC_DR1", "")
                    BLC_DR2 = dr.Try("BLC_DR2", "")
                    SinalNegativo = dr.Try("SinalNegativo", False)
                End If

                ' These two values and the final constructor argument are never taken from the
                ' row.
                Dim ContaPai As String = ""
                Dim OrigensCrediarios As String = ""

                lst.Add(New DTOContas(PK_Conta, CodigoConta, Descricao, Ativa, Deleted, Classificacao, ClassAA, ContaPai, OrigensCrediarios, VidaUtilInventario, TipoContaReceitaDespesa, BLC_DR1, BLC_DR2, SinalNegativo, ""))
            Next


            If SoAtivas Then
                ' Deleted rows were already excluded in SQL, and here only entries whose
                ' _ContaAtiva is true remain.
                Return lst.FindAll(Function(x) x._ContaAtiva)
            Else
                Return lst
            End If
        End Function


    End Class

End Namespace
