-- 009_GSTAPIEntity: the table that APIContext reads in the company database comp2 (MariaDB, reached
-- through the SQL Server stand-in; table names in lower case). Load: mysql < 009_GSTAPIEntity/db/comp2.sql
CREATE DATABASE IF NOT EXISTS comp2;
USE comp2;
CREATE TABLE IF NOT EXISTS partywisesalesummaries (
  rowidx INT NOT NULL PRIMARY KEY,
  TINNo VARCHAR(20), PartyName VARCHAR(200), InvoiceNo VARCHAR(50), Date VARCHAR(20),
  value DOUBLE NOT NULL DEFAULT 0, HSNCode VARCHAR(20), TaxableValue DOUBLE NOT NULL DEFAULT 0,
  IGSTRate DOUBLE NOT NULL DEFAULT 0, IGSTValue DOUBLE NOT NULL DEFAULT 0,
  CGSTRate DOUBLE NOT NULL DEFAULT 0, CGSTValue DOUBLE NOT NULL DEFAULT 0,
  SGSTRate DOUBLE NOT NULL DEFAULT 0, SGSTValue DOUBLE NOT NULL DEFAULT 0,
  CESSRate DOUBLE NOT NULL DEFAULT 0, CESSValue DOUBLE NOT NULL DEFAULT 0,
  ItemType VARCHAR(20), SuppyType VARCHAR(20), POS VARCHAR(10), ReverseCharge VARCHAR(5),
  ProvisionalAssessment VARCHAR(5), ShippingBillNo VARCHAR(50), ShippingBillDate VARCHAR(20),
  PartyMasterId DOUBLE NOT NULL DEFAULT 0, State VARCHAR(50)
);
