' Gives lazy, cached access to the application's data stores: the address, text, tax, calendar,
' fee-schedule, yearly and message databases, plus the interest-rate, VAT and program-data
' objects. Each property opens its store on first use and keeps it in a private module field.
' Several properties first ask CheckRhythm whether a download through WSStart.Internet.Update is
' due, and call CheckRhythmDone only after that update succeeds. A missing local database is
' created from a named template with clsRtm.CreateWSDB, either directly or through OpenAndCreate
' and DBPruefen. Opening Adressen fills the public field-number variables through InitAdrVars, and
' TerminKalender fills the calendar field numbers. CloseAll closes the opened stores and drops the
' cached rate and program objects.
Imports GVDaten
Imports Workshop.WSRtmNet
Namespace DBs

    Public Module DBs
        ''' <summary>
        ''' Per-year databases keyed by the full year passed to KBInfo; a failed open is stored as
        ''' Nothing and not retried for that year.
        ''' </summary>
        Private mKBs As Dictionary(Of Integer, Workshop.WSRtmNet.clsWSDB)
        Private mAdressen As Workshop.WSRtmNet.clsWSDB
        Private mTexte As Workshop.WSRtmNet.clsWSDB
        Private mUmsatzsteuer As Workshop.WSRtmNet.clsWSDB
        Private mVorsteuer As Workshop.WSRtmNet.clsWSDB
        Private mKVDB As Workshop.WSRtmNet.clsWSDB
        ''' <summary>
        ''' Cache slot for KVDB(True); mKVDB2022 is the slot for KVDB(False).
        ''' </summary>
        Private mKVDB2013 As Workshop.WSRtmNet.clsWSDB
        Private mKVDB2022 As Workshop.WSRtmNet.clsWSDB
        Private mBankzinsSaetze As clsZinsen
        Private mGeldmarktSaetze As clsZinsen
        ''' <summary>
        ''' Ten lazily built tables, indexes 0 to 9, one file per index; ExtraZinsSaetze with any
        ''' other index throws.
        ''' </summary>
        Private mExtraZinsSaetze(9) As clsZinsen
        Private mHistory As Workshop.WSRtmNet.clsWSDB
        Private mSeitenSpeicher As Workshop.WSRtmNet.clsWSDB
        Private mAbschluesse As Workshop.WSRtmNet.clsWSDB
        Private mKombi As Workshop.WSRtmNet.clsWSDB
        Private mKalender As Workshop.WSRtmNet.clsWSDB
        Private mVorgaenge As clsVorgaenge
        Private mProgDaten As clsProgDaten
        Private mTerminKalender As Workshop.WSRtmNet.clsTerminKalender
        Private mMwst As clsMWSt

        ''' <summary>
        ''' Folder name below WSStart.App_DataDir, used both by the Kalender property and by the
        ''' calendar's own Init when the database cannot be opened.
        ''' </summary>
        Public Const KALENDERDB$ = "Kalender"
        Public Const ADRESSDB$ = "Adressen"
        ''' <summary>
        ''' Template name passed to CreateWSDB when the address database has to be created.
        ''' </summary>
        Public Const ADRESSMASKE$ = "AdrNeu"
        Private Const VORGANGDB$ = "Vorgang"

        ''' <summary>
        ''' Field numbers inside the address database, filled by InitAdrVars from the database
        ''' control's field names; each stays 0 until then, or when that field name does not exist.
        ''' Other code reads address records through these numbers, so they must not be used before
        ''' Adressen has been opened.
        ''' </summary>
        Public fAdrNummer, fAdrName1, fAdrName2 As Integer
        Public fAdrStrasse, fAdrPLZOrt, fAdrWegegeldZone As Integer
        Public fAdrTelefon, fAdrTelefon1, fAdrTelefonFirma, fAdrFax, fAdrMobil, fAdrEMail, fAdrOSCI As Integer
        Public fAdrInternet%
        Public fAdrKonto, fAdrBLZ, fAdrBank, fAdrIBAN As Integer
        Public fAdrBIC As Integer
        Public fAdrKonto1, fAdrBLZ1, fAdrBank1, fAdrIBAN1 As Integer
        Public fAdrBIC1 As Integer
        Public fAdrAnredeAdresse, fAdrAnredeBrief As Integer
        Public fAdrLetzteAkte, fAdrTyp, fAdrBevorzKommunikation As Integer
        Public fAdrAenderungsDatum, fAdrVermerk As Integer
        Public fAdrKetteVAK, fAdrKetteInso As Integer
        Public fAdrKetteDrittansprueche, fAdrKetteVertreter, fAdrKetteWohnsitze, fAdrKettePfaendung, fAdrKetteTermine As Integer
        Public fAdrCount, fAdrID, fAdrEingestelltAm, fAdrP_Konto As Integer
        Public fAdrReserve1, fAdrReserve2 As Integer
        Public fAdrGebDatum, fAdrSterbeDatum As Integer
        Public fAdrFamStand, fAdrKinder As Integer
        Public fAdrZustellArt, fAdrKosteneinzug As Integer
        Public fAdrRTZLastschrift, fAdrAuslagenLastschrift, fAdrMaxBetragLastschrift As Integer
        Public fAdrVermerk1, fAdrVermerk2, fAdrVermerk3, fAdrVermerk4, fAdrVermerk5 As Integer
        Public fAdrAuskunftsErsuchen%
        Public fAdr840erMemo%
        Public fAdrGeburtsOrt, fAdrGeschlecht As Integer
        Public fAdrGeburtsname As Integer
        Public fAdrVorname As Integer
        Public fAdrNachname As Integer
        Public fAdrHandelsregisterNr As Integer
        Public fAdrVerfahrensNr As Integer
        Public fAdrDatumEintragungZenVG As Integer
        Public fAdrGeburtsStaat As Integer
        Public fAdrErstlastschriftAm As Integer
        Public fAdrSequenceType As Integer
        Public fAdrLaengengrad As Integer
        Public fAdrBreitengrad As Integer
        Public fAdrOrtsteil As Integer
        Public fAdrRufname As Integer
        Public fAdrNamensVorsatz As Integer
        Public fAdrTitel As Integer
        Public fAdrWeitererName As Integer
        Public fAdrIstJuristisch As Integer
        Public fAdrHandelndUnter As Integer
        Public fAdrRegisterArt As Integer
        Public fAdrXJustizID As Integer
        Public fAdrRechtsform As Integer
        Public fAdrSitz As Integer
        Public fAdrEAOStrasse As Integer
        Public fAdrEAOPLZOrt As Integer
        Public fAdrDatenPerEMA As Integer
        Public fAdrAnspruchVorpfaendung As Integer
        Public fAdrProperties As Integer
        Public fAdrAuskunftssperre As Integer
        Public fAdrAnschriftenZusatz As Integer
        Public fAdrRentenversicherungsnr As Integer
        Public fAdrValidAdress As Integer

        ''' <summary>
        ''' Field numbers inside the sub-records of the address chain fields; InitAdrVars sets each
        ''' group only when its chain field number is greater than 0.
        ''' </summary>
        Public fkEVTyp As Integer
        Public fkEVDatum As Integer
        Public fkEVAZ As Integer
        Public fkEVAmtsgericht As Integer
        Public fkEVBemerkung As Integer

        Public fkInsoVorlaeufig As Integer
        Public fkInsoDatum As Integer
        Public fkInsoAZ As Integer
        Public fkInsoAmtsgericht As Integer
        Public fkInsoStatus As Integer
        Public fkInsoVerwalterN1 As Integer
        Public fkInsoVerwalterN2 As Integer
        Public fkInsoStrasse As Integer
        Public fkInsoPLZOrt As Integer
        Public fkInsoTelefon As Integer
        Public fkInsoFax As Integer
        Public fkInsoEMail As Integer
        Public fkInsoDatumVerwertung As Integer
        Public fkInsoDatumVersagung As Integer
        Public fkInsoRestschuldbefreiung As Integer
        Public fkInsoDatumRestschuldbefreiung As Integer
        Public fkInsoBisDatum As Integer
        Public fkInsoDatumErfolglos As Integer
        Public fkInsoBemerkung As Integer

        Public fkArbTyp, fkArbNummer, fkArbName1, fkArbName2, fkArbStrasse, fkArbPLZOrt As Integer
        Public fkArbTelefon, fkArbFax, fkArbEMail, fkArbEGVP, fkArbGeldAnspruch, fkArbVorpfaendung, fkArbAbtretung, fkArbBemerkung As Integer
        Public fkBetrName1, fkBetrName2, fkBetrStrasse, fkBetrPLZOrt As Integer
        Public fkBetrTelefon, fkBetrFax, fkBetrEMail As Integer
        Public fkBetrDatum, fkBetrAmtsgericht, fkBetrAktenzeichen As Integer
        Public fkBetrBemerkung%
        Public fkWohnName1, fkWohnName2, fkWohnStrasse, fkWohnPLZOrt As Integer
        Public fkWohnBemerkung%

        ''' <summary>
        ''' Fixed index positions; unlike the fAdr variables they are not read from the database
        ''' control.
        ''' </summary>
        Public Enum eAdressIndizes
            iAdrName1 = 1
            iAdrNummer = 3
        End Enum

        ''' <summary>
        ''' Fixed field numbers of the text database, counted from 1 in order, so fTEXT_RESERVE is
        ''' 16; the order must match the database layout.
        ''' </summary>
        Public Enum eTextfelder
            fTEXT_KUERZEL = 1
            fTEXT_BEZEICHNUNG
            fTEXT_TEXT
            fTEXT_KOSTENNEU
            fTEXT_KOSTENKUERZEL
            fTEXT_DRUCKE
            fTEXT_EMPFAENGER
            fTEXT_UNTERSCHRIFT ' nur für Nichtinsoab12a-Radio-Briefe
            fTEXT_ID
            fTEXT_STAPEL
            fTEXT_TERMIN
            fTEXT_NACHFRAGE
            fTEXT_ZEITRAUM
            fTEXT_ZUSTELLUNG ' nicht in Address[n,nn] speichern
            fTEXT_MITVORBLATT ' nicht in Address[n,nn] speichern
            fTEXT_RESERVE
            'Kettenfelder Änderung hier auch vornehmen
            fTEXT_KETTE_KVNR = 1
            fTEXT_KETTE_ANZAHL
            fTEXT_KETTE_BEZEICHNUNG
        End Enum

        ''' <summary>
        ''' Calendar field numbers set by TerminKalender, with fallbacks 5 and 6 for the first two.
        ''' </summary>
        Public fTerminWer, fTerminKZ, fTerminDRNr, fTerminTyp As Integer

        ''' <summary>
        ''' Field numbers of the Umsatzsteuer database in order from 1; fID is 20.
        ''' </summary>
        Public Enum eUmsatzsteuer
            fJahrMonatTag = 1
            fRechungsNr
            fNettoUmsatz
            fUmsatzSteuer
            fLandEmpf
            fUstIDEmpf
            fReNrNeu
            fNettoUmsatzNeu
            fUmsatzsteuerNeu
            fDiffNettoUmsatz 'Forderungsdifferenz
            fMeldezeitraumNeu
            fGrund
            fNRWSumme_Sp_2_3
            fNRWSumme_Sp_7_8
            fNRWDiff_Sp_13_12
            fNDSMeldung
            fNDSUstPflEntgelt
            fNDSUmsatzsteuer
            fReserve
            fID
        End Enum

        Public Enum eVorgangFelder
            fVORGANG_ID = 1
            fVORGANG_TEXT
            fVORGANG_STAPEL
            fVORGANG_TERMIN
            fVORGANG_ZEITRAUM
            fVORGANG_MITUHRZEIT
        End Enum

        ''' <summary>
        ''' Field numbers of the Vorsteuer database in order from 1 to 7.
        ''' </summary>
        Public Enum eVorsteuer
            fJahrMonatTag = 1
            fGeschaeftsNr
            fRechungsNr
            fDatum
            fBetragVorsteuerAbzug
            fNRWBruttobetragEingangsleistung
            fNRWSteuerSatz
        End Enum

        ''' <summary>
        ''' Filled from clsTerminKalender.FeldNummern the first time TerminKalender builds its
        ''' calendar.
        ''' </summary>
        Public KalenderFeld() As Integer

#Region "Properties..."

#Region "Große Datenbanken"

        ''' <summary>
        ''' Opens the database on first access and, if opening fails, creates it under its own name
        ''' as template and opens it again; stays Nothing if creation fails, so the next access
        ''' tries again.
        ''' </summary>
        Public ReadOnly Property Abschluesse As WSRtmNet.clsWSDB
            Get
                Const cDB = "Abschluesse"
                If mAbschluesse Is Nothing Then
                    mAbschluesse = clsRtm.OpenWSDB(clsRtm.MakePath({WSStart.App_DataDir, cDB}), False, False)
                    If mAbschluesse Is Nothing Then
                        If clsRtm.CreateWSDB(cDB, clsRtm.MakePath({WSStart.App_DataDir, cDB})) Then mAbschluesse = clsRtm.OpenWSDB(clsRtm.MakePath({WSStart.App_DataDir, cDB}), False, False)
                    End If
                End If
                Return mAbschluesse
            End Get
        End Property

        ''' <summary>
        ''' Plain open without create; returns Nothing while the calendar database does not exist,
        ''' which TerminKalender relies on.
        ''' </summary>
        Private ReadOnly Property Kalender As WSRtmNet.clsWSDB
            Get
                If mKalender Is Nothing Then mKalender = clsRtm.OpenWSDB(clsRtm.MakePath({WSStart.App_DataDir, KALENDERDB}), False, False)
                Return mKalender
            End Get
        End Property

        ''' <summary>
        ''' Used only when the options choose the built-in calendar provider; otherwise the getter
        ''' returns whatever mTerminKalender already holds, which may be Nothing.
        ''' </summary>
        Public ReadOnly Property TerminKalender As WSRtmNet.clsTerminKalender
            Get
                If Options.Allgemein.KalenderProvider = clsOptAllgemein.eKalenderProvider.kalWorkshop Then
                    If mTerminKalender Is Nothing Then
                        mTerminKalender = New WSRtmNet.clsTerminKalender
                        ' With no existing database, Init is given the path and works on its own
                        ' database, which is then adopted into mKalender so both properties share
                        ' one object.
                        If Kalender Is Nothing Then
                            mTerminKalender.Init(clsRtm.MakePath({WSStart.App_DataDir, KALENDERDB}), New clsKalenderExtenderGV, True, True)
                            mKalender = mTerminKalender.DB
                        Else
                            mTerminKalender.DB = Kalender
                            mTerminKalender.Extender = New clsKalenderExtenderGV
                        End If
                        ' The order matters: by this point mKalender is set in both branches, so
                        ' Kalender.Control below does not return Nothing.
                        KalenderFeld = mTerminKalender.FeldNummern
                        With Kalender.Control
                            ' FeldNummer returning 0 or less means the name is missing; the two
                            ' key fields then fall back to 5 and 6, while DRNR and TYP keep
                            ' whatever is returned.
                            fTerminWer = .FeldNummer("WER") : If fTerminWer <= 0 Then fTerminWer = 5
                            fTerminKZ = .FeldNummer("KZ") : If fTerminKZ <= 0 Then fTerminKZ = 6
                            fTerminDRNr = .FeldNummer("DRNR")
                            fTerminTyp = .FeldNummer("TYP")
                        End With
                    Else
                        ' On later calls a calendar that has lost its database is reconnected to
                        ' the cached Kalender.
                        If mTerminKalender.DB Is Nothing Then mTerminKalender.DB = Kalender
                    End If
                    Return mTerminKalender
                End If
                Return mTerminKalender
            End Get
        End Property

        ''' <summary>
        ''' When opening fails, DBPruefen may create the database, but its result is not reopened
        ''' here; mKombi stays Nothing and the next access opens it.
        ''' </summary>
        Public ReadOnly Property Kombibriefe As WSRtmNet.clsWSDB
            Get
                If mKombi Is Nothing Then
                    mKombi = clsRtm.OpenWSDB(clsRtm.MakePath({WSStart.App_DataDir, "Kombi"}), False, False)
                    If mKombi Is Nothing Then DBPruefen(clsRtm.MakePath({WSStart.App_DataDir, "Kombi"}))
                End If
                Return mKombi
            End Get
        End Property

        ''' <summary>
        ''' Session flag: the yearly download check for the bank directory runs at most once per
        ''' run, even when the update fails.
        ''' </summary>
        Private mBanken As Boolean
        Public ReadOnly Property BankenVerzeichnis() As WSRtmNet.clsBanken
            Get
                If Not mBanken Then
                    ' The check path points at the control file inside the Banken.DBD folder, so a
                    ' missing control file makes the download due at once.
                    If CheckRhythm("Banken", Enums.eCheckRhythm.crJaehrlich, clsRtm.MakePath(clsCommon.RuntimeDataDir, "Banken.DBD", "Control.wsd")) Then
                        If WSStart.Internet.Update(clsCommon.PROG_ID, "Banken.DBD", clsCommon.RuntimeDataDir, True) Then CheckRhythmDone("Banken")
                    End If
                    mBanken = True
                End If
                ' Returns the shared bank object whether or not the update ran or succeeded.
                Return clsRtm.Banken
            End Get
        End Property

        ''' <summary>
        ''' Opens DBName below App_DataDir or, failing that, creates it from TableName as template
        ''' and opens it again. Len of Nothing is 0, so a missing TableName falls back to DBName;
        ''' for example ("NachHist", Nothing) creates from "NachHist", while ("Nachr", "NachrNeu")
        ''' creates the file "Nachr" from template "NachrNeu".
        ''' </summary>
        Private Function OpenAndCreate(ByRef DBName As String, Optional ByRef TableName As String = vbNullString) As WSRtmNet.clsWSDB
            Dim strDB$ = String.Empty
            strDB = clsRtm.MakePath({WSStart.App_DataDir, DBName})
            OpenAndCreate = clsRtm.OpenWSDB(strDB, False, False)
            If OpenAndCreate Is Nothing Then
                If clsRtm.CreateWSDB(If(Len(TableName) > 0, TableName, DBName), strDB) Then OpenAndCreate = clsRtm.OpenWSDB(strDB, False, False)
            End If
        End Function

        ' NachrichtenHistory sind die Infos, die vorher kamen, als der Internetabgleich noch einzeln stattgefunden hat
        Public ReadOnly Property NachrichtenHistory As WSRtmNet.clsWSDB
            Get
                ' Unlike the other cached databases, a disposed history object is dropped and
                ' opened afresh.
                If mHistory IsNot Nothing Then If mHistory.IsDisposed Then mHistory = Nothing
                If mHistory Is Nothing Then mHistory = OpenAndCreate("NachHist", Nothing)
                Return mHistory
            End Get
        End Property

        ' Seitenspeicher sind die vom 'Organizer' grob rein kopierten Seiten, die noch weiter zerkleinert werden müssen.
        Public ReadOnly Property Seitenspeicher As WSRtmNet.clsWSDB
            Get
                If mSeitenSpeicher Is Nothing Then mSeitenSpeicher = OpenAndCreate("Nachr", "NachrNeu")
                Return mSeitenSpeicher
            End Get
        End Property

#End Region

        ''' <summary>
        ''' Built once per session and released in CloseAll.
        ''' </summary>
        Public ReadOnly Property ProgrammDaten As clsProgDaten
            Get   'Keine geschlossene Datenbank!
                If mProgDaten Is Nothing Then mProgDaten = New clsProgDaten
                Return mProgDaten
            End Get
        End Property

        Public ReadOnly Property MWSt As clsMWSt
            Get
                ' The yearly download check runs only when the object is first built, so mwst.dat
                ' is refreshed before clsMWSt reads it.
                If mMwst Is Nothing Then
                    If CheckRhythm("MWSt", Enums.eCheckRhythm.crJaehrlich, clsRtm.MakePath(clsCommon.RuntimeDataDir, "mwst.dat")) Then
                        If WSStart.Internet.Update(clsCommon.PROG_ID, "mwst.dat", clsCommon.RuntimeDataDir, False) Then CheckRhythmDone("MWSt")
                    End If
                    mMwst = New clsMWSt
                End If
                Return mMwst
            End Get
        End Property

#Region "Zinssätze..."

        Private Const ExtraZinsDatei$ = "Extra_"
        'Für WSKalender-Aufruf die Zinstabelle der Deutsche Bundesbank
        Private Const GELDMARKTDATEI$ = "Disk.dat"
        Private Const BankZinsDatei$ = "Bank.dat"

        Public ReadOnly Property ExtraZinsSaetze(Index As Integer) As clsZinsen
            Get
                ' File name is built from the index, e.g. index 3 gives "Extra_3.dat" in
                ' App_DataDir.
                If mExtraZinsSaetze(Index) Is Nothing Then mExtraZinsSaetze(Index) = New clsZinsen(clsRtm.MakePath({WSStart.App_DataDir, ExtraZinsDatei & Index & ".dat"}), 1, "Extrazinssaetze", Nothing)
                Return mExtraZinsSaetze(Index)
            End Get
        End Property


        Public ReadOnly Property GeldmarktSaetze As clsZinsen
            Get
                ' A quarterly check against the file in the runtime data folder comes first; a
                ' missing file makes the download due at once.
                If mGeldmarktSaetze Is Nothing Then
                    If CheckRhythm(GELDMARKTDATEI, Enums.eCheckRhythm.crQuartalsweise, clsRtm.MakePath(clsCommon.RuntimeDataDir, GELDMARKTDATEI)) Then
                        If WSStart.Internet.Update(clsCommon.PROG_ID, GELDMARKTDATEI, clsCommon.RuntimeDataDir, False) Then CheckRhythmDone(GELDMARKTDATEI)
                    End If
                    mGeldmarktSaetze = New clsZinsen(clsRtm.MakePath(clsCommon.RuntimeDataDir, GELDMARKTDATEI), 2, "Geldmarktsaetze", Nothing)
                    ' The table object is cached even when empty, so this warning appears once per
                    ' session and interest calculations then work with an empty table.
                    If Not mGeldmarktSaetze.Count > 0 Then WSRtmNet.clsRtm.WSMsgBox("Die Tabelle der Geldmarktzinssätze konnte nicht gefunden bzw. geöffnet werden." +
                                                                                  vbCr + "Bei allen Forderungsberechnungen mit Verzinsungen nach Basis- oder SRF-Zinssätzen " +
                                                                                  "können keine Zinsen berechnet werden. Versuchen Sie einen Neustart des Programms mit funktionierender " +
                                                                                  "Internet-Verbindung, damit die Tabelle mit dem Internet-Server abgeglichen werden kann. Falls diese " +
                                                                                  "Meldung trotzdem erneut auftritt, melden Sie sich bitte bei der Hotline.", "Geldmarktsätze",
                                                                                  Declarations.WSMsgBoxButtons.OKOnly, Declarations.TDStandardIcon.Error_Red, Nothing)
                End If
                Return mGeldmarktSaetze
            End Get
        End Property

        Public ReadOnly Property BankZinsSaetze As clsZinsen
            Get
                ' Built from the data folder without any download check.
                If mBankzinsSaetze Is Nothing Then mBankzinsSaetze = New clsZinsen(clsRtm.MakePath({WSStart.App_DataDir, BankZinsDatei}), 5, "Bankzinssaetze", "Bankzins-Tabelle")
                Return mBankzinsSaetze
            End Get
        End Property

#End Region

#Region "übliche Datenbanken"

        ' Kostenverzeichnis
        Public ReadOnly Property KVDB(Bis2021 As Boolean) As WSRtmNet.clsWSDB
            Get
                ' Two independent cache slots, chosen by Bis2021: True uses KV2013 and mKVDB2013,
                ' False uses KV2022 and mKVDB2022.
                Dim DB As WSRtmNet.clsWSDB = Nothing

                If Bis2021 Then
                    DB = mKVDB2013
                Else
                    DB = mKVDB2022
                End If

                If DB Is Nothing Then
                    Dim strName$ = "KV20" + If(Bis2021, "13", "22")
                    Dim eRhythm As Enums.eCheckRhythm
                    ' Day of year of the program's working date, e.g. 15 for mid-January or 365
                    ' for the last day of a regular year.
                    Dim intTag% = clsCommon.DayOfYear(Allgemein.GVDatum)
                    ' The fee schedule is checked against the server on the monthly rule, and daily
                    ' in January and on the last day of the year.
                    eRhythm = Enums.eCheckRhythm.crMonatlich
                    ' Day 15 gives daily checks, day 200 keeps monthly, day 365 gives daily again;
                    ' in a leap year days 365 and 366 count.
                    If Not intTag > 31 OrElse intTag > 364 Then eRhythm = Enums.eCheckRhythm.crTaeglich
                    If CheckRhythm(strName, eRhythm, clsRtm.MakePath(clsCommon.RuntimeDataDir, clsCommon.PROG_ID, strName + ".DBD", "Control.wsd")) Then
                        If WSStart.Internet.Update(clsCommon.PROG_ID, strName + ".DBD", clsRtm.MakePath(clsCommon.RuntimeDataDir, clsCommon.PROG_ID), False) Then CheckRhythmDone(strName)
                    End If
                    ' Unlike the other databases this one lives in the program subfolder of the
                    ' runtime data folder and is opened with different flags; if opening fails,
                    ' Nothing is cached in neither slot, so the next access checks and opens
                    ' again.
                    DB = clsRtm.OpenWSDB(clsRtm.MakePath(clsCommon.RuntimeDataDir, clsCommon.PROG_ID, strName), True, False)
                    If Bis2021 Then mKVDB2013 = DB Else mKVDB2022 = DB
                End If
                Return DB
            End Get
        End Property

        Private mAdrNrLength As Integer
        Public ReadOnly Property AdressNrLength As Integer
            Get
                ' Evaluating Adressen first runs its getter and so InitAdrVars, which sets
                ' fAdrNummer before it is used as the argument; 0 means not yet read.
                If mAdrNrLength = 0 Then mAdrNrLength = Adressen.Control.Feld(fAdrNummer).Laenge
                Return mAdrNrLength
            End Get
        End Property

        Private mKuerzelLength As Integer
        Public ReadOnly Property KuerzelLength As Integer
            Get
                ' Length of the abbreviation field, read once from the text database's control and
                ' cached; 0 means not yet read.
                If mKuerzelLength = 0 Then mKuerzelLength = Texte.Control.Feld(eTextfelder.fTEXT_KUERZEL).Laenge
                Return mKuerzelLength
            End Get
        End Property

        Private mAdressLaenge As Integer
        Public ReadOnly Property AdressLength As Integer
            Get
                ' When the address database is missing the fallback 20 is cached, and because it
                ' is non-zero the real field length is never read later in the session.
                If mAdressLaenge = 0 Then
                    If Adressen IsNot Nothing Then mAdressLaenge = Adressen.Control.Feld(fAdrName1).Laenge Else mAdressLaenge = 20
                End If
                Return mAdressLaenge
            End Get
        End Property

        ''' <summary>
        ''' Open, and if that fails let DBPruefen check or create it; it is reopened only when
        ''' DBPruefen returns True, otherwise Nothing is returned and the next access tries again.
        ''' </summary>
        Public ReadOnly Property Vorsteuer As WSRtmNet.clsWSDB
            Get
                If mVorsteuer Is Nothing Then
                    mVorsteuer = clsRtm.OpenWSDB(clsRtm.MakePath(WSStart.App_DataDir, "Vorsteuer"), False, False)
                    If mVorsteuer Is Nothing Then
                        If DBPruefen(clsRtm.MakePath(WSStart.App_DataDir, "Vorsteuer")) Then
                            mVorsteuer = clsRtm.OpenWSDB(clsRtm.MakePath(WSStart.App_DataDir, "Vorsteuer"), False, False)
                        End If
                    End If
                End If
                Return mVorsteuer
            End Get
        End Property

        Public ReadOnly Property Umsatzsteuer As WSRtmNet.clsWSDB
            Get
                If mUmsatzsteuer Is Nothing Then
                    mUmsatzsteuer = clsRtm.OpenWSDB(clsRtm.MakePath(WSStart.App_DataDir, "Umsatzsteuer"), False, False)
                    If mUmsatzsteuer Is Nothing Then
                        If DBPruefen(clsRtm.MakePath(WSStart.App_DataDir, "Umsatzsteuer")) Then
                            mUmsatzsteuer = clsRtm.OpenWSDB(clsRtm.MakePath(WSStart.App_DataDir, "Umsatzsteuer"), False, False)
                        End If
                    End If
                End If
                Return mUmsatzsteuer
            End Get
        End Property

        Public ReadOnly Property Texte As WSRtmNet.clsWSDB
            Get
                If mTexte Is Nothing Then
                    ' No file is passed, so the check rests only on the stored date in the
                    ' registry; the download runs before the database is opened so the opened copy
                    ' is current.
                    If CheckRhythm("Texte", Enums.eCheckRhythm.crMonatlich, Nothing) Then
                        If WSStart.Internet.Update(clsCommon.PROG_ID, "Texte.DBD", WSStart.App_DataDir, False) Then CheckRhythmDone("Texte")
                    End If
                    mTexte = clsRtm.OpenWSDB(clsRtm.MakePath(WSStart.App_DataDir, "Texte"), False, False)
                    If mTexte Is Nothing Then
                        If DBPruefen(clsRtm.MakePath(WSStart.App_DataDir, "Texte")) Then
                            mTexte = clsRtm.OpenWSDB(clsRtm.MakePath(WSStart.App_DataDir, "Texte"), False, False)
                        End If
                    End If
                End If
                Return mTexte
            End Get
        End Property

        ''' <summary>
        ''' The wrapper object is created once; how it opens its data is left to clsVorgaenge.
        ''' </summary>
        Public ReadOnly Property Vorgaenge As clsVorgaenge
            Get
                If mVorgaenge Is Nothing Then mVorgaenge = New clsVorgaenge
                Return mVorgaenge
            End Get
        End Property

#End Region

        Public ReadOnly Property KBInfo(Jahrgang As Integer) As WSRtmNet.clsWSDB
            Get
                If mKBs Is Nothing Then mKBs = New Dictionary(Of Integer, WSRtmNet.clsWSDB)
                ' Mod binds before +, so 2023 gives 100 + 23 = 123 and "23", and 2005 gives 105
                ' and "05"; the file becomes "KB223.DBD" or "KB205.DBD".
                Dim strYY$ = Right(100 + Jahrgang Mod 100, 2)
                ' Whatever OpenWSDB returns, including Nothing, is stored, so the result for a
                ' year is fixed until the module is reset.
                If Not mKBs.ContainsKey(Jahrgang) Then mKBs.Add(Jahrgang, clsRtm.OpenWSDB(clsRtm.MakePath(WSStart.App_DataDir, "KB2" & strYY & ".DBD"), False, False))
                Return mKBs(Jahrgang)
            End Get
        End Property

        Public ReadOnly Property Adressen As WSRtmNet.clsWSDB
            Get
                ' An existing database is opened only to test for it and is disposed at once, so
                ' the monthly update can replace the files before the final open; a missing one is
                ' created from the address template first.
                If mAdressen Is Nothing Then
                    Dim DB$ = clsRtm.MakePath(WSStart.App_DataDir, ADRESSDB)
                    mAdressen = clsRtm.OpenWSDB(DB, False, False)
                    If mAdressen Is Nothing Then
                        'Anlage-Maske
                        clsRtm.CreateWSDB(ADRESSMASKE, DB)
                    Else
                        'Workaround: hat der User den alten Adressbestand im NewIsM gekauft, existiert "AddressN,NN" evtl.
                        'noch und die "Adressen.dbd" hat den gleichen Inhalt
                        mAdressen.Dispose() : mAdressen = Nothing
                    End If
                    ' The download check runs on every first access in a session, after the
                    ' database exists and before it is opened for use.
                    If CheckRhythm(ADRESSDB, Enums.eCheckRhythm.crMonatlich, Nothing) Then
                        If WSStart.Internet.Update(clsCommon.PROG_ID, "Adressen.DBD", WSStart.App_DataDir, False) Then CheckRhythmDone(ADRESSDB)
                    End If
                    mAdressen = clsRtm.OpenWSDB(DB, False, False)
                    If mAdressen IsNot Nothing Then
                        If Not mAdressen.Control.IstUnicode Then
                            'Konvertierung
                        End If
                        ' fAdrName1 = 0 marks the field numbers as not yet read; they are read
                        ' once and reused when the database is reopened.
                        If fAdrName1 = 0 Then InitAdrVars()
                        ' Sets the active index to the one belonging to the Name1 field, so
                        ' lookups run by name unless a caller changes the index.
                        mAdressen.SetIndex(mAdressen.Control.IndexNr(fAdrName1))
                    End If
                End If
                Return mAdressen
            End Get
        End Property

        ''' <summary>
        ''' Reads every address field number by name from the open database control; it needs
        ''' mAdressen to be set, which only the Adressen getter does before calling it. Names that
        ''' do not exist yield 0, which the chain sections below and the callers test.
        ''' </summary>
        Private Sub InitAdrVars()
            If mAdressen Is Nothing Then Exit Sub

            With mAdressen.Control
                fAdrNummer = .FeldNummer("Nummer")
                fAdrName1 = .FeldNummer("Name1")
                fAdrName2 = .FeldNummer("Name2")
                fAdrStrasse = .FeldNummer("Strasse")
                fAdrPLZOrt = .FeldNummer("PLZOrt")
                fAdrWegegeldZone = .FeldNummer("Wegegeldzone")
                fAdrTelefon = .FeldNummer("Telefon")
                fAdrTelefon1 = .FeldNummer("Telefon1")
                fAdrTelefonFirma = .FeldNummer("Telefon2")
                fAdrFax = .FeldNummer("Fax")
                fAdrMobil = .FeldNummer("Mobil")
                fAdrEMail = .FeldNummer("eMail")
                fAdrOSCI = .FeldNummer("OSCI")
                fAdrInternet = .FeldNummer("Internet")
                fAdrBank = .FeldNummer("Bank")
                fAdrIBAN = .FeldNummer("IBAN")
                fAdrBIC = .FeldNummer("BIC")
                fAdrKonto = .FeldNummer("Konto")
                fAdrBLZ = .FeldNummer("BLZ")
                ' Without separate account and bank-code fields the IBAN and BIC field numbers
                ' stand in, so code using fAdrKonto or fAdrBLZ still reaches a field.
                If fAdrKonto = 0 Then fAdrKonto = fAdrIBAN
                If fAdrBLZ = 0 Then fAdrBLZ = fAdrBIC
                fAdrKonto1 = .FeldNummer("Konto1")
                fAdrBLZ1 = .FeldNummer("BLZ1")
                fAdrBank1 = .FeldNummer("Bank1")
                fAdrIBAN1 = .FeldNummer("IBAN1")
                fAdrBIC1 = .FeldNummer("BIC1")
                fAdrAnredeAdresse = .FeldNummer("AnredeAdresse")
                fAdrAnredeBrief = .FeldNummer("AnredeBrief")
                fAdrLetzteAkte = .FeldNummer("LetzteDRNr")
                fAdrTyp = .FeldNummer("AdressTyp")
                fAdrBevorzKommunikation = .FeldNummer("Kommunikationsweg")
                fAdrAenderungsDatum = .FeldNummer("Aenderungsdatum")
                fAdrVermerk = .FeldNummer("Vermerk")
                fAdrKetteVAK = .FeldNummer("EV")
                fAdrKetteInso = .FeldNummer("Insolvenz")
                fAdrKetteDrittansprueche = .FeldNummer("Drittansprueche")
                fAdrKetteVertreter = .FeldNummer("Betreuer")
                fAdrKetteWohnsitze = .FeldNummer("Wohnsitze")
                fAdrKettePfaendung = .FeldNummer("Pfaendung")
                fAdrKetteTermine = .FeldNummer("Termine")
                fAdrCount = .FeldNummer("Count")
                fAdrID = .FeldNummer("ID")
                fAdrEingestelltAm = .FeldNummer("EingestelltAm")
                fAdrP_Konto = .FeldNummer("PKonto")
                fAdrReserve1 = .FeldNummer("Reserve1")
                fAdrReserve2 = .FeldNummer("Reserve2")
                fAdrGebDatum = .FeldNummer("Geburtsdatum")
                fAdrSterbeDatum = .FeldNummer("Sterbedatum")
                fAdrFamStand = .FeldNummer("Familienstand")
                fAdrKinder = .FeldNummer("Kinder")
                fAdrZustellArt = .FeldNummer("Zustellart")
                fAdrKosteneinzug = .FeldNummer("Kosteneinzug")
                fAdrRTZLastschrift = .FeldNummer("RTZLastschrift")
                fAdrAuslagenLastschrift = .FeldNummer("AuslagenLastschrift")
                fAdrMaxBetragLastschrift = .FeldNummer("MaxBetragLastschrift")
                fAdrVermerk1 = .FeldNummer("FreieEingabe1")
                fAdrVermerk2 = .FeldNummer("FreieEingabe2")
                fAdrVermerk3 = .FeldNummer("FreieEingabe3")
                fAdrVermerk4 = .FeldNummer("FreieEingabe4")
                fAdrVermerk5 = .FeldNummer("FreieEingabe5")
                fAdrAuskunftsErsuchen = .FeldNummer("MemoAuskunftsersuchen")
                fAdr840erMemo = .FeldNummer("MemoAngaben840")
                fAdrGeburtsOrt = .FeldNummer("Geburtsort")
                fAdrGeschlecht = .FeldNummer("Geschlecht")
                fAdrGeburtsname = .FeldNummer("Geburtsname")
                fAdrVorname = .FeldNummer("Vorname")
                fAdrNachname = .FeldNummer("Nachname")
                fAdrHandelsregisterNr = .FeldNummer("HandelsregisterNr")
                fAdrVerfahrensNr = .FeldNummer("Verfahrensnummer")
                fAdrDatumEintragungZenVG = .FeldNummer("DatumEintragungZenVG")
                fAdrGeburtsStaat = .FeldNummer("Geburtsstaat")
                fAdrErstlastschriftAm = .FeldNummer("Erstlastschrift")
                fAdrSequenceType = .FeldNummer("SequenceTyp")
                fAdrLaengengrad = .FeldNummer("GeoL")
                fAdrBreitengrad = .FeldNummer("GeoB")
                fAdrOrtsteil = .FeldNummer("Ortsteil")
                fAdrRufname = .FeldNummer("Rufname")
                fAdrNamensVorsatz = .FeldNummer("Namensvorsatz")
                fAdrTitel = .FeldNummer("Titel")
                fAdrWeitererName = .FeldNummer("WeitererName")
                fAdrAnschriftenZusatz = .FeldNummer("Anschriftenzusatz")
                fAdrIstJuristisch = .FeldNummer("JuristischePerson")
                fAdrHandelndUnter = .FeldNummer("HandelndUnter")
                fAdrRegisterArt = .FeldNummer("RegisterArt")
                fAdrXJustizID = .FeldNummer("XJustizID")
                fAdrRechtsform = .FeldNummer("Rechtsform")
                fAdrSitz = .FeldNummer("Sitz")
                fAdrEAOStrasse = .FeldNummer("EAOStrasse")
                fAdrEAOPLZOrt = .FeldNummer("EAOPLZOrt")
                fAdrDatenPerEMA = .FeldNummer("DatenPerEMA")
                fAdrAnspruchVorpfaendung = .FeldNummer("AnspruchVP")
                fAdrProperties = .FeldNummer("Properties")
                fAdrAuskunftssperre = .FeldNummer("Auskunftssperre")
                fAdrRentenversicherungsnr = .FeldNummer("Rentenversicherungsnr")
                fAdrValidAdress = .FeldNummer("ValidAdress")

                ' Each chain field has its own sub-control; its field numbers are read only when
                ' the chain exists, otherwise the fk variables of that group stay 0.
                If fAdrKetteVAK > 0 Then
                    With .Kette(fAdrKetteVAK)
                        fkEVTyp = .FeldNummer("Typ")
                        fkEVDatum = .FeldNummer("Datum")
                        fkEVAZ = .FeldNummer("Aktenzeichen")
                        fkEVAmtsgericht = .FeldNummer("Amtsgericht")
                        fkEVBemerkung = .FeldNummer("Bemerkungen")
                    End With
                End If

                If fAdrKetteInso > 0 Then
                    With .Kette(fAdrKetteInso)
                        fkInsoVorlaeufig = .FeldNummer("VorlaeufigeInso")
                        fkInsoDatum = .FeldNummer("Datum")
                        fkInsoAZ = .FeldNummer("Aktenzeichen")
                        fkInsoAmtsgericht = .FeldNummer("Amtsgericht")
                        fkInsoStatus = .FeldNummer("Status")
                        fkInsoVerwalterN1 = .FeldNummer("Name1")
                        fkInsoVerwalterN2 = .FeldNummer("Name2")
                        fkInsoStrasse = .FeldNummer("Strasse")
                        fkInsoPLZOrt = .FeldNummer("PLZOrt")
                        fkInsoTelefon = .FeldNummer("Telefon")
                        fkInsoFax = .FeldNummer("Fax")
                        fkInsoEMail = .FeldNummer("eMail")
                        fkInsoDatumVerwertung = .FeldNummer("DatumAufhebung")
                        fkInsoDatumVersagung = .FeldNummer("DatumVersagung")
                        fkInsoRestschuldbefreiung = .FeldNummer("Restschuldbefreiung")
                        fkInsoDatumRestschuldbefreiung = .FeldNummer("Datum2")
                        fkInsoBisDatum = .FeldNummer("BisDatum")
                        fkInsoDatumErfolglos = .FeldNummer("ErfolglosEingestelltAm")
                    End With
                End If

                If fAdrKetteDrittansprueche > 0 Then
                    With .Kette(fAdrKetteDrittansprueche)
                        fkArbTyp = .FeldNummer("Typ")
                        fkArbNummer = .FeldNummer("Nummer")
                        fkArbName1 = .FeldNummer("Name1")
                        fkArbName2 = .FeldNummer("Name2")
                        fkArbStrasse = .FeldNummer("Strasse")
                        fkArbPLZOrt = .FeldNummer("PLZOrt")
                        fkArbTelefon = .FeldNummer("Telefon")
                        fkArbFax = .FeldNummer("Fax")
                        fkArbEMail = .FeldNummer("eMail")
                        fkArbEGVP = .FeldNummer("EGVPAdresse")
                        fkArbGeldAnspruch = .FeldNummer("Geldanspruch")
                        fkArbVorpfaendung = .FeldNummer("AnspruchVorpfaendung")
                        fkArbAbtretung = .FeldNummer("Abtretung")
                        fkArbBemerkung = .FeldNummer("Bemerkung")
                    End With
                End If

                If fAdrKetteVertreter > 0 Then
                    With .Kette(fAdrKetteVertreter)
                        fkBetrName1 = .FeldNummer("Name1")
                        fkBetrName2 = .FeldNummer("Name2")
                        fkBetrStrasse = .FeldNummer("Strasse")
                        fkBetrPLZOrt = .FeldNummer("PLZOrt")
                        fkBetrTelefon = .FeldNummer("Telefon")
                        fkBetrFax = .FeldNummer("Fax")
                        fkBetrEMail = .FeldNummer("eMail")
                        fkBetrDatum = .FeldNummer("Datum")
                        fkBetrAmtsgericht = .FeldNummer("Amtsgericht")
                        fkBetrAktenzeichen = .FeldNummer("Aktenzeichen")
                        fkBetrBemerkung = .FeldNummer("Bemerkung")
                    End With
                End If

                If fAdrKetteWohnsitze > 0 Then
                    With .Kette(fAdrKetteWohnsitze)
                        fkWohnName1 = .FeldNummer("Name1")
                        fkWohnName2 = .FeldNummer("Name2")
                        fkWohnStrasse = .FeldNummer("Strasse")
                        fkWohnPLZOrt = .FeldNummer("PLZOrt")
                        fkWohnBemerkung = .FeldNummer("Bemerkung")
                    End With
                End If
            End With
        End Sub

#End Region

        ''' <summary>
        ''' Decides whether a data update with key ID is due under Rhythm. A non-empty Datei that
        ''' does not exist makes it due at once; otherwise the day stored under ID in the registry
        ''' is compared with today. An empty Datei skips the file test. Callers are expected to call
        ''' CheckRhythmDone only after a successful update.
        ''' </summary>
        Public Function CheckRhythm(ByRef ID$, Rhythm As Enums.eCheckRhythm, ByRef Datei$) As Boolean
            Dim intDone% = 0
            Dim intDiff As Integer

            If Len(Datei) > 0 Then If Not clsRtm.Exist(Datei) Then CheckRhythm = True
            If Not CheckRhythm Then                     'Datei vorhanden: Zeitdifferenz
                ' Only the first seven characters of the stored value are read as the day number;
                ' a missing or non-numeric entry gives 0.
                intDone = clsRtm.IntVal(Left(clsRtm.RegLesen(clsRtm.HKeys.HKEY_CURRENT_USER, clsCommon.PROG_ID & "\UpdateCheck", ID), 7))
                ' No stored day forces a full data sync through the start module flag and makes
                ' this update due.
                If intDone = 0 Then   'Datenbestand war lange nicht auf eine neuere Version gehoben worden
                    WSStart.InternetDatenabgleichErzwingen = True
                    CheckRhythm = True : Exit Function
                End If
                ' Day difference between today and the last update, e.g. 10 when the last update
                ' was ten days ago; used by the daily, weekly and yearly rules.
                intDiff = clsCommon.JulianDay(clsCommon.DA8) - intDone
                Select Case Rhythm
                    Case Enums.eCheckRhythm.crTaeglich
                        ' Due on any day after the stored one; weekly needs more than 6 days, e.g.
                        ' 7.
                        CheckRhythm = intDiff > 0
                    Case Enums.eCheckRhythm.crWoechentlich
                        CheckRhythm = intDiff > 6
                    Case Enums.eCheckRhythm.crMonatlich
                        ' Due as soon as the month value of today is greater than that of the
                        ' stored day, so a new month triggers it even one day later.
                        CheckRhythm = (clsDatum.MonthFloat(clsCommon.DA8) - clsDatum.MonthFloat(clsCommon.Kalenderday(intDone))) > 0
                    Case Enums.eCheckRhythm.crQuartalsweise
                        intDiff = clsDatum.MonthFloat(clsCommon.DA8)
                        intDone = clsDatum.MonthFloat(clsCommon.Kalenderday(intDone))
                        CheckRhythm = (intDiff - intDone) > 0
                        ' Due only if the month value has grown and either the current value Mod 3
                        ' is 1 or more than 3 have passed: 13 against 12 gives True, 14 against 12
                        ' gives False, 17 against 13 gives True.
                        If CheckRhythm Then CheckRhythm = ((intDiff Mod 3) = 1) Or (intDiff - intDone) > 3
                    Case Enums.eCheckRhythm.crJaehrlich
                        ' The threshold is 350 plus the value from Zufall(0, 30); if that returns
                        ' 10, the update is due once 360 days have passed.
                        CheckRhythm = intDiff >= (350 + clsRtm.Zufall(0, 30))
                End Select
            End If
        End Function

        ''' <summary>
        ''' Closes the global database handles first, then releases the lock file, then disposes the
        ''' rate, VAT and program objects and sets them to Nothing so their getters rebuild them.
        ''' The databases are only closed; their fields keep the objects, and of the getters only
        ''' NachrichtenHistory tests IsDisposed.
        ''' </summary>
        Public Sub CloseAll()

            WSRtmNet.WSAllgemeinCode.CloseWSDB()

            ReleaseSperrFile()

            If mBankzinsSaetze IsNot Nothing Then mBankzinsSaetze.Dispose() : mBankzinsSaetze = Nothing
            If mGeldmarktSaetze IsNot Nothing Then mGeldmarktSaetze.Dispose() : mGeldmarktSaetze = Nothing
            If mMwst IsNot Nothing Then mMwst.Dispose() : mMwst = Nothing
            ' Clears all ten extra-rate slots so each is rebuilt from its file on next access.
            clsRtm.WSErase(mExtraZinsSaetze)

            If mTexte IsNot Nothing Then mTexte.CloseAll(False)
            If mUmsatzsteuer IsNot Nothing Then mUmsatzsteuer.Dispose()
            If mVorsteuer IsNot Nothing Then mVorsteuer.CloseAll(False)
            If mKombi IsNot Nothing Then mKombi.CloseAll(False)

            If mKBs IsNot Nothing Then
                ' Entries stored as Nothing for years that failed to open are skipped.
                For Each db In mKBs
                    If db.Value IsNot Nothing Then db.Value.CloseAll(False)
                Next
            End If

            If mAdressen IsNot Nothing Then mAdressen.CloseAll(False)
            If mAbschluesse IsNot Nothing Then mAbschluesse.CloseAll(False)
            If mSeitenSpeicher IsNot Nothing Then mSeitenSpeicher.CloseAll(False)

            If mHistory IsNot Nothing Then mHistory.CloseAll(False)

            If mVorgaenge IsNot Nothing Then mVorgaenge.CloseAll(False)

            If mKVDB IsNot Nothing Then mKVDB.CloseAll(False)
            If mKVDB2013 IsNot Nothing Then mKVDB2013.CloseAll(False)
            If mKVDB2022 IsNot Nothing Then mKVDB2022.CloseAll(False)

            If mProgDaten IsNot Nothing Then mProgDaten.Dispose() : mProgDaten = Nothing

        End Sub

        ''' <summary>
        ''' Checks the folder DB &amp; ".DBD" after an open has failed and returns True only when it
        ''' had to create the database and creation succeeded. A folder with files and a control
        ''' file is reported as unopenable and gives False; a folder without a control file, or no
        ''' folder at all, is recreated from the template named by the last path part, e.g.
        ''' "Vorsteuer". Any failure is shown to the user in a message box.
        ''' </summary>
        Private Function DBPruefen(DB$) As Boolean
            Dim strText$ = String.Empty
            If clsRtm.Exist(clsRtm.MakePath({DB & ".DBD", "*.*"})) Then
                If clsRtm.Exist(clsRtm.MakePath({DB & ".DBD", "Control.wsd"})) Then
                    strText = "Die Datenbank """ & DB & """ konnte nicht geöffnet werden."
                Else
                    If Not clsRtm.CreateWSDB(clsRtm.BaseName(DB), clsRtm.MakePath({DB & ".DBD"})) Then
                        strText = "Die Datenbank """ & DB & """ konnte nicht geöffnet werden, weil die Datei ""Control.wsd"" fehlt."
                        DBPruefen = False
                    Else
                        DBPruefen = True
                    End If
                End If
            Else
                If Not clsRtm.CreateWSDB(clsRtm.BaseName(DB), clsRtm.MakePath({DB & ".DBD"})) Then
                    strText = "Die fehlende Datenbank """ & DB & """ konnte nicht erzeugt werden."
                    DBPruefen = False
                Else
                    DBPruefen = True
                End If
            End If
            ' The message is shown only when a failure text was set; a successful creation stays
            ' silent.
            If Len(strText) > 0 Then
                clsRtm.WSMsgBox(strText & vbCr & "Bitte setzen Sie sich mit der Hotline in Verbindung.", "Datenbankproblem",
                                Declarations.WSMsgBoxButtons.OKOnly, Declarations.TDStandardIcon.Error_Red, Nothing)
            End If
        End Function

    End Module

End Namespace
