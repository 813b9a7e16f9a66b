' Evaluates a KB-II info database by walking its records through an index event loop. In year mode
' a wizard picks a KB2*.DBD file and a printer. ActionStart, Action and ActionEnd then total ten
' amount columns per year or DR group into mJahre, mWerte and mSummen, and PrintList prints them
' as a landscape table. In column mode a wizard takes a date range, and the same handlers count
' each distinct amount of field 8. That list is sorted through this class's iSortHelper members
' and shown in a message box. Go runs first and sets mTyp and mSearchKB, which the later handlers
' read.
Option Explicit On

Imports Workshop.GVDaten
Imports Workshop.WSRtmNet

''' <summary>
''' Serves as its own iSortHelper so clsQuicksort can reorder the entries of mWerte in place.
''' </summary>
Public Class clsKB2InfoStatistik : Inherits WSClass : Implements iSortHelper


    Private Const FRMCAPTION As String = "Statistik der KB-II-Info-Datenbank"
    Private Const FRMCAPTION2 As String = "Spaltenauswertung der KB-II-Info-Datenbank"

    ''' <summary>
    ''' Rows per printed page; PrintList starts a new page each time the row index reaches a
    ''' multiple of this value.
    ''' </summary>
    Private Const MAXZEILE As Integer = 40

    ''' <summary>
    ''' Column grid for the printed table: SP1 to SP10 lie SPBREITE apart starting at 15, and RR is
    ''' the right edge used for the horizontal rules and the last column rule.
    ''' </summary>
    Private Const SPBREITE As Double = 25
    Private Const SP1 As Double = 15
    Private Const SP2 As Double = 40
    Private Const SP3 As Double = 65
    Private Const SP4 As Double = 90
    Private Const SP5 As Double = 115
    Private Const SP6 As Double = 140
    Private Const SP7 As Double = 165
    Private Const SP8 As Double = 190
    Private Const SP9 As Double = 215
    Private Const SP10 As Double = 240
    Private Const RR As Double = 282

    ''' <summary>
    ''' Registry subkey under HKEY_CURRENT_USER where printer, tray, copy count and splitter
    ''' position persist between runs of the year evaluation.
    ''' </summary>
    Private ReadOnly REGKEY As String = clsCommon.PROG_ID & "\KB2InfoStatistik"

    ''' <summary>
    ''' Progress dialog that lives only between ActionStart and ActionEnd; Action updates its text
    ''' only when it is not Nothing.
    ''' </summary>
    Private WithEvents mInfo As clsProgress

    Private mTyp As tpStatistik
    Private mDevName As String, mSchacht As Integer, mPreview As Boolean, mAnzahlDrucke As Integer
    ''' <summary>
    ''' File names found by InitAssi; shown in the database list and matched against mSearchKB by
    ''' their first five characters.
    ''' </summary>
    Private mKBDBs() As String
    Private mSearchKB As String
    ''' <summary>
    ''' One-based position of mSearchKB in mKBDBs, as the list box result expects it, or 0 when no
    ''' name matched.
    ''' </summary>
    Private mSearchIndex As Integer

    ''' <summary>
    ''' Control and command IDs; values repeat because each ID is only read within its own wizard:
    ''' list and printer for the year wizard, the two dates for the column wizard.
    ''' </summary>
    Private Enum eAssCtrls As Integer
        pgEinstellungen = 1
        ctKBList = 1
        ctDrucker = 2
        btnPreview = 99
        ctAbDatum = 1
        ctBisDatum = 2
    End Enum

    ''' <summary>
    ''' Accepts and discards any value; the search term is taken from the Go arguments instead.
    ''' </summary>
    Public WriteOnly Property Suchbegriff As Object Implements iSortHelper.Suchbegriff
        Set(value As Object)

        End Set
    End Property

    Private Enum tpStatistik As Integer
        statJahre = 1
        statSpalten = 2
    End Enum

    ''' <summary>
    ''' Releases both wizards and the buffers; runs when this object is disposed, which the wizards'
    ''' own DisposeWS handlers trigger.
    ''' </summary>
    Private Sub clsKB2InfoStatistik_DisposeWS() Handles Me.DisposeWS
        mIndex = Nothing
        StatistikAssi?.Dispose()
        StatistikAssi = Nothing
        SpaltenAssi?.Dispose()
        SpaltenAssi = Nothing
        mDrucker = Nothing
        mJahre = Nothing
        mJahre = Nothing
        mWerte = Nothing
        mWerte = Nothing
        mSummen = Nothing
        mSummen = Nothing
    End Sub

    Private WithEvents mIndex As clsWSIndex
    Private WithEvents StatistikAssi As frmWSAssistent
    Private WithEvents SpaltenAssi As frmWSAssistent

    ''' <summary>
    ''' Orders entries by the amount in row 0 of mWerte; the difference of the two amounts is
    ''' converted with CInt and returned as the comparison result, so its sign decides the order.
    ''' Pivot, PivotNeu and Zusatz are not read.
    ''' </summary>
    Public Function Compare(ByVal Vergleich As Integer, ByVal Pivot As Integer, ByVal PivotNeu As eCompareMethod, ByRef Zusatz As Object) As eCompareResults Implements iSortHelper.Compare
        Compare = CType(CInt(mWerte(0, Vergleich) - mWerte(0, Pivot)), eCompareResults)
    End Function

    ''' <summary>
    ''' Swaps both rows together so each amount keeps its own occurrence count while Quicksort
    ''' reorders the entries.
    ''' </summary>
    Public Sub Swap(ByVal v1 As Integer, ByVal v2 As Integer, ByRef Zusatz As Object) Implements iSortHelper.Swap
        clsRtm.Swap(mWerte(0, v1), mWerte(0, v2))
        clsRtm.Swap(mWerte(1, v1), mWerte(1, v2))
    End Sub

    Private mSplitterDistance As Integer
    ''' <summary>
    ''' Reads Typ (JAHRE or SPALTEN, in any case) and KBNAME from the arguments; a missing or
    ''' unknown Typ leaves year mode, and mSearchKB defaults to KB2 plus the last two characters of
    ''' Allgemein.GVDatum. Then it either focuses an already open wizard with the matching caption
    ''' or builds a new one. Always returns OK, because the evaluation itself happens later in the
    ''' wizard events.
    ''' </summary>
    Public Overrides Function Go(ByVal GoParams As GoParams) As DialogResult
        Dim frmTemp As Form = Nothing
        MyBase.Go(GoParams)

        'damit ein Suchbegriff vorgegeben ist:
        mSearchKB = "KB2" & Right(Allgemein.GVDatum, 2)
        mTyp = tpStatistik.statJahre
        If Not GoParams.Args Is Nothing Then
            With GoParams.Args
                If .ContainsKey("Typ") Then
                    Select Case UCase(.Item("Typ").ToString())
                        Case "JAHRE"
                            mTyp = tpStatistik.statJahre
                        Case "SPALTEN"
                            mTyp = tpStatistik.statSpalten
                    End Select
                End If
                ' An empty KBNAME keeps the default name built above.
                If .ContainsKey("KBNAME") Then
                    Dim s As String = .Item("KBName").ToString
                    If Len(s) > 0 Then mSearchKB = s
                End If
            End With
        End If
        ' The caption identifies the wizard, so each mode has at most one wizard open at a time.
        If GibForm(frmTemp, "frmWSAssistent", If(mTyp = tpStatistik.statJahre, FRMCAPTION, FRMCAPTION2)) Then
            WSSetFocus(frmTemp)
            frmTemp = Nothing
        ElseIf Not InitAssi() Then
            WSMsgBox("Es konnten keine KB-II-Infodatenbanken in """ & MakePath(WSStart.App_DataDir) & """ gefunden werden.", FRMCAPTION, , TDStandardIcon.Information)
        End If
        Return DialogResult.OK
    End Function

    ''' <summary>
    ''' Creates and starts the wizard for the current mode. The column wizard needs no file list and
    ''' works on mSearchKB as set by Go. The year wizard first collects the database files, locates
    ''' mSearchKB among them and restores the printer settings from the registry.
    ''' </summary>
    Private Function InitAssi() As Boolean
        Select Case mTyp
            Case tpStatistik.statSpalten
                SpaltenAssi = New frmWSAssistent
                With SpaltenAssi
                    .MinimumSize = New Size(450, 290)
                    .Owner = Me
                    .RegistryName = "assSpaltenauswertung der KB-II-Info-Datenbank"
                    .AutoTitleWidth = True
                    .AnzahlSchritte = 1
                    .FormCaption = FRMCAPTION2
                    .AddCommand(eAssCtrls.btnPreview, StandardText(StringIDs.Preview), "Zeigt eine Vorschau an", True, True)
                    .Go(GoParams)
                End With
                Return True
            Case tpStatistik.statJahre

                Dim n As Integer
                ' Returns False before any wizard exists when the data folder holds no matching
                ' file.
                n = GetAllFolders(MakePath(WSStart.App_DataDir), "KB2*.DBD", mKBDBs, False)
                InitAssi = n > 0
                If Not InitAssi Then Exit Function
                Dim i As Integer
                ' Compares only the first five characters of each file name, so a five-character
                ' name such as the default matches a file like KB2xx.DBD; without a match
                ' mSearchIndex keeps its previous value.
                For i = 0 To UBound(mKBDBs)
                    If Left(mKBDBs(i), 5) = mSearchKB Then
                        mSearchIndex = i + 1
                        Exit For
                    End If
                Next i
                mDevName = RegLesen(HKeys.HKEY_CURRENT_USER, REGKEY, "Drucker")
                mSchacht = IntVal(RegLesen(HKeys.HKEY_CURRENT_USER, REGKEY, "Schacht"))
                mAnzahlDrucke = IntVal(RegLesen(HKeys.HKEY_CURRENT_USER, REGKEY, "AnzahlDrucke"))
                mSplitterDistance = IntVal(RegLesen(HKeys.HKEY_CURRENT_USER, REGKEY, "SplitterDistance"))
                ' An empty stored printer falls back to the system default, which also supplies
                ' the tray; a stored copy count below 1 becomes 1.
                If Len(mDevName) = 0 Then mDevName = GetDefaultPrinter(mSchacht)
                If mAnzahlDrucke < 1 Then mAnzahlDrucke = 1
                StatistikAssi = New frmWSAssistent
                With StatistikAssi
                    .AddCommand(eAssCtrls.btnPreview, StandardText(StringIDs.Preview), "Zeigt eine Vorschau an", True, True)
                    .MinimumSize = New Size(580, 440)
                    .Owner = Me
                    .RegistryName = "assStatistik der KB-II-Info-Datenbank"
                    .AutoTitleWidth = True
                    .AnzahlSchritte = 1
                    .FormCaption = FRMCAPTION
                    .Go(GoParams)
                End With
        End Select
    End Function


    ''' <summary>
    ''' Result buffers filled during the record loop. Year mode: mJahre holds group labels and
    ''' mWerte(0..9, n) the ten totals of group n in slots 0..mCount, with mSummen(0..9) the column
    ''' sums. Column mode: mWerte(0, n) is an amount and mWerte(1, n) its net count in slots
    ''' 1..mCount, while slot 0 stays unused.
    ''' </summary>
    Private mJahre() As String
    Private mWerte(,) As Double
    Private mSummen() As Double
    Private mCount As Integer

    ''' <summary>
    ''' Inclusive date range as Julian day numbers, and the record field index evaluated in column
    ''' mode.
    ''' </summary>
    Private mVonDatum As Integer, mBisDatum As Integer
    Private mAuswertSpalte As Integer

    Private Function FindYear(ByVal DRNr As String, ByRef Jahrgang As String) As Integer
        Dim i As Integer
        Dim Index As Integer
        Dim s As String

        Index = -1
        If IsNumeric(DRNr) Then
            s = Right(DRNr, 2)
            If Val(s) > 80 Then Jahrgang = "19" & s Else Jahrgang = "20" & s
        Else
            Select Case UCase(Left(DRNr, 1))
                Case "I", "S"
                    Jahrgang = "DR-I " & Right(DRNr, 2)
                Case Else
                    Jahrgang = DRNr
            End Select
        End If
        ' An empty slot also counts as a hit; this is how slot 0, left empty by ActionStart,
        ' receives the first label, and the caller writes the label into it.
        If mCount > -1 Then
            For i = 0 To UBound(mJahre)
                If mJahre(i) = Jahrgang OrElse Len(mJahre(i)) = 0 Then
                    Index = i
                    Exit For
                End If
            Next i
        End If
        ' New label: both arrays grow by one slot with ReDim Preserve, which keeps the existing
        ' totals because only the last dimension of mWerte changes.
        If Index = -1 Then
            mCount += 1
            ReDim Preserve mJahre(mCount)
            ReDim Preserve mWerte(mWerte.GetUpperBound(0), mCount)
            Index = mCount
        End If
        Return Index
    End Function

    ''' <summary>
    ''' Called once per record by ActionLoop; adds the record to the buffers of the current mode.
    ''' </summary>
    Private Sub mIndex_Action(ByVal Record As clsWSRecord, ByRef Zusatz As Object) Handles mIndex.Action
        Dim s As String = String.Empty
        Dim i As Integer
        Dim Menge As Double
        Dim Equal As Boolean

        If Not Record Is Nothing Then
            If Not mInfo Is Nothing Then mInfo.InfoText = "Ich bearbeite Satznummer " & Record.Satznummer
            With New KB2Buchung(Record)
                Select Case mTyp
                    Case tpStatistik.statJahre
                        i = FindYear(.DRNr, s)
                        If i > -1 Then
                            ' Written on every record because FindYear may have returned a still
                            ' empty slot.
                            mJahre(i) = s
                            mWerte(0, i) += .Eingezahlt
                            mWerte(1, i) += .Gebuehren
                            mWerte(2, i) += .Kleinbetraege
                            mWerte(3, i) += .DokuPauschale
                            mWerte(4, i) += .Wegegeld
                            mWerte(5, i) += .Reisekosten
                            mWerte(6, i) += .AuslagenPauschale
                            mWerte(7, i) += .AuslagenSp10A
                            ' Slot 8 is summed like the others, but PrintList prints only slots 0
                            ' to 7 and 9.
                            mWerte(8, i) += .AuslagenSp10B
                            mWerte(9, i) += .Auszuzahlen
                        End If
                    Case tpStatistik.statSpalten
                        ' Records outside the inclusive Julian day range and zero amounts are
                        ' ignored.
                        i = JulianDay(.Datum)
                        If i < mVonDatum OrElse i > mBisDatum Then Exit Sub
                        Menge = WSVal(Record.Fields(mAuswertSpalte))
                        If Menge = 0.0 Then Exit Sub
                        ' Amounts are grouped by absolute value and counted by sign, so a negative
                        ' booking cancels one positive one: 12.50, 12.50 and -12.50 give one entry
                        ' 12.50 with count 1. The search starts at 1 because slot 0 is unused in
                        ' this mode.
                        For i = 1 To mCount
                            If mWerte(0, i) = Math.Abs(Menge) Then
                                mWerte(1, i) += Math.Sign(Menge)
                                Equal = True
                                Exit For
                            End If
                        Next
                        ' An amount not yet seen is appended as a new slot, starting with a count
                        ' of +1 or -1.
                        If Not Equal Then
                            mCount += 1
                            ReDim Preserve mWerte(1, mCount)
                            mWerte(0, mCount) = Math.Abs(Menge)
                            mWerte(1, mCount) = Math.Sign(Menge)
                        End If
                End Select
            End With

        End If
    End Sub

    ''' <summary>
    ''' Closes the progress dialog and reports the result. The test lets year mode report a single
    ''' group, where mCount stays 0 but slot 0 has a label; column mode needs at least one entry in
    ''' slot 1.
    ''' </summary>
    Private Sub mIndex_ActionEnd(ByRef Zusatz As Object) Handles mIndex.ActionEnd
        Dim s As String = String.Empty
        Dim i As Integer, j As Integer, Summe As Double

        mInfo?.Dispose() : mInfo = Nothing
        If mCount > 0 OrElse (mTyp = tpStatistik.statJahre AndAlso IsBound(mJahre) AndAlso Len(mJahre(0)) > 0) Then
            Select Case mTyp
                Case tpStatistik.statJahre
                    ' die Summen berechnen...
                    For i = 0 To 9
                        ' Each of the ten rows is summed over every group slot 0..mCount.
                        For j = 0 To mCount
                            mSummen(i) += mWerte(i, j)
                        Next
                    Next
                    PrintList()
                Case tpStatistik.statSpalten
                    ' Sorts slots 1..mCount by amount through this class's Compare and Swap.
                    Using QS As New clsQuicksort
                        QS.Quicksort(1, mCount, Me, Nothing)
                    End Using
                    For i = 1 To mCount
                        ' Each line shows net count, amount and their product; j accumulates the
                        ' total number of bookings, so the average is the grand total divided by
                        ' that count.
                        s &= mWerte(1, i) & " mal " & WSStr(mWerte(0, i), 2, False, False) & " - Summe: " & WSStr(mWerte(1, i) * mWerte(0, i), 2, False, False) & vbCr
                        Summe += mWerte(1, i) * mWerte(0, i)
                        j += CInt(mWerte(1, i))
                    Next
                    ' Example: entries 10.00 three times and 12.50 once give a total of 42.50 over
                    ' 4 bookings and an average of 10.625, shown with two decimals.
                    s &= "Die Gesamtsumme der Wegegelder vom " & DateTo8(Kalenderday(mVonDatum)) & " bis zum " & DateTo8(Kalenderday(mBisDatum)) & " beträgt bei " & j & " Vorgängen " & WSStr(Summe, 2, True, False) & CurrName & ", also durchschnittlich " & WSStr(Summe / j, 2, False, False) & CurrName & "."
                    MsgBoxPrint(s, , , "Statistik der Wegegelder im " & mSearchKB)
            End Select
        Else
            WSMsgBox("Keine Werte zur Auswertung in der Datenbank gefunden", "Statistik", , TDStandardIcon.Information)
        End If
    End Sub

    ''' <summary>
    ''' Runs before the first record: opens the progress dialog and resets mCount and the buffers,
    ''' so each loop starts from empty totals.
    ''' </summary>
    Private Sub mIndex_ActionStart(ByRef Zusatz As Object) Handles mIndex.ActionStart
        mInfo = New clsProgress
        With mInfo
            .Go(GoParams, clsProgress.ProgressDialogTyp.ProgressBar, If(mTyp = tpStatistik.statJahre, FRMCAPTION, FRMCAPTION2), "Ich bearbeite...")
        End With
        mCount = 0
        Select Case mTyp
            Case tpStatistik.statJahre
                ' One empty slot to start with; FindYear fills slot 0 before it adds any more.
                ReDim mJahre(0)
                ReDim mWerte(9, 0)
                ReDim mSummen(9)
            Case tpStatistik.statSpalten
                ' Slot 0 of mWerte is only a placeholder here; entries begin at 1.
                ReDim mSummen(0)
                ReDim mWerte(1, 0)
        End Select
    End Sub

    ''' <summary>
    ''' Restores step count, caption and title width when the column wizard initializes.
    ''' </summary>
    Private Sub SpaltenAssi_AssInitialize() Handles SpaltenAssi.AssInitialize

        With SpaltenAssi
            .AnzahlSchritte = 1
            .AutoTitleWidth = True
            .FormCaption = FRMCAPTION2
        End With
    End Sub

    ''' <summary>
    ''' Releases the column wizard when it closes.
    ''' </summary>
    Private Sub SpaltenAssi_AssTerminate() Handles SpaltenAssi.AssTerminate
        SpaltenAssi.Dispose()
        SpaltenAssi = Nothing
    End Sub

    ''' <summary>
    ''' Rejects a from-date shorter than 8 characters and a to-date earlier than the from-date;
    ''' equal dates pass. Cancel is derived from ErrObjNr, so it relies on ErrObjNr arriving as 0.
    ''' </summary>
    Private Sub SpaltenAssi_AssValidate(ByVal Page As Integer, ByRef Cancel As Boolean, ByRef Msg As String, ByRef ErrObjNr As Integer) Handles SpaltenAssi.AssValidate
        With SpaltenAssi
            Select Case Page
                Case 1
                    If Len(.Result(eAssCtrls.ctAbDatum)) < 8 Then
                        ErrObjNr = eAssCtrls.ctAbDatum
                        Msg = "Sie müssen ein gültiges ""von""-Datum eingeben"
                    ElseIf clsCommon.JulianDay(.Result(eAssCtrls.ctBisDatum)) < clsCommon.JulianDay(.Result(eAssCtrls.ctAbDatum)) Then
                        ErrObjNr = eAssCtrls.ctBisDatum
                        Msg = "Das ""bis""-Datum muss nach dem ""von""-Datum liegen"
                    End If
            End Select
            Cancel = ErrObjNr > 0
        End With
    End Sub

    ''' <summary>
    ''' Builds the single page with two date fields; the to-date is preset from DA8 via DateTo6.
    ''' </summary>
    Private Sub SpaltenAssi_AssLoadPage(ByVal Page As Integer, ByRef Titel As String, ByRef Hilfe As String) Handles SpaltenAssi.AssLoadPage
        With SpaltenAssi
            Select Case Page
                Case 1
                    Titel = "Auswertung der Wegegelder KV 711 im " & mSearchKB
                    .Elemente = 2
                    With .Data(eAssCtrls.ctAbDatum)
                        .Hilfe = "Für den angegebenen Zeitraum werden die Häufigkeit und die Summen der verschiedenen Wegegelder ermittelt"
                        .TypeOfControl = assControlType.eEditField
                        .Typ = eEditfieldTypen.typDATUM
                        .MaxLength = 8
                        .Caption = "&ab Datum"
                    End With
                    With .Data(eAssCtrls.ctBisDatum)
                        .TypeOfControl = assControlType.eEditField
                        .Typ = eEditfieldTypen.typDATUM
                        .MaxLength = 8
                        .Caption = "&bis Datum"
                        .Result = DateTo6(DA8)
                    End With
            End Select
        End With
    End Sub

    ''' <summary>
    ''' After the last page the records of mSearchKB are evaluated; this wizard offers no database
    ''' choice, so the name comes from Go.
    ''' </summary>
    Private Sub SpaltenAssi_AssReady() Handles SpaltenAssi.AssReady
        DoTheLoop()
    End Sub

    ''' <summary>
    ''' Stores both dates as Julian day numbers so the record loop compares plain integers; field 8
    ''' is the evaluated column.
    ''' </summary>
    Private Sub SpaltenAssi_AssSaveResults(ByVal Page As Integer) Handles SpaltenAssi.AssSaveResults
        With SpaltenAssi
            Select Case Page
                Case 1
                    mVonDatum = clsCommon.JulianDay(.Result(eAssCtrls.ctAbDatum))
                    mBisDatum = clsCommon.JulianDay(.Result(eAssCtrls.ctBisDatum))
                    mAuswertSpalte = 8
            End Select
        End With
    End Sub

    ''' <summary>
    ''' Releases the year wizard when it closes.
    ''' </summary>
    Private Sub StatistikAssi_AssTerminate() Handles StatistikAssi.AssTerminate
        StatistikAssi.Dispose()
        StatistikAssi = Nothing
    End Sub

    ''' <summary>
    ''' Requires a chosen database, a printer name and at least one copy; each failure names the
    ''' control to focus and stops at the first problem.
    ''' </summary>
    Private Sub StatistikAssi_AssValidate(ByVal Page As Integer, ByRef Cancel As Boolean, ByRef Msg As String, ByRef ErrObjNr As Integer) Handles StatistikAssi.AssValidate
        With StatistikAssi
            Select Case Page
                Case 1
                    If Len(.Result2(eAssCtrls.ctKBList)) = 0 Then
                        Msg = "Sie müssen eine Datenbank auswählen"
                        ErrObjNr = eAssCtrls.ctKBList
                        Cancel = True
                        Exit Sub
                    End If
                    With .Data(eAssCtrls.ctDrucker)
                        If Len(.Druckername) = 0 Then
                            Msg = "Sie müssen einen Drucker auswählen"
                            ErrObjNr = eAssCtrls.ctDrucker
                            Cancel = True
                            Exit Sub
                        ElseIf .AnzahlDrucke < 1 Then
                            Msg = "Sie müssen die Anzahl der Drucke angeben"
                            ErrObjNr = eAssCtrls.ctDrucker
                            Cancel = True
                        End If
                    End With
            End Select
        End With
    End Sub

    ''' <summary>
    ''' Fills the database list with mKBDBs, preselects mSearchIndex and places the printer
    ''' selection with the restored device, tray, copies and splitter position.
    ''' </summary>
    Private Sub StatistikAssi_AssLoadPage(ByVal Page As Integer, ByRef Titel As String, ByRef Hilfe As String) Handles StatistikAssi.AssLoadPage
        With StatistikAssi
            Select Case Page
                Case 1
                    Titel = "Treffen Sie Ihre Einstellungen"
                    .Elemente = 2
                    With .Data(1)
                        .Hilfe = "Verfüg&bare Datenbanken"
                        .TypeOfControl = assControlType.eListBox
                        .Data = mKBDBs
                        .Result = CStr(mSearchIndex)
                    End With
                    .CreateWSPrinter(eAssCtrls.ctDrucker, mDevName, mSchacht, mAnzahlDrucke, True, mPreview, False, False, , "Wählen Sie einen Drucker aus", mSplitterDistance)
            End Select
        End With
    End Sub

    ''' <summary>
    ''' Stores the chosen printer settings before the evaluation runs, so the next wizard preselects
    ''' them.
    ''' </summary>
    Private Sub StatistikAssi_AssReady() Handles StatistikAssi.AssReady
        RegSchreiben(HKeys.HKEY_CURRENT_USER, REGKEY, "Drucker", mDevName)
        RegSchreiben(HKeys.HKEY_CURRENT_USER, REGKEY, "Schacht", CStr(mSchacht))
        RegSchreiben(HKeys.HKEY_CURRENT_USER, REGKEY, "AnzahlDrucke", CStr(mAnzahlDrucke))
        RegSchreiben(HKeys.HKEY_CURRENT_USER, REGKEY, "Splitterdistance", mSplitterDistance)
        DoTheLoop()
    End Sub

    ''' <summary>
    ''' Copies the wizard results into fields that DoTheLoop and PrintList read; the selected list
    ''' text becomes the database name that DoTheLoop opens.
    ''' </summary>
    Private Sub StatistikAssi_AssSaveResults(ByVal Page As Integer) Handles StatistikAssi.AssSaveResults
        With StatistikAssi
            Select Case Page
                Case 1
                    mSearchIndex = IntVal(.ResultValue(eAssCtrls.ctKBList))
                    mSearchKB = .Result2(eAssCtrls.ctKBList)
                    With .Data(eAssCtrls.ctDrucker)
                        mDevName = .Druckername
                        mSchacht = .Schacht
                        mAnzahlDrucke = .AnzahlDrucke
                        mSplitterDistance = .SplitterDistance
                    End With
            End Select
        End With
    End Sub

    ''' <summary>
    ''' Opens the database file named by mSearchKB in the data folder and lets its first index run
    ''' the loop, which raises ActionStart, then Action for each record, then ActionEnd. The index
    ''' is disposed afterwards and the field cleared, so each call starts with a fresh index.
    ''' </summary>
    Private Sub DoTheLoop()
        mIndex = OpenWSDB(MakePath(WSStart.App_DataDir, mSearchKB)).Records.Index(0)
        If Not mIndex Is Nothing Then
            mIndex.ActionLoop(Nothing, Nothing, False, Nothing)
            mIndex.Dispose()
        End If
        mIndex = Nothing
    End Sub
    ''' <summary>
    ''' Print job that exists only while PrintList runs and is disposed at its end.
    ''' </summary>
    Private mDrucker As Druck

    ''' <summary>
    ''' Page counter printed in the header; reset by PrintList and raised by PrintHeader.
    ''' </summary>
    Private mSeite As Integer
    ''' <summary>
    ''' Prints title, page number, rules and column headings, and returns in Zeile the position of
    ''' the first data row: starting at 18, the title rule sits at 19, the headings at 24, their
    ''' rule at 25 and the first row at 29.
    ''' </summary>
    Private Sub PrintHeader(ByRef Zeile As Double)
        If mDrucker Is Nothing Then Exit Sub
        With mDrucker
            Zeile = 18
            mSeite += 1
            .mm(Zeile, SP1, "Statistik der KB-II-Info-Datenbank " & mSearchKB & ", ausgedruckt am " & DateTo8(DA8), 14, CType(1, Druck.eWSDruckKonstantenVB6))
            .mm(Zeile, RR, "Seite " & mSeite, 8, Druck.eWSDruckKonstantenVB6.wsRechtsbuendig)
            Zeile += 1
            .LinieMM(Zeile, SP1, Zeile, RR, False, System.Drawing.Drawing2D.DashStyle.Solid, 10)
            Zeile += 5
            .mm(Zeile, 16, "aus Jahr / DR", 8, CType(1, Druck.eWSDruckKonstantenVB6))
            .mm(Zeile, 41, "Eingezahlt", 8, CType(1, Druck.eWSDruckKonstantenVB6))
            .mm(Zeile, 66, "Gebühren", 8, CType(1, Druck.eWSDruckKonstantenVB6))
            .mm(Zeile, 91, "Kleinbetr.", 8, CType(1, Druck.eWSDruckKonstantenVB6))
            .mm(Zeile, 116, "Doku.-P. KV 700", 8, CType(1, Druck.eWSDruckKonstantenVB6))
            .mm(Zeile, 141, "Wg. KV 711", 8, CType(1, Druck.eWSDruckKonstantenVB6))
            .mm(Zeile, 166, "Wg. KV 712", 8, CType(1, Druck.eWSDruckKonstantenVB6))
            .mm(Zeile, 191, "Ausl. KV 716", 8, CType(1, Druck.eWSDruckKonstantenVB6))
            .mm(Zeile, 216, "KV 701-710,713", 8, CType(1, Druck.eWSDruckKonstantenVB6))
            .mm(Zeile, 280, "Ausgezahlt", 8, CType(129, Druck.eWSDruckKonstantenVB6))
            Zeile += 1
            .LinieMM(Zeile, SP1, Zeile, RR, False, , 10)
            Zeile += 4
        End With
    End Sub

    ''' <summary>
    ''' Draws the vertical column rules from the title rule at 19 down to Zeile, at the borders
    ''' between the heading positions.
    ''' </summary>
    Private Sub PrintSLines(ByVal Zeile As Double)
        If mDrucker Is Nothing Then Exit Sub
        With mDrucker
            .LinieMM(19, SP1, Zeile, SP1, False, , 10)
            .LinieMM(19, 39, Zeile, 39, False, , 10)
            .LinieMM(19, 64, Zeile, 64, False, , 10)
            .LinieMM(19, 89, Zeile, 89, False, , 10)
            .LinieMM(19, 114, Zeile, 114, False, , 10)
            .LinieMM(19, 139, Zeile, 139, False, , 10)
            .LinieMM(19, 164, Zeile, 164, False, , 10)
            .LinieMM(19, 189, Zeile, 189, False, , 10)
            .LinieMM(19, 214, Zeile, 214, False, , 10)
            .LinieMM(19, 239, Zeile, 239, False, , 10)
            .LinieMM(19, RR, Zeile, RR, False, , 10)
        End With
    End Sub
    Private Sub PrintList()
        Dim Zeile As Double
        Dim i As Integer, ub As Integer
        If IsBound(mJahre) Then
            mSeite = 0
            ub = UBound(mJahre)
            mDrucker = New Druck(Nothing, "Ausgewertete Daten", mAnzahlDrucke, mPreview, mDevName, mSchacht)
            With mDrucker
                .PageOrientation = Druck.ePageOrientation.Landscape
                PrintHeader(Zeile)
                For i = 0 To ub
                    ' Row 0 never breaks, because PrintHeader has just started the first page.
                    If i > 0 Then
                        If i Mod MAXZEILE = 0 Then
                            CopyRightDruck(mDrucker, True)
                            ' Zeile - 4 is the position of the last printed row, since Zeile
                            ' already points one row further.
                            PrintSLines(Zeile - 4)
                            mDrucker.AddPage()
                            PrintHeader(Zeile)
                        End If
                    End If
                    ' Each value is printed just left of the next column rule, e.g. at 63 for the
                    ' column between 39 and 64; slot 8 is skipped and slot 9 goes into the last
                    ' column at 280.
                    .mm(Zeile, 16, mJahre(i))
                    .mm(Zeile, 63, WSStr(mWerte(0, i), Curr_Digits, True, False), 8, CType(&H80, Druck.eWSDruckKonstantenVB6))
                    .mm(Zeile, 88, WSStr(mWerte(1, i), Curr_Digits, True, False), 8, CType(&H80, Druck.eWSDruckKonstantenVB6))
                    .mm(Zeile, 113, WSStr(mWerte(2, i), Curr_Digits, True, False), 8, CType(&H80, Druck.eWSDruckKonstantenVB6))
                    .mm(Zeile, 138, WSStr(mWerte(3, i), Curr_Digits, True, False), 8, CType(&H80, Druck.eWSDruckKonstantenVB6))
                    .mm(Zeile, 163, WSStr(mWerte(4, i), Curr_Digits, True, False), 8, CType(&H80, Druck.eWSDruckKonstantenVB6))
                    .mm(Zeile, 188, WSStr(mWerte(5, i), Curr_Digits, True, False), 8, CType(&H80, Druck.eWSDruckKonstantenVB6))
                    .mm(Zeile, 213, WSStr(mWerte(6, i), Curr_Digits, True, False), 8, CType(&H80, Druck.eWSDruckKonstantenVB6))
                    .mm(Zeile, 238, WSStr(mWerte(7, i), Curr_Digits, True, False), 8, CType(&H80, Druck.eWSDruckKonstantenVB6))
                    .mm(Zeile, 280, WSStr(mWerte(9, i), Curr_Digits, True, False), 8, CType(&H80, Druck.eWSDruckKonstantenVB6))

                    Zeile += 4
                Next i
                PrintSLines(Zeile - 4)
                ' The closing rule sits 1 below the last row and the sum row 4 below that rule;
                ' the column rules are then extended down to the sum row.
                Zeile -= 3
                .LinieMM(Zeile, SP1, Zeile, RR, False, System.Drawing.Drawing2D.DashStyle.Solid, 10)
                Zeile += 4
                .mm(Zeile, 16, "Summen", 8, CType(1, Druck.eWSDruckKonstantenVB6))
                .mm(Zeile, 63, WSStr(mSummen(0), Curr_Digits, True, False), 8, CType(&H81, Druck.eWSDruckKonstantenVB6))
                .mm(Zeile, 88, WSStr(mSummen(1), Curr_Digits, True, False), 8, CType(&H81, Druck.eWSDruckKonstantenVB6))
                .mm(Zeile, 113, WSStr(mSummen(2), Curr_Digits, True, False), 8, CType(&H81, Druck.eWSDruckKonstantenVB6))
                .mm(Zeile, 138, WSStr(mSummen(3), Curr_Digits, True, False), 8, CType(&H81, Druck.eWSDruckKonstantenVB6))
                .mm(Zeile, 163, WSStr(mSummen(4), Curr_Digits, True, False), 8, CType(&H81, Druck.eWSDruckKonstantenVB6))
                .mm(Zeile, 188, WSStr(mSummen(5), Curr_Digits, True, False), 8, CType(&H81, Druck.eWSDruckKonstantenVB6))
                .mm(Zeile, 213, WSStr(mSummen(6), Curr_Digits, True, False), 8, CType(&H81, Druck.eWSDruckKonstantenVB6))
                .mm(Zeile, 238, WSStr(mSummen(7), Curr_Digits, True, False), 8, CType(&H81, Druck.eWSDruckKonstantenVB6))
                .mm(Zeile, 280, WSStr(mSummen(9), Curr_Digits, True, False), 8, CType(&H81, Druck.eWSDruckKonstantenVB6))

                PrintSLines(Zeile)
                CopyRightDruck(mDrucker, True)
                .Print(mPreview)
            End With
        End If
        ' Also reached when mJahre is unbound, in which case mDrucker is already Nothing.
        mDrucker?.Dispose()
        mDrucker = Nothing
    End Sub

    ''' <summary>
    ''' Closing either wizard disposes this object as well, which raises DisposeWS and clears the
    ''' remaining references.
    ''' </summary>
    Private Sub SpaltenAssi_DisposeWS(sender As Object, ByRef Cancel As Boolean) Handles SpaltenAssi.DisposeWS
        Me.Dispose()

    End Sub

    Private Sub StatistikAssi_DisposeWS(sender As Object, ByRef Cancel As Boolean) Handles StatistikAssi.DisposeWS
        Me.Dispose()
    End Sub

    ''' <summary>
    ''' Preview runs the whole evaluation with mPreview set, then clears it so that a later AssReady
    ''' run prints without preview.
    ''' </summary>
    Private Sub StatistikAssi_AssCommand(ByVal Page As Integer, ByVal ID As Integer) Handles StatistikAssi.AssCommand
        If ID = eAssCtrls.btnPreview Then
            mPreview = True
            DoTheLoop()
            mPreview = False
        End If
    End Sub

End Class
