-- Tables of the other databases the given SQL reads: d_escola (BdItem.Core, v2015.vb),
-- D_Professor and D_LigacaoUtilizadorProfessor (BdItem.CRE, GalmelioMembership.vb),
-- D_ContasPOC and D_ContasPOC_Antiga_V4 (BdItem.Contabilidade, DAL/ContabilidadeService.vb).

CREATE TABLE [d_escola] (
    [PK_Escola] INT NOT NULL AUTO_INCREMENT PRIMARY KEY,
    [NIF] VARCHAR(15) NULL
);

CREATE TABLE [D_Professor] (
    [Pk_Professor] INT NOT NULL AUTO_INCREMENT PRIMARY KEY,
    [Nome] VARCHAR(250) NULL
);

CREATE TABLE [D_LigacaoUtilizadorProfessor] (
    [Pk_LigacaoUtilizadorProfessor] INT NOT NULL AUTO_INCREMENT PRIMARY KEY,
    [Fk_Utilizador] INT NULL,
    [Fk_Professor] INT NULL
);

CREATE TABLE [D_ContasPOC] (
    [PK_ContaPOC] INT NOT NULL AUTO_INCREMENT PRIMARY KEY,
    [FK_Escola] INT NULL,
    [AnoCivil] INT NULL,
    [CodigoConta] VARCHAR(50) NULL,
    [Descricao] VARCHAR(500) NULL,
    [Ativa] TINYINT(1) NULL,
    [Deleted] TINYINT(1) NULL,
    [Classificacao] VARCHAR(250) NULL,
    [ClassificacaoAA] VARCHAR(250) NULL,
    [VidaUtilInventario] DOUBLE NULL,
    [TipoContaReceitaDespesa] VARCHAR(50) NULL,
    [BLC_DR1] VARCHAR(50) NULL,
    [BLC_DR2] VARCHAR(50) NULL,
    [SinalNegativo] TINYINT(1) NULL
);

CREATE TABLE [D_ContasPOC_Antiga_V4] (
    [PK_ContaPOC] INT NOT NULL AUTO_INCREMENT PRIMARY KEY,
    [FK_Escola] INT NULL,
    [CodigoConta] VARCHAR(50) NULL,
    [Descricao] VARCHAR(500) NULL,
    [Ativa] TINYINT(1) NULL,
    [Deleted] TINYINT(1) NULL,
    [Classificacao] VARCHAR(250) NULL,
    [ClassificacaoAA] VARCHAR(250) NULL
);
