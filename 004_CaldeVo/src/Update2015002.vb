' Finds each inventory item in the Inventario database that has no amortization record and creates
' one for it, using the useful life and rate of the item's classification. ChildRun calls
' VerificaAssociaInventarioAmortizacao. That method loads two lookups: classifications by key, and
' existing amortizations by item. It also loads the list of items that lack an amortization. It
' then passes each item, with its classification's values, to VerificaAmortizacaoInventario. Both
' lookups are read once before the loop, so records saved during the run are not added to them.
Imports MilaLia.Core
Imports MilaLia.Core.SQL
Imports MilaLia.Core.Extensions.Data
Imports MilaLia.Core.Extensions.Collections

Friend Class Update2015002
    Inherits CIBEHelper
    Implements IUpdateBD

    Public ReadOnly Property Database As [Shared].BdItem Implements IUpdateBD.Database
        Get
            Return [Shared].BdItem.Inventario
        End Get
    End Property

    Public Overrides Function Version() As String
        Return "2015.002"
    End Function

    Public ReadOnly Property CreatedOn As System.DateTime Implements IUpdateBD.CreatedOn
        Get
            Return New DateTime(2015, 4, 10, 18, 10, 0)
        End Get
    End Property

    Public Sub Run(pkEscola As Integer) Implements IUpdateBD.Run
        MotherRun(pkEscola)
    End Sub

    Public Overrides Sub ChildRun(pkEscola As Integer)
        VerificaAssociaInventarioAmortizacao()
    End Sub

    ''' <summary>
    ''' Maps each classification key to a tuple of (key, VidaUtil, TaxaAmortizacao), reading null
    ''' columns as 0; Dictionary.Add throws if two rows give the same key.
    ''' </summary>
    Public Function DevDcClassificacao() As Dictionary(Of Integer, Tuple(Of Integer, Integer, Double))
        Dim dc As New Dictionary(Of Integer, Tuple(Of Integer, Integer, Double))


        Dim sql As String = "SELECT VidaUtil,TaxaAmortizacao,Pk_ClassificacaoInventario FROM I_ClassificacaoInventario"
        Dim dt As DataTable = Q(MilaLia.Core.Shared.BdItem.Inventario, sql, EmptyParam)
        For Each dr As DataRow In dt.Rows
            Dim VidaUtil As Integer = dr.Try("VidaUtil", 0)
            Dim TaxaAmortizacao As Double = dr.Try("TaxaAmortizacao", 0.0)
            Dim Pk As Integer = dr.Try("Pk_ClassificacaoInventario", 0)
            dc.Add(Pk, New Tuple(Of Integer, Integer, Double)(Pk, VidaUtil, TaxaAmortizacao))
        Next

        Return dc
    End Function

    ''' <summary>
    ''' Maps each inventory key to the first amortization key read for it. Rows whose Fk_Iventario
    ''' is null or 0 are skipped, and later rows for the same item are ignored, so an item with
    ''' amortizations 5 and 9 maps to whichever the query returned first.
    ''' </summary>
    Public Function DevDcIdsInvAmortizacoes() As System.Collections.Generic.Dictionary(Of Integer, Integer)
        Dim dc As New Dictionary(Of Integer, Integer)
        Dim sql As String = "SELECT Pk_AmortizacaoInventario,Fk_Iventario FROM I_AmortizacaoInventario"
        Dim dt As DataTable = Q(MilaLia.Core.Shared.BdItem.Inventario, sql, EmptyParam)
        For Each dr As DataRow In dt.Rows

            Dim Pk As Integer = dr.Try("Pk_AmortizacaoInventario", 0)
            Dim Fk As Integer = dr.Try("Fk_Iventario", 0)
            If Fk <> 0 AndAlso Not dc.ContainsKey(Fk) Then
                dc.Add(Fk, Pk)
            End If
        Next
        Return dc
    End Function

    ''' <summary>
    ''' Saves an amortization of type "Aquisição" dated at the given date only when the lookup has
    ''' no entry for the item; the lookup is read here but not changed.
    ''' </summary>
    Public Sub VerificaAmortizacaoInventario(Pk_Inventario As Integer, Data As Date, Fk_ClassificacaoInventario As Integer, VidaUtil As Integer, TaxaAmortizacao As Double, DcIdsAmort As Dictionary(Of Integer, Integer))
        If Not DcIdsAmort.ContainsKey(Pk_Inventario) Then
            'amortização inexistente criada
            Dim amort As New DAL.I_AmortizacaoInventario
            With amort
                .Fk_Iventario = Pk_Inventario
                .Data = Data
                .Tipo = "Aquisição"
                .VidaUtil = VidaUtil
                .Taxa = TaxaAmortizacao
                .Save()
            End With

        End If
    End Sub
    ''' <summary>
    ''' The LEFT OUTER JOIN with IS NULL keeps only items with no matching amortization row, so
    ''' FkInv is null in every result row and reads as 0, and the FkInvAmort = 0 test admits each
    ''' row. A null acquisition date falls back to the fixed default date built before the loop.
    ''' </summary>
    Public Function DevListaInventarioSemAmortizacao() As List(Of Dto.DTOInventario)
        Dim ls As New List(Of Dto.DTOInventario)

        Dim sql As String = "Select I_Inventario.Pk_Inventario AS PkInv,"
        sql &= " I_Inventario.Fk_ClassificacaoInventario,"
        sql &= " I_Inventario.Data AS DataAq,"
        sql &= " I_AmortizacaoInventario.Fk_Iventario AS FkInv "
        sql &= " From I_Inventario"
        sql &= " Left Outer Join I_AmortizacaoInventario on I_AmortizacaoInventario.Fk_Iventario=I_Inventario.Pk_Inventario"
        sql &= " WHERE I_AmortizacaoInventario.Fk_Iventario IS NULL"

        Dim dt As DataTable = Q(MilaLia.Core.Shared.BdItem.Inventario, sql, EmptyParam)
        Dim DataAmortPorOmissao As New DateTime(1900, 1, 1)
        For Each dr As DataRow In dt.Rows

            Dim FkInvAmort As Integer = dr.Try("FkInv", 0)
            Dim PkInv As Integer = dr.Try("PkInv", 0)
            Dim DataAmort As Date = dr.Try("DataAq", DataAmortPorOmissao)
            Dim Fk_ClassificaoInventario As Integer = dr.Try("Fk_ClassificacaoInventario", 0)
            Dim Inv As New Dto.DTOInventario
            Inv.Pk_Inventario = PkInv
            Inv.Data = DataAmort
            Inv.Fk_ClassificacaoInventario = Fk_ClassificaoInventario

            If FkInvAmort = 0 Then
                ls.Add(Inv)
            End If
        Next

        Return ls
    End Function

    Public Sub VerificaAssociaInventarioAmortizacao()
        'chega,exporta todos os invVersavel sem associaçãom cria amortivel por omissão e associao
        Dim DcClasificacoes As Dictionary(Of Integer, Tuple(Of Integer, Integer, Double)) = DevDcClassificacao()
        Dim DcIdsInvAmortizacoes As Dictionary(Of Integer, Integer) = DevDcIdsInvAmortizacoes()
        Dim lsInvSemAmort As List(Of Dto.DTOInventario) = DevListaInventarioSemAmortizacao()
        For Each Inv In lsInvSemAmort
            ' A key missing from the lookup yields Nothing and leaves VidaUtil and TaxaAmortizacao
            ' at 0. Example: key 7 stored with VidaUtil 10 and rate 10.0 passes those values on,
            ' while an unknown key passes 0 and 0.0.
            Dim rec As Tuple(Of Integer, Integer, Double) = DcClasificacoes.Try(Inv.Fk_ClassificacaoInventario, Nothing)
            Dim VidaUtil As Integer = 0
            Dim TaxaAmortizacao As Double = 0.0
            If rec IsNot Nothing Then
                VidaUtil = rec.Item2
                TaxaAmortizacao = rec.Item3
            End If
            VerificaAmortizacaoInventario(Inv.Pk_Inventario, Inv.Data, Inv.Fk_ClassificacaoInventario, VidaUtil, TaxaAmortizacao, DcIdsInvAmortizacoes)
        Next
    End Sub

End Class
