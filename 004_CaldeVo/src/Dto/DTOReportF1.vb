Namespace Dto
''' <summary>
''' The F001 record sheet of one asset, in the order ImpressoesService.ImprimirMapaF001 fills it.
''' VidaUtilAlteracao and TaxaAmortizacaoAlteracao come from the latest alteration; VidaUtil and
''' TaxaAmortizacao from the classification.
''' </summary>
Public Class DTOReportF1

    Public Property NomeEscola As String
    Public Property Designacao As String
    ''' <summary>
    ''' The classification code is split into parts: in the map tests "1130502" gives Classe "113",
    ''' TipoBem "05" and Bem "02".
    ''' </summary>
    Public Property Classe As String
    Public Property TipoBem As String
    Public Property Bem As String
    Public Property Actividade As Integer
    Public Property NumInventario As Integer
    Public Property Local As String
    ''' <summary>
    ''' Holds the acquisition code's designation, not the code itself: the map tests expect "Compra
    ''' teste" for the code "AQ".
    ''' </summary>
    Public Property CodAquisicao As String
    Public Property Fornecedor As String
    Public Property NumRequisicaoOficial As String
    Public Property DataAquisicao As String
    ''' <summary>
    ''' For an item classed at 5 years and 20%, these stay 5 and 20 even after an alteration records
    ''' other values for the item.
    ''' </summary>
    Public Property VidaUtil As Double
    Public Property TaxaAmortizacao As Double
    Public Property RefMarca As String
    Public Property Modelo As String
    Public Property Cor As String
    Public Property Comprimento As Double
    Public Property Largura As Double
    Public Property Altura As Double
    Public Property ValorContrato As Double
    Public Property NumeroRendas As Integer
    Public Property ValorRenda As Double
    Public Property DataInicio As String
    Public Property DataTermo As String
    Public Property ValorResidual As Double
    Public Property OpcaoCompra As String
    Public Property ClassificacaoEconomica As String
    Public Property ClassificacaoPatrimonial As String
    Public Property ClassificacaoFuncional As String
    ''' <summary>
    ''' Only the latest alteration by date is used: item A's June GR wins over its February AV.
    ''' </summary>
    Public Property CodigoAlteracao As String
    ''' <summary>
    ''' Item A's latest alteration is an increase of 400 recorded with 4 years, so ValorAlteracao is
    ''' 400 and VidaUtilAlteracao is 4.
    ''' </summary>
    Public Property ValorAlteracao As Double
    Public Property VidaUtilAlteracao As Double
    ''' <summary>
    ''' Month and year as text, without zero padding, such as "6-" followed by the year for a June
    ''' alteration.
    ''' </summary>
    Public Property DataAlteracao As String
    ''' <summary>
    ''' Gross value after all alterations: item A gives 1000 + 0 + 400 = 1400, and item B gives 500
    ''' - 100.4 = 399.6.
    ''' </summary>
    Public Property ValorActualizado As Double
    ''' <summary>
    ''' Like CodAquisicao, this holds the write-off code's designation: "Abate teste" for the code
    ''' "AB".
    ''' </summary>
    Public Property CodAbate As String
    ''' <summary>
    ''' The write-off receipt and its budget line: 50 and "R1" for item B.
    ''' </summary>
    Public Property Receita As Double
    Public Property ClassificacaoReceita As String
    ''' <summary>
    ''' Empty text when the item has no write-off, as for item A.
    ''' </summary>
    Public Property DataAbate As String
    Public Property Observacao As String
    ''' <summary>
    ''' Purchase value, read from acquisition rows of expense type 1: 1000 for item A.
    ''' </summary>
    Public Property Compra As Double
    Public Property Cedencia As Double
    Public Property Doacao As Double
    Public Property Producao As Double
    Public Property TaxaAmortizacaoAlteracao As Double
    Public Property Edificio As String
    Public Property Piso As String
    Public Property Sala As String
    Public Property NumFactura As String

    ''' <summary>
    ''' Positional constructor with 49 arguments in property order; many neighbours share a type, so
    ''' swapped arguments still compile, and the order must be kept when a field is added.
    ''' </summary>
    Public Sub New(NomeEscola As String, Designacao As String, Classe As String, TipoBem As String, _
                   Bem As String, Actividade As Integer, NumInventario As Integer, Local As String, _
                   CodAquisicao As String, Fornecedor As String, NumRequisicaoOficial As String, _
                   DataAquisicao As String, VidaUtil As Double, TaxaAmortizacao As Double, _
                   RefMarca As String, Modelo As String, Cor As String, Comprimento As Double, _
                   Largura As Double, Altura As Double, ValorContrato As Double, NumeroRendas As Integer, _
                   ValorRenda As Double, DataInicio As String, DataTermo As String, ValorResidual As Double, _
                   OpcaoCompra As String, ClassificacaoEconomica As String, _
                   ClassificacaoPatrimonial As String, ClassificacaoFuncional As String, _
                   CodigoAlteracao As String, ValorAlteracao As Double, VidaUtilAlteracao As Double, _
                   DataAlteracao As String, ValorActualizado As Double, CodAbate As String, _
                   Receita As Double, ClassificacaoReceita As String, DataAbate As String, _
                   Observacao As String, Compra As Double, Cedencia As Double, Doacao As Double, _
                   Producao As Double, TaxaAmortizacaoAlteracao As Double, Edificio As String, _
                   Piso As String, Sala As String, NumFactura As String)
        ' Me. is required because each parameter shadows the property of the same name; without it
        ' the line would assign the parameter to itself and leave the property unset.
        Me.NomeEscola = NomeEscola
        Me.Designacao = Designacao
        Me.Classe = Classe
        Me.TipoBem = TipoBem
        Me.Bem = Bem
        Me.Actividade = Actividade
        Me.NumInventario = NumInventario
        Me.Local = Local
        Me.CodAquisicao = CodAquisicao
        Me.Fornecedor = Fornecedor
        Me.NumRequisicaoOficial = NumRequisicaoOficial
        Me.DataAquisicao = DataAquisicao
        Me.VidaUtil = VidaUtil
        Me.TaxaAmortizacao = TaxaAmortizacao
        Me.RefMarca = RefMarca
        Me.Modelo = Modelo
        Me.Cor = Cor
        Me.Comprimento = Comprimento
        Me.Largura = Largura
        Me.Altura = Altura
        Me.ValorContrato = ValorContrato
        Me.NumeroRendas = NumeroRendas
        Me.ValorRenda = ValorRenda
        Me.DataInicio = DataInicio
        Me.DataTermo = DataTermo
        Me.ValorResidual = ValorResidual
        Me.OpcaoCompra = OpcaoCompra
        Me.ClassificacaoEconomica = ClassificacaoEconomica
        Me.ClassificacaoPatrimonial = ClassificacaoPatrimonial
        Me.ClassificacaoFuncional = ClassificacaoFuncional
        Me.CodigoAlteracao = CodigoAlteracao
        Me.ValorAlteracao = ValorAlteracao
        Me.VidaUtilAlteracao = VidaUtilAlteracao
        Me.DataAlteracao = DataAlteracao
        Me.ValorActualizado = ValorActualizado
        Me.CodAbate = CodAbate
        Me.Receita = Receita
        Me.ClassificacaoReceita = ClassificacaoReceita
        Me.DataAbate = DataAbate
        Me.Observacao = Observacao
        Me.Compra = Compra
        Me.Cedencia = Cedencia
        Me.Doacao = Doacao
        Me.Producao = Producao
        Me.TaxaAmortizacaoAlteracao = TaxaAmortizacaoAlteracao
        Me.Edificio = Edificio
        Me.Piso = Piso
        Me.Sala = Sala
        Me.NumFactura = NumFactura
    End Sub

End Class
End Namespace
