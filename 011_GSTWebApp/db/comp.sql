-- 011_GSTWebApp (and 015_GstRegistration): the company database comp<CompId> (comp1 here), in MariaDB's
-- dialect for the SQL Server stand-in (stubs/SqlServer; table names in lower case). The tables of 008's
-- entities, those that the sites' own SQL names, the stored procedures that the controllers call, and the
-- master rows the pages choose from. Idempotent. Load into the company database:
--   mysql -e "CREATE DATABASE IF NOT EXISTS comp1" && mysql comp1 < 011_GSTWebApp/db/comp.sql

CREATE TABLE IF NOT EXISTS adminmaster (
  AdminID DECIMAL(18,0) NOT NULL PRIMARY KEY, CompanyID DECIMAL(18,0) NOT NULL, Name VARCHAR(100), Designation VARCHAR(100),
  Username VARCHAR(100), AdminPassword VARCHAR(100), email VARCHAR(100), GSTProfileImage VARCHAR(200));
CREATE TABLE IF NOT EXISTS employeemaster (
  EmployeeID DECIMAL(18,0) NOT NULL PRIMARY KEY, UserName VARCHAR(100), ClientPassword VARCHAR(100), FirstName VARCHAR(100),
  MiddleName VARCHAR(100), LastName VARCHAR(100), TypeOfEmployee DECIMAL(18,0), Sex VARCHAR(10), PerAdd1 VARCHAR(200),
  PerAdd2 VARCHAR(200), PerCity VARCHAR(100), PerPincode VARCHAR(10), PerPhone VARCHAR(20), CorAdd1 VARCHAR(200),
  CorAdd2 VARCHAR(200), CorCity VARCHAR(100), CorPincode VARCHAR(10), CorPhone VARCHAR(20), CorEMail VARCHAR(100),
  CorMobile VARCHAR(20), DOB DECIMAL(18,0), Father_Husband_Name VARCHAR(100), RegistrationNo VARCHAR(50),
  DateOfCommencement DECIMAL(18,0), DateOfTermination DECIMAL(18,0), CompanyID DECIMAL(18,0), DisplayName VARCHAR(100),
  BlockEmp INT, Status VARCHAR(20), AdminID DECIMAL(18,0), appmobileno VARCHAR(20), Anniversary DECIMAL(18,0), delflag INT,
  skypeId VARCHAR(100), ProfileImage VARCHAR(200), linkedInid VARCHAR(100), DateOfJoining DECIMAL(18,0), corfax VARCHAR(20),
  GSTProfileImage VARCHAR(200));
CREATE TABLE IF NOT EXISTS employeetype (
  EmployeeTypeId INT AUTO_INCREMENT PRIMARY KEY, EmoloyeeType VARCHAR(100), CompanyID DECIMAL(18,0), delflag INT NOT NULL DEFAULT 0);
CREATE TABLE IF NOT EXISTS partymaster (
  ID BIGINT UNSIGNED NOT NULL AUTO_INCREMENT PRIMARY KEY, PartyName VARCHAR(200), PANNo VARCHAR(10), ProprietorName VARCHAR(200),
  TradeName VARCHAR(200), Delflag INT NOT NULL DEFAULT 0, ConstitutionMasterID INT, ConstitutionOther VARCHAR(100),
  statecode VARCHAR(5), ProvisinalNumber VARCHAR(15), LegalNameasperState VARCHAR(200), CenterJurisdiction VARCHAR(200),
  Reason VARCHAR(200), email VARCHAR(100), mobileno VARCHAR(20), TypeOfDocument VARCHAR(100), DocumentPath VARCHAR(200),
  ward VARCHAR(100), GSTLogin VARCHAR(100), GSTPassword VARCHAR(100), IsVerified INT, GSTProfileImage VARCHAR(200));
CREATE TABLE IF NOT EXISTS partypremise (
  ID DECIMAL(18,0) NOT NULL PRIMARY KEY, PartyMasterID DECIMAL(18,0) NOT NULL, LegalName VARCHAR(200), GSTNNumber VARCHAR(15),
  Street VARCHAR(200), Locality VARCHAR(200), City VARCHAR(100), StateCode VARCHAR(5), PIN INT, NatureOfBusinessID DOUBLE,
  NatureofPossessionID VARCHAR(50), Fyear VARCHAR(20), FromDate DOUBLE, AuditorMasterID DOUBLE, Email VARCHAR(100),
  Mobile VARCHAR(20), PhoneNo VARCHAR(20), FAXNo VARCHAR(20), ProvisinalNumber VARCHAR(15), LegalNameasperState VARCHAR(200),
  WardCircle VARCHAR(100), CenterJurisdiction VARCHAR(200), BuildingNumber VARCHAR(50), FloorNumber VARCHAR(50),
  PremiseName VARCHAR(200), TypeOfDocument VARCHAR(100), DocumentPath VARCHAR(200), Delflag INT NOT NULL DEFAULT 0,
  GSTLogin VARCHAR(100), GSTPassword VARCHAR(100), IsUnderCenterJuris INT NOT NULL DEFAULT 0, IsVerified INT NOT NULL DEFAULT 0,
  CommissionerateCode VARCHAR(20), DivisionCode VARCHAR(20), RangeCode VARCHAR(20), IsApplicable INT,
  ApplicableFrom BIGINT NOT NULL DEFAULT 0);
CREATE TABLE IF NOT EXISTS partymasterlogin (
  Id DOUBLE NOT NULL PRIMARY KEY, username VARCHAR(100), password VARCHAR(100), partyid DOUBLE NOT NULL DEFAULT 0,
  premiseid DOUBLE NOT NULL DEFAULT 0, dateofcreation VARCHAR(20));
CREATE TABLE IF NOT EXISTS dealertypemaster (
  Id INT AUTO_INCREMENT PRIMARY KEY, DealerTypeCode VARCHAR(20), DealerTypeText VARCHAR(100), FlagC1 VARCHAR(100),
  FlagC2 VARCHAR(100), FlagC3 VARCHAR(100), FlagN1 DOUBLE, FlagN2 DOUBLE, FlagN3 DOUBLE, DelFlag INT NOT NULL DEFAULT 0);
CREATE TABLE IF NOT EXISTS returntypemaster (
  Id INT AUTO_INCREMENT PRIMARY KEY, ReturnTypeCode VARCHAR(20), ReturnTYpeText VARCHAR(50), LateFeeType INT NOT NULL DEFAULT 0,
  LateFeeApplicability INT NOT NULL DEFAULT 0, LateFeeAmount DECIMAL(18,2), MaxLateFee DECIMAL(18,2), FlagC1 VARCHAR(100),
  FlagC2 VARCHAR(100), FlagC3 VARCHAR(100), FlagN1 DECIMAL(18,2), FlagN2 DECIMAL(18,2), FlagN3 DECIMAL(18,2),
  DelFlag INT NOT NULL DEFAULT 0);
CREATE TABLE IF NOT EXISTS dealertypereturntypemap (
  Id INT AUTO_INCREMENT PRIMARY KEY, DealerTypeId INT NOT NULL, ReturnTypeId INT NOT NULL, FlagC1 VARCHAR(100),
  FlagC2 VARCHAR(100), FlagC3 VARCHAR(100), FlagN1 DOUBLE NOT NULL DEFAULT 0, FlagN2 DOUBLE NOT NULL DEFAULT 0,
  FlagN3 DOUBLE NOT NULL DEFAULT 0, DelFlag INT NOT NULL DEFAULT 0);
CREATE TABLE IF NOT EXISTS partydealertypemap (
  Id INT AUTO_INCREMENT PRIMARY KEY, PartyId DECIMAL(18,0) NOT NULL, PremiseId DECIMAL(18,0) NOT NULL, DealerTypeId INT NOT NULL,
  ApplicableFromMonth INT NOT NULL, ApplicableFromYear INT NOT NULL, FlagC1 VARCHAR(100), FlagC2 VARCHAR(100),
  FlagC3 VARCHAR(100), FlagN1 DECIMAL(18,2), FlagN2 DECIMAL(18,2), FlagN3 DECIMAL(18,2), DelFlag INT NOT NULL DEFAULT 0);
CREATE TABLE IF NOT EXISTS partyreturntypemap (
  Id INT AUTO_INCREMENT PRIMARY KEY, PartyId DECIMAL(18,0) NOT NULL, PremiseId DECIMAL(18,0) NOT NULL, ReturnTypeId INT NOT NULL,
  ApplicableFromMonth INT NOT NULL, ApplicableFromYear INT NOT NULL, FlagC1 VARCHAR(100), FlagC2 VARCHAR(100),
  FlagC3 VARCHAR(100), FlagN1 DECIMAL(18,2), FlagN2 DECIMAL(18,2), FlagN3 DECIMAL(18,2), DelFlag INT NOT NULL DEFAULT 0);
CREATE TABLE IF NOT EXISTS monthlyreturns (
  Id BIGINT AUTO_INCREMENT PRIMARY KEY, PartyId INT NOT NULL, PremiseId INT NOT NULL, Month INT NOT NULL, Year INT NOT NULL,
  FlagC1 VARCHAR(100), FlagC2 VARCHAR(100), FlagC3 VARCHAR(100), FlagN1 DOUBLE NOT NULL DEFAULT 0,
  FlagN2 DOUBLE NOT NULL DEFAULT 0, FlagN3 DOUBLE NOT NULL DEFAULT 0, DelFlag INT NOT NULL DEFAULT 0);
CREATE TABLE IF NOT EXISTS monthlyreturnsdetail (
  Id BIGINT AUTO_INCREMENT PRIMARY KEY, MonthlyReturnsId BIGINT, ReturnTypeId INT NOT NULL, ReturnTypeText VARCHAR(20),
  ReturnStatus INT NOT NULL DEFAULT 0, LateFee DECIMAL(18,2) NOT NULL DEFAULT 0, PartyId DECIMAL(18,0) NOT NULL,
  PremiseId DECIMAL(18,0) NOT NULL, Month INT NOT NULL, Year INT NOT NULL, FlagC1 VARCHAR(100), FlagC2 VARCHAR(100),
  FlagC3 VARCHAR(100), FlagN1 DECIMAL(18,2), FlagN2 DECIMAL(18,2), FlagN3 DECIMAL(18,2), DelFlag INT NOT NULL DEFAULT 0,
  FilingDate BIGINT, AcknowledgmentNo VARCHAR(20), SignedFilePath VARCHAR(200), UnSignedFilePath VARCHAR(200),
  SaveGSTRFilePath VARCHAR(200));
CREATE TABLE IF NOT EXISTS formheads (
  Id INT AUTO_INCREMENT PRIMARY KEY, DisplayText VARCHAR(200), HeadCode VARCHAR(50), HeadType INT NOT NULL,
  DisplayOrder DECIMAL(18,2), CssClass VARCHAR(50), FontBold BOOLEAN NOT NULL DEFAULT 0, FlagC1 VARCHAR(100), FlagC2 VARCHAR(100),
  FlagC3 VARCHAR(100), FlagN1 DOUBLE NOT NULL DEFAULT 0, FlagN2 DOUBLE NOT NULL DEFAULT 0, FlagN3 DOUBLE NOT NULL DEFAULT 0,
  DelFlag INT NOT NULL DEFAULT 0, ParentId INT NOT NULL DEFAULT 0, ReturnType VARCHAR(20), FinancialYear VARCHAR(20));
CREATE TABLE IF NOT EXISTS returnsummary (
  Id BIGINT AUTO_INCREMENT PRIMARY KEY, MRDId BIGINT NOT NULL, Particulars VARCHAR(50), ValueOfSupplies DECIMAL(18,2) NOT NULL DEFAULT 0,
  Count INT NOT NULL DEFAULT 0, DisplayOrder DECIMAL(18,2), PartyId DECIMAL(18,0) NOT NULL, PremiseId DECIMAL(18,0) NOT NULL,
  Style VARCHAR(50), FlagC1 VARCHAR(200), FlagC2 VARCHAR(100), FlagC3 VARCHAR(100), FlagN1 DECIMAL(18,2), FlagN2 DECIMAL(18,2),
  FlagN3 DECIMAL(18,2), DelFlag INT NOT NULL DEFAULT 0, FontBold BOOLEAN NOT NULL DEFAULT 0);
CREATE TABLE IF NOT EXISTS returnsummarydetail (
  Id BIGINT AUTO_INCREMENT PRIMARY KEY, MRDId BIGINT NOT NULL, Particulars VARCHAR(50), InvoiceCount INT,
  TaxableAmount DECIMAL(18,2), CGST DECIMAL(18,2), SGST DECIMAL(18,2), IGST DECIMAL(18,2), Style VARCHAR(50),
  DisplayOrder DECIMAL(18,2), PartyId DECIMAL(18,0) NOT NULL, PremiseId DECIMAL(18,0) NOT NULL, FlagC1 VARCHAR(200),
  FlagC2 VARCHAR(100), FlagC3 VARCHAR(100), FlagN1 DECIMAL(18,2), FlagN2 DECIMAL(18,2), FlagN3 DECIMAL(18,2),
  DelFlag INT NOT NULL DEFAULT 0);
CREATE TABLE IF NOT EXISTS othersuppliesdetail (
  Id BIGINT AUTO_INCREMENT PRIMARY KEY, MRDId BIGINT NOT NULL, OtherSupplies VARCHAR(50), NilRate DECIMAL(18,2),
  Exempt DECIMAL(18,2), NonGST DECIMAL(18,2), Style VARCHAR(50), DisplayOrder DECIMAL(18,2), PartyId DECIMAL(18,0) NOT NULL,
  PremiseId DECIMAL(18,0) NOT NULL, FlagC1 VARCHAR(200), FlagC2 VARCHAR(100), FlagC3 VARCHAR(100), FlagN1 DECIMAL(18,2),
  FlagN2 DECIMAL(18,2), FlagN3 DECIMAL(18,2), DelFlag INT NOT NULL DEFAULT 0, Interstate DECIMAL(18,2),
  Intrastate DECIMAL(18,2), Total DECIMAL(18,2));
CREATE TABLE IF NOT EXISTS financialyear (
  Id INT AUTO_INCREMENT PRIMARY KEY, StartMonth INT NOT NULL, StartYear INT NOT NULL, EndMonth INT NOT NULL, EndYear INT NOT NULL,
  DelFlag INT NOT NULL DEFAULT 0, DisplayText VARCHAR(20));
CREATE TABLE IF NOT EXISTS statemas (ID INT AUTO_INCREMENT PRIMARY KEY, StateCode VARCHAR(5), State VARCHAR(100), SCode VARCHAR(5));
CREATE TABLE IF NOT EXISTS constitution (
  Id INT AUTO_INCREMENT PRIMARY KEY, Name VARCHAR(100), Payment_Mode SMALLINT NOT NULL DEFAULT 0, cosncode VARCHAR(20), Value VARCHAR(20));
CREATE TABLE IF NOT EXISTS userrolemap (
  Id INT AUTO_INCREMENT PRIMARY KEY, EmpId INT NOT NULL, PartyMasterID DECIMAL(18,0) NOT NULL, PremiseId DECIMAL(18,0) NOT NULL,
  ProvisinalNumber VARCHAR(15), ReturnTypeCode VARCHAR(20), Delflag INT NOT NULL DEFAULT 0, AddedBy VARCHAR(100),
  AddedOn BIGINT NOT NULL DEFAULT 0);
CREATE TABLE IF NOT EXISTS homepage (HeaderText VARCHAR(200));
CREATE TABLE IF NOT EXISTS gstregauto (Id INT AUTO_INCREMENT PRIMARY KEY, CompId INT, OrgName VARCHAR(200));

-- The return types, the dealer types and which returns each files, the headings of the returns' tables,
-- states, constitutions, employee types and the home page's header.
INSERT IGNORE INTO returntypemaster (Id, ReturnTypeCode, ReturnTYpeText) VALUES
  (1, 'GSTR1', 'GSTR-1'), (2, 'GSTR2', 'GSTR-2'), (3, 'GSTR3', 'GSTR-3'), (4, 'GSTR4', 'GSTR-4');
INSERT IGNORE INTO dealertypemaster (Id, DealerTypeCode, DealerTypeText) VALUES (1, 'REG', 'Regular'), (2, 'COMP', 'Composition');
INSERT IGNORE INTO dealertypereturntypemap (Id, DealerTypeId, ReturnTypeId) VALUES (1, 1, 1), (2, 1, 2), (3, 1, 3), (4, 2, 4);
INSERT IGNORE INTO formheads (Id, DisplayText, HeadCode, HeadType, DisplayOrder, FontBold, ReturnType) VALUES
  (1, 'Taxable outward supplies to registered persons', 'B2B', 1, 1, 0, 'GSTR-1'),
  (2, 'Taxable outward inter-state supplies to unregistered persons (large)', 'B2CL', 1, 2, 0, 'GSTR-1'),
  (3, 'Taxable outward supplies to unregistered persons (others)', 'B2CS', 1, 3, 0, 'GSTR-1'),
  (4, 'Exports', 'EXP', 1, 4, 0, 'GSTR-1'),
  (5, 'Taxable outward supplies to registered persons', 'B2B', 2, 1, 1, 'GSTR-1'),
  (6, 'Taxable outward supplies to unregistered persons', 'B2C', 2, 2, 0, 'GSTR-1'),
  (7, 'Nil rated, exempted and non-GST outward supplies', 'NIL', 3, 1, 0, 'GSTR-1'),
  (8, 'Inward supplies from registered suppliers', 'B2B', 1, 1, 0, 'GSTR-2'),
  (9, 'Import of goods', 'IMPG', 1, 2, 0, 'GSTR-2'),
  (10, 'Inward supplies from registered suppliers', 'B2B', 2, 1, 1, 'GSTR-2'),
  (11, 'Supplies from composition dealers, nil rated, exempted and non-GST', 'NIL', 3, 1, 0, 'GSTR-2'),
  (12, 'Outward taxable supplies', 'OSUP', 2, 1, 1, 'GSTR-3'),
  (13, 'Inward supplies liable to reverse charge', 'ISUP', 2, 2, 0, 'GSTR-3'),
  (14, 'Eligible input tax credit', 'ITC', 2, 3, 0, 'GSTR-3');
INSERT IGNORE INTO statemas (ID, StateCode, State, SCode) VALUES
  (1, '01', 'Jammu and Kashmir', 'JK'), (2, '02', 'Himachal Pradesh', 'HP'), (3, '03', 'Punjab', 'PB'),
  (4, '04', 'Chandigarh', 'CH'), (5, '05', 'Uttarakhand', 'UK'), (6, '06', 'Haryana', 'HR'), (7, '07', 'Delhi', 'DL'),
  (8, '08', 'Rajasthan', 'RJ'), (9, '09', 'Uttar Pradesh', 'UP'), (10, '10', 'Bihar', 'BR'), (11, '11', 'Sikkim', 'SK'),
  (12, '12', 'Arunachal Pradesh', 'AR'), (13, '13', 'Nagaland', 'NL'), (14, '14', 'Manipur', 'MN'), (15, '15', 'Mizoram', 'MZ'),
  (16, '16', 'Tripura', 'TR'), (17, '17', 'Meghalaya', 'ML'), (18, '18', 'Assam', 'AS'), (19, '19', 'West Bengal', 'WB'),
  (20, '20', 'Jharkhand', 'JH'), (21, '21', 'Odisha', 'OR'), (22, '22', 'Chhattisgarh', 'CG'), (23, '23', 'Madhya Pradesh', 'MP'),
  (24, '24', 'Gujarat', 'GJ'), (25, '26', 'Dadra and Nagar Haveli and Daman and Diu', 'DN'), (26, '27', 'Maharashtra', 'MH'),
  (27, '29', 'Karnataka', 'KA'), (28, '30', 'Goa', 'GA'), (29, '31', 'Lakshadweep', 'LD'), (30, '32', 'Kerala', 'KL'),
  (31, '33', 'Tamil Nadu', 'TN'), (32, '34', 'Puducherry', 'PY'), (33, '35', 'Andaman and Nicobar Islands', 'AN'),
  (34, '36', 'Telangana', 'TS'), (35, '37', 'Andhra Pradesh', 'AP'), (36, '38', 'Ladakh', 'LA');
INSERT IGNORE INTO constitution (Id, Name) VALUES
  (1, 'Proprietorship'), (2, 'Partnership'), (3, 'Hindu Undivided Family'), (4, 'Private Limited Company'), (5, 'Public Limited Company');
INSERT IGNORE INTO employeetype (EmployeeTypeId, EmoloyeeType, CompanyID) VALUES (1, 'Accountant', 1), (2, 'Manager', 1);
INSERT INTO homepage (HeaderText) SELECT 'GST Returns' FROM DUAL WHERE NOT EXISTS (SELECT 1 FROM homepage);

DELIMITER //

-- Every client's premises with its dealer type and the employees who have its returns.
CREATE OR REPLACE PROCEDURE GetUserRoleDetails()
BEGIN
  SELECT p.ID AS PartyId, pr.ID AS PremiseId, p.PartyName, pr.ProvisinalNumber AS GSTN, dt.DealerTypeText,
         IF(COUNT(u.Id) > 0, 'Assigned', 'Unassigned') AS AssignedStatus,
         GROUP_CONCAT(DISTINCT e.DisplayName ORDER BY e.DisplayName SEPARATOR ', ') AS AssignedTo,
         GROUP_CONCAT(DISTINCT u.ReturnTypeCode ORDER BY u.ReturnTypeCode SEPARATOR ', ') AS EmpReturnTypeName
  FROM partymaster p
  JOIN partypremise pr ON pr.PartyMasterID = p.ID AND pr.Delflag = 0
  LEFT JOIN partydealertypemap d ON d.PartyId = p.ID AND d.PremiseId = pr.ID AND d.DelFlag = 0
  LEFT JOIN dealertypemaster dt ON dt.Id = d.DealerTypeId
  LEFT JOIN userrolemap u ON u.PartyMasterID = p.ID AND u.PremiseId = pr.ID AND u.Delflag = 0
  LEFT JOIN employeemaster e ON e.EmployeeID = u.EmpId
  WHERE p.Delflag = 0
  GROUP BY p.ID, pr.ID, p.PartyName, pr.ProvisinalNumber, dt.DealerTypeText
  ORDER BY p.PartyName;
END//

-- The company's employees.
CREATE OR REPLACE PROCEDURE getdataEmployeeList(a_CompanyID VARCHAR(20), a_AdminID VARCHAR(20))
BEGIN
  SELECT EmployeeID, IFNULL(DisplayName, '') AS DisplayName, IFNULL(UserName, '') AS UserName, PerPhone, delflag, CorAdd1,
         IFNULL(CorMobile, '') AS CorMobile, Father_Husband_Name, IFNULL(CorEMail, '') AS CorEMail, ProfileImage
  FROM employeemaster WHERE CompanyID = a_CompanyID AND delflag = 0 ORDER BY DisplayName;
END//

-- TRUE when no other employee of the company has this name or user name, else which of them is taken.
CREATE OR REPLACE PROCEDURE CheckDuplicateDisplayNameAndUserName(a_UserName VARCHAR(100), a_DisplayName VARCHAR(100),
  a_CompanyID VARCHAR(20), a_EmployeeID VARCHAR(20))
BEGIN
  DECLARE v_user, v_name INT;
  SELECT COUNT(*) INTO v_user FROM employeemaster
   WHERE CompanyID = a_CompanyID AND delflag = 0 AND EmployeeID <> a_EmployeeID AND UserName = a_UserName;
  SELECT COUNT(*) INTO v_name FROM employeemaster
   WHERE CompanyID = a_CompanyID AND delflag = 0 AND EmployeeID <> a_EmployeeID AND DisplayName = a_DisplayName;
  SELECT CASE WHEN v_user > 0 AND v_name > 0 THEN 'BOTH' WHEN v_name > 0 THEN 'DISPLAYNAME'
              WHEN v_user > 0 THEN 'USERNAME' ELSE 'TRUE' END AS Status;
END//

-- Adds an employee (EmployeeID 0) or updates one.
CREATE OR REPLACE PROCEDURE InsertEMPLOYEEMASTERGST(a_EmployeeID VARCHAR(20), a_UserName VARCHAR(100),
  a_ClientPassword VARCHAR(100), a_FirstName VARCHAR(100), a_TypeOfEmployee VARCHAR(20), a_CorMobile VARCHAR(20),
  a_CorFax VARCHAR(20), a_CorEMail VARCHAR(100), a_CompanyID VARCHAR(20), a_AdminID VARCHAR(20))
BEGIN
  IF a_EmployeeID = 0 THEN
    INSERT INTO employeemaster (EmployeeID, UserName, ClientPassword, FirstName, DisplayName, TypeOfEmployee, CorMobile, corfax,
                                CorEMail, CompanyID, AdminID, delflag)
    SELECT IFNULL(MAX(EmployeeID), 0) + 1, a_UserName, a_ClientPassword, a_FirstName, a_FirstName, a_TypeOfEmployee,
           a_CorMobile, a_CorFax, a_CorEMail, a_CompanyID, a_AdminID, 0 FROM employeemaster;
  ELSE
    UPDATE employeemaster SET UserName = a_UserName, ClientPassword = a_ClientPassword, FirstName = a_FirstName,
           DisplayName = a_FirstName, TypeOfEmployee = a_TypeOfEmployee, CorMobile = a_CorMobile, corfax = a_CorFax,
           CorEMail = a_CorEMail
     WHERE EmployeeID = a_EmployeeID AND CompanyID = a_CompanyID;
  END IF;
END//

-- TRUE when no other admin of the company has this name or login name, else which of them is taken.
CREATE OR REPLACE PROCEDURE CheckDuplicateAdminName(a_Name VARCHAR(100), a_Username VARCHAR(100), a_CompanyID VARCHAR(20),
  a_AdminID VARCHAR(20))
BEGIN
  DECLARE v_user, v_name INT;
  SELECT COUNT(*) INTO v_user FROM adminmaster WHERE CompanyID = a_CompanyID AND AdminID <> a_AdminID AND Username = a_Username;
  SELECT COUNT(*) INTO v_name FROM adminmaster WHERE CompanyID = a_CompanyID AND AdminID <> a_AdminID AND Name = a_Name;
  SELECT CASE WHEN v_user > 0 AND v_name > 0 THEN 'BOTH' WHEN v_name > 0 THEN 'DISPLAYNAME'
              WHEN v_user > 0 THEN 'USERNAME' ELSE 'TRUE' END AS Status;
END//

-- Adds an admin (AdminID 0) or updates one.
CREATE OR REPLACE PROCEDURE InsertADMINMASTERGST(a_Name VARCHAR(100), a_Designation VARCHAR(100), a_Username VARCHAR(100),
  a_AdminPassword VARCHAR(100), a_AdminID VARCHAR(20), a_CompanyID VARCHAR(20), a_EmailID VARCHAR(100))
BEGIN
  IF a_AdminID = 0 THEN
    INSERT INTO adminmaster (AdminID, CompanyID, Name, Designation, Username, AdminPassword, email)
    SELECT IFNULL(MAX(AdminID), 0) + 1, a_CompanyID, a_Name, a_Designation, a_Username, a_AdminPassword, a_EmailID FROM adminmaster;
  ELSE
    UPDATE adminmaster SET Name = a_Name, Designation = a_Designation, Username = a_Username, AdminPassword = a_AdminPassword,
           email = a_EmailID
     WHERE AdminID = a_AdminID AND CompanyID = a_CompanyID;
  END IF;
END//

-- Sets the password of a user of this type (1 admin, 2 client, 3 employee); 1 when one was set.
CREATE OR REPLACE PROCEDURE sp_ChangePasswordGST(a_CompanyID DECIMAL(18,0), a_Uname VARCHAR(100), a_Type INT,
  a_Password VARCHAR(100))
BEGIN
  IF a_Type = 1 THEN
    UPDATE adminmaster SET AdminPassword = a_Password WHERE Username = a_Uname AND CompanyID = a_CompanyID;
  ELSEIF a_Type = 2 THEN
    UPDATE partymasterlogin SET password = a_Password WHERE username = a_Uname;
  ELSE
    UPDATE employeemaster SET ClientPassword = a_Password WHERE UserName = a_Uname AND CompanyID = a_CompanyID AND delflag = 0;
  END IF;
  SELECT IF(ROW_COUNT() > 0, 1, 0) AS Result;
END//

-- The signed-in user's profile: an admin (1), a client (2) or an employee (3).
CREATE OR REPLACE PROCEDURE UserProfileDetails(a_Id VARCHAR(20), a_UserType VARCHAR(5))
BEGIN
  IF a_UserType = 1 THEN
    SELECT AdminID AS Id, Name, Username AS UserName, email AS Email, Designation, GSTProfileImage, 'Admin' AS Role
      FROM adminmaster WHERE AdminID = a_Id;
  ELSEIF a_UserType = 2 THEN
    SELECT p.ID AS Id, p.PartyName AS Name, l.username AS UserName, p.email AS Email, '' AS Designation, p.GSTProfileImage,
           'Client' AS Role
      FROM partymasterlogin l JOIN partymaster p ON p.ID = l.partyid WHERE l.partyid = a_Id LIMIT 1;
  ELSE
    SELECT e.EmployeeID AS Id, e.DisplayName AS Name, e.UserName, e.CorEMail AS Email, t.EmoloyeeType AS Designation,
           e.GSTProfileImage, 'Employee' AS Role
      FROM employeemaster e LEFT JOIN employeetype t ON t.EmployeeTypeId = e.TypeOfEmployee WHERE e.EmployeeID = a_Id;
  END IF;
END//

-- Sets the profile image of the signed-in user; 1 when it was set.
CREATE OR REPLACE PROCEDURE UpdateGSTProfileImage(a_UserType VARCHAR(5), a_Id VARCHAR(20), a_GSTProfileImage VARCHAR(200))
BEGIN
  IF a_UserType = 1 THEN
    UPDATE adminmaster SET GSTProfileImage = a_GSTProfileImage WHERE AdminID = a_Id;
  ELSEIF a_UserType = 2 THEN
    UPDATE partymaster SET GSTProfileImage = a_GSTProfileImage WHERE ID = a_Id;
  ELSE
    UPDATE employeemaster SET GSTProfileImage = a_GSTProfileImage WHERE EmployeeID = a_Id;
  END IF;
  SELECT IF(ROW_COUNT() > 0, 1, 0) AS Result;
END//

-- Adds a client and its first premises; answers the client's new ID, which the table's identity gives once only.
CREATE OR REPLACE PROCEDURE usp_PartyMasterInsert(a_ID INT, a_PartyName VARCHAR(200), a_PANNo VARCHAR(10),
  a_ProprietorName VARCHAR(200), a_TradeName VARCHAR(200), a_Delflag INT, a_ConstitutionMasterID INT,
  a_ConstitutionOther VARCHAR(100), a_statecode VARCHAR(5), a_ProvisinalNumber VARCHAR(15), a_LegalNameasperState VARCHAR(200),
  a_WardCircle VARCHAR(100), a_CenterJurisdiction VARCHAR(200), a_Reason VARCHAR(200), a_userid VARCHAR(20), a_usertype INT,
  a_emailid VARCHAR(100), a_mobileno VARCHAR(20), a_GstLogin VARCHAR(100), a_GstPassword VARCHAR(100), a_IsCenterJuri INT,
  a_Commissionerate VARCHAR(20), a_Division VARCHAR(20), a_Range VARCHAR(20))
BEGIN
  DECLARE v_party, v_premise DECIMAL(18,0);
  SELECT IFNULL(MAX(ID), 0) + 1 INTO v_premise FROM partypremise;
  INSERT INTO partymaster (PartyName, PANNo, ProprietorName, TradeName, Delflag, ConstitutionMasterID, ConstitutionOther,
                           statecode, ProvisinalNumber, LegalNameasperState, CenterJurisdiction, Reason, email, mobileno, ward,
                           GSTLogin, GSTPassword)
  VALUES (a_PartyName, a_PANNo, a_ProprietorName, a_TradeName, a_Delflag, a_ConstitutionMasterID, a_ConstitutionOther,
          a_statecode, a_ProvisinalNumber, a_LegalNameasperState, a_CenterJurisdiction, a_Reason, a_emailid, a_mobileno,
          a_WardCircle, a_GstLogin, a_GstPassword);
  SET v_party = LAST_INSERT_ID();
  INSERT INTO partypremise (ID, PartyMasterID, LegalName, StateCode, Email, Mobile, ProvisinalNumber, LegalNameasperState,
                            WardCircle, CenterJurisdiction, PremiseName, Delflag, GSTLogin, GSTPassword, IsUnderCenterJuris,
                            CommissionerateCode, DivisionCode, RangeCode)
  VALUES (v_premise, v_party, a_PartyName, a_statecode, a_emailid, a_mobileno, a_ProvisinalNumber, a_LegalNameasperState,
          a_WardCircle, a_CenterJurisdiction, a_PartyName, a_Delflag, a_GstLogin, a_GstPassword, a_IsCenterJuri,
          a_Commissionerate, a_Division, a_Range);
  SELECT v_party AS ID;
END//

DELIMITER ;
