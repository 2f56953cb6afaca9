-- IRFdict.mdb: the dictionary database (an SQLite file standing in for the Jet .mdb).
-- Invented, neutral content: the record layout of the assessment file (header IRF_h100, data record
-- IRF_d100 joined to MASTER, trailer IRF_t100); below it the data-entry dictionary (screen sets, screens, fields,
-- rules, help), the impairment list, and the tracked objects and events.
PRAGMA page_size=4096;
CREATE TABLE MASTER (fieldname TEXT COLLATE NOCASE PRIMARY KEY, pcfile TEXT COLLATE NOCASE, edittype INTEGER, title TEXT COLLATE NOCASE,
 verttitle TEXT COLLATE NOCASE, fieldtitle TEXT COLLATE NOCASE, memotitle TEXT COLLATE NOCASE, help TEXT COLLATE NOCASE, mandatory BOOLEAN DEFAULT 0,
 fieldformat TEXT COLLATE NOCASE, fieldlen INTEGER, fielddata TEXT COLLATE NOCASE, vertfielddata TEXT COLLATE NOCASE, fieldvalue TEXT COLLATE NOCASE,
 mreadonly BOOLEAN DEFAULT 0, tag TEXT COLLATE NOCASE, fieldnumb INTEGER, preventprint BOOLEAN DEFAULT 0, preventcopy BOOLEAN DEFAULT 0,
 has_met_not_met BOOLEAN DEFAULT 0, has_summary BOOLEAN DEFAULT 0, transfer_to_element TEXT COLLATE NOCASE);
CREATE TABLE IRF_d100 (export_order INTEGER, strt INTEGER, Len INTEGER, location TEXT COLLATE NOCASE UNIQUE, form_desc TEXT COLLATE NOCASE,
 range TEXT COLLATE NOCASE, Picture TEXT COLLATE NOCASE, Type TEXT COLLATE NOCASE, status_x TEXT COLLATE NOCASE, status_adm TEXT COLLATE NOCASE,
 checklistcnt INTEGER NOT NULL DEFAULT 0, FIELDNAME TEXT COLLATE NOCASE);
CREATE TABLE IRF_h100 (export_order INTEGER, location TEXT COLLATE NOCASE UNIQUE, form_desc TEXT COLLATE NOCASE, Len INTEGER NOT NULL,
 range TEXT COLLATE NOCASE, pict TEXT COLLATE NOCASE, fld_type TEXT COLLATE NOCASE);
CREATE TABLE IRF_t100 (export_order INTEGER, location TEXT COLLATE NOCASE UNIQUE, form_desc TEXT COLLATE NOCASE, Len INTEGER NOT NULL,
 range TEXT COLLATE NOCASE, pict TEXT COLLATE NOCASE, fld_type TEXT COLLATE NOCASE);
INSERT INTO MASTER (fieldname,pcfile,edittype,title,fieldtitle,fieldlen,fieldnumb) VALUES ('REC_ID','IRF',18,'Record type','Record type',2,1);
INSERT INTO MASTER (fieldname,pcfile,edittype,title,fieldtitle,fieldlen,fieldnumb) VALUES ('IRF1A','IRF',18,'Facility name','Facility name',27,2);
INSERT INTO MASTER (fieldname,pcfile,edittype,title,fieldtitle,fieldlen,fieldnumb) VALUES ('FAC_ID','IRF',18,'Facility identifier','Facility identifier',10,3);
INSERT INTO MASTER (fieldname,pcfile,edittype,title,fieldtitle,fieldlen,fieldnumb) VALUES ('STATE_CD','IRF',18,'Facility state code','Facility state code',2,4);
INSERT INTO MASTER (fieldname,pcfile,edittype,title,fieldtitle,fieldlen,fieldnumb) VALUES ('IRF1B','IRF',18,'Facility federal number','Facility federal number',10,5);
INSERT INTO MASTER (fieldname,pcfile,edittype,title,fieldtitle,fieldlen,fieldnumb) VALUES ('CMS_OTH1','IRF',18,'Reserved','Reserved',6,6);
INSERT INTO MASTER (fieldname,pcfile,edittype,title,fieldtitle,fieldlen,fieldnumb) VALUES ('CORR_NUM','IRF',7,'Correction number','Correction number',2,7);
INSERT INTO MASTER (fieldname,pcfile,edittype,title,fieldtitle,fieldlen,fieldnumb) VALUES ('CNT_FILLER','IRF',18,'Count filler','Count filler',10,8);
INSERT INTO MASTER (fieldname,pcfile,edittype,title,fieldtitle,fieldlen,fieldnumb) VALUES ('VERSION_CD1','IRF',18,'Record version','Record version',5,9);
INSERT INTO MASTER (fieldname,pcfile,edittype,title,fieldtitle,fieldlen,fieldnumb) VALUES ('VERSION_CD2','IRF',18,'Specification version','Specification version',5,10);
INSERT INTO MASTER (fieldname,pcfile,edittype,title,fieldtitle,fieldlen,fieldnumb) VALUES ('SFTW_ID','IRF',18,'Software identifier','Software identifier',9,11);
INSERT INTO MASTER (fieldname,pcfile,edittype,title,fieldtitle,fieldlen,fieldnumb) VALUES ('CMS_OTH2','IRF',18,'Reserved','Reserved',78,12);
INSERT INTO MASTER (fieldname,pcfile,edittype,title,fieldtitle,fieldlen,fieldnumb) VALUES ('IRF2','IRF',18,'Medicare number','Medicare number',18,13);
INSERT INTO MASTER (fieldname,pcfile,edittype,title,fieldtitle,fieldlen,fieldnumb) VALUES ('CMS_OTH3','IRF',18,'Reserved','Reserved',61,14);
INSERT INTO MASTER (fieldname,pcfile,edittype,title,fieldtitle,fieldlen,fieldnumb) VALUES ('IRF4','IRF',18,'First name','First name',12,15);
INSERT INTO MASTER (fieldname,pcfile,edittype,title,fieldtitle,fieldlen,fieldnumb) VALUES ('IRF5A','IRF',18,'Last name','Last name',18,16);
INSERT INTO MASTER (fieldname,pcfile,edittype,title,fieldtitle,fieldlen,fieldnumb) VALUES ('IRF5B','IRF',18,'Patient ID number','Patient ID number',7,17);
INSERT INTO MASTER (fieldname,pcfile,edittype,title,fieldtitle,fieldlen,fieldnumb) VALUES ('CMS_OTH4','IRF',18,'Reserved','Reserved',7,18);
INSERT INTO MASTER (fieldname,pcfile,edittype,title,fieldtitle,fieldlen,fieldnumb) VALUES ('IRF3','IRF',18,'Medicaid number','Medicaid number',9,19);
INSERT INTO MASTER (fieldname,pcfile,edittype,title,fieldtitle,fieldlen,fieldnumb) VALUES ('IRF8','IRF',1,'Sex','Sex',1,20);
INSERT INTO MASTER (fieldname,pcfile,edittype,title,fieldtitle,fieldlen,fieldnumb) VALUES ('IRF6','IRF',10,'Birth date','Birth date',8,21);
INSERT INTO MASTER (fieldname,pcfile,edittype,title,fieldtitle,fieldlen,fieldnumb) VALUES ('IRF7','IRF',18,'Social security number','Social security number',9,22);
INSERT INTO MASTER (fieldname,pcfile,edittype,title,fieldtitle,fieldlen,fieldnumb) VALUES ('IRF12','IRF',10,'Admission date','Admission date',8,23);
INSERT INTO MASTER (fieldname,pcfile,edittype,title,fieldtitle,fieldlen,fieldnumb) VALUES ('IRF13','IRF',10,'Assessment reference date','Assessment reference date',8,24);
INSERT INTO MASTER (fieldname,pcfile,edittype,title,fieldtitle,fieldlen,fieldnumb) VALUES ('IRF20A','IRF',1,'Discharged to','Discharged to',2,25);
INSERT INTO MASTER (fieldname,pcfile,edittype,title,fieldtitle,fieldlen,fieldnumb) VALUES ('IRF20B','IRF',1,'Discharged from','Discharged from',2,26);
INSERT INTO MASTER (fieldname,pcfile,edittype,title,fieldtitle,fieldlen,fieldnumb) VALUES ('IRF21','IRF',6,'Main diagnosis','Main diagnosis',7,27);
INSERT INTO MASTER (fieldname,pcfile,edittype,title,fieldtitle,fieldlen,fieldnumb) VALUES ('IRF22','IRF',2,'Support','Support',3,28);
INSERT INTO MASTER (fieldname,pcfile,edittype,title,fieldtitle,fieldlen,fieldnumb) VALUES ('IRF30','IRF',7,'Days of therapy','Days of therapy',3,29);
INSERT INTO MASTER (fieldname,pcfile,edittype,title,fieldtitle,fieldlen,fieldnumb) VALUES ('CMS_OTH5','IRF',18,'Reserved','Reserved',264,30);
INSERT INTO MASTER (fieldname,pcfile,edittype,title,fieldtitle,fieldlen,fieldnumb) VALUES ('IRF40','IRF',10,'Discharge date','Discharge date',8,31);
INSERT INTO MASTER (fieldname,pcfile,edittype,title,fieldtitle,fieldlen,fieldnumb) VALUES ('CMS_OTH6','IRF',18,'Reserved','Reserved',142,32);
INSERT INTO MASTER (fieldname,pcfile,edittype,title,fieldtitle,fieldlen,fieldnumb) VALUES ('CMG','IRF',18,'Case mix group','Case mix group',10,33);
INSERT INTO MASTER (fieldname,pcfile,edittype,title,fieldtitle,fieldlen,fieldnumb) VALUES ('CMG_VER','IRF',18,'Case mix group version','Case mix group version',10,34);
INSERT INTO MASTER (fieldname,pcfile,edittype,title,fieldtitle,fieldlen,fieldnumb) VALUES ('FILLER_END','IRF',18,'Reserved','Reserved',460,35);
INSERT INTO MASTER (fieldname,pcfile,edittype,title,fieldtitle,fieldlen,fieldnumb) VALUES ('DATA_END','IRF',18,'Data end','Data end',1,36);
INSERT INTO MASTER (fieldname,pcfile,edittype,title,fieldtitle,fieldlen,fieldnumb) VALUES ('CRG_RTN','IRF',18,'Carriage return','Carriage return',1,37);
INSERT INTO MASTER (fieldname,pcfile,edittype,title,fieldtitle,fieldlen,fieldnumb) VALUES ('LN_FD','IRF',18,'Line feed','Line feed',1,38);
INSERT INTO MASTER (fieldname,pcfile,edittype,title,fieldtitle,fieldlen,fieldnumb) VALUES ('IRF10','IRF',18,'Marital status','Marital status',1,51);
INSERT INTO MASTER (fieldname,pcfile,edittype,title,fieldtitle,fieldlen,fieldnumb) VALUES ('IRF11','IRF',18,'Zip code','Zip code',5,52);
INSERT INTO MASTER (fieldname,pcfile,edittype,title,fieldtitle,fieldlen,fieldnumb) VALUES ('IRF9','IRF',18,'Race','Race',6,53);
INSERT INTO MASTER (fieldname,pcfile,edittype,title,fieldtitle,fieldlen,fieldnumb) VALUES ('FAC_DOC_CD','IRF',18,'Facility document code','Facility document code',8,54);
INSERT INTO IRF_d100 VALUES (1,1,2,'REC_ID','Record type','B2,X2',NULL,NULL,NULL,NULL,0,'REC_ID');
INSERT INTO IRF_d100 VALUES (2,3,27,'1A','Facility name','TEXT,SP',NULL,NULL,NULL,NULL,0,'IRF1A');
INSERT INTO IRF_d100 VALUES (3,30,10,'FAC_ID','Facility identifier','ALPHANUMERIC,SP',NULL,NULL,NULL,NULL,0,'FAC_ID');
INSERT INTO IRF_d100 VALUES (4,40,2,'STATE_CD','Facility state code','ALPHANUMERIC,SP',NULL,NULL,NULL,NULL,0,'STATE_CD');
INSERT INTO IRF_d100 VALUES (5,42,10,'1B','Facility federal number','ALPHANUMERIC,SP',NULL,NULL,NULL,NULL,0,'IRF1B');
INSERT INTO IRF_d100 VALUES (6,52,6,'CMS_OTH1','Reserved','SP',NULL,NULL,NULL,NULL,0,'CMS_OTH1');
INSERT INTO IRF_d100 VALUES (7,58,2,'CORRECTION_NUM','Correction number','NUMERIC',NULL,NULL,NULL,NULL,0,'CORR_NUM');
INSERT INTO IRF_d100 VALUES (8,60,10,'CNT_FILLER','Count filler','SP',NULL,NULL,NULL,NULL,0,'CNT_FILLER');
INSERT INTO IRF_d100 VALUES (9,70,5,'VERSION_CD1','Record version','TEXT,SP',NULL,NULL,NULL,NULL,0,'VERSION_CD1');
INSERT INTO IRF_d100 VALUES (10,75,5,'VERSION_CD2','Specification version','TEXT,SP',NULL,NULL,NULL,NULL,0,'VERSION_CD2');
INSERT INTO IRF_d100 VALUES (11,80,9,'SFTW_ID','Software identifier','ALPHANUMERIC,SP',NULL,NULL,NULL,NULL,0,'SFTW_ID');
INSERT INTO IRF_d100 VALUES (12,89,78,'CMS_OTH2','Reserved','SP',NULL,NULL,NULL,NULL,0,'CMS_OTH2');
INSERT INTO IRF_d100 VALUES (13,167,18,'2','Medicare number','ALPHANUMERIC',NULL,NULL,NULL,NULL,0,'IRF2');
INSERT INTO IRF_d100 VALUES (14,185,61,'CMS_OTH3','Reserved','SP',NULL,NULL,NULL,NULL,0,'CMS_OTH3');
INSERT INTO IRF_d100 VALUES (15,246,12,'4','First name','TEXT',NULL,NULL,NULL,NULL,0,'IRF4');
INSERT INTO IRF_d100 VALUES (16,258,18,'5A','Last name','TEXT',NULL,NULL,NULL,NULL,0,'IRF5A');
INSERT INTO IRF_d100 VALUES (17,276,7,'5B','Patient ID number','TEXT,SP',NULL,NULL,NULL,NULL,0,'IRF5B');
INSERT INTO IRF_d100 VALUES (18,283,1,'CMS_OTH4','Reserved','SP',NULL,NULL,NULL,NULL,0,'CMS_OTH4');
INSERT INTO IRF_d100 VALUES (19,284,9,'3','Medicaid number','ALPHANUMERIC,SP',NULL,NULL,NULL,NULL,0,'IRF3');
INSERT INTO IRF_d100 VALUES (20,293,1,'8','Sex','1,2',NULL,NULL,NULL,NULL,0,'IRF8');
INSERT INTO IRF_d100 VALUES (21,294,8,'6','Birth date',NULL,'YYYYMMDD','DATE',NULL,NULL,0,'IRF6');
INSERT INTO IRF_d100 VALUES (22,302,5,'11','Zip code','ALPHANUMERIC,SP',NULL,NULL,NULL,NULL,0,'IRF11');
INSERT INTO IRF_d100 VALUES (23,307,8,'12','Admission date',NULL,'YYYYMMDD','DATE',NULL,NULL,0,'IRF12');
INSERT INTO IRF_d100 VALUES (24,315,8,'13','Assessment reference date',NULL,'YYYYMMDD','DATE','I',NULL,0,'IRF13');
INSERT INTO IRF_d100 VALUES (25,323,2,'20A','Discharged to','01,02,51',NULL,NULL,'I','I',0,'IRF20A');
INSERT INTO IRF_d100 VALUES (26,325,2,'20B','Discharged from','01,02,51,SP',NULL,NULL,'I','I',0,'IRF20B');
INSERT INTO IRF_d100 VALUES (27,327,7,'21','Main diagnosis','VALID ICD-9',NULL,NULL,'I',NULL,0,'IRF21');
INSERT INTO IRF_d100 VALUES (28,334,1,'22A','Support: family','0,1',NULL,'CHECKLIST','I',NULL,2,'IRF22');
INSERT INTO IRF_d100 VALUES (29,335,1,'22B','Support: friends','0,1',NULL,'CHECKLIST','I',NULL,3,'IRF22');
INSERT INTO IRF_d100 VALUES (30,336,1,'22C','Support: none of the above','0,1',NULL,'CHECKLIST','I',NULL,1,'IRF22');
INSERT INTO IRF_d100 VALUES (31,337,3,'30','Days of therapy','NUMERIC',NULL,'COUNT','I',NULL,0,'IRF30');
INSERT INTO IRF_d100 VALUES (32,340,264,'CMS_OTH5','Reserved','SP',NULL,NULL,NULL,NULL,0,'CMS_OTH5');
INSERT INTO IRF_d100 VALUES (33,604,8,'40','Discharge date',NULL,'YYYYMMDD','DATE',NULL,'I',0,'IRF40');
INSERT INTO IRF_d100 VALUES (34,612,142,'CMS_OTH6','Reserved','SP',NULL,NULL,NULL,NULL,0,'CMS_OTH6');
INSERT INTO IRF_d100 VALUES (35,754,10,'CMG','Case mix group','TEXT,SP',NULL,NULL,'I',NULL,0,'CMG');
INSERT INTO IRF_d100 VALUES (36,764,10,'CMG_VER','Case mix group version','TEXT,SP',NULL,NULL,'I',NULL,0,'CMG_VER');
INSERT INTO IRF_d100 VALUES (37,774,1,'10','Marital status','1,2,3,4,5,SP',NULL,NULL,NULL,NULL,0,'IRF10');
INSERT INTO IRF_d100 VALUES (38,775,9,'7','Social security number','ALPHANUMERIC,SP',NULL,NULL,NULL,NULL,0,'IRF7');
INSERT INTO IRF_d100 VALUES (39,784,1,'9A','Race: first group','0,1,sp',NULL,'CHECKLIST',NULL,NULL,2,'IRF9');
INSERT INTO IRF_d100 VALUES (40,785,1,'9B','Race: second group','0,1,sp',NULL,'CHECKLIST',NULL,NULL,3,'IRF9');
INSERT INTO IRF_d100 VALUES (41,786,1,'9C','Race: third group','0,1,sp',NULL,'CHECKLIST',NULL,NULL,4,'IRF9');
INSERT INTO IRF_d100 VALUES (42,787,1,'9D','Race: fourth group','0,1,sp',NULL,'CHECKLIST',NULL,NULL,5,'IRF9');
INSERT INTO IRF_d100 VALUES (43,788,1,'9E','Race: fifth group','0,1,sp',NULL,'CHECKLIST',NULL,NULL,6,'IRF9');
INSERT INTO IRF_d100 VALUES (44,789,1,'9F','Race: sixth group','0,1,sp',NULL,'CHECKLIST',NULL,NULL,1,'IRF9');
INSERT INTO IRF_d100 VALUES (45,790,8,'FAC_DOC_CD','Facility document code','ALPHANUMERIC,SP',NULL,NULL,NULL,NULL,0,'FAC_DOC_CD');
INSERT INTO IRF_d100 VALUES (46,798,460,'FILLER_END','Reserved','SP',NULL,NULL,NULL,NULL,0,'FILLER_END');
INSERT INTO IRF_d100 VALUES (47,1258,1,'DATA_END','Data end','%',NULL,NULL,NULL,NULL,0,'DATA_END');
INSERT INTO IRF_d100 VALUES (48,1259,1,'CRG_RTN','Carriage return',NULL,NULL,NULL,NULL,NULL,0,'CRG_RTN');
INSERT INTO IRF_d100 VALUES (49,1260,1,'LN_FD','Line feed',NULL,NULL,NULL,NULL,NULL,0,'LN_FD');
INSERT INTO IRF_h100 VALUES (1,'REC_ID','Record type',2,NULL,NULL,NULL);
INSERT INTO IRF_h100 VALUES (2,'FED_ID','Federal number',10,NULL,NULL,NULL);
INSERT INTO IRF_h100 VALUES (3,'ST_ID','State number',15,'SP',NULL,NULL);
INSERT INTO IRF_h100 VALUES (4,'FAC_ID','Facility identifier',10,NULL,NULL,NULL);
INSERT INTO IRF_h100 VALUES (5,'FAC_NAME','Facility name',45,NULL,NULL,NULL);
INSERT INTO IRF_h100 VALUES (6,'FAC_ADDR_1','Facility address 1',30,NULL,NULL,NULL);
INSERT INTO IRF_h100 VALUES (7,'FAC_ADDR_2','Facility address 2',30,'SP',NULL,NULL);
INSERT INTO IRF_h100 VALUES (8,'FAC_CITY','Facility city',20,NULL,NULL,NULL);
INSERT INTO IRF_h100 VALUES (9,'FAC_ST','Facility state',2,'STATE',NULL,NULL);
INSERT INTO IRF_h100 VALUES (10,'FAC_ZIP','Facility postal code',10,NULL,NULL,NULL);
INSERT INTO IRF_h100 VALUES (11,'FAC_CNTCT','Facility contact',30,'SP',NULL,NULL);
INSERT INTO IRF_h100 VALUES (12,'FAC_PHONE','Facility phone',10,'SP',NULL,NULL);
INSERT INTO IRF_h100 VALUES (13,'FAC_EXTEN','Facility phone extension',5,'SP',NULL,NULL);
INSERT INTO IRF_h100 VALUES (14,'AGT_ID','Agent identifier',10,'SP',NULL,NULL);
INSERT INTO IRF_h100 VALUES (15,'AGT_NAME','Agent name',44,'SP',NULL,NULL);
INSERT INTO IRF_h100 VALUES (16,'AGT_ADDR_1','Agent address 1',30,'SP',NULL,NULL);
INSERT INTO IRF_h100 VALUES (17,'AGT_ADDR_2','Agent address 2',30,'SP',NULL,NULL);
INSERT INTO IRF_h100 VALUES (18,'AGT_CITY','Agent city',20,'SP',NULL,NULL);
INSERT INTO IRF_h100 VALUES (19,'AGT_ST','Agent state',2,'STATE,SP',NULL,NULL);
INSERT INTO IRF_h100 VALUES (20,'AGT_ZIP','Agent postal code',10,'SP',NULL,NULL);
INSERT INTO IRF_h100 VALUES (21,'AGT_CNTCT','Agent contact',30,'SP',NULL,NULL);
INSERT INTO IRF_h100 VALUES (22,'AGT_PHONE','Agent phone',10,'SP',NULL,NULL);
INSERT INTO IRF_h100 VALUES (23,'AGT_EXTEN','Agent phone extension',5,'SP',NULL,NULL);
INSERT INTO IRF_h100 VALUES (24,'SFW_ID','Software vendor identifier',10,'SP',NULL,NULL);
INSERT INTO IRF_h100 VALUES (25,'SFW_NAME','Software vendor name',30,'SP',NULL,NULL);
INSERT INTO IRF_h100 VALUES (26,'SFW_ADDR_1','Software vendor address 1',30,'SP',NULL,NULL);
INSERT INTO IRF_h100 VALUES (27,'SFW_ADDR_2','Software vendor address 2',30,'SP',NULL,NULL);
INSERT INTO IRF_h100 VALUES (28,'SFW_CITY','Software vendor city',20,'SP',NULL,NULL);
INSERT INTO IRF_h100 VALUES (29,'SFW_ST','Software vendor state',2,'SP',NULL,NULL);
INSERT INTO IRF_h100 VALUES (30,'SFW_ZIP','Software vendor postal code',10,'SP',NULL,NULL);
INSERT INTO IRF_h100 VALUES (31,'SFW_CNTCT','Software vendor contact',30,'SP',NULL,NULL);
INSERT INTO IRF_h100 VALUES (32,'SFW_PHONE','Software vendor phone',10,'SP',NULL,NULL);
INSERT INTO IRF_h100 VALUES (33,'SFW_EXTEN','Software vendor phone extension',5,'SP',NULL,NULL);
INSERT INTO IRF_h100 VALUES (34,'SUB_DATE','Submission date',8,NULL,'YYYYMMDD','DATE');
INSERT INTO IRF_h100 VALUES (35,'SUB_TYPE','Production submission',1,'0,1',NULL,NULL);
INSERT INTO IRF_h100 VALUES (36,'FILLER1','Filler',661,'SP',NULL,NULL);
INSERT INTO IRF_h100 VALUES (37,'DATA_END','Data end',1,'%',NULL,NULL);
INSERT INTO IRF_t100 VALUES (1,'REC_ID','Record type',2,NULL,NULL,NULL);
INSERT INTO IRF_t100 VALUES (2,'TOT_REC','Total records',6,'NUMERIC',NULL,NULL);
INSERT INTO IRF_t100 VALUES (3,'FILLER1','Filler',1249,'SP',NULL,NULL);
INSERT INTO IRF_t100 VALUES (4,'DATA_END','Data end',1,'%',NULL,NULL);
-- Data entry: what the record fields above show on screen (their layout values stay as they are).
UPDATE MASTER SET fielddata='Male;Female;', fieldvalue='1;2;', mandatory=1 WHERE fieldname='IRF8';
UPDATE MASTER SET fielddata='Home;Another facility;Other;', fieldvalue='01;02;51;', help='Where the patient went on discharge.' WHERE fieldname='IRF20A';
UPDATE MASTER SET fielddata='Home;Another facility;Other;', fieldvalue='01;02;51;', help='Where the patient came from.' WHERE fieldname='IRF20B';
UPDATE MASTER SET fielddata='Family;Friends;None of the above;', fieldvalue='1;2;3;' WHERE fieldname='IRF22';
UPDATE MASTER SET fieldformat='999999999', tag='REQDIGIT;' WHERE fieldname='IRF7';
UPDATE MASTER SET fieldformat='999', help='Number of days with therapy.' WHERE fieldname='IRF30';
UPDATE MASTER SET tag='UPPERCASE;' WHERE fieldname IN ('IRF4','IRF5A','IRF5B');
UPDATE MASTER SET mandatory=1 WHERE fieldname IN ('IRF5A','IRF12');
UPDATE MASTER SET help='Date the patient was admitted.' WHERE fieldname='IRF12';
UPDATE MASTER SET tag='ICD9FILT:E;', help='Choose the code with the ICD9 Dx button.' WHERE fieldname='IRF21';
-- Fields that only data entry uses (headings have no table).
INSERT INTO MASTER (fieldname,pcfile,edittype,title,fieldtitle,help,mandatory,fieldformat,fieldlen,fielddata,fieldvalue,mreadonly,tag,fieldnumb) VALUES
 ('HDR_ID',NULL,4,'Identification of the patient','Identification',NULL,0,NULL,0,NULL,NULL,0,NULL,39),
 ('HDR_ADM',NULL,4,'Admission','Admission',NULL,0,NULL,0,NULL,NULL,0,NULL,40),
 ('HDR_STAT',NULL,4,'Status at admission','Status',NULL,0,NULL,0,NULL,NULL,0,NULL,41),
 ('HDR_DIS',NULL,4,'Discharge','Discharge',NULL,0,NULL,0,NULL,NULL,0,NULL,42),
 ('DE_ADM_TM','IRF',9,'Admission time','Admission time','Time of day, HH:MM.',0,'HH:MM',5,NULL,NULL,0,NULL,43),
 ('DE_IMPAIR','IRF',39,'Impairment group','Impairment group','Chosen from the impairment list.',0,NULL,5,'IRFdict.mdb;impairment;description;code;',NULL,0,NULL,44),
 ('DE_PAIN','IRF',1,'Pain in the last week?','Pain',NULL,1,NULL,1,'No;Yes;','0;1;',0,NULL,45),
 ('DE_PAIN_SC','IRF',7,'Pain score (0-10)','Pain score','Answer only when there was pain.',0,'99',2,NULL,NULL,0,NULL,46),
 ('DE_SCORE1','IRF',7,'Mobility score (0-9)','Mobility score',NULL,0,'9',1,NULL,NULL,0,NULL,47),
 ('DE_SCORE2','IRF',7,'Self-care score (0-9)','Self-care score',NULL,0,'9',1,NULL,NULL,0,NULL,48),
 ('DE_TOTAL','IRF',7,'Total score','Total score','Sum of the two scores, filled in by the program.',0,'99',2,NULL,NULL,0,NULL,49),
 ('DE_REMARK','IRF',30,'Remarks','Remarks',NULL,0,NULL,200,NULL,NULL,0,NULL,50);
-- Screen sets (IRFSS000 opens an original assessment, IRFSS001 a modification), their screens, and the fields on them.
CREATE TABLE SCREENSETS (screensetname TEXT COLLATE NOCASE PRIMARY KEY, "order" INTEGER, title TEXT COLLATE NOCASE,
 modulename TEXT COLLATE NOCASE, rule_logic TEXT COLLATE NOCASE);
INSERT INTO SCREENSETS VALUES ('IRFSS000',1,'Assessment','IRF',NULL),('IRFSS001',2,'Modification','IRF',NULL);
CREATE TABLE SCREENLEVEL_XWALKTEST (screensetname TEXT COLLATE NOCASE, screenname TEXT COLLATE NOCASE, title TEXT COLLATE NOCASE NOT NULL,
 "order" INTEGER, screenlevel INTEGER NOT NULL DEFAULT 1, multiple BOOLEAN NOT NULL DEFAULT 0, skipme BOOLEAN NOT NULL DEFAULT 0,
 notes_fieldname TEXT COLLATE NOCASE, tag TEXT COLLATE NOCASE, group_screenname TEXT COLLATE NOCASE, fieldtitle TEXT COLLATE NOCASE,
 rule_logic TEXT COLLATE NOCASE, PRIMARY KEY (screensetname, screenname));
INSERT INTO SCREENLEVEL_XWALKTEST (screensetname,screenname,title,"order",fieldtitle) SELECT s.screensetname, c.* FROM SCREENSETS s,
 (VALUES ('IRFID','1. Identification',1,'Identification'),('IRFADM','2. Admission',2,'Admission'),
 ('IRFSTAT','3. Status',3,'Status'),('IRFDIS','4. Discharge',4,'Discharge')) c;
-- Positions in twips (1440 to the inch).
CREATE TABLE VIEWS (screenname TEXT COLLATE NOCASE, fieldname TEXT COLLATE NOCASE, "order" INTEGER, "top" INTEGER, "left" INTEGER,
 height INTEGER, width INTEGER, readonly BOOLEAN NOT NULL DEFAULT 0, invisible BOOLEAN NOT NULL DEFAULT 0, invisible_label TEXT COLLATE NOCASE,
 minimum TEXT COLLATE NOCASE, maximum TEXT COLLATE NOCASE, minmax_message TEXT COLLATE NOCASE, speak_labels TEXT COLLATE NOCASE,
 speak_labels_after TEXT COLLATE NOCASE, tag TEXT COLLATE NOCASE, notes BOOLEAN NOT NULL DEFAULT 0, optional BOOLEAN NOT NULL DEFAULT 0,
 may_require_notes BOOLEAN NOT NULL DEFAULT 0, report_page_number INTEGER DEFAULT 1, PRIMARY KEY (screenname, fieldname));
INSERT INTO VIEWS (screenname,fieldname,"order","top","left",height,width) VALUES
 ('IRFID','HDR_ID',1,0,120,300,6000),('IRFID','IRF4',2,400,120,600,3000),('IRFID','IRF5A',3,400,3300,600,3500),
 ('IRFID','IRF5B',4,1100,120,600,1500),('IRFID','IRF3',5,1100,3300,600,2500),('IRFID','IRF8',6,1800,120,1000,2500),
 ('IRFID','IRF6',7,1800,3300,600,2500),('IRFID','IRF7',8,2900,120,600,2000),('IRFID','IRF2',9,2900,3300,600,2500),
 ('IRFADM','HDR_ADM',1,0,120,300,6000),('IRFADM','IRF12',2,400,120,600,2500),('IRFADM','DE_ADM_TM',3,400,3300,600,2000),
 ('IRFADM','IRF13',4,1100,120,600,2500),('IRFADM','IRF21',5,1800,120,900,5000),('IRFADM','DE_IMPAIR',6,2800,120,600,5000),
 ('IRFADM','IRF22',7,3500,120,1200,4000),
 ('IRFSTAT','HDR_STAT',1,0,120,300,6000),('IRFSTAT','DE_PAIN',2,400,120,1000,2500),('IRFSTAT','DE_PAIN_SC',3,1500,120,600,2500),
 ('IRFSTAT','DE_SCORE1',4,2200,120,600,2500),('IRFSTAT','DE_SCORE2',5,2200,3300,600,2500),('IRFSTAT','DE_TOTAL',6,2900,120,600,2500),
 ('IRFSTAT','IRF30',7,3600,120,600,2500),
 ('IRFDIS','HDR_DIS',1,0,120,300,6000),('IRFDIS','IRF40',2,400,120,600,2500),('IRFDIS','IRF20A',3,1100,120,1300,3000),
 ('IRFDIS','IRF20B',4,1100,3300,1300,3000),('IRFDIS','DE_REMARK',5,2500,120,1200,6000);
UPDATE VIEWS SET minimum='0', maximum='10', minmax_message='The pain score must be between 0 and 10.' WHERE fieldname='DE_PAIN_SC';
UPDATE VIEWS SET readonly=1 WHERE fieldname='DE_TOTAL';
UPDATE VIEWS SET tag='CLEARVALUEONERROR;' WHERE fieldname='IRF13';
-- Rules: eventtype OEENABLE (skip: targets enabled only while the condition holds), OEDISABLE, OESAVE (savevalue into the
-- targets when the condition holds), OEDERIVE (tag JETENGINE:<SQL on the data file>, run with " AND qid = '<qid>'" added),
-- OEFIRERULE (runs the rules filed under the field named in savevalue), OEVALIDATE (message when the condition holds).
-- A rule is filed under each of its equation_fieldnames (DATA_ENTRY_START: when a screen opens) and acts on its
-- equation_actionfieldnames.
CREATE TABLE EQUATIONS (equationid INTEGER, "order" INTEGER, equation TEXT COLLATE NOCASE, eventtype TEXT COLLATE NOCASE,
 screenname TEXT COLLATE NOCASE, message TEXT COLLATE NOCASE, savevalue TEXT COLLATE NOCASE, editmode TEXT COLLATE NOCASE,
 tag TEXT COLLATE NOCASE, PRIMARY KEY (equationid, "order"));
INSERT INTO EQUATIONS VALUES
 (1,1,'DE_PAIN = 1','OEENABLE','IRFSTAT',NULL,NULL,NULL,NULL),
 (2,1,'IRF20A = 01','OEDISABLE','IRFDIS',NULL,NULL,NULL,NULL),
 (3,1,'IRF20A = 51','OESAVE','IRFDIS',NULL,'51',NULL,NULL),
 (4,1,'','OEDERIVE','IRFSTAT',NULL,NULL,NULL,'JETENGINE:UPDATE IRF SET DE_TOTAL = Val(DE_SCORE1 & '''') + Val(DE_SCORE2 & '''') WHERE 1=1'),
 (5,1,'','OEFIRERULE','IRFSTAT',NULL,'DE_SCORE1',NULL,NULL),
 (6,1,'IRF13-IRF12 < 0','OEVALIDATE','IRFADM','The assessment reference date cannot be before the admission date.',NULL,NULL,NULL);
CREATE TABLE EQUATION_FIELDNAMES (equationid INTEGER, fieldname TEXT COLLATE NOCASE);
INSERT INTO EQUATION_FIELDNAMES VALUES (1,'DE_PAIN'),(2,'IRF20A'),(3,'IRF20A'),(4,'DE_SCORE1'),(4,'DATA_ENTRY_START'),(5,'DE_SCORE2'),
 (6,'IRF12'),(6,'IRF13');
CREATE TABLE EQUATION_ACTIONFIELDNAMES (equationid INTEGER, actionfieldname TEXT COLLATE NOCASE);
INSERT INTO EQUATION_ACTIONFIELDNAMES VALUES (1,'DE_PAIN_SC'),(2,'IRF20B'),(3,'IRF20B'),(4,'DE_TOTAL'),(5,'DE_TOTAL'),(6,'IRF13');
-- Help on the options of a field (the field's own help is MASTER.help).
CREATE TABLE HELPLOOKUP (fieldname TEXT COLLATE NOCASE, code TEXT COLLATE NOCASE, helptext TEXT COLLATE NOCASE);
INSERT INTO HELPLOOKUP VALUES ('IRF20A','01','The patient went home.'),('IRF20A','02','The patient went to another facility.'),
 ('IRF20A','51','Any other place.'),('DE_PAIN','1','Any pain during the last seven days.');
-- The external list of edit type 39 fields (MASTER.fielddata names file;table;text column;code column;).
CREATE TABLE IMPAIRMENT (code TEXT COLLATE NOCASE PRIMARY KEY, description TEXT COLLATE NOCASE);
INSERT INTO IMPAIRMENT VALUES ('01','Stroke'),('05','Amputation'),('08','Orthopedic condition'),('09','Cardiac condition'),('16','Debility');
CREATE TABLE WORKSHEETS (name TEXT COLLATE NOCASE PRIMARY KEY, title TEXT COLLATE NOCASE);
INSERT INTO WORKSHEETS VALUES ('IRFSTAT','Status worksheet');
CREATE TABLE SYSTEM (versionid TEXT COLLATE NOCASE, versiondate TEXT COLLATE NOCASE, modulename TEXT COLLATE NOCASE);
INSERT INTO SYSTEM VALUES ('2.5','10/01/2011','IRF');
CREATE TABLE VERSIONS (version TEXT COLLATE NOCASE PRIMARY KEY, verdate TEXT COLLATE NOCASE, dict_date TEXT COLLATE NOCASE);
INSERT INTO VERSIONS VALUES ('2.5','10/01/2011','10/01/2011');
-- Indexes the data file should have (CreateModuleIndexes); PRIMARYKEY stands for the table's primary key.
CREATE TABLE IRF_INDEX (indexname TEXT COLLATE NOCASE, tablename TEXT COLLATE NOCASE, indexfields TEXT COLLATE NOCASE);
INSERT INTO IRF_INDEX VALUES ('PRIMARYKEY','IRF','QID'),('PRIMARYKEY','PATIENTS','FU_PATID'),('LASTNAME','PATIENTS','IRF5A');
-- Event tracking: each tracked object names its log table in IRFtrack.mdb and the link columns filled by InsertEvent.
CREATE TABLE TRACKED_OBJECTS (ID INTEGER PRIMARY KEY, Name TEXT COLLATE NOCASE, PCDB TEXT COLLATE NOCASE, pcfile TEXT COLLATE NOCASE,
 LinkFields TEXT COLLATE NOCASE, RptFields TEXT COLLATE NOCASE, RptLabels TEXT COLLATE NOCASE);
INSERT INTO TRACKED_OBJECTS VALUES (1,'PATIENT','IRF','PATIENTS','fu_patid','irf5a;irf4','Last name;First name'),
 (2,'FACILITY','IRF','FACILITY','facilityid','fac_name','Facility'),(3,'ASSESSMENT','IRF','IRF','qid;reabstra','qid','Assessment'),
 (4,'EMPLOYEE','IRF','EMPLOYEE','logname','logname','User');
CREATE TABLE EVENTS (ID INTEGER PRIMARY KEY, ObjectID INTEGER, Name TEXT COLLATE NOCASE, Description TEXT COLLATE NOCASE,
 Active BOOLEAN NOT NULL DEFAULT 1);
INSERT INTO EVENTS (ID,ObjectID,Name,Description) VALUES (1,1,'PAT_ADD','Patient added'),(2,1,'PAT_DEL','Patient deleted'),
 (3,1,'PAT_EDIT','Patient data copied into an assessment'),(4,2,'FAC_EDIT','Facility data changed'),(5,2,'AGT_EDIT','Agent data changed'),
 (10,1,'PAT_ARCH','Patient archived'),(11,1,'PAT_HIDE','Patient hidden'),(12,1,'PAT_DISP','Patient shown'),
 (13,3,'ASMT_ADD','Assessment added'),(14,3,'ASMT_EDIT','Assessment opened for entry'),(15,3,'ASMT_DEL','Assessment deleted'),
 (16,3,'ASMT_HIDE','Assessment hidden'),(17,3,'ASMT_DISP','Assessment shown'),(18,3,'ASMT_VIEW','Assessment viewed'),
 (19,3,'ASMT_MOD','Assessment modified'),(20,3,'ASMT_INACT','Assessment inactivated'),(21,3,'ASMT_EXPT','Assessment exported'),
 (22,3,'ASMT_COMP','Assessment completed'),(24,3,'ASMT_DONE','Assessment ready for export'),(25,4,'EMP_ADD','User added'),
 (26,4,'EMP_DEL','User deleted'),(27,4,'EMP_EDIT','User changed'),(28,1,'PAT_REST','Patient restored from the archive');
