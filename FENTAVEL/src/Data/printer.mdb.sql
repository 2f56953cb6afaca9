-- printer.mdb: where each value goes on the three printed form pages (an SQLite file standing in for the Jet .mdb).
-- fieldname is a location of the record layout (IRF_d100.location in the dictionary); byte, when set, takes that one
-- character of the value for a box of its own (the form field is then named <fieldname>_SS<byte>).
PRAGMA page_size=4096;
CREATE TABLE PRINTER (formid INTEGER, formname TEXT COLLATE NOCASE, objectid INTEGER, fieldname TEXT COLLATE NOCASE,
 byte TEXT COLLATE NOCASE, PRIMARY KEY (formid, objectid));
INSERT INTO PRINTER VALUES (1,'fullpage1',1,'1A',NULL),(1,'fullpage1',2,'1B',NULL),(1,'fullpage1',3,'4',NULL),
 (1,'fullpage1',4,'5A',NULL),(1,'fullpage1',5,'5B',NULL),(1,'fullpage1',6,'3',NULL),(1,'fullpage1',7,'8',NULL),
 (1,'fullpage1',8,'6',NULL),(1,'fullpage1',9,'7',NULL),(2,'fullpage2',1,'12',NULL),(2,'fullpage2',2,'13',NULL),
 (2,'fullpage2',3,'21',NULL),(2,'fullpage2',4,'22A',NULL),(2,'fullpage2',5,'22B',NULL),(2,'fullpage2',6,'22C',NULL),
 (3,'fullpage3',1,'20A','1'),(3,'fullpage3',2,'20A','2'),(3,'fullpage3',3,'20B','1'),(3,'fullpage3',4,'20B','2'),
 (3,'fullpage3',5,'30',NULL),(3,'fullpage3',6,'40',NULL),(3,'fullpage3',7,'DATA_END',NULL);
