' Models kept as JSON under a key in _NewModelPersistence, which the first call creates.
Public Class ModelPersistenceTests

    Public Class Modelo
        Public Property Nome As String
        Public Property Valores As List(Of Integer)
    End Class

    <Fact>
    Public Sub SerializeModel_CreatesStoreStoresReadsBackOverwritesAndAgesOut()
        ' Dropped so that the first save must create the table.
        SQL.X(BdItem.Serwit, "DROP TABLE IF EXISTS _NewModelPersistence", SQL.EmptyParam)
        Dim key = "modelo-" & Guid.NewGuid().ToString()
        Assert.Null(ModelPersistence.DeSerializeModel(Of Modelo)(key))

        ' The quote, double quote and backslash must survive storage and read-back unchanged.
        ModelPersistence.SerializeModel(New Modelo With {.Nome = "O'Neil ""C:\x""", .Valores = New List(Of Integer) From {1, 2}}, key)
        Dim lido = ModelPersistence.DeSerializeModel(Of Modelo)(key)
        Assert.Equal("O'Neil ""C:\x""", lido.Nome)
        Assert.Equal({1, 2}, lido.Valores)

        ModelPersistence.SerializeModel(New Modelo With {.Nome = "Novo"}, key)
        ' The date argument ignores rows saved before it: a cutoff of yesterday finds today's row,
        ' a cutoff of tomorrow returns Nothing.
        Assert.Equal("Novo", ModelPersistence.DeSerializeModel(Of Modelo)(key, Date.Today.AddDays(-1)).Nome)
        Assert.Null(ModelPersistence.DeSerializeModel(Of Modelo)(key, Date.Today.AddDays(1)))
        ' Saving again under the same key replaces the row instead of adding one.
        Assert.Equal(1, CInt(SQL.Q(BdItem.Serwit, "SELECT COUNT(*) FROM _NewModelPersistence", SQL.EmptyParam).Rows(0)(0)))
    End Sub

End Class
