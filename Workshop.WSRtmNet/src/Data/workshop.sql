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
INSERT INTO Masken (ID, Name, IO) VALUES (1801, 'AWStammNeu', 'AWStammNeu,78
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
0,78,5,40,0,"E-Mail/SAFE-ID@@7EMAILSAFEID"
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
-- The data of the jobs that print these layouts, a short label and its variable a line
-- (format of text blocks 1 and 2); the overlay rows put them below the layout name, page by page.
INSERT INTO Textbausteine (ID, Beschreibung, Textbaustein) VALUES (2201, 'Zustellungsurkunde: Daten', '+000+000009000DR-Nr.: «DRNR»
+005+000009000Schuldner: «SN» «SZ»
+010+000009000Gläubiger: «GN»
+015+000009000Zustellung an: «ZUSTNAME1» «ZUSTNAME2»
+020+000009000Anschrift: «ZUSTSTRASSE»
+025+000009000Ort: «ZUSTORT»
IF «PERSON» <> "" THEN
+030+000009000Übergeben an: «PERSON»
ENDIF
IF «DATUM» <> "" THEN
+035+000009000Datum: «DATUM»
ENDIF
+040+000009000Uhrzeit: «UHRZEIT»
IF «SCHRIFTSTUECK1» <> "" THEN
+045+000009000Schriftstück: «SCHRIFTSTUECK1»
ENDIF
IF «AZTITEL» <> "" THEN
+050+000009000Aktenzeichen: «AZTITEL»
ENDIF
IF «ZUSTDATUM» <> "" THEN
+055+000009000Zugestellt am: «ZUSTDATUM»
ENDIF
IF «KEINEUNTERSCHRIFT» <> "" THEN
+060+000009000Keine Unterschrift: «KEINEUNTERSCHRIFT»
ENDIF
IF «MITSCHRIFTBEANTWORTUNG» <> "" THEN
+065+000009000Mit Schriftbeantwortung: «MITSCHRIFTBEANTWORTUNG»
ENDIF
IF «NEBSTNICHTDRUCKEN» <> "" THEN
+070+000009000Nebst nicht drucken: «NEBSTNICHTDRUCKEN»
ENDIF
IF «OHNEPOST» <> "" THEN
+075+000009000Ohne Post: «OHNEPOST»
ENDIF
IF «OHNE840» <> "" THEN
+080+000009000Ohne 840: «OHNE840»
ENDIF
IF «ZAHLUNGSVERBOT» <> "" THEN
+085+000009000Zahlungsverbot: «ZAHLUNGSVERBOT»
ENDIF
IF «MITEINLEGUNG» <> "" THEN
+090+000009000Mit Einlegung: «MITEINLEGUNG»
ENDIF
IF «STRURSCHRIFT» <> "" THEN
+095+000009000Urschrift gestrichen: «STRURSCHRIFT»
ENDIF
IF «STRAUSFERTIGUNG» <> "" THEN
+100+000009000Ausfertigung gestrichen: «STRAUSFERTIGUNG»
ENDIF
IF «STRABSCHRIFT» <> "" THEN
+105+000009000Abschrift gestrichen: «STRABSCHRIFT»
ENDIF');
INSERT INTO Textbausteine (ID, Beschreibung, Textbaustein) VALUES (2202, 'Post-ZU: Daten', '+000+000009000DR-Nr.: «DRNR»
+005+000009000Schuldner: «SN» «SZ»
+010+000009000Gläubiger: «GN»
+015+000009000Zustellung an: «ZUSTNAME1» «ZUSTNAME2»
+020+000009000Anschrift: «ZUSTSTRASSE»
+025+000009000Ort: «ZUSTORT»
IF «SCHRIFTSTUECK1» <> "" THEN
+030+000009000Schriftstück: «SCHRIFTSTUECK1»
ENDIF
IF «SCHRIFTSTUECK2» <> "" THEN
+035+000009000Schriftstück 2: «SCHRIFTSTUECK2»
ENDIF
IF «SCHRIFTSTUECK3» <> "" THEN
+040+000009000Schriftstück 3: «SCHRIFTSTUECK3»
ENDIF
IF «AZTITEL» <> "" THEN
+045+000009000Aktenzeichen: «AZTITEL»
ENDIF
IF «ZUSTDATUM» <> "" THEN
+050+000009000Zustelldatum: «ZUSTDATUM»
ENDIF
IF «BARCODE» <> "" THEN
+055+000009000Sendungsnummer: «BARCODE»
ENDIF
IF «POST» <> "" THEN
+060+000009000Post: «POST»
ENDIF
IF «POST1» <> "" THEN
+065+000009000Post Zeile 1: «POST1»
ENDIF
IF «POST2» <> "" THEN
+070+000009000Post Zeile 2: «POST2»
ENDIF
IF «BEZIRKAG» <> "" THEN
+075+000009000Bezirk AG: «BEZIRKAG»
ENDIF
IF «BEZIRKLG» <> "" THEN
+080+000009000Bezirk LG: «BEZIRKLG»
ENDIF
IF «NICHTINLANDS» <> "" THEN
+085+000009000Nicht Inland: «NICHTINLANDS»
ENDIF
IF «ERSATZAUSGESCHLOSSEN» <> "" THEN
+090+000009000Ersatzzustellung ausgeschlossen: «ERSATZAUSGESCHLOSSEN»
ENDIF
IF «KEINEERSATZAN» <> "" THEN
+095+000009000Keine Ersatzzustellung an: «KEINEERSATZAN»
ENDIF
IF «KEINEERSATZANTEXT» <> "" THEN
+100+000009000Text: «KEINEERSATZANTEXT»
ENDIF
IF «NDNZUZUSTELLEN» <> "" THEN
+105+000009000Nicht vor Datum: «NDNZUZUSTELLEN»
ENDIF
IF «MITUHRZEIT» <> "" THEN
+110+000009000Mit Uhrzeit: «MITUHRZEIT»
ENDIF
IF «STRURSCHRIFT» <> "" THEN
+115+000009000Urschrift gestrichen: «STRURSCHRIFT»
ENDIF
IF «STRAUSFERTIGUNG» <> "" THEN
+120+000009000Ausfertigung gestrichen: «STRAUSFERTIGUNG»
ENDIF
IF «STRABSCHRIFT» <> "" THEN
+125+000009000Abschrift gestrichen: «STRABSCHRIFT»
ENDIF
IF «NURSCHRIFTSTUECK» <> "" THEN
+130+000009000Nur Schriftstück: «NURSCHRIFTSTUECK»
ENDIF
IF «HINWEISUEBERGABE» <> "" THEN
+135+000009000Hinweis Übergabe: «HINWEISUEBERGABE»
ENDIF
IF «HINWEISVORBLATT» <> "" THEN
+140+000009000Hinweis Vorblatt: «HINWEISVORBLATT»
ENDIF
IF «PRTID» <> "" THEN
+145+000009000Formular: «PRTID»
ENDIF');
INSERT INTO Textbausteine (ID, Beschreibung, Textbaustein) VALUES (2203, 'Post-ZU Rückseite: Daten', 'IF «RUECKN1» <> "" THEN
+000+000009000Rücksendung an: «RUECKN1»
ENDIF
IF «RUECKN2» <> "" THEN
+005+000009000Name 2: «RUECKN2»
ENDIF
IF «RUECKN3» <> "" THEN
+010+000009000Name 3: «RUECKN3»
ENDIF
IF «RUECK1» <> "" THEN
+015+000009000Straße: «RUECK1»
ENDIF
IF «RUECK2» <> "" THEN
+020+000009000Ort: «RUECK2»
ENDIF
IF «DRUCKRUECK» <> "" THEN
+025+000009000Rücksendeanschrift drucken: «DRUCKRUECK»
ENDIF
+030+000009000Gerichtsvollzieher: «DN»
+035+000009000Anschrift: «DS»
+040+000009000Ort: «DO»');
INSERT INTO Textbausteine (ID, Beschreibung, Textbaustein) VALUES (2204, 'Vorblatt / Postübergabeurkunde: Daten', '+000+000009000DR-Nr.: «DRNR»
+005+000009000Schuldner: «SN» «SZ»
+010+000009000Gläubiger: «GN»
+015+000009000Zustellung an: «ZUSTNAME1» «ZUSTNAME2»
+020+000009000Anschrift: «ZUSTSTRASSE»
+025+000009000Ort: «ZUSTORT»
IF «SCHRIFTSTUECK1» <> "" THEN
+030+000009000Schriftstück: «SCHRIFTSTUECK1»
ENDIF
IF «AZTITEL» <> "" THEN
+035+000009000Aktenzeichen: «AZTITEL»
ENDIF
IF «ZUSTDATUM» <> "" THEN
+040+000009000Zustelldatum: «ZUSTDATUM»
ENDIF
IF «ZUGESTELLTAM» <> "" THEN
+045+000009000Zugestellt am drucken: «ZUGESTELLTAM»
ENDIF
IF «NICHTZWEIÜBERGABEURKUNDEN» <> "" THEN
+050+000009000Nicht zwei Übergabeurkunden: «NICHTZWEIÜBERGABEURKUNDEN»
ENDIF
IF «BARCODE» <> "" THEN
+055+000009000Sendungsnummer: «BARCODE»
ENDIF
IF «POST» <> "" THEN
+060+000009000Post: «POST»
ENDIF
IF «POST1» <> "" THEN
+065+000009000Post Zeile 1: «POST1»
ENDIF
IF «POST2» <> "" THEN
+070+000009000Post Zeile 2: «POST2»
ENDIF
IF «HINWEISUEBERGABE» <> "" THEN
+075+000009000Hinweis Übergabe: «HINWEISUEBERGABE»
ENDIF
IF «HINWEISVORBLATT» <> "" THEN
+080+000009000Hinweis Vorblatt: «HINWEISVORBLATT»
ENDIF
IF «RUECKN1» <> "" THEN
+085+000009000Rücksendung an: «RUECKN1» «RUECKN2»
ENDIF
IF «RUECK1» <> "" THEN
+090+000009000Rücksendeanschrift: «RUECK1» «RUECK2»
ENDIF');
INSERT INTO Textbausteine (ID, Beschreibung, Textbaustein) VALUES (2205, 'Öffentliche Zustellung: Daten', '+000+000009000DR-Nr.: «DRNR»
IF «AMTSGERICHT» <> "" THEN
+005+000009000Amtsgericht: «AMTSGERICHT»
ENDIF
+010+000009000Gläubiger: «RUBRUMGL»
+015+000009000Schuldner: «RUBRUMSCH»
+020+000009000Datum: «DATUM»
+025+000009000Verfahren (VAK): «VAK»
+030+000009000Öffentliche Zustellung am: «DATUMOEFFZU»
+035+000009000Angeheftet: «ANGEHEFTET»
+040+000009000Ende der Anheftung: «ENDEDATUM»
+045+000009000Zimmer: «ZIMMER»
IF «ANGEHAKT» <> "" THEN
+050+000009000Rechtsnachteile: «ANGEHAKT»
ENDIF
IF «FREIERTEXT» <> "" THEN
+055+000009000Verfügung: «FREIERTEXT»
ENDIF');
INSERT INTO Textbausteine (ID, Beschreibung, Textbaustein) VALUES (2206, 'Seriendruck E-ZU: Daten', '+000+000009000DR-Nr.: «DRNR»
+005+000009000Schuldner: «DERSCHULDNER»
+010+000009000Gläubiger: «GN»
+015+000009000Zustellung an: «ZUSTNAME1» «ZUSTNAME2»
+020+000009000Anschrift: «ZUSTSTRASSE»
+025+000009000Ort: «ZUSTORT»
+030+000009000Mit Aufforderung: «AUFFORDERUNG»
+035+000009000Mit Postvermerk: «POSTVERMERK»
+040+000009000Seriendruck: «SERIENDRUCK»');
INSERT INTO Textbausteine (ID, Beschreibung, Textbaustein) VALUES (2207, 'GV 10: Daten', '+000+000009000DR-Nr.: «DRNR»
+005+000009000Empfänger: «GERICHTSNAME»
+010+000009000Straße: «GERICHTSSTRASSE»
+015+000009000Ort: «GERICHTSORT»
+020+000009000Aktenzeichen: «AZ»
+025+000009000PKH: «PKH»
+030+000009000Gebühr 1: «CAPTION1» «GEBUEHR1»
+035+000009000Gebühr 2: «CAPTION2» «GEBUEHR2»
+040+000009000Gebühr 3: «CAPTION3» «GEBUEHR3»
+045+000009000Gebühr 4: «CAPTION4» «GEBUEHR4»
+050+000009000Gebühr 5: «CAPTION5» «GEBUEHR5»
IF «CAPTION6» <> "" THEN
+055+000009000Gebühr 6: «CAPTION6» «GEBUEHR6»
ENDIF
+060+000009000Summe: «SUMME»
IF «MITUNTERSCHRIFT» <> "" THEN
+065+000009000Mit Unterschrift: «MITUNTERSCHRIFT»
ENDIF
IF «MITSIEGEL» <> "" THEN
+070+000009000Mit Siegel: «MITSIEGEL»
ENDIF');
INSERT INTO Textbausteine (ID, Beschreibung, Textbaustein) VALUES (2208, 'GV 9: Daten', '+000+000009000DR-Nr.: «DRNR»
+005+000009000Kasse: «KASSE»
+010+000009000Gericht: «GERICHTSNAME»
+015+000009000Straße: «GERICHTSSTRASSE»
+020+000009000Ort: «GERICHTSORT»
+025+000009000SAFE-ID: «SAFEID»
+030+000009000Summe: «SUMME»
+035+000009000Kommentar: «KOMMENTARZEILE1»
+040+000009000Kommentar: «KOMMENTARZEILE2»
IF «MITUNTERSCHRIFT» <> "" THEN
+045+000009000Mit Unterschrift: «MITUNTERSCHRIFT»
ENDIF
IF «MITSIEGEL» <> "" THEN
+050+000009000Mit Siegel: «MITSIEGEL»
ENDIF');
INSERT INTO Textbausteine (ID, Beschreibung, Textbaustein) VALUES (2209, 'GV 13: Daten', 'IF «AUSZUGNR1» <> "" THEN
+000+000008000Auszug Nr. 1: «AUSZUGNR1»
ENDIF
IF «AUSZUGVOM1» <> "" THEN
+004+000008000vom: «AUSZUGVOM1»
ENDIF
IF «AUSZUGNR2» <> "" THEN
+008+000008000Auszug Nr. 2: «AUSZUGNR2»
ENDIF
IF «AUSZUGVOM2» <> "" THEN
+012+000008000vom: «AUSZUGVOM2»
ENDIF
IF «EINZAHLUNGSBELEGVOM» <> "" THEN
+016+000008000Einzahlungsbeleg vom: «EINZAHLUNGSBELEGVOM»
ENDIF
IF «VONKBNR» <> "" THEN
+020+000008000Von KB-Nr.: «VONKBNR»
ENDIF
IF «BISKBNR» <> "" THEN
+024+000008000Bis KB-Nr.: «BISKBNR»
ENDIF
IF «SPALTE4» <> "" THEN
+028+000008000Spalte 4: «SPALTE4»
ENDIF
IF «BARGELD» <> "" THEN
+032+000008000Bargeld: «BARGELD»
ENDIF
IF «ABLIEFERUNG» <> "" THEN
+036+000008000Ablieferung: «ABLIEFERUNG»
ENDIF
IF «GUTHABEN1» <> "" THEN
+040+000008000Guthaben 1: «GUTHABEN1»
ENDIF
IF «GUTHABEN2» <> "" THEN
+044+000008000Guthaben 2: «GUTHABEN2»
ENDIF
IF «EINZAHLUNGEN» <> "" THEN
+048+000008000Einzahlungen: «EINZAHLUNGEN»
ENDIF
IF «SUMME» <> "" THEN
+052+000008000Summe: «SUMME»
ENDIF
IF «UEBERWEISUNGEN» <> "" THEN
+056+000008000Überweisungen: «UEBERWEISUNGEN»
ENDIF
IF «SUMMEGUTHABEN» <> "" THEN
+060+000008000Summe Guthaben: «SUMMEGUTHABEN»
ENDIF
IF «ISTBESTAND» <> "" THEN
+064+000008000Istbestand: «ISTBESTAND»
ENDIF
IF «BISKBINR» <> "" THEN
+068+000008000Bis KB I-Nr.: «BISKBINR»
ENDIF
IF «EINGEZAHLTKBI» <> "" THEN
+072+000008000Eingezahlt KB I: «EINGEZAHLTKBI»
ENDIF
IF «VERWENDETKBI» <> "" THEN
+000+090008000Verwendet KB I: «VERWENDETKBI»
ENDIF
IF «NICHTVERWENDETKBI» <> "" THEN
+004+090008000Nicht verwendet KB I: «NICHTVERWENDETKBI»
ENDIF
IF «SPALTE5» <> "" THEN
+008+090008000Spalte 5: «SPALTE5»
ENDIF
IF «SPALTE6» <> "" THEN
+012+090008000Spalte 6: «SPALTE6»
ENDIF
IF «SPALTE7» <> "" THEN
+016+090008000Spalte 7: «SPALTE7»
ENDIF
IF «DRI5AB» <> "" THEN
+020+090008000DR I 5ab: «DRI5AB»
ENDIF
IF «SONSTIGES» <> "" THEN
+024+090008000Sonstiges: «SONSTIGES»
ENDIF
IF «SPALTE11» <> "" THEN
+028+090008000Spalte 11: «SPALTE11»
ENDIF
IF «SOLLBESTAND» <> "" THEN
+032+090008000Sollbestand: «SOLLBESTAND»
ENDIF
IF «FEHLBETRAG» <> "" THEN
+036+090008000Fehlbetrag: «FEHLBETRAG»
ENDIF
IF «UEBERSCHUSS» <> "" THEN
+040+090008000Überschuss: «UEBERSCHUSS»
ENDIF
IF «KASSEGLEICH» <> "" THEN
+044+090008000Kasse gleich: «KASSEGLEICH»
ENDIF
IF «BEIMGERICHT» <> "" THEN
+048+090008000beim Gericht: «BEIMGERICHT»
ENDIF
IF «ZUVIELEDRI» <> "" THEN
+052+090008000Zu viele DR I: «ZUVIELEDRI»
ENDIF
IF «ANZAHLDRI» <> "" THEN
+056+090008000Anzahl DR I: «ANZAHLDRI»
ENDIF
IF «ZUVIELEUEBERWEISUNGEN» <> "" THEN
+060+090008000Zu viele Überweisungen: «ZUVIELEUEBERWEISUNGEN»
ENDIF
IF «ANZAHLUEBERWEISUNGEN» <> "" THEN
+064+090008000Anzahl Überweisungen: «ANZAHLUEBERWEISUNGEN»
ENDIF
+068+090008000Blanko: «BLANKO»
+072+090008000Zentrale Prüfung: «ZENTRALEPRUEFUNG»
+080+000008001DR I (DR-Nr. Betrag):
IF «DRI1» <> "" THEN
+084+0000080001: «DRI1» «SUM1»
ENDIF
IF «DRI2» <> "" THEN
+084+0600080002: «DRI2» «SUM2»
ENDIF
IF «DRI3» <> "" THEN
+084+1200080003: «DRI3» «SUM3»
ENDIF
IF «DRI4» <> "" THEN
+088+0000080004: «DRI4» «SUM4»
ENDIF
IF «DRI5» <> "" THEN
+088+0600080005: «DRI5» «SUM5»
ENDIF
IF «DRI6» <> "" THEN
+088+1200080006: «DRI6» «SUM6»
ENDIF
IF «DRI7» <> "" THEN
+092+0000080007: «DRI7» «SUM7»
ENDIF
IF «DRI8» <> "" THEN
+092+0600080008: «DRI8» «SUM8»
ENDIF
IF «DRI9» <> "" THEN
+092+1200080009: «DRI9» «SUM9»
ENDIF
IF «DRI10» <> "" THEN
+096+00000800010: «DRI10» «SUM10»
ENDIF
IF «DRI11» <> "" THEN
+096+06000800011: «DRI11» «SUM11»
ENDIF
IF «DRI12» <> "" THEN
+096+12000800012: «DRI12» «SUM12»
ENDIF
IF «DRI13» <> "" THEN
+100+00000800013: «DRI13» «SUM13»
ENDIF
IF «DRI14» <> "" THEN
+100+06000800014: «DRI14» «SUM14»
ENDIF
IF «DRI15» <> "" THEN
+100+12000800015: «DRI15» «SUM15»
ENDIF
IF «DRI16» <> "" THEN
+104+00000800016: «DRI16» «SUM16»
ENDIF
IF «DRI17» <> "" THEN
+104+06000800017: «DRI17» «SUM17»
ENDIF
IF «DRI18» <> "" THEN
+104+12000800018: «DRI18» «SUM18»
ENDIF
IF «DRI19» <> "" THEN
+108+00000800019: «DRI19» «SUM19»
ENDIF
IF «DRI20» <> "" THEN
+108+06000800020: «DRI20» «SUM20»
ENDIF
IF «DRI21» <> "" THEN
+108+12000800021: «DRI21» «SUM21»
ENDIF
IF «DRI22» <> "" THEN
+112+00000800022: «DRI22» «SUM22»
ENDIF
IF «DRI23» <> "" THEN
+112+06000800023: «DRI23» «SUM23»
ENDIF
IF «DRI24» <> "" THEN
+112+12000800024: «DRI24» «SUM24»
ENDIF
IF «DRI25» <> "" THEN
+116+00000800025: «DRI25» «SUM25»
ENDIF
IF «DRI26» <> "" THEN
+116+06000800026: «DRI26» «SUM26»
ENDIF
IF «DRI27» <> "" THEN
+116+12000800027: «DRI27» «SUM27»
ENDIF
IF «DRI28» <> "" THEN
+120+00000800028: «DRI28» «SUM28»
ENDIF
IF «DRI29» <> "" THEN
+120+06000800029: «DRI29» «SUM29»
ENDIF
IF «DRI30» <> "" THEN
+120+12000800030: «DRI30» «SUM30»
ENDIF
IF «DRI31» <> "" THEN
+124+00000800031: «DRI31» «SUM31»
ENDIF
IF «DRI32» <> "" THEN
+124+06000800032: «DRI32» «SUM32»
ENDIF
IF «DRI33» <> "" THEN
+124+12000800033: «DRI33» «SUM33»
ENDIF
IF «DRI34» <> "" THEN
+128+00000800034: «DRI34» «SUM34»
ENDIF
IF «DRI35» <> "" THEN
+128+06000800035: «DRI35» «SUM35»
ENDIF
IF «DRI36» <> "" THEN
+128+12000800036: «DRI36» «SUM36»
ENDIF
IF «DRI37» <> "" THEN
+132+00000800037: «DRI37» «SUM37»
ENDIF
IF «DRI38» <> "" THEN
+132+06000800038: «DRI38» «SUM38»
ENDIF
IF «DRI39» <> "" THEN
+132+12000800039: «DRI39» «SUM39»
ENDIF
IF «DRI40» <> "" THEN
+136+00000800040: «DRI40» «SUM40»
ENDIF
IF «DRI41» <> "" THEN
+136+06000800041: «DRI41» «SUM41»
ENDIF
IF «DRI42» <> "" THEN
+136+12000800042: «DRI42» «SUM42»
ENDIF
IF «DRI43» <> "" THEN
+140+00000800043: «DRI43» «SUM43»
ENDIF
IF «DRI44» <> "" THEN
+140+06000800044: «DRI44» «SUM44»
ENDIF
IF «DRI45» <> "" THEN
+140+12000800045: «DRI45» «SUM45»
ENDIF
IF «SUMME1» <> "" THEN
+144+000008000Zw.-Summe 1: «SUMME1»
ENDIF
IF «SUMME2» <> "" THEN
+144+036008000Zw.-Summe 2: «SUMME2»
ENDIF
IF «SUMME3» <> "" THEN
+144+072008000Zw.-Summe 3: «SUMME3»
ENDIF
IF «SUMME4» <> "" THEN
+144+108008000Zw.-Summe 4: «SUMME4»
ENDIF
IF «SUMME5» <> "" THEN
+144+144008000Zw.-Summe 5: «SUMME5»
ENDIF
+148+000008001Überweisungen (KB-Nr. Betrag):
IF «UEB1» <> "" THEN
+152+0000080001: «UEB1» «UEBSUM1»
ENDIF
IF «UEB2» <> "" THEN
+152+0600080002: «UEB2» «UEBSUM2»
ENDIF
IF «UEB3» <> "" THEN
+152+1200080003: «UEB3» «UEBSUM3»
ENDIF
IF «UEB4» <> "" THEN
+156+0000080004: «UEB4» «UEBSUM4»
ENDIF
IF «UEB5» <> "" THEN
+156+0600080005: «UEB5» «UEBSUM5»
ENDIF
IF «UEB6» <> "" THEN
+156+1200080006: «UEB6» «UEBSUM6»
ENDIF
IF «UEB7» <> "" THEN
+160+0000080007: «UEB7» «UEBSUM7»
ENDIF
IF «UEB8» <> "" THEN
+160+0600080008: «UEB8» «UEBSUM8»
ENDIF
IF «UEBSUMME1» <> "" THEN
+164+000008000Zw.-Summe 1: «UEBSUMME1»
ENDIF
IF «UEBSUMME2» <> "" THEN
+164+036008000Zw.-Summe 2: «UEBSUMME2»
ENDIF
IF «UEBSUMME3» <> "" THEN
+164+072008000Zw.-Summe 3: «UEBSUMME3»
ENDIF
IF «UEBSUMME4» <> "" THEN
+164+108008000Zw.-Summe 4: «UEBSUMME4»
ENDIF
IF «UEBSUMME5» <> "" THEN
+164+144008000Zw.-Summe 5: «UEBSUMME5»
ENDIF');
INSERT INTO Textbausteine (ID, Beschreibung, Textbaustein) VALUES (2210, 'EGVP-Vertrag: Daten', '+000+000009000Ab Jahr: «ABJAHR»
+005+000009000Ab Monat: «ABMONAT»
+010+000009000Bundesland: «BUNDESLAND»
+015+000009000Ort: «ORT»
+020+000009000Datum: «DATUM»
+025+000009000E-Mail: «EMAIL»
+030+000009000IBAN: «IBAN»
+035+000009000BIC: «BIC»
+040+000009000Institut: «INSTITUT»
+045+000009000Nettopreis: «NETTOPREIS»
IF «BARCODE» <> "" THEN
+050+000009000Kennung: «BARCODE»
ENDIF
+055+000009000Kennung IBAN: «BARCODEIBAN»');
INSERT INTO Textbausteine (ID, Beschreibung, Textbaustein) VALUES (2211, 'Haftbefehl: Daten', '+000+000009000DR-Nr.: «DRNR»
+005+000009000Amtsgericht: «AMTSGERICHTN1»
+010+000009000Amtsgericht Zeile 2: «AMTSGERICHTN2»
+015+000009000Straße: «AMTSGERICHTSTRASSE»
+020+000009000Ort: «AMTSGERICHTPLZORT»
+025+000009000Termin: «TAGDATUM»
+030+000009000Uhrzeit: «UHRZEIT»
IF «BUERO» <> "" THEN
+035+000009000Ort des Termins: «BUERO»
ENDIF
IF «ADRESSAT» <> "" THEN
+040+000009000Adressat: «ADRESSAT»
ENDIF
IF «STRASSE» <> "" THEN
+045+000009000Straße: «STRASSE»
ENDIF
IF «PLZORT» <> "" THEN
+050+000009000Ort: «PLZORT»
ENDIF
IF «WOHNUNGSCHULDNER» <> "" THEN
+055+000009000Wohnung: «WOHNUNGSCHULDNER»
ENDIF
+060+000009000Amtsbezeichnung: «AMTSBEZEICHNUNG»
IF «807ZPO» <> "" THEN
+065+000009000§ 802c ZPO: «807ZPO»
ENDIF
IF «883ZPO» <> "" THEN
+070+000009000§ 883 ZPO: «883ZPO»
ENDIF
IF «903ZPO» <> "" THEN
+075+000009000§ 802d ZPO: «903ZPO»
ENDIF
IF «284AO» <> "" THEN
+080+000009000§ 284 AO: «284AO»
ENDIF
IF «315AO» <> "" THEN
+085+000009000§ 315 AO: «315AO»
ENDIF
IF «ERSCHIENEN» <> "" THEN
+090+000009000Nicht entschuldigt: «ERSCHIENEN»
ENDIF
IF «VERWEIGERT» <> "" THEN
+095+000009000Ohne Grund verweigert: «VERWEIGERT»
ENDIF
+100+000009000Mit Titel: «MITTITEL»
+105+000009000Mit Forderung: «MITFORD»
IF «MITANSPRUCH» <> "" THEN
+110+000009000Anspruch: «MITANSPRUCH»
ENDIF
+115+000009000Haft weil: «WEIL»
+120+000009000Schuldner / Vertreter: «ZUSTNAME1» «ZUSTNAME2»
+125+000009000Straße: «ZUSTSTRASSE»
+130+000009000Ort: «ZUSTORT»
+135+000009000Kein Vertreter: «KEINVERTRETER»
+140+000009000Ermächtigt: «ERMAECHTIGT»');
INSERT INTO Textbausteine (ID, Beschreibung, Textbaustein) VALUES (2212, 'Vermögensverzeichnis juristische Person: Kopf', '+000+000010000DR-Nr.: «DRNR»
+006+000010000Weitere DR-Nr.: «WEITEREDR»
+012+000010000Schuldner: «SCHULDNER»
+018+000010000Sitz: «SITZ»
+024+000010000Amtsgericht der Eintragung: «AMTSGERICHTGEINTRAGUNG»
+030+000010000HR-Nr.: «HRNR»
+036+000010000Lage: «LAGE»
IF «VVZDATUM» <> "" THEN
+042+000010000Datum: «VVZDATUM»
ENDIF
IF «STAMMEINLAGE» <> "" THEN
+048+000010000Stammeinlage erbracht: «STAMMEINLAGE»
ENDIF
IF «NACHSCHUSSPFLICHT» <> "" THEN
+054+000010000Nachschusspflicht: «NACHSCHUSSPFLICHT»
ENDIF
+060+000010000Blanko: «BLANKO»');
INSERT INTO Textbausteine (ID, Beschreibung, Textbaustein) VALUES (2213, 'Personalbedarfsberechnung: Beschriftung', '+034+017010001Monat
+034+059010001DR I
+034+079010001DR II
+034+099010001DR I bis
+039+099010001Bem.
+034+119010001DR I über
+039+119010001Bem./3
+034+139010001Gesamt
+046+017010000Januar
+052+017010000Februar
+058+017010000März
+070+017010000April
+076+017010000Mai
+082+017010000Juni
+094+017010000Juli
+100+017010000August
+106+017010000September
+118+017010000Oktober
+124+017010000November
+130+017010000Dezember
+064+0170100011. Quartal
+088+0170100012. Quartal
+112+0170100013. Quartal
+136+0170100014. Quartal');
INSERT INTO Textbausteine (ID, Beschreibung, Textbaustein) VALUES (2214, 'GV 5 Nordrhein-Westfalen: Daten', 'IF «ABRQUARTAL» <> "" THEN
+000+000008000Abrechnung Quartal: «ABRQUARTAL»
ENDIF
+004+000008000Jahr: «ABRJAHR»
IF «ABRVOM» <> "" THEN
+008+000008000vom: «ABRVOM»
ENDIF
IF «ABRBIS» <> "" THEN
+012+000008000bis: «ABRBIS»
ENDIF
+016+000008000Vollzeit: «VOLLZEIT»
+020+000008000Teilzeit: «TEILZEIT»
+024+000008000Arbeitszeit reduziert um: «ARBEITSZEITREDUZIERTUM»
+028+000008000Gebühren + Doku (Sp. 1-2): «SUMMESP1_2»
+032+000008000Jahressumme Sp. 3: «JAHRESSUMMESP3»
+036+000008000Vergütung: «VERGUETUNG»
+040+000008000Abzuliefern: «ABZULIEFERN»
+044+000008000Restbetrag: «RESTBETRAG»
+048+000008000Abzuziehen: «ABZUZIEHEN»
+052+000008000Summe abzuliefern: «SUMMEABZULIEFERN»
+056+000008000Einbehalten: «EINBEHALTEN»
+060+000008000Umsatzsteuer: «UMSATZSTEUER»
+064+000008000NRW/NDS: «NRWNDS»
+068+000008000Prozent 1: «PROZENT1»
+072+000008000Prozent 2: «PROZENT2»
+076+000008000Prozent 3: «PROZENT3»
+080+000008000Prozent 4: «PROZENT4»
+084+000008000Wert 1: «WERT1»
+088+000008000Wert 2: «WERT2»
+092+000008000Wert 3: «WERT3»
+096+000008000Wert 4: «WERT4»
+100+000008000Jahreswert 1: «JAHRESWERT1»
+104+000008000Jahreswert 2: «JAHRESWERT2»
+000+090008000Jahreswert 3: «JAHRESWERT3»
+004+090008000Jahreswert 4: «JAHRESWERT4»
+008+090008000Bemessungsgrenze: «BEMESSUNGSGRENZE»
+012+090008000Mehrbetrag 1: «MEHRBETRAG1»
+016+090008000Mehrbetrag 2: «MEHRBETRAG2»
+020+090008000Mehrbetrag 3: «MEHRBETRAG3»
+024+090008000Abgeliefert 1: «DATUMABGEL1» «ABGELIEFERT1»
+028+090008000Abgeliefert 2: «DATUMABGEL2» «ABGELIEFERT2»
+032+090008000Abgeliefert 3: «DATUMABGEL3» «ABGELIEFERT3»
+036+090008000Abgeliefert 4: «DATUMABGEL4» «ABGELIEFERT4»
+040+090008000Gebühren Vorquartale (Sp. 1a): «SUMMESP1a»
+044+090008000Doku Vorquartale (Sp. 2a): «SUMMESP2a»
+048+090008000Sp. 3a: «SUMMESP3a»
+052+090008000Sp. 4a: «SUMMESP4a»
+056+090008000Sp. 5a: «SUMMESP5a»
+060+090008000Kleinbeträge: «SUMMEKLEINBETRAEGE»
+064+090008000Bereits abgeliefert: «SUMMEBEREITSABGELIEFERT»
+068+090008000Sp. 1c: «SUMMESP1c»
+072+090008000Sp. 2c: «SUMMESP2c»
+076+090008000Sp. 3c: «SUMMESP3c»
+080+090008000Sp. 4c: «SUMMESP4c»
+084+090008000Sp. 5c: «SUMMESP5c»
+088+090008000Gebühren Quartal: «GEBQUARTAL»
+092+090008000Doku Quartal: «DOKUQUARTAL»
+096+090008000Jahressumme Sp. 4: «JAHRESSUMMESP4»
+100+090008000Jahressumme Sp. 5: «JAHRESSUMMESP5»');
INSERT INTO Textbausteine (ID, Beschreibung, Textbaustein) VALUES (2215, 'Schlusszusammenstellung: Daten', '+000+000007001Zeile
+000+014007001Nr
+000+030007001Eingez.
+000+046007001Gebühren
+000+062007001Kleinbetr.
+000+078007001Doku
+000+094007001Wegegeld
+000+110007001Reisek.
+000+126007001Ausl.-P.
+000+142007001Sonst. Ausl.
+000+158007001Ausgez.
+000+174007001PKH WG
+000+190007001PKH Ausl.
+000+206007001Vergütung
+000+222007001Abgel.
+000+238007001Ausl. 10B
+000+254007001Entn. 10B
+004+0000070001
+004+014007000«NR1»
+004+030007000«EIN1»
+004+046007000«GEB1»
+004+062007000«KL1»
+004+078007000«DOK1»
+004+094007000«WEG1»
+004+110007000«RK1»
+004+126007000«AUSL1»
+004+142007000«SAUSL1»
+004+158007000«AUSZ1»
+004+174007000«PKHW1»
+004+190007000«PKHA1»
+004+206007000«VERG1»
+004+222007000«ABGEL1»
+004+238007000«?AUS10B1»
+004+254007000«ENTN1»
+008+0000070002
+008+014007000«NR2»
+008+030007000«EIN2»
+008+046007000«GEB2»
+008+062007000«KL2»
+008+078007000«DOK2»
+008+094007000«WEG2»
+008+110007000«RK2»
+008+126007000«AUSL2»
+008+142007000«SAUSL2»
+008+158007000«AUSZ2»
+008+174007000«PKHW2»
+008+190007000«PKHA2»
+008+206007000«VERG2»
+008+222007000«ABGEL2»
+008+238007000«?AUS10B2»
+008+254007000«ENTN2»
+012+0000070003
+012+014007000«NR3»
+012+030007000«EIN3»
+012+046007000«GEB3»
+012+062007000«KL3»
+012+078007000«DOK3»
+012+094007000«WEG3»
+012+110007000«RK3»
+012+126007000«AUSL3»
+012+142007000«SAUSL3»
+012+158007000«AUSZ3»
+012+174007000«PKHW3»
+012+190007000«PKHA3»
+012+206007000«VERG3»
+012+222007000«ABGEL3»
+012+238007000«?AUS10B3»
+012+254007000«ENTN3»
+016+0000070004
+016+014007000«NR4»
+016+030007000«EIN4»
+016+046007000«GEB4»
+016+062007000«KL4»
+016+078007000«DOK4»
+016+094007000«WEG4»
+016+110007000«RK4»
+016+126007000«AUSL4»
+016+142007000«SAUSL4»
+016+158007000«AUSZ4»
+016+174007000«PKHW4»
+016+190007000«PKHA4»
+016+206007000«VERG4»
+016+222007000«ABGEL4»
+016+238007000«?AUS10B4»
+016+254007000«ENTN4»
+020+0000070005
+020+014007000«NR5»
+020+030007000«EIN5»
+020+046007000«GEB5»
+020+062007000«KL5»
+020+078007000«DOK5»
+020+094007000«WEG5»
+020+110007000«RK5»
+020+126007000«AUSL5»
+020+142007000«SAUSL5»
+020+158007000«AUSZ5»
+020+174007000«PKHW5»
+020+190007000«PKHA5»
+020+206007000«VERG5»
+020+222007000«ABGEL5»
+020+238007000«?AUS10B5»
+020+254007000«ENTN5»
+024+0000070006
+024+014007000«NR6»
+024+030007000«EIN6»
+024+046007000«GEB6»
+024+062007000«KL6»
+024+078007000«DOK6»
+024+094007000«WEG6»
+024+110007000«RK6»
+024+126007000«AUSL6»
+024+142007000«SAUSL6»
+024+158007000«AUSZ6»
+024+174007000«PKHW6»
+024+190007000«PKHA6»
+024+206007000«VERG6»
+024+222007000«ABGEL6»
+024+238007000«?AUS10B6»
+024+254007000«ENTN6»
+028+0000070007
+028+014007000«NR7»
+028+030007000«EIN7»
+028+046007000«GEB7»
+028+062007000«KL7»
+028+078007000«DOK7»
+028+094007000«WEG7»
+028+110007000«RK7»
+028+126007000«AUSL7»
+028+142007000«SAUSL7»
+028+158007000«AUSZ7»
+028+174007000«PKHW7»
+028+190007000«PKHA7»
+028+206007000«VERG7»
+028+222007000«ABGEL7»
+028+238007000«?AUS10B7»
+028+254007000«ENTN7»
+032+0000070008
+032+014007000«NR8»
+032+030007000«EIN8»
+032+046007000«GEB8»
+032+062007000«KL8»
+032+078007000«DOK8»
+032+094007000«WEG8»
+032+110007000«RK8»
+032+126007000«AUSL8»
+032+142007000«SAUSL8»
+032+158007000«AUSZ8»
+032+174007000«PKHW8»
+032+190007000«PKHA8»
+032+206007000«VERG8»
+032+222007000«ABGEL8»
+032+238007000«?AUS10B8»
+032+254007000«ENTN8»
+036+0000070009
+036+014007000«NR9»
+036+030007000«EIN9»
+036+046007000«GEB9»
+036+062007000«KL9»
+036+078007000«DOK9»
+036+094007000«WEG9»
+036+110007000«RK9»
+036+126007000«AUSL9»
+036+142007000«SAUSL9»
+036+158007000«AUSZ9»
+036+174007000«PKHW9»
+036+190007000«PKHA9»
+036+206007000«VERG9»
+036+222007000«ABGEL9»
+036+238007000«?AUS10B9»
+036+254007000«ENTN9»
+040+00000700010
+040+014007000«NR10»
+040+030007000«EIN10»
+040+046007000«GEB10»
+040+062007000«KL10»
+040+078007000«DOK10»
+040+094007000«WEG10»
+040+110007000«RK10»
+040+126007000«AUSL10»
+040+142007000«SAUSL10»
+040+158007000«AUSZ10»
+040+174007000«PKHW10»
+040+190007000«PKHA10»
+040+206007000«VERG10»
+040+222007000«ABGEL10»
+040+238007000«?AUS10B10»
+040+254007000«ENTN10»
+044+00000700011
+044+014007000«NR11»
+044+030007000«EIN11»
+044+046007000«GEB11»
+044+062007000«KL11»
+044+078007000«DOK11»
+044+094007000«WEG11»
+044+110007000«RK11»
+044+126007000«AUSL11»
+044+142007000«SAUSL11»
+044+158007000«AUSZ11»
+044+174007000«PKHW11»
+044+190007000«PKHA11»
+044+206007000«VERG11»
+044+222007000«ABGEL11»
+044+238007000«?AUS10B11»
+044+254007000«ENTN11»
+048+00000700012
+048+014007000«NR12»
+048+030007000«EIN12»
+048+046007000«GEB12»
+048+062007000«KL12»
+048+078007000«DOK12»
+048+094007000«WEG12»
+048+110007000«RK12»
+048+126007000«AUSL12»
+048+142007000«SAUSL12»
+048+158007000«AUSZ12»
+048+174007000«PKHW12»
+048+190007000«PKHA12»
+048+206007000«VERG12»
+048+222007000«ABGEL12»
+048+238007000«?AUS10B12»
+048+254007000«ENTN12»
+052+000007000Summe
+052+014007000«NR13»
+052+030007000«EIN13»
+052+046007000«GEB13»
+052+062007000«KL13»
+052+078007000«DOK13»
+052+094007000«WEG13»
+052+110007000«RK13»
+052+126007000«AUSL13»
+052+142007000«SAUSL13»
+052+158007000«AUSZ13»
+052+174007000«PKHW13»
+052+190007000«PKHA13»
+052+206007000«VERG13»
+052+222007000«ABGEL13»
+052+238007000«?AUS10B13»
+052+254007000«ENTN13»
IF «SUMMEEINGEZAHLT» <> "" THEN
+060+000008000Summe eingezahlt: «SUMMEEINGEZAHLT»
ENDIF
IF «SUMMEGEBUEHREN» <> "" THEN
+064+000008000Summe Gebühren: «SUMMEGEBUEHREN»
ENDIF
IF «AUS10B» <> "" THEN
+068+000008000Ausl. 10B Jahr: «AUS10B»
ENDIF
IF «GEBUEHRENLFDQUARTAL» <> "" THEN
+072+000008000Gebühren lfd. Quartal: «GEBUEHRENLFDQUARTAL»
ENDIF
IF «DOKULFDQUARTAL» <> "" THEN
+076+000008000Doku lfd. Quartal: «DOKULFDQUARTAL»
ENDIF
IF «SUMMEGEBUEHRENLFDQUARTAL» <> "" THEN
+080+000008000Summe Gebühren lfd. Quartal: «SUMMEGEBUEHRENLFDQUARTAL»
ENDIF
IF «ZUSAETZLICHEVERGUETUNG» <> "" THEN
+084+000008000Zusätzliche Vergütung: «ZUSAETZLICHEVERGUETUNG»
ENDIF
IF «SUMMELFDQUARTAL» <> "" THEN
+088+000008000Summe lfd. Quartal: «SUMMELFDQUARTAL»
ENDIF
IF «VERGUETUNGQ1» <> "" THEN
+060+090008000Vergütung Q1: «VERGUETUNGQ1»
ENDIF
IF «VERGUETUNGQ2» <> "" THEN
+064+090008000Vergütung Q2: «VERGUETUNGQ2»
ENDIF
IF «VERGUETUNGQ3» <> "" THEN
+068+090008000Vergütung Q3: «VERGUETUNGQ3»
ENDIF
IF «VERGUETUNGQ4» <> "" THEN
+072+090008000Vergütung Q4: «VERGUETUNGQ4»
ENDIF
IF «SUMMEVERGUETUNG» <> "" THEN
+076+090008000Summe Vergütung: «SUMMEVERGUETUNG»
ENDIF
IF «SUMMEEINBEHALTEN» <> "" THEN
+080+090008000Summe einbehalten: «SUMMEEINBEHALTEN»
ENDIF
IF «ABGELIEFERTQ1» <> "" THEN
+084+090008000Abgeliefert Q1: «ABGELIEFERTQ1»
ENDIF
IF «ABGELIEFERTQ2» <> "" THEN
+088+090008000Abgeliefert Q2: «ABGELIEFERTQ2»
ENDIF
IF «ABGELIEFERTQ3» <> "" THEN
+060+180008000Abgeliefert Q3: «ABGELIEFERTQ3»
ENDIF
IF «ABGELIEFERTQ4» <> "" THEN
+064+180008000Abgeliefert Q4: «ABGELIEFERTQ4»
ENDIF
IF «SUMMEABGELIEFERT» <> "" THEN
+068+180008000Summe abgeliefert: «SUMMEABGELIEFERT»
ENDIF
IF «INSGESAMTABZULIEFERN» <> "" THEN
+072+180008000Insgesamt abzuliefern: «INSGESAMTABZULIEFERN»
ENDIF
IF «NOCHABZULIEFERN» <> "" THEN
+076+180008000Noch abzuliefern: «NOCHABZULIEFERN»
ENDIF
+080+180008000Umsatzsteuer: «UMSATZSTEUER»
+084+180008000NRW/NDS: «NRWNDS»');
-- 014 clsAbschluss CreateVars (GV 5 of each state, GV 5a Baden-Württemberg) and clsKassensturzBKE CreateVars
-- (GV 15a Hessen): the values each sets; GV 5 of NRW, Lower Saxony and Thuringia is 2214 with the state's own values.
INSERT INTO Textbausteine (ID, Beschreibung, Textbaustein) VALUES (2230, 'GV 5: Daten', '+000+000008000Abrechnung Quartal: «ABRQUARTAL»
+004+000008000Jahr: «ABRJAHR»
+008+000008000vom: «ABRVOM»
+012+000008000bis: «ABRBIS»
+016+000008000Gebühren + Doku (Sp. 1-2): «SUMMESP1_2»
+020+000008000Jahressumme Sp. 3: «JAHRESSUMMESP3»
+024+000008000Vergütung: «VERGUETUNG»
+028+000008000Abzuliefern: «ABZULIEFERN»
+032+000008000Restbetrag: «RESTBETRAG»
+036+000008000Abzuziehen: «ABZUZIEHEN»
+040+000008000Abgeliefert 1: «DATUMABGEL1» «ABGELIEFERT1»
+044+000008000Abgeliefert 2: «DATUMABGEL2» «ABGELIEFERT2»
+048+000008000Abgeliefert 3: «DATUMABGEL3» «ABGELIEFERT3»
+052+000008000Abgeliefert 4: «DATUMABGEL4» «ABGELIEFERT4»
+056+000008000Umsatzsteuer: «UMSATZSTEUER»
+060+000008000NRW/NDS: «NRWNDS»');
INSERT INTO Textbausteine (ID, Beschreibung, Textbaustein) VALUES (2231, 'GV 5 Saarland: Daten', '+000+000008000Dezember: «ISTDEZEMBER»
+004+000008000Abrechnungssumme: «ABRSUMME»
+008+000008000Referenznummer: «REFERENZNR»
+012+000008000Debitorenkonto: «DEBITORENKONTO»
+016+000008000IBAN: «IBANGV»
+020+000008000Zu viel PKH: «ZUVIELPKH»
+024+000008000Summe Sp. 1-3: «SUMMESP1_3»
+028+000008000Prozentsatz: «PROZENTSAARLAND»');
INSERT INTO Textbausteine (ID, Beschreibung, Textbaustein) VALUES (2232, 'GV 5 Rheinland-Pfalz: Daten', '+000+000008000Prozentsatz: «PROZENTSAARLAND»
+004+000008000Summe abzuliefern: «SUMMEABZULIEFERN»
+008+000008000Vollzeit: «VOLLZEIT»
+012+000008000Teilzeit: «TEILZEIT»
+016+000008000Arbeitszeit reduziert um: «ARBEITSZEITREDUZIERTUM»');
INSERT INTO Textbausteine (ID, Beschreibung, Textbaustein) VALUES (2233, 'GV 5 Niedersachsen: Daten', '+000+000008000Begrenzt dienstfähig: «BEGRENZT»
+004+000008000Dienstzeit reduziert um: «BEGRENZTDIENSTFAEHIG»');
INSERT INTO Textbausteine (ID, Beschreibung, Textbaustein) VALUES (2234, 'GV 5 Thüringen: Daten', '+000+000008000Summe PKH: «SUMMEPKH»');
INSERT INTO Textbausteine (ID, Beschreibung, Textbaustein) VALUES (2235, 'GV 5a Baden-Württemberg: Quartal', '+000+000008000Gebühren lfd. Quartal: «GEBUEHRENLFDQUARTAL»
+004+000008000Doku lfd. Quartal: «DOKULFDQUARTAL»
+008+000008000Summe Gebühren lfd. Quartal: «SUMMEGEBUEHRENLFDQUARTAL»
+012+000008000Zusätzliche Vergütung: «ZUSAETZLICHEVERGUETUNG»
+016+000008000Summe lfd. Quartal: «SUMMELFDQUARTAL»
+020+000008000Vergütung Q1: «VERGUETUNGQ1»
+024+000008000Vergütung Q2: «VERGUETUNGQ2»
+028+000008000Vergütung Q3: «VERGUETUNGQ3»
+032+000008000Vergütung Q4: «VERGUETUNGQ4»
+036+000008000Summe Vergütung: «SUMMEVERGUETUNG»
+040+000008000Summe einbehalten: «SUMMEEINBEHALTEN»
+044+000008000Abgeliefert Q1: «ABGELIEFERTQ1»
+048+000008000Abgeliefert Q2: «ABGELIEFERTQ2»
+052+000008000Abgeliefert Q3: «ABGELIEFERTQ3»
+056+000008000Abgeliefert Q4: «ABGELIEFERTQ4»
+060+000008000Summe abgeliefert: «SUMMEABGELIEFERT»
+064+000008000Insgesamt abzuliefern: «INSGESAMTABZULIEFERN»
+068+000008000Noch abzuliefern: «NOCHABZULIEFERN»');
INSERT INTO Textbausteine (ID, Beschreibung, Textbaustein) VALUES (2236, 'GV 15a Hessen: Daten', '+000+000008000Kassensturz vom: «DATUMKASSENSTURZ»
+004+000008000Abrechnung Gebühren: «ABRGEBUEHRENANTEIL»
+008+000008000Abrechnung Dokumentenpauschale: «ABRDOKUPAUSCHALE»
+012+000008000Abrechnung Wegegeld: «ABRWEGEGELD»
+016+000008000Abrechnung Reisekosten: «ABRREISEKOSTEN»
+020+000008000Abrechnung Auslagenpauschale: «ABRAUSLAGENPAUSCHALE»
+024+000008000Abrechnung Auslagen 10A: «ABRAUSLAGEN10A»
+028+000008000Abrechnung Spalte 12: «ABRSPALTE12»
+032+000008000Abrechnung Spalte 13: «ABRSPALTE13»
+036+000008000Abrechnung Getätigte Entnahmen: «ABRSPALTE14»
+040+000008000Abrechnung Kontoführung: «ABRKONTOFUEHRUNG»
+044+000008000Abrechnung Summe entnehmbar: «ABRSUMMEENTNEHMBAR»
+048+000008000Abrechnung Überschuss: «ABRUEBERSCHUSS»
+052+000008000Abrechnung Ergebnis: «ABRERGEBNISNULLPRUEFUNG»
+056+000008000Monatsabrechnung Wegegelder: «LFDWEGEGELD»
+060+000008000Monatsabrechnung Reisekosten: «LFDREISEKOSTEN»
+064+000008000Monatsabrechnung Auslagenpauschale: «LFDAUSLAGENPAUSCHALE»
+068+000008000Monatsabrechnung Auslagen 10A: «LFDAUSLAGEN10A»
+072+000008000Monatsabrechnung Getätigte Entnahmen: «LFDENTNAHMEN»
+076+000008000Monatsabrechnung Kontoführung: «LFDKONTOFUEHRUNG»
+080+000008000Monatsabrechnung Summe entnehmbar: «LFDSUMMEENTNEHMBAR»
+084+000008000Monatsabrechnung Überschuss: «LFDUEBERSCHUSS»
+088+000008000Monatsabrechnung Ergebnis: «LFDERGEBNISNULLPRUEFUNG»');
-- 018 DruckKBIIDeckblatt: the KB-II cover page (layout 15) with the values it sets (year, quarter, pages).
INSERT INTO Textbausteine (ID, Beschreibung, Textbaustein) VALUES (2216, 'Deckblatt Kassenbuch II: Daten', '+000+000012001Deckblatt Kassenbuch II
+008+000010000Jahr: «J»
+013+000010000Quartal: «Q»
+018+000010000Seiten: «KB2.Seiten»');
-- 002 clsVvzBearbeiten: the instruction (layout 221) with the values it sets for the legal person's declaration.
INSERT INTO Textbausteine (ID, Beschreibung, Textbaustein) VALUES (2250, 'Belehrung zum Vermögensverzeichnis: Daten', '+000+000009000«DRNR»
+005+000009000Schuldner: «SCHULDNERNAME»
+010+000009000Aktenzeichen: «AZ»
+015+000009000Datum: «DATUM»
+020+000009000Ort, Datum: «ORTDATUM»
+025+000009000Mit ADV: «MITADV»');
-- 014 Kassenbuch.KB1Druck: the KB-I cover (layout 500) of the year closing with the value it sets.
INSERT INTO Textbausteine (ID, Beschreibung, Textbaustein) VALUES (2251, 'Deckblatt Kassenbuch I: Daten', '+000+000010000Kassenbuch: «KBBUCH»');
-- 014 clsZahlungsverkehr.PrintUebListe: the header of the transfer and debit lists (layout 501) with the values it sets; the rows start at 57 mm.
INSERT INTO Textbausteine (ID, Beschreibung, Textbaustein) VALUES (2270, 'Überweisungsliste: Kopf', '+000+000010000Liste: «LISTENR»
+005+000010000Seite «AKTUELLESEITE» von «ANZAHLSEITEN»
+010+000010000Bank: «BANK»
+015+000010000Konto: «KONTO»');
INSERT INTO Overlay (ID, ProtokollID, BausteinID, Seite, Zeile, Spalte) VALUES (2201, 39, 2201, 1, 30, 20);
INSERT INTO Overlay (ID, ProtokollID, BausteinID, Seite, Zeile, Spalte) VALUES (2202, 291, 2201, 1, 30, 20);
INSERT INTO Overlay (ID, ProtokollID, BausteinID, Seite, Zeile, Spalte) VALUES (2203, 45, 2202, 1, 30, 20);
INSERT INTO Overlay (ID, ProtokollID, BausteinID, Seite, Zeile, Spalte) VALUES (2204, 45, 2203, 2, 30, 20);
INSERT INTO Overlay (ID, ProtokollID, BausteinID, Seite, Zeile, Spalte) VALUES (2205, 229, 2202, 1, 30, 20);
INSERT INTO Overlay (ID, ProtokollID, BausteinID, Seite, Zeile, Spalte) VALUES (2206, 229, 2203, 2, 30, 20);
INSERT INTO Overlay (ID, ProtokollID, BausteinID, Seite, Zeile, Spalte) VALUES (2207, 246, 2204, 1, 30, 20);
INSERT INTO Overlay (ID, ProtokollID, BausteinID, Seite, Zeile, Spalte) VALUES (2208, 247, 2204, 1, 30, 20);
INSERT INTO Overlay (ID, ProtokollID, BausteinID, Seite, Zeile, Spalte) VALUES (2209, 248, 2204, 1, 30, 20);
INSERT INTO Overlay (ID, ProtokollID, BausteinID, Seite, Zeile, Spalte) VALUES (2210, 399, 2205, 1, 30, 20);
INSERT INTO Overlay (ID, ProtokollID, BausteinID, Seite, Zeile, Spalte) VALUES (2211, 411, 2206, 1, 30, 20);
INSERT INTO Overlay (ID, ProtokollID, BausteinID, Seite, Zeile, Spalte) VALUES (2212, 383, 2207, 1, 30, 20);
INSERT INTO Overlay (ID, ProtokollID, BausteinID, Seite, Zeile, Spalte) VALUES (2213, 382, 2208, 1, 30, 20);
INSERT INTO Overlay (ID, ProtokollID, BausteinID, Seite, Zeile, Spalte) VALUES (2214, 396, 2209, 1, 30, 15);
INSERT INTO Overlay (ID, ProtokollID, BausteinID, Seite, Zeile, Spalte) VALUES (2215, 408, 2210, 1, 30, 20);
INSERT INTO Overlay (ID, ProtokollID, BausteinID, Seite, Zeile, Spalte) VALUES (2216, 37, 2211, 1, 30, 20);
INSERT INTO Overlay (ID, ProtokollID, BausteinID, Seite, Zeile, Spalte) VALUES (2217, 376, 2212, 1, 25, 20);
INSERT INTO Overlay (ID, ProtokollID, BausteinID, Seite, Zeile, Spalte) VALUES (2218, 431, 2213, 1, 0, 0);
INSERT INTO Overlay (ID, ProtokollID, BausteinID, Seite, Zeile, Spalte) VALUES (2219, 375, 2214, 1, 30, 15);
INSERT INTO Overlay (ID, ProtokollID, BausteinID, Seite, Zeile, Spalte) VALUES (2220, 226, 2215, 1, 30, 15);
INSERT INTO Overlay (ID, ProtokollID, BausteinID, Seite, Zeile, Spalte) VALUES (2221, 15, 2216, 1, 30, 20);
INSERT INTO Overlay (ID, ProtokollID, BausteinID, Seite, Zeile, Spalte) VALUES (2230, 413, 2230, 1, 30, 15);
INSERT INTO Overlay (ID, ProtokollID, BausteinID, Seite, Zeile, Spalte) VALUES (2231, 416, 2230, 1, 30, 15);
INSERT INTO Overlay (ID, ProtokollID, BausteinID, Seite, Zeile, Spalte) VALUES (2232, 415, 2230, 1, 30, 15);
INSERT INTO Overlay (ID, ProtokollID, BausteinID, Seite, Zeile, Spalte) VALUES (2233, 414, 2230, 1, 30, 15);
INSERT INTO Overlay (ID, ProtokollID, BausteinID, Seite, Zeile, Spalte) VALUES (2234, 388, 2230, 1, 30, 15);
INSERT INTO Overlay (ID, ProtokollID, BausteinID, Seite, Zeile, Spalte) VALUES (2235, 425, 2230, 1, 30, 15);
INSERT INTO Overlay (ID, ProtokollID, BausteinID, Seite, Zeile, Spalte) VALUES (2236, 425, 2231, 1, 30, 105);
INSERT INTO Overlay (ID, ProtokollID, BausteinID, Seite, Zeile, Spalte) VALUES (2237, 378, 2230, 1, 30, 15);
INSERT INTO Overlay (ID, ProtokollID, BausteinID, Seite, Zeile, Spalte) VALUES (2238, 378, 2232, 1, 30, 105);
INSERT INTO Overlay (ID, ProtokollID, BausteinID, Seite, Zeile, Spalte) VALUES (2239, 417, 2214, 1, 30, 15);
INSERT INTO Overlay (ID, ProtokollID, BausteinID, Seite, Zeile, Spalte) VALUES (2240, 417, 2233, 1, 138, 15);
INSERT INTO Overlay (ID, ProtokollID, BausteinID, Seite, Zeile, Spalte) VALUES (2241, 407, 2214, 1, 30, 15);
INSERT INTO Overlay (ID, ProtokollID, BausteinID, Seite, Zeile, Spalte) VALUES (2242, 407, 2234, 1, 138, 15);
INSERT INTO Overlay (ID, ProtokollID, BausteinID, Seite, Zeile, Spalte) VALUES (2243, 318, 2230, 1, 30, 15);
INSERT INTO Overlay (ID, ProtokollID, BausteinID, Seite, Zeile, Spalte) VALUES (2244, 318, 2235, 1, 30, 105);
INSERT INTO Overlay (ID, ProtokollID, BausteinID, Seite, Zeile, Spalte) VALUES (2245, 394, 2215, 1, 30, 15);
INSERT INTO Overlay (ID, ProtokollID, BausteinID, Seite, Zeile, Spalte) VALUES (2246, 395, 2236, 1, 30, 15);

-- The postal-code database Orte under SupportDBPath (011 clsPlzOrt.MachOrte makes it where it is missing):
-- its mask (fields as eOrteFelder) and its towns, those of the VALVINEX stand-in's PLZDaten.csv.
CREATE TABLE Orte (ALORT INT PRIMARY KEY, Ort TEXT, Gemeindeschluessel TEXT, ZustellPLZ TEXT, PostfachPLZ TEXT);
INSERT INTO Masken (ID, Name, IO) VALUES (2201, 'Orte', 'Orte,5
0,1,5,6,36,"ALORT@@7ALORT"
0,2,5,40,0,"Ort@@7ORT"
0,3,5,8,0,"Gemeindeschlüssel@@7GEMEINDESCHLUESSEL"
0,4,5,5,0,"Zustell-PLZ@@7ZUSTELLPLZ"
0,5,5,5,0,"Postfach-PLZ@@7POSTFACHPLZ"
1,99999,4
1,0,0
2,0,0
3,0,0
4,0,0');
INSERT INTO Orte (ALORT, Ort, Gemeindeschluessel, ZustellPLZ, PostfachPLZ) VALUES (1, 'Bielefeld', '05711000', '33647', '');
INSERT INTO Orte (ALORT, Ort, Gemeindeschluessel, ZustellPLZ, PostfachPLZ) VALUES (2, 'Düsseldorf', '05111000', '40212', '');
INSERT INTO Orte (ALORT, Ort, Gemeindeschluessel, ZustellPLZ, PostfachPLZ) VALUES (3, 'Düsseldorf', '05111000', '40223', '');
INSERT INTO Orte (ALORT, Ort, Gemeindeschluessel, ZustellPLZ, PostfachPLZ) VALUES (4, 'Monheim am Rhein', '05158020', '40789', '');
INSERT INTO Orte (ALORT, Ort, Gemeindeschluessel, ZustellPLZ, PostfachPLZ) VALUES (5, 'Mönchengladbach', '05116000', '41236', '');
INSERT INTO Orte (ALORT, Ort, Gemeindeschluessel, ZustellPLZ, PostfachPLZ) VALUES (6, 'Leichlingen', '05378020', '42799', '');
INSERT INTO Orte (ALORT, Ort, Gemeindeschluessel, ZustellPLZ, PostfachPLZ) VALUES (7, 'Herne', '05916000', '44651', '');
INSERT INTO Orte (ALORT, Ort, Gemeindeschluessel, ZustellPLZ, PostfachPLZ) VALUES (8, 'Münster', '05515000', '48143', '');
INSERT INTO Orte (ALORT, Ort, Gemeindeschluessel, ZustellPLZ, PostfachPLZ) VALUES (9, 'Köln', '05315000', '50667', '');
INSERT INTO Orte (ALORT, Ort, Gemeindeschluessel, ZustellPLZ, PostfachPLZ) VALUES (10, 'Köln', '05315000', '50674', '');
INSERT INTO Orte (ALORT, Ort, Gemeindeschluessel, ZustellPLZ, PostfachPLZ) VALUES (11, 'Köln', '05315000', '50931', '');
INSERT INTO Orte (ALORT, Ort, Gemeindeschluessel, ZustellPLZ, PostfachPLZ) VALUES (12, 'Köln', '05315000', '50933', '');
INSERT INTO Orte (ALORT, Ort, Gemeindeschluessel, ZustellPLZ, PostfachPLZ) VALUES (13, 'Köln', '05315000', '51143', '');
INSERT INTO Orte (ALORT, Ort, Gemeindeschluessel, ZustellPLZ, PostfachPLZ) VALUES (14, 'Bergisch Gladbach', '05378004', '51465', '');
INSERT INTO Orte (ALORT, Ort, Gemeindeschluessel, ZustellPLZ, PostfachPLZ) VALUES (15, 'Langerwehe', '05358024', '52379', '');
INSERT INTO Orte (ALORT, Ort, Gemeindeschluessel, ZustellPLZ, PostfachPLZ) VALUES (16, 'Bonn', '05314000', '53115', '');
INSERT INTO Orte (ALORT, Ort, Gemeindeschluessel, ZustellPLZ, PostfachPLZ) VALUES (17, 'Bad Honnef', '05382008', '53604', '');
INSERT INTO Orte (ALORT, Ort, Gemeindeschluessel, ZustellPLZ, PostfachPLZ) VALUES (18, 'Sankt Augustin', '05382056', '53757', '');
INSERT INTO Orte (ALORT, Ort, Gemeindeschluessel, ZustellPLZ, PostfachPLZ) VALUES (19, 'Siegen', '05970040', '57072', '');
INSERT INTO Orte (ALORT, Ort, Gemeindeschluessel, ZustellPLZ, PostfachPLZ) VALUES (20, 'Lippstadt', '05974028', '59555', '');

-- The bank directory Banken under RuntimeDataDir (011 clsBanken makes it where it is missing): its mask (fields as
-- FelderBanken, those its readers use; indexes on bank code, name and BIC) and a few banks.
CREATE TABLE Banken (BLZ TEXT PRIMARY KEY, Name TEXT, PLZ TEXT, Ort TEXT, BIC TEXT);
INSERT INTO Masken (ID, Name, IO) VALUES (2202, 'Banken', 'Banken,5
0,1,5,8,0,"BLZ@@7BLZ"
0,2,5,40,0,"Name@@7NAME"
0,3,5,5,0,"PLZ@@7PLZ"
0,4,5,30,0,"Ort@@7ORT"
0,5,5,11,0,"BIC@@7BIC"
1,99999,3
1,0,0
2,0,0
5,0,0');
INSERT INTO Banken (BLZ, Name, PLZ, Ort, BIC) VALUES ('10010010', 'Postbank Ndl der Deutsche Bank', '10916', 'Berlin', 'PBNKDEFFXXX');
INSERT INTO Banken (BLZ, Name, PLZ, Ort, BIC) VALUES ('12030000', 'Deutsche Kreditbank Berlin', '10117', 'Berlin', 'BYLADEM1001');
INSERT INTO Banken (BLZ, Name, PLZ, Ort, BIC) VALUES ('20050550', 'Hamburger Sparkasse', '20454', 'Hamburg', 'HASPDEHHXXX');
INSERT INTO Banken (BLZ, Name, PLZ, Ort, BIC) VALUES ('30000000', 'Deutsche Bundesbank', '40212', 'Düsseldorf', 'MARKDEF1300');
INSERT INTO Banken (BLZ, Name, PLZ, Ort, BIC) VALUES ('30020900', 'TARGOBANK', '40212', 'Düsseldorf', 'CMCIDEDDXXX');
INSERT INTO Banken (BLZ, Name, PLZ, Ort, BIC) VALUES ('30050110', 'Stadtsparkasse Düsseldorf', '40213', 'Düsseldorf', 'DUSSDEDDXXX');
INSERT INTO Banken (BLZ, Name, PLZ, Ort, BIC) VALUES ('37040044', 'Commerzbank', '50667', 'Köln', 'COBADEFFXXX');
INSERT INTO Banken (BLZ, Name, PLZ, Ort, BIC) VALUES ('37050198', 'Sparkasse KölnBonn', '50667', 'Köln', 'COLSDE33XXX');
INSERT INTO Banken (BLZ, Name, PLZ, Ort, BIC) VALUES ('37070060', 'Deutsche Bank', '50667', 'Köln', 'DEUTDEDKXXX');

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
-- KopfKB2A, KopfKB2NRW and KopfKB2HS (DruckForm, lines CR LF) give 014 Kassenbuch.Druck_KopfKB2 the KB-II columns (P, mm) and the first booking row (S).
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
INSERT INTO TabFiles (ID, Kennung, Inhalt) VALUES (3, 'KopfKB2NRW', replace(''' Kopf Kassenbuch II Nordrhein-Westfalen: die Spalten wie KopfKB2A, dann die erste Buchungszeile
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
INSERT INTO TabFiles (ID, Kennung, Inhalt) VALUES (4, 'KopfKB2HS', replace(''' Kopf Kassenbuch II Hessen: die Spalten mit Sp. 10b an 12. Stelle (die folgenden eine weiter, die 16. für die Hessen-Summen), dann die erste Buchungszeile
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
P+179
P+195
P+211
P+227
P+247
S+024', char(10), char(13) || char(10)));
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
INSERT INTO Statistik2025 (ID, Nr, Titel, Reihenfolge, [Key]) VALUES (1, '6a', 'Versteigerung Präsenz', 1, 100);
INSERT INTO Statistik2025 (ID, Nr, Titel, Reihenfolge, [Key]) VALUES (2, '110', 'Versteigerung Anzahl Ausgebote', 2, 110);
INSERT INTO Statistik2025 (ID, Nr, Titel, Reihenfolge, [Key]) VALUES (3, '6b', 'Versteigerung Internet', 3, 120);
INSERT INTO Statistik2025 (ID, Nr, Titel, Reihenfolge, [Key]) VALUES (4, '130', 'Versteigerung Anzahl Auktionen', 4, 130);
INSERT INTO Statistik2025 (ID, Nr, Titel, Reihenfolge, [Key]) VALUES (5, '7a', 'Ermittlung Einwohnermeldeamt', 5, 140);
INSERT INTO Statistik2025 (ID, Nr, Titel, Reihenfolge, [Key]) VALUES (6, '7b', 'Ermittlung AZR', 6, 150);
INSERT INTO Statistik2025 (ID, Nr, Titel, Reihenfolge, [Key]) VALUES (7, '7c', 'Ermittlung Rentenversicherer', 7, 160);
INSERT INTO Statistik2025 (ID, Nr, Titel, Reihenfolge, [Key]) VALUES (8, '7d', 'Ermittlung KBA', 8, 170);
INSERT INTO Statistik2025 (ID, Nr, Titel, Reihenfolge, [Key]) VALUES (9, '8a', 'Auskunft Rentenversicherer', 9, 180);
INSERT INTO Statistik2025 (ID, Nr, Titel, Reihenfolge, [Key]) VALUES (10, '8a.1', 'Auskunft BZA für Steuern', 10, 190);
INSERT INTO Statistik2025 (ID, Nr, Titel, Reihenfolge, [Key]) VALUES (11, '8a.2', 'Auskunft KBA', 11, 200);
INSERT INTO Statistik2025 (ID, Nr, Titel, Reihenfolge, [Key]) VALUES (12, '8b', 'Auskunftsersuchen Dritter (§ 802l Abs. 2 ZPO)', 12, 205);
INSERT INTO Statistik2025 (ID, Nr, Titel, Reihenfolge, [Key]) VALUES (13, '210', 'Vorpfändung', 13, 210);
INSERT INTO Statistik2025 (ID, Nr, Titel, Reihenfolge, [Key]) VALUES (14, '5e', 'Versuchte Zustellung PfÜB', 14, 211);
INSERT INTO Statistik2025 (ID, Nr, Titel, Reihenfolge, [Key]) VALUES (15, '220', 'Vollstreckungsauftrag Justiz', 15, 220);
INSERT INTO Statistik2025 (ID, Nr, Titel, Reihenfolge, [Key]) VALUES (16, '4a', 'VAK Abnahme', 16, 230);
INSERT INTO Statistik2025 (ID, Nr, Titel, Reihenfolge, [Key]) VALUES (17, '4b', 'VAK abgenommen', 17, 231);
INSERT INTO Statistik2025 (ID, Nr, Titel, Reihenfolge, [Key]) VALUES (18, '4c', 'VAK Übersendung', 18, 240);
INSERT INTO Statistik2025 (ID, Nr, Titel, Reihenfolge, [Key]) VALUES (19, '250', 'EV Abnahme', 19, 250);
INSERT INTO Statistik2025 (ID, Nr, Titel, Reihenfolge, [Key]) VALUES (20, '251', 'EV abgenommen', 20, 251);
INSERT INTO Statistik2025 (ID, Nr, Titel, Reihenfolge, [Key]) VALUES (21, '3h', 'Zwangsvollstreckung Duldung/Wegnahme', 21, 260);
INSERT INTO Statistik2025 (ID, Nr, Titel, Reihenfolge, [Key]) VALUES (22, '270', 'Justiz Versteigerung', 22, 270);
INSERT INTO Statistik2025 (ID, Nr, Titel, Reihenfolge, [Key]) VALUES (23, '280', 'Justiz Internetversteigerung', 23, 280);
INSERT INTO Statistik2025 (ID, Nr, Titel, Reihenfolge, [Key]) VALUES (24, '290', 'Justiz Duldung/Wegnahme', 24, 290);
INSERT INTO Statistik2025 (ID, Nr, Titel, Reihenfolge, [Key]) VALUES (25, '300', 'Justiz Vorpfändung', 25, 300);
INSERT INTO Statistik2025 (ID, Nr, Titel, Reihenfolge, [Key]) VALUES (26, '320', 'Ratenzahlung altes Recht', 26, 320);
INSERT INTO Statistik2025 (ID, Nr, Titel, Reihenfolge, [Key]) VALUES (27, '9a', 'Anfrage Strafverfolgungsbehörde', 27, 340);
INSERT INTO Statistik2025 (ID, Nr, Titel, Reihenfolge, [Key]) VALUES (28, '9b', 'Unterstützungsersuchen (§ 757 ZPO)', 28, 341);
INSERT INTO Statistik2025 (ID, Nr, Titel, Reihenfolge, [Key]) VALUES (29, '5c', 'Zustellung persönlich', 29, 410);
INSERT INTO Statistik2025 (ID, Nr, Titel, Reihenfolge, [Key]) VALUES (30, '5b', 'Zustellung 840er', 30, 411);
INSERT INTO Statistik2025 (ID, Nr, Titel, Reihenfolge, [Key]) VALUES (31, '5a', 'Zustellung mit Wirkung der Post', 31, 420);
INSERT INTO Statistik2025 (ID, Nr, Titel, Reihenfolge, [Key]) VALUES (32, '5d', 'Zustellung elektronisch', 32, 425);
INSERT INTO Statistik2025 (ID, Nr, Titel, Reihenfolge, [Key]) VALUES (33, '430', 'Protest', 33, 430);
INSERT INTO Statistik2025 (ID, Nr, Titel, Reihenfolge, [Key]) VALUES (34, '3a', 'Zwangsvollstreckung ohne Räumung', 34, 440);
INSERT INTO Statistik2025 (ID, Nr, Titel, Reihenfolge, [Key]) VALUES (35, '3b', 'Verhaftung', 35, 441);
INSERT INTO Statistik2025 (ID, Nr, Titel, Reihenfolge, [Key]) VALUES (36, '442', 'Widerstand', 36, 442);
INSERT INTO Statistik2025 (ID, Nr, Titel, Reihenfolge, [Key]) VALUES (37, '3c', 'Herausgabe', 37, 443);
INSERT INTO Statistik2025 (ID, Nr, Titel, Reihenfolge, [Key]) VALUES (38, '3d', 'Vorführung', 38, 444);
INSERT INTO Statistik2025 (ID, Nr, Titel, Reihenfolge, [Key]) VALUES (39, '445', 'Drittauskunft', 39, 445);
INSERT INTO Statistik2025 (ID, Nr, Titel, Reihenfolge, [Key]) VALUES (40, '3e', 'Räumung Berliner Modell', 40, 450);
INSERT INTO Statistik2025 (ID, Nr, Titel, Reihenfolge, [Key]) VALUES (41, '451', 'Geräumt Wohnung', 41, 451);
INSERT INTO Statistik2025 (ID, Nr, Titel, Reihenfolge, [Key]) VALUES (42, '452', 'Geräumt sonst', 42, 452);
INSERT INTO Statistik2025 (ID, Nr, Titel, Reihenfolge, [Key]) VALUES (43, '3e.1', 'Durchgeführte Räumung Wohnung (§ 885a ZPO)', 43, 453);
INSERT INTO Statistik2025 (ID, Nr, Titel, Reihenfolge, [Key]) VALUES (44, '3f.1', 'Durchgeführte Räumung sonstige (§ 885a ZPO)', 44, 454);
INSERT INTO Statistik2025 (ID, Nr, Titel, Reihenfolge, [Key]) VALUES (45, '3f.2', 'Beauftragte Räumung sonstige (§ 885a ZPO)', 45, 455);
INSERT INTO Statistik2025 (ID, Nr, Titel, Reihenfolge, [Key]) VALUES (46, '3f', 'Räumung sonst', 46, 460);
INSERT INTO Statistik2025 (ID, Nr, Titel, Reihenfolge, [Key]) VALUES (47, '3f.3', 'Beauftragte Räumung sonstige (§ 885 ZPO)', 47, 465);
INSERT INTO Statistik2025 (ID, Nr, Titel, Reihenfolge, [Key]) VALUES (48, '3g', 'Gütliche Erledigung isoliert', 48, 470);
INSERT INTO Statistik2025 (ID, Nr, Titel, Reihenfolge, [Key]) VALUES (49, '3i', 'Sonstiger Auftrag', 49, 480);
INSERT INTO Statistik2025 (ID, Nr, Titel, Reihenfolge, [Key]) VALUES (50, '3g.1', 'Gütliche Erledigung Nebengeschäft', 50, 490);
INSERT INTO Statistik2025 (ID, Nr, Titel, Reihenfolge, [Key]) VALUES (51, '3g.2', 'Gütliche Erledigung Nebengeschäft (Kulanzgebühr)', 51, 491);
INSERT INTO Statistik2025 (ID, Nr, Titel, Reihenfolge, [Key]) VALUES (52, '520', 'Kosten gebührenbefreit', 52, 520);
INSERT INTO Statistik2025 (ID, Nr, Titel, Reihenfolge, [Key]) VALUES (53, '550', 'Tatsächliche Pfändung (§ 808 ZPO)', 53, 550);
INSERT INTO Statistik2025 (ID, Nr, Titel, Reihenfolge, [Key]) VALUES (54, '2c', 'Nicht erledigt', 54, 560);
INSERT INTO Statistik2025 (ID, Nr, Titel, Reihenfolge, [Key]) VALUES (55, '9000', 'Irriger Eintrag', 55, 9000);
INSERT INTO Statistik2025 (ID, Nr, Titel, Reihenfolge, [Key]) VALUES (56, '2d', 'Abgegeben', 56, 9010);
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
INSERT INTO Overlay (ID, ProtokollID, BausteinID, Seite, Zeile, Spalte) VALUES (2250, 221, 2250, 1, 30, 20);
INSERT INTO Overlay (ID, ProtokollID, BausteinID, Seite, Zeile, Spalte) VALUES (2251, 427, 2216, 1, 30, 20);
INSERT INTO Overlay (ID, ProtokollID, BausteinID, Seite, Zeile, Spalte) VALUES (2252, 500, 2251, 1, 30, 20);
INSERT INTO Overlay (ID, ProtokollID, BausteinID, Seite, Zeile, Spalte) VALUES (2270, 501, 2270, 1, 30, 20);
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
