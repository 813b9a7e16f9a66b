' Collects shared helpers for the data module: lazily created settings and data objects held in
' module fields, helpers that format register numbers and print closing notes, and checks on data
' version and backup date. Two lock schemes coordinate concurrent users through shared files. Area
' locks count nested requests per area in GesperrteBereiche and lock the shared lock file only on
' the first request and unlock it on the last release. The licence scheme opens Licence.dat once
' and holds one of four locked bytes as this process's seat until CloseLicence. Index access on
' Adressen rebuilds the sort through Repair when reading an index raises error 6, then reads it
' again.
Imports System.Drawing.Drawing2D
Imports System.IO
Imports Workshop.WSRtmNet
Imports Workshop.WSRtmNet.Declarations
Imports Workshop.WSRtmNet.clsRtm
Imports Workshop.WSRtmNet.clsCommon
Imports Workshop.WSRtmNet.WSStart
Imports Workshop.GVDaten.Enums
Imports Workshop.GVDaten.DBs

Partial Public Module Allgemein

#Region "GV1603 (und höher) Alles vom alten Allgemein"
    '----------------------- ALLGEMEINE DECLARATIONS --------------------------------

    'Anwender Initialisieren

#End Region

#Region "Common"

    Public Function AdressenIndex(ByVal IndexFeld As Integer) As clsWSIndex
        Dim result As clsWSIndex
        ' Errors are swallowed here, so any error other than 6 returns whatever result holds at
        ' that point; only error 6 triggers a rebuild and one retry.
        On Error Resume Next
        result = Adressen.Records.Index(IndexFeld)
        If Err.Number = 6 Then
            Repair(Adressen, IndexFeld, "Fehler 6 bei Indexfeld " & IndexFeld & " auf Adressen")
            result = Adressen.Records.Index(IndexFeld)
        End If
        AdressenIndex = result
    End Function

    'Neu aufbauen
    Public Sub Repair(ByVal DB As clsWSDB, ByVal IndexFeld As Integer, ByRef MELDUNG As String)
        Dim MyProgress As clsProgress

        ' Resume Next lets every step run even if one fails, so the mouse pointer is still
        ' restored at the end.
        On Error Resume Next
        ChangeMouse(True)
        MyProgress = New clsProgress
        With MyProgress
            ' The progress object only carries the info text while the sort runs; it is disposed
            ' right after DB.Sort returns.
            .InfoText = "Der Index """ & Trim(OptText(DB.Control.Feld(IndexFeld).Caption)) & """ in der Datenbank """ & BaseName(DB.DBName) & """ wird neu aufgebaut. Bitte einen Moment Geduld..."
        End With
        SchreibeLogBuch(MELDUNG, "Sortierung wird erneuert", 0)
        ' The field number is mapped to the database's own index number before sorting, because
        ' Sort takes the index and not the field.
        DB.Sort(DB.IndexNr(IndexFeld))
        DirectCast(MyProgress, WSDispose).Dispose()
        MyProgress = Nothing
        ChangeMouse(False)
    End Sub

    ''' <summary>
    ''' Returns Nothing when KVDB yields no database for the given flag; otherwise the first index
    ''' of that database.
    ''' </summary>
    Public ReadOnly Property KVNrIndex(ByVal KostRMoG As Boolean) As clsWSIndex
        Get
            Dim kv As clsWSDB
            KVNrIndex = Nothing
            kv = Workshop.GVDaten.DBs.KVDB(KostRMoG)
            If kv IsNot Nothing Then KVNrIndex = kv.Records.Index(1)
        End Get
    End Property

    Public ReadOnly Property MaxAktenInRegister As Integer
        Get
            Return 99999
        End Get

    End Property

#End Region

    'Aufbau zu druckender Strings mit Moglichkeit, potenziell leere Felder auszulassen
    'Beispiel: 3 Felder (a,b,c) kombinieren mit "/". Wenn jetzt b = "", ist der Rückgabewert "a/c" (und nicht "a//c")
    Public Function MakeXMLString(ParamArray Parts() As String) As String

        ' Each non-empty part is appended with a trailing "/", and the last "/" is cut off at the
        ' end; with no non-empty parts the result stays empty.
        MakeXMLString = String.Empty
        For Each Teil In Parts
            If Len(Teil) > 0 Then MakeXMLString &= Teil & "/"
        Next

        If Len(MakeXMLString) > 0 Then MakeXMLString = Left(MakeXMLString, Len(MakeXMLString) - 1)
    End Function

    Public ReadOnly Property GVKundenIdentifikation As String
        Get
            Using kr As New clsWSCrypt
                ' The integer value of AW(2) is packed by MKL, encoded as Base64, and only the
                ' first 6 characters are kept, so the identification is always at most 6
                ' characters long.
                Return Left(kr.Base64(MKL(IntVal(AW(2))), CryptStringFlags.CRYPT_STRING_BASE64), 6)
            End Using
        End Get
    End Property
    Public ReadOnly Property Zwang As Boolean
        Get
            ' Only the four states listed give True; every other state, including an unset one,
            ' gives False.
            Select Case Schalter.Bundesland
                Case eBundeslaender.Bayern,
                     eBundeslaender.Hamburg, eBundeslaender.SachsenAnhalt, eBundeslaender.THUERINGEN
                    Zwang = True
                Case Else
                    Zwang = False
            End Select
        End Get
    End Property
    Public ReadOnly Property Schalter() As clsSchalter
        Get
            ' Created on first access and then reused, so every caller shares the same settings
            ' instance.
            If mSchalter Is Nothing Then mSchalter = New clsSchalter
            Return mSchalter
        End Get
    End Property

    Public ReadOnly Property DatenVersionOK As Boolean
        Get
            ' Val compares numerically, so "1.0" and "1" count as the same version; the read of
            ' DatenVer may itself create the version file.
            Return Val(DatenVer) = Val(DATENVERSION)
        End Get
    End Property

    Public Property DatenVer As String
        Get
            Dim Ausgabe As StreamWriter
            Dim Eingabe As StreamReader
            Dim Version As String = String.Empty
            ' Only the first line of Daten.ver is read; an empty or missing file leaves Version
            ' empty.
            If Exist(MakePath(App_DataDir, "Daten.ver")) Then
                Eingabe = OpenRead(MakePath(App_DataDir, "Daten.ver"))
                If Eingabe IsNot Nothing Then
                    If Not WS_Eof(Eingabe) Then Version = WS_LineInput(Eingabe)
                    WS_Close(Eingabe)
                End If
            End If
            ' On a missing or empty file the current DATENVERSION is written and returned, so a
            ' fresh data directory reports the expected version.
            If Len(Version) = 0 Then
                Version = DATENVERSION
                Ausgabe = OpenWrite(MakePath(App_DataDir, "Daten.ver"))
                If Ausgabe IsNot Nothing Then
                    WS_Print(Ausgabe, Version)
                    WS_Close(Ausgabe)
                End If
            End If
            Return Version
        End Get
        Set(value As String)
            Dim Ausgabe As StreamWriter = OpenWrite(MakePath(App_DataDir, "Daten.ver"))
            If Ausgabe IsNot Nothing Then
                WS_Print(Ausgabe, value)
                WS_Close(Ausgabe)
            End If
        End Set
    End Property

    Public Function SicherungOK() As Boolean
        ' Inside the IDE, a user name containing the shown literal skips the check.
        If IstIde AndAlso InStr(1, UCase(Anwender.Name), "PFIFFIG") > 0 Then
            Return True
        Else
            ' Both values are turned into day numbers, so the result is True only when the first
            ' Sicherung entry has the same day as DA8.
            Return JulianDay(DateTo6(Sicherung(1))) = JulianDay(DateTo6(DA8))
        End If
    End Function

    Public ReadOnly Property Options() As clsOptions
        Get
            If mOptions Is Nothing Then mOptions = New clsOptions
            Return mOptions
        End Get
    End Property

    Public ReadOnly Property Anwender() As clsAnwender
        Get
            If mAnwender Is Nothing Then
                mAnwender = New clsAnwender
                ' When AW(3) holds a value, fields 1 and 2 are preset, and Dirty is reset so these
                ' presets do not count as unsaved changes.
                If Len(AW(3)) > 0 Then
                    mAnwender(1) = AW(3)
                    mAnwender(2) = AW(4)
                    DirectCast(mAnwender, BasisRecord).Dirty = False
                End If
            End If
            Return mAnwender
        End Get
    End Property

    Public ReadOnly Property Abrechnung() As clsAbrechnung
        Get
            If mAbrechnung Is Nothing Then mAbrechnung = New clsAbrechnung
            Return mAbrechnung
        End Get
    End Property

    Public ReadOnly Property AbreSachsen() As clsAbreSachsen
        Get
            If mAbreSachsen Is Nothing Then mAbreSachsen = New clsAbreSachsen
            Return mAbreSachsen
        End Get
    End Property

    Public ReadOnly Property ADDaten() As clsADDaten
        Get
            If mADDaten Is Nothing Then mADDaten = New clsADDaten
            Return mADDaten
        End Get
    End Property
    Public ReadOnly Property VorkommnisDaten() As clsVorkommnisDaten
        Get
            If mVorkommnisDaten Is Nothing Then mVorkommnisDaten = New clsVorkommnisDaten
            Return mVorkommnisDaten
        End Get
    End Property

    Public ReadOnly Property Sicherung As DatenSeq
        Get
            ' Backed by a DatenSeq of 4 entries in the data directory; SicherungOK reads its first
            ' entry.
            If mSicherung Is Nothing Then mSicherung = New DatenSeq(MakePath(App_DataDir, DATEISICHERUNG), 4)
            Return mSicherung
        End Get
    End Property

    Public Function OhnePlz(ByVal PLZOrt As String) As String
        Dim I%

        OhnePlz = ""
        If Len(PLZOrt) > 0 Then
            ' Skips leading characters until one with code 64 or higher, which covers letters, and
            ' returns the rest, e.g. "12345 Musterstadt" stops at position 7 and gives
            ' "Musterstadt"; empty input gives "".
            Do While I < Len(PLZOrt)
                I = I + 1
                If Asc(Mid$(PLZOrt, I, 1)) >= 64 Then Exit Do
            Loop
            OhnePlz = Mid$(PLZOrt, I)
        End If
    End Function

    Public Sub AbschlussVermerk(ByRef Drucker As Druck, ByVal Zeile As Double, ByVal LINKERRAND As Double, ByVal RechterRand As Double, ByVal Nummer As Integer, ByVal Datum As String)

        If Not Drucker Is Nothing Then
            With Drucker
                ' The note fills rows Zeile+1 to Zeile+14: box outline, closing text at +5, place
                ' and date at +9, a line at +10 and the right-aligned signature at +13.
                .LinieMM(Zeile + 1, LINKERRAND, Zeile + 13 + 1, RechterRand, True, CType(-1, DashStyle), DR2AKTENJESEITE)
                .mm(Zeile + 5, LINKERRAND, "Mit Nr. " & Nummer & " für Neueintragungen geschlossen.", Druck.eWSDruckKonstantenVB6.wsLinksbuendig)
                .mm(Zeile + 9, LINKERRAND, Anwender.PLZOrt & ", den " & Datum, Druck.eWSDruckKonstantenVB6.wsLinksbuendig)
                .LinieMM(Zeile + 10, LINKERRAND, Zeile + 10, RechterRand, 30)
                .mm(Zeile + 13, RechterRand, Anwender.Name & ", " & Anwender.Dienstbezeichnung, Druck.eWSDruckKonstantenVB6.wsRechtsbuendig)
            End With
        End If
    End Sub

    ''' <summary>
    ''' Same layout as AbschlussVermerk with the column sums added; returns the next free row, e.g.
    ''' Zeile 100 gives 117, or 0 when no printer is given.
    ''' </summary>
    Public Function AbschlussVermerkHessen(ByRef Drucker As Druck, ByVal Zeile As Double, ByVal LINKERRAND As Double, ByVal RechterRand As Double, ByVal Nummer As Integer, ByVal Datum As String,
                                           ByVal Summe4a As Integer, ByVal Summe4b As Integer) As Double
        Dim s As String

        If Not Drucker Is Nothing Then
            With Drucker
                .LinieMM(Zeile + 1, LINKERRAND, Zeile + 13 + 1, RechterRand, True, CType(-1, DashStyle), DR2AKTENJESEITE)
                s = "Mit Nr. " & Nummer & "(Summe der Spalte 4a: " & Summe4a & "; Summe der Spalte 4b: " & Summe4b & ") für Neueintragungen geschlossen."
                .mm(Zeile + 5, LINKERRAND, s, Druck.eWSDruckKonstantenVB6.wsLinksbuendig)
                .mm(Zeile + 9, LINKERRAND, Anwender.PLZOrt & ", den " & Datum, Druck.eWSDruckKonstantenVB6.wsLinksbuendig)
                .mm(Zeile + 13, RechterRand, Anwender.Name & ", " & Anwender.Dienstbezeichnung, Druck.eWSDruckKonstantenVB6.wsRechtsbuendig)

                '13 hochgeschoben wegen der Verlaengerung des ausgefuellten Vermerks ueber eine Zeile
                .LinieMM(Zeile + 10, LINKERRAND, Zeile + 10, RechterRand, 30)

            End With
            Return Zeile + 13 + 4
        Else
            Return 0
        End If

    End Function

    Public Sub MachDrittDruck(ByVal Akte As DRAkte, ByRef DrittDruckA As String, ByRef DrittDruckB As String)

        ' With the switch on Ohne the ByRef outputs keep the caller's values; otherwise they are
        ' first cleared and only filled when the file has a 840_4c entry and at least one
        ' third-party debtor.
        If Schalter.DR1DrittschuldnerDruck <> clsSchalter.eDR1DrittDruck.Ohne Then
            DrittDruckA = Nothing
            DrittDruckB = Nothing
            If Akte.Zust840_4c > 0 Then
                If Akte.AnzahlDrittschuldner > 0 Then
                    ' Only the first third-party debtor is printed, in the form the switch
                    ' selects.
                    With Akte.DrittSchuldner(1)
                        Select Case Schalter.DR1DrittschuldnerDruck
                            Case clsSchalter.eDR1DrittDruck.Ort
                                DrittDruckA = "in "
                                DrittDruckB = OhnePlz(.Ort)
                            Case clsSchalter.eDR1DrittDruck.Name
                                DrittDruckA = .Name1
                                DrittDruckB = .Name2
                            Case clsSchalter.eDR1DrittDruck.OrtUndName
                                DrittDruckA = "in " & OhnePlz(.Ort) & ","
                                DrittDruckB = .Name1
                        End Select
                    End With
                End If
            End If
        End If
    End Sub

    Public Function MachDRNr6st(ByVal DRNr As String, Optional MitSlash As Boolean = False) As String

        'DR-Nr. muss aufgefüllt auf 6 Stellen zurückgegeben werden!
        'Ausnahme: S-Aktenzeichen
        'Wenn MitSlash übergeben, werden die letzten zwei Stellen mit "/" getrennt
        If Left(DRNr, 1) <> "S" Then
            ' Blanks, "_" and "/" are removed before padding, e.g. "12/34" becomes "1234" and then
            ' "001234".
            DRNr = Trim(DRNr)
            DRNr = Replace(DRNr, "_", vbNullString)
            DRNr = Replace(DRNr, "/", vbNullString)
            ' Shorter numbers are left-padded with zeros; an empty number becomes "000000".
            If Len(DRNr) < 6 Then
                MachDRNr6st = New String("0"c, 6 - Len(DRNr)) & DRNr
            ElseIf Len(DRNr) > 6 Then
                ' A longer number with a leading zero keeps its last 6 digits ("00012345" gives
                ' "012345"); a longer one without a leading zero stays unchanged.
                If DRNr.StartsWith("0") Then
                    MachDRNr6st = Right(DRNr, 6)
                Else
                    MachDRNr6st = DRNr
                End If
            Else
                MachDRNr6st = DRNr
            End If

            ' Inserts "/" before the last two characters, e.g. "000123" becomes "0001/23".
            If MitSlash Then
                MachDRNr6st = Left(MachDRNr6st, Len(MachDRNr6st) - 2) & "/" & Right(MachDRNr6st, 2)
            End If

        Else
            ' Numbers starting with "S" are returned unchanged, with no padding and no slash even
            ' when MitSlash is set.
            Return DRNr
        End If
    End Function

#Region "03.01.2019: Import/Export Registry"
    ''' <summary>
    ''' Exportiert 2 Keys (HKCU:\SOFTWARE\workshop\; HKLM:\SOFTWARE\workshop\) in die Anwendungsdaten, oder importiert
    ''' sie (notfalls)
    ''' </summary>
    ''' <param name="Export">True = Exportieren, False = Importieren</param>
    ''' <remarks></remarks>
    Public Sub ImportExportRegistry(ByVal Export As Boolean)
        Dim DateiName As String

        If Export Then
            ' Each key is written to its own file in the data directory; the import branch reads
            ' the same two file names.
            RegExport(HKeys.HKEY_CURRENT_USER, "Software\Workshop\" & Workshop.WSRtmNet.clsCommon.PROG_ID, MakePath(App_DataDir, USERREG))
            RegExport(HKeys.HKEY_LOCAL_MACHINE, "Software\Workshop\" & Workshop.WSRtmNet.clsCommon.PROG_ID, MakePath(App_DataDir, LOCALMACHINE))
        Else
            'Sollte es die Dateien nicht geben, einfach weitermachen...hier wurde noch kein Exportiert
            DateiName = MakePath(App_DataDir, USERREG)

            ' A file is imported only if present and is then deleted, so one import happens per
            ' export.
            If Workshop.WSRtmNet.clsRtm.Exist(DateiName) Then
                MyApplication.SplashMessage = "Benutzerdefinierte-Registry-Werte werden importiert..."
                RegImport(DateiName)
                ' Only the deletion is covered by the handler; RegImport runs without an error
                ' handler.
                On Error GoTo L0
                SecureKill(DateiName)
                On Error GoTo 0
            End If

            DateiName = MakePath(App_DataDir, LOCALMACHINE)
            If Workshop.WSRtmNet.clsRtm.Exist(DateiName) Then
                MyApplication.SplashMessage = "LocalMachine-Registry-Werte werden importiert..."
                RegImport(DateiName)
                On Error GoTo L0
                SecureKill(DateiName)
                On Error GoTo 0
            End If
        End If

        Exit Sub
L0:
        WSMsgBox("Beim Löschen der Datei """ & FileName(DateiName, False) & """ im Ordner """ & PathName(DateiName) & """ ist folgender Fehler aufgetreten:" & vbCr & vbCr &
                 Workshop.WSRtmNet.clsRtm.ErrorMessage(Err, 0),
                 "Löschen von Einstellungen", WSMsgBoxButtons.OKOnly, TDStandardIcon.Error, Nothing)
        ' Resume Next continues with the statement after the failed deletion, so a failure on the
        ' first file still lets the second file be imported.
        Resume Next
    End Sub
#End Region

#Region "08.02.2019: Standard-Prüfgruppen-Berechnung"
    Public ReadOnly Property PruefGruppenLand(Optional ByVal Land As eBundeslaender = 0) As Boolean
        Get
            ' A Land of 0 or less means the state from the settings.
            If Land <= 0 Then Land = Schalter.Bundesland
            Select Case Land
                Case eBundeslaender.BADENW,
                     eBundeslaender.Bayern,
                     eBundeslaender.Berlin,
                     eBundeslaender.Brandenburg,
                     eBundeslaender.Hamburg,
                     eBundeslaender.Hessen,
                     eBundeslaender.Niedersachsen,
                     eBundeslaender.Sachsen,
                     eBundeslaender.SachsenAnhalt,
                     eBundeslaender.SCHLESWIG,
                     eBundeslaender.THUERINGEN
                    Return True
                Case Else
                    Return False
            End Select
        End Get
    End Property
#End Region

#Region "Sperren vom alten allgemein"
    '------------------ EINE MULTI-USER-DECLARATION ------------------------

    Private Function CheckBereich(ByVal SperrBereich As eSperren, ByVal Sperren As Boolean) As Boolean
        ' Locking returns whether the area was already held before this call, then increments the
        ' count; release decrements, keeps it from going below zero, and returns whether it is
        ' still held.
        If Sperren Then
            CheckBereich = GesperrteBereiche(SperrBereich) > 0
            GesperrteBereiche(SperrBereich) = GesperrteBereiche(SperrBereich) + 1
        Else
            GesperrteBereiche(SperrBereich) = GesperrteBereiche(SperrBereich) - 1
            If GesperrteBereiche(SperrBereich) < 0 Then GesperrteBereiche(SperrBereich) = 0
            CheckBereich = GesperrteBereiche(SperrBereich) > 0
        End If
    End Function

    Public Function Bereich_Sperren(ByVal Bereich As eSperren) As Boolean
        Dim BereichName$, MsgErr%

        ' F is reset first, because any nonzero value after the lock attempt selects the conflict
        ' message below.
        F = 0
        ChangeMouse(True)

        On Error GoTo L0

        Bereich_Sperren = False
        ' The lock file is opened once and kept open in mSperrFile for later locks and releases.
        If mSperrFile Is Nothing Then mSperrFile = Workshop.WSRtmNet.clsRtm.Open(MakePath(App_DataDir, SPERRDATEI), FileModes.FILEMODE_BINARY, True)
        ' Only the first nested request for an area locks the file; the region comes from Bereich
        ' - 1.
        If Not CheckBereich(Bereich, True) Then
            If mSperrFile IsNot Nothing Then
                ' A lock held elsewhere raises an error, which L0 stores in F before Resume Next
                ' continues here.
                mSperrFile.Lock(CInt(Bereich - 1), 1)
            Else
                F = 70
            End If
        End If

        If F Then
            Select Case Bereich
                Case eSperren.DR1 : BereichName = "Dienstregister I"
                Case eSperren.DR2 : BereichName = "Dienstregister II"
                Case eSperren.KASSENBUCH1 : BereichName = "Kassenbuch I"
                Case eSperren.KASSENBUCH2 : BereichName = "Kassenbuch II"
            End Select
            ' F is kept in MsgErr while the message box is shown and then put back.
            MsgErr = F
            WSMsgBox("Dieser Bereich wird gerade von einem anderen Benutzer oder einem anderen Programm-Modul bearbeitet.", BereichName, WSMsgBoxButtons.OKOnly, TDStandardIcon.Warning_Orange, Nothing)
            F = MsgErr
            ' True means the area could not be locked; the count raised above is taken back so a
            ' failed request does not stay counted.
            Bereich_Sperren = True
            CheckBereich(Bereich, False)
        End If
        ChangeMouse(False)
        Exit Function
L0:
        F = Err.Number
        Resume Next
    End Function

    Public Sub Bereich_Freigeben(ByVal Bereich As eSperren)
        ' The file is unlocked only when the last nested lock of the area is released; unlock
        ' errors are ignored.
        If Not CheckBereich(Bereich, False) Then
            If mSperrFile IsNot Nothing Then
                On Error Resume Next
                mSperrFile.Unlock(CInt(Bereich - 1), 1)
                On Error GoTo 0

            End If
        End If
    End Sub

    Public Sub ReleaseBereiche()
        ReleaseSperrFile()
    End Sub
    Public Sub ReleaseSperrFile()
        If mSperrFile IsNot Nothing Then WS_Close(mSperrFile)
    End Sub


    Public Sub CheckRhythmDone(ByRef ID As String)
        ' Stores today's day number under the given ID, marking that check as done for today.
        RegSchreiben(HKeys.HKEY_CURRENT_USER, PROG_ID & "\UpdateCheck", ID, JulianDay(DA8).ToString)
    End Sub
    Public Sub ResetRhythm()
        RegLoeschen(HKeys.HKEY_CURRENT_USER, PROG_ID & "\UpdateCheck")

        'Zus. löschen - für den Fall, dass der Benutzer die Datei schon heruntergeladen hat (DR-Installationen) oder das Update unter dem Namen in app_datadir gespeichert wurde (GV)
        If Not IstIde Then
            On Error Resume Next
            ' Outside the IDE all zip files in the runtime data directory are deleted as well;
            ' failures are ignored.
            WSKill(MakePath(Workshop.WSRtmNet.clsCommon.RuntimeDataDir, "*.zip"))
            On Error GoTo 0
        End If
    End Sub


#End Region

#Region "13.02.2019: Bezirke"
    Public ReadOnly Property Bezirke As DatenSeq
        Get
            If mBezirke Is Nothing Then
                ' A DatenSeq of up to 999 entries stored in DATEIBEZIRKE.
                mBezirke = New DatenSeq(MakePath(App_DataDir, DATEIBEZIRKE), 999)
            End If
            Return mBezirke
        End Get
    End Property
#End Region

#Region "28.04.2016: Buchungsjahre bei DR2" 'Ursprünglich: 2004 für DR2-Übertragungen
    Public Property BuchungsJahr(ByVal Bereich As Enums.eSperren) As Integer
        Get
            Dim Jahr As Integer
            With BuchJahr
                ' Only areas from 1 to MaxItems are read; any other area returns 0 and the setter
                ' ignores it.
                If Bereich > 0 AndAlso Bereich <= .MaxItems Then
                    Jahr = IntVal(.Item(Bereich))
                    ' A stored year outside 2000 to 2100, including an empty entry, falls back to
                    ' the last four characters of DA8, e.g. a stored "1999" gives that year.
                    If Jahr < 2000 OrElse Jahr > 2100 Then Jahr = IntVal(Right(DA8, 4))
                End If
            End With
            BuchungsJahr = Jahr
        End Get
        Set(value As Integer)
            With BuchJahr
                If Bereich > 0 AndAlso Bereich <= .MaxItems Then .Item(Bereich) = value
            End With
        End Set
    End Property

    Private ReadOnly Property BuchJahr As DatenSeq
        Get
            ' Jahrgang.dat holds 5 entries, one year per area number.
            If mBuchungsJahr Is Nothing Then mBuchungsJahr = New DatenSeq(MakePath(App_DataDir, "Jahrgang.dat"), 5, Nothing, True, False, False, False)
            Return mBuchungsJahr
        End Get
    End Property
#End Region

#Region "Lizenzen"

    Public ReadOnly Property LicenceInfo As String
        Get
            LicenceInfo = "Lizenz gültig bis Version " & AW(6) & " in " & App_DataDir & ":" & vbCr &
                          "Innendienst bis " & DateTo8(AW(7))
            ' Read-Only takes precedence: Erziehungszeit is added only when the licence is not
            ' read-only.
            If LizenzIsReadOnly Then LicenceInfo = LicenceInfo & " (Read-Only)" Else If LizenzIsMutterSchutz Then LicenceInfo = LicenceInfo & " (Erziehungszeit)"
            ' The laptop line appears only when AW(8) holds a value.
            If Len(AW(8)) > 0 Then LicenceInfo = LicenceInfo & vbCr & "Außendienst Laptop bis " & DateTo8(AW(8))
        End Get
    End Property

    Public Function InitLicence() As Integer
        ' The file is opened only once per process; later calls just return the seat already held.
        If mLicenceHandle = 0 Then
            Dim i As Integer
            Dim ldFile$

            ldFile = MakePath(App_DataDir, "Licence.dat")

            mLicenceHandle = FreeFile()

            On Error Resume Next

            ' The read-only attribute is removed so that the file can be opened for writing; an
            ' error here, for example on a missing file, is cleared and does not stop the open.
            File.SetAttributes(ldFile, File.GetAttributes(ldFile) And (Not FileAttributes.ReadOnly))
            Err.Clear()

            FileOpen(mLicenceHandle, ldFile, OpenMode.Binary, OpenAccess.ReadWrite, OpenShare.Shared, -1)
            ' The file is grown to 4 bytes so that each of the four seats has a byte to lock.
            If FileLen(ldFile) < 4 Then FilePut(mLicenceHandle, New String(vbNullChar, 4), -1, False)
            ' A failed open or write returns -1 and leaves no handle, so LicenceUse and
            ' CloseLicence do nothing.
            If Err.Number <> 0 Then
                mLicenceHandle = 0
                mLicenceSlot = -1
            Else
                For i = 1 To 4
                    Err.Clear()
                    ' The first byte that locks without an error becomes this process's seat, and
                    ' the lock is held until CloseLicence.
                    Lock(mLicenceHandle, i)
                    If Err.Number = 0 Then
                        mLicenceSlot = i
                        Exit For
                    End If
                Next
            End If
        End If
        InitLicence = mLicenceSlot

    End Function
    Public ReadOnly Property LicenceUse() As Integer
        Get
            ' Without an open licence file the property returns 0.
            If mLicenceHandle = 0 Then Exit Property

            On Error Resume Next
            Dim i As Integer
            Dim b As Byte
            For i = 1 To 4
                If i = mLicenceSlot Then
                    LicenceUse = LicenceUse + 1
                Else
                    ' A byte that another process holds locked cannot be locked here, so the error
                    ' counts as a used seat; a free byte is unlocked again at once. The own seat is
                    ' counted directly.
                    Err.Clear()
                    Lock(mLicenceHandle, i)
                    If Err.Number Then
                        LicenceUse = LicenceUse + 1
                        Err.Clear()
                    Else
                        Unlock(mLicenceHandle, i)
                    End If
                End If
            Next i
        End Get
    End Property
    Public ReadOnly Property LicenceSlot() As Integer
        Get
            LicenceSlot = mLicenceSlot
        End Get
    End Property
    Public ReadOnly Property LicenceCount() As Integer
        Get
            ' Fixed at 4, matching the four lockable bytes that InitLicence and LicenceUse check.
            LicenceCount = 4
        End Get
    End Property

    Public Sub CloseLicence()
        If mLicenceHandle = 0 Then Exit Sub
        If mLicenceSlot > 0 Then
            ' Releasing the byte frees the seat for other processes before the file is closed and
            ' the handle reset, so InitLicence can open it again.
            Unlock(mLicenceHandle, mLicenceSlot)
            mLicenceSlot = 0
        End If
        FileClose(mLicenceHandle)
        mLicenceHandle = 0
    End Sub

#End Region

End Module
