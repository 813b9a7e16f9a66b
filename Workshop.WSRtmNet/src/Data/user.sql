-- user.mdb for this machine: there is no Jet/ACE here, so the program's user.mdb (the data area's user database) is an SQLite file made from
-- this script where the program creates it (011 WSAllgemeinCode.CreateDBFromScript).
-- Tables and columns as the program's queries and readers use them; rows only where a job needs them.

BEGIN;

-- user.mdb (018 Gemeinsam.GibBriefbogen, Allgemein.2 SetStapelVars, 013 AssiCreating.GetAutoCompleteData)
CREATE TABLE Memo (ID INT PRIMARY KEY, Name TEXT COLLATE NOCASE, Inhalt MEMO);
CREATE TABLE StapelInfo (ID INT PRIMARY KEY, PrtID INT, Stapel INT, AlsTermin BIT, MitNachfrage BIT, Zeitraum TEXT);
CREATE TABLE Texte (ID INT PRIMARY KEY, Ziel INT, Form TEXT COLLATE NOCASE, Text TEXT);

COMMIT;
