' Adds a VARCHAR(255) column EPointContab to I_Configuracao in the Inventario database, passing
' Nothing so that CriaCampo gets no default expression.
Imports MilaLia.Core

Friend Class Update2015018
    Inherits CIBEHelper
    Implements IUpdateBD

    Public ReadOnly Property Database As [Shared].BdItem Implements IUpdateBD.Database
        Get
            Return [Shared].BdItem.Inventario
        End Get
    End Property

    Public Overrides Function Version() As String
        Return "2015.018"
    End Function

    Public ReadOnly Property CreatedOn As System.DateTime Implements IUpdateBD.CreatedOn
        Get
            Return New DateTime(2017, 7, 24, 9, 20, 0)
        End Get
    End Property

    Public Sub Run(pkEscola As Integer) Implements IUpdateBD.Run
        MotherRun(pkEscola)
    End Sub

    Public Overrides Sub ChildRun(pkEscola As Integer)
        CriaCampo("EPointContab", "I_Configuracao", "VARCHAR(255)", Nothing)
    End Sub
End Class
