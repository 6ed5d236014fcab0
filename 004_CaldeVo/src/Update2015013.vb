' Sets to the bare code '4299' each ClassificacaoPatrimonial value in I_Inventario that is exactly
' '429' or that begins with '429' followed by a space.
Imports MilaLia.Core
Imports MilaLia.Core.SQL

Friend Class Update2015013
    Inherits CIBEHelper
    Implements IUpdateBD

    Public ReadOnly Property Database As [Shared].BdItem Implements IUpdateBD.Database
        Get
            Return [Shared].BdItem.Inventario
        End Get
    End Property

    Public Overrides Function Version() As String
        Return "2015.013"
    End Function

    Public ReadOnly Property CreatedOn As System.DateTime Implements IUpdateBD.CreatedOn
        Get
            Return New DateTime(2016, 4, 11, 14, 30, 0)
        End Get
    End Property

    Public Sub Run(pkEscola As Integer) Implements IUpdateBD.Run
        MotherRun(pkEscola)
    End Sub

    Public Overrides Sub ChildRun(pkEscola As Integer)
        Dim sql As String

        ' The space in the LIKE pattern keeps longer codes out: '4291 ...' has '1' as its fourth
        ' character and is left unchanged.
        sql = "UPDATE I_Inventario SET ClassificacaoPatrimonial='4299' WHERE ClassificacaoPatrimonial='429' OR ClassificacaoPatrimonial LIKE '429 %'"

        X([Shared].BdItem.Inventario, sql, EmptyParam)
    End Sub
End Class
