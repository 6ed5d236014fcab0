-- Helpers of the anonymisation procedures (sp_RGPD_Anonimizador_irreversivel): values that identify no one.
DROP FUNCTION IF EXISTS dbo.fn_RGPD_Texto
GO
CREATE FUNCTION dbo.fn_RGPD_Texto(@prefixo VARCHAR(50), @id INT) RETURNS VARCHAR(250) AS BEGIN RETURN CONCAT(@prefixo, ' ', @id) END
GO
DROP FUNCTION IF EXISTS dbo.fn_RGPD_NIF
GO
CREATE FUNCTION dbo.fn_RGPD_NIF(@id INT) RETURNS VARCHAR(9) AS BEGIN RETURN RIGHT(CONCAT('000000000', @id), 9) END
