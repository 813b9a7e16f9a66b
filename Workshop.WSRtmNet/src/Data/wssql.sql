-- wssql.db3 for this machine: there is no Jet/ACE here, so the program's wssql.db3 is an SQLite file made from
-- this script where the program fetches or creates it (011 WSAllgemeinCode.CreateDBFromScript).
-- Tables and columns as the program's queries and readers use them; rows only where a job needs them.

BEGIN;

-- wssql.db3 (018 FordGemeinsam.OpenFordDB): claim-statement overlays, label strings, and the database files
-- that clsFord367Code.CreateSystem writes out (tables named by their folder).
CREATE TABLE FordOverlay (ID INTEGER PRIMARY KEY, Bezeichnung TEXT COLLATE NOCASE, Baustein MEMO);
CREATE TABLE IDStrings (ID INTEGER PRIMARY KEY, IDString TEXT COLLATE NOCASE, Typ INT);
CREATE TABLE Texte (ID INTEGER PRIMARY KEY, StringID INT, Text MEMO);
CREATE TABLE Ford367DBD (ID INTEGER PRIMARY KEY, Dateiname TEXT COLLATE NOCASE, Dateiinhalt MEMO);
CREATE TABLE FordcnfDBD (ID INTEGER PRIMARY KEY, Dateiname TEXT COLLATE NOCASE, Dateiinhalt MEMO);

-- FORDCNF.DBD: its Control.wsd is the mask "Konfiguration" of workshop.mdb.
INSERT INTO FordcnfDBD (ID, Dateiname, Dateiinhalt) VALUES (1, 'Control.wsd', 'WS1,23
0,1,5,40,0,"Anwender@@7ANWENDER"
0,2,5,1,0,"BerechnungsModus@@7BERECHNUNGSMODUS"
0,3,5,3,0,"Waehrung@@7WAEHRUNG"
0,4,5,1,0,"BGB497@@7BGB497"
0,5,5,1,0,"MioZahlen@@7MIOZAHLEN"
0,6,5,1,0,"Linien@@7LINIEN"
0,7,5,1,0,"ZinsBuchungen@@7ZINSBUCHUNGEN"
0,8,5,1,0,"Zusammenstellung@@7ZUSAMMENSTELLUNG"
0,9,5,1,0,"Doppeldruck@@7DOPPELDRUCK"
0,10,5,60,0,"Drucker@@7DRUCKER"
0,11,5,1,36,"Papier@@7PAPIER"
0,12,5,2,36,"SchriftGroesse0@@7SCHRIFTGROESSE0"
0,13,5,3,36,"RandLinks0@@7RANDLINKS0"
0,14,5,3,36,"RandOben0@@7RANDOBEN0"
0,15,5,3,36,"Zeilen0@@7ZEILEN0"
0,16,5,2,36,"SchriftGroesse1@@7SCHRIFTGROESSE1"
0,17,5,3,36,"RandLinks1@@7RANDLINKS1"
0,18,5,3,36,"RandOben1@@7RANDOBEN1"
0,19,5,3,36,"Zeilen1@@7ZEILEN1"
0,20,5,2,36,"SchriftGroesse2@@7SCHRIFTGROESSE2"
0,21,5,3,36,"RandLinks2@@7RANDLINKS2"
0,22,5,3,36,"RandOben2@@7RANDOBEN2"
0,23,5,3,36,"Zeilen2@@7ZEILEN2"
1,1,0');
COMMIT;
