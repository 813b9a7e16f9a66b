' Prints a claim statement for a case (DRAkte), optionally followed by its titles, KB-II bookings
' and payments, into one Druck print job. Go reads its arguments through ExtractArgs, takes the
' case from the arguments or the active form, gets a printer through Druckerwahl, then hands
' Forderung367 cases to clsFord367Code and all others to PrintFord. The print routines share a
' vertical position Zeile, which they pass along and advance. CheckRange and PrintZahlungen start
' a new page at MAXZEILE. Each section ends by calling Print or AddPage, chosen from mDruckEnde
' and from whether the caller passed in the printer.
Option Explicit On
Option Strict On

Imports Workshop.GVDaten.FordEnums
Imports Workshop.WSRtmNet

Public Class clsDruckFord
    Inherits WSClass

    Private Const REGSUBKEY As String = "DruckForderung"
    ''' <summary>
    ''' Registry path for the last chosen printer, built in the constructor from PROG_ID and
    ''' REGSUBKEY.
    ''' </summary>
    Private REGKEY As String
    Private Const MAXZEILE As Double = 270
    ''' <summary>
    ''' True when the caller passed a Druck in the arguments; Druckerwahl then neither creates a
    ''' printer nor prompts, and a section may end with AddPage instead of Print.
    ''' </summary>
    Private mDruckerVorhanden As Boolean
    Private mPreview As Boolean
    Private mTitelDrucken As Boolean
    Private mFordDrucken As Boolean
    Private mZahlungenDrucken As Boolean
    ''' <summary>
    ''' Read by PrintHeader: True keeps the current Zeile, False restarts at 20 on a continuation
    ''' page.
    ''' </summary>
    Private mErsteSeite As Boolean
    Private mAnzahlDrucke As Integer
    Private mMitKBII As Boolean
    Private mAnzahlJahre As Integer
    ''' <summary>
    ''' Indexed (column, row): columns 1 to 12, rows 1 to UBound of dimension 2; column 3 is never
    ''' printed.
    ''' </summary>
    Private mBuchungen As String(,)
    ''' <summary>
    ''' Top end of the vertical column lines that PrintSLines draws; PrintHeader sets it for the
    ''' booking table.
    ''' </summary>
    Private mStartSLine As Double
    Private mRechnenBis As String
    ''' <summary>
    ''' Defaults to True; False ends each section with AddPage so the caller can keep adding to the
    ''' same job.
    ''' </summary>
    Private mDruckEnde As Boolean
    Private mAkte As DRAkte
    Private mDrucker As Druck

    Public Sub New()
        REGKEY = clsCommon.PROG_ID & "\" & REGSUBKEY
    End Sub

    ''' <summary>
    ''' Returns OK on every path; nothing is printed when there are no arguments, no case or no
    ''' printer name.
    ''' </summary>
    Public Overrides Function Go(GoParams As GoParams) As DialogResult
        Dim Args As Dictionary(Of String, Object)
        Dim ff As clsFord367Code
        Dim FO As clsFordOeffnen
        Dim FordAkte As clsFordAkte

        MyBase.Go(GoParams)

        Args = GoParams.Args
        If Args Is Nothing Then Return DialogResult.OK

        ' Defaults set before ExtractArgs so that arguments can override them.
        mFordDrucken = True
        mAnzahlDrucke = 1
        ExtractArgs(Args)

        If mAkte Is Nothing Then
            If WSStart.MainForm.ActiveForm Is Nothing = False Then
                mAkte = DirectCast(WSStart.MainForm.ActiveForm.Object("Akte"), DRAkte)
            End If
        End If
        If mAkte Is Nothing Then Return DialogResult.OK

        ' Creates mDrucker unless the caller supplied one.
        If Druckerwahl() = False Then Return DialogResult.OK

        ' Forderung367 cases use the clsFord367Code layout, which prints into the same mDrucker.
        If mAkte.Forderungsart = Enums.eForderungsArt.Forderung367 Then
            FO = New clsFordOeffnen
            FordAkte = FO.GibFordAkte(mAkte)
            FO = Nothing

            If FordAkte Is Nothing Then
                clsRtm.WSMsgBox("Es ist keine große Forderungsaufstellung zu dieser Akte vorhanden." & vbCrLf &
                                 "Bitte überprüfen Sie Ihre Eingaben in Bezug auf die Forderungsart auf der Seite 5 (Forderungsaufstellung) dieser Akte.",
                                 "clsDruckFord", , TDStandardIcon.Question)
            Else
                WSStart.ChangeMouse(True)
                ff = New clsFord367Code
                ff.SaldenformZeigen(mDrucker, WSStart.IstIde, False, mAnzahlDrucke, False, True, FordEnums.eRechnen.RechnenUndDrucken, FordAkte)
                ff = Nothing
                ' Titles are only printed if Druckerwahl succeeds a second time.
                If mTitelDrucken Then
                    If Druckerwahl() Then PrintTitel(20)
                End If
                WSStart.ChangeMouse(False)
                ' PrintTitel finishes the job itself, as in PrintFord.
                If Not mTitelDrucken Then
                    ' Unlike PrintFord, this branch does not check mDruckerVorhanden before
                    ' choosing AddPage.
                    If mDruckEnde Then
                        mDrucker.Print()
                    Else
                        mDrucker.AddPage()
                    End If
                End If

            End If
        Else
            PrintFord()
        End If

        Return DialogResult.OK
    End Function

    ''' <summary>
    ''' Prints a heading with the case number and calculation date, then a creditor ./. first debtor
    ''' line, then the claim table. After that it prints either the titles, which end the job, or
    ''' the optional bookings followed by the ending step. Payments are added in both cases.
    ''' </summary>
    Private Sub PrintFord()
        If mDrucker Is Nothing Then Return
        Dim Zeile As Double
        Dim X As Double
        Dim Y As Double
        Dim Tmp As String

        With mDrucker
            .JobName = "Forderungsaufstellung"

            Zeile = 15
            Y = 20

            If mFordDrucken = True Then
                With .PrintJob
                    ' The job name is only changed when the job writes to a document path; it gets
                    ' a suffix, or the case number if it is empty.
                    If Len(.DocPath) > 0 Then
                        If Len(.JobName) > 0 Then
                            .JobName = .JobName & " (Forderungsaufstellung)"
                        Else
                            .JobName = "Forderungsaufstellung für " & mAkte.SchoenDRNr
                        End If
                    End If
                End With
                .mm(Zeile, Y, "Forderungsberechnung für " & mAkte.SchoenDRNr, 14, Druck.eWSDruckKonstantenVB6.wsFett)
                ' A RechnenBis argument overrides the case's own GerechnetBis.
                If Len(mRechnenBis) > 0 Then
                    .mm(Zeile, 195, "(gerechnet bis " & clsCommon.DateTo8(mRechnenBis) & ")", 14, Druck.eWSDruckKonstantenVB6.wsRechtsbuendig)
                Else
                    .mm(Zeile, 195, "(gerechnet bis " & clsCommon.DateTo8(mAkte.GerechnetBis) & ")", 14, Druck.eWSDruckKonstantenVB6.wsRechtsbuendig)
                End If
                Zeile += 5
                With mAkte
                    Tmp = .Glaeubiger.Name1
                    If Len(.Glaeubiger.Name2) > 0 Then Tmp &= " " & .Glaeubiger.Name2
                    Tmp &= " ./. " & .Schuldner(1).Name1
                    If Len(.Schuldner(1).Name2) > 0 Then Tmp &= " " & .Schuldner(1).Name2
                End With
                .mm(Zeile, Y, Tmp, 10, Druck.eWSDruckKonstantenVB6.wsNormal)
                Zeile += 1
                .LinieMM(Zeile, Y, Zeile, 195)
                Zeile += 8

                ' MacheForderung is called twice; the first call's return value plus 5 becomes X,
                ' which is added to Zeile after the second call. For example, a return of 40
                ' advances Zeile by 45.
                X = DruckForm.MacheForderung(mDrucker, Zeile, Y, mAkte, mAkte.ArtAuftrag, True, True, , True, 200, , True) + 5
                DruckForm.MacheForderung(mDrucker, Zeile, Y, mAkte, mAkte.ArtAuftrag, True, True, , True)
                Zeile += X
            End If

            If mTitelDrucken Then
                ' Adds a 5 mm gap before the titles only when the claim section reached beyond 50.
                If Zeile > 50 Then Zeile += 5
                PrintTitel(Zeile)
            Else
                If mFordDrucken Then
                    If mMitKBII Then
                        mErsteSeite = True
                        PrintBuchungen(Zeile)
                    End If

                    CopyRightDruck(mDrucker, False, MAXZEILE, , , 13)

                    ' Only a caller-supplied printer with mDruckEnde False gets AddPage; a printer
                    ' created here is always printed.
                    If mDruckerVorhanden = True Then
                        If mDruckEnde Then
                            .Print()
                        Else
                            .AddPage()
                        End If
                    Else
                        .Print()
                    End If
                End If
            End If

            ' Runs after the claim or title section has already ended with Print or AddPage.
            If mZahlungenDrucken Then
                PrintZahlungen()
            End If
        End With
    End Sub

    ''' <summary>
    ''' Lists the payments dated on or after the case's AuftragsEingang and repeats the header on
    ''' each new page; it ends the job the same way PrintFord does.
    ''' </summary>
    Private Sub PrintZahlungen()
        Dim Zeile As Double
        Dim X As Double
        Dim Pos As Integer
        Dim ZBCount As Integer
        Dim Zahlungen As clsZahlungen
        Dim Z As clsEineZahlung
        Dim JulAnfangsDatum As Integer

        If mAkte Is Nothing Then Return

        Zahlungen = mAkte.Zahlungen
        ZBCount = Zahlungen.Count
        JulAnfangsDatum = clsCommon.JulianDay(mAkte.AuftragsEingang)

        If ZBCount <= 0 Then
            clsRtm.WSMsgBox("Es sind keine Zahlungen gespeichert, kein Ausdruck möglich.", "Zahlungen drucken")
            Return
        End If

        Pos = 0

        If mDrucker Is Nothing Then Exit Sub
        With mDrucker
            For i As Integer = 1 To ZBCount
                Z = mAkte.Zahlungen(i)
                ' Zeile starts at 0, so i = 1 always prints the header. Rows begin at 31
                ' (20+5+1+5) and step by 4, so 60 rows (31 to 267) fit before 270 forces a new
                ' page.
                If i = 1 Or Zeile >= MAXZEILE Then
                    If i > 1 Then
                        CopyRightDruck(mDrucker, False, , , , 13)
                        .AddPage()
                    End If
                    Zeile = 20
                    X = 20
                    .mm(Zeile, X, "Zahlungen zu DR-Nr. " & MachDRNr6st(mAkte.DRNr, True), 14)
                    Zeile += 5
                    .mm(Zeile, X, "Nr.", 10)
                    .mm(Zeile, X + 10, "Datum", 10)
                    .mm(Zeile, X + 40, "Betrag (" & clsCommon.CurrName & ")", 10)
                    Zeile += 1
                    .LinieMM(Zeile, X, Zeile, 195, , , 30)
                    Zeile += 5
                End If

                ' Pos counts only printed payments, so numbering stays consecutive: if entries 1
                ' and 2 predate the start date, entry 3 prints as Nr. 1.
                If clsCommon.JulianDay(mAkte.Zahlungen(i).Datum) < JulAnfangsDatum Then Continue For

                Pos += 1
                .mm(Zeile, X + 6, CStr(Pos), 10, Druck.eWSDruckKonstantenVB6.wsRechtsbuendig)
                .mm(Zeile, X + 10, clsCommon.DateTo8(mAkte.Zahlungen(i).Datum), 10, Druck.eWSDruckKonstantenVB6.wsRechtsbuendig)
                .mm(Zeile, X + 70, clsRtm.WSStr(mAkte.Zahlungen(i).Betrag, clsCommon.Curr_Digits, True), 10, Druck.eWSDruckKonstantenVB6.wsRechtsbuendig)

                Zeile += 4
            Next

            CopyRightDruck(mDrucker, False, , , , 13)
            If mDruckerVorhanden = True Then
                If mDruckEnde Then
                    .Print()
                Else
                    .AddPage()
                End If
            Else
                .Print()
            End If
        End With
    End Sub

    ''' <summary>
    ''' Zeile is ByRef and is left just below the header. The booking header uses 11 labels: label i
    ''' sits at x = i*16+16, except "Nr." at 20, so "Datum" is at 32 and "Ausgezahlt" is at 176.
    ''' </summary>
    Private Sub PrintHeader(ByRef Zeile As Double, Optional FuerKBBuchungen As Boolean = False)
        If mDrucker Is Nothing Then Exit Sub
        With mDrucker
            If mErsteSeite = False Then Zeile = 20
            If FuerKBBuchungen Then
                ' The total shown is the row count of dimension 2, which is the same JMax that
                ' PrintBuchungen loops over.
                .mm(Zeile, 20, "KB-II-Buchungen (insgesamt " & CStr(UBound(mBuchungen, 2)) & ")", 14, Druck.eWSDruckKonstantenVB6.wsFett)
                Zeile += 4
                Dim sTmp() As String = Split("Nr.|Datum|Eingezahlt|Gebühren|Kleinbetr.|Doku-P.|KV711|KV712|Ausl.-P.|Sonst. Ausl.|Ausgezahlt", "|")
                Dim j As Double
                For i As Integer = 0 To UBound(sTmp)
                    If i = 0 Then
                        j = 20
                    Else
                        j = i * 16 + 16
                    End If
                    .mm(Zeile, j, sTmp(i), 8, Druck.eWSDruckKonstantenVB6.wsNormal)
                Next
            Else
                If mAkte Is Nothing = False Then
                    .mm(Zeile, 20, "Titel zu " & mAkte.SchoenDRNr, 14, Druck.eWSDruckKonstantenVB6.wsFett)
                    Zeile += 5
                    .mm(Zeile, 20, mAkte.Glaeubiger.Name1 & " " & mAkte.Glaeubiger.Name2 & " ./. " & mAkte.Schuldner(1).Name1 & " " & mAkte.Schuldner(1).Name2, 10, Druck.eWSDruckKonstantenVB6.wsNormal)
                End If
            End If
            Zeile += 1
            .LinieMM(Zeile, 20, Zeile, 195)
            If FuerKBBuchungen Then
                ' The column lines start 3 above the rule, so they reach up into the label row.
                mStartSLine = Zeile - 3
                Zeile += 3
            Else
                Zeile += 5
            End If
        End With
    End Sub

    Private Sub PrintTitel(ByVal Zeile As Double)
        Const X As Double = 20
        Dim Titel As clsTitel
        Dim AnzTitel As Integer
        Dim Tmp As String
        Dim Pos As Integer

        If mDrucker Is Nothing Then Exit Sub
        If mAkte Is Nothing Then Exit Sub

        With mAkte
            Titel = .Titel
            AnzTitel = Titel.Count
            If AnzTitel > 0 Then
                ' Setting mErsteSeite first lets the header start at the Zeile passed in rather
                ' than at 20.
                mErsteSeite = True
                PrintHeader(Zeile)
                For Pos = 1 To AnzTitel
                    Tmp = Titel(Pos).Volltext
                    mDrucker.SetzTextMM(Tmp, Zeile, X, 160, 8, Druck.eWSDruckKonstantenVB6.wsNormal)
                    CheckRange(Zeile)
                Next
            End If
            Titel = Nothing
            If Len(.WeitereAZ) > 0 Then
                Zeile += 4
                mDrucker.mm(Zeile, X, "Weitere AZ der Titel: " & .WeitereAZ)
                Zeile += 4
            End If
            ' Parts are added only when filled. With AG and AZ set but no date, the result is
            ' "Beschluss gem. § 758a ZPO des AG <AG>, AZ: <AZ> liegt vor".
            If Len(.Par758AG) > 0 Then
                Tmp = "Beschluss gem. § 758a ZPO des AG " & .Par758AG
                If Len(.Par758Datum) > 0 Then
                    Tmp &= " vom " & clsCommon.DateTo8(.Par758Datum)
                End If
                If Len(.Par758AZ) > 0 Then
                    Tmp &= ", AZ: " & .Par758AZ
                End If
                Tmp &= " liegt vor"
                mDrucker.mm(Zeile, X, Tmp)
                Zeile += 4
            End If
            If Len(.HBAG) > 0 Then
                Tmp = "HB/HL des AG " & .HBAG
                If Len(.HBDatum) > 0 Then
                    Tmp &= " vom " & clsCommon.DateTo8(.HBDatum)
                End If
                If Len(.HBAZ) > 0 Then
                    Tmp &= ", AZ: " & .HBAZ
                End If
                mDrucker.mm(Zeile, X, Tmp)
                Zeile += 5
            End If
        End With

        If mMitKBII Then
            Zeile += 5
            PrintBuchungen(Zeile)
        End If

        CopyRightDruck(mDrucker, False, MAXZEILE, , , 13)

        If mDruckerVorhanden = True Then
            If mDruckEnde Then
                mDrucker.Print()
            Else
                mDrucker.AddPage()
            End If
        Else
            mDrucker.Print()
        End If
    End Sub

    ''' <summary>
    ''' Does nothing below MAXZEILE. Otherwise it prints the footer, closes the booking column lines
    ''' if needed, starts a new page, and reprints the header at 20.
    ''' </summary>
    Private Sub CheckRange(ByRef Zeile As Double, Optional FuerKBBuchungen As Boolean = False)
        If mDrucker Is Nothing Then Exit Sub
        If Zeile < MAXZEILE Then Exit Sub
        CopyRightDruck(mDrucker, False, , , , 13)
        ' The lines must be drawn before PrintHeader, because PrintHeader resets mStartSLine for
        ' the new page.
        If FuerKBBuchungen Then PrintSLines(Zeile)
        mDrucker.AddPage()
        mErsteSeite = False
        PrintHeader(Zeile, FuerKBBuchungen)
    End Sub

    ''' <summary>
    ''' Returns without output when mBuchungen has no bounds. Each row calls CheckRange first, then
    ''' prints columns 1 to 12 at 3 mm spacing. Style is set only at j = 1, so every value is
    ''' right-aligned.
    ''' </summary>
    Private Sub PrintBuchungen(ByRef Zeile As Double)
        Dim i As Integer
        Dim j As Integer
        Dim JMax As Integer
        Dim Col As Integer
        Dim Tmp As String
        Dim X As Double
        Dim dx As Integer
        Dim Style As Druck.eWSDruckKonstantenVB6

        If mDrucker Is Nothing Then Exit Sub
        With mDrucker
            If clsRtm.IsBound(mBuchungen) = False Then Exit Sub

            JMax = UBound(mBuchungen, 2)
            Col = 12

            Zeile += 5
            mStartSLine = Zeile
            PrintHeader(Zeile, True)

            For i = 1 To JMax
                CheckRange(Zeile, True)
                dx = 0
                For j = 1 To Col
                    If j = 1 Then
                        X = 26
                        Style = Druck.eWSDruckKonstantenVB6.wsRechtsbuendig
                        Tmp = mBuchungen(j, i)
                    Else
                        Select Case j
                            Case 2
                                Tmp = clsCommon.DateTo8(mBuchungen(j, i))
                                ' Keeps the first six and the last two characters of the DateTo8
                                ' result.
                                Tmp = Left$(Tmp, 6) & Right$(Tmp, 2)
                            Case 3
                                ' Column 3 prints nothing, and dx = 1 moves later columns one slot
                                ' left. Column 4 lands at (4-1)*16+12 = 60 and column 12 at 188.
                                dx = 1
                                Tmp = Nothing
                            Case Else
                                Tmp = clsRtm.WSStr(clsRtm.WSVal(mBuchungen(j, i)), clsCommon.Curr_Digits, False)
                        End Select
                        X = (j - dx) * 16 + 16 - 4
                    End If
                    If Len(Tmp) > 0 Then
                        .mm(Zeile, X, Tmp, 8, Style)
                    End If
                Next
                Zeile += 3
            Next
            ' Zeile - 3 undoes the increment made after the last row, so the lines end at that
            ' row.
            PrintSLines(Zeile - 3)
            Zeile += 3
            .mm(Zeile, 20, "Reine PKH-Buchungen werden hier nicht gedruckt!", 10, Druck.eWSDruckKonstantenVB6.wsNormal)

        End With
    End Sub

    ''' <summary>
    ''' Draws 10 vertical lines at x = 30, 46, up to 174, from mStartSLine down to Zeile, between
    ''' the header columns.
    ''' </summary>
    Private Sub PrintSLines(Zeile As Double)
        Dim i As Integer

        If mDrucker Is Nothing Then Exit Sub
        With mDrucker
            For i = 1 To 10
                .LinieMM(mStartSLine, i * 16 + 14, Zeile, i * 16 + 14)
            Next
        End With
    End Sub

    ''' <summary>
    ''' Without a supplied printer, it reads the last printer name from HKEY_LOCAL_MACHINE, creates
    ''' a new Druck with the copy count and preview flag, presets that name and shows the Wahl
    ''' dialog. A non-empty choice is saved back. With a supplied printer, its DruckerName is used
    ''' without prompting or saving. The result is True only for a non-empty name.
    ''' </summary>
    Private Function Druckerwahl() As Boolean
        Dim Drucker As String

        Drucker = String.Empty

        If mDruckerVorhanden = False Then
            Druckerwahl = False
            Drucker = clsRtm.RegLesen(clsRtm.HKeys.HKEY_LOCAL_MACHINE, REGKEY, "Drucker")
            mDrucker = New Druck(Nothing, "Forderung drucken", mAnzahlDrucke, mPreview)
        End If

        With mDrucker
            If mDruckerVorhanden Then
                Drucker = mDrucker.DruckerName
            Else
                If Len(Drucker) > 0 Then .DruckerName = Drucker
                Drucker = .Wahl()
            End If
            If Len(Drucker) > 0 Then
                If mDruckerVorhanden = False Then
                    clsRtm.RegSchreiben(clsRtm.HKeys.HKEY_LOCAL_MACHINE, REGKEY, "Drucker", Drucker)
                End If
                Druckerwahl = True
            End If
        End With
    End Function

    Private Sub ExtractArgs(ByVal Args As Dictionary(Of String, Object))
        If Args Is Nothing Then Exit Sub
        With Args
            ' A missing DruckEnde key means the job is ended with Print.
            If .ContainsKey("DruckEnde") Then
                mDruckEnde = CBool(Args("DruckEnde"))
            Else
                mDruckEnde = True
            End If

            If .ContainsKey("Akte") Then
                mAkte = CType(Args("Akte"), DRAkte)
            End If

            If .ContainsKey("Drucker") Then
                mDrucker = DirectCast(.Item("Drucker"), Druck)
                ' A Drucker key holding Nothing leaves mDruckerVorhanden False, so Druckerwahl
                ' creates its own printer.
                mDruckerVorhanden = (mDrucker Is Nothing = False)
            End If

            If .ContainsKey("Vorschau") Then
                mPreview = CBool(Args("Vorschau"))
            End If

            If .ContainsKey("TitelDrucken") Then
                mTitelDrucken = CBool(Args("TitelDrucken"))
            End If

            If .ContainsKey("FordDrucken") Then
                mFordDrucken = CBool(Args("FordDrucken"))
            End If

            If .ContainsKey("ZahlungenDrucken") Then
                mZahlungenDrucken = CBool(Args("ZahlungenDrucken"))
            End If

            If .ContainsKey("AnzahlDrucke") Then
                mAnzahlDrucke = clsRtm.IntVal(.Item("AnzahlDrucke"))
            End If

            If .ContainsKey("MitKBII") Then
                mMitKBII = CBool(Args("MitKBII"))
            End If

            ' AnzahlJahre and Buchungen are read only when MitKBII is set; AnzahlJahre defaults to
            ' 1.
            If mMitKBII Then
                If .ContainsKey("AnzahlJahre") Then
                    mAnzahlJahre = clsRtm.IntVal(.Item("AnzahlJahre"))
                Else
                    mAnzahlJahre = 1
                End If
                If .ContainsKey("Buchungen") Then
                    mBuchungen = DirectCast(.Item("Buchungen"), String(,))
                End If
            End If

            If .ContainsKey("RechnenBis") Then
                ' Stored normalised through DateTo8; without the key it is Nothing, so PrintFord
                ' falls back to the case's GerechnetBis.
                mRechnenBis = clsCommon.DateTo8(CStr(Args("RechnenBis")))
            Else
                mRechnenBis = Nothing
            End If
        End With
    End Sub

    ''' <summary>
    ''' Disposes mDrucker even when the caller passed it in through the arguments.
    ''' </summary>
    Private Sub clsDruckFord_DisposeWS() Handles Me.DisposeWS
        mAkte = Nothing
        If mDrucker Is Nothing = False Then mDrucker.Dispose() : mDrucker = Nothing
    End Sub

End Class
