' Declares the I_Destaques table in the Inventario database by passing CriaTabela a map of column
' names to SQL types: a DATETIME, a 255-character title, a TEXT body and a BIT flag.
Imports MilaLia.Core

Friend Class Update2015006
    Inherits CIBEHelper
    Implements IUpdateBD

    Public ReadOnly Property Database As [Shared].BdItem Implements IUpdateBD.Database
        Get
            Return [Shared].BdItem.Inventario
        End Get
    End Property

    Public Overrides Function Version() As String
        Return "2015.006"
    End Function

    Public ReadOnly Property CreatedOn As System.DateTime Implements IUpdateBD.CreatedOn
        Get
            Return New DateTime(2015, 6, 29, 14, 20, 0)
        End Get
    End Property

    Public Sub Run(pkEscola As Integer) Implements IUpdateBD.Run
        MotherRun(pkEscola)
    End Sub

    Public Overrides Sub ChildRun(pkEscola As Integer)
        ' Keys are column names and values are the SQL type text, so a new column is one more pair
        ' with a unique name; Dictionary.Add rejects a repeated name.
        Dim flds As New Dictionary(Of String, String)
        flds.Add("Data", "DATETIME")
        flds.Add("Titulo", "VARCHAR(255)")
        flds.Add("Conteudo", "TEXT")
        flds.Add("Mostrar", "BIT")
        CriaTabela("I_Destaques", flds, "")
    End Sub
End Class
