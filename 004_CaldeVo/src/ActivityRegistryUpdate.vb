' Makes sure I_Actividade in Inventario holds a row for activity number 112. ChildRun calls
' CriarRegistoTabelaAtividade. That method first asks GetPkNumAtividade for an existing key and
' returns early on a positive result. Otherwise it inserts the row with LogVersao as the user.
Imports MilaLia.Core
Imports MilaLia.Core.Extensions.Data

Friend Class ActivityRegistryUpdate
    Inherits CIBEHelper
    Implements IUpdateBD


	Private LogVersao As String = "Atualizacao 2015.034"

    Public ReadOnly Property Database As MilaLia.Core.Shared.BdItem Implements IUpdateBD.Database
        Get
            Return MilaLia.Core.Shared.BdItem.Inventario
        End Get
    End Property
    Public Overrides Function Version() As String
        Return "2015.034"
    End Function
    Public ReadOnly Property CreatedOn As Date Implements IUpdateBD.CreatedOn
        Get
            Return New Date(2024, 12, 17, 11, 30, 0)
        End Get
    End Property

    Public Sub Run(pkEscola As Integer) Implements IUpdateBD.Run
        MyBase.MotherRun(pkEscola)
    End Sub
    Public Overrides Sub ChildRun(pkEscola As Integer)
        CriarRegistoTabelaAtividade(112, LogVersao)
    End Sub

    ''' <summary>
    ''' Returns the Pk_Actividades of the first matching row, or 0 when no row matches. The 0 given
    ''' to Try is also its fallback value, so the caller treats 0 as "not found".
    ''' </summary>
    Private Function GetPkNumAtividade(ByVal numAtividade As Integer) As Integer
        Dim SQL As String

        SQL = "SELECT TOP 1 Pk_Actividades FROM I_Actividade WHERE Actividade=@ativ"

        Dim dt As DataTable = MilaLia.Core.SQL.Q([Shared].BdItem.Inventario, SQL, MilaLia.Core.SQL.Parameter("ativ", numAtividade))

        If dt.Rows.Count = 0 Then
            Return 0
        Else
            Return dt.Rows(0).Try(Of Integer)("Pk_Actividades", 0)
        End If
    End Function
    Private Sub CriarRegistoTabelaAtividade(ByVal numAtividade As Integer, ByVal utilizadorLOG As String)
        ' This check lets the update run again: a second run finds the row and inserts nothing.
        ' Any key of 0 or below counts as missing.
        If GetPkNumAtividade(numAtividade) > 0 Then Return

        Dim SQL As String

        ' GETDATE() stamps both audit dates on the server clock, and the single @ut parameter
        ' fills both user columns.
        SQL = "INSERT INTO I_Actividade (Actividade, CreatedOn, CreatedBy, ModifiedOn, ModifiedBy) VALUES (@ativ, GETDATE(), @ut, GETDATE(), @ut)"

        MilaLia.Core.SQL.X([Shared].BdItem.Inventario, SQL, MilaLia.Core.SQL.Parameter("ativ", numAtividade), MilaLia.Core.SQL.Parameter("ut", utilizadorLOG))
    End Sub
End Class
