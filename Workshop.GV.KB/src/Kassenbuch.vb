#Region "Imports"
Imports Workshop.WSRtmNet
Imports Workshop.WSRtmNet.WSStart
Imports Workshop.WSRtmNet.clsRtm
Imports Workshop.WSRtmNet.clsCommon
Imports Workshop.WSRtmNet.WSAllgemeinCode
Imports Workshop.WSRtmNet.Declarations
Imports Workshop.GVDaten
#End Region


Module Kassenbuch

    ''' <summary>
    ''' Identifier passed to every WSDebugFile call in the KB2 print path, so debug lines from these
    ''' routines can be told apart.
    ''' </summary>
    Public ProgID As Integer
    ''' <summary>
    ''' Millimetre y of the header line on both cash books. It is also used as array index 18 in
    ''' mKBSum (90 percent fee total) and as the offset of the signature line in AbschlussVermerk.
    ''' </summary>
    Private Const DRUCKSTARTZEILE As Integer = 18
    ''' <summary>
    ''' Millimetre x of the left edge for header text and lines. It also serves as index 15 into
    ''' mPos in SummenZeile and DruckKBIISchlussSummenBuchung.
    ''' </summary>
    Private Const DRUCKSTARTSPALTE As Integer = 15
    ''' <summary>
    ''' Top y of the first KB1 booking cell. With ZELLENHOEHE 25 the five cells end at 58 + 5 * 25 =
    ''' 183.
    ''' </summary>
    Private Const SSTARTZEILE As Integer = 58
    Private Const SSTARTSPALTE As Integer = 28
    ''' <summary>
    ''' Height in mm of one KB1 booking cell. Every per-booking y in KB1 is SSTARTZEILE plus a
    ''' multiple of this value.
    ''' </summary>
    Private Const ZELLENHOEHE As Integer = 25
    ''' <summary>
    ''' Seven pipe-separated column headers for the KB1 selection list. They line up with the seven
    ''' Treffer rows (0 to 6) that GetKB1Buchungen fills.
    ''' </summary>
    Private Const FORMATSTRING = ">KB-Nr.|Tag d. Einzahlung|DR.-Nr.|>Eingezahlt|Typ|Vermerke|>Rest"
    ''' <summary>
    ''' Left (LR) and right (RR) x bounds in mm, used as base values for KB1 column lines and text
    ''' positions.
    ''' </summary>
    Private Const LR As Double = 20
    Private Const RR As Double = 195
    'Vordruck Kassenbuch1
    Private Const SP1 As Double = 30
    Private Const SP2 As Double = 53
    Private Const SP3 As Double = 73
    Private Const SP4 As Double = 103
    Private Const SP5 As Double = 112
    Private Const SP6 As Double = 165
    ''' <summary>
    ''' Used only as the x coordinate of the KB1 page number in Druck_KopfKB1, not as a row limit.
    ''' </summary>
    Private Const MAXZEILEN As Double = 275
    ''' <summary>
    ''' Running KB2 totals. Index 1 holds the last booking number, 4 to 15 the column sums, 17 the
    ''' page count, 18 the 90 percent fees, 19 and 20 the old fees and old documentation flat rates,
    ''' 22 column 10B and 23 the 10B withdrawals. The array is sized from Summen.Count and seeded by
    ''' LeseKBIISum.
    ''' </summary>
    Private mKBSum() As Double
    ''' <summary>
    ''' True while the KB2 columns do not balance. KB2Druck seeds it from the saldo and recomputes
    ''' it after every booking, and SummenZeile prints the continuation note from it.
    ''' </summary>
    Private mAufTeil As Boolean
    ''' <summary>
    ''' Current y in mm, shared by the header, row and footer routines. In KB1Druck it is briefly
    ''' reused as a row count before the footer is printed.
    ''' </summary>
    Private mDruckZeile As Integer
    ''' <summary>
    ''' Column x positions filled by DruckForm.FormDruck from the overlay. Element 17 receives the y
    ''' where the booking rows start, and header routines copy it into mDruckZeile.
    ''' </summary>
    Private mPos(17) As Integer
    ''' <summary>
    ''' Duplex flag read by KB2Druck at the end of a run, where an odd page count adds a blank page.
    ''' </summary>
    Private mDuplex As Boolean
    Private mPreview As Boolean
    Private mDuplexDruck As System.Drawing.Printing.Duplex
    ''' <summary>
    ''' Counts the KB2 pages started by Druck_KopfKB2. KB2Druck resets it to 0 after adding a duplex
    ''' padding page.
    ''' </summary>
    Private mSeitenzaehler As Integer
    ''' <summary>
    ''' Forced to at least 1 by KB1Druck.
    ''' </summary>
    Private mAnzahlDrucke As Integer


    Private ReadOnly mVonKBNr As String, mBisKBNr As String
    ''' <summary>
    ''' Overlay text lines split on CRLF. KB1Druck fills it from the KopfKB1A entry and
    ''' PruefeOverlayKB2 from the state-specific KopfKB2 entry.
    ''' </summary>
    Private mZeilen() As String
    ''' <summary>
    ''' When True, Druck_Seitenende adds a reconstruction note block to each KB2 page. KB2Druck sets
    ''' it back to False after printing.
    ''' </summary>
    Private mKBRekonstruiert As Boolean
    ''' <summary>
    ''' Set by PruefeOverlayKB2, so that call has to come before the KB2 header and rows, which
    ''' switch column 12 to the 10B amounts for Hessen.
    ''' </summary>
    Private mIstHessen As Boolean

#Region "Übergreifendes Kassenbuch"


    ''' <summary>
    ''' Zero display mode used by DruckWert. KB2Druck overwrites it with the caller's choice and the
    ''' value stays in place for later calls such as DruckKBIISchlussSummenBuchung.
    ''' </summary>
    Dim mNulldarstellung As clsRtm.eNullDarstellung = eNullDarstellung.AlsZahl
    ''' <summary>
    ''' Takes a two-digit year from FuerJahr (its last two characters) or, when FuerJahr is empty,
    ''' from the end of GVDatum. It creates the KB2&lt;yy&gt; database from the KB2 control
    ''' definition only if its Control.wsd is not there yet. A one-character FuerJahr leaves strJahr
    ''' empty, so the path is built without a year.
    ''' </summary>
    Public Sub CheckKBInfoDB(Optional FuerJahr As String = Nothing)
        Dim aTable As String
        Dim sheet() As WSRtmNet.WSIO = Nothing
        Dim strJahr As String = String.Empty
        If Len(FuerJahr) = 0 Then
            strJahr = Right(Allgemein.GVDatum, 2)
        Else
            If Len(FuerJahr) >= 2 Then
                strJahr = Right(FuerJahr, 2)
            End If
        End If
        ' The presence of Control.wsd inside KB2<yy>.DBD counts as proof that the database exists,
        ' so an existing database is never recreated.
        If Not Exist(MakePath(App_DataDir, "KB2" & strJahr & ".DBD", "Control.wsd")) Then
            aTable = "KB2"
            ReadCTLFromDB(aTable, sheet)
            ' The sheet read from the KB2 control table defines the structure. The numeric and
            ' string arguments are passed to DB_Create unchanged.
            DB_Create(MakePath(App_DataDir, "KB2" & strJahr), sheet, 32760, "001000000003001000")
        End If
    End Sub
#End Region

#Region "KB 1"
    ''' <summary>
    ''' Adds one KB1 booking into the seven-slot total array. Slot 0 holds receipts less reversals
    ''' (uses with negative KBNr), slots 1 to 4 hold uses by quarter (Quartal is used directly as
    ''' the index), slot 5 the carry-in Vortrag and slot 6 the remainder. Example: Eingang 100, one
    ''' use of 40 in quarter 2, Vortrag 0 and empty start give Summe(0) = 100 and Summe(2) = 40; in
    ''' Niedersachsen Summe(6) = 100 - 40 = 60.
    ''' </summary>
    Private Sub SummenAddierenKB1(ByVal Buchung As GVDaten.KB1Buchung, ByRef Summe() As Double)
        Dim i As Integer
        Dim Verwendung As GVDaten.KB1Verwendung
        Dim lQuartal As Integer

        With Buchung
            Summe(0) = Summe(0) + .Eingang
            For i = 1 To 5
                Verwendung = .Verwendung(i)
                ' Uses with an empty Datum are skipped but the loop still checks all five slots.
                If Len(Verwendung.Datum) > 0 Then
                    If Verwendung.KBNr < 0 Then
                        Summe(0) = Summe(0) - Verwendung.Betrag
                    Else
                        lQuartal = Verwendung.Quartal
                        Summe(lQuartal) = Summe(lQuartal) + Verwendung.Betrag
                    End If
                End If
                Verwendung = Nothing
            Next i
            Summe(5) = Summe(5) + .Vortrag
            ' In Niedersachsen slot 6 is recomputed from the totals on every call instead of being
            ' accumulated.
            If Allgemein.Schalter.Bundesland = eBundeslaender.Niedersachsen Then
                Summe(6) = Summe(0) - (Summe(1) + Summe(2) + Summe(3) + Summe(4) + Summe(5))
            Else
                ' In the other states only bookings not continued elsewhere (NachKB1 = 0) add
                ' their Rest, so a remainder carried to another KB1 number is not counted twice.
                If .NachKB1 = 0 Then
                    Summe(6) = Summe(6) + .Rest
                End If
            End If
        End With
    End Sub
    ''' <summary>
    ''' Draws the top of one KB1 page: office and name, title, overlay lines, page number, the
    ''' carry-over row and the cell grid. mZeilen has to be loaded beforehand, which KB1Druck does.
    ''' </summary>
    Private Sub Druck_KopfKB1(ByVal drucker As WSRtmNet.Druck, ByVal seitekb1 As Integer, ByVal anzahlbuchungen As Integer, ByRef uebertrag() As Double)
        '################################################################################################
        'FUNKTION:  Druck_KopfKB1
        'AUFRUFE:   -
        'ZWECK:     Druckt den Kopf und Fuß eines Kassenbuchs 1
        'WERTE:     -
        'INTERN:    -
        '################################################################################################
        If drucker Is Nothing Then
            Exit Sub
        End If
        With drucker
            mDruckZeile = DRUCKSTARTZEILE
            .mm(mDruckZeile, DRUCKSTARTSPALTE, Allgemein.Anwender.DienstKurz & " " & Allgemein.Anwender.NameKurz & "", 12, CType(1, Druck.eWSDruckKonstantenVB6))
            .mm(mDruckZeile, 150, "KASSENBUCH I", 12, CType(1 + 256, Druck.eWSDruckKonstantenVB6))
            'Kopfdaten
            If UBound(mZeilen) > 0 Then
                Dim Loop_i As Integer
                For Loop_i = 0 To UBound(mZeilen)
                    Workshop.GVDaten.DruckForm.FormDruck(drucker, mZeilen(Loop_i), Nothing, 21, DRUCKSTARTSPALTE, mPos, Nothing)
                Next Loop_i
                mDruckZeile = mPos(17)
            End If

            ' The page number is placed at x MAXZEILEN on the header line.
            .mm(DRUCKSTARTZEILE, MAXZEILEN, "Seite " & seitekb1, 12, CType(1 + 128, Druck.eWSDruckKonstantenVB6))
            ' Prints the carry-over totals at y 57, just above the first cell at 58.
            DruckeUebertragKB1(drucker, True, 0, uebertrag)

            ' A count of 0 is passed for the extra page of a closing run, so that page gets no
            ' booking grid.
            If anzahlbuchungen > 0 Then
                DruckKB1Linien(drucker, anzahlbuchungen)
            End If
        End With
    End Sub
    ''' <summary>
    ''' Prints the seven totals of uebertrag in one row at fixed x positions. The row sits at y 57
    ''' for the header, or one mm above zeile1 for a page footer. Example: a footer for five rows
    ''' passes 5 * 25 + 58 + 5 = 188 and prints at 187.
    ''' </summary>
    Private Sub DruckeUebertragKB1(ByVal drucker As WSRtmNet.Druck, ByVal kopf As Boolean, ByVal zeile1 As Integer, ByRef uebertrag() As Double)
        Dim LineNr As Integer
        If kopf Then
            ' 57 is the y of the carry-over row just above SSTARTZEILE.
            LineNr = 57
        Else
            LineNr = zeile1 - 1
        End If
        If drucker Is Nothing Then
            Exit Sub
        End If

        With drucker

            .mm(LineNr, 78, WSStr(uebertrag(0), , , False), 7, Druck.eWSDruckKonstantenVB6.wsRechtsbuendig)
            .mm(LineNr, 97, WSStr(uebertrag(1), , , False), 7, Druck.eWSDruckKonstantenVB6.wsRechtsbuendig)
            .mm(LineNr, 129, WSStr(uebertrag(2), , , False), 7, Druck.eWSDruckKonstantenVB6.wsRechtsbuendig)
            .mm(LineNr, SP4 + 57, WSStr(uebertrag(3), , , False), 7, Druck.eWSDruckKonstantenVB6.wsRechtsbuendig)
            .mm(LineNr, 193, WSStr(uebertrag(4), , , False), 7, Druck.eWSDruckKonstantenVB6.wsRechtsbuendig)
            .mm(LineNr, SP5 + 116, WSStr(uebertrag(5), , , False), 7, Druck.eWSDruckKonstantenVB6.wsRechtsbuendig)
            .mm(LineNr, SP6 + 118, WSStr(uebertrag(6), , , False), 7, Druck.eWSDruckKonstantenVB6.wsRechtsbuendig)

        End With
    End Sub

    ''' <summary>
    ''' Draws the KB1 grid for up to five booking cells plus the totals row below them.
    ''' </summary>
    Private Sub DruckKB1Linien(ByVal drucker As WSRtmNet.Druck, ByVal anzahlbuchungen As Integer)
        Dim Lauf As Integer
        Dim Y As Integer

        ' A count outside 1 to 5 is treated as a full page. KB1Druck passes the number of
        ' remaining bookings, so 12 remaining gives five rows and 3 remaining gives three.
        If anzahlbuchungen > 5 Or anzahlbuchungen < 1 Then
            anzahlbuchungen = 5
        End If

        If drucker Is Nothing Then
            Exit Sub
        End If

        With drucker
            'waagerechte Linien (Zeilen, durch die Abstände der Koordinaten, die Buchungszeilen entsprechen)
            For Lauf = 1 To anzahlbuchungen
                ' Cell boundaries at 58 + n * 25: 83, 108, 133, 158 and 183 for a full page.
                Y = Lauf * ZELLENHOEHE + SSTARTZEILE
                .LinieMM(Y, DRUCKSTARTSPALTE, Y, LR + 267, False)
            Next Lauf

            'Sollte die letzte Linie sein!
            Y = anzahlbuchungen * ZELLENHOEHE + SSTARTZEILE + 5
            .mm(Y - 1, 40, "Zu Übertragen", 7)
            .mm(Y - 1, 247, "Saldo", 7)

            ' Short underlines below the totals, one segment per column that carries a total.
            .LinieMM(Y, 60, Y, 99, False)
            .LinieMM(Y, SP5, Y, 131, False)
            .LinieMM(Y, 144, Y, 162, False)
            .LinieMM(Y, 176, Y, RR, False)
            .LinieMM(Y, 208, Y, 230, False)

            'senkrechte Linien (Spalten, durch Abstände bedingt)
            .LinieMM(SSTARTZEILE, LR + 8, anzahlbuchungen * ZELLENHOEHE + SSTARTZEILE, LR + 8, False)
            .LinieMM(SSTARTZEILE, 45, anzahlbuchungen * ZELLENHOEHE + SSTARTZEILE, 45, False)
            .LinieMM(SSTARTZEILE, SP1 + 30, anzahlbuchungen * ZELLENHOEHE + SSTARTZEILE + 5, SP1 + 30, False)
            .LinieMM(SSTARTZEILE, SP2 + 27, anzahlbuchungen * ZELLENHOEHE + SSTARTZEILE + 5, SP2 + 27, False)
            .LinieMM(SSTARTZEILE, SP3 + 26, anzahlbuchungen * ZELLENHOEHE + SSTARTZEILE + 5, SP3 + 26, False)
            .LinieMM(SSTARTZEILE, SP5, anzahlbuchungen * ZELLENHOEHE + SSTARTZEILE + 5, SP5, False)
            .LinieMM(SSTARTZEILE, 131, anzahlbuchungen * ZELLENHOEHE + SSTARTZEILE + 5, 131, False)
            .LinieMM(SSTARTZEILE, 144, anzahlbuchungen * ZELLENHOEHE + SSTARTZEILE + 5, 144, False)
            .LinieMM(SSTARTZEILE, 162, anzahlbuchungen * ZELLENHOEHE + SSTARTZEILE + 5, 162, False)
            .LinieMM(SSTARTZEILE, SP6 + 11, anzahlbuchungen * ZELLENHOEHE + SSTARTZEILE + 5, SP6 + 11, False)
            .LinieMM(SSTARTZEILE, RR, anzahlbuchungen * ZELLENHOEHE + SSTARTZEILE + 5, RR, False)
            .LinieMM(SSTARTZEILE, 208, anzahlbuchungen * ZELLENHOEHE + SSTARTZEILE + 5, 208, False)

            .LinieMM(SSTARTZEILE, 230, anzahlbuchungen * ZELLENHOEHE + SSTARTZEILE + 5, 230, False)
            .LinieMM(SSTARTZEILE, 246, anzahlbuchungen * ZELLENHOEHE + SSTARTZEILE, 246, False)
        End With
    End Sub

    Public Function KB1Druck(ByVal Drucker As WSRtmNet.Druck, ByVal Schacht As Integer, ByVal Abschluss As Boolean, ByVal Von As Integer, ByVal Bis As Integer, ByVal Duplex As Boolean, ByVal Preview As Boolean, Optional ByVal Jahr As Integer = 0) As Boolean
        Dim KB1 As GVDaten.clsKB1
        Dim Buchung As GVDaten.KB1Buchung
        Dim Text As String
        Dim strJahr As String
        Dim IsSilentMode As Boolean
        Dim Response As WSRtmNet.TaskDialogResult
        Dim VonLoop As Integer, LoopVon As Integer, lAnzahl As Integer
        Dim myAnzahl(Nothing) As Integer
        Dim ProtNr As Integer
        Dim ZeileEinTrag As Integer
        Dim TextNachTeil As String = String.Empty
        Dim tmpKBStr As String
        Dim QuartalTmp As Integer
        Dim TabTmp As Integer
        Dim TabTmp2 As Integer
        Dim KBInfo As WSRtmNet.WSDatareader = Nothing
        Dim KB1ZeilenSQL As String = "Select * FROM TabFiles WHERE Kennung = 'KopfKB1A'"
        Dim Loop_y As Integer
        Dim InfoText As String = Nothing
        Dim IsNew As Boolean = False
        Dim LockID As Integer = 0
        ' The KB1 overlay text comes from the TabFiles row with Kennung KopfKB1A. Without it the
        ' function returns False before reserving anything.
        KBInfo = OpenWorkshopMDB(KB1ZeilenSQL, Nothing, Nothing, InfoText, IsNew, LockID)

        If KBInfo Is Nothing Then
            WSMsgBox("Die Overlay-Datei für das Kassenbuch I konnte nicht gefunden oder geöffnet werden.", "Dateifehler", , TDStandardIcon.Warning_Orange)
            Return False
        End If
        'Reserviert den Bereich
        If Von > Bis Then
            Err.Raise(5)

            Exit Function
        End If

        ' A True result from Bereich_Sperren ends the function at once, without printing and
        ' without calling Bereich_Freigeben.
        If Allgemein.Bereich_Sperren(GVDaten.Enums.eSperren.KASSENBUCH1) = True Then Exit Function
        mDuplex = Duplex
        ' Stored in module fields only; the Drucker passed in is not changed here.
        mDuplexDruck = IIf(Duplex, System.Drawing.Printing.Duplex.Vertical, System.Drawing.Printing.Duplex.Default)
        If Not KBInfo Is Nothing Then
            ' The overlay lines are kept in mZeilen for Druck_KopfKB1 on every page.
            mZeilen = Split(KBInfo.Item("Inhalt").ToString, vbCrLf)

            KBInfo.Close()
        End If


        KB1 = Allgemein.KB1
        If mAnzahlDrucke <= 0 Then
            mAnzahlDrucke = 1
        End If

        ' strJahr is the full booking year as text. Booking dates are compared with it and DR
        ' number suffixes with its last two characters.
        If Jahr > 0 Then
            strJahr = CStr(Jahr)
        Else
            strJahr = CStr(Allgemein.BuchungsJahr(GVDaten.Enums.eSperren.KASSENBUCH1))
        End If


        With KB1
            ' Von = -1 selects all bookings. Von is raised to 1 further down.
            If Von = -1 Then
                Bis = .Count
            Else
                '-- prüfen ob "ab" , "aber nur Buchungen ab .."
                If Abschluss Then
                    Bis = .Count
                    Dim FirstNewFalse As Integer = Bis
                    For i As Integer = 1 To Bis Step 5
                        If Not .Buchung(i).Gedruckt Then
                            FirstNewFalse = i
                            Exit For
                        End If
                    Next
                    If FirstNewFalse < Von Then
                        Von = FirstNewFalse
                    Else
                        ' When every checked block is already printed, FirstNewFalse stays at
                        ' Count. A Von of 0 or less then becomes Count, so only the last block is
                        ' printed.
                        If Von <= 0 Then
                            Von = Bis
                        End If
                    End If
                Else
                    ' Outside closing runs Bis is rounded up to the end of its block and capped at
                    ' Count. Example: Bis 7 becomes ((7 - 1) \ 5 + 1) * 5 = 10, or 8 when only 8
                    ' bookings exist.
                    If Bis < ((Bis - 1) \ 5 + 1) * 5 Then
                        Bis = ((Bis - 1) \ 5 + 1) * 5
                    End If
                    If Bis > .Count Then
                        Bis = .Count
                    End If
                End If
            End If
        End With
        If Von < 1 Then
            Von = 1
        End If
        ' Von is rounded down to the first booking of its block, so pages always start at 1, 6,
        ' 11, and so on. Example: Von 7 gives (6 \ 5) * 5 + 1 = 6.
        Von = ((Von - 1) \ 5) * 5 + 1
        ' The carry-over uses the same seven slots as SummenAddierenKB1.
        Dim Uebertrag(6) As Double
        Dim ZeileInt As Integer  'Bei 5 Buchungen zählen die Loops bis 10
        ' Index 0 of myAnzahl is never filled. From 1 on it collects the booking numbers that
        ' SetzeDruckVermerkKB1 marks as printed.
        ReDim myAnzahl(0)
        Dim ZeileInt2 As Integer = 0  'Die Aktuelle Anzahl der Buchungen, die Platz pro Seite brauchen

        Dim FirsttimeDurchlauf As Boolean = True

        Dim JobName = "KB-I-Buchung"

        ' Job name example: Von 6 and Bis 15 give "KB-I-Buchungen 6 - 15", a single booking gives
        ' "KB-I-Buchung 6".
        If Bis > Von Then
            JobName &= "en " & Von & " - " & Bis

        Else
            JobName &= " " & Von
        End If

        With Drucker
            .Author = Allgemein.Anwender.Name & " " & Allgemein.Amtsbezeichnung
            .ApplicationName = WSStart.App.Title()
            .JobName = JobName
            ' Output goes to the Kassenbücher folder of the two-digit year from GVDatum, with the
            ' copy type set to PDF.
            .DocPath = MakePath(App_DataDir, "Dok", Right(Allgemein.GVDatum, 2), "Kassenbücher")
            .Copytype = WSRtmNet.Druck.eCopyTypes.CopyToPDF
            .PageOrientation = WSRtmNet.Druck.ePageOrientation.Landscape
        End With

        With KB1
            ' The loop always starts at 1. Bookings before Von are only added to the carry-over so
            ' that the first printed page shows the right Übertrag.
            For LoopVon = 1 To Bis
                Buchung = .Buchung(LoopVon)
                If LoopVon < Von Then
                    SummenAddierenKB1(Buchung, Uebertrag)
                Else  'Mehrzeiliges Kopfdruck solange bis 5 Zeile voll
                    'Kopfdruck hört sich hier nicht gut an, gemeint ist: Abschluss der Seite
                    If LoopVon Mod 5 = 1 Then
                        VonLoop = LoopVon
                        ZeileInt2 = 0
                        Druck_KopfKB1(Drucker, (LoopVon \ 5) + 1, Bis - LoopVon + 1, Uebertrag)
                    End If
                    SummenAddierenKB1(Buchung, Uebertrag)

                    ' Top of this booking's cell. Example: booking 7 is in cell (7 - 1) Mod 5 = 1,
                    ' so y = 58 + 25 = 83.
                    mDruckZeile = SSTARTZEILE + ((LoopVon - 1) Mod 5) * ZELLENHOEHE
                    Drucker.mm(mDruckZeile + 3, LR + 6, CStr(Buchung.Nummer), 7, Druck.eWSDruckKonstantenVB6.wsRechtsbuendig)
                    ' When the date part from the fifth character matches the booking year, only
                    ' the first four characters are passed to DateTo8, so the year is left out.
                    Drucker.mm(mDruckZeile + 3, SP1 + 1, DateTo8(IIf(Mid(Buchung.Datum, 5) = strJahr, Left(Buchung.Datum, 4), Buchung.Datum)), 7)
                    tmpKBStr = Allgemein.MachDRNr6st(Buchung.DRNr, False)
                    ' A DR number whose last two characters match the year loses them. Any other
                    ' number is passed through MachDRNr6st again with True.
                    If Right(tmpKBStr, 2) = Right(strJahr, 2) Then
                        tmpKBStr = Left(tmpKBStr, Len(tmpKBStr) - 2)
                    Else
                        tmpKBStr = Allgemein.MachDRNr6st(tmpKBStr, True)
                    End If
                    Drucker.mm(mDruckZeile + 3, SP2 - 5, tmpKBStr, 7)
                    ' Bookings carried over from another KB1 number (VonKB1) show dashes instead
                    ' of a receipt amount, and their notes column names the source number and the
                    ' carried amount.
                    If Buchung.VonKB1 > 0 Then
                        Text = "----"
                    Else
                        Text = WSStr(Buchung.Eingang, , , False)
                    End If
                    Drucker.mm(mDruckZeile + 3, LR + 58, Text, 7, Druck.eWSDruckKonstantenVB6.wsRechtsbuendig)

                    If Buchung.VonKB1 > 0 Then
                        Drucker.mm(mDruckZeile + 3, SP6 + 82, "aus Nr. " & Buchung.VonKB1 & ": " & WSStr(Buchung.UeberTrag, , , False), 7)
                    ElseIf Len(Buchung.Vermerk) > 0 Then
                        Drucker.mm(mDruckZeile + 3, SP6 + 82, Buchung.Vermerk, 7)
                    ElseIf Buchung.BuchungsTyp = "V" Then
                        Drucker.mm(mDruckZeile + 3, SP6 + 82, "Vorschuss", 7)
                    ElseIf Buchung.BuchungsTyp = "S" Then
                        Drucker.mm(mDruckZeile + 3, SP6 + 82, "Schuldnerscheck", 7)
                    End If
                    ' The continuation reference is written 21 mm into the cell, on the same line
                    ' as Vortrag and VortragKB1.
                    If Buchung.NachKB1 > 0 Then
                        Drucker.mm(mDruckZeile + 21, SP6 + 82, "Forts. bei KB-I " & Buchung.NachKB1, 7)
                    End If

                    Drucker.mm(mDruckZeile + 21, SP5 + 116, WSStr(Buchung.Vortrag, , , False), 7, Druck.eWSDruckKonstantenVB6.wsRechtsbuendig)
                    Drucker.mm(mDruckZeile + 21, 245, CStr(Buchung.VortragKB1), 7, Druck.eWSDruckKonstantenVB6.wsRechtsbuendig)

                    ' Up to five uses, each 3 mm lower than the previous one (offsets 0, 3, 6, 9
                    ' and 12 added to cell top + 6). The loop stops at the first use with an empty
                    ' date.
                    For Loop_y = 1 To 5
                        ZeileEinTrag = (Loop_y * 3) - 3
                        With Buchung.Verwendung(Loop_y)
                            If Len(.Datum) > 0 Then
                                QuartalTmp = .Quartal
                                If QuartalTmp > 0 Then

                                    ' The quarter selects the columns for the KB number (TabTmp)
                                    ' and the amount (TabTmp2), both measured from SSTARTSPALTE.
                                    ' Example: quarter 1 puts the number at 28 + 83 = 111 and
                                    ' quarter 2 at 28 + 115 = 143.
                                    Select Case QuartalTmp
                                        Case 1
                                            TabTmp = 83 'DR-Nr. Tab für KB I
                                            TabTmp2 = 69 'Betrag Tab für KB I

                                        Case 2
                                            TabTmp = 83 + 32
                                            TabTmp2 = 69 + 32

                                        Case 3
                                            TabTmp = 83 + 63
                                            TabTmp2 = 69 + 63

                                        Case 4  'Anf. Bund-/Ländern, (für 5 Buchungen!)
                                            TabTmp = 179
                                            TabTmp2 = 166 - 1
                                    End Select
                                    Drucker.mm(mDruckZeile + 6 + ZeileEinTrag, SP6 + 82, "Rest: ", 7)
                                    Drucker.mm(mDruckZeile + 6 + ZeileEinTrag, SP6 + 118, WSStr(.Rest, , , False), 7, Druck.eWSDruckKonstantenVB6.wsRechtsbuendig)
                                    Drucker.mm(mDruckZeile + 6 + ZeileEinTrag, SSTARTSPALTE + TabTmp, CStr(.KBNr), 7, Druck.eWSDruckKonstantenVB6.wsRechtsbuendig)
                                    Drucker.mm(mDruckZeile + 6 + ZeileEinTrag, SSTARTSPALTE + TabTmp2, WSStr(.Betrag, , , False), 7, Druck.eWSDruckKonstantenVB6.wsRechtsbuendig)
                                Else
                                    Drucker.mm(mDruckZeile + 6, LR + 58, WSStr(-.Betrag, , , False), 7, Druck.eWSDruckKonstantenVB6.wsRechtsbuendig)
                                    Drucker.mm(mDruckZeile + 6, SP6 + 82, "Storno am " & DateTo8(.Datum), 7)
                                End If

                            Else
                                Exit For
                            End If
                        End With
                    Next Loop_y

                    ' Counts bookings on this page that are closed, either continued elsewhere or
                    ' with no remainder. The count is used to grow myAnzahl.
                    If Buchung.NachKB1 > 0 Or Buchung.Rest = 0 Then
                        ZeileInt2 = ZeileInt2 + 1 'Statusvariable um anzahl Zeilen zu ermitteln.
                    End If

                    ' The page is closed after the fifth booking of a block or after the last
                    ' booking of the range.
                    If LoopVon Mod 5 = 0 Or LoopVon = Bis Then  'Zeile aufzählen;

                        ' On a closing run at the very last booking the closing note follows the
                        ' last cell. When that cell completes a full page, a new page with header
                        ' and no grid is started first and the note goes to its top. Example: last
                        ' booking 23 puts the note below y = 63 + 3 * 25 = 138.
                        If Abschluss And LoopVon = .Count Then

                            If LoopVon Mod 5 = 0 Then
                                DruckeUebertragKB1(Drucker, False, 5 * ZELLENHOEHE + SSTARTZEILE + 5, Uebertrag)

                                Allgemein.CopyRightDruck(Drucker, True, , , , 13)
                                Drucker.AddPage()
                                Druck_KopfKB1(Drucker, (LoopVon \ 5) + 1, 0, Uebertrag)
                            End If
                            'Abschluss:
                            AbschlussVermerk(Drucker, SSTARTZEILE + 5 + (LoopVon Mod 5) * ZELLENHOEHE, .Count)
                        End If

                        ' mDruckZeile here holds the number of filled cells, used for the footer
                        ' y. Example: Bis 23 gives (22 Mod 5) + 1 = 3 and a footer at 3 * 25 + 58
                        ' + 5 = 138.
                        If LoopVon = Bis Then
                            mDruckZeile = (Bis - 1) Mod 5 + 1
                        Else
                            mDruckZeile = 5
                        End If

                        ' Skipped when the closing branch above already printed this footer before
                        ' adding its extra page.
                        If Not (Abschluss And LoopVon = .Count And LoopVon Mod 5 = 0) Then
                            DruckeUebertragKB1(Drucker, False, (mDruckZeile * ZELLENHOEHE) + SSTARTZEILE + 5, Uebertrag)
                        End If
                        Allgemein.CopyRightDruck(Drucker, True, , , , 13)
                        Drucker.AddPage()

                        ' Booking numbers are collected only while every page so far is full. The
                        ' first page with fewer than five bookings stops collecting, so bookings
                        ' on a partial page are not marked as printed. Each full block is added in
                        ' reverse order, for example 10, 9, 8, 7, 6.
                        If FirsttimeDurchlauf Then
                            If (LoopVon - VonLoop) + 1 = 5 Then
                                ReDim Preserve myAnzahl(UBound(myAnzahl) + ZeileInt2)

                                For lAnzahl = LoopVon To VonLoop Step -1
                                    ZeileInt = ZeileInt + 1
                                    If UBound(myAnzahl) < ZeileInt Then
                                        ReDim Preserve myAnzahl(ZeileInt)
                                    End If

                                    myAnzahl(ZeileInt) = lAnzahl
                                Next lAnzahl
                            Else

                                FirsttimeDurchlauf = False
                            End If
                        End If
                    End If 'Ende zeile Aufzählen
                End If
            Next LoopVon
            FirsttimeDurchlauf = False
        End With
        KBInfo = Nothing

        ' Deckblatt ohne Siegel
        If Abschluss And clsCommon.Break = False Then

            Dim SQL As String = "SELECT * FROM Protokoll WHERE Protokollname ='Deckblatt Kassenbuch I'"
            InfoText = Nothing
            LockID = 0
            KBInfo = OpenWorkshopMDB(SQL, Nothing, Nothing, InfoText, IsNew, LockID)

            If Not KBInfo Is Nothing Then
                ProtNr = IntVal(KBInfo.Item("ID"))
                Dim CVars As New Collection
                CVars.Add("1", "KBBUCH")

                Allgemein.CVars = CVars
                'Deckblatt zum ausdrucken:
                Allgemein.DruckeSeiten(ProtNr, Preview, Drucker, Nothing, Nothing, False, 0, Nothing, 0, False, Abschluss, Nothing, 1, False, Loop_y, Nothing, MakePath(App_DataDir, "Dok", Right(Allgemein.GVDatum, 2), "Kassenbücher"), Allgemein.Anwender.NameKurz, WSRtmNet.Druck.eCopyTypes.CopyToPDF, -1, False, False, Nothing, Nothing)
                Allgemein.CVars = Nothing
            End If
            KBInfo = Nothing
        End If

        ' Everything drawn so far, including the cover sheet, is sent to the printer or shown as a
        ' preview.
        Drucker.Print(Preview)

        If Preview Then
            TextNachTeil = " KB-Nr. " & Von & " - " & Bis & ", in der Vorschau betrachtet"
        Else
            ' The question is asked only if at least one full page was collected. A closing run
            ' skips it and answers Yes itself, which also makes the function return True.
            If ZeileInt > 0 Or Abschluss = True Then
                If Abschluss Then
                    Response = TaskDialogResult.Yes

                    'Test ob Messagebox deaktivert werden muss
                    IsSilentMode = True

                Else
                    Response = WSMsgBox("Ist der Ausdruck des Kassenbuches 1 OK?", "Ausdruck KB I", Declarations.WSMsgBoxButtons.YesNo, Declarations.TDStandardIcon.Question)
                End If


                ' On Yes a PDF copy is written and the collected bookings are flagged as printed.
                ' UBound(myAnzahl) in the log text is the number of collected entries.
                If Response = TaskDialogResult.Yes Then
                    If Not IsNothing(Drucker) Then
                        Drucker.PrintToPDF(False)
                    End If
                    TextNachTeil = " KB-Nr. " & Von & " - " & Bis & ",(" & UBound(myAnzahl) & " Buchungen als gedruckt gekennzeichnet)"
                    SetzeDruckVermerkKB1(KB1, myAnzahl)
                    myAnzahl = Nothing
                Else
                    TextNachTeil = " KB-Nr. " & Von & " - " & Bis & ", Buchungen als NICHT gedruckt gekennzeichnet)"
                End If
            End If
        End If

        WSRtmNet.WSStart.SchreibeLogBuch("KB-I Druck", TextNachTeil)
        KB1 = Nothing

        'Gibt den KB-Bereich frei
        Allgemein.Bereich_Freigeben(GVDaten.Enums.eSperren.KASSENBUCH1)
        Return IsSilentMode
    End Function
    ''' <summary>
    ''' Writes the closing note for KB1 starting at DruckZeile. Line +6 holds the closing text with
    ''' the last booking number filled in for %1, line +12 the place and GVDatum, and line +18 the
    ''' user's name and title.
    ''' </summary>
    Private Sub AbschlussVermerk(ByVal Drucker As WSRtmNet.Druck, ByVal DruckZeile As Integer, ByVal LetzteNummer As Integer)
        '#################################################################################
        'FUNKTION: AbschlußVermerk
        'AUFRUFE:   Druck_KB1
        'ZWECK:     Schreibt Daten auf Kopfseite
        'WERTE:     Nummer der letzten Buchung
        'INTERN:    Konstanten KB_
        '#################################################################################

        Dim AbschlussText As String = "Mit Nr. %1 für Neueintragungen geschlossen."

        WSRtmNet.clsRtm.InsertMsgNr(AbschlussText, 1, LetzteNummer)
        If Drucker Is Nothing Then
            Exit Sub
        End If
        With Drucker
            'Format Datum-Info
            .mm(DruckZeile + 6, LR + 20, AbschlussText, 10)
            .mm(DruckZeile + 12, 40, Allgemein.Anwender.PLZOrt & ", den " & Allgemein.GVDatum)
            .mm(DruckZeile + DRUCKSTARTZEILE, 40, Allgemein.Anwender.Name & " " & Allgemein.Anwender.Dienstbezeichnung)
        End With
    End Sub
    ''' <summary>
    ''' Sets Gedruckt on each booking whose number is in KBNummern, starting at index 1 to match how
    ''' KB1Druck fills the array. Commit runs after every single booking, so an interruption keeps
    ''' the flags already set.
    ''' </summary>
    Private Sub SetzeDruckVermerkKB1(ByVal Buch1 As GVDaten.clsKB1, ByRef KBNummern() As Integer)
        Dim Buchung As GVDaten.KB1Buchung
        Dim Loop_i As Integer
        With Buch1
            For Loop_i = 1 To UBound(KBNummern)
                Buchung = .Buchung(KBNummern(Loop_i))
                Buchung.Gedruckt = True
                .Commit()
                Buchung = Nothing
            Next Loop_i
        End With
    End Sub

    ''' <summary>
    ''' Only explains that KB-I bookings are reversed through KB-II. Nothing is changed here.
    ''' </summary>
    Public Sub StorniereKBIBuchung()
        Dim Text As String
        Text = "Das Stornieren einer KB-I-Buchung darf laut Ausfüllanleitung nur über das KB-II erfolgen." & vbCr &
                vbCr & "Wenn Sie diese Buchung stornieren möchten, müssen Sie ins KB-II wechseln und dort den" & vbCr &
                "Betrag aus dem KB-I entnehmen. Geben Sie im KB-II die entsprechende DR-Nr. ein und drücken Sie" & vbCr &
                "die Taste F9 um die zu entnehmenden Beträge aus dem KB-I angezeigt zu bekommen."
        WSMsgBox(Text, "Stornieren einer KB-I-Buchung")
    End Sub
    ''' <summary>
    ''' Lists KB1 bookings in a modal selection window and returns the chosen booking, or Nothing
    ''' when there are no matches or nothing is chosen. NurRest keeps only bookings with a remainder
    ''' that is not continued. NurFuerDRNr keeps only the given DR number after MachDRNr6st
    ''' normalisation, and with OhneDR also bookings whose DR number without its last two characters
    ''' has the value 0.
    ''' </summary>
    Public Function GetKB1Buchungen(Optional ByVal NurFuerDRNr As String = Nothing,
                                    Optional ByVal NurRest As Boolean = False,
                                    Optional ByVal OhneDR As Boolean = False,
                                    Optional ByRef AnzahlTreffer As Integer = Nothing) As GVDaten.KB1Buchung
        Dim DRMit0 As String
        Dim Treffer(,) As String = Nothing
        Dim Anzahl As Integer, AnzahlT As Integer
        Dim Auswahl As WSRtmNet.frmList
        Dim Zeile(6) As String
        Dim Anz As Integer = 0
        Dim KBNr As Integer = Nothing
        Anzahl = Allgemein.KB1.Count
        If Anzahl > 0 Then
            ' Rows are the second dimension because ReDim Preserve can only resize the last
            ' dimension, which is used below to trim the array to the number of matches.
            ReDim Treffer(6, Anzahl - 1)
            Dim Uebernehmen As Boolean
            If Len(NurFuerDRNr) = 0 And NurRest = False Then
                Uebernehmen = True
            ElseIf Len(NurFuerDRNr) > 0 Then
                NurFuerDRNr = Allgemein.MachDRNr6st(NurFuerDRNr, False)
            End If
            For AnzahlT = 1 To Anzahl
                ' The flag is reset for every booking, so each booking starts as accepted before
                ' the filters run.
                Uebernehmen = True
                With Allgemein.KB1.Buchung(AnzahlT)
                    DRMit0 = Allgemein.MachDRNr6st(.DRNr, False)
                    If NurRest Then
                        Uebernehmen = .Rest > 0 And .NachKB1 <= 0
                    End If
                    If Uebernehmen Then
                        If Len(NurFuerDRNr) > 0 Then
                            Uebernehmen = NurFuerDRNr = DRMit0
                            If Not Uebernehmen Then
                                If OhneDR Then
                                    If Len(DRMit0) >= 2 Then
                                        Uebernehmen = Val(Left(DRMit0, Len(DRMit0) - 2)) = 0
                                    End If
                                End If
                            End If
                        End If
                    End If
                    If Uebernehmen Then
                        Treffer(0, Anz) = .Nummer
                        Treffer(1, Anz) = DateTo8(.Datum)
                        Treffer(2, Anz) = Allgemein.MachDRNr6st(.DRNr)
                        ' Carried-over bookings leave the receipt cell empty and continued
                        ' bookings leave the remainder cell empty, matching the printed book.
                        If Not .VonKB1 > 0 Then
                            Treffer(3, Anz) = WSStr(.Eingang, Curr_Digits, True)
                        End If
                        Treffer(4, Anz) = .BuchungsTyp
                        Treffer(5, Anz) = .Vermerk
                        If Not .NachKB1 > 0 Then
                            Treffer(6, Anz) = WSStr(.Rest, Curr_Digits, True)

                        End If
                        Anz = Anz + 1
                    End If
                End With
            Next AnzahlT
            If Anz > 0 Then
                ' AnzahlTreffer receives the number of matches plus one.
                AnzahlTreffer = Anz + 1
                ReDim Preserve Treffer(6, Anz - 1)
                Auswahl = New WSRtmNet.frmList(Nothing, FORMATSTRING, String.Empty, "Übersicht Kassenbuch I", True, False, True)
                With Auswahl
                    .RegistryName = "frmUebersichtKB1"
                    .FormatString = FORMATSTRING
                    ReDim Zeile(6)
                    For AnzahlT = 0 To Anz - 1
                        Zeile(0) = Treffer(0, AnzahlT)
                        Zeile(1) = Treffer(1, AnzahlT)
                        Zeile(2) = Treffer(2, AnzahlT)
                        Zeile(3) = Treffer(3, AnzahlT)
                        Zeile(4) = Treffer(4, AnzahlT)
                        Zeile(5) = Treffer(5, AnzahlT)
                        Zeile(6) = Treffer(6, AnzahlT)
                        .EintragHinzufuegen(Zeile)
                    Next
                    .Go(New GoParams(Nothing, Nothing, Declarations.MDITypes.Modal))
                    ' The first column of the chosen row is the booking number. A cancelled dialog
                    ' leaves KBNr at 0, which makes the function return Nothing.
                    If .OKClicked Then KBNr = IntVal(.SelectedItem.Text)
                End With
                Auswahl.Dispose()
                Auswahl = Nothing
                If KBNr > 0 Then

                    Return Allgemein.KB1.Buchung(KBNr)
                End If

            End If

        End If
        Return Nothing
    End Function
#End Region


#Region "KB 2"
    ''' <summary>
    ''' Sets mIstHessen and picks the overlay key for the state (NRW, HS, or A for all others). It
    ''' loads the matching KopfKB2 entry, replaces its variables and splits it into mZeilen. It
    ''' returns True only when the table entry exists and has non-empty content.
    ''' </summary>
    Private Function PruefeOverlayKB2() As Boolean
        Dim LaenderKennung As String
        Dim Inhalt As String
        Dim ID As Boolean
        Dim KBInfo As WSRtmNet.WSDatareader = Nothing
        mIstHessen = (Allgemein.Schalter.Bundesland = eBundeslaender.Hessen)
        If Allgemein.Schalter.Bundesland = eBundeslaender.NRW Then
            LaenderKennung = "NRW"
        ElseIf mIstHessen Then
            LaenderKennung = "HS"
        Else
            LaenderKennung = "A"
        End If

        ID = GVDaten.DBs.DBs.ProgrammDaten.TabExists("KopfKB2" & LaenderKennung)

        If ID Then
            ID = False
            Dim KB2ZeilenSQL As String = "Select * FROM TabFiles WHERE Kennung = 'KopfKB2" & LaenderKennung & "'"
            Dim InfoText As String = Nothing
            Dim IsNew As Boolean = False
            Dim LockID As Integer = 0
            KBInfo = OpenWorkshopMDB(KB2ZeilenSQL, Nothing, Nothing, InfoText, IsNew, LockID)

            If KBInfo IsNot Nothing Then
                ' The null-conditional operator turns a missing value into Nothing, which Len
                ' treats as length 0, so the result is False.
                Inhalt = KBInfo.Item("Inhalt")?.ToString

                KBInfo.Close()
                KBInfo = Nothing
                If Len(Inhalt) > 0 Then
                    Workshop.GVDaten.DruckForm.ReplaceVar(Inhalt)
                    mZeilen = Split(Inhalt, vbCrLf)
                    ID = True
                End If
            End If
        End If
        Return ID
    End Function

    ''' <summary>
    ''' Seeds mKBSum from the committed KB2 totals, so the first page of a run carries them over and
    ''' the running sums continue from them. Slots 2, 3, 16 and 21 are left at 0. Slot 15 is read
    ''' here and written back by KB2Druck without being added to.
    ''' </summary>
    Private Sub LeseKBIISum()
        Dim Sum As GVDaten.KB2Summen
        Sum = Allgemein.KB2.Summen
        ReDim mKBSum(Sum.Count)
        mKBSum(1) = Sum.LetzteBuchung
        mKBSum(4) = Sum.Eingezahlt
        mKBSum(5) = Sum.Gebuehren
        mKBSum(6) = Sum.Kleinbetraege
        mKBSum(7) = Sum.DokuPauschale
        mKBSum(8) = Sum.Wegegeld
        mKBSum(9) = Sum.Reisekosten
        mKBSum(10) = Sum.AuslagenPauschale
        mKBSum(11) = Sum.AuslagenSp10A
        mKBSum(22) = Sum.AuslagenSp10B
        mKBSum(12) = Sum.Auszuzahlen
        mKBSum(23) = Sum.EntnahmeSp10B  'KB2-Spalte, steht bei  Verschiebung unter "Zwischensumme"
        mKBSum(13) = Sum.PKHWegegeld
        mKBSum(14) = Sum.PKHAuslagen
        mKBSum(15) = Sum.PKHSchreibauslagen  'Spalte >>>> Hamburg bis 2014
        ' Hamburg 0,9 Buchungen   
        mKBSum(17) = Allgemein.KB2.Seite
        ' Slot 18 is reached through the DRUCKSTARTZEILE constant (18).
        mKBSum(DRUCKSTARTZEILE) = Sum.Gebuehren90Prozent  ' Reduzierte Gebühren aktuelle Buchungen (90%)
        mKBSum(19) = Sum.GebuehrenAlt    ' Alte Gebühren Buchungen
        'Dies hier heißt, bei der Hessische Variante gibt es 2 Gebührenspalten zwei Summen (Gebühren/Gebühren M-A, Doku-Pau/Dokupau M-A)
        mKBSum(20) = Sum.DokuPauschaleAlt

        If Allgemein.Schalter.Bundesland = eBundeslaender.Hessen Then

        End If

        Sum = Nothing
    End Sub
    'Ausdruck KB2 Seite Ich
    Public Function CheckKB2BuchungenVorhanden(Optional ByVal IsSilentMode As Boolean = False) As Boolean
        ' Returns False only when there are no bookings and the call is not silent, and in that
        ' case releases the KB2 area itself. In silent mode with no bookings it returns True, and
        ' KB2Druck then stops on its own empty check.
        If Allgemein.KB2.DruckBuchungen.Count = 0 And IsSilentMode = False Then
            WSMsgBox("Es sind keine Buchungen im Kassenbuch II gespeichert.", "Kassenbuch", , Declarations.TDStandardIcon.[Error])
            Allgemein.Bereich_Freigeben(GVDaten.Enums.eSperren.KASSENBUCH2)
            Return False
        Else
            Return True
        End If
    End Function

    ''' <summary>
    ''' Prints the pending KB2 bookings at 26 rows per page with page totals and carry-overs. After
    ''' a confirmed print it commits the new totals, page count and last printed number, removes the
    ''' printed bookings and writes a PDF copy. NurVolleSeiten limits output to complete pages.
    ''' Errors are written to an error protocol instead of being thrown.
    ''' </summary>
    Public Sub KB2Druck(ByVal Druckername As String, ByVal Schacht As Integer, ByVal Anzahldrucke As Integer,
                        ByVal IsPreview As Boolean, ByVal IsDuplex As Boolean, ByVal Nulldarstellung As WSRtmNet.clsRtm.eNullDarstellung, ByVal NurVolleSeiten As Boolean, ByVal ShowLinien As Boolean, ByVal Owner As System.Windows.Forms.IWin32Window, Optional ByVal AusKBForm As Boolean = False, Optional ByVal IsSilentMode As Boolean = False)

        Dim Drucker As WSRtmNet.Druck
        Dim Buchung As GVDaten.KB2Buchung
        Dim JobName As String

        Dim DRNummer As String
        Dim Difference As Double
        Dim Text As String
        Dim intKontoSp1 As Integer
        Dim VonNummer As Integer, BisNummer As Integer, LastNummer As Integer
        Dim AnzahlDRBuchung As Integer, LoopAnzahl As Integer
        Dim SaldoS As String = String.Empty 'Hier wird versucht den Saldo in String zu Konvertieren und zu vergleichen, wenn etwas anderes rauskommt als 0 Buchungen ..., dann gibt es noch Saldo, auf den Folgeseiten ...
        Dim Datum As String
        Dim SchreibeLaenderSpezifisch As Boolean
        Dim Weiter As Boolean
        'Für Hessen Default 0 = 2 x Spalte 12 = Betrag (Buchung Auszuzahlen) , Spalte 13=Auszuzahlen
        'Für Hessen = 1 => Spalte 12 Betrag auf Verschiebung, Spalte 13 = Auszahlung
        Dim KBShift As Integer = 0
        Dim pdfDruck As WSRtmNet.Druck.eCopyTypes = WSRtmNet.Druck.eCopyTypes.NoCopy


        ' Sized before LeseKBIISum, which sizes and seeds the array again.
        ReDim mKBSum(Allgemein.KB2.Summen.Count)  'letzte Summenzeile

        Try
            mNulldarstellung = Nulldarstellung

            ' Decides whether a declined closing opens program 92220.
            Select Case Allgemein.Schalter.Bundesland
                Case eBundeslaender.Bayern, eBundeslaender.SCHLESWIG, eBundeslaender.Sachsen
                    SchreibeLaenderSpezifisch = True
                Case Else
                    SchreibeLaenderSpezifisch = False
            End Select
            mPreview = IsPreview

            WSRtmNet.clsRtm.WSDebugFile(ProgID, "--------- KB2Druck gestartet (" & If(NurVolleSeiten, "VolleSeiten", "Alle Buchungen") & " - " & If(mPreview, "Vorschau", "Ausdruck") & ") ---------")

            ChangeMouse(True)

            ' AusKBForm means the caller already holds the KB2 reservation.
            If Not AusKBForm Then 'Über KBForm schon reserviert
                If Allgemein.Bereich_Sperren(GVDaten.Enums.eSperren.KASSENBUCH2) Then
                    ChangeMouse(False)
                    Exit Sub
                End If
            End If
            ChangeMouse(False)

            ' A nonzero saldo means amounts are still unassigned. The run is refused after a
            ' message, and the KBII.Sem file is deleted and the area released.
            If Allgemein.KB2.Saldo <> 0 Then
                mAufTeil = True
                SaldoS = WSStr(Allgemein.KB2.Saldo, , , False)
            Else
                mAufTeil = False
            End If


            If mAufTeil Then
                Text = "Es sind noch %1 " & clsCommon.CurrName & " aufzuteilen."
                InsertMsg(Text, 1, SaldoS)

                WSMsgBox(Text, "Fehler", , Declarations.TDStandardIcon.[Error])

                WSRtmNet.clsRtm.WSKill(MakePath(App_DataDir, "KBII.Sem"))
                Allgemein.Bereich_Freigeben(GVDaten.Enums.eSperren.KASSENBUCH2)
                Exit Sub

            End If


            ' Bookings still waiting to be processed also block printing.
            If Allgemein.KB2.SpoolBuchungen.Count > 0 Then
                WSMsgBox("Es müssen noch Buchungen verarbeitet werden.", "Fehler", , Declarations.TDStandardIcon.[Error])
                Allgemein.Bereich_Freigeben(GVDaten.Enums.eSperren.KASSENBUCH2)
                Exit Sub
            End If


            With Allgemein.KB2.DruckBuchungen
                LastNummer = .Count
                If Not CheckKB2BuchungenVorhanden(IsSilentMode) Then
                    Exit Sub
                End If
                'Seitenanzahl wird berechnet!
                Dim AnzahlSeiten As Integer = LastNummer \ 26
                Dim AnzahlRestLauf As Integer = (LastNummer Mod 26)
                Dim UeberlaufLoop As Integer = (LastNummer \ 26) * 26

                'Anzahldrucke?
                If IsSilentMode = False Then
                    Weiter = True
                Else
                    Weiter = True
                    If Allgemein.Schalter.Bundesland = eBundeslaender.Bayern Or Allgemein.Schalter.Bundesland = eBundeslaender.SCHLESWIG Then
                        NurVolleSeiten = False
                    Else
                        NurVolleSeiten = True

                    End If

                End If


                If IsDuplex Then
                    If Allgemein.Schalter.DuplexQuerLangeSeite Then
                        mDuplexDruck = System.Drawing.Printing.Duplex.Horizontal
                    Else
                        mDuplexDruck = System.Drawing.Printing.Duplex.Vertical
                    End If
                Else
                    mDuplexDruck = System.Drawing.Printing.Duplex.Simplex
                End If

                ' Full pages only with no full page, or no booking at all, leaves nothing to print.
                If LastNummer = 0 Or (NurVolleSeiten And UeberlaufLoop = 0) Then Weiter = False

                'Verriegelt den KB-Bereich
                If Not Weiter Then
                    Allgemein.Bereich_Freigeben(GVDaten.Enums.eSperren.KASSENBUCH2)
                    Exit Sub
                End If

                ' Loads the committed totals so the first header's Übertrag and the running sums
                ' start from them.
                LeseKBIISum()  'in ensprechende Variable schreiben

                JobName = "KB-II-Buchung"
                ' The first pending booking's number starts the range in the job name and log
                ' texts.
                VonNummer = clsRtm.IntVal(.Item(1, 1)) 'auf den Kopfseiten später

                ' Job name example: first number 101 with 60 bookings gives 101-152 for full pages
                ' only and 101-160 otherwise.
                If .Count > 1 Then
                    JobName = JobName & "en " & VonNummer & "-"
                    If NurVolleSeiten Then
                        JobName = JobName & (VonNummer + UeberlaufLoop) - 1
                    Else
                        JobName = JobName & (VonNummer + .Count) - 1
                    End If

                Else
                    JobName = JobName & " " & VonNummer
                End If

                ' The printer object is created here with copies, preview flag, printer name and
                ' tray. No PDF copy is made during printing; PrintToPDF runs after confirmation.
                Drucker = New WSRtmNet.Druck(Owner, JobName, Anzahldrucke, mPreview, Druckername, Schacht)

                With Drucker
                    .ApplicationName = WSStart.App.Title
                    .Author = Allgemein.Anwender.Name & " " & Allgemein.Amtsbezeichnung
                    .PageOrientation = WSRtmNet.Druck.ePageOrientation.Landscape
                    .Duplex = mDuplexDruck
                    .JobName = JobName
                    .Copytype = pdfDruck

                    .DocPath = MakePath(App_DataDir, "Dok", Right(Allgemein.GVDatum, 2), "Kassenbücher")
                    .PageOrientation = Druck.ePageOrientation.Landscape

                    If mPreview And Not WSStart.IstIde Then
                    End If

                End With

                ' Has to run before Druck_KopfKB2 and the rows because it sets mIstHessen.
                ' Druck_KopfKB2 reads the overlay again through TabString.
                If Not PruefeOverlayKB2() Then
                    WSMsgBox("Die Overlay-Datei für das Kassenbuch II konnte nicht gefunden oder geöffnet werden.", "Dateifehler", , Declarations.TDStandardIcon.Warning_Orange)
                    Allgemein.Bereich_Freigeben(GVDaten.Enums.eSperren.KASSENBUCH2)
                    Exit Sub
                End If

                ' Starts the first page: new page, header, overlay positions in mPos and the
                ' Übertrag line from the committed totals.
                Druck_KopfKB2(Drucker)

                AnzahlDRBuchung = 0

                LoopAnzahl = 0
                ' In Hessen mPos(12) holds the 10B amounts, so the payout and legal-aid columns
                ' move one position right.
                If Allgemein.Schalter.Bundesland = eBundeslaender.Hessen Then
                    KBShift = 1
                End If
                ' The loop ends only through the Exit Do in the end-of-range check below.
                Do
                    LoopAnzahl = LoopAnzahl + 1
                    Buchung = .Buchung(LoopAnzahl)

                    Datum = DateTo8(Buchung.Datum)
                    ' Keeps the first six and the last two characters of the DateTo8 result and
                    ' drops what lies between.
                    Datum = Left(Datum, 6) & Right(Datum, 2)
                    DRNummer = Buchung.DRNr

                    ' DR numbers become number/suffix. An "S." number without a slash gets its
                    ' middle part right-aligned to four characters, so "S.4507" becomes "S.
                    ' 45/07". Other numbers longer than two characters get a slash before the last
                    ' two, so "12345" becomes "123/45".
                    If Left(DRNummer, 2) = "S." Then
                        If InStr(1, DRNummer, "/") = 0 Then
                            DRNummer = "S." & Right("    " & Mid(DRNummer, 3, Len(DRNummer) - 4), 4) & "/" & Right(DRNummer, 2)
                        End If

                    ElseIf Len(DRNummer) > 2 Then
                        DRNummer = Left(DRNummer, Len(DRNummer) - 2) & "/" & Right(DRNummer, 2)
                    End If


                    If Drucker IsNot Nothing Then
                        With Drucker
                            .mm(mDruckZeile, mPos(1), Buchung.Nummer.ToString, 7, Druck.eWSDruckKonstantenVB6.wsRechtsbuendig)

                            If Not mAufTeil Then
                                .mm(mDruckZeile, mPos(2), Datum, 7, Druck.eWSDruckKonstantenVB6.wsRechtsbuendig)
                            End If
                            .mm(mDruckZeile, mPos(3), DRNummer, 7, Druck.eWSDruckKonstantenVB6.wsRechtsbuendig)

                            ' While the book is out of balance a zero payment is left blank.
                            If Not mAufTeil Or Buchung.Eingezahlt <> 0 Then
                                DruckWert(Drucker, mDruckZeile, mPos(4), Buchung.Eingezahlt, 7)
                            End If

                            DruckWert(Drucker, mDruckZeile, mPos(5), Buchung.Gebuehren, 7)
                            DruckWert(Drucker, mDruckZeile, mPos(6), Buchung.Kleinbetraege, 7)
                            DruckWert(Drucker, mDruckZeile, mPos(7), Buchung.DokuPauschale, 7)
                            ' Wegegeld and Reisekosten share column 8; they are summed separately
                            ' in slots 8 and 9.
                            DruckWert(Drucker, mDruckZeile, mPos(8), Buchung.Wegegeld + Buchung.Reisekosten, 7)
                            DruckWert(Drucker, mDruckZeile, mPos(10), Buchung.AuslagenPauschale, 7)
                            DruckWert(Drucker, mDruckZeile, mPos(11), Buchung.AuslagenSp10A, 7)
                            If mIstHessen Then
                                DruckWert(Drucker, mDruckZeile, mPos(12), Buchung.AuslagenSp10B, 7)
                            End If
                            DruckWert(Drucker, mDruckZeile, mPos(12 + KBShift), Buchung.Auszuzahlen, 7)
                            DruckWert(Drucker, mDruckZeile, mPos(13 + KBShift), Buchung.PKHWegegeld, 7)
                            DruckWert(Drucker, mDruckZeile, mPos(14 + KBShift), Buchung.PKHAuslagen, 7)

                            'Entweder Auszuzahlen-Text oder aber Kleinbetraege, Restbetrag

                            If Buchung.Gebuehr90Prozent AndAlso Allgemein.Schalter.Bundesland = eBundeslaender.SCHLESWIG Then
                                .mm(mDruckZeile, mPos(5) + 1, "®", 7)
                                .mm(mDruckZeile, mPos(15) + 1, "® " & Buchung.Vermerk, 7)

                            ElseIf Buchung.Kleinbetraege <> 0 AndAlso Allgemein.Schalter.KB2KleinbetraegeKenntlich Then
                                If Math.Abs(Buchung.Kleinbetraege) <= 3 Then
                                    Text = "K"
                                Else
                                    Text = "M"
                                End If
                                .mm(mDruckZeile, mPos(15) + 2, Text & " " & Buchung.Vermerk, 7)
                            Else
                                If KBShift = 1 Then
                                    If Buchung.EntnahmeSp10B = 0 Then
                                        .mm(mDruckZeile, mPos(15) + 2, Buchung.Vermerk, 7)
                                    Else
                                        .mm(mDruckZeile, mPos(15) + 2, WSStr(Buchung.EntnahmeSp10B, , , True) & " " & Buchung.Vermerk, 7)


                                    End If
                                Else
                                    .mm(mDruckZeile, mPos(15), Buchung.Vermerk, 7)

                                End If


                            End If

                            'Altkosten einzeichnen
                            If Buchung.BuchungAlt Then
                                .mm(mDruckZeile, mPos(15 + KBShift) - 2, "ª", 10)
                                If Buchung.Gebuehren <> 0 Then .mm(mDruckZeile, mPos(5) + 1, "ª", 10)
                                If Buchung.DokuPauschale <> 0 Then .mm(mDruckZeile, mPos(7) + 1, "ª", 10)
                            End If

                            If ShowLinien Then
                                .LinieMM(mDruckZeile + 1, DRUCKSTARTSPALTE, mDruckZeile + 1, 286, System.Drawing.Drawing2D.DashStyle.Solid)
                            End If

                            ' The running totals both feed each page's carry-over and become the
                            ' new committed totals if the run is confirmed.
                            mKBSum(1) = Buchung.Nummer
                            mKBSum(4) += Buchung.Eingezahlt
                            mKBSum(5) += Buchung.Gebuehren
                            mKBSum(6) += Buchung.Kleinbetraege
                            mKBSum(7) += Buchung.DokuPauschale
                            mKBSum(8) += Buchung.Wegegeld
                            mKBSum(9) += Buchung.Reisekosten
                            mKBSum(10) += Buchung.AuslagenPauschale
                            mKBSum(11) += Buchung.AuslagenSp10A
                            mKBSum(12) += Buchung.Auszuzahlen
                            mKBSum(13) += Buchung.PKHWegegeld
                            mKBSum(14) += Buchung.PKHAuslagen
                            mKBSum(22) += Buchung.AuslagenSp10B
                            mKBSum(23) += Buchung.EntnahmeSp10B


                            ' Reduced fees are added again into slot 18 as well as into the normal
                            ' fee total.
                            If Buchung.Gebuehr90Prozent Then
                                mKBSum(DRUCKSTARTZEILE) += Buchung.Gebuehren
                            End If

                            If Buchung.BuchungAlt Then
                                mKBSum(19) += Buchung.Gebuehren
                                mKBSum(20) += Buchung.DokuPauschale

                            End If

                            ' Balance check: receipts minus columns 5 to 12 and minus 10B. Runden
                            ' is called on the difference and anything above 0.005 counts as
                            ' unbalanced. Example: 100 received and 95 assigned leave 5, so
                            ' SummenZeile prints continuation notes at the page end.
                            Difference = mKBSum(4)
                            For intKontoSp1 = 5 To 12
                                Difference = Difference - mKBSum(intKontoSp1)
                            Next

                            Difference = Difference - mKBSum(22)

                            WSRtmNet.clsRtm.Runden(Curr_Digits, Difference)
                            mAufTeil = (Math.Abs(Difference) > 0.005)

                            AnzahlDRBuchung = AnzahlDRBuchung + 1

                            ' The run ends after the last booking, or in full-page mode after the
                            ' last complete page. In duplex printing that is not a preview, an odd
                            ' page count gets a blank page appended.
                            If LoopAnzahl = LastNummer Or (NurVolleSeiten And AnzahlDRBuchung >= UeberlaufLoop) Then
                                WSRtmNet.clsRtm.WSDebugFile(ProgID, "Ende Volle Seiten")
                                Druck_Seitenende(Drucker)
                                If mSeitenzaehler Mod 2 > 0 And mDuplex And Not mPreview Then
                                    WSRtmNet.clsRtm.WSDebugFile(ProgID, "Seite anfügen, da Duplex und ungerade")
                                    Drucker.AddPage()
                                    mSeitenzaehler = 0
                                End If
                                Exit Do
                            ElseIf AnzahlDRBuchung Mod 26 = 0 Then
                                Druck_Seitenende(Drucker)
                                Druck_KopfKB2(Drucker)
                            Else
                                mDruckZeile = mDruckZeile + 4
                            End If

                        End With
                    End If

                Loop


                If Not Drucker Is Nothing Then
                    WSRtmNet.clsRtm.WSDebugFile(ProgID, "Ausdruck beginnen")
                    Drucker.Print(mPreview, False)
                End If
                mKBRekonstruiert = False
                ' Last printed number. Example: first number 101 with 52 printed rows gives 152.
                BisNummer = VonNummer + AnzahlDRBuchung - 1
                If Not mPreview Then
                    WSRtmNet.clsRtm.WSDebugFile(ProgID, "Frage 'Seite abschließen?'")
                    ' The default button is No, so pressing Enter does not close the pages.
                    If WSMsgBox("Ist der Ausdruck der KB-II-Seiten OK, Seite(n) abschließen?",
                            "Ausdruck des Kassenbuch II",
                            Declarations.WSMsgBoxButtons.YesNo,
                            Declarations.TDStandardIcon.Question,
                            System.Windows.Forms.MessageBoxDefaultButton.Button2) = TaskDialogResult.Yes Then

                        WSRtmNet.clsRtm.WSDebugFile(ProgID, "Seiten abschließen")
                        WSRtmNet.WSStart.SchreibeLogBuch("KB-II Druck", "Summen werden geschrieben")

                        '# Auf die kopfseite drauf
                        WSRtmNet.clsRtm.WSDebugFile(ProgID, "KB2-Summen anpassen")

                        Dim KB2Sum = Allgemein.KB2.Summen

                        ' Committing the running totals makes the next LeseKBIISum continue from
                        ' the end of this run.
                        With KB2Sum
                            .LetzteBuchung = CInt(mKBSum(1))
                            .Eingezahlt = mKBSum(4)
                            .Gebuehren = mKBSum(5)
                            .Kleinbetraege = mKBSum(6)
                            .DokuPauschale = mKBSum(7)
                            .Wegegeld = mKBSum(8)
                            .Reisekosten = mKBSum(9)
                            .AuslagenPauschale = mKBSum(10)
                            .AuslagenSp10A = mKBSum(11)
                            .AuslagenSp10B = mKBSum(22)
                            .Auszuzahlen = mKBSum(12)
                            .EntnahmeSp10B = mKBSum(23)
                            .PKHWegegeld = mKBSum(13)
                            .PKHAuslagen = mKBSum(14)
                            .PKHSchreibauslagen = mKBSum(15)
                            .Gebuehren90Prozent = mKBSum(DRUCKSTARTZEILE)
                            .GebuehrenAlt = mKBSum(19)
                            .DokuPauschaleAlt = mKBSum(20)
                            .Commit()
                        End With
                        ' mKBSum(17) was raised once per page end, so this stores the new page
                        ' count.
                        Allgemein.KB2.Seite = mKBSum(17)
                        Allgemein.KB2.LetzteGedruckteBuchung = BisNummer

                        Allgemein.KB2.Commit()

                        WSRtmNet.WSStart.SchreibeLogBuch("KB-II gedruckt", "Seiten abgeschlossen, Nrn. " & VonNummer & "-" & BisNummer)

                        WSRtmNet.clsRtm.WSDebugFile(ProgID, "KB2-Summen schreiben")

                        ' Printed bookings are removed: all of them when the run reached the last
                        ' one, otherwise the first LoopAnzahl.
                        If LoopAnzahl = LastNummer Then
                            .Clear(True)
                        Else
                            .RemoveRange(1, LoopAnzahl)
                        End If

                        ' Failure to delete the KBII.sem file is ignored so the rest of the
                        ' closing still completes.
                        If Exist(MakePath(WSStart.App_DataDir, "KBII.sem")) Then
                            Try
                                WSRtmNet.clsRtm.WSKill(MakePath(WSStart.App_DataDir, "KBII.sem"))

                            Catch ex As System.Exception
                            End Try
                        End If

                        'PDF-Kopie anlegen
                        WSRtmNet.clsRtm.WSDebugFile(ProgID, "PDF-Kopie anlegen")

                        If Not IsNothing(Drucker) Then

                            WSRtmNet.WSStart.SchreibeLogBuch("KB-II PDF-Druck", "Wird initialisiert")
                            ' The PDF copy is written only for confirmed, closed pages.
                            Drucker.PrintToPDF(False)
                            WSRtmNet.WSStart.SchreibeLogBuch("KB-II PDF-Druck", "Abgeschlossen")
                            WSRtmNet.clsRtm.WSDebugFile(ProgID, "PDF-Kopie geschrieben")
                        Else
                            WSRtmNet.clsRtm.WSDebugFile(ProgID, "PDF-Kopie konnte nicht geschrieben werden. Drucker = Nothing")
                        End If

                    Else
                        WSRtmNet.clsRtm.WSDebugFile(ProgID, "Seiten NICHT abschließen")

                        WSRtmNet.WSStart.SchreibeLogBuch("KB-II gedruckt", "Seiten nicht abgeschlossen, Nrn. " & VonNummer & "-" & BisNummer)
                        If SchreibeLaenderSpezifisch Then
                            CallProgID(92220)
                        End If

                    End If

                Else
                    WSRtmNet.WSStart.SchreibeLogBuch("KB-II gedruckt", "in der Vorschau betrachtet")

                End If


                WSRtmNet.clsRtm.WSDebugFile(ProgID, "--------- KB2Druck fertig. KB-Bereich freigeben ---------")
                mAufTeil = False
                SchreibeLaenderSpezifisch = False

            End With
            Allgemein.Bereich_Freigeben(GVDaten.Enums.eSperren.KASSENBUCH2)
            If Not mPreview Then
                ' The printer object is disposed only after a real print, not after a preview.
                Drucker.Dispose()
                Drucker = Nothing
            End If

        Catch ex As Exception
            WSRtmNet.ErrPtnr.ErstelleFehlerprotokoll(ex, "KB2-Druck")
        End Try

    End Sub
    ''' <summary>
    ''' Formats the value with the current zero display mode and currency digits and prints it
    ''' right-aligned. Does nothing without a printer.
    ''' </summary>
    Private Sub DruckWert(ByVal Drucker As WSRtmNet.Druck, ByVal zeile As Integer, ByVal spalte As Integer, ByVal wert As Double, ByVal schrift As Integer)
        If Not Drucker Is Nothing Then
            Dim Text As String
            Text = WSStr(wert, mNulldarstellung, Curr_Digits, True)
            Drucker.mm(zeile, spalte, Text, schrift, Druck.eWSDruckKonstantenVB6.wsRechtsbuendig)
        End If
    End Sub

    ''' <summary>
    ''' Starts a KB2 page. It adds the page, prints office, title and page number mKBSum(17) + 1,
    ''' and draws the overlay, which fills mPos and sets the row start to mPos(17). Then it prints
    ''' the Übertrag line, except for the monthly closing page, whose summary SummenZeile prints
    ''' itself.
    ''' </summary>
    Private Sub Druck_KopfKB2(ByVal Drucker As WSRtmNet.Druck, Optional ByVal Schlusssummenbuchung As Boolean = False)
        Dim ProtName As String
        Dim Sbs As Boolean
        With Drucker
            Dim SeitenText As String
            .AddPage()
            mDruckZeile = DRUCKSTARTZEILE
            .mm(mDruckZeile, DRUCKSTARTSPALTE, Allgemein.Anwender.DienstKurz & " " & Allgemein.Anwender.NameKurz & "", 12, CType(0, Druck.eWSDruckKonstantenVB6))
            SeitenText = "Seite " & mKBSum(17) + 1 'erhöhen
            WSRtmNet.clsRtm.WSDebugFile(ProgID, SeitenText)
            ' Counted per page so KB2Druck can detect an odd page count for duplex padding.
            mSeitenzaehler += 1
            .mm(mDruckZeile, 280, SeitenText, 12, CType(1 + 128, Druck.eWSDruckKonstantenVB6)) 'Vermerk Seitenaufzählung.
            .mm(mDruckZeile, 150, "KASSENBUCH II", 12, CType(1 + 256, Druck.eWSDruckKonstantenVB6))

            Sbs = (clsRtm.IntVal(Right(Allgemein.GVDatum, 4))) >= 2020
            If Allgemein.Schalter.Bundesland = eBundeslaender.NRW Then
                ProtName = "NRW"
            Else
                ProtName = "A"
            End If
            ' Hessen overrides the NRW/A choice, using the same key rule as PruefeOverlayKB2.
            If mIstHessen Then
                ProtName = "HS"
            End If

            ProtName = GVDaten.DBs.DBs.ProgrammDaten.TabString("KopfKB2" & ProtName)
            If Len(ProtName) > 0 Then


                If Allgemein.Schalter.AbrechnungBKE Or Allgemein.Schalter.Bundesland = eBundeslaender.NRW Then
                    ' With BKE accounting or in NRW, overlay parts that depend on «SCHALTER01» =
                    ' "2" are made to depend on «SCHALTER78» <> "0" instead.
                    ProtName = Replace(ProtName, "«SCHALTER01» = ""2""", "«SCHALTER78» <> ""0""")
                End If


                GVDaten.DruckForm.FormDruck(Drucker, ProtName, Nothing, 21, DRUCKSTARTSPALTE, mPos, Nothing)
                ' Schleswig-Holstein gets legend text for the ® mark at fixed positions.
                If Allgemein.Schalter.Bundesland = eBundeslaender.SCHLESWIG Then
                    .mm(44, 245, "® = Reduzierte Gebühren")
                    .mm(44, 68, "®=reduziert")

                End If
                If Allgemein.Schalter.AbrechnungBKE Or Allgemein.Schalter.Bundesland = eBundeslaender.NRW Then
                Else
                    'Sachsen BB
                End If
                mDruckZeile = mPos(17)

            End If

            If Not Schlusssummenbuchung Then
                SummenZeile(Drucker, "Übertrag")
            End If
        End With
    End Sub

    Private Sub Druck_Seitenende(ByVal Drucker As WSRtmNet.Druck)
        Dim VonX As Double
        Dim VonY As Double
        With Drucker
            .LinieMM(mDruckZeile + 2, DRUCKSTARTSPALTE, mDruckZeile + 2, 286)
            mDruckZeile = mDruckZeile + 6
            SummenZeile(Drucker, "Zu übertragen", True)
            mDruckZeile = mDruckZeile + 1

            Allgemein.CopyRightDruck(Drucker, True, , , , 13)
            If mKBRekonstruiert Then
                VonX = 185
                VonY = LR + 155
                .mm(VonX, VonY, "REKONSTRUKTION    ohne Gewähr", 8, CType(0, Druck.eWSDruckKonstantenVB6))
                VonX = VonX + 3.5
                .mm(VonX, VonY, "Musterfirma AG")
                VonX = VonX + 3.5
                .mm(VonX, VonY, "Musterstadt, den " & Allgemein.GVDatum)
                VonX = VonX + 3.5
                .mm(VonX, VonY, "Unterschrift: _______________________")
            End If

            ' The next Druck_KopfKB2 shows this count plus one, so page numbers continue across
            ' runs once the count has been committed.
            mKBSum(17) = mKBSum(17) + 1
        End With
    End Sub
    ''' <summary>
    ''' Prints one totals row from mKBSum under the label Text, with state-specific extra columns.
    ''' With BKE in Hessen on the closing row it adds a breakdown of withdrawals. It then draws one
    ''' or two rules and moves mDruckZeile down 6 mm in total.
    ''' </summary>
    Private Sub SummenZeile(ByVal Drucker As WSRtmNet.Druck, ByVal Text As String,
                            Optional ByVal Seitenende As Boolean = False,
                            Optional ByVal Doppellinie As Boolean = False,
                            Optional ByVal HessischeVerguetung As Double = 0,
                            Optional ByVal KontoFuehrungsGebuehr As Double = 0,
                            Optional ByVal SchlusssummenBuchung As Boolean = False)

        Dim SpalteKBShift As Integer
        Dim SpalteKBShiftEinsMehr As Integer = 0  'FeldSpalte des Entnahme Feldes
        Dim pResult As Double

        ' Hessen shifts the payout and legal-aid totals one column right, matching the row layout
        ' in KB2Druck.
        If Allgemein.Schalter.Bundesland = eBundeslaender.Hessen Then
            SpalteKBShift = 1
        End If


        With Drucker
            .mm(mDruckZeile, mPos(3), Text, 7, Druck.eWSDruckKonstantenVB6.wsRechtsbuendig)
            DruckWert(Drucker, mDruckZeile, mPos(4), mKBSum(4), 7)
            DruckWert(Drucker, mDruckZeile, mPos(5), mKBSum(5), 7)
            DruckWert(Drucker, mDruckZeile, mPos(6), mKBSum(6), 7)
            DruckWert(Drucker, mDruckZeile, mPos(7), mKBSum(7), 7)
            DruckWert(Drucker, mDruckZeile, mPos(8), mKBSum(8) + mKBSum(9), 7)
            DruckWert(Drucker, mDruckZeile, mPos(10), mKBSum(10), 7)
            DruckWert(Drucker, mDruckZeile, mPos(11), mKBSum(11), 7)
            If mIstHessen Then
                DruckWert(Drucker, mDruckZeile, mPos(12), mKBSum(22), 7)
            End If
            DruckWert(Drucker, mDruckZeile, mPos(12 + SpalteKBShift), mKBSum(12), 7)
            DruckWert(Drucker, mDruckZeile, mPos(13 + SpalteKBShift), mKBSum(13), 7)
            DruckWert(Drucker, mDruckZeile, mPos(14 + SpalteKBShift), mKBSum(14), 7)

            '28.02.2016, nicht mehr von hinten abziehen. Solange Bln und Hamburg gleich!!!
            If Allgemein.Schalter.Bundesland = eBundeslaender.Bremen And clsRtm.IntVal(Right(Allgemein.GVDatum, 4)) <= 2015 Then

                'Hamburg 0,9
                DruckWert(Drucker, mDruckZeile, mPos(DRUCKSTARTSPALTE + 1), mKBSum(DRUCKSTARTSPALTE), 7)

            ElseIf Allgemein.Schalter.Bundesland = eBundeslaender.SCHLESWIG Then
                'Neue Abrechnung SH > Verschiebung dann auf eine freie Zeile + LinkSpalte

                DruckWert(Drucker, mDruckZeile, 281 + SpalteKBShiftEinsMehr, mKBSum(DRUCKSTARTZEILE), 7)
                .mm(mDruckZeile, 284 + SpalteKBShiftEinsMehr, "®", 7, Druck.eWSDruckKonstantenVB6.wsRechtsbuendig)
                SpalteKBShiftEinsMehr = -15 'Angepasst auf Neue Felder GoApp-1674

            End If


            If Allgemein.Schalter.AbrechnungBKE Then 'Testverschiebung
                If mIstHessen Then 'Schrägstrich auflösen....

                    ' Total withdrawals for the closing row: compensation plus documentation,
                    ' travel, flat-rate, expense and legal-aid totals, less withdrawals already
                    ' made and the account fee. Example: compensation 50, documentation 10,
                    ' nothing else, withdrawals 5 and fee 2 give 53.
                    If SchlusssummenBuchung Then

                        pResult = HessischeVerguetung + mKBSum(7) + mKBSum(8) + mKBSum(9) + mKBSum(10) + mKBSum(11) + mKBSum(13) + mKBSum(14) - mKBSum(23) - KontoFuehrungsGebuehr
                        pResult = WSRtmNet.clsRtm.Runden(Curr_Digits, pResult)

                        .mm(mDruckZeile, mPos(16), WSStr(pResult, , , True) & " " & "Entnahmen", 7, Druck.eWSDruckKonstantenVB6.wsRechtsbuendig)
                        'Bemerkung: erst Verguetung /Kontofuehrungs- und Inkassogebuehr (für auszahlende Stelle)
                        ' Dann eventuelle hessischer Landeskasse und Auszahlungen auf Verschiebung (ist aber der Gegenposten zu den 3 Ausgabensummen, 
                        ' würde also Null ergeben)

                        .mm(mDruckZeile + 8, mPos(DRUCKSTARTSPALTE), "errechnete Gebührenanteile:", 7, Druck.eWSDruckKonstantenVB6.wsRechtsbuendig)
                        .mm(mDruckZeile + 8, mPos(16), WSStr(HessischeVerguetung, , , True), 7, Druck.eWSDruckKonstantenVB6.wsRechtsbuendig)
                        .mm(mDruckZeile + 11, mPos(DRUCKSTARTSPALTE), "Doku-Pauschale:", 7, Druck.eWSDruckKonstantenVB6.wsRechtsbuendig)
                        .mm(mDruckZeile + 11, mPos(16), WSStr(mKBSum(7), , , True), 7, Druck.eWSDruckKonstantenVB6.wsRechtsbuendig)
                        .mm(mDruckZeile + 14, mPos(DRUCKSTARTSPALTE), "Wegegeld KV 711:", 7, Druck.eWSDruckKonstantenVB6.wsRechtsbuendig)
                        .mm(mDruckZeile + 14, mPos(16), WSStr(mKBSum(8), , , True), 7, Druck.eWSDruckKonstantenVB6.wsRechtsbuendig)
                        .mm(mDruckZeile + 17, mPos(DRUCKSTARTSPALTE), "Reisekosten KV 712:", 7, Druck.eWSDruckKonstantenVB6.wsRechtsbuendig)
                        .mm(mDruckZeile + 17, mPos(16), WSStr(mKBSum(9), , , True), 7, Druck.eWSDruckKonstantenVB6.wsRechtsbuendig)
                        .mm(mDruckZeile + 20, mPos(DRUCKSTARTSPALTE), "Pauschale KV 716:", 7, Druck.eWSDruckKonstantenVB6.wsRechtsbuendig)
                        .mm(mDruckZeile + 20, mPos(16), WSStr(mKBSum(10), , , True), 7, Druck.eWSDruckKonstantenVB6.wsRechtsbuendig)
                        .mm(mDruckZeile + 23, mPos(DRUCKSTARTSPALTE), "Auslagen KV701-710, 713-715:", 7, Druck.eWSDruckKonstantenVB6.wsRechtsbuendig)
                        .mm(mDruckZeile + 23, mPos(16), WSStr(mKBSum(11), , , True), 7, Druck.eWSDruckKonstantenVB6.wsRechtsbuendig)
                        .mm(mDruckZeile + 26, mPos(DRUCKSTARTSPALTE), "PKH-Wegegeld:", 7, Druck.eWSDruckKonstantenVB6.wsRechtsbuendig)
                        .mm(mDruckZeile + 26, mPos(16), WSStr(mKBSum(13), , , True), 7, Druck.eWSDruckKonstantenVB6.wsRechtsbuendig)
                        .mm(mDruckZeile + 29, mPos(DRUCKSTARTSPALTE), "PKH-Auslagen:", 7, Druck.eWSDruckKonstantenVB6.wsRechtsbuendig)
                        .mm(mDruckZeile + 29, mPos(16), WSStr(mKBSum(14), , , True), 7, Druck.eWSDruckKonstantenVB6.wsRechtsbuendig)
                        .mm(mDruckZeile + 33, mPos(DRUCKSTARTSPALTE), "Kontoführungsgebühren:", 7, Druck.eWSDruckKonstantenVB6.wsRechtsbuendig)
                        .mm(mDruckZeile + 33, mPos(16), WSStr(-KontoFuehrungsGebuehr, , , True), 7, Druck.eWSDruckKonstantenVB6.wsRechtsbuendig)
                        .mm(mDruckZeile + 36, mPos(DRUCKSTARTSPALTE), "getätigte Entnahmen:", 7, Druck.eWSDruckKonstantenVB6.wsRechtsbuendig)
                        .mm(mDruckZeile + 36, mPos(16), WSStr(-mKBSum(23), , , True), 7, Druck.eWSDruckKonstantenVB6.wsRechtsbuendig)

                    End If
                Else
                    ' Outside Hessen BKE accounting shows the old-fee (ªG) and old-documentation
                    ' (ªD) totals, at 266 and 281, or at 251 and 266 after the Schleswig-Holstein
                    ' shift.
                    DruckWert(Drucker, mDruckZeile, 266 + SpalteKBShiftEinsMehr, mKBSum(19), 7)
                    .mm(mDruckZeile, 270 + SpalteKBShiftEinsMehr, "ªG", 7, Druck.eWSDruckKonstantenVB6.wsRechtsbuendig)

                    DruckWert(Drucker, mDruckZeile, 281 + SpalteKBShiftEinsMehr, mKBSum(20), 7)
                    .mm(mDruckZeile, 280 + 5 + SpalteKBShiftEinsMehr, "ªD", 7, Druck.eWSDruckKonstantenVB6.wsRechtsbuendig)

                End If
            End If
            If mAufTeil Then

                ' The continuation note is left out with BKE accounting and in Schleswig-Holstein.
                ' It points forward on page ends and backward on the Übertrag line.
                If Not Allgemein.Schalter.AbrechnungBKE And Not Allgemein.Schalter.Bundesland = eBundeslaender.SCHLESWIG Then

                    If Seitenende Then
                        .mm(mDruckZeile, mPos(DRUCKSTARTSPALTE), "Fortsetzung der Buchung auf Folgeseite", 7)

                    Else
                        .mm(mDruckZeile, mPos(DRUCKSTARTSPALTE), "Fortsetzung der Buchung von Vorseite", 7)
                    End If


                End If


            End If
            ' After 2 mm a rule is drawn, then 4 mm more, so the next row starts 6 mm below the
            ' totals.
            mDruckZeile = mDruckZeile + 2
            .LinieMM(mDruckZeile, DRUCKSTARTSPALTE, mDruckZeile, 286)
            If Doppellinie Then
                .LinieMM(mDruckZeile + 1, DRUCKSTARTSPALTE, mDruckZeile + 1, 286)
            End If
            mDruckZeile = mDruckZeile + 4
        End With
    End Sub

    ''' <summary>
    ''' Prints a monthly closing page on the caller's printer. It reloads the committed totals,
    ''' draws a header without Übertrag and a double-ruled totals row labelled with the month name,
    ''' then writes the next booking number and GVDatum onto that same row. It does nothing without
    ''' a printer or overlay, and it does not call Print itself.
    ''' </summary>
    Public Sub DruckKBIISchlussSummenBuchung(ByVal Drucker As WSRtmNet.Druck, ByVal Monat As Integer, Optional ByVal DruckohneCopyright As Boolean = False, Optional ByVal HessischeVerguetung As Double = 0, Optional KontofuehrungsGebuehr As Double = 0)
        Dim NeueBuchNr As Integer
        If Not Drucker Is Nothing Then

            If PruefeOverlayKB2() Then

                ' The array is rebuilt from the committed totals, so running sums left over from
                ' an earlier KB2Druck do not leak into this page.
                ReDim mKBSum(Allgemein.KB2.Summen.Count)  'letzte Summenzeile

                LeseKBIISum()
                NeueBuchNr = Allgemein.KB2.Nummer
                With Drucker
                    Druck_KopfKB2(Drucker, True)

                    SummenZeile(Drucker, clsCommon.MonthName(Monat, False), False, True, HessischeVerguetung, KontofuehrungsGebuehr, True)

                    ' Moves back the 6 mm that SummenZeile advanced, so number, date and label sit
                    ' on the totals row.
                    mDruckZeile = mDruckZeile - 6
                    .mm(mDruckZeile, mPos(1), CStr(NeueBuchNr), 7, Druck.eWSDruckKonstantenVB6.wsRechtsbuendig)
                    .mm(mDruckZeile, mPos(2), Left(Allgemein.GVDatum, 6) & Right(Allgemein.GVDatum, 2), CType(128, WSRtmNet.Druck.eWSDruckKonstantenVB6))
                    ' True unless BKE accounting and Schleswig-Holstein apply together. Hessen
                    ' gets the short label "MA", other states the full word.
                    If Not Allgemein.Schalter.AbrechnungBKE Or Not Allgemein.Schalter.Bundesland = eBundeslaender.SCHLESWIG Then
                        If Allgemein.Schalter.Bundesland = eBundeslaender.Hessen Then
                            .mm(mDruckZeile, mPos(DRUCKSTARTSPALTE) + 2, "MA")
                        Else
                            .mm(mDruckZeile, mPos(DRUCKSTARTSPALTE), "Monatsabschluss")
                        End If
                    End If

                    If Not DruckohneCopyright Then
                        Allgemein.CopyRightDruck(Drucker, True, , , , 13)
                    End If
                End With
            End If
        End If
    End Sub
#End Region

End Module
