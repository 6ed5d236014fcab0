-- Tables the DAL classes declare in GetTableSchema (004_CaldeVo/src/DAL), columns in their declared order.

-- DAL/_NewModelPersistence.vb
CREATE TABLE [_NewModelPersistence] (
    [Pk_NewModelPersistence] VARCHAR(100) NOT NULL PRIMARY KEY,
    [Model] LONGTEXT NULL,
    [CreatedOn] DATETIME NULL,
    [ModifiedOn] DATETIME NULL
);

-- DAL/D_Versao.vb
CREATE TABLE [D_Versao] (
    [PK_Versao] INT NOT NULL AUTO_INCREMENT PRIMARY KEY,
    [FK_Escola] INT NULL,
    [Versao] VARCHAR(50) NULL,
    [CreatedOn] DATETIME NULL,
    [CreatedBy] VARCHAR(50) NULL,
    [ModifiedOn] DATETIME NULL,
    [ModifiedBy] VARCHAR(50) NULL
);

-- DAL/I_Actividade.vb
CREATE TABLE [I_Actividade] (
    [Pk_Actividades] INT NOT NULL AUTO_INCREMENT PRIMARY KEY,
    [Actividade] INT NULL,
    [CreatedOn] DATETIME NULL,
    [ModifiedOn] DATETIME NULL,
    [CreatedBy] VARCHAR(250) NULL,
    [ModifiedBy] VARCHAR(250) NULL
);

-- DAL/I_Amortizacao.vb
CREATE TABLE [I_Amortizacao] (
    [PK_Amortizacao] BIGINT NOT NULL AUTO_INCREMENT PRIMARY KEY,
    [FkInventario] INT NULL,
    [Data] DATETIME NULL,
    [DescricaoTipo] VARCHAR(100) NULL,
    [TipoLinha] VARCHAR(100) NULL,
    [Codigo] VARCHAR(10) NULL,
    [DescricaoCodigo] VARCHAR(10) NULL,
    [ValorBruto] DOUBLE NULL,
    [VidaUtil] DOUBLE NULL,
    [Taxa] DOUBLE NULL,
    [ValorAmortizacao] DOUBLE NULL,
    [ValorLiquido] DOUBLE NULL,
    [Fk_CodAquisicao] INT NULL,
    [Mensal] TINYINT(1) NULL,
    [ValorVariacao] DOUBLE NULL,
    [AlteracaoManual] TINYINT(1) NULL,
    [CreatedOn] DATETIME NULL,
    [CreatedBy] VARCHAR(250) NULL,
    [ModifiedOn] DATETIME NULL,
    [ModifiedBy] VARCHAR(250) NULL,
    [DeletedOn] DATETIME NULL,
    [DeletedBy] VARCHAR(250) NULL
);

-- DAL/I_AmortizacaoInventario.vb
CREATE TABLE [I_AmortizacaoInventario] (
    [Pk_AmortizacaoInventario] INT NOT NULL AUTO_INCREMENT PRIMARY KEY,
    [Fk_Iventario] INT NULL,
    [Data] DATETIME NULL,
    [Tipo] VARCHAR(250) NULL,
    [Fk_CodAquisicao] INT NULL,
    [ValorBruto] DOUBLE NULL,
    [VidaUtil] INT NULL,
    [Taxa] DOUBLE NULL,
    [ValorAmortizacao] DOUBLE NULL,
    [ValorLiquido] DOUBLE NULL
);

-- DAL/I_AnexoIntervencoes.vb
CREATE TABLE [I_AnexoIntervencoes] (
    [PK_AnexoIntervencoes] INT NOT NULL AUTO_INCREMENT PRIMARY KEY,
    [FK_PlanoManutIntervencoes] INT NULL,
    [Anexo] LONGBLOB NULL,
    [NomeFicheiro] VARCHAR(255) NULL,
    [CreatedOn] DATETIME NULL,
    [CreatedBy] VARCHAR(250) NULL,
    [ModifiedOn] DATETIME NULL,
    [ModifiedBy] VARCHAR(250) NULL,
    [DeletedOn] DATETIME NULL,
    [DeletedBy] VARCHAR(250) NULL
);

-- DAL/I_Ano.vb
CREATE TABLE [I_Ano] (
    [Pk_Ano] INT NOT NULL AUTO_INCREMENT PRIMARY KEY,
    [Ano] INT NULL,
    [Fk_AnoLog] VARCHAR(10) NULL,
    [Bloqueado] TINYINT(1) NULL,
    [CreatedOn] DATETIME NULL,
    [CreatedBy] VARCHAR(50) NULL,
    [ModifiedOn] DATETIME NULL,
    [ModifiedBy] VARCHAR(50) NULL
);

-- DAL/I_AnoLog.vb
CREATE TABLE [I_AnoLog] (
    [Pk_AnoLog] INT NOT NULL AUTO_INCREMENT PRIMARY KEY,
    [Encerrado] TINYINT(1) NULL,
    [Data] DATETIME NULL,
    [Fk_Ano] INT NULL,
    [CreatedOn] DATETIME NULL,
    [CreatedBy] VARCHAR(50) NULL,
    [ModifiedOn] DATETIME NULL,
    [ModifiedBy] VARCHAR(50) NULL
);

-- DAL/I_CentroCustos.vb
CREATE TABLE [I_CentroCustos] (
    [PK_CentroCustos] INT NOT NULL AUTO_INCREMENT PRIMARY KEY,
    [Nivel1] VARCHAR(255) NULL DEFAULT (''),
    [CodNivel1] VARCHAR(50) NULL DEFAULT (''),
    [Nivel2] VARCHAR(255) NULL DEFAULT (''),
    [CodNivel2] VARCHAR(50) NULL DEFAULT (''),
    [NivelEnsino] INT NULL DEFAULT ((0)),
    [Nivel3] VARCHAR(255) NULL DEFAULT (''),
    [CodNivel3] VARCHAR(50) NULL DEFAULT (''),
    [IdEscola] INT NULL DEFAULT ((0)),
    [Nivel4] VARCHAR(255) NULL DEFAULT (''),
    [CodNivel4] VARCHAR(50) NULL DEFAULT (''),
    [Nivel5] VARCHAR(255) NULL DEFAULT (''),
    [CodNivel5] VARCHAR(50) NULL DEFAULT (''),
    [TipoCusto] VARCHAR(6) NULL DEFAULT (''),
    [TipoEnsino] VARCHAR(255) NULL DEFAULT (''),
    [CodigoEscola] VARCHAR(255) NULL DEFAULT (''),
    [FK_Inventario] INT NULL DEFAULT ((0)),
    [Ano] INT NULL DEFAULT ((0)),
    [Valor] DOUBLE NULL DEFAULT ((0)),
    [Percentagem] DOUBLE NULL DEFAULT ((0)),
    [CreatedOn] DATETIME NULL,
    [CreatedBy] VARCHAR(250) NULL,
    [ModifiedOn] DATETIME NULL,
    [ModifiedBy] VARCHAR(250) NULL,
    [DeletedOn] DATETIME NULL,
    [DeletedBy] VARCHAR(250) NULL,
    [AnoLetivo] INT NULL
);

-- DAL/Classificacao_de_Inventario.vb
CREATE TABLE [I_ClassificacaoInventario] (
    [Pk_ClassificacaoInventario] INT NOT NULL AUTO_INCREMENT PRIMARY KEY,
    [Classe] VARCHAR(50) NULL,
    [Tipo] VARCHAR(50) NULL,
    [Bem] VARCHAR(50) NULL,
    [Designacao] VARCHAR(250) NULL,
    [TaxaAmortizacao] DOUBLE NULL,
    [VidaUtil] DOUBLE NULL,
    [Classificacao] VARCHAR(50) NULL,
    [CreatedOn] DATETIME NULL,
    [ModifiedOn] DATETIME NULL,
    [CreatedBy] VARCHAR(250) NULL,
    [ModifiedBy] VARCHAR(250) NULL
);

-- DAL/I_CodAbate.vb
CREATE TABLE [I_CodAbate] (
    [Pk_CodAbate] INT NOT NULL AUTO_INCREMENT PRIMARY KEY,
    [Codigo] VARCHAR(50) NULL,
    [Designacao] VARCHAR(200) NULL,
    [CreatedOn] DATETIME NULL,
    [ModifiedOn] DATETIME NULL,
    [CreatedBy] VARCHAR(250) NULL,
    [ModifiedBy] VARCHAR(250) NULL
);

-- DAL/I_CodAlteracao.vb
CREATE TABLE [I_CodAlteracao] (
    [Pk_CodAlteracao] INT NOT NULL AUTO_INCREMENT PRIMARY KEY,
    [Codigo] VARCHAR(50) NULL,
    [Designacao] VARCHAR(200) NULL,
    [CreatedOn] DATETIME NULL,
    [ModifiedOn] DATETIME NULL,
    [CreatedBy] VARCHAR(250) NULL,
    [ModifiedBy] VARCHAR(250) NULL
);

-- DAL/I_CodAquisicao.vb
CREATE TABLE [I_CodAquisicao] (
    [Pk_CodAquisicao] INT NOT NULL AUTO_INCREMENT PRIMARY KEY,
    [Codigo] VARCHAR(50) NULL,
    [Designacao] VARCHAR(200) NULL,
    [CreatedOn] DATETIME NULL,
    [ModifiedOn] DATETIME NULL,
    [CreatedBy] VARCHAR(250) NULL,
    [ModifiedBy] VARCHAR(250) NULL
);

-- DAL/I_ConferenciasLog.vb
CREATE TABLE [I_ConferenciasLog] (
    [PK_ConferenciasLog] INT NOT NULL AUTO_INCREMENT PRIMARY KEY,
    [AnoCivil] INT NULL,
    [FK_Entidade] INT NULL,
    [FK_Edificio] INT NULL,
    [FK_Piso] INT NULL,
    [FK_Sala] INT NULL,
    [Local] VARCHAR(2000) NULL,
    [Verificacoes] LONGTEXT NULL,
    [Trancado] TINYINT(1) NULL,
    [CreatedOn] DATETIME NULL,
    [CreatedBy] VARCHAR(250) NULL,
    [ModifiedOn] DATETIME NULL,
    [ModifiedBy] VARCHAR(250) NULL,
    [DeletedOn] DATETIME NULL,
    [DeletedBy] VARCHAR(250) NULL
);

-- DAL/I_ConfigEtiquetas.vb
CREATE TABLE [I_ConfigEtiquetas] (
    [PK_ConfigEtiquetas] INT NOT NULL AUTO_INCREMENT PRIMARY KEY,
    [Altura] DOUBLE NULL,
    [Colunas] INT NULL,
    [MarginLeft] DOUBLE NULL,
    [MarginRight] DOUBLE NULL,
    [MarginTop] DOUBLE NULL,
    [MarginBottom] DOUBLE NULL,
    [ComLegenda] TINYINT(1) NULL,
    [LargPagina] DOUBLE NULL,
    [EspacamentoVertical] DOUBLE NULL,
    [Esticar] TINYINT(1) NULL,
    [RollPaper] TINYINT(1) NULL,
    [CreatedOn] DATETIME NULL,
    [CreatedBy] VARCHAR(250) NULL,
    [ModifiedOn] DATETIME NULL,
    [ModifiedBy] VARCHAR(250) NULL,
    [DeletedOn] DATETIME NULL,
    [DeletedBy] VARCHAR(250) NULL,
    [TamanhoLetraPt] DOUBLE NULL,
    [Logotipo] LONGBLOB NULL,
    [EspacamentoHorizontal] DOUBLE NULL,
    [MostrarLocal] TINYINT(1) NULL
);

-- DAL/I_ConfigNotificacoes.vb
CREATE TABLE [I_ConfigNotificacoes] (
    [PK_ConfigNotificacoes] INT NOT NULL AUTO_INCREMENT PRIMARY KEY,
    [TipoNotificacao] VARCHAR(100) NULL,
    [Ativo] TINYINT(1) NULL,
    [Descricao] VARCHAR(500) NULL,
    [Identificador] VARCHAR(150) NULL,
    [CreatedOn] DATETIME NULL,
    [CreatedBy] VARCHAR(250) NULL,
    [ModifiedOn] DATETIME NULL,
    [ModifiedBy] VARCHAR(250) NULL,
    [DeletedOn] DATETIME NULL,
    [DeletedBy] VARCHAR(250) NULL
);

-- DAL/I_Configuracao.vb
CREATE TABLE [I_Configuracao] (
    [Pk_Configuaracao] INT NOT NULL AUTO_INCREMENT PRIMARY KEY,
    [NomeEscola] VARCHAR(250) NULL,
    [CodEscola] VARCHAR(250) NULL,
    [Director] VARCHAR(250) NULL,
    [CoordenadorTecnico] VARCHAR(250) NULL,
    [Indice100] DOUBLE NULL,
    [Fk_Ano] INT NULL,
    [CreatedOn] DATETIME NULL,
    [CreatedBy] VARCHAR(50) NULL,
    [ModifiedOn] DATETIME NULL,
    [ModifiedBy] VARCHAR(50) NULL,
    [Morada] VARCHAR(250) NULL,
    [Telefone] VARCHAR(250) NULL,
    [FAX] VARCHAR(250) NULL,
    [EMail] VARCHAR(250) NULL,
    [CO1] VARCHAR(2) NULL,
    [CO2] VARCHAR(1) NULL,
    [CO3] VARCHAR(2) NULL,
    [CO4] VARCHAR(2) NULL,
    [CO5] VARCHAR(2) NULL,
    [EPointContab] VARCHAR(255) NULL,
    [AnoLetivo] INT NULL,
    [NIF] VARCHAR(15) NULL
);

-- DAL/I_ControloAcessos.vb
CREATE TABLE [I_ControloAcessos] (
    [PK_ControloAcessos] INT NOT NULL AUTO_INCREMENT PRIMARY KEY,
    [FK_Utilizador] INT NULL,
    [TipoUtilizador] VARCHAR(255) NULL,
    [EnderecoIP] VARCHAR(255) NULL,
    [DataEntrada] DATETIME NULL,
    [DataSaida] DATETIME NULL,
    [CreatedOn] DATETIME NULL,
    [CreatedBy] VARCHAR(250) NULL,
    [ModifiedOn] DATETIME NULL,
    [ModifiedBy] VARCHAR(250) NULL,
    [DeletedOn] DATETIME NULL,
    [DeletedBy] VARCHAR(250) NULL
);

-- DAL/I_Destaques.vb
CREATE TABLE [I_Destaques] (
    [PK_Destaques] INT NOT NULL AUTO_INCREMENT PRIMARY KEY,
    [Data] DATETIME NULL,
    [Titulo] VARCHAR(255) NULL,
    [Conteudo] LONGTEXT NULL,
    [Mostrar] TINYINT(1) NULL,
    [CreatedOn] DATETIME NULL,
    [CreatedBy] VARCHAR(250) NULL,
    [ModifiedOn] DATETIME NULL,
    [ModifiedBy] VARCHAR(250) NULL,
    [DeletedOn] DATETIME NULL,
    [DeletedBy] VARCHAR(250) NULL
);

-- DAL/I_DetalhesOcorrencia.vb
CREATE TABLE [I_DetalhesOcorrencia] (
    [PK_DetalhesOcorrencia] INT NOT NULL AUTO_INCREMENT PRIMARY KEY,
    [FK_Ocorrencia] INT NULL,
    [Emissor] VARCHAR(255) NULL,
    [DataHora] DATETIME NULL,
    [Assunto] VARCHAR(255) NULL,
    [TextoNota] LONGTEXT NULL,
    [CreatedOn] DATETIME NULL,
    [CreatedBy] VARCHAR(250) NULL,
    [ModifiedOn] DATETIME NULL,
    [ModifiedBy] VARCHAR(250) NULL,
    [DeletedOn] DATETIME NULL,
    [DeletedBy] VARCHAR(250) NULL
);

-- DAL/I_Documento.vb
CREATE TABLE [I_Documento] (
    [Pk_Documento] INT NOT NULL AUTO_INCREMENT PRIMARY KEY,
    [Fk_SubParteInventario] INT NULL,
    [SubParteInventario] VARCHAR(50) NULL,
    [Documento] LONGBLOB NULL,
    [NomeDocumento] VARCHAR(250) NULL,
    [CreatedOn] DATETIME NULL,
    [ModifiedOn] DATETIME NULL,
    [CreatedBy] VARCHAR(250) NULL,
    [ModifiedBy] VARCHAR(250) NULL
);

-- DAL/I_Edificio.vb
CREATE TABLE [I_Edificio] (
    [PK_Edificio] INT NOT NULL AUTO_INCREMENT PRIMARY KEY,
    [Descricao] VARCHAR(500) NULL,
    [CreatedOn] DATETIME NULL,
    [CreatedBy] VARCHAR(50) NULL,
    [ModifiedOn] DATETIME NULL,
    [ModifiedBy] VARCHAR(50) NULL,
    [Fk_Entidade] INT NULL
);

-- DAL/I_Entidade.vb
CREATE TABLE [I_Entidade] (
    [PK_Entidade] INT NOT NULL AUTO_INCREMENT PRIMARY KEY,
    [NomeEntidade] VARCHAR(500) NULL,
    [CreatedOn] DATETIME NULL,
    [CreatedBy] VARCHAR(250) NULL,
    [ModifiedOn] DATETIME NULL,
    [ModifiedBy] VARCHAR(250) NULL,
    [DeletedOn] DATETIME NULL,
    [DeletedBy] VARCHAR(250) NULL,
    [Abreviatura] VARCHAR(15) NULL
);

-- DAL/I_ErrosConferenciasLog.vb
CREATE TABLE [I_ErrosConferenciasLog] (
    [PK_ErrosConferenciasLog] INT NOT NULL AUTO_INCREMENT PRIMARY KEY,
    [AnoCivil] INT NULL,
    [FK_Entidade] INT NULL,
    [FK_Edificio] INT NULL,
    [FK_Piso] INT NULL,
    [FK_Sala] INT NULL,
    [FK_ConferenciaLog] INT NULL,
    [NumInventario] INT NULL,
    [ErrosObs] LONGTEXT NULL,
    [NomeBem] VARCHAR(500) NULL,
    [FK_Inventario] INT NULL,
    [CreatedOn] DATETIME NULL,
    [CreatedBy] VARCHAR(250) NULL,
    [ModifiedOn] DATETIME NULL,
    [ModifiedBy] VARCHAR(250) NULL,
    [DeletedOn] DATETIME NULL,
    [DeletedBy] VARCHAR(250) NULL
);

-- DAL/I_Estado.vb
CREATE TABLE [I_Estado] (
    [PK_Estado] INT NOT NULL AUTO_INCREMENT PRIMARY KEY,
    [Sigla] VARCHAR(10) NULL,
    [Descricao] VARCHAR(255) NULL,
    [CreatedOn] DATETIME NULL,
    [CreatedBy] VARCHAR(250) NULL,
    [ModifiedOn] DATETIME NULL,
    [ModifiedBy] VARCHAR(250) NULL,
    [DeletedOn] DATETIME NULL,
    [DeletedBy] VARCHAR(250) NULL
);

-- DAL/CaldeVo.vb
CREATE TABLE [I_Fornecedor] (
    [Pk_Fornecedor] INT NOT NULL AUTO_INCREMENT PRIMARY KEY,
    [Nome] VARCHAR(500) NULL,
    [NIF] VARCHAR(50) NULL,
    [CreatedOn] DATETIME NULL,
    [ModifiedOn] DATETIME NULL,
    [CreatedBy] VARCHAR(250) NULL,
    [ModifiedBy] VARCHAR(250) NULL
);

-- DAL/CaldeVo.vb
CREATE TABLE [I_Imagem] (
    [PK_Imagem] INT NOT NULL AUTO_INCREMENT PRIMARY KEY,
    [Imagem] LONGBLOB NULL,
    [CreatedOn] DATETIME NULL,
    [CreatedBy] VARCHAR(50) NULL,
    [ModifiedOn] DATETIME NULL,
    [ModifiedBy] VARCHAR(50) NULL
);

-- DAL/I_IntervencoesInventario.vb
CREATE TABLE [I_IntervencoesInventario] (
    [PK_IntervencoesInventario] INT NOT NULL AUTO_INCREMENT PRIMARY KEY,
    [Fk_PlanoManutIntervencoes] INT NULL,
    [Fk_Inventario] INT NULL,
    [CreatedOn] DATETIME NULL,
    [CreatedBy] VARCHAR(250) NULL,
    [ModifiedOn] DATETIME NULL,
    [ModifiedBy] VARCHAR(250) NULL,
    [DeletedOn] DATETIME NULL,
    [DeletedBy] VARCHAR(250) NULL
);

-- DAL/I_Inventario.vb
CREATE TABLE [I_Inventario] (
    [Pk_Inventario] INT NOT NULL AUTO_INCREMENT PRIMARY KEY,
    [NumInventario] INT NULL,
    [Fk_Fornecedor] INT NULL,
    [Designacao] VARCHAR(1000) NULL,
    [Fk_ClassificacaoInventario] INT NULL,
    [Fk_Local] INT NULL,
    [Data] DATETIME NULL,
    [NumRequisicaoOficial] VARCHAR(50) NULL,
    [Fk_Actividade] INT NULL,
    [ClassificacaoEconomica] VARCHAR(250) NULL,
    [ClassificacaoPatrimonial] VARCHAR(250) NULL,
    [ClassificacaoFuncional] VARCHAR(250) NULL,
    [RefMarca] VARCHAR(250) NULL,
    [Modelo] VARCHAR(250) NULL,
    [Cor] VARCHAR(250) NULL,
    [Comprimento] DOUBLE NULL,
    [Largura] DOUBLE NULL,
    [Altura] DOUBLE NULL,
    [Observacao] VARCHAR(1000) NULL,
    [CreatedOn] DATETIME NULL,
    [ModifiedOn] DATETIME NULL,
    [CreatedBy] VARCHAR(250) NULL,
    [ModifiedBy] VARCHAR(250) NULL,
    [FK_Edificio] INT NULL,
    [FK_Piso] INT NULL,
    [FK_Sala] INT NULL,
    [NumFactura] VARCHAR(250) NULL,
    [FK_Imagem] INT NULL,
    [Nome] VARCHAR(500) NULL,
    [Fk_Responsavel] INT NULL,
    [Fk_Entidade] INT NULL,
    [OutroNumInventario] VARCHAR(50) NULL,
    [OutrosElementos] VARCHAR(500) NULL,
    [NotasAdicionais] VARCHAR(500) NULL,
    [ContaSNC] VARCHAR(255) NULL,
    [RDF] VARCHAR(9) NULL,
    [DataAmortizTotal] DATETIME NULL,
    [NSerie] VARCHAR(50) NULL
);

-- DAL/I_InventarioAbate.vb
CREATE TABLE [I_InventarioAbate] (
    [Pk_InventarioAbate] INT NOT NULL AUTO_INCREMENT PRIMARY KEY,
    [Fk_Inventario] INT NULL,
    [Fk_CodAbate] INT NULL,
    [Data] DATETIME NULL,
    [Receita] DOUBLE NULL,
    [ClassificacaoReceita] VARCHAR(250) NULL,
    [CreatedOn] DATETIME NULL,
    [ModifiedOn] DATETIME NULL,
    [CreatedBy] VARCHAR(250) NULL,
    [ModifiedBy] VARCHAR(250) NULL,
    [Fk_MotivoAbate] INT NULL
);

-- DAL/I_InventarioAlteracao.vb
CREATE TABLE [I_InventarioAlteracao] (
    [Pk_InventarioAlteracao] INT NOT NULL AUTO_INCREMENT PRIMARY KEY,
    [Fk_Inventario] INT NULL,
    [Fk_CodAlteracao] INT NULL,
    [Data] DATETIME NULL,
    [ValorAlteracao] DOUBLE NULL,
    [VidaUtil] INT NULL,
    [TaxaAmortisacao] DOUBLE NULL,
    [CreatedOn] DATETIME NULL,
    [ModifiedOn] DATETIME NULL,
    [CreatedBy] VARCHAR(250) NULL,
    [ModifiedBy] VARCHAR(250) NULL
);

-- DAL/I_InventarioAquisicao.vb
CREATE TABLE [I_InventarioAquisicao] (
    [Pk_InventarioAquisicao] INT NOT NULL AUTO_INCREMENT PRIMARY KEY,
    [Fk_Inventario] INT NULL,
    [Fk_CodAquisicao] INT NULL,
    [Fk_TipoDespesaAquisicao] INT NULL,
    [Valor] DOUBLE NULL,
    [ValorContrato] DOUBLE NULL,
    [NumeroRendas] INT NULL,
    [DataInicio] DATETIME NULL,
    [DataTermo] DATETIME NULL,
    [ValorRenda] DOUBLE NULL,
    [ValorResidual] DOUBLE NULL,
    [OpcaoCompra] TINYINT(1) NULL
);

-- DAL/I_InventarioVidaUtil.vb
CREATE TABLE [I_InventarioVidaUtil] (
    [PK_InventarioVidaUtil] INT NOT NULL AUTO_INCREMENT PRIMARY KEY,
    [FkInventario] INT NULL,
    [VidaUtil] DOUBLE NULL,
    [CreatedOn] DATETIME NULL,
    [CreatedBy] VARCHAR(250) NULL,
    [ModifiedOn] DATETIME NULL,
    [ModifiedBy] VARCHAR(250) NULL,
    [DeletedOn] DATETIME NULL,
    [DeletedBy] VARCHAR(250) NULL
);

-- DAL/I_Local.vb
CREATE TABLE [I_Local] (
    [Pk_Local] INT NOT NULL AUTO_INCREMENT PRIMARY KEY,
    [Designacao] VARCHAR(250) NULL,
    [Fk_Responsavel] INT NULL,
    [CreatedOn] DATETIME NULL,
    [ModifiedOn] DATETIME NULL,
    [CreatedBy] VARCHAR(250) NULL,
    [ModifiedBy] VARCHAR(250) NULL
);

-- DAL/I_Log.vb
CREATE TABLE [I_Log] (
    [PK_Log] INT NOT NULL AUTO_INCREMENT PRIMARY KEY,
    [Descricao] LONGTEXT NULL,
    [ValorInicial] LONGTEXT NULL,
    [Alteracoes] LONGTEXT NULL,
    [IdTabela] INT NULL,
    [CreatedOn] DATETIME NULL,
    [CreatedBy] VARCHAR(250) NULL,
    [ModifiedOn] DATETIME NULL,
    [ModifiedBy] VARCHAR(250) NULL,
    [DeletedOn] DATETIME NULL,
    [DeletedBy] VARCHAR(250) NULL
);

-- DAL/I_ManutencaoInventario.vb
CREATE TABLE [I_ManutencaoInventario] (
    [PK_ManutencaoInventario] INT NOT NULL AUTO_INCREMENT PRIMARY KEY,
    [Fk_PlanoManutencao] INT NULL,
    [Fk_Inventario] INT NULL,
    [CreatedOn] DATETIME NULL,
    [CreatedBy] VARCHAR(250) NULL,
    [ModifiedOn] DATETIME NULL,
    [ModifiedBy] VARCHAR(250) NULL,
    [DeletedOn] DATETIME NULL,
    [DeletedBy] VARCHAR(250) NULL
);

-- DAL/I_MotivoAbate.vb
CREATE TABLE [I_MotivoAbate] (
    [PK_MotivoAbate] INT NOT NULL AUTO_INCREMENT PRIMARY KEY,
    [Descricao] VARCHAR(255) NULL,
    [CreatedOn] DATETIME NULL,
    [CreatedBy] VARCHAR(250) NULL,
    [ModifiedOn] DATETIME NULL,
    [ModifiedBy] VARCHAR(250) NULL,
    [DeletedOn] DATETIME NULL,
    [DeletedBy] VARCHAR(250) NULL
);

-- DAL/I_OcorrEncaminhamento.vb
CREATE TABLE [I_OcorrEncaminhamento] (
    [PK_OcorrEncaminhamento] INT NOT NULL AUTO_INCREMENT PRIMARY KEY,
    [FK_Responsavel] INT NULL,
    [FK_ResponsavelDestino] INT NULL,
    [DataInicio] DATETIME NULL,
    [DataFim] DATETIME NULL,
    [CreatedOn] DATETIME NULL,
    [CreatedBy] VARCHAR(250) NULL,
    [ModifiedOn] DATETIME NULL,
    [ModifiedBy] VARCHAR(250) NULL,
    [DeletedOn] DATETIME NULL,
    [DeletedBy] VARCHAR(250) NULL
);

-- DAL/I_Ocorrencia.vb
CREATE TABLE [I_Ocorrencia] (
    [PK_Ocorrencia] INT NOT NULL AUTO_INCREMENT PRIMARY KEY,
    [Data] DATETIME NULL,
    [FK_Inventario] INT NULL,
    [Fk_Estado] INT NULL,
    [Descricao] VARCHAR(255) NULL,
    [CreatedByIdUtilizador] INT NULL,
    [CreatedOn] DATETIME NULL,
    [CreatedBy] VARCHAR(250) NULL,
    [ModifiedOn] DATETIME NULL,
    [ModifiedBy] VARCHAR(250) NULL,
    [DeletedOn] DATETIME NULL,
    [DeletedBy] VARCHAR(250) NULL
);

-- DAL/I_OcorrenciaGestor.vb
CREATE TABLE [I_OcorrenciaGestor] (
    [PK_OcorrenciaGestor] INT NOT NULL AUTO_INCREMENT PRIMARY KEY,
    [Fk_Ocorrencia] INT NULL,
    [Fk_Gestor] INT NULL,
    [CreatedOn] DATETIME NULL,
    [CreatedBy] VARCHAR(250) NULL,
    [ModifiedOn] DATETIME NULL,
    [ModifiedBy] VARCHAR(250) NULL,
    [DeletedOn] DATETIME NULL,
    [DeletedBy] VARCHAR(250) NULL
);

-- DAL/I_Piso.vb
CREATE TABLE [I_Piso] (
    [PK_Piso] INT NOT NULL AUTO_INCREMENT PRIMARY KEY,
    [Descricao] VARCHAR(500) NULL,
    [CreatedOn] DATETIME NULL,
    [CreatedBy] VARCHAR(50) NULL,
    [ModifiedOn] DATETIME NULL,
    [ModifiedBy] VARCHAR(50) NULL,
    [FK_Edificio] INT NULL
);

-- DAL/I_PlanoManutencao.vb
CREATE TABLE [I_PlanoManutencao] (
    [PK_PlanoManutencao] INT NOT NULL AUTO_INCREMENT PRIMARY KEY,
    [DataInicio] DATETIME NULL,
    [Periodicidade] DOUBLE NULL,
    [Titulo] VARCHAR(255) NULL,
    [Descricao] VARCHAR(255) NULL,
    [Finalizado] TINYINT(1) NULL,
    [CreatedOn] DATETIME NULL,
    [CreatedBy] VARCHAR(250) NULL,
    [ModifiedOn] DATETIME NULL,
    [ModifiedBy] VARCHAR(250) NULL,
    [DeletedOn] DATETIME NULL,
    [DeletedBy] VARCHAR(250) NULL
);

-- DAL/I_PlanoManutIntervencoes.vb
CREATE TABLE [I_PlanoManutIntervencoes] (
    [PK_PlanoManutIntervencoes] INT NOT NULL AUTO_INCREMENT PRIMARY KEY,
    [Data] DATETIME NULL,
    [Descricao] VARCHAR(255) NULL,
    [FK_PlanoManutencao] INT NULL,
    [Observacoes] VARCHAR(2000) NULL,
    [CreatedOn] DATETIME NULL,
    [CreatedBy] VARCHAR(250) NULL,
    [ModifiedOn] DATETIME NULL,
    [ModifiedBy] VARCHAR(250) NULL,
    [DeletedOn] DATETIME NULL,
    [DeletedBy] VARCHAR(250) NULL
);

-- DAL/I_Responsavel.vb
CREATE TABLE [I_Responsavel] (
    [Pk_Responsavel] INT NOT NULL AUTO_INCREMENT PRIMARY KEY,
    [Nome] VARCHAR(250) NULL,
    [NIF] VARCHAR(250) NULL,
    [CreatedOn] DATETIME NULL,
    [ModifiedOn] DATETIME NULL,
    [CreatedBy] VARCHAR(250) NULL,
    [ModifiedBy] VARCHAR(250) NULL,
    [Fk_Utilizador] INT NULL
);

-- DAL/I_Sala.vb
CREATE TABLE [I_Sala] (
    [PK_Sala] INT NOT NULL AUTO_INCREMENT PRIMARY KEY,
    [Descricao] VARCHAR(500) NULL,
    [CreatedOn] DATETIME NULL,
    [CreatedBy] VARCHAR(50) NULL,
    [ModifiedOn] DATETIME NULL,
    [ModifiedBy] VARCHAR(50) NULL,
    [FK_Piso] INT NULL
);

-- DAL/I_TarefasCorrArranque.vb
CREATE TABLE [I_TarefasCorrArranque] (
    [PK_TarefasCorrArranque] INT NOT NULL AUTO_INCREMENT PRIMARY KEY,
    [Tarefa] VARCHAR(255) NULL,
    [CreatedOn] DATETIME NULL,
    [CreatedBy] VARCHAR(250) NULL,
    [ModifiedOn] DATETIME NULL,
    [ModifiedBy] VARCHAR(250) NULL,
    [DeletedOn] DATETIME NULL,
    [DeletedBy] VARCHAR(250) NULL
);

-- DAL/I_TipoDespesaAquisicao.vb
CREATE TABLE [I_TipoDespesaAquisicao] (
    [Pk_TipoDespesaAquisicao] INT NOT NULL AUTO_INCREMENT PRIMARY KEY,
    [Descricao] VARCHAR(250) NULL,
    [CreatedOn] DATETIME NULL,
    [ModifiedOn] DATETIME NULL,
    [CreatedBy] VARCHAR(250) NULL,
    [ModifiedBy] VARCHAR(250) NULL
);
