' The generated record and list classes used directly by callers.
Public Class RegistosTests

    <Fact>
    Public Sub Destaque_InseridoLidoAlteradoFiltradoEApagado()
        Dim titulo = "Destaque " & Guid.NewGuid().ToString("N")
        I_Destaques.Insert(New Date(2024, 3, 1), titulo, "texto", True, Now, "t", Now, "t", Now, "t")

        Dim lista = New I_DestaquesCollection().Where(I_Destaques.Columns.Titulo, titulo).Load()
        Assert.Equal(1, lista.Count)
        Dim pk = lista(0).PK_Destaques
        Dim lido As New I_Destaques(pk)
        Assert.Equal("texto", lido.Conteudo)
        Assert.True(lido.Mostrar)

        lido.Mostrar = False
        lido.Save("t")
        Assert.False(New I_Destaques(I_Destaques.Columns.Titulo, titulo).Mostrar)

        ' A row whose Conteudo is NULL leaves the list when it is filtered on Conteudo.
        I_Destaques.Insert(New Date(2024, 3, 2), titulo, Nothing, True, Now, "t", Now, "t", Now, "t")
        Dim filtrada = New I_DestaquesCollection().Where(I_Destaques.Columns.Titulo, titulo).Load()
        Assert.Equal(2, filtrada.Count)
        Assert.Equal(pk, filtrada.Where(I_Destaques.Columns.Conteudo, "texto").Filter().Single().PK_Destaques)

        Assert.Equal(1, I_Destaques.Delete(pk))
        Assert.True(New I_Destaques(pk).IsNew)
        I_Destaques.Delete(I_Destaques.Columns.Titulo, titulo)
    End Sub

End Class
