' Lists the installment-payment agreements (Ratenzahlungen) found in the DR2 register, filtered by
' year range, status, debtor address term and next payment date. Go opens a one-page assistant
' that is pre-filled from per-user registry values. When the assistant finishes, the settings are
' saved and DoTheLoop scans the Akte records into the six-column array mDaten. The array is sorted
' through this class's iSortHelper Compare/Swap and then shown in a frmList grid. Grid commands
' print through clsPrinterAssi and StartDruck, clear an agreement, or open other programs on the
' selected Akte. The grid is always filled from mDaten, using mCount, mSortColumn and mSortOrder.
Option Explicit On

Imports Workshop.GVDaten
Imports Workshop.GVDaten.Enums

Imports Workshop.WSRtmNet
Imports Workshop.WSRtmNet.Declarations
Imports Workshop.WSRtmNet.clsRtm.HKeys

Public Class clsRTZListe
    Inherits WSClass
    Implements iSortHelper

    ''' <summary>
    ''' List type chosen on the assistant page. The values 1 to 3 are stored as "Typ" in the
    ''' registry and are also the option-button index in Data(1), so their order must match the
    ''' option captions.
    ''' </summary>
    Private Enum eRTZTyp
        rtzOffene = 1
        rtzErledigte
        rtzAlle
    End Enum

    ''' <summary>
    ''' Command IDs passed to frmList. With implicit numbering, btnVorschau is 0, btnAbbruch 1 and
    ''' btnDrucken 2, and the commands added in InitGrid are 101 to 104.
    ''' </summary>
    Private Enum myButtons
        btnSuchen = -1
        btnVorschau
        btnAbbruch
        btnDrucken
        btnBearbeiten = 101
        btnLoeschen
        btnRegister
        btnNeueListe
    End Enum

    ''' <summary>
    ''' Six "|"-separated column headers, one for each of the six entries in an mDaten row and each
    ''' grid row.
    ''' </summary>
    Private Const FORMATSTRING As String = "<DR-Nr. |" & _
        "<Gläubiger|" & _
        "<Schuldner|" & _
        ">Forderung|" & _
        "<l. Saldo|" & _
        "nächster Zahlungstermin"

    Private Const MAXZEILEN As Integer = 55

    ''' <summary>
    ''' Per-user registry key under clsCommon.PROG_ID. It holds the assistant inputs, the sort
    ''' settings and the printer defaults for this list.
    ''' </summary>
    Private ReadOnly REGKEY As String
    ''' <summary>
    ''' Serves two purposes: the number of rows mDaten grows by, and the offset added to a year so
    ''' that its last two characters form the two-digit year suffix of a DR number.
    ''' </summary>
    Private Const GRENZE As Integer = 100

    ''' <summary>
    ''' Horizontal print positions of the six columns, in mDaten column order. S4 to S6 are printed
    ''' right-aligned, and S1 to S6 also span the separator lines.
    ''' </summary>
    Private Const S1 As Integer = 15
    Private Const S2 As Integer = 27
    Private Const S3 As Integer = 82
    Private Const S4 As Integer = 147
    Private Const S5 As Integer = 172
    Private Const S6 As Integer = 197

    Private WithEvents frmRTZListe As frmList
    Private WithEvents mInfo As clsProgress

    Private WithEvents Assi As frmWSAssistent

    ''' <summary>
    ''' mBreak stops DoTheLoop at the next record. It is set by progress cancellation or by any grid
    ''' command while mSearching is True.
    ''' </summary>
    Private mBreak As Boolean
    Private mSearching As Boolean

    Private mTyp As eRTZTyp

    Private mAnzahlSeiten As Integer

    Private mDruckerName As String
    Private mAnzahlDrucke As Integer
    Private mDuplex As Boolean
    Private mSchacht As Integer
    Private mPreview As Boolean

    Private WithEvents mPrinterAssi As clsPrinterAssi

    Private mVonJahr As String, mBisJahr As String
    ''' <summary>
    ''' First index is the column (0 to 5), second index is the row.
    ''' </summary>
    Private mDaten(,) As String
    Private mSortColumn As Integer
    ''' <summary>
    ''' Counts the collected rows while DoTheLoop runs; afterwards it holds the last row index,
    ''' which is the upper bound given to Quicksort.
    ''' </summary>
    Private mCount As Integer
    ''' <summary>
    ''' Quicksort always sorts ascending, and FillData walks mDaten backwards when this is
    ''' Descending.
    ''' </summary>
    Private mSortOrder As SortOrder
    Private mSuch As String
    Private mVonDatum As String, mBisDatum As String


    Private mDrucker As Druck

    Public Sub New()

        REGKEY = clsCommon.PROG_ID & "\RTZListe"

    End Sub

    ''' <summary>
    ''' Returns OK at once. Everything else happens in the assistant and grid event handlers.
    ''' </summary>
    Public Overrides Function Go(GoParams As GoParams) As DialogResult

        MyBase.Go(GoParams)

        InitAssi()

        Return DialogResult.OK

    End Function

    Private Sub InitAssi()

        mVonJahr = clsRtm.RegLesen(clsRtm.HKeys.HKEY_CURRENT_USER, REGKEY, "VonJahr")
        mBisJahr = clsRtm.RegLesen(clsRtm.HKeys.HKEY_CURRENT_USER, REGKEY, "BisJahr")
        mSuch = clsRtm.RegLesen(clsRtm.HKeys.HKEY_CURRENT_USER, REGKEY, "Suchbegriff")

        mVonDatum = clsRtm.RegLesen(clsRtm.HKeys.HKEY_CURRENT_USER, REGKEY, "VonDatum")
        mBisDatum = clsRtm.RegLesen(clsRtm.HKeys.HKEY_CURRENT_USER, REGKEY, "BisDatum")

        ' Default range when nothing is stored: if Allgemein.GVDatum ends in 2024, the range is
        ' 2023 to 2024.
        If Len(mBisJahr) = 0 Then mBisJahr = Right(Allgemein.GVDatum, 4)
        If Len(mVonJahr) = 0 Then mVonJahr = clsRtm.IntVal(mBisJahr) - 1

        mTyp = clsRtm.IntVal(clsRtm.RegLesen(clsRtm.HKeys.HKEY_CURRENT_USER, REGKEY, "Typ"))
        ' Values below rtzOffene, such as 0 for a never-saved setting, fall back to the open list.
        If mTyp < eRTZTyp.rtzOffene Then mTyp = eRTZTyp.rtzOffene

        Assi = New frmWSAssistent

        With Assi

            .MinimumSize = New Size(800, 620)
            .AutoTitleWidth = True
            .RegistryName = "assRTZListe"
            .AnzahlSchritte = 1
            .FormCaption = "Liste der Ratenzahlungen"
            .Go(GoParams)

        End With

    End Sub

    ''' <summary>
    ''' Answers the "AKTE" key, in any letter case, with the Akte whose DR number is in column 0 of
    ''' the selected grid row. Any other key, or no grid, yields Nothing.
    ''' </summary>
    Default Public Overrides ReadOnly Property [Object](
                                            ByVal ObjType As String) _
                                        As Object
        Get

            Select Case UCase$(ObjType)
                Case "AKTE"
                    'Ich habe diesem Objekt die aktuell angezeigte Akte 
                    'übergeben...
                    If Not frmRTZListe Is Nothing Then

                        With GVDaten.Register

                            Return .Akte(eSperren.DR2,
                                                Allgemein.MachDRNr6st(
                                                    frmRTZListe.cellText(frmRTZListe.Row(), 0)), False)

                        End With

                    End If

            End Select

        End Get

    End Property


    ''' <summary>
    ''' Scans every DR2 Akte from the Bis year down to the Von year and from the highest number down
    ''' to 1, keeping the agreements that pass the filters. It then trims, sorts and displays the
    ''' result, or reports that nothing was found. If mBreak stops the scan early, the rows
    ''' collected so far are still shown.
    ''' </summary>
    Private Sub DoTheLoop()

        Dim I As Integer, J As Integer, K As Integer
        Dim Akte As DRAkte
        Dim vonUTag As Integer
        Dim bisUTag As Integer
        Dim temp As String
        Dim hilf(8) As String
        Dim ok As Boolean, isAufhebung As Boolean, ohneForderung As Boolean
        Dim newUTag As Integer
        Dim minSaldo As Double


        mCount = 0
        ' Starts with 101 row slots (indexes 0 to 100); more are added in steps of GRENZE as
        ' needed.
        ReDim mDaten(5, GRENZE)

        ' Minimum balance from the installment module's own registry key. It decides which
        ' agreements count as open or settled.
        minSaldo = clsRtm.WSVal(clsRtm.RegLesen(clsRtm.HKeys.HKEY_CURRENT_USER, clsCommon.PROG_ID & "\Ratenzahlung", "MinSaldo"))


        mInfo = New clsProgress

        With mInfo

            .InfoText = "Ich bearbeite Akte..."
            .Go(GoParams, clsProgress.ProgressDialogTyp.ProgressBarMarquee, "Bearbeitung")

        End With

        mSearching = True

        ' A date bound that is left empty stays 0, and 0 means that side of the range is open in
        ' the date filter below.
        If Len(mVonDatum) > 0 Then vonUTag = clsCommon.JulianDay(mVonDatum)
        If Len(mBisDatum) > 0 Then bisUTag = clsCommon.JulianDay(mBisDatum)

        For J = clsRtm.IntVal(mBisJahr) To clsRtm.IntVal(mVonJahr) Step -1

            If mBreak Then Exit For
            ' Two-digit year suffix: 2024 + 100 = 2124 gives "24", and a year of 5 would give 105,
            ' so "05".
            temp = Right$(J + GRENZE, 2)

            ' Highest Akte number used in that year. The records are then read from this number
            ' down to 1.
            K = clsRtm.IntVal(Register.LetzteAkte(eSperren.DR2, clsRtm.IntVal(temp)))
            If K > 0 Then

                For I = K To 1 Step -1

                    If mBreak Then Exit For

                    ' The DR number is the running number followed by the year suffix, so number 7
                    ' in 2024 becomes "724".
                    Akte = Register.Akte(eSperren.DR2, I & temp, True, , True)

                    If Not Akte Is Nothing AndAlso Akte.Register = eSperren.DR2 Then


                        With Akte

                            If Not mInfo Is Nothing Then mInfo.InfoText = "Ich bearbeite Akte " & .SchoenDRNr

                            If .Fehler = AktenFehler.keinFehler Then

                                ' Defaults for each record: not listed, normal filter path, amount
                                ' shown as is.
                                ok = False

                                isAufhebung = True

                                ohneForderung = False

                                If .Ratenzahlung.Aktiv Then

                                    ' Date of the last balance and the next payment date.
                                    hilf(7) = .Ratenzahlung.ZahlungsDatum
                                    hilf(8) = .Ratenzahlung.ZahlungsDatum2


                                    ' Decides whether the record takes the normal path
                                    ' (isAufhebung True) or the special settled-without-debt path.
                                    ' For rtzAlle, isAufhebung stays True.
                                    Select Case mTyp
                                        Case eRTZTyp.rtzOffene

                                            isAufhebung = .Ratenzahlung.SummeHF > 0

                                            If minSaldo > 0 Then

                                                ' With a positive minSaldo, an open agreement must
                                                ' also have a total claim above that minimum.
                                                If isAufhebung Then isAufhebung = .GesamtForderung > minSaldo

                                            End If

                                        Case eRTZTyp.rtzErledigte

                                            isAufhebung = True

                                            ' A settled list shows agreements with no outstanding
                                            ' installment sum whose claim is still above minSaldo,
                                            ' with amount 0. These rows skip the ok rules, search
                                            ' term and date filter below.
                                            If .Ratenzahlung.SummeHF = 0 Then

                                                If .GesamtForderung > minSaldo Then

                                                    isAufhebung = False
                                                    ohneForderung = True
                                                    ok = True

                                                End If

                                            End If

                                    End Select

                                    ' On the normal path: the open list needs a positive claim,
                                    ' the settled list a claim of at most minSaldo, and the all
                                    ' list accepts every active agreement.
                                    If isAufhebung Then

                                        Select Case mTyp

                                            Case eRTZTyp.rtzOffene

                                                ok = clsRtm.IntVal(.GesamtForderung) > 0

                                            Case eRTZTyp.rtzErledigte

                                                ok = clsRtm.IntVal(.GesamtForderung) <= minSaldo

                                            Case Else

                                                ok = True

                                        End Select

                                    End If

                                    If Len(mSuch) > 0 Then

                                        If isAufhebung Then

                                            ' mSuch is stored upper-cased, so matching against the
                                            ' upper-cased first address line of debtor 1 ignores
                                            ' letter case.
                                            ok = ok AndAlso InStr(1, UCase$(.Schuldner(1).Adr1Zeile), mSuch) > 0

                                        End If

                                    End If

                                    ' The date filter applies only when at least one bound was
                                    ' given.
                                    If ok AndAlso bisUTag + vonUTag > 0 Then

                                        If isAufhebung Then


                                            ' The filter needs a next payment date that differs
                                            ' from the last balance date; without one, the record
                                            ' is excluded.
                                            If hilf(7) <> hilf(8) Then

                                                newUTag = clsCommon.JulianDay(hilf(8))

                                                If vonUTag = 0 Then

                                                    ok = newUTag <= bisUTag

                                                ElseIf bisUTag = 0 Then

                                                    ok = newUTag >= vonUTag

                                                Else

                                                    ok = newUTag <= bisUTag And newUTag >= vonUTag

                                                End If

                                            Else

                                                ok = False

                                            End If

                                        End If

                                    End If

                                    If ok Then

                                        ' Grows by GRENZE when the next index is past the end: the
                                        ' 102nd row (mCount 101, upper bound 100) makes the array
                                        ' 200 slots long.
                                        If UBound(mDaten, 2) < mCount Then _
                                            ReDim Preserve mDaten(5, UBound(mDaten, 2) + GRENZE)

                                        mDaten(0, mCount) = Allgemein.MachDRNr6st(.DRNr, True)
                                        mDaten(1, mCount) = .Glaeubiger.Name1 & " " & .Glaeubiger.Name2
                                        mDaten(2, mCount) = .Schuldner(1).Name1 & " " & .Schuldner(1).Name2

                                        If ohneForderung Then

                                            mDaten(3, mCount) = clsRtm.WSStr(0, clsCommon.Curr_Digits)

                                        Else

                                            mDaten(3, mCount) = clsRtm.WSStr(.GesamtForderung, clsCommon.Curr_Digits)

                                        End If

                                        mDaten(4, mCount) = clsCommon.DateTo8(hilf(7))
                                        ' Column 5 stays empty when there is no separate next
                                        ' payment date.
                                        If hilf(7) <> hilf(8) Then

                                            mDaten(5, mCount) = clsCommon.DateTo8(hilf(8))

                                        End If

                                        mCount += 1

                                    End If


                                End If

                            End If

                        End With

                    End If

                Next I

            End If

        Next J


        mSearching = False

        mInfo?.Dispose()
        mInfo = Nothing

        If mCount > 0 Then

            ' mCount becomes the last row index. Quicksort, FillData and SortExtern rely on this,
            ' and trimming removes the empty slots.
            mCount -= 1
            ReDim Preserve mDaten(5, mCount)

            InitGrid()

            Using sorter As New clsQuicksort

                ' Sorts mDaten in place by calling back into Compare and Swap on this object.
                sorter.Quicksort(0, mCount, Me)

            End Using

            FillData()

        Else

            clsRtm.WSMsgBox("Es wurden keine Daten gefunden.", "Hinweis")

        End If


    End Sub

    ''' <summary>
    ''' Copies mDaten into the grid, row by row, replacing its contents. The direction of the walk
    ''' gives the displayed order, so grid row n matches the nth row in sort order.
    ''' </summary>
    Private Sub FillData()

        Dim I As Integer, J As Integer, K As Integer
        Dim hilf() As String
        Dim x As Integer, xto As Integer, step1 As Integer

        WSStart.ChangeMouse(True)

        If clsRtm.IsBound(mDaten) Then

            If mSortOrder = SortOrder.Descending Then

                x = UBound(mDaten, 2)
                xto = 0
                step1 = -1

            Else

                x = 0
                xto = UBound(mDaten, 2)
                step1 = 1

            End If

            K = UBound(mDaten, 1)

            ReDim hilf(K)

            With frmRTZListe

                .Clear(True)
                For I = x To xto Step step1

                    For J = 0 To K

                        hilf(J) = mDaten(J, I)

                    Next J

                    .EintragHinzufuegen(hilf)

                Next I

            End With

        End If
        WSStart.ChangeMouse(False)

    End Sub

    ''' <summary>
    ''' Creates and shows the grid. Its title and its registry name depend on the list type, so each
    ''' type keeps its own layout settings.
    ''' </summary>
    Private Sub InitGrid()

        Dim TypName As String = String.Empty
        Dim RegName As String = String.Empty

        Select Case mTyp

            Case eRTZTyp.rtzOffene

                TypName = "der offenen "
                RegName = "Offene"

            Case eRTZTyp.rtzErledigte

                TypName = "der erledigten "
                RegName = "Erledigt"

            Case eRTZTyp.rtzAlle

                TypName = "aller "
                RegName = "Alle"

        End Select

        RegName = "frmListe" & RegName

        frmRTZListe = New frmList(Me, FORMATSTRING,
                                        "Liste " & TypName & "Ratenzahlungen", True, False, True)

        With frmRTZListe

            .RegistryName = RegName

            .ChangeButton(myButtons.btnVorschau, clsRtm.StandardText(StringIDs.Preview), "Vorschau anzeigen")
            .AddCommand(myButtons.btnDrucken, clsRtm.StandardText(StringIDs.[Print]), "Drucken der Liste")
            .AddCommand(myButtons.btnBearbeiten, clsRtm.StandardText(StringIDs.Edit), "Diese Akte mit dem Ratenzahlungsmodul bearbeiten")
            .AddCommand(myButtons.btnLoeschen, clsRtm.StandardText(StringIDs.[Delete]), "Diese Ratenzahlung löschen")
            .AddCommand(myButtons.btnRegister, "&Register", "Öffnen der Akte im Dienstregister")
            .AddCommand(myButtons.btnNeueListe, "Neue L&iste", "Eine neue Liste der Ratenzahlungen erstellen")
            .SortedExtern = False
            .HinweisText = "Klicken Sie auf die Spaltenbezeichnung um die Sortierung zu ändern"
            .Go(GoParams)

        End With

        UpdateStatusbar()

    End Sub

    ''' <summary>
    ''' Asks for confirmation, then clears the Ratenzahlung of the Akte in the given grid row,
    ''' writes the Akte back and removes the row from the grid.
    ''' </summary>
    Private Sub DeleteRTZ(Zeile As Integer)
        Dim daten() As String
        Dim akte As DRAkte

        ' A negative row means the current selection, as passed by the Delete key handler.
        If Zeile < 0 Then Zeile = frmRTZListe.Row()

        daten = frmRTZListe.GibDatensatz(Zeile)

        If clsRtm.IsBound(daten) Then


                ' The default button is Button2, so pressing Enter answers No.
                If clsRtm.WSMsgBox("Möchten Sie die Ratenzahlung zu" & _
                            " DR-Nr. " & Gemeinsam.SchoenDR(daten(0)) & _
                            " wirklich löschen?", clsRtm.OptText(clsRtm.StandardText(StringIDs.[Delete])), WSMsgBoxButtons.YesNo, TDStandardIcon.Question, MessageBoxDefaultButton.Button2) = TaskDialogResult.Yes Then


                    akte = Register.Akte(eSperren.DR2, daten(0))

                    If Not akte Is Nothing Then

                        With akte

                            With .Ratenzahlung

                                .Clear()

                            End With

                            .Schreiben()

                        End With

                    End If

                    frmRTZListe.RemoveItem(Zeile)

                End If


        End If


    End Sub

    Private Sub Bearbeiten()

        ' Starts program 92410 with "/Object:Akte", the same key the default Object property
        ' answers with the selected row's Akte.
        WSStart.CallProgID(92410, "/Object:Akte")

    End Sub

    ''' <summary>
    ''' Loads the stored printer defaults and opens the printer assistant. Its Ready or Preview
    ''' event starts the actual printing, and mPreview is replaced there by the assistant's value.
    ''' </summary>
    Private Sub DruckListe(Preview As Boolean)

        mPreview = Preview

        mDruckerName = clsRtm.RegLesen(clsRtm.HKeys.HKEY_CURRENT_USER, REGKEY, "Drucker")
        mSchacht = clsRtm.IntVal(clsRtm.RegLesen(clsRtm.HKeys.HKEY_CURRENT_USER, REGKEY, "Schacht"))
        mAnzahlDrucke = clsRtm.IntVal(clsRtm.RegLesen(clsRtm.HKeys.HKEY_CURRENT_USER, REGKEY, "Anzahldrucke"))
        mDuplex = clsRtm.IntVal(clsRtm.RegLesen(clsRtm.HKeys.HKEY_CURRENT_USER, REGKEY, "Duplexdruck"))

        ' A missing or zero copy count becomes one copy.
        If mAnzahlDrucke < 1 Then mAnzahlDrucke = 1

        mPrinterAssi = New clsPrinterAssi("ListeRTZ", False, False, False, mDruckerName, mSchacht, mAnzahlDrucke, mDuplex, eNachrichtenVersand.nvDrucken, Nothing)

        With mPrinterAssi

            .Go(New GoParams(GoParams.ProgID))

        End With

    End Sub

    ''' <summary>
    ''' Prints the rows currently in the grid, in grid order, so deleted rows and the current sort
    ''' are reflected. Each page has PrintHeader, rows with mm/mmExt, and a closing line after the
    ''' last row.
    ''' </summary>
    Private Sub StartDruck(OwnerObject As IWin32Window)
        Dim i As Integer, j As Integer
        Dim daten() As String
        Dim z As Integer, y As Double
        Dim gedruckt As Boolean

        ' z is the row count. The page total must be known before the first header prints.
        z = frmRTZListe.GridRows()
        ' Ceiling of rows / MAXZEILEN, e.g. 120 rows give 3 pages and 110 give 2, except that one
        ' extra row still fits on the first page. It must be set
        ' before the first PrintHeader, which prints "Seite x von mAnzahlSeiten".
        If z Mod MAXZEILEN = 0 OrElse (z > 1 AndAlso z Mod MAXZEILEN = 1) Then

            mAnzahlSeiten = z \ MAXZEILEN

        Else

            mAnzahlSeiten = z \ MAXZEILEN + 1

        End If

        ' The document title, copy count, preview flag, printer and tray come from the fields set
        ' in mPrinterAssi_Ready.
        mDrucker = New Druck(OwnerObject, "Liste der Ratenzahlungen", mAnzahlDrucke, mPreview, mDruckerName, mSchacht)

        With mDrucker

            i = 1
            PrintHeader(i)
            y = 31
            For j = 0 To z - 1

                daten = frmRTZListe.GibDatensatz(j)

                .mm(y, S1, Gemeinsam.SchoenDR(daten(0)))
                .mmExt(y, S2, daten(1), 0, 50)
                .mmExt(y, S3, daten(2), 0, 50)
                .mm(y, S4, daten(3), Druck.eWSDruckKonstantenVB6.wsRechtsbuendig)
                .mm(y, S5, daten(4), Druck.eWSDruckKonstantenVB6.wsRechtsbuendig)
                .mm(y, S6, daten(5), Druck.eWSDruckKonstantenVB6.wsRechtsbuendig)

                ' A new page starts after the row whose index is a multiple of MAXZEILEN, unless it
                ' is the last row, so the
                ' first page holds rows 0 to 55. Later pages start at y 27 instead of 31 because
                ' their first row is placed after the header.
                If j > 0 AndAlso j Mod MAXZEILEN = 0 AndAlso j < z - 1 Then

                    .AddPage()
                    i += 1
                    gedruckt = True
                    PrintHeader(i)
                    y = 27

                End If

                ' An extra 2 is added after every fifth row to group the rows: rows 0 to 4 print
                ' at 31, 35, 39, 43 and 47, and row 5 prints at 53. This is skipped on the row
                ' that ended a page.
                If j > 0 AndAlso Not gedruckt AndAlso (j + 1) Mod 5 = 0 Then y += 2

                ' After a page break this moves y from 27 to 31, the same start as on page 1.
                y += 4
                gedruckt = False

            Next j
            ' The loop has already advanced past the last row, so the closing line is drawn 2
            ' above the next row position.
            y -= 2
            .LinieMM(y, S1, y, S6)

            .Print()

        End With

        ' In preview mode the Druck object is kept and only released in clsRTZListe_DisposeWS.
        If Not mPreview Then

            mDrucker.Dispose()
            mDrucker = Nothing

        End If

    End Sub

    Private Sub PrintHeader(Seite As Integer)
        Dim text As String
        Dim kopfzeile As String

        If Not mDrucker Is Nothing Then

            If mSortOrder = SortOrder.Descending Then

                text = "abwärts"

            Else

                text = "aufwärts"

            End If

            kopfzeile = frmRTZListe.Text & " vom " & clsCommon.DateTo8(Allgemein.GVDatum) & ", " _
                & text & " sortiert nach """ _
                 & frmRTZListe.ColumnText(mSortColumn) & """"


            With mDrucker

                .mm(15, 15, kopfzeile, 10, Druck.eWSDruckKonstantenVB6.wsUnterstrichen)
                .mm(25, S1, "DR-Nr.")
                .mm(25, S2, "Gläubiger")
                .mm(25, S3, "Schuldner")
                ' Headers in the right-aligned columns use two lines, at 22 and 25, all ending
                ' above the rule at 26.
                .mm(22, S4, "Forderung", Druck.eWSDruckKonstantenVB6.wsRechtsbuendig)
                .mm(25, S4, clsCommon.CurrName, Druck.eWSDruckKonstantenVB6.wsRechtsbuendig)
                .mm(22, S5, "letzter", Druck.eWSDruckKonstantenVB6.wsRechtsbuendig)
                .mm(25, S5, " Saldo am", Druck.eWSDruckKonstantenVB6.wsRechtsbuendig)
                .mm(22, S6, "nächster Zahl-", Druck.eWSDruckKonstantenVB6.wsRechtsbuendig)
                .mm(25, S6, "ungstermin", Druck.eWSDruckKonstantenVB6.wsRechtsbuendig)
                .LinieMM(26, S1, 26, S6)

                text = "Seite " & Seite & " von " & mAnzahlSeiten

                .mm(272, S1, text)

                CopyRightDruck(mDrucker, False)

            End With

        End If

    End Sub

    ''' <summary>
    ''' Shows the current sort direction and column in the grid's status bar. It must be called
    ''' again after every re-sort.
    ''' </summary>
    Private Sub UpdateStatusbar()

        If Not frmRTZListe Is Nothing Then

            Dim text As String

            If mSortOrder = SortOrder.Descending Then

                text = "Abwärts"

            Else

                text = "Aufwärts"

            End If

            With frmRTZListe

                .Statustext(wsIcons.eIcons.INFORMATION) = text & " sortiert nach " & Chr(34) _
                    & .ColumnText(mSortColumn) & Chr(34)

            End With

        End If
    End Sub

    ''' <summary>
    ''' The search term setter is part of iSortHelper, and this implementation ignores the value.
    ''' </summary>
    Public WriteOnly Property Suchbegriff As Object Implements iSortHelper.Suchbegriff
        Set(value As Object)
        End Set
    End Property

    ''' <summary>
    ''' Swaps all six columns of the two rows, so each agreement stays together.
    ''' </summary>
    Public Sub Swap(v1 As Integer, v2 As Integer, ByRef Zusatz As Object) Implements iSortHelper.Swap
        For ct As Integer = 0 To UBound(mDaten, 1)
            clsRtm.Swap(mDaten(ct, v1), mDaten(ct, v2))
        Next
    End Sub

    ''' <summary>
    ''' Orders row Vergleich against row Pivot by mSortColumn, returning -1, 0 or 1, with ascending
    ''' meaning always. The column type decides the comparison: DR ordinal, text, amount or date.
    ''' </summary>
    Public Function Compare(Vergleich As Integer, Pivot As Integer,
                            PivotNeu As eCompareMethod,
                            ByRef Zusatz As Object) As eCompareResults _
                            Implements iSortHelper.Compare

        Dim I As Integer

        I = mSortColumn

        Select Case mSortColumn

            Case 0

                ' DR numbers are compared by the difference of their Allgemein.OrdNummer values,
                ' reduced to its sign.
                Select Case Allgemein.OrdNummer(mDaten(I, Vergleich)) - Allgemein.OrdNummer(mDaten(I, Pivot))

                    Case 0

                        Return 0

                    Case Is < 0

                        Return -1

                    Case Else

                        Return 1

                End Select

            Case 1, 2

                If mDaten(I, Vergleich) > mDaten(I, Pivot) Then

                    Return 1

                ElseIf mDaten(I, Vergleich) < mDaten(I, Pivot) Then

                    Return -1

                Else

                    Return 0

                End If

            Case 3

                ' Amounts are parsed back from the WSStr text, so they compare by value and not by
                ' their characters.
                Return Math.Sign(clsRtm.WSVal(mDaten(I, Vergleich)) - clsRtm.WSVal(mDaten(I, Pivot)))

            Case Else

                ' Columns 4 and 5 hold dates and compare by their clsCommon.JulianDay values.
                Return Math.Sign(clsCommon.JulianDay(mDaten(I, Vergleich)) - clsCommon.JulianDay(mDaten(I, Pivot)))

        End Select

    End Function

    ''' <summary>
    ''' Releases, when present, the Druck object kept for preview, the grid and the assistant.
    ''' </summary>
    Private Sub clsRTZListe_DisposeWS() Handles Me.DisposeWS

        If Not mDrucker Is Nothing Then

            mDrucker.Dispose()
            mDrucker = Nothing

        End If

        If Not frmRTZListe Is Nothing Then

            frmRTZListe.Schliessen()
            frmRTZListe = Nothing

        End If

        If Not Assi Is Nothing Then

            Assi.Schliessen()
            Assi = Nothing

        End If

    End Sub


    ''' <summary>
    ''' Dispatches the grid commands. Any command pressed during a scan also stops it.
    ''' </summary>
    Private Sub frmRTZListe_CommandClick(sender As Object, e As WSCommandClickEventArgs) _
        Handles frmRTZListe.CommandClick

        ' The Static flag makes a command that arrives while another is still being handled do
        ' nothing.
        Static WasHere As Boolean

        If Not WasHere Then

            WasHere = True
            If mSearching Then mBreak = True

            Select Case e.ID

                Case myButtons.btnVorschau, myButtons.btnDrucken

                    DruckListe(e.ID = myButtons.btnVorschau)

                Case myButtons.btnBearbeiten

                    Bearbeiten()

                Case myButtons.btnLoeschen

                    DeleteRTZ(frmRTZListe.Row())

                Case myButtons.btnSuchen

                    frmRTZListe.Suchen(True)

                Case myButtons.btnRegister


                        If frmRTZListe.Row() >= 0 Then

                            Dim drnr As String

                            drnr = Allgemein.MachDRNr6st(frmRTZListe.CellText(frmRTZListe.Row(), 0))


                            ' Removes the two-character year suffix and opens the register only
                            ' when the remaining running number is positive.
                            If clsRtm.IntVal(Left(drnr, Len(drnr) - 2)) > 0 Then

                                WSStart.CallProgID(91221, "/Seite:Ford /DRNr:" & drnr)

                            End If

                        End If


                Case myButtons.btnNeueListe

                    WSStart.CallProgID(92420)

                Case myButtons.btnAbbruch

            End Select

            WasHere = False

        End If

    End Sub

    ''' <summary>
    ''' Checks page 1 before the assistant accepts it: both years are required, Von must not exceed
    ''' Bis, and if both dates are given, Von Datum must not be after Bis Datum.
    ''' </summary>
    Private Sub Assi_AssValidate(Page As Integer, ByRef Cancel As Boolean, ByRef Msg As String, ByRef ErrObjNr As Integer) _
        Handles Assi.AssValidate

        With Assi

            Select Case Page

                Case 1

                    If Len(.Data(2).Result) = 0 Then

                        Cancel = True
                        Msg = "Sie müssen ein Von-Jahr angeben"
                        ErrObjNr = 2
                        Exit Sub

                    End If

                    If Len(.Data(3).Result) = 0 Then

                        Cancel = True
                        Msg = "Sie müssen ein Bis-Jahr angeben"
                        ErrObjNr = 3
                        Exit Sub

                    End If

                    ' There is no Exit Sub here, so a failing date check below replaces this
                    ' message and ErrObjNr.
                    If clsRtm.IntVal(.Data(2).Result) > clsRtm.IntVal(.Data(3).Result) Then

                        Cancel = True
                        Msg = "Das Von-Jahr ist grösser als das Bis-Jahr"
                        ErrObjNr = 2

                    End If

                    If Len(.Data(5).Result) > 0 AndAlso Len(.Data(6).Result) > 0 Then

                        If clsCommon.JulianDay(.Data(5).Result) > clsCommon.JulianDay(.Data(6).Result) Then

                            Cancel = True
                            Msg = "Das Von-Datum ist größer als das Bis-Datum"
                            ErrObjNr = 5
                            Exit Sub

                        End If

                    End If

            End Select

        End With

    End Sub

    ''' <summary>
    ''' Builds the six controls of page 1 and pre-fills them from the fields loaded in InitAssi.
    ''' Data indexes 1 to 6 are the same ones read by AssValidate and AssSaveResults.
    ''' </summary>
    Private Sub Assi_AssLoadPage(Page As Integer, ByRef Titel As String, ByRef Hilfe As String) Handles Assi.AssLoadPage

        With Assi

            Select Case Page

                Case 1

                    Titel = "Wählen Sie den Typ und den Bereich der Suche aus"
                    .Elemente = 6

                    With .Data(1)

                        .TypeOfControl = assControlType.eOptionButton
                        .Caption = "Liste der &offenen Ratenzahlungen|" & _
                            "Liste der &erledigten Ratenzahlungen|" & _
                            "A&lle Ratenzahlungen"
                        ' The option index is the eRTZTyp value, so option 2 selects rtzErledigte.
                        .Result = CInt(mTyp)

                    End With

                    With .Data(2)

                        .TypeOfControl = assControlType.eEditField
                        .MaxLength = 4
                        .Typ = eEditfieldTypen.typZIFFERN
                        .ShowUpDown = True
                        .Decimals = 0
                        .Caption = "&Von Jahr"
                        .Result = mVonJahr

                    End With

                    With .Data(3)

                        .TypeOfControl = assControlType.eEditField
                        .Typ = eEditfieldTypen.typZIFFERN
                        .ShowUpDown = True
                        .MaxLength = 4
                        .Decimals = 0
                        .Caption = "&Bis Jahr"
                        .Result = mBisJahr

                    End With

                    With .Data(4)

                        .Hilfe = vbCr & "In der Adresse d. Schuldn. muss folgender Begriff enthalten sein:"
                        .TypeOfControl = assControlType.eEditField
                        .Caption = "S&uchbegriff"
                        .Typ = eEditfieldTypen.typALLES
                        .MaxLength = 30
                        .UseWidth = True
                        .Result = mSuch

                    End With

                    With .Data(5)

                        .Hilfe = vbCr & "In welchem Bereich soll der nächste Zahlungstermin liegen?"
                        .TypeOfControl = assControlType.eEditField
                        .Caption = "V&on Datum"
                        .Typ = eEditfieldTypen.typDATUM
                        .MaxLength = 8

                        .Result = mVonDatum

                    End With

                    With .Data(6)

                        .TypeOfControl = assControlType.eEditField
                        .Typ = eEditfieldTypen.typDATUM
                        .MaxLength = 8
                        .Caption = "B&is Datum"
                        .Result = mBisDatum

                    End With

            End Select

        End With

    End Sub

    ''' <summary>
    ''' Copies the page 1 inputs back into the fields used by DoTheLoop.
    ''' </summary>
    Private Sub Assi_AssSaveResults(Page As Integer) _
        Handles Assi.AssSaveResults

        With Assi

            Select Case Page

                Case 1

                    mTyp = CInt(.Data(1).Result)
                    mVonJahr = .Data(2).Result
                    mBisJahr = .Data(3).Result
                    ' Upper-cased here so the InStr check in DoTheLoop ignores letter case.
                    mSuch = UCase$(.Data(4).Result)
                    mVonDatum = .Data(5).Result
                    mBisDatum = .Data(6).Result

            End Select

        End With

    End Sub

    ''' <summary>
    ''' Saves the inputs for the next run, loads the stored sort settings and runs the scan. mBreak
    ''' is cleared before and after the scan so a stale cancel does not cut it short or carry over.
    ''' </summary>
    Private Sub Assi_AssReady() Handles Assi.AssReady


            clsRtm.RegSchreiben(clsRtm.HKeys.HKEY_CURRENT_USER, REGKEY, "Typ", CInt(mTyp))
            clsRtm.RegSchreiben(clsRtm.HKeys.HKEY_CURRENT_USER, REGKEY, "VonJahr", mVonJahr)
            clsRtm.RegSchreiben(clsRtm.HKeys.HKEY_CURRENT_USER, REGKEY, "BisJahr", mBisJahr)
            clsRtm.RegSchreiben(clsRtm.HKeys.HKEY_CURRENT_USER, REGKEY, "Suchbegriff", mSuch)
            clsRtm.RegSchreiben(clsRtm.HKeys.HKEY_CURRENT_USER, REGKEY, "VonDatum", mVonDatum)
            clsRtm.RegSchreiben(clsRtm.HKeys.HKEY_CURRENT_USER, REGKEY, "BisDatum", mBisDatum)

            mBreak = False

            mSortColumn = clsRtm.IntVal(clsRtm.RegLesen(clsRtm.HKeys.HKEY_CURRENT_USER, REGKEY, "SortColumn"))
            mSortOrder = clsRtm.IntVal(clsRtm.RegLesen(clsRtm.HKeys.HKEY_CURRENT_USER, REGKEY, "SortOrder"))
            ' With System.Windows.Forms.SortOrder, None (0) or any out-of-range value becomes
            ' Ascending.
            If mSortOrder < SortOrder.Ascending OrElse mSortOrder > SortOrder.Descending Then _
                mSortOrder = SortOrder.Ascending

            If mSortColumn < 0 Then mSortColumn = 0

            DoTheLoop()

            mBreak = False


    End Sub

    ''' <summary>
    ''' Takes over the printer assistant's choices, then prints or previews with that assistant's
    ''' form as owner.
    ''' </summary>
    Private Sub mPrinterAssi_Ready(DevName As String, Schacht As Int32, Vorschau As Boolean, AnzahlDrucke As Integer, Duplex As Boolean,
                                   Empfaenger As String, VersandArt As eNachrichtenVersand) Handles mPrinterAssi.Ready

        mDruckerName = DevName
        mSchacht = Schacht
        mPreview = Vorschau
        mAnzahlDrucke = AnzahlDrucke
        mDuplex = Duplex

        StartDruck(mPrinterAssi.AssiForm)

    End Sub

    Private Sub mPrinterAssi_Preview(DevName As String, Schacht As Int32, Duplex As Boolean) Handles mPrinterAssi.Preview

        ' Preview always uses one copy and the preview flag.
        mPrinterAssi_Ready(DevName, Schacht, True, 1, Duplex, "", eNachrichtenVersand.nvDrucken)

    End Sub

    ''' <summary>
    ''' A double-click edits the selected Akte in the same way as the Edit command; the row argument
    ''' is not used.
    ''' </summary>
    Private Sub frmRTZListe_GridDblClick(Row As Integer) Handles frmRTZListe.GridDblClick

        Bearbeiten()

    End Sub

    Private Sub frmRTZListe_KeyDown(sender As Object, e As KeyEventArgs) Handles frmRTZListe.KeyDown


            Select Case e.KeyCode

                Case Keys.Delete

                    e.Handled = True
                    ' Marked handled so the key is not processed further; -1 deletes the current
                    ' row.
                    DeleteRTZ(-1)

            End Select


    End Sub

    ''' <summary>
    ''' Clicking the sorted column again toggles the direction; clicking another column keeps the
    ''' direction and changes the column. mDaten is then re-sorted and the grid refilled.
    ''' </summary>
    Private Sub frmRTZListe_SortExtern(Column As Integer) _
        Handles frmRTZListe.SortExtern

        If mSortColumn = Column Then

            If mSortOrder = SortOrder.Descending Then

                mSortOrder = SortOrder.Ascending

            Else

                mSortOrder = SortOrder.Descending

            End If

        End If

        mSortColumn = Column

        Using sorter As New clsQuicksort

            sorter.Quicksort(0, mCount, Me)

        End Using

        FillData()

        UpdateStatusbar()


    End Sub

    Private Sub Assi_DisposeWS(sender As Object, ByRef Cancel As Boolean) Handles Assi.DisposeWS
        ' If the assistant closes before any grid exists, for example when it is cancelled or no
        ' data is found, the whole object is disposed.
        If frmRTZListe Is Nothing Then Dispose()

    End Sub

    ''' <summary>
    ''' Closing the grid ends this list and disposes the object.
    ''' </summary>
    Private Sub frmRTZListe_DisposeWS(sender As Object, ByRef Cancel As Boolean) Handles frmRTZListe.DisposeWS

        Dispose()

    End Sub

    Private Sub mInfo_Abbruch(ByRef Cancel As Boolean, ProgressID As Integer) Handles mInfo.Abbruch

        ' Cancelling the progress dialog stops DoTheLoop at the next record.
        mBreak = True

    End Sub

    Private Sub mInfo_Start(ProgressID As Integer) Handles mInfo.Start

        mBreak = False

    End Sub

End Class
