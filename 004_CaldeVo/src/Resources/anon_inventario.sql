-- {0} of the inventory database: overwrites the personal data of its tables, irreversibly.
DROP PROCEDURE IF EXISTS {0}
GO
CREATE PROCEDURE {0} AS
BEGIN
    UPDATE I_Responsavel SET Nome = dbo.fn_RGPD_Texto('Responsavel', Pk_Responsavel), NIF = dbo.fn_RGPD_NIF(Pk_Responsavel);
    UPDATE I_Fornecedor SET Nome = dbo.fn_RGPD_Texto('Fornecedor', Pk_Fornecedor), NIF = dbo.fn_RGPD_NIF(Pk_Fornecedor);
    UPDATE I_Configuracao SET Director = dbo.fn_RGPD_Texto('Diretor', Pk_Configuaracao), CoordenadorTecnico = dbo.fn_RGPD_Texto('Coordenador', Pk_Configuaracao), Morada = '', Telefone = '', FAX = '', EMail = '';
    UPDATE I_DetalhesOcorrencia SET Emissor = dbo.fn_RGPD_Texto('Emissor', PK_DetalhesOcorrencia);
    UPDATE I_ControloAcessos SET EnderecoIP = '0.0.0.0';
END
