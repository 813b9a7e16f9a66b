' Event handlers of the KB2 booking form. Edits and focus changes in the amount fields switch the
' buttons, depending on whether a DR number is entered, and start the recalculation. Keys give
' shortcuts for booking, settlement and the register, and the Ready event of the DR field loads
' the file and offers open items, KB1 remainders or reserved costs. The handlers share state:
' DasErsteMal makes that offer run once per DR number, mGewaehlteOPVorsch is -1 when nothing is
' chosen, and the last entry of mSperrButtons is enabled together with grpBetraege. The nested
' StornoKB class runs a one-page modal assistant for the KB number to cancel and builds the
' cancelling record; call New, then Go, then read OK and GibDatensatz.
Option Explicit On

Imports Workshop.WSRtmNet

Partial Public Class frmKB2
    Inherits WSRtmNet.WSFormUC


    Private Enum eDisplayMsg
        eBuchen
        eStorno
        eListen
    End Enum


    ''' <summary>
    ''' Button indexes passed to ButtonEnabled and mSperrButtons. The explicit values 8, 10 and 11
    ''' leave 7 and 9 without a name here.
    ''' </summary>
    Private Enum myButtons
        btnBuchen
        btnSchliessen
        btnErledigung
        btnRegister
        btnStorno
        btnRatenzahlung
        btnKBZeigen
        btnLastschrift = 8
        btnSuchen = 10
        btnAuslagenBuchen = 11
    End Enum

    ''' <summary>
    ''' One handler for all amount fields. It runs again for txtAuslagenPauschale when the
    ''' txtGebuehren branch below sets that field's text, so with mAutoRechnen on, one fee edit can
    ''' call Rechne twice.
    ''' </summary>
    Private Sub txtVermerke_TextChanged(sender As System.Object, e As System.EventArgs) _
                Handles txtDatum.TextChanged,
                    txtVermerke.TextChanged,
                    txtGebuehren.TextChanged,
                    txtPKHAuslagen.TextChanged,
                    txtKleinbetrag.TextChanged,
                    txtPKHWegegeld.TextChanged,
                    txtDokuPausch.TextChanged,
                    txtAuszuzahlen.TextChanged,
                    txt711.TextChanged,
                    txt10A.TextChanged,
                    txt712.TextChanged,
                    txtAuslagenPauschale.TextChanged,
                    txtEingezahlt.TextChanged,
                    txt10B.TextChanged

        Dim anz As Integer
        Dim GebAuswahlKB1 As Double

        ' While NoChangeEvent is set, edits change neither the buttons nor the totals; nor while
        ' the designer still builds the form (the lock buttons come after InitializeComponent).
        If NoChangeEvent OrElse mSperrButtons Is Nothing Then Exit Sub

        ' Only the text length of the first Editfield in the group is counted, because the loop
        ' exits after it; anz is read only for the Aufteil check further down.
        For Each ctl As Control In grpBetraege.Controls
            If TypeOf ctl Is WSRtmNet.Editfield Then
                anz = anz + Len(ctl.Text)
                Exit For
            End If
        Next ctl

        If sender Is txtKleinbetrag Then VHelper?.Check(txtKleinbetrag)

        ' With a DR number, settlement and register are offered and the other actions are blocked.
        ' BuchenErlauben decides on booking.
        If Len(wsDRNr.DRNr) > 0 Then
            ButtonEnabled(myButtons.btnErledigung) = True
            ButtonEnabled(myButtons.btnRegister) = True
            ButtonEnabled(myButtons.btnLastschrift) = False
            ButtonEnabled(myButtons.btnRatenzahlung) = False
            ButtonEnabled(myButtons.btnStorno) = False
            ButtonEnabled(myButtons.btnKBZeigen) = False
            ButtonEnabled(myButtons.btnAuslagenBuchen) = False
            BuchenErlauben()

            ' In Aufteil mode, booking is switched on here as soon as the first amount field holds
            ' text, whatever BuchenErlauben set.
            If mAufteil AndAlso anz > 0 Then ButtonEnabled(myButtons.btnBuchen) = True
        Else
            ' Without a DR number, every amount field is emptied and booking is off, while
            ' cancellation and KB display stay available.
            For Each ctl As Control In grpBetraege.Controls
                If TypeOf ctl Is WSRtmNet.Editfield Then CType(ctl, WSRtmNet.Editfield).Clear()
            Next

            ' The last lock button is kept in step with grpBetraege, as in the key and Ready
            ' handlers.
            mSperrButtons(mSperrButtons.Count - 1).Enabled = False
            ButtonEnabled(myButtons.btnBuchen) = False
            ButtonEnabled(myButtons.btnErledigung) = False
            ButtonEnabled(myButtons.btnRegister) = False
            ButtonEnabled(myButtons.btnRatenzahlung) = Not mVB6
            ButtonEnabled(myButtons.btnStorno) = True
            ButtonEnabled(myButtons.btnKBZeigen) = True
            CheckAuslagen()
        End If

        ' Select Case True runs only the first case whose condition holds, so each sender falls
        ' into at most one branch.
        Select Case True
            Case sender Is txtGebuehren
                If mAutoAuslagen Then
                    ' The typed fee is turned into the expense allowance by GebuehrNeu. It uses
                    ' the file's KVAPNummer when a file is loaded and "716" otherwise.
                    GebAuswahlKB1 = clsRtm.WSVal(txtGebuehren.Text)

                    If mAkte IsNot Nothing Then
                        GebAuswahlKB1 = GVDaten.GebuehrenErmittlung.GebuehrNeu(mAkte.KVAPNummer, 1, GebAuswahlKB1, mAkte)
                    Else
                        GebAuswahlKB1 = GVDaten.GebuehrenErmittlung.GebuehrNeu("716", 1, GebAuswahlKB1, Nothing)
                    End If
                    ' A zero result empties the allowance field. Any other result is written with
                    ' two decimals, so 12.5 becomes "12.50".
                    If GebAuswahlKB1 = 0 Then
                        txtAuslagenPauschale.Clear()
                    Else
                        txtAuslagenPauschale.Text = Format(GebAuswahlKB1, "##0.00")
                    End If
                End If
                If mAutoRechnen Then Rechne(True)
            Case sender Is txtEingezahlt,
                 sender Is txtKleinbetrag,
                 sender Is txtDokuPausch,
                 sender Is txt711,
                 sender Is txt712,
                 sender Is txtAuslagenPauschale,
                 sender Is txt10A,
                 sender Is txt10B
                If mAutoRechnen Then Rechne(True)
        End Select
    End Sub

    Private Sub frmKB2_KeyDownWS(sender As Object, e As System.Windows.Forms.KeyEventArgs) Handles MyBase.KeyDownWS
        ' Static, so it keeps the DR number from the previous Enter across calls.
        Static mTempNummer As Integer

        Select Case e.KeyCode
            Case Keys.Escape
                DasErsteMal = True
                mVorschussOderOPGewaehlt = False
                ' Escape acts only when an open item or advance is chosen (mGewaehlteOPVorsch >=
                ' 0) or reserved costs are loaded. It drops that choice, locks the amounts and
                ' returns to the DR field; otherwise the key is left unhandled.
                If mGewaehlteOPVorsch >= 0 OrElse mVorbehalteneKostenVorhanden Then
                    ClearFields(False)
                    grpBetraege.Enabled = False
                    mRegister = GVDaten.Enums.eSperren.DR2
                    ChangeDRCaption()
                    ' -1 marks that no open item or advance is chosen, which the check above
                    ' relies on.
                    mGewaehlteOPVorsch = -1
                    mVorbehalteneKostenVorhanden = False
                    lblVorbKosten.Visible = False
                    ' When the paid amount came from KB1, the field was read-only. Here it is
                    ' opened again.
                    If mGeldAusKB1 Then txtEingezahlt.ReadOnly = False
                    e.Handled = True
                    clsRtm.WSSetFocus(wsDRNr)
                End If
            ' Page keys match no action here and are not marked handled.
            Case Keys.PageDown
            Case Keys.PageUp
            Case Keys.Enter
                e.SuppressKeyPress = True
                ' With a DR number, Enter moves on and unlocks the amounts.
                If Len(wsDRNr.Text) > 0 Then
                    clsRtm.wsSendKeys(Keys.Tab)
                    grpBetraege.Enabled = True
                    mSperrButtons(mSperrButtons.Count - 1).Enabled = True

                    ' A DR number different from the last Enter sets DasErsteMal again, so
                    ' mDRNr_Ready repeats its selection of open items, KB1 or reserved costs for
                    ' the new file.
                    If mTempNummer <> clsRtm.IntVal(wsDRNr.Text) Then
                        mTempNummer = clsRtm.IntVal(wsDRNr.Text)
                        DasErsteMal = True
                    End If
                ElseIf ActiveControl IsNot Nothing Then
                    If ActiveControl Is txtDatum Then clsRtm.wsSendKeys(Keys.Tab)
                Else
                    grpBetraege.Enabled = False
                    mSperrButtons(mSperrButtons.Count - 1).Enabled = False
                End If
                e.Handled = True
            Case Keys.F5
                If e.Control Then
                    e.Handled = True
                    ShowExpress()
                End If
            Case Keys.F7
                ' Settlement by F7 works only while its button is enabled.
                If Not e.Shift AndAlso ButtonEnabled(myButtons.btnErledigung) Then
                    e.Handled = True
                    GVDaten.Allgemein.Erledigung(mAkte, mKB2.Nummer, Nothing)
                End If
            Case Keys.F9
                e.Handled = True
                ' Remembers the last non-button control so chkBuchungAlt_Click can return focus to
                ' it. F9 then acts like a click on the register lock button.
                If ActiveControl IsNot Nothing Then
                    If TypeOf ActiveControl Is Button Then
                    Else
                        LastControl = ActiveControl
                    End If
                End If
                If Not e.Shift Then Sperrbuttons_Click(mSperrButtons(myButtons.btnRegister), New EventArgs)
            Case Keys.F10
                If Not e.Shift Then
                    e.Handled = True
                    ' F10 in the DR field first runs the Ready logic directly, so the file is
                    ' loaded before booking. Booking then fires command 0, which is btnBuchen,
                    ' only if that button is enabled.
                    If ActiveControl Is wsDRNr Then mDRNr_Ready(0, "", "", True)
                    If ButtonEnabled(myButtons.btnBuchen) Then frmKB2_CommandClick(sender, New WSRtmNet.WSCommandClickEventArgs(0))
                    clsRtm.WSSetFocus(wsDRNr)
                End If

        End Select
    End Sub

    Private Sub mDRNr_Ready(Register As Integer, DRNr As String, Jahr As String, AkteVorhanden As Boolean) Handles wsDRNr.Ready
        LiesAkte()
        ' The cancel button for legal-aid bookings shows only when the treasury has bookings. With
        ' more than one, it shows the count, so 3 gives "Storno PKH  (3)..."; with one, it shows
        ' that booking's date.
        Dim anzBuchungen As Integer = LiesBuchungenLandeskasse(mAkte)
        If anzBuchungen > 0 Then cmdStornoLK.Text = "Storno PKH " & If(anzBuchungen > 1, " (" & anzBuchungen & ")...", clsCommon.DateTo8(mBuchungen(0).Datum))
        cmdStornoLK.Visible = anzBuchungen > 0
        LastControl = wsDRNr
        ' Everything below runs only while mPopupErlaubt is set.
        If mPopupErlaubt Then
            If Len(wsDRNr.DRNr) > 0 Then
                grpBetraege.Enabled = True
                LeseSperrDatei()
                mSperrButtons(mSperrButtons.Count - 1).Enabled = True
                BuchenErlauben()
                ' The selection below runs once per DR number. DasErsteMal is cleared here and set
                ' again by Escape or by Enter with a new number, and a choice already made
                ' (mVorschussOderOPGewaehlt) suppresses it.
                If DasErsteMal AndAlso Not mVorschussOderOPGewaehlt Then
                    ButtonEnabled(myButtons.btnErledigung) = True
                    ButtonEnabled(myButtons.btnRegister) = True
                    DasErsteMal = False
                    DRNr = wsDRNr.Text
                    ' In Aufteil mode the counts of open items and KB1 entries and the
                    ' reserved-costs flag are not reloaded, so their earlier values decide the
                    ' branches below.
                    If Not mAufteil Then
                        mAnzahlOP = GetAnzahlNachnahmen(DRNr)
                        mAnzahlKB1 = GVDaten.Allgemein.LeseKB1Dat(DRNr, RestKB1, Nothing)
                        If mAkte IsNot Nothing Then
                            With mAkte.VorbehalteneKosten
                                mVorbehalteneKostenVorhanden = .Summe <> 0
                            End With
                        End If
                    End If

                    ' With both open items and KB1 entries, SelBoxNNKB1 returns 1 for the
                    ' open-item table, 2 for the KB1 table and 3 for reserved costs. Any other
                    ' result does nothing.
                    If mAnzahlOP > 0 AndAlso mAnzahlKB1 > 0 Then
                        Select Case SelBoxNNKB1(True, True)
                            Case 1
                                ShowTabelle(True)
                            Case 2
                                ShowTabelle(False)
                            Case 3
                                VorbehalteneKostenHolen()
                        End Select
                    ElseIf mAnzahlOP > 0 Then
                        If mVorbehalteneKostenVorhanden Then
                            Select Case SelBoxNNKB1(True, False)
                                Case 1
                                    ShowTabelle(True)
                                Case 2
                                    VorbehalteneKostenHolen()
                            End Select
                        Else
                            ShowTabelle(True)
                        End If
                    ElseIf mAnzahlKB1 > 0 Then
                        If mVorbehalteneKostenVorhanden Then
                            Select Case SelBoxNNKB1(False, True)
                                Case 1
                                    KB1Entnahme()
                                Case 2
                                    VorbehalteneKostenHolen()
                            End Select
                        Else
                            KB1Entnahme()
                        End If
                    ElseIf mVorbehalteneKostenVorhanden Then
                        VorbehalteneKostenHolen()
                    End If

                    ' Focus goes to the fee field in Aufteil mode and to the paid amount
                    ' otherwise.
                    If mAufteil Then
                        clsRtm.WSSetFocus(txtGebuehren)
                    Else
                        clsRtm.WSSetFocus(txtEingezahlt)
                    End If
                Else
                    ' An empty DR number locks the amounts, booking, settlement and register.
                    grpBetraege.Enabled = False
                    mSperrButtons(mSperrButtons.Count - 1).Enabled = False
                    ButtonEnabled(myButtons.btnBuchen) = False
                    ButtonEnabled(myButtons.btnErledigung) = False
                    ButtonEnabled(myButtons.btnRegister) = False
                End If
            End If
        End If
    End Sub

    Private Sub mDRNr_MouseDown(sender As Object, e As System.Windows.Forms.MouseEventArgs) Handles wsDRNr.MouseDown
        If e.Button = MouseButtons.Right Then Sperrbuttons_Click(mSperrButtons(myButtons.btnRegister), New EventArgs)
    End Sub

    ''' <summary>
    ''' Runs when focus leaves any amount field or the DR field. Unlike the TextChanged handler, it
    ''' does not check NoChangeEvent and unlocks all actions when a DR number is present.
    ''' </summary>
    Private Sub txtVermerke_Leave(sender As System.Object, e As System.EventArgs) _
                Handles txtDatum.Leave,
                    txtVermerke.Leave,
                    txtGebuehren.Leave,
                    txtPKHAuslagen.Leave,
                    txtKleinbetrag.Leave,
                    txtPKHWegegeld.Leave,
                    txtDokuPausch.Leave,
                    txtAuszuzahlen.Leave,
                    txt711.Leave,
                    txt10A.Leave,
                    txt712.Leave,
                    txtAuslagenPauschale.Leave,
                    txtEingezahlt.Leave,
                    wsDRNr.Leave,
                    txt10B.Leave,
                    txtEntnahme10B.Leave

        Dim anz As Integer

        ' As in the TextChanged handler, only the first Editfield's text length is counted.
        For Each ctl As Control In grpBetraege.Controls
            If TypeOf ctl Is WSRtmNet.Editfield Then
                anz = anz + Len(ctl.Text)
                Exit For
            End If
        Next ctl

        If Len(wsDRNr.DRNr) > 0 Then
            ButtonEnabled(myButtons.btnErledigung) = True
            ButtonEnabled(myButtons.btnRegister) = True
            ButtonEnabled(myButtons.btnLastschrift) = True
            ' Instalment payment stays off while mVB6 is set, in both branches.
            ButtonEnabled(myButtons.btnRatenzahlung) = Not mVB6
            ButtonEnabled(myButtons.btnStorno) = True
            ButtonEnabled(myButtons.btnKBZeigen) = True
            ButtonEnabled(myButtons.btnAuslagenBuchen) = True
            BuchenErlauben()

            If mAufteil AndAlso anz > 0 Then ButtonEnabled(myButtons.btnBuchen) = True
        Else
            ' Without a DR number, the fields are reset through ClearFields(True) rather than
            ' cleared one by one.
            ClearFields(True)
            mSperrButtons(mSperrButtons.Count - 1).Enabled = False
            ButtonEnabled(myButtons.btnBuchen) = False
            ButtonEnabled(myButtons.btnErledigung) = False
            ButtonEnabled(myButtons.btnRegister) = False
            ButtonEnabled(myButtons.btnRatenzahlung) = Not mVB6
            ButtonEnabled(myButtons.btnStorno) = True
            ButtonEnabled(myButtons.btnKBZeigen) = True
            CheckAuslagen()
        End If
    End Sub

    Private Sub chkBuchungAlt_Click(sender As System.Object, e As System.EventArgs) Handles chkBuchungAlt.Click
        ' Returns focus to the last amount field after the checkbox is clicked. Any error from the
        ' focus call is ignored by On Error Resume Next.
        If LastControl IsNot Nothing Then
            On Error Resume Next
            If TypeOf LastControl Is WSRtmNet.Editfield Then
                clsRtm.WSSetFocus(LastControl)
            End If
            On Error GoTo 0
        End If
    End Sub

    Private Sub wsDRNr_Load(sender As System.Object, e As System.EventArgs)
    End Sub

    ''' <summary>
    ''' Cancels a KB number. The number comes from the constructor and can be changed in the
    ''' assistant; GibDatensatz then reads that booking and returns its cancelling record.
    ''' </summary>
    Private Class StornoKB
        Inherits WSRtmNet.WSClass

        Const FRMCAPTION As String = "Stornieren einer KB-Nummer"

        Private WithEvents Assi As WSRtmNet.frmWSAssistent

        ''' <summary>
        ''' Number of the booking to cancel. The constructor sets it, and the assistant's validation
        ''' overwrites it with the entered value.
        ''' </summary>
        Private mLetzteNr As Integer
        Private mVermerk As String

        ''' <summary>
        ''' Set when the assistant finishes or when GibDatensatz finds the record. It is never reset
        ''' to False.
        ''' </summary>
        Private mOK As Boolean
        ''' <summary>
        ''' Cached database record of the booking. Once filled, GibDatensatz builds from it without
        ''' reading the database again.
        ''' </summary>
        Private mSatz() As String

        Public Sub New(ByVal LetzteNr As Integer)
            mLetzteNr = LetzteNr
        End Sub

        Public ReadOnly Property LetzteKBNr As Integer
            Get
                ' Returns -1 while neither the assistant has finished nor a record has been found.
                If mOK Then Return mLetzteNr Else Return -1
            End Get
        End Property

        Public ReadOnly Property StornierteKBNr As Integer
            Get
                Return mLetzteNr
            End Get
        End Property

        Public ReadOnly Property OK As Boolean
            Get
                Return mOK
            End Get
        End Property

        Public Property Vermerk As String
            Get
                Return mVermerk
            End Get
            Set(value As String)
                mVermerk = value
            End Set
        End Property

        ''' <summary>
        ''' Always returns OK, even if the assistant was cancelled. Callers must check OK to see
        ''' whether a number was confirmed.
        ''' </summary>
        Public Overrides Function Go(ByVal GoParams As WSRtmNet.GoParams) As DialogResult
            Assi = New WSRtmNet.frmWSAssistent
            With Assi
                .RegistryName = "assStornieren einer KB-Nummer"
                .AutoTitleWidth = True
                .SymbolSize = 32
                .Symbol = WSRtmNet.wsIcons.eIcons.ABBRECHEN
                .FormCaption = FRMCAPTION
                .AnzahlSchritte = 1
                .MinimumSize = New System.Drawing.Size(600, 480)
                ' Modal, as the caller reads OK and the record right after Go.
                .Go(New WSRtmNet.GoParams(Nothing, Nothing, WSRtmNet.Declarations.MDITypes.Modal))
            End With
            MyBase.Go(GoParams)
            Return System.Windows.Forms.DialogResult.OK
        End Function

        ''' <summary>
        ''' pgEinstellungen and ctInfo1 share the value 1; one is a page number and the other an
        ''' element index of the page.
        ''' </summary>
        Private Enum eassCtrls
            pgEinstellungen = 1

            ctInfo1 = 1
            ctInfo2 = 2
            ctInfo3 = 3
            ctInfo4 = 4
            ctInfo5 = 5
            ctKBNr = 6
        End Enum

        Public Sub GibDatensatz(ByRef Satz() As String)
            ' Satz is Nothing when no record can be found; mOK then keeps its value.
            Satz = Nothing
            If clsRtm.IsBound(mSatz) Then
                BuildArray(Satz)
            Else
                Dim db As WSRtmNet.clsWSDB = GVDaten.Allgemein.KB2.InfoDB(0)
                If db IsNot Nothing Then
                    ' Looks up the range from mLetzteNr to mLetzteNr under key 1 of the first KB2
                    ' info database and loads the first hit into mSatz.
                    With db.Records.GetRange(1, mLetzteNr.ToString, mLetzteNr.ToString, Nothing)
                        If .Count > 0 Then
                            .DB.GetSatz(.Record(1, False, False).Satznummer, False)
                            .DB.Satz(mSatz)
                            mOK = clsRtm.IsBound(mSatz)
                            If mOK Then BuildArray(Satz)
                        End If
                    End With
                End If
            End If
        End Sub

        ''' <summary>
        ''' Builds the cancelling record in the layout the booking screen saves (slots 1 to 19, as
        ''' frmKB2.BuildArray fills them) from the info-database record (fields as
        ''' KB2Buchung.SaveToRec writes them: 12 paid out, 13 and 14 PKH, 16 note, 17 flags, 18
        ''' column 10B, 19 withdrawal 10B). Slot 3 is copied as it is. Non-zero amounts in slots 4
        ''' to 16 are negated with two decimals, so 12.5 becomes -12.5 and a negative amount
        ''' becomes positive. Zero amounts are not written.
        ''' </summary>
        Private Sub BuildArray(ByRef Satz() As String)
            ' The database field for each slot of the booking layout.
            Dim Quelle() As Integer = {0, 1, 2, 3, 4, 5, 6, 7, 8, 9, 10, 11, 18, 12, 19, 13, 14}
            ' Indexes past the end of mSatz yield an empty string, so shorter records do not raise
            ' an out-of-range error.
            Dim Feld = Function(Nr As Integer) If(Nr <= UBound(mSatz), mSatz(Nr), String.Empty)

            If clsRtm.IsBound(mSatz) Then
                ' Slots 0, 1 and 17 are not filled and stay Nothing.
                ReDim Satz(19)
                ' Slot i reads field Quelle(i). For example, slot 12 reads field 18 and slot 15
                ' reads field 13, so a 5 in field 18 becomes -5 in slot 12.
                For i = 3 To 16
                    If i > 3 Then
                        If clsRtm.WSVal(Feld(Quelle(i))) <> 0 Then Satz(i) = clsRtm.WSStr(-clsRtm.WSVal(Feld(Quelle(i))), 2, False, False)
                    Else
                        Satz(i) = Feld(Quelle(i))
                    End If
                Next i
                ' Slot 2 takes the current business date in six-digit form, not the date of the
                ' cancelled booking.
                Satz(2) = clsCommon.DateTo6(GVDaten.Allgemein.GVDatum)
                Satz(18) = "Storno zu KB-Nr. " & mLetzteNr
                ' "ª" in the flags (field 17, in the short layout in front of the note in field
                ' 16) marks a booking of an old fee.
                Satz(19) = If(Strings.Left(Feld(17), 1) = "ª" OrElse Strings.Left(Feld(16), 1) = "ª", "1", "0")
            End If
        End Sub

        Private Sub Assi_AssLoadPage(Page As Integer, ByRef Titel As String, ByRef Hilfe As String) Handles Assi.AssLoadPage
            With Assi
                Select Case Page
                    Case 1
                        ' Page 1 has six elements: five labels with the cautions and one edit
                        ' field for the KB number.
                        .Elemente = 6
                        Titel = "Wichtige Hinweise!"
                        With .Data(eassCtrls.ctInfo1)
                            .TypeOfControl = WSRtmNet.Declarations.assControlType.eLabel
                            .Caption =
                                "Sie haben die Funktion STORNO aufgerufen. Beachten Sie, dass evtl. " &
                                "einige Funktionen der letzten Buchung schon durchgeführt wurden und mit der " &
                                "Stornierung nicht rückgängig werden. Sie müssen diese Vorgänge selber " &
                                "korrigieren."
                        End With
                        With .Data(eassCtrls.ctInfo2)
                            .TypeOfControl = WSRtmNet.Declarations.assControlType.eLabel
                            .Caption = "1. Überweisung der vorherigen Buchung."
                        End With
                        With .Data(eassCtrls.ctInfo3)
                            .TypeOfControl = WSRtmNet.Declarations.assControlType.eLabel
                            .Caption = "2. KB-I Verwendung der vorherigen Buchung."
                        End With
                        With .Data(eassCtrls.ctInfo4)
                            .TypeOfControl = WSRtmNet.Declarations.assControlType.eLabel
                            .Caption = "3. Offener Posten ist aus dem OP-Speicher bereits verbucht."
                        End With
                        With .Data(eassCtrls.ctInfo5)
                            .TypeOfControl = WSRtmNet.Declarations.assControlType.eLabel
                            .Caption = "4. Bei der Botenliste und beim Lastschrifteinzug wird nur die letzte " &
                                       "Buchung storniert."
                        End With
                        With .Data(eassCtrls.ctKBNr)
                            .TypeOfControl = WSRtmNet.Declarations.assControlType.eEditField
                            .Caption = "Storno von KB-Nr."
                            .Typ = WSRtmNet.Declarations.eEditfieldTypen.typZIFFERN
                            .MaxLength = 5
                            ' The edit field is tied to the year's KB2 database file, named from
                            ' the last two characters of GVDatum, so a date ending in "24" gives
                            ' KB224.DBD in the application data folder.
                            .Extensions = "@1" & clsRtm.MakePath({WSRtmNet.WSStart.App_DataDir, "KB2" & Strings.Right(GVDaten.Allgemein.GVDatum, 2) & ".DBD"}) &
                                          ":2::0=1"
                            ' The field is prefilled only when a positive number was passed to the
                            ' constructor.
                            If clsRtm.IntVal(mLetzteNr) > 0 Then .Result = CStr(mLetzteNr)
                        End With
                End Select
            End With
        End Sub

        Private Sub Assi_AssValidate(Page As Integer, ByRef Cancel As Boolean, ByRef Msg As String, ByRef ErrObjNr As Integer) _
        Handles Assi.AssValidate
            With Assi
                Select Case Page
                    Case eassCtrls.pgEinstellungen
                        ' Takes the entered number without setting Cancel, so the page accepts any
                        ' input; a non-numeric entry yields whatever IntVal returns.
                        mLetzteNr = clsRtm.IntVal(.Data(eassCtrls.ctKBNr).Result)
                End Select
            End With
        End Sub

        Private Sub Assi_AssReady() Handles Assi.AssReady
            ' Finishing the assistant marks the number as confirmed, so LetzteKBNr then returns it
            ' instead of -1.
            mOK = True
        End Sub

    End Class
End Class
