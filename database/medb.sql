-- The application database (medb) in its plainest working form: only what the programs' jobs use.
-- Run by the SQL Server stand-in when the database does not exist yet.
CREATE DATABASE medb ON (NAME = medbLE_dat) LOG ON (NAME = medbLE_log)
GO
CREATE TABLE MM_GlobalSettings (FieldName nvarchar(50) PRIMARY KEY, FieldValue nvarchar(256));
-- The data-operation password (LegacyDecrypter ciphertext of "medb-delete").
INSERT INTO MM_GlobalSettings (FieldName, FieldValue) VALUES ('DeletePassword', N'ICANEVkBFyAgOSA=');
GO
