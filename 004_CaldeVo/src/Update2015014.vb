Imports MilaLia.Core

''' <summary>
''' Database update for the Inventario database, tagged version 2015.014, whose one schema change,
''' made in ChildRun, adds an Abreviatura column to table I_Entidade.
''' </summary>
Friend Class Update2015014
    Inherits CIBEHelper
    Implements IUpdateBD

    Public ReadOnly Property Database As [Shared].BdItem Implements IUpdateBD.Database
        Get
            Return [Shared].BdItem.Inventario
        End Get
    End Property

    Public Overrides Function Version() As String
        Return "2015.014"
    End Function

    Public ReadOnly Property CreatedOn As System.DateTime Implements IUpdateBD.CreatedOn
        Get
            ' A fixed timestamp, so every call returns the same value rather than the time the
            ' update runs.
            Return New DateTime(2016, 7, 27, 11, 30, 0)
        End Get
    End Property

    Public Sub Run(pkEscola As Integer) Implements IUpdateBD.Run
        MotherRun(pkEscola)
    End Sub

    Public Overrides Sub ChildRun(pkEscola As Integer)

        ' Abreviatura is limited to 15 characters and defaults to ''. Longer values will not fit.
        CriaCampo("Abreviatura", "I_Entidade", "VARCHAR(15)", "''")

    End Sub
End Class
