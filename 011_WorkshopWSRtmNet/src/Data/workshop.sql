-- workshop.mdb for this machine: there is no Jet/ACE here, so the program's workshop.mdb is an SQLite file made from
-- this script where the program fetches or creates it (011 WSAllgemeinCode.CreateDBFromScript).
-- Tables and columns as the program's queries and readers use them; rows only where a job needs them.

BEGIN;

-- The masks of the clsWSDB databases (011 ReadCTLFromDB, 018 clsMasken): IO holds the Control.wsd text.
CREATE TABLE Masken (ID INT PRIMARY KEY, Name TEXT COLLATE NOCASE, IO MEMO);
-- Chain masks of a mask (011 clsRtm.CreateWSDB writes each IO as file Name into the new .DBD); none needed.
CREATE TABLE Ketten (ID INT PRIMARY KEY, MaskenID INT, Name TEXT, IO MEMO);

-- Print layouts: 018 DruckeSeiten / PrintOverlay, 002 frmPostZU (Gruppe), 018 clsExpressConfig
-- (Visible, Zustellung), 014 (by Protokollname).
CREATE TABLE Protokoll (ID INT PRIMARY KEY, ProtokollName TEXT COLLATE NOCASE, Beschreibung TEXT COLLATE NOCASE,
  Gruppe INT NOT NULL DEFAULT 0, ReferenzID INT NOT NULL DEFAULT 0, Endlos BIT NOT NULL DEFAULT 0,
  Vordruck BIT NOT NULL DEFAULT 0, Parameter TEXT, Visible BIT NOT NULL DEFAULT 1, Zustellung BIT NOT NULL DEFAULT 0);
CREATE TABLE Textbausteine (ID INT PRIMARY KEY, Beschreibung TEXT COLLATE NOCASE, Textbaustein MEMO);
CREATE TABLE Overlay (ID INT PRIMARY KEY, ProtokollID INT, BausteinID INT, Seite INT, Zeile DOUBLE, Spalte DOUBLE);

-- Wizards from tables: 013 clsAssiDefinition / clsAssiSteps / AssiCreating, 018 clsAssistenten (clsMRAListe).
CREATE TABLE Assistenten (ID INT PRIMARY KEY, Kennung TEXT COLLATE NOCASE, RegKey TEXT, FrmCaption TEXT,
  RegistryName TEXT, ZeigTitel BIT, ZeigSchritte BIT, SofortFertig BIT, UseTabstrip BIT, AutoTitleWidth BIT,
  MinHeight INT, MinWidth INT, KeepColorSettings BIT, Icon INT, Modal BIT, TabsRightSized BIT,
  IDTabstripPopupMenu INT);
CREATE TABLE AssiButtons (ID INT PRIMARY KEY, AssiID INT, ClickID INT, Caption TEXT, ToolTip TEXT, EnablePage INT,
  Prozedur TEXT, Parameter TEXT, Reihenfolge INT);
CREATE TABLE AssiSchritte (ID INT PRIMARY KEY, AssiID INT, Seite INT, SchrittName TEXT, Titel TEXT, Hilfe MEMO,
  MainTitle TEXT, MainTitleBackColor INT, MainTitleForeColor INT);
CREATE TABLE AssiData (ID INT PRIMARY KEY, SeiteID INT, [Index] INT, Caption TEXT, PrintText TEXT, ClassName TEXT,
  SeparatePrinting BIT, EmbeddedAssi TEXT, Columns INT, CueBanner TEXT, Decimals INT, Enabled BIT, Extensions TEXT,
  FirstControl BIT, InfoText MEMO, LeftDistance INT, Max INT, MaxLength INT, Min INT, RaiseEvents BIT, SameLine BIT,
  IDCtrlPopupMenu INT, IndexAlt INT, ZusatzAlt TEXT, LineBelow BIT, NextIsRight BIT, AnkreuzFrage TEXT, Hilfe MEMO,
  XMLProperty TEXT, Target INT, ShowUpDown BIT, ToolTipText TEXT, Typ INT, Action INT, TypeOfControl INT,
  UseHeight INT, UseLeft INT, UseTop INT, UseWidth INT, UseAsHelpControl BIT, ValidationRule INT,
  ValidationMsg TEXT, InputFrom TEXT, ItemData TEXT, Data MEMO);
CREATE TABLE AssiContextMenus (ID INT PRIMARY KEY, MenuID INT, EntryID INT, Reihenfolge INT);
CREATE TABLE AssiPopupMenuEntries (ID INT PRIMARY KEY, Caption TEXT, Tooltip TEXT, Typ INT, IconID INT, Action TEXT);

-- XJustiz code lists (018 clsXMLVersion, WSMDBTabellen.XJustizCodeListe; 002 clsVvzPrivat).
CREATE TABLE CodeListen_XJustiz (ID INT PRIMARY KEY, Codeliste INT, Version TEXT COLLATE NOCASE,
  Schluessel TEXT COLLATE NOCASE, SchluesselAlternativ TEXT COLLATE NOCASE, Wert TEXT COLLATE NOCASE);

-- Tables and texts kept as files' content (018 clsProgDaten, clsXMLVersion, clsEGVPNachricht; 014 Kassenbuch).
CREATE TABLE TabFiles (ID INT PRIMARY KEY, Kennung TEXT COLLATE NOCASE, Inhalt MEMO, Hinweise MEMO);
CREATE TABLE Setup (ID INT PRIMARY KEY, Dateiname TEXT COLLATE NOCASE, Inhalt MEMO);
CREATE TABLE Standardtexte (ID INT PRIMARY KEY, Name TEXT COLLATE NOCASE, Text MEMO);
-- 018 clsProgDaten.Kosteneinzug reads Beschreibung and Hinweis as the 4th and 5th column.
CREATE TABLE Kosteneinzug (ID INT PRIMARY KEY, Nr INT, Text TEXT, Beschreibung TEXT, Hinweis TEXT);
CREATE TABLE EVHilfe (Indexfeld TEXT COLLATE NOCASE PRIMARY KEY, Text MEMO);
-- 018 CreateNames: the last character of Vorname codes the gender ("-" female).
CREATE TABLE Vornamen (ID INT PRIMARY KEY, Vorname TEXT COLLATE NOCASE);
-- 018 DruckForm variable replacement (GetVarErsatzDB); 003 statistics incidents.
CREATE TABLE VarErsatz (ID INT PRIMARY KEY, Variable TEXT COLLATE NOCASE, Ersatz TEXT);
CREATE TABLE Vorkommnisse (ID INT PRIMARY KEY, Nr INT, Text TEXT);
-- 018 clsStatistikDaten ("SELECT * FROM Statistik"), clsProgDaten.StatistikText.
CREATE TABLE Statistik (ID INT PRIMARY KEY, StatistikText TEXT);

-- Statistics indicators (018 Allgemein.6 CreateSQLFilter, 003 clsDruckStatistikNeu).
CREATE TABLE Statistik2013 (ID INT PRIMARY KEY, Nr TEXT, Titel TEXT, Tooltip TEXT, Laender TEXT, Reihenfolge INT,
  [Key] INT, AlsEingang BIT NOT NULL DEFAULT 0, GV12Key INT);
CREATE TABLE Statistik2025 (ID INT PRIMARY KEY, Nr TEXT, Titel TEXT, Tooltip TEXT, DRI BIT NOT NULL DEFAULT 0,
  Reihenfolge INT, [Key] INT, AlsEingang BIT NOT NULL DEFAULT 0, GV12Key INT);

-- The questions of the asset declaration of legal persons (002 clsVvzBearbeiten / clsVvzJuristisch).
CREATE TABLE VvzJuristisch (ID INT PRIMARY KEY, Sortierung INT, Nummer TEXT, Caption TEXT, Frage MEMO,
  Detail MEMO, Ankreuzfrage TEXT, Mindesthoehe INT);

-- Masks: the databases that 018 DBs, 014 Kassenbuch, 011 clsTerminKalender create, and the input masks of 003 and 010.
INSERT INTO Masken (ID, Name, IO) VALUES (1, 'AdrNeu', 'Adressen,84
0,1,5,6,36,"Nummer@@7NUMMER"
0,2,5,40,0,"Name1@@7NAME1"
0,3,5,40,0,"Name2@@7NAME2"
0,4,5,40,0,"Strasse@@7STRASSE"
0,5,5,40,0,"PLZOrt@@7PLZORT"
0,6,5,2,36,"Wegegeldzone@@7WEGEGELDZONE"
0,7,5,20,0,"Telefon@@7TELEFON"
0,8,5,20,0,"Telefon1@@7TELEFON1"
0,9,5,20,0,"Telefon2@@7TELEFON2"
0,10,5,20,0,"Fax@@7FAX"
0,11,5,20,0,"Mobil@@7MOBIL"
0,12,5,60,0,"eMail@@7EMAIL"
0,13,5,60,0,"OSCI@@7OSCI"
0,14,5,60,0,"Internet@@7INTERNET"
0,15,5,30,0,"Bank@@7BANK"
0,16,5,34,0,"IBAN@@7IBAN"
0,17,5,11,0,"BIC@@7BIC"
0,18,5,30,0,"Bank1@@7BANK1"
0,19,5,34,0,"IBAN1@@7IBAN1"
0,20,5,11,0,"BIC1@@7BIC1"
0,21,5,20,0,"AnredeAdresse@@7ANREDEADRESSE"
0,22,5,40,0,"AnredeBrief@@7ANREDEBRIEF"
0,23,5,8,0,"LetzteDRNr@@7LETZTEDRNR"
0,24,5,2,36,"AdressTyp@@7ADRESSTYP"
0,25,5,2,36,"Kommunikationsweg@@7KOMMUNIKATIONSWEG"
0,26,5,8,7,"Aenderungsdatum@@7AENDERUNGSDATUM"
0,27,5,78,22,"Vermerk@@7VERMERK"
0,28,5,6,36,"Count@@7COUNT"
0,29,5,8,253,"ID@@7ID"
0,30,5,8,7,"EingestelltAm@@7EINGESTELLTAM"
0,31,5,1,0,"PKonto@@7PKONTO"
0,32,5,20,0,"Reserve1@@7RESERVE1"
0,33,5,20,0,"Reserve2@@7RESERVE2"
0,34,5,8,7,"Geburtsdatum@@7GEBURTSDATUM"
0,35,5,8,7,"Sterbedatum@@7STERBEDATUM"
0,36,5,2,36,"Familienstand@@7FAMILIENSTAND"
0,37,5,2,36,"Kinder@@7KINDER"
0,38,5,2,36,"Zustellart@@7ZUSTELLART"
0,39,5,2,36,"Kosteneinzug@@7KOSTENEINZUG"
0,40,5,1,0,"RTZLastschrift@@7RTZLASTSCHRIFT"
0,41,5,1,0,"AuslagenLastschrift@@7AUSLAGENLASTSCHRIFT"
2,42,5,10,37,"MaxBetragLastschrift@@7MAXBETRAGLASTSCHRIFT"
0,43,5,40,0,"FreieEingabe1@@7FREIEEINGABE1"
0,44,5,40,0,"FreieEingabe2@@7FREIEEINGABE2"
0,45,5,40,0,"FreieEingabe3@@7FREIEEINGABE3"
0,46,5,40,0,"FreieEingabe4@@7FREIEEINGABE4"
0,47,5,40,0,"FreieEingabe5@@7FREIEEINGABE5"
0,48,5,78,22,"MemoAuskunftsersuchen@@7MEMOAUSKUNFTSERSUCHEN"
0,49,5,78,22,"MemoAngaben840@@7MEMOANGABEN840"
0,50,5,40,0,"Geburtsort@@7GEBURTSORT"
0,51,5,1,36,"Geschlecht@@7GESCHLECHT"
0,52,5,40,0,"Geburtsname@@7GEBURTSNAME"
0,53,5,40,0,"Vorname@@7VORNAME"
0,54,5,40,0,"Nachname@@7NACHNAME"
0,55,5,20,0,"HandelsregisterNr@@7HANDELSREGISTERNR"
0,56,5,20,0,"Verfahrensnummer@@7VERFAHRENSNUMMER"
0,57,5,8,7,"DatumEintragungZenVG@@7DATUMEINTRAGUNGZENVG"
0,58,5,3,0,"Geburtsstaat@@7GEBURTSSTAAT"
0,59,5,8,7,"Erstlastschrift@@7ERSTLASTSCHRIFT"
0,60,5,4,0,"SequenceTyp@@7SEQUENCETYP"
0,61,5,12,0,"GeoL@@7GEOL"
0,62,5,12,0,"GeoB@@7GEOB"
0,63,5,40,0,"Ortsteil@@7ORTSTEIL"
0,64,5,40,0,"Rufname@@7RUFNAME"
0,65,5,20,0,"Namensvorsatz@@7NAMENSVORSATZ"
0,66,5,20,0,"Titel@@7TITEL"
0,67,5,40,0,"WeitererName@@7WEITERERNAME"
0,68,5,40,0,"Anschriftenzusatz@@7ANSCHRIFTENZUSATZ"
0,69,5,1,0,"JuristischePerson@@7JURISTISCHEPERSON"
0,70,5,40,0,"HandelndUnter@@7HANDELNDUNTER"
0,71,5,3,0,"RegisterArt@@7REGISTERART"
0,72,5,20,0,"XJustizID@@7XJUSTIZID"
0,73,5,3,0,"Rechtsform@@7RECHTSFORM"
0,74,5,40,0,"Sitz@@7SITZ"
0,75,5,40,0,"EAOStrasse@@7EAOSTRASSE"
0,76,5,40,0,"EAOPLZOrt@@7EAOPLZORT"
0,77,5,1,0,"DatenPerEMA@@7DATENPEREMA"
0,78,5,1,0,"AnspruchVP@@7ANSPRUCHVP"
0,79,5,78,86,"Properties@@7PROPERTIES"
0,80,5,1,0,"Auskunftssperre@@7AUSKUNFTSSPERRE"
0,81,5,12,0,"Rentenversicherungsnr@@7RENTENVERSICHERUNGSNR"
0,82,5,1,0,"ValidAdress@@7VALIDADRESS"
0,83,5,8,255,"EV@@7EV"
0,84,5,8,255,"Insolvenz@@7INSOLVENZ"
1,999999,3
2,3,4
5,2,0
1,0,0');
-- The chains of the address database: the EV and insolvency entries that 010 clsSearchEVInso reads.
INSERT INTO Ketten (ID, MaskenID, Name, IO) VALUES (1, 1, 'KetteCtl.083', 'EV,4
0,1,5,2,0,"Typ@@7TYP"
0,2,5,8,7,"Datum@@7DATUM"
0,3,5,30,0,"Aktenzeichen@@7AKTENZEICHEN"
0,4,5,40,0,"Amtsgericht@@7AMTSGERICHT"
1,999,0');
INSERT INTO Ketten (ID, MaskenID, Name, IO) VALUES (2, 1, 'KetteCtl.084', 'Insolvenz,3
0,1,5,8,7,"Datum@@7DATUM"
0,2,5,30,0,"Aktenzeichen@@7AKTENZEICHEN"
0,3,5,40,0,"Amtsgericht@@7AMTSGERICHT"
1,999,0');
INSERT INTO Masken (ID, Name, IO) VALUES (2, 'Abschluesse', 'Abschluesse,25
0,1,5,6,0,"JahrMonat@@7JAHRMONAT"
0,2,5,4,36,"LfdNr@@7LFDNR"
2,3,5,12,37,"Eingezahlt@@7EINGEZAHLT"
2,4,5,12,37,"Gebuehren@@7GEBUEHREN"
2,5,5,12,37,"Kleinbetraege@@7KLEINBETRAEGE"
2,6,5,12,37,"DokuPauschale@@7DOKUPAUSCHALE"
2,7,5,12,37,"Wegegeld@@7WEGEGELD"
2,8,5,12,37,"Reisekosten@@7REISEKOSTEN"
2,9,5,12,37,"KV713@@7KV713"
2,10,5,12,37,"KV701_710@@7KV701_710"
2,11,5,12,37,"Ausgezahlt@@7AUSGEZAHLT"
2,12,5,12,37,"PKHWegegeld@@7PKHWEGEGELD"
2,13,5,12,37,"PKHAuslagen@@7PKHAUSLAGEN"
2,14,5,12,37,"Verguetung@@7VERGUETUNG"
2,15,5,12,37,"Abgeliefert@@7ABGELIEFERT"
2,16,5,12,37,"SummeGebDoku@@7SUMMEGEBDOKU"
2,17,5,12,37,"SummeVorab@@7SUMMEVORAB"
2,18,5,12,37,"JahresSummeGebDoku@@7JAHRESSUMMEGEBDOKU"
2,19,5,12,37,"AbzuliefernderRestbetrag@@7ABZULIEFERNDERRESTBETRAG"
2,20,5,12,37,"ZusaetzlicheVerguetung@@7ZUSAETZLICHEVERGUETUNG"
2,21,5,12,37,"Auslagen10B@@7AUSLAGEN10B"
2,22,5,12,37,"Entnahmen10B@@7ENTNAHMEN10B"
2,23,5,12,37,"KontoFuehrungsgebuehr@@7KONTOFUEHRUNGSGEBUEHR"
0,24,5,20,0,"Reserve1@@7RESERVE1"
0,25,5,8,253,"ID@@7ID"
1,999999,1
1,0,0');
INSERT INTO Masken (ID, Name, IO) VALUES (3, 'Vorsteuer', 'Vorsteuer,7
0,1,5,8,0,"JahrMonatTag@@7JAHRMONATTAG"
0,2,5,12,0,"GeschaeftsNr@@7GESCHAEFTSNR"
0,3,5,20,0,"RechungsNr@@7RECHUNGSNR"
0,4,5,8,7,"Datum@@7DATUM"
2,5,5,12,37,"BetragVorsteuerAbzug@@7BETRAGVORSTEUERABZUG"
2,6,5,12,37,"NRWBruttobetragEingangsleistung@@7NRWBRUTTOBETRAGEINGANGSLEISTUNG"
2,7,5,5,37,"NRWSteuerSatz@@7NRWSTEUERSATZ"
1,999999,1
1,0,0');
INSERT INTO Masken (ID, Name, IO) VALUES (4, 'Umsatzsteuer', 'Umsatzsteuer,20
0,1,5,8,0,"JahrMonatTag@@7JAHRMONATTAG"
0,2,5,20,0,"RechungsNr@@7RECHUNGSNR"
2,3,5,12,37,"NettoUmsatz@@7NETTOUMSATZ"
2,4,5,12,37,"UmsatzSteuer@@7UMSATZSTEUER"
0,5,5,3,0,"LandEmpf@@7LANDEMPF"
0,6,5,20,0,"UstIDEmpf@@7USTIDEMPF"
0,7,5,20,0,"ReNrNeu@@7RENRNEU"
2,8,5,12,37,"NettoUmsatzNeu@@7NETTOUMSATZNEU"
2,9,5,12,37,"UmsatzsteuerNeu@@7UMSATZSTEUERNEU"
2,10,5,12,37,"DiffNettoUmsatz@@7DIFFNETTOUMSATZ"
0,11,5,8,0,"MeldezeitraumNeu@@7MELDEZEITRAUMNEU"
0,12,5,40,0,"Grund@@7GRUND"
2,13,5,12,37,"NRWSumme_Sp_2_3@@7NRWSUMME_SP_2_3"
2,14,5,12,37,"NRWSumme_Sp_7_8@@7NRWSUMME_SP_7_8"
2,15,5,12,37,"NRWDiff_Sp_13_12@@7NRWDIFF_SP_13_12"
0,16,5,1,0,"NDSMeldung@@7NDSMELDUNG"
2,17,5,12,37,"NDSUstPflEntgelt@@7NDSUSTPFLENTGELT"
2,18,5,12,37,"NDSUmsatzsteuer@@7NDSUMSATZSTEUER"
0,19,5,20,0,"Reserve@@7RESERVE"
0,20,5,8,253,"ID@@7ID"
1,999999,1
1,0,0');
INSERT INTO Masken (ID, Name, IO) VALUES (5, 'Texte', 'Texte,16
0,1,5,8,0,"Kuerzel@@7KUERZEL"
0,2,5,40,0,"Bezeichnung@@7BEZEICHNUNG"
0,3,5,78,22,"Text@@7TEXT"
0,4,5,40,0,"KostenNeu@@7KOSTENNEU"
0,5,5,20,0,"KostenKuerzel@@7KOSTENKUERZEL"
0,6,5,2,36,"Drucke@@7DRUCKE"
0,7,5,2,36,"Empfaenger@@7EMPFAENGER"
0,8,5,1,0,"Unterschrift@@7UNTERSCHRIFT"
0,9,5,8,253,"ID@@7ID"
0,10,5,2,36,"Stapel@@7STAPEL"
0,11,5,1,0,"Termin@@7TERMIN"
0,12,5,1,0,"Nachfrage@@7NACHFRAGE"
0,13,5,10,0,"Zeitraum@@7ZEITRAUM"
0,14,5,1,0,"Zustellung@@7ZUSTELLUNG"
0,15,5,1,0,"MitVorblatt@@7MITVORBLATT"
0,16,5,20,0,"Reserve@@7RESERVE"
1,999999,1
1,0,0');
INSERT INTO Masken (ID, Name, IO) VALUES (6, 'Kombi', 'Kombi,1
0,1,5,40,0,"Name@@7NAME"
1,99999,1
1,0,0');
INSERT INTO Masken (ID, Name, IO) VALUES (7, 'Konfiguration', 'Konfiguration,23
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
INSERT INTO Masken (ID, Name, IO) VALUES (8, 'Kalender', 'Kalender,13
0,1,5,8,253,"ID@@7ID"
0,2,5,8,0,"Termin      @@7TERMIN"
0,3,5,10,1,"&Tag         @@7TAG"
2,4,5,5,39,"&Uhrzeit     @@7UHRZEIT"
2,5,5,5,39,"&Dauer       @@7DAUER"
0,6,5,40,1,"&Anlass      @@7TEXT"
0,7,5,78,22,"&Bemerkung   @@7MEMO"
0,8,5,8,7,"T&ermin ab Datum (TTMMJJJJ) @@7ABDATUM"
0,9,5,8,7,"b&is @@7BISDATUM"
0,10,5,5,1,"&Wer (A-Z,?) @@7WER"
0,11,5,2,1,"&Kennzeichen @@7KZ"
0,12,5,8,0,"&DR-Nr.      @@7DRNR"
0,13,5,2,36,"Typ@@7TYP"
1,999999999,1
12,0,0');
INSERT INTO Masken (ID, Name, IO) VALUES (9, 'KB2', 'KB2,21
0,1,5,6,36,"Nummer@@7NUMMER"
0,2,5,8,7,"Datum@@7DATUM"
0,3,5,8,0,"DRNr@@7DRNR"
2,4,5,12,37,"Eingezahlt@@7EINGEZAHLT"
2,5,5,12,37,"Gebuehren@@7GEBUEHREN"
2,6,5,12,37,"Kleinbetraege@@7KLEINBETRAEGE"
2,7,5,12,37,"DokuPauschale@@7DOKUPAUSCHALE"
2,8,5,12,37,"Wegegeld@@7WEGEGELD"
2,9,5,12,37,"Reisekosten@@7REISEKOSTEN"
2,10,5,12,37,"AuslagenPauschale@@7AUSLAGENPAUSCHALE"
2,11,5,12,37,"AuslagenSp10A@@7AUSLAGENSP10A"
2,12,5,12,37,"Auszuzahlen@@7AUSZUZAHLEN"
2,13,5,12,37,"PKHWegegeld@@7PKHWEGEGELD"
2,14,5,12,37,"PKHAuslagen@@7PKHAUSLAGEN"
2,15,5,12,37,"PKHDokuPauschale@@7PKHDOKUPAUSCHALE"
0,16,5,78,0,"Vermerke@@7VERMERKE"
0,17,5,20,0,"Merkmale@@7MERKMALE"
2,18,5,12,37,"AuslagenSp10B@@7AUSLAGENSP10B"
2,19,5,12,37,"EntnahmeSp10B@@7ENTNAHMESP10B"
0,20,5,20,0,"Reserve1@@7RESERVE1"
0,21,5,20,0,"Reserve2@@7RESERVE2"
1,32760,0');
INSERT INTO Masken (ID, Name, IO) VALUES (10, 'RechnenKV713', 'RechnenKV713,13
2,1,5,10,37,"Gebühr 1@@7GEBUEHR1"
2,2,5,10,37,"Auslagenpauschale 1@@7AUSLAGEN1"
2,3,5,10,37,"Gebühr 2@@7GEBUEHR2"
2,4,5,10,37,"Auslagenpauschale 2@@7AUSLAGEN2"
2,5,5,10,37,"Gebühr 3@@7GEBUEHR3"
2,6,5,10,37,"Auslagenpauschale 3@@7AUSLAGEN3"
2,7,5,10,37,"Gebühr 4@@7GEBUEHR4"
2,8,5,10,37,"Auslagenpauschale 4@@7AUSLAGEN4"
2,9,5,10,37,"Gebühr 5@@7GEBUEHR5"
2,10,5,10,37,"Auslagenpauschale 5@@7AUSLAGEN5"
2,11,5,10,37,"Summe Gebühren@@7SUMMEGEBUEHREN"
2,12,5,10,37,"Auslagenpauschale@@7AUSLAGENPAUSCHALE"
2,13,5,10,37,"90 %@@7PROZENT90"
1,1,0');
INSERT INTO Masken (ID, Name, IO) VALUES (11, 'RechnenTeilSichLeist', 'RechnenTeilSichLeist,4
2,1,5,10,37,"Sicherheitsleistung@@7SICHERHEIT"
2,2,5,10,37,"Forderung@@7FORDERUNG"
2,3,5,10,37,"Vollstreckter Teilbetrag@@7TEILBETRAG"
2,4,5,10,37,"Teilsicherheit@@7TEILSICHERHEIT"
1,1,0');
INSERT INTO Masken (ID, Name, IO) VALUES (12, 'Gerichts-AZ', 'Gerichts-AZ,2
0,1,5,40,0,"Gericht@@7GERICHT"
0,2,5,30,0,"Aktenzeichen@@7AKTENZEICHEN"
1,1,0');
INSERT INTO Masken (ID, Name, IO) VALUES (13, 'UeberweisungNeu', 'UeberweisungNeu,12
0,1,5,8,0,"DR-II-NR@@7DRIINR"
0,2,5,40,0,"Name1@@7NAME1"
0,3,5,40,0,"Name2@@7NAME2"
0,4,5,40,0,"Straße@@7STRASSE"
0,5,5,40,0,"PLZ/Ort@@7PLZORT"
0,6,5,40,0,"AZ@@7AZ"
0,7,5,40,0,"IBAN@@7IBAN"
0,8,5,40,0,"Bank@@7BANK"
0,9,5,40,0,"BIC@@7BIC"
2,10,5,12,37,"KB-II-Nr@@7KBIINR"
2,11,5,12,37,"Betrag@@7BETRAG"
0,12,5,40,0,"Vermerke@@7VERMERKE"
1,1,0');
INSERT INTO Masken (ID, Name, IO) VALUES (14, 'Lastschriftneu', 'Lastschriftneu,21
0,1,5,40,0,"Reg@@7REG"
0,2,5,8,0,"DR-NR@@7DRNR"
0,3,5,40,0,"Name1@@7NAME1"
0,4,5,40,0,"Name2@@7NAME2"
0,5,5,40,0,"Straße@@7STRASSE"
0,6,5,40,0,"PLZ/Ort@@7PLZORT"
0,7,5,40,0,"AZ@@7AZ"
0,8,5,40,0,"IBAN@@7IBAN"
0,9,5,40,0,"Bank@@7BANK"
0,10,5,40,0,"BIC@@7BIC"
2,11,5,12,37,"Gebühren@@7GEBÜHREN"
2,12,5,12,37,"Kleinbeträge@@7KLEINBETRÄGE"
2,13,5,12,37,"Dok.Pausch.@@7DOKPAUSCH"
2,14,5,12,37,"W.geld KV711@@7WGELDKV711"
2,15,5,12,37,"W.geld KV712@@7WGELDKV712"
2,16,5,12,37,"Ausl.-Pausch.@@7AUSLPAUSCH"
2,17,5,12,37,"Ausl. 10A@@7AUSL10A"
0,18,5,40,0,"Rubrum@@7RUBRUM"
0,19,5,8,7,"Datum Einzugserm.@@7DATUMEINZUGSERM"
0,20,5,40,0,"Sequencetyp@@7SEQUENCETYP"
2,21,5,12,37,"Ausl. 10B@@7AUSL10B"
1,1,0');
INSERT INTO Masken (ID, Name, IO) VALUES (15, 'Nachnahme', 'Nachnahme,15
0,1,5,40,0,"Reg@@7REG"
0,2,5,8,0,"DR-NR@@7DRNR"
0,3,5,40,0,"Name1@@7NAME1"
0,4,5,40,0,"Name2@@7NAME2"
0,5,5,40,0,"Straße@@7STRASSE"
0,6,5,40,0,"PLZ/Ort@@7PLZORT"
0,7,5,40,0,"AZ@@7AZ"
2,8,5,12,37,"Gebühren@@7GEBÜHREN"
2,9,5,12,37,"Kleinbtr.@@7KLEINBTR"
2,10,5,12,37,"Dok.Pausch@@7DOKPAUSCH"
2,11,5,12,37,"W.geld KV711@@7WGELDKV711"
2,12,5,12,37,"W.geld KV712@@7WGELDKV712"
2,13,5,12,37,"Ausl.-Pausch.@@7AUSLPAUSCH"
2,14,5,12,37,"Sonst. Ausl.@@7SONSTAUSL"
0,15,5,40,0,"Rubrum@@7RUBRUM"
1,1,0');
INSERT INTO Masken (ID, Name, IO) VALUES (16, 'Zahlschein', 'Zahlschein,15
0,1,5,40,0,"Reg@@7REG"
0,2,5,8,0,"DR-NR@@7DRNR"
0,3,5,40,0,"Name1@@7NAME1"
0,4,5,40,0,"Name2@@7NAME2"
0,5,5,40,0,"Straße@@7STRASSE"
0,6,5,40,0,"PLZ/Ort@@7PLZORT"
0,7,5,40,0,"AZ@@7AZ"
2,8,5,12,37,"Gebühren@@7GEBÜHREN"
2,9,5,12,37,"Kleinbtr.@@7KLEINBTR"
2,10,5,12,37,"Dok.Pausch@@7DOKPAUSCH"
2,11,5,12,37,"W.geld KV711@@7WGELDKV711"
2,12,5,12,37,"W.geld KV712@@7WGELDKV712"
2,13,5,12,37,"Ausl.-Pausch.@@7AUSLPAUSCH"
2,14,5,12,37,"Sonst. Ausl.@@7SONSTAUSL"
0,15,5,40,0,"Rubrum@@7RUBRUM"
1,1,0');
INSERT INTO Masken (ID, Name, IO) VALUES (17, 'Botenliste', 'Botenliste,15
0,1,5,40,0,"Reg@@7REG"
0,2,5,8,0,"DR-NR@@7DRNR"
0,3,5,40,0,"Name1@@7NAME1"
0,4,5,40,0,"Name2@@7NAME2"
0,5,5,40,0,"Straße@@7STRASSE"
0,6,5,40,0,"PLZ/Ort@@7PLZORT"
0,7,5,40,0,"AZ@@7AZ"
2,8,5,12,37,"Gebühren@@7GEBÜHREN"
2,9,5,12,37,"Kleinbtr.@@7KLEINBTR"
2,10,5,12,37,"Dok.Pausch@@7DOKPAUSCH"
2,11,5,12,37,"W.geld KV711@@7WGELDKV711"
2,12,5,12,37,"W.geld KV712@@7WGELDKV712"
2,13,5,12,37,"Ausl.-Pausch.@@7AUSLPAUSCH"
2,14,5,12,37,"Sonst. Ausl.@@7SONSTAUSL"
0,15,5,40,0,"Rubrum@@7RUBRUM"
1,1,0');
INSERT INTO Masken (ID, Name, IO) VALUES (18, 'Scheck', 'Scheck,18
0,1,5,40,0,"Reg@@7REG"
0,2,5,8,0,"DR-NR@@7DRNR"
0,3,5,40,0,"Name1@@7NAME1"
0,4,5,40,0,"Name2@@7NAME2"
0,5,5,40,0,"Straße@@7STRASSE"
0,6,5,40,0,"PLZ/Ort@@7PLZORT"
0,7,5,40,0,"AZ@@7AZ"
2,8,5,12,37,"Gebühren@@7GEBÜHREN"
2,9,5,12,37,"Kleinbeträge@@7KLEINBETRÄGE"
2,10,5,12,37,"Dok.Pausch.@@7DOKPAUSCH"
2,11,5,12,37,"W.geld KV711@@7WGELDKV711"
2,12,5,12,37,"W.geld KV712@@7WGELDKV712"
2,13,5,12,37,"Ausl.-Pausch.@@7AUSLPAUSCH"
2,14,5,12,37,"Sonst. Ausl.@@7SONSTAUSL"
0,15,5,40,0,"Scheck-Nr.@@7SCHECKNR"
0,16,5,40,0,"IBAN@@7IBAN"
0,17,5,40,0,"Bank@@7BANK"
0,18,5,40,0,"BIC@@7BIC"
1,1,0');
INSERT INTO Masken (ID, Name, IO) VALUES (19, 'Offene Posten Neu', 'Offene Posten Neu,17
0,1,5,8,0,"DR-Nr.@@7DRNR"
0,2,5,8,7,"Datum@@7DATUM"
2,3,5,12,37,"Summe@@7SUMME"
2,4,5,12,37,"Gebühren@@7GEBÜHREN"
2,5,5,12,37,"Dok.Pausch.@@7DOKPAUSCH"
2,6,5,12,37,"Wegegeld@@7WEGEGELD"
2,7,5,12,37,"Reisekosten@@7REISEKOSTEN"
2,8,5,12,37,"Ausl.-Pausch.@@7AUSLPAUSCH"
2,9,5,12,37,"Ausl. SP10A@@7AUSLSP10A"
2,10,5,12,37,"Wegegeld PKH@@7WEGEGELDPKH"
2,11,5,12,37,"PKH-Ausl.@@7PKHAUSL"
0,12,5,40,0,"Vermerke@@7VERMERKE"
0,13,5,40,0,"Kosteneinzug@@7KOSTENEINZUG"
0,14,5,8,7,"Datum Mahnung@@7DATUMMAHNUNG"
0,15,5,8,7,"Datum Wiedervorl. GV9@@7DATUMWIEDERVORLGV9"
0,16,5,8,7,"Datum Druck GV9@@7DATUMDRUCKGV9"
2,17,5,12,37,"Ausl. SP 10B@@7AUSLSP10B"
1,1,0');
INSERT INTO Masken (ID, Name, IO) VALUES (20, 'AbrEditBayern', 'AbrEditBayern,7
2,1,5,12,37,"Steuer@@7STEUER"
2,2,5,12,37,"Zw.-Summe A@@7ZWSUMMEA"
2,3,5,12,37,"Überwiesen@@7ÜBERWIESEN"
2,4,5,12,37,"Kleinbeträge@@7KLEINBETRÄGE"
2,5,5,12,37,"PKH Wegegeld@@7PKHWEGEGELD"
2,6,5,12,37,"PKH Auslagen@@7PKHAUSLAGEN"
2,7,5,12,37,"Fehlbetr. beantragt@@7FEHLBETRBEANTRAGT"
1,1,0');
INSERT INTO Masken (ID, Name, IO) VALUES (21, 'Kassensturz neu', 'Kassensturz neu,31
2,1,5,12,37,"Bargeld@@7BARGELD"
2,2,5,12,37,"Vorablieferungen@@7VORABLIEFERUNGEN"
2,3,5,12,37,"Guthaben Konto 1@@7GUTHABENKONTO1"
2,4,5,12,37,"Guthaben Konto 2@@7GUTHABENKONTO2"
2,5,5,12,37,"Nicht gutgeschriebene Einzahlungen@@7NICHTGUTGESCHRIEBENEEINZAHLUNGEN"
2,6,5,12,37,"Kassen-Istbestand@@7KASSENISTBESTAND"
2,7,5,12,37,"Eingezahlt KB I@@7EINGEZAHLTKBI"
2,8,5,12,37,"Verwendet KB I@@7VERWENDETKBI"
2,9,5,12,37,"Daher nicht verwendet@@7DAHERNICHTVERWENDET"
2,10,5,12,37,"Nicht abgeliefert Spalte 5@@7NICHTABGELIEFERTSPALTE5"
2,11,5,12,37,"Nicht abgeliefert Spalte 6@@7NICHTABGELIEFERTSPALTE6"
2,12,5,12,37,"Nicht abgeliefert Spalte 7@@7NICHTABGELIEFERTSPALTE7"
2,13,5,12,37,"Nicht übertragen DR I 5a-b@@7NICHTÜBERTRAGENDRI5AB"
2,14,5,12,37,"Nicht übertragen DR I 5c-g@@7NICHTÜBERTRAGENDRI5CG"
2,15,5,12,37,"Sonstige nicht verbuchte Beträge@@7SONSTIGENICHTVERBUCHTEBETRÄGE"
2,16,5,12,37,"Nicht durchgeführte Überweisungen@@7NICHTDURCHGEFÜHRTEÜBERWEISUNGEN"
2,17,5,12,37,"Nicht abgebuchte Überweisungen@@7NICHTABGEBUCHTEÜBERWEISUNGEN"
2,18,5,12,37,"Auslagen KV 711/712@@7AUSLAGENKV711712"
2,19,5,12,37,"Auslagen KV 713@@7AUSLAGENKV713"
2,20,5,12,37,"Auslagen 10A@@7AUSLAGEN10A"
2,21,5,12,37,"Beträge Dokumentenpauschale (alt)@@7BETRÄGEDOKUMENTENPAUSCHALEALT"
2,22,5,12,37,"Summe Auslagen@@7SUMMEAUSLAGEN"
2,23,5,12,37,"Kassen-Sollbestand@@7KASSENSOLLBESTAND"
2,24,5,12,37,"Bereits entnommen@@7BEREITSENTNOMMEN"
2,25,5,12,37,"Saldo@@7SALDO"
2,26,5,12,37,"Noch zu entnehmen@@7NOCHZUENTNEHMEN"
2,27,5,12,37,"Einbehaltene Beträge BKEntSchVO@@7EINBEHALTENEBETRÄGEBKENTSCHVO"
2,28,5,12,37,"Freie Eingabe A@@7FREIEEINGABEA"
2,29,5,12,37,"Freie Eingabe B@@7FREIEEINGABEB"
2,30,5,12,37,"Freie Eingabe C@@7FREIEEINGABEC"
0,31,5,1,0,"Mit Überweisungen@@7MITUEBERWEISUNGEN"
1,1,0');
INSERT INTO Masken (ID, Name, IO) VALUES (22, 'Kassensturz HS', 'Kassensturz HS,45
2,1,5,12,37,"Bargeld@@7BARGELD"
2,2,5,12,37,"Vorablieferungen@@7VORABLIEFERUNGEN"
2,3,5,12,37,"Guthaben Konto 1@@7GUTHABENKONTO1"
2,4,5,12,37,"Guthaben Konto 2@@7GUTHABENKONTO2"
2,5,5,12,37,"Nicht gutgeschriebene Einzahlungen@@7NICHTGUTGESCHRIEBENEEINZAHLUNGEN"
2,6,5,12,37,"Scheckbeträge@@7SCHECKBETRÄGE"
2,7,5,12,37,"Auszahlung 10B/11@@7AUSZAHLUNG10B11"
2,8,5,12,37,"Kassen-Istbestand@@7KASSENISTBESTAND"
2,9,5,12,37,"Nicht verwendet KB I@@7NICHTVERWENDETKBI"
2,10,5,12,37,"Nicht abgeliefert Spalte 5@@7NICHTABGELIEFERTSPALTE5"
2,11,5,12,37,"Nicht abgeliefert Spalte 6@@7NICHTABGELIEFERTSPALTE6"
2,12,5,12,37,"Sonstige nicht verbuchte Beträge@@7SONSTIGENICHTVERBUCHTEBETRÄGE"
2,13,5,12,37,"Nicht ausgezahlt 10B@@7NICHTAUSGEZAHLT10B"
2,14,5,12,37,"Nicht ausgezahlt 11@@7NICHTAUSGEZAHLT11"
2,15,5,12,37,"Summe nicht abgebuchte Überweisungen@@7SUMMENICHTABGEBUCHTEÜBERWEISUNGEN"
2,16,5,12,37,"Dokumentenpauschale@@7DOKUMENTENPAUSCHALE"
2,17,5,12,37,"Dokumentenpauschale entnommen@@7DOKUMENTENPAUSCHALEENTNOMMEN"
2,18,5,12,37,"Kassen-Sollbestand@@7KASSENSOLLBESTAND"
2,19,5,12,37,"Saldo@@7SALDO"
0,20,5,1,0,"Mit Überweisungen@@7MITUEBERWEISUNGEN"
0,21,5,12,0,"Reserve@@7RESERVE"
2,22,5,12,37,"Abrechnung Gebühren@@7ABRECHNUNGGEBÜHREN"
2,23,5,12,37,"Abrechnung Dokumentenpauschale@@7ABRECHNUNGDOKUMENTENPAUSCHALE"
2,24,5,12,37,"Abrechnung Wegegeld@@7ABRECHNUNGWEGEGELD"
2,25,5,12,37,"Abrechnung Reisekosten@@7ABRECHNUNGREISEKOSTEN"
2,26,5,12,37,"Abrechnung Auslagenpauschale@@7ABRECHNUNGAUSLAGENPAUSCHALE"
2,27,5,12,37,"Abrechnung Auslagen 10A@@7ABRECHNUNGAUSLAGEN10A"
2,28,5,12,37,"Abrechnung Spalte 12@@7ABRECHNUNGSPALTE12"
2,29,5,12,37,"Abrechnung Spalte 13@@7ABRECHNUNGSPALTE13"
2,30,5,12,37,"Abrechnung Getätigte Entnahmen@@7ABRECHNUNGGETÄTIGTEENTNAHMEN"
2,31,5,12,37,"Abrechnung Kontoführung@@7ABRECHNUNGKONTOFÜHRUNG"
2,32,5,12,37,"Abrechnung Summe entnehmbar@@7ABRECHNUNGSUMMEENTNEHMBAR"
2,33,5,12,37,"Abrechnung Überschuss@@7ABRECHNUNGÜBERSCHUSS"
2,34,5,12,37,"Abrechnung Abzüglich Summe entnehmbar@@7ABRECHNUNGABZÜGLICHSUMMEENTNEHMBAR"
2,35,5,12,37,"Abrechnung Ergebnis@@7ABRECHNUNGERGEBNIS"
2,36,5,12,37,"Monatsabrechnung Wegegelder@@7MONATSABRECHNUNGWEGEGELDER"
2,37,5,12,37,"Monatsabrechnung Reisekosten@@7MONATSABRECHNUNGREISEKOSTEN"
2,38,5,12,37,"Monatsabrechnung Auslagenpauschale@@7MONATSABRECHNUNGAUSLAGENPAUSCHALE"
2,39,5,12,37,"Monatsabrechnung Auslagen 10A@@7MONATSABRECHNUNGAUSLAGEN10A"
2,40,5,12,37,"Monatsabrechnung Getätigte Entnahmen@@7MONATSABRECHNUNGGETÄTIGTEENTNAHMEN"
2,41,5,12,37,"Monatsabrechnung Kontoführung@@7MONATSABRECHNUNGKONTOFÜHRUNG"
2,42,5,12,37,"Monatsabrechnung Summe entnehmbar@@7MONATSABRECHNUNGSUMMEENTNEHMBAR"
2,43,5,12,37,"Monatsabrechnung Überschuss@@7MONATSABRECHNUNGÜBERSCHUSS"
2,44,5,12,37,"Monatsabrechnung Abzüglich Summe entnehmbar@@7MONATSABRECHNUNGABZÜGLICHSUMMEENTNEHMBAR"
2,45,5,12,37,"Monatsabrechnung Ergebnis@@7MONATSABRECHNUNGERGEBNIS"
1,1,0');
-- 018 98001 Anwenderstamm: the mask of the user master AWStammNeu (clsAnwender; field n is line n of the file, as its properties read and write them)
INSERT INTO Masken (ID, Name, IO) VALUES (1801, 'AWStammNeu', 'AWStammNeu,77
0,1,5,40,0,"Name@@3Anwender@7NAME"
0,2,5,40,0,"Name kurz@@7NAMEKURZ"
0,3,5,40,0,"Dienstbezeichnung@@7DIENSTBEZEICHNUNG"
0,4,5,40,0,"Dienstbezeichnung kurz@@7DIENSTBEZEICHNUNGKURZ"
0,5,5,40,0,"Straße@@7STRASSE"
0,6,5,40,0,"PLZ/Ort@@7PLZORT"
0,7,5,40,0,"Telefon@@7TELEFON"
0,8,5,40,0,"Fax@@7FAX"
0,9,5,40,0,"Mobil@@7MOBIL"
0,10,5,40,0,"E-Mail@@7EMAIL"
0,11,5,40,0,"Internet@@7INTERNET"
0,12,5,40,0,"Konto 1@@7KONTO1"
0,13,5,40,0,"Bank 1@@7BANK1"
0,14,5,8,0,"BLZ 1@@7BLZ1"
0,15,5,34,0,"IBAN 1@@7IBAN1"
0,16,5,11,0,"BIC 1@@7BIC1"
0,17,5,40,0,"Konto 2@@7KONTO2"
0,18,5,40,0,"Bank 2@@7BANK2"
0,19,5,8,0,"BLZ 2@@7BLZ2"
0,20,5,34,0,"IBAN 2@@7IBAN2"
0,21,5,11,0,"BIC 2@@7BIC2"
0,22,5,40,0,"Kunden-Nr. Post@@7KUNDENNRPOST"
0,23,5,40,0,"Gläubiger-ID@@7GLÄUBIGERID"
0,24,5,40,0,"Reserve 1@@7RESERVE1"
0,25,5,40,0,"Reserve 2@@7RESERVE2"
0,26,5,40,0,"Sprechstunde Zeile 1@@7SPRECHSTUNDEZEILE1"
0,27,5,40,0,"Sprechstunde Zeile 2@@7SPRECHSTUNDEZEILE2"
0,28,5,40,0,"Sprechstunde Straße@@7SPRECHSTUNDESTRASSE"
0,29,5,40,0,"Sprechstunde Ort@@7SPRECHSTUNDEORT"
0,30,5,40,0,"Sprechstunde Telefon@@7SPRECHSTUNDETELEFON"
0,31,5,40,0,"Sprechstunde Fax@@7SPRECHSTUNDEFAX"
0,32,5,40,0,"Gericht@@7GERICHT"
0,33,5,40,0,"Block 2 Zeile 1@@7BLOCK2ZEILE1"
0,34,5,40,0,"Block 2 Zeile 2@@7BLOCK2ZEILE2"
0,35,5,40,0,"Block 2 Straße@@7BLOCK2STRASSE"
0,36,5,40,0,"Block 2 Ort@@7BLOCK2ORT"
0,37,5,40,0,"Block 2 Telefon@@7BLOCK2TELEFON"
0,38,5,40,0,"Block 2 Fax@@7BLOCK2FAX"
0,39,5,40,0,"Block 2 Gericht@@7BLOCK2GERICHT"
0,40,5,40,0,"Reserve 3@@7RESERVE3"
0,41,5,40,0,"Reserve 4@@7RESERVE4"
0,42,5,40,0,"Reserve 5@@7RESERVE5"
0,43,5,40,0,"Amtsgericht Name 1@@7AMTSGERICHTNAME1"
0,44,5,40,0,"Amtsgericht Name 2@@7AMTSGERICHTNAME2"
0,45,5,40,0,"Amtsgericht Straße@@7AMTSGERICHTSTRASSE"
0,46,5,40,0,"Amtsgericht PLZ/Ort@@7AMTSGERICHTPLZORT"
0,47,5,40,0,"Amtsgericht Zeit 1@@7AMTSGERICHTZEIT1"
0,48,5,40,0,"Amtsgericht Zeit 2@@7AMTSGERICHTZEIT2"
0,49,5,40,0,"Amtsgericht Telefon@@7AMTSGERICHTTELEFON"
0,50,5,40,0,"Amtsgericht Fax@@7AMTSGERICHTFAX"
0,51,5,40,0,"Amtsgericht E-Mail@@7AMTSGERICHTEMAIL"
0,52,5,40,0,"Sprechstundenblock@@7SPRECHSTUNDENBLOCK"
0,53,5,40,0,"AG XJustiz-ID@@7AGXJUSTIZID"
0,54,5,40,0,"ZenVG XJustiz-ID@@7ZENVGXJUSTIZID"
0,55,5,40,0,"ZenVG SAFE-ID@@7ZENVGSAFEID"
0,56,5,40,0,"Bedarfsträgerkennung@@7BEDARFSTRÄGERKENNUNG"
0,57,5,40,0,"Portal Name@@7PORTALNAME"
0,58,5,40,0,"Portal Passwort@@7PORTALPASSWORT"
0,59,5,40,0,"RG XJustiz-ID@@7RGXJUSTIZID"
0,60,5,40,0,"Justizauktion Name@@7JUSTIZAUKTIONNAME"
0,61,5,40,0,"Justizauktion Passwort@@7JUSTIZAUKTIONPASSWORT"
0,62,5,40,0,"DRV SAFE-ID@@7DRVSAFEID"
0,63,5,40,0,"AG2 XJustiz-ID@@7AG2XJUSTIZID"
0,64,5,40,0,"Längengrad@@7LÄNGENGRAD"
0,65,5,40,0,"Breitengrad@@7BREITENGRAD"
0,66,5,40,0,"Längengrad AG@@7LÄNGENGRADAG"
0,67,5,40,0,"Breitengrad AG@@7BREITENGRADAG"
0,68,5,40,0,"Zertifikat@@7ZERTIFIKAT"
0,69,5,40,0,"Zertifikat Passwort@@7ZERTIFIKATPASSWORT"
0,70,5,40,0,"Organisationseinheit@@7ORGANISATIONSEINHEIT"
0,71,5,40,0,"OE Name 1@@7OENAME1"
0,72,5,40,0,"OE Name 2@@7OENAME2"
0,73,5,40,0,"OE Straße@@7OESTRASSE"
0,74,5,40,0,"OE PLZ/Ort@@7OEPLZORT"
0,75,5,40,0,"Personalnummer GV@@7PERSONALNUMMERGV"
0,76,5,40,0,"Steuernummer@@7STEUERNUMMER"
0,77,5,40,0,"Wirtschafts-ID@@7WIRTSCHAFTSID"
1,1,0');
INSERT INTO Masken (ID, Name, IO) VALUES (23, 'History', 'History,2
0,1,5,2,0,"Typ@@7TYP"
0,2,5,60,0,"Vorgang@@7VORGANG"
1,1,0');
INSERT INTO Masken (ID, Name, IO) VALUES (24, 'Lagerbuch', 'Lagerbuch,9
0,1,5,6,36,"Lfd. Nr.@@7LFDNR"
0,2,5,8,0,"DR-Nr.@@7DRNR"
0,3,5,60,0,"Parteien@@7PARTEIEN"
0,4,5,60,0,"Gegenstände@@7GEGENSTAENDE"
0,5,5,40,0,"Lagerort@@7LAGERORT"
0,6,5,8,7,"Eingelagert am@@7EINGELAGERTAM"
0,7,5,8,7,"Ausgelagert am@@7AUSGELAGERTAM"
0,8,5,40,0,"Erledigung@@7ERLEDIGUNG"
0,9,5,78,0,"Bemerkungen@@7BEMERKUNGEN"
1,99999,2
1,0,0
2,0,0');

-- Print layouts of the jobs; text block 1 prints the layout name where its overlay stands.
INSERT INTO Textbausteine (ID, Beschreibung, Textbaustein) VALUES (1, 'Formularname', '+000+000012001«PRTNAME»');
-- 009 clsGV20: the cover sheet of a register with the counts that it sets as variables.
INSERT INTO Textbausteine (ID, Beschreibung, Textbaustein) VALUES (2, 'Deckblatt DR', '+000+000016001«PRTNAME» «JAHR»
+012+000010000Neueintragungen im Zeitraum: «NEUEINTRAGUNGEN» (letzte DR-Nr.: «LETZTEDRNR»)
+018+000010000abzuziehen: «ANZAHLABZIEHEN» (Übertrag: «UEBERTRAG», innerhalb abgegeben: «ABGABEINNERHALB», Mehrfacherfassungen: «MEHRFACHERFASSUNGEN»)
+024+000010001Ergebnis: «ERGEBNIS»
+030+000010000Isolierte Zustellungen: «ANZAHLZUSTELLUNGEN»
+036+000010000Protestaufträge: «PROTESTAUFTRAEGE»
+042+000010000Unerledigte Aufträge: «UNERLEDIGTE»
+054+000010000Gedruckt am «DRUCKDATUM»');
INSERT INTO Protokoll (ID, ProtokollName, Beschreibung, Gruppe, Zustellung) VALUES (15, 'Briefkopf oben', 'Briefkopf oben', 0, 0);
INSERT INTO Protokoll (ID, ProtokollName, Beschreibung, Gruppe, Zustellung) VALUES (37, 'Antrag auf Erlass eines Haftbefehls', 'Antrag auf Erlass eines Haftbefehls', 0, 0);
INSERT INTO Protokoll (ID, ProtokollName, Beschreibung, Gruppe, Zustellung) VALUES (39, 'Zustellungsurkunde', 'Zustellungsurkunde', 0, 1);
INSERT INTO Protokoll (ID, ProtokollName, Beschreibung, Gruppe, Zustellung) VALUES (45, 'Post-Zustellungsurkunde', 'Post-Zustellungsurkunde', 10, 1);
INSERT INTO Protokoll (ID, ProtokollName, Beschreibung, Gruppe, Zustellung) VALUES (221, 'Belehrung zum Vermögensverzeichnis', 'Belehrung zum Vermögensverzeichnis', 0, 0);
INSERT INTO Protokoll (ID, ProtokollName, Beschreibung, Gruppe, Zustellung) VALUES (226, 'Schlusszusammenstellung', 'Schlusszusammenstellung', 0, 0);
INSERT INTO Protokoll (ID, ProtokollName, Beschreibung, Gruppe, Zustellung) VALUES (229, 'Post-Zustellungsurkunde mit Sendungsnummer', 'Post-Zustellungsurkunde mit Sendungsnummer', 10, 1);
INSERT INTO Protokoll (ID, ProtokollName, Beschreibung, Gruppe, Zustellung) VALUES (246, 'Vorblatt zur Post-ZU', 'Vorblatt zur Post-ZU', 0, 0);
INSERT INTO Protokoll (ID, ProtokollName, Beschreibung, Gruppe, Zustellung) VALUES (247, 'Postübergabeurkunde', 'Postübergabeurkunde', 0, 0);
INSERT INTO Protokoll (ID, ProtokollName, Beschreibung, Gruppe, Zustellung) VALUES (248, 'Postübergabeurkunde + Vorblatt', 'Postübergabeurkunde + Vorblatt', 0, 0);
INSERT INTO Protokoll (ID, ProtokollName, Beschreibung, Gruppe, Zustellung) VALUES (291, 'Zustellungsurkunde 840', 'Zustellungsurkunde 840', 0, 1);
INSERT INTO Protokoll (ID, ProtokollName, Beschreibung, Gruppe, Zustellung) VALUES (318, 'GV 5a Baden-Württemberg', 'GV 5a Baden-Württemberg', 0, 0);
INSERT INTO Protokoll (ID, ProtokollName, Beschreibung, Gruppe, Zustellung) VALUES (321, 'Dauerauftrag', 'Dauerauftrag', 0, 0);
INSERT INTO Protokoll (ID, ProtokollName, Beschreibung, Gruppe, Zustellung) VALUES (365, 'GV 12', 'GV 12', 0, 0);
INSERT INTO Protokoll (ID, ProtokollName, Beschreibung, Gruppe, Zustellung) VALUES (366, 'GV 12 Bayern', 'GV 12 Bayern', 0, 0);
INSERT INTO Protokoll (ID, ProtokollName, Beschreibung, Gruppe, Zustellung) VALUES (368, 'Übergriffe', 'Übergriffe', 0, 0);
INSERT INTO Protokoll (ID, ProtokollName, Beschreibung, Gruppe, Zustellung) VALUES (369, 'GV 12 Monatsübersicht Bayern', 'GV 12 Monatsübersicht Bayern', 0, 0);
INSERT INTO Protokoll (ID, ProtokollName, Beschreibung, Gruppe, Zustellung) VALUES (375, 'GV 5 Nordrhein-Westfalen', 'GV 5 Nordrhein-Westfalen', 0, 0);
INSERT INTO Protokoll (ID, ProtokollName, Beschreibung, Gruppe, Zustellung) VALUES (376, 'Vermögensverzeichnis juristische Person', 'Vermögensverzeichnis juristische Person', 0, 0);
INSERT INTO Protokoll (ID, ProtokollName, Beschreibung, Gruppe, Zustellung) VALUES (378, 'GV 5 Rheinland-Pfalz', 'GV 5 Rheinland-Pfalz', 0, 0);
INSERT INTO Protokoll (ID, ProtokollName, Beschreibung, Gruppe, Zustellung) VALUES (380, 'GV 101', 'GV 101', 0, 0);
INSERT INTO Protokoll (ID, ProtokollName, Beschreibung, Gruppe, Zustellung) VALUES (382, 'GV 9', 'GV 9', 0, 0);
INSERT INTO Protokoll (ID, ProtokollName, Beschreibung, Gruppe, Zustellung) VALUES (383, 'GV 10', 'GV 10', 0, 0);
INSERT INTO Protokoll (ID, ProtokollName, Beschreibung, Gruppe, Zustellung) VALUES (384, 'Post-Zustellungsurkunde EAO', 'Post-Zustellungsurkunde EAO', 0, 1);
INSERT INTO Protokoll (ID, ProtokollName, Beschreibung, Gruppe, Zustellung) VALUES (388, 'GV 5 Schleswig-Holstein', 'GV 5 Schleswig-Holstein', 0, 0);
INSERT INTO Protokoll (ID, ProtokollName, Beschreibung, Gruppe, Zustellung) VALUES (390, 'GV 12 Liste', 'GV 12 Liste', 0, 0);
INSERT INTO Protokoll (ID, ProtokollName, Beschreibung, Gruppe, Zustellung) VALUES (393, 'GV 12 Berlin', 'GV 12 Berlin', 0, 0);
INSERT INTO Protokoll (ID, ProtokollName, Beschreibung, Gruppe, Zustellung) VALUES (394, 'Schlusszusammenstellung Hessen', 'Schlusszusammenstellung Hessen', 0, 0);
INSERT INTO Protokoll (ID, ProtokollName, Beschreibung, Gruppe, Zustellung) VALUES (395, 'GV 15a Hessen', 'GV 15a Hessen', 0, 0);
INSERT INTO Protokoll (ID, ProtokollName, Beschreibung, Gruppe, Zustellung) VALUES (396, 'GV 13', 'GV 13', 0, 0);
INSERT INTO Protokoll (ID, ProtokollName, Beschreibung, Gruppe, Zustellung) VALUES (399, 'Öffentliche Zustellung', 'Öffentliche Zustellung', 0, 1);
INSERT INTO Protokoll (ID, ProtokollName, Beschreibung, Gruppe, Zustellung) VALUES (407, 'GV 5 Thüringen', 'GV 5 Thüringen', 0, 0);
INSERT INTO Protokoll (ID, ProtokollName, Beschreibung, Gruppe, Zustellung) VALUES (408, 'EGVP-Vertrag', 'EGVP-Vertrag', 0, 0);
INSERT INTO Protokoll (ID, ProtokollName, Beschreibung, Gruppe, Zustellung) VALUES (411, 'Seriendruck E-ZU', 'Seriendruck E-ZU', 0, 1);
INSERT INTO Protokoll (ID, ProtokollName, Beschreibung, Gruppe, Zustellung) VALUES (413, 'GV 5 Baden-Württemberg', 'GV 5 Baden-Württemberg', 0, 0);
INSERT INTO Protokoll (ID, ProtokollName, Beschreibung, Gruppe, Zustellung) VALUES (25, 'Deckblatt DR I', 'Deckblatt DR I', 0, 0);
INSERT INTO Protokoll (ID, ProtokollName, Beschreibung, Gruppe, Zustellung) VALUES (26, 'Deckblatt DR II', 'Deckblatt DR II', 0, 0);
INSERT INTO Protokoll (ID, ProtokollName, Beschreibung, Gruppe, Zustellung) VALUES (379, 'GV 20', 'GV 20', 0, 0);
INSERT INTO Protokoll (ID, ProtokollName, Beschreibung, Gruppe, Zustellung) VALUES (429, 'Deckblatt DR II Hessen', 'Deckblatt DR II Hessen', 0, 0);
INSERT INTO Protokoll (ID, ProtokollName, Beschreibung, Gruppe, Zustellung) VALUES (414, 'GV 5 Brandenburg', 'GV 5 Brandenburg', 0, 0);
INSERT INTO Protokoll (ID, ProtokollName, Beschreibung, Gruppe, Zustellung) VALUES (415, 'GV 5 Bremen', 'GV 5 Bremen', 0, 0);
INSERT INTO Protokoll (ID, ProtokollName, Beschreibung, Gruppe, Zustellung) VALUES (416, 'GV 5 Hessen', 'GV 5 Hessen', 0, 0);
INSERT INTO Protokoll (ID, ProtokollName, Beschreibung, Gruppe, Zustellung) VALUES (417, 'GV 5 Niedersachsen', 'GV 5 Niedersachsen', 0, 0);
INSERT INTO Protokoll (ID, ProtokollName, Beschreibung, Gruppe, Zustellung) VALUES (425, 'GV 5 Saarland', 'GV 5 Saarland', 0, 0);
INSERT INTO Protokoll (ID, ProtokollName, Beschreibung, Gruppe, Zustellung) VALUES (426, 'Schlusszusammenstellung Nordrhein-Westfalen', 'Schlusszusammenstellung Nordrhein-Westfalen', 0, 0);
INSERT INTO Protokoll (ID, ProtokollName, Beschreibung, Gruppe, Zustellung) VALUES (427, 'Deckblatt Kassenbuch II Baden-Württemberg', 'Deckblatt Kassenbuch II Baden-Württemberg', 0, 0);
INSERT INTO Protokoll (ID, ProtokollName, Beschreibung, Gruppe, Zustellung) VALUES (430, 'GV 12 Berlin DR-Nummern', 'GV 12 Berlin DR-Nummern', 0, 0);
INSERT INTO Protokoll (ID, ProtokollName, Beschreibung, Gruppe, Zustellung) VALUES (431, 'Personalbedarfsberechnung', 'Personalbedarfsberechnung', 0, 0);
INSERT INTO Protokoll (ID, ProtokollName, Beschreibung, Gruppe, Zustellung) VALUES (433, 'GV 12 (2025)', 'GV 12 (2025)', 0, 0);
INSERT INTO Protokoll (ID, ProtokollName, Beschreibung, Gruppe, Zustellung) VALUES (500, 'Deckblatt Kassenbuch I', 'Deckblatt Kassenbuch I', 0, 0);
INSERT INTO Protokoll (ID, ProtokollName, Beschreibung, Gruppe, Zustellung) VALUES (501, 'Überweisungsliste', 'Überweisungsliste', 0, 0);
INSERT INTO Protokoll (ID, ProtokollName, Beschreibung, Gruppe, Zustellung) VALUES (502, 'Ersatzbeleg', 'Ersatzbeleg', 0, 0);
INSERT INTO Overlay (ID, ProtokollID, BausteinID, Seite, Zeile, Spalte) VALUES (1, 15, 1, 1, 20, 20);
INSERT INTO Overlay (ID, ProtokollID, BausteinID, Seite, Zeile, Spalte) VALUES (2, 37, 1, 1, 20, 20);
INSERT INTO Overlay (ID, ProtokollID, BausteinID, Seite, Zeile, Spalte) VALUES (3, 39, 1, 1, 20, 20);
INSERT INTO Overlay (ID, ProtokollID, BausteinID, Seite, Zeile, Spalte) VALUES (4, 39, 1, 2, 20, 20);
INSERT INTO Overlay (ID, ProtokollID, BausteinID, Seite, Zeile, Spalte) VALUES (5, 45, 1, 1, 20, 20);
INSERT INTO Overlay (ID, ProtokollID, BausteinID, Seite, Zeile, Spalte) VALUES (6, 45, 1, 2, 20, 20);
INSERT INTO Overlay (ID, ProtokollID, BausteinID, Seite, Zeile, Spalte) VALUES (7, 221, 1, 1, 20, 20);
INSERT INTO Overlay (ID, ProtokollID, BausteinID, Seite, Zeile, Spalte) VALUES (8, 226, 1, 1, 20, 20);
INSERT INTO Overlay (ID, ProtokollID, BausteinID, Seite, Zeile, Spalte) VALUES (9, 229, 1, 1, 20, 20);
INSERT INTO Overlay (ID, ProtokollID, BausteinID, Seite, Zeile, Spalte) VALUES (10, 229, 1, 2, 20, 20);
INSERT INTO Overlay (ID, ProtokollID, BausteinID, Seite, Zeile, Spalte) VALUES (11, 246, 1, 1, 20, 20);
INSERT INTO Overlay (ID, ProtokollID, BausteinID, Seite, Zeile, Spalte) VALUES (12, 247, 1, 1, 20, 20);
INSERT INTO Overlay (ID, ProtokollID, BausteinID, Seite, Zeile, Spalte) VALUES (13, 248, 1, 1, 20, 20);
INSERT INTO Overlay (ID, ProtokollID, BausteinID, Seite, Zeile, Spalte) VALUES (14, 291, 1, 1, 20, 20);
INSERT INTO Overlay (ID, ProtokollID, BausteinID, Seite, Zeile, Spalte) VALUES (15, 318, 1, 1, 20, 20);
INSERT INTO Overlay (ID, ProtokollID, BausteinID, Seite, Zeile, Spalte) VALUES (16, 321, 1, 1, 20, 20);
INSERT INTO Overlay (ID, ProtokollID, BausteinID, Seite, Zeile, Spalte) VALUES (17, 321, 1, 2, 20, 20);
INSERT INTO Overlay (ID, ProtokollID, BausteinID, Seite, Zeile, Spalte) VALUES (18, 365, 1, 1, 20, 20);
INSERT INTO Overlay (ID, ProtokollID, BausteinID, Seite, Zeile, Spalte) VALUES (19, 366, 1, 1, 20, 20);
INSERT INTO Overlay (ID, ProtokollID, BausteinID, Seite, Zeile, Spalte) VALUES (20, 368, 1, 1, 20, 20);
INSERT INTO Overlay (ID, ProtokollID, BausteinID, Seite, Zeile, Spalte) VALUES (21, 369, 1, 1, 20, 20);
INSERT INTO Overlay (ID, ProtokollID, BausteinID, Seite, Zeile, Spalte) VALUES (22, 375, 1, 1, 20, 20);
INSERT INTO Overlay (ID, ProtokollID, BausteinID, Seite, Zeile, Spalte) VALUES (23, 376, 1, 1, 20, 20);
INSERT INTO Overlay (ID, ProtokollID, BausteinID, Seite, Zeile, Spalte) VALUES (24, 378, 1, 1, 20, 20);
INSERT INTO Overlay (ID, ProtokollID, BausteinID, Seite, Zeile, Spalte) VALUES (25, 380, 1, 1, 20, 20);
INSERT INTO Overlay (ID, ProtokollID, BausteinID, Seite, Zeile, Spalte) VALUES (26, 382, 1, 1, 20, 20);
INSERT INTO Overlay (ID, ProtokollID, BausteinID, Seite, Zeile, Spalte) VALUES (27, 383, 1, 1, 20, 20);
INSERT INTO Overlay (ID, ProtokollID, BausteinID, Seite, Zeile, Spalte) VALUES (28, 384, 1, 1, 20, 20);
INSERT INTO Overlay (ID, ProtokollID, BausteinID, Seite, Zeile, Spalte) VALUES (29, 384, 1, 2, 20, 20);
INSERT INTO Overlay (ID, ProtokollID, BausteinID, Seite, Zeile, Spalte) VALUES (30, 388, 1, 1, 20, 20);
INSERT INTO Overlay (ID, ProtokollID, BausteinID, Seite, Zeile, Spalte) VALUES (31, 390, 1, 1, 20, 20);
INSERT INTO Overlay (ID, ProtokollID, BausteinID, Seite, Zeile, Spalte) VALUES (32, 393, 1, 1, 20, 20);
INSERT INTO Overlay (ID, ProtokollID, BausteinID, Seite, Zeile, Spalte) VALUES (33, 394, 1, 1, 20, 20);
INSERT INTO Overlay (ID, ProtokollID, BausteinID, Seite, Zeile, Spalte) VALUES (34, 395, 1, 1, 20, 20);
INSERT INTO Overlay (ID, ProtokollID, BausteinID, Seite, Zeile, Spalte) VALUES (35, 396, 1, 1, 20, 20);
INSERT INTO Overlay (ID, ProtokollID, BausteinID, Seite, Zeile, Spalte) VALUES (36, 399, 1, 1, 20, 20);
INSERT INTO Overlay (ID, ProtokollID, BausteinID, Seite, Zeile, Spalte) VALUES (37, 407, 1, 1, 20, 20);
INSERT INTO Overlay (ID, ProtokollID, BausteinID, Seite, Zeile, Spalte) VALUES (38, 408, 1, 1, 20, 20);
INSERT INTO Overlay (ID, ProtokollID, BausteinID, Seite, Zeile, Spalte) VALUES (39, 411, 1, 1, 20, 20);
INSERT INTO Overlay (ID, ProtokollID, BausteinID, Seite, Zeile, Spalte) VALUES (40, 413, 1, 1, 20, 20);
INSERT INTO Overlay (ID, ProtokollID, BausteinID, Seite, Zeile, Spalte) VALUES (41, 414, 1, 1, 20, 20);
INSERT INTO Overlay (ID, ProtokollID, BausteinID, Seite, Zeile, Spalte) VALUES (42, 415, 1, 1, 20, 20);
INSERT INTO Overlay (ID, ProtokollID, BausteinID, Seite, Zeile, Spalte) VALUES (43, 416, 1, 1, 20, 20);
INSERT INTO Overlay (ID, ProtokollID, BausteinID, Seite, Zeile, Spalte) VALUES (44, 417, 1, 1, 20, 20);
INSERT INTO Overlay (ID, ProtokollID, BausteinID, Seite, Zeile, Spalte) VALUES (45, 425, 1, 1, 20, 20);
INSERT INTO Overlay (ID, ProtokollID, BausteinID, Seite, Zeile, Spalte) VALUES (46, 426, 1, 1, 20, 20);
INSERT INTO Overlay (ID, ProtokollID, BausteinID, Seite, Zeile, Spalte) VALUES (47, 427, 1, 1, 20, 20);
INSERT INTO Overlay (ID, ProtokollID, BausteinID, Seite, Zeile, Spalte) VALUES (48, 430, 1, 1, 20, 20);
INSERT INTO Overlay (ID, ProtokollID, BausteinID, Seite, Zeile, Spalte) VALUES (49, 431, 1, 1, 20, 20);
INSERT INTO Overlay (ID, ProtokollID, BausteinID, Seite, Zeile, Spalte) VALUES (50, 433, 1, 1, 20, 20);
INSERT INTO Overlay (ID, ProtokollID, BausteinID, Seite, Zeile, Spalte) VALUES (51, 500, 1, 1, 20, 20);
INSERT INTO Overlay (ID, ProtokollID, BausteinID, Seite, Zeile, Spalte) VALUES (52, 501, 1, 1, 20, 20);
INSERT INTO Overlay (ID, ProtokollID, BausteinID, Seite, Zeile, Spalte) VALUES (53, 502, 1, 1, 20, 20);
INSERT INTO Overlay (ID, ProtokollID, BausteinID, Seite, Zeile, Spalte) VALUES (54, 25, 2, 1, 20, 20);
INSERT INTO Overlay (ID, ProtokollID, BausteinID, Seite, Zeile, Spalte) VALUES (55, 26, 2, 1, 20, 20);
INSERT INTO Overlay (ID, ProtokollID, BausteinID, Seite, Zeile, Spalte) VALUES (56, 379, 2, 1, 20, 20);
INSERT INTO Overlay (ID, ProtokollID, BausteinID, Seite, Zeile, Spalte) VALUES (57, 429, 2, 1, 20, 20);

-- 002 Seriendruck E-ZU (menu 96726): its wizard.
INSERT INTO Assistenten (ID, Kennung, RegKey, FrmCaption, RegistryName, ZeigTitel, ZeigSchritte, SofortFertig, UseTabstrip, AutoTitleWidth, MinHeight, MinWidth, KeepColorSettings, Icon, Modal, TabsRightSized, IDTabstripPopupMenu) VALUES (1, 'Seriendruck E-ZU', 'SeriendruckEZU', 'Seriendruck für E-Zustellungsurkunden', 'clsSeriendruckEZU', 1, 0, 1, 0, 1, NULL, NULL, 0, NULL, 0, 0, 0);
INSERT INTO AssiButtons (ID, AssiID, ClickID, Caption, ToolTip, EnablePage, Prozedur, Parameter, Reihenfolge) VALUES (1, 1, 100, '&Vorschau', 'Die E-Zustellungsurkunden in der Seitenansicht zeigen', 1, 'clsSeriendruckEZU:PrintZUs', 'PREVIEW1', 1);
INSERT INTO AssiSchritte (ID, AssiID, Seite, SchrittName, Titel, Hilfe, MainTitle, MainTitleBackColor, MainTitleForeColor) VALUES (1, 1, 1, 'Auswahl', 'Seriendruck E-ZU', 'Jahrgang und DR-Nummern der Akten, deren E-Zustellungsurkunden gedruckt werden', 'Seriendruck E-ZU', NULL, NULL);
INSERT INTO AssiData (ID, SeiteID, [Index], TypeOfControl, Typ, Caption, InputFrom, MaxLength, RaiseEvents, Target, ValidationRule, ValidationMsg, ToolTipText, Enabled, UseHeight) VALUES (1, 1, 1, 7, NULL, 'Drucker', 'Drucker|Schacht|Anzahl|PDF', NULL, 0, NULL, 1, 'Bitte wählen Sie einen Drucker aus.', NULL, 1, 10);
INSERT INTO AssiData (ID, SeiteID, [Index], TypeOfControl, Typ, Caption, InputFrom, MaxLength, RaiseEvents, Target, ValidationRule, ValidationMsg, ToolTipText, Enabled) VALUES (2, 1, 2, 0, 4, '&Jahrgang', 'Jahr', 4, 1, 4, 0, NULL, 'Jahrgang des Registers', 1);
INSERT INTO AssiData (ID, SeiteID, [Index], TypeOfControl, Typ, Caption, InputFrom, MaxLength, RaiseEvents, Target, ValidationRule, ValidationMsg, ToolTipText, Enabled) VALUES (3, 1, 3, 0, 4, '&Von DR-Nr.', 'VonDRNr', 6, 0, 4, 3, 'Die erste DR-Nummer darf nicht größer als die letzte sein.', 'Erste DR-Nummer', 1);
INSERT INTO AssiData (ID, SeiteID, [Index], TypeOfControl, Typ, Caption, InputFrom, MaxLength, RaiseEvents, Target, ValidationRule, ValidationMsg, ToolTipText, Enabled) VALUES (4, 1, 4, 0, 4, '&Bis DR-Nr.', 'BisDRNr', 6, 0, NULL, 1, 'Bitte geben Sie die letzte DR-Nummer an.', 'Letzte DR-Nummer', 1);
INSERT INTO AssiData (ID, SeiteID, [Index], TypeOfControl, Typ, Caption, InputFrom, MaxLength, RaiseEvents, Target, ValidationRule, ValidationMsg, ToolTipText, Enabled) VALUES (5, 1, 5, 2, NULL, 'Mit &Aufforderung', 'Aufforderung', NULL, 0, NULL, 0, NULL, NULL, 1);
INSERT INTO AssiData (ID, SeiteID, [Index], TypeOfControl, Typ, Caption, InputFrom, MaxLength, RaiseEvents, Target, ValidationRule, ValidationMsg, ToolTipText, Enabled) VALUES (6, 1, 6, 2, NULL, 'Mit &Postvermerk', 'Postvermerk', NULL, 0, NULL, 0, NULL, NULL, 1);

-- Header forms looked up by Kennung (014 Kassenbuch, frmListen; 009 clsDRII): one comment line each,
-- which the code takes as "no header form lines" (it prints headers only from two lines on).
-- KopfDR2 is the DR page of 009 clsDRII: columns (mm), first row, sum row, then header text and lines.
-- KopfKB2A (DruckForm, lines CR LF) gives 014 Kassenbuch.Druck_KopfKB2 the KB-II columns (P, mm) and the first booking row (S).
INSERT INTO TabFiles (ID, Kennung, Inhalt) VALUES (1, 'KopfKB1A', ''' Kopf Kassenbuch I');
INSERT INTO TabFiles (ID, Kennung, Inhalt) VALUES (2, 'KopfKB2A', replace(''' Kopf Kassenbuch II: die Spalten (mm ab der Startspalte; Beträge enden dort), dann die erste Buchungszeile
P+010
P+027
P+043
P+063
P+081
P+097
P+113
P+131
P+131
P+147
P+163
P+181
P+197
P+213
P+217
P+217
S+024', char(10), char(13) || char(10)));
INSERT INTO TabFiles (ID, Kennung, Inhalt) VALUES (3, 'KopfKB2NRW', ''' Kopf Kassenbuch II Nordrhein-Westfalen');
INSERT INTO TabFiles (ID, Kennung, Inhalt) VALUES (4, 'KopfKB2HS', ''' Kopf Kassenbuch II Hessen');
INSERT INTO TabFiles (ID, Kennung, Inhalt) VALUES (5, 'KopfLa', ''' Kopf Lastschriftenliste');
INSERT INTO TabFiles (ID, Kennung, Inhalt) VALUES (6, 'KopfBo', ''' Kopf Botenliste');
INSERT INTO TabFiles (ID, Kennung, Inhalt) VALUES (7, 'KopfSc', ''' Kopf Scheckliste');
INSERT INTO TabFiles (ID, Kennung, Inhalt) VALUES (8, 'KopfDR2', 'Spalten:10|25|43|88|133|155
Startzeile:40
Summenzeile:255
'' Zeile, Spalte, Größe, Attribut (1 fett, 128 rechtsbündig), Text ab Stelle 13; L: von Zeile/Spalte bis Zeile/Spalte, Stärke
018010014001Dienstregister «REGISTER» - Jahrgang «JAHR»
018200010128Seite «SEITE»«ZWEITSCHRIFT»
034011009001Nr.
034026009001Eingang
034044009001Gläubiger
034089009001Schuldner
034134009001Auftrag
034156009001Vermerke
L030010030200010
L038010038200005
L030010250010005
L030025250025005
L030043250043005
L030088250088005
L030133250133005
L030155250155005
L030200250200005
L250010250200005');
INSERT INTO TabFiles (ID, Kennung, Inhalt) VALUES (9, 'KopfDR2Sachsen', ''' Kopf DR II Sachsen');
INSERT INTO TabFiles (ID, Kennung, Inhalt) VALUES (10, 'KopfDR2Bayern', ''' Kopf DR II Bayern');
INSERT INTO TabFiles (ID, Kennung, Inhalt) VALUES (11, 'KopfDR2Hessen', ''' Kopf DR II Hessen');

-- 018 clsProgDaten.Kosteneinzug: index 0 = Nachrichten.eKosteneinzug.keKeiner (DruckForm «KOSTENEINZUG»).
INSERT INTO Kosteneinzug (ID, Nr, Text) VALUES (1, 0, 'Kein Kosteneinzug');
-- 018 FindeVornamen reads the list once (upper case; last character "-" = female, else male).
INSERT INTO Vornamen (ID, Vorname) VALUES (1, 'ANNA-');
INSERT INTO Vornamen (ID, Vorname) VALUES (2, 'HANS+');

-- Statistics indicators.
INSERT INTO Statistik2013 (ID, Nr, Titel, Laender, Reihenfolge, [Key]) VALUES (1, '100', 'Versteigerung Präsenz', '0123456789ABCDEF', 1, 100);
INSERT INTO Statistik2013 (ID, Nr, Titel, Laender, Reihenfolge, [Key]) VALUES (2, '110', 'Versteigerung Anzahl Ausgebote', '0123456789ABCDEF', 2, 110);
INSERT INTO Statistik2013 (ID, Nr, Titel, Laender, Reihenfolge, [Key]) VALUES (3, '120', 'Versteigerung Internet', '0123456789ABCDEF', 3, 120);
INSERT INTO Statistik2013 (ID, Nr, Titel, Laender, Reihenfolge, [Key]) VALUES (4, '130', 'Versteigerung Anzahl Auktionen', '0123456789ABCDEF', 4, 130);
INSERT INTO Statistik2013 (ID, Nr, Titel, Laender, Reihenfolge, [Key]) VALUES (5, '140', 'Ermittlung Einwohnermeldeamt', '0123456789ABCDEF', 5, 140);
INSERT INTO Statistik2013 (ID, Nr, Titel, Laender, Reihenfolge, [Key]) VALUES (6, '150', 'Ermittlung AZR', '0123456789ABCDEF', 6, 150);
INSERT INTO Statistik2013 (ID, Nr, Titel, Laender, Reihenfolge, [Key]) VALUES (7, '160', 'Ermittlung Rentenversicherer', '0123456789ABCDEF', 7, 160);
INSERT INTO Statistik2013 (ID, Nr, Titel, Laender, Reihenfolge, [Key]) VALUES (8, '170', 'Ermittlung KBA', '0123456789ABCDEF', 8, 170);
INSERT INTO Statistik2013 (ID, Nr, Titel, Laender, Reihenfolge, [Key]) VALUES (9, '180', 'Auskunft Rentenversicherer', '0123456789ABCDEF', 9, 180);
INSERT INTO Statistik2013 (ID, Nr, Titel, Laender, Reihenfolge, [Key]) VALUES (10, '190', 'Auskunft BZA für Steuern', '0123456789ABCDEF', 10, 190);
INSERT INTO Statistik2013 (ID, Nr, Titel, Laender, Reihenfolge, [Key]) VALUES (11, '200', 'Auskunft KBA', '0123456789ABCDEF', 11, 200);
INSERT INTO Statistik2013 (ID, Nr, Titel, Laender, Reihenfolge, [Key]) VALUES (12, '205', 'Auskunftsersuchen Dritter (§ 802l Abs. 2 ZPO)', '0123456789ABCDEF', 12, 205);
INSERT INTO Statistik2013 (ID, Nr, Titel, Laender, Reihenfolge, [Key]) VALUES (13, '210', 'Vorpfändung', '0123456789ABCDEF', 13, 210);
INSERT INTO Statistik2013 (ID, Nr, Titel, Laender, Reihenfolge, [Key]) VALUES (14, '211', 'Versuchte Zustellung PfÜB', '0123456789ABCDEF', 14, 211);
INSERT INTO Statistik2013 (ID, Nr, Titel, Laender, Reihenfolge, [Key]) VALUES (15, '220', 'Vollstreckungsauftrag Justiz', '0123456789ABCDEF', 15, 220);
INSERT INTO Statistik2013 (ID, Nr, Titel, Laender, Reihenfolge, [Key]) VALUES (16, '230', 'VAK Abnahme', '0123456789ABCDEF', 16, 230);
INSERT INTO Statistik2013 (ID, Nr, Titel, Laender, Reihenfolge, [Key]) VALUES (17, '231', 'VAK abgenommen', '0123456789ABCDEF', 17, 231);
INSERT INTO Statistik2013 (ID, Nr, Titel, Laender, Reihenfolge, [Key]) VALUES (18, '240', 'VAK Übersendung', '0123456789ABCDEF', 18, 240);
INSERT INTO Statistik2013 (ID, Nr, Titel, Laender, Reihenfolge, [Key]) VALUES (19, '250', 'EV Abnahme', '0123456789ABCDEF', 19, 250);
INSERT INTO Statistik2013 (ID, Nr, Titel, Laender, Reihenfolge, [Key]) VALUES (20, '251', 'EV abgenommen', '0123456789ABCDEF', 20, 251);
INSERT INTO Statistik2013 (ID, Nr, Titel, Laender, Reihenfolge, [Key]) VALUES (21, '260', 'Zwangsvollstreckung Duldung/Wegnahme', '0123456789ABCDEF', 21, 260);
INSERT INTO Statistik2013 (ID, Nr, Titel, Laender, Reihenfolge, [Key]) VALUES (22, '270', 'Justiz Versteigerung', '0123456789ABCDEF', 22, 270);
INSERT INTO Statistik2013 (ID, Nr, Titel, Laender, Reihenfolge, [Key]) VALUES (23, '280', 'Justiz Internetversteigerung', '0123456789ABCDEF', 23, 280);
INSERT INTO Statistik2013 (ID, Nr, Titel, Laender, Reihenfolge, [Key]) VALUES (24, '290', 'Justiz Duldung/Wegnahme', '0123456789ABCDEF', 24, 290);
INSERT INTO Statistik2013 (ID, Nr, Titel, Laender, Reihenfolge, [Key]) VALUES (25, '300', 'Justiz Vorpfändung', '0123456789ABCDEF', 25, 300);
INSERT INTO Statistik2013 (ID, Nr, Titel, Laender, Reihenfolge, [Key]) VALUES (26, '320', 'Ratenzahlung altes Recht', '0123456789ABCDEF', 26, 320);
INSERT INTO Statistik2013 (ID, Nr, Titel, Laender, Reihenfolge, [Key]) VALUES (27, '340', 'Anfrage Strafverfolgungsbehörde', '0123456789ABCDEF', 27, 340);
INSERT INTO Statistik2013 (ID, Nr, Titel, Laender, Reihenfolge, [Key]) VALUES (28, '341', 'Unterstützungsersuchen (§ 757 ZPO)', '0123456789ABCDEF', 28, 341);
INSERT INTO Statistik2013 (ID, Nr, Titel, Laender, Reihenfolge, [Key]) VALUES (29, '410', 'Zustellung persönlich', '0123456789ABCDEF', 29, 410);
INSERT INTO Statistik2013 (ID, Nr, Titel, Laender, Reihenfolge, [Key]) VALUES (30, '411', 'Zustellung 840er', '0123456789ABCDEF', 30, 411);
INSERT INTO Statistik2013 (ID, Nr, Titel, Laender, Reihenfolge, [Key]) VALUES (31, '420', 'Zustellung mit Wirkung der Post', '0123456789ABCDEF', 31, 420);
INSERT INTO Statistik2013 (ID, Nr, Titel, Laender, Reihenfolge, [Key]) VALUES (32, '425', 'Zustellung elektronisch', '0123456789ABCDEF', 32, 425);
INSERT INTO Statistik2013 (ID, Nr, Titel, Laender, Reihenfolge, [Key]) VALUES (33, '430', 'Protest', '0123456789ABCDEF', 33, 430);
INSERT INTO Statistik2013 (ID, Nr, Titel, Laender, Reihenfolge, [Key]) VALUES (34, '440', 'Zwangsvollstreckung ohne Räumung', '0123456789ABCDEF', 34, 440);
INSERT INTO Statistik2013 (ID, Nr, Titel, Laender, Reihenfolge, [Key]) VALUES (35, '441', 'Verhaftung', '0123456789ABCDEF', 35, 441);
INSERT INTO Statistik2013 (ID, Nr, Titel, Laender, Reihenfolge, [Key]) VALUES (36, '442', 'Widerstand', '0123456789ABCDEF', 36, 442);
INSERT INTO Statistik2013 (ID, Nr, Titel, Laender, Reihenfolge, [Key]) VALUES (37, '443', 'Herausgabe', '0123456789ABCDEF', 37, 443);
INSERT INTO Statistik2013 (ID, Nr, Titel, Laender, Reihenfolge, [Key]) VALUES (38, '444', 'Vorführung', '0123456789ABCDEF', 38, 444);
INSERT INTO Statistik2013 (ID, Nr, Titel, Laender, Reihenfolge, [Key]) VALUES (39, '445', 'Drittauskunft', '0123456789ABCDEF', 39, 445);
INSERT INTO Statistik2013 (ID, Nr, Titel, Laender, Reihenfolge, [Key]) VALUES (40, '450', 'Räumung Berliner Modell', '0123456789ABCDEF', 40, 450);
INSERT INTO Statistik2013 (ID, Nr, Titel, Laender, Reihenfolge, [Key]) VALUES (41, '451', 'Geräumt Wohnung', '0123456789ABCDEF', 41, 451);
INSERT INTO Statistik2013 (ID, Nr, Titel, Laender, Reihenfolge, [Key]) VALUES (42, '452', 'Geräumt sonst', '0123456789ABCDEF', 42, 452);
INSERT INTO Statistik2013 (ID, Nr, Titel, Laender, Reihenfolge, [Key]) VALUES (43, '453', 'Durchgeführte Räumung Wohnung (§ 885a ZPO)', '0123456789ABCDEF', 43, 453);
INSERT INTO Statistik2013 (ID, Nr, Titel, Laender, Reihenfolge, [Key]) VALUES (44, '454', 'Durchgeführte Räumung sonstige (§ 885a ZPO)', '0123456789ABCDEF', 44, 454);
INSERT INTO Statistik2013 (ID, Nr, Titel, Laender, Reihenfolge, [Key]) VALUES (45, '455', 'Beauftragte Räumung sonstige (§ 885a ZPO)', '0123456789ABCDEF', 45, 455);
INSERT INTO Statistik2013 (ID, Nr, Titel, Laender, Reihenfolge, [Key]) VALUES (46, '460', 'Räumung sonst', '0123456789ABCDEF', 46, 460);
INSERT INTO Statistik2013 (ID, Nr, Titel, Laender, Reihenfolge, [Key]) VALUES (47, '465', 'Beauftragte Räumung sonstige (§ 885 ZPO)', '0123456789ABCDEF', 47, 465);
INSERT INTO Statistik2013 (ID, Nr, Titel, Laender, Reihenfolge, [Key]) VALUES (48, '470', 'Gütliche Erledigung isoliert', '0123456789ABCDEF', 48, 470);
INSERT INTO Statistik2013 (ID, Nr, Titel, Laender, Reihenfolge, [Key]) VALUES (49, '480', 'Sonstiger Auftrag', '0123456789ABCDEF', 49, 480);
INSERT INTO Statistik2013 (ID, Nr, Titel, Laender, Reihenfolge, [Key]) VALUES (50, '490', 'Gütliche Erledigung Nebengeschäft', '0123456789ABCDEF', 50, 490);
INSERT INTO Statistik2013 (ID, Nr, Titel, Laender, Reihenfolge, [Key]) VALUES (51, '491', 'Gütliche Erledigung Nebengeschäft (Kulanzgebühr)', '0123456789ABCDEF', 51, 491);
INSERT INTO Statistik2013 (ID, Nr, Titel, Laender, Reihenfolge, [Key]) VALUES (52, '520', 'Kosten gebührenbefreit', '0123456789ABCDEF', 52, 520);
INSERT INTO Statistik2013 (ID, Nr, Titel, Laender, Reihenfolge, [Key]) VALUES (53, '550', 'Tatsächliche Pfändung (§ 808 ZPO)', '0123456789ABCDEF', 53, 550);
INSERT INTO Statistik2013 (ID, Nr, Titel, Laender, Reihenfolge, [Key]) VALUES (54, '560', 'Nicht erledigt', '0123456789ABCDEF', 54, 560);
INSERT INTO Statistik2013 (ID, Nr, Titel, Laender, Reihenfolge, [Key]) VALUES (55, '9000', 'Irriger Eintrag', '0123456789ABCDEF', 55, 9000);
INSERT INTO Statistik2013 (ID, Nr, Titel, Laender, Reihenfolge, [Key]) VALUES (56, '9010', 'Abgegeben', '0123456789ABCDEF', 56, 9010);
INSERT INTO Statistik2013 (ID, Nr, Titel, Laender, Reihenfolge, [Key]) VALUES (57, '9020', 'Vorgetragen', '0123456789ABCDEF', 57, 9020);
INSERT INTO Statistik2025 (ID, Nr, Titel, Reihenfolge, [Key]) VALUES (1, '100', 'Versteigerung Präsenz', 1, 100);
INSERT INTO Statistik2025 (ID, Nr, Titel, Reihenfolge, [Key]) VALUES (2, '110', 'Versteigerung Anzahl Ausgebote', 2, 110);
INSERT INTO Statistik2025 (ID, Nr, Titel, Reihenfolge, [Key]) VALUES (3, '120', 'Versteigerung Internet', 3, 120);
INSERT INTO Statistik2025 (ID, Nr, Titel, Reihenfolge, [Key]) VALUES (4, '130', 'Versteigerung Anzahl Auktionen', 4, 130);
INSERT INTO Statistik2025 (ID, Nr, Titel, Reihenfolge, [Key]) VALUES (5, '140', 'Ermittlung Einwohnermeldeamt', 5, 140);
INSERT INTO Statistik2025 (ID, Nr, Titel, Reihenfolge, [Key]) VALUES (6, '150', 'Ermittlung AZR', 6, 150);
INSERT INTO Statistik2025 (ID, Nr, Titel, Reihenfolge, [Key]) VALUES (7, '160', 'Ermittlung Rentenversicherer', 7, 160);
INSERT INTO Statistik2025 (ID, Nr, Titel, Reihenfolge, [Key]) VALUES (8, '170', 'Ermittlung KBA', 8, 170);
INSERT INTO Statistik2025 (ID, Nr, Titel, Reihenfolge, [Key]) VALUES (9, '180', 'Auskunft Rentenversicherer', 9, 180);
INSERT INTO Statistik2025 (ID, Nr, Titel, Reihenfolge, [Key]) VALUES (10, '190', 'Auskunft BZA für Steuern', 10, 190);
INSERT INTO Statistik2025 (ID, Nr, Titel, Reihenfolge, [Key]) VALUES (11, '200', 'Auskunft KBA', 11, 200);
INSERT INTO Statistik2025 (ID, Nr, Titel, Reihenfolge, [Key]) VALUES (12, '205', 'Auskunftsersuchen Dritter (§ 802l Abs. 2 ZPO)', 12, 205);
INSERT INTO Statistik2025 (ID, Nr, Titel, Reihenfolge, [Key]) VALUES (13, '210', 'Vorpfändung', 13, 210);
INSERT INTO Statistik2025 (ID, Nr, Titel, Reihenfolge, [Key]) VALUES (14, '211', 'Versuchte Zustellung PfÜB', 14, 211);
INSERT INTO Statistik2025 (ID, Nr, Titel, Reihenfolge, [Key]) VALUES (15, '220', 'Vollstreckungsauftrag Justiz', 15, 220);
INSERT INTO Statistik2025 (ID, Nr, Titel, Reihenfolge, [Key]) VALUES (16, '230', 'VAK Abnahme', 16, 230);
INSERT INTO Statistik2025 (ID, Nr, Titel, Reihenfolge, [Key]) VALUES (17, '231', 'VAK abgenommen', 17, 231);
INSERT INTO Statistik2025 (ID, Nr, Titel, Reihenfolge, [Key]) VALUES (18, '240', 'VAK Übersendung', 18, 240);
INSERT INTO Statistik2025 (ID, Nr, Titel, Reihenfolge, [Key]) VALUES (19, '250', 'EV Abnahme', 19, 250);
INSERT INTO Statistik2025 (ID, Nr, Titel, Reihenfolge, [Key]) VALUES (20, '251', 'EV abgenommen', 20, 251);
INSERT INTO Statistik2025 (ID, Nr, Titel, Reihenfolge, [Key]) VALUES (21, '260', 'Zwangsvollstreckung Duldung/Wegnahme', 21, 260);
INSERT INTO Statistik2025 (ID, Nr, Titel, Reihenfolge, [Key]) VALUES (22, '270', 'Justiz Versteigerung', 22, 270);
INSERT INTO Statistik2025 (ID, Nr, Titel, Reihenfolge, [Key]) VALUES (23, '280', 'Justiz Internetversteigerung', 23, 280);
INSERT INTO Statistik2025 (ID, Nr, Titel, Reihenfolge, [Key]) VALUES (24, '290', 'Justiz Duldung/Wegnahme', 24, 290);
INSERT INTO Statistik2025 (ID, Nr, Titel, Reihenfolge, [Key]) VALUES (25, '300', 'Justiz Vorpfändung', 25, 300);
INSERT INTO Statistik2025 (ID, Nr, Titel, Reihenfolge, [Key]) VALUES (26, '320', 'Ratenzahlung altes Recht', 26, 320);
INSERT INTO Statistik2025 (ID, Nr, Titel, Reihenfolge, [Key]) VALUES (27, '340', 'Anfrage Strafverfolgungsbehörde', 27, 340);
INSERT INTO Statistik2025 (ID, Nr, Titel, Reihenfolge, [Key]) VALUES (28, '341', 'Unterstützungsersuchen (§ 757 ZPO)', 28, 341);
INSERT INTO Statistik2025 (ID, Nr, Titel, Reihenfolge, [Key]) VALUES (29, '410', 'Zustellung persönlich', 29, 410);
INSERT INTO Statistik2025 (ID, Nr, Titel, Reihenfolge, [Key]) VALUES (30, '411', 'Zustellung 840er', 30, 411);
INSERT INTO Statistik2025 (ID, Nr, Titel, Reihenfolge, [Key]) VALUES (31, '420', 'Zustellung mit Wirkung der Post', 31, 420);
INSERT INTO Statistik2025 (ID, Nr, Titel, Reihenfolge, [Key]) VALUES (32, '425', 'Zustellung elektronisch', 32, 425);
INSERT INTO Statistik2025 (ID, Nr, Titel, Reihenfolge, [Key]) VALUES (33, '430', 'Protest', 33, 430);
INSERT INTO Statistik2025 (ID, Nr, Titel, Reihenfolge, [Key]) VALUES (34, '440', 'Zwangsvollstreckung ohne Räumung', 34, 440);
INSERT INTO Statistik2025 (ID, Nr, Titel, Reihenfolge, [Key]) VALUES (35, '441', 'Verhaftung', 35, 441);
INSERT INTO Statistik2025 (ID, Nr, Titel, Reihenfolge, [Key]) VALUES (36, '442', 'Widerstand', 36, 442);
INSERT INTO Statistik2025 (ID, Nr, Titel, Reihenfolge, [Key]) VALUES (37, '443', 'Herausgabe', 37, 443);
INSERT INTO Statistik2025 (ID, Nr, Titel, Reihenfolge, [Key]) VALUES (38, '444', 'Vorführung', 38, 444);
INSERT INTO Statistik2025 (ID, Nr, Titel, Reihenfolge, [Key]) VALUES (39, '445', 'Drittauskunft', 39, 445);
INSERT INTO Statistik2025 (ID, Nr, Titel, Reihenfolge, [Key]) VALUES (40, '450', 'Räumung Berliner Modell', 40, 450);
INSERT INTO Statistik2025 (ID, Nr, Titel, Reihenfolge, [Key]) VALUES (41, '451', 'Geräumt Wohnung', 41, 451);
INSERT INTO Statistik2025 (ID, Nr, Titel, Reihenfolge, [Key]) VALUES (42, '452', 'Geräumt sonst', 42, 452);
INSERT INTO Statistik2025 (ID, Nr, Titel, Reihenfolge, [Key]) VALUES (43, '453', 'Durchgeführte Räumung Wohnung (§ 885a ZPO)', 43, 453);
INSERT INTO Statistik2025 (ID, Nr, Titel, Reihenfolge, [Key]) VALUES (44, '454', 'Durchgeführte Räumung sonstige (§ 885a ZPO)', 44, 454);
INSERT INTO Statistik2025 (ID, Nr, Titel, Reihenfolge, [Key]) VALUES (45, '455', 'Beauftragte Räumung sonstige (§ 885a ZPO)', 45, 455);
INSERT INTO Statistik2025 (ID, Nr, Titel, Reihenfolge, [Key]) VALUES (46, '460', 'Räumung sonst', 46, 460);
INSERT INTO Statistik2025 (ID, Nr, Titel, Reihenfolge, [Key]) VALUES (47, '465', 'Beauftragte Räumung sonstige (§ 885 ZPO)', 47, 465);
INSERT INTO Statistik2025 (ID, Nr, Titel, Reihenfolge, [Key]) VALUES (48, '470', 'Gütliche Erledigung isoliert', 48, 470);
INSERT INTO Statistik2025 (ID, Nr, Titel, Reihenfolge, [Key]) VALUES (49, '480', 'Sonstiger Auftrag', 49, 480);
INSERT INTO Statistik2025 (ID, Nr, Titel, Reihenfolge, [Key]) VALUES (50, '490', 'Gütliche Erledigung Nebengeschäft', 50, 490);
INSERT INTO Statistik2025 (ID, Nr, Titel, Reihenfolge, [Key]) VALUES (51, '491', 'Gütliche Erledigung Nebengeschäft (Kulanzgebühr)', 51, 491);
INSERT INTO Statistik2025 (ID, Nr, Titel, Reihenfolge, [Key]) VALUES (52, '520', 'Kosten gebührenbefreit', 52, 520);
INSERT INTO Statistik2025 (ID, Nr, Titel, Reihenfolge, [Key]) VALUES (53, '550', 'Tatsächliche Pfändung (§ 808 ZPO)', 53, 550);
INSERT INTO Statistik2025 (ID, Nr, Titel, Reihenfolge, [Key]) VALUES (54, '560', 'Nicht erledigt', 54, 560);
INSERT INTO Statistik2025 (ID, Nr, Titel, Reihenfolge, [Key]) VALUES (55, '9000', 'Irriger Eintrag', 55, 9000);
INSERT INTO Statistik2025 (ID, Nr, Titel, Reihenfolge, [Key]) VALUES (56, '9010', 'Abgegeben', 56, 9010);
INSERT INTO Statistik2025 (ID, Nr, Titel, Reihenfolge, [Key]) VALUES (57, '9020', 'Vorgetragen', 57, 9020);

-- 002 93080 Haftbefehl (003 clsDruckHaftbefehl): wizard «DruckHaftbefehl». InputFrom names the class's field that
-- LiesVariable/SchreibVariable read and write; the printer item takes its registry values «Drucker|Schacht».
INSERT INTO Assistenten (ID, Kennung, RegKey, FrmCaption, RegistryName, ZeigTitel, ZeigSchritte, SofortFertig, UseTabstrip, AutoTitleWidth, MinHeight, MinWidth, KeepColorSettings, Icon, Modal, TabsRightSized, IDTabstripPopupMenu) VALUES (20, 'DruckHaftbefehl', 'Haftbefehl', 'Beantragung Haftbefehl', 'assHaftbefehl', 1, 1, 0, 0, 1, NULL, NULL, 0, NULL, 0, 0, 0);
INSERT INTO AssiButtons (ID, AssiID, ClickID, Caption, ToolTip, EnablePage, Prozedur, Parameter, Reihenfolge) VALUES (20, 20, 100, '&Vorschau', 'Den Antrag in der Seitenansicht zeigen', 1, NULL, NULL, 1);
INSERT INTO AssiSchritte (ID, AssiID, Seite, SchrittName, Titel, Hilfe, MainTitle, MainTitleBackColor, MainTitleForeColor) VALUES (20, 20, 1, 'Angaben', 'Antrag auf Erlass eines Haftbefehls', 'Amtsgericht, Termin und Drucker', 'Haftbefehl', NULL, NULL);
INSERT INTO AssiData (ID, SeiteID, [Index], TypeOfControl, Typ, Caption, InputFrom, XMLProperty, MaxLength, SameLine, UseHeight, ValidationRule, ValidationMsg, Enabled) VALUES (200, 20, 1, 16, NULL, NULL, 'mInfo', NULL, NULL, 0, 3, 0, NULL, 1);
INSERT INTO AssiData (ID, SeiteID, [Index], TypeOfControl, Typ, Caption, InputFrom, XMLProperty, MaxLength, SameLine, UseHeight, ValidationRule, ValidationMsg, Enabled) VALUES (201, 20, 2, 0, 0, 'Amts&gericht', 'mAGName1', NULL, 100, 0, NULL, 1, 'Bitte geben Sie das Amtsgericht an.', 1);
INSERT INTO AssiData (ID, SeiteID, [Index], TypeOfControl, Typ, Caption, InputFrom, XMLProperty, MaxLength, SameLine, UseHeight, ValidationRule, ValidationMsg, Enabled) VALUES (202, 20, 3, 0, 0, '&Straße', 'mAGStrasse', NULL, 100, 0, NULL, 0, NULL, 1);
INSERT INTO AssiData (ID, SeiteID, [Index], TypeOfControl, Typ, Caption, InputFrom, XMLProperty, MaxLength, SameLine, UseHeight, ValidationRule, ValidationMsg, Enabled) VALUES (203, 20, 4, 0, 0, '&PLZ Ort', 'mAGPLZOrt', NULL, 100, 0, NULL, 0, NULL, 1);
INSERT INTO AssiData (ID, SeiteID, [Index], TypeOfControl, Typ, Caption, InputFrom, XMLProperty, MaxLength, SameLine, UseHeight, ValidationRule, ValidationMsg, Enabled) VALUES (204, 20, 5, 0, 7, 'Termin &am', 'mDatum', NULL, 8, 0, NULL, 1, 'Bitte geben Sie das Datum des Termins an.', 1);
INSERT INTO AssiData (ID, SeiteID, [Index], TypeOfControl, Typ, Caption, InputFrom, XMLProperty, MaxLength, SameLine, UseHeight, ValidationRule, ValidationMsg, Enabled) VALUES (205, 20, 6, 0, 0, '&um', 'mUhrzeit', NULL, 10, 1, NULL, 0, NULL, 1);
INSERT INTO AssiData (ID, SeiteID, [Index], TypeOfControl, Typ, Caption, InputFrom, XMLProperty, MaxLength, SameLine, UseHeight, ValidationRule, ValidationMsg, Enabled) VALUES (206, 20, 7, 7, NULL, 'Drucker', 'Drucker|Schacht', NULL, NULL, 0, NULL, 0, NULL, 1);

-- 002 95111 Vermögensverzeichnis (clsVvzPrivat): wizard «VVzNeu»; XMLProperty names the property of clsDataVvzPrivat
-- that ReadProp fills the item from and SaveData writes back.
INSERT INTO Assistenten (ID, Kennung, RegKey, FrmCaption, RegistryName, ZeigTitel, ZeigSchritte, SofortFertig, UseTabstrip, AutoTitleWidth, MinHeight, MinWidth, KeepColorSettings, Icon, Modal, TabsRightSized, IDTabstripPopupMenu) VALUES (21, 'VVzNeu', 'VVzNeu', 'Vermögensverzeichnis', 'assVVzNeu', 1, 1, 0, 0, 1, NULL, NULL, 0, NULL, 0, 0, 0);
-- Its commands: Assi_AssCommand runs the method named in Prozedur and reads the flags PREVIEWn / ALSPDFn from Parameter.
INSERT INTO AssiButtons (ID, AssiID, ClickID, Caption, ToolTip, EnablePage, Prozedur, Parameter, Reihenfolge) VALUES (21, 21, 100, '&Vorschau', 'Das Vermögensverzeichnis in der Seitenansicht zeigen', 1, 'PrintVvz', 'PREVIEW1|ALSPDF0', 1);
INSERT INTO AssiButtons (ID, AssiID, ClickID, Caption, ToolTip, EnablePage, Prozedur, Parameter, Reihenfolge) VALUES (22, 21, 101, '&Drucken', 'Das Vermögensverzeichnis drucken', 1, 'PrintVvz', 'PREVIEW0|ALSPDF0', 2);
INSERT INTO AssiSchritte (ID, AssiID, Seite, SchrittName, Titel, Hilfe, MainTitle, MainTitleBackColor, MainTitleForeColor) VALUES (21, 21, 1, 'Person', 'Angaben zur Person', 'Name, Geburt und Anschrift des Schuldners', 'Vermögensverzeichnis', NULL, NULL);
INSERT INTO AssiData (ID, SeiteID, [Index], TypeOfControl, Typ, Caption, InputFrom, XMLProperty, MaxLength, SameLine, UseHeight, ValidationRule, ValidationMsg, Enabled, PrintText) VALUES (210, 21, 1, 0, 0, '&Nachname', NULL, 'Nachname', 100, 0, NULL, 1, 'Bitte geben Sie den Nachnamen an.', 1, 'Name');
INSERT INTO AssiData (ID, SeiteID, [Index], TypeOfControl, Typ, Caption, InputFrom, XMLProperty, MaxLength, SameLine, UseHeight, ValidationRule, ValidationMsg, Enabled, PrintText) VALUES (211, 21, 2, 0, 0, '&Vornamen', NULL, 'Vornamen', 100, 0, NULL, 0, NULL, 1, 'Vornamen');
INSERT INTO AssiData (ID, SeiteID, [Index], TypeOfControl, Typ, Caption, InputFrom, XMLProperty, MaxLength, SameLine, UseHeight, ValidationRule, ValidationMsg, Enabled, PrintText) VALUES (212, 21, 3, 0, 7, '&Geburtsdatum', NULL, 'Geburtsdatum', 8, 0, NULL, 0, NULL, 1, 'Geburtsdatum');
INSERT INTO AssiData (ID, SeiteID, [Index], TypeOfControl, Typ, Caption, InputFrom, XMLProperty, MaxLength, SameLine, UseHeight, ValidationRule, ValidationMsg, Enabled, PrintText) VALUES (213, 21, 4, 0, 0, 'Geburts&ort', NULL, 'Geburtsort', 100, 1, NULL, 0, NULL, 1, 'Geburtsort');
INSERT INTO AssiData (ID, SeiteID, [Index], TypeOfControl, Typ, Caption, InputFrom, XMLProperty, MaxLength, SameLine, UseHeight, ValidationRule, ValidationMsg, Enabled, PrintText) VALUES (214, 21, 5, 0, 0, '&Straße', NULL, 'Strasse', 100, 0, NULL, 0, NULL, 1, 'Straße und Hausnummer');
INSERT INTO AssiData (ID, SeiteID, [Index], TypeOfControl, Typ, Caption, InputFrom, XMLProperty, MaxLength, SameLine, UseHeight, ValidationRule, ValidationMsg, Enabled, PrintText) VALUES (215, 21, 6, 0, 0, '&Ort', NULL, 'Ort', 100, 0, NULL, 0, NULL, 1, 'Postleitzahl und Ort');
-- 002 95300 Vermögensverzeichnis juristische Personen (clsVvzBearbeiten.ReadDB / PrintVVZJuristisch): the 30 questions in
-- the order of the wizard's pages 4 to 18, two a page. Only rows with Caption and Nummer count as pages (mRecCount 26 gives
-- the 19 pages of the eJur page numbers); 23bb, 23cc, 23b and the remarks have pages of their own names. Ankreuzfrage: «no|yes» texts.
INSERT INTO VvzJuristisch (ID, Sortierung, Nummer, Caption, Frage, Detail, Ankreuzfrage, Mindesthoehe) VALUES (1, 1, '1.', 'Büroeinrichtung', 'Besitzt die Gesellschaft eine Büroeinrichtung?', NULL, 'nein|ja, und zwar', 0);
INSERT INTO VvzJuristisch (ID, Sortierung, Nummer, Caption, Frage, Detail, Ankreuzfrage, Mindesthoehe) VALUES (2, 2, '2.', 'Ladeneinrichtung', 'Besitzt die Gesellschaft eine Ladeneinrichtung?', NULL, 'nein|ja, und zwar', 0);
INSERT INTO VvzJuristisch (ID, Sortierung, Nummer, Caption, Frage, Detail, Ankreuzfrage, Mindesthoehe) VALUES (3, 3, '3.', 'Werkstätten', 'Besitzt die Gesellschaft Werkstätten, Maschinen oder Werkzeuge?', NULL, 'nein|ja, und zwar', 0);
INSERT INTO VvzJuristisch (ID, Sortierung, Nummer, Caption, Frage, Detail, Ankreuzfrage, Mindesthoehe) VALUES (4, 4, '4.', 'Warenvorräte', 'Hat die Gesellschaft Warenvorräte?', NULL, 'nein|ja, und zwar', 0);
INSERT INTO VvzJuristisch (ID, Sortierung, Nummer, Caption, Frage, Detail, Ankreuzfrage, Mindesthoehe) VALUES (5, 5, '5.', 'Rohstoffvorräte', 'Hat die Gesellschaft Rohstoffvorräte?', NULL, 'nein|ja, und zwar', 0);
INSERT INTO VvzJuristisch (ID, Sortierung, Nummer, Caption, Frage, Detail, Ankreuzfrage, Mindesthoehe) VALUES (6, 6, '6a.', 'Kraftfahrzeuge', 'Kraftfahrzeuge der Gesellschaft (Art, Hersteller, amtliches Kennzeichen, Standort)', NULL, NULL, 0);
INSERT INTO VvzJuristisch (ID, Sortierung, Nummer, Caption, Frage, Detail, Ankreuzfrage, Mindesthoehe) VALUES (7, 7, '6b.', 'Sonstige Fahrzeuge', 'Sonstige Fahrzeuge der Gesellschaft (Anhänger, Boote, Luftfahrzeuge)', NULL, NULL, 0);
INSERT INTO VvzJuristisch (ID, Sortierung, Nummer, Caption, Frage, Detail, Ankreuzfrage, Mindesthoehe) VALUES (8, 8, '7.', 'Sachen von Wert', 'Besitzt die Gesellschaft sonstige Sachen von Wert?', NULL, 'nein|ja, und zwar', 0);
INSERT INTO VvzJuristisch (ID, Sortierung, Nummer, Caption, Frage, Detail, Ankreuzfrage, Mindesthoehe) VALUES (9, 9, '8a.', 'Auf Abzahlung gekauft', 'Wurden Sachen auf Abzahlung oder unter Eigentumsvorbehalt gekauft?', NULL, 'nein|ja, und zwar', 0);
INSERT INTO VvzJuristisch (ID, Sortierung, Nummer, Caption, Frage, Detail, Ankreuzfrage, Mindesthoehe) VALUES (10, 10, '8b.', 'Verpfändet', 'Sind Sachen freiwillig verpfändet oder zur Sicherheit übereignet?', NULL, 'nein|ja, und zwar', 0);
INSERT INTO VvzJuristisch (ID, Sortierung, Nummer, Caption, Frage, Detail, Ankreuzfrage, Mindesthoehe) VALUES (11, 11, '8c.', 'Gepfändet', 'Sind Sachen bereits gepfändet?', NULL, 'nein|ja, und zwar', 0);
INSERT INTO VvzJuristisch (ID, Sortierung, Nummer, Caption, Frage, Detail, Ankreuzfrage, Mindesthoehe) VALUES (12, 12, '9.', 'Kassenbestand', 'Kassenbestand (Bargeld) der Gesellschaft', NULL, NULL, 0);
INSERT INTO VvzJuristisch (ID, Sortierung, Nummer, Caption, Frage, Detail, Ankreuzfrage, Mindesthoehe) VALUES (13, 13, '10.', 'Girokonten', 'Girokonten der Gesellschaft (Kreditinstitut, IBAN, Kontostand)', NULL, NULL, 0);
INSERT INTO VvzJuristisch (ID, Sortierung, Nummer, Caption, Frage, Detail, Ankreuzfrage, Mindesthoehe) VALUES (14, 14, '11.', 'Wertpapiere', 'Besitzt die Gesellschaft Wertpapiere?', NULL, 'nein|ja, und zwar', 0);
INSERT INTO VvzJuristisch (ID, Sortierung, Nummer, Caption, Frage, Detail, Ankreuzfrage, Mindesthoehe) VALUES (15, 15, '12.', 'Grundvermögen', 'Hat die Gesellschaft Grundvermögen?', NULL, 'nein|ja, und zwar', 0);
INSERT INTO VvzJuristisch (ID, Sortierung, Nummer, Caption, Frage, Detail, Ankreuzfrage, Mindesthoehe) VALUES (16, 16, '13.', 'Bauten auf fremdem Grund', 'Hat die Gesellschaft Bauten auf fremdem Grund und Boden?', NULL, 'nein|ja, und zwar', 0);
INSERT INTO VvzJuristisch (ID, Sortierung, Nummer, Caption, Frage, Detail, Ankreuzfrage, Mindesthoehe) VALUES (17, 17, '14.', 'Rechte der Gesellschaft', 'Hat die Gesellschaft Patente, Lizenzen, Marken oder andere Rechte?', NULL, 'nein|ja, und zwar', 0);
INSERT INTO VvzJuristisch (ID, Sortierung, Nummer, Caption, Frage, Detail, Ankreuzfrage, Mindesthoehe) VALUES (18, 18, '15.', 'Rechte an Grundstücken', 'Hat die Gesellschaft Rechte an Grundstücken (Hypotheken, Grundschulden)?', NULL, 'nein|ja, und zwar', 0);
INSERT INTO VvzJuristisch (ID, Sortierung, Nummer, Caption, Frage, Detail, Ankreuzfrage, Mindesthoehe) VALUES (19, 19, '16.', 'Beteiligungen', 'Ist die Gesellschaft an anderen Unternehmen beteiligt?', NULL, 'nein|ja, und zwar', 0);
INSERT INTO VvzJuristisch (ID, Sortierung, Nummer, Caption, Frage, Detail, Ankreuzfrage, Mindesthoehe) VALUES (20, 20, '17.', 'Steuererstattungen', 'Stehen der Gesellschaft Steuererstattungen zu?', NULL, 'nein|ja, und zwar', 0);
INSERT INTO VvzJuristisch (ID, Sortierung, Nummer, Caption, Frage, Detail, Ankreuzfrage, Mindesthoehe) VALUES (21, 21, '18.', 'Ansprüche gegen Gesellschafter', 'Hat die Gesellschaft Ansprüche gegen Gesellschafter (ausstehende Einlagen, Darlehen)?', NULL, 'nein|ja, und zwar', 0);
INSERT INTO VvzJuristisch (ID, Sortierung, Nummer, Caption, Frage, Detail, Ankreuzfrage, Mindesthoehe) VALUES (22, 22, '19.', 'Aufträge', 'Hat die Gesellschaft laufende Aufträge?', NULL, 'nein|ja, und zwar', 0);
INSERT INTO VvzJuristisch (ID, Sortierung, Nummer, Caption, Frage, Detail, Ankreuzfrage, Mindesthoehe) VALUES (23, 23, '20.', 'Außenstände', 'Hat die Gesellschaft Außenstände aus Lieferungen und Leistungen?', NULL, 'nein|ja, und zwar', 0);
INSERT INTO VvzJuristisch (ID, Sortierung, Nummer, Caption, Frage, Detail, Ankreuzfrage, Mindesthoehe) VALUES (24, 24, '21.', 'Weitere Forderungen', 'Hat die Gesellschaft weitere Forderungen?', NULL, 'nein|ja, und zwar', 0);
INSERT INTO VvzJuristisch (ID, Sortierung, Nummer, Caption, Frage, Detail, Ankreuzfrage, Mindesthoehe) VALUES (25, 25, '22.', 'Forderungen gepfändet', 'Sind Forderungen der Gesellschaft gepfändet oder abgetreten?', NULL, 'nein|ja, und zwar', 0);
INSERT INTO VvzJuristisch (ID, Sortierung, Nummer, Caption, Frage, Detail, Ankreuzfrage, Mindesthoehe) VALUES (26, 26, '23.', 'Veräußerungen', 'Hat die Gesellschaft in den letzten vier Jahren Vermögen unentgeltlich oder an nahestehende Personen veräußert?', NULL, NULL, 0);
INSERT INTO VvzJuristisch (ID, Sortierung, Nummer, Caption, Frage, Detail, Ankreuzfrage, Mindesthoehe) VALUES (27, 27, '23bb.', NULL, 'bb) Veräußerungen an nahestehende Personen in den letzten zwei Jahren', NULL, NULL, 0);
INSERT INTO VvzJuristisch (ID, Sortierung, Nummer, Caption, Frage, Detail, Ankreuzfrage, Mindesthoehe) VALUES (28, 28, '23cc.', NULL, 'cc) Unentgeltliche Leistungen in den letzten vier Jahren', NULL, NULL, 0);
INSERT INTO VvzJuristisch (ID, Sortierung, Nummer, Caption, Frage, Detail, Ankreuzfrage, Mindesthoehe) VALUES (29, 29, '23b.', NULL, 'Wurden Vermögensgegenstände der Gesellschaft zur Seite geschafft?', NULL, 'nein|ja, und zwar', 0);
INSERT INTO VvzJuristisch (ID, Sortierung, Nummer, Caption, Frage, Detail, Ankreuzfrage, Mindesthoehe) VALUES (30, 30, NULL, NULL, 'Weitere Anmerkungen', NULL, NULL, 0);

-- 003 96730 GV 12 (2025): the counts of the indicators that clsGV12 sets as variables, one line a group.
INSERT INTO Textbausteine (ID, Beschreibung, Textbaustein) VALUES (4330, 'GV 12 (2025)', '+000+000014001GV 12 «JAHRGANG» («ZEITRAUM»)
+012+000010000Kennziffern 2a: «2A»  2b: «2B»  2c: «2C»  2d: «2D»
+018+000010000Kennziffern 3a: «3A»  3b: «3B»  3c: «3C»  3d: «3D»  3e: «3E»  3f: «3F»  3g: «3G»  3h: «3H»  3i: «3I»
+024+000010000Kennziffern 4a: «4A»  4b: «4B»  4c: «4C»
+030+000010000Kennziffern 5a: «5A»  5b: «5B»  5c: «5C»  5d: «5D»  5e: «5E»
+036+000010000Kennziffern 6a: «6A»  6b: «6B»  7a: «7A»  7b: «7B»  7c: «7C»  7d: «7D»
+042+000010000Kennziffern 8a: «8A»  8b: «8B»  9a: «9A»  9b: «9B»
+054+000010000Gedruckt am «DRUCKDATUM»');
INSERT INTO Overlay (ID, ProtokollID, BausteinID, Seite, Zeile, Spalte) VALUES (4330, 433, 4330, 1, 20, 20);
-- 003 96716 nicht erledigte ZVs: the names of the case file stacks (018 Allgemein.StapelNamen writes them to Stapel.dat; stack n is line n + 1).
INSERT INTO Setup (ID, Dateiname, Inhalt) VALUES (9716, 'Stapel.dat', 'Stapel 0
Stapel 1
Stapel 2
Stapel 3
Stapel 4
Stapel 5
Stapel 6
Stapel 7
Stapel 8
Stapel 9');

-- 014 92103 Korrektur Jahrestabelle: the mask of clsKBIIJahresTabelle (fields as its LoadValues/SaveValues map the year values and overrun entries)
INSERT INTO Masken (ID, Name, IO) VALUES (1401, 'JahreswerteN', 'JahreswerteN,41
0,1,5,12,36,"KB-Nummer@@3Jahreswerte@7KBNUMMER"
2,2,5,12,37,"Eingezahlt@@7EINGEZAHLT"
2,3,5,12,37,"Gebühren@@7GEBÜHREN"
2,4,5,12,37,"Kleinbeträge@@7KLEINBETRÄGE"
2,5,5,12,37,"Dokumentenpauschale@@7DOKUMENTENPAUSCHALE"
2,6,5,12,37,"Wegegeld@@7WEGEGELD"
2,7,5,12,37,"Reisekosten@@7REISEKOSTEN"
2,8,5,12,37,"Auslagenpauschale@@7AUSLAGENPAUSCHALE"
2,9,5,12,37,"Sonstige Auslagen@@7SONSTIGEAUSLAGEN"
2,10,5,12,37,"Ausgezahlt@@7AUSGEZAHLT"
2,11,5,12,37,"Wegegeld PKH@@7WEGEGELDPKH"
2,12,5,12,37,"Auslagen PKH@@7AUSLAGENPKH"
2,13,5,12,37,"Einbehaltene Entschädigung@@7EINBEHALTENEENTSCHÄDIGUNG"
2,14,5,12,37,"Einbehaltene Vergütung@@7EINBEHALTENEVERGÜTUNG"
2,15,5,12,37,"Abgelieferte Gebührenanteile@@7ABGELIEFERTEGEBÜHRENANTEILE"
2,16,5,12,37,"Abgelieferte Kleinbeträge@@7ABGELIEFERTEKLEINBETRÄGE"
2,17,5,12,37,"Gebühren 90 Prozent@@7GEBÜHREN90PROZENT"
2,18,5,12,37,"Gebühren vor BKEntschVO@@7GEBÜHRENVORBKENTSCHVO"
2,19,5,12,37,"Dokumentenpauschale vor BKEntschVO@@7DOKUMENTENPAUSCHALEVORBKENTSCHVO"
2,20,5,12,37,"Auslagen 10B@@7AUSLAGEN10B"
2,21,5,12,37,"Auszahlen 10B@@7AUSZAHLEN10B"
16,1,5,12,36,"Überschreitung 1 KB-Nummer@@3Überschreitungen@7ÜBERSCHREITUNG1KBNUMMER"
2,2,5,12,37,"Überschreitung 1 Betrag 1@@7ÜBERSCHREITUNG1BETRAG1"
2,3,5,12,37,"Überschreitung 1 Betrag 2@@7ÜBERSCHREITUNG1BETRAG2"
2,4,5,12,37,"Überschreitung 1 Betrag 3@@7ÜBERSCHREITUNG1BETRAG3"
0,5,5,12,36,"Überschreitung 2 KB-Nummer@@7ÜBERSCHREITUNG2KBNUMMER"
2,6,5,12,37,"Überschreitung 2 Betrag 1@@7ÜBERSCHREITUNG2BETRAG1"
2,7,5,12,37,"Überschreitung 2 Betrag 2@@7ÜBERSCHREITUNG2BETRAG2"
2,8,5,12,37,"Überschreitung 2 Betrag 3@@7ÜBERSCHREITUNG2BETRAG3"
0,9,5,12,36,"Überschreitung 3 KB-Nummer@@7ÜBERSCHREITUNG3KBNUMMER"
2,10,5,12,37,"Überschreitung 3 Betrag 1@@7ÜBERSCHREITUNG3BETRAG1"
2,11,5,12,37,"Überschreitung 3 Betrag 2@@7ÜBERSCHREITUNG3BETRAG2"
2,12,5,12,37,"Überschreitung 3 Betrag 3@@7ÜBERSCHREITUNG3BETRAG3"
0,13,5,12,36,"Überschreitung 4 KB-Nummer@@7ÜBERSCHREITUNG4KBNUMMER"
2,14,5,12,37,"Überschreitung 4 Betrag 1@@7ÜBERSCHREITUNG4BETRAG1"
2,15,5,12,37,"Überschreitung 4 Betrag 2@@7ÜBERSCHREITUNG4BETRAG2"
2,16,5,12,37,"Überschreitung 4 Betrag 3@@7ÜBERSCHREITUNG4BETRAG3"
0,17,5,12,36,"Überschreitung 5 KB-Nummer@@7ÜBERSCHREITUNG5KBNUMMER"
2,18,5,12,37,"Überschreitung 5 Betrag 1@@7ÜBERSCHREITUNG5BETRAG1"
2,19,5,12,37,"Überschreitung 5 Betrag 2@@7ÜBERSCHREITUNG5BETRAG2"
2,20,5,12,37,"Überschreitung 5 Betrag 3@@7ÜBERSCHREITUNG5BETRAG3"
1,1,0');

-- 003 91218 Anfrage EMA: the XJustiz code lists that 018 clsAnaylsiereSchuldner reads for the debtor (address types 3.0,
-- genders 2.1 in their order, salutations 1.0, states 2.0).
ALTER TABLE CodeListen_XJustiz ADD COLUMN Reihenfolge INT;
INSERT INTO CodeListen_XJustiz (ID, Codeliste, Version, Schluessel, SchluesselAlternativ, Wert, Reihenfolge) VALUES
(9121801, 10, '3.0', '1', '1', 'Privatanschrift', 1),
(9121802, 10, '3.0', '2', '2', 'Geschäftsanschrift', 2),
(9121803, 10, '3.0', '3', '3', 'keine Adresse', 3),
(9121804, 7, '2.1', '1', '1', 'männlich', 1),
(9121805, 7, '2.1', '2', '2', 'weiblich', 2),
(9121806, 7, '2.1', '3', '3', 'unbekannt', 3),
(9121807, 5, '1.0', '1', '1', 'Herr', 1),
(9121808, 5, '1.0', '2', '2', 'Frau', 2),
(9121809, 6, '2.0', '000', 'DEU', 'Deutschland', 1);

COMMIT;
