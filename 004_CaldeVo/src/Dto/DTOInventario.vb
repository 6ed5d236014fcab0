' Holds one inventory item's data and fills it from a DataRow, reading each column through the Try
' extension with a default value. The row constructor clears the classification name when the
' classification key is zero and falls back to that name when the item has none. It also builds a
' location label from the building, floor and room name columns. Both constructors set PodeMexer
' to True.
Imports MilaLia.Core.Extensions
Imports CaldeVo.DAL
Imports MilaLia.Core.Extensions.Data

Namespace Dto

Public Class DTOInventario
    Public Property Pk_Inventario As Integer
    Public Property NumInventario As Integer
    Public Property Classificacao As String
    Public Property Nome As String
    Public Property Fk_Local As Integer
    Public Property Data As DateTime
    Public Property NumRequisicaoOficial As String
    Public Property Comprimento As Double
    Public Property Largura As Double
    Public Property Altura As Double
    Public Property Fk_Fornecedor As Integer
    Public Property RefMarca As String
    Public Property Modelo As String
    Public Property Cor As String
    Public Property Fk_Actividade As Integer
    Public Property FK_Edificio As Integer
    Public Property FK_Piso As Integer
    Public Property FK_Sala As Integer
    Public Property FK_Imagem As Integer
    Public Property Cfuncional As String
    Public Property Observacao As String
    Public Property Ceconomica As String
    Public Property Cpatrimonial As String
    Public Property Fk_ClassificacaoInventario As Integer
    Public Property NomeFornecedor As String
    Public Property NomeLocal As String
    Public Property Localizacao As String
    Public Property NumFactura As String
    Public Property CodAbate As Integer
    Public Property Fk_Responsavel As Integer
    Public Property TemAbate As Boolean
    Public Property ContaSNC As String

    Public Property PodeMexer As Boolean

    Public Sub New()
        PodeMexer = True
    End Sub
    Public Sub New(ByVal d As DataRow)

        Pk_Inventario = d.[Try](I_Inventario.Columns.Pk_Inventario, 0)
        NumInventario = d.[Try](I_Inventario.Columns.NumInventario, 0)

        Classificacao = d.[Try](I_Inventario.Columns.Designacao, "")
        Fk_ClassificacaoInventario = d.[Try](I_Inventario.Columns.Fk_ClassificacaoInventario, 0)
        ' For an Integer, Nothing equals 0, so a zero classification key blanks Classificacao.
        If Fk_ClassificacaoInventario = Nothing Then
            Classificacao = ""
        End If
        Nome = d.[Try](I_Inventario.Columns.Nome, "")

        ' The default is today's date at midnight.
        Data = d.[Try](I_Inventario.Columns.Data, Date.Now.Date)
        ' This must run after the classification check, so an item with no name and no
        ' classification key keeps Nome empty.
        If Me.Nome = "" Then Me.Nome = Me.Classificacao ' se n existir nome, mostrar nome da classificacao
        FK_Edificio = d.[Try](I_Inventario.Columns.FK_Edificio, 0)
        FK_Piso = d.[Try](I_Inventario.Columns.FK_Piso, 0)
        FK_Sala = d.[Try](I_Inventario.Columns.FK_Sala, 0)
        FK_Imagem = d.[Try](I_Inventario.Columns.FK_Imagem, 0)
        Fk_Responsavel = d.[Try](I_Inventario.Columns.Fk_Responsavel, 0)
        ' An empty entity name is passed, so the label begins with " - ". For example, building
        ' "A", blank floor and room "2" give " - A - 2".
        Localizacao = ControiNomeLocalizacao("", d.Try(Of String)("NomeEdificio", ""), d.Try(Of String)("NomePiso", ""), d.Try(Of String)("NomeSala", ""))
        CodAbate = d.[Try](I_InventarioAbate.Columns.Fk_CodAbate, 0)
        PodeMexer = True
    End Sub

    ''' <summary>
    ''' Floor and room get a " - " prefix only when not blank. The building is always joined after "
    ''' - ", even when empty. For example, ("E", "B", "1", "") gives "E - B - 1".
    ''' </summary>
    Public Shared Function ControiNomeLocalizacao(NomeEntidade As String, NomeEdificio As String, NomePiso As String, NomeSala As String) As String

        If Not String.IsNullOrWhiteSpace(NomePiso) Then NomePiso = " - " & NomePiso
        If Not String.IsNullOrWhiteSpace(NomeSala) Then NomeSala = " - " & NomeSala

        Return NomeEntidade & " - " & NomeEdificio & NomePiso & NomeSala
    End Function

End Class


End Namespace
