' Sets ClassificacaoFuncional to a fixed code on recent I_Inventario rows and stamps the audit
' columns with LogVersao.
Imports MilaLia.Core
Friend Class InventoryClassificationUpdate
    Inherits CIBEHelper
    Implements IUpdateBD


    Private LogVersao As String = "Atualizacao 2015.031"
    Public ReadOnly Property Database As MilaLia.Core.Shared.BdItem Implements IUpdateBD.Database
        Get
            Return MilaLia.Core.Shared.BdItem.Inventario
        End Get
    End Property
    Public Overrides Function Version() As String
        Return "2015.031"
    End Function
    Public ReadOnly Property CreatedOn As Date Implements IUpdateBD.CreatedOn
        Get
            Return New Date(2022, 2, 21, 17, 0, 0)
        End Get
    End Property

    Public Sub Run(pkEscola As Integer) Implements IUpdateBD.Run
        MyBase.MotherRun(pkEscola)
    End Sub
    Public Overrides Sub ChildRun(pkEscola As Integer)
        Dim SQL As String
        ' YEAR(Data) compares only the year, so every row from the first day of the cutoff year
        ' onward is changed and older rows are left alone. Rows whose Data is NULL fail the
        ' comparison and are skipped.
        SQL = "UPDATE I_Inventario SET ClassificacaoFuncional='0.9.5', modifiedon=GETDATE(),ModifiedBy=@ut WHERE YEAR(Data)>=2021"
        MilaLia.Core.SQL.X([Shared].BdItem.Inventario, SQL, MilaLia.Core.SQL.Parameter("ut", LogVersao))
    End Sub
End Class
