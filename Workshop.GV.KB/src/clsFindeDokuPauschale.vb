' Scans the booking index of one KB2 year and works in one of two modes. In the first mode it
' finds bookings whose DR number belongs to an earlier year than the searched book and that carry
' a Doku-Pauschale, lists them in a checkable grid and prints the checked rows with running
' totals. In the second mode it collects the bookings in a KB number range that are flagged
' BuchungAlt and prints them as a portrait list with sums and a signature block. Go decides the
' mode and the range, then either iterates and prints at once (silent) or opens a one-page wizard
' for printer settings, which are kept in the registry, and iterates when the wizard finishes. The
' index loop raises ActionStart, then Action once per record, then ActionEnd. These handlers fill
' mBuchungen and mCount, which later hold the highest used index, or -1 when nothing matched. The
' printing code depends on grid row i and mBuchungen(i) being the same booking.
Imports System.Drawing
Imports System.Windows.Forms
Imports Workshop.GVDaten.Enums
Imports Workshop.WSRtmNet
Imports Workshop.WSRtmNet.clsRtm
Imports Workshop.WSRtmNet.Declarations
Imports Workshop.WSRtmNet.clsCommon
Imports Workshop.WSRtmNet.WSAllgemeinCode
Imports Workshop.WSRtmNet.Druck
Imports Workshop.WSRtmNet.clsWSDB
Imports Workshop.GVDaten
Imports Workshop.GVDaten.Allgemein

Public Class clsFindeDokuPauschale
    Inherits WSClass

    Private Const FRMCAPTION As String = "Buchungen mit Dokumentenpauschalen aus älteren Akten"
    Private Const FRMCAPTION2 As String = "Buchungen mit Kostenrechnungen des Vorjahres"
    ''' <summary>
    ''' Both modes share this key, because it is built from FRMCAPTION and not from the caption
    ''' chosen at run time.
    ''' </summary>
    Private ReadOnly REGKEY As String = clsCommon.PROG_ID & "\" & FRMCAPTION

    Private FORMATSTRING As String

    ''' <summary>
    ''' Page numbers and control numbers are separate numbering spaces, so pgEinstellungen and
    ''' ctHelp can both be 1.
    ''' </summary>
    Private Enum eAssCtrls
        ctHelp = 1
        ctPrinter = 2
        pgEinstellungen = 1
    End Enum

    ''' <summary>
    ''' Positions passed to the printer's mm and LinieMM calls. SP1 to SP12 are the left edges of
    ''' the columns, RR is the right edge of the last column, and MAXZEILE is the row at which the
    ''' landscape list starts a new page.
    ''' </summary>
    Private Const SPBREITE As Double = 22
    Private Const SP1 As Double = 15
    Private Const SP2 As Double = 30
    Private Const SP3 As Double = 48
    Private Const SP4 As Double = 70
    Private Const SP5 As Double = 92
    Private Const SP6 As Double = 114
    Private Const SP7 As Double = 136
    Private Const SP8 As Double = 161
    Private Const SP9 As Double = 183
    Private Const SP10 As Double = 205
    Private Const SP11 As Double = 227
    Private Const SP12 As Double = 259
    Private Const RR As Double = 282
    Private Const MAXZEILE As Double = 190

    Private Enum myButtons
        btnSuchen = -1
        btnAbbruch = 1
        btnOK = 0
        btnVorschau = 99
        btnDrucken = 2
        btnAuswaehlen = 3
        btnAbwaehlen = 4
    End Enum

    Private Enum eFunktion
        fktAlteDRNrn = 0
        fktAlteBuchung = 1
    End Enum

    Private mCaption As String
    Private ReadOnly mHID As Integer
    Private mSearchKB As String
    Private mDuplex As Boolean
    Private ReadOnly mDuplexWert As Integer
    Private mAnzahlDrucke As Integer
    Private mDrucker As Druck
    ''' <summary>
    ''' Highest used index into mBuchungen. It is -1 after ActionStart and stays -1 when no record
    ''' matched.
    ''' </summary>
    Private mCount As Integer
    Private mSeite As Integer
    ''' <summary>
    ''' Running column totals for the landscape list. They are never reset between pages, so the
    ''' page-break line shows the carried total.
    ''' </summary>
    Private mSummen() As Double
    ''' <summary>
    ''' Bookings collected by Action. In the first mode, element i is the booking shown in grid row
    ''' i.
    ''' </summary>
    Private mBuchungen() As KB2Buchung
    Private mFunktion As eFunktion
    Private mSilent As Boolean = False
    Private mAbNummer As Integer
    Private mBisNummer As Integer
    Private mPreview As Boolean

#Region "Eigenschaften WorkshopWindowsSteuerelemente"
    ' Eigene Klassen

    Private WithEvents mIndex As clsWSIndex
    Private WithEvents Assi As frmWSAssistent
    Private WithEvents mListe As frmList
    Private mInfoDB As Workshop.GVDaten.clsKB2InfoDB
    Private mDevName As String
    Private mSchacht As Int32
#End Region

    Private mSplitterDistance As Integer

    Public Sub New()
        FRMRELEASE = "2.09"
        FRMDATE = "07.03.2025"
        FRMERSTELLTVON = "Max Mustermann"
        FORMATSTRING = "DR-Nr.|KB-Nr.|Datum|>Eingezahlt|>Gebühren|>Kleinbetr." &
            "|>Doku-Pauschale|>KV 711|>KV 712|>KV 716|>KV 701-710,713|>Ausgezahlt"
    End Sub

    Private Sub clsFindeDokuPauschale_DisposeWS() Handles Me.DisposeWS
        If mBuchungen IsNot Nothing Then WSErase(mBuchungen)
        mBuchungen = Nothing

        If mListe IsNot Nothing Then mListe.Dispose()
        mListe = Nothing
        mIndex = Nothing
        If Assi IsNot Nothing Then Assi.Dispose()
        Assi = Nothing
        If mDrucker IsNot Nothing Then mDrucker.Dispose()
        mDrucker = Nothing
        WSErase(mSummen)
        mSummen = Nothing
    End Sub

    ''' <summary>
    ''' Reads the optional arguments, sets up the mode and, for the second mode, the KB number
    ''' range. Then it either prints without any dialog or shows the wizard. An open wizard with the
    ''' same caption is brought to the front instead of opening a second one.
    ''' </summary>
    Public Overrides Function Go(ByVal GoParams As GoParams) As DialogResult
        Dim AbQ As Integer
        Dim aM As Integer, bM As Integer
        Dim Form As Form = Nothing
        MyBase.Go(GoParams)
        If GoParams.Args IsNot Nothing Then
            With GoParams.Args
                If .ContainsKey("KBName") Then mSearchKB = .Item("KBName").ToString
                If .ContainsKey("Funktion") Then mFunktion = CType(.Item("Funktion"), eFunktion)
                If .ContainsKey("Silent") Then mSilent = CBool(.Item("Silent"))
                If .ContainsKey("Drucker") Then mDevName = .Item("Drucker").ToString
                If .ContainsKey("Schacht") Then mSchacht = IntVal(.Item("Schacht"))
                ' When no count is given, one copy is printed. Smaller values are raised to 1 just
                ' below.
                If .ContainsKey("Anzahl") Then mAnzahlDrucke = IntVal(.Item("Anzahl")) Else mAnzahlDrucke = 1
            End With
            ' Without a KB name, the book of the current working year is searched. Its name is
            ' "KB2" followed by the last two characters of GVDatum.
            If Len(mSearchKB) = 0 Then mSearchKB = "KB2" & Right(Allgemein.GVDatum, 2)
            If mAnzahlDrucke < 1 Then mAnzahlDrucke = 1
        End If
        Select Case mFunktion
            Case eFunktion.fktAlteDRNrn
                mCaption = FRMCAPTION
            Case eFunktion.fktAlteBuchung
                mCaption = FRMCAPTION2
                If GoParams.Args.ContainsKey("Quartal") Then AbQ = IntVal(GoParams.Args.Item("Quartal"))
                ' Quartal 0 or missing means a single month is asked for. A month outside 1 to 12
                ' widens the range to the whole year.
                If AbQ = 0 Then
                    'muss Monat versorgt werden
                    If GoParams.Args.ContainsKey("Monat") Then aM = IntVal(GoParams.Args.Item("Monat"))
                    If aM < 1 OrElse aM > 12 Then
                        aM = 1
                        bM = 12
                    Else
                        bM = aM
                    End If
                ElseIf AbQ < 1 OrElse AbQ > 4 Then
                    aM = 1
                    bM = 12
                Else
                    ' Worked example: quarter 2 gives aM = 2*3-2 = 4 and bM = 6, so the range
                    ' covers months 4 to 6.
                    aM = AbQ * 3 - 2
                    bM = aM + 2
                End If
                With KB2
                    If aM > 1 Then
                        ' The first number is one past the KBNummer year value stored for the
                        ' month before aM. From January on, the range starts at number 1.
                        mAbNummer = CInt(.Jahreswert(aM - 1, eJahreswert.KBNummer) + 1)
                    Else
                        mAbNummer = 1
                    End If
                    ' The last number is the KBNummer year value stored for month bM.
                    mBisNummer = CInt(.Jahreswert(bM, eJahreswert.KBNummer))
                    ' When the end number is below the start number, the end is left open so
                    ' that every booking from mAbNummer onwards matches.
                    If mBisNummer < mAbNummer Then mBisNummer = Integer.MaxValue
                End With
        End Select
        If mSilent Then
            ' Silent runs use info database 0, while the wizard looks the database up by the
            ' two-digit year of mSearchKB.
            mInfoDB = KB2.InfoDB(0)
            If mInfoDB IsNot Nothing Then
                If mInfoDB.AnzahlDSaetze > 0 Then
                    DoTheLoop()
                    mPreview = False
                    ' Printing happens only if the loop matched at least one booking.
                    If mCount > -1 Then PrintData()
                End If
            End If
        Else
            If GibForm(Form, "frmWSAssistent", mCaption) Then
                WSSetFocus(Form)
                Form = Nothing
            Else
                InitAssi()
            End If
        End If
        Return DialogResult.OK
    End Function

    ''' <summary>
    ''' Loads the last printer settings from the registry, falling back to the default printer for
    ''' the stored tray, and starts the one-step wizard. If the info database for the year is
    ''' missing, a message is shown and no wizard opens.
    ''' </summary>
    Private Sub InitAssi()
        mInfoDB = KB2.InfoDB(IntVal(Right(mSearchKB, 2)))
        If mInfoDB IsNot Nothing Then
            mDevName = RegLesen(clsRtm.HKeys.HKEY_CURRENT_USER, REGKEY, "Drucker")
            mSchacht = IntVal(RegLesen(clsRtm.HKeys.HKEY_CURRENT_USER, REGKEY, "Schacht"))
            mDuplex = IntVal(RegLesen(clsRtm.HKeys.HKEY_CURRENT_USER, REGKEY, "Duplex")) <> 0
            mSplitterDistance = IntVal(RegLesen(clsRtm.HKeys.HKEY_CURRENT_USER, REGKEY, "SplitterDistance"))
            mAnzahlDrucke = 1
            If Len(mDevName) = 0 Then mDevName = GetDefaultPrinter(mSchacht)
            Assi = New frmWSAssistent
            With Assi
                .Owner = Me
                .MinimumSize = New Size(950, 650)
                .AutoTitleWidth = True
                .RegistryName = "ass" & mCaption
                .AnzahlSchritte = 1
                .FormCaption = mCaption
                .Go(GoParams)
            End With
        Else
            WSMsgBox("Die KB-II-Info-Datenbank für " & Right(mSearchKB, 2) & " konnte nicht gefunden werden.",
                     mCaption, WSMsgBoxButtons.OKOnly,
                     Declarations.TDStandardIcon.Information, Nothing)
        End If
    End Sub

    ''' <summary>
    ''' Handles the list's buttons. Preview and print share one path that differs only in mPreview.
    ''' The select and deselect buttons set every check box at once.
    ''' </summary>
    Private Sub mListe_CommandClick(ByVal sender As Object, ByVal e As WSCommandClickEventArgs) Handles mListe.CommandClick
        Select Case e.ID
            Case myButtons.btnDrucken, myButtons.btnVorschau
                mPreview = e.ID = myButtons.btnVorschau
                PrintData()
            Case myButtons.btnAuswaehlen, myButtons.btnAbwaehlen
                ChangeStatus(e.ID = myButtons.btnAbwaehlen)
            Case myButtons.btnSuchen
                If mListe.GridRows > 0 Then mListe.Suchen(True, Nothing)
        End Select

    End Sub

    ''' <summary>
    ''' Runs once per index record. It decides whether the booking matches the current mode and, if
    ''' so, appends it to mBuchungen and, in the first mode, adds it to the grid as a checked row.
    ''' </summary>
    Private Sub mIndex_Action(ByVal Record As clsWSRecord, ByRef Zusatz As Object) Handles mIndex.Action
        Dim Buchung As KB2Buchung
        Dim add As Boolean
        Dim aus() As String = New String(12) {}
        If Record Is Nothing Then Return
        Buchung = New KB2Buchung(Record)
        With Buchung
            Select Case mFunktion
                Case eFunktion.fktAlteDRNrn
                    If IsNumeric(.DRNr) Then
                        ' Compares the last two digits of the DR number with the year digits of
                        ' the book. For example, a DR number ending in 23 searched in a book
                        ' ending in 24 gives 23 < 24, so it counts as an older file. Non-numeric
                        ' DR numbers are skipped.
                        If IntVal(Right(.DRNr, 2)) < IntVal(Right(mSearchKB, 2)) Then
                            If .DokuPauschale > 0 Then add = True
                        End If
                    End If
                Case eFunktion.fktAlteBuchung
                    Select Case .Nummer
                        ' The range is inclusive at both ends. When mBisNummer was opened to
                        ' Integer.MaxValue, every number from mAbNummer upward falls inside it.
                        Case mAbNummer To mBisNummer
                            add = .BuchungAlt
                    End Select
            End Select

            If add Then
                ' The first hit raises mCount from -1 to 0.
                mCount += 1
                Select Case mFunktion
                    Case eFunktion.fktAlteDRNrn
                        ' Only true on the first hit, so the grid is created once per loop and
                        ' before the first row is added to it.
                        If mCount <= 0 Then ShowGrid()
                        aus(0) = MachDRNr6st(.DRNr, True)
                        aus(1) = .Nummer.ToString
                        aus(2) = clsCommon.DateTo8(.Datum)
                        aus(3) = WSStr(.Eingezahlt, 2, False, False)
                        aus(4) = WSStr(.Gebuehren, 2, False, False)
                        aus(5) = WSStr(.Kleinbetraege, 2, False, False)
                        aus(6) = WSStr(.DokuPauschale, 2, False, False)
                        aus(7) = WSStr(.Wegegeld, 2, False, False)
                        aus(8) = WSStr(.Reisekosten, 2, False, False)
                        aus(9) = WSStr(.AuslagenPauschale, 2, False, False)
                        aus(10) = WSStr(.AuslagenSp10A, 2, False, False)
                        aus(11) = WSStr(.AuslagenSp10B, 2, False, False)
                        aus(12) = WSStr(.Auszuzahlen, 2, False, False)
                        If mListe IsNot Nothing Then
                            With mListe.EintragHinzufuegen(aus, 0)
                                .Checked = True
                            End With
                        End If
                        ' Grows the array by one element per hit. Rows are added to the grid in
                        ' the same order, which keeps grid row i aligned with mBuchungen(i).
                        ReDim Preserve mBuchungen(mCount)
                        mBuchungen(mCount) = Buchung
                    Case eFunktion.fktAlteBuchung
                        ReDim Preserve mBuchungen(mCount)
                        mBuchungen(mCount) = Buchung
                End Select
            End If
        End With
    End Sub

    Private Sub mIndex_ActionEnd(ByRef Zusatz As Object) Handles mIndex.ActionEnd
        ' The "no data" message is suppressed in silent runs.
        If mCount < 0 Then If Not mSilent Then WSMsgBox("Es wurden keine Daten gefunden.", mCaption, WSMsgBoxButtons.OKOnly, Declarations.TDStandardIcon.Information, Nothing)
    End Sub

    Private Sub mIndex_ActionStart(ByRef Zusatz As Object) Handles mIndex.ActionStart
        ' Starting at -1 lets the increment in Action give index 0 for the first hit.
        mCount = -1
    End Sub


#Region "Zum Assistenten"
    ''' <summary>
    ''' Checks the settings page. Exit Select stops at the first failing check, so only one message
    ''' is reported. Cancel follows from whether an error control was set.
    ''' </summary>
    Private Sub Assi_AssValidate(ByVal Page As Integer, ByRef Cancel As Boolean, ByRef Msg As String, ByRef ErrObjNr As Integer) Handles Assi.AssValidate
        With Assi
            Select Case Page
                Case eAssCtrls.pgEinstellungen
                    With .Data(eAssCtrls.ctPrinter)
                        If Len(.Druckername) = 0 Then
                            Msg = "Sie müssen einen Drucker auswählen"
                            ErrObjNr = eAssCtrls.ctPrinter
                            Exit Select
                        End If
                        If .AnzahlDrucke < 1 Then
                            Msg = "Sie müssen die Anzahl der Ausdrucke angeben"
                            ErrObjNr = eAssCtrls.ctPrinter
                            Exit Select
                        End If
                    End With
            End Select
        End With
        Cancel = (ErrObjNr <> 0)
    End Sub


    Private Sub Assi_AssLoadPage(ByVal Page As Integer, ByRef Titel As String, ByRef Hilfe As String) Handles Assi.AssLoadPage
        Dim Text As String
        With Assi
            Select Case Page
                Case eAssCtrls.pgEinstellungen
                    Titel = "Wählen Sie die Einstellungen"
                    .Elemente = eAssCtrls.ctPrinter
                    Text = "Das KB-II aus " & Right(mSearchKB, 2) & " wird nach Buchungen zu älteren DR-Nummern durchsucht, es werden nur Buchungen berücksichtigt, "
                    Text = Text & "in denen auch eine Doku-Pauschale vorhanden ist. Das Programm erzeugt eine Tabelle aller vorhandenen Datensätze, "
                    Text = Text & "jeder einzelne Datensatz ist per Voreinstellung angehakt. Sie können die Tabelle ausdrucken und die entsprechenden "
                    Text = Text & "Akten prüfen. Bei Akten, welche nicht in der endgültigen Zusammenstellung für die Justizkasse auftauchen dürfen, entfernen "
                    Text = Text & "Sie bitte das Häkchen vor der DR-Nummer, drucken Sie anschließend die Liste nochmals aus, um eine genaue Aufstellung "
                    Text = Text & "nebst Summierung zu erhalten."
                    With .Data(eAssCtrls.ctHelp)
                        .TypeOfControl = assControlType.eLabel
                        .UseHeight = 45
                        .Caption = Text
                    End With
                    ' The printer control is seeded with the current field values, which the
                    ' registry or the Go arguments supplied.
                    .CreateWSPrinter(eAssCtrls.ctPrinter, mDevName, mSchacht, mAnzahlDrucke, True, mDuplex, False, False, Nothing, "Wählen Sie einen Drucker", mSplitterDistance)

            End Select
        End With
    End Sub

    ''' <summary>
    ''' Stores the settings that AssSaveResults copied into the fields, then runs the search.
    ''' </summary>
    Private Sub Assi_AssReady() Handles Assi.AssReady
        RegSchreiben(clsRtm.HKeys.HKEY_CURRENT_USER, REGKEY, "Drucker", mDevName)
        RegSchreiben(clsRtm.HKeys.HKEY_CURRENT_USER, REGKEY, "Schacht", mSchacht)
        RegSchreiben(clsRtm.HKeys.HKEY_CURRENT_USER, REGKEY, "Duplex", mDuplex)
        RegSchreiben(clsRtm.HKeys.HKEY_CURRENT_USER, REGKEY, "SplitterDistance", mSplitterDistance)
        DoTheLoop()
    End Sub

    ''' <summary>
    ''' Copies the printer control's choices into the fields that printing and the registry write
    ''' use.
    ''' </summary>
    Private Sub Assi_AssSaveResults(ByVal Page As Integer) Handles Assi.AssSaveResults
        With Assi
            Select Case Page
                Case eAssCtrls.pgEinstellungen
                    With .Data(eAssCtrls.ctPrinter)
                        mDevName = .Druckername
                        mSchacht = .Schacht
                        mAnzahlDrucke = .AnzahlDrucke
                        mDuplex = .Duplex
                        mSplitterDistance = .SplitterDistance
                    End With
            End Select
        End With
    End Sub
#End Region

    ''' <summary>
    ''' mIndex must be assigned before ActionLoop so that the WithEvents handlers receive
    ''' ActionStart, Action and ActionEnd from this index. Index 0 of the info database's records is
    ''' used.
    ''' </summary>
    Private Sub DoTheLoop()
        mIndex = mInfoDB.Records.Index(0)
        With mIndex
            If mIndex IsNot Nothing Then .ActionLoop(Nothing, Nothing, True, Nothing, False)
        End With
    End Sub

    ''' <summary>
    ''' Builds the checkable result list with preview, print and select-all commands. In silent runs
    ''' the form is created but not shown, so PrintData can still read its rows and checks.
    ''' </summary>
    Private Sub ShowGrid()
        mListe = New frmList(Me, FORMATSTRING, mCaption, True, False, True)
        With mListe
            .RegistryName = "lst" & mCaption
            .CheckBoxes = True
            .HideButton(0)
            .AddCommand(myButtons.btnVorschau, StandardText(StringIDs.Preview), "Seitenansicht des Ausdrucks", False, True, Nothing, Nothing, 0, False)
            .AddCommand(myButtons.btnDrucken, StandardText(StringIDs.[Print]), "Liste ausdrucken", False, True, Nothing, Nothing, 0, False)

            .AddCommand(myButtons.btnAuswaehlen, "&+ Alle wählen", "Versieht jeden Datensatz mit einem Häkchen", False, True, Nothing, Nothing, 0, False)
            .AddCommand(myButtons.btnAbwaehlen, "&- Alle abwählen", "Entfernt das Häkchen aus jedem Datensatz", False, True, Nothing, Nothing, 0, False)
            If Not mSilent Then .Go(GoParams)
        End With
    End Sub

    ''' <summary>
    ''' Sets every grid row to checked, or to unchecked when Abwaehlen is True.
    ''' </summary>
    Private Sub ChangeStatus(ByVal Abwaehlen As Boolean)
        Dim i As Integer

        If mListe IsNot Nothing Then
            With mListe
                If .GridRows > 0 Then
                    For i = 0 To .GridRows - 1
                        .Checked(i) = Not Abwaehlen
                    Next
                End If
            End With
        End If

    End Sub

    ''' <summary>
    ''' Starts a page of the landscape list: title, page number and column captions. It leaves Zeile
    ''' at 15+1+5+1+5 = 27, the first data row.
    ''' </summary>
    Private Sub PrintHeader(ByRef Zeile As Double)
        If mDrucker Is Nothing Then Exit Sub
        Dim Text As String = "Buchungen im KB-II-%1 mit Dokumentenpauschalen aus älteren Akten"
        InsertMsg(Text, 1, Right(mSearchKB, 2))
        With mDrucker
            ' The top row reuses the SP1 value of 15.
            Zeile = SP1
            mSeite += 1
            .mm(Zeile, SP1, Text, 14, eWSDruckKonstantenVB6.wsNormal)
            .mm(Zeile, RR, "Seite " & mSeite, 10, eWSDruckKonstantenVB6.wsRechtsbuendig)
            Zeile += 1
            Zeile += 5
            .mm(Zeile, SP1, "DR-Nr.", 10, eWSDruckKonstantenVB6.wsNormal)
            .mm(Zeile, SP2, "KB-Nr.", 10, eWSDruckKonstantenVB6.wsNormal)
            .mm(Zeile, SP3, "Datum", 10, eWSDruckKonstantenVB6.wsNormal)
            .mm(Zeile, SP4, "Eingezahlt", 10, eWSDruckKonstantenVB6.wsNormal)
            .mm(Zeile, SP5, "Gebühren", 10, eWSDruckKonstantenVB6.wsNormal)
            .mm(Zeile, SP6, "Kleinbetr.", 10, eWSDruckKonstantenVB6.wsNormal)
            .mm(Zeile, SP7, "Doku-Pausch.", 10, eWSDruckKonstantenVB6.wsNormal)
            .mm(Zeile, SP8, "KV 711", 10, eWSDruckKonstantenVB6.wsNormal)
            .mm(Zeile, SP9, "KV 712", 10, eWSDruckKonstantenVB6.wsNormal)
            .mm(Zeile, SP10, "KV 716", 10, eWSDruckKonstantenVB6.wsNormal)
            .mm(Zeile, SP11, "KV 701-710,713", 10, eWSDruckKonstantenVB6.wsNormal)
            .mm(Zeile, RR, "Ausgezahlt", 10, eWSDruckKonstantenVB6.wsNormal Or eWSDruckKonstantenVB6.wsRechtsbuendig)
            Zeile += 1
            Zeile += 5
        End With
    End Sub

    ''' <summary>
    ''' Creates a new print job for the collected bookings and chooses the layout by mode. The job
    ''' is disposed again at the end, so each preview or print starts with a fresh printer and page
    ''' count.
    ''' </summary>
    Private Sub PrintData()

        If mCount < 0 Then Exit Sub
        Dim Daten As Boolean

        If mListe IsNot Nothing Then
            ' With a grid, at least one row must be checked. Without a grid (second mode), the
            ' collected bookings are printed as they are.
            Daten = mListe.CheckedCount > 0
        Else
            Daten = True
        End If
        If Daten Then
            mSeite = 0
            mDrucker = New Druck(mListe, mCaption, mAnzahlDrucke, mPreview, mDevName, mSchacht)
            With mDrucker
                ' The old-DR list needs the wide landscape layout. The previous-year list fits in
                ' portrait.
                .PageOrientation = If(mFunktion = eFunktion.fktAlteBuchung, Druck.ePageOrientation.Portrait, Druck.ePageOrientation.Landscape)
                If mFunktion = eFunktion.fktAlteBuchung Then
                    PrintVorjahresBuchungen()
                Else
                    PrintAlteBuchungen()
                End If
                .Print(mPreview, -1)
            End With
        Else
            WSMsgBox("Es muss mindestens ein Datensatz ausgewählt sein.", mCaption, WSMsgBoxButtons.OKOnly, Declarations.TDStandardIcon.Information, Nothing)
        End If
        If mDrucker IsNot Nothing Then mDrucker.Dispose()
        mDrucker = Nothing
    End Sub

    ''' <summary>
    ''' Prints the checked grid rows with a page break whenever Zeile reaches MAXZEILE. Starting at
    ''' 27 with a step of 4, each page holds 41 rows (27 to 187).
    ''' </summary>
    Private Sub PrintAlteBuchungen()
        ReDim mSummen(mListe.GridCols)
        Dim i As Integer
        Dim Zeile As Double
        Dim Buchung As KB2Buchung
        With mDrucker
            .JobName = "alte Buchungen"
            PrintHeader(Zeile)
            For i = 0 To mListe.GridRows - 1
                ' Unchecked rows are neither printed nor added to the totals.
                If Not mListe.Checked(i) Then Continue For
                If Zeile >= MAXZEILE Then
                    ' Zeile has already moved 4 past the last row, so Zeile - 4 places the total
                    ' line right under that row. Passing an expression means PrintSummen cannot
                    ' change the caller's Zeile through its ByRef parameter.
                    PrintSummen(Zeile - 4, True)
                    ' Draws the column separators from the header down to just below the totals.
                    PrintSLines(Zeile + 1)
                    CopyRightDruck(mDrucker, True, 200, Nothing, False, 13)
                    .AddPage()
                    PrintHeader(Zeile)
                End If
                Buchung = mBuchungen(i)
                .mm(Zeile, SP1, MachDRNr6st(Buchung.DRNr, True), 10, eWSDruckKonstantenVB6.wsLinksbuendig)
                ' Right-aligned values end 2 units left of the next column's start. For example,
                ' 46 = SP3 - 2, and 90 = SP5 - 2 for the Eingezahlt amount.
                .mm(Zeile, 46, Buchung.Nummer.ToString, 10, eWSDruckKonstantenVB6.wsRechtsbuendig)
                .mm(Zeile, SP3, DateTo8(Buchung.Datum), 10, eWSDruckKonstantenVB6.wsLinksbuendig)

                .mm(Zeile, 90, WSStr(Buchung.Eingezahlt, 2, False, False), 10, eWSDruckKonstantenVB6.wsRechtsbuendig)
                mSummen(4) += Buchung.Eingezahlt
                .mm(Zeile, 112, WSStr(Buchung.Gebuehren, 2, False, False), 10, eWSDruckKonstantenVB6.wsRechtsbuendig)
                mSummen(5) += Buchung.Gebuehren
                .mm(Zeile, 134, WSStr(Buchung.Kleinbetraege, 2, False, False), 10, eWSDruckKonstantenVB6.wsRechtsbuendig)
                mSummen(6) += Buchung.Kleinbetraege
                .mm(Zeile, 159, WSStr(Buchung.DokuPauschale, 2, False, False), 10, eWSDruckKonstantenVB6.wsRechtsbuendig)
                mSummen(7) += Buchung.DokuPauschale
                .mm(Zeile, 181, WSStr(Buchung.Wegegeld, 2, False, False), 10, eWSDruckKonstantenVB6.wsRechtsbuendig)
                mSummen(8) += Buchung.Wegegeld
                .mm(Zeile, 203, WSStr(Buchung.Reisekosten, 2, False, False), 10, eWSDruckKonstantenVB6.wsRechtsbuendig)
                mSummen(9) += Buchung.Reisekosten
                .mm(Zeile, 225, WSStr(Buchung.AuslagenPauschale, 2, False, False), 10, eWSDruckKonstantenVB6.wsRechtsbuendig)
                mSummen(10) += Buchung.AuslagenPauschale
                .mm(Zeile, 257, WSStr(Buchung.AuslagenSp10A, 2, False, False), 10, eWSDruckKonstantenVB6.wsRechtsbuendig)
                mSummen(11) += Buchung.AuslagenSp10A
                .mm(Zeile, RR, WSStr(Buchung.Auszuzahlen, 2, False, False), 10, eWSDruckKonstantenVB6.wsRechtsbuendig)
                mSummen(12) += Buchung.Auszuzahlen
                Zeile += 4
            Next
            ' The final totals use the label "Summe:" instead of "Übertrag:".
            PrintSummen(Zeile - 4, False)
            PrintSLines(Zeile + 1)
            CopyRightDruck(mDrucker, True, 200, Nothing, False, 13)
        End With
    End Sub

    ''' <summary>
    ''' Prints the heading of the previous-year list and leaves Zeile at 20+5+7+1+4 = 37 for the
    ''' first row.
    ''' </summary>
    Private Sub DruckeKopf(ByRef Zeile As Double, ByVal Seite As Integer)
        Dim Jahr As Integer
        If mDrucker Is Nothing Then Exit Sub
        With mDrucker
            Zeile = 20
            Jahr = IntVal(Right(mSearchKB, 2))
            ' The two year digits are widened to four digits and then reduced by one. For example,
            ' 24 gives 2024-1 = 2023 and 95 gives 1995-1 = 1994.
            .mm(Zeile, SP2, "Gebühren und Dokumentenpauschalen bis " & (If(Jahr > 80, Jahr + 1900, Jahr + 2000) - 1), 14, eWSDruckKonstantenVB6.wsNormal)
            .mm(Zeile, 195, "Seite " & Seite, 14, eWSDruckKonstantenVB6.wsNormal Or eWSDruckKonstantenVB6.wsRechtsbuendig)
            Zeile += 5
            .mm(Zeile, SP2, CVars("ABRQUARTAL").ToString & " Vierteljahr " & Right(mSearchKB, 4), 10, eWSDruckKonstantenVB6.wsLinksbuendig)
            Zeile += 7
            .mm(Zeile, SP2, "Lfd Nr.", 10, eWSDruckKonstantenVB6.wsLinksbuendig)
            .mm(Zeile, 50, "KB II-Nr.", 10)
            .mm(Zeile, SP4, "DR-Nr.", 10)
            .mm(Zeile, 90, "Gebühren", 10)
            .mm(Zeile, 125, "Dokumentenpauschalen", 10)
            Zeile += 1
            .LinieMM(Zeile, SP2, Zeile, 180, False, 10)
            Zeile += 4
        End With
    End Sub

    ''' <summary>
    ''' Prints every collected booking, from index 0 to mCount, with a running number, gebühren and
    ''' Doku-Pauschale, breaking the page at row 270. It then adds both sums, the refund text where
    ''' it applies, and a date and signature block.
    ''' </summary>
    Private Sub PrintVorjahresBuchungen()
        Dim Buchung As KB2Buchung
        Dim Zeile As Double
        Dim i As Integer
        Dim Betrag As Double
        Dim SGeb As Double
        Dim SDok As Double
        Dim Seite As Integer = 1

        With mDrucker
            .JobName = "Vorjahresbuchungen"
            DruckeKopf(Zeile, Seite)
            For i = 0 To mCount
                If Zeile >= 270 Then
                    CopyRightDruck(mDrucker, False, 264, Nothing, False, 13)
                    .AddPage()
                    Seite += 1
                    DruckeKopf(Zeile, Seite)
                End If
                Buchung = mBuchungen(i)
                mDrucker.mm(Zeile, SP2, CStr(i + 1), 10, eWSDruckKonstantenVB6.wsLinksbuendig)
                mDrucker.mm(Zeile, 50, Buchung.Nummer.ToString, 10)
                mDrucker.mm(Zeile, SP4, MachDRNr6st(Buchung.DRNr, True), 10)
                Betrag = Buchung.Gebuehren
                mDrucker.mm(Zeile, 120, WSStr(Betrag, 2, False, False), 10, eWSDruckKonstantenVB6.wsRechtsbuendig)
                SGeb += Betrag
                Betrag = Buchung.DokuPauschale
                mDrucker.mm(Zeile, 150, WSStr(Betrag, 2, False, False), 10, eWSDruckKonstantenVB6.wsRechtsbuendig)
                SDok += Betrag
                Buchung = Nothing
                ' Each booking is disposed once it is printed and mBuchungen is cleared
                ' afterwards, so a second call needs a new search loop to have any bookings.
                mBuchungen(i).Dispose()
                mBuchungen(i) = Nothing
                Zeile += 4
            Next
            mBuchungen = Nothing
            Zeile += 4
            ' The closing block reaches 45 units below Zeile. If it would pass row 270, it moves
            ' to a new page with its own heading.
            If Zeile + 45 > 270 Then
                CopyRightDruck(mDrucker, False, 264, Nothing, False, 13)
                .AddPage()
                Seite += 1
                DruckeKopf(Zeile, Seite)
            End If
            .mm(Zeile, SP2, "Summe Dokumentenpauschalen:", 10)
            .mm(Zeile, 150, WSStr(SDok, 2, False, False), 10, eWSDruckKonstantenVB6.wsRechtsbuendig)
            .mm(Zeile + 10, SP2, "Summen Gebühren:", 10)
            .mm(Zeile + 10, 120, WSStr(SGeb, 2, False, False), 10, eWSDruckKonstantenVB6.wsRechtsbuendig)
            ' Saxony gets only the two sums. All other states also get the percentage line and the
            ' refund sentence.
            If Not Allgemein.Schalter.Bundesland = eBundeslaender.SACHSEN Then
                .mm(Zeile + 16, SP2, "Davon _________ % =", 10)
                .mm(Zeile + 16, 120, "_______________ " & clsCommon.CurrName, 10, eWSDruckKonstantenVB6.wsRechtsbuendig)
                .mm(Zeile + SPBREITE, SP2, "Der Gebührenanteil und die Dokumentenpauschalen sind dem GV aus der Landeskasse zu", 10)
                .mm(Zeile + 26, SP2, "erstatten.", 10)
            End If
            ' The line at +40 is the signature line, with the date printed at +39 just above it
            ' and the user's title and name at +45 below it.
            .LinieMM(Zeile + 40, SP2, Zeile + 40, 120, False, 10)
            .mm(Zeile + 39, SP2, GVDatum & ",", 10)
            .mm(Zeile + 45, SP2, Anwender.Dienstbezeichnung & " " & Anwender.Name, 10)
            CopyRightDruck(mDrucker, False, 264, Nothing, False, 13)
        End With
    End Sub

    ''' <summary>
    ''' Prints a rule and then the totals of all rows printed so far, labelled as carried total or
    ''' as final sum. Zeile is advanced by 5 in the process.
    ''' </summary>
    Private Sub PrintSummen(ByRef Zeile As Double, ByVal IstUebertrag As Boolean)
        If mDrucker Is Nothing Then Exit Sub
        With mDrucker
            Zeile += 1
            .LinieMM(Zeile, SP1, Zeile, RR, False, 10)
            Zeile += 4
            If IstUebertrag Then
                .mm(Zeile, SP1, "Übertrag:", 10, eWSDruckKonstantenVB6.wsLinksbuendig)
            Else
                .mm(Zeile, SP1, "Summe:", 10, eWSDruckKonstantenVB6.wsLinksbuendig)
            End If
            .mm(Zeile, 90, WSStr(mSummen(4), 2, False, False), 10, eWSDruckKonstantenVB6.wsRechtsbuendig)
            .mm(Zeile, 112, WSStr(mSummen(5), 2, False, False), 10, eWSDruckKonstantenVB6.wsRechtsbuendig)
            .mm(Zeile, 134, WSStr(mSummen(6), 2, False, False), 10, eWSDruckKonstantenVB6.wsRechtsbuendig)
            .mm(Zeile, 159, WSStr(mSummen(7), 2, False, False), 10, eWSDruckKonstantenVB6.wsRechtsbuendig)
            .mm(Zeile, 181, WSStr(mSummen(8), 2, False, False), 10, eWSDruckKonstantenVB6.wsRechtsbuendig)
            .mm(Zeile, 203, WSStr(mSummen(9), 2, False, False), 10, eWSDruckKonstantenVB6.wsRechtsbuendig)
            .mm(Zeile, 225, WSStr(mSummen(10), 2, False, False), 10, eWSDruckKonstantenVB6.wsRechtsbuendig)
            .mm(Zeile, 257, WSStr(mSummen(11), 2, False, False), 10, eWSDruckKonstantenVB6.wsRechtsbuendig)
            .mm(Zeile, RR, WSStr(mSummen(12), 2, False, False), 10, eWSDruckKonstantenVB6.wsRechtsbuendig)
        End With

    End Sub

    ''' <summary>
    ''' Draws the vertical separators from row 16 down to BisZeile. Each one sits 1 unit left of a
    ''' column start, for example 29 = SP2 - 1 and 47 = SP3 - 1.
    ''' </summary>
    Private Sub PrintSLines(ByVal BisZeile As Double)
        If mDrucker Is Nothing Then Exit Sub
        With mDrucker
            .LinieMM(16, 29, BisZeile, 29, False, 10)
            .LinieMM(16, 47, BisZeile, 47, False, 10)
            .LinieMM(16, 69, BisZeile, 69, False, 10)
            .LinieMM(16, 91, BisZeile, 91, False, 10)
            .LinieMM(16, 113, BisZeile, 113, False, 10)
            .LinieMM(16, 135, BisZeile, 135, False, 10)
            .LinieMM(16, 160, BisZeile, 160, False, 10)
            .LinieMM(16, 182, BisZeile, 182, False, 10)
            .LinieMM(16, 204, BisZeile, 204, False, 10)
            .LinieMM(16, 226, BisZeile, 226, False, 10)
            .LinieMM(16, 258, BisZeile, 258, False, 10)
        End With
    End Sub

    ''' <summary>
    ''' When the wizard closes and no list exists (nothing found, or the second mode), the whole
    ''' object is disposed. Otherwise the list keeps it alive until the list closes.
    ''' </summary>
    Private Sub Assi_DisposeWS(ByVal sender As Object, ByRef Cancel As Boolean) Handles Assi.DisposeWS
        If mListe Is Nothing Then Dispose()
    End Sub

    Private Sub mListe_DisposeWS(ByVal sender As Object, ByRef Cancel As Boolean) Handles mListe.DisposeWS
        Dispose()
    End Sub


End Class
