' Lists addresses whose first linked EV and/or insolvency record falls into a chosen date window,
' shows them in a grid and prints them as a table. Go opens a one-page wizard through InitAssi,
' whose settings are read from and written back to the current user's registry. On AssReady,
' DoTheLoop walks an address index ordered by Name1, and the index's Action event appends each
' matching address to mDaten and mSatznummer. ShowResult copies those rows into a frmList, whose
' print and preview buttons run Drucken; Drucken paginates the grid rows with PrintHeader,
' PrintRecord and PrintSLines.
Imports Workshop.GVDaten.DBs
Imports Workshop.WSRtmNet

Imports Workshop.WSRtmNet.WSStart
Public Class clsSearchEVInso
    Inherits WSClass

    Const FRMRELEASE As String = "1.00"
    Const FRMDATE As String = "27.04.2018"
    Const FRMERSTELLTVON As String = "Max Mustermann"
    ''' <summary>
    ''' Registry subkey under the program ID where every wizard setting is kept between runs;
    ''' InitAssi reads it and Assi_AssReady writes it.
    ''' </summary>
    ReadOnly REGKEY As String = clsCommon.PROG_ID & "\ListeEV"
    Const FRMCAPTION As String = "Liste abgegebener EV's / Insolvenzen"
    ''' <summary>
    ''' Growth step for the hit arrays: DoTheLoop starts them with this upper bound, and CheckBounds
    ''' adds this many slots each time they fill.
    ''' </summary>
    Const MAXBOUNDS As Integer = 100
    Const FMTADRESSE As String = "Adresse"
    ''' <summary>
    ''' Column headings, separated by "|", appended to FMTADRESSE; PrintHeader splits the combined
    ''' string back into one heading per column.
    ''' </summary>
    Const FMTEV As String = "|EV-Datum|beim AG|AZ"
    Const FMTINSO As String = "|Inso-Datum|beim AG|AZ"
    ''' <summary>
    ''' Left edges of the printed columns for mm and LinieMM: address, then date, court and AZ of
    ''' the EV, and in the combined layout date, court and AZ of the insolvency.
    ''' </summary>
    Const SP1 As Single = 15
    Const SP2 As Single = 110
    Const SP3 As Single = 135
    Const SP4 As Single = 170
    Const SP5 As Single = 195
    Const SP6 As Single = 220
    Const SP7 As Single = 260
    ''' <summary>
    ''' Bottom limits for rows: 170 + 95 = 265 in portrait and 15 + 183 = 198 in landscape. Drucken
    ''' also tells the layouts apart by comparing MaxZeile with MAXLANDSCAPE.
    ''' </summary>
    Const MAXPORTRAIT As Single = SP4 + 95
    Const MAXLANDSCAPE As Single = SP1 + 183

    ''' <summary>
    ''' Hit table indexed (column, hit); the hit is the last dimension because ReDim Preserve can
    ''' only resize that one. Columns run 0..mLeftBound.
    ''' </summary>
    Dim mDaten(,) As String
    ''' <summary>
    ''' Index record number of each hit, parallel to the second dimension of mDaten, so grid row n
    ''' (1-based) maps to mSatznummer(n - 1).
    ''' </summary>
    Dim mSatznummer() As Integer
    Dim mDrucker As Druck
    Dim mDevName As String
    Dim mSchacht As Integer
    Dim mDuplex As Boolean
    ''' <summary>
    ''' Index of the last stored hit; -1 means none, so the number of hits is mCount + 1.
    ''' </summary>
    Dim mCount As Integer
    Dim mAnzahl As Integer
    Dim mAnzahlDS As Integer
    ''' <summary>
    ''' Date limits as Julian day numbers; 0 means that side of the range is open.
    ''' </summary>
    Dim mVonDatum As Integer
    Dim mBisDatum As Integer
    Dim mSuchTyp As eSuchTyp
    Dim mBreak As Boolean
    Dim mMitDatum As Boolean
    ''' <summary>
    ''' Highest column index in mDaten: 3 for the single EV or Inso layout, 6 for the combined
    ''' layout.
    ''' </summary>
    Dim mLeftBound As Integer
    Dim mFormatString As String
    Dim mFrmCaption As String
    Dim mFRMCAPTIONZUSATZ As String
    ''' <summary>
    ''' Right edge of the table, set by Drucken: 190 in portrait, 198 + 87 = 285 in landscape.
    ''' </summary>
    Dim mRechts As Double
    ''' <summary>
    ''' Vertical position of the header rule, where PrintSLines starts its column separators on each
    ''' page.
    ''' </summary>
    Dim mOben As Double
    Dim mVonBuchstabe As String
    Dim mBisBuchstabe As String
    Dim mSeiten As Integer
    Dim mAktuelleSeite As Integer
    Dim mZaehler As Integer
    Dim WithEvents Assi As frmWSAssistent
    Dim WithEvents frmGrid As frmList
    Dim WithEvents mIndex As clsWSIndex
    Dim WithEvents mInfo As clsProgress

    ''' <summary>
    ''' IDs of the list window's command buttons, compared with WSCommandClickEventArgs.ID in
    ''' frmGrid_CommandClick.
    ''' </summary>
    Private Enum myButtons
        btnSuchen = -1
        btnDrucken = 0
        btnAbbrechen = 1
        btnVorschau = 2
    End Enum

    ''' <summary>
    ''' Wizard element numbers. assPrinter also serves as the number of the wizard's only page in
    ''' the Assi handlers.
    ''' </summary>
    Private Enum eCtrls
        assPrinter = 1
        assTyp = 2
        assVonDatum = 3
        assBisDatum = 4
        assVonBuchstabe = 5
        assBisBuchstabe = 6
    End Enum

    ''' <summary>
    ''' Numbered 0..4, so the wizard's option group result 1..4 maps straight onto
    ''' suchEV..suchEVUNDInso; InitAssi falls back to suchEV for 0 or anything above 4.
    ''' </summary>
    Private Enum eSuchTyp
        suchKein
        suchEV
        suchInso
        suchEVODERInso
        suchEVUNDInso
    End Enum

    ''' <summary>
    ''' Answers an "ADRESSE" query (in any letter case) while a result list and index exist. The
    ''' name fields are read from the index record behind the grid's current row. "AKTE" and any
    ''' other type give Nothing.
    ''' </summary>
    Default Public ReadOnly Property [Object](ByVal ObjType As String, ByVal Caller As Object) As Object
        Get
            Dim Adr As Adresse = Nothing

            Select Case UCase(ObjType)
                Case "AKTE"
                Case "ADRESSE"
                    If frmGrid IsNot Nothing Then
                        If mIndex IsNot Nothing Then
                            Adr = New Adresse
                            ' frmGrid.Row is one-based here, hence the -1 into mSatznummer, whose
                            ' order matches the rows added in ShowResult.
                            Dim Rec As clsWSRecord = mIndex.Recordset.Record(mSatznummer(frmGrid.Row(Nothing) - 1), False, False)
                            Adr.Name1 = Rec.Fields(DBs.fAdrName1)
                            Adr.Name2 = Rec.Fields(DBs.fAdrName2)
                            Adr.Strasse = Rec.Fields(DBs.fAdrStrasse)
                            Adr.PLZOrt = Rec.Fields(DBs.fAdrPLZOrt)
                            Rec = Nothing
                            Return Adr
                        End If
                    End If
            End Select
            Return Nothing
        End Get
    End Property

    Public ReadOnly Property Value(ByVal ValType As String, ByVal Caller As Object) As Object
        Get
            Return Nothing
        End Get
    End Property

    Public ReadOnly Property FileCaps As FileCapabilities
        Get
            ' No file capabilities are reported until a result list exists.
            If frmGrid Is Nothing Then
                Return 0
            Else
                Return 12291
            End If
        End Get
    End Property

    Public Sub FileOperation(ByVal Action As FileOp)
        Select Case Action
            ' A "new" request reopens the wizard, sends the cancel button ID through the list's
            ' click handler and then drops the list reference, so FileCaps falls back to 0.
            Case FileOp.opNew
                InitAssi()
                frmGrid_CommandClick(Nothing, New WSCommandClickEventArgs(myButtons.btnAbbrechen))
                frmGrid = Nothing
            Case FileOp.opOpen
                ' Opening is handed to another program through WSStart.CallProgID; a double-click
                ' in the grid also lands here.
                WSStart.CallProgID(98019)
        End Select
    End Sub

    Public Overloads Overrides Function Go(GoParams As GoParams) As System.Windows.Forms.DialogResult
        Dim f As Form = Nothing

        MyBase.Go(GoParams)
        ' If a wizard form with this caption already exists, it is only focused, so a second Go
        ' does not start a second search.
        If GibForm(f, "frmWSAssistent", FRMCAPTION) Then
            clsRtm.WSSetFocus(f)
            f = Nothing
        Else
            InitAssi()
        End If
        Return DialogResult.OK
    End Function

    ''' <summary>
    ''' Loads the saved settings and opens the wizard. A missing copy count becomes 1 and an invalid
    ''' search type becomes suchEV, so the wizard always starts with usable values. Empty registry
    ''' values for dates and letters mean no limit.
    ''' </summary>
    Private Sub InitAssi()
        mDevName = clsRtm.RegLesen(clsRtm.HKeys.HKEY_CURRENT_USER, REGKEY, "Drucker")
        mSchacht = clsRtm.IntVal(clsRtm.RegLesen(clsRtm.HKeys.HKEY_CURRENT_USER, REGKEY, "Schacht"))
        mDuplex = clsRtm.IntVal(clsRtm.RegLesen(clsRtm.HKeys.HKEY_CURRENT_USER, REGKEY, "Duplex"))
        mAnzahl = clsRtm.IntVal(clsRtm.RegLesen(clsRtm.HKeys.HKEY_CURRENT_USER, REGKEY, "AnzahlDrucke"))
        If mAnzahl = 0 Then mAnzahl = 1
        mSuchTyp = clsRtm.IntVal(clsRtm.RegLesen(clsRtm.HKeys.HKEY_CURRENT_USER, REGKEY, "SuchTyp"))
        If mSuchTyp = 0 OrElse mSuchTyp > eSuchTyp.suchEVUNDInso Then mSuchTyp = eSuchTyp.suchEV
        mVonDatum = clsRtm.IntVal(clsRtm.RegLesen(clsRtm.HKeys.HKEY_CURRENT_USER, REGKEY, "VonDatum"))
        mBisDatum = clsRtm.IntVal(clsRtm.RegLesen(clsRtm.HKeys.HKEY_CURRENT_USER, REGKEY, "BisDatum"))
        mVonBuchstabe = clsRtm.RegLesen(clsRtm.HKeys.HKEY_CURRENT_USER, REGKEY, "VonBuchstabe")
        mBisBuchstabe = clsRtm.RegLesen(clsRtm.HKeys.HKEY_CURRENT_USER, REGKEY, "BisBuchstabe")

        ' The wizard is only started when the address database has records; otherwise the user
        ' just gets a message.
        If DBs.Adressen.Records.Count > 0 Then
            Assi = New frmWSAssistent
            With Assi
                .RegistryName = "ass" & FRMCAPTION
                .AnzahlSchritte = 1
                .Symbol = GoParams.Icon
                .FormCaption = FRMCAPTION
                .Go(GoParams)
            End With
        Else
            clsRtm.WSMsgBox("Es wurden keine Adressen gefunden.", "Fehler", WSMsgBoxButtons.OKOnly, TDStandardIcon.Information, Nothing)
        End If
    End Sub

    ''' <summary>
    ''' Called right after mCount is incremented and before the new slot is written. Once mCount
    ''' reaches the upper bound, both arrays grow by MAXBOUNDS. Example: the first grow takes them
    ''' from 100 to 200 when mCount becomes 100.
    ''' </summary>
    Private Sub CheckBounds()
        If clsRtm.IsBound(mDaten) Then
            If UBound(mDaten, 2) = mCount Then
                ReDim Preserve mDaten(mLeftBound, UBound(mDaten, 2) + MAXBOUNDS)
                ReDim Preserve mSatznummer(UBound(mDaten, 2))
            End If
        End If
    End Sub

    ''' <summary>
    ''' Decides whether a stored date qualifies. An empty string never does. With limits, the date's
    ''' JulianDay must lie inside them; for example Von=100, Bis=0 accepts any day from 100 on.
    ''' Without limits, only an 8-character date is accepted.
    ''' </summary>
    Private Function CheckRecord(Datum As String) As Boolean
        Dim Result As Boolean = False

        If Len(Datum) > 0 Then
            If mMitDatum Then
                If mVonDatum > 0 AndAlso mBisDatum > 0 Then
                    Result = clsCommon.JulianDay(Datum) >= mVonDatum And clsCommon.JulianDay(Datum) <= mBisDatum
                ElseIf mVonDatum > 0 AndAlso mBisDatum = 0 Then
                    Result = clsCommon.JulianDay(Datum) >= mVonDatum
                Else
                    Result = clsCommon.JulianDay(Datum) <= mBisDatum
                End If
            Else
                Result = Len(Datum) = 8
            End If
        End If
        Return Result
    End Function

    ''' <summary>
    ''' Refreshes the progress text only when the first letter of Name1 changes, so the dialog is
    ''' not rewritten for every record. The static sAdr keeps the last letter between calls.
    ''' </summary>
    Private Sub UpdateInfo(Adr As String)
        Static sAdr As String

        If Adr <> sAdr Then
            sAdr = Adr
            If mInfo IsNot Nothing Then
                Dim Info As String

                If mCount > 0 Then
                    ' The count shown is mCount itself, the last used index, so the text says
                    ' "keine" while mCount is still -1.
                    Info = mCount
                Else
                    Info = "keine"
                End If
                mInfo.InfoText = "Bearbeite Adressen die mit """ & Adr & """ beginnen (bisher " & Info & " Treffer)"
            End If
        End If
    End Sub

    ''' <summary>
    ''' Creates the result list with the column format and caption built in DoTheLoop, then adds
    ''' mDaten row by row in hit order.
    ''' </summary>
    Private Sub ShowResult()
        Dim Cols() As String = Nothing
        Dim i As Integer
        Dim j As Integer
        Dim sRegName As String

        frmGrid = New frmList(Me, mFormatString, mFrmCaption & mFRMCAPTIONZUSATZ, True, True, False)
        With frmGrid
            sRegName = "frm"
            ' The registry name is chosen per layout; both combined search types share one name
            ' because they show the same seven columns.
            Select Case mSuchTyp
                Case eSuchTyp.suchEV
                    sRegName &= "EVSuche"
                Case eSuchTyp.suchEVODERInso, eSuchTyp.suchEVUNDInso
                    sRegName &= "EVInsoSuche"
                Case eSuchTyp.suchInso
                    sRegName &= "InsoSuche"
            End Select
            .RegistryName = sRegName
            .ChangeButton(myButtons.btnDrucken, clsRtm.StandardText(StringIDs.Print), "Drucken der Liste")
            .AddCommand(myButtons.btnVorschau, clsRtm.StandardText(StringIDs.Preview), "Anzeigen der Liste in der Vorschau", False, True, Nothing, Nothing, 0, False)
            .Go(New GoParams(GoParams.ProgID, Nothing, MDITypes.NoMDICHild, Me, GoParams.Icon, Nothing))
            ' One reusable row buffer of mLeftBound + 1 cells, refilled for each hit 0..mCount.
            ReDim Cols(mLeftBound)

            For i = 0 To mCount
                For j = 0 To mLeftBound
                    Cols(j) = mDaten(j, i)
                Next

                .EintragHinzufuegen(Cols, 0)
            Next
        End With
    End Sub

    ''' <summary>
    ''' Starts a new page: it increments the page counter and prints the caption and the "Seite x
    ''' von y" line. It then draws a rule whose height it stores in mOben and prints the split
    ''' column headings between two rules. Zeile is left ready for the first record: 15 + 1 + 5 + 1
    ''' + 5 = 27.
    ''' </summary>
    Private Sub PrintHeader(ByRef Zeile As Double)
        Dim Cols() As String = Nothing

        If mDrucker IsNot Nothing Then
            With mDrucker
                Zeile = SP1
                mAktuelleSeite += 1
                .mm(Zeile, SP1, frmGrid.Text, 12, Druck.eWSDruckKonstantenVB6.wsZentriert)
                .mm(Zeile, mRechts, "Seite " & mAktuelleSeite & " von " & mSeiten, 10, Druck.eWSDruckKonstantenVB6.wsRechtsbuendig)
                Zeile += 1
                .LinieMM(Zeile, SP1, Zeile, mRechts, 10)
                mOben = Zeile
                Zeile += 5
                Cols = Split(mFormatString, "|")
                If clsRtm.IsBound(Cols) Then
                    .mm(Zeile, SP1, Cols(0), 10, Druck.eWSDruckKonstantenVB6.wsZentriert)
                    .mm(Zeile, SP2, Cols(1), 10, Druck.eWSDruckKonstantenVB6.wsZentriert)
                    .mm(Zeile, SP3, Cols(2), 10, Druck.eWSDruckKonstantenVB6.wsZentriert)
                    .mm(Zeile, SP4, Cols(3), 10, Druck.eWSDruckKonstantenVB6.wsZentriert)
                    ' The last three headings exist only in the seven-column format, so the
                    ' heading count follows mSuchTyp just as mFormatString does.
                    If mSuchTyp = eSuchTyp.suchEVODERInso OrElse mSuchTyp = eSuchTyp.suchEVUNDInso Then
                        .mm(Zeile, SP5, Cols(4), 10, Druck.eWSDruckKonstantenVB6.wsZentriert)
                        .mm(Zeile, SP6, Cols(5), 10, Druck.eWSDruckKonstantenVB6.wsZentriert)
                        .mm(Zeile, SP7, Cols(6), 10, Druck.eWSDruckKonstantenVB6.wsZentriert)
                    End If
                End If

                Zeile += 1
                .LinieMM(Zeile, SP1, Zeile, mRechts, 10)
                Zeile += 5
            End With
        End If
    End Sub

    ''' <summary>
    ''' Prints or previews the grid contents. The search type selects portrait with four columns or
    ''' landscape with seven, the page bottom and the page estimate. Example: with mCount = 109 (110
    ''' hits) in portrait, 109 \ 55 + 1 = 2 pages. Rows come from frmGrid, not from mDaten, so they
    ''' follow the grid's current order.
    ''' </summary>
    Public Sub Drucken(ByVal OwnerObject As System.Windows.Forms.IWin32Window, ByVal Vorschau As Boolean)
        Dim Zeile As Double
        Dim iFormat As Integer
        Dim Duplex As System.Drawing.Printing.Duplex
        Dim r As Integer
        Dim MaxZeile As Double
        Dim Zusatz As Double
        Dim MaxLine As Integer
        Dim Cols() As String = Nothing

        If mSuchTyp = eSuchTyp.suchEV OrElse mSuchTyp = eSuchTyp.suchInso Then
            iFormat = 0
            mRechts = 190
            MaxZeile = MAXPORTRAIT
            Zusatz = 10
            mSeiten = mCount \ 55 + 1
        ElseIf mSuchTyp = eSuchTyp.suchEVODERInso OrElse mSuchTyp = eSuchTyp.suchEVUNDInso Then
            iFormat = 1
            mRechts = MAXLANDSCAPE + 87
            MaxZeile = MAXLANDSCAPE
            Zusatz = 3
            mSeiten = mCount \ 40 + 1
        End If
        ' Duplex is only kept on when a page count was set above.
        If mDuplex Then mDuplex = mSeiten > 0
        If mDuplex Then
            Duplex = Printing.Duplex.Vertical
        Else
            Duplex = Printing.Duplex.Default
        End If

        mAktuelleSeite = 0
        ' Each print run gets a fresh Druck object built from the wizard's printer, tray and copy
        ' settings.
        If mDrucker IsNot Nothing Then mDrucker.Dispose()
        mDrucker = New Druck(OwnerObject, mFrmCaption & mFRMCAPTIONZUSATZ, mAnzahl, Vorschau, mDevName, mSchacht)
        With mDrucker
            .PageOrientation = If(MaxZeile = MAXLANDSCAPE, Druck.ePageOrientation.Landscape, Druck.ePageOrientation.Portrait)
            .Duplex = Duplex
            .Copytype = Druck.eCopyTypes.NoCopy
        End With

        MaxLine = frmGrid.GridRows - 1
        PrintHeader(Zeile)
        For r = 0 To MaxLine
            ' Adds a 2-unit gap before rows 6, 11, 16 and so on, which splits the table into
            ' blocks: rows 0..5 first, then five rows each.
            If r > 1 AndAlso r Mod 5 = 1 Then Zeile += 2
            If Zeile >= MaxZeile Then
                If mSuchTyp < eSuchTyp.suchEVODERInso Then
                    Zusatz = 10
                Else
                    Zusatz = 3
                End If

                mDrucker.mm(MaxZeile + Zusatz, SP1, clsCommon.Copyright, 6, Druck.eWSDruckKonstantenVB6.wsLinksbuendig)
                PrintSLines(Zeile - 3)
                PrintHeader(Zeile)
            End If
            Cols = frmGrid.GibDatensatz(r)
            PrintRecord(Zeile, Cols)
        Next

        ' The last page is closed the same way as a page break; Print(-1) then sends or previews
        ' the whole job.
        PrintSLines(Zeile - 3)
        mDrucker.mm(MaxZeile + Zusatz, SP1, clsCommon.Copyright, 6, Druck.eWSDruckKonstantenVB6.wsLinksbuendig)
        mDrucker.Print(-1)
    End Sub

    ''' <summary>
    ''' Draws the vertical separators one unit left of each column start, from the header rule mOben
    ''' down to the given position: three lines, or six in the combined layout.
    ''' </summary>
    Private Sub PrintSLines(ByVal Zeile As Double)
        If mDrucker IsNot Nothing Then
            With mDrucker
                .LinieMM(mOben, SP2 - 1, Zeile, SP2 - 1, 10)
                .LinieMM(mOben, SP3 - 1, Zeile, SP3 - 1, 10)
                .LinieMM(mOben, SP4 - 1, Zeile, SP4 - 1, 10)
                If mSuchTyp = eSuchTyp.suchEVODERInso OrElse mSuchTyp = eSuchTyp.suchEVUNDInso Then
                    .LinieMM(mOben, SP5 - 1, Zeile, SP5 - 1, 10)
                    .LinieMM(mOben, SP6 - 1, Zeile, SP6 - 1, 10)
                    .LinieMM(mOben, SP7 - 1, Zeile, SP7 - 1, 10)
                End If
            End With
        End If
    End Sub

    ''' <summary>
    ''' Prints one grid row and advances Zeile by 3.5. Dates go through DateTo8 and text columns
    ''' through mmExt with a width limit. In landscape the last width is 285 - 260 - 2 = 23. A row
    ''' without cells prints nothing and does not advance.
    ''' </summary>
    Private Sub PrintRecord(ByRef Zeile As Double, ByRef Satz() As String)
        If mDrucker IsNot Nothing Then
            If clsRtm.IsBound(Satz) Then
                With mDrucker
                    .mmExt(Zeile, SP1, Satz(0), 8, Druck.eWSDruckKonstantenVB6.wsLinksbuendig Or Druck.eWSDruckKonstantenVB6.wsNormal, 94)
                    .mm(Zeile, SP2, clsCommon.DateTo8(Satz(1)), 8, Druck.eWSDruckKonstantenVB6.wsLinksbuendig Or Druck.eWSDruckKonstantenVB6.wsNormal)
                    .mmExt(Zeile, SP3, Satz(2), 8, Druck.eWSDruckKonstantenVB6.wsLinksbuendig Or Druck.eWSDruckKonstantenVB6.wsNormal, 33)
                    .mmExt(Zeile, SP4, Satz(3), 8, Druck.eWSDruckKonstantenVB6.wsLinksbuendig Or Druck.eWSDruckKonstantenVB6.wsNormal, 23)
                    If mSuchTyp = eSuchTyp.suchEVODERInso OrElse mSuchTyp = eSuchTyp.suchEVUNDInso Then
                        ' The insolvency cells are printed only if the row reaches index 6, which
                        ' is the value of eCtrls.assBisBuchstabe.
                        If UBound(Satz) >= eCtrls.assBisBuchstabe Then
                            .mm(Zeile, SP5, clsCommon.DateTo8(Satz(4)), 8, Druck.eWSDruckKonstantenVB6.wsLinksbuendig Or Druck.eWSDruckKonstantenVB6.wsNormal)
                            .mmExt(Zeile, SP6, Satz(5), 8, Druck.eWSDruckKonstantenVB6.wsLinksbuendig Or Druck.eWSDruckKonstantenVB6.wsNormal, 38)
                            .mmExt(Zeile, SP7, Satz(6), 8, Druck.eWSDruckKonstantenVB6.wsLinksbuendig Or Druck.eWSDruckKonstantenVB6.wsNormal, mRechts - SP7 - 2)
                        End If
                    End If
                    Zeile += 3.5
                End With
            End If
        End If
    End Sub

    ''' <summary>
    ''' Releases the index, wizard, list and printer when this object is disposed.
    ''' </summary>
    Private Sub clsSearchEVInso_DisposeWS() Handles MyBase.DisposeWS
        If mIndex IsNot Nothing Then
            mIndex.Dispose()
            mIndex = Nothing
        End If
        If Assi IsNot Nothing Then
            Assi.Dispose()
            Assi = Nothing
        End If
        If frmGrid IsNot Nothing Then
            frmGrid.Dispose()
            frmGrid = Nothing
        End If
        If mDrucker IsNot Nothing Then
            mDrucker.Dispose()
            mDrucker = Nothing
        End If
    End Sub

    ''' <summary>
    ''' Raised from the progress dialog. The answer only sets mBreak, which mIndex_Action copies
    ''' into CancelAction on its next record.
    ''' </summary>
    Private Sub mInfo_Abbruch(ByRef Cancel As Boolean, ByVal ProgressID As Integer) Handles mInfo.Abbruch
        mBreak = clsRtm.WSMsgBox("Möchten Sie die laufende Verarbeitung wirklich abbrechen?", "Adressen durchsuchen", WSMsgBoxButtons.YesNo, TDStandardIcon.Question, Nothing) = TaskDialogResult.Yes
    End Sub

    ''' <summary>
    ''' Runs once per index record during ActionLoop. It checks the first record of the EV and/or
    ''' insolvency chain against CheckRecord, and for a hit appends the joined address plus dates,
    ''' courts and AZ to mDaten. Each hit column is filled in the same order as the headings in
    ''' mFormatString.
    ''' </summary>
    Private Sub mIndex_Action(ByVal Record As clsWSRecord, ByRef Zusatz As Object) Handles mIndex.Action
        Dim s1 As String = String.Empty
        Dim s2 As String = String.Empty
        Dim ev As clsWSRecord = Nothing
        Dim inso As clsWSRecord = Nothing
        Dim ok As Boolean = False

        mZaehler += 1
        ' Every 100th record lets pending UI messages run, so the progress dialog's cancel can be
        ' handled during the loop.
        If mZaehler Mod 100 = 0 Then clsRtm.DoEvents()
        mIndex.CancelAction = mBreak
        With Record
            UpdateInfo(Left(.Fields(DBs.fAdrName1), 1))
            Select Case mSuchTyp
                Case eSuchTyp.suchEV
                    ' A chain field number of 0 skips the EV search entirely, so no record can
                    ' match.
                    If DBs.fAdrKetteVAK > 0 Then
                        If .Kette(DBs.fAdrKetteVAK).Count > 0 Then ev = .Kette(DBs.fAdrKetteVAK).Record(1, False, False)
                        If ev IsNot Nothing AndAlso CheckRecord(ev.Fields(DBs.fkEVDatum)) Then
                            mCount += 1
                            CheckBounds()
                            s1 = .Fields(DBs.fAdrName1)
                            If Len(.Fields(DBs.fAdrName2)) > 0 Then s1 &= " " & .Fields(DBs.fAdrName2)
                            s1 &= ", " & .Fields(DBs.fAdrStrasse) & ", " & .Fields(DBs.fAdrPLZOrt)
                            mDaten(0, mCount) = s1
                            mDaten(1, mCount) = clsCommon.DateTo8(ev.Fields(DBs.fkEVDatum))
                            mDaten(2, mCount) = ev.Fields(DBs.fkEVAmtsgericht)
                            mDaten(3, mCount) = ev.Fields(DBs.fkEVAZ)
                            mSatznummer(mCount) = .Satznummer
                        End If
                    End If

                Case eSuchTyp.suchInso
                    If DBs.fAdrKetteInso > 0 Then
                        If .Kette(DBs.fAdrKetteInso).Count > 0 Then inso = .Kette(DBs.fAdrKetteInso).Record(1, False, False)
                        If inso IsNot Nothing AndAlso CheckRecord(inso.Fields(DBs.fkInsoDatum)) Then
                            mCount += 1
                            CheckBounds()
                            s1 = .Fields(DBs.fAdrName1)
                            If Len(.Fields(DBs.fAdrName2)) > 0 Then s1 &= " " & .Fields(DBs.fAdrName2)
                            s1 &= ", " & .Fields(DBs.fAdrStrasse) & ", " & .Fields(DBs.fAdrPLZOrt)
                            mDaten(0, mCount) = s1
                            mDaten(1, mCount) = clsCommon.DateTo8(inso.Fields(DBs.fkInsoDatum))
                            mDaten(2, mCount) = inso.Fields(DBs.fkInsoAmtsgericht)
                            mDaten(3, mCount) = inso.Fields(DBs.fkInsoAZ)
                            mSatznummer(mCount) = .Satznummer
                        End If
                    End If

                Case eSuchTyp.suchEVODERInso, eSuchTyp.suchEVUNDInso
                    ' Both chain fields must be configured, and below both an EV and an insolvency
                    ' record must exist; only then are the dates compared. So a hit always has all
                    ' seven columns filled.
                    If DBs.fAdrKetteVAK > 0 AndAlso DBs.fAdrKetteInso > 0 Then
                        If .Kette(DBs.fAdrKetteInso).Count > 0 Then
                            inso = .Kette(DBs.fAdrKetteInso).Record(1, False, False)
                            ' s1 and s2 first hold the raw insolvency and EV dates; s1 is reused
                            ' afterwards for the address text.
                            If inso IsNot Nothing Then s1 = inso.Fields(DBs.fkInsoDatum)
                        End If
                        If .Kette(DBs.fAdrKetteVAK).Count > 0 Then
                            ev = .Kette(DBs.fAdrKetteVAK).Record(1, False, False)
                            If ev IsNot Nothing Then s2 = ev.Fields(DBs.fkEVDatum)
                        End If

                        If inso IsNot Nothing AndAlso ev IsNot Nothing Then
                            If mSuchTyp = eSuchTyp.suchEVODERInso Then
                                ' Or and And are not short-circuiting, so both dates are always
                                ' checked; ODER needs one valid date, UND needs both.
                                ok = CheckRecord(s2) Or CheckRecord(s1)
                            Else
                                ok = CheckRecord(s2) And CheckRecord(s1)
                            End If
                        End If

                        If ok Then
                            mCount += 1
                            CheckBounds()
                            s1 = .Fields(DBs.fAdrName1)
                            If Len(.Fields(DBs.fAdrName2)) > 0 Then s1 &= " " & .Fields(DBs.fAdrName2)
                            s1 &= ", " & .Fields(DBs.fAdrStrasse) & ", " & .Fields(DBs.fAdrPLZOrt)
                            mDaten(0, mCount) = s1
                            'VAK
                            mDaten(1, mCount) = clsCommon.DateTo8(ev.Fields(DBs.fkEVDatum))
                            mDaten(2, mCount) = ev.Fields(DBs.fkEVAmtsgericht)
                            mDaten(3, mCount) = ev.Fields(DBs.fkEVAZ)
                            'Inso
                            mDaten(4, mCount) = clsCommon.DateTo8(inso.Fields(DBs.fkInsoDatum))
                            mDaten(5, mCount) = inso.Fields(DBs.fkInsoAmtsgericht)
                            mDaten(6, mCount) = inso.Fields(DBs.fkInsoAZ)
                            mSatznummer(mCount) = .Satznummer
                        End If
                    End If
            End Select
        End With
    End Sub

    ''' <summary>
    ''' Closes the progress dialog. Assi_AssReady also calls this directly on paths where no list is
    ''' shown.
    ''' </summary>
    Private Sub mIndex_ActionEnd(ByRef Zusatz As Object) Handles mIndex.ActionEnd
        mInfo?.Dispose()
        mInfo = Nothing
    End Sub

    ''' <summary>
    ''' Resets the DoEvents counter and forces the first progress text, since "0" differs from any
    ''' real initial letter.
    ''' </summary>
    Private Sub mIndex_ActionStart(ByRef Zusatz As Object) Handles mIndex.ActionStart
        mZaehler = 0
        UpdateInfo("0")
    End Sub

    ''' <summary>
    ''' The static flag keeps a second button click from starting while a search or print run is
    ''' still in progress.
    ''' </summary>
    Private Sub frmGrid_CommandClick(sender As Object, e As WSCommandClickEventArgs) Handles frmGrid.CommandClick
        Static sRunning As Boolean

        If Not sRunning Then
            sRunning = True
            Select Case e.ID
                Case myButtons.btnSuchen
                    frmGrid.Suchen(True, Nothing)
                Case myButtons.btnDrucken, myButtons.btnVorschau
                    Drucken(frmGrid, e.ID = myButtons.btnVorschau)
            End Select
            sRunning = False
        End If
    End Sub

    Private Sub frmGrid_GridDblClick(ByVal Row As Integer) Handles frmGrid.GridDblClick
        FileOperation(FileOp.opOpen)
    End Sub

    ''' <summary>
    ''' Finishing the wizard saves every setting, builds a fresh Name1 index and runs the search.
    ''' Hits are trimmed to exactly mCount + 1 entries before the list is shown. With no hits, the
    ''' wizard returns to page 1, and the message is skipped if the user cancelled.
    ''' </summary>
    Private Sub Assi_AssReady() Handles Assi.AssReady
        clsRtm.RegSchreiben(clsRtm.HKeys.HKEY_CURRENT_USER, REGKEY, "Drucker", mDevName)
        clsRtm.RegSchreiben(clsRtm.HKeys.HKEY_CURRENT_USER, REGKEY, "Schacht", mSchacht)
        clsRtm.RegSchreiben(clsRtm.HKeys.HKEY_CURRENT_USER, REGKEY, "Duplex", clsRtm.IntVal(mDuplex))
        clsRtm.RegSchreiben(clsRtm.HKeys.HKEY_CURRENT_USER, REGKEY, "AnzahlDrucke", mAnzahl)
        clsRtm.RegSchreiben(clsRtm.HKeys.HKEY_CURRENT_USER, REGKEY, "SuchTyp", mSuchTyp)
        clsRtm.RegSchreiben(clsRtm.HKeys.HKEY_CURRENT_USER, REGKEY, "VonDatum", mVonDatum)
        clsRtm.RegSchreiben(clsRtm.HKeys.HKEY_CURRENT_USER, REGKEY, "BisDatum", mBisDatum)
        clsRtm.RegSchreiben(clsRtm.HKeys.HKEY_CURRENT_USER, REGKEY, "VonBuchstabe", mVonBuchstabe)
        clsRtm.RegSchreiben(clsRtm.HKeys.HKEY_CURRENT_USER, REGKEY, "BisBuchstabe", mBisBuchstabe)

        If mIndex IsNot Nothing Then mIndex.Dispose()
        mIndex = GVDaten.Allgemein.AdressenIndex(DBs.fAdrName1)
        If mIndex IsNot Nothing Then
            DoTheLoop()
            If mCount > -1 Then
                ReDim Preserve mDaten(mLeftBound, mCount)
                ReDim Preserve mSatznummer(mCount)
                ShowResult()
            Else
                mIndex_ActionEnd(Nothing)
                If Not mBreak Then clsRtm.WSMsgBox("Es wurden keine passenden Datensätze gefunden.", "Suche nach EV und Insolvenzen",
                                                     WSMsgBoxButtons.OKOnly, TDStandardIcon.Information, Nothing)
                Assi.StartPage = 1
            End If
        Else
            mIndex_ActionEnd(Nothing)
            clsRtm.WSMsgBox("Index-Objekt konnte nicht erzeugt werden!.", "Suche nach EV und Insolvenzen", WSMsgBoxButtons.OKOnly, TDStandardIcon.Error_Red, Nothing)
        End If
    End Sub

    ''' <summary>
    ''' Prepares a search run: it resets the hit state, builds the caption suffix from the date and
    ''' letter limits, and chooses the column count and format for the search type. It sizes the hit
    ''' arrays, opens the progress dialog sized to the index count, and walks the index from the
    ''' start letters to the end letters.
    ''' </summary>
    Private Sub DoTheLoop()
        Dim sCaptionZusatz As String
        Dim Von As String = String.Empty
        Dim Bis As String = String.Empty

        mBreak = False
        mCount = -1
        sCaptionZusatz = "Liste der %1"
        ' Any nonzero limit switches CheckRecord to range mode; with both limits 0 it only checks
        ' the date's length.
        mMitDatum = mVonDatum + mBisDatum > 0
        If mMitDatum Then
            If mVonDatum > 0 AndAlso mBisDatum > 0 Then
                mFRMCAPTIONZUSATZ = " vom " & clsCommon.DateTo8(clsCommon.Kalenderday(mVonDatum)) & " bis " & clsCommon.DateTo8(clsCommon.Kalenderday(mBisDatum))
            ElseIf mVonDatum > 0 AndAlso mBisDatum = 0 Then
                mFRMCAPTIONZUSATZ = " ab dem " & clsCommon.DateTo8(clsCommon.Kalenderday(mVonDatum))
            Else
                mFRMCAPTIONZUSATZ = " bis zum " & clsCommon.DateTo8(clsCommon.Kalenderday(mBisDatum))
            End If
        Else
            mFRMCAPTIONZUSATZ = Nothing
        End If

        ' The letter limits are appended after the date text, e.g. " vom a bis b ab Buchstabe M".
        If Len(mVonBuchstabe) > 0 Then mFRMCAPTIONZUSATZ &= " ab Buchstabe " & mVonBuchstabe
        If Len(mBisBuchstabe) > 0 Then mFRMCAPTIONZUSATZ &= " bis Buchstabe " & mBisBuchstabe

        If mSuchTyp = eSuchTyp.suchEV OrElse mSuchTyp = eSuchTyp.suchInso Then
            mLeftBound = 3
            If mSuchTyp = eSuchTyp.suchEV Then
                mFormatString = FMTADRESSE & FMTEV
                clsRtm.InsertMsg(sCaptionZusatz, 1, "abgegebenen EV's")
            Else
                mFormatString = FMTADRESSE & FMTINSO
                clsRtm.InsertMsg(sCaptionZusatz, 1, "Insolvenzen")
            End If
        ElseIf mSuchTyp = eSuchTyp.suchEVODERInso OrElse mSuchTyp = eSuchTyp.suchEVUNDInso Then
            mLeftBound = 6
            mFormatString = FMTADRESSE & "|EV-Datum|beim AG|AZ|Inso-Datum|beim AG|AZ"
            If mSuchTyp = eSuchTyp.suchEVODERInso Then
                clsRtm.InsertMsg(sCaptionZusatz, 1, "abgegebenen EV's oder Insolvenzen")
            Else
                clsRtm.InsertMsg(sCaptionZusatz, 1, "abgegebenen EV's und Insolvenzen")
            End If
        End If

        mFrmCaption = sCaptionZusatz

        ReDim mDaten(mLeftBound, MAXBOUNDS)
        ReDim mSatznummer(MAXBOUNDS)
        If mIndex IsNot Nothing Then
            ' An empty letter field is passed as Nothing, so that end of the index walk stays
            ' open.
            If Len(mVonBuchstabe) > 0 Then
                Von = mVonBuchstabe
            Else
                Von = Nothing
            End If
            If Len(mBisBuchstabe) > 0 Then
                Bis = mBisBuchstabe
            Else
                Bis = Nothing
            End If
            mInfo = New clsProgress
            With mInfo
                .Go(GoParams, clsProgress.ProgressDialogTyp.ProgressBar, "Suche läuft...", Nothing, mIndex.Count, True, Nothing)
            End With
            With mIndex
                mAnzahlDS = .Count
                .ActionLoop(Von, Bis, True, Nothing, False)
            End With
        End If
    End Sub

    ''' <summary>
    ''' Copies the page's results into the fields. Dates are stored as Julian days, and the option
    ''' group result becomes mSuchTyp (1..4).
    ''' </summary>
    Private Sub Assi_AssSaveResults(Page As Integer) Handles Assi.AssSaveResults
        With Assi
            Select Case Page
                Case eCtrls.assPrinter
                    With .Data(eCtrls.assPrinter)
                        mDevName = .Druckername
                        mSchacht = .Schacht
                        mAnzahl = .AnzahlDrucke
                        mDuplex = .Duplex
                    End With

                    mSuchTyp = clsRtm.IntVal(.Data(eCtrls.assTyp).Result)
                    mVonDatum = clsCommon.JulianDay(.Data(eCtrls.assVonDatum).Result)
                    mBisDatum = clsCommon.JulianDay(.Data(eCtrls.assBisDatum).Result)
                    mVonBuchstabe = .Data(eCtrls.assVonBuchstabe).Result
                    mBisBuchstabe = .Data(eCtrls.assBisBuchstabe).Result
            End Select
        End With
    End Sub

    ''' <summary>
    ''' Blocks leaving the page without a printer, with a copy count of 0 or less, or with a Von
    ''' date later than the Bis date; ErrObjNr names the element to highlight.
    ''' </summary>
    Private Sub Assi_AssValidate(Page As Integer, ByRef Cancel As Boolean, ByRef Msg As String, ByRef ErrObjNr As Integer) Handles Assi.AssValidate
        With Assi
            Select Case Page
                Case eCtrls.assPrinter
                    If Len(.Data(eCtrls.assPrinter).Druckername) = 0 Then
                        Cancel = True
                        Msg = "Sie müssen einen Drucker auswählen"
                        ErrObjNr = eCtrls.assPrinter
                        Exit Sub
                    ElseIf .Data(eCtrls.assPrinter).AnzahlDrucke <= 0 Then
                        Cancel = True
                        Msg = "Sie müssen die Anzahl der Drucke angeben"
                        ErrObjNr = eCtrls.assPrinter
                        Exit Sub
                    End If

                    If Len(.Data(eCtrls.assVonDatum).Result) > 0 AndAlso Len(.Data(eCtrls.assBisDatum).Result) > 0 Then
                        If clsCommon.JulianDay(.Data(eCtrls.assVonDatum).Result) > clsCommon.JulianDay(.Data(eCtrls.assBisDatum).Result) Then
                            Cancel = True
                            Msg = "Das Bis-Datum liegt vor dem Von-Datum"
                            ErrObjNr = eCtrls.assBisDatum
                        End If
                    End If
            End Select
        End With
    End Sub

    ''' <summary>
    ''' Builds the single settings page with six elements from the current field values, so the last
    ''' used or registry settings appear preselected.
    ''' </summary>
    Private Sub Assi_AssLoadPage(Page As Integer, ByRef Titel As String, ByRef Hilfe As String) Handles Assi.AssLoadPage
        With Assi
            Select Case Page
                Case eCtrls.assPrinter
                    Titel = "Treffen Sie Ihre Einstellungen"
                    .Elemente = eCtrls.assBisBuchstabe
                    .AutoTitleWidth = True
                    .Data(eCtrls.assPrinter) = .CreateWSPrinter(eCtrls.assPrinter, mDevName, mSchacht, mAnzahl, True, mDuplex, False, False, Nothing, Nothing, -1)
                    With .Data(eCtrls.assTyp)
                        .TypeOfControl = Declarations.assControlType.eOptionButton
                        ' The four options are listed in eSuchTyp order, matching the numeric
                        ' Result set from mSuchTyp on the next line.
                        .Caption = "Nach abgegebener E&V suchen|Nach Inso&lvenzen suchen|N&ach abgegebener EV ODER Insolvenzen suchen|Nac&h abgegebener EV UND Insolvenzen suchen"
                        .Result = CStr(mSuchTyp)
                    End With
                    With .Data(eCtrls.assVonDatum)
                        .TypeOfControl = Declarations.assControlType.eEditField
                        .Typ = eEditfieldTypen.typDATUM
                        .MaxLength = 8
                        .Caption = "Vo&n Datum"
                        If mVonDatum > 0 Then .Result = clsCommon.Kalenderday(mVonDatum)
                    End With
                    With .Data(eCtrls.assBisDatum)
                        .TypeOfControl = Declarations.assControlType.eEditField
                        .Typ = eEditfieldTypen.typDATUM
                        .MaxLength = 8
                        .Caption = "B&is Datum"
                        If mBisDatum > 0 Then .Result = clsCommon.Kalenderday(mBisDatum)
                    End With
                    With .Data(eCtrls.assVonBuchstabe)
                        .TypeOfControl = Declarations.assControlType.eEditField
                        .Typ = eEditfieldTypen.typALLES
                        .Caption = "Von Bu&chstabe"
                        .MaxLength = 2
                        .Result = mVonBuchstabe
                    End With
                    With .Data(eCtrls.assBisBuchstabe)
                        .TypeOfControl = Declarations.assControlType.eEditField
                        .Typ = eEditfieldTypen.typALLES
                        .Caption = "Bis Buchs&tabe"
                        .MaxLength = 2
                        .Result = mBisBuchstabe
                    End With
            End Select
        End With
    End Sub

    ''' <summary>
    ''' When the result list goes away, this object disposes itself as well.
    ''' </summary>
    Private Sub frmGrid_DisposeWS() Handles frmGrid.DisposeWS
        Me.Dispose()
    End Sub

    ''' <summary>
    ''' Closing the wizard also releases the printer, and this object unless the result list is
    ''' open; closing that list ends it (frmGrid_DisposeWS).
    ''' </summary>
    Private Sub Assi_DisposeWS() Handles Assi.DisposeWS
        If mDrucker IsNot Nothing Then
            mDrucker.Dispose()
            mDrucker = Nothing
        End If
        If Assi IsNot Nothing Then
            Assi.Dispose()
            Assi = Nothing
        End If
        If frmGrid Is Nothing Then Me.Dispose()
    End Sub
End Class
