' Builds the data behind a set of fixed-asset report maps with SubSonic active-record classes: one
' asset's full record for map F001, and per-year tables for maps F002, F003 and F004. The per-year
' methods read each related table once, loop over the inventory rows and drop any asset that is
' acquired after Ano, written off by Ano or absent from its depreciation schedule for Ano.
' GeraAmortizacao supplies that schedule: one entry per year, rebuilt from the asset's
' amortization record and its alterations grouped by year. DaUltimaLinhaAlteracaoDoInventario and
' DaUtilmaAlteracaoDoAno pick the latest alteration row, and DaListaAnosLectivos lists the years
' for a selector. No state is kept between calls, so the methods can run in any order.
Imports System.Collections.Generic
Imports SubSonic
Imports MilaLia.Core.Extensions
Imports MilaLia.Core.Extensions.Collections
Imports MilaLia.Core.Extensions.Data

Namespace DAL
''' <summary>
''' Has no fields. Each public method opens its own queries and returns a new result, so one
''' instance can serve any number of report requests.
''' </summary>
Public Class ImpressoesService



    ''' <summary>
    ''' Reads the asset's inventory, acquisition and write-off rows, its latest alteration and the
    ''' lookup records they point to, and flattens them into one DTOReportF1. Returns Nothing when
    ''' the inventory row has no classification, because the class, asset-type and asset codes are
    ''' all cut from the classification string.
    ''' </summary>
    Public Function ImprimirMapaF001(Pk_Inventario As Integer, NomeEscola As String) As Dto.DTOReportF1

        Dim mInventario As New I_Inventario(Pk_Inventario)
        Dim mUltimaAlteracao As I_InventarioAlteracao = DaUltimaLinhaAlteracaoDoInventario(Pk_Inventario)
        ' The acquisition and write-off rows are loaded through their Fk_Inventario column instead
        ' of their own key. An asset with several such rows therefore gets whichever row the load
        ' matches.
        Dim mAquisicao As New I_InventarioAquisicao(I_InventarioAquisicao.Columns.Fk_Inventario, Pk_Inventario)
        Dim mAbate As New I_InventarioAbate(I_InventarioAbate.Columns.Fk_Inventario, Pk_Inventario)
        ' The row objects above are already loaded before this guard, so returning here only skips
        ' the lookups and the string parsing that follow.
        If (mInventario.Fk_ClassificacaoInventario = 0) Then Return Nothing
        Dim mClassificacao As New I_ClassificacaoInventario(mInventario.Fk_ClassificacaoInventario)

        ' The classification code is split by position: the first three characters are the class,
        ' the next two the asset type, and the rest the asset. For example, "12345678" gives
        ' "123", "45" and "678". The code must have at least five characters or Substring throws
        ' ArgumentOutOfRangeException.
        Dim mClasse As String = mClassificacao.Classificacao.Substring(0, 3)
        Dim mTipoBem As String = mClassificacao.Classificacao.Substring(3, 2)
        Dim mbem As String = mClassificacao.Classificacao.Substring(5)

        Dim mActividade As New I_Actividade(mInventario.Fk_Actividade)
        Dim mLocal As New I_Local(mInventario.Fk_Local)
        Dim mCodAquisicao As New I_CodAquisicao(mAquisicao.Fk_CodAquisicao)
        Dim mTipoDespesa As New I_TipoDespesaAquisicao(mAquisicao.Fk_TipoDespesaAquisicao)
        Dim mFornecedor As New I_Fornecedor(mInventario.Fk_Fornecedor)
        Dim mCodDeAbate As New I_CodAbate(mAbate.Fk_CodAbate)
        ' Starts as an empty record so that Codigo can be read below even when the asset has never
        ' been altered. It is reloaded only when an alteration exists.
        Dim mcodAlteracao As New I_CodAlteracao

        If (mUltimaAlteracao IsNot Nothing) Then mcodAlteracao = New I_CodAlteracao(mUltimaAlteracao.Fk_CodAlteracao)

        ' Missing dates stay as empty strings. Present ones pass through VB's implicit
        ' Date-to-String conversion, so their format follows the current culture.
        Dim mDataAquisicao As String = ""
        Dim mDataInicio As String = ""
        Dim mDataTermo As String = ""
        Dim mDataAbate As String = ""

        If (mInventario.DataHasValue) Then mDataAquisicao = mInventario.Data
        If (mAquisicao.DataInicioHasValue) Then mDataInicio = mAquisicao.DataInicio
        If (mAquisicao.DataTermoHasValue) Then mDataTermo = mAquisicao.DataTermo


        If (mAbate.DataHasValue) Then mDataAbate = mAbate.Data

        Dim Compra As Double = 0
        Dim Cedencia As Double = 0
        Dim Doacao As Double = 0
        Dim Producao As Double = 0


        ' The acquisition value goes into at most one of the four buckets, chosen by the
        ' expense-type key. For example, key 2 with Valor 1500 gives Cedencia = 1500 and zero in
        ' the other three. Any key outside 1 to 4, including an unresolved type, leaves all four
        ' at zero.
        Select Case mTipoDespesa.Pk_TipoDespesaAquisicao
            Case 1
                Compra = mAquisicao.Valor
            Case 2
                Cedencia = mAquisicao.Valor
            Case 3
                Doacao = mAquisicao.Valor
            Case 4
                Producao = mAquisicao.Valor
        End Select

        Dim TaxaAmortizacao As Double = 0
        Dim VidaUtil As Double = 0
        Dim ValorAlteracao As Double = 0
        Dim DataAlteracao As String = ""

        If (mUltimaAlteracao IsNot Nothing) Then
            ' Despite its name, this is an amount, not a rate: the latest alteration's rate
            ' applied to the acquisition value. A rate of 20 on a value of 1000 gives 200.
            TaxaAmortizacao = (mUltimaAlteracao.TaxaAmortisacao * mAquisicao.Valor) / 100
            VidaUtil = mUltimaAlteracao.VidaUtil
            ValorAlteracao = mUltimaAlteracao.ValorAlteracao
            ' The month is not zero-padded, so March gives "3-" followed by the year.
            DataAlteracao = mUltimaAlteracao.Data.Month & "-" & mUltimaAlteracao.Data.Year
        End If

        Dim OpcaoCompra As String = ""

        ' Three-state result: "Sim" or "Não" when the flag is stored, and an empty string when it
        ' is null.
        If (mAquisicao.OpcaoCompraHasValue) Then
            If (mAquisicao.OpcaoCompra) Then OpcaoCompra = "Sim" Else OpcaoCompra = "Não"
        End If

        Dim mEdificio As String = ""
        Dim mPiso As String = ""
        Dim sala As String = ""

        ' Location parts are loaded by key. IsNew stays true when no row matched, and the matching
        ' description is then left empty.
        Dim oEdificio As New I_Edificio(mInventario.FK_Edificio)
        Dim oPiso As New I_Piso(mInventario.FK_Piso)
        Dim oSala As New I_Sala(mInventario.FK_Sala)

        If (Not oEdificio.IsNew) Then
            mEdificio = oEdificio.Descricao
        End If

        If (Not oPiso.IsNew) Then
            mPiso = oPiso.Descricao
        End If


        If (Not oSala.IsNew) Then
            sala = oSala.Descricao
        End If


        ' Arguments are positional and must keep the order of the DTOReportF1 constructor. The
        ' updated value adds only the latest alteration, not all of them: 1000 acquired plus 250
        ' altered gives 1250.
        Return New Dto.DTOReportF1(NomeEscola, mClassificacao.Designacao, mClasse, mTipoBem, mbem, mActividade.Actividade, _
                                   mInventario.NumInventario, mLocal.Designacao, mCodAquisicao.Designacao, _
                                   mFornecedor.Nome, mInventario.NumRequisicaoOficial, mDataAquisicao, mClassificacao.VidaUtil, _
                                   mClassificacao.TaxaAmortizacao, mInventario.RefMarca, mInventario.Modelo, mInventario.Cor, _
                                   mInventario.Comprimento, mInventario.Largura, mInventario.Altura, mAquisicao.ValorContrato, _
                                   mAquisicao.NumeroRendas, mAquisicao.ValorRenda, mDataInicio, mDataTermo, mAquisicao.ValorResidual, _
                                   OpcaoCompra, mInventario.ClassificacaoEconomica, mInventario.ClassificacaoPatrimonial, mInventario.ClassificacaoFuncional, _
                                   mcodAlteracao.Codigo, ValorAlteracao, VidaUtil, DataAlteracao, (mAquisicao.Valor + ValorAlteracao), _
                                   mCodDeAbate.Designacao, mAbate.Receita, mAbate.ClassificacaoReceita, mDataAbate, mInventario.Observacao, _
                                   Compra, Cedencia, Doacao, Producao, TaxaAmortizacao, mEdificio, mPiso, sala, mInventario.NumFactura)
    End Function

    ''' <summary>
    ''' Builds the acquisitions sheet of map F002: one row for each asset whose inventory date falls
    ''' in Ano. Assets already off the depreciation schedule or written off by Ano are left out.
    ''' Only the first 14 columns are filled, so the four write-off columns stay DBNull.
    ''' </summary>
    Public Function ImprimirMapaF002_Acrescimo(Ano As Integer) As DataTable

        Dim ColInventario As New I_InventarioCollection()
        Dim StrSql As String
        ' The query already limits assets to those dated in Ano, so the RULE-01 test in the loop
        ' holds for every row here.
        StrSql = "SELECT * FROM I_Inventario WHERE YEAR(Data) = " & Ano
        ColInventario = New InlineQuery().ExecuteAsCollection(Of I_InventarioCollection)(StrSql)


        ' Related tables are read in full once and then searched in memory for each asset with
        ' List.Find. Find returns the first match, so an asset with several acquisition or
        ' write-off rows uses the first one loaded.
        Dim ColAquisicao As List(Of I_InventarioAquisicao) = (New I_InventarioAquisicaoCollection()).Load().GetList()
        Dim ColAbate As List(Of I_InventarioAbate) = (New I_InventarioAbateCollection()).Load().GetList()
        ' Uses the classification keys of the loaded assets as the IN list, so only the
        ' classifications those assets use are fetched.
        Dim ColSetIDs As IEnumerable(Of Integer) = Lists.Distinct(ColInventario, I_Inventario.Columns.Fk_ClassificacaoInventario)
        Dim ColClassificacao As List(Of I_ClassificacaoInventario) = DB.Select().From(I_ClassificacaoInventario.Schema).Where(I_ClassificacaoInventario.Columns.Pk_ClassificacaoInventario).In(ColSetIDs).ExecuteAsCollection(Of I_ClassificacaoInventarioCollection).GetList()
        Dim ColActividades As List(Of I_Actividade) = (New I_ActividadeCollection()).Load().GetList()
        Dim ColCodAquisicao As List(Of I_CodAquisicao) = (New I_CodAquisicaoCollection()).Load().GetList()


        ' The column order matters because rows are added positionally with Rows.Add. The same
        ' 18-column layout is shared by the three F002 methods, with AnoAquisicao typed
        ' differently in ImprimirMapaF002_Abate.
        Dim dt As New DataTable()
        dt.Columns.Add("CodigoActividade", GetType(String))
        dt.Columns.Add("CodigoClasse", GetType(String))
        dt.Columns.Add("CodigoTipoBem", GetType(String))
        dt.Columns.Add("CodigoBem", GetType(String))
        dt.Columns.Add("NumeroInventario", GetType(Integer))
        dt.Columns.Add("DescricaoBem", GetType(String))
        dt.Columns.Add("TipoAquisicao", GetType(String))
        dt.Columns.Add("AnoAquisicao", GetType(String))
        dt.Columns.Add("ValorAquisicao", GetType(Double))
        dt.Columns.Add("TipoAlteracoes", GetType(String))
        dt.Columns.Add("AnoAlteracoes", GetType(String))
        dt.Columns.Add("ValorAlteracoes", GetType(Double))
        dt.Columns.Add("VidaUtil", GetType(Integer))
        dt.Columns.Add("ValorPatrimonialActualizado", GetType(Double))
        dt.Columns.Add("TipoAbate", GetType(String))
        dt.Columns.Add("AnoAbate", GetType(String))
        dt.Columns.Add("Receita_RubricaOrcamental", GetType(String))
        dt.Columns.Add("Receita_Valor", GetType(Double))
        dt.AcceptChanges()


        For Each mInventario As I_Inventario In ColInventario
            If (mInventario.Data.Year <= Ano) Then   'RULE-01

                Dim _pk_Inventario As Integer = mInventario.Pk_Inventario
                Dim _fk_Actividade As Integer = mInventario.Fk_Actividade
                Dim _fk_Classificacao As Integer = mInventario.Fk_ClassificacaoInventario

                Dim mMapaAmortizacao As List(Of Dto.DTOAmortizacao) = GeraAmortizacao(mInventario.Pk_Inventario)
                Dim mMapaAmpItmAno As Dto.DTOAmortizacao = Nothing

                ' GeraAmortizacao returns Nothing for a zero gross value and an empty list when no
                ' full year has passed since the asset was dated. In both cases the last-entry
                ' test below is skipped.
                If (mMapaAmortizacao IsNot Nothing AndAlso mMapaAmortizacao.Count > 0) Then mMapaAmpItmAno = mMapaAmortizacao(mMapaAmortizacao.Count - 1)

                If (mMapaAmpItmAno IsNot Nothing) Then
                    ' The schedule stops at the year the net value reaches zero, at a write-off,
                    ' or at the year before the current date. An asset whose last entry is dated
                    ' before Ano is dropped: a last entry on 31 December of Ano-1 skips the asset,
                    ' while one in Ano keeps it.
                    If (mMapaAmpItmAno.Data.Year < Ano) Then
                        Continue For
                    End If
                End If

                ' An asset with no write-off row reads as one with an undated row (and likewise
                ' for the acquisition row below). A write-off in or before Ano removes the asset.
                Dim CheckAbate As I_InventarioAbate = If(ColAbate.Find(Function(x) x.Fk_Inventario = _pk_Inventario), New I_InventarioAbate)
                If (CheckAbate.DataHasValue) Then
                    If (CheckAbate.Data.Year <= Ano) Then
                        Continue For
                    End If
                End If


                Dim mActividade As String = ""
                Dim oActividade As I_Actividade = ColActividades.Find(Function(x) x.Pk_Actividades = _fk_Actividade)
                If (oActividade IsNot Nothing) Then mActividade = oActividade.Actividade


                ' Looked up from the prefetched classifications. The key list above was built from
                ' the same assets, so each asset's classification is expected to be present.
                Dim mClassificadInv As I_ClassificacaoInventario = ColClassificacao.Find(Function(x) x.Pk_ClassificacaoInventario = _fk_Classificacao)
                Dim mClasse As String = mClassificadInv.Classificacao.Substring(0, 3)
                Dim mTipoBem As String = mClassificadInv.Classificacao.Substring(3, 2)
                Dim mbem As String = mClassificadInv.Classificacao.Substring(5)


                ' The If operator substitutes an empty record when the asset has no acquisition
                ' row, so Valor and Fk_CodAquisicao can be read without a null check.
                Dim mAquisicaoItemdoInventario As I_InventarioAquisicao = If(ColAquisicao.Find(Function(x) x.Fk_Inventario = _pk_Inventario), New I_InventarioAquisicao)
                Dim mCodAquisicao As I_CodAquisicao = ColCodAquisicao.Find(Function(x) x.Pk_CodAquisicao = mAquisicaoItemdoInventario.Fk_CodAquisicao)
                Dim TipoAquisicao As String = ""
                If (mCodAquisicao IsNot Nothing) Then TipoAquisicao = mCodAquisicao.Codigo


                ' Fills 14 of the 18 columns. The integer year is converted into the string
                ' AnoAquisicao column. The alteration fields get "", "" and 0, and
                ' ValorPatrimonialActualizado repeats the acquisition value, because this sheet
                ' counts no alterations.
                dt.Rows.Add(mActividade, mClasse, mTipoBem, mbem, mInventario.NumInventario, mClassificadInv.Designacao, TipoAquisicao, mInventario.Data.Year, mAquisicaoItemdoInventario.Valor, "", "", 0, mClassificadInv.VidaUtil, mAquisicaoItemdoInventario.Valor)

            End If

        Next

        Return dt
    End Function

    ''' <summary>
    ''' Builds the alterations sheet of map F002 from every asset dated up to Ano. An asset gets a
    ''' row only when its latest alteration inside Ano has a non-zero value. It passes the same
    ''' schedule and write-off filters as the acquisitions sheet.
    ''' </summary>
    Public Function ImprimirMapaF002_Alteracao(Ano As Integer) As DataTable


        ' Unlike the acquisitions sheet, this reads every inventory row, so the year test in the
        ' loop does the filtering.
        Dim ColInventario As I_InventarioCollection = New I_InventarioCollection().Load
        Dim ColAquisicao As List(Of I_InventarioAquisicao) = (New I_InventarioAquisicaoCollection()).Load().GetList()
        Dim ColAbate As List(Of I_InventarioAbate) = (New I_InventarioAbateCollection()).Load().GetList()
        Dim ColSetIDs As IEnumerable(Of Integer) = Lists.Distinct(ColInventario, I_Inventario.Columns.Fk_ClassificacaoInventario)
        Dim ColClassificacao As List(Of I_ClassificacaoInventario) = DB.Select().From(I_ClassificacaoInventario.Schema).Where(I_ClassificacaoInventario.Columns.Pk_ClassificacaoInventario).In(ColSetIDs).ExecuteAsCollection(Of I_ClassificacaoInventarioCollection).GetList()
        Dim ColActividades As List(Of I_Actividade) = (New I_ActividadeCollection()).Load().GetList()
        Dim ColCodAquisicao As List(Of I_CodAquisicao) = (New I_CodAquisicaoCollection()).Load().GetList()
        Dim ColCodAlteracao As List(Of I_CodAlteracao) = (New I_CodAlteracaoCollection()).Load().GetList()


        Dim dt As New DataTable()
        dt.Columns.Add("CodigoActividade", GetType(String))
        dt.Columns.Add("CodigoClasse", GetType(String))
        dt.Columns.Add("CodigoTipoBem", GetType(String))
        dt.Columns.Add("CodigoBem", GetType(String))
        dt.Columns.Add("NumeroInventario", GetType(Integer))
        dt.Columns.Add("DescricaoBem", GetType(String))
        dt.Columns.Add("TipoAquisicao", GetType(String))
        dt.Columns.Add("AnoAquisicao", GetType(String))
        dt.Columns.Add("ValorAquisicao", GetType(Double))
        dt.Columns.Add("TipoAlteracoes", GetType(String))
        dt.Columns.Add("AnoAlteracoes", GetType(String))
        dt.Columns.Add("ValorAlteracoes", GetType(Double))
        dt.Columns.Add("VidaUtil", GetType(Integer))
        dt.Columns.Add("ValorPatrimonialActualizado", GetType(Double))
        dt.Columns.Add("TipoAbate", GetType(String))
        dt.Columns.Add("AnoAbate", GetType(String))
        dt.Columns.Add("Receita_RubricaOrcamental", GetType(String))
        dt.Columns.Add("Receita_Valor", GetType(Double))
        dt.AcceptChanges()


        For Each mInventario As I_Inventario In ColInventario

            ' Keeps assets dated in or before Ano. Later assets cannot have a movement in that
            ' year.
            If (mInventario.Data.Year <= Ano) Then   'RULE-01

                Dim _pk_Inventario As Integer = mInventario.Pk_Inventario
                Dim _fk_Actividade As Integer = mInventario.Fk_Actividade
                Dim _fk_Classificacao As Integer = mInventario.Fk_ClassificacaoInventario

                Dim mMapaAmortizacao As List(Of Dto.DTOAmortizacao) = GeraAmortizacao(mInventario.Pk_Inventario)
                Dim mMapaAmpItmAno As Dto.DTOAmortizacao = Nothing

                If (mMapaAmortizacao IsNot Nothing AndAlso mMapaAmortizacao.Count > 0) Then mMapaAmpItmAno = mMapaAmortizacao(mMapaAmortizacao.Count - 1)

                If (mMapaAmpItmAno IsNot Nothing) Then
                    If (mMapaAmpItmAno.Data.Year < Ano) Then 'RULE-01
                        Continue For
                    End If
                End If

                Dim CheckAbate As I_InventarioAbate = If(ColAbate.Find(Function(x) x.Fk_Inventario = _pk_Inventario), New I_InventarioAbate)
                If (CheckAbate.DataHasValue) Then
                    If (CheckAbate.Data.Year <= Ano) Then 'RULE-03 
                        Continue For
                    End If
                End If


                Dim mActividade As String = ""
                Dim oActividade As I_Actividade = ColActividades.Find(Function(x) x.Pk_Actividades = _fk_Actividade)
                If (oActividade IsNot Nothing) Then mActividade = oActividade.Actividade

                Dim mClassificadInv As I_ClassificacaoInventario = ColClassificacao.Find(Function(x) x.Pk_ClassificacaoInventario = _fk_Classificacao)
                Dim mClasse As String = mClassificadInv.Classificacao.Substring(0, 3)
                Dim mTipoBem As String = mClassificadInv.Classificacao.Substring(3, 2)
                Dim mbem As String = mClassificadInv.Classificacao.Substring(5)


                Dim mAquisicaoItemdoInventario As I_InventarioAquisicao = If(ColAquisicao.Find(Function(x) x.Fk_Inventario = _pk_Inventario), New I_InventarioAquisicao)
                Dim mCodAquisicao As I_CodAquisicao = ColCodAquisicao.Find(Function(x) x.Pk_CodAquisicao = mAquisicaoItemdoInventario.Fk_CodAquisicao)
                Dim TipoAquisicao As String = ""
                If (mCodAquisicao IsNot Nothing) Then TipoAquisicao = mCodAquisicao.Codigo

                ' Returns the asset's alteration rows dated in Ano, newest first, or an empty
                ' table when the asset had none that year. Only Rows(0) is read below.
                Dim dtAlteracao As DataTable = DaUtilmaAlteracaoDoAno(_pk_Inventario, Ano) 'obtem a ultima alteracao do ano, caso necessario
                Dim AnoAlteracao As String = ""
                Dim TipoAlteracao As String = ""
                Dim ValorAlteracao As Double = 0

                If (dtAlteracao.Rows.Count > 0) Then
                    ' Cells are read by ordinal position in the SELECT list of
                    ' DaUtilmaAlteracaoDoAno: 2 is Fk_CodAlteracao, 3 the date and 4
                    ' ValorAlteracao. Comparing and assigning these Object cells relies on late
                    ' binding and implicit conversion, which needs Option Strict Off.
                    Dim mCodAlteracao As I_CodAlteracao = ColCodAlteracao.Find(Function(x) x.Pk_CodAlteracao = dtAlteracao.Rows(0)(2))
                    If (mCodAlteracao IsNot Nothing) Then TipoAlteracao = mCodAlteracao.Codigo
                    If (dtAlteracao.Rows(0)(3) IsNot DBNull.Value) Then AnoAlteracao = CDate(dtAlteracao.Rows(0)(3)).Year
                    If (dtAlteracao.Rows(0)(4) IsNot DBNull.Value) Then ValorAlteracao = dtAlteracao.Rows(0)(4)
                End If


                ' Negative alterations are reported too. For example, -200 on an acquisition of
                ' 1000 gives an updated value of 800. A value of zero, including the no-alteration
                ' default, adds no row.
                If (ValorAlteracao <> 0) Then
                    dt.Rows.Add(mActividade, mClasse, mTipoBem, mbem, mInventario.NumInventario, mClassificadInv.Designacao, TipoAquisicao, mInventario.Data.Year, mAquisicaoItemdoInventario.Valor, TipoAlteracao, AnoAlteracao, ValorAlteracao, mClassificadInv.VidaUtil, (mAquisicaoItemdoInventario.Valor + ValorAlteracao))
                End If


            End If

        Next

        Return dt
    End Function
    ''' <summary>
    ''' Builds the write-offs sheet of map F002. It covers every asset dated up to Ano that was not
    ''' written off before Ano and is still on its depreciation schedule in Ano. The four write-off
    ''' columns are filled only for assets written off in Ano; the other assets are listed with
    ''' those fields empty or zero.
    ''' </summary>
    Public Function ImprimirMapaF002_Abate(Ano As Integer) As DataTable

        Dim ColInventario As I_InventarioCollection = New I_InventarioCollection().Load
        Dim ColAquisicao As List(Of I_InventarioAquisicao) = (New I_InventarioAquisicaoCollection()).Load().GetList()
        Dim ColAbate As List(Of I_InventarioAbate) = (New I_InventarioAbateCollection()).Load().GetList()
        Dim ColSetIDs As IEnumerable(Of Integer) = Lists.Distinct(ColInventario, I_Inventario.Columns.Fk_ClassificacaoInventario)
        Dim ColClassificacao As List(Of I_ClassificacaoInventario) = DB.Select().From(I_ClassificacaoInventario.Schema).Where(I_ClassificacaoInventario.Columns.Pk_ClassificacaoInventario).In(ColSetIDs).ExecuteAsCollection(Of I_ClassificacaoInventarioCollection).GetList()
        Dim ColActividades As List(Of I_Actividade) = (New I_ActividadeCollection()).Load().GetList()
        Dim ColCodAbate As List(Of I_CodAbate) = (New I_CodAbateCollection()).Load().GetList()
        Dim ColCodAquisicao As List(Of I_CodAquisicao) = (New I_CodAquisicaoCollection()).Load().GetList()

        Dim dt As New DataTable()
        dt.Columns.Add("CodigoActividade", GetType(String))
        dt.Columns.Add("CodigoClasse", GetType(String))
        dt.Columns.Add("CodigoTipoBem", GetType(String))
        dt.Columns.Add("CodigoBem", GetType(String))
        dt.Columns.Add("NumeroInventario", GetType(Integer))
        dt.Columns.Add("DescricaoBem", GetType(String))
        dt.Columns.Add("TipoAquisicao", GetType(String))
        ' This table types AnoAquisicao as Integer, while the other two F002 tables use String.
        dt.Columns.Add("AnoAquisicao", GetType(Integer))
        dt.Columns.Add("ValorAquisicao", GetType(Double))
        dt.Columns.Add("TipoAlteracoes", GetType(String))
        dt.Columns.Add("AnoAlteracoes", GetType(String))
        dt.Columns.Add("ValorAlteracoes", GetType(Double))
        dt.Columns.Add("VidaUtil", GetType(Integer))
        dt.Columns.Add("ValorPatrimonialActualizado", GetType(Double))
        dt.Columns.Add("TipoAbate", GetType(String))
        dt.Columns.Add("AnoAbate", GetType(String))
        dt.Columns.Add("Receita_RubricaOrcamental", GetType(String))
        dt.Columns.Add("Receita_Valor", GetType(Double))
        dt.AcceptChanges()

        For Each mInventario As I_Inventario In ColInventario

            If (mInventario.Data.Year <= Ano) Then   'RULE-01

                Dim _pk_Inventario As Integer = mInventario.Pk_Inventario
                Dim _fk_Actividade As Integer = mInventario.Fk_Actividade
                Dim _fk_Classificacao As Integer = mInventario.Fk_ClassificacaoInventario

                Dim mActividade As String = ""
                Dim oActividade As I_Actividade = ColActividades.Find(Function(x) x.Pk_Actividades = _fk_Actividade)
                If (oActividade IsNot Nothing) Then mActividade = oActividade.Actividade


                Dim mClassificadInv As I_ClassificacaoInventario = ColClassificacao.Find(Function(x) x.Pk_ClassificacaoInventario = _fk_Classificacao)
                Dim mClasse As String = mClassificadInv.Classificacao.Substring(0, 3)
                Dim mTipoBem As String = mClassificadInv.Classificacao.Substring(3, 2)
                Dim mbem As String = mClassificadInv.Classificacao.Substring(5)


                Dim mAquisicaoItemdoInventario As I_InventarioAquisicao = If(ColAquisicao.Find(Function(x) x.Fk_Inventario = _pk_Inventario), New I_InventarioAquisicao)
                Dim mCodAquisicao As I_CodAquisicao = ColCodAquisicao.Find(Function(x) x.Pk_CodAquisicao = mAquisicaoItemdoInventario.Fk_CodAquisicao)
                Dim TipoAquisicao As String = ""
                If (mCodAquisicao IsNot Nothing) Then TipoAquisicao = mCodAquisicao.Codigo

                ' An empty record stands in when the asset has no write-off row. TipoAbate then
                ' stays empty, because no code record matches its key.
                Dim mAbateItemdoInventario As I_InventarioAbate = If(ColAbate.Find(Function(x) x.Fk_Inventario = _pk_Inventario), New I_InventarioAbate)
                Dim mCodAbate As I_CodAbate = ColCodAbate.Find(Function(x) x.Pk_CodAbate = mAbateItemdoInventario.Fk_CodAbate)
                Dim TipoAbate As String = ""
                If (mCodAbate IsNot Nothing) Then TipoAbate = mCodAbate.Codigo

                If (mAbateItemdoInventario.DataHasValue) Then
                    ' Only dated write-offs from earlier years exclude the asset. A write-off in
                    ' Ano or later keeps it on this sheet.
                    If (mAbateItemdoInventario.Data.Year < Ano) Then Continue For 'RULE-02 -> Saiu no ano anterior.
                End If


                Dim AnoAbate As String = ""
                Dim Receita_RubricaOrcamental As String = ""
                Dim Receita_ValorOrcamental As Double = 0

                ' Receipt and budget heading are copied only for a write-off in Ano. AnoAbate is
                ' also set only when the date is present.
                If (mAbateItemdoInventario.Data.Year = Ano) Then
                    If (mAbateItemdoInventario.DataHasValue) Then AnoAbate = mAbateItemdoInventario.Data.Year
                    Receita_RubricaOrcamental = mAbateItemdoInventario.ClassificacaoReceita
                    Receita_ValorOrcamental = mAbateItemdoInventario.Receita
                End If

                ' This filter runs after the write-off test. A write-off in Ano does not fail it,
                ' because GeraAmortizacao ends the schedule with an entry dated on the write-off
                ' date, as long as that year falls inside its range.
                Dim mMapaAmortizacao As List(Of Dto.DTOAmortizacao) = GeraAmortizacao(mInventario.Pk_Inventario)
                Dim mMapaAmpItmAno As Dto.DTOAmortizacao = Nothing

                If (mMapaAmortizacao IsNot Nothing AndAlso mMapaAmortizacao.Count > 0) Then mMapaAmpItmAno = mMapaAmortizacao(mMapaAmortizacao.Count - 1)
                If (mMapaAmpItmAno IsNot Nothing) Then
                    If (mMapaAmpItmAno.Data.Year < Ano) Then 'RULE-01
                        Continue For
                    End If
                End If

                ' All 18 columns are filled. The alteration columns are blank or zero here, so
                ' ValorPatrimonialActualizado again equals the acquisition value.
                dt.Rows.Add(mActividade, mClasse, mTipoBem, mbem, mInventario.NumInventario, mClassificadInv.Designacao, TipoAquisicao, mInventario.Data.Year, mAquisicaoItemdoInventario.Valor, "", "", 0, mClassificadInv.VidaUtil, mAquisicaoItemdoInventario.Valor, TipoAbate, AnoAbate, Receita_RubricaOrcamental, Receita_ValorOrcamental)
            End If

        Next


        Return dt
    End Function


    ''' <summary>
    ''' Builds the increases sheet of map F003. It lists assets that have a depreciation entry for
    ''' Ano, are not written off by Ano, and whose alterations, excluding those with the key of code
    ''' record "3", sum to a positive amount. Each row carries that year's depreciation, the sum of
    ''' earlier years and the resulting net value.
    ''' </summary>
    Public Function ImprimirMapaF003_DeAcrescimo(Ano As Integer) As DataTable

        Dim ColInventario As I_InventarioCollection = New I_InventarioCollection().Load
        Dim ColAquisicao As List(Of I_InventarioAquisicao) = (New I_InventarioAquisicaoCollection()).Load().GetList()
        Dim ColAlteracao As List(Of I_InventarioAlteracao) = (New I_InventarioAlteracaoCollection()).Load().GetList()
        Dim ColAbate As List(Of I_InventarioAbate) = (New I_InventarioAbateCollection()).Load().GetList()
        Dim ColSetIDs As IEnumerable(Of Integer) = Lists.Distinct(ColInventario, I_Inventario.Columns.Fk_ClassificacaoInventario)
        Dim ColClassificacao As List(Of I_ClassificacaoInventario) = DB.Select().From(I_ClassificacaoInventario.Schema).Where(I_ClassificacaoInventario.Columns.Pk_ClassificacaoInventario).In(ColSetIDs).ExecuteAsCollection(Of I_ClassificacaoInventarioCollection).GetList()
        Dim ColActividades As List(Of I_Actividade) = (New I_ActividadeCollection()).Load().GetList()
        Dim ColCodAquisicao As List(Of I_CodAquisicao) = (New I_CodAquisicaoCollection()).Load().GetList()
        Dim ColCodAlteracao As List(Of I_CodAlteracao) = (New I_CodAlteracaoCollection()).Load().GetList()
        Dim ColCodAbate As List(Of I_CodAbate) = (New I_CodAbateCollection()).Load().GetList()


        Dim dt As New DataTable()
        dt.Columns.Add("CodigoActividade", GetType(String))
        dt.Columns.Add("CodigoClasse", GetType(String))
        dt.Columns.Add("CodigoTipoBem", GetType(String))
        dt.Columns.Add("CodigoBem", GetType(String))
        dt.Columns.Add("NumeroInventario", GetType(Integer))
        dt.Columns.Add("DescricaoBem", GetType(String))
        dt.Columns.Add("DataFactoPatrimonial", GetType(String))
        dt.Columns.Add("TipoAquisicao", GetType(String))
        dt.Columns.Add("ValorAquisicaoProducaoOuOutro", GetType(Double))
        dt.Columns.Add("TipoVariacao", GetType(String))
        dt.Columns.Add("ValorVariacaoPatrimonial", GetType(Double))
        dt.Columns.Add("ValorPatrimonialActualizado", GetType(Double))
        dt.Columns.Add("AnosVidaEsperados", GetType(Double))
        dt.Columns.Add("AmortizacoesAnosAnteriores", GetType(Double))
        dt.Columns.Add("TaxasAmortizacoesDoAno", GetType(Double))
        dt.Columns.Add("ValoresAmortizacoesDoAno", GetType(Double))
        dt.Columns.Add("AmortizacoesAcumulados", GetType(Double))
        dt.Columns.Add("ValorPatrimonialLiquido", GetType(Double))
        dt.AcceptChanges()

        For Each mInventario As I_Inventario In ColInventario


            If (mInventario.Data.Year <= Ano) Then   'RULE-03

                Dim _pk_Inventario As Integer = mInventario.Pk_Inventario
                Dim _fk_Classificacao As Integer = mInventario.Fk_ClassificacaoInventario
                Dim _fk_Actividade As Integer = mInventario.Fk_Actividade

                Dim mMapaAmortizacao As List(Of Dto.DTOAmortizacao) = GeraAmortizacao(_pk_Inventario)

                ' A zero gross value yields no schedule, so the asset is skipped.
                If (mMapaAmortizacao Is Nothing) Then Continue For
                ' Find returns the first entry dated in Ano. Without one, the asset had no
                ' depreciation movement that year and is skipped.
                Dim mItemDoMapaMov As Dto.DTOAmortizacao = mMapaAmortizacao.Find(Function(x) x.Data.Year = Ano)

                If (mItemDoMapaMov Is Nothing) Then Continue For

                Dim mMapaAmpItmAno As Dto.DTOAmortizacao = Nothing

                If (mMapaAmortizacao.Count > 0) Then mMapaAmpItmAno = mMapaAmortizacao(mMapaAmortizacao.Count - 1)

                If (mMapaAmpItmAno IsNot Nothing) Then
                    If (mMapaAmpItmAno.Data.Year < Ano) Then Continue For  'RULE-03
                End If

                Dim AmortizacaoAcumulada As Double = 0
                ' When the schedule entry carries no amount, the year's depreciation is recomputed
                ' as gross value times rate over 100. For example, 5000 at 10 gives 500.
                Dim ValorAmortizacao As Double = mItemDoMapaMov.ValorAmortizacao

                If (mItemDoMapaMov.ValorAmortizacao = 0) Then
                    ValorAmortizacao = (mItemDoMapaMov.ValorBruto * mItemDoMapaMov.Taxa) / 100
                End If

                ' Adds up the amounts of every entry dated before Ano. Entries of 100 and 90 in
                ' the two previous years give 190.
                For Each aMapaItem As Dto.DTOAmortizacao In mMapaAmortizacao
                    If (aMapaItem.Data.Year < Ano) Then
                        AmortizacaoAcumulada = AmortizacaoAcumulada + aMapaItem.ValorAmortizacao
                    End If
                Next

                Dim mAbate As I_InventarioAbate = If(ColAbate.Find(Function(x) x.Fk_Inventario = _pk_Inventario), New I_InventarioAbate)
                If (mAbate.DataHasValue) Then
                    If (mAbate.Data.Year <= Ano) Then Continue For ' RULE-03
                End If


                Dim mClassificacao As I_ClassificacaoInventario = ColClassificacao.Find(Function(x) x.Pk_ClassificacaoInventario = _fk_Classificacao)
                Dim mClasse As String = mClassificacao.Classificacao.Substring(0, 3)
                Dim mTipoBem As String = mClassificacao.Classificacao.Substring(3, 2)
                Dim mbem As String = mClassificacao.Classificacao.Substring(5)
                Dim mActividade As String = ""

                Dim oActividade As I_Actividade = ColActividades.Find(Function(x) x.Pk_Actividades = _fk_Actividade)
                If (oActividade IsNot Nothing) Then mActividade = oActividade.Actividade


                Dim mAquisicao As I_InventarioAquisicao = If(ColAquisicao.Find(Function(x) x.Fk_Inventario = _pk_Inventario), New I_InventarioAquisicao)
                ' An empty code record stands in when nothing matches, so Codigo can be read in
                ' the row below without a null check.
                Dim mCodAquisicao As I_CodAquisicao = If(ColCodAquisicao.Find(Function(x) x.Pk_CodAquisicao = mAquisicao.Fk_CodAquisicao), New I_CodAquisicao)

                ' Every alteration of the asset, from any year, feeds the sum below. Ano does not
                ' filter them.
                Dim mAlteracao As List(Of I_InventarioAlteracao) = ColAlteracao.FindAll(Function(x) x.Fk_Inventario = _pk_Inventario)
                Dim ultimoItem As I_CodAlteracao = Nothing

                ' Supplies TipoVariacao from the most recent alteration. Without alterations,
                ' ultimoItem stays Nothing, but the sum then stays 0 and the check below skips the
                ' asset before Codigo is read.
                Dim ultimaAlteracao As I_InventarioAlteracao = DaUltimaLinhaAlteracaoDoInventario(_pk_Inventario)
                If (ultimaAlteracao IsNot Nothing) Then ultimoItem = New I_CodAlteracao(ultimaAlteracao.Fk_CodAlteracao)

                'Soma do valor alteracao
                Dim ValorDasAlteracoesAcrescimos As Double = 0

                ' Each pass loads code record "3" again and compares its key. Rows with any other
                ' code count as increases.
                For Each aLinha As I_InventarioAlteracao In mAlteracao
                    If (aLinha.Fk_CodAlteracao <> New I_CodAlteracao("3").Pk_CodAlteracao) Then
                        ValorDasAlteracoesAcrescimos += aLinha.ValorAlteracao
                    End If
                Next

                ' Only a positive net increase is reported. For example, +300 and -100 give 200,
                ' which is kept; a total of -50 skips the asset.
                If (ValorDasAlteracoesAcrescimos <= 0) Then Continue For

                ' Worked through: acquisition 1000 plus increases 200 gives 1200. A year's
                ' depreciation of 120 plus 240 from earlier years gives 360, which leaves a net
                ' value of 840.
                Dim ValorPatrimonialActualizado As Double = mAquisicao.Valor + ValorDasAlteracoesAcrescimos

                Dim ValortotalDaAmortizacao As Double = ValorAmortizacao + AmortizacaoAcumulada
                Dim ValorPatrimonialLiquidoTotal As Double = ValorPatrimonialActualizado - ValortotalDaAmortizacao

                ' DataFactoPatrimonial is the inventory date as month-year, without zero-padding.
                ' The asset's remaining values are placed positionally in the 18 columns declared
                ' above.
                dt.Rows.Add(mActividade, mClasse, mTipoBem, mbem, mInventario.NumInventario, mClassificacao.Designacao, mInventario.Data.Month & "-" & mInventario.Data.Year, mCodAquisicao.Codigo, _
                            mAquisicao.Valor, ultimoItem.Codigo, ValorDasAlteracoesAcrescimos, ValorPatrimonialActualizado, mClassificacao.VidaUtil, AmortizacaoAcumulada, _
                            mItemDoMapaMov.Taxa, ValorAmortizacao, ValortotalDaAmortizacao, ValorPatrimonialLiquidoTotal)
            End If


        Next

        Return dt
    End Function

    ''' <summary>
    ''' Builds the decreases sheet of map F003, the mirror of ImprimirMapaF003_DeAcrescimo. Only
    ''' alterations with the key of code record "3" are summed, and an asset is listed only when
    ''' that sum is negative. Depreciation figures are computed the same way.
    ''' </summary>
    Public Function ImprimirMapaF003_DeDiminuicao(Ano As Integer) As DataTable

        Dim ColInventario As I_InventarioCollection = New I_InventarioCollection().Load
        Dim ColAquisicao As List(Of I_InventarioAquisicao) = (New I_InventarioAquisicaoCollection()).Load().GetList()
        Dim ColAlteracao As List(Of I_InventarioAlteracao) = (New I_InventarioAlteracaoCollection()).Load().GetList()
        Dim ColAbate As List(Of I_InventarioAbate) = (New I_InventarioAbateCollection()).Load().GetList()
        Dim ColSetIDs As IEnumerable(Of Integer) = Lists.Distinct(ColInventario, I_Inventario.Columns.Fk_ClassificacaoInventario)
        Dim ColClassificacao As List(Of I_ClassificacaoInventario) = DB.Select().From(I_ClassificacaoInventario.Schema).Where(I_ClassificacaoInventario.Columns.Pk_ClassificacaoInventario).In(ColSetIDs).ExecuteAsCollection(Of I_ClassificacaoInventarioCollection).GetList()
        Dim ColActividades As List(Of I_Actividade) = (New I_ActividadeCollection()).Load().GetList()
        Dim ColCodAquisicao As List(Of I_CodAquisicao) = (New I_CodAquisicaoCollection()).Load().GetList()
        Dim ColCodAlteracao As List(Of I_CodAlteracao) = (New I_CodAlteracaoCollection()).Load().GetList()


        Dim ColCodAbate As List(Of I_CodAbate) = (New I_CodAbateCollection()).Load().GetList()


        Dim dt As New DataTable()
        dt.Columns.Add("CodigoActividade", GetType(String))
        dt.Columns.Add("CodigoClasse", GetType(String))
        dt.Columns.Add("CodigoTipoBem", GetType(String))
        dt.Columns.Add("CodigoBem", GetType(String))
        dt.Columns.Add("NumeroInventario", GetType(Integer))
        dt.Columns.Add("DescricaoBem", GetType(String))
        dt.Columns.Add("DataFactoPatrimonial", GetType(String))
        dt.Columns.Add("TipoAquisicao", GetType(String))
        dt.Columns.Add("ValorAquisicaoProducaoOuOutro", GetType(Double))
        dt.Columns.Add("TipoVariacao", GetType(String))
        dt.Columns.Add("ValorVariacaoPatrimonial", GetType(Double))
        dt.Columns.Add("ValorPatrimonialActualizado", GetType(Double))
        dt.Columns.Add("AnosVidaEsperados", GetType(Double))
        dt.Columns.Add("AmortizacoesAnosAnteriores", GetType(Double))
        dt.Columns.Add("TaxasAmortizacoesDoAno", GetType(Double))
        dt.Columns.Add("ValoresAmortizacoesDoAno", GetType(Double))
        dt.Columns.Add("AmortizacoesAcumulados", GetType(Double))
        dt.Columns.Add("ValorPatrimonialLiquido", GetType(Double))
        dt.AcceptChanges()

        For Each mInventario As I_Inventario In ColInventario

            If (mInventario.Data.Year <= Ano) Then


                Dim _pk_Inventario As Integer = mInventario.Pk_Inventario
                Dim _fk_Classificacao As Integer = mInventario.Fk_ClassificacaoInventario
                Dim _fk_Actividade As Integer = mInventario.Fk_Actividade

                Dim mMapaAmortizacao As List(Of Dto.DTOAmortizacao) = GeraAmortizacao(_pk_Inventario)

                If (mMapaAmortizacao Is Nothing) Then Continue For

                Dim mItemDoMapaMov As Dto.DTOAmortizacao = mMapaAmortizacao.Find(Function(x) x.Data.Year = Ano) 'RULE-03

                If (mItemDoMapaMov Is Nothing) Then Continue For

                Dim AmortizacaoAcumulada As Double = 0
                Dim ValorAmortizacao As Double = mItemDoMapaMov.ValorAmortizacao

                Dim mMapaAmpItmAno As Dto.DTOAmortizacao = Nothing

                ' The schedule-end test comes after the Ano lookup here, but it skips the same
                ' assets. An entry dated in Ano already means the last entry is not earlier than
                ' Ano.
                If (mMapaAmortizacao.Count > 0) Then mMapaAmpItmAno = mMapaAmortizacao(mMapaAmortizacao.Count - 1)

                If (mMapaAmpItmAno IsNot Nothing) Then
                    If (mMapaAmpItmAno.Data.Year < Ano) Then 'RULE-01
                        Continue For
                    End If
                End If

                If (mItemDoMapaMov.ValorAmortizacao = 0) Then
                    ValorAmortizacao = (mItemDoMapaMov.ValorBruto * mItemDoMapaMov.Taxa) / 100
                End If


                For Each aMapaItem As Dto.DTOAmortizacao In mMapaAmortizacao
                    If (aMapaItem.Data.Year < Ano) Then
                        AmortizacaoAcumulada = AmortizacaoAcumulada + aMapaItem.ValorAmortizacao
                    End If
                Next

                Dim mAbate As I_InventarioAbate = If(ColAbate.Find(Function(x) x.Fk_Inventario = _pk_Inventario), New I_InventarioAbate)
                If (mAbate.DataHasValue) Then
                    If (mAbate.Data.Year <= Ano) Then Continue For 'RULE-03
                End If

                Dim mClassificacao As I_ClassificacaoInventario = ColClassificacao.Find(Function(x) x.Pk_ClassificacaoInventario = _fk_Classificacao)
                Dim mClasse As String = mClassificacao.Classificacao.Substring(0, 3)
                Dim mTipoBem As String = mClassificacao.Classificacao.Substring(3, 2)
                Dim mbem As String = mClassificacao.Classificacao.Substring(5)

                Dim mActividade As String = ""

                Dim oActividade As I_Actividade = ColActividades.Find(Function(x) x.Pk_Actividades = _fk_Actividade)
                If (oActividade IsNot Nothing) Then mActividade = oActividade.Actividade


                Dim mAquisicao As I_InventarioAquisicao = If(ColAquisicao.Find(Function(x) x.Fk_Inventario = _pk_Inventario), New I_InventarioAquisicao)
                Dim mCodAquisicao As I_CodAquisicao = If(ColCodAquisicao.Find(Function(x) x.Pk_CodAquisicao = mAquisicao.Fk_CodAquisicao), New I_CodAquisicao)

                Dim mAlteracao As List(Of I_InventarioAlteracao) = ColAlteracao.FindAll(Function(x) x.Fk_Inventario = _pk_Inventario)
                Dim ultimoItem As I_CodAlteracao = Nothing

                Dim ultimaAlteracao As I_InventarioAlteracao = DaUltimaLinhaAlteracaoDoInventario(_pk_Inventario)
                If (ultimaAlteracao IsNot Nothing) Then ultimoItem = New I_CodAlteracao(ultimaAlteracao.Fk_CodAlteracao)

                Dim ValorDasAlteracoesDiminuicoes As Double = 0

                For Each aLinha As I_InventarioAlteracao In mAlteracao
                    ' Loads code record "3" on every pass and keeps only rows carrying its key,
                    ' the complement of the test in the increases sheet.
                    If (aLinha.Fk_CodAlteracao = New I_CodAlteracao("3").Pk_CodAlteracao) Then
                        ValorDasAlteracoesDiminuicoes += aLinha.ValorAlteracao
                    End If
                Next

                ' Zero or positive sums are skipped. For example, -150 on an acquisition of 1000
                ' gives an updated value of 850.
                If (ValorDasAlteracoesDiminuicoes >= 0) Then Continue For

                Dim ValorPatrimonialActualizado As Double = 0
                ValorPatrimonialActualizado = mAquisicao.Valor + ValorDasAlteracoesDiminuicoes
                Dim ValortotalDaAmortizacao As Double = ValorAmortizacao + AmortizacaoAcumulada
                Dim ValorPatrimonialLiquidoTotal As Double = ValorPatrimonialActualizado - ValortotalDaAmortizacao

                dt.Rows.Add(mActividade, mClasse, mTipoBem, mbem, mInventario.NumInventario, mClassificacao.Designacao, mInventario.Data.Month & "-" & mInventario.Data.Year, mCodAquisicao.Codigo, _
                            mAquisicao.Valor, ultimoItem.Codigo, ValorDasAlteracoesDiminuicoes, ValorPatrimonialActualizado, mClassificacao.VidaUtil, AmortizacaoAcumulada, _
                            mItemDoMapaMov.Taxa, ValorAmortizacao, ValortotalDaAmortizacao, ValorPatrimonialLiquidoTotal)


            End If


        Next


        Return dt
    End Function

    ''' <summary>
    ''' Builds map F004: one row per asset with a depreciation entry for Ano and no write-off by
    ''' Ano. The row shows opening gross and net values, increases split by alteration key,
    ''' decreases, closing values and their change. Alterations are summed over all years of the
    ''' asset, not only Ano.
    ''' </summary>
    Public Function ImprimirMapaF004(Ano As Integer) As DataTable


        Dim ColInventario As I_InventarioCollection = New I_InventarioCollection().Load

        Dim ColAquisicao As List(Of I_InventarioAquisicao) = (New I_InventarioAquisicaoCollection()).Load().GetList()
        Dim ColAlteracao As List(Of I_InventarioAlteracao) = (New I_InventarioAlteracaoCollection()).Load().GetList()
        Dim ColAbate As List(Of I_InventarioAbate) = (New I_InventarioAbateCollection()).Load().GetList()
        Dim ColSetIDs As IEnumerable(Of Integer) = Lists.Distinct(ColInventario, I_Inventario.Columns.Fk_ClassificacaoInventario)
        Dim ColClassificacao As List(Of I_ClassificacaoInventario) = DB.Select().From(I_ClassificacaoInventario.Schema).Where(I_ClassificacaoInventario.Columns.Pk_ClassificacaoInventario).In(ColSetIDs).ExecuteAsCollection(Of I_ClassificacaoInventarioCollection).GetList()
        Dim ColActividades As List(Of I_Actividade) = (New I_ActividadeCollection()).Load().GetList()
        Dim ColCodAquisicao As List(Of I_CodAquisicao) = (New I_CodAquisicaoCollection()).Load().GetList()
        Dim ColCodAlteracao As List(Of I_CodAlteracao) = (New I_CodAlteracaoCollection()).Load().GetList()


        Dim ColCodAbate As List(Of I_CodAbate) = (New I_CodAbateCollection()).Load().GetList()


        Dim dt As New DataTable()

        dt.Columns.Add("CodigoClasse", GetType(String))
        dt.Columns.Add("CodigoTipoBem", GetType(String))
        dt.Columns.Add("CodigoBem", GetType(String))
        dt.Columns.Add("DescricaoBem", GetType(String))
        dt.Columns.Add("PatrimonioInicialBruto", GetType(Double))
        dt.Columns.Add("PatrimonioInicialLiquido", GetType(Double))
        dt.Columns.Add("Acrescimos_Aquisicoes", GetType(Double))
        dt.Columns.Add("Acrescimos_Reavaliacoes", GetType(Double))
        dt.Columns.Add("Acrescimos_ReparacoesBeneficacoes", GetType(Double))
        dt.Columns.Add("Acrescimos_Total", GetType(Double))
        dt.Columns.Add("Diminuicoes_Abates", GetType(Double))
        dt.Columns.Add("Diminuicoes_Desvalorizacoes", GetType(Double))
        dt.Columns.Add("Amortizacoes_DoExercicio", GetType(Double))
        dt.Columns.Add("Amortizacoes_Acumuladas", GetType(Double))
        dt.Columns.Add("Diminuicoes_Total", GetType(Double))
        dt.Columns.Add("PatrimonioFinalBruto", GetType(Double))
        dt.Columns.Add("PatrimonioFinalLiquido", GetType(Double))
        dt.Columns.Add("ValorizacaoPatrimonialBruto", GetType(Double))
        dt.Columns.Add("ValorizacaoPatrimonialLiquido", GetType(Double))
        dt.AcceptChanges()

        For Each mInventario As I_Inventario In ColInventario


            If (mInventario.Data.Year <= Ano) Then   'RULE-03

                Dim _pk_Inventario As Integer = mInventario.Pk_Inventario
                Dim _fk_Classificacao As Integer = mInventario.Fk_ClassificacaoInventario
                Dim _fk_Actividade As Integer = mInventario.Fk_Actividade

                Dim mMapaAmortizacao As List(Of Dto.DTOAmortizacao) = GeraAmortizacao(_pk_Inventario)

                ' The same schedule gate as map F003. Assets with no schedule or no entry in Ano
                ' add no row.
                If (mMapaAmortizacao Is Nothing) Then Continue For

                Dim mItemDoMapaMov As Dto.DTOAmortizacao = mMapaAmortizacao.Find(Function(x) x.Data.Year = Ano)

                If (mItemDoMapaMov Is Nothing) Then Continue For

                Dim AmortizacaoAcumulada As Double = 0
                Dim ValorAmortizacao As Double = mItemDoMapaMov.ValorAmortizacao

                If (mItemDoMapaMov.ValorAmortizacao = 0) Then
                    ValorAmortizacao = (mItemDoMapaMov.ValorBruto * mItemDoMapaMov.Taxa) / 100
                End If

                For Each aMapaItem As Dto.DTOAmortizacao In mMapaAmortizacao
                    ' As in the F003 maps, the entries before Ano.
                    If (aMapaItem.Data.Year < Ano) Then
                        ' The earlier-year depreciation is used as the accumulated amount for both
                        ' the opening and the closing net value.
                        AmortizacaoAcumulada = AmortizacaoAcumulada + aMapaItem.ValorAmortizacao
                    End If
                Next


                Dim mClassificacao As I_ClassificacaoInventario = ColClassificacao.Find(Function(x) x.Pk_ClassificacaoInventario = _fk_Classificacao)
                Dim mClasse As String = mClassificacao.Classificacao.Substring(0, 3)
                Dim mTipoBem As String = mClassificacao.Classificacao.Substring(3, 2)
                Dim mbem As String = mClassificacao.Classificacao.Substring(5)

                Dim mActividade As String = ""

                Dim oActividade As I_Actividade = ColActividades.Find(Function(x) x.Pk_Actividades = _fk_Actividade)
                If (oActividade IsNot Nothing) Then mActividade = oActividade.Actividade


                Dim mAquisicaoItemdoInventario As I_InventarioAquisicao = If(ColAquisicao.Find(Function(x) x.Fk_Inventario = _pk_Inventario), New I_InventarioAquisicao)
                Dim mCodAquisicao As I_CodAquisicao = ColCodAquisicao.Find(Function(x) x.Pk_CodAquisicao = mAquisicaoItemdoInventario.Fk_CodAquisicao)

                Dim mAlteracao As List(Of I_InventarioAlteracao) = ColAlteracao.FindAll(Function(x) x.Fk_Inventario = _pk_Inventario)

                Dim mAbateDoItemdoInventario As I_InventarioAbate = If(ColAbate.Find(Function(x) x.Fk_Inventario = _pk_Inventario), New I_InventarioAbate)

                ' An empty write-off record with no date passes this test, so its Receita is still
                ' used in the sums below.
                If (mAbateDoItemdoInventario.DataHasValue) Then
                    If (mAbateDoItemdoInventario.Data.Year <= Ano) Then Continue For 'RULE-03
                End If

                Dim Acrescimos_Aquisicoes As Double = 0
                Dim Acrescimos_Reavaliacoes As Double = 0
                Dim Acrescimos_ReparacoesBeneficacoes As Double = 0

                Dim TotalAcrescimos As Double = 0


                ' TotalAcrescimos counts every alteration whatever its code. The keyed sums below
                ' use the raw keys 5, 2 and 3 directly, unlike the F003 maps, which load code
                ' record "3" to get its key. Rows with any other key count only in the total.
                For Each aLinha As I_InventarioAlteracao In mAlteracao
                    TotalAcrescimos += aLinha.ValorAlteracao

                    Select Case aLinha.Fk_CodAlteracao
                        Case 5 'Aquisicao
                            Acrescimos_Aquisicoes += aLinha.ValorAlteracao

                        Case 2 'Reavaliacao
                            Acrescimos_Reavaliacoes += aLinha.ValorAlteracao

                        Case 3 'Repar/Ben
                            Acrescimos_ReparacoesBeneficacoes += aLinha.ValorAlteracao


                    End Select

                Next

                ' Opening gross value is the acquisition plus all alterations. For example, 1000
                ' plus 300 gives 1300, and with 240 of earlier depreciation the opening net value
                ' is 1060.
                Dim TotalPatrimonioinicialBruto As Double = TotalAcrescimos + mAquisicaoItemdoInventario.Valor ' (Compra + Cedencia + Doacao + Producao)
                Dim totalpatrimonioinicialLiquido As Double = TotalPatrimonioinicialBruto - AmortizacaoAcumulada 'patrimonio-amortizacao acumulada inicial

                Dim TotalAcrescimosfinal As Double = Acrescimos_Aquisicoes + Acrescimos_Reavaliacoes
                ' Decreases combine the year's depreciation, the key-3 sum and the write-off
                ' receipt. For example, 120 + 50 + 0 gives 170.
                Dim Diminuicoes_Desvalorizacoes As Double = ValorAmortizacao + Acrescimos_ReparacoesBeneficacoes + mAbateDoItemdoInventario.Receita

                ' Closing gross value adds the key-5 and key-2 sums and subtracts the receipt and
                ' the key-3 sum. For example, 1300 + 200 - 0 - 50 gives 1450.
                Dim totalpatrimonioinicialBruto_Final As Double = TotalPatrimonioinicialBruto + TotalAcrescimosfinal - mAbateDoItemdoInventario.Receita - Acrescimos_ReparacoesBeneficacoes
                Dim totalpatrimonioinicialLiquido_Final As Double = totalpatrimonioinicialBruto_Final - AmortizacaoAcumulada

                ' Both net values subtract the same accumulated amount, so the net change always
                ' equals the gross change. In the example, both are 1450 - 1300 = 150.
                Dim totalValorizacao_Bruto As Double = totalpatrimonioinicialBruto_Final - TotalPatrimonioinicialBruto
                Dim totalValorizacao_Liquido As Double = totalpatrimonioinicialLiquido_Final - totalpatrimonioinicialLiquido

                ' Values are placed by position, not by name. The acquisition value fills
                ' Acrescimos_Aquisicoes, the key-5 sum Acrescimos_Reavaliacoes and the key-2 sum
                ' Acrescimos_ReparacoesBeneficacoes. The key-3 sum fills
                ' Diminuicoes_Desvalorizacoes, and the combined decreases fill Diminuicoes_Total.
                ' Keep this order in step with the column list when changing either.
                dt.Rows.Add(mClasse, mTipoBem, mbem, mClassificacao.Designacao, TotalPatrimonioinicialBruto, totalpatrimonioinicialLiquido, _
                                        mAquisicaoItemdoInventario.Valor, Acrescimos_Aquisicoes, Acrescimos_Reavaliacoes, _
                                        TotalAcrescimosfinal, mAbateDoItemdoInventario.Receita, Acrescimos_ReparacoesBeneficacoes, _
                                        ValorAmortizacao, AmortizacaoAcumulada, Diminuicoes_Desvalorizacoes, totalpatrimonioinicialBruto_Final, _
                                        totalpatrimonioinicialLiquido_Final, (totalValorizacao_Bruto), (totalValorizacao_Liquido))

            End If




        Next

        Return dt
    End Function

    ''' <summary>
    ''' Returns the asset's alteration rows dated in year Ano as a raw DataTable, newest date first.
    ''' The table is empty when there are none. Grouping by every selected column keeps one group
    ''' per row, so MAX(Data) is that row's own date. Callers read columns by position, so the
    ''' SELECT order must not change.
    ''' </summary>
    Private Function DaUtilmaAlteracaoDoAno(Pk_inventario As Integer, Ano As Integer) As DataTable
        Dim StrSql As String = "SELECT Pk_InventarioAlteracao, Fk_Inventario, Fk_CodAlteracao, MAX(Data) as Data, ValorAlteracao, VidaUtil, TaxaAmortisacao, CreatedOn, ModifiedOn, CreatedBy, ModifiedBy "
        StrSql += "FROM I_InventarioAlteracao "
        StrSql += "WHERE(Year(Data) = " & Ano & ") AND FK_Inventario = " & Pk_inventario & " "
        StrSql += "GROUP BY  Pk_InventarioAlteracao, Fk_Inventario, Fk_CodAlteracao, Data, ValorAlteracao, VidaUtil, TaxaAmortisacao, CreatedOn, ModifiedOn, CreatedBy, ModifiedBy "
        StrSql += "ORDER BY Data Desc"
        ' Runs on the connection string of the "Inventario" data provider and returns the first
        ' table of the resulting DataSet.
        Return UtilService.GetDataSet(DataService.GetInstance("Inventario").DefaultConnectionString, StrSql).Tables(0)
    End Function
    ''' <summary>
    ''' Rebuilds the asset's depreciation schedule as one entry per year, dated 31 December, from
    ''' the acquisition year up to the year before the current date. It stops early when the net
    ''' value reaches zero or a write-off year is reached. Returns Nothing for a zero gross value
    ''' and an empty list when no full year has passed yet.
    ''' </summary>
    Private Function GeraAmortizacao(Pk_Inventario As Integer) As List(Of Dto.DTOAmortizacao)


        Dim mInventario As I_AmortizacaoInventario = (New AmortizacaoService()).CarregaAmortizacaoDoInventario(Pk_Inventario)
        Dim mAbate As I_InventarioAbate = (New AmortizacaoService()).CarregaAbateDoInventario(Pk_Inventario)
        Dim mCodAqui As New I_CodAquisicao(mInventario.Fk_CodAquisicao)


        If (mInventario.ValorBruto = 0) Then Return Nothing

        Dim MapaFinal As New List(Of Dto.DTOAmortizacao)

        'Agrupa Alterações por Ano
        Dim AlteracoesAgrupadas As New Dictionary(Of Integer, List(Of I_InventarioAlteracao))
        ' Alterations are grouped by calendar year, so several changes in one year are applied
        ' together in that year's step.
        Dim ColAlteracoes As I_InventarioAlteracaoCollection = (New InventarioService()).CarregaInventarioAlteracao(Pk_Inventario)
        For Each mAlteracao As I_InventarioAlteracao In ColAlteracoes
            If (AlteracoesAgrupadas.ContainsKey(mAlteracao.Data.Year)) Then
                AlteracoesAgrupadas(mAlteracao.Data.Year).Add(mAlteracao)
            Else
                Dim lstAlteracao As New List(Of I_InventarioAlteracao)
                lstAlteracao.Add(mAlteracao)
                AlteracoesAgrupadas.Add(mAlteracao.Data.Year, lstAlteracao)
            End If
        Next

        'Calcula nr de Anos em que o Bem foi amortizado,
        Dim NrAnosAmortizados As Integer = 0
        ' Counts the years from the acquisition year to the year before now. For example, an asset
        ' dated three years ago gets at most three entries; one dated this year gets none.
        For iAno As Integer = mInventario.Data.Year To Now.Date.Year - 1
            NrAnosAmortizados += 1
        Next


        'Calcula Amortizacao Ano 1
        Dim AmortizacaoAno As Double = Math.Round(mInventario.Taxa * mInventario.ValorBruto / 100, 2)
        ' The first-year amount is gross value times rate over 100, rounded to cents. For example,
        ' 1000 at 25 gives 250. It also seeds the running sum that later years without alterations
        ' add to.
        Dim AmortizacaoAnosAnteriores As Double = AmortizacaoAno
        Dim ValorLiquido = mInventario.ValorBruto
        Dim Taxa As Double = mInventario.Taxa
        Dim AmortizacaoAcumulada As Double = 0

        For iIndex As Integer = 0 To NrAnosAmortizados - 1
            ' The net value left before this year's step. A negative value ends the schedule with
            ' no entry for this year.
            Dim ValorLiquidoCalcula As Double = Math.Round((ValorLiquido - AmortizacaoAnosAnteriores), 2)
            If (ValorLiquidoCalcula < 0) Then Exit For

            ' A write-off dated in the year being processed ends the schedule with a zero-valued
            ' "Abate" entry dated on the write-off date, carrying the write-off code.
            If (mAbate.Data.Year = mInventario.Data.Year + iIndex) Then
                MapaFinal.Add(New Dto.DTOAmortizacao(mAbate.Data, "Abate", New I_CodAbate(mAbate.Fk_CodAbate).Codigo, 0, 0, 0, 0, 0))
                Exit For
            End If


            If iIndex = 0 Then
                'Calcula Amortizacao Ano Anterior
                Dim _ValorLiquidoCalculo As Double = ValorLiquidoCalcula
                Dim _AmortizacaoAno As Double = AmortizacaoAno
                Dim _ValorLiquido = mInventario.ValorBruto
                ' Alterations in the acquisition year are added to the gross value, and their last
                ' row's rate replaces the base rate. The year's amount is then recomputed on the
                ' new base, and the running sum restarts from it.
                If AlteracoesAgrupadas.ContainsKey(mInventario.Data.Year + iIndex) Then
                    Dim _alteracoes As List(Of I_InventarioAlteracao) = AlteracoesAgrupadas(mInventario.Data.Year + iIndex)

                    AmortizacaoAnosAnteriores = 0
                    For Each mAlteracao As I_InventarioAlteracao In _alteracoes
                        _ValorLiquido += mAlteracao.ValorAlteracao
                        Taxa = mAlteracao.TaxaAmortisacao
                    Next
                    ValorLiquido = _ValorLiquido
                    _AmortizacaoAno = Math.Round(Taxa * ValorLiquido / 100, 2)
                    AmortizacaoAnosAnteriores = AmortizacaoAnosAnteriores + _AmortizacaoAno
                    _ValorLiquidoCalculo = ValorLiquido - AmortizacaoAnosAnteriores

                    ' When less than one year's amount would remain, the remainder is added to
                    ' this year and the net value is set to 0. For example, 1000 at 30 runs 300,
                    ' 300, then 400, which closes the schedule one year early instead of leaving
                    ' 100.
                    If (_ValorLiquidoCalculo < _AmortizacaoAno) Then
                        _AmortizacaoAno = _AmortizacaoAno + _ValorLiquidoCalculo
                        _ValorLiquidoCalculo = 0
                    End If

                End If
                MapaFinal.Add(New Dto.DTOAmortizacao(New Date(mInventario.Data.Year, 12, 31), "", "", 0, 0, Taxa, _AmortizacaoAno, _ValorLiquidoCalculo))

                ' Despite the name, this holds the base that the next year's alterations are added
                ' to: the net value left after each year.
                AmortizacaoAcumulada = _ValorLiquidoCalculo
                ' A non-zero net value goes on to the next year; a zero net value ends the
                ' schedule.
                If _ValorLiquidoCalculo <> 0 Then

                Else
                    Exit For
                End If
            Else

                'Calcula Amortizacao Restantes
                Dim _ValorLiquidoCalculo As Double = ValorLiquidoCalcula
                ' Later years use one of two bases. In a year with alterations, the new base is
                ' the previous year's net value plus the year's alteration total, at the last
                ' alteration's rate, and the running sum restarts. In a year without alterations,
                ' the same rate applies again to the last base.
                Dim _AmortizacaoAno As Double = AmortizacaoAno
                Dim ValorLiquidoRestante As Double = 0
                If AlteracoesAgrupadas.ContainsKey(mInventario.Data.Year + iIndex) Then
                    Dim _alteracoes As List(Of I_InventarioAlteracao) = AlteracoesAgrupadas(mInventario.Data.Year + iIndex)

                    AmortizacaoAnosAnteriores = 0
                    For Each mAlteracao As I_InventarioAlteracao In _alteracoes
                        ValorLiquidoRestante += mAlteracao.ValorAlteracao
                        Taxa = mAlteracao.TaxaAmortisacao
                    Next

                    ' For example, a net value of 500 carried from last year plus alterations of
                    ' 200 gives a base of 700. At 20 this yields an amount of 140 and a net value
                    ' of 560.
                    ValorLiquido = AmortizacaoAcumulada + ValorLiquidoRestante
                    _AmortizacaoAno = Math.Round(Taxa * ValorLiquido / 100, 2)
                    AmortizacaoAnosAnteriores = AmortizacaoAnosAnteriores + _AmortizacaoAno

                    _ValorLiquidoCalculo = ValorLiquido - AmortizacaoAnosAnteriores

                    If (_ValorLiquidoCalculo < _AmortizacaoAno) Then
                        _AmortizacaoAno = _AmortizacaoAno + _ValorLiquidoCalculo
                        _ValorLiquidoCalculo = 0
                    End If
                Else
                    'Caso nao existam alteracoes valor compra fica fixo do restante ou vidautil ficou igual e assim
                    _AmortizacaoAno = Math.Round(Taxa * ValorLiquido / 100, 2)
                    ' This is straight-line depreciation on the base: the running sum grows by one
                    ' year's amount each year. For example, 1000 at 25 leaves 750, 500, 250 and
                    ' then 0.
                    AmortizacaoAnosAnteriores = AmortizacaoAnosAnteriores + _AmortizacaoAno
                    _ValorLiquidoCalculo = ValorLiquido - AmortizacaoAnosAnteriores
                    If (_ValorLiquidoCalculo < _AmortizacaoAno) Then
                        _AmortizacaoAno = _AmortizacaoAno + _ValorLiquidoCalculo
                        _ValorLiquidoCalculo = 0
                    End If
                End If
                ' The year's entry records the rate in force, the amount and the remaining net
                ' value. The net value is carried forward as the base for any alterations in a
                ' later year.
                MapaFinal.Add(New Dto.DTOAmortizacao(New Date(mInventario.Data.Year + iIndex, 12, 31), "", "", 0, 0, Taxa, _AmortizacaoAno, _ValorLiquidoCalculo))
                AmortizacaoAcumulada = _ValorLiquidoCalculo
                ' A zero net value means the asset is fully depreciated, so no further entries are
                ' produced.
                If _ValorLiquidoCalculo = 0 Then
                    Exit For
                End If

            End If

        Next

        Return MapaFinal
    End Function
    ''' <summary>
    ''' Every selected column is also grouped, so each alteration row forms its own group and
    ''' MAX(Data) is taken per row; the newest Data comes first. Callers treat Nothing as an asset
    ''' with no alteration.
    ''' </summary>
    Private Function DaUltimaLinhaAlteracaoDoInventario(Pk_Inventario As Integer) As I_InventarioAlteracao
        ' ExecuteSingle maps the first row of this ordered result to an I_InventarioAlteracao.
        ' Rows that share the same latest date come back in whatever order the database returns
        ' them.
        Return DB.Select(New Aggregate(I_InventarioAlteracao.Pk_InventarioAlteracaoColumn, "Pk_InventarioAlteracao", AggregateFunction.GroupBy), _
                         New Aggregate(I_InventarioAlteracao.Fk_InventarioColumn, "Fk_Inventario", AggregateFunction.GroupBy), _
                         New Aggregate(I_InventarioAlteracao.Fk_CodAlteracaoColumn, "Fk_CodAlteracao", AggregateFunction.GroupBy), _
                         New Aggregate(I_InventarioAlteracao.DataColumn, "Data", AggregateFunction.GroupBy), _
                         New Aggregate(I_InventarioAlteracao.ValorAlteracaoColumn, "ValorAlteracao", AggregateFunction.GroupBy), _
                         New Aggregate(I_InventarioAlteracao.VidaUtilColumn, "VidaUtil", AggregateFunction.GroupBy), _
                         New Aggregate(I_InventarioAlteracao.TaxaAmortisacaoColumn, "TaxaAmortisacao", AggregateFunction.GroupBy), _
                         New Aggregate(I_InventarioAlteracao.DataColumn, AggregateFunction.Max)) _
                .From(I_InventarioAlteracao.Schema) _
                .Where(I_InventarioAlteracao.Columns.Fk_Inventario).IsEqualTo(Pk_Inventario) _
                .OrderDesc(I_InventarioAlteracao.Columns.Data) _
                .ExecuteSingle(Of I_InventarioAlteracao)()
    End Function

    ''' <summary>
    ''' Lists the distinct years of the inventory dates as Pk/Value pairs for a year selector. Each
    ''' year appears both as the integer Pk and as the string Value.
    ''' </summary>
    Public Function DaListaAnosLectivos() As DataTable

        Dim tablecodes As New DataTable()

        tablecodes.Columns.Add("Pk", GetType(Integer))
        tablecodes.Columns.Add("Value", GetType(String))
        tablecodes.AcceptChanges()

        ' DISTINCT YEAR(Data) gives one row per year present in the inventory table, in no
        ' guaranteed order; the sort below fixes the order.
        Dim dtAnos As DataTable = DB.Select("distinct year(Data) as anos").From(I_Inventario.Schema).ExecuteDataSet().Tables(0)
        For Each mRow As DataRow In dtAnos.Rows
            'nts a coluna Pk tem q ser numerica, e para o JQGrid ficar ordenado pela coluna pk as rows tem que ser inseridas Ordenadas por Pk.
            tablecodes.Rows.Add(DataRows.Try(Of Integer)(mRow, "anos", 0), DataRows.Try(Of String)(mRow, "anos", ""))

        Next
        ' Sorts by the numeric Pk and returns the result as a new table, so the years come out in
        ' ascending order.
        Return DataTables.Sort(tablecodes, "Pk").ToTable()

    End Function


End Class
End Namespace
