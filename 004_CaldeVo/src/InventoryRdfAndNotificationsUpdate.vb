' Adds an RDF column to I_Inventario and an AnoLetivo column to I_Configuracao, seeds AnoLetivo,
' then creates the I_ConfigNotificacoes table from a name-to-type dictionary.
Imports MilaLia.Core

Friend Class InventoryRdfAndNotificationsUpdate
	Inherits CIBEHelper
    Implements IUpdateBD

    Private LogVersao As String = "Atualizacao 2015.023"
    Public ReadOnly Property Database As MilaLia.Core.Shared.BdItem Implements IUpdateBD.Database
        Get
            Return MilaLia.Core.Shared.BdItem.Inventario
        End Get
    End Property
    Public Overrides Function Version() As String
		Return "2015.023"
	End Function
    Public ReadOnly Property CreatedOn As Date Implements IUpdateBD.CreatedOn
        Get
			Return New Date(2018, 10, 26, 11, 10, 0)
		End Get
    End Property

    Public Sub Run(pkEscola As Integer) Implements IUpdateBD.Run
        MyBase.MotherRun(pkEscola)
    End Sub
    Public Overrides Sub ChildRun(pkEscola As Integer)

		Dim campos As Generic.Dictionary(Of String, String)

		CriaCampo("RDF","I_Inventario","VARCHAR(9)")


		' The column has to exist before the UPDATE below refers to it, so these two steps must
		' stay in this order.
		CriaCampo("AnoLetivo","I_Configuracao","INT")
        ' The update touches only the row with key 1, and only while AnoLetivo is NULL, so a rerun
        ' keeps any value set since. If that row is missing, nothing changes.
        SQL.X([Shared].BdItem.Inventario, "UPDATE I_Configuracao SET AnoLetivo=2018 WHERE Pk_Configuaracao=1 AND AnoLetivo IS NULL", SQL.EmptyParam)


		campos = New Generic.Dictionary(Of String, String)

		campos.Add("TipoNotificacao","VARCHAR(100)")
		campos.Add("Ativo","BIT")
		campos.Add("Descricao","VARCHAR(500)")
		campos.Add("Identificador","VARCHAR(150)")
		CriaTabela("I_ConfigNotificacoes",campos)

	End Sub

End Class
