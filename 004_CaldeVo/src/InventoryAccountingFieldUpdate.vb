' Adds a ContaSNC text column to I_Inventario, then creates I_TarefasCorrArranque with a single
' Tarefa column, both through the inherited helpers.
Imports MilaLia.Core

Friend Class InventoryAccountingFieldUpdate
	Inherits CIBEHelper
    Implements IUpdateBD

    Public ReadOnly Property Database As MilaLia.Core.Shared.BdItem Implements IUpdateBD.Database
        Get
            Return MilaLia.Core.Shared.BdItem.Inventario
        End Get
    End Property
    Public Overrides Function Version() As String
		Return "2015.019"
	End Function
    Public ReadOnly Property CreatedOn As Date Implements IUpdateBD.CreatedOn
        Get
			Return New Date(2017, 11, 20, 16, 36, 0)
		End Get
    End Property

    Public Sub Run(pkEscola As Integer) Implements IUpdateBD.Run
        MyBase.MotherRun(pkEscola)
	End Sub
	Public Overrides Sub ChildRun(pkEscola As Integer)


		' CriaCampo takes the column name first, then the table, then the SQL type.
		CriaCampo("ContaSNC","I_Inventario","VARCHAR(255)")
		
		
		Dim campos As Generic.Dictionary(Of String, String)
		campos = New Generic.Dictionary(Of String, String)

		campos.Add("Tarefa","VARCHAR(255)")
		CriaTabela("I_TarefasCorrArranque",campos)

	End Sub
End Class
