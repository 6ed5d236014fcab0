Namespace Dto
''' <summary>
''' One depreciation entry for an asset: gross value, useful life, rate, amount depreciated and net
''' value.
''' </summary>
Public Class DTOAmortizacao

    Private _Data As Date
    Private _Tipo As String
    Private _Codigo As String
    Private _Vida As Integer
    Private _Taxa As Double
    Private _ValorAmortizacao As Double
    Private _ValorLiquido As Double
    Private _ValorBruto As Double
    Private _IdInventario As Integer
    Private _Fk_CodigoAquisicao As Integer
    Private _Pk_amortizacao As Integer

    ''' <summary>
    ''' Every property here only reads or writes its backing field, with no checks, so negative
    ''' lives, rates or amounts are stored exactly as given.
    ''' </summary>
    Public Property IdInventario As Integer
        Get
            Return _IdInventario
        End Get
        Set(value As Integer)
            _IdInventario = value
        End Set
    End Property

    Public Property Fk_CodigoAquisicao As Integer
        Get
            Return _Fk_CodigoAquisicao
        End Get
        Set(value As Integer)
            _Fk_CodigoAquisicao = value
        End Set
    End Property

    Public Property Pk_amortizacao As Integer
        Get
            Return _Pk_amortizacao
        End Get
        Set(value As Integer)
            _Pk_amortizacao = value
        End Set
    End Property
    ''' <summary>
    ''' ValorBruto, ValorAmortizacao and ValorLiquido are stored independently: nothing in this
    ''' class derives one from the others, so callers must pass values that agree.
    ''' </summary>
    Public Property ValorBruto As Double
        Get
            Return _ValorBruto
        End Get
        Set(value As Double)
            _ValorBruto = value
        End Set
    End Property
    Public Property Data As Date
        Get
            Return _Data
        End Get
        Set(value As Date)
            _Data = value
        End Set
    End Property
    Public Property Tipo As String
        Get
            Return _Tipo
        End Get
        Set(value As String)
            _Tipo = value
        End Set
    End Property
    Public Property Codigo As String
        Get
            Return _Codigo
        End Get
        Set(value As String)
            _Codigo = value
        End Set
    End Property
    Public Property Vida As Integer
        Get
            Return _Vida
        End Get
        Set(value As Integer)
            _Vida = value
        End Set
    End Property
    Public Property Taxa As Double
        Get
            Return _Taxa
        End Get
        Set(value As Double)
            _Taxa = value
        End Set
    End Property
    Public Property ValorAmortizacao As Double
        Get
            Return _ValorAmortizacao
        End Get
        Set(value As Double)
            _ValorAmortizacao = value
        End Set
    End Property
    Public Property ValorLiquido As Double
        Get
            Return _ValorLiquido
        End Get
        Set(value As Double)
            _ValorLiquido = value
        End Set
    End Property


    ''' <summary>
    ''' Entry identified by Codigo. IdInventario and Fk_CodigoAquisicao keep their default of 0.
    ''' </summary>
    Public Sub New(data As Date, Tipo As String, codigo As String, valorBruto As Double, vida As Integer, taxa As Double, valorAmortizacao As Double, valorLiquido As Double)

        ' The fields are set directly rather than through the properties, which has the same
        ' effect because the setters only assign. The two constructors are told apart by parameter
        ' count: eight here and ten in the other.
        Me._Data = data
        Me._Tipo = Tipo
        Me._Codigo = codigo
        Me._Vida = vida
        Me._Taxa = taxa
        Me._ValorAmortizacao = valorAmortizacao
        Me._ValorLiquido = valorLiquido
        Me._ValorBruto = valorBruto
        ' No parameter has this name, so both sides resolve to the property. Pk_amortizacao
        ' therefore keeps the value it already holds, which is 0 for a newly built object.
        Pk_amortizacao = Pk_amortizacao
    End Sub
    ''' <summary>
    ''' Entry built from stored ids. Codigo is not set here and stays Nothing.
    ''' </summary>
    Public Sub New(Pk_Amortizacao As Integer, Fk_Inventario As Integer, Fk_CodAq As Integer, data As Date, Tipo As String, valorBruto As Double, vida As Integer, taxa As Double, valorAmortizacao As Double, valorLiquido As Double)
        ' Codigo is the one field this overload leaves unset, so anything reading Codigo from an
        ' entry built this way gets Nothing.
        Me._Data = data
        Me._Tipo = Tipo
        Me._Vida = vida
        Me._Taxa = taxa
        Me._ValorAmortizacao = valorAmortizacao
        Me._ValorLiquido = valorLiquido
        Me._ValorBruto = valorBruto
        ' VB names are case-insensitive, so the parameter Pk_Amortizacao hides the property of the
        ' same name. Me. is what makes the left side the property; without it the line would
        ' assign the parameter to itself and the key would stay 0.
        Me.Pk_amortizacao = Pk_Amortizacao
        ' Fk_CodigoAquisicao and IdInventario have no matching parameter names, so they need no
        ' Me. qualifier.
        Fk_CodigoAquisicao = Fk_CodAq
        IdInventario = Fk_Inventario
    End Sub

End Class
End Namespace
