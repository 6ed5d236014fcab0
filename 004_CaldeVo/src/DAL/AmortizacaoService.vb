' Loads inventory-related records through SubSonic, either single rows by key or by a foreign-key
' column, or documents linked to parts of an inventory. A document row is tied to its source by
' two columns: SubParteInventario holds a tag ("Alteracao", "Abate" or "Aquisicao") and
' Fk_SubParteInventario holds the key of the row it belongs to. Each document method therefore
' first resolves the part key or keys for the inventory, then queries I_Documento on both columns.
' The methods keep no state between calls.
Imports SubSonic

Namespace DAL
Public Class AmortizacaoService

    Public Function CarregaAmortizacaoDoInventario(Pk_Inventario As Integer) As I_AmortizacaoInventario
        ' Loads the row whose Fk_Iventario column (spelled this way in the column list) equals the
        ' inventory key, not the row with that primary key.
        Return New I_AmortizacaoInventario(I_AmortizacaoInventario.Columns.Fk_Iventario, Pk_Inventario)
    End Function
    Public Function CarregaAbateDoInventario(Pk_Inventario As Integer) As I_InventarioAbate
        Return New I_InventarioAbate(I_InventarioAbate.Columns.Fk_Inventario, Pk_Inventario)
    End Function

    Public Function CarregaCodAlteracao(Fk_Cod As Integer) As I_CodAlteracao
        ' Here the argument is used directly as the primary key of the code row.
        Return New I_CodAlteracao(Fk_Cod)
    End Function

    Public Function CarregaCodAbate(Fk_Cod As Integer) As I_CodAbate
        Return New I_CodAbate(Fk_Cod)
    End Function

    Public Function CarregaDocumentosDoInventarioDoAno(Pk_Inventario As Integer, Ano As Integer) As I_DocumentoCollection
        ' Loads every change row of the inventory; the year test is applied afterwards in memory,
        ' not in SQL.
        Dim alteracoes As I_InventarioAlteracaoCollection = (New I_InventarioAlteracaoCollection).Where(I_InventarioAlteracao.Columns.Fk_Inventario, Pk_Inventario).Load

        Dim result As New List(Of Integer)
        For Each alteracao As I_InventarioAlteracao In alteracoes
            If alteracao.Data.Year = Ano Then
                'Change
                result.Add(alteracao.Pk_InventarioAlteracao)
            End If
        Next

        ' For example, if changes 5 and 9 fall in Ano, this returns documents tagged "Alteracao"
        ' whose Fk_SubParteInventario is 5 or 9. If none match, the list passed to In is empty.
        Return DB.Select().From(I_Documento.Schema).Where(I_Documento.Columns.Fk_SubParteInventario).In(result).And(I_Documento.Columns.SubParteInventario).IsEqualTo("Alteracao").ExecuteAsCollection(Of I_DocumentoCollection)
    End Function

    Public Function CarregaDocumentoDoInventarioDaData(Pk_Inventario As Integer, Data As DateTime) As I_DocumentoCollection
        ' Stays 0 when no change has exactly this date, so the query then filters on key 0.
        Dim Pk_InventAlteracao As Integer = 0
        Dim alteracoes As I_InventarioAlteracaoCollection = (New I_InventarioAlteracaoCollection).Where(I_InventarioAlteracao.Columns.Fk_Inventario, Pk_Inventario).Load

        For Each alteracao As I_InventarioAlteracao In alteracoes
            ' Full DateTime equality, time of day included. When several rows match, the last one
            ' in load order wins.
            If alteracao.Data = Data Then
                'Change
                Pk_InventAlteracao = alteracao.Pk_InventarioAlteracao
            End If
        Next

        Return DB.Select().From(I_Documento.Schema).Where(I_Documento.Columns.SubParteInventario).IsEqualTo("Alteracao").And(I_Documento.Columns.Fk_SubParteInventario).IsEqualTo(Pk_InventAlteracao).ExecuteAsCollection(Of I_DocumentoCollection)
    End Function

    Public Function CarregaDocumentoDoInventarioDoAbate(Pk_Inventario As Integer) As I_Documento
        Dim Abate As New I_InventarioAbate(I_InventarioAbate.Columns.Fk_Inventario, Pk_Inventario)
        ' Resolves the inventory's single abate row by its foreign key, then returns one document
        ' tagged "Abate" for that row's key.
        Return DB.Select().From(I_Documento.Schema).Where(I_Documento.Columns.SubParteInventario).IsEqualTo("Abate").And(I_Documento.Columns.Fk_SubParteInventario).IsEqualTo(Abate.Pk_InventarioAbate).ExecuteSingle(Of I_Documento)
    End Function

    Public Function CarregaDocumentoAquisicao(Pk_Inventario As Integer) As I_Documento
        Dim Aquisicao As New I_InventarioAquisicao(I_InventarioAquisicao.Columns.Fk_Inventario, Pk_Inventario)
        Return DB.Select().From(I_Documento.Schema).Where(I_Documento.Columns.SubParteInventario).IsEqualTo("Aquisicao").And(I_Documento.Columns.Fk_SubParteInventario).IsEqualTo(Aquisicao.Pk_InventarioAquisicao).ExecuteSingle(Of I_Documento)
    End Function
End Class
End Namespace
