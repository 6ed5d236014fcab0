' Gathers the namespace-wide database entry points for the Inventario provider. Tables holds each
' table name as a shared string, Schema returns the registered table schema for each name through
' DataService.GetSchema, and DB is a shared facade whose query builders all come from one
' repository. Table names go from Tables into queries, Schema turns a name into column metadata,
' and DB hands out the builders that run against the provider. A record class such as D_Versao
' registers its own schema with the provider, which is what the matching Schema property then
' finds.
Imports SubSonic

Namespace DAL

#Region "Table Struct"
''' <summary>
''' Table names as shared strings, listed in the same order as the Schema properties below; each
''' value must equal the name registered with the provider, so a renamed table needs both entries
''' changed.
''' </summary>
Public Structure Tables
    Public x As Integer
    ''' <summary>
    ''' The leading underscore is part of the name string passed to the provider, and the matching
    ''' Schema property keeps it too.
    ''' </summary>
    Public Shared _BDAnonimizada As String = "_BDAnonimizada"
    Public Shared _NewModelPersistence As String = "_NewModelPersistence"
    ''' <summary>
    ''' The D_Versao class registers its schema under this same string.
    ''' </summary>
    Public Shared D_Versao As String = "D_Versao"
    Public Shared I_Actividade As String = "I_Actividade"
    Public Shared I_Amortizacao As String = "I_Amortizacao"
    Public Shared I_AmortizacaoInventario As String = "I_AmortizacaoInventario"
    Public Shared I_AnexoIntervencoes As String = "I_AnexoIntervencoes"
    Public Shared I_Ano As String = "I_Ano"
    Public Shared I_AnoLog As String = "I_AnoLog"
    Public Shared I_CentroCustos As String = "I_CentroCustos"
    Public Shared I_CentroCustosInicial As String = "I_CentroCustosInicial"
    Public Shared I_ClassificacaoInventario As String = "I_ClassificacaoInventario"
    Public Shared I_CodAbate As String = "I_CodAbate"
    Public Shared I_CodAlteracao As String = "I_CodAlteracao"
    Public Shared I_CodAquisicao As String = "I_CodAquisicao"
    Public Shared I_ConferenciasLog As String = "I_ConferenciasLog"
    Public Shared I_ConfigEtiquetas As String = "I_ConfigEtiquetas"
    Public Shared I_ConfigNotificacoes As String = "I_ConfigNotificacoes"
    Public Shared I_Configuracao As String = "I_Configuracao"
    Public Shared I_ContaVidaUtil As String = "I_ContaVidaUtil"
    Public Shared I_ControloAcessos As String = "I_ControloAcessos"
    Public Shared I_Destaques As String = "I_Destaques"
    Public Shared I_DetalhesOcorrencia As String = "I_DetalhesOcorrencia"
    Public Shared I_Documento As String = "I_Documento"
    Public Shared I_Edificio As String = "I_Edificio"
    Public Shared I_Entidade As String = "I_Entidade"
    Public Shared I_ErrosConferenciasLog As String = "I_ErrosConferenciasLog"
    Public Shared I_Estado As String = "I_Estado"
    Public Shared I_Fornecedor As String = "I_Fornecedor"
    Public Shared I_Imagem As String = "I_Imagem"
    Public Shared I_IntervencoesInventario As String = "I_IntervencoesInventario"
    Public Shared I_Inventario As String = "I_Inventario"
    Public Shared I_InventarioAbate As String = "I_InventarioAbate"
    Public Shared I_InventarioAlteracao As String = "I_InventarioAlteracao"
    Public Shared I_InventarioAquisicao As String = "I_InventarioAquisicao"
    Public Shared I_InventarioVidaUtil As String = "I_InventarioVidaUtil"
    Public Shared I_Local As String = "I_Local"
    Public Shared I_Log As String = "I_Log"
    Public Shared I_ManutencaoInventario As String = "I_ManutencaoInventario"
    Public Shared I_MotivoAbate As String = "I_MotivoAbate"
    Public Shared I_OcorrEncaminhamento As String = "I_OcorrEncaminhamento"
    Public Shared I_Ocorrencia As String = "I_Ocorrencia"
    Public Shared I_OcorrenciaGestor As String = "I_OcorrenciaGestor"
    Public Shared I_Piso As String = "I_Piso"
    Public Shared I_PlanoManutencao As String = "I_PlanoManutencao"
    Public Shared I_PlanoManutIntervencoes As String = "I_PlanoManutIntervencoes"
    Public Shared I_Responsavel As String = "I_Responsavel"
    Public Shared I_Sala As String = "I_Sala"
    Public Shared I_TarefasCorrArranque As String = "I_TarefasCorrArranque"
    Public Shared I_TipoDespesaAquisicao As String = "I_TipoDespesaAquisicao"
End Structure
#End Region

#Region "Schema Access"


''' <summary>
''' Each property asks DataService for the table schema by name on every read and caches nothing
''' here; the provider name Inventario is repeated in each call, so moving tables to another
''' provider means changing every property.
''' </summary>
Public Class Schema
	Public Shared ReadOnly Property _BDAnonimizada() As TableSchema.Table
        Get
            Return DataService.GetSchema("_BDAnonimizada", "Inventario")
        End Get
    End Property
    Public Shared ReadOnly Property _NewModelPersistence() As TableSchema.Table
        Get
            Return DataService.GetSchema("_NewModelPersistence", "Inventario")
        End Get
    End Property
    ''' <summary>
    ''' Returns the schema that D_Versao.GetTableSchema adds with AddSchema; reading D_Versao.Schema
    ''' first guarantees that registration has run.
    ''' </summary>
    Public Shared ReadOnly Property D_Versao() As TableSchema.Table
        Get
            Return DataService.GetSchema("D_Versao", "Inventario")
        End Get
    End Property
    Public Shared ReadOnly Property I_Actividade() As TableSchema.Table
        Get
            Return DataService.GetSchema("I_Actividade", "Inventario")
        End Get
    End Property
    Public Shared ReadOnly Property I_Amortizacao() As TableSchema.Table
        Get
            Return DataService.GetSchema("I_Amortizacao", "Inventario")
        End Get
    End Property
    Public Shared ReadOnly Property I_AmortizacaoInventario() As TableSchema.Table
        Get
            Return DataService.GetSchema("I_AmortizacaoInventario", "Inventario")
        End Get
    End Property
    Public Shared ReadOnly Property I_AnexoIntervencoes() As TableSchema.Table
        Get
            Return DataService.GetSchema("I_AnexoIntervencoes", "Inventario")
        End Get
    End Property
    Public Shared ReadOnly Property I_Ano() As TableSchema.Table
        Get
            Return DataService.GetSchema("I_Ano", "Inventario")
        End Get
    End Property
    Public Shared ReadOnly Property I_AnoLog() As TableSchema.Table
        Get
            Return DataService.GetSchema("I_AnoLog", "Inventario")
        End Get
    End Property
    Public Shared ReadOnly Property I_CentroCustos() As TableSchema.Table
        Get
            Return DataService.GetSchema("I_CentroCustos", "Inventario")
        End Get
    End Property
    Public Shared ReadOnly Property I_CentroCustosInicial() As TableSchema.Table
        Get
            Return DataService.GetSchema("I_CentroCustosInicial", "Inventario")
        End Get
    End Property
    Public Shared ReadOnly Property I_ClassificacaoInventario() As TableSchema.Table
        Get
            Return DataService.GetSchema("I_ClassificacaoInventario", "Inventario")
        End Get
    End Property
    Public Shared ReadOnly Property I_CodAbate() As TableSchema.Table
        Get
            Return DataService.GetSchema("I_CodAbate", "Inventario")
        End Get
    End Property
    Public Shared ReadOnly Property I_CodAlteracao() As TableSchema.Table
        Get
            Return DataService.GetSchema("I_CodAlteracao", "Inventario")
        End Get
    End Property
    Public Shared ReadOnly Property I_CodAquisicao() As TableSchema.Table
        Get
            Return DataService.GetSchema("I_CodAquisicao", "Inventario")
        End Get
    End Property
    Public Shared ReadOnly Property I_ConferenciasLog() As TableSchema.Table
        Get
            Return DataService.GetSchema("I_ConferenciasLog", "Inventario")
        End Get
    End Property
    Public Shared ReadOnly Property I_ConfigEtiquetas() As TableSchema.Table
        Get
            Return DataService.GetSchema("I_ConfigEtiquetas", "Inventario")
        End Get
    End Property
    Public Shared ReadOnly Property I_ConfigNotificacoes() As TableSchema.Table
        Get
            Return DataService.GetSchema("I_ConfigNotificacoes", "Inventario")
        End Get
    End Property
    Public Shared ReadOnly Property I_Configuracao() As TableSchema.Table
        Get
            Return DataService.GetSchema("I_Configuracao", "Inventario")
        End Get
    End Property
    Public Shared ReadOnly Property I_ContaVidaUtil() As TableSchema.Table
        Get
            Return DataService.GetSchema("I_ContaVidaUtil", "Inventario")
        End Get
    End Property
    Public Shared ReadOnly Property I_ControloAcessos() As TableSchema.Table
        Get
            Return DataService.GetSchema("I_ControloAcessos", "Inventario")
        End Get
    End Property
    Public Shared ReadOnly Property I_Destaques() As TableSchema.Table
        Get
            Return DataService.GetSchema("I_Destaques", "Inventario")
        End Get
    End Property
    Public Shared ReadOnly Property I_DetalhesOcorrencia() As TableSchema.Table
        Get
            Return DataService.GetSchema("I_DetalhesOcorrencia", "Inventario")
        End Get
    End Property
    Public Shared ReadOnly Property I_Documento() As TableSchema.Table
        Get
            Return DataService.GetSchema("I_Documento", "Inventario")
        End Get
    End Property
    Public Shared ReadOnly Property I_Edificio() As TableSchema.Table
        Get
            Return DataService.GetSchema("I_Edificio", "Inventario")
        End Get
    End Property
    Public Shared ReadOnly Property I_Entidade() As TableSchema.Table
        Get
            Return DataService.GetSchema("I_Entidade", "Inventario")
        End Get
    End Property
    Public Shared ReadOnly Property I_ErrosConferenciasLog() As TableSchema.Table
        Get
            Return DataService.GetSchema("I_ErrosConferenciasLog", "Inventario")
        End Get
    End Property
    Public Shared ReadOnly Property I_Estado() As TableSchema.Table
        Get
            Return DataService.GetSchema("I_Estado", "Inventario")
        End Get
    End Property
    Public Shared ReadOnly Property I_Fornecedor() As TableSchema.Table
        Get
            Return DataService.GetSchema("I_Fornecedor", "Inventario")
        End Get
    End Property
    Public Shared ReadOnly Property I_Imagem() As TableSchema.Table
        Get
            Return DataService.GetSchema("I_Imagem", "Inventario")
        End Get
    End Property
    Public Shared ReadOnly Property I_IntervencoesInventario() As TableSchema.Table
        Get
            Return DataService.GetSchema("I_IntervencoesInventario", "Inventario")
        End Get
    End Property
    Public Shared ReadOnly Property I_Inventario() As TableSchema.Table
        Get
            Return DataService.GetSchema("I_Inventario", "Inventario")
        End Get
    End Property
    Public Shared ReadOnly Property I_InventarioAbate() As TableSchema.Table
        Get
            Return DataService.GetSchema("I_InventarioAbate", "Inventario")
        End Get
    End Property
    Public Shared ReadOnly Property I_InventarioAlteracao() As TableSchema.Table
        Get
            Return DataService.GetSchema("I_InventarioAlteracao", "Inventario")
        End Get
    End Property
    Public Shared ReadOnly Property I_InventarioAquisicao() As TableSchema.Table
        Get
            Return DataService.GetSchema("I_InventarioAquisicao", "Inventario")
        End Get
    End Property
    Public Shared ReadOnly Property I_InventarioVidaUtil() As TableSchema.Table
        Get
            Return DataService.GetSchema("I_InventarioVidaUtil", "Inventario")
        End Get
    End Property
    Public Shared ReadOnly Property I_Local() As TableSchema.Table
        Get
            Return DataService.GetSchema("I_Local", "Inventario")
        End Get
    End Property
    Public Shared ReadOnly Property I_Log() As TableSchema.Table
        Get
            Return DataService.GetSchema("I_Log", "Inventario")
        End Get
    End Property
    Public Shared ReadOnly Property I_ManutencaoInventario() As TableSchema.Table
        Get
            Return DataService.GetSchema("I_ManutencaoInventario", "Inventario")
        End Get
    End Property
    Public Shared ReadOnly Property I_MotivoAbate() As TableSchema.Table
        Get
            Return DataService.GetSchema("I_MotivoAbate", "Inventario")
        End Get
    End Property
    Public Shared ReadOnly Property I_OcorrEncaminhamento() As TableSchema.Table
        Get
            Return DataService.GetSchema("I_OcorrEncaminhamento", "Inventario")
        End Get
    End Property
    Public Shared ReadOnly Property I_Ocorrencia() As TableSchema.Table
        Get
            Return DataService.GetSchema("I_Ocorrencia", "Inventario")
        End Get
    End Property
    Public Shared ReadOnly Property I_OcorrenciaGestor() As TableSchema.Table
        Get
            Return DataService.GetSchema("I_OcorrenciaGestor", "Inventario")
        End Get
    End Property
    Public Shared ReadOnly Property I_Piso() As TableSchema.Table
        Get
            Return DataService.GetSchema("I_Piso", "Inventario")
        End Get
    End Property
    Public Shared ReadOnly Property I_PlanoManutencao() As TableSchema.Table
        Get
            Return DataService.GetSchema("I_PlanoManutencao", "Inventario")
        End Get
    End Property
    Public Shared ReadOnly Property I_PlanoManutIntervencoes() As TableSchema.Table
        Get
            Return DataService.GetSchema("I_PlanoManutIntervencoes", "Inventario")
        End Get
    End Property
    Public Shared ReadOnly Property I_Responsavel() As TableSchema.Table
        Get
            Return DataService.GetSchema("I_Responsavel", "Inventario")
        End Get
    End Property
    Public Shared ReadOnly Property I_Sala() As TableSchema.Table
        Get
            Return DataService.GetSchema("I_Sala", "Inventario")
        End Get
    End Property
    Public Shared ReadOnly Property I_TarefasCorrArranque() As TableSchema.Table
        Get
            Return DataService.GetSchema("I_TarefasCorrArranque", "Inventario")
        End Get
    End Property
    ''' <summary>
    ''' Last entry; keep this list in step with Tables when a table is added.
    ''' </summary>
    Public Shared ReadOnly Property I_TipoDespesaAquisicao() As TableSchema.Table
        Get
            Return DataService.GetSchema("I_TipoDespesaAquisicao", "Inventario")
        End Get
    End Property
End Class

#End Region
''' <summary>
''' Shared entry point for query builders; every member delegates to Repository, so assigning a
''' different repository reroutes all of them.
''' </summary>
Public Class DB

    ''' <summary>
    ''' Private constructor: DB is used only through its shared members and cannot be instantiated
    ''' from outside.
    ''' </summary>
    Private Sub New()
    End Sub

    ''' <summary>
    ''' Stays Nothing until a caller assigns Repository; the getter below handles that case.
    ''' </summary>
    Private Shared _repository As ISubSonicRepository
    ''' <summary>
    ''' Resolved once, when the class is first used; the default repository is built over this
    ''' provider.
    ''' </summary>
    Public Shared _provider As DataProvider = DataService.Providers("Inventario")

    ''' <summary>
    ''' While no repository is assigned, each read builds a new SubSonicRepository over _provider,
    ''' so two reads return different objects; after an assignment the same instance is returned
    ''' every time, and assigning Nothing returns to the per-read default.
    ''' </summary>
    Public Shared Property Repository() As ISubSonicRepository
        Get
            If _repository Is Nothing Then
                Return New SubSonicRepository(_provider)
            End If
            Return _repository
        End Get
        Set(ByVal value As ISubSonicRepository)
            _repository = value
        End Set
    End Property

    ''' <summary>
    ''' T must have a parameterless constructor and derive from RecordBase(Of T); the repository
    ''' takes the table and its columns from that type.
    ''' </summary>
    Public Shared Function SelectAllColumnsFrom(Of T As {New, RecordBase(Of T)})() As [Select]
        Return Repository.SelectAllColumnsFrom(Of T)()
    End Function

    ''' <summary>
    ''' Select is bracketed because it is a VB keyword; this overload starts a select without naming
    ''' columns.
    ''' </summary>
    Public Shared Function [Select]() As [Select]
        Return Repository.[Select]()
    End Function

    ''' <summary>
    ''' Chosen when string arguments are passed, for example DB.Select("PK_Versao", "Versao"); the
    ''' names reach the repository as one array.
    ''' </summary>
    Public Shared Function [Select](ByVal ParamArray columns() As String) As [Select]
        Return Repository.[Select](columns)
    End Function

    ''' <summary>
    ''' Chosen when Aggregate arguments are passed; the ParamArray types keep the two overloads
    ''' apart, so a call mixing strings and aggregates matches neither.
    ''' </summary>
    Public Shared Function [Select](ByVal ParamArray aggregates() As Aggregate) As [Select]
        Return Repository.[Select](aggregates)
    End Function

    ''' <summary>
    ''' The target table comes from the type argument rather than from a table name string.
    ''' </summary>
    Public Shared Function Update(Of T As {New, RecordBase(Of T)})() As Update
        Return Repository.Update(Of T)()
    End Function

    ''' <summary>
    ''' No table is given here, so the caller sets it on the returned builder, as with Delete below.
    ''' </summary>
    Public Shared Function Insert() As Insert
        Return Repository.Insert()
    End Function

    Public Shared Function Delete() As Delete
        Return Repository.Delete()
    End Function

    ''' <summary>
    ''' Returns an inline query from the same repository, for statements written by hand rather than
    ''' built.
    ''' </summary>
    Public Shared Function Query() As InlineQuery
        Return Repository.Query()
    End Function

End Class
End Namespace
