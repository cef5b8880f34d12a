-- Stand-in back-end server data (stubs/EbmsServer): general ledger, tax, security, window settings and EBMS spreadsheet specs (006).
-- Fiscal periods are the months of last year and this year (FYP = YYYYPP, module 90).
CREATE TABLE MM012 (MM012_ORG_CODE TEXT, MM012_MODULE TEXT, MM012_FYP TEXT, MM012_PERIOD_STDATE DATETIME, MM012_PERIOD_ENDATE DATETIME, MM012_PERIOD_STS TEXT);
WITH RECURSIVE m(n) AS (SELECT 0 UNION ALL SELECT n + 1 FROM m WHERE n < 23)
INSERT INTO MM012 SELECT o.CCFIL_ORG_CODE, '90', strftime('%Y%m', date('now','start of year','-1 year','+' || n || ' months')),
 datetime('now','start of year','-1 year','+' || n || ' months'), datetime('now','start of year','-1 year','+' || (n + 1) || ' months','-1 day'),
 CASE WHEN date('now','start of year','-1 year','+' || n || ' months') <= date('now') THEN 'O' ELSE 'F' END FROM m, CCFIL o;
CREATE TABLE GL000 (GL000_ORG_CODE TEXT, GL000_TOTAL_PERIODS INTEGER, GL000_AA_LABEL_01 TEXT, GL000_AA_LABEL_02 TEXT, GL000_AA_LABEL_03 TEXT,
 GL000_AA_LABEL_04 TEXT, GL000_AA_LABEL_05 TEXT, GL000_AA_LABEL_06 TEXT, GL000_AA_LABEL_07 TEXT, GL000_AA_LABEL_08 TEXT, GL000_AA_LABEL_09 TEXT,
 GL000_AA_LABEL_10 TEXT, GL000_AA_LABEL_11 TEXT, GL000_AA_LABEL_12 TEXT, GL000_TA_LABEL_01 TEXT, GL000_TA_LABEL_02 TEXT, GL000_TA_LABEL_03 TEXT,
 GL000_TA_LABEL_04 TEXT, GL000_TA_LABEL_05 TEXT, GL000_TA_LABEL_06 TEXT);
INSERT INTO GL000 VALUES ('01',12,'Region','Division','','','','','','','','','','','Project','Venue','','','',''),
 ('02',12,'Region','','','','','','','','','','','','Project','','','','','');
CREATE TABLE GL_ANALYSIS (ORG_CODE TEXT, IS_TRANS INTEGER, NBR INTEGER, CODE TEXT, DISPLAY TEXT);
INSERT INTO GL_ANALYSIS VALUES ('01',0,1,'N','North'), ('01',0,1,'S','South'), ('01',0,2,'EV','Events'), ('01',0,2,'AD','Administration'),
 ('01',1,1,'P100','Hall renovation'), ('01',1,2,'RIV','Riverside'), ('02',0,1,'E','East'), ('02',1,1,'P200','Scoreboard');
CREATE TABLE GL004 (GL004_ACCT_TYPE TEXT PRIMARY KEY, GL004_DESC TEXT);
INSERT INTO GL004 VALUES ('A','Asset'), ('L','Liability'), ('R','Revenue'), ('E','Expense');
CREATE TABLE GL001 (GL001_ORG_CODE TEXT, GL001_ACCOUNT TEXT, GL001_SUB_ACCOUNT TEXT, GL001_DESC TEXT, GL001_ACCT_TYPE TEXT, GL001_SEC_CODE TEXT,
 GL001_SEC_CODE_2 TEXT, GL001_SEC_CODE_3 TEXT, GL001_SUB_STS TEXT, GL001_SUB_TYPE TEXT, GL001_LEVEL INTEGER, GL001_EVT_RQD TEXT, GL001_ACCOUNT_MASKED TEXT,
 GL001_ACCT_ANALYSIS_01 TEXT, GL001_ACCT_ANALYSIS_02 TEXT, GL001_ACCT_ANALYSIS_03 TEXT, GL001_ACCT_ANALYSIS_04 TEXT, GL001_ACCT_ANALYSIS_05 TEXT,
 GL001_ACCT_ANALYSIS_06 TEXT, GL001_ACCT_ANALYSIS_07 TEXT, GL001_ACCT_ANALYSIS_08 TEXT, GL001_ACCT_ANALYSIS_09 TEXT, GL001_ACCT_ANALYSIS_10 TEXT,
 GL001_ACCT_ANALYSIS_11 TEXT, GL001_ACCT_ANALYSIS_12 TEXT, GL001_MAIN_ACCOUNT TEXT, GL001_BOOK TEXT);
INSERT INTO GL001 VALUES
 ('01','1000','000','Cash','A','A','','','A','P',0,'N','1000-000','N','AD','','','','','','','','','','','1000','ACT'),
 ('01','4000','100','Space rental revenue','R','A','','','A','P',0,'Y','4000-100','N','EV','','','','','','','','','','','4000','ACT'),
 ('01','4000','200','Catering revenue','R','B','','','A','P',0,'Y','4000-200','S','EV','','','','','','','','','','','4000','ACT'),
 ('01','5000','100','Event labour','E','B','','','A','P',0,'N','5000-100','N','EV','','','','','','','','','','','5000','ACT'),
 ('01','2100','000','Sales tax payable','L','A','','','A','P',0,'N','2100-000','N','AD','','','','','','','','','','','2100','ACT'),
 ('02','1000','000','Cash','A','A','','','A','P',0,'N','1000-000','E','','','','','','','','','','','','1000','ACT'),
 ('02','4000','100','Ticket revenue','R','A','','','A','P',0,'Y','4000-100','E','','','','','','','','','','','','4000','ACT');
CREATE TABLE GL_BOOKS (ORG_CODE TEXT, BOOK_CONTROL_CODE TEXT, BOOK_CONTROL_DISPLAY TEXT, STATUS TEXT);
INSERT INTO GL_BOOKS VALUES ('01','ACT','Actual','A'), ('01','BUD','Budget','A'), ('01','OLD','Old budget','I'), ('02','ACT','Actual','A');
CREATE TABLE AR004 (AR004_ORG_CODE TEXT, AR004_SEC_CODE TEXT, AR004_DESC TEXT, AR004_STATUS TEXT);
INSERT INTO AR004 VALUES ('01','A','General','A'), ('01','B','Restricted','A'), ('02','A','General','A');
CREATE TABLE GL_MAIN (ORG_CODE TEXT, MAIN_ACCOUNT TEXT, DESCRIPTION TEXT, STATUS TEXT);
INSERT INTO GL_MAIN VALUES ('01','1000','Cash','A'), ('01','2100','Sales tax','A'), ('01','4000','Revenue','A'), ('01','5000','Labour','A'), ('02','1000','Cash','A'), ('02','4000','Revenue','A');
CREATE TABLE GL_REPORT (ORG_CODE TEXT, KIND TEXT, ID INTEGER, CODE TEXT, DESCRIPTION TEXT, SORT_SEQ INTEGER, STATUS TEXT);
INSERT INTO GL_REPORT VALUES ('01','G',1,'REV','Revenue group',1,'A'), ('01','G',2,'EXP','Expense group',2,'A'), ('01','C',1,'OPS','Operations',1,'A'), ('02','G',1,'REV','Revenue group',1,'A');
CREATE TABLE GL021 (GL021_ORG_CODE TEXT, GL021_CODE TEXT, GL021_DESC TEXT, GL021_STATUS TEXT);
INSERT INTO GL021 VALUES ('01','D1A','Downtown','A'), ('01','D1B','Airport','A');
CREATE TABLE GL022 (GL022_ORG_CODE TEXT, GL022_CODE TEXT, GL022_DESC TEXT, GL022_STATUS TEXT);
INSERT INTO GL022 VALUES ('01','D2A','Internal','A'), ('01','D2B','External','I');
-- Balances per period and account: actual PTD and budget.
CREATE TABLE GL010 (GL010_ORG_CODE TEXT, GL010_BOOK TEXT, GL010_FYP TEXT, GL010_ACCOUNT TEXT, GL010_SUB_ACCOUNT TEXT, GL010_PTD_AMT NUMERIC,
 GL010_BUD_AMT NUMERIC, GL010_QTY NUMERIC);
INSERT INTO GL010 SELECT a.GL001_ORG_CODE, 'ACT', p.MM012_FYP, a.GL001_ACCOUNT, a.GL001_SUB_ACCOUNT,
 (CASE a.GL001_ACCT_TYPE WHEN 'R' THEN -1 ELSE 1 END) * (CAST(a.GL001_ACCOUNT AS INTEGER) / 10 + CAST(a.GL001_SUB_ACCOUNT AS INTEGER) + CAST(substr(p.MM012_FYP,5,2) AS INTEGER) * 10),
 (CASE a.GL001_ACCT_TYPE WHEN 'R' THEN -1 ELSE 1 END) * (CAST(a.GL001_ACCOUNT AS INTEGER) / 10 + 100), 1
 FROM GL001 a JOIN MM012 p ON p.MM012_ORG_CODE = a.GL001_ORG_CODE WHERE p.MM012_PERIOD_STS = 'O';
-- Journal entries: header, detail and tax detail.
CREATE TABLE GL100 (GL100_ORG_CODE TEXT, GL100_ENTRY_NBR INTEGER, GL100_SOURCE TEXT, GL100_DESC TEXT, GL100_FISCAL_YR INTEGER, GL100_FISCAL_PERIOD INTEGER,
 GL100_TRANS_DATE DATETIME, GL100_USER_ID TEXT, GL100_ENTRY_STS TEXT);
CREATE TABLE GL101 (GL101_ORG_CODE TEXT, GL101_ENTRY_NBR INTEGER, GL101_LINE INTEGER, GL101_SOURCE TEXT, GL101_FISCAL_YR INTEGER, GL101_FISCAL_PERIOD INTEGER,
 GL101_TRANS_DATE DATETIME, GL101_ACCOUNT TEXT, GL101_SUB_ACCOUNT TEXT, GL101_AMT NUMERIC, GL101_QTY NUMERIC, GL101_DESC TEXT, GL101_REFERENCE TEXT,
 GL101_ENTRY_STS TEXT, GL101_SUSPENSE TEXT, GL101_EVT_ID INTEGER, GL101_BOOK TEXT);
CREATE TABLE GL102 (GL102_ORG_CODE TEXT, GL102_ENTRY_NBR INTEGER, GL102_LINE INTEGER, GL102_TAX_RES_TYPE TEXT, GL102_TAX_RES_CODE TEXT, GL102_AMT NUMERIC,
 GL102_TAXABLE_AMT NUMERIC);
INSERT INTO GL100 VALUES ('01',1,'GJ','Opening accrual',CAST(strftime('%Y','now') AS INTEGER),1,datetime('now','start of year','+14 days'),'JSMITH','P');
INSERT INTO GL101 VALUES ('01',1,1,'GJ',CAST(strftime('%Y','now') AS INTEGER),1,datetime('now','start of year','+14 days'),'5000','100',250,0,'Setup crew','ACR-1','P','N',1001,'ACT'),
 ('01',1,2,'GJ',CAST(strftime('%Y','now') AS INTEGER),1,datetime('now','start of year','+14 days'),'1000','000',-250,0,'Setup crew','ACR-1','P','N',0,'ACT');
CREATE TABLE GL_SOURCES (ORG_CODE TEXT, SOURCE TEXT);
INSERT INTO GL_SOURCES VALUES ('01','GJ'), ('01','SS'), ('02','GJ'), ('02','SS');
-- Resources and tax codes.
CREATE TABLE EV370 (EV370_ORG_CODE TEXT, EV370_MSTR_SEQ_NBR INTEGER, EV370_NEW_RES_TYPE TEXT, EV370_RES_CODE TEXT, EV370_CODE_DESC TEXT,
 EV370_GL_DISTR_CODE TEXT, EV370_PER_NBR_UNITS INTEGER, EV370_ROUND_CHRG TEXT, EV370_BILLING_FLAG TEXT);
INSERT INTO EV370 VALUES ('01',1,'TX','ST','State sales tax','TAX1',1,'N','N'), ('01',2,'TX','CT','City tax','TAX1',1,'N','N'),
 ('01',3,'LB','CREW','Stage crew','LAB1',1,'N','Y'), ('01',4,'EQ','PROJ','Projector','EQ1',1,'N','Y'), ('02',1,'TX','HST','Harmonized sales tax','TAX1',1,'N','N');
CREATE TABLE EV373 (EV373_ORG_CODE TEXT, EV373_TAX_RES_TYPE TEXT, EV373_TAX_RES_CODE TEXT, EV373_EFF_DATE DATETIME, EV373_RATE NUMERIC);
INSERT INTO EV373 VALUES ('01','TX','ST',datetime('now','start of year','-1 year'),6.25), ('01','TX','CT',datetime('now','start of year','-1 year'),1.5),
 ('02','TX','HST',datetime('now','start of year','-1 year'),13);
CREATE TABLE CC770 (CC770_ORG_CODE TEXT, CC770_GL_DISTR_CODE TEXT, CC770_GL_ACCOUNT TEXT, CC770_GL_SUB TEXT);
INSERT INTO CC770 VALUES ('01','TAX1','2100','000'), ('01','LAB1','5000','100'), ('01','EQ1','4000','200'), ('02','TAX1','1000','000');
CREATE TABLE CR159 (CR159_ORG_CODE TEXT, CR159_ISSUE_TYPE TEXT, CR159_ISSUE_CLASS TEXT, CR159_FLD_DESC TEXT, CR159_LABEL_DESC TEXT);
INSERT INTO CR159 VALUES ('01','SALE','OPP','CR073_AMOUNT','Expected amount'), ('01','RENEW','OPP','CR073_AMOUNT','Renewal amount');
CREATE TABLE LOOKUPS (KIND TEXT, CODE TEXT, DISPLAY TEXT);
INSERT INTO LOOKUPS VALUES ('TSMTransType','INV','Invoice'), ('TSMTransType','CRM','Credit memo'), ('TSMTransSource','ORD','Orders'), ('TSMTransSource','BOX','Box office'),
 ('TSMTransTrans','CASH','Cash'), ('TSMTransTrans','CARD','Credit card');

-- Spreadsheet sources (EV741, the MRU datamap): what a retrieval or an update cell may use; EV741_GROUP is the group code of the windows' group list.
CREATE TABLE EV741 (EV741_SOURCE TEXT PRIMARY KEY, EV741_DESC TEXT, EV741_SEL TEXT, EV741_GROUP TEXT, EV741_DISP_SEQ INTEGER, EV741_RETRIEVE TEXT,
 EV741_RETRIEVE_STS TEXT, EV741_UPDATE TEXT, EV741_UPDATE_STS TEXT);
INSERT INTO EV741 VALUES ('GL010','GL actual, period to date','GL','GLBAL0',1,'Y','A','N','I'), ('GL020','GL actual, year to date','GL','GLBAL0',2,'Y','A','N','I'),
 ('GL030','GL budget','GL','GLBUD0',3,'Y','A','N','I'), ('JE010','Journal entry detail','GL','GLBJE0',4,'Y','A','Y','A'),
 ('EV010','Event invoiced revenue','EV','AR0000',5,'Y','A','N','I'), ('EV020','Event function count','EV','EV0100',6,'Y','A','N','I'),
 ('TX010','Tax on invoiced revenue','TX','TXIV00',7,'Y','A','N','I'), ('AR810','Receivables sales tax','TX','TXAR00',11,'Y','A','N','I'),
 ('AR820','Receivables taxable amount','TX','TXAR00',12,'Y','A','N','I'), ('JE100','Journal entry line','GL','GLBJE1',8,'N','I','Y','A'),
 ('JE112','Journal entry batch line','GL','GLBJE0',9,'N','I','Y','A'), ('MT100','Meeting economic impact','EV','MT0100',10,'N','I','Y','A'),
 ('JE111','Journal entry period','GL','GLBJE1',13,'N','I','Y','A'), ('JE103','Journal entry source','GL','GLBJE1',14,'N','I','Y','A'),
 ('JE104','Journal entry number','GL','GLBJE1',15,'N','I','Y','A'), ('JE109','Journal entry date','GL','GLBJE1',16,'N','I','Y','A'),
 ('JE110','Journal entry description','GL','GLBJE1',17,'N','I','Y','A'), ('JE105','Journal entry account','GL','GLBJE0',18,'N','I','Y','A'),
 ('JE106','Journal entry sub-account','GL','GLBJE0',19,'N','I','Y','A'), ('MT330','Meeting economic impact amount','EV','MT0100',20,'N','I','Y','A'),
 ('MT335','Meeting segmentation','EV','MT0100',21,'N','I','Y','A');

-- Security: masters (MM900), rights by role (MM910) and detail rights (MM911). Role 1 may do everything; role 2 has no journal entries.
CREATE TABLE MM900 (MM900_SEC_KEY INTEGER, MM900_DESC TEXT, MM900_STATUS TEXT, MM900_ORG_FLAG TEXT, MM900_ACCESS_TYPE TEXT, MM900_VALIDATION TEXT,
 MM900_SCOPE TEXT, MM900_CONTROL TEXT);
INSERT INTO MM900 VALUES (4000,'Create journal entries from spreadsheets','A','Y','','','O',''), (4203,'GL account security code 1','A','Y','D','AR004','O',''),
 (4204,'GL account security code 2','A','Y','D','AR004','O',''), (4205,'GL account security code 3','A','Y','D','AR004','O','');
CREATE TABLE MM910 (MM406_ROLE_ID INTEGER, MM910_SEC_KEY INTEGER, MM910_VALUE TEXT, MM910_ORG_CODE TEXT);
INSERT INTO MM910 VALUES (1,4000,'A','01'), (1,4000,'A','02'), (1,4203,'A','01'), (2,4000,'D','02');
CREATE TABLE MM911 (MM406_ROLE_ID INTEGER, MM911_SEC_KEY INTEGER, MM911_VALUE TEXT, MM911_ORG_CODE TEXT, MM911_VIEW_ONLY TEXT, MM911_SEC_VALUE TEXT);
INSERT INTO MM911 VALUES (1,4203,'A','01','N','A'), (1,4203,'B','01','N','B'), (2,4203,'A','02','Y','A');

-- Window settings: the master row of every 006 window (MM482, user '', its grid under the tag the window reads; a grid with empty Columns
-- would make the window take the master over the user's saved settings) and the user's saved views.
CREATE TABLE MM482 (MM482_SEQ_NBR INTEGER PRIMARY KEY AUTOINCREMENT, MM482_WINDOW_ID TEXT, MM482_USER_ID TEXT, MM482_ORG_CODE TEXT, MM482_MENU_CODE TEXT,
 MM482_MENU_LINE_CODE TEXT, MM482_SETTINGS TEXT, MM482_REL_VERSION TEXT, MM481_VIEW_DESC TEXT, MM481_VIEW_DEFAULT TEXT);
INSERT INTO MM482 (MM482_WINDOW_ID, MM482_USER_ID, MM482_ORG_CODE, MM482_MENU_CODE, MM482_MENU_LINE_CODE, MM482_SETTINGS, MM482_REL_VERSION, MM481_VIEW_DESC, MM481_VIEW_DEFAULT)
 SELECT w.column1, '', '', '', '', '<WindowSettings><Grid Tag="' || (CASE w.column1 WHEN 'GL5390' THEN 'GL001AccountMasterList' ELSE w.column1 END) || '" ID="grdMain"><Columns><Column ID="1"/></Columns><Filter/></Grid><Options/></WindowSettings>', '1.4.4', 'Standard', 'Y'
 FROM (VALUES ('EX6641'),('EX7317'),('EX6438'),('EX6439'),('EX6440'),('EX6341'),('GL7883'),('EX6443'),('EX6442'),('EX6441'),('EX6342'),('GL5390'),
  ('EX6336'),('EX6337'),('EX6338'),('EX6340'),('GL7881'),('GL7885'),('EX9033'),('GL7882'),('ZZ1000'),('OA5972'),('XX5094'),('AA5157')) w;
CREATE TABLE COLUMN_MASTER (MM480_TABLE TEXT, MM480_COLUMN TEXT, MM480_DESC TEXT, MM480_TYPE TEXT);
INSERT INTO COLUMN_MASTER VALUES ('GL001','GL001_ACCOUNT','Account','S'), ('GL001','GL001_DESC','Account description','S'), ('EV200','EV200_EVT_ID','Event','N'),
 ('EV200','EV200_EVT_DESC','Event description','S');

-- EBMS spreadsheet specifications (EV740): the definitions of the class 8 documents 80000103 (event analysis) and 80000104 (GL).
CREATE TABLE EV740 (EV740_SPEC_KEY INTEGER PRIMARY KEY AUTOINCREMENT, EV740_ORG_CODE TEXT, EV740_SPEC_DESC TEXT, EV740_SPEC_TYPE TEXT, EV740_USER_ID TEXT,
 EV740_SETTINGS TEXT, EV740_DOC_SEQ INTEGER, EV740_DOC_CLASS TEXT, EV740_VERSION_SEQ INTEGER, EV740_VERSION_CONTROL TEXT);
INSERT INTO EV740 VALUES (1,'01','Event analysis','EVA','JSMITH',
 '<Workbook TYPE="EVA"><Defaults><Org>01</Org><Event>1001</Event></Defaults><Worksheet ID="Sheet1"><Defaults/><Columns><Column ID="C_2" Address="$B:$B"><Defaults><ContainsRowDesc>false</ContainsRowDesc></Defaults></Column></Columns>' ||
 '<Rows><Row ID="R_2" Address="$2:$2"><Sequence ID="1"><Defaults><UseSource>R</UseSource><Source>EV010</Source><Title>Invoiced revenue</Title></Defaults></Sequence></Row>' ||
 '<Row ID="R_3" Address="$3:$3"><Sequence ID="1"><Defaults><UseSource>R</UseSource><Source>EV020</Source><Title>Functions</Title></Defaults></Sequence></Row></Rows><Cells/></Worksheet></Workbook>',103,'8',1,'N'),
 (2,'01','GL trial balance','GL','JSMITH',
 '<Workbook TYPE="GL"><Defaults><Org>01</Org><Book>ACT</Book><BegFYP>' || strftime('%Y','now') || '01</BegFYP><EndFYP>' || strftime('%Y%m','now') || '</EndFYP></Defaults>' ||
 '<Worksheet ID="Sheet1"><Defaults/><Columns><Column ID="C_2" Address="$B:$B"><Defaults><ContainsRowDesc>false</ContainsRowDesc></Defaults></Column></Columns><Rows>' ||
 '<Row ID="R_2" Address="$2:$2"><Sequence ID="1"><Defaults><UseSource>R</UseSource><Source>GL010</Source><BegAcct>4000</BegAcct><EndAcct>4000</EndAcct><Multiplier>-1</Multiplier></Defaults></Sequence></Row>' ||
 '<Row ID="R_3" Address="$3:$3"><Sequence ID="1"><Defaults><UseSource>R</UseSource><Source>GL010</Source><BegAcct>5000</BegAcct><EndAcct>5000</EndAcct></Defaults></Sequence></Row></Rows><Cells/>' ||
 '</Worksheet></Workbook>',104,'8',1,'N'),
 -- 80000106: a journal entry upload (header B1:B6, lines in rows 9-10: account, sub-account, amount); 80000107: the meeting's economic impact.
 (3,'01','GL journal upload','GL','JSMITH','<Workbook TYPE="GL"><Defaults><Org>01</Org></Defaults><Worksheet ID="Sheet1"><Defaults/><Columns/><Rows/><Cells>' ||
 '<Cell ID="RC_1" Address="$B$1"><Sequence ID="1"><Updates><Source>JE100</Source><FirstRow>1</FirstRow><LastRow>1</LastRow></Updates></Sequence></Cell><Cell ID="RC_2" Address="$B$2"><Sequence ID="1"><Updates><Source>JE111</Source><FirstRow>2</FirstRow><LastRow>2</LastRow></Updates></Sequence></Cell><Cell ID="RC_3" Address="$B$3"><Sequence ID="1"><Updates><Source>JE103</Source><FirstRow>3</FirstRow><LastRow>3</LastRow></Updates></Sequence></Cell><Cell ID="RC_4" Address="$B$4"><Sequence ID="1"><Updates><Source>JE104</Source><FirstRow>4</FirstRow><LastRow>4</LastRow></Updates></Sequence></Cell><Cell ID="RC_5" Address="$B$5"><Sequence ID="1"><Updates><Source>JE109</Source><FirstRow>5</FirstRow><LastRow>5</LastRow></Updates></Sequence></Cell><Cell ID="RC_6" Address="$B$6"><Sequence ID="1"><Updates><Source>JE110</Source><FirstRow>6</FirstRow><LastRow>6</LastRow></Updates></Sequence></Cell><Cell ID="RC_7" Address="$A$9"><Sequence ID="1"><Updates><Source>JE105</Source><FirstRow>9</FirstRow><LastRow>10</LastRow></Updates></Sequence></Cell><Cell ID="RC_8" Address="$B$9"><Sequence ID="1"><Updates><Source>JE106</Source><FirstRow>9</FirstRow><LastRow>10</LastRow></Updates></Sequence></Cell><Cell ID="RC_9" Address="$C$9"><Sequence ID="1"><Updates><Source>JE010</Source><FirstRow>9</FirstRow><LastRow>10</LastRow></Updates></Sequence></Cell>' ||
 '</Cells></Worksheet></Workbook>',106,'8',1,'N'),
 (4,'01','Meeting economic impact','EVA','JSMITH','<Workbook TYPE="EVA"><Defaults><Org>01</Org></Defaults><Worksheet ID="Sheet1"><Defaults/><Columns/><Rows/><Cells>' ||
 '<Cell ID="RC_1" Address="$B$2"><Sequence ID="1"><Updates><Source>MT330</Source></Updates></Sequence></Cell><Cell ID="RC_2" Address="$B$3"><Sequence ID="1"><Updates><Source>MT335</Source></Updates></Sequence></Cell></Cells></Worksheet></Workbook>',107,'8',1,'N'),
 -- 80000108: receivables sales tax and taxable amount of this year's invoices (cells B2, B3).
 (5,'01','Receivables tax','TX','JSMITH','<Workbook TYPE="TX"><Defaults><Org>01</Org><BegDate>' || strftime('%Y','now') || '-01-01T00:00:00</BegDate><EndDate>' ||
 strftime('%Y','now') || '-12-31T00:00:00</EndDate></Defaults><Worksheet ID="Sheet1"><Defaults><Org>01</Org></Defaults><Columns/><Rows/><Cells>' ||
 '<Cell ID="RC_1" Address="$B$2"><Sequence ID="1"><Defaults><Source>AR810</Source></Defaults></Sequence></Cell><Cell ID="RC_2" Address="$B$3"><Sequence ID="1"><Defaults>' ||
 '<Source>AR820</Source></Defaults></Sequence></Cell></Cells></Worksheet></Workbook>',108,'8',1,'N'),
 -- 80000109: the GL rows of 80000104 with the periods asked at each run (BegFYP P).
 (6,'01','GL trial balance, periods asked','GL','JSMITH','<Workbook TYPE="GL"><Defaults><Org>01</Org><Book>ACT</Book><BegFYP>P</BegFYP></Defaults>' ||
 '<Worksheet ID="Sheet1"><Defaults/><Columns><Column ID="C_2" Address="$B:$B"><Defaults><ContainsRowDesc>false</ContainsRowDesc></Defaults></Column></Columns><Rows>' ||
 '<Row ID="R_2" Address="$2:$2"><Sequence ID="1"><Defaults><UseSource>R</UseSource><Source>GL010</Source><BegAcct>4000</BegAcct><EndAcct>4000</EndAcct><Multiplier>-1</Multiplier></Defaults></Sequence></Row>' ||
 '<Row ID="R_3" Address="$3:$3"><Sequence ID="1"><Defaults><UseSource>R</UseSource><Source>GL010</Source><BegAcct>5000</BegAcct><EndAcct>5000</EndAcct></Defaults></Sequence></Row></Rows><Cells/>' ||
 '</Worksheet></Workbook>',109,'8',1,'N');

CREATE VIEW V_GL_BOOKS AS SELECT AR004_SEC_CODE, AR004_DESC, AR004_STATUS, AR004_STATUS COMP_AR004_STATUS, AR004_ORG_CODE FROM AR004;
CREATE VIEW V_GL_MAIN AS SELECT MAIN_ACCOUNT, DESCRIPTION, STATUS, STATUS COMP_STATUS, ORG_CODE FROM GL_MAIN;
CREATE VIEW V_GL_GROUPS AS SELECT SORT_SEQ, DESCRIPTION, CODE, ID, STATUS, STATUS COMP_STATUS, ORG_CODE FROM GL_REPORT WHERE KIND = 'G';
CREATE VIEW V_GL_CATEGORIES AS SELECT SORT_SEQ, DESCRIPTION, CODE, ID, STATUS, STATUS COMP_STATUS, ORG_CODE FROM GL_REPORT WHERE KIND = 'C';
CREATE VIEW V_GL021 AS SELECT GL021_CODE, GL021_DESC, GL021_STATUS, GL021_STATUS COMP_GL021_STATUS, GL021_ORG_CODE FROM GL021;
CREATE VIEW V_GL022 AS SELECT GL022_CODE, GL022_DESC, GL022_STATUS, GL022_STATUS COMP_GL022_STATUS, GL022_ORG_CODE FROM GL022;
CREATE VIEW V_BOOKS AS SELECT BOOK_CONTROL_CODE, BOOK_CONTROL_DISPLAY, STATUS, ORG_CODE FROM GL_BOOKS;
INSERT INTO OBJECTS VALUES (1598,'SpreadSheetSources','EV741',NULL), (1338,'BookControlCodes','V_BOOKS','ORG_CODE'), (2161,'GLReportGroups','V_GL_GROUPS','ORG_CODE'),
 (2162,'GLReportCategories','V_GL_CATEGORIES','ORG_CODE'), (2163,'GLMainAccounts','V_GL_MAIN','ORG_CODE'), (2315,'GLDimension01','V_GL021','GL021_ORG_CODE'),
 (2316,'GLDimension02','V_GL022','GL022_ORG_CODE'), (694,'SpaceFeatures','EV050',NULL), (156,'HtmlTemplates','MERGE_SOURCES','ORG_CODE');
