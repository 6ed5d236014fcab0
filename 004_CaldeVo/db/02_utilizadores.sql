-- The users database (appSettings "ConexaoUtilizadores", BdItem.Cibe): the tables
-- GalmelioMembership.vb and AcessoMenusAlunos/AcessoMenus.vb read and write.

CREATE TABLE [Utilizador] (
    [PK_Utilizador] INT NOT NULL AUTO_INCREMENT PRIMARY KEY,
    [Login] VARCHAR(250) NULL,
    [Password] VARCHAR(250) NULL,
    [Email] VARCHAR(250) NULL,
    [PodeApagar] TINYINT(1) NULL
);

CREATE TABLE [NomesUtilizadores] (
    [PK_NomesUtilizadores] INT NOT NULL AUTO_INCREMENT PRIMARY KEY,
    [FK_Utilizador] INT NULL,
    [Nome] VARCHAR(250) NULL
);

CREATE TABLE [Aplicacao] (
    [PK_Aplicacao] INT NOT NULL AUTO_INCREMENT PRIMARY KEY,
    [Nome] VARCHAR(250) NULL
);

CREATE TABLE [PerfilDaAplicacao] (
    [PK_PerfilDaAplicacao] INT NOT NULL AUTO_INCREMENT PRIMARY KEY,
    [FK_Aplicacao] INT NULL,
    [Nome] VARCHAR(250) NULL
);

CREATE TABLE [UtilizadorNoPerfil] (
    [PK_UtilizadorNoPerfil] INT NOT NULL AUTO_INCREMENT PRIMARY KEY,
    [FK_Utilizador] INT NULL,
    [FK_PerfilDaAplicacao] INT NULL
);
