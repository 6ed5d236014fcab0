' Recodes one classification in I_ClassificacaoInventario. Rows with Classe '113', Tipo '03' and
' Bem '05' get Bem '99', the matching Classificacao and a new modification stamp.
Imports MilaLia.Core
Imports MilaLia.Core.SQL
Friend Class Update2015010
    Inherits CIBEHelper
    Implements IUpdateBD

    Public ReadOnly Property Database As [Shared].BdItem Implements IUpdateBD.Database
        Get
            Return [Shared].BdItem.Inventario
        End Get
    End Property

    Public Overrides Function Version() As String
        Return "2015.010"
    End Function

    Public ReadOnly Property CreatedOn As System.DateTime Implements IUpdateBD.CreatedOn
        Get
            Return New DateTime(2015, 11, 16, 17, 40, 0)
        End Get
    End Property

    Public Sub Run(pkEscola As Integer) Implements IUpdateBD.Run
        MotherRun(pkEscola)
    End Sub

    Public Overrides Sub ChildRun(pkEscola As Integer)
        AtualizaClasssificacoesErradas()

    End Sub


    Public Sub AtualizaClasssificacoesErradas()
        Dim sql As String
        ' Classificacao is Classe & Tipo & Bem, the same rule Update2015012 applies, so '113' &
        ' '03' & '99' gives '1130399'. Once Bem is '99' the WHERE matches nothing, so reruns make
        ' no change.
        sql = "UPDATE I_ClassificacaoInventario SET Bem='99', Classificacao='1130399', ModifiedOn=GETDATE(), ModifiedBy='ATUALIZAÇÃO INOVAR' WHERE Classe='113' AND Tipo='03' AND Bem='05'"
        X([Shared].BdItem.Inventario, sql, EmptyParam)


    End Sub


End Class
