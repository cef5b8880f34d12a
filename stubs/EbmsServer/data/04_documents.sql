-- Stand-in back-end server data (stubs/EbmsServer): the document library, filed e-mails and the Word merge-template wildcards.
-- MM420_DATA holds the file as base64 (empty until a first check-in).
CREATE TABLE MM420 (MM420_DOC_SEQ INTEGER, MM420_DOC_CLASS TEXT, MM420_ORG_CODE TEXT, MM420_FILE_NAME TEXT COLLATE NOCASE, MM420_DESC TEXT,
 MM420_SUBJECT TEXT, MM420_STATUS TEXT, MM420_CHECKED_OUT_BY TEXT, MM420_LOCATION TEXT, MM420_EVENT INTEGER, MM420_FUNCTION INTEGER, MM420_ACCOUNT TEXT,
 MM420_MEETING INTEGER, MM420_OPPORTUNITY INTEGER, MM420_QUOTE INTEGER, MM420_SPECIAL_KEY INTEGER, MM420_VERSION_SEQ INTEGER, MM420_STOCK_TYPE TEXT,
 MM420_VERSION_CONTROLLED TEXT, MM420_DATA TEXT);
INSERT INTO MM420 VALUES
 (101,'S','01','S0000101.docx','Event confirmation letter','STE','CO','JSMITH','',0,0,'',0,0,0,0,1,'','N',''),
 (102,'E','01','E0000102.xlsx','Expo budget workbook','EVD','CO','JSMITH','',1001,0,'A000100',0,0,0,0,1,'','N',''),
 (103,'8','01','80000103.xlsx','Event analysis spreadsheet','EVA','CO','JSMITH','',1001,0,'A000100',0,0,0,1,1,'','Y',''),
 (104,'8','01','80000104.xlsx','GL trial balance spreadsheet','GL','CO','JSMITH','',0,0,'',0,0,0,2,1,'','N',''),
 (105,'S','02','S0000105.docx','Arena welcome letter','STE','CI','','',0,0,'',0,0,0,0,1,'','N',''),
 (106,'8','01','80000106.xlsx','GL journal upload spreadsheet','GL','CO','JSMITH','',0,0,'',0,0,0,3,1,'','N',''),
 (107,'8','01','80000107.xlsx','Meeting economic impact spreadsheet','EVA','CO','JSMITH','',0,0,'A000200',801,0,0,4,1,'','N',''),
 (108,'8','01','80000108.xlsx','Receivables tax spreadsheet','TX','CO','JSMITH','',0,0,'',0,0,0,5,1,'','N',''),
 (109,'8','01','80000109.xlsx','GL trial balance, periods asked','GL','CO','JSMITH','',0,0,'',0,0,0,6,1,'','N','');

-- E-mails filed from Outlook (ImportEmailAndAttachments) and their attachments.
CREATE TABLE MM430 (MM430_SEQ INTEGER PRIMARY KEY AUTOINCREMENT, MM430_ORG_CODE TEXT, MM430_SUBJECT TEXT, MM430_RECORD_KEY TEXT, MM430_EMAIL_SUBJECT TEXT,
 MM430_FROM_NAME TEXT, MM430_FROM_EMAIL TEXT, MM430_TO TEXT, MM430_CC TEXT, MM430_BCC TEXT, MM430_BODY TEXT, MM430_HTML_BODY TEXT, MM430_FLAG INTEGER,
 MM430_STAMP TEXT, MM430_HEADING INTEGER, MM430_SUBHEADING INTEGER, MM430_SENSITIVITY TEXT, MM430_USER_ID TEXT, MM430_FILED DATETIME);
CREATE TABLE MM431 (MM431_EMAIL_SEQ INTEGER, MM431_NAME TEXT, MM431_DATA TEXT);

-- Merge-template sources (TYPE 1 = EZWriter data source, 2 = document subject) and their wildcards.
CREATE TABLE MERGE_SOURCES (ORG_CODE TEXT, ID INTEGER, DESCRIPTION TEXT, TYPE INTEGER);
INSERT INTO MERGE_SOURCES VALUES ('01',11,'Event Confirmation',1), ('01',12,'Order Details',1), ('01',21,'Event Subject',2), ('02',11,'Event Confirmation',1);
CREATE TABLE MERGE_WILDCARDS (SOURCE_ID INTEGER, SOURCE_TYPE INTEGER, ID INTEGER, COLUMN_NAME TEXT, DESCRIPTION TEXT, DETAIL_TYPE TEXT, CONTROL_TYPE INTEGER);
INSERT INTO MERGE_WILDCARDS VALUES (11,1,1,'EV200_EVT_DESC','Event Description','H',0), (11,1,2,'EV200_EVT_START_DATE','Event Start Date','H',4),
 (11,1,3,'EV870_NAME','Account Name','H',0), (11,1,4,'EV700_FUNC_DESC','Function Description','D',0), (11,1,5,'EV700_START_DATE','Function Date','D',4),
 (11,1,6,'TOTAL_ATTENDANCE','Total Attendance','S',0), (12,1,1,'ER100_ORD_NBR','Order Number','H',0), (12,1,2,'ER110_ITEM_DESC','Item','D',0),
 (21,2,101,'EVENT_NAME','Event Name','H',0), (21,2,102,'EVENT_DATES','Event Dates','H',0), (21,2,103,'PRIMARY_CONTACT','Primary Contact','H',0);
