' The database upgrade of a school (BDsUpdater) and the anonymisation it installs (AnonimizadorBDs).
' Each test starts from the database as 004_CaldeVo/db creates it (or with no tables) and leaves it so,
' under the Portuguese culture the application runs in.
Public Class UpgradeTests
    Implements IDisposable

    ''' <summary>
    ''' Read when the instance is built, before the constructor body switches the thread to pt-PT,
    ''' so it holds the culture that Dispose must put back.
    ''' </summary>
    Private ReadOnly cultura As Globalization.CultureInfo = Threading.Thread.CurrentThread.CurrentCulture

    ''' <summary>
    ''' xUnit builds a new instance for each test, so this constructor and Dispose bracket every
    ''' test: the database starts freshly built from the scripts, and the culture is pt-PT only for
    ''' the test's duration.
    ''' </summary>
    Public Sub New()
        BaseDeDadosVazia.Repor()
        TdsListener.Start()
        Threading.Thread.CurrentThread.CurrentCulture = New Globalization.CultureInfo("pt-PT")
    End Sub

    ''' <summary>
    ''' Resetting again leaves the database as the scripts create it for whichever test runs next,
    ''' since every test shares the one database.
    ''' </summary>
    Public Sub Dispose() Implements IDisposable.Dispose
        Threading.Thread.CurrentThread.CurrentCulture = cultura
        BaseDeDadosVazia.Repor()
    End Sub

    ''' <summary>
    ''' Gives the first cell of the first row; a query returning no rows throws here, so callers
    ''' only pass queries that always return one row, such as aggregates.
    ''' </summary>
    Private Shared Function Q(sqlText As String) As Object
        Return SQL.Q(BdItem.Inventario, sqlText, SQL.EmptyParam).Rows(0)(0)
    End Function

    ''' <summary>
    ''' One row: the number of columns in the current schema, then the row count of each of the nine
    ''' tables. Comparing two results element by element shows whether a run added any column or
    ''' row.
    ''' </summary>
    Private Shared Function Contagens() As Object()
        Dim tabelas = {"D_Versao", "I_CodAbate", "I_CodAquisicao", "I_Actividade", "I_ClassificacaoInventario", "I_MotivoAbate", "I_Estado", "I_Ano", "I_CentroCustosInicial"}
        Return SQL.Q(BdItem.Inventario, "SELECT (SELECT COUNT(*) FROM information_schema.COLUMNS WHERE TABLE_SCHEMA = DATABASE()), " &
            String.Join(", ", tabelas.Select(Function(t) "(SELECT COUNT(*) FROM " & t & ")")), SQL.EmptyParam).Rows(0).ItemArray
    End Function

    <Fact>
    Public Sub Actualiza_DeBaseVazia_ESegundaVezNadaMuda()
        ' a classification row in the early form (one-digit type and item), as an old school has it
        SQL.X(BdItem.Inventario, "INSERT INTO I_ClassificacaoInventario (Classe, Tipo, Bem, TaxaAmortizacao) VALUES ('105', '3', '7', 6.66)", SQL.EmptyParam)
        ' The boxed values from Q are compared as objects, so the expected values carry L or CLng:
        ' a boxed Integer 48 is not equal to the Long the server returns.
        Dim upd As New BDsUpdater(7, {BdItem.Inventario})
        Assert.True(upd.Run(), upd.Erro)
        Assert.Equal("", upd.Erro)

        Assert.Equal(48L, Q("SELECT COUNT(*) FROM D_Versao WHERE FK_Escola = 7 AND CreatedOn >= CURDATE()"))
        ' The four parts are the lowest version, the highest below '2011', the lowest above it,
        ' and the highest overall. Comparing strings puts '2010.012' below '2011' and '2015.002'
        ' above it.
        Assert.Equal("2010.001 2010.012 2015.002 2015.037", Q("SELECT CONCAT_WS(' ', MIN(Versao), MAX(CASE WHEN Versao < '2011' THEN Versao END), MIN(CASE WHEN Versao > '2011' THEN Versao END), MAX(Versao)) FROM D_Versao"))
        Assert.Equal("Alienação a título oneroso", Q("SELECT Designacao FROM I_CodAbate WHERE Pk_CodAbate = 1"))
        Assert.Equal(Now.Date, Q("SELECT CreatedOn FROM I_CodAquisicao WHERE Pk_CodAquisicao = 9"))
        ' The row inserted above with Tipo '3' and Bem '7' must come out two-digit, and
        ' Classificacao is Classe, Tipo and Bem joined: '105' + '03' + '07' = '1050307'.
        Assert.Equal("03 07 1050307 15", Q("SELECT CONCAT_WS(' ', Tipo, Bem, Classificacao, VidaUtil) FROM I_ClassificacaoInventario WHERE Classe = '105'"))
        Assert.Equal("Edifícios escolares 2 20", Q("SELECT CONCAT_WS(' ', Designacao, TaxaAmortizacao, VidaUtil) FROM I_ClassificacaoInventario WHERE Classificacao = '3010101'"))
        Assert.Equal("Resolvido", Q("SELECT Descricao FROM I_Estado WHERE Sigla = 'R'"))
        Assert.Equal(CLng(Now.Year), Q("SELECT Ano FROM I_Ano WHERE Bloqueado = 0"))
        Assert.True(AnonimizadorBDs.TemFuncaoAnonimizacao(BdItem.Inventario))

        ' A second run on an upgraded base must change neither the column count nor any table's
        ' row count.
        Dim antes = Contagens()
        Assert.True(New BDsUpdater(7, {BdItem.Inventario}).Run())
        Assert.Equal(antes, Contagens())
    End Sub

    <Fact>
    Public Sub Actualiza_SegundaEscolaNaMesmaBase_TemAsSuasVersoes()
        Assert.True(New BDsUpdater(21, {BdItem.Inventario}).Run())
        Assert.True(New BDsUpdater(34, {BdItem.Inventario}).Run())
        ' School 34 gets its own twelve versions below '2011', although school 21 already ran on
        ' this base.
        Assert.Equal(12L, Q("SELECT COUNT(*) FROM D_Versao WHERE FK_Escola = 34 AND Versao < '2011'"))
        ' one service for an updated school and then a new one
        Dim svc As New ActualizacoesService()
        ' The same service instance serves school 21 and then school 55. School 55 must end up
        ' with exactly one version row, '2010.001'.
        svc.FazActualizacoes(21, svc.Datas(0))
        svc.FazActualizacoes(55, svc.Datas(0))
        Assert.Equal("2010.001", Q("SELECT GROUP_CONCAT(Versao) FROM D_Versao WHERE FK_Escola = 55"))
    End Sub

    <Fact>
    Public Sub Actualiza_BaseSemTabelas_CriaASuasTabelasEClassificacao()
        ' With comTabelas False only functions.sql runs, so the upgrade itself must create every
        ' table it uses.
        BaseDeDadosVazia.Repor(comTabelas:=False)
        Dim upd As New BDsUpdater(7, {BdItem.Inventario})
        Assert.True(upd.Run(), upd.Erro)

        Assert.Equal("04 41 1060441 8", Q("SELECT CONCAT_WS(' ', Tipo, Bem, Classificacao, VidaUtil) FROM I_ClassificacaoInventario WHERE Designacao = 'Oboés'"))
        Assert.Equal(CLng(Now.Year), Q("SELECT Ano FROM I_Ano JOIN I_Configuracao ON Fk_Ano = Pk_Ano"))
        Assert.Equal(0L, Q("SELECT COUNT(*) FROM I_Documento"))
    End Sub

    <Fact>
    Public Sub Actualiza_PassoQueFalha_ParaComABaseEADataNoErro()
        SQL.X(BdItem.Inventario, "ALTER TABLE I_Inventario DROP COLUMN ClassificacaoPatrimonial", SQL.EmptyParam)
        Dim upd As New BDsUpdater(7, {BdItem.Inventario})
        ' With the column gone, a step fails. Erro starts with the base's description and the
        ' failing step's key. Versions stop at 2015.006, so steps that ran before the failure stay
        ' recorded.
        Assert.False(upd.Run())
        Assert.StartsWith("Inventário - 02092015181500 - ", upd.Erro)
        Assert.Equal("2015.006", Q("SELECT MAX(Versao) FROM D_Versao"))
    End Sub

    <Fact>
    Public Sub Anonimiza_UmaVez_ESoRepeteSeForcado()
        Dim anon As New AnonimizadorBDs(BdItem.Inventario)
        Dim pk = Responsavel("Maria Leal", "123456789")
        ' Before UpdateScripts installs the function, Run fails and reports it on one line ending
        ' in a newline.
        Assert.False(anon.Run())
        Assert.Equal("Inventário - Não têm um script de anonimização" & Environment.NewLine, anon.Erro)

        Assert.True(anon.UpdateScripts(), anon.Erro)
        Assert.True(anon.Run(), anon.Erro)
        ' Anonymising sets Nome to "Responsavel" plus the key, and NIF to the key padded to nine
        ' digits; key 3 gives "Responsavel 3 000000003".
        Assert.Equal("Responsavel " & pk & " " & pk.ToString("000000000"), Pessoa(pk))
        Dim pk2 = Responsavel("Rui Sousa", "987654321")
        ' Without forcing, a second Run succeeds but leaves the row added since untouched; only
        ' Run(True) anonymises it again.
        Assert.True(anon.Run())
        Assert.Equal("Rui Sousa 987654321", Pessoa(pk2))
        Assert.True(anon.Run(True))
        Assert.Equal("Responsavel " & pk2 & " " & pk2.ToString("000000000"), Pessoa(pk2))
        ' Two rows: one for the first run and one for the forced run, none for the unforced one.
        Assert.Equal(2L, Q("SELECT COUNT(*) FROM _BDAnonimizada"))

        Dim semLigacao As New AnonimizadorBDs(BdItem.Main)
        Assert.False(semLigacao.Run())
        Assert.Equal("Principal - ConnectionString não inicializada" & Environment.NewLine, semLigacao.Erro)
    End Sub

    Private Shared Function Responsavel(nome As String, nif As String) As Integer
        Dim r As New I_Responsavel() With {.Nome = nome, .NIF = nif}
        r.Save()
        Return r.Pk_Responsavel
    End Function

    Private Shared Function Pessoa(pk As Integer) As String
        Return Q("SELECT CONCAT_WS(' ', Nome, NIF) FROM I_Responsavel WHERE Pk_Responsavel = " & pk)
    End Function

End Class

''' <summary>Puts the stand-in database back as stubs/mariadb/start.sh loads it: functions.sql, then 004_CaldeVo/db/*.sql.</summary>
Friend Module BaseDeDadosVazia
    ''' <summary>
    ''' Climbs from the test output folder until it finds stubs/mariadb/functions.sql. If no
    ''' ancestor has it, Parent eventually gives Nothing and the loop throws.
    ''' </summary>
    Sub Repor(Optional comTabelas As Boolean = True)
        Dim raiz = New IO.DirectoryInfo(AppDomain.CurrentDomain.BaseDirectory)
        Do Until IO.File.Exists(IO.Path.Combine(raiz.FullName, "stubs/mariadb/functions.sql"))
            raiz = raiz.Parent
        Loop
        ' The Where keeps every db script or none of them. Scripts run in path order, with
        ' functions.sql always first.
        Dim ficheiros = IO.Directory.GetFiles(IO.Path.Combine(raiz.FullName, "004_CaldeVo/db"), "*.sql").Where(Function(f) comTabelas).OrderBy(Function(f) f).Prepend(IO.Path.Combine(raiz.FullName, "stubs/mariadb/functions.sql"))
        Using cn = SqlServerStandIn.Connect(SQL.GetConnectionString(BdItem.Inventario))
            Dim bd = cn.Database
            ' The first command drops, recreates and selects the database that the Inventario
            ' connection string names. Each script is then sent whole as one command.
            For Each texto In {"DROP DATABASE " & bd & "; CREATE DATABASE " & bd & "; USE " & bd}.Concat(ficheiros.Select(AddressOf IO.File.ReadAllText))
                Using cmd As New MySqlConnector.MySqlCommand(texto, cn)
                    cmd.ExecuteNonQuery()
                End Using
            Next
        End Using
        ' Both pools are cleared so that no pooled connection opened before the drop is handed to
        ' a later test.
        MySqlConnector.MySqlConnection.ClearAllPools()
        Data.SqlClient.SqlConnection.ClearAllPools()
    End Sub
End Module
