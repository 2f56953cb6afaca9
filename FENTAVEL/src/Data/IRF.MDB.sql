-- IRF.MDB: the data file a first start finds in the program folder (an SQLite file standing in for the Jet .mdb).
-- The build runs IRFempty.mdb.sql (the schema) first, then this script: the rows a first start needs: the current
-- facility (curfacil *), one system administrator (TAG S;) who can sign in, the default archive, the data file version.
INSERT INTO FACILITY (FACILITYID,CURFACIL,FED_ID,FAC_ID,FAC_NAME,FAC_ADDR_1,FAC_CITY,FAC_ST,FAC_ZIP,SFT_VER,SFTW_ID,VERSION_CD1,
 VERSION_CD2) VALUES (1,'*','1234567890','FAC0001','GENERAL HOSPITAL','1 EXAMPLE ROAD','SPRINGFIELD','MA','01000','22','521230861',
 '1.0A','1.01A');
-- The password is stored as frmAddEditEmp stores it while EMPLOYEE is in this file: as typed.
INSERT INTO EMPLOYEE (LOGNAME,PASSWORD,FULLNAME,SPECIALFLAG,TAG,FIRSTNAME,LASTNAME,TITLE)
 VALUES ('admin','admin123','System Administrator',1,'S;','System','Administrator','Administrator');
INSERT INTO ARCHIVES (ARC_ID,ARCNAME,ARCPATH,DESCRIPTION,ISACTIVE) VALUES (1,'IRFARCH',NULL,'Default archive','*');
INSERT INTO "VERSION" VALUES ('2.5');
