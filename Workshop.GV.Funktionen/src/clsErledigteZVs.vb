' Lists the enforcement files that were completed within a chosen month range of one year, then
' shows them in a list window and can print or preview that list. Go opens a one-page wizard,
' prefilled from per-user registry values. When the wizard finishes, AssReady stores the settings
' and calls DoTheLoop, which scans the registers and fills mDaten with pipe-separated rows.
' PrepareGrid loads those rows into the list window. From there, the print and preview buttons run
' PrintList, which reads the same mDaten rows. mStopSearch links the progress dialog's cancel
' event to the scan loop.
Option Explicit On
Imports System.Linq
Imports System.Windows.Forms
Imports System.Drawing.Printing
Imports Workshop.WSRtmNet

Public Class clsErledigteZVs
    Inherits WSRtmNet.WSClass

    ''' <summary>
    ''' Per-user registry subkey under the program id, read in InitAssi and written in
    ''' AssSaveResults and AssReady.
    ''' </summary>
    Private REGKEY As String = clsCommon.PROG_ID & "\ErledigteZV"
    Const FRMCAPTION As String = "Erledigte Zwangsvollstreckungen"
    Const FRMCAPTIONLISTE As String = "Übersicht der erledigten ZV's"
    ''' <summary>
    ''' Column titles for the list window; each mDaten row carries six fields in this order.
    ''' </summary>
    Const FORMATSTRING As String = "DRNr.|Eingang|Erledigt am|Art d. Auftr.|Schuldner|Vermerk"
    Const DEFAULTHEIGHT As Integer = 6000
    ''' <summary>
    ''' Print layout positions in millimetres on a landscape page. LR is both the left margin and
    ''' the top line, SP1 to SP5 are the column starts, RR is the right edge, and MAXZEILE is the
    ''' vertical position that forces a page break.
    ''' </summary>
    Const MAXZEILE As Double = 195
    Const LR As Double = 15
    Const SP1 As Double = 35
    Const SP2 As Double = 55
    Const SP3 As Double = 75
    Const SP4 As Double = 90
    Const SP5 As Double = 170
    Const RR As Double = 271
    ''' <summary>
    ''' Wizard page and control indexes share one enum with the column indexes, so equal values
    ''' (apgEinstellungen and ctVonMonat are both 1) serve different purposes.
    ''' </summary>
    Private Enum eAssi
        apgEinstellungen = 1
        ctVonMonat = 1
        ctBisMonat = 2
        ctJahr = 3
        ctZeitraum = 4
        ctPrinter = 5
        spDRNr = 0
        spEingang = 1
        spErledigtAm = 2
        spArtAuftrag = 3
        spSchuldner = 4
        spVermerk = 5
    End Enum
    ''' <summary>
    ''' Command ids in the list window; btnDrucken (0) relabels an existing button, btnSuchen (-1)
    ''' is handled in Liste_CommandClick, and the others are added in PrepareGrid.
    ''' </summary>
    Private Enum eButtons
        btnSuchen = -1
        btnDrucken = 0
        btnVorschau = 10
        btnRegister = 20
    End Enum

    Private mVonMonat As Integer                         'Unserer Eingaben
    Private mBisMonat As Integer
    Private mJahr As Integer
    Private mDevName As String
    Private mSchacht As Integer
    Private mSplitterDistance As Integer
    Private mAnzahlDrucke As Integer
    Private mZeitraum As Integer

    Private mStopSearch As Boolean
    ''' <summary>
    ''' One row per matching file as "DRNr|Eingang|Erledigt|Art|Schuldner|Vermerk", filled by
    ''' DoTheLoop and read by PrepareGrid and PrintList.
    ''' </summary>
    Private mDaten() As String
    Private mDrucker As WSRtmNet.Druck
    Private mSeite As Integer                            'Seite
    ''' <summary>
    ''' Vertical position of the first thick header line, where PrintSLines starts the column
    ''' separators.
    ''' </summary>
    Private mStartZeile As Double
    Private mDuplex As Boolean

    Private WithEvents mInfo As WSRtmNet.clsProgress
    Private WithEvents Liste As WSRtmNet.frmList
    Private WithEvents Assi As WSRtmNet.frmWSAssistent

    Private mPreview As Boolean

    Public Sub New()
        MyBase.New()
        FRMRELEASE = "2.00"
        FRMDATE = "17.02.2025"
        FRMERSTELLTVON = "Max Mustermann"
    End Sub

    ''' <summary>
    ''' Returns OK right away; the real work happens later, driven by the wizard events (AssReady
    ''' onward).
    ''' </summary>
    Public Overrides Function Go(GoParams As WSRtmNet.GoParams) As DialogResult
        MyBase.Go(GoParams)

        InitAssi()
        Return DialogResult.OK
    End Function

    Private Sub InitAssi()


        ' Loads the stored settings. If the stored start month is outside 1..12, the start month
        ' is refilled through CToD from the GV date and the end month is set to match, so the
        ' default range is a single month.
        mVonMonat = clsRtm.IntVal(clsRtm.RegLesen(clsRtm.HKeys.HKEY_CURRENT_USER, REGKEY, "VonMonat")) 'Wir initialisieren unsere Werte
        mBisMonat = clsRtm.IntVal(clsRtm.RegLesen(clsRtm.HKeys.HKEY_CURRENT_USER, REGKEY, "BisMonat"))
        If mVonMonat < 1 Or mVonMonat > 12 Then
            clsCommon.CToD(GVDaten.Allgemein.GVDatum, 0, mVonMonat, 0) 'Wir holen uns das GV-Datum
            mBisMonat = mVonMonat

        End If
        mJahr = GVDaten.Gemeinsam.GVJahr()
        mZeitraum = clsRtm.IntVal(clsRtm.RegLesen(clsRtm.HKeys.HKEY_CURRENT_USER, REGKEY, "Zeitraum"))
        ' Out-of-range search depths fall back to 3, and print counts outside 1..9 fall back to 1
        ' further down.
        If mZeitraum < 1 Or mZeitraum > 5 Then mZeitraum = 3
        mDevName = clsRtm.RegLesen(clsRtm.HKeys.HKEY_CURRENT_USER, REGKEY, "Drucker")
        mSchacht = clsRtm.IntVal(clsRtm.RegLesen(clsRtm.HKeys.HKEY_CURRENT_USER, REGKEY, "Schacht"))
        mSplitterDistance = clsRtm.IntVal(clsRtm.RegLesen(clsRtm.HKeys.HKEY_CURRENT_USER, REGKEY, "SplitterDistance"))

        ' Only when no printer name is stored is the default printer fetched, which also supplies
        ' the tray through mSchacht.
        If Len(mDevName) = 0 Then mDevName = clsRtm.GetDefaultPrinter(mSchacht)    'Wir holen uns den Default-Drucker
        mAnzahlDrucke = clsRtm.IntVal(clsRtm.RegLesen(clsRtm.HKeys.HKEY_CURRENT_USER, REGKEY, "AnzahlDrucke"))
        If mAnzahlDrucke < 1 Or mAnzahlDrucke > 9 Then mAnzahlDrucke = 1
        mDuplex = clsRtm.IntVal(clsRtm.RegLesen(clsRtm.HKeys.HKEY_CURRENT_USER, REGKEY, "Duplex")) <> 0

        Assi = New WSRtmNet.frmWSAssistent
        With Assi
            .Owner = Me
            .Symbol = GoParams.Icon
            .RegistryName = "assErledigte Zwangsvollstreckungen"
            .FormCaption = FRMCAPTION
            .AnzahlSchritte = 1
            .ZeigSchritte = False
            .Go(GoParams)
        End With
    End Sub

    ''' <summary>
    ''' Scans the selected registers for completed files whose completion date lies in the month
    ''' range. It returns the index of the last filled row, so -1 means nothing was found.
    ''' </summary>
    Private Function DoTheLoop() As Integer
        Dim I As Integer
        Dim Register As Integer
        Dim RegCounts As Integer
        Dim Akte As GVDaten.DRAkte                           'Ausgabevariable
        Dim iCount As Integer
        Dim EingangsDatum As Integer
        Dim ErledigungsDatum As Integer
        Dim ErstesJulianesDatum As Integer
        Dim LetztesJulianesDatum As Integer

        Dim Schuldner As String
        Dim Vermerk As String

        If mInfo Is Nothing Then
            mInfo = New WSRtmNet.clsProgress
            mInfo.Go(Nothing, WSRtmNet.clsProgress.ProgressDialogTyp.Info, vbNullString, "Ich bearbeite...", 0, True, Nothing)
        End If

        WSStart.ChangeMouse(True)
        ' Open bounds of the date window, as day numbers. Example: months 3 to 5 give
        ' "01"+"03"+year, minus 1, which is the last day of February. The upper bound is
        ' "31"+"05"+year, plus 1, which is 1 June. The strict comparisons below therefore accept 1
        ' March through 31 May.
        LetztesJulianesDatum = clsCommon.JulianDay("01" & Right(mVonMonat + 100, 2) & mJahr) - 1
        ErstesJulianesDatum = clsCommon.JulianDay(clsCommon.DaysInMonth(mBisMonat, mJahr) & Right(mBisMonat + 100, 2) & mJahr) + 1
        iCount = 0
        ' Starts with 51 slots; the array grows by 50 whenever the next index would reach the
        ' upper bound.
        ReDim mDaten(50)
        ' Walks mZeitraum+1 register years backwards; for example, mZeitraum 3 searches mJahr down
        ' to mJahr-3.
        For Register = mJahr To mJahr - mZeitraum Step -1
            With GVDaten.Allgemein.Register
                RegCounts = .LetzteAkte(GVDaten.Enums.eSperren.DR2, Register)
            End With
            Akte = New GVDaten.DRAkte
            ' Files are numbered 1 to the register's last number. The key is the number followed
            ' by the last two digits of the year, so file 17 in a year ending in 24 becomes
            ' "1724".
            For I = 1 To RegCounts
                ' Cancelling the progress dialog sets mStopSearch; this check ends the file loop,
                ' and the check after it ends the register loop.
                If Not mStopSearch Then
                    With Akte
                        If Not mInfo Is Nothing Then mInfo.InfoText = "Ich bearbeite Akte " & Akte.SchoenDRNr(False)
                        .NoRecordSearch = True
                        .Lesen(GVDaten.Enums.eSperren.DR2, CStr(I) & Right(Register, 2), True, True)
                        If .Fehler = GVDaten.Enums.AktenFehler.keinFehler Then
                            If .Erledigt Then
                                ErledigungsDatum = clsCommon.JulianDay(.ErledigungsDatum)
                                If ErledigungsDatum > LetztesJulianesDatum And ErledigungsDatum < ErstesJulianesDatum Then
                                    If UBound(mDaten) <= iCount Then ReDim Preserve mDaten(UBound(mDaten) + 50)
                                    ' Debtor text is the first debtor's Name1, then Name2 only
                                    ' when it is not empty, then PLZOrt, all joined by ", ".
                                    With .Schuldner(1)
                                        Schuldner = .Name1
                                        If Len(.Name2) > 0 Then Schuldner &= ", " & .Name2
                                        Schuldner &= ", " & .PLZOrt
                                    End With
                                    Vermerk = vbNullString
                                    ' EingangsDatum only serves as the counter over the five note
                                    ' slots. Non-empty notes are joined with ", ", and the
                                    ' trailing separator is removed; for example, "A, B, " becomes
                                    ' "A, B".
                                    For EingangsDatum = 1 To 5
                                        If Len(.Vermerk(EingangsDatum)) > 0 Then Vermerk &= .Vermerk(EingangsDatum) & ", "
                                    Next EingangsDatum
                                    If Len(Vermerk) >= 2 Then Vermerk = Left$(Vermerk, Len(Vermerk) - 2)
                                    mDaten(iCount) = GVDaten.Allgemein.MachDRNr6st(.DRNr, True) & "|" & clsCommon.DateTo8(.AuftragsEingang) & "|" & clsCommon.DateTo8(clsCommon.Kalenderday(ErledigungsDatum)) & "|" & .ArtAuftrag & "|" & Schuldner & "|" & Vermerk
                                    iCount += 1
                                End If
                            End If
                        End If
                        .NoRecordSearch = False
                    End With
                Else
                    Exit For
                End If
            Next I
            If mStopSearch Then Exit For
        Next Register
        ' Trims the array to the exact number of hits. With no hits it keeps 51 empty slots, and
        ' PrepareGrid skips empty slots.
        If iCount > 0 Then
            ReDim Preserve mDaten(iCount - 1)
        End If

        ' Cleared so the next scan is not cancelled right away.
        mStopSearch = False
        WSStart.ChangeMouse(False)

        mInfo?.Close()
        mInfo?.Dispose()
        mInfo = Nothing
        Return iCount - 1
    End Function

    Private Sub PrepareGrid()
        Dim I As Integer
        Dim tmpArray() As String

        ' Creates the list window and fills it with one entry per non-empty mDaten row, split into
        ' the six columns of FORMATSTRING.
        Liste = New WSRtmNet.frmList(Me, FORMATSTRING, FRMCAPTIONLISTE, True, False, True)
        With Liste
            .FullRowSelect = True
            .GridLines = True
            .RegistryName = "grdErledigte Zwangsvollstreckungen"
            .FormatString = FORMATSTRING
            .FormCaption = FRMCAPTIONLISTE
            .ChangeButton(eButtons.btnDrucken, clsRtm.StandardText(WSRtmNet.Declarations.StringIDs.Print), "Drucken der Liste")
            .AddCommand(eButtons.btnVorschau, clsRtm.StandardText(WSRtmNet.Declarations.StringIDs.Preview), "Liste der Ergebnisse in der Vorschau anzeigen", False, True, Nothing, Nothing, 0, False)

            .AddCommand(eButtons.btnRegister, "&Register", "Öffnet die Akte", False, True, Nothing, Nothing, 0, False)
            .MitSuchen = True

            For I = 0 To UBound(mDaten)
                If Len(mDaten(I)) > 0 Then
                    tmpArray = Split(mDaten(I), "|")
                    .EintragHinzufuegen(tmpArray, 0)
                End If
            Next I
            .Go(GoParams)
        End With
    End Sub

    ''' <summary>
    ''' Resets Zeile to the top of the page and writes the title (month range, year and list entry
    ''' count), the page number, and the column heads between two thick lines. Zeile advances
    ''' 2+5+1+5, so the first data row sits 13 mm below LR.
    ''' </summary>
    Private Sub PrintHeader(ByRef Zeile As Double)
        If Not mDrucker Is Nothing Then
            With mDrucker
                Zeile = LR
                .mm(Zeile, LR, "Übersicht der erledigten ZV's für den Zeitraum " & Right(mVonMonat + 100, 2) & "/" & mJahr & " - " & Right(mBisMonat + 100, 2) & "/" & mJahr & " (" & Liste.AnzahlEintraege & " Akten)", 14, WSRtmNet.Druck.eWSDruckKonstantenVB6.wsFett)
                .mm(Zeile, RR, "Seite " & mSeite, 10, WSRtmNet.Druck.eWSDruckKonstantenVB6.wsRechtsbuendig)
                Zeile += 2
                mStartZeile = Zeile
                .LinieMM(Zeile, LR, Zeile, RR, False, -1, 30)                   'Das ist eine dicke Linie
                Zeile += 5
                'Ausgabeposition, Spaltenposition, Klartext, Schriftgröße
                .mm(Zeile, LR, "DR-Nr.", 12, WSRtmNet.Druck.eWSDruckKonstantenVB6.wsLinksbuendig)
                .mm(Zeile, SP1, "Eingang", 12, WSRtmNet.Druck.eWSDruckKonstantenVB6.wsLinksbuendig)
                .mm(Zeile, SP2, "Erledigt", 12, WSRtmNet.Druck.eWSDruckKonstantenVB6.wsLinksbuendig)
                .mm(Zeile, SP3, "Auftrag", 12, WSRtmNet.Druck.eWSDruckKonstantenVB6.wsLinksbuendig)
                .mm(Zeile, SP4, "Schuldner", 12, WSRtmNet.Druck.eWSDruckKonstantenVB6.wsLinksbuendig)
                .mm(Zeile, SP5, "Vermerke", 12, WSRtmNet.Druck.eWSDruckKonstantenVB6.wsLinksbuendig)
                Zeile += 1
                .LinieMM(Zeile, LR, Zeile, RR, False, -1, 30)                   'Das ist eine dicke Linie
                Zeile += 5
            End With
        End If
    End Sub

    ''' <summary>
    ''' Draws thin column separators 1 mm left of SP1 to SP5, from the first header line down to the
    ''' given position.
    ''' </summary>
    Private Sub PrintSLines(Zeile As Double)
        If Not mDrucker Is Nothing Then
            With mDrucker
                .LinieMM(mStartZeile, 34, Zeile, 34, False, -1, 10) 'Das ist eine dünne Linie
                .LinieMM(mStartZeile, 54, Zeile, 54, False, -1, 10)
                .LinieMM(mStartZeile, 74, Zeile, 74, False, -1, 10)
                .LinieMM(mStartZeile, 89, Zeile, 89, False, -1, 10)
                .LinieMM(mStartZeile, 169, Zeile, 169, False, -1, 10)
            End With
        End If
    End Sub

    Private Sub PrintList()
        Dim Zeile As Double
        Dim I As Integer
        Dim Last As Integer
        Dim tmpArray() As String
        Dim LastCellHeight As Double

        ' Builds a new print job on each call, using the wizard's printer, tray, copy count and
        ' duplex choice; mPreview decides between preview and print.
        mDrucker = New WSRtmNet.Druck(Liste, FRMCAPTION, mAnzahlDrucke, mPreview, mDevName, mSchacht, If(mDuplex, Duplex.Horizontal, Duplex.Simplex))
        With mDrucker
            mSeite = 1
            ' Count covers every row. The list window, and with it this call, exists only after
            ' DoTheLoop found hits, so mDaten is already trimmed by then.
            Last = mDaten.Count - 1
            .PageOrientation = WSRtmNet.Druck.ePageOrientation.Landscape
            .JobName = FRMCAPTIONLISTE
            PrintHeader(Zeile)                                               'Die erste Seite drucken

            For I = 0 To Last
                If Zeile >= MAXZEILE Then
                    PrintSLines(Zeile - 4)
                    GVDaten.Allgemein.CopyRightDruck(mDrucker, True, 200, Nothing, False, 13)      'Copyright ausgeben
                    mSeite += 1                                                   'Eine Seite weiter
                    .AddPage()                                                   'Und auf die neue Seite wechseln
                    PrintHeader(Zeile)
                End If
                tmpArray = Split(mDaten(I), "|")
                ' The first three columns end 2 mm before the next column starts. The order type
                ' is centred at (75+90)/2 = 82.5 mm.
                .mm(Zeile, SP1 - 2, tmpArray(0), 10, WSRtmNet.Druck.eWSDruckKonstantenVB6.wsRechtsbuendig)
                .mm(Zeile, SP2 - 2, tmpArray(1), 10, WSRtmNet.Druck.eWSDruckKonstantenVB6.wsRechtsbuendig)
                .mm(Zeile, SP3 - 2, tmpArray(2), 10, WSRtmNet.Druck.eWSDruckKonstantenVB6.wsRechtsbuendig)
                .mm(Zeile, (SP3 + SP4) / 2, tmpArray(3), 10, WSRtmNet.Druck.eWSDruckKonstantenVB6.wsZentriert)
                LastCellHeight = Zeile
                ' Debtor and notes are wrapped into widths of 78 mm and 99 mm. Each call moves its
                ' own position variable down, and the row then continues from the lower of the two
                ' positions.
                .SetzTextMM(tmpArray(4), LastCellHeight, SP4 + 1, SP5 - SP4 - 2, 10, WSRtmNet.Druck.eWSDruckKonstantenVB6.wsLinksbuendig, 4)
                clsRtm.Runden(0, LastCellHeight, Nothing)
                .SetzTextMM(tmpArray(5), Zeile, SP5 + 1, RR - SP5 - 2, 10, WSRtmNet.Druck.eWSDruckKonstantenVB6.wsLinksbuendig, 4)
                clsRtm.Runden(0, Zeile, Nothing)
                If Zeile < LastCellHeight Then Zeile = LastCellHeight
            Next I
            PrintSLines(Zeile - 4)
            GVDaten.Allgemein.CopyRightDruck(mDrucker, True, 200, Nothing, False, 13)      'Copyright ausgeben
            .Print(mPreview, -1)
        End With
    End Sub

    ''' <summary>
    ''' Builds the single settings page: two month combos, a digits-only year field, five options
    ''' for the search depth, and the printer block. Each control is preset from the current fields.
    ''' </summary>
    Private Sub Assi_AssLoadPage(Page As Integer, ByRef Titel As String, ByRef Hilfe As String) Handles Assi.AssLoadPage
        Dim Monate As String

        With Assi
            Select Case Page
                Case eAssi.apgEinstellungen
                    Titel = "Treffen Sie Ihre Einstellungen"
                    .Elemente = 5
                    Monate = "Januar|Februar|März|April|Mai|Juni|Juli|August|September|Oktober|November|Dezember"
                    With .Data(eAssi.ctVonMonat)
                        .TypeOfControl = WSRtmNet.Declarations.assControlType.eComboBox
                        .Caption = "&Von"
                        .UseWidth = 200
                        .Data = Monate
                        .TooltipText = "Wählen Sie den Monat aus, für den diese Statistik erstellt werden soll"
                        .Result = CStr(mVonMonat)
                    End With
                    With .Data(eAssi.ctBisMonat)
                        .TypeOfControl = WSRtmNet.Declarations.assControlType.eComboBox
                        .Caption = "&Bis"
                        .UseWidth = 200
                        .Data = Monate
                        .TooltipText = "Wählen Sie den Monat aus, für den diese Statistik erstellt werden soll"
                        .Result = CStr(mBisMonat)
                    End With
                    With .Data(eAssi.ctJahr)
                        .Hilfe = "Wählen Sie ein Jahr"
                        .TypeOfControl = WSRtmNet.Declarations.assControlType.eEditField
                        .Typ = WSRtmNet.Declarations.eEditfieldTypen.typZIFFERN
                        .Caption = "&Jahr"
                        .MaxLength = 4
                        .AutoSelect = True
                        .Result = CStr(mJahr)
                        .ShowUpDown = True
                    End With
                    With .Data(eAssi.ctZeitraum)
                        .TypeOfControl = WSRtmNet.Declarations.assControlType.eOptionButton
                        .Hilfe = "Wählen Sie aus, wieviele Jahrgänge neben dem" & vbNewLine & "aktuellen durchsucht werden sollen."
                        .Caption = "&1 Jahr|&2 Jahre|&3 Jahre|&4 Jahre|&5 Jahre"
                        .Columns = 5
                        .Result = CStr(mZeitraum)
                    End With
                    .CreateWSPrinter(eAssi.ctPrinter, mDevName, mSchacht, mAnzahlDrucke, True, mDuplex, False, False, Nothing, Nothing, mSplitterDistance)
            End Select
        End With
    End Sub

    ''' <summary>
    ''' Rejects months outside 1..12, a start month after the end month, a year later than the GV
    ''' year, a missing printer and a copy count below 1. ErrObjNr names the control at fault.
    ''' </summary>
    Private Sub Assi_AssValidate(Page As Integer, ByRef Cancel As Boolean, ByRef Msg As String, ByRef ErrObjNr As Integer) Handles Assi.AssValidate
        With Assi
            Select Case Page
                Case eAssi.apgEinstellungen
                    If .ResultValue(eAssi.ctVonMonat) < 1 Or .ResultValue(eAssi.ctVonMonat) > 12 Then
                        Cancel = True
                        Msg = "Sie müssen einen gültigen Auswertungsmonat angeben"
                        ErrObjNr = eAssi.ctVonMonat
                        Exit Sub
                    End If
                    If .ResultValue(eAssi.ctBisMonat) < 1 Or .ResultValue(eAssi.ctBisMonat) > 12 Then
                        Cancel = True
                        Msg = "Sie müssen einen gültigen Auswertungsmonat angeben"
                        ErrObjNr = eAssi.ctBisMonat
                        Exit Sub
                    End If
                    If .ResultValue(eAssi.ctVonMonat) > .ResultValue(eAssi.ctBisMonat) Then
                        Cancel = True
                        Msg = "Der Von-Monat ist größer als der Bis-Monat"
                        ErrObjNr = eAssi.ctVonMonat
                        Exit Sub
                    End If
                    If .ResultValue(eAssi.ctJahr) > GVDaten.Gemeinsam.GVJahr() Then
                        Cancel = True
                        Msg = "Auswertungen in der Zukunft funktionieren (noch) nicht :-)"
                        ErrObjNr = eAssi.ctJahr
                    End If

                    With .Data(eAssi.ctPrinter)
                        If Len(.Druckername) = 0 Then
                            Cancel = True
                            Msg = "Sie müssen einen Drucker auswählen"
                            ErrObjNr = eAssi.ctPrinter
                            Exit Sub
                        End If
                        If .AnzahlDrucke < 1 Then
                            Cancel = True
                            Msg = "Sie müssen die Anzahl der Ausdrucke angeben"
                            ErrObjNr = eAssi.ctPrinter
                        End If
                    End With
            End Select
        End With
    End Sub

    ''' <summary>
    ''' Copies the wizard results into the fields. Only the splitter distance is written to the
    ''' registry here; the rest is stored in AssReady.
    ''' </summary>
    Private Sub Assi_AssSaveResults(Page As Integer) Handles Assi.AssSaveResults
        With Assi
            Select Case Page
                Case eAssi.apgEinstellungen
                    mVonMonat = clsRtm.IntVal(.Data(eAssi.ctVonMonat).Result)
                    mBisMonat = clsRtm.IntVal(.Data(eAssi.ctBisMonat).Result)
                    mJahr = clsRtm.IntVal(.Data(eAssi.ctJahr).Result)
                    mZeitraum = clsRtm.IntVal(.Data(eAssi.ctZeitraum).Result)
                    With .Data(eAssi.ctPrinter)
                        mDevName = .Druckername
                        mAnzahlDrucke = .AnzahlDrucke
                        mSchacht = .Schacht
                        mSplitterDistance = .SplitterDistance
                        mDuplex = .Duplex
                    End With
                    clsRtm.RegSchreiben(clsRtm.HKeys.HKEY_CURRENT_USER, REGKEY, "SplitterDistance", mSplitterDistance)
            End Select
        End With
    End Sub

    ''' <summary>
    ''' Only sets the flag; DoTheLoop polls it and stops at the next file.
    ''' </summary>
    Private Sub mInfo_Abbruch(ByRef Cancel As Boolean, ProgressID As Integer) Handles mInfo.Abbruch
        mStopSearch = True
    End Sub

    ''' <summary>
    ''' Closes a progress dialog that may still be open when the object is disposed.
    ''' </summary>
    Private Sub clsErledigteZVs_DisposeWS(ByVal sender As Object, ByRef Cancel As Boolean) Handles MyBase.DisposeWS
        mInfo?.Close()
        mInfo?.Dispose()
        mInfo = Nothing
    End Sub
    ''' <summary>
    ''' Print and preview share PrintList, with mPreview set by the button pressed. Register passes
    ''' the selected row's cell 1, run through MachDRNr6st, to CallProgID.
    ''' </summary>
    Private Sub Liste_CommandClick(sender As Object, e As WSRtmNet.WSCommandClickEventArgs) Handles Liste.CommandClick
        Select Case e.ID
            Case eButtons.btnSuchen
                Liste.Suchen(True, Nothing)
                'Die Buttons
            Case eButtons.btnDrucken, eButtons.btnVorschau
                mPreview = e.ID = eButtons.btnVorschau
                PrintList()
            Case eButtons.btnRegister
                WSStart.CallProgID(91221, "/Seite:Partei /DRNr:" & GVDaten.Allgemein.MachDRNr6st(Liste.CellText(Liste.Row(Nothing), 1), False))
        End Select
    End Sub
    ''' <summary>
    ''' Saves the settings before searching, so they are kept even when no file matches. The list
    ''' opens only if DoTheLoop returns a row index of 0 or more.
    ''' </summary>
    Private Sub Assi_AssReady() Handles Assi.AssReady
        WSRtmNet.clsRtm.RegSchreiben(WSRtmNet.clsRtm.HKeys.HKEY_CURRENT_USER, REGKEY, "VonMonat", CStr(mVonMonat))
        WSRtmNet.clsRtm.RegSchreiben(WSRtmNet.clsRtm.HKeys.HKEY_CURRENT_USER, REGKEY, "BisMonat", CStr(mBisMonat))
        WSRtmNet.clsRtm.RegSchreiben(WSRtmNet.clsRtm.HKeys.HKEY_CURRENT_USER, REGKEY, "Zeitraum", CStr(mZeitraum))
        WSRtmNet.clsRtm.RegSchreiben(WSRtmNet.clsRtm.HKeys.HKEY_CURRENT_USER, REGKEY, "Drucker", mDevName)
        WSRtmNet.clsRtm.RegSchreiben(WSRtmNet.clsRtm.HKeys.HKEY_CURRENT_USER, REGKEY, "Schacht", CStr(mSchacht))
        WSRtmNet.clsRtm.RegSchreiben(WSRtmNet.clsRtm.HKeys.HKEY_CURRENT_USER, REGKEY, "AnzahlDrucke", CStr(mAnzahlDrucke))
        WSRtmNet.clsRtm.RegSchreiben(WSRtmNet.clsRtm.HKeys.HKEY_CURRENT_USER, REGKEY, "Duplex", mDuplex)

        If DoTheLoop() >= 0 Then 'Dann kann ich was anzeigen
            PrepareGrid()
        Else
            WSRtmNet.clsRtm.WSMsgBox("Es konnten keine nicht erledigten Akten für diesen Zeitraum gefunden werden.", "Hinweis", WSRtmNet.Declarations.WSMsgBoxButtons.OKOnly, WSRtmNet.Declarations.TDStandardIcon.Information, Nothing)
        End If
    End Sub
End Class
