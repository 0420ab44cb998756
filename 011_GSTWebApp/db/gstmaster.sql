-- 011_GSTWebApp (and 015_GstRegistration): the master database gstmaster, which Utility's own SQL reads (wards,
-- districts, HSN codes, the central jurisdictions), in MariaDB's dialect for the SQL Server stand-in (table
-- names in lower case), with the wards the client form offers. Idempotent. Load:
--   mysql -e "CREATE DATABASE IF NOT EXISTS gstmaster" && mysql gstmaster < 011_GSTWebApp/db/gstmaster.sql
CREATE TABLE IF NOT EXISTS wardmaster (
  WardCode VARCHAR(20) NOT NULL PRIMARY KEY, WardName VARCHAR(100), StateCode VARCHAR(5), DelFlag INT NOT NULL DEFAULT 0);
CREATE TABLE IF NOT EXISTS districtmaster (
  DistrictCode VARCHAR(20) NOT NULL PRIMARY KEY, DistrictName VARCHAR(100), StateCode VARCHAR(5), DelFlag INT NOT NULL DEFAULT 0);
CREATE TABLE IF NOT EXISTS hsnproductlist (
  ProductCode VARCHAR(20) NOT NULL PRIMARY KEY, ShortDescription VARCHAR(500), DelFlag INT NOT NULL DEFAULT 0);
CREATE TABLE IF NOT EXISTS hsnmaster (
  HSN_Code VARCHAR(20) NOT NULL PRIMARY KEY, Description VARCHAR(500), Product_Group VARCHAR(20), DelFlag INT NOT NULL DEFAULT 0);
CREATE TABLE IF NOT EXISTS commissioneratemaster (
  CommValue VARCHAR(20) NOT NULL PRIMARY KEY, CommText VARCHAR(200), DelFlag INT NOT NULL DEFAULT 0);
CREATE TABLE IF NOT EXISTS divisionmaster (DivValue VARCHAR(20) NOT NULL PRIMARY KEY, DivText VARCHAR(200), CommValue VARCHAR(20));
CREATE TABLE IF NOT EXISTS rangemaster (RangeValue VARCHAR(20) NOT NULL PRIMARY KEY, RangeText VARCHAR(200), DivValue VARCHAR(20));

INSERT IGNORE INTO wardmaster (WardCode, WardName, StateCode) VALUES
  ('DL001', 'Ward 1', '07'), ('DL002', 'Ward 2', '07'), ('UP001', 'Ward 1', '09'), ('MH001', 'Ward 1', '27');
-- Districts, central jurisdictions and HSN codes that 015's registration wizard offers.
INSERT IGNORE INTO districtmaster (DistrictCode, DistrictName, StateCode) VALUES
  ('DLND', 'New Delhi', '07'), ('DLSD', 'South Delhi', '07'), ('UPLK', 'Lucknow', '09'), ('MHMU', 'Mumbai', '27');
INSERT IGNORE INTO commissioneratemaster (CommValue, CommText) VALUES ('DLN', 'Delhi North');
INSERT IGNORE INTO divisionmaster (DivValue, DivText, CommValue) VALUES ('DLN1', 'Division I', 'DLN');
INSERT IGNORE INTO rangemaster (RangeValue, RangeText, DivValue) VALUES ('DLN1A', 'Range A', 'DLN1');
INSERT IGNORE INTO hsnproductlist (ProductCode, ShortDescription) VALUES ('8471', 'Computers and their units'), ('6109', 'T-shirts and vests');
INSERT IGNORE INTO hsnmaster (HSN_Code, Description, Product_Group) VALUES
  ('84713010', 'Personal computers', '8471'), ('84716020', 'Keyboards', '8471'), ('61091000', 'T-shirts of cotton', '6109');
