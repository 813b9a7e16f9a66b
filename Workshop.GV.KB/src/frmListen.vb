' Reads a direct-debit list file into a checkable list view, lets the user choose which rows to
' book, and on booking can print a paginated list, write completion notes into the matching
' records and expose the 1-based positions of the checked rows through Result. Go must run after
' the constructor: it checks the file name, reads the file, builds the columns and fills the
' per-row payer and bank arrays that printing later indexes by row number. Every check change goes
' through AktualisiereListView, which renumbers the KB-II numbers and recomputes the sum and the
' count used by the printed footer. Printing always runs PrintListHeader first, because it sets
' mSpaltenPos, StartZeile and the horizontal line bounds that PrintListData, PrintVerticalLines
' and PrintListFooter read. Column widths, the last printer and the checkbox states are kept in
' the registry.
Imports GVData = Workshop.GVDaten.Allgemein
Imports Workshop.WSRtmNet

Public Class frmListen

    Private Enum myButtons
        btnVerbuchen
        btnAbbruch
        btnAuswahl
        btnVorschau
    End Enum

    Public Enum eListe
        lstLastschrift
        lstBoten
        lstScheck
    End Enum

    ''' <summary>
    ''' Registry subkey below the program ID that holds the column widths under "Spaltenbreiten" and
    ''' the last used printer under "Drucker".
    ''' </summary>
    Private ReadOnly REGKEY As String = clsCommon.PROG_ID & "\KBListen"
    ''' <summary>
    ''' Rows printed per page; PrintListData starts a new page when its per-page counter goes past
    ''' this value, and PrintListHeader uses it to work out the page total.
    ''' </summary>
    Private Const MAXBUCHUNGEN As Integer = 24
    ''' <summary>
    ''' Header template lines that begin with this marker are not printed; they carry the horizontal
    ''' line bounds and the column positions read by PrintListHeader.
    ''' </summary>
    Private Const TILDE As String = "~"

    Private mAusfuehrungsdatum As String
    Private mLastschriftTyp As String
    Private ReadOnly mFullFileName As String
    Private ReadOnly mTyp As eListe
    ''' <summary>
    ''' First KB-II number to assign; Go gives file row m the number mNaechsteKBNr + m - 1, so with
    ''' 100 the third row shows 102.
    ''' </summary>
    Private ReadOnly mNaechsteKBNr As Integer

    ''' <summary>
    ''' Number of checked rows, set by AktualisiereListView and printed as the count in the footer.
    ''' </summary>
    Private mAnzahlItems As Integer
    ''' <summary>
    ''' Column x-positions taken from the header template; PrintListHeader drops the last entry
    ''' after copying it into StartZeile.
    ''' </summary>
    Private mSpaltenPos() As Integer
    ''' <summary>
    ''' Page counter reset to 0 by PrintList and raised by one on each PrintListHeader call, so the
    ''' first page prints as 1.
    ''' </summary>
    Private mAktuelleSeite As Integer

    ''' <summary>
    ''' Offset added to StartZeile for the first data line, indexed by mTyp; Go sets entry 0
    ''' (lstLastschrift) to 26 and entry 1 (lstBoten) to 8, and entry 2 keeps its default 0.
    ''' </summary>
    Private ReadOnly mKorrektur(2) As Integer
    Private mListenNr As String

    ''' <summary>
    ''' Payer text for each file row, indexed from 1 in file order: field 3, an optional space plus
    ''' field 4, then vbCr and fields 5 and 6 joined by a comma. Index 0 is not filled.
    ''' </summary>
    Private mZPflichtiger() As String
    ''' <summary>
    ''' "IBAN: …" and "BIC: …" per file row, split by vbCr and indexed like mZPflichtiger.
    ''' </summary>
    Private mBankVerbindung() As String

    Private mSpalten() As String
    Private StartZeile As Double
    Private LinieWaagerechtLinks As Double
    Private LinieWaagerechtRechts As Double

    ''' <summary>
    ''' Sum of the checked amounts, recomputed by AktualisiereListView and printed by
    ''' PrintListFooter; Go fills its label from a local sum of every row read, not from this field.
    ''' </summary>
    Private mSumme As Double

    ''' <summary>
    ''' True after the selection button has unchecked all rows; it decides the button caption and
    ''' the next action.
    ''' </summary>
    Private mAbwaehlen As Boolean = False

    ''' <summary>
    ''' 1-based positions of the checked rows in list order, built by BuildArray; it stays Nothing
    ''' when no row is checked.
    ''' </summary>
    Private mResult() As Integer
    Private mKalenderHelper As clsKalenderHelper
    Private mAkte As GVDaten.DRAkte
    Private mDrucker As Druck

    Public ReadOnly Property Result() As Integer()
        Get
            Return mResult
        End Get
    End Property

    ''' <summary>
    ''' Stores the file path, the first KB-II number and the list type, renames the booking button
    ''' and adds the select-toggle and preview buttons.
    ''' </summary>
    Public Sub New(FullFileName As String, NaechsteKBNr As Integer, Liste As eListe)

        InitializeComponent()

        mFullFileName = FullFileName
        mTyp = Liste
        mNaechsteKBNr = NaechsteKBNr

        ChangeButton(CInt(myButtons.btnVerbuchen), "&Verbuchen", "Verbuchen der gewählten Datensätze")
        AddCommand(CInt(myButtons.btnAuswahl), "All&e abwählen", "Aus- oder Abwählen der Datensätze", False, True, Nothing, Nothing, 0, False)
        AddCommand(CInt(myButtons.btnVorschau), clsRtm.StandardText(Declarations.StringIDs.Preview), "Vorschau", False, True, Nothing, Nothing, 0, False)

        mKalenderHelper = New clsKalenderHelper

    End Sub

    ''' <summary>
    ''' Returns OK only when the file exists, is not empty, its name passes the check and the stream
    ''' opens; every other case returns No. The base Go runs in both cases before the result is
    ''' returned.
    ''' </summary>
    Public Overrides Function Go(GoParams As GoParams) As DialogResult

        Dim m As Integer

        Dim mStream As IO.StreamReader = Nothing
        Dim mOK As Boolean

        Dim mWert As String
        Dim mSumme As Double

        Dim mItem As ListViewItem

        Dim mZeile() As String = Nothing
        Dim Pos As Integer

        If clsRtm.Exist(mFullFileName) AndAlso FileLen(mFullFileName) > 0 Then

            ' nochmal feststellen, ob diese Datei überhaupt dazu geeignet ist (LA und Anzahl der Lastschriften stehen hier
            ' zwar noch gar nicht, aber der Rest wurde ja bereits geprüft ...!
            Pos = InStr(1, UCase(clsRtm.FileName(mFullFileName, False)), "LA")
            ' The name must contain "LA" followed by six characters that IsNumeric accepts; a name
            ' holding "LA123456" passes, while "LA12AB56" or a name without "LA" is rejected with
            ' a warning.
            If Pos > 0 Then
                mOK = IsNumeric(Mid(clsRtm.FileName(mFullFileName, False), Pos + 2, 6))
            Else
                mOK = False
            End If

            If Not mOK Then
                clsRtm.WSMsgBox("Achtung: Sie möchten eine unzulässige Datei verbuchen." & vbCr & vbCr &
                                "Dateiname: """ & mFullFileName & """" &
                                vbCr & vbCr & "bitte wählen Sie eine andere aus.", "Listen verbuchen",
                                Declarations.WSMsgBoxButtons.OKOnly, Declarations.TDStandardIcon.Warning, Nothing)
            End If

            If mOK Then
                ' nein, hier bin ich sicher!
                mStream = clsRtm.OpenRead(mFullFileName)
                If Not mStream Is Nothing Then

                    ' Saved widths are applied to the columns in order; if more widths are stored
                    ' than the four columns, the loop stops at the last column.
                    ReadColwidth()
                    mSumme = 0

                    Dim mCount As Integer = 0
                    With lstView

                        .Columns.Add("DR-Nr.")
                        .Columns.Add("Zahlungspflichtiger")
                        .Columns.Add("KB-II-Nr.")
                        .Columns.Add("Betrag")

                        If clsRtm.IsBound(mSpalten) Then
                            mCount = mSpalten.Count - 1
                            If mCount > .Columns.Count - 1 Then mCount = .Columns.Count - 1
                            For m = 0 To mCount
                                .Columns(m).Width = clsRtm.IntVal(mSpalten(m))
                            Next
                        End If
                        ' The last column holds the amount, so it is right-aligned.
                        .Columns(.Columns.Count - 1).TextAlign = HorizontalAlignment.Right

                    End With

                    ' Each pass reads one block: a count line, then either a date or a list number
                    ' followed by a date, then that many data rows.
                    While Not clsRtm.WS_Eof(mStream)

                        ' The type code is the four characters that end four characters before the
                        ' end of the path. For a path ending in "FRST.txt" it is "FRST"; codes
                        ' that are not listed stay as the raw uppercase text.
                        mLastschriftTyp = UCase(Mid(mFullFileName, Len(mFullFileName) - 7, 4))
                        Select Case mLastschriftTyp
                            Case "FRST"
                                mLastschriftTyp = "Erstlastschrift"
                            Case "RCUR"
                                mLastschriftTyp = "Folgelastschrift"
                            Case "OOFF"
                                mLastschriftTyp = "Einmalige Lastschrift"
                            Case "FNAL"
                                mLastschriftTyp = "Letztmalige Lastschrift"
                        End Select

                        'Anzahl der Lastschriften
                        mCount = clsRtm.IntVal(clsRtm.WS_LineInput(mStream))

                        ' If the second line is a date it is the due date and there is no list
                        ' number; otherwise it is the list number, and the due date comes from the
                        ' next line through DateTo8.
                        mWert = clsRtm.WS_LineInput(mStream)
                        If IsDate(mWert) Then
                            mAusfuehrungsdatum = mWert
                        Else
                            mListenNr = mWert
                            mAusfuehrungsdatum = clsCommon.DateTo8(clsRtm.WS_LineInput(mStream))
                        End If

                        ' Sized count + 1 so the rows can use indices 1 to count; the ReDim drops
                        ' the entries of any earlier block.
                        ReDim mZPflichtiger(mCount)
                        ReDim mBankVerbindung(mCount)

                        For m = 1 To mCount
                            ' At end of file the remaining rows are not read, and their array
                            ' slots stay Nothing.
                            If Not clsRtm.WS_Eof(mStream) Then

                                mZeile = Split(clsRtm.WS_LineInput(mStream), "|")
                                ' At least ten fields (0 to 9) are required because field 9 is the
                                ' BIC. Field 0 is the DR number and field 1 the amount; shorter
                                ' rows show an error and add no list item.
                                If UBound(mZeile) > 8 Then

                                    mZPflichtiger(m) = mZeile(3)
                                    If Len(mZeile(4)) > 0 Then
                                        mZPflichtiger(m) &= " " & mZeile(4)
                                    End If
                                    mZPflichtiger(m) &= vbCr & mZeile(5) & ", " & mZeile(6)
                                    mBankVerbindung(m) = "IBAN: " & mZeile(8) & vbCr & "BIC: " & mZeile(9)

                                    With lstView

                                        mItem = .Items.Add(GVData.MachDRNr6st(mZeile(0), True))
                                        With mItem
                                            ' Every row starts checked, and its amount goes into
                                            ' the local total shown below the list.
                                            .Checked = True
                                            mSumme += clsRtm.WSVal(mZeile(1))
                                            .SubItems.Add(mZeile(3))
                                            ' The KB-II number here follows the file row position;
                                            ' AktualisiereListView later renumbers only the
                                            ' checked rows, one after another.
                                            .SubItems.Add(CStr(mNaechsteKBNr + m - 1))
                                            .SubItems.Add(mZeile(1))
                                        End With

                                    End With

                                Else
                                    clsRtm.WSMsgBox("Die Datei kann nicht einwandfrei eingelesen werden!" & vbCr & vbCr &
                                                    "Möglicherweise versuchen Sie mit einer älteren Version des Programms," & vbCr &
                                                    "eine Datei, erstellt mit einer neueren Version, einzulesen." & vbCr & vbCr &
                                                    "Bitte installieren Sie immer die verfügbaren Updates!", "Fehler beim Einlesen",
                                                    Declarations.WSMsgBoxButtons.OKOnly, Declarations.TDStandardIcon.[Error], Nothing)
                                End If
                            End If

                        Next m
                        mCount += 1

                    End While
                    clsRtm.WS_Close(mStream)

                    With lstView
                        ' Selects the first row so the list has a current item when it opens.
                        If .Items.Count > 0 Then .Items(0).Selected = True
                    End With

                    lblGesamtsumme.Text = "Gesamtsumme: " & clsRtm.WSStr(mSumme, 2, False, False) & " " & clsCommon.CurrName

                    ' Sets the first-line offsets that PrintListData adds to StartZeile for
                    ' Lastschrift and Boten lists.
                    mKorrektur(0) = 26 : mKorrektur(1) = 8

                Else
                    mOK = False

                End If
            End If

        Else
            mOK = False
        End If

        Call MyBase.Go(GoParams)

        If mOK Then
            ' The tooltip is set only on success, after the base Go has run.
            ToolTipText(chkListeDrucken) = "wenn angehakt, wird beim Verbuchen eine Liste gedruckt"
            Return DialogResult.OK
        Else
            Return DialogResult.No
        End If

    End Function

    ''' <summary>
    ''' Reads the pipe-separated widths written by frmListen_DisposeWS; an empty value leaves
    ''' mSpalten unset, so Go keeps the default widths.
    ''' </summary>
    Private Sub ReadColwidth()
        Dim mHelp As String = clsRtm.RegLesen(clsRtm.HKeys.HKEY_LOCAL_MACHINE, REGKEY, "Spaltenbreiten")
        If mHelp.Length > 0 Then mSpalten = Split(mHelp, "|")
    End Sub

    ''' <summary>
    ''' Positions the controls from the panel width and the top of frOptionen; the due-date and
    ''' total labels share one row, half the width each. Example with ABSTAND 8 and mWidth 600:
    ''' lblFaelligkeit is 600\2 - 8 = 292 wide, and lblGesamtsumme starts at 608\2 + 8 = 312.
    ''' </summary>
    Private Sub Adjust()

        Dim mWidth As Integer

        Dim mXY As Point

        mXY = New Point

        mXY = New Point(clsCommon.ABSTAND, clsCommon.ABSTAND)
        mWidth = panContent.ClientRectangle.Width - clsCommon.ABSTAND

        lblInfo.Location = mXY
        lblInfo.Width = mWidth

        mXY.Y = frOptionen.Top - lblFaelligkeit.Height - clsCommon.ABSTAND
        lblFaelligkeit.Location = mXY
        lblFaelligkeit.Width = Int(mWidth \ 2 - clsCommon.ABSTAND)

        mXY.X = Int((mWidth + clsCommon.ABSTAND) \ 2 + clsCommon.ABSTAND)
        lblGesamtsumme.Location = mXY
        lblGesamtsumme.Width = Int(mWidth \ 2 - clsCommon.ABSTAND)

        mXY.Y = chkListeDrucken.Top
        ' Right-aligns txtAuszug, leaving room for the calendar helper's button; txtDatum goes
        ' directly below it.
        mXY.X = mWidth - txtAuszug.Width - mKalenderHelper.ButtonWidth - clsCommon.ABSTAND
        txtAuszug.Location = mXY

        mXY.Y += txtAuszug.Height + clsCommon.ABSTAND
        txtDatum.Location = mXY

        With lstView
            .Left = clsCommon.ABSTAND
            .Width = mWidth
            ' The list fills the height between the info label and the options frame, minus the
            ' due-date label and four gaps.
            .Height = frOptionen.Top - lblInfo.Top - lblInfo.Height - lblFaelligkeit.Height - (4 * clsCommon.ABSTAND)
        End With

    End Sub

    ''' <summary>
    ''' Sets the minimum size, lays out the controls, restores the three checkboxes from the "KB2"
    ''' registry key (any value other than 0 means checked) and attaches the calendar helper to
    ''' txtDatum.
    ''' </summary>
    Private Sub frmListen_Load(sender As Object, e As EventArgs) Handles MyBase.Load

        FRMERSTELLTVON = "Erik Beispiel"
        FRMDATE = "23.12.2019"
        FRMRELEASE = "1.1"

        MinimumSize = New Size(660, 400)

        Adjust()

        chkListeDrucken.Checked = clsRtm.IntVal(clsRtm.RegLesen(clsRtm.HKeys.HKEY_LOCAL_MACHINE, clsCommon.PROG_ID & "\KB2", "LastschriftDrucken")) <> 0
        chkErledigung.Checked = clsRtm.IntVal(clsRtm.RegLesen(clsRtm.HKeys.HKEY_LOCAL_MACHINE, clsCommon.PROG_ID & "\KB2", "Erledigung")) <> 0
        chkStapel.Checked = clsRtm.IntVal(clsRtm.RegLesen(clsRtm.HKeys.HKEY_LOCAL_MACHINE, clsCommon.PROG_ID & "\KB2", "Stapel")) <> 0

        mKalenderHelper.Add(Me, txtDatum, Nothing)

    End Sub

    ''' <summary>
    ''' Saves the current column widths joined by "|", for example "80|200|90|100", in the format
    ''' ReadColwidth splits, then disposes the calendar helper.
    ''' </summary>
    Private Sub frmListen_DisposeWS() Handles MyBase.DisposeWS

        Dim m As Integer

        Dim mHelp As String = String.Empty

        With lstView
            For m = 0 To .Columns.Count - 1
                mHelp &= .Columns(m).Width.ToString & "|"
            Next m
        End With
        If Len(mHelp) > 0 Then
            If mHelp.EndsWith("|") Then mHelp = Strings.Left(mHelp, Len(mHelp) - 1)
            clsRtm.RegSchreiben(clsRtm.HKeys.HKEY_LOCAL_MACHINE, REGKEY, "Spaltenbreiten", mHelp)
        End If

        mKalenderHelper?.Dispose()
        mKalenderHelper = Nothing

    End Sub

    Private Sub chkErledigung_Click(sender As Object, e As EventArgs) Handles chkErledigung.Click
        ' Stapel is only read inside MachErledigung, which runs only when Erledigung is checked,
        ' so clearing Erledigung also clears Stapel.
        If Not chkErledigung.Checked Then chkStapel.Checked = False
    End Sub

    ''' <summary>
    ''' The Static Running flag ignores clicks that arrive while a command is still running, for
    ''' example during printing or a message box; every path out of the handler resets it.
    ''' </summary>
    Private Sub frmListen_CommandClick(sender As Object, e As WSCommandClickEventArgs) Handles Me.CommandClick

        Static Running As Boolean

        If Not Running Then

            Running = True

            Dim mOK As Boolean = True
            Select Case e.ID

                Case CInt(myButtons.btnVerbuchen)
                    ' Compares Julian day numbers; booking before the due date needs a Yes (the
                    ' default button is No) and is written to the log book, while No returns focus
                    ' to the list without booking.
                    If clsCommon.JulianDay(mAusfuehrungsdatum) > clsCommon.JulianDay(GVData.GVDatum) Then
                        If clsRtm.WSMsgBox("Achtung!" & vbCr &
                                           "Die Lastschrift ist erst am " & mAusfuehrungsdatum & " fällig." &
                                           vbCr & vbCr & "Möchten Sie sie trotzdem jetzt schon verbuchen?", "Verbuchen vor der Fälligkeit",
                                           Declarations.WSMsgBoxButtons.YesNo, Declarations.TDStandardIcon.Information,
                                           MessageBoxDefaultButton.Button2, Nothing) = TaskDialogResult.Yes Then
                            WSStart.SchreibeLogBuch("Lastschriftliste mit Fälligkeit " & mAusfuehrungsdatum & " heute schon verbucht", Nothing, 0)
                        Else
                            Running = False
                            clsRtm.WSSetFocus(lstView)
                            Exit Sub
                        End If
                    End If

                    ' A failed print (no printer found) stops the booking: no completion notes are
                    ' written, Result is not built and the form stays open.
                    If chkListeDrucken.Checked Then mOK = PrintList()
                    If mOK AndAlso chkErledigung.Checked Then Call MachErledigung()

                    If mOK Then
                        ' BuildArray runs before Hide so that Result is ready when the caller
                        ' continues.
                        BuildArray()
                        Hide()
                    End If

                Case CInt(myButtons.btnAuswahl)
                    If Not mAbwaehlen Then
                        mAbwaehlen = True
                        ChangeButton(CInt(myButtons.btnAuswahl), "All&e auswählen")
                    Else
                        mAbwaehlen = False
                        ChangeButton(CInt(myButtons.btnAuswahl), "All&e abwählen")
                    End If
                    ' SelectItems(True) checks every row; after the first click mAbwaehlen is True
                    ' and every row is unchecked.
                    SelectItems(Not mAbwaehlen)

                Case CInt(myButtons.btnVorschau)
                    ' Preview switches the print checkbox on, so its saved state below is checked,
                    ' and prints without looking at the result.
                    If Not chkListeDrucken.Checked Then chkListeDrucken.Checked = True
                    PrintList()

                Case CInt(myButtons.btnAbbruch)
                    Hide()

            End Select

            ' OK depends only on which button was clicked; the checkbox states are saved after
            ' every command.
            OK = e.ID = CInt(myButtons.btnVerbuchen)
            clsRtm.RegSchreiben(clsRtm.HKeys.HKEY_LOCAL_MACHINE, clsCommon.PROG_ID & "\KB2", "LastschriftDrucken", chkListeDrucken.Checked)
            clsRtm.RegSchreiben(clsRtm.HKeys.HKEY_LOCAL_MACHINE, clsCommon.PROG_ID & "\KB2", "Erledigung", chkErledigung.Checked)
            clsRtm.RegSchreiben(clsRtm.HKeys.HKEY_LOCAL_MACHINE, clsCommon.PROG_ID & "\KB2", "Stapel", chkStapel.Checked)

            Running = False

        End If

    End Sub

    ''' <summary>
    ''' Grows mResult by one slot per checked row and logs each unchecked row. Example: rows 0 and 2
    ''' checked gives Result {1, 3}, and the log reports 2 bookings.
    ''' </summary>
    Private Sub BuildArray()

        Dim m As Integer = 0
        Dim mItem As ListViewItem = Nothing

        mResult = Nothing

        For Each mItem In lstView.Items
            If mItem.Checked Then
                ReDim Preserve mResult(m)
                mResult(m) = mItem.Index + 1
                m += 1
            Else
                WSStart.SchreibeLogBuch("Lastschrift für DR-Nr. " & mItem.Text & " nicht ins KBII verbucht", Nothing, 0)
            End If
        Next

        WSStart.SchreibeLogBuch(m & " Lastschriften ins KBII verbucht", Nothing, 0)

    End Sub

    ''' <summary>
    ''' Each Checked change raises ItemChecked, which already refreshes the totals; the final call
    ''' refreshes once more, even when no state changed.
    ''' </summary>
    Private Sub SelectItems(Alle As Boolean)

        Dim m As Integer

        For m = 0 To lstView.Items.Count - 1
            lstView.Items(m).Checked = Alle
        Next

        AktualisiereListView()

    End Sub

    ''' <summary>
    ''' For each checked row, loads the record by its DR number and writes "Erledigt, KB-II-Nr."
    ''' plus the row's number into the first empty note slot. DR2 records have four slots and others
    ''' two; records that fail to load or report an error are skipped.
    ''' </summary>
    Private Sub MachErledigung()

        Dim mHelp As String
        Dim m As Integer

        Dim mOK As Boolean
        Dim mStapel As Boolean

        Dim mItem As ListViewItem = Nothing

        Dim mMeldung As String = "Erledigungsvermerke werden geschrieben, einen Moment Geduld bitte..."
        clsRtm.Nachricht(mMeldung)
        WSStart.ChangeMouse(True)

        mStapel = chkStapel.Checked

        With lstView
            For Each mItem In .Items
                If mItem.Checked Then
                    mOK = False

                    mHelp = "Erledigt, KB-II-Nr." & mItem.SubItems(2).Text
                    mAkte = GVData.Register.Akte(GVDaten.Enums.eSperren.DR2, mItem.Text, False, GVDaten.Enums.AktenFehler.keinFehler, False)
                    If Not mAkte Is Nothing Then
                        With mAkte
                            If .Fehler = GVDaten.Enums.AktenFehler.keinFehler Then
                                ' Slots 1 to 4 are searched in DR2 records and slots 1 to 2 in the
                                ' others.
                                Dim mCount As Integer = If(mAkte.Register = GVDaten.Enums.eSperren.DR2, 4, 2)
                                For m = 1 To mCount
                                    If Len(.Vermerk(m)) = 0 Then
                                        .Vermerk(m) = mHelp
                                        mOK = True
                                        Exit For
                                    End If
                                Next m

                                ' If all four DR2 slots are full, the note is put in front of slot
                                ' 4 and cut to 32 characters. "Erledigt, KB-II-Nr.105" is 22
                                ' characters, so with the space only the first 9 characters of the
                                ' old text remain.
                                If Not mOK And mAkte.Register = GVDaten.Enums.eSperren.DR2 Then
                                    'da geht immer noch mehr, es stehen immer noch 12 Byte Restplatz da
                                    mHelp = mHelp & " " & .Vermerk(4)

                                    'aber nur, wenn es geht!
                                    If Len(mHelp) > 32 Then mHelp = Strings.Left(mHelp, 32)
                                    .Vermerk(4) = mHelp
                                    mOK = True
                                End If
                            End If

                            ' Only records that got a note are marked changed and written; DR2
                            ' records also get today's GV date as completion date, and Stapel is
                            ' set to 99 when chosen.
                            If mOK Then
                                mAkte.Changed = True
                                If mAkte.Register = GVDaten.Enums.eSperren.DR2 Then
                                    .ErledigungsDatum = clsCommon.DateTo6(GVData.GVDatum)
                                End If
                                If mStapel Then .Stapel = 99

                                .Schreiben(False)
                            End If
                        End With
                    End If
                End If
            Next
        End With

        WSStart.ChangeMouse(False)

        clsRtm.ClearMsg()

    End Sub

    ''' <summary>
    ''' Chooses the header template by list type. For Lastschrift it stores the statement number,
    ''' "vom" plus its date and the list number in CVars, which PrintListHeader passes to
    ''' ReplaceVar. It returns False without printing when neither the options nor the default
    ''' printer give a name.
    ''' </summary>
    Private Function PrintList() As Boolean

        Dim mDruckername As String
        Dim mSchacht, mDuplex As Integer

        Dim mOK As Boolean

        Dim mTitle As String = String.Empty

        mAktuelleSeite = 0

        Select Case mTyp
            Case eListe.lstLastschrift : mTitle = "KopfLa"
                Dim mAuszug As String = txtAuszug.Text
                Dim mAuszugDatum As String
                If Len(txtDatum.Text) > 0 Then
                    mAuszugDatum = "vom " & clsCommon.DateTo8(txtDatum.Text)
                Else
                    mAuszugDatum = Nothing
                End If
                Dim mVars As New Collection From {
                    {mAuszug, "AUSZUGNR"},
                    {mAuszugDatum, "AUSZUGDATUM"},
                    {mListenNr, "LISTENR"}
                }
                GVData.CVars = mVars

            Case eListe.lstBoten : mTitle = "KopfBo"
            Case eListe.lstScheck : mTitle = "KopfSc"
        End Select

        mDruckername = GVData.Options.Zahlungsverkehr.Drucker(False)
        mSchacht = GVData.Options.Zahlungsverkehr.Schacht(False)
        mDuplex = GVData.Options.Zahlungsverkehr.Duplex(False)
        If Len(mDruckername) = 0 Then
            mDruckername = clsRtm.GetDefaultPrinter(mSchacht)
            mOK = Len(mDruckername) > 0
        Else
            mOK = True
        End If

        If mOK Then
            mDrucker = New Druck(Me, "Liste drucken", 1, WSStart.IstIde, mDruckername, mSchacht)
            With mDrucker
                ' The print is also copied to a PDF in the "Dok\Kassenbücher" folder below the
                ' application data directory.
                .Duplex = clsPrintFunctions.ConvertToDuplex(CType(mDuplex, Druck.eDruckAttribute))
                .Copytype = Druck.eCopyTypes.CopyToPDF
                .DocPath = clsRtm.MakePath(New String() {WSStart.App_DataDir, "Dok", "Kassenbücher"})

                WSStart.ChangeMouse(True)
                Call PrintListHeader(mDrucker, mTitle)
                Call PrintListData(mDrucker, mTitle)
                .Print(WSStart.IstIde, -1)

                clsRtm.RegSchreiben(clsRtm.HKeys.HKEY_LOCAL_MACHINE, REGKEY, "Drucker", mDruckername)

            End With

        End If

        ' The printer object is disposed only when not running in the IDE, and the field is always
        ' cleared.
        If Not WSStart.IstIde AndAlso mDrucker IsNot Nothing Then DirectCast(mDrucker, WSDispose).Dispose()
        mDrucker = Nothing

        WSStart.ChangeMouse(False)

        Return mOK

    End Function

    Private Sub PrintListData(Drucker As Druck, TabDatei As String)

        Dim m As Integer
        Dim mSpaltennummer As Integer

        Dim mItem As ListViewItem = Nothing

        Dim mSeitenZaehler As Integer
        Dim mZeile As Double
        Dim Pos As Integer
        Dim Zeilen As Integer

        Dim PP As Integer = 7

        mSpaltennummer = 0
        m = 0
        Zeilen = 0
        mSeitenZaehler = 1
        ' Zeilen counts list rows from 1 across all pages and indexes the payer and bank arrays; m
        ' counts rows on the current page only.
        mZeile = StartZeile + mKorrektur(mTyp)

        If Not Drucker Is Nothing Then
            With Drucker
                For Each mItem In lstView.Items
                    m += 1
                    Zeilen += 1
                    ' Page break: the vertical lines end at the last separator, then the header
                    ' runs again and rebuilds mSpaltenPos and StartZeile for the new page.
                    If m > MAXBUCHUNGEN Then
                        m = 1

                        Call PrintVerticalLines(mZeile - 4)

                        Drucker.AddPage()
                        mZeile = StartZeile + mKorrektur(mTyp)
                        mSeitenZaehler += 1
                        Call PrintListHeader(Drucker, TabDatei)
                    End If

                    Select Case mTyp
                        Case eListe.lstLastschrift    'Lastschriften
                            ' Unchecked rows are still printed, but carry "NICHT" and "VERBUCHT"
                            ' on two lines next to the last column position.
                            If Not mItem.Checked Then       'Wenn der Datensatz vom Verbuchen ausgeschlossen ist
                                .mm(mZeile, mSpaltenPos(5) + 1, "NICHT", PP)
                                .mm(mZeile + 4, mSpaltenPos(5) + 1, "VERBUCHT", PP)
                            End If

                            mZeile += 4
                            mSpaltennummer += 1
                            ' The date column shows the booking date GVDatum, not the due date of
                            ' the list.
                            .mm(mZeile, mSpaltenPos(0) + 1, clsCommon.DateTo8(GVData.GVDatum), PP, Druck.eWSDruckKonstantenVB6.wsNormal)   ' Datum der Verbuchung

                            .mm(mZeile, mSpaltenPos(2) - 2, mItem.SubItems(3).Text, PP, Druck.eWSDruckKonstantenVB6.wsRechtsbuendig)

                            ' Ersetzung auf die Schnelle, sonst hagelt es Fehler
                            ' nett wäre natürlich, die Länge des Textes anzupassen, damit er reinpasst
                            On Error Resume Next
                            ' The payer and bank texts are split at their vbCr into two lines,
                            ' each limited to the gap between the column positions minus 4; rows
                            ' past the end of an array are skipped, and On Error Resume Next
                            ' carries on over any failing call up to On Error GoTo 0.
                            If clsRtm.IsBound(mZPflichtiger) Then
                                If Not UBound(mZPflichtiger) < Zeilen Then
                                    Pos = InStr(1, mZPflichtiger(Zeilen), vbCr)
                                    If Pos > 0 Then
                                        .mmExt(mZeile - 4, mSpaltenPos(2) + 2, Strings.Left(mZPflichtiger(Zeilen), Pos - 1), PP, mSpaltenPos(3) - mSpaltenPos(2) - 4)
                                        .mmExt(mZeile, mSpaltenPos(2) + 2, Mid(mZPflichtiger(Zeilen), Pos + 1), PP, mSpaltenPos(3) - mSpaltenPos(2) - 4)
                                    End If
                                End If
                            End If

                            If clsRtm.IsBound(mBankVerbindung) Then
                                If Not UBound(mBankVerbindung) < Zeilen Then
                                    Pos = InStr(1, mBankVerbindung(Zeilen), vbCr)
                                    If Pos > 0 Then
                                        .mmExt(mZeile - 4, mSpaltenPos(3) + 2, Strings.Left(mBankVerbindung(Zeilen), Pos - 1), PP, mSpaltenPos(4) - mSpaltenPos(3) - 4)
                                        .mmExt(mZeile, mSpaltenPos(3) + 2, Mid(mBankVerbindung(Zeilen), Pos + 1), PP, mSpaltenPos(4) - mSpaltenPos(3) - 4)
                                    End If
                                End If
                            End If

                            On Error GoTo 0

                            .mm(mZeile, mSpaltenPos(4) + 4, mItem.Text, PP) ' DR-Nr.

                            .mm(mZeile, mSpaltenPos(5) + 10, mItem.SubItems(2).Text, PP, Druck.eWSDruckKonstantenVB6.wsRechtsbuendig)

                            mZeile += 1
                            .LinieMM(mZeile, LinieWaagerechtLinks, mZeile, LinieWaagerechtRechts, 10)
                            mZeile += 4
                    End Select

                Next

                ' Steps back from y + 9 to the last separator at y + 5, so the vertical lines and
                ' the footer start there.
                mZeile -= 4
                Call PrintVerticalLines(mZeile)

                Call PrintListFooter(mZeile)
            End With
        End If

    End Sub

    ''' <summary>
    ''' Draws one vertical line at every column position from StartZeile down to the given y.
    ''' </summary>
    Private Sub PrintVerticalLines(Zeile As Double)

        If Not mDrucker Is Nothing Then
            Dim m As Integer

            With mDrucker
                For m = 0 To UBound(mSpaltenPos)
                    .LinieMM(StartZeile, mSpaltenPos(m), Zeile, mSpaltenPos(m), False, 10)
                Next
            End With
        End If

    End Sub

    Private Sub PrintListFooter(ByRef Zeile As Double)

        If Not mDrucker Is Nothing Then
            Dim m As Integer

            With mDrucker
                Select Case mTyp
                    Case eListe.lstLastschrift    'Lastschriften
                        For m = 0 To 3
                            .LinieMM(Zeile, mSpaltenPos(m), Zeile + 5, mSpaltenPos(m), 10)
                        Next

                        Zeile += 4
                        .mm(Zeile, mSpaltenPos(1) - 1, "Summe:", 7, Druck.eWSDruckKonstantenVB6.wsRechtsbuendig Or Druck.eWSDruckKonstantenVB6.wsFett)
                        .mm(Zeile, mSpaltenPos(2) - 2, clsRtm.WSStr(mSumme, 2, True, False), 7, Druck.eWSDruckKonstantenVB6.wsRechtsbuendig Or Druck.eWSDruckKonstantenVB6.wsFett)

                        .mm(Zeile, mSpaltenPos(2) + 1, "Anzahl der Lastschriften:", 7, Druck.eWSDruckKonstantenVB6.wsFett)
                        .mm(Zeile, mSpaltenPos(3) - 2, CStr(mAnzahlItems), 7, Druck.eWSDruckKonstantenVB6.wsRechtsbuendig Or Druck.eWSDruckKonstantenVB6.wsFett)

                        Zeile += 1
                        .LinieMM(Zeile, mSpaltenPos(0), Zeile + 1, mSpaltenPos(3), True, 10)

                        Zeile += 5

                        .mm(Zeile, LinieWaagerechtLinks, clsCommon.Copyright, 7, Druck.eWSDruckKonstantenVB6.wsNormal)

                    Case Else   'eListe.lstBoten, eListe.lstScheck

                End Select

            End With

        End If

    End Sub

    ''' <summary>
    ''' Template lines before the first TILDE line get their variables replaced and are printed
    ''' through FormDruck. That first TILDE line, such as "~20,190", sets the left and right line
    ''' bounds to 20 and 190 and is not stored. Every later line becomes a column position through
    ''' IntVal, and the last one becomes StartZeile and is removed, so
    ''' "~20,190","20","45","190","60" gives positions 20, 45, 190 and StartZeile 60.
    ''' </summary>
    Private Sub PrintListHeader(drucker As Druck, dateiname As String)

        Dim mHilfe As String
        Dim m As Integer
        Dim Pos As Integer

        mSpaltenPos = Nothing
        Dim mCt As Integer = -1

        Dim mNurNachLinien As Boolean = False
        LinieWaagerechtLinks = 0
        LinieWaagerechtRechts = 0

        Dim mTab() As String = GVDaten.DBs.DBs.ProgrammDaten.TabArray(dateiname)
        ' A template with a single line (UBound 0) is skipped completely, so mSpaltenPos stays
        ' Nothing.
        If UBound(mTab) > 0 Then
            For m = 0 To UBound(mTab)
                mHilfe = mTab(m)
                If Not Strings.Left(mHilfe, 1) = TILDE And Not mNurNachLinien Then
                    GVDaten.DruckForm.ReplaceVar(mHilfe, Nothing, GVData.CVars, 0, False, Nothing, Nothing, Nothing)
                    GVDaten.DruckForm.FormDruck(drucker, mHilfe, Nothing, 0, 0, mSpaltenPos, Nothing, 0, 0, False, Nothing, Nothing, False)
                Else
                    If Not mNurNachLinien Then
                        Pos = InStr(1, mHilfe, ",")
                        If Pos > 0 Then
                            LinieWaagerechtLinks = Val(Mid(mHilfe, 2, Pos - 1))
                            LinieWaagerechtRechts = Val(Mid(mHilfe, Pos + 1))
                        End If
                        mNurNachLinien = True
                    End If
                    If mCt >= 0 Then
                        ReDim Preserve mSpaltenPos(mCt)
                        mSpaltenPos(mCt) = clsRtm.IntVal(mHilfe)
                    End If
                    mCt += 1
                End If
            Next
        End If

        Dim AnzahlSeiten As Integer
        ' The page count is the ceiling of all list rows / MAXBUCHUNGEN. Example: 50 rows give 50 \
        ' 24 = 2 with remainder 2, so 3 pages. Zero rows still give 1 page.
        If lstView.Items.Count > MAXBUCHUNGEN Then
            AnzahlSeiten = lstView.Items.Count \ MAXBUCHUNGEN
            If lstView.Items.Count Mod MAXBUCHUNGEN <> 0 Then AnzahlSeiten += 1
        Else
            AnzahlSeiten = 1
        End If

        mAktuelleSeite += 1

        ' Prints for example "1 von 3" right-aligned at the right line bound, 35 units from the
        ' top.
        drucker?.mm(35, LinieWaagerechtRechts, mAktuelleSeite & " von " & AnzahlSeiten, 10, Druck.eWSDruckKonstantenVB6.wsRechtsbuendig)

        If clsRtm.IsBound(mSpaltenPos) Then
            'Die untere Druckgrenze steht in der letzten Stelle der Spalten-Positionen
            StartZeile = mSpaltenPos(UBound(mSpaltenPos))
            'und deswegen wird dieser Wert hier aus den Spalten-Positionen entfernt
            ReDim Preserve mSpaltenPos(UBound(mSpaltenPos) - 1)
        End If

    End Sub

    ''' <summary>
    ''' The Static guard stops the refresh from running inside itself. Checked rows are renumbered
    ''' one after another from mNaechsteKBNr, so with 100 and rows 1 and 3 checked they show 100 and
    ''' 101; unchecked rows get a blank.
    ''' </summary>
    Private Sub AktualisiereListView()

        Static Runing As Boolean

        Dim mCount As Integer
        Dim mItem As ListViewItem = Nothing

        If Not Runing Then

            Runing = True

            mCount = 0
            mSumme = 0

            With lstView
                For Each mItem In .Items
                    If mItem.Checked Then
                        'für die richtigen Zahlen bei geänderter Reihenfolge der Einträge wegen der Korrektheit aller Zahlen
                        mItem.SubItems(2).Text = CStr(mNaechsteKBNr + mCount).ToString
                        mSumme += clsRtm.WSVal(mItem.SubItems(3).Text)
                        mCount += 1
                    Else
                        mItem.SubItems(2).Text = " "
                    End If
                Next
            End With

            ' Unlike Go, this label shows only the sum of the checked rows and no currency name.
            lblGesamtsumme.Text = "Gesamtsumme: " & clsRtm.WSStr(mSumme, 2, True, False)
            lblFaelligkeit.Text = mLastschriftTyp & ", fällig am " & mAusfuehrungsdatum
            lblInfo.Text = mCount & " von " & lstView.Items.Count.ToString & " Datensätzen zum Verbuchen ausgewählt"
            mAnzahlItems = mCount

            ' With no row checked, booking, printing and the statement number are disabled.
            If mAnzahlItems = 0 Then
                ButtonEnabled(CInt(myButtons.btnVerbuchen)) = False
                chkListeDrucken.Enabled = False
                txtAuszug.Enabled = False
            Else
                ButtonEnabled(CInt(myButtons.btnVerbuchen)) = True
                chkListeDrucken.Enabled = True
                txtAuszug.Enabled = True
            End If

            Runing = False

        End If

    End Sub

    Private Sub lstView_ItemChecked(sender As Object, e As ItemCheckedEventArgs) Handles lstView.ItemChecked
        AktualisiereListView()
    End Sub

    ''' <summary>
    ''' Double-clicking the options frame prints the list directly, without booking.
    ''' </summary>
    Private Sub frOptionen_DoubleClick(sender As Object, e As EventArgs) Handles frOptionen.DoubleClick
        PrintList()
    End Sub

    ''' <summary>
    ''' Passes the resize to the calendar helper so its button follows the date field.
    ''' </summary>
    Private Sub frmListen_Resize(sender As Object, e As EventArgs) Handles Me.Resize
        mKalenderHelper?.Resize()
    End Sub
End Class
