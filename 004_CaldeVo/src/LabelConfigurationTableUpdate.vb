' Creates the I_ConfigEtiquetas table from a dictionary of eleven column names and SQL types. The
' columns mix FLOAT measurements, an INT column count and BIT flags.
Imports MilaLia.Core

Friend Class LabelConfigurationTableUpdate
	Inherits CIBEHelper
    Implements IUpdateBD

    Public ReadOnly Property Database As MilaLia.Core.Shared.BdItem Implements IUpdateBD.Database
        Get
            Return MilaLia.Core.Shared.BdItem.Inventario
        End Get
    End Property

    Public Overrides Function Version() As String
		Return "2015.021"
	End Function
	Public ReadOnly Property CreatedOn As Date Implements IUpdateBD.CreatedOn
		Get
			Return New Date(2018, 4, 19, 10, 45, 0)
		End Get
	End Property

    Public Sub Run(pkEscola As Integer) Implements IUpdateBD.Run
        MyBase.MotherRun(pkEscola)
    End Sub
    Public Overrides Sub ChildRun(pkEscola As Integer)
        ' The dictionary keys are column names, so each name can appear only once. Adding one
        ' twice throws ArgumentException before CriaTabela is reached.
        Dim campos As Generic.Dictionary(Of String, String)
        campos = New Generic.Dictionary(Of String, String)

        campos.Add("Altura", "FLOAT")
        campos.Add("Colunas", "INT")
        campos.Add("MarginLeft", "FLOAT")
        campos.Add("MarginRight", "FLOAT")
        campos.Add("MarginTop", "FLOAT")
        campos.Add("MarginBottom", "FLOAT")
        campos.Add("ComLegenda", "BIT")
        campos.Add("LargPagina", "FLOAT")
        campos.Add("EspacamentoVertical", "FLOAT")
        campos.Add("Esticar", "BIT")
        campos.Add("RollPaper", "BIT")
        CriaTabela("I_ConfigEtiquetas", campos)
    End Sub
End Class
