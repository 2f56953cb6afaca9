-- export.mdb: the list of submission files written by Export (an SQLite file standing in for the Jet .mdb):
-- one EXPORTS row per file, one EXPORTLIST row per assessment written to it. Dates are 'MM/dd/yyyy' text.
PRAGMA page_size=4096;
CREATE TABLE EXPORTS (EXPORTID INTEGER PRIMARY KEY, EXPORTDESC TEXT COLLATE NOCASE, EXPORTFILE TEXT COLLATE NOCASE,
 EXPORTDATE TEXT COLLATE NOCASE);
CREATE TABLE EXPORTLIST (QID TEXT COLLATE NOCASE, REABSTRA TEXT COLLATE NOCASE, EXPORTID INTEGER);
