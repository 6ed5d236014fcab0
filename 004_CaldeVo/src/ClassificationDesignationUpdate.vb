' Renames one entry in I_ClassificacaoInventario, the row with class 106, type 03 and item 14, and
' stamps its ModifiedOn and ModifiedBy with the server time and LogVersao.
Imports MilaLia.Core

Friend Class ClassificationDesignationUpdate
	Inherits CIBEHelper
    Implements IUpdateBD

	Private LogVersao As String = "Atualizacao 2015.022"
    Public ReadOnly Property Database As MilaLia.Core.Shared.BdItem Implements IUpdateBD.Database
        Get
            Return MilaLia.Core.Shared.BdItem.Inventario
        End Get
    End Property
    Public Overrides Function Version() As String
		Return "2015.022"
	End Function
    Public ReadOnly Property CreatedOn As Date Implements IUpdateBD.CreatedOn
        Get
			Return New Date(2018, 5, 29, 14, 15, 0)
		End Get
    End Property

    Public Sub Run(pkEscola As Integer) Implements IUpdateBD.Run
        MyBase.MotherRun(pkEscola)
    End Sub
    Public Overrides Sub ChildRun(pkEscola As Integer)
        Dim SQL As String


        ' The codes are compared as text, so leading zeros such as '03' must match exactly. If no
        ' row matches, the statement changes nothing and raises no error.
        SQL = "UPDATE I_ClassificacaoInventario SET Designacao='Projectores diversos', ModifiedOn=GETDATE(),ModifiedBy=@ut "
        SQL += "WHERE classe='106' AND tipo='03' AND bem='14'"
        MilaLia.Core.SQL.X([Shared].BdItem.Inventario, SQL, MilaLia.Core.SQL.Parameter("ut", LogVersao))

    End Sub
End Class
