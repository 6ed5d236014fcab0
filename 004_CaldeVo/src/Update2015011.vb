' Adds a lookup of write-off reasons to the Inventario database. ChildRun declares I_MotivoAbate
' with a Descricao column, adds an INT column Fk_MotivoAbate with default 0 to I_InventarioAbate,
' and then seeds the reasons. The table must be declared before InsereMotivosAbate runs, because
' its emptiness check queries that table.
Imports MilaLia.Core
Imports MilaLia.Core.SQL

Friend Class Update2015011
    Inherits CIBEHelper
    Implements IUpdateBD

    Public ReadOnly Property Database As [Shared].BdItem Implements IUpdateBD.Database
        Get
            Return [Shared].BdItem.Inventario
        End Get
    End Property

    Public Overrides Function Version() As String
        Return "2015.011"
    End Function

    Public ReadOnly Property CreatedOn As System.DateTime Implements IUpdateBD.CreatedOn
        Get
            Return New DateTime(2015, 11, 25, 10, 35, 0)
        End Get
    End Property

    Public Sub Run(pkEscola As Integer) Implements IUpdateBD.Run
        MotherRun(pkEscola)
    End Sub

    Public Overrides Sub ChildRun(pkEscola As Integer)
        Dim fld As New Dictionary(Of String, String)
        fld.Add("Descricao", "VARCHAR(255)")
        CriaTabela("I_MotivoAbate", fld, "")

        CriaCampo("Fk_MotivoAbate", "I_InventarioAbate", "INT", "0")

        InsereMotivosAbate()
    End Sub

    ''' <summary>
    ''' TOP 1 is enough to learn whether any row exists; the result is True as soon as one
    ''' description is stored.
    ''' </summary>
    Public Function ExisteMotivosAbate() As Boolean
        Dim sql As String = "SELECT TOP 1 Descricao FROM I_MotivoAbate"
        Dim dt As DataTable = Q([Shared].BdItem.Inventario, sql, EmptyParam)
        Return dt.Rows.Count > 0

    End Function

    ''' <summary>
    ''' Inserts six fixed descriptions, but only into an empty table, so a rerun, or a table that
    ''' already holds any reason, is left as it is. Existing I_InventarioAbate rows keep
    ''' Fk_MotivoAbate 0 and are linked to none of these.
    ''' </summary>
    Public Sub InsereMotivosAbate()
        If ExisteMotivosAbate() Then Return
        Dim sql As String
        sql = "INSERT INTO I_MotivoAbate (Descricao) VALUES('Furtos, incêndios e roubos')"
        X([Shared].BdItem.Inventario, sql, EmptyParam)
        sql = "INSERT INTO I_MotivoAbate (Descricao) VALUES('Destruição')"
        X([Shared].BdItem.Inventario, sql, EmptyParam)
        sql = "INSERT INTO I_MotivoAbate (Descricao) VALUES('Cessão')"
        X([Shared].BdItem.Inventario, sql, EmptyParam)
        sql = "INSERT INTO I_MotivoAbate (Descricao) VALUES('Declaração de incapacidade do bem')"
        X([Shared].BdItem.Inventario, sql, EmptyParam)
        sql = "INSERT INTO I_MotivoAbate (Descricao) VALUES('Oferta')"
        X([Shared].BdItem.Inventario, sql, EmptyParam)
        sql = "INSERT INTO I_MotivoAbate (Descricao) VALUES('Transferência')"
        X([Shared].BdItem.Inventario, sql, EmptyParam)

    End Sub

End Class
