-- Helpers of the anonymisation procedures (sp_RGPD_Anonimizador_irreversivel): values that identify no one.
DROP FUNCTION IF EXISTS fn_RGPD_Texto
GO
CREATE FUNCTION fn_RGPD_Texto(prefixo VARCHAR(50), id INT) RETURNS VARCHAR(250) RETURN CONCAT(prefixo, ' ', id)
GO
DROP FUNCTION IF EXISTS fn_RGPD_NIF
GO
CREATE FUNCTION fn_RGPD_NIF(id INT) RETURNS VARCHAR(9) RETURN LPAD(id, 9, '0')
