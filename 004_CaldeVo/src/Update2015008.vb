' Adds a FLOAT column Percentagem with default 0 to I_CentroCustos through CriaCampo. The same
' column is already in the column map that Update2015007 passes to CriaTabela for that table.
Imports MilaLia.Core

Friend Class Update2015008
    Inherits CIBEHelper
    Implements IUpdateBD

    Public ReadOnly Property Database As MilaLia.Core.Shared.BdItem Implements IUpdateBD.Database
        Get
            Return [Shared].BdItem.Inventario
        End Get
    End Property

    Public Overrides Function Version() As String
        Return "2015.008"
    End Function

    Public ReadOnly Property CreatedOn As System.DateTime Implements IUpdateBD.CreatedOn
        Get
            Return New DateTime(2015, 10, 12, 12, 55, 0)
        End Get
    End Property

    Public Sub Run(pkEscola As Integer) Implements IUpdateBD.Run
        MotherRun(pkEscola)
    End Sub

    Public Overrides Sub ChildRun(pkEscola As Integer)

        CriaCampo("Percentagem", "I_CentroCustos", "FLOAT", "0")

    End Sub


End Class
