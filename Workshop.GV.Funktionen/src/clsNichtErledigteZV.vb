' Builds a list of DR2 register files that have no completion date, shows it in a list form and
' prints it in landscape. Go opens a two-step wizard, or focuses one that is already open. When
' the wizard finishes, InitGrid creates the list form and DoTheLoop scans every file number of the
' current year and the three years before it. Each open file becomes one grid row and one column
' of mDaten. Header clicks sort mDaten through Quicksort, which calls back into Compare and Swap,
' and FillData then redraws the grid. Drucken prints mDaten in its stored order, using the age
' counters that DoTheLoop leaves behind.
Option Explicit On
Option Strict On

Imports System
Imports System.Windows.Forms
Imports Workshop.GVDaten
Imports Workshop.GVDaten.Enums
Imports Workshop.GVDaten.Akte
Imports Workshop.WSRtmNet
Imports Workshop.WSRtmNet.clsCommon
Imports Workshop.WSRtmNet.clsRtm
Imports Workshop.WSRtmNet.Declarations
Imports Workshop.WSRtmNet.Druck
Imports Workshop.WSRtmNet.Interfaces
''' <summary>
''' Acts as the sort helper for its own data: Quicksort calls Compare and Swap on this instance, and
''' both work on mDaten rows picked by mSortColumn.
''' </summary>
Public Class clsNichtErledigteZV
    Inherits WSClass
    Implements iSortHelper

    ''' <summary>
    ''' Each value is both a grid column index and the first index of mDaten, so the order here must
    ''' match FORMATSTRING and the slot order in DoTheLoop.
    ''' </summary>
    Private Enum eSortFelder
        fDRNr = 0
        fBezirk = 1
        fTagEingang = 2
        fGroesser6Monate = 3
        fGroesser14Monate = 4
        fSchuldner = 5
        fArtAuftrag = 6
        fStapel = 7
        fFrist = 8
        fVermerk = 9
    End Enum

    Private Enum eSortOrder
        sAbwaerts = 0
        sAufwaerts = 1
    End Enum

    Private Const FormCaption As String = "Liste der nicht erledigten ZV's"
    ''' <summary>
    ''' Registry subkey under the program key that holds the last printer, tray, duplex and preview
    ''' settings.
    ''' </summary>
    Private ReadOnly REGKEY As String = clsCommon.PROG_ID & "\" & "NichtErledigteZV"

    Private Const FRMCAPTION As String = "Übersicht der nicht erledigten ZV's"
    Private Const FORMATSTRING As String = "DRNr.|Bezirk|Eingang|'>6M'|'>14M'|Schuldner|Art Auftr.|" & "Stapel|Frist|Vermerk"

    ''' <summary>
    ''' Column widths in millimetres. Each printed column starts at the previous start plus its
    ''' width plus 2 mm, so from 10 mm the starts are 10, 25, 33, 50, 58, 67, 143, 152, 204 and 226.
    ''' </summary>
    Private Const PLATZDRNR As Double = 13
    Private Const PLATZBEZIRK As Double = 6
    Private Const PLATZEINGANG As Double = 15
    Private Const PLATZ6MONATE As Double = 6
    Private Const PLATZ14MONATE As Double = 7
    Private Const PLATZSCHULDNER As Double = 74
    Private Const PLATZARTAUFTRAG As Double = 7
    Private Const PLATZSTAPEL As Double = 50
    Private Const PLATZFRIST As Double = 20
    Private Const PLATZVERMERKE As Double = 40

    ''' <summary>
    ''' Right edge in millimetres for the right-aligned page number and print date.
    ''' </summary>
    Private Const BREITMM As Double = 280
    ''' <summary>
    ''' Page height limit in millimetres. Drucken subtracts 12 from it before checking for a full
    ''' page.
    ''' </summary>
    Private Const MAXZEILEMM As Double = 195
    ''' <summary>
    ''' An extra 2 mm gap is inserted after every five printed rows. The same value also spaces the
    ''' first row 5 mm below the header.
    ''' </summary>
    Private Const ALLEXZEILENLEERZEILE As Integer = 5
    ''' <summary>
    ''' Rows allowed on one printed page. It is also the initial size and the growth step of mDaten.
    ''' </summary>
    Private Const MAXANZAHL As Integer = 55

    ''' <summary>
    ''' DoTheLoop scans this many years back plus the current year, which is four years in all.
    ''' </summary>
    Private Const ZEITRAUMJAHRE As Integer = 3

    Private mZeitraum As String
    Private mJahr As String
    Private mVon As Integer
    Private mBis As Integer
    Private mDruckerName As String
    Private mSchacht As Integer
    Private mDuplex As Integer
    ''' <summary>
    ''' Set by GetData for each file it reads, and read right after by DoTheLoop for the Stapel,
    ''' Frist and Vermerk fields.
    ''' </summary>
    Private mAkte As GVDaten.DRAkte
    Private mLetzteAkte As Integer

    Private Seite As Integer
    ''' <summary>
    ''' Left x position of each printed column after the first, filled by DruckSeitenkopf from index
    ''' 1 upward; Spaltenziehen draws a vertical line at each one.
    ''' </summary>
    Private mSpalten As Double()
    Private AktuelleZeile As Integer
    Private AnzahlAufSeite As Integer
    Private GesamtAnzahl As Integer
    Private AnzahlGroesser6Monate As Integer
    Private AnzahlGroesser14Monate As Integer
    Private mPreview As Boolean
    ''' <summary>
    ''' Result table as (field, row): field 0 to 9 follows eSortFelder, and row 0 to mCount-1 holds
    ''' one open file.
    ''' </summary>
    Private mDaten As String(,)
    Private mHID As Integer
    Private mCount As Integer
    ''' <summary>
    ''' Column that mDaten is currently sorted by ascending. mSortOrder only decides which direction
    ''' FillData walks the rows.
    ''' </summary>
    Private mSortColumn As eSortFelder
    Private mSortOrder As eSortOrder

    Private WithEvents Assi As frmWSAssistent
    Private WithEvents frmGrid As frmList
    Private ZeigRubrum As clsZeigRubrum

    ''' <summary>
    ''' Checks for an open wizard under FormCaption; if there is one it is focused, otherwise a new
    ''' wizard is started. Returns OK in both cases.
    ''' </summary>
    Public Overrides Function Go(ByVal GoParams As GoParams) As DialogResult
        Dim mThisForm As Form = Nothing

        MyBase.Go(GoParams)
        GoParams.Owner = CObj(Me)
        GibForm(mThisForm, "frmWSAssistent", FormCaption)
        mHID = GoParams.ProgID.ID
        If Not mThisForm Is Nothing Then
            WSSetFocus(mThisForm)
            mThisForm = Nothing
        Else
            ShowAssi()
        End If
        Return (System.Windows.Forms.DialogResult.OK)

    End Function

    ''' <summary>
    ''' For "AKTE", returns the register file whose DR number is the text in column 1 of the
    ''' selected grid row. For any other type, or when there is no grid or no number, it returns
    ''' Nothing.
    ''' </summary>
    Public Overrides ReadOnly Property [Object](ByVal ObjType As String) As Object
        Get
            Dim mThisObject As Object = Nothing
            Dim DRNr As String
            Select Case UCase$(ObjType)
                Case "AKTE"
                    If Not frmGrid Is Nothing Then
                        DRNr = frmGrid.CellText(frmGrid.Row(), 1)
                        If Len(DRNr) > 0 Then
                            mThisObject = GVDaten.Allgemein.Register.Akte(eSperren.DR2, DRNr)
                        End If
                    End If
                    Exit Select
            End Select

            Return mThisObject
        End Get
    End Property

    ''' <summary>
    ''' InitAssiVars must run before Go, because the wizard pages are filled from mJahr, mVon and
    ''' mBis when they load.
    ''' </summary>
    Private Sub ShowAssi()
        Assi = New frmWSAssistent()
        InitAssiVars()
        With Assi
            .Owner = Me
            .RegistryName = "AssNichtErledigteZV"
            .FormCaption = FormCaption
            .HelpContextID = mHID
            .Go(GoParams)
        End With

    End Sub

    Private Sub InitAssiVars()
        ' The last four characters of GVDatum are taken as the year, so the Jahrgang field starts
        ' at the current year.
        mJahr = Right$(GVDatum, 4)
        mVon = 0
        mBis = 0
        mDruckerName = RegLesen(HKeys.HKEY_CURRENT_USER, REGKEY, "Drucker")
        mSchacht = IntVal(RegLesen(HKeys.HKEY_CURRENT_USER, REGKEY, "Schacht"))
        mDuplex = IntVal(RegLesen(HKeys.HKEY_CURRENT_USER, REGKEY, "Duplex"))
        mPreview = BoolOption(REGKEY, "Vorschau")

    End Sub

    ''' <summary>
    ''' Prints the rows in mDaten order, 0 to mCount-1, which is the ascending order of the last
    ''' sorted column. A descending grid view is therefore not reversed on paper.
    ''' </summary>
    Public Overrides Sub Drucken(ByVal OwnerObject As IWin32Window, ByVal Preview As Boolean, ByVal NoGUI As Boolean)
        Dim lRow As Integer
        Dim zD As Double
        Dim zS As Double
        Dim Drucker As New Workshop.WSRtmNet.Druck(frmGrid, "Nicht erledigte ZV's", 1, Preview)

        With Drucker
            ' Wahl supplies the printer name. An empty name ends printing before anything is
            ' drawn, and the printer setting is not saved in that case.
            mDruckerName = .Wahl(Nothing, False)
            mSchacht = .DruckerschachtNummer
            If Len(mDruckerName) = 0 Then
                Exit Sub
            End If
            .PageOrientation = ePageOrientation.Landscape
            .DruckerName = mDruckerName
            .DruckerschachtNummer = mSchacht

        End With
        zD = 0
        zS = 0
        Seite = 0
        AktuelleZeile = 0
        AnzahlAufSeite = 0
        GesamtAnzahl = 0
        If mSortColumn = eSortFelder.fDRNr Then

            mSortColumn = eSortFelder.fDRNr
        End If
        ' DruckSeitenkopf returns with zD on the column-header line, 25 mm, so adding 5 mm puts
        ' the first row at 30 mm.
        DruckSeitenkopf(Drucker, zD, zS)
        zD += ALLEXZEILENLEERZEILE
        ' Rows stop at 183 mm, which is 195 minus 12.
        Dim zDMax As Double = MAXZEILEMM
        zDMax -= 12
        For lRow = 0 To mCount - 1

            zS = 10
            ' Trace: rows advance 4 mm from 30 mm, with 2 mm extra before rows 6, 11, 16 and so
            ' on. Row 36 lands at 184 mm, then the check before row 37 sees 188 mm and starts a
            ' new page. Each page therefore holds 36 rows, and the 55-row limit is not reached at
            ' these sizes.
            If zD >= zDMax Or AnzahlAufSeite = MAXANZAHL Then
                SeiteVoll(Drucker, zD, zS)
            End If
            AktuelleZeile += 1


            ' AktuelleZeile counts rows within a block of five. When it passes five, the gap is
            ' added and the count starts again at 1 for the current row.
            If AktuelleZeile > ALLEXZEILENLEERZEILE Then
                zD += 2
                AktuelleZeile = 1
            End If

            With Drucker


                ' Every cell is drawn at font size 8, clipped to its column width. zS moves by
                ' width plus 2 mm to the next column start.
                .mmExt(zD, zS, mDaten(0, lRow), 8, PLATZDRNR) 'DRNr
                zS += PLATZDRNR + 2
                .mmExt(zD, zS, mDaten(1, lRow), 8, PLATZBEZIRK) 'Bezirk
                zS += PLATZBEZIRK + 2
                .mmExt(zD, zS, DateTo8(mDaten(2, lRow)), 8, PLATZEINGANG) 'Eingangsdatum
                zS += PLATZEINGANG + 2
                .mmExt(zD, zS, mDaten(3, lRow), 8, PLATZ6MONATE) 'Größer 6 Monate
                zS += PLATZ6MONATE + 2
                .mmExt(zD, zS, mDaten(4, lRow), 8, PLATZ14MONATE) 'Größer 14 Monate
                zS += PLATZ14MONATE + 2
                .mmExt(zD, zS, mDaten(5, lRow), 8, PLATZSCHULDNER) 'Schuldner
                zS += PLATZSCHULDNER + 2
                .mmExt(zD, zS, mDaten(6, lRow), 8, PLATZARTAUFTRAG) 'Art Auftrag
                zS += PLATZARTAUFTRAG + 2
                .mmExt(zD, zS, mDaten(7, lRow), 8, PLATZSTAPEL) 'Stapel
                zS += PLATZSTAPEL + 2
                .mmExt(zD, zS, mDaten(8, lRow), 8, PLATZFRIST) 'Frist
                zS += PLATZFRIST + 2
                .mmExt(zD, zS, mDaten(9, lRow), 8, PLATZVERMERKE) 'Vermerke

            End With

            GesamtAnzahl += 1

            AnzahlAufSeite += 1
            zD += 4


        Next

        ' With no rows, nothing is drawn or printed; the printer name is still saved below.
        If GesamtAnzahl > 0 Then

            ' Draws the column separators from 21 mm down to the last row. zD-4 is used because zD
            ' has already moved past that row.
            Spaltenziehen(Drucker, 21, zD - 4)
            zD += 4
            zS = 10
            With Drucker
                ' The under-6-months count is derived, not counted. For example, 30 rows with 8
                ' over 6 months and 5 over 14 months print "<6 Monate: 17". The two counters come
                ' from the last DoTheLoop run, not from this print run.
                .mm(zD, zS, MakeString("Gesamtanzahl: ", GesamtAnzahl.ToString, " (", "<6 Monate: ", (GesamtAnzahl - AnzahlGroesser14Monate - AnzahlGroesser6Monate).ToString, " | ", ">6 Monate: ", AnzahlGroesser6Monate.ToString, " | ", ">14 Monate: ", AnzahlGroesser14Monate.ToString, ")"), Druck.eWSDruckKonstantenVB6.wsLinksbuendig)
                zD += 4
                .mm(zD, BREITMM, "Druckdatum: " & GVDaten.Allgemein.GVDatum, Druck.eWSDruckKonstantenVB6.wsRechtsbuendig)


                ' Prints the footer on the last page. SeiteVoll does the same for every earlier
                ' page.
                GVDaten.Allgemein.CopyRightDruck(Drucker, False, , , , PLATZDRNR)

                .Print()
            End With
        End If

        Drucker.Dispose()
        Drucker = Nothing

        RegSchreiben(HKeys.HKEY_CURRENT_USER, REGKEY, "Drucker", mDruckerName)

    End Sub

    ''' <summary>
    ''' Rebuilds the whole list from the register. It resets the grid, mDaten, mCount, the sort
    ''' state and the age counters, so it can be run again for a reload.
    ''' </summary>
    Private Sub DoTheLoop()

        Dim lAkte As Integer

        Dim lYear As Integer

        Dim DRUCKoderGRID As String()

        Dim tAkte As String = String.Empty
        Dim erldatum As String = String.Empty
        Dim EingangsDatum As String = String.Empty
        Dim SchuldnerName As String = String.Empty
        Dim ArtAuftrag As String = String.Empty
        Dim Bezirk As String = String.Empty
        Dim Success As Boolean
        Dim ZaehlerS As Integer
        Dim Progress As clsProgress = Nothing
        Dim zStapelNr As Integer
        Dim StapelTyp As Integer

        ' Row buffer with slots 0 to 9 in eSortFelder order; one buffer is reused for the grid row
        ' and the mDaten copy.
        ReDim DRUCKoderGRID(9)
        ' Room for MAXANZAHL+1 rows at first; it grows in steps of MAXANZAHL and is trimmed to
        ' mCount at the end.
        ReDim mDaten(9, MAXANZAHL)

        frmGrid.Clear(True)

        mCount = 0
        ' The registers are read in ascending DR number order, so a header click after a reload
        ' starts from that order.
        mSortColumn = eSortFelder.fDRNr
        mSortOrder = eSortOrder.sAufwaerts

        AnzahlGroesser6Monate = 0
        AnzahlGroesser14Monate = 0

        ChangeMouse(True)
        ' The scanned years come from GVDatum only. The year and number range entered in the
        ' wizard are not read here.
        Dim intJahr As Integer = CInt(Right$(GVDatum, 4))
        mZeitraum = (intJahr - ZEITRAUMJAHRE).ToString & " - " & intJahr.ToString
        frmGrid.HinweisText = "Ausgewerteter Zeitraum: " & mZeitraum

        ' First pass: it sums the last file number of each year so the progress bar maximum equals
        ' the number of files read in the second pass.
        For lYear = intJahr - ZEITRAUMJAHRE To intJahr
            zStapelNr += Allgemein.Register.LetzteAkte(eSperren.DR2, lYear)
        Next
        Progress = New clsProgress
        Progress.Go(Nothing, clsProgress.ProgressDialogTyp.ProgressBar, "Auswertung läuft...", , zStapelNr)
        ' Second pass: every number from 1 to the year's last file number is read through GetData.
        For lYear = intJahr - ZEITRAUMJAHRE To intJahr
            StapelTyp = Allgemein.Register.LetzteAkte(eSperren.DR2, lYear)
            For lAkte = 1 To StapelTyp
                ZaehlerS += 1
                Success = GetData(lAkte, lYear, erldatum, tAkte, EingangsDatum, SchuldnerName, ArtAuftrag, Bezirk)

                Progress.InfoText = "Bearbeite Akte '" & tAkte & "'"
                Progress.ProgressValue = ZaehlerS
                ' A file is listed only when GetData succeeded and returned no completion date.
                ' Closed files are counted for progress and then skipped.
                If Len(erldatum) = 0 Then
                    If Success Then
                        DRUCKoderGRID(0) = tAkte
                        DRUCKoderGRID(1) = Bezirk
                        DRUCKoderGRID(2) = EingangsDatum
                        DRUCKoderGRID(5) = SchuldnerName
                        DRUCKoderGRID(6) = ArtAuftrag
                        DRUCKoderGRID(7) = mAkte.StapelName
                        DRUCKoderGRID(8) = If(Len(mAkte.Frist) > 0, DateTo8(mAkte.Frist), Nothing)
                        DRUCKoderGRID(9) = MachVermerk(mAkte)

                        ' Age in days from receipt to GVDatum, sorted into exactly one mark. Over
                        ' 420 days sets slot 4; 181 to 420 days sets slot 3; younger files get no
                        ' mark. For example, 200 days marks ">6M" and 500 days marks ">14M" only.
                        Select Case JulianDay(GVDaten.Allgemein.GVDatum) - JulianDay(EingangsDatum)
                            Case Is > 420
                                DRUCKoderGRID(4) = " X"
                                AnzahlGroesser14Monate += 1
                            Case Is > 180
                                DRUCKoderGRID(3) = " X"
                                AnzahlGroesser6Monate += 1
                        End Select
                        frmGrid?.EintragHinzufuegen(DRUCKoderGRID)

                        ' Grows mDaten by MAXANZAHL rows when mCount reaches one past the upper
                        ' bound. For example, bound 55 with mCount 56 becomes bound 110.
                        If UBound(mDaten, 2) < mCount Then
                            ReDim Preserve mDaten(9, UBound(mDaten, 2) + MAXANZAHL)
                        End If

                        ' Keeps the window responsive during a long scan. This only runs when an
                        ' open file was just listed and its number is a multiple of 20.
                        If lAkte Mod 20 = 0 Then
                            Application.DoEvents()
                        End If


                        mDaten(0, mCount) = DRUCKoderGRID(0) 'DRNr
                        mDaten(1, mCount) = DRUCKoderGRID(1) 'Bezirk
                        mDaten(2, mCount) = DRUCKoderGRID(2) 'Eingangsdatum
                        mDaten(3, mCount) = DRUCKoderGRID(3) 'Größer 6 Monate
                        mDaten(4, mCount) = DRUCKoderGRID(4) 'Größer 14 Monate
                        mDaten(5, mCount) = DRUCKoderGRID(5) 'Schuldner
                        mDaten(6, mCount) = DRUCKoderGRID(6) 'Art Auftrag
                        mDaten(7, mCount) = DRUCKoderGRID(7) 'Stapel
                        mDaten(8, mCount) = DRUCKoderGRID(8) 'Frist
                        mDaten(9, mCount) = DRUCKoderGRID(9) 'Vermerke

                        mCount += 1
                    End If
                End If
                ' The age slots 3 and 4 are written only for old files, so the buffer goes through
                ' WSErase after every file to keep a mark from carrying into the next row.
                WSErase(DRUCKoderGRID)
            Next
        Next

        Progress.Dispose()


        ' With at least one row the array is cut to exactly mCount rows, so UBound(mDaten, 2)
        ' equals mCount-1, which FillData relies on.
        If mCount > 0 Then ReDim Preserve mDaten(9, mCount - 1)

        ChangeMouse(False)

    End Sub

    ''' <summary>
    ''' Loads one file into mAkte and fills the ByRef fields. It returns True whenever the file
    ''' loaded without an error, even if it is closed; callers must check ErlDatum. The data fields
    ''' are filled only for open files.
    ''' </summary>
    Private Function GetData(ByVal DRNr As Integer, ByVal Jahr As Integer, ByRef ErlDatum As String, ByRef SchoenDR As String, ByRef Eingang As String, ByRef SchName As String, ByRef Art As String, ByRef Bezirk As String) As Boolean
        GetData = False

        If DRNr > 0 Then

            ' The register key is the file number followed by the last two digits of the year. For
            ' example, number 123 with a year ending in 24 gives "12324".
            mAkte = Allgemein.Register.Akte(eSperren.DR2, CStr(DRNr) & Right$(Jahr.ToString, 2), , , True)
            If Not mAkte Is Nothing Then
                ' Files from any other register are dropped and mAkte is cleared, so the result
                ' stays False.
                If mAkte.Register = eSperren.DR2 Then

                    With mAkte
                        SchoenDR = Allgemein.MachDRNr6st(.DRNr, True)
                        ' NoRecordSearch is on only while the fields are read and is switched off
                        ' again before returning.
                        .NoRecordSearch = True
                        If .Fehler = AktenFehler.keinFehler Then
                            ErlDatum = .ErledigungsDatum
                            If Len(ErlDatum) = 0 Then
                                Bezirk = .InterneBezNr
                                Eingang = DateTo8(.AuftragsEingang)
                                ' The debtor text is the first debtor's Name1, plus ", " and Name2
                                ' when Name2 is not empty.
                                SchName = .Schuldner(1).Name1
                                If Len(.Schuldner(1).Name2) > 0 Then
                                    SchName = SchName & ", " & .Schuldner(1).Name2
                                End If
                                Art = .ArtAuftrag
                            End If
                            GetData = True
                        End If
                        .NoRecordSearch = False
                    End With
                Else
                    mAkte = Nothing
                End If
            End If

        End If
    End Function

    ''' <summary>
    ''' Ends a full page: it draws the column lines, prints the footer, adds a page and prints the
    ''' next header. Zeile and Spalte come back ready for the first row at 30 mm and column 10.
    ''' </summary>
    Private Sub SeiteVoll(ByRef Drucker As Druck, ByRef Zeile As Double, ByRef Spalte As Double)
        If Not Drucker Is Nothing Then
            ' Zeile has already moved 4 mm past the last row, so the lines end at that row.
            Spaltenziehen(Drucker, 21, Zeile - 4)
            AktuelleZeile = 0
            GVDaten.Allgemein.CopyRightDruck(Drucker, False, , , , PLATZDRNR)
            Drucker.AddPage()
            Zeile = 0
            Spalte = 0
            AnzahlAufSeite = 0
            ' DruckSeitenkopf overwrites Zeile and Spalte and increments Seite, so the page number
            ' follows the number of AddPage calls.
            DruckSeitenkopf(Drucker, Zeile, Spalte)
            Spalte = 10
            Zeile += ALLEXZEILENLEERZEILE
        End If
    End Sub

    ''' <summary>
    ''' Prints the title, the page number, the sort column and the column headings. It also records
    ''' each column start in mSpalten and returns with Zeile on the heading line.
    ''' </summary>
    Private Sub DruckSeitenkopf(ByRef Drucker As Druck, ByRef Zeile As Double, ByRef Spalte As Double)

        Dim Breite As Double = 0
        Dim iSpalte As Integer

        ' The title starts 13 mm from the top. The sort line sits at 17 mm and the headings at 25
        ' mm.
        Zeile = PLATZDRNR
        Spalte = 10
        Dim zStart As Double = Spalte
        Seite += 1
        Breite = BREITMM
        Dim iStartGroesse As Integer = 8
        Dim iStartRichtung As Druck.eWSDruckKonstantenVB6 = eWSDruckKonstantenVB6.wsLinksbuendig
        If Not Drucker Is Nothing Then
            With Drucker
                .mm(Zeile, Spalte, "Liste der nicht erledigten Zwangsvollstreckungen (" & mZeitraum & ")", 12, eWSDruckKonstantenVB6.wsLinksbuendig)
                .mm(Zeile, Breite, "Seite " & Seite, 12, eWSDruckKonstantenVB6.wsRechtsbuendig)

                Zeile += 4

                ' The sort text comes from the grid heading at index mSortColumn, which is why the
                ' enum values must match the grid columns.
                .mm(Zeile, Spalte, "Sortiert nach " & frmGrid.ColumnText(CInt(mSortColumn)), iStartGroesse, eWSDruckKonstantenVB6.wsNormal)

                Zeile += 8

                ' Each heading is drawn at its column start, which then moves by width plus 2 mm.
                ' The starts of the second to tenth columns are stored as SpaltenPosition 1 to 9.
                .mm(Zeile, Spalte, "DR-Nr.", iStartGroesse, iStartRichtung)
                Spalte += PLATZDRNR + 2
                .mm(Zeile, Spalte, "Bez.", iStartGroesse, iStartRichtung)
                iSpalte += 1
                SpaltenPosition(iSpalte) = Spalte
                Spalte += PLATZBEZIRK + 2
                .mm(Zeile, Spalte, "Eingang", iStartGroesse, iStartRichtung)
                iSpalte += 1
                SpaltenPosition(iSpalte) = Spalte
                Spalte += PLATZEINGANG + 2
                .mm(Zeile, Spalte, ">6M", iStartGroesse, iStartRichtung)
                iSpalte += 1
                SpaltenPosition(iSpalte) = Spalte
                Spalte += PLATZ6MONATE + 2
                .mm(Zeile, Spalte, ">14M", iStartGroesse, iStartRichtung)
                iSpalte += 1
                SpaltenPosition(iSpalte) = Spalte
                Spalte += PLATZ14MONATE + 2
                .mm(Zeile, Spalte, "Schuldner", iStartGroesse, iStartRichtung)
                iSpalte += 1
                SpaltenPosition(iSpalte) = Spalte
                Spalte += PLATZSCHULDNER + 2
                ' This heading has two lines: "Art d." sits 3 mm above "Auftr." on the heading
                ' line.
                .mm(Zeile - 3, Spalte, "Art d.", iStartGroesse, iStartRichtung)
                .mm(Zeile, Spalte, "Auftr.", iStartGroesse, iStartRichtung)
                iSpalte += 1
                SpaltenPosition(iSpalte) = Spalte
                Spalte += PLATZARTAUFTRAG + 2
                .mm(Zeile, Spalte, "Stapel", iStartGroesse, iStartRichtung)
                iSpalte += 1
                SpaltenPosition(iSpalte) = Spalte
                Spalte += PLATZSTAPEL + 2
                .mm(Zeile, Spalte, "Frist", iStartGroesse, iStartRichtung)
                iSpalte += 1
                SpaltenPosition(iSpalte) = Spalte
                Spalte += PLATZFRIST + 2
                .mm(Zeile, Spalte, "Vermerke", iStartGroesse, iStartRichtung)
                iSpalte += 1
                SpaltenPosition(iSpalte) = Spalte
                Spalte += PLATZVERMERKE + 2

                ' Rule under the headings from the left margin to the right edge.
                .LinieMM(Zeile + 1, zStart, Zeile + 1, Breite)

                ' Vertical separators run through the heading area, from 5 mm above the heading
                ' line to the rule.
                Spaltenziehen(Drucker, Zeile - 5, Zeile + 1)

            End With
        End If
    End Sub

    ''' <summary>
    ''' Draws one vertical line per stored column start, 1 mm to its left, which places it in the
    ''' middle of the 2 mm gap between columns. Index 0 is never set, so no line is drawn left of
    ''' the first column.
    ''' </summary>
    Private Sub Spaltenziehen(ByRef Drucker As Druck, ByVal VonZeile As Double, ByVal BisZeile As Double)
        Dim i As Integer
        If Not Drucker Is Nothing Then
            With Drucker
                For i = 1 To UBound(mSpalten)
                    .LinieMM(VonZeile, mSpalten(i) - 1, BisZeile, mSpalten(i) - 1)
                Next
            End With

        End If
    End Sub


    ''' <summary>
    ''' Creates mSpalten on first use and grows it with Preserve when a higher column number
    ''' arrives. This lets DruckSeitenkopf fill it in any order of increasing index.
    ''' </summary>
    Private WriteOnly Property SpaltenPosition(ByVal Spaltenzahl As Integer) As Double
        Set(value As Double)
            If Not IsBound(mSpalten) Then ReDim mSpalten(Spaltenzahl)
            If Spaltenzahl > UBound(mSpalten) Then
                ReDim Preserve mSpalten(Spaltenzahl)
            End If
            If IsBound(mSpalten) Then mSpalten(Spaltenzahl) = value
        End Set
    End Property


    ''' <summary>
    ''' Required by iSortHelper. The value is ignored.
    ''' </summary>
    Public WriteOnly Property Suchbegriff As Object Implements iSortHelper.Suchbegriff
        Set(ByVal value As Object)

        End Set
    End Property

    ''' <summary>
    ''' Joins the file's four notes, skipping empty ones, with a ";" after each. For example, notes
    ''' "A", "", "C", "" give "A;C;", and no notes give an empty string.
    ''' </summary>
    Private Function MachVermerk(ByVal Akte As DRAkte) As String
        Dim Vermerk As String = String.Empty
        Dim i As Integer
        For i = 1 To 4
            If Len(Akte.Vermerk(i)) > 0 Then
                Vermerk = Vermerk & Akte.Vermerk(i) & ";"
            End If
        Next
        Return Vermerk
    End Function

    ''' <summary>
    ''' Creates the list form. SortedExtern makes header clicks raise SortExtern, so sorting is done
    ''' on mDaten by this class instead of by the list itself.
    ''' </summary>
    Private Sub InitGrid()

        frmGrid = New frmList(Me, FORMATSTRING, FRMCAPTION, True, True, True)

        ' Ties a ZeigRubrum helper to the list's ListView.
        ZeigRubrum = New clsZeigRubrum(frmGrid, "Statustext", frmGrid.ListView, 0, -1)
        With frmGrid
            .SortedExtern = True
            .RegistryName = FRMCAPTION
            .GridLines = True
            .FullRowSelect = True
            .AddCommand(eBtn.btnDrucken, StandardText(Declarations.StringIDs.Print), "Drucken der Liste", False)
            .AddCommand(eBtn.btnVorschau, StandardText(Declarations.StringIDs.Preview), "Vorschau des Listendrucks", False)
            .AddCommand(eBtn.btnRegister, "&Register", "Die gewählte Akte öffnen", False)
            .AddCommand(eBtn.btnErledigt, "&Erledigt", """Erledigt"" und """ & GVDaten.Allgemein.GVDatum & """ in die gewählte Akte schreiben", False)
            .AddCommand(eBtn.btnNeuEinlesen, "&Neu einlesen", "Liest die Liste neu", False)
            .HideButton(WsFormUc.eButtons.btnOK)
            .Go(GoParams)
        End With
        DoEvents()
    End Sub

    ''' <summary>
    ''' Marks the file in the given grid row as done. The grid row is left as it is, and Neu
    ''' einlesen reads the list again from the register.
    ''' </summary>
    Private Sub ErledigungErzeugen(ByVal Row As Integer)
        Dim DRNr As String

        ' The DR number shown in column 1 is converted back with MachDRNr6st before the register
        ' lookup.
        DRNr = Allgemein.MachDRNr6st(frmGrid.CellText(Row, 1), False)
        Allgemein.Erledigung(Allgemein.Register.Akte(eSperren.DR2, DRNr))
    End Sub

    ''' <summary>
    ''' Refills the grid from mDaten. Descending order only walks the ascending-sorted rows from the
    ''' last to the first, so toggling the direction never needs a new sort.
    ''' </summary>
    Private Sub FillData()

        Dim i As Integer
        Dim j As Integer
        Dim mDataMax As Integer
        Dim RowControl As String()
        Dim mStart As Integer
        Dim mEnd As Integer
        Dim mStep As Integer

        ChangeMouse(True)

        If IsBound(mDaten) Then
            If mSortOrder = eSortOrder.sAbwaerts Then
                mStart = UBound(mDaten, 2)
                mEnd = 0
                mStep = -1
            Else
                mStart = 0
                mEnd = UBound(mDaten, 2)
                mStep = 1
            End If

            mDataMax = UBound(mDaten, 1)
            ReDim RowControl(mDataMax)

            With frmGrid
                .Clear(True)
                For i = mStart To mEnd Step mStep
                    For j = 0 To mDataMax
                        RowControl(j) = mDaten(j, i)
                    Next
                    .EintragHinzufuegen(RowControl)
                Next
            End With

        End If

        ChangeMouse(False)
    End Sub

    Private Sub clsNichtErledigteZV_DisposeWS() Handles Me.DisposeWS

    End Sub

    ''' <summary>
    ''' The wizard has two pages: the year, and the file number range.
    ''' </summary>
    Private Sub Assi_AssInitialize() Handles Assi.AssInitialize
        With Assi
            .AnzahlSchritte = 2
            .Schritt(1) = "Einstellungen"
            .Schritt(2) = StandardText(Declarations.StringIDs.Options)
        End With

    End Sub

    ''' <summary>
    ''' Sets Cancel, a message and the field to focus when a page's input is rejected, so the wizard
    ''' stays on that page.
    ''' </summary>
    Private Sub Assi_AssValidate(ByVal Page As Integer, ByRef Cancel As Boolean, ByRef Msg As String, ByRef ErrObjNr As Integer) Handles Assi.AssValidate
        With Assi
            Select Case Page


                Case 1
                    ' Val of an empty or non-numeric year gives 0, which is rejected.
                    If Val(.Data(1).Result) = 0 Then
                        Cancel = True
                        Msg = "Sie müssen einen Jahrgang angeben"
                        ErrObjNr = 1
                    Else

                        ' The year is checked through its last two digits. When the year has
                        ' files, its last file number becomes the default upper bound of the
                        ' range.
                        mLetzteAkte = Allgemein.Register.LetzteAkte(eSperren.DR2, IntVal(Right$(.Data(1).Result, 2)))

                        If Not mLetzteAkte > 0 Then
                            Cancel = True
                            Msg = "Dieser Jahrgang existiert nicht"
                            ErrObjNr = 1
                        Else
                            mBis = mLetzteAkte
                        End If
                    End If


                Case 2
                    ' The start number may not exceed the year's last file number or the end
                    ' number. An end number above the last file is accepted here and capped in
                    ' AssSaveResults.
                    If Val(.Data(1).Result) > Val(mLetzteAkte) Then
                        Cancel = True
                        Msg = "Diese DR-Nr. existiert nicht"
                        ErrObjNr = 1
                    ElseIf Val(.Data(1).Result) > Val(.Data(2).Result) Then
                        Cancel = True
                        Msg = "Von-DR-Nr. ist größer als Bis-DR-Nr."
                        ErrObjNr = 1
                    End If
            End Select

        End With
    End Sub
    ''' <summary>
    ''' Fills each page's controls from the current field values when the page is shown.
    ''' </summary>
    Private Sub Assi_AssLoadPage(ByVal Page As Integer, ByRef Titel As String, ByRef Hilfe As String) Handles Assi.AssLoadPage
        With Assi
            Titel = .Schritt(Page)
            Select Case Page
                Case 1
                    Hilfe = "Wählen Sie hier den Jahrgang aus"
                    .Elemente = 1
                    With .Data(1)
                        .TypeOfControl = assControlType.eEditField
                        .Caption = "&Jahrgang"
                        .MaxLength = 4
                        .Typ = eEditfieldTypen.typZIFFERN
                        .Result = mJahr
                    End With

                Case 2
                    Hilfe = "Wählen Sie hier den Nummernbereich"
                    .Elemente = 2
                    With .Data(1)
                        .TypeOfControl = assControlType.eEditField
                        .Caption = "&Von DR-Nr."
                        .MaxLength = Allgemein.DrNummerLength
                        .Typ = eEditfieldTypen.typZIFFERN
                        .ShowUpDown = False
                        .Result = mVon.ToString
                    End With
                    With .Data(2)
                        .TypeOfControl = assControlType.eEditField
                        .Caption = "&Bis DR-Nr."
                        .MaxLength = Allgemein.DrNummerLength
                        .Typ = eEditfieldTypen.typZIFFERN
                        .ShowUpDown = False
                        .Result = mBis.ToString
                    End With

            End Select
        End With
    End Sub

    Private Sub Assi_AssReady() Handles Assi.AssReady
        ShowResults()
    End Sub

    ''' <summary>
    ''' InitGrid must run first, because DoTheLoop writes into frmGrid.
    ''' </summary>
    Private Sub ShowResults()
        InitGrid()
        DoTheLoop()
    End Sub

    ''' <summary>
    ''' Copies page inputs back into the fields. A start of 0 becomes 1, and an end above the year's
    ''' last file number is capped to it.
    ''' </summary>
    Private Sub Assi_AssSaveResults(ByVal Page As Integer) Handles Assi.AssSaveResults
        With Assi
            Select Case Page
                Case 1
                    mJahr = .Data(1).Result
                Case 2
                    mVon = CInt(.Data(1).Result)
                    If mVon = 0 Then
                        mVon = 1
                    End If
                    mBis = CInt(.Data(2).Result)
                    If mBis > mLetzteAkte Then
                        mBis = mLetzteAkte
                    End If
            End Select
        End With
    End Sub

    ''' <summary>
    ''' Command IDs passed to AddCommand and matched again in frmGrid_CommandClick.
    ''' </summary>
    Private Enum eBtn
        btnSuchen = -1
        btnOk = 0
        btnDrucken = 11
        btnVorschau = 12
        btnRegister = 5
        btnErledigt = 6
        btnNeuEinlesen = 7

    End Enum

    ''' <summary>
    ''' Runs the list commands. Nothing happens unless a row is selected, and that includes printing
    ''' and reloading.
    ''' </summary>
    Private Sub frmGrid_CommandClick(ByVal sender As Object, ByVal e As WSCommandClickEventArgs) Handles frmGrid.CommandClick
        ' Guards against re-entry. DoTheLoop calls Application.DoEvents, so a second click during
        ' a reload would otherwise start another run inside the first; while the lock is set,
        ' clicks are ignored.
        Static lock As Boolean
        If Not lock Then
            lock = True
            Dim mRow As Integer
            Dim DRNr As String
            mRow = frmGrid.Row
            If mRow >= 0 Then
                Select Case e.ID
                    Case eBtn.btnSuchen
                        frmGrid.Suchen()
                    Case eBtn.btnDrucken, eBtn.btnVorschau

                        mPreview = (e.ID = eBtn.btnVorschau)
                        Drucken(frmGrid, mPreview, False)

                    Case eBtn.btnRegister
                        ' Slashes are removed from the displayed number. Numbers of two characters
                        ' or fewer do not open a file.
                        DRNr = Microsoft.VisualBasic.Replace(frmGrid.CellText(mRow, 1), "/", "")
                        If Len(DRNr) > 2 Then
                            CallProgID(ProgIDs.DR2BearbeitenAkte, "/DRNr:" & DRNr)
                        End If
                    Case eBtn.btnErledigt

                        ErledigungErzeugen(mRow)
                    Case eBtn.btnNeuEinlesen
                        DoTheLoop()
                End Select
            End If
            lock = False
        End If
    End Sub

    ''' <summary>
    ''' A double-click acts like the Register button and goes through the same lock and row check.
    ''' </summary>
    Private Sub frmGrid_GridDblClick(ByVal Row As Integer) Handles frmGrid.GridDblClick
        frmGrid_CommandClick(frmGrid, New WSCommandClickEventArgs(eBtn.btnRegister))
    End Sub
    ''' <summary>
    ''' Clicking the sorted column again only flips the direction. A new column is sorted ascending
    ''' with Quicksort over rows 0 to mCount-1, and FillData then redraws the grid.
    ''' </summary>
    Private Sub frmGrid_SortExtern(ByVal Column As Integer) Handles frmGrid.SortExtern

        If CInt(mSortColumn) = Column Then
            If mSortOrder = eSortOrder.sAbwaerts Then
                mSortOrder = eSortOrder.sAufwaerts
            Else
                mSortOrder = eSortOrder.sAbwaerts
            End If
        Else
            mSortOrder = eSortOrder.sAufwaerts
            mSortColumn = CType(Column, eSortFelder)
            Quicksort(0, mCount - 1, Me, Nothing)
        End If
        FillData()
    End Sub
    ''' <summary>
    ''' Compares the values of rows Vergleich and Pivot in the current sort column. DR numbers
    ''' compare by OrdNummer, the district by Val, and columns 2 to 4 by JulianDay. Debtor, order
    ''' type, Stapel, Frist and notes compare as plain strings.
    ''' </summary>
    Public Function Compare(ByVal Vergleich As Integer, ByVal Pivot As Integer, ByVal PivotNeu As eCompareMethod, ByRef Zusatz As Object) As eCompareResults Implements iSortHelper.Compare

        Dim Spalte As Integer = CInt(mSortColumn)

        Select Case Spalte
            Case eSortFelder.fDRNr
                If OrdNummer(mDaten(Spalte, Vergleich)) > OrdNummer(mDaten(Spalte, Pivot)) Then
                    Return eCompareResults.Groesser
                ElseIf OrdNummer(mDaten(Spalte, Vergleich)) < OrdNummer(mDaten(Spalte, Pivot)) Then
                    Return eCompareResults.Kleiner
                Else
                    Return eCompareResults.Gleich
                End If
            Case eSortFelder.fSchuldner To eSortFelder.fVermerk
                If mDaten(Spalte, Vergleich) > mDaten(Spalte, Pivot) Then
                    Return eCompareResults.Groesser
                ElseIf mDaten(Spalte, Vergleich) < mDaten(Spalte, Pivot) Then
                    Return eCompareResults.Kleiner
                Else
                    Return eCompareResults.Gleich
                End If
            Case eSortFelder.fBezirk
                If Val(mDaten(Spalte, Vergleich)) > Val(mDaten(Spalte, Pivot)) Then
                    Return eCompareResults.Groesser
                ElseIf Val(mDaten(Spalte, Vergleich)) < Val(mDaten(Spalte, Pivot)) Then
                    Return eCompareResults.Kleiner
                Else
                    Return eCompareResults.Gleich
                End If
            Case Else
                If JulianDay(mDaten(Spalte, Vergleich)) > JulianDay(mDaten(Spalte, Pivot)) Then
                    Return eCompareResults.Groesser
                ElseIf JulianDay(mDaten(Spalte, Vergleich)) < JulianDay(mDaten(Spalte, Pivot)) Then
                    Return eCompareResults.Kleiner
                Else
                    Return eCompareResults.Gleich
                End If
        End Select

    End Function

    ''' <summary>
    ''' Swaps rows v1 and v2 of mDaten in every column (Quicksort with Compare).
    ''' </summary>
    Public Sub Swap(ByVal v1 As Integer, ByVal v2 As Integer, ByRef Zusatz As Object) Implements iSortHelper.Swap
        Dim Temp As String
        For Spalte As Integer = 0 To UBound(mDaten, 1)
            Temp = mDaten(Spalte, v1)
            mDaten(Spalte, v1) = mDaten(Spalte, v2)
            mDaten(Spalte, v2) = Temp
        Next
    End Sub

    ''' <summary>
    ''' When the wizard closes before a list was created, for example on cancel, the class disposes
    ''' itself. Once a list exists, closing that list does it instead.
    ''' </summary>
    Private Sub Assi_DisposeWS(sender As Object, ByRef Cancel As Boolean) Handles Assi.DisposeWS


        If frmGrid Is Nothing Then
            Me.Dispose()
        End If
    End Sub

    ''' <summary>
    ''' Closing the list form ends this object.
    ''' </summary>
    Private Sub frmGrid_DisposeWS(sender As Object, ByRef Cancel As Boolean) Handles frmGrid.DisposeWS
        Me.Dispose()
    End Sub
End Class
