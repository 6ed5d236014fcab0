' Adds an NSerie column to I_Inventario.
Imports MilaLia.Core
Friend Class InventorySerialFieldUpdate
    Inherits CIBEHelper
    Implements IUpdateBD


    Private LogVersao As String = "Atualizacao 2015.033"
    Public ReadOnly Property Database As MilaLia.Core.Shared.BdItem Implements IUpdateBD.Database
        Get
            Return MilaLia.Core.Shared.BdItem.Inventario
        End Get
    End Property
    Public Overrides Function Version() As String
        Return "2015.033"
    End Function
    Public ReadOnly Property CreatedOn As Date Implements IUpdateBD.CreatedOn
        Get
            Return New Date(2024, 8, 20, 10, 0, 0)
        End Get
    End Property

    Public Sub Run(pkEscola As Integer) Implements IUpdateBD.Run
        MyBase.MotherRun(pkEscola)
    End Sub

    Public Overrides Sub ChildRun(pkEscola As Integer)
        ' This overload takes a BDs.DataType member instead of a type string. Its fourth argument
        ' is the SQL empty-string literal ''.
        CriaCampo("NSerie", "I_Inventario", BDs.DataType.VARCHAR_50, "''")
    End Sub

End Class
