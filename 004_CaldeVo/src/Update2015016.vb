Imports MilaLia.Core
Imports MilaLia.Core.SQL

''' <summary>
''' Database update for the Inventario database, tagged version 2015.016, whose ChildRun rewrites
''' every I_Inventario row with ClassificacaoPatrimonial '4232' to '4231' in one UPDATE.
''' </summary>
Friend Class Update2015016
    Inherits CIBEHelper
    Implements IUpdateBD

    Public ReadOnly Property Database As [Shared].BdItem Implements IUpdateBD.Database
        Get
            Return [Shared].BdItem.Inventario
        End Get
    End Property

    Public Overrides Function Version() As String
        Return "2015.016"
    End Function

    Public ReadOnly Property CreatedOn As System.DateTime Implements IUpdateBD.CreatedOn
        Get
            Return New DateTime(2016, 9, 29, 9, 10, 0)
        End Get
    End Property

    Public Sub Run(pkEscola As Integer) Implements IUpdateBD.Run
        MotherRun(pkEscola)
    End Sub

    ''' <summary>
    ''' The values are literals in the SQL, so EmptyParam is passed. Once no '4232' rows remain,
    ''' running the statement again changes nothing.
    ''' </summary>
    Public Overrides Sub ChildRun(pkEscola As Integer)
        ' Folds 4232 into 4231. If 2015.015 has already run, the rows it converted from 42312 to
        ' 4232 also end up as 4231 here.
        X([Shared].BdItem.Inventario, "UPDATE I_Inventario SET ClassificacaoPatrimonial='4231' WHERE ClassificacaoPatrimonial = '4232'", EmptyParam)

    End Sub

End Class
