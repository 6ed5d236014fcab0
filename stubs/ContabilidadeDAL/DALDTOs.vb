' Stand-in for the outside accounting DAL's DTOs: one account of the chart of accounts.
Namespace ContabilidadeDAL.DALDTOs

    Public Class DTOContas

        Public _PK_Conta As Integer
        Public _CodigoConta As String
        Public _Descricao As String
        Public _ContaAtiva As Boolean
        Public _Deleted As Boolean
        Public _Classificacao As String
        Public _ClassificacaoAA As String
        Public _ContaPai As String
        Public _OrigensCrediarios As String
        Public _VidaUtilInventario As Double
        Public _TipoContaReceitaDespesa As String
        Public _BLC_DR1 As String
        Public _BLC_DR2 As String
        Public _SinalNegativo As Boolean
        Public _Extra As String

        Public Sub New(PK_Conta As Integer, CodigoConta As String, Descricao As String, Ativa As Boolean, Deleted As Boolean,
                       Classificacao As String, ClassAA As String, ContaPai As String, OrigensCrediarios As String,
                       VidaUtilInventario As Double, TipoContaReceitaDespesa As String, BLC_DR1 As String, BLC_DR2 As String,
                       SinalNegativo As Boolean, Extra As String)
            _PK_Conta = PK_Conta
            _CodigoConta = CodigoConta
            _Descricao = Descricao
            _ContaAtiva = Ativa
            _Deleted = Deleted
            _Classificacao = Classificacao
            _ClassificacaoAA = ClassAA
            _ContaPai = ContaPai
            _OrigensCrediarios = OrigensCrediarios
            _VidaUtilInventario = VidaUtilInventario
            _TipoContaReceitaDespesa = TipoContaReceitaDespesa
            _BLC_DR1 = BLC_DR1
            _BLC_DR2 = BLC_DR2
            _SinalNegativo = SinalNegativo
            _Extra = Extra
        End Sub

    End Class

End Namespace
