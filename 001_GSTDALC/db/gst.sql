-- Schema of the application database for the data layer's jobs (001_GSTDALC): the party master and the
-- procedures PartyMaster_DALC calls. Table and procedure names keep the code's spelling (MariaDB on
-- Linux compares table names case-sensitively).

CREATE TABLE IF NOT EXISTS gst_partymaster (
  ID BIGINT NOT NULL AUTO_INCREMENT PRIMARY KEY,
  AssesseeID BIGINT,
  PremiseID BIGINT,
  PartyCode VARCHAR(50),
  DealerName VARCHAR(200),
  DisplayName VARCHAR(200),
  TIN VARCHAR(20),
  UIN VARCHAR(30),
  Statecode VARCHAR(5),
  DelFlag INT NOT NULL DEFAULT 0
);

DELIMITER $$

-- The party lists: Sp_PartyMaster_* list the live parties, Sp_PartyAll_* every party, at head office
-- (all), branch (one assessee) or unit (one premise of an assessee) level.
CREATE OR REPLACE PROCEDURE Sp_PartyMaster_GetAll_HO()
  SELECT * FROM gst_partymaster WHERE DelFlag = 0 ORDER BY ID$$
CREATE OR REPLACE PROCEDURE Sp_PartyMaster_GetAll_BRANCH(IN pAssesseeID BIGINT)
  SELECT * FROM gst_partymaster WHERE DelFlag = 0 AND AssesseeID = pAssesseeID ORDER BY ID$$
CREATE OR REPLACE PROCEDURE Sp_PartyMaster_GetAll_UNIT(IN pAssesseeID BIGINT, IN pPremiseID BIGINT)
  SELECT * FROM gst_partymaster WHERE DelFlag = 0 AND AssesseeID = pAssesseeID AND PremiseID = pPremiseID ORDER BY ID$$
CREATE OR REPLACE PROCEDURE Sp_PartyAll_GetAll_HO()
  SELECT * FROM gst_partymaster ORDER BY ID$$
CREATE OR REPLACE PROCEDURE Sp_PartyAll_GetAll_BRANCH(IN pAssesseeID BIGINT)
  SELECT * FROM gst_partymaster WHERE AssesseeID = pAssesseeID ORDER BY ID$$
CREATE OR REPLACE PROCEDURE Sp_PartyAll_GetAll_UNIT(IN pAssesseeID BIGINT, IN pPremiseID BIGINT)
  SELECT * FROM gst_partymaster WHERE AssesseeID = pAssesseeID AND PremiseID = pPremiseID ORDER BY ID$$
CREATE OR REPLACE PROCEDURE Sp_PartyMaster_ID(IN pID BIGINT)
  SELECT * FROM gst_partymaster WHERE ID = pID$$
CREATE OR REPLACE PROCEDURE Sp_PartyMaster_CheckPartyExist(IN pPartyCode VARCHAR(50))
  SELECT ID FROM gst_partymaster WHERE DelFlag = 0 AND PartyCode = pPartyCode$$
-- Removes the parties of one premise of an assessee.
CREATE OR REPLACE PROCEDURE Sp_PartyMaster_Delete(IN pAssesseeID BIGINT, IN pPremiseID BIGINT)
  DELETE FROM gst_partymaster WHERE AssesseeID = pAssesseeID AND PremiseID = pPremiseID$$

DELIMITER ;
