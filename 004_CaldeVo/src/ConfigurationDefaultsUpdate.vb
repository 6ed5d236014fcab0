' Writes fixed values into columns CO1 to CO5 of I_Configuracao and records LogVersao as
' ModifiedBy.
Imports MilaLia.Core
Friend Class ConfigurationDefaultsUpdate
    Inherits CIBEHelper
    Implements IUpdateBD


    Private LogVersao As String = "Atualizacao 2015.032"
    Public ReadOnly Property Database As MilaLia.Core.Shared.BdItem Implements IUpdateBD.Database
        Get
            Return MilaLia.Core.Shared.BdItem.Inventario
        End Get
    End Property
    Public Overrides Function Version() As String
        Return "2015.032"
    End Function
    Public ReadOnly Property CreatedOn As Date Implements IUpdateBD.CreatedOn
        Get
            Return New Date(2024, 6, 7, 16, 25, 0)
        End Get
    End Property

    Public Sub Run(pkEscola As Integer) Implements IUpdateBD.Run
        MyBase.MotherRun(pkEscola)
    End Sub
    Public Overrides Sub ChildRun(pkEscola As Integer)
        Dim SQL As String
        ' There is no WHERE clause, so every configuration row gets the same values. Running it
        ' again overwrites any later edits to these five columns.
        SQL = "UPDATE I_Configuracao SET CO1='10', CO2='0', CO3='05', CO4='01', CO5='01', ModifiedOn=GETDATE(), ModifiedBy=@ut"
        MilaLia.Core.SQL.X([Shared].BdItem.Inventario, SQL, MilaLia.Core.SQL.Parameter("ut", LogVersao))
    End Sub
End Class
