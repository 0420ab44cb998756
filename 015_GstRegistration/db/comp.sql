-- 015_GstRegistration: the company database comp<CompId> (comp15 here), in MariaDB's dialect for the SQL Server
-- stand-in (stubs/SqlServer; table names in lower case). The tables of the model gstrcomp2Model (Gstr.ssdl: one a
-- set, a column a property; ids are DECIMAL as the model reads them, where 011's entities have DOUBLE, so 015
-- has a database of its own), the procedures the pages call that 011 has not, and the site's own tables. Load it
-- first, then 011_GSTWebApp/db/comp.sql (admins, employees, the home page, states and the shared procedures):
--   mysql -e "CREATE DATABASE IF NOT EXISTS comp15" && mysql comp15 < 015_GstRegistration/db/comp.sql
--   mysql comp15 < 011_GSTWebApp/db/comp.sql
-- 015_GstRegistration/start does both. Idempotent.

CREATE TABLE IF NOT EXISTS auditormaster (
  ID DECIMAL(18,0) NOT NULL, Name VARCHAR(255), Address VARCHAR(255), PAN VARCHAR(255), IsActive INT,
  PRIMARY KEY (ID));
CREATE TABLE IF NOT EXISTS bankmaster (
  ID DECIMAL(18,0) NOT NULL, BankName VARCHAR(255), Address VARCHAR(255), IFSC VARCHAR(255), BSR VARCHAR(255), MICR VARCHAR(255), IsActive INT,
  PRIMARY KEY (ID));
CREATE TABLE IF NOT EXISTS businessactivitymaster (
  Id INT NOT NULL, NatureActivity VARCHAR(255), NatureCode VARCHAR(255) NOT NULL,
  PRIMARY KEY (Id, NatureCode));
CREATE TABLE IF NOT EXISTS constitution (
  Id INT NOT NULL, Name VARCHAR(255), Payment_Mode SMALLINT, cosncode VARCHAR(255), Value VARCHAR(255),
  PRIMARY KEY (Id));
CREATE TABLE IF NOT EXISTS constitutionmaster (
  ID DECIMAL(18,0) NOT NULL, Name VARCHAR(255), IsActive INT,
  PRIMARY KEY (ID));
CREATE TABLE IF NOT EXISTS existingregistration (
  ID DECIMAL(18,0) NOT NULL, PartyMasterID DECIMAL(18,0), DVATRegNo VARCHAR(255), CSTRegNo VARCHAR(255), ServiceTaxRegNo VARCHAR(255), CentralExciseRegNo VARCHAR(255), IECNo VARCHAR(255), LLPNo VARCHAR(255), PartyPremiseId DECIMAL(18,0), DRDVAT BIGINT, DRCST BIGINT, DRService BIGINT, DRCentral BIGINT, DRIEC BIGINT, DRLLP BIGINT, RegistrationType VARCHAR(255), RegistrationDate BIGINT, RegistrationNumber VARCHAR(255),
  PRIMARY KEY (ID));
CREATE TABLE IF NOT EXISTS goodservicesupply (
  ID DECIMAL(18,0) NOT NULL, PartyPremiseID DECIMAL(18,0), GoodsServiceMasterID DECIMAL(18,0),
  PRIMARY KEY (ID));
CREATE TABLE IF NOT EXISTS goodsservicemaster (
  ID DECIMAL(18,0) NOT NULL, Name VARCHAR(255), Type VARCHAR(255), HSNCode VARCHAR(255), SACCode VARCHAR(255), IsActive INT, PartyId DECIMAL(18,0), PartyPremiseId DECIMAL(18,0), IsVerified INT NOT NULL DEFAULT 0,
  PRIMARY KEY (ID));
CREATE TABLE IF NOT EXISTS goodsserviceratemaster (
  ID DECIMAL(18,0) NOT NULL, GoodsServiceRateMasterID DECIMAL(18,0), Rate DECIMAL(18,0), FromDate DECIMAL(18,0), ToDate DECIMAL(18,0), StateCode INT, IsActive INT, IGST VARCHAR(255), SGST VARCHAR(255), CGST VARCHAR(255),
  PRIMARY KEY (ID));
CREATE TABLE IF NOT EXISTS natureofpossession (
  ID DECIMAL(18,0) NOT NULL, Name VARCHAR(255), IsActive INT, Value VARCHAR(255),
  PRIMARY KEY (ID));
CREATE TABLE IF NOT EXISTS partymasterlog (
  id DECIMAL(18,0) NOT NULL, partymasterid DECIMAL(18,0), userid DECIMAL(18,0), usertype DECIMAL(18,0), dateofcreation VARCHAR(255),
  PRIMARY KEY (id));
CREATE TABLE IF NOT EXISTS statemas (
  ID INT NOT NULL, StateCode VARCHAR(255), State VARCHAR(255), SCode VARCHAR(5),
  PRIMARY KEY (ID));
CREATE TABLE IF NOT EXISTS partymasterlogin (
  Id DECIMAL(18,0) NOT NULL, username VARCHAR(255), password VARCHAR(255), partyid DECIMAL(18,0), premiseid DECIMAL(18,0), dateofcreation VARCHAR(255),
  PRIMARY KEY (Id));
CREATE TABLE IF NOT EXISTS additionalplacebusiness (
  Id BIGINT UNSIGNED NOT NULL AUTO_INCREMENT, AdditionalPlaceID DECIMAL(18,0), NatureBusinessID DECIMAL(18,0), delflag INT,
  PRIMARY KEY (Id));
CREATE TABLE IF NOT EXISTS bankaccountdetail (
  ID DECIMAL(18,0) NOT NULL, PartyID DECIMAL(18,0), PartyPremiseID DECIMAL(18,0), AccountNumber VARCHAR(255), AccountType VARCHAR(255), OthersType VARCHAR(255), IFSCCode VARCHAR(255), BankName VARCHAR(255), BankAddress VARCHAR(255), DocumentPath VARCHAR(255), DocumentType VARCHAR(255), delflag INT, IsVerified INT NOT NULL DEFAULT 0,
  PRIMARY KEY (ID));
CREATE TABLE IF NOT EXISTS verificationgst (
  ID DECIMAL(18,0) NOT NULL, PartyMasterID DECIMAL(18,0) NOT NULL DEFAULT 0, PremiseID DECIMAL(18,0) NOT NULL DEFAULT 0, IsAccept INT NOT NULL DEFAULT 0, AuthorizedSignatoryID DECIMAL(18,0) NOT NULL DEFAULT 0, Place VARCHAR(255), Designation VARCHAR(255), varDate BIGINT NOT NULL DEFAULT 0, IsVerified INT NOT NULL DEFAULT 0, IsValidated INT NOT NULL DEFAULT 0,
  PRIMARY KEY (ID));
CREATE TABLE IF NOT EXISTS documenttype (
  Id DECIMAL(18,0) NOT NULL, TypeOfDocument VARCHAR(255), DocumentCategory INT, DocValue VARCHAR(255),
  PRIMARY KEY (Id));
CREATE TABLE IF NOT EXISTS partypremisehistory (
  ID DECIMAL(18,0) NOT NULL,
  PRIMARY KEY (ID));
CREATE TABLE IF NOT EXISTS natureofbusinessmaster (
  ID DECIMAL(18,0) NOT NULL, Name VARCHAR(255), IsActive INT, Value VARCHAR(255),
  PRIMARY KEY (ID));
CREATE TABLE IF NOT EXISTS partymaster (
  ID BIGINT UNSIGNED NOT NULL AUTO_INCREMENT, PartyName VARCHAR(255), PANNo VARCHAR(255), ProprietorName VARCHAR(255), TradeName VARCHAR(255), Delflag INT, ConstitutionMasterID INT, ConstitutionOther VARCHAR(255), statecode VARCHAR(255), ProvisinalNumber VARCHAR(255), LegalNameasperState VARCHAR(255), CenterJurisdiction VARCHAR(255), Reason VARCHAR(255), email VARCHAR(255), mobileno VARCHAR(255), TypeOfDocument VARCHAR(255), DocumentPath VARCHAR(255), ward VARCHAR(255), GSTLogin VARCHAR(255), GSTPassword VARCHAR(255), IsVerified INT,
  PRIMARY KEY (ID));
CREATE TABLE IF NOT EXISTS partypremisenaturebusiness (
  Id BIGINT UNSIGNED NOT NULL AUTO_INCREMENT, PartyPremiseId DECIMAL(18,0) NOT NULL, NatureofBusinessId VARCHAR(255) NOT NULL, delflag INT NOT NULL DEFAULT 0,
  PRIMARY KEY (Id));
CREATE TABLE IF NOT EXISTS partypostinfo (
  Id DECIMAL(18,0) NOT NULL, PartyId DECIMAL(18,0), PremiseId DECIMAL(18,0), PostedDate BIGINT, IsSuccess BOOLEAN,
  PRIMARY KEY (Id));
CREATE TABLE IF NOT EXISTS postdata (
  ID DECIMAL(18,0) NOT NULL,
  PRIMARY KEY (ID));
CREATE TABLE IF NOT EXISTS partyadditionalplace (
  ID DECIMAL(18,0) NOT NULL, PartyID DECIMAL(18,0), PartyPremiseID DECIMAL(18,0), BuildingNo VARCHAR(255), BuildingName VARCHAR(255), FloorNo VARCHAR(255), StreetRoad VARCHAR(255), Area VARCHAR(255), City VARCHAR(255), StateCode VARCHAR(255), PIN VARCHAR(255), NatureOfBusinessID DECIMAL(18,0), NatureofPossessionID DECIMAL(18,0), Fyear VARCHAR(255), FromDate DECIMAL(18,0), AuditorMasterID DECIMAL(18,0), Email VARCHAR(255), Mobile VARCHAR(255), PhoneNo VARCHAR(255), FAXNo VARCHAR(255), delflag INT, IsVerified INT NOT NULL DEFAULT 0,
  PRIMARY KEY (ID));
CREATE TABLE IF NOT EXISTS accounttype (
  ID DECIMAL(18,0) NOT NULL, AccountTypeCode VARCHAR(255), TypeName VARCHAR(255), IsActive INT,
  PRIMARY KEY (ID));
CREATE TABLE IF NOT EXISTS gstpartyregistred (
  Id DECIMAL(18,0) NOT NULL, PartyId DECIMAL(18,0), PremiseId DECIMAL(18,0), IsRegistered INT, IsDSC INT, RegisteredDate DECIMAL(18,0),
  PRIMARY KEY (Id));
CREATE TABLE IF NOT EXISTS gstregauto (
  Id INT NOT NULL, CompId INT, OrgName VARCHAR(255),
  PRIMARY KEY (Id));
CREATE TABLE IF NOT EXISTS documentmaster (
  ID DECIMAL(18,0) NOT NULL, kmpid DECIMAL(18,0), imagefl VARCHAR(255), filepdf VARCHAR(255), DocType VARCHAR(255), delflag INT NOT NULL DEFAULT 0,
  PRIMARY KEY (ID));
CREATE TABLE IF NOT EXISTS kmp (
  ID DECIMAL(18,0) NOT NULL, PartyMasterID DECIMAL(18,0), PAN VARCHAR(255), IsAuthrorizedSignatory INT, IsActive INT, dob DECIMAL(18,0), gender INT, mobno VARCHAR(255), email VARCHAR(255), desig VARCHAR(255), Din VARCHAR(255), aadharno VARCHAR(255), nationality VARCHAR(255), passportno VARCHAR(255), flatno VARCHAR(255), floorno VARCHAR(255), premisename VARCHAR(255), roadno VARCHAR(255), village VARCHAR(255), statecode VARCHAR(255), pinno INT, phone VARCHAR(255), PremiseID DECIMAL(18,0), FirstName VARCHAR(255), MiddleName VARCHAR(255), LastName VARCHAR(255), FatherFirstName VARCHAR(255), FatherMiddleName VARCHAR(255), FatherLastName VARCHAR(255), KMPType INT, IsPrimary INT, city VARCHAR(255), IsVerified INT NOT NULL DEFAULT 0, delflag INT NOT NULL DEFAULT 0,
  PRIMARY KEY (ID));
CREATE TABLE IF NOT EXISTS gstpartyregistredlog (
  ID DECIMAL(18,0) NOT NULL,
  PRIMARY KEY (ID));
CREATE TABLE IF NOT EXISTS tempemail (
  partyidloginid INT NOT NULL, email VARCHAR(255),
  PRIMARY KEY (partyidloginid));
CREATE TABLE IF NOT EXISTS partypremise (
  ID DECIMAL(18,0) NOT NULL, PartyMasterID DECIMAL(18,0), LegalName VARCHAR(255), GSTNNumber VARCHAR(255), Street VARCHAR(255), Locality VARCHAR(255), City VARCHAR(255), StateCode VARCHAR(255), PIN INT, NatureOfBusinessID DECIMAL(18,0), NatureofPossessionID VARCHAR(255), Fyear VARCHAR(255), FromDate DECIMAL(18,0), AuditorMasterID DECIMAL(18,0), Email VARCHAR(255), Mobile VARCHAR(255), PhoneNo VARCHAR(255), FAXNo VARCHAR(255), ProvisinalNumber VARCHAR(255), LegalNameasperState VARCHAR(255), WardCircle VARCHAR(255), CenterJurisdiction VARCHAR(255), BuildingNumber VARCHAR(255), FloorNumber VARCHAR(255), PremiseName VARCHAR(255), TypeOfDocument VARCHAR(255), DocumentPath VARCHAR(255), Delflag INT, GSTLogin VARCHAR(255), GSTPassword VARCHAR(255), IsVerified INT, IsUnderCenterJuris INT, CommissionerateCode VARCHAR(255), DivisionCode VARCHAR(255), RangeCode VARCHAR(255), LiveStatus VARCHAR(255), LiveStatusDate DATETIME,
  PRIMARY KEY (ID));
CREATE TABLE IF NOT EXISTS guidgenerator (Id INT AUTO_INCREMENT PRIMARY KEY, uniqcode VARCHAR(100));

-- The masters the registration wizard chooses from (before 011's comp.sql, whose constitutions these replace in
-- comp15: the wizard's rules name constitutions 7 others, 8 proprietorship, 9 and 15 companies, 14 partnership).
REPLACE INTO constitution (Id, Name, cosncode, Value) VALUES
  (1, 'Hindu Undivided Family', 'HUF', 'HUF'), (2, 'Public Sector Undertaking', 'PSU', 'PSU'), (3, 'Unlimited Company', 'ULC', 'ULC'),
  (4, 'Limited Liability Partnership', 'LLP', 'LLP'), (5, 'Society/ Club/ Trust/ AOP', 'STA', 'STA'), (6, 'Government Department', 'GOV', 'GOV'),
  (7, 'Others', 'OTH', 'OTH'), (8, 'Proprietorship', 'PRO', 'PRO'), (9, 'Private Limited Company', 'PVT', 'PVT'),
  (14, 'Partnership', 'PAR', 'PAR'), (15, 'Public Limited Company', 'PUB', 'PUB');
-- The employee types of company 15 (011's comp.sql, loaded next, keeps these ids for company 1's in comp1).
CREATE TABLE IF NOT EXISTS employeetype (
  EmployeeTypeId INT AUTO_INCREMENT PRIMARY KEY, EmoloyeeType VARCHAR(100), CompanyID DECIMAL(18,0), delflag INT NOT NULL DEFAULT 0);
INSERT IGNORE INTO employeetype (EmployeeTypeId, EmoloyeeType, CompanyID) VALUES (1, 'Accountant', 15), (2, 'Manager', 15);
-- Category 1 proves the constitution, 2 the signatory's authority, 3 the premises or the bank account (4 and 15).
REPLACE INTO documenttype (Id, TypeOfDocument, DocumentCategory, DocValue) VALUES
  (1, 'Certificate of Incorporation', 1, 'REGC'), (2, 'Memorandum / Articles of Association', 1, 'MAAA'), (3, 'Others', 1, 'OTHD'),
  (4, 'Bank Statement', 3, 'BANS'), (5, 'Letter of Authorisation', 2, 'LOAU'), (6, 'Electricity Bill', 3, 'ELCB'),
  (7, 'Rent / Lease Agreement', 3, 'RLAT'), (8, 'Property Tax Receipt', 3, 'TAXR'), (15, 'Bank Passbook', 3, 'PASB');
REPLACE INTO natureofpossession (ID, Name, IsActive, Value) VALUES
  (1, 'Own', 1, 'OWN'), (2, 'Leased', 1, 'LES'), (3, 'Rented', 1, 'REN'), (4, 'Consent', 1, 'CON'), (5, 'Shared', 1, 'SHA'), (6, 'Others', 1, 'OTH');
REPLACE INTO natureofbusinessmaster (ID, Name, IsActive, Value) VALUES
  (1, 'Factory / Manufacturing', 1, 'FMA'), (2, 'Wholesale Business', 1, 'WHO'), (3, 'Retail Business', 1, 'RET'),
  (4, 'Warehouse / Depot', 1, 'WAR'), (5, 'Office / Sale Office', 1, 'OFF'), (6, 'Supplier of Services', 1, 'SOS');
REPLACE INTO accounttype (ID, AccountTypeCode, TypeName, IsActive) VALUES
  (1, 'SAV', 'Savings', 1), (2, 'CUR', 'Current', 1), (3, 'CC', 'Cash Credit', 1), (4, 'Others', 'Others', 1);

DELIMITER //

-- A login's Id is an identity of SQL Server: a row put in with Id 0 gets the next one.
CREATE OR REPLACE TRIGGER partymasterlogin_id BEFORE INSERT ON partymasterlogin FOR EACH ROW
BEGIN
  IF NEW.Id = 0 THEN SET NEW.Id = (SELECT IFNULL(MAX(Id), 0) + 1 FROM partymasterlogin); END IF;
END//

-- The admin of the company with this login name and password.
CREATE OR REPLACE PROCEDURE IsValidAdmin(a_UserName VARCHAR(100), a_CompanyID DECIMAL(18,0), a_Password VARCHAR(100))
BEGIN
  SELECT AdminID FROM adminmaster WHERE Username = a_UserName AND AdminPassword = a_Password AND CompanyID = a_CompanyID;
END//

-- The employee of the company with this login name and password.
CREATE OR REPLACE PROCEDURE IsValidUser(a_UserName VARCHAR(100), a_CompanyID DECIMAL(18,0), a_Password VARCHAR(100))
BEGIN
  SELECT EmployeeID FROM employeemaster
   WHERE UserName = a_UserName AND ClientPassword = a_Password AND CompanyID = a_CompanyID AND delflag = 0;
END//

-- The client login with this name and password, and its party and premises.
CREATE OR REPLACE PROCEDURE IsValidparty(a_UserName VARCHAR(100), a_Password VARCHAR(100))
BEGIN
  SELECT Id AS id, partyid, premiseid FROM partymasterlogin WHERE username = a_UserName AND password = a_Password;
END//

-- How many client logins have this name.
CREATE OR REPLACE PROCEDURE checkavailabilityofusernew(a_Loginname VARCHAR(100))
BEGIN
  DECLARE v_count DECIMAL(18,0);
  SELECT COUNT(*) INTO v_count FROM partymasterlogin WHERE username = a_Loginname;
  SELECT v_count AS countuser;
END//

-- Who has this login name (type 1 admin, 2 client, 3 employee) and the e-mail address they gave; no row when
-- nobody has it.
CREATE OR REPLACE PROCEDURE checkavailabilityofuseridgst(a_CompanyID DECIMAL(18,0), a_Loginname VARCHAR(100))
BEGIN
  DECLARE v_type INT;
  SELECT * FROM (
    SELECT email, 1 AS type FROM adminmaster WHERE Username = a_Loginname AND CompanyID = a_CompanyID
    UNION ALL SELECT e.CorEMail, 3 FROM employeemaster e WHERE e.UserName = a_Loginname AND e.CompanyID = a_CompanyID AND e.delflag = 0
    UNION ALL SELECT p.email, 2 FROM partymasterlogin l LEFT JOIN partymaster p ON p.ID = l.partyid WHERE l.username = a_Loginname
  ) AS users LIMIT 1 INTO @email, v_type;
  SELECT @email AS email, v_type AS type FROM DUAL WHERE v_type IS NOT NULL;
END//

-- Keeps the e-mail address given at sign-up for a login that has no party yet.
CREATE OR REPLACE PROCEDURE inserttempemail(a_email VARCHAR(255), a_partyidloginid INT)
BEGIN
  REPLACE INTO tempemail (partyidloginid, email) VALUES (a_partyidloginid, a_email);
END//

-- Adds a premises to the client (an approval): its name and contacts are the client's; answers its ID.
CREATE OR REPLACE PROCEDURE usp_PartyPremiseInsert(a_ID DECIMAL(18,0), a_PartyMasterID DECIMAL(18,0))
BEGIN
  DECLARE v_premise DECIMAL(18,0);
  SELECT IFNULL(MAX(ID), 0) + 1 INTO v_premise FROM partypremise;
  INSERT INTO partypremise (ID, PartyMasterID, LegalName, Email, Mobile, PremiseName, Delflag)
  SELECT v_premise, ID, PartyName, email, mobileno, PartyName, 0 FROM partymaster WHERE ID = a_PartyMasterID;
  SELECT v_premise AS Column1;
END//

-- Which sections of the premises' registration are verified (1), and whether all are (IsValidated; having no
-- additional place of business is no gap).
CREATE OR REPLACE PROCEDURE usp_GetIsValidated(a_PartyID DECIMAL(18,0), a_PartyPremiseID DECIMAL(18,0))
BEGIN
  DECLARE v_party, v_premise, v_additional, v_places, v_goods, v_bank, v_kmp0, v_kmp1, v_verification INT;
  SELECT IFNULL(MAX(IsVerified), 0) INTO v_party FROM partymaster WHERE ID = a_PartyID;
  SELECT IFNULL(MAX(IsVerified), 0) INTO v_premise FROM partypremise WHERE ID = a_PartyPremiseID;
  SELECT IFNULL(MIN(IsVerified), 0), COUNT(*) INTO v_additional, v_places FROM partyadditionalplace WHERE PartyID = a_PartyID AND PartyPremiseID = a_PartyPremiseID AND delflag = 0;
  SELECT IFNULL(MIN(IsVerified), 0) INTO v_goods FROM goodsservicemaster WHERE PartyId = a_PartyID AND PartyPremiseId = a_PartyPremiseID;
  SELECT IFNULL(MIN(IsVerified), 0) INTO v_bank FROM bankaccountdetail WHERE PartyID = a_PartyID AND PartyPremiseID = a_PartyPremiseID AND delflag = 0;
  SELECT IFNULL(MIN(IsVerified), 0) INTO v_kmp0 FROM kmp WHERE PartyMasterID = a_PartyID AND PremiseID = a_PartyPremiseID AND KMPType = 0 AND delflag = 0;
  SELECT IFNULL(MIN(IsVerified), 0) INTO v_kmp1 FROM kmp WHERE PartyMasterID = a_PartyID AND PremiseID = a_PartyPremiseID AND KMPType = 1 AND delflag = 0;
  SELECT IFNULL(MAX(IsVerified), 0) INTO v_verification FROM verificationgst WHERE PartyMasterID = a_PartyID AND PremiseID = a_PartyPremiseID;
  SELECT v_party AS PARTY_IsVerified, v_premise AS Premise_IsVerified, v_additional AS Additional_IsVerified, v_goods AS Goods_IsVerified,
         v_bank AS Bank_IsVerified, v_kmp0 AS KMP0_IsVerified, v_kmp1 AS KMP1_IsVerified, v_verification AS Verification_IsVerified,
         v_party AND v_premise AND (v_places = 0 OR v_additional) AND v_goods AND v_bank AND v_kmp0 AND v_kmp1 AND v_verification AS IsValidated;
END//

-- A count above 0 when the code is one the company gave out (the web service's validateuser).
CREATE OR REPLACE PROCEDURE getguidgenerator(a_uniqcode VARCHAR(100))
BEGIN
  SELECT COUNT(*) FROM guidgenerator WHERE uniqcode = a_uniqcode;
END//

DELIMITER ;
