-- Stand-in back-end server data (stubs/EbmsServer): users, organisations, phrases and the map from object/datamap ids to views.
CREATE TABLE SETTINGS (NAME TEXT PRIMARY KEY, VALUE TEXT);
INSERT INTO SETTINGS VALUES ('Version','1.4.4'), ('DateFormat','MM/dd/yyyy'), ('LongDateFormat','dddd, MMMM dd, yyyy'),
 ('TimeFormat','hh:mm tt'), ('Culture','en-US'), ('DBType','SQLITE'),
 ('DocumentKey','DocumentAPI'); -- key text of the client's EncryptionKeys.DocumentAPI


CREATE TABLE USERS (USER_ID TEXT PRIMARY KEY COLLATE NOCASE, PASSWORD TEXT, USER_NAME TEXT, DEFAULT_ORG TEXT,
 HAS_BOOKINGS TEXT, DOC_MGMT TEXT, GL_SEC_CODES TEXT, ROLE_ID INTEGER);
INSERT INTO USERS VALUES ('JSMITH','Welcome1','Jane Smith','01','Y','Y','ANY',1),
 ('MJONES','Summer22','Mark Jones','02','N','Y','A,B',2);
CREATE TABLE USER_ORGS (USER_ID TEXT COLLATE NOCASE, ORG_CODE TEXT);
INSERT INTO USER_ORGS VALUES ('JSMITH','01'), ('JSMITH','02'), ('MJONES','02');
CREATE TABLE SESSIONS (TOKEN TEXT PRIMARY KEY, USER_ID TEXT);

CREATE TABLE CCFIL (CCFIL_ORG_CODE TEXT PRIMARY KEY, CCFIL_ORG_NAME TEXT, CCFIL_LOCAL_CURR TEXT, CCFIL_STATUS TEXT);
INSERT INTO CCFIL VALUES ('01','Riverside Convention Center','USD','A'), ('02','Lakeside Arena','CAD','A');
CREATE TABLE MM022 (MM022_ORG_CODE TEXT, MM022_CURRENCY_CODE TEXT, MM022_REPORTING TEXT);
INSERT INTO MM022 VALUES ('01','USD','Y'), ('01','EUR','N'), ('02','CAD','Y'), ('02','USD','N');
CREATE TABLE MM020 (MM020_CODE TEXT PRIMARY KEY, MM020_DESC TEXT);
INSERT INTO MM020 VALUES ('USD','US Dollar'), ('CAD','Canadian Dollar'), ('EUR','Euro');

-- Phrases the server overrides per phrase window (WD9020 Word, XL9038 Excel, '' Excel reporting, OK8723 Outlook).
CREATE TABLE PHRASES (WINDOW_ID TEXT, PHRASE_ID INTEGER, TEXT TEXT);
INSERT INTO PHRASES VALUES ('WD9020',137,'Bratelin'), ('XL9038',137,'Bratelin'), ('',137,'Bratelin'), ('OK8723',137,'Bratelin'),
 ('OK8723',164,'Account'), ('OK8723',165,'Event Description');

-- Object and datamap ids (AddIns.Constants.Objects / TableDatamaps) answered by SearchObject: the view, and its org column.
CREATE TABLE OBJECTS (ID INTEGER, NAME TEXT, VIEW_NAME TEXT, ORG_COLUMN TEXT);

-- Action ids of HandleSpecialAction (SpecialActions), UpdateFromOutlook (OutlookActionID) and the Excel calls (ExcelActionID), as the client numbers them.
CREATE TABLE ACTIONS (KIND TEXT, ID INTEGER, NAME TEXT);
INSERT INTO ACTIONS VALUES ('Special',1,'GetUSIDefinedDatamap'), ('Special',2,'GetBookableOutlookSpaces'), ('Special',3,'GetSuggestedTimes'),
 ('Special',4,'GetHeadingsTable'), ('Special',5,'GetRelatedSubHeadingsTable'), ('Special',6,'GetDocumentModel'), ('Special',7,'RetrieveTable'),
 ('Outlook',1,'CancelOutlookAppointment'), ('Outlook',2,'CancelMeetingInBratelin'), ('Outlook',3,'SaveOutlookMeetingRequest'),
 ('Outlook',4,'SaveAppointmentRequest'), ('Outlook',5,'GetPostToMeetingsInfo'),
 ('Excel',1,'GetEBMSSpreadsheetData'), ('Excel',2,'GetEV740SheetSpecs'), ('Excel',3,'PostEBMSSpreadsheetJournalEntries'), ('Excel',4,'UpdateEconomicImpact');
