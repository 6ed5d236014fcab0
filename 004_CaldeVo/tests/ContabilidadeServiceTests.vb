' The chart of accounts of a school's year, read through the accounting tables.
Public Class ContabilidadeServiceTests

    ''' <summary>
    ''' Every row these tests write belongs to this school, and each test first deletes that
    ''' school's rows from its table.
    ''' </summary>
    Private Const Escola As Integer = 61106

    ''' <summary>
    ''' With ano at 0 the year columns are left out, for the old table that lacks them; otherwise
    ''' AnoCivil gets ano and the other three columns get 8, 'DR' and 1.
    ''' </summary>
    Private Shared Sub Conta(tabela As String, codigo As String, ativa As Boolean, Optional deleted As Boolean = False, Optional ano As Integer = 0)
        Dim cols = If(ano = 0, "", ", AnoCivil, VidaUtilInventario, BLC_DR1, SinalNegativo")
        Dim vals = If(ano = 0, "", ", @Ano, 8, 'DR', 1")
        SQL.X(BdItem.Contabilidade, "INSERT INTO " & tabela & " (FK_Escola, CodigoConta, Descricao, Ativa, Deleted, Classificacao" & cols & ") VALUES (@Escola, @Codigo, @Descricao, @Ativa, @Deleted, 'C1'" & vals & ")",
              SQL.Parameter("Escola", Escola), SQL.Parameter("Codigo", codigo), SQL.Parameter("Descricao", "Conta " & codigo),
              SQL.Parameter("Ativa", ativa), SQL.Parameter("Deleted", deleted), SQL.Parameter("Ano", ano))
    End Sub

    <Fact>
    Public Sub GetContas_2016_ReadsTheOldTableWithoutYearColumns()
        SQL.X(BdItem.Contabilidade, "DELETE FROM D_ContasPOC_Antiga_V4 WHERE FK_Escola = @Escola", SQL.Parameter("Escola", Escola))
        Conta("D_ContasPOC_Antiga_V4", "432", True)
        Conta("D_ContasPOC_Antiga_V4", "431", False)
        Conta("D_ContasPOC_Antiga_V4", "433", True, deleted:=True)
        Dim svc As New ContabilidadeService()

        Dim todas = svc.GetContas(Escola, False, 2016)
        Dim ativas = svc.GetContas(Escola, True, 2016)

        ' The deleted 433 is left out, and 431 comes before 432 although it was inserted after, so
        ' the list is ordered by code.
        Assert.Equal({"431", "432"}, todas.Select(Function(c) c._CodigoConta))
        Assert.Equal("432", ativas.Single()._CodigoConta)
        Assert.Equal("Conta 432", ativas(0)._Descricao)
        Assert.Equal("C1", ativas(0)._Classificacao)
    End Sub

    <Fact>
    Public Sub GetContas_2018_ReadsOnlyThatYearWithItsColumns()
        SQL.X(BdItem.Contabilidade, "DELETE FROM D_ContasPOC WHERE FK_Escola = @Escola", SQL.Parameter("Escola", Escola))
        Conta("D_ContasPOC", "4321", True, ano:=2018)
        Conta("D_ContasPOC", "4322", False, ano:=2018)
        ' Both the 2017 row and the inactive 4322 must be left out.
        Conta("D_ContasPOC", "4323", True, ano:=2017)

        Dim ativas = New ContabilidadeService().GetContas(Escola, True, 2018)

        Dim c = ativas.Single()
        Assert.Equal("4321", c._CodigoConta)
        Assert.True(c._ContaAtiva)
        ' These read back the constants that Conta writes for year rows.
        Assert.Equal(8.0, c._VidaUtilInventario)
        Assert.Equal("DR", c._BLC_DR1)
        Assert.True(c._SinalNegativo)
    End Sub

End Class
