' Registers nine activity numbers in the I_Actividade table of the InvMais database as update
' 2015.039, adding each only when no row with that number exists. ChildRun passes each number in
' turn to CriarRegistoTabelaAtividade. That method looks up the existing primary key through
' GetPkNumAtividade and inserts only when the lookup gives zero or less, so a rerun adds just the
' numbers still missing.
Imports MilaLia.Core
Imports MilaLia.Core.Extensions.Data


Friend Class ActivityUpdate2015039
  Inherits CIBEHelper
  Implements IUpdateBD

  Private LogVersao As String = "Atualizacao 2015.039"

  Public ReadOnly Property Database As MilaLia.Core.Shared.BdItem Implements IUpdateBD.Database
    Get
      Return [Shared].BdItem.InvMais
    End Get
  End Property

  Public Overrides Function Version() As String
    Return "2015.039"
  End Function

  Public ReadOnly Property CreatedOn() As Date Implements IUpdateBD.CreatedOn
    Get
      Return New Date(2026, 7, 9, 11, 40, 0)
    End Get
  End Property


  Public Sub Run(pkEscola As Integer) Implements IUpdateBD.Run
    MotherRun(pkEscola)
  End Sub

  Public Overrides Sub ChildRun(pkEscola As Integer)

    ' Each call does its own lookup and insert, so a number already stored is skipped without
    ' affecting the others.
    CriarRegistoTabelaAtividade(512, LogVersao)
    CriarRegistoTabelaAtividade(564, LogVersao)
    CriarRegistoTabelaAtividade(568, LogVersao)
    CriarRegistoTabelaAtividade(574, LogVersao)
    CriarRegistoTabelaAtividade(575, LogVersao)
    CriarRegistoTabelaAtividade(578, LogVersao)
    CriarRegistoTabelaAtividade(580, LogVersao)
    CriarRegistoTabelaAtividade(581, LogVersao)
    CriarRegistoTabelaAtividade(16451, LogVersao)

  End Sub


  Private Function GetPkNumAtividade(ByVal numAtividade As Integer) As Integer
    Dim sqlText As String
    sqlText = "SELECT TOP 1 Pk_Actividades FROM I_Actividade WHERE Actividade=@ativ"
    Dim dt = SQL.Q([Shared].BdItem.InvMais, sqlText,
                   SQL.Parameter(Of Integer)("ativ", numAtividade))

    If dt.Rows.Count = 0 Then
      Return 0
    Else
      Return DataRows.Try(dt.Rows(0), "Pk_Actividades", 0)
    End If

  End Function

  Private Sub CriarRegistoTabelaAtividade(ByVal numAtividade As Integer, ByVal utilizadorLOG As String)
    Dim sqlText As String
    ' For example, if 564 already has key 10, the lookup returns 10 and nothing is inserted. If
    ' 564 is absent, it returns 0 and a row is added.
    If GetPkNumAtividade(numAtividade) <= 0 Then
      sqlText = "INSERT INTO I_Actividade (Actividade, CreatedOn, CreatedBy, ModifiedOn, ModifiedBy) " &
            "VALUES (@ativ, GETDATE(), @ut, GETDATE(), @ut)"

      SQL.X([Shared].BdItem.InvMais, sqlText,
            SQL.Parameter(Of Integer)("ativ", numAtividade),
            SQL.Parameter(Of String)("ut", utilizadorLOG)
           )
    End If
  End Sub

End Class
