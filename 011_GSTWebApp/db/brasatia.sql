-- 011_GSTWebApp (and 015_GstRegistration): the registration database brasatia that Utility.GetOrgType reads, in
-- MariaDB's dialect for the SQL Server stand-in (table names in lower case). Idempotent. Load:
--   mysql -e "CREATE DATABASE IF NOT EXISTS brasatia" && mysql brasatia < 011_GSTWebApp/db/brasatia.sql
CREATE TABLE IF NOT EXISTS gstregistration (CompId INT NOT NULL PRIMARY KEY, ClientType INT);
CREATE TABLE IF NOT EXISTS clienttype (ID INT NOT NULL PRIMARY KEY, ClientType VARCHAR(50));
