' Models kept as JSON under a key in _NewModelPersistence.
Public Class ModelPersistenceTests

    Public Class Modelo
        Public Property Nome As String
        Public Property Valores As List(Of Integer)
    End Class

    <Fact>
    Public Sub SerializeModel_StoresReadsBackAndOverwrites()
        Dim key = "w6-" & Guid.NewGuid().ToString()
        ModelPersistence.SerializeModel(New Modelo With {.Nome = "O'Neil ""C:\x""", .Valores = New List(Of Integer) From {1, 2}}, key)
        Dim lido = ModelPersistence.DeSerializeModel(Of Modelo)(key)
        Assert.Equal("O'Neil ""C:\x""", lido.Nome)
        Assert.Equal({1, 2}, lido.Valores)

        ModelPersistence.SerializeModel(New Modelo With {.Nome = "Novo"}, key)
        Assert.Equal("Novo", ModelPersistence.DeSerializeModel(Of Modelo)(key).Nome)
        Assert.Equal(1, CInt(SQL.Q(BdItem.Serwit, "SELECT COUNT(*) FROM _NewModelPersistence WHERE Pk_NewModelPersistence = @k", SQL.Parameter("k", key)).Rows(0)(0)))
    End Sub

    <Fact>
    Public Sub DeSerializeModel_NothingWhenMissingOrTooOld()
        Dim key = "w6-" & Guid.NewGuid().ToString()
        Assert.Null(ModelPersistence.DeSerializeModel(Of Modelo)(key))
        ModelPersistence.SerializeModel(New Modelo With {.Nome = "A"}, key)

        Assert.Equal("A", ModelPersistence.DeSerializeModel(Of Modelo)(key, Date.Today.AddDays(-1)).Nome)
        Assert.Null(ModelPersistence.DeSerializeModel(Of Modelo)(key, Date.Today.AddDays(1)))
    End Sub

End Class
