' Rounds every Valor in I_InventarioAquisicao to two decimal places in one statement.
Imports MilaLia.Core

Friend Class InventoryAcquisitionRoundingUpdate
	Inherits CIBEHelper
    Implements IUpdateBD

    Public ReadOnly Property Database As MilaLia.Core.Shared.BdItem Implements IUpdateBD.Database
        Get
            Return MilaLia.Core.Shared.BdItem.Inventario
        End Get
    End Property

    Public Overrides Function Version() As String
		Return "2015.020"
	End Function
    Public ReadOnly Property CreatedOn As Date Implements IUpdateBD.CreatedOn
        Get
			Return New Date(2018, 3, 26, 11, 5, 0)
		End Get
    End Property

    Public Sub Run(pkEscola As Integer) Implements IUpdateBD.Run
        MyBase.MotherRun(pkEscola)
    End Sub

    Public Overrides Sub ChildRun(pkEscola As Integer)
        ' SQL here resolves to the imported MilaLia.Core module, not a local string. There is no
        ' WHERE clause, so each row is rounded; for example, 12.345 becomes 12.35. A second run
        ' leaves already-rounded values as they are.
        SQL.X([Shared].BdItem.Inventario, "UPDATE I_InventarioAquisicao SET Valor=ROUND(Valor,2)", SQL.EmptyParam)
    End Sub
End Class
