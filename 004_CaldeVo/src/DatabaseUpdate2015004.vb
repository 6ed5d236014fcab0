' Normalises the inventory classification codes so that each Tipo and Bem is at least two
' characters, then rebuilds every Classificacao from its three parts. Run passes control to the
' inherited MotherRun, and ChildRun is the override that carries the actual data change.
Imports MilaLia.Core
Imports MilaLia.Core.Extensions.Data

Friend Class DatabaseUpdate2015004
    Inherits CIBEHelper
    Implements IUpdateBD

    Public ReadOnly Property Database As MilaLia.Core.Shared.BdItem Implements IUpdateBD.Database
        Get
            Return MilaLia.Core.Shared.BdItem.Inventario
        End Get
    End Property

    Public Overrides Function Version() As String
        Return "2015.004"
    End Function

    Public ReadOnly Property CreatedOn As Date Implements IUpdateBD.CreatedOn
        Get
            Return New Date(2015, 5, 19, 14, 30, 0)
        End Get
    End Property

    Public Sub Run(pkEscola As Integer) Implements IUpdateBD.Run
        MotherRun(pkEscola)
    End Sub

    Public Overrides Sub ChildRun(pkEscola As Integer)
        AtualizaClasssificacoesErradas()
    End Sub

    Public Sub AtualizaClasssificacoesErradas()
        ' The LEN(...)=1 filter touches only one-character codes, so a second run leaves already
        ' padded values alone.
        Dim query = "UPDATE I_ClassificacaoInventario SET Tipo='0'+Tipo, ModifiedOn=GETDATE(), ModifiedBy='ATUALIZAÇÃO INOVAR' WHERE LEN(Tipo)=1"
        SQL.X(MilaLia.Core.Shared.BdItem.Inventario, query, SQL.EmptyParam)

        query = "UPDATE I_ClassificacaoInventario SET Bem='0'+Bem, ModifiedOn=GETDATE(), ModifiedBy='ATUALIZAÇÃO INOVAR' WHERE LEN(Bem)=1"
        SQL.X(MilaLia.Core.Shared.BdItem.Inventario, query, SQL.EmptyParam)

        ' This must come after both padding steps. For example, Classe '105', Tipo '2' and Bem '7'
        ' become '1050207' instead of '10527'.
        query = "UPDATE I_ClassificacaoInventario SET Classificacao=Classe+Tipo+Bem, ModifiedOn=GETDATE(), ModifiedBy='ATUALIZAÇÃO INOVAR'"
        SQL.X(MilaLia.Core.Shared.BdItem.Inventario, query, SQL.EmptyParam)
    End Sub

End Class
