' Rewrites three exact ClassificacaoPatrimonial codes in I_Inventario: '429' to '4299', '42311' to
' '4231' and '42312' to '4232'.
Imports MilaLia.Core
Imports MilaLia.Core.SQL

Friend Class Update2015015
    Inherits CIBEHelper
    Implements IUpdateBD

    Public ReadOnly Property Database As [Shared].BdItem Implements IUpdateBD.Database
        Get
            Return [Shared].BdItem.Inventario
        End Get
    End Property

    Public Overrides Function Version() As String
        Return "2015.015"
    End Function

    Public ReadOnly Property CreatedOn As System.DateTime Implements IUpdateBD.CreatedOn
        Get
            Return New DateTime(2016, 9, 28, 18, 20, 0)
        End Get
    End Property

    Public Sub Run(pkEscola As Integer) Implements IUpdateBD.Run
        MotherRun(pkEscola)
    End Sub

    Public Overrides Sub ChildRun(pkEscola As Integer)
        Dim sql As String

        ' Equality rather than LIKE leaves alone any value that carries text after the code. No
        ' target code is also a source code, so the three statements can run in any order and a
        ' rerun changes nothing.
        sql = "UPDATE I_Inventario SET ClassificacaoPatrimonial='4299' WHERE ClassificacaoPatrimonial = '429'"
        X([Shared].BdItem.Inventario, sql, EmptyParam)

        sql = "UPDATE I_Inventario SET ClassificacaoPatrimonial='4231' WHERE ClassificacaoPatrimonial = '42311'"
        X([Shared].BdItem.Inventario, sql, EmptyParam)
        sql = "UPDATE I_Inventario SET ClassificacaoPatrimonial='4232' WHERE ClassificacaoPatrimonial = '42312'"
        X([Shared].BdItem.Inventario, sql, EmptyParam)
    End Sub

End Class
