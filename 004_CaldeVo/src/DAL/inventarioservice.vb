' Data access for an asset inventory. It loads, saves, deletes and validates inventory items,
' together with their acquisition, write-off (abate), alteration and amortization rows, the year
' records and configuration, suppliers, responsible persons, locations and the
' entity/building/floor/room hierarchy. Most methods work through SubSonic records loaded by
' primary key or by one column value, where an absent row comes back as a new record with IsNew =
' True rather than Nothing. Reports and searches take the SQL text built by SubSonic's query
' builder, append WHERE and ORDER BY clauses with named parameters, and read the result into
' DataTables or DTOs. Configuration row 1 holds the active year, so the year methods read or
' repoint that row. Saving an item also creates its companion write-off, acquisition and
' amortization rows when they are absent, and deleting an item removes those rows first.
Imports SubSonic
Imports Newtonsoft.Json
Imports MilaLia.Core
Imports MilaLia.Core.Shared
Imports MilaLia.Core.Extensions.Data

Namespace DAL
    ''' <summary>
    ''' Classe com Métodos de Carregamento de dados
    ''' </summary>
    ''' <remarks></remarks>
    Public Class InventarioService

#Region "LER FICHEIROS"

        ''' <summary>
        ''' Returns every line of the file at the given path, decoded with Encoding.Default. A path
        ''' that does not exist raises the usual System.IO exception to the caller.
        ''' </summary>
        Public Function LeFicheiro(ByVal NomeFicheiro As String) As String()
            Return System.IO.File.ReadAllLines(NomeFicheiro, System.Text.Encoding.Default)
        End Function


#End Region

#Region "Carrega"

#Region "Generic"

        ' ---------------------------- Carrega Configuração INVENTÁRIO --------------------> 
        Public Function DaConfiguracao() As DAL.I_Configuracao

            ' Configuration is a single row with primary key 1. CarregaAnoSelecionado,
            ' AtivaAnoEntidade, CarregaConfiguracoes and GravaAnoEFechaOAntigo load the same fixed
            ' key, so the table is expected to contain that row.
            Return New I_Configuracao(1)

        End Function


#End Region

#Region "Inventário"
        ' -------------------------------------CARREGA ULTIMO NUM DO INVENTARIO---------------------
        ''' <summary>
        ''' Vai buscar o maior numero de Inventario
        ''' </summary>
        ''' <returns>int</returns>
        ''' <remarks></remarks>
        Public Function CarregaUltimoNumEventario() As Integer


            ' MAX over the whole table with no GROUP BY always yields exactly one row. On an empty
            ' table that row holds NULL, which is why the DBNull test below is needed in addition
            ' to the row-count test.
            Dim ds As DataSet = DB.Select("MAX(" & I_Inventario.Columns.NumInventario & ")").From(I_Inventario.Schema).ExecuteDataSet

            ' Guard for a result set with no rows, in which case 0 is returned, the same as for an
            ' empty table.
            If ds.Tables(0).Rows.Count = 0 Then
                Return 0
            Else
                ' An empty inventory table gives a NULL maximum, and 0 is returned. Example: the
                ' highest stored NumInventario is 57, so the method returns 57; with no items it
                ' returns 0.
                If ds.Tables(0).Rows(0).Item(0) Is DBNull.Value Then
                    Return 0
                Else
                    ' The boxed column value is converted implicitly to Integer, so this relies on
                    ' Option Strict being off and on the column holding a whole number.
                    Dim num As Integer = ds.Tables(0).Rows(0).Item(0)
                    Return num
                End If

            End If

        End Function
#End Region

#Region "Anos"
        ''' <summary>
        ''' The selected year is whichever I_Ano row is named by Fk_Ano in configuration row 1. If
        ''' that key has no row, the I_Ano record is an unloaded one, and the DTO is built from its
        ''' default field values.
        ''' </summary>
        Public Function CarregaAnoSelecionado() As Dto.DTOAno

            Dim conf As I_Configuracao = New I_Configuracao(1)
            Dim ano As I_Ano = New I_Ano(conf.Fk_Ano)
            ' The third DTO argument receives Fk_AnoLog here. CarregaAnosExistentes passes the
            ' same column in that position under the name userName, so both paths fill the DTO the
            ' same way.
            Return New Dto.DTOAno(ano.Pk_Ano, ano.Ano, ano.Fk_AnoLog, ano.Bloqueado)

        End Function


        ''' <summary>
        ''' Loads by primary key. For a key with no row, the result is a new, unsaved record, so
        ''' callers test IsNew rather than Nothing.
        ''' </summary>
        Public Function CarregaInventarioPorPk(ByVal Pk As Integer) As DAL.I_Inventario
            Return New I_Inventario(Pk)
        End Function


        ''' <summary>
        ''' Loads the first item whose NumInventario equals NumInv. If numbers were duplicated,
        ''' which item comes back depends on the order in which the database returns the rows.
        ''' </summary>
        Public Function CarregaInventarioPorNumInv(ByVal NumInv As Integer) As DAL.I_Inventario
            Return New I_Inventario(I_Inventario.Columns.NumInventario, NumInv)
        End Function

        ' ------------------------------------- CARREGA Lista de Anos----------------------
        ''' <summary>
        ''' Carrega Lista de Anos Existentes
        ''' </summary>
        ''' <returns>LIst(Of Dto.DToAno)</returns>
        ''' <remarks></remarks>
        Public Function CarregaAnosExistentes() As System.Collections.Generic.List(Of Dto.DTOAno)


            ' Reads every I_Ano row, unsorted, so the list order is whatever the database returns.
            Dim dt As DataTable = DB.Select().From(I_Ano.Schema).ExecuteDataSet.Tables(0)
            Dim dtoLista As New List(Of Dto.DTOAno)
            For Each dr As DataRow In dt.Rows
                ' Each column is read through Try with a default: NULL Pk_Ano and Ano become 0,
                ' NULL Bloqueado becomes False, and NULL Fk_AnoLog becomes an empty string.
                Dim pkAno As Integer = dr.Try(I_Ano.Columns.Pk_Ano, 0)
                Dim ano As Integer = dr.Try(I_Ano.Columns.Ano, 0)
                Dim fechado As Boolean = dr.Try(Of Boolean)(I_Ano.Columns.Bloqueado, False)
                ' Fk_AnoLog is read as text and handed to the DTO in the position this method
                ' names userName.
                Dim userName As String = dr.Try(Of String)(I_Ano.Columns.Fk_AnoLog, "")
                Dim dtoAno As Dto.DTOAno = New Dto.DTOAno(pkAno, ano, userName, fechado)
                dtoLista.Add(dtoAno)
            Next

            ' An empty year table gives an empty list, not Nothing.
            Return dtoLista

        End Function

        Public Function CarregaAno(Pk_Ano As Integer) As DAL.I_Ano
            Return New I_Ano(Pk_Ano)
        End Function

        ''' <summary>
        ''' Returns exactly what CarregaAnosExistentes returns, with no extra filtering or sorting.
        ''' </summary>
        Public Function CarregaVerificaAnos() As List(Of Dto.DTOAno)

            Return CarregaAnosExistentes()

        End Function


        ''' <summary>
        ''' Marks every year as blocked in one raw UPDATE with no WHERE clause. Years created
        ''' afterwards by InsereAno are also blocked, but GravaAnoEFechaOAntigo does not set
        ''' Bloqueado on the year it inserts.
        ''' </summary>
        Public Sub BloqueiaAnos()

            Dim StrSql As String = "UPDATE " & Tables.I_Ano & " SET " & I_Ano.Columns.Bloqueado & "=1"
            ' The statement text carries no placeholders, so SQL.EmptyParam is passed as its
            ' parameter list.
            SQL.X(BD_ORIGEM.BDInventario, StrSql, SQL.EmptyParam)

        End Sub

        ''' <summary>
        ''' Saves the year and, only when an existing year key is given, appends an I_AnoLog entry
        ''' that records the new Bloqueado state. With Pk_Ano = 0 a new year is inserted but no log
        ''' entry is written.
        ''' </summary>
        Public Sub GravaAno(ByVal Pk_Ano As Integer, ByVal Ano As Integer, ByVal Bloqueado As Boolean, ByVal Utilizador As String)

            ' Pk_Ano = 0 yields a new record, so Save inserts it. Any other key loads the stored
            ' row, and Save overwrites only Ano and Bloqueado.
            Dim registoAno As I_Ano = New I_Ano(Pk_Ano)
            registoAno.Ano = Ano
            registoAno.Bloqueado = Bloqueado
            registoAno.Save()

            If Pk_Ano <> 0 Then
                ' I_AnoLog(0) is a fresh record. Encerrado mirrors Bloqueado, Data is the current
                ' local time, and Fk_Ano takes the key of the year just saved.
                Dim anoLog As New I_AnoLog(0) With {.Encerrado = Bloqueado,
                                                    .Data = DateTime.Now,
                                                    .Fk_Ano = registoAno.Pk_Ano}
                ' The log entry is saved with the acting user's name, while the year record above
                ' is saved without one.
                anoLog.Save(Utilizador)
            End If

        End Sub

        ''' <summary>
        ''' Makes IdAno the active year by repointing configuration row 1. The key is not checked
        ''' against I_Ano, so a non-existent key is stored as is.
        ''' </summary>
        Public Sub AtivaAnoEntidade(ByVal IdAno As Integer)

            ' The initializer runs after row 1 is loaded, so only Fk_Ano changes and every other
            ' configuration column keeps its stored value when Save runs.
            Dim conf As New I_Configuracao(1) With {.Fk_Ano = IdAno}
            conf.Save()

        End Sub

        ''' <summary>
        ''' Writes only Ano, leaving Bloqueado as stored, and adds no log entry. For key 0 a new
        ''' year is inserted with Bloqueado at its default.
        ''' </summary>
        Public Sub GravaAno(ByVal Pk_Ano As Integer, ByVal Ano As Integer)

            Dim registoAno As New I_Ano(Pk_Ano) With {.Ano = Ano}
            registoAno.Save()

        End Sub

        ''' <summary>
        ''' Appends the year after the highest stored one, created already blocked. Example: with a
        ''' highest Ano of N, a row with Ano N + 1 and Bloqueado = True is inserted.
        ''' </summary>
        Public Sub InsereAno()

            ' The MAX is aliased as Ano, so the row can be read by that name below.
            Dim dt As DataTable = DB.Select("MAX(" & I_Ano.Columns.Ano & ") AS Ano") _
                                .From(I_Ano.Schema) _
                                .ExecuteDataSet().Tables(0)

            ' The current year is only kept if the result has no rows. Because the aggregate
            ' returns one row, an empty table gives NULL, Try turns it into 0, and the check below
            ' then inserts nothing.
            Dim ultimoAno As Integer = DateTime.Now.Year
            If dt.Rows.Count > 0 Then
                ultimoAno = dt.Rows(0).Try("Ano", 0)
            End If

            ' 0 means the table was empty or its maximum was NULL, and in that case no year is
            ' created.
            If ultimoAno <> 0 Then
                ultimoAno += 1
                Dim novoAno As New I_Ano(0) With {.Ano = ultimoAno, .Bloqueado = True}
                novoAno.Save()
            End If

        End Sub
#End Region

#Region "Configuração"

        ' ----------------------- CARREGA Configuração --------------------------------------
        ''' <summary>
        ''' Carrega configuração da Entidade
        ''' </summary>
        ''' <returns>Dto.DToConfiguração</returns>
        ''' <remarks></remarks>
        Public Function CarregaConfiguracoes() As DAL.I_Configuracao

            ' Returns the same fixed configuration row 1 as DaConfiguracao, including when that
            ' row is absent, in which case it is an unloaded record.
            Return New DAL.I_Configuracao(1)

        End Function

#End Region

#Region "Responsavel/Local"

        ' ----------------------------------------- CARREGA RESPONSAVEL -----------------------
        ''' <summary>
        ''' Carrega Responsável 
        ''' </summary>
        ''' <param name="Pk_Responsavel">Integer</param>
        ''' <returns>Dto.Responsavel</returns>
        ''' <remarks></remarks>
        Public Function CarregaResponsavelPorPk(ByVal Pk_Responsavel As Integer) As DAL.I_Responsavel

            ' A key with no row returns an unsaved record whose Nome and other fields hold their
            ' defaults.
            Return New I_Responsavel(Pk_Responsavel)

        End Function

#End Region

#Region "Classificação do Inventário"

        ' --------------------------------------------------------------------------------------
        Public Function CarregaClassificacao(Pk_Classificacao As Integer) As I_ClassificacaoInventario
            Return New I_ClassificacaoInventario(Pk_Classificacao)
        End Function

#End Region

        ''' <summary>
        ''' Loads every expense type row, unsorted.
        ''' </summary>
        Public Function CarregaTipoDespesasAquisicao() As I_TipoDespesaAquisicaoCollection

            ' Load fills the collection and returns it, which is why New, Load and Return can
            ' share one expression.
            Return New I_TipoDespesaAquisicaoCollection().Load

        End Function

#Region "Fornecedor"
        ''' <summary>
        ''' Every supplier, sorted by Nome ascending, for use in pick lists.
        ''' </summary>
        Public Function CarregaFornecedor() As I_FornecedorCollection

            Return New DAL.I_FornecedorCollection() _
                          .OrderByAsc(I_Fornecedor.Columns.Nome) _
                          .Load()

        End Function

        Public Function CarregaFornecedorPorPk(ByVal Pk As Integer) As DAL.I_Fornecedor
            Return New I_Fornecedor(Pk)
        End Function

        ''' <summary>
        ''' Returns the supplier's Nome. For an unknown key this is the Nome of an unloaded record,
        ''' not an error.
        ''' </summary>
        Public Function DevolveNomeFornecedor(ByVal Pk As Integer) As String
            Dim f As New I_Fornecedor(Pk)
            Return f.Nome

        End Function

#End Region

#Region "Inventario"
        Public Function CarregaInventario() As I_InventarioCollection
            ' Every item, highest NumInventario first, so the newest numbers head the list.
            Return New DAL.I_InventarioCollection().OrderByDesc(I_Inventario.Columns.NumInventario).Load()
        End Function
#End Region

#Region "Local"

        ''' <summary>
        ''' Every location, sorted by Designacao ascending.
        ''' </summary>
        Public Function CarregaLocal() As I_LocalCollection

            Return New DAL.I_LocalCollection() _
                         .OrderByAsc(I_Local.Columns.Designacao) _
                         .Load()

        End Function

        Public Function DevolveNomeLocal(ByVal Pk As Integer) As String

            ' An unknown key gives an unloaded record, and its Designacao is returned unchanged.
            Dim l As I_Local = New I_Local(Pk)

            Return l.Designacao

        End Function

#End Region

#Region "Responsável"

        ''' <summary>
        ''' Same pattern as the other DevolveNome helpers: one load by key and a single field
        ''' returned.
        ''' </summary>
        Public Function DevolveNomeResponsavel(ByVal Pk As Integer) As String
            Dim r As DAL.I_Responsavel = New I_Responsavel(Pk)
            Return r.Nome
        End Function

        Public Function CarregaResponsavel() As I_ResponsavelCollection
            ' Every responsible person, sorted by Nome ascending.
            Return New DAL.I_ResponsavelCollection().OrderByAsc(I_Responsavel.Columns.Nome).Load()
        End Function

#End Region

#Region "Codigo"

        ' ----------------------------------- Carrega Códigos -----------------------------------------
        Public Function CarregaCodigoAbate() As DAL.I_CodAbateCollection
            ' The code lists are loaded whole and unsorted. Their keys are what the item,
            ' alteration and write-off rows store in their Fk_Cod columns.
            Return New DAL.I_CodAbateCollection().Load
        End Function

        Public Function CarregaCodigoAlteracao() As I_CodAlteracaoCollection
            Return New DAL.I_CodAlteracaoCollection().Load
        End Function

        Public Function CarregaCodigoAquisicao() As I_CodAquisicaoCollection
            Return New DAL.I_CodAquisicaoCollection().Load
        End Function

        ''' <summary>
        ''' DevolveCodigoAquisicao and DevolveNomeAquisicao each load the same row separately, so
        ''' asking for both costs two queries.
        ''' </summary>
        Public Function DevolveCodigoAquisicao(ByVal Pk_CodAquisicao As Integer) As String

            Dim cod As New DAL.I_CodAquisicao(Pk_CodAquisicao)
            Return cod.Codigo

        End Function

        ''' <summary>
        ''' Returns Designacao, the descriptive text, where the method above returns Codigo, the
        ''' short code.
        ''' </summary>
        Public Function DevolveNomeAquisicao(ByVal Pk_CodAquisicao As Integer) As String

            Dim cod As New DAL.I_CodAquisicao(Pk_CodAquisicao)
            Return cod.Designacao

        End Function


#End Region
        ' ---------------------------------------------- Dev Codigo --- --------------------------------------------

        Public Function DevolveCodigoAlteracao(ByVal Pk_CodAlteracao As Integer) As String

            ' Loads the alteration code row by key and returns its Codigo.
            Dim cod As New DAL.I_CodAlteracao(Pk_CodAlteracao)
            Return cod.Codigo

        End Function


        ''' <summary>
        ''' Same pattern for write-off codes. Key 0, which GravaInventario stores on its placeholder
        ''' write-off rows, returns the Codigo of an unloaded record.
        ''' </summary>
        Public Function DevolveCodigoAbate(ByVal Pk_CodAbate As Integer) As String

            Dim cod As New DAL.I_CodAbate(Pk_CodAbate)
            Return cod.Codigo

        End Function

        ''' <summary>
        ''' Designacao of the write-off code, loaded separately from DevolveCodigoAbate.
        ''' </summary>
        Public Function DevolveNomeAbate(ByVal Pk_CodAbate As Integer) As String

            Dim cod As New DAL.I_CodAbate(Pk_CodAbate)
            Return cod.Designacao

        End Function
#Region "Actividade"
        Public Function CarregaActividades() As DAL.I_ActividadeCollection

            ' Every activity row, unsorted.
            Return New DAL.I_ActividadeCollection().Load
        End Function

        Public Function CarregaActividade(ByVal Id As Integer) As DAL.I_Actividade
            ' Unknown Id returns an unsaved record rather than Nothing.
            Return New I_Actividade(Id)
        End Function
#End Region

#Region "ClassificacaoDoInventario"
        Public Function CarregaClassificacaoInventario() As I_ClassificacaoInventarioCollection

            ' Every classification row, unsorted. Each one carries the VidaUtil and
            ' TaxaAmortizacao used when amortization rows are created.
            Return New DAL.I_ClassificacaoInventarioCollection().Load

        End Function

        Public Function CarregaClassificacaoInventario(ByVal Id As Integer) As DAL.I_ClassificacaoInventario
            ' Overload by key, returning an unloaded record when the key has no row.
            Return New DAL.I_ClassificacaoInventario(Id)
        End Function

#End Region


#Region "Aquisição"
        ''' <summary>
        ''' The acquisition is found by its Fk_Inventario column, which assumes one acquisition per
        ''' item. CorrigeAquisicoesRepetidas detaches any extra rows so that this lookup finds a
        ''' single one.
        ''' </summary>
        Public Function CarregaInventarioAquisicao(ByVal Pk_Inventario As Integer) As I_InventarioAquisicao

            Return New DAL.I_InventarioAquisicao(I_InventarioAquisicao.Columns.Fk_Inventario, Pk_Inventario)

        End Function

#End Region

#Region "Alteração"
        Public Function CarregaInventarioAlteracao(ByVal Pk_Inventario As Integer) As I_InventarioAlteracaoCollection

            ' Every alteration row of one item, in database order. GetIdsLinhasAlteracaobloqueadas
            ' uses this list to decide which lines are locked.
            Return New I_InventarioAlteracaoCollection() _
                      .Where(I_InventarioAlteracao.Columns.Fk_Inventario, Pk_Inventario) _
                      .Load

        End Function
        Public Function CarregaInventarioAlteracao() As I_InventarioAlteracaoCollection
            ' Every alteration of every item, unsorted.
            Return New DAL.I_InventarioAlteracaoCollection().Load
        End Function

#End Region

#Region "Mapas/Relatórios"


        ''' <summary>
        ''' ListaInventarioAlteracoes
        ''' </summary>
        ''' <param name="Ano"></param>
        ''' <returns>DataTable</returns>
        ''' <remarks></remarks>
        Public Function ListaInventarioAlteracoes(ByVal Ano As Integer) As DataTable

            ' Yearly alteration report. Each column is aliased, so the DataTable has fixed names
            ' such as DataAlteracao, ValorAquisicao and TaxaAmort whatever the qualified column
            ' names are.
            Dim COlunas As String = I_Inventario.Pk_InventarioColumn.QualifiedName & " as Pk_Inventario," _
                                & I_Inventario.NumInventarioColumn.QualifiedName & " as NumInventario," _
                                & I_Inventario.NomeColumn.QualifiedName & " as Nome," _
                                & I_InventarioAlteracao.DataColumn.QualifiedName & " as DataAlteracao," _
                                & I_InventarioAlteracao.ValorAlteracaoColumn.QualifiedName & " as ValorAlteracao," _
                                & I_InventarioAlteracao.VidaUtilColumn.QualifiedName & " as VidaUtil," _
                                & I_CodAlteracao.CodigoColumn.QualifiedName & " as CodAlteracao," _
                                & I_Actividade.ActividadeColumn.QualifiedName & " as Actividade," _
                                & I_ClassificacaoInventario.ClasseColumn.QualifiedName & " as Classe," _
                                & I_ClassificacaoInventario.TipoColumn.QualifiedName & " as Tipo," _
                                & I_ClassificacaoInventario.BemColumn.QualifiedName & " as Bem," _
                                & I_InventarioAquisicao.Fk_CodAquisicaoColumn.QualifiedName & " as Fk_codAquisicao," _
                                & I_InventarioAquisicao.ValorColumn.QualifiedName & " as ValorAquisicao," _
                                & I_Inventario.DataColumn.QualifiedName & " as DataAquisicao," _
                                & I_AmortizacaoInventario.VidaUtilColumn.QualifiedName & " as VidaUtilAmort," _
                                & I_AmortizacaoInventario.TaxaColumn.QualifiedName & " as TaxaAmort"

            ' The inner joins keep an item only if it has an acquisition, an amortization, an
            ' activity, a classification and at least one alteration whose code exists. An item
            ' with k alterations in the year gives k rows.
            Dim StrSql As String = DB.Select(COlunas).From(I_Inventario.Schema) _
                                                    .InnerJoin(I_InventarioAquisicao.Fk_InventarioColumn, I_Inventario.Pk_InventarioColumn) _
                                                    .InnerJoin(I_AmortizacaoInventario.Fk_IventarioColumn, I_Inventario.Pk_InventarioColumn) _
                                                    .InnerJoin(I_Actividade.Pk_ActividadesColumn, I_Inventario.Fk_ActividadeColumn) _
                                                    .InnerJoin(I_ClassificacaoInventario.Pk_ClassificacaoInventarioColumn, I_Inventario.Fk_ClassificacaoInventarioColumn) _
                                                    .InnerJoin(I_InventarioAlteracao.Fk_InventarioColumn, I_Inventario.Pk_InventarioColumn) _
                                                    .InnerJoin(I_CodAlteracao.Pk_CodAlteracaoColumn, I_InventarioAlteracao.Fk_CodAlteracaoColumn) _
                                                    .BuildSqlStatement

            ' For Ano = N the bounds are the strings 'N-01-01' and 'N-12-31', which the database
            ' compares against the alteration date.
            Dim Datai As String = Ano & "-01-01"
            Dim dataf As String = Ano & "-12-31"

            ' WHERE is appended to the text the builder produced, so the builder chain above must
            ' not add its own WHERE.
            StrSql &= " where " & I_InventarioAlteracao.DataColumn.QualifiedName & ">= @datai and " & I_InventarioAlteracao.DataColumn.QualifiedName & "<= @dataf "
            ' Rows are sorted by alteration date, then by item number within the same date.
            StrSql &= " order by " & I_InventarioAlteracao.DataColumn.QualifiedName & "," & I_Inventario.Columns.NumInventario & " asc"

            ' The bounds are bound as @datai and @dataf, and the result comes back as a DataTable.
            Dim dt As DataTable = SQL.Q(BD_ORIGEM.BDInventario, StrSql, SQL.Parameter("datai", Datai), SQL.Parameter("dataf", dataf))

            Return dt

        End Function

        ''' <summary>
        ''' ListaInventarioAlteracoes
        ''' </summary>
        ''' <param name="Ano"></param>
        ''' <returns>DataTable</returns>
        ''' <remarks></remarks>
        Public Function ListaInventarioAlteracoes(ByVal Ano As Integer, ByVal tipo As Integer) As DataTable

            ' Same report with one extra column, TaxaAlteracao, the rate recorded on the
            ' alteration line itself.
            Dim COlunas As String = I_Inventario.Pk_InventarioColumn.QualifiedName & " as Pk_Inventario," _
                               & I_Inventario.NumInventarioColumn.QualifiedName & " as NumInventario," _
                               & I_Inventario.NomeColumn.QualifiedName & " as Nome," _
                               & I_InventarioAlteracao.DataColumn.QualifiedName & " as DataAlteracao," _
                               & I_InventarioAlteracao.ValorAlteracaoColumn.QualifiedName & " as ValorAlteracao," _
                               & I_InventarioAlteracao.VidaUtilColumn.QualifiedName & " as VidaUtil," _
                               & I_InventarioAlteracao.TaxaAmortisacaoColumn.QualifiedName & " as TaxaAlteracao," _
                               & I_CodAlteracao.CodigoColumn.QualifiedName & " as CodAlteracao," _
                               & I_Actividade.ActividadeColumn.QualifiedName & " as Actividade," _
                               & I_ClassificacaoInventario.ClasseColumn.QualifiedName & " as Classe," _
                               & I_ClassificacaoInventario.TipoColumn.QualifiedName & " as Tipo," _
                               & I_ClassificacaoInventario.BemColumn.QualifiedName & " as Bem," _
                               & I_InventarioAquisicao.Fk_CodAquisicaoColumn.QualifiedName & " as Fk_codAquisicao," _
                               & I_InventarioAquisicao.ValorColumn.QualifiedName & " as ValorAquisicao," _
                               & I_Inventario.DataColumn.QualifiedName & " as DataAquisicao," _
                               & I_AmortizacaoInventario.VidaUtilColumn.QualifiedName & " as VidaUtilAmort," _
                               & I_AmortizacaoInventario.TaxaColumn.QualifiedName & " as TaxaAmort"

            ' Left joins keep items that lack any of the joined rows, with NULLs in those columns.
            ' However, the WHERE below tests the alteration date, and a NULL date fails that
            ' comparison, so only items that have alterations survive.
            Dim StrSql As String = DB.Select(COlunas).From(I_Inventario.Schema) _
                                                    .LeftOuterJoin(I_InventarioAquisicao.Fk_InventarioColumn, I_Inventario.Pk_InventarioColumn) _
                                                    .LeftOuterJoin(I_AmortizacaoInventario.Fk_IventarioColumn, I_Inventario.Pk_InventarioColumn) _
                                                    .LeftOuterJoin(I_Actividade.Pk_ActividadesColumn, I_Inventario.Fk_ActividadeColumn) _
                                                    .LeftOuterJoin(I_ClassificacaoInventario.Pk_ClassificacaoInventarioColumn, I_Inventario.Fk_ClassificacaoInventarioColumn) _
                                                    .LeftOuterJoin(I_InventarioAlteracao.Fk_InventarioColumn, I_Inventario.Pk_InventarioColumn) _
                                                    .LeftOuterJoin(I_CodAlteracao.Pk_CodAlteracaoColumn, I_InventarioAlteracao.Fk_CodAlteracaoColumn) _
                                                    .BuildSqlStatement

            Dim Datai As String = Ano & "-01-01"
            Dim Dataf As String = Ano & "-12-31"

            Dim ND As String = ""

            ' tipo = 2 restricts the rows to alterations whose code is exactly 'DE'. Any other
            ' tipo leaves the code unrestricted.
            If tipo = 2 Then
                ND = " and " & I_CodAlteracao.CodigoColumn.QualifiedName & "='DE' "

            End If

            ' Only the upper bound is applied here, so every alteration up to the end of Ano is
            ' returned, from earlier years as well. The ND fragment is appended after it.
            StrSql &= " where " & I_InventarioAlteracao.DataColumn.QualifiedName & "<=@dataf " & ND
            StrSql &= " order by " & I_InventarioAlteracao.DataColumn.QualifiedName & "," & I_Inventario.Columns.NumInventario & " asc"

            ' Only @dataf is bound, matching the single placeholder in the WHERE.
            Dim dt As DataTable = SQL.Q(BD_ORIGEM.BDInventario, StrSql, SQL.Parameter("dataf", Dataf))

            Return dt


        End Function


        Public Function ListaInventarioAbates(ByVal Ano As Integer) As DataTable

            ' Write-off report for one year. ValorAbate is the abate's Receita column, and the
            ' acquisition value and date travel alongside it.
            Dim COlunas As String = I_Inventario.Pk_InventarioColumn.QualifiedName & " as Pk_Inventario," _
                               & I_Inventario.NumInventarioColumn.QualifiedName & " as NumInventario," _
                               & I_Inventario.NomeColumn.QualifiedName & " as Nome," _
                               & I_InventarioAbate.DataColumn.QualifiedName & " as DataAbate," _
                               & I_InventarioAbate.ReceitaColumn.QualifiedName & " as ValorAbate," _
                               & I_CodAbate.CodigoColumn.QualifiedName & " as CodAbate," _
                               & I_Actividade.ActividadeColumn.QualifiedName & " as Actividade," _
                               & I_ClassificacaoInventario.ClasseColumn.QualifiedName & " as Classe," _
                               & I_ClassificacaoInventario.TipoColumn.QualifiedName & " as Tipo," _
                               & I_ClassificacaoInventario.BemColumn.QualifiedName & " as Bem," _
                               & I_InventarioAquisicao.Fk_CodAquisicaoColumn.QualifiedName & " as Fk_codAquisicao," _
                               & I_InventarioAquisicao.ValorColumn.QualifiedName & " as ValorAquisicao," _
                               & I_Inventario.DataColumn.QualifiedName & " as DataAquisicao "


            ' The inner joins require an acquisition, an activity, a classification, a write-off
            ' row and a write-off code that exists. Placeholder rows with Fk_CodAbate 0 drop out
            ' unless a code with key 0 exists.
            Dim StrSql As String = DB.Select(COlunas).From(I_Inventario.Schema) _
                                                   .InnerJoin(I_InventarioAquisicao.Fk_InventarioColumn, I_Inventario.Pk_InventarioColumn) _
                                                   .InnerJoin(I_Actividade.Pk_ActividadesColumn, I_Inventario.Fk_ActividadeColumn) _
                                                   .InnerJoin(I_ClassificacaoInventario.Pk_ClassificacaoInventarioColumn, I_Inventario.Fk_ClassificacaoInventarioColumn) _
                                                   .InnerJoin(I_InventarioAbate.Fk_InventarioColumn, I_Inventario.Pk_InventarioColumn) _
                                                   .InnerJoin(I_CodAbate.Pk_CodAbateColumn, I_InventarioAbate.Fk_CodAbateColumn) _
                                                   .BuildSqlStatement

            Dim Datai As String = Ano & "-01-01"
            Dim dataf As String = Ano & "-12-31"

            ' The filter is on the write-off date. GravaInventario creates its placeholder
            ' write-off rows with no date (DataHasValue = False), so those rows never match.
            StrSql &= " where " & I_InventarioAbate.DataColumn.QualifiedName & ">= @datai and " & I_InventarioAbate.DataColumn.QualifiedName & "<= @dataf "
            ' Sorted by write-off date, then by item number.
            StrSql &= " order by " & I_InventarioAbate.DataColumn.QualifiedName & "," & I_Inventario.Columns.NumInventario & " asc"

            Dim dt As DataTable = SQL.Q(BD_ORIGEM.BDInventario, StrSql, SQL.Parameter("datai", Datai), SQL.Parameter("dataf", dataf))

            Return dt


        End Function


        ''' <summary>
        ''' ListaInventarioMapaSintese
        ''' </summary>
        ''' <param name="Ano"></param>
        ''' <returns>DataTable</returns>
        ''' <remarks></remarks>
        Public Function ListaInventarioMapaSintese(ByVal Ano As Integer) As DataTable

            ' Summary map of items acquired in Ano, with their alteration lines and amortization
            ' life and rate.
            Dim COlunas As String = I_Inventario.Pk_InventarioColumn.QualifiedName & " as Pk_Inventario," _
                                & I_Inventario.NumInventarioColumn.QualifiedName & " as NumInventario," _
                                & I_Inventario.NomeColumn.QualifiedName & " as Nome," _
                                & I_InventarioAlteracao.DataColumn.QualifiedName & " as DataAlteracao," _
                                & I_InventarioAlteracao.ValorAlteracaoColumn.QualifiedName & " as ValorAlteracao," _
                                & I_InventarioAlteracao.VidaUtilColumn.QualifiedName & " as VidaUtil," _
                                & I_ClassificacaoInventario.ClasseColumn.QualifiedName & " as Classe," _
                                & I_ClassificacaoInventario.TipoColumn.QualifiedName & " as Tipo," _
                                & I_ClassificacaoInventario.BemColumn.QualifiedName & " as Bem," _
                                & I_InventarioAquisicao.Fk_CodAquisicaoColumn.QualifiedName & " as Fk_codAquisicao," _
                                & I_InventarioAquisicao.ValorColumn.QualifiedName & " as ValorAquisicao," _
                                & I_Inventario.DataColumn.QualifiedName & " as DataAquisicao," _
                                & I_AmortizacaoInventario.VidaUtilColumn.QualifiedName & " as VidaUtilAmort," _
                                & I_AmortizacaoInventario.TaxaColumn.QualifiedName & " as TaxaAmort"

            ' Left joins keep items that have no alteration, acquisition, amortization or
            ' classification. An item with k alterations still produces k rows.
            Dim StrSql As String = DB.Select(COlunas).From(I_Inventario.Schema) _
                                                    .LeftOuterJoin(I_InventarioAquisicao.Fk_InventarioColumn, I_Inventario.Pk_InventarioColumn) _
                                                    .LeftOuterJoin(I_AmortizacaoInventario.Fk_IventarioColumn, I_Inventario.Pk_InventarioColumn) _
                                                    .LeftOuterJoin(I_ClassificacaoInventario.Pk_ClassificacaoInventarioColumn, I_Inventario.Fk_ClassificacaoInventarioColumn) _
                                                    .LeftOuterJoin(I_InventarioAlteracao.Fk_InventarioColumn, I_Inventario.Pk_InventarioColumn) _
                                                    .BuildSqlStatement

            Dim Datai As String = Ano & "-01-01"
            Dim dataf As String = Ano & "-12-31"

            ' Unlike the other reports, this one filters and sorts by the item's acquisition date,
            ' not by an alteration or write-off date.
            StrSql &= " where " & I_Inventario.DataColumn.QualifiedName & ">= @datai and " & I_Inventario.DataColumn.QualifiedName & "<= @dataf  "
            StrSql &= " order by " & I_Inventario.DataColumn.QualifiedName & "," & I_Inventario.Columns.NumInventario & " asc"


            Dim dt As DataTable = SQL.Q(BD_ORIGEM.BDInventario, StrSql, SQL.Parameter("datai", Datai), SQL.Parameter("dataf", dataf))

            Return dt

        End Function

#End Region

#Region "Pesquisas"

#End Region

#Region "Inventario Abate"

        Public Function CarregaInventarioAbate(ByVal Pk_Inventario As Integer) As I_InventarioAbate

            ' The write-off row is found by item key, so it returns the placeholder created by
            ' GravaInventario when no write-off has been recorded yet.
            Return New DAL.I_InventarioAbate(I_InventarioAbate.Columns.Fk_Inventario, Pk_Inventario)

        End Function

#End Region

#Region "Documentos"
        Public Function CarregaDocumento(ByVal Fk_SubParteInventario As Integer, ByVal Parte As String) As DAL.I_Documento

            ' Fk_SubParteInventario holds the key of the owning row, and SubParteInventario names
            ' the kind of row it is, such as 'Alteracao' as written by GravaInventarioAlteracao.
            ' Both must match.
            Return DB.Select().From(I_Documento.Schema) _
                           .Where(I_Documento.Columns.Fk_SubParteInventario).IsEqualTo(Fk_SubParteInventario) _
                           .And(I_Documento.Columns.SubParteInventario).IsEqualTo(Parte) _
                           .ExecuteSingle(Of I_Documento)()


        End Function
        Public Function CarregaDocumentoPk(Pk_Documento As Integer) As I_Documento
            ' Fetches a document by its own key, whichever part it belongs to.
            Return DB.Select().From(I_Documento.Schema) _
                                        .Where(I_Documento.Columns.Pk_Documento).IsEqualTo(Pk_Documento) _
                                        .ExecuteSingle(Of I_Documento)()
        End Function

#End Region

#End Region

#Region "GRAVA"

#Region "Ano"

        ''' <summary>
        ''' Closes a year and opens the next one. It blocks the given year, inserts a row for its
        ''' Ano + 1, then makes that new row the active year in configuration row 1. Example:
        ''' closing the year with Ano N creates and activates Ano N + 1.
        ''' </summary>
        Public Sub GravaAnoEFechaOAntigo(ByVal Pk_AnoASubstiruir As Integer, ByVal id_UtilizadorQEncerrou As Integer)

            'insere novo ano,muda o fk_ano na configuracao
            Dim anoAnterior As I_Ano = New I_Ano(Pk_AnoASubstiruir)
            ' The old year is blocked and saved before the new one is created, so a failure after
            ' this point leaves the old year closed.
            anoAnterior.Bloqueado = True
            anoAnterior.Save()
            ' The new year is saved first so that it has a Pk_Ano to put into the configuration.
            Dim anoNovo As I_Ano = New I_Ano
            ' The new year is numbered from the stored Ano of the year being closed. Bloqueado is
            ' not set, so it stays at the record's default.
            anoNovo.Ano = anoAnterior.Ano + 1
            anoNovo.Save()

            ' Only Fk_Ano changes on the configuration row, and its other columns keep their
            ' loaded values.
            Dim conf As I_Configuracao = New I_Configuracao(1)
            conf.Fk_Ano = anoNovo.Pk_Ano
            conf.Save()

        End Sub


#End Region
#Region "Configuracao"

        ''' <summary>
        ''' Overwrites the configuration row with key Pk from the arguments. Pk = 0 would insert a
        ''' new row, while the readers in this class always use key 1.
        ''' </summary>
        Public Sub GravaConfiguracoes(ByVal Pk As Integer, ByVal NomeEscola As String, ByVal CodigoEscola As String, ByVal Director As String, ByVal Coordenador As String, ByVal Indice100 As Double, ByVal Fk_Ano As Integer, _
                                      ByVal Morada As String, ByVal Telefone As String, ByVal Fax As String, ByVal Email As String, ByVal Utilizador As String, ByVal Co() As String, _
                                      ByVal EndPointContab As String, AnoLetivo As Integer, NIF As String)
            Dim cf As DAL.I_Configuracao = New DAL.I_Configuracao(Pk)
            cf.NomeEscola = NomeEscola
            cf.Fk_Ano = Fk_Ano
            cf.CodEscola = CodigoEscola
            cf.Director = Director
            cf.CoordenadorTecnico = Coordenador
            cf.Indice100 = Indice100
            cf.Morada = Morada
            cf.Telefone = Telefone
            cf.FAX = Fax
            cf.EMail = Email
            ' CO1 to CO5 are filled from Co by position, and slots beyond Co's length keep their
            ' stored values. Example: Co with two elements sets CO1 and CO2 and leaves CO3 to CO5
            ' unchanged. Co must not be Nothing, since its Length is read.
            If Co.Length > 0 Then cf.CO1 = Co(0)
            If Co.Length > 1 Then cf.CO2 = Co(1)
            If Co.Length > 2 Then cf.CO3 = Co(2)
            If Co.Length > 3 Then cf.CO4 = Co(3)
            If Co.Length > 4 Then cf.CO5 = Co(4)

            cf.EPointContab = EndPointContab
            cf.AnoLetivo = AnoLetivo
            cf.NIF = NIF

            ' Saved with the acting user's name.
            cf.Save(Utilizador)
        End Sub

#End Region
#Region "Alteração do Invemtário"
        ''' <summary>
        ''' Grava Alterações
        ''' </summary>
        ''' <param name="Pk_InventarioAlteracao">integer</param>
        ''' <param name="Fk_Inventario">integer</param>
        ''' <param name="Fk_CodAlteracao">integer</param>
        ''' <param name="data">Date</param>
        ''' <param name="ValorAlteracao">double</param>
        ''' <param name="VidaUtil">integer</param>
        ''' <param name="TaxaDeAmortisacao">integer</param>
        ''' <remarks></remarks>
        Public Sub GravaAlteracaoDoInventario(ByVal Pk_InventarioAlteracao As Integer, ByVal Fk_Inventario As Integer, ByVal Fk_CodAlteracao As Integer, ByVal data As Date, ByVal ValorAlteracao As Double, ByVal VidaUtil As Integer, ByVal TaxaDeAmortisacao As Integer)

            ' Loads by key and sets the same key again in the initializer. With 0 the record is
            ' new and Save inserts it. VidaUtil and the rate arrive as Integer here, whereas
            ' GravaInventarioAlteracao accepts Double.
            Dim alt As New I_InventarioAlteracao(Pk_InventarioAlteracao) With {.Pk_InventarioAlteracao = Pk_InventarioAlteracao,
                                                            .Fk_Inventario = Fk_Inventario,
                                                            .Fk_CodAlteracao = Fk_CodAlteracao,
                                                            .Data = data,
                                                            .ValorAlteracao = ValorAlteracao,
                                                            .VidaUtil = VidaUtil,
                                                            .TaxaAmortisacao = TaxaDeAmortisacao
                                                            }
            alt.Save()

        End Sub

#End Region

#Region "Inventário"

        ''' <summary>
        ''' GRave na tabela Inventário os campos existentes
        ''' </summary>
        ''' <param name="Pk_Inventario">integer</param>
        ''' <param name="NumInventario">integer</param>
        ''' <param name="Designacao">string</param>
        ''' <param name="Fk_ClassificacaoInventario">integer</param>
        ''' <param name="Fk_Local">integer</param>
        ''' <param name="Data">date</param>
        ''' <param name="NumRO">string</param>
        ''' <param name="Fk_Actividade">integer</param>
        ''' <param name="ClassificacaoEconomica">string</param>
        ''' <param name="ClassificacaoPatrimonial">string</param>
        ''' <param name="ClassificacaoFuncional">string</param>
        ''' <param name="RefMarca">string</param>
        ''' <param name="Modelo">string</param>
        ''' <param name="Cor">string</param>
        ''' <param name="Comprimento">double</param>
        ''' <param name="Largura">double</param>
        ''' <param name="Altura">double</param>
        ''' <param name="Observacao">string</param>
        ''' <param name="Fk_Fornecedor">integer</param>
        ''' <param name="ImageID">integer</param>
        ''' <param name="fkSala">integer=fk de sala onde está o bem</param>
        ''' <param name="fkEdificio">integer=fk do edificio onde está o bem</param>
        ''' <param name="nome">Tipo do bem</param>
        ''' <param name="NumFactura">integer</param>
        ''' <param name="fk_responsavel">integer</param>
        ''' <param name="NumInventarioAntigo">string</param>
        ''' <param name="Mensagem">string</param>
        ''' <param name="OutrosElementos">string</param>
        ''' <param name="NotasAdicionais">string</param>
        ''' <param name="ValorAquisicao">double</param>
        ''' <param name="FkMotivoAbate">integer=Pk ao Motivo do Aabte</param>
        ''' <param name="ContaSNC">string=Numero de Conta SNC</param>
        ''' <param name="FkCodAq">integer=Fk do Codigo de aquisição</param>
        ''' <param name="RDF">string</param>
        ''' <param name="DataAmortizTotal">Date?</param>
        ''' <param name="numSerie">String</param>
        ''' <remarks></remarks>
        Public Function GravaInventario(ByVal Pk_Inventario As Integer, ByVal NumInventario As Integer, ByVal Designacao As String, _
                                        ByVal Fk_ClassificacaoInventario As Integer, ByVal Fk_Local As Integer, _
                                        ByVal Data As DateTime, ByVal NumRO As String, _
                                        ByVal Fk_Actividade As Integer, _
                                        ByVal ClassificacaoEconomica As String, ByVal ClassificacaoPatrimonial As String, ByVal ClassificacaoFuncional As String, _
                                        ByVal RefMarca As String, ByVal Modelo As String, ByVal Cor As String, ByVal Comprimento As Double, ByVal Largura As Double, ByVal Altura As Double, ByVal Observacao As String, _
                                        ByVal Fk_Fornecedor As Integer, ByVal ImageID As Integer, ByVal fkSala As Integer, ByVal fkEdificio As Integer, ByVal fkPiso As Integer, ByVal nome As String, ByVal NumFactura As String,
                                        ByVal fk_responsavel As Integer, ByVal NumInventarioAntigo As String, ByRef Mensagem As String, ByVal Utilizador As String, _
                                        ByVal OutrosElementos As String, ByVal NotasAdicionais As String, _
                                        ByVal ValorAquisicao As Double, ByVal FkMotivoAbate As Integer, ByVal ContaSNC As String, ByVal FkCodAq As Integer, _
                                        ByVal RDF As String, ByVal FkTipoDespesa As Integer, ByVal DataAmortizTotal As DateTime?,
                                        ByVal numSerie As String) As DAL.I_Inventario

            ' Drops the time of day, so the stored acquisition date is midnight. The amortization
            ' row created below copies this date, so both agree.
            Data = New DateTime(Data.Year, Data.Month, Data.Day)
            ' Mensagem is cleared first, so an empty Mensagem after the call means the number
            ' check passed.
            Mensagem = ""


            ' Rejects a NumInventario already used by a different item. Re-saving an item with its
            ' own number passes because ExisteNumInventario excludes Pk_Inventario. On rejection
            ' nothing is written and Nothing is returned.
            If (ExisteNumInventario(NumInventario, Pk_Inventario)) Then
                Mensagem = "Este número de Inventário já Existe"
                Return Nothing
            End If

            'Grava na tabela de Inventários
            Dim inv As DAL.I_Inventario = New I_Inventario(Pk_Inventario)

            ' Pk_Inventario = 0 creates a new item. Otherwise the stored row is loaded and every
            ' field listed here is overwritten with the arguments.
            inv.NumInventario = NumInventario
            inv.Designacao = Designacao
            inv.Fk_ClassificacaoInventario = Fk_ClassificacaoInventario
            inv.Fk_Local = Fk_Local
            inv.Fk_Fornecedor = Fk_Fornecedor
            inv.FK_Imagem = ImageID
            inv.FK_Sala = fkSala
            inv.FK_Edificio = fkEdificio
            inv.FK_Piso = fkPiso
            inv.Nome = nome
            inv.Data = Data
            inv.NumRequisicaoOficial = NumRO
            inv.Fk_Actividade = Fk_Actividade
            inv.ClassificacaoEconomica = ClassificacaoEconomica
            inv.ClassificacaoFuncional = ClassificacaoFuncional
            inv.ClassificacaoPatrimonial = ClassificacaoPatrimonial
            inv.RefMarca = RefMarca
            inv.Modelo = Modelo
            inv.Cor = Cor
            inv.Largura = Largura
            inv.Comprimento = Comprimento
            inv.Altura = Altura
            inv.Observacao = Observacao
            inv.NumFactura = NumFactura
            inv.Fk_Responsavel = fk_responsavel
            inv.OutroNumInventario = NumInventarioAntigo
            inv.OutrosElementos = OutrosElementos
            inv.NotasAdicionais = NotasAdicionais
            inv.ContaSNC = ContaSNC
            inv.RDF = RDF


            ' Nothing clears the column through DataAmortizTotalHasValue = False. A value is
            ' written as given.
            If Not DataAmortizTotal.HasValue Then
                inv.DataAmortizTotalHasValue = False
            Else
                inv.DataAmortizTotal = DataAmortizTotal.Value
            End If
            inv.NSerie = numSerie

            ' Saving before the companion rows gives a new item its Pk_Inventario, which the
            ' acquisition, write-off and amortization rows reference.
            inv.Save(Utilizador)

            ' The write-off row is looked up by Fk_Inventario. When none is found, a placeholder
            ' is inserted with code 0, no date and zero receipt, so later edits by
            ' GravaInventarioAbate update it instead of inserting.
            Dim Aba As DAL.I_InventarioAbate = New I_InventarioAbate(I_InventarioAbate.Columns.Fk_Inventario, Pk_Inventario)

            If Aba.IsNew Then
                Aba.Fk_Inventario = inv.Pk_Inventario
                Aba.Fk_CodAbate = 0
                Aba.DataHasValue = False
                Aba.Receita = 0
                Aba.ClassificacaoReceita = ""
                ' The reason for the write-off is stored on the placeholder even though no
                ' write-off code or date exists yet.
                Aba.Fk_MotivoAbate = FkMotivoAbate
                Aba.Save()

            End If


            ' The acquisition row is created once, with code, expense type and value from the
            ' arguments. Lease fields start at zero or no date, and later edits go through
            ' GravaInventarioAquisicao, which finds the same row by Fk_Inventario.
            Dim aqu As DAL.I_InventarioAquisicao = New I_InventarioAquisicao(I_InventarioAquisicao.Columns.Fk_Inventario, Pk_Inventario)
            If aqu.IsNew Then
                aqu.Fk_Inventario = inv.Pk_Inventario
                aqu.Fk_CodAquisicao = FkCodAq
                aqu.Fk_TipoDespesaAquisicao = FkTipoDespesa

                aqu.Valor = ValorAquisicao
                aqu.ValorContrato = 0
                aqu.NumeroRendas = 0
                aqu.DataInicioHasValue = False
                aqu.DataTermoHasValue = False
                aqu.ValorRenda = 0
                aqu.ValorResidual = 0
                aqu.OpcaoCompra = False

                aqu.Save()
            End If
            ' The life and rate of a new amortization row come from the item's classification as
            ' saved.
            Dim cl As I_ClassificacaoInventario = New DAL.I_ClassificacaoInventario(inv.Fk_ClassificacaoInventario)

            ' The search uses the saved item's key, which is valid for new items too.
            Dim Amort As DAL.I_AmortizacaoInventario = New I_AmortizacaoInventario(I_AmortizacaoInventario.Columns.Fk_Iventario, inv.Pk_Inventario)

            ' Created only when absent. Changing the classification of an existing item does not
            ' refresh its amortization here; VerificaAmortizacaoTaxaInventario overwrites it.
            If Amort.IsNew Then
                Amort.Fk_Iventario = inv.Pk_Inventario
                Amort.Data = inv.Data
                ' The literal 'Aquisição' is also written by VerificaAmortizacaoInventario and
                ' VerificaAmortizacaoTaxaInventario.
                Amort.Tipo = "Aquisição"
                Amort.VidaUtil = cl.VidaUtil
                Amort.Taxa = cl.TaxaAmortizacao
                Amort.Save()
            End If

            ' The returned record carries the key assigned by Save, which callers need for a new
            ' item.
            Return inv

        End Function


#Region "Aquisição"

        ''' <summary>
        ''' Writes the item's acquisition row, found by Fk_Inventario rather than by
        ''' Pk_InventarioAquisicao, then rewrites its amortization row with the classification's
        ''' life and rate and the acquisition code.
        ''' </summary>
        Public Sub GravaInventarioAquisicao(ByVal Pk_InventarioAquisicao As Integer, ByVal Fk_Inventario As Integer, ByVal Fk_CodAquisicao As Integer, _
                                            ByVal Fk_TipoDespesaAquisicao As Integer, _
                                            ByVal Valor As Double, ByVal ValorContrato As Double, _
                                            ByVal NumeroRendas As Integer, ByVal DataInicio As Date, ByVal DataTermo As Date, _
                                            ByVal ValorRenda As Double, ByVal ValorResidual As Double, ByVal OpcaoCompra As Boolean)
            ' The item is loaded first for its classification key and acquisition date, which the
            ' amortization row copies.
            Dim Inv As I_Inventario = New I_Inventario(Fk_Inventario)

            ' If the item has no acquisition row yet, this is a new record and Save inserts it.
            Dim aqui As DAL.I_InventarioAquisicao = New I_InventarioAquisicao(I_InventarioAquisicao.Columns.Fk_Inventario, Fk_Inventario)
            aqui.Fk_Inventario = Fk_Inventario
            aqui.Fk_CodAquisicao = Fk_CodAquisicao
            aqui.Fk_TipoDespesaAquisicao = Fk_TipoDespesaAquisicao
            aqui.Valor = Valor
            aqui.ValorContrato = ValorContrato
            aqui.NumeroRendas = NumeroRendas
            ' Lease start and end dates are non-nullable parameters, so they are always written,
            ' even when there is no lease.
            aqui.DataInicio = DataInicio
            aqui.DataTermo = DataTermo
            aqui.ValorRenda = ValorRenda
            aqui.ValorResidual = ValorResidual
            aqui.OpcaoCompra = OpcaoCompra
            aqui.Save()

            Dim cl As I_ClassificacaoInventario = New DAL.I_ClassificacaoInventario(Inv.Fk_ClassificacaoInventario)

            ' Unlike in GravaInventario, the amortization row is written whether or not it already
            ' exists. Tipo is not set, so a row created here keeps Tipo at its default.
            Dim Amort As DAL.I_AmortizacaoInventario = New I_AmortizacaoInventario(I_AmortizacaoInventario.Columns.Fk_Iventario, Inv.Pk_Inventario)

            ' The amortization row also records the acquisition code just saved.
            Amort.Fk_CodAquisicao = aqui.Fk_CodAquisicao
            Amort.Fk_Iventario = Inv.Pk_Inventario
            Amort.Data = Inv.Data
            Amort.VidaUtil = cl.VidaUtil
            Amort.Taxa = cl.TaxaAmortizacao
            Amort.Save()


        End Sub

#End Region

#Region "Abate"

        ''' <summary>
        ''' Grava o Inventario de Abate
        ''' </summary>
        ''' <param name="Pk_InventarioAbate">int</param>
        ''' <param name="Fk_Inventario">int</param>
        ''' <param name="Fk_CodAbate">int</param>
        ''' <param name="Data">date</param>
        ''' <param name="Receita">double</param>
        ''' <param name="ClassificacaoReceita">string</param>
        ''' <param name="FkMotivoAbate"></param>
        ''' <remarks></remarks>
        Public Sub GravaInventarioAbate(ByVal Pk_InventarioAbate As Integer, ByVal Fk_Inventario As Integer, ByVal Fk_CodAbate As Integer,
                                        ByVal Data As Date, ByVal Receita As Double, ByVal ClassificacaoReceita As String, ByVal FkMotivoAbate As Integer, ByVal Utilizador As String)

            ' Found by Fk_Inventario, so this fills in the placeholder GravaInventario created, or
            ' inserts a row if there is none. Pk_InventarioAbate plays no part in the lookup.
            Dim abte As DAL.I_InventarioAbate = New I_InventarioAbate(I_InventarioAbate.Columns.Fk_Inventario, Fk_Inventario)

            abte.Fk_Inventario = Fk_Inventario
            abte.Fk_CodAbate = Fk_CodAbate
            ' Giving the write-off a date is what makes it appear in ListaInventarioAbates, whose
            ' WHERE filters on this column.
            abte.Data = Data
            abte.Receita = Receita
            abte.ClassificacaoReceita = ClassificacaoReceita
            abte.Fk_MotivoAbate = FkMotivoAbate
            ' Saved with the acting user's name.
            abte.Save(Utilizador)

        End Sub
#End Region


#End Region

#Region "Fornecedor"

        ''' <summary>
        ''' Pk_Fornecedor = 0 inserts a supplier. Otherwise Nome and NIF of the stored one are
        ''' overwritten. ValidaNIFFornecedor is the separate uniqueness check.
        ''' </summary>
        Public Sub GravaFornecedor(ByVal Pk_Fornecedor As Integer, ByVal Nome As String, ByVal NIF As String, ByVal Utilizador As String)

            Dim f As DAL.I_Fornecedor = New I_Fornecedor(Pk_Fornecedor)
            f.Nome = Nome
            f.NIF = NIF
            f.Save(Utilizador)

        End Sub

#End Region

#Region "Local"

        ''' <summary>
        ''' Pk_Local = 0 inserts a location, and Fk_Responsavel links it to a responsible person.
        ''' VerificaResponsavelNaLocal checks that link from the other side.
        ''' </summary>
        Public Sub GravaLocal(ByVal Pk_Local As Integer, ByVal Designacao As String, ByVal Fk_Responsavel As Integer)

            Dim l As DAL.I_Local = New I_Local(Pk_Local)

            l.Designacao = Designacao
            l.Fk_Responsavel = Fk_Responsavel
            l.Save()

        End Sub

#End Region

#Region "Responsavel"

        ''' <summary>
        ''' Fk_Utilizador ties the responsible person to an application user. NIF uniqueness is
        ''' checked by ValidaNIFResponsavel, not here.
        ''' </summary>
        Public Sub GravaResponsavel(ByVal Pk_Responsavel As Integer, ByVal Nome As String, ByVal NIF As String, ByVal IdUtilizadorResp As Integer, ByVal Utilizador As String)

            Dim r As DAL.I_Responsavel = New I_Responsavel(Pk_Responsavel)

            r.Nome = Nome
            r.NIF = NIF
            r.Fk_Utilizador = IdUtilizadorResp

            r.Save(Utilizador)


        End Sub

#End Region

#Region "Inventario Alteracao"
        ''' <summary>
        ''' Saves the alteration, then attaches each given document with SubParteInventario
        ''' 'Alteracao' and the alteration's key. Documents are always inserted as new rows, so
        ''' passing the same list twice stores them twice.
        ''' </summary>
        Public Sub GravaInventarioAlteracao(ByVal Pk_InventarioAlteracao As Integer, ByVal Fk_Inventario As Integer, ByVal Fk_TipoAlteracao As Integer, ByVal Data As Date, ByVal ValorAlteracao As Double, ByVal VidaUtil As Double, ByVal TaxaAmortisacao As Double, ByVal ListaDocumentos As List(Of DTODocumento))

            Dim ia As DAL.I_InventarioAlteracao = New I_InventarioAlteracao(Pk_InventarioAlteracao)

            ia.Fk_Inventario = Fk_Inventario
            ia.Fk_CodAlteracao = Fk_TipoAlteracao
            ia.Data = Data
            ia.ValorAlteracao = ValorAlteracao
            ia.VidaUtil = VidaUtil
            ia.TaxaAmortisacao = TaxaAmortisacao
            ' Saving first assigns a new alteration its key, which each document row below
            ' references.
            ia.Save()

            ' A Nothing list skips the document step, and an empty list inserts nothing.
            If Not ListaDocumentos Is Nothing Then
                For Each i In ListaDocumentos
                    Dim doc As DAL.I_Documento = New DAL.I_Documento()
                    doc.Fk_SubParteInventario = ia.Pk_InventarioAlteracao
                    doc.Documento = i.Documento
                    doc.SubParteInventario = "Alteracao"
                    doc.NomeDocumento = i.NomeDocumento
                    doc.Save()
                Next

            End If

        End Sub
        ''' <summary>
        ''' Same fields without documents, saved with the acting user's name.
        ''' </summary>
        Public Sub GravaInventarioAlteracao(ByVal Pk_InventarioAlteracao As Integer, ByVal Fk_Inventario As Integer, ByVal Fk_TipoAlteracao As Integer, ByVal Data As Date, ByVal ValorAlteracao As Double, ByVal VidaUtil As Double, ByVal TaxaAmortisacao As Double, ByVal Utilizador As String)

            Dim ia As DAL.I_InventarioAlteracao = New I_InventarioAlteracao(Pk_InventarioAlteracao)

            ia.Fk_Inventario = Fk_Inventario
            ia.Fk_CodAlteracao = Fk_TipoAlteracao
            ia.Data = Data
            ia.ValorAlteracao = ValorAlteracao
            ia.VidaUtil = VidaUtil
            ia.TaxaAmortisacao = TaxaAmortisacao

            ia.Save(Utilizador)

        End Sub

#End Region

#End Region

#Region "APAGAR"

#Region "Fornecedor"
        Public Sub ApagarFornecedor(ByVal Pk_Fornecedor As Integer)

            ' Deletes by key without checking references. VerificaSepodeApagarFornecedor reports
            ' whether any item still points to the supplier.
            ActiveRecord(Of I_Fornecedor).Delete(Pk_Fornecedor)

        End Sub
#End Region


#Region "Inventário"
        ''' <summary>
        ''' Apaga dados associados ao inventario e depois apaga o proprio inventario
        ''' </summary>
        ''' <param name="Pk_Inventario"></param>
        ''' <remarks></remarks>
        Public Sub ApagarInventario(ByVal Pk_Inventario As Integer)

            ' Child rows go before the item, so none is left pointing at a deleted key:
            ' amortization, write-off and acquisition rows are each deleted by Fk_Inventario.
            ActiveRecord(Of I_AmortizacaoInventario).Delete(I_AmortizacaoInventario.Columns.Fk_Iventario, Pk_Inventario)
            ActiveRecord(Of I_InventarioAbate).Delete(I_InventarioAbate.Columns.Fk_Inventario, Pk_Inventario)
            ActiveRecord(Of I_InventarioAquisicao).Delete(I_InventarioAquisicao.Columns.Fk_Inventario, Pk_Inventario)

            ' Alterations are loaded and then deleted one at a time by their own key.
            Dim ials As DAL.I_InventarioAlteracaoCollection = New I_InventarioAlteracaoCollection() _
                .Where(I_InventarioAlteracao.Columns.Fk_Inventario, Pk_Inventario) _
                .Load

            For Each ialte As I_InventarioAlteracao In ials
                ActiveRecord(Of I_InventarioAlteracao).Delete(ialte.Pk_InventarioAlteracao)


            Next

            ' Also clears rows of the separate I_Amortizacao table that carry this item's key,
            ' through the raw DELETE ... IN below.
            DeleteAmortizacaoInventario((New Integer() {Pk_Inventario}).ToList())

            ' The item itself is deleted last, after its children.
            ActiveRecord(Of I_Inventario).Delete(Pk_Inventario)

        End Sub


#End Region
        ''' <summary>
        ''' Deletes I_Amortizacao rows for every given item key in one statement, whose IN list is
        ''' built by UtilService.BuildIN.
        ''' </summary>
        Public Sub DeleteAmortizacaoInventario(ByVal LstIdInventario As List(Of Integer))
            ' An empty list returns early, since an empty IN () list is not valid SQL.
            If LstIdInventario.Count = 0 Then
                Exit Sub
            End If
            Dim StrSql As String = "DELETE FROM " & Tables.I_Amortizacao _
                & " WHERE " & I_Amortizacao.Columns.FkInventario _
                & " IN " & UtilService.BuildIN(LstIdInventario, "")

            SQL.X(BD_ORIGEM.BDInventario, StrSql, SQL.EmptyParam)
        End Sub
#Region "Local"

        Public Sub ApagarLocal(ByVal Pk_Local As Integer)

            ' Deletes without checking references. VerificaSePodeApagarLocal is the check that no
            ' item uses the location.
            ActiveRecord(Of I_Local).Delete(Pk_Local)

        End Sub
#End Region

#Region "Responsavel"
        Public Sub ApagarResponsavel(ByVal Pk_Responsavel As Integer)

            ' Deletes without checking references. VerificaResponsavelNaLocal tells whether a
            ' location still names this person.
            ActiveRecord(Of I_Responsavel).Delete(Pk_Responsavel)

        End Sub

#End Region

#Region "Inventario Alteração"
        Public Sub ApagarInventarioAlteracao(ByVal Pk_InventarioAlteracao As Integer)

            ' Deletes one alteration line by key. PodeApagarLinhaAlteracao tells whether its year
            ' allows that.
            ActiveRecord(Of I_InventarioAlteracao).Delete(Pk_InventarioAlteracao)

        End Sub

#End Region

#End Region

#Region "Verificações"

#Region "Responsāvel"
        ''' <summary>
        ''' True when at least one location names this person as responsible.
        ''' </summary>
        Public Function VerificaResponsavelNaLocal(ByVal Fk_Responsavel As Integer) As Boolean

            Dim col As DAL.I_LocalCollection = New I_LocalCollection() _
                    .Where(I_Local.Columns.Fk_Responsavel, Fk_Responsavel) _
                    .Load

            ' The matching locations are loaded whole only to be counted.
            Return (col.Count <> 0)

        End Function

#End Region


#Region "Fornecedor"

        ''' <summary>
        ''' True (the supplier may be deleted) only when no item references it.
        ''' </summary>
        Public Function VerificaSepodeApagarFornecedor(ByVal Fk_Fornecedor As Integer) As Boolean

            Dim col As DAL.I_InventarioCollection = New I_InventarioCollection() _
                .Where(I_Inventario.Columns.Fk_Fornecedor, Fk_Fornecedor) _
                .Load

            Return (col.Count = 0)

        End Function
#End Region

#Region "Local"
        Public Function VerificaSePodeApagarLocal(ByVal Pk_Local As Integer) As Boolean


            ' Loads the first item at this location. A Pk_Inventario of 0 means none was found, so
            ' the location may be deleted.
            Dim l As I_Inventario = New I_Inventario(I_Inventario.Columns.Fk_Local, Pk_Local)

            Return (l.Pk_Inventario = 0)

        End Function
#End Region


        ''' <summary>
        ''' True when no item uses Numero. Unlike ExisteNumInventario, it does not exclude an item
        ''' being edited, so an item's own number reads as taken.
        ''' </summary>
        Public Function VerificaSePodeCriarCodigoInventario(ByVal Numero As Integer) As Boolean

            Dim i As I_Inventario = New I_Inventario(I_Inventario.Columns.NumInventario, Numero)
            If i.Pk_Inventario = 0 Then
                Return True
            Else
                Return False
            End If

        End Function

        ''' <summary>
        ''' Verifica se já existe um inventário com o numero inventario
        ''' </summary>
        ''' <param name="Numero">integer</param>
        ''' <param name="Pk_Inventario">integer</param>
        ''' <returns>Boolean</returns>
        ''' <remarks></remarks>
        Public Function ExisteNumInventario(ByVal Numero As Integer, ByVal Pk_Inventario As Integer) As Boolean

            ' Example: editing item 7, numbered 120, with Numero 120 finds item 7 itself and
            ' returns False. If a different item holds 120, the method returns True and
            ' GravaInventario refuses the save.
            Dim i As I_Inventario = New I_Inventario(I_Inventario.Columns.NumInventario, Numero)

            If i.IsNew Then Return False
            If Not i.IsNew And (i.Pk_Inventario = Pk_Inventario) Then Return False
            Return True

        End Function

        ''' <summary>
        ''' Verifica se o NIF do Responsável é unica
        ''' </summary>
        ''' <param name="NIF">string</param>
        ''' <returns>boolean</returns>
        ''' <remarks></remarks>
        Public Function ValidaNIFResponsavel(ByVal NIF As String) As Boolean

            ' True when no responsible person has this NIF. There is no self-exclusion, so
            ' re-saving a person with their own NIF returns False.
            Dim col As DAL.I_ResponsavelCollection = New DAL.I_ResponsavelCollection() _
                .Where(I_Responsavel.Columns.NIF, NIF) _
                .Load

            Return (col.Count = 0)

        End Function

        ''' <summary>
        ''' Verifica se o NIF do Fornecedor é unica
        ''' </summary>
        ''' <param name="NIF">string</param>
        ''' <returns>boolean</returns>
        ''' <remarks></remarks>
        Public Function ValidaNIFFornecedor(ByVal NIF As String) As Boolean

            ' Same rule for suppliers: True only if no supplier holds the NIF, the supplier being
            ' edited included.
            Dim col As DAL.I_FornecedorCollection = New DAL.I_FornecedorCollection() _
                .Where(I_Fornecedor.Columns.NIF, NIF) _
                .Load

            Return (col.Count = 0)

        End Function


#End Region

#Region "IMPORTAR"


#Region "Documentos"
        Public Function DaDocumentos(ByVal Pk As Integer, ByVal parte As String) As I_DocumentoCollection

            ' Every document of one owning row and part, as a typed collection. CarregaDocumento
            ' returns a single one for the same filter.
            Return DB.Select().From(I_Documento.Schema) _
                           .Where(I_Documento.Columns.Fk_SubParteInventario).IsEqualTo(Pk) _
                           .And(I_Documento.Columns.SubParteInventario).IsEqualTo(parte) _
                           .ExecuteAsCollection(Of I_DocumentoCollection)()

        End Function


        ''' <summary>
        ''' Always inserts a new document row linked by key and part name, saved with the acting
        ''' user's name.
        ''' </summary>
        Public Sub GravaDocumento(ByVal Pk As Integer, ByVal Ficheiro As Byte(), ByVal NomeDoDoc As String, ByVal Parte As String, ByVal Utilizador As String)

            Dim d As New I_Documento
            d.Fk_SubParteInventario = Pk
            d.SubParteInventario = Parte
            d.NomeDocumento = NomeDoDoc
            d.Documento = Ficheiro
            d.Save(Utilizador)

        End Sub
        Public Sub ApagaDocumento(ByVal Pk_Doc As Integer)
            ' Deletes one document by its own key.
            ActiveRecord(Of I_Documento).Delete(Pk_Doc)
        End Sub
#End Region

#Region "Amortização"
        ''' <summary>
        ''' Creates the item's amortization row from its classification only when none exists.
        ''' Existing rows are left untouched.
        ''' </summary>
        Public Sub VerificaAmortizacaoInventario(ByVal Pk_Inventario As Integer, ByVal Data As Date, ByVal Fk_ClassificacaoInventario As Integer)
            Dim amort As DAL.I_AmortizacaoInventario = New I_AmortizacaoInventario(I_AmortizacaoInventario.Columns.Fk_Iventario, Pk_Inventario)

            If amort.IsNew Then
                ' The classification is only loaded when a row has to be created.
                Dim cl As DAL.I_ClassificacaoInventario = New I_ClassificacaoInventario(Fk_ClassificacaoInventario)

                amort.Fk_Iventario = Pk_Inventario
                amort.Data = Data
                amort.Tipo = "Aquisição"
                amort.VidaUtil = cl.VidaUtil
                amort.Taxa = cl.TaxaAmortizacao
                amort.Save()
            End If

        End Sub

        ''' <summary>
        ''' Corrige para os inventario sem Amortização
        ''' </summary>
        ''' <param name="Pk_Inventario"></param>
        ''' <param name="Data"></param>
        ''' <param name="Fk_ClassificacaoInventario"></param>
        ''' <remarks></remarks>
        Public Sub VerificaAmortizacaoTaxaInventario(ByVal Pk_Inventario As Integer, ByVal Data As Date, ByVal Fk_ClassificacaoInventario As Integer)
            ' Always overwrites: an existing amortization row gets its date, Tipo 'Aquisição',
            ' life and rate reset from the given classification. When none exists, one is
            ' inserted.
            Dim amort As DAL.I_AmortizacaoInventario = New I_AmortizacaoInventario(I_AmortizacaoInventario.Columns.Fk_Iventario, Pk_Inventario)

            Dim cl As DAL.I_ClassificacaoInventario = New I_ClassificacaoInventario(Fk_ClassificacaoInventario)

            amort.Fk_Iventario = Pk_Inventario
            amort.Data = Data
            amort.Tipo = "Aquisição"
            amort.VidaUtil = cl.VidaUtil
            amort.Taxa = cl.TaxaAmortizacao
            amort.Save()

        End Sub

        Public Function DevListaInventarioSemAmortizacao() As List(Of Dto.DTOInventario)

            ' Ve a Lista de Inventario sem Amortização
            Dim ListaInvSemAmort As New List(Of Dto.DTOInventario)

            ' Anti-join: a left join to amortization, keeping only rows where the amortization's
            ' item key is NULL, that is, items with no amortization row.
            Dim StrSql As String = DB.Select(I_Inventario.Pk_InventarioColumn.QualifiedName & " AS PkInv", _
                                           I_Inventario.Columns.Fk_ClassificacaoInventario, _
                                           I_Inventario.DataColumn.QualifiedName & " AS DataAq", _
                                           I_AmortizacaoInventario.Fk_IventarioColumn.QualifiedName & " AS FkInv") _
                                  .From(I_Inventario.Schema) _
                                  .LeftOuterJoin(I_AmortizacaoInventario.Fk_IventarioColumn, I_Inventario.Pk_InventarioColumn) _
                                  .BuildSqlStatement

            ' The NULL test goes in a WHERE appended after the builder's text.
            StrSql &= " WHERE " & I_AmortizacaoInventario.Fk_IventarioColumn.QualifiedName & " IS NULL"

            Dim dtInv As DataTable = SQL.Q(BD_ORIGEM.BDInventario, StrSql, SQL.EmptyParam)

            ' Fallback for items whose acquisition date is NULL.
            Dim dataMinima As New DateTime(1900, 1, 1)

            For Each rInv As DataRow In dtInv.Rows

                ' FkInv is NULL on every row the WHERE lets through, so Try returns 0 and the
                ' check below passes for each row.
                Dim FkInvAmort As Integer = rInv.Try("FkInv", 0)
                'It's MISSING THE AMORTIZATION
                Dim IdInv As Integer = rInv.Try("PkInv", 0)
                Dim DataInv As Date = rInv.Try("DataAq", dataMinima)
                Dim FkClassInv As Integer = rInv.Try(I_Inventario.Columns.Fk_ClassificacaoInventario, 0)

                Dim dtoInv As New Dto.DTOInventario
                dtoInv.Pk_Inventario = IdInv
                dtoInv.Data = DataInv
                dtoInv.Fk_ClassificacaoInventario = FkClassInv
                If FkInvAmort = 0 Then
                    ListaInvSemAmort.Add(dtoInv)
                End If
            Next

            Return ListaInvSemAmort

        End Function

        ''' <summary>
        ''' Repair pass: for each item without amortization, creates one from its classification and
        ''' acquisition date. Items with a row are untouched.
        ''' </summary>
        Public Sub VerificaAssociaInventarioAmortizacao()

            Dim ListaInv As List(Of Dto.DTOInventario) = DevListaInventarioSemAmortizacao()

            For Each itemInv As Dto.DTOInventario In ListaInv

                VerificaAmortizacaoInventario(itemInv.Pk_Inventario, itemInv.Data, itemInv.Fk_ClassificacaoInventario)

            Next

        End Sub
#End Region

#End Region

#Region "ReOrdenar"

        ''' <summary>
        ''' Renumbers items in ascending order to close gaps and resolve repeats, keeping the first
        ''' item's number. Only the changed items are saved, in one batch.
        ''' </summary>
        Public Sub ReordernarInventarios()

            Dim cols As I_InventarioCollection = New I_InventarioCollection().OrderByAsc(I_Inventario.Columns.NumInventario).Load()

            Dim colsVais As New I_InventarioCollection()


            Dim UltNum As Integer = 0
            For Each i As I_Inventario In cols
                Dim Proximo As Integer = 0
                ' Example: numbers 3, 4, 7, 9 become 3, 4, 5, 6, and a repeated 3, 3 becomes 3, 4.
                ' The first item is never changed because UltNum starts at 0.
                If UltNum <> 0 And Not (UltNum + 1 = i.NumInventario) Then
                    i.NumInventario = UltNum + 1
                    colsVais.Add(i)
                    Proximo = i.NumInventario
                Else
                    Proximo = i.NumInventario
                End If
                ' UltNum always holds the number the current item ends with, whether renumbered or
                ' not.
                UltNum = Proximo
            Next

            ' Nothing is written if no number changed.
            colsVais.BatchSave()
        End Sub


#End Region


#Region "Habitações"

#Region "Carrega"

        Public Function CarregaEdificios() As List(Of I_Edificio)

            ' Every building, as a plain List.
            Return New I_EdificioCollection().Load().GetList()

        End Function

        Public Function DevolveNomeEdificio(ByVal Pk As Integer) As String
            ' Returns the building's Descricao. An unknown key gives the Descricao of an unloaded
            ' record.
            Dim f As New I_Edificio(Pk)
            Return f.Descricao

        End Function

        Public Function DevolveEdificio(ByVal Pk As Integer) As DAL.I_Edificio
            ' Unknown keys return an unloaded record, never Nothing, which the location searches
            ' rely on when they read Fk_Entidade.
            Return New I_Edificio(Pk)
        End Function

        Public Function DevolveNomePiso(ByVal Pk As Integer) As String
            ' Same pattern for floors.
            Dim f As New I_Piso(Pk)
            Return f.Descricao

        End Function
        Public Function DevolveNomeSala(ByVal Pk As Integer) As String
            ' Same pattern for rooms.
            Dim f As New I_Sala(Pk)
            Return f.Descricao

        End Function

        Public Function CarregaPiso() As List(Of I_Piso)

            ' Every floor of every building.
            Return New I_PisoCollection().Load().GetList()

        End Function

        Public Function CarregaPisoEdificio(ByVal FK_Edificio As Integer) As I_PisoCollection

            ' Floors of one building only.
            Return New I_PisoCollection() _
                    .Where(I_Piso.Columns.FK_Edificio, FK_Edificio) _
                    .Load()

        End Function

        Public Function CarregaSala() As List(Of I_Sala)

            ' Every room of every floor.
            Return New I_SalaCollection().Load().GetList()


        End Function

        Public Function CarregaSalaPiso(ByVal FK_Piso As Integer) As I_SalaCollection

            ' Rooms of one floor only.
            Return New I_SalaCollection() _
                .Where(I_Sala.Columns.FK_Piso, FK_Piso) _
                .Load()

        End Function

#End Region

#Region "Apaga"
        Public Sub DeleteEdificio(ByVal id As Integer)
            ' Deletes only the building row. DeleteEdificioTotal removes its floors and rooms too.
            ActiveRecord(Of I_Edificio).Delete(id)
        End Sub
        Public Sub DeletePiso(ByVal id As Integer)
            ' Deletes only the floor row. DeletePisoSalas removes its rooms first.
            ActiveRecord(Of I_Piso).Delete(id)
        End Sub
        Public Sub DeleteSala(ByVal id As Integer)
            ActiveRecord(Of I_Sala).Delete(id)
        End Sub

        ''' <summary>
        ''' Cascades by hand, children first: each floor's rooms, then the floor, and finally the
        ''' building. Items that point at them are not changed, and PodeApagarEdificio is the check
        ''' for those.
        ''' </summary>
        Public Sub DeleteEdificioTotal(PK_Edificio As Integer)
            Dim colP As I_PisoCollection = New DAL.I_PisoCollection() _
            .Where(I_Piso.Columns.FK_Edificio, PK_Edificio) _
            .Load

            For Each p As I_Piso In colP
                Me.DeletePisoSalas(p.PK_Piso)
            Next

            Me.DeleteEdificio(PK_Edificio)

        End Sub

        Public Sub DeletePisoSalas(ByVal PK_Piso As Integer)
            ' Each room is deleted by key before its floor, so no room is left pointing at a
            ' deleted floor.
            Dim colS As I_SalaCollection = New DAL.I_SalaCollection() _
            .Where(I_Sala.Columns.FK_Piso, PK_Piso) _
            .Load

            For Each s As I_Sala In colS
                Me.DeleteSala(s.PK_Sala)
            Next

            Me.DeletePiso(PK_Piso)
        End Sub

#End Region

#Region "GuardaEdificio"

        Public Sub SaveEdificio(n As I_Edificio)
            ' Saves a record the caller has already filled.
            n.Save()
        End Sub

        Public Function SaveEdificio(ByVal PK_Edificio As Integer, ByVal Descricao As String, ByVal FK_Entidade As Integer, ByVal Utilizador As String) As DAL.I_Edificio
            ' Loads by the PK_Edificio column and then sets the key to the same value. With 0 a
            ' new building is inserted, otherwise the stored one is updated.
            Dim f As New I_Edificio(I_Edificio.Columns.PK_Edificio, PK_Edificio)

            f.PK_Edificio = PK_Edificio
            f.Descricao = Descricao
            f.Fk_Entidade = FK_Entidade

            f.Save(Utilizador)

            Return f

        End Function

#End Region

#Region "GuardaPiso"
        Public Sub SavePiso(n As I_Piso)
            n.Save()
        End Sub

        Public Function SavePiso(ByVal PK_Piso As Integer, ByVal Descricao As String, ByVal FK_Edificio As Integer, ByVal Utilizador As String) As DAL.I_Piso

            ' Same load-by-key and save pattern as SaveEdificio, for floors linked to a building.
            Dim f As New I_Piso(I_Piso.Columns.PK_Piso, PK_Piso)

            f.PK_Piso = PK_Piso
            f.Descricao = Descricao
            f.FK_Edificio = FK_Edificio

            f.Save(Utilizador)

            Return f

        End Function

#End Region

#Region "GuardaSala"

        Public Sub SaveSala(n As I_Sala)
            n.Save()
        End Sub
        Public Function SaveSala(ByVal Pk_Sala As Integer, ByVal Descricao As String, ByVal FK_Piso As Integer, ByVal Utilizador As String) As DAL.I_Sala

            ' Same load-by-key and save pattern, for rooms linked to a floor.
            Dim f As New I_Sala(I_Sala.Columns.PK_Sala, Pk_Sala)

            f.PK_Sala = Pk_Sala
            f.Descricao = Descricao
            f.FK_Piso = FK_Piso

            f.Save(Utilizador)

            Return f

        End Function
#End Region

#Region "VerificaExiste"

        Public Function VerificaEdificioExiste(ByVal designacao As String) As Boolean

            ' Exact match on Descricao. True when any building already has it.
            Dim n As New DAL.I_Edificio(I_Edificio.Columns.Descricao, designacao)
            Return Not n.IsNew

        End Function


        Public Function VerificaPisoExiste(ByVal designacao As String) As Boolean

            ' Floors are matched by Descricao across all buildings, not within one.
            Dim n As New DAL.I_Piso(I_Piso.Columns.Descricao, designacao)
            Return Not n.IsNew

        End Function


        Public Function VerificaSalaExiste(ByVal designacao As String) As Boolean

            ' Rooms are matched by Descricao across all floors.
            Dim n As New DAL.I_Sala(I_Sala.Columns.Descricao, designacao)
            Return Not n.IsNew

        End Function

#End Region

#End Region

#Region "METODOS ASSOCIADOS À IMAGEM"

        ''' <summary>
        ''' Gravar Imagem
        ''' Set Imagem
        ''' </summary>
        ''' <param name="pkImagem">int</param>
        ''' <param name="pkInventario">int</param>
        ''' <param name="image">Byte[]</param>
        ''' <remarks></remarks>
        Public Function GuardaImagemInventario(pkImagem As Integer, pkInventario As Integer, image As Byte(), Utilizador As String) As Integer

            ' The image is saved first (a new row when pkImagem = 0), because the item needs its
            ' PK_Imagem. The key is returned so the caller can keep it.
            Dim img As New I_Imagem(pkImagem)

            img.Imagem = image
            img.Save()

            Dim inv As New I_Inventario(pkInventario)

            inv.FK_Imagem = img.PK_Imagem
            ' The item keeps only the latest image key. An older image row is not deleted here.
            inv.Save(Utilizador)

            Return img.PK_Imagem

        End Function

        'Devolve a IMAGEM consoante o ID que recebe
        Public Function DaFotoLogotipo(ByVal idImage As Integer) As IDataReader

            ' Returns an open IDataReader whose columns are Content, holding the image bytes, and
            ' an empty ContentType. The caller must read and close it.
            Return DB.Select(I_Imagem.Columns.Imagem & " AS [Content], '' AS ContentType") _
                                   .From(I_Imagem.Schema) _
                                   .Where(I_Imagem.Columns.PK_Imagem).IsEqualTo(idImage) _
                                   .ExecuteReader()

        End Function

#End Region

#Region "Funções de Pesquisa"

        ''' <summary>
        ''' ListaInventairos
        ''' </summary>
        ''' <param name="nInventario">Numero maximo de inventario apresentado</param>
        ''' <returns>List(I_Inventario)</returns>
        ''' <remarks></remarks>

        Public Function ListaInventarios(nInventario As Integer) As List(Of I_Inventario)

            ' Up to 100 items with a number at or below nInventario, highest first. Passing the
            ' lowest number already shown, minus one, fetches the next page.
            Return DB.Select("TOP 100 *").From(I_Inventario.Schema) _
                                                        .Where(I_Inventario.Columns.NumInventario).IsLessThanOrEqualTo(nInventario) _
                                                        .OrderDesc(I_Inventario.Columns.NumInventario) _
                                                        .ExecuteAsCollection(Of I_InventarioCollection)() _
                                                        .GetList()

        End Function

        Public Function ListarLocaisComResponsavel() As List(Of Dto.LocalEResponsavel)

            ' The inner join omits locations whose responsible person does not exist.
            Dim dt As DataTable = DB.Select(I_Local.Columns.Pk_Local, I_Local.Columns.Designacao, I_Responsavel.Columns.Nome, I_Local.Columns.Fk_Responsavel) _
                .From(I_Local.Schema) _
                .InnerJoin(I_Responsavel.Pk_ResponsavelColumn, I_Local.Fk_ResponsavelColumn) _
                .ExecuteDataSet() _
                .Tables(0)

            Dim Lista As New List(Of Dto.LocalEResponsavel)

            For Each dr As DataRow In dt.Rows

                ' The row values are converted implicitly to the constructor's parameter types,
                ' relying on Option Strict being off.
                Lista.Add(New Dto.LocalEResponsavel(dr.Item(I_Local.Columns.Designacao), dr.Item(I_Local.Columns.Pk_Local),
                                                    dr.Item(I_Responsavel.Columns.Nome), dr.Item(I_Local.Columns.Fk_Responsavel))
                                                    )

            Next

            Return Lista
        End Function

        ''' <summary>
        ''' Dicionario com Id da Entidade e Nome das Entidades
        ''' [Id Entidade, Nome Entidade]
        ''' </summary>
        ''' <returns>[int, string]</returns>
        ''' <remarks></remarks>
        Public Function DevDicIdNomeEntidade() As Dictionary(Of Integer, String)

            ' Entity key to entity name. With repeated keys, the first row read wins.
            Dim DicEntidade As New Dictionary(Of Integer, String)

            Dim dt As DataTable = DB.Select(I_Entidade.Columns.PK_Entidade, I_Entidade.Columns.NomeEntidade) _
                                .From(I_Entidade.Schema) _
                                .ExecuteDataSet() _
                                .Tables(0)

            For Each dr As DataRow In dt.Rows
                Dim IdEntidade As Integer = dr.Try(I_Entidade.Columns.PK_Entidade, 0)
                Dim NomeEntidade As String = dr.Try(Of String)(I_Entidade.Columns.NomeEntidade, "")
                If Not DicEntidade.ContainsKey(IdEntidade) Then
                    DicEntidade.Add(IdEntidade, NomeEntidade)
                End If
            Next
            Return DicEntidade
        End Function
        ''' <summary>
        ''' Listar Inventarios de mais recente para mais antigo , começando
        ''' </summary>
        ''' <param name="Procura">string</param>
        ''' <param name="n">integer</param>
        ''' <param name="pos">integer</param>
        ''' <param name="abates">boolean</param>
        ''' <param name="pordata">boolean</param>
        ''' <param name="datai">date</param>
        ''' <param name="dataf">date</param>
        ''' <param name="pornumero">boolean</param>
        ''' <param name="ninicial">integer</param>
        ''' <param name="nfinal">integer</param>
        ''' <returns></returns>
        ''' <remarks></remarks>
        Public Function ListarInventarioAvancado(ByVal Procura As String, ByVal n As Integer, ByVal pos As Integer, ByVal abates As Boolean, ByVal pordata As Boolean, ByVal datai As Date, ByVal dataf As Date, ByVal pornumero As Boolean, ByVal ninicial As Integer, ByVal nfinal As Integer, ByVal LstIds As List(Of Integer), ByVal LstIdsResp As List(Of Integer)) As List(Of Dto.DTOInventario)


            ' Paging by number: pos is a cursor on NumInventario. pos = 0 switches to '>' so the
            ' first page takes the highest numbers above 0, and any other pos returns numbers
            ' below it. Example: n = 20 and pos = 0 returns the top 20; the next call passes the
            ' lowest number seen.
            Dim op As String = "<"

            Dim xtop As String = "top " & n & " "

            If pos = 0 Then
                op = ">"
            End If

            ' n = -1 removes TOP and returns every match.
            If n = -1 Then
                xtop = ""
            End If
            ' The dates are bound on every call, but the SQL only refers to them when pordata is
            ' set.
            Dim d1 As String = datai.ToString("yyyy-MM-dd")
            Dim d2 As String = dataf.ToString("yyyy-MM-dd")

            ' TOP sits at the front of the column list, so it lands right after SELECT in the
            ' generated statement.
            Dim Colunas As String = xtop & Tables.I_Inventario & "." & I_Inventario.Columns.Pk_Inventario & "," _
                & Tables.I_Inventario & "." & I_Inventario.Columns.NumInventario & "," _
                & Tables.I_Inventario & "." & I_Inventario.Columns.Nome & "," _
                & Tables.I_Inventario & "." & I_Inventario.Columns.Designacao & "," _
                & Tables.I_Inventario & "." & I_Inventario.Columns.Data & "," _
                & Tables.I_Inventario & "." & I_Inventario.Columns.FK_Imagem & "," _
                & Tables.I_Inventario & "." & I_Inventario.Columns.FK_Edificio & "," _
                & Tables.I_Inventario & "." & I_Inventario.Columns.FK_Piso & "," _
                & Tables.I_Inventario & "." & I_Inventario.Columns.FK_Sala & "," _
                & Tables.I_Inventario & "." & I_Inventario.Columns.Fk_ClassificacaoInventario & "," _
                & Tables.I_Inventario & "." & I_Inventario.Columns.Fk_Responsavel & "," _
                & Tables.I_InventarioAbate & "." & I_InventarioAbate.Columns.Fk_CodAbate & "," _
                & I_Edificio.Fk_EntidadeColumn.QualifiedName & "," _
                & I_Edificio.DescricaoColumn.QualifiedName & " as NomeEdificio," _
                & I_Piso.DescricaoColumn.QualifiedName & " as NomePiso," _
                 & I_Sala.DescricaoColumn.QualifiedName & " as NomeSala"


            ' Left joins keep items without a write-off row or location. An item matching several
            ' write-off rows yields several rows, which are reduced to one per key below.
            Dim StrSql As String = (DB.Select(Colunas) _
                                            .From(I_Inventario.Schema) _
                                            .LeftOuterJoin(I_InventarioAbate.Fk_InventarioColumn, I_Inventario.Pk_InventarioColumn) _
                                            .LeftOuterJoin(I_Edificio.PK_EdificioColumn, I_Inventario.FK_EdificioColumn) _
                                            .LeftOuterJoin(I_Piso.PK_PisoColumn, I_Inventario.FK_PisoColumn) _
                                            .LeftOuterJoin(I_Sala.PK_SalaColumn, I_Inventario.FK_SalaColumn) _
                                            .BuildSqlStatement)

            Dim filtroAbates As String = ""
            If abates Then
                ' With abates set, only items whose write-off code is above 0 pass, so placeholder
                ' write-off rows do not count.
                filtroAbates = " and (" & I_InventarioAbate.Columns.Fk_CodAbate & ">0) "

            End If

            Dim dtas As String = ""

            If pordata Then
                dtas = " and " & I_Inventario.DataColumn.QualifiedName & ">=@di  and " & I_Inventario.DataColumn.QualifiedName & "<=@df "

            End If

            Dim pes As String = ""
            If Procura <> "" Then
                ' The fragment ends in ' and ' because it sits right after WHERE and before the
                ' number condition, which is always present.
                pes = "(" & I_Edificio.DescricaoColumn.QualifiedName & " like @Procura  or " & I_Piso.DescricaoColumn.QualifiedName & " like @Procura " _
                    & " or " & I_Sala.DescricaoColumn.QualifiedName & " like @Procura " _
                    & " or " & I_Inventario.NomeColumn.QualifiedName & " like @Procura ) and "
            End If

            Dim filtroNumeros As String = ""
            ' A start number of 0 or less turns number filtering off even when pornumero is True.
            If ninicial <= 0 Then pornumero = False
            If pornumero Then

                ' Reversed bounds are swapped. Example: ninicial 50 and nfinal 10 give the range
                ' 10 to 50.
                If nfinal < ninicial Then
                    Dim aux As Integer = ninicial
                    ninicial = nfinal
                    nfinal = aux
                End If
                If ninicial < 0 Then ninicial = 0

                filtroNumeros = " and (" & I_Inventario.NumInventarioColumn.QualifiedName & ">=@ninicial and " & I_Inventario.NumInventarioColumn.QualifiedName & "<=@nfinal )"
                If nfinal <= 0 Then
                    filtroNumeros = " and (" & I_Inventario.NumInventarioColumn.QualifiedName & ">=@ninicial )"
                End If
            End If

            StrSql &= " where " & pes & " "

            ' pos is concatenated into the text as an integer literal rather than bound. The
            ' column name is unqualified.
            StrSql &= " " & I_Inventario.Columns.NumInventario & op & pos & " "

            StrSql &= filtroAbates
            StrSql &= dtas
            StrSql &= filtroNumeros


            Dim LstBd As New List(Of String)

            ' The two id lists are OR-ed together: an item passes if its key is in LstIds or its
            ' responsible person is in LstIdsResp. Empty or Nothing lists add no condition.
            If LstIds IsNot Nothing AndAlso LstIds.Count > 0 Then
                LstBd.Add(I_Inventario.Columns.Pk_Inventario _
                          & " IN " & UtilService.BuildIN(LstIds, ""))
            End If

            If LstIdsResp IsNot Nothing AndAlso LstIdsResp.Count > 0 Then
                LstBd.Add(I_Inventario.Columns.Fk_Responsavel _
                & " IN " & UtilService.BuildIN(LstIdsResp, ""))
            End If

            If LstBd.Count > 0 Then
                StrSql &= "AND (" & String.Join(" OR ", LstBd) & ") "
            End If

            StrSql &= " order by " & I_Inventario.Columns.NumInventario & " desc"


            ' All five parameters are always bound. Procura is wrapped in % for a contains match
            ' and only referenced when non-empty.
            Dim dt As DataTable = SQL.Q(BD_ORIGEM.BDInventario, StrSql, SQL.Parameter("Procura", "%" & Procura & "%"),
                SQL.Parameter("di", d1), SQL.Parameter("df", d2), SQL.Parameter("ninicial", ninicial), SQL.Parameter("nfinal", nfinal))

            Dim ListaInv As New List(Of Dto.DTOInventario)

            Dim DicPkInv As New Dictionary(Of Integer, Integer)

            ' Loaded once for the whole result instead of once per row.
            Dim DicEntidades As Dictionary(Of Integer, String) = DevDicIdNomeEntidade()

            For Each dr As DataRow In dt.Rows
                Dim IdInv As Integer = dr.Try(I_Inventario.Columns.Pk_Inventario, 0)
                ' Keeps the first row per item key, which collapses the extra rows produced by
                ' repeated write-off joins.
                If Not DicPkInv.ContainsKey(IdInv) Then
                    DicPkInv.Add(IdInv, IdInv)
                    Dim dtoInv As New Dto.DTOInventario(dr)
                    ' TemAbate is True only for a real write-off code above 0.
                    dtoInv.TemAbate = dr.Try(I_InventarioAbate.Columns.Fk_CodAbate, 0) > 0
                    Dim FkEntidade As Integer = dr.Try(I_Edificio.Columns.Fk_Entidade, 0)
                    ' An unknown entity key gives an empty name, which is passed on to
                    ' ControiNomeLocalizacao.
                    Dim NomeEntidade As String = If(DicEntidades.ContainsKey(FkEntidade), DicEntidades(FkEntidade), "")
                    Dim NomeEdificio As String = dr.Try(Of String)("NomeEdificio", "")
                    Dim NomePiso As String = dr.Try(Of String)("NomePiso", "")
                    Dim NomeSala As String = dr.Try(Of String)("NomeSala", "")
                    dtoInv.Localizacao = Dto.DTOInventario.ControiNomeLocalizacao(NomeEntidade, NomeEdificio, NomePiso, NomeSala)

                    ListaInv.Add(dtoInv)
                End If
            Next
            Return ListaInv


        End Function


        ''' <summary>
        ''' Listar Inventarios de More Recente para Mais Antigo
        ''' Id Edificio, Id Piso, Id Sala, Tipo Local
        ''' </summary>
        ''' <param name="PK_Edificio">integer</param>       
        ''' <param name="PK_Piso">integer</param>
        ''' <param name="PK_Sala">integer</param>
        ''' <param name="n">integer</param>
        ''' <param name="pos">integer</param>
        ''' <returns>List(Dto.DToInventario)</returns>
        ''' <remarks></remarks>
        Public Function ListarInventarioLocalizacao(ByVal PK_Edificio As Integer, ByVal PK_Piso As Integer, ByVal PK_Sala As Integer, ByVal locCompleta As Boolean, ByVal n As Integer, ByVal pos As Integer) As List(Of Dto.DTOInventario)

            locCompleta = False ' PARA JÀ NÃO MOSTRAR


            ' Same paging rule as ListarInventarioAvancado: '<' on pos, with '>' when pos is 0.
            Dim op As String = "<"

            Dim xtop As String = "top " & n & " "

            If pos = 0 Then
                op = ">"
            End If

            If n = -1 Then
                xtop = ""
            End If

            Dim Colunas As String = xtop & Tables.I_Inventario & "." & I_Inventario.Columns.Pk_Inventario & "," _
                & Tables.I_Inventario & "." & I_Inventario.Columns.NumInventario & "," _
                & Tables.I_Inventario & "." & I_Inventario.Columns.Nome & "," _
                & Tables.I_Inventario & "." & I_Inventario.Columns.Designacao & "," _
                & Tables.I_Inventario & "." & I_Inventario.Columns.Data & "," _
                & Tables.I_Inventario & "." & I_Inventario.Columns.FK_Imagem & "," _
                & Tables.I_Inventario & "." & I_Inventario.Columns.FK_Edificio & "," _
                & Tables.I_Inventario & "." & I_Inventario.Columns.FK_Piso & "," _
                & Tables.I_Inventario & "." & I_Inventario.Columns.FK_Sala & "," _
              & Tables.I_Inventario & "." & I_Inventario.Columns.Fk_ClassificacaoInventario & "," _
                & Tables.I_Inventario & "." & I_Inventario.Columns.Fk_Responsavel & "," _
                 & Tables.I_InventarioAbate & "." & I_InventarioAbate.Columns.Fk_CodAbate & "," _
                & I_Edificio.Fk_EntidadeColumn.QualifiedName & "," _
                & I_Edificio.DescricaoColumn.QualifiedName & " as NomeEdificio," _
                & I_Piso.DescricaoColumn.QualifiedName & " as NomePiso," _
                & I_Sala.DescricaoColumn.QualifiedName & " as NomeSala"

            Dim StrSql As String = (DB.Select(Colunas) _
                                            .From(I_Inventario.Schema) _
                                            .LeftOuterJoin(I_InventarioAbate.Fk_InventarioColumn, I_Inventario.Pk_InventarioColumn) _
                                            .LeftOuterJoin(I_Edificio.PK_EdificioColumn, I_Inventario.FK_EdificioColumn) _
                                            .LeftOuterJoin(I_Piso.PK_PisoColumn, I_Inventario.FK_PisoColumn) _
                                            .LeftOuterJoin(I_Sala.PK_SalaColumn, I_Inventario.FK_SalaColumn) _
                                            .BuildSqlStatement)

            StrSql &= " where " & I_Inventario.Columns.NumInventario & op & pos & " "
            ' Each location level filters only when its key is above 0. All three parameters are
            ' bound regardless.
            If PK_Edificio > 0 Then
                StrSql &= " and " & I_Edificio.Columns.PK_Edificio & " = @PK_Edificio "
            End If

            If PK_Piso > 0 Then
                StrSql &= " and " & I_Piso.Columns.PK_Piso & "= @PK_Piso "
            End If

            If PK_Sala > 0 Then
                StrSql &= " and " & I_Sala.Columns.PK_Sala & "= @PK_Sala "
            End If

            ' Highest number first, matching the paging cursor.
            StrSql &= " order by " & I_Inventario.Columns.NumInventario & " desc"


            Dim dt As DataTable = SQL.Q(BD_ORIGEM.BDInventario, StrSql, SQL.Parameter("PK_Edificio", PK_Edificio), _
                                        SQL.Parameter("PK_Piso", PK_Piso), SQL.Parameter("PK_Sala", PK_Sala))

            Dim ListaInv As New List(Of Dto.DTOInventario)
            Dim DicPkInv As New Dictionary(Of Integer, Integer)

            ' The entity name is taken once, from the filter building, and applied to every row.
            Dim ed As I_Edificio = Me.DevolveEdificio(PK_Edificio)
            Dim ent As I_Entidade = Me.CarregaEntidadePorPk(ed.Fk_Entidade)
            Dim NomeEntidade As String = ""
            If ent IsNot Nothing Then
                NomeEntidade = ent.NomeEntidade
            End If

            For Each dr As DataRow In dt.Rows

                Dim IdInv As Integer = dr.Try(I_Inventario.Columns.Pk_Inventario, 0)

                If Not DicPkInv.ContainsKey(IdInv) Then
                    DicPkInv.Add(IdInv, IdInv)
                    Dim dtoInv As New Dto.DTOInventario(dr)
                    Dim NomeEd As String = dr.Try(Of String)("NomeEdificio", "")
                    Dim NomePiso As String = dr.Try(Of String)("NomePiso", "")
                    Dim NomeSala As String = dr.Try(Of String)("NomeSala", "")
                    dtoInv.Localizacao = Dto.DTOInventario.ControiNomeLocalizacao(NomeEntidade, NomeEd, NomePiso, NomeSala)
                    dtoInv.TemAbate = dr.Try(I_InventarioAbate.Columns.Fk_CodAbate, 0) > 0
                    ListaInv.Add(dtoInv)
                End If
            Next

            Return ListaInv

        End Function

        ''' <summary>
        ''' Exact location match: all three keys are always compared with the item's own columns, so
        ''' a 0 argument matches only items whose key is 0. Location names come from the arguments
        ''' rather than from joins.
        ''' </summary>
        Public Function ListarInventarioLocalizacaoFixa(ByVal PK_Edificio As Integer, ByVal PK_Piso As Integer, ByVal PK_Sala As Integer,
                                                   ByVal n As Integer, ByVal pos As Integer) As List(Of Dto.DTOInventario)

            Dim op As String = "<"

            Dim xtop As String = "top " & n & " "

            If pos = 0 Then
                op = ">"
            End If

            If n = -1 Then
                xtop = ""
            End If

            ' The names are loaded once from the arguments, since every returned item shares the
            ' same location.
            Dim ed As I_Edificio = Me.DevolveEdificio(PK_Edificio)
            Dim ne As String = ed.Descricao
            Dim np As String = Me.DevolveNomePiso(PK_Piso)
            Dim ns As String = Me.DevolveNomeSala(PK_Sala)

            Dim ent As I_Entidade = Me.CarregaEntidadePorPk(ed.Fk_Entidade)
            Dim NomeEntidade As String = ""
            If ent IsNot Nothing Then
                NomeEntidade = ent.NomeEntidade
            End If

            Dim Colunas As String = xtop & Tables.I_Inventario & "." & I_Inventario.Columns.Pk_Inventario & "," _
                & Tables.I_Inventario & "." & I_Inventario.Columns.NumInventario & "," _
                & Tables.I_Inventario & "." & I_Inventario.Columns.Nome & "," _
                & Tables.I_Inventario & "." & I_Inventario.Columns.Designacao & "," _
                & Tables.I_Inventario & "." & I_Inventario.Columns.Data & "," _
                & Tables.I_Inventario & "." & I_Inventario.Columns.FK_Imagem & "," _
                & Tables.I_Inventario & "." & I_Inventario.Columns.FK_Edificio & "," _
                & Tables.I_Inventario & "." & I_Inventario.Columns.FK_Piso & "," _
                & Tables.I_Inventario & "." & I_Inventario.Columns.FK_Sala & "," _
              & Tables.I_Inventario & "." & I_Inventario.Columns.Fk_ClassificacaoInventario & "," _
                & Tables.I_Inventario & "." & I_Inventario.Columns.Fk_Responsavel & "," _
                 & Tables.I_InventarioAbate & "." & I_InventarioAbate.Columns.Fk_CodAbate

            Dim StrSql As String = (DB.Select(Colunas) _
                                            .From(I_Inventario.Schema) _
                                            .LeftOuterJoin(I_InventarioAbate.Fk_InventarioColumn, I_Inventario.Pk_InventarioColumn) _
                                            .BuildSqlStatement)

            StrSql &= " where " & I_Inventario.Columns.NumInventario & op & pos & " "

            StrSql &= " and " & I_Inventario.Columns.FK_Edificio & " = @PK_Edificio "
            StrSql &= " and " & I_Inventario.Columns.FK_Piso & "=@PK_Piso "
            StrSql &= " and " & I_Inventario.Columns.FK_Sala & "=@PK_Sala "


            StrSql &= " order by " & I_Inventario.Columns.NumInventario & " desc"

            Dim dt As DataTable = SQL.Q(BD_ORIGEM.BDInventario, StrSql, SQL.Parameter("PK_Edificio", PK_Edificio),
                                        SQL.Parameter("PK_Piso", PK_Piso), SQL.Parameter("PK_Sala", PK_Sala))

            Dim ListaInv As New List(Of Dto.DTOInventario)
            Dim DicPkInv As New Dictionary(Of Integer, Integer)

            For Each dr As DataRow In dt.Rows

                Dim IdInv As Integer = dr.Try(I_Inventario.Columns.Pk_Inventario, 0)

                If Not DicPkInv.ContainsKey(IdInv) Then
                    DicPkInv.Add(IdInv, IdInv)
                    Dim dtoInv As New Dto.DTOInventario

                    dtoInv.Pk_Inventario = dr.Try(I_Inventario.Columns.Pk_Inventario)
                    dtoInv.NumInventario = dr.Try(I_Inventario.Columns.NumInventario)
                    dtoInv.Classificacao = dr.Try(Of String)(I_Inventario.Columns.Designacao, "")
                    dtoInv.Nome = dr.Try(Of String)(I_Inventario.Columns.Nome, "")
                    ' A NULL acquisition date falls back to today's date.
                    dtoInv.Data = dr.Try(Of Date)(I_Inventario.Columns.Data, Date.Now.Date)

                    ' Items with no Nome display their Designacao instead.
                    If dtoInv.Nome = "" Then dtoInv.Nome = dtoInv.Classificacao

                    dtoInv.FK_Edificio = dr.Try(I_Inventario.Columns.FK_Edificio, 0)
                    dtoInv.FK_Piso = dr.Try(I_Inventario.Columns.FK_Piso, 0)
                    dtoInv.FK_Sala = dr.Try(I_Inventario.Columns.FK_Sala, 0)
                    dtoInv.FK_Imagem = dr.Try(I_Inventario.Columns.FK_Imagem, 0)

                    dtoInv.Localizacao = Dto.DTOInventario.ControiNomeLocalizacao(NomeEntidade, ne, np, ns)
                    ' CodAbate keeps the raw code, and TemAbate is True only above 0.
                    dtoInv.CodAbate = dr.Try(I_InventarioAbate.Columns.Fk_CodAbate, 0)
                    dtoInv.TemAbate = dtoInv.CodAbate > 0
                    ListaInv.Add(dtoInv)
                End If
            Next

            Return ListaInv

        End Function

#End Region

#Region "ENTIDADE"

        Public Function CarregaEntidades() As List(Of I_Entidade)

            ' Every entity, as a plain List.
            Return New I_EntidadeCollection().Load().GetList()

        End Function
        Public Function SaveEntidade(ByVal Pk_Entidade As Integer, ByVal NomeEntidade As String, ByVal Abreviatura As String, ByVal Utilizador As String) As DAL.I_Entidade
            ' Same load-by-key and save pattern as SaveEdificio. With 0 a new entity is inserted.
            Dim f As New I_Entidade(I_Entidade.Columns.PK_Entidade, Pk_Entidade)

            f.NomeEntidade = NomeEntidade
            f.PK_Entidade = Pk_Entidade
            f.Abreviatura = Abreviatura
            f.Save(Utilizador)

            Return f

        End Function
        Public Sub ApagarEntidade(ByVal PK_Entidade As Integer)

            ' Deletes without checks. PodeApagarEntidade reports whether buildings or conference
            ' logs still reference the entity.
            ActiveRecord(Of I_Entidade).Delete(PK_Entidade)

        End Sub
        Public Function CarregaEntidadePorPk(ByVal Pk As Integer) As DAL.I_Entidade
            ' Unknown keys return an unloaded record, not Nothing.
            Return New I_Entidade(Pk)
        End Function
#End Region

#Region "Correção de Iguais"

        ''' <summary>
        ''' Devolve o total de INventários Iguais ao Inventário Dado
        ''' </summary>
        ''' <param name="Inv"> DTOInventario</param>
        ''' <returns>Int</returns>
        ''' <remarks></remarks>
        Public Function DevTotalInventariosIguais(ByVal Inv As Dto.DTOInventario) As Integer

            ' Counts by building the full list from DevListaInventariosIguais.
            Return DevListaInventariosIguais(Inv).Count

        End Function


        ''' <summary>
        ''' Devolve os Inventários Iguais ao Inventário Dado
        ''' </summary>
        ''' <param name="inv">DTOInventario</param>
        ''' <returns>List(DTOInv</returns>
        ''' <remarks></remarks>
        Public Function DevListaInventariosIguais(ByVal inv As Dto.DTOInventario) As List(Of Dto.DTOInventario)

            Dim ListaInv As New List(Of Dto.DTOInventario)
            ' The date is compared as a yyyy-MM-dd string, so only the calendar day of the given
            ' item matters.
            Dim d1 As String = inv.Data.ToString("yyyy-MM-dd")

            Dim SelectInv As String = DB.Select().From(I_Inventario.Schema).BuildSqlStatement

            ' Text columns match when equal or when NULL in the row, so a stored NULL Cor matches
            ' any given Cor. Numeric and key columns must be exactly equal, and a NULL there never
            ' matches.
            SelectInv &= " Where " & I_Inventario.Columns.Data & " = @Data " _
                        & " AND (" & I_Inventario.Columns.Designacao & " = @classif OR " & I_Inventario.Columns.Designacao & " IS NULL)" _
                        & " AND " & I_Inventario.Columns.Altura & " = @Altura " _
                        & " AND (" & I_Inventario.Columns.Nome & " = @Nome OR " & I_Inventario.Columns.Nome & " IS NULL)" _
                        & " AND (" & I_Inventario.Columns.ClassificacaoEconomica & " = @Ceconomica OR " & I_Inventario.Columns.ClassificacaoEconomica & " IS NULL)" _
                        & " AND (" & I_Inventario.Columns.ClassificacaoFuncional & " = @Cfuncional OR " & I_Inventario.Columns.ClassificacaoFuncional & " IS NULL)" _
                        & " AND (" & I_Inventario.Columns.ClassificacaoPatrimonial & " = @Cpatrimonial OR " & I_Inventario.Columns.ClassificacaoPatrimonial & " IS NULL)" _
                        & " AND " & I_Inventario.Columns.Comprimento & " = @Comprimento " _
                        & " AND (" & I_Inventario.Columns.Cor & " = @Cor OR " & I_Inventario.Columns.Cor & " IS NULL)" _
                        & " AND " & I_Inventario.Columns.Fk_Actividade & " = @Fk_Actividade " _
                        & " AND " & I_Inventario.Columns.Fk_ClassificacaoInventario & " = @Fk_ClassificacaoInventario " _
                        & " AND " & I_Inventario.Columns.Fk_Fornecedor & " = @Fk_Fornecedor " _
                        & " AND " & I_Inventario.Columns.Largura & " = @Largura " _
                        & " AND (" & I_Inventario.Columns.Modelo & " = @Modelo OR " & I_Inventario.Columns.Modelo & " IS NULL)" _
                        & " AND (" & I_Inventario.Columns.RefMarca & " = @RefMarca OR " & I_Inventario.Columns.RefMarca & " IS NULL)" _
                        & " AND " & I_Inventario.Columns.FK_Edificio & " = @FK_Edificio " _
                        & " AND " & I_Inventario.Columns.FK_Piso & " = @FK_Piso " _
                        & " AND " & I_Inventario.Columns.FK_Sala & " = @FK_Sala " _
                        & " AND " & I_Inventario.Columns.Fk_Responsavel & " = @Fk_Responsavel "


            ' Every compared field is bound as a named parameter taken from the given DTO.
            Dim dt As DataTable = SQL.Q(BD_ORIGEM.BDInventario, SelectInv,
                                              SQL.Parameter("Data", d1),
                                              SQL.Parameter("classif", inv.Classificacao),
                                              SQL.Parameter("Altura", inv.Altura),
                                              SQL.Parameter("Nome", inv.Nome),
                                              SQL.Parameter("Ceconomica", inv.Ceconomica),
                                              SQL.Parameter("Cfuncional", inv.Cfuncional),
                                              SQL.Parameter("Cpatrimonial", inv.Cpatrimonial),
                                              SQL.Parameter("Comprimento", inv.Comprimento),
                                              SQL.Parameter("Cor", inv.Cor),
                                              SQL.Parameter("Fk_Actividade", inv.Fk_Actividade),
                                              SQL.Parameter("Fk_ClassificacaoInventario", inv.Fk_ClassificacaoInventario),
                                              SQL.Parameter("Fk_Fornecedor", inv.Fk_Fornecedor),
                                              SQL.Parameter("Largura", inv.Largura),
                                              SQL.Parameter("Modelo", inv.Modelo),
                                              SQL.Parameter("RefMarca", inv.RefMarca),
                                              SQL.Parameter("FK_Edificio", inv.FK_Edificio),
                                              SQL.Parameter("FK_Piso", inv.FK_Piso),
                                              SQL.Parameter("FK_Sala", inv.FK_Sala),
                                              SQL.Parameter("Fk_Responsavel", inv.Fk_Responsavel)
                                              )
            ' Each result row takes its key and number from the database and every other field
            ' from the given item. NumRequisicaoOficial, Observacao and NumFactura are copied from
            ' it too, although they are not part of the match.
            For Each dr As DataRow In dt.Rows
                Dim dtoInv As New Dto.DTOInventario
                dtoInv.Pk_Inventario = dr.Try(I_Inventario.Columns.Pk_Inventario, 0)
                dtoInv.Data = inv.Data
                dtoInv.Classificacao = inv.Classificacao
                dtoInv.Altura = inv.Altura
                dtoInv.Nome = inv.Nome
                dtoInv.Ceconomica = inv.Ceconomica
                dtoInv.Cfuncional = inv.Cfuncional
                dtoInv.Cpatrimonial = inv.Cpatrimonial
                dtoInv.Comprimento = inv.Comprimento
                dtoInv.Cor = inv.Cor
                dtoInv.Fk_Actividade = inv.Fk_Actividade
                dtoInv.Fk_ClassificacaoInventario = inv.Fk_ClassificacaoInventario
                dtoInv.Fk_Fornecedor = inv.Fk_Fornecedor
                dtoInv.Largura = inv.Largura
                dtoInv.Modelo = inv.Modelo
                dtoInv.NumRequisicaoOficial = inv.NumRequisicaoOficial
                dtoInv.Observacao = inv.Observacao
                dtoInv.RefMarca = inv.RefMarca
                dtoInv.FK_Edificio = inv.FK_Edificio
                dtoInv.FK_Piso = inv.FK_Piso
                dtoInv.FK_Sala = inv.FK_Sala
                dtoInv.NumFactura = inv.NumFactura
                dtoInv.Fk_Responsavel = inv.Fk_Responsavel
                dtoInv.NumInventario = dr.Try(I_Inventario.Columns.NumInventario, 0)
                ListaInv.Add(dtoInv)
            Next
            Return ListaInv

        End Function

        Public Function ExistemAlteracoes(ByVal IdInventario As Integer) As Boolean


            ' Selects only the key column of matching alteration rows, and tests whether any
            ' exist.
            Dim dt As DataTable = DB.Select(I_InventarioAlteracao.Columns.Fk_Inventario) _
                .From(I_InventarioAlteracao.Schema) _
                .Where(I_InventarioAlteracao.Columns.Fk_Inventario).IsEqualTo(IdInventario) _
                .ExecuteDataSet().Tables(0)

            Return (dt.Rows.Count > 0)

        End Function

        ''' <summary>
        ''' Valida linhas de inventario para que
        ''' algumas não mudem a data de aquisição
        ''' 1 - Não tem alterações patrimoniais
        ''' 2 - Id tiver abates não mexer
        ''' </summary>
        ''' <param name="Lst"></param>
        ''' <returns></returns>
        ''' <remarks></remarks>
        Public Function ValidaLinhasParaAlterarData(ByVal Lst As List(Of Dto.DTOInventario), ByVal NovaData As String, ByRef Msg As String) As List(Of Dto.DTOInventario)
            ' Keeps the items whose date would actually change and that have neither alteration
            ' lines nor a write-off with a code. Each rejected item adds one line to Msg.
            Dim ListaInv As New List(Of Dto.DTOInventario)

            ' Date.Parse uses the current culture. A NovaData it cannot parse throws before any
            ' item is examined.
            Dim d3 As Date = Date.Parse(NovaData)

            Dim sb As New Text.StringBuilder

            For Each Inv As Dto.DTOInventario In Lst

                Dim ExisteErro As Boolean = False

                ' Items already on the new date are dropped quietly: neither returned nor
                ' reported.
                If Date.Compare(Inv.Data, d3) <> 0 Then
                    If ExistemAlteracoes(Inv.Pk_Inventario) Then
                        sb.AppendLine("O Inventário nº" & Inv.NumInventario & " não foi alterado porque tem Alterações patrimoniais")
                        ExisteErro = True
                    End If

                    Dim abate As DAL.I_InventarioAbate = New I_InventarioAbate(I_InventarioAbate.Columns.Fk_Inventario, Inv.Pk_Inventario)

                    ' Placeholder write-off rows with code 0 do not block a date change.
                    If Not abate.IsNew AndAlso abate.Fk_CodAbate <> 0 Then
                        sb.AppendLine("O Inventário nº" & Inv.NumInventario & " não foi alterado porque já foi abatido.")
                        ExisteErro = True
                    End If

                    ' An item with both an alteration and a write-off gets two message lines but
                    ' is skipped once.
                    If Not ExisteErro Then ListaInv.Add(Inv)
                End If
            Next

            Msg = sb.ToString()

            Return ListaInv

        End Function

        Public Function AtualizaDataInventariosIguais(ByVal Inv As Dto.DTOInventario, ByVal NovaData As String, ByVal Utilizador As String, ByRef Erros As String) As Boolean
            ' Finds the items equal to Inv, removes those that may not change, moves the rest to
            ' NovaData, and logs the batch. Erros receives the rejection lines.
            Dim ListaInv As List(Of Dto.DTOInventario) = DevListaInventariosIguais(Inv)

            ListaInv = ValidaLinhasParaAlterarData(ListaInv, NovaData, Erros)

            Dim d3 As Date = Date.Parse(NovaData)
            Dim sb As New Text.StringBuilder

            Dim tot As Integer = 0

            For Each Inv3 As Dto.DTOInventario In ListaInv
                If Date.Compare(Inv3.Data, d3) <> 0 Then
                    ActualizarDataInventario(Inv3.Pk_Inventario, NovaData)
                    ' Each change is recorded as a fragment such as {
                    ' IdInventario:12,NovaData:...}, and the whole list is wrapped in brackets for
                    ' the log.
                    sb.AppendLine("{ IdInventario:" & Inv3.Pk_Inventario & ",NovaData:" & NovaData & "},")
                    tot += 1
                End If
            Next

            ' True only when at least one item changed and none was rejected. With both updates
            ' and rejections the updates stand but False is returned.
            If tot > 0 Then
                Dim l As New I_Log(0)
                l.Descricao = "AUXILIO DATA ALTERADA"
                l.ValorInicial = "DataInicial=" & Inv.Data
                l.Alteracoes = "[" & sb.ToString() & "]"
                l.Save(Utilizador)

                If Erros <> "" Then
                    Return False
                End If
                Return True
            Else
                ' When nothing was updated, Erros is replaced by this text, so any rejection lines
                ' from above are lost.
                If tot = 0 Then Erros = "Foram Atualizados 0 Registos"
            End If

            Return False
        End Function

        Public Sub ActualizarDataInventario(ByVal IdInventario As Integer, ByVal NovaData As String)


            Dim iinv As DAL.I_Inventario = New I_Inventario(IdInventario)
            ' An unknown item key leaves without writing anything.
            If iinv.IsNew Then Exit Sub

            ' The date is cleared first, so a NovaData that is not a date leaves Data NULL rather
            ' than keeping the old value.
            iinv.DataHasValue = False
            If IsDate(NovaData) Then iinv.Data = CDate(NovaData)
            iinv.Save()

            ' Keeps the amortization date in line with the item's new date. Only an existing
            ' amortization row is updated.
            Dim iamort As DAL.I_AmortizacaoInventario = New DAL.I_AmortizacaoInventario(I_AmortizacaoInventario.Columns.Fk_Iventario, iinv.Pk_Inventario)

            If Not iamort.IsNew Then
                iamort.Fk_Iventario = iinv.Pk_Inventario
                iamort.Data = iinv.Data
                iamort.Save()
            End If

        End Sub
#End Region

#Region "Correcção de Requisições repetidas"


        ''' <summary>
        ''' devolve um dicionario com a chave=NumInventario associado ao IdInventario e IdImagem
        ''' </summary>
        ''' <returns>integer=Num Inventario, Tuple[IdInventario, IdImagem]</returns>
        ''' <remarks></remarks>
        Public Function DevDicPkNumeroInventario() As Dictionary(Of Integer, Tuple(Of Integer, Integer))


            ' Keyed by item number. When two items share a number, only the first row read is
            ' kept.
            Dim DicPkNumInventario As New Dictionary(Of Integer, Tuple(Of Integer, Integer))

            Dim dt As DataTable = DB.Select() _
                                .From(I_Inventario.Schema) _
                                .ExecuteDataSet().Tables(0)
            For Each dr As DataRow In dt.Rows
                Dim IdInventario As Integer = dr.Try(I_Inventario.Columns.Pk_Inventario, 0)

                Dim NumInventario As Integer = dr.Try(I_Inventario.Columns.NumInventario, 0)

                Dim IdImagem As Integer = dr.Try(I_Inventario.Columns.FK_Imagem, 0)

                If Not DicPkNumInventario.ContainsKey(NumInventario) Then
                    DicPkNumInventario.Add(NumInventario, New Tuple(Of Integer, Integer)(IdInventario, IdImagem))
                End If

            Next
            Return DicPkNumInventario

        End Function


        Public Function DevDcCodigoAlteracao() As Dictionary(Of Integer, String)

            Dim DicCodAlteracao As New Dictionary(Of Integer, String)
            ' Alteration code key to code text. With repeated keys the first row wins.
            Dim dt As DataTable = DB.Select(I_CodAlteracao.Columns.Pk_CodAlteracao, I_CodAlteracao.Columns.Codigo) _
                            .From(I_CodAlteracao.Schema) _
                            .ExecuteDataSet() _
                            .Tables(0)
            For Each dr As DataRow In dt.Rows
                Dim IdCodAlteracao As Integer = dr.Try(I_CodAlteracao.Columns.Pk_CodAlteracao, 0)
                Dim Codigo As String = dr.Try(Of String)(I_CodAlteracao.Columns.Codigo, "")

                If Not DicCodAlteracao.ContainsKey(IdCodAlteracao) Then
                    DicCodAlteracao.Add(IdCodAlteracao, Codigo)
                End If
            Next
            Return DicCodAlteracao
        End Function
        Public Function DevDcCodigoAbate() As Dictionary(Of Integer, String)

            Dim Dic As New Dictionary(Of Integer, String)
            ' Same mapping for write-off codes.
            Dim dt As DataTable = DB.Select(I_CodAbate.Columns.Pk_CodAbate, I_CodAbate.Columns.Codigo) _
                            .From(I_CodAbate.Schema) _
                            .ExecuteDataSet() _
                            .Tables(0)
            For Each dr As DataRow In dt.Rows
                Dim IdCodAbate As Integer = dr.Try(I_CodAbate.Columns.Pk_CodAbate, 0)
                Dim Codigo As String = dr.Try(Of String)(I_CodAbate.Columns.Codigo, "")

                If Not Dic.ContainsKey(IdCodAbate) Then
                    Dic.Add(IdCodAbate, Codigo)
                End If
            Next
            Return Dic
        End Function

        Public Function DevDcCodigoAquisicao() As Dictionary(Of Integer, String)

            Dim Dic As New Dictionary(Of Integer, String)
            ' Same mapping for acquisition codes.
            Dim dt As DataTable = DB.Select(I_CodAquisicao.Columns.Pk_CodAquisicao, I_CodAquisicao.Columns.Codigo) _
                            .From(I_CodAquisicao.Schema) _
                            .ExecuteDataSet() _
                            .Tables(0)
            For Each dr As DataRow In dt.Rows
                Dim IdCodAquisicao As Integer = dr.Try(I_CodAquisicao.Columns.Pk_CodAquisicao, 0)
                Dim Codigo As String = dr.Try(Of String)(I_CodAquisicao.Columns.Codigo, "")

                If Not Dic.ContainsKey(IdCodAquisicao) Then
                    Dic.Add(IdCodAquisicao, Codigo)
                End If
            Next
            Return Dic
        End Function

        Public Function DevDcCodigoAtividade() As Dictionary(Of Integer, String)

            Dim Dic As New Dictionary(Of Integer, String)
            ' Activity key to activity text, built the same way.
            Dim dt As DataTable = DB.Select(I_Actividade.Columns.Pk_Actividades, I_Actividade.Columns.Actividade) _
                            .From(I_Actividade.Schema) _
                            .ExecuteDataSet() _
                            .Tables(0)
            For Each dr As DataRow In dt.Rows

                Dim IdCodAtividade As Integer = dr.Try(I_Actividade.Columns.Pk_Actividades, 0)
                Dim Codigo As String = dr.Try(Of String)(I_Actividade.Columns.Actividade, "")

                If Not Dic.ContainsKey(IdCodAtividade) Then
                    Dic.Add(IdCodAtividade, Codigo)
                End If
            Next
            Return Dic
        End Function


        Public Function DevDcInventario() As Dictionary(Of Integer, Dto.DTOInventario)

            Dim DicInventario As New Dictionary(Of Integer, Dto.DTOInventario)

            ' Reads every item into a DTO keyed by its primary key. A NULL date falls back to the
            ' fixed 1900-01-01 value.
            Dim dt As DataTable = DB.Select() _
                                                .From(I_Inventario.Schema) _
                                                .ExecuteDataSet() _
                                                .Tables(0)
            For Each dr As DataRow In dt.Rows
                Dim inv As New Dto.DTOInventario
                inv.Pk_Inventario = dr.Try(I_Inventario.Columns.Pk_Inventario, 0)
                inv.Nome = dr.Try(Of String)(I_Inventario.Columns.Nome, "")
                inv.Classificacao = dr.Try(Of String)(I_Inventario.Columns.Designacao, "")
                inv.NumInventario = dr.Try(I_Inventario.Columns.NumInventario, 0)
                inv.FK_Edificio = dr.Try(I_Inventario.Columns.FK_Edificio, 0)
                inv.FK_Piso = dr.Try(I_Inventario.Columns.FK_Piso, 0)
                inv.FK_Sala = dr.Try(I_Inventario.Columns.FK_Sala, 0)
                inv.Fk_Actividade = dr.Try(I_Inventario.Columns.Fk_Actividade, 0)
                inv.ContaSNC = dr.Try(Of String)(I_Inventario.Columns.ContaSNC, "")
                inv.Data = dr.Try(Of Date)(I_Inventario.Columns.Data, New Date(1900, 1, 1))

                If Not DicInventario.ContainsKey(inv.Pk_Inventario) Then
                    DicInventario.Add(inv.Pk_Inventario, inv)
                End If

            Next
            Return DicInventario

        End Function

        ''' <summary>
        ''' Apaga Duplicações de Aquisições Iguais
        ''' </summary>
        ''' <remarks></remarks>
        Public Sub CorrigeAquisicoesRepetidas(ByVal Utilizador As String)

            ' Ordered by item, then by acquisition key descending, so each item's list starts with
            ' its newest acquisition.
            Dim StrSql As String = DB.Select() _
                .From(I_InventarioAquisicao.Schema) _
                .BuildSqlStatement
            ' Fk_Inventario > 0 skips rows detached by an earlier run, because detaching negates
            ' the item key.
            StrSql &= " WHERE " & I_InventarioAquisicao.Columns.Fk_Inventario & " > 0 ORDER BY " & I_InventarioAquisicao.Columns.Fk_Inventario & "," _
                & I_InventarioAquisicao.Columns.Pk_InventarioAquisicao & " DESC"

            Dim dt As DataTable = SQL.Q(BD_ORIGEM.BDInventario, StrSql, SQL.EmptyParam)

            Dim DicLista As New Dictionary(Of Integer, List(Of Integer))

            For Each dr As DataRow In dt.Rows
                Dim IdInvAq As Integer = dr.Try(I_InventarioAquisicao.Columns.Pk_InventarioAquisicao, 0)
                Dim FkInvAq As Integer = dr.Try(I_InventarioAquisicao.Columns.Fk_Inventario, 0)

                If Not DicLista.ContainsKey(FkInvAq) Then
                    Dim lst As New List(Of Integer)
                    lst.Add(IdInvAq)
                    DicLista.Add(FkInvAq, lst)
                Else
                    DicLista.Item(FkInvAq).Add(IdInvAq)
                End If
            Next

            'retirar os que tem mais de uma aquisicao
            For Each Fkin As Integer In DicLista.Keys
                ' Keeps the first, highest-key acquisition per item and detaches the rest by
                ' negating Fk_Inventario. The detached rows stay in the table but no longer match
                ' lookups by item. Example: item 8 with acquisitions 30, 21 and 15 keeps 30, while
                ' 21 and 15 get Fk_Inventario -8.
                If DicLista.Item(Fkin).Count > 1 Then
                    Dim p As Integer = 0
                    For Each idAquisicao As Integer In DicLista.Item(Fkin)
                        If p > 0 Then
                            Dim ia As DAL.I_InventarioAquisicao = New I_InventarioAquisicao(idAquisicao)
                            ia.Fk_Inventario = ia.Fk_Inventario * -1
                            ia.Save(Utilizador)

                        End If
                        p += 1
                    Next
                End If
            Next

        End Sub

        ''' <summary>
        ''' Apaga Duplicações de Abates Iguais
        ''' </summary>
        ''' <remarks></remarks>
        Public Sub CorrigeAbatesRepetidos(ByVal Utilizador As String)

            ' Same ordering as for acquisitions: per item, newest write-off key first.
            Dim StrSql As String = DB.Select() _
                .From(I_InventarioAbate.Schema) _
                .BuildSqlStatement
            StrSql &= " WHERE " & I_InventarioAbate.Columns.Fk_Inventario & " > 0 ORDER BY " & I_InventarioAbate.Columns.Fk_Inventario & "," _
                & I_InventarioAbate.Columns.Pk_InventarioAbate & " DESC"

            Dim dt As DataTable = SQL.Q(BD_ORIGEM.BDInventario, StrSql, SQL.EmptyParam)

            Dim DicLista As New Dictionary(Of Integer, List(Of Integer))

            For Each dr As DataRow In dt.Rows
                Dim IdInvAbate As Integer = dr.Try(I_InventarioAbate.Columns.Pk_InventarioAbate, 0)
                Dim FkInvAbate As Integer = dr.Try(I_InventarioAbate.Columns.Fk_Inventario, 0)

                If Not DicLista.ContainsKey(FkInvAbate) Then
                    Dim lst As New List(Of Integer)
                    lst.Add(IdInvAbate)
                    DicLista.Add(FkInvAbate, lst)
                Else
                    DicLista.Item(FkInvAbate).Add(IdInvAbate)
                End If
            Next

            'retirar os que tem mais de um abate
            For Each Fkin As Integer In DicLista.Keys
                ' Keeps the newest write-off per item and negates Fk_Inventario on the others, as
                ' CorrigeAquisicoesRepetidas does, so the item lookups find a single row.
                If DicLista.Item(Fkin).Count > 1 Then
                    Dim p As Integer = 0
                    For Each idAbate As Integer In DicLista.Item(Fkin)
                        If p > 0 Then
                            Dim ia As DAL.I_InventarioAbate = New I_InventarioAbate(idAbate)
                            ia.Fk_Inventario = ia.Fk_Inventario * -1
                            ia.Save(Utilizador)

                        End If
                        p += 1
                    Next
                End If
            Next


        End Sub

#End Region


#Region "CONFERENCIAS"

        Public Function CarregaConferenciaLog(ByVal AnoCivil As Integer, ByVal IdEntidade As Integer,
                                              ByVal IdEdificio As Integer, ByVal IdPiso As Integer, ByVal IdSala As Integer) As I_ConferenciasLog

            ' One conference log per year, entity, building, floor and room. All five keys must
            ' match.
            Return DB.Select().From(I_ConferenciasLog.Schema) _
                                           .Where(I_ConferenciasLog.Columns.AnoCivil).IsEqualTo(AnoCivil) _
                                           .And(I_ConferenciasLog.Columns.FK_Entidade).IsEqualTo(IdEntidade) _
                                           .And(I_ConferenciasLog.Columns.FK_Edificio).IsEqualTo(IdEdificio) _
                                           .And(I_ConferenciasLog.Columns.FK_Piso).IsEqualTo(IdPiso) _
                                           .And(I_ConferenciasLog.Columns.FK_Sala).IsEqualTo(IdSala) _
                                           .ExecuteSingle(Of I_ConferenciasLog)()

        End Function
        Public Function CarregaConferenciaLog(ByVal Id As Integer) As I_ConferenciasLog
            ' Loads by key. An unknown key gives an unsaved record.
            Return New I_ConferenciasLog(Id)
        End Function
        Public Sub TrancarConferenciaLog(ByVal Id As Integer, ByVal Trancar As Boolean, ByVal UserName As String)

            ' Only an existing log is changed. An unknown Id leaves without writing.
            Dim cf As I_ConferenciasLog = New I_ConferenciasLog(Id)

            If Not cf.IsNew Then
                cf.Trancado = Trancar
                cf.Save(UserName)
            End If

        End Sub

        Public Sub TrancarConferenciaLogAnoCivil(Ano As Integer)

            ' Locks every log of the year in one statement. A NULL Trancado also fails Trancado<>1
            ' and stays unchanged.
            Dim StrSql As String = "UPDATE " & Tables.I_ConferenciasLog & " SET Trancado=1 WHERE AnoCivil=@Ano AND Trancado<>1"
            SQL.X(BD_ORIGEM.BDInventario, StrSql, SQL.Parameter("Ano", Ano))

        End Sub

        Public Sub TrancarTodasConferenciaLogExcepto(Ano As Integer)

            ' The opposite filter: every year except Ano is locked.
            Dim StrSql As String = "UPDATE " & Tables.I_ConferenciasLog & " SET Trancado=1 WHERE AnoCivil<>@Ano  AND Trancado<>1"
            SQL.X(BD_ORIGEM.BDInventario, StrSql, SQL.Parameter("Ano", Ano))

        End Sub


        Public Function EstaTrancadoConferenciaLog(ByVal Id As Integer) As Boolean

            ' An unknown log counts as not locked.
            Dim cf As I_ConferenciasLog = New I_ConferenciasLog(Id)
            If cf.IsNew Then
                Return False
            Else
                Return cf.Trancado
            End If

        End Function

        Public Function SaveConferenciaLog(ByVal Id As Integer, ByVal AnoCivil As Integer, ByVal IdEntidade As Integer,
                                              ByVal IdEdificio As Integer, ByVal IdPiso As Integer, ByVal IdSala As Integer,
                                            ByVal Local As String, ByVal Verificacoes As String,
                                            ByVal UserName As String) As I_ConferenciasLog
            ' Upsert by Id: 0 inserts a new log. Verificacoes is the JSON list that
            ' BemFoiConferido later reads.
            Dim cf As I_ConferenciasLog = New I_ConferenciasLog(Id)
            cf.AnoCivil = AnoCivil
            cf.FK_Entidade = IdEntidade
            cf.FK_Edificio = IdEdificio
            cf.FK_Piso = IdPiso
            cf.FK_Sala = IdSala
            cf.Local = Local
            cf.Verificacoes = Verificacoes
            cf.Save(UserName)

            Return cf

        End Function

        Public Function SaveErrosConferenciaLog(ByVal Id As Integer, ByVal AnoCivil As Integer, ByVal IdEntidade As Integer,
                                              ByVal IdEdificio As Integer, ByVal IdPiso As Integer, ByVal IdSala As Integer,
                                            ByVal NomeBem As String, ByVal Fk_ConfLog As Integer, ByVal ErrosObs As String, ByVal NumInventario As Integer, ByVal Fk_Inventario As Integer,
                                            ByVal UserName As String) As I_ErrosConferenciasLog


            ' Upsert by Id of an error line, linked to its log through FK_ConferenciaLog and to
            ' the item by key and number.
            Dim cf As New I_ErrosConferenciasLog(Id)

            cf.AnoCivil = AnoCivil
            cf.FK_Entidade = IdEntidade
            cf.FK_Edificio = IdEdificio
            cf.FK_Piso = IdPiso
            cf.FK_Sala = IdSala
            cf.NomeBem = NomeBem
            cf.ErrosObs = ErrosObs
            cf.FK_ConferenciaLog = Fk_ConfLog
            cf.NumInventario = NumInventario
            cf.FK_Inventario = Fk_Inventario

            cf.Save(UserName)

            Return cf

        End Function


        Public Function CarregaErrosConferenciaLog(ByVal AnoCivil As Integer) As List(Of Dto.DTOErrosConferencia)
            Dim ListaErros As New List(Of Dto.DTOErrosConferencia)

            ' Every error line for the year, across all logs and locations.
            Dim dt As DataTable = DB.Select() _
                .From(I_ErrosConferenciasLog.Schema) _
                .Where(I_ErrosConferenciasLog.Columns.AnoCivil).IsEqualTo(AnoCivil) _
                .ExecuteDataSet().Tables(0)

            For Each dr As DataRow In dt.Rows
                Dim dtoErro As New Dto.DTOErrosConferencia()
                dtoErro.Id = dr.Try(I_ErrosConferenciasLog.Columns.PK_ErrosConferenciasLog, 0)
                dtoErro.AnoCivil = dr.Try(I_ErrosConferenciasLog.Columns.AnoCivil, 0)
                dtoErro.FK_Entidade = dr.Try(I_ErrosConferenciasLog.Columns.FK_Entidade, 0)
                dtoErro.FK_Edificio = dr.Try(I_ErrosConferenciasLog.Columns.FK_Edificio, 0)
                dtoErro.FK_Piso = dr.Try(I_ErrosConferenciasLog.Columns.FK_Piso, 0)
                dtoErro.FK_Sala = dr.Try(I_ErrosConferenciasLog.Columns.FK_Sala, 0)
                dtoErro.NomeBem = dr.Try(Of String)(I_ErrosConferenciasLog.Columns.NomeBem, "")
                dtoErro.ErrosObs = dr.Try(Of String)(I_ErrosConferenciasLog.Columns.ErrosObs, "")
                dtoErro.FK_ConferenciaLog = dr.Try(I_ErrosConferenciasLog.Columns.FK_ConferenciaLog, 0)
                dtoErro.NumInventario = dr.Try(I_ErrosConferenciasLog.Columns.NumInventario, 0)
                dtoErro.FK_Inventario = dr.Try(I_ErrosConferenciasLog.Columns.FK_Inventario, 0)

                ListaErros.Add(dtoErro)
            Next

            Return ListaErros
        End Function

        Public Function ApagarErrosConferencia(ByVal Id As Integer) As Boolean

            ' Any exception during the delete is caught and reported as False.
            Try
                ActiveRecord(Of I_ErrosConferenciasLog).Delete(Id)
                Return True
            Catch ex As Exception
                Return False
            End Try


        End Function

        Public Function CorrigirLocalInventario(ByVal IdErro As Integer, ByVal IdInv As Integer, ByVal IdEdificio As Integer, ByVal IdPiso As Integer, ByVal IdSala As Integer) As Boolean
            ' Moves the item to the given location, then deletes the error line. If the item is
            ' unknown, nothing changes and False is returned.
            Dim inv As I_Inventario = New I_Inventario(IdInv)

            If inv.IsNew Then
                Return False

            Else
                inv.FK_Edificio = IdEdificio
                inv.FK_Piso = IdPiso
                inv.FK_Sala = IdSala
                inv.Save()

                ' If deleting the error fails, the location change is already saved and the method
                ' still returns False.
                Return ApagarErrosConferencia(IdErro)
            End If


        End Function


#End Region

#Region "Permissoes ao Apagar Entity"
        Public Function ExisteVerificoesBensEdificio(ByVal PK_Edificio As Integer) As Boolean


            ' NotLike('') has no wildcard, so only logs with a non-empty Verificacoes count. A
            ' NULL Verificacoes fails the test and does not count.
            Dim dt As DataTable = DB.Select(I_ConferenciasLog.Columns.PK_ConferenciasLog) _
                    .From(I_ConferenciasLog.Schema) _
                    .Where(I_ConferenciasLog.Columns.FK_Edificio).IsEqualTo(PK_Edificio) _
                    .And(I_ConferenciasLog.Columns.Verificacoes).NotLike("") _
                    .ExecuteDataSet.Tables(0)

            Return dt.Rows.Count > 0

        End Function

        Public Function ExisteVerificoesBensPiso(ByVal PK_Piso As Integer) As Boolean


            ' Same test, keyed on the floor.
            Dim dt As DataTable = DB.Select(I_ConferenciasLog.Columns.PK_ConferenciasLog) _
                    .From(I_ConferenciasLog.Schema) _
                    .Where(I_ConferenciasLog.Columns.FK_Piso).IsEqualTo(PK_Piso) _
                    .And(I_ConferenciasLog.Columns.Verificacoes).NotLike("") _
                    .ExecuteDataSet.Tables(0)

            Return dt.Rows.Count > 0

        End Function

        Public Function ExisteVerificoesBensSala(ByVal PK_Sala As Integer) As Boolean


            ' Same test, keyed on the room.
            Dim dt As DataTable = DB.Select(I_ConferenciasLog.Columns.PK_ConferenciasLog) _
                    .From(I_ConferenciasLog.Schema) _
                    .Where(I_ConferenciasLog.Columns.FK_Sala).IsEqualTo(PK_Sala) _
                    .And(I_ConferenciasLog.Columns.Verificacoes).NotLike("") _
                    .ExecuteDataSet.Tables(0)

            Return dt.Rows.Count > 0

        End Function

        Public Function ExisteVerificoesBensEntidade(ByVal PK_Entidade As Integer) As Boolean


            ' Same test, keyed on the entity.
            Dim dt As DataTable = DB.Select(I_ConferenciasLog.Columns.PK_ConferenciasLog) _
                    .From(I_ConferenciasLog.Schema) _
                    .Where(I_ConferenciasLog.Columns.FK_Entidade).IsEqualTo(PK_Entidade) _
                    .And(I_ConferenciasLog.Columns.Verificacoes).NotLike("") _
                    .ExecuteDataSet.Tables(0)

            Return dt.Rows.Count > 0

        End Function

        Public Function PodeApagarEdificio(ByVal PK_Edificio As Integer, ByRef Msg As String) As Boolean

            Msg = ""

            ' The item query runs before the conference check, but the conference message takes
            ' priority when both apply.
            Dim dt As DataTable = DB.Select(I_Inventario.Columns.FK_Edificio) _
                   .From(I_Inventario.Schema) _
                   .Where(I_Inventario.Columns.FK_Edificio).IsEqualTo(PK_Edificio) _
                    .ExecuteDataSet.Tables(0)

            If ExisteVerificoesBensEdificio(PK_Edificio) Then
                Msg = "Não pode remover este Edifício porque está referenciado nas Conferências de bens"
                Return False
            ElseIf dt.Rows.Count > 0 Then

                Msg = "Não pode remover este Edifício porque está referenciado em outros bens"
                Return False
            End If
            Return True

        End Function

        Public Function PodeApagarPiso(ByVal PK_Piso As Integer, ByRef Msg As String) As Boolean

            Msg = ""

            ' Same two checks and message order for a floor.
            Dim dt As DataTable = DB.Select(I_Inventario.Columns.FK_Piso) _
                   .From(I_Inventario.Schema) _
                   .Where(I_Inventario.Columns.FK_Piso).IsEqualTo(PK_Piso) _
                    .ExecuteDataSet.Tables(0)

            If ExisteVerificoesBensPiso(PK_Piso) Then
                Msg = "Não pode remover este Piso porque está referenciado nas Conferências de bens"
                Return False
            ElseIf dt.Rows.Count > 0 Then

                Msg = "Não pode remover este Piso porque está referenciado em outros bens"
                Return False
            End If
            Return True

        End Function


        Public Function PodeApagarSala(ByVal PK_Sala As Integer, ByRef Msg As String) As Boolean

            Msg = ""

            ' Same two checks and message order for a room.
            Dim dt As DataTable = DB.Select(I_Inventario.Columns.FK_Sala) _
                   .From(I_Inventario.Schema) _
                   .Where(I_Inventario.Columns.FK_Sala).IsEqualTo(PK_Sala) _
                    .ExecuteDataSet.Tables(0)

            If ExisteVerificoesBensSala(PK_Sala) Then
                Msg = "Não pode remover esta Sala porque está referenciada nas Conferências de bens"
                Return False

            ElseIf dt.Rows.Count > 0 Then
                Msg = "Não pode remover esta Sala porque está referenciada em outros bens"
                Return False
            End If
            Return True

        End Function

        Public Function PodeApagarEntidade(ByVal PK_Entidade As Integer, ByRef Msg As String) As Boolean

            Msg = ""

            ' For an entity, the second check is its buildings, not its items.
            Dim dt As DataTable = DB.Select(I_Edificio.Columns.PK_Edificio) _
                   .From(I_Edificio.Schema) _
                   .Where(I_Edificio.Columns.Fk_Entidade).IsEqualTo(PK_Entidade) _
                    .ExecuteDataSet.Tables(0)

            If ExisteVerificoesBensEntidade(PK_Entidade) Then
                Msg = "Não pode remover esta Entidade porque está referenciada nas Conferências de bens"
                Return False

            ElseIf dt.Rows.Count > 0 Then
                Msg = "Não pode remover esta Entidade porque está referenciada em vários Edifícios"
                Return False
            End If
            Return True

        End Function


        ''' <summary>
        ''' Está bloqueado o inventário se o ano da sua data estiver bloqueado
        ''' </summary>
        ''' <returns></returns>
        ''' <remarks></remarks>
        Public Function EstaBloqueadoInv(ByVal PK_Inventario As Integer) As Boolean

            ' An item is locked when the I_Ano row for the calendar year of its acquisition date
            ' is blocked. A year with no row counts as unlocked.
            Dim inv As DAL.I_Inventario = New I_Inventario(PK_Inventario)

            ' An unknown item counts as not locked.
            If inv.IsNew Then Return False

            Dim dataInv As Date = inv.Data

            ' ver o ano do inventario
            Dim estado As Boolean = False
            Dim dtAno As DataTable = DB.Select(I_Ano.Columns.Bloqueado) _
                                .From(I_Ano.Schema) _
                                .Where(I_Ano.Columns.Ano).IsEqualTo(dataInv.Year) _
                                .ExecuteDataSet.Tables(0)

            If dtAno.Rows.Count > 0 Then
                ' With several rows for the same year, the first one read decides.
                estado = dtAno.Rows(0).Try(Of Boolean)(I_Ano.Columns.Bloqueado, False)
            End If

            Return estado
        End Function


        Public Function EstaBloqueadoParaAbate(ByVal PK_Inventario As Integer) As Boolean

            ' Same year check as EstaBloqueadoInv, but on the year of the write-off date.
            Dim ia As DAL.I_InventarioAbate = New I_InventarioAbate(I_InventarioAbate.Columns.Fk_Inventario, PK_Inventario)
            Dim dAbt As Date = ia.Data
            ' Ver se o ANo está Fechado
            Dim estadoAB As Boolean = False
            Dim dtAnoAB As DataTable = DB.Select(I_Ano.Columns.Bloqueado) _
                                .From(I_Ano.Schema) _
                                .Where(I_Ano.Columns.Ano).IsEqualTo(dAbt.Year) _
                                .ExecuteDataSet.Tables(0)

            If dtAnoAB.Rows.Count > 0 Then
                estadoAB = dtAnoAB.Rows(0).Try(Of Boolean)(I_Ano.Columns.Bloqueado, False)
            End If

            Return estadoAB
        End Function
        ''' <summary>
        ''' Devolve Ids das Alteracoes bloqueadas
        ''' </summary>
        ''' <param name="PK_Inventario"></param>
        ''' <returns></returns>
        ''' <remarks></remarks>
        Public Function GetIdsLinhasAlteracaobloqueadas(ByVal PK_Inventario As Integer) As List(Of Integer)
            ' An alteration line is locked when its year is blocked or when I_Ano has no row for
            ' its year. That is the opposite default from EstaBloqueadoInv.
            Dim LstIdsBloqueadosAlteracao As New List(Of Integer)

            ' An unknown item has no locked lines.
            If (New I_Inventario(PK_Inventario).IsNew) Then
                Return LstIdsBloqueadosAlteracao
            End If
            Dim LstAlteracao As List(Of I_InventarioAlteracao) = CarregaInventarioAlteracao(PK_Inventario).ToList
            'ano - bloqueado
            Dim dtAno As DataTable = DB.Select(I_Ano.Columns.Ano, I_Ano.Columns.Bloqueado) _
                                .From(I_Ano.Schema) _
                                .OrderDesc(I_Ano.Columns.Ano) _
                                .ExecuteDataSet.Tables(0)

            ' Year to blocked flag. If a year appears twice, the first row read wins.
            Dim DicAnoBloqueado As New Dictionary(Of Integer, Boolean)
            For Each dr As DataRow In dtAno.Rows
                Dim ano As Integer = dr.Try(I_Ano.Columns.Ano, 0)
                Dim isBloqueado As Boolean = dr.Try(Of Boolean)(I_Ano.Columns.Bloqueado, False)
                If Not DicAnoBloqueado.ContainsKey(ano) Then
                    DicAnoBloqueado.Add(ano, isBloqueado)
                End If
            Next

            ' Example: lines dated in year A (blocked), year B (open) and year C (no row) return
            ' the keys of the A and C lines.
            For Each linhaalt As I_InventarioAlteracao In LstAlteracao
                Dim AnoAlt As Integer = linhaalt.Data.Year
                If DicAnoBloqueado.ContainsKey(AnoAlt) Then
                    If DicAnoBloqueado.Item(AnoAlt) Then
                        LstIdsBloqueadosAlteracao.Add(linhaalt.Pk_InventarioAlteracao)
                    End If
                Else
                    LstIdsBloqueadosAlteracao.Add(linhaalt.Pk_InventarioAlteracao)
                End If
            Next

            Return LstIdsBloqueadosAlteracao

        End Function

        ''' <summary>
        ''' O bem descrito pelo inventario já foi conferido (pelos utilizadores)
        ''' </summary>
        ''' <param name="NumInventario"></param>
        ''' <returns></returns>
        ''' <remarks></remarks>
        Public Function BemFoiConferido(ByVal NumInventario As Integer, ByRef AnoEncontrado As Integer) As Boolean

            ' Scans each conference log's Verificacoes JSON for an entry whose NumInv equals
            ' NumInventario and whose Conf is True, and stops at the first hit.
            Dim dt As DataTable = DB.Select(I_ConferenciasLog.Columns.Verificacoes _
                                             , I_ConferenciasLog.Columns.AnoCivil) _
                .From(I_ConferenciasLog.Schema).Where(I_ConferenciasLog.Columns.CreatedBy).IsNotEqualTo(I_ConferenciasLog.Columns.ModifiedOn) _
                .ExecuteDataSet.Tables(0)
            Dim ex As Boolean = False
            For Each dr As DataRow In dt.Rows
                ' A NULL Verificacoes is read as '[]', an empty list.
                Dim jstr As String = dr.Try(Of String)(I_ConferenciasLog.Columns.Verificacoes, "[]")
                ' Updated for every row scanned. On a hit it holds that log's year; without one it
                ' holds the last row's year, or is left untouched when there are no rows.
                AnoEncontrado = dr.Try(I_ConferenciasLog.Columns.AnoCivil, 0)
                ' JSON whose text is null yields Nothing, hence the check below.
                Dim lista As List(Of Dto.DTOVerificadosConf) = JsonConvert.DeserializeObject(Of List(Of Dto.DTOVerificadosConf))(jstr)

                If lista IsNot Nothing Then
                    If lista.Exists(Function(x) x.NumInv = NumInventario And x.Conf) Then
                        ex = True
                        Exit For
                    End If
                End If
            Next

            Return ex
        End Function
#End Region

#Region "Permissões para Inventario"

        Public Function TrocouNumInventario(ByVal PkInventario As Integer, ByVal NumInventario As Integer) As Boolean


            ' Loads the item to compare its stored number with the proposed one.
            Dim inv As DAL.I_Inventario _
             = New I_Inventario(PkInventario)

            ' An unknown item counts as unchanged.
            If inv.IsNew Then
                Return False
            Else
                Dim Actual As Integer = inv.NumInventario
                Return Actual <> NumInventario
            End If

        End Function

        Public Function PodeAlterarUsarNumInventario(ByVal PkInventario As Integer, ByVal NumInventario As Integer, ByRef Erro As String) As Boolean

            Dim inv As DAL.I_Inventario = New I_Inventario(PkInventario)
            Dim NumInventario2 As Integer = inv.NumInventario

            ' Keeping the same number is always allowed.
            If NumInventario2 = NumInventario Then Return True

            ' Otherwise the change is allowed unless EstaReferenciadoContabilidade reports a
            ' reference, with Erro carrying its message.
            If EstaReferenciadoContabilidade(PkInventario, NumInventario, NumInventario2, Erro) Then
                Return False
            End If
            Return True
        End Function

        ''' <summary>
        ''' Verifica se existe uma requisição de numero igual referenciada na contabilidade
        ''' </summary>
        ''' <param name="IdInventario"></param>
        ''' <param name="NumInventario"></param>
        ''' <param name="NumInventario2"></param>
        ''' <param name="Erro"></param>
        ''' <returns></returns>
        ''' <remarks></remarks>
        Public Function EstaReferenciadoContabilidade(ByVal IdInventario As Integer, ByVal NumInventario As Integer, ByVal NumInventario2 As Integer, ByRef Erro As String) As Boolean
            Return False
        End Function


        Public Function PodeApagarLinhaAlteracao(ByVal Pk_InventarioAlteracao As Integer) As Boolean
            ' A line that does not exist may be deleted.
            Dim LinhaAlt As DAL.I_InventarioAlteracao = New I_InventarioAlteracao(Pk_InventarioAlteracao)
            If (LinhaAlt.IsNew) Then
                Return True
            End If

            ' Otherwise it may be deleted only if its year is open, by the rule in
            ' GetIdsLinhasAlteracaobloqueadas.
            Return Not GetIdsLinhasAlteracaobloqueadas(LinhaAlt.Fk_Inventario).Contains(Pk_InventarioAlteracao)

        End Function

#End Region

#Region "Verificar se existe MotivoAbate"
        Public Function DevDcMotivosAbate() As Dictionary(Of Integer, String)

            Dim DicMotivoAbate As New Dictionary(Of Integer, String)
            Dim dt As DataTable = DB.Select() _
                                            .From(I_MotivoAbate.Schema) _
                                            .ExecuteDataSet() _
                                            .Tables(0)
            For Each dr As DataRow In dt.Rows

                Dim IdMotivoAbate As Integer = dr.Try(I_MotivoAbate.Columns.PK_MotivoAbate, 0)
                Dim DescricaoMA As String = dr.Try(Of String)(I_MotivoAbate.Columns.Descricao, "")
                ' Rows with key 0 are left out of the dictionary.
                If IdMotivoAbate <> 0 Then
                    DicMotivoAbate.Add(IdMotivoAbate, DescricaoMA)
                End If

            Next
            Return DicMotivoAbate

        End Function

#Region "devmotivoabate"
        Public Function DevMotivoAbate(ByVal FkMotivoAbate As Integer) As DAL.I_MotivoAbate

            ' Unknown keys return an unloaded record.
            Return New I_MotivoAbate(FkMotivoAbate)
        End Function

#End Region

#End Region

#Region "responsaveis"

        Public Function DevDcIdResponsavelNome() As Dictionary(Of Integer, String)

            Dim DicResponsavel As New Dictionary(Of Integer, String)
            ' Responsible person key to name. With repeated keys the first row wins.
            Dim dt As DataTable = DB.Select() _
                                            .From(I_Responsavel.Schema) _
                                 .ExecuteDataSet() _
                                 .Tables(0)
            For Each dr As DataRow In dt.Rows
                Dim IdResponsavel As Integer = dr.Try(I_Responsavel.Columns.Pk_Responsavel, 0)
                Dim NomeResponsavel As String = dr.Try(Of String)(I_Responsavel.Columns.Nome, "")
                If Not DicResponsavel.ContainsKey(IdResponsavel) Then
                    DicResponsavel.Add(IdResponsavel, NomeResponsavel)
                End If
            Next
            Return DicResponsavel
        End Function

#End Region

    End Class

End Namespace
