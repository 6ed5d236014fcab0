-- Stand-in database functions for SQL Server built-ins that MariaDB lacks.
CREATE FUNCTION GETDATE() RETURNS DATETIME RETURN NOW();
CREATE FUNCTION LEN(s LONGTEXT) RETURNS INT RETURN CHAR_LENGTH(RTRIM(s));
-- OBJECT_ID(name, type): an id > 0 when the current database holds that object (P procedure, FN function, U table, V view), else NULL.
CREATE FUNCTION OBJECT_ID(nome VARCHAR(255), tipo VARCHAR(2)) RETURNS INT RETURN (SELECT CRC32(LOWER(o.n)) DIV 2 + 1 FROM (SELECT ROUTINE_NAME n, IF(ROUTINE_TYPE = 'PROCEDURE', 'P', 'FN') t FROM information_schema.ROUTINES WHERE ROUTINE_SCHEMA = DATABASE() UNION ALL SELECT TABLE_NAME, IF(TABLE_TYPE = 'VIEW', 'V', 'U') FROM information_schema.TABLES WHERE TABLE_SCHEMA = DATABASE()) o WHERE o.n = SUBSTRING_INDEX(REPLACE(REPLACE(nome, '[', ''), ']', ''), '.', -1) AND o.t = tipo LIMIT 1);
