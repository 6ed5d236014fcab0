' Corrects the I_Estado rows seeded by MaintenancePlanSchemaUpdate. It renames the NR description,
' then swaps the R and RE codes between Resolvido and Reencaminhado, stamping each change with
' LogVersao.
Imports MilaLia.Core
Friend Class StateCodesUpdate
    Inherits CIBEHelper
    Implements IUpdateBD


    Private LogVersao As String = "Atualizacao 2015.030"
    Public ReadOnly Property Database As MilaLia.Core.Shared.BdItem Implements IUpdateBD.Database
        Get
            Return MilaLia.Core.Shared.BdItem.Inventario
        End Get
    End Property
    Public Overrides Function Version() As String
        Return "2015.030"
    End Function
    Public ReadOnly Property CreatedOn As Date Implements IUpdateBD.CreatedOn
        Get
            Return New Date(2021, 9, 2, 14, 20, 0)
        End Get
    End Property

    Public Sub Run(pkEscola As Integer) Implements IUpdateBD.Run
        MyBase.MotherRun(pkEscola)
    End Sub
    Public Overrides Sub ChildRun(pkEscola As Integer)
        Dim SQL As String
        SQL = "UPDATE I_Estado SET Descricao='Não resolvido', modifiedon=GETDATE(),ModifiedBy=@ut WHERE Sigla='NR'"
        MilaLia.Core.SQL.X([Shared].BdItem.Inventario, SQL, MilaLia.Core.SQL.Parameter("ut", LogVersao))
        ' The order and the Descricao filters matter here. After Resolvido moves from RE to R, the
        ' next statement picks only the R row described as Reencaminhado, not the row just
        ' renamed.
        SQL = "UPDATE I_Estado SET Sigla='R', modifiedon=GETDATE(),ModifiedBy=@ut WHERE Sigla='RE' AND Descricao='Resolvido'"
        MilaLia.Core.SQL.X([Shared].BdItem.Inventario, SQL, MilaLia.Core.SQL.Parameter("ut", LogVersao))
        ' A rerun changes no codes: once R is Resolvido and RE is Reencaminhado, neither filter
        ' matches again.
        SQL = "UPDATE I_Estado SET Sigla='RE', modifiedon=GETDATE(),ModifiedBy=@ut WHERE Sigla='R' AND Descricao='Reencaminhado'"
        MilaLia.Core.SQL.X([Shared].BdItem.Inventario, SQL, MilaLia.Core.SQL.Parameter("ut", LogVersao))
    End Sub
End Class
