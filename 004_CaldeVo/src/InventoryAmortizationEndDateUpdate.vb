Imports MilaLia.Core

''' <summary>
''' Schema step for the Inventario database. Run passes pkEscola unchanged to the base MotherRun,
''' and this step's own work sits in ChildRun.
''' </summary>
Friend Class InventoryAmortizationEndDateUpdate
	Inherits CIBEHelper
    Implements IUpdateBD

	Private LogVersao As String = "Atualizacao 2015.024"
    Public ReadOnly Property Database As MilaLia.Core.Shared.BdItem Implements IUpdateBD.Database
        Get
            Return MilaLia.Core.Shared.BdItem.Inventario
        End Get
    End Property
    ''' <summary>
    ''' This is the same number that LogVersao carries, so keep the two strings matching if this
    ''' step is renumbered.
    ''' </summary>
    Public Overrides Function Version() As String
		Return "2015.024"
	End Function
    Public ReadOnly Property CreatedOn As Date Implements IUpdateBD.CreatedOn
        Get
			Return New Date(2019, 3, 26, 17, 30, 0)
		End Get
    End Property

    Public Sub Run(pkEscola As Integer) Implements IUpdateBD.Run
        MyBase.MotherRun(pkEscola)
    End Sub
    ''' <summary>
    ''' pkEscola is not read here.
    ''' </summary>
    Public Overrides Sub ChildRun(pkEscola As Integer)
        ' This step only changes the schema and writes no values into the new column.
        CriaCampo("DataAmortizTotal", "I_Inventario", "DATETIME")
    End Sub
End Class
