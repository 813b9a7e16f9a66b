' Collects, checks and records one bank transfer for a recipient address. The caller passes
' address, amount, KB number, remark and options to the constructor, then calls Go. Go sets up the
' buttons, fills a missing IBAN/BIC from the address database and may load the matching Akte. The
' Load event lays out the controls and fills them. A click on a command is handled by
' frmUeberweisung_CommandClick, which validates the input and, outside edit-only mode, calls
' MacheUeberweisung to append a twelve-field entry to Ueberweisungen, add a history entry and
' optionally print an Ersatzbeleg. The caller reads the outcome from RueckGabe and the other
' read-only properties.
Imports Workshop.WSRtmNet
Imports Workshop.WSRtmNet.clsRtm

''' <summary>
''' Relies on WSForm for the button bar (ChangeButton, AddCommand, HideButton, ButtonVisible,
''' ButtonEnabled), for Go and for the CommandClick event whose IDs are the myButtons values.
''' </summary>
Public Class frmUeberweisung
    Inherits WSRtmNet.WSForm
    ''' <summary>
    ''' Registry path under the program ID in HKEY_LOCAL_MACHINE. It holds the "Ersatzbeleg"
    ''' checkbox state, which is read on load and written when a transfer is confirmed with a
    ''' visible checkbox.
    ''' </summary>
    Private REGKEY As String = WSRtmNet.clsCommon.PROG_ID & "\Ueberweisung"

    ''' <summary>
    ''' Enables frKBII, the frame holding the KB number and amount fields. This also changes how an
    ''' invalid amount is handled on Überweisen, because that check looks at frKBII.Enabled.
    ''' </summary>
    Public Sub UnlockBetrag()
        frKBII.Enabled = True
    End Sub

    ''' <summary>
    ''' Set in Go only when the DR number starts with a positive number. When it is Nothing,
    ''' MacheUeberweisung writes no history entry.
    ''' </summary>
    Private mAkte As DRAkte

    Private mAuslagenUeberweisen As Boolean
    Private mDRNr As String
    Private mEmpfaengerAdresse As WSRtmNet.Adresse
    Private mHideBtnVerwerfen As Boolean
    Private mHinweisText As String
    Private mKBIINr As Integer
    Private mBetrag As Double
    Private mVermerk As String
    Private mMitErsatzbeleg As Boolean
    Private mNurEdit As Boolean
    ''' <summary>
    ''' Filled by LeseUeberWeisung with Ueberweisungen.Count, which happens only while an
    ''' Ersatzbeleg is printed.
    ''' </summary>
    Private mPositionUeListe As Integer
    Private mRegister As Enums.eSperren
    ''' <summary>
    ''' 1 after a completed transfer or an edit-only OK, 0 for "nicht überweisen", -1 for
    ''' "verwerfen".
    ''' </summary>
    Private mRueckGabe As Integer
    Private mUeberweisungsBetrag As Double
    ''' <summary>
    ''' When True, the printed slip gets " - " plus the remark text as its Rubrum; otherwise Nothing
    ''' is passed.
    ''' </summary>
    Private mUserChangedRubrum As Boolean
    Private mVHelper As WSRtmNet.clsValidationHelper
    ''' <summary>
    ''' Upper bound that the entered amount is compared against when mAuslagenUeberweisen is set.
    ''' </summary>
    Private mMaxbetrag As Double
    ''' <summary>
    ''' Decided at click time from the checkbox, and only honoured when mMitErsatzbeleg is also
    ''' True.
    ''' </summary>
    Private mDruckeBeleg As Boolean

    Public Property WelchesRegister As Enums.eSperren
        Get
            Return mRegister
        End Get
        Set
            ' Only values from DR1 to DR2 inclusive are accepted. Any other value is silently
            ' ignored and the previous register stays. The constructor assigns mRegister directly
            ' and does not go through this check.
            If Value >= Enums.eSperren.DR1 AndAlso Value <= Enums.eSperren.DR2 Then
                mRegister = Value
            End If
        End Set
    End Property

    Public ReadOnly Property PositionUebListe As Integer
        Get
            Return mPositionUeListe
        End Get
    End Property

    Public ReadOnly Property UeberweisungsBetrag As Double
        Get
            Return mUeberweisungsBetrag
        End Get
    End Property

    Public ReadOnly Property EmpfaengerAdresse As WSRtmNet.Adresse
        Get
            Return mEmpfaengerAdresse
        End Get
    End Property

    Public ReadOnly Property Vermerk As String
        Get
            Return mVermerk
        End Get
    End Property

    Public Property HinweisText As String
        Get
            Return mHinweisText
        End Get
        Set(value As String)
            mHinweisText = value
        End Set
    End Property

    Public Property DRNr As String
        Get
            Return mDRNr
        End Get
        Set(value As String)
            mDRNr = value
        End Set
    End Property

    Public Property KBIINr As Integer
        Get
            Return mKBIINr
        End Get
        Set(value As Integer)
            mKBIINr = value
        End Set
    End Property

    Public ReadOnly Property AuslagenUeberweisen As Boolean
        Get
            Return mAuslagenUeberweisen
        End Get
    End Property

    Public ReadOnly Property MitErsatzbeleg As Boolean
        Get
            Return mMitErsatzbeleg
        End Get
    End Property

    ''' <summary>
    ''' Returns the amount given to the constructor (mBetrag), not mMaxbetrag.
    ''' </summary>
    Public ReadOnly Property MaxBetrag As Double
        Get
            Return mBetrag
        End Get
    End Property

    Public Property HideBtnVerwerfen As Boolean
        Get
            Return mHideBtnVerwerfen
        End Get
        Set(value As Boolean)
            mHideBtnVerwerfen = value
        End Set
    End Property

    Public ReadOnly Property RueckGabe As Integer
        Get
            Return mRueckGabe
        End Get
    End Property

    ''' <summary>
    ''' Must run before Go, because Go and the Load event read the fields stored here. The register
    ''' defaults to DR2, and the optional flags default to off.
    ''' </summary>
    Public Sub New(EmpfaengerAdresse As WSRtmNet.Adresse,
                   Betrag As Double,
                   KBIINr As String,
                   Vermerk As String,
                   Optional DRNr As String = Nothing,
                   Optional WelchesRegister As Enums.eSperren = Enums.eSperren.DR2,
                   Optional MitErsatzbeleg As Boolean = False,
                   Optional NurEdit As Boolean = False,
                   Optional HinweisText As String = Nothing)

        ' Dieser Aufruf ist für den Designer erforderlich.
        InitializeComponent()
        mEmpfaengerAdresse = EmpfaengerAdresse
        ' An empty KB number leaves mKBIINr at 0, and Load then clears the field. A non-numeric
        ' string goes through IntVal instead.
        If Len(KBIINr) > 0 Then
            mKBIINr = WSRtmNet.clsRtm.IntVal(KBIINr)
        End If
        ' The DR number is normalised through MachDRNr6st before it is stored and shown.
        mDRNr = MachDRNr6st(DRNr, True)
        mHinweisText = HinweisText
        mBetrag = Betrag
        mVermerk = Vermerk
        mMitErsatzbeleg = MitErsatzbeleg
        mAuslagenUeberweisen = AuslagenUeberweisen

        mHideBtnVerwerfen = HideBtnVerwerfen
        mNurEdit = NurEdit
        mRegister = WelchesRegister
        ' Fügen Sie Initialisierungen nach dem InitializeComponent()-Aufruf hinzu.

    End Sub

    ''' <summary>
    ''' Everything after the button setup depends on a recipient address having been passed. Without
    ''' one, no tab order, IBAN lookup, Akte or edit-only relabelling happens.
    ''' </summary>
    Public Overrides Function Go(GoParams As WSRtmNet.GoParams) As DialogResult
        ButtonsRight = True
        MinimumSize = New Size(600, 450)

        ' The IDs come from myButtons (0, 1, 2). The first two are existing buttons that get
        ' relabelled, and the third is added as a new command.
        ChangeButton(CInt(myButtons.btnUeberweisen), "Ü&berweisen", "Buchung überweisen")
        ChangeButton(CInt(myButtons.btnVerwerfen), "Buchung ver&werfen", "Buchung verwerfen")
        AddCommand(CInt(myButtons.btnNichtUeberweisen), "&nicht überweisen", "Buchung nicht überweisen")

        mHinweisText = HinweisText
        'Tabstopps richtig setzen
        If mEmpfaengerAdresse IsNot Nothing Then
            ' With no recipient name, the address control gets tab index 0 so typing starts there.
            ' Otherwise it moves back to 17.
            If Len(mEmpfaengerAdresse.Name1) = 0 Then
                wsAdr.TabIndex = 0
            Else
                wsAdr.TabIndex = 17
            End If
            ' The Akte is looked up only if the first four characters give a positive integer. For
            ' example, a number starting with "0000" gives 0 and loads nothing.
            If WSRtmNet.clsRtm.IntVal(Strings.Left(mDRNr, 4)) > 0 Then
                txtDRNr.Text = mDRNr
                Dim pStatus As Enums.AktenFehler = Enums.AktenFehler.keinFehler
                mAkte = Register.Akte(WelchesRegister, DRNr, False, pStatus)
            End If

            With mEmpfaengerAdresse
                ' A known IBAN is never overwritten. Otherwise the address database is searched by
                ' Name1, Name2 and Strasse.
                If Len(.IBAN) = 0 Then
                    Dim pIBBan As WSRtmNet.clsWSRecord = DBs.Adressen.Records.Index(DBs.fAdrName1).FindRecord(.Name1, .Name2, .Strasse, False)

                    If pIBBan IsNot Nothing Then
                        ' A stored IBAN/BIC is preferred. If there is none, the IBAN and BIC are
                        ' derived from the stored BLZ and account number. The bank name is copied
                        ' whenever a record is found, even if neither source gives an IBAN.
                        If Len(pIBBan.Fields(DBs.fAdrIBAN)) > 0 Then
                            .IBAN = pIBBan.Fields(DBs.fAdrIBAN)
                            .BIC = pIBBan.Fields(DBs.fAdrBIC)
                        ElseIf Len(pIBBan.Fields(DBs.fAdrKonto)) > 0 Then
                            .IBAN = WSRtmNet.clsRtm.Banken.IBAN(pIBBan.Fields(DBs.fAdrBLZ), pIBBan.Fields(DBs.fAdrKonto))
                            .BIC = WSRtmNet.clsRtm.Banken.BIC(pIBBan.Fields(DBs.fAdrBLZ))
                        End If
                        .Bank = pIBBan.Fields(DBs.fAdrBank)
                    End If
                End If
            End With
            ' In edit-only mode, no Ersatzbeleg can be chosen and nothing can be discarded. The
            ' two remaining buttons become plain OK and Cancel.
            If mNurEdit Then
                chkErsatzbeleg.Visible = False
                HideButton(CInt(myButtons.btnVerwerfen))
                ChangeButton(CInt(myButtons.btnUeberweisen), WSRtmNet.clsRtm.StandardText(WSRtmNet.StringIDs.OK))
                ChangeButton(CInt(myButtons.btnNichtUeberweisen), WSRtmNet.clsRtm.StandardText(WSRtmNet.StringIDs.Cancel))
            End If
        End If

        'Aufruf der Basisklasse (Fenster anzeigen)
        MyBase.Go(GoParams)

        ' OK is returned once the base dialog returns. Callers rely on RueckGabe to learn which
        ' command was chosen.
        Return DialogResult.OK
    End Function

    ''' <summary>
    ''' The underlying values 0, 1 and 2 are the command IDs compared with e.ID in
    ''' frmUeberweisung_CommandClick.
    ''' </summary>
    Private Enum myButtons As Integer
        btnUeberweisen
        btnVerwerfen
        btnNichtUeberweisen
    End Enum

    ''' <summary>
    ''' Stacks the controls from top to bottom with ABSTAND gaps: hint, DR number, address table,
    ''' checkbox, KB frame, remark. It reuses the address control's title width so all captions line
    ''' up. Field widths come from measuring sample strings of the longest expected content plus two
    ''' gaps.
    ''' </summary>
    Private Sub Adjust()
        Dim pTitleWidth As Integer

        lblHinweis.Text = mHinweisText

        pTitleWidth = wsAdr.TitleWidth
        With txtDRNr
            .TitleWidth = pTitleWidth
            .InhaltAlign = HorizontalAlignment.Right
            .Width = pTitleWidth + WSRtmNet.clsRtm.WSMeasureText("99999/99", Me.Font).Width + 2 * WSRtmNet.clsCommon.ABSTAND
            .Location = New Point(WSRtmNet.clsCommon.ABSTAND, lblHinweis.Height + WSRtmNet.clsCommon.ABSTAND)
        End With

        With tblAdresse
            .Anchor = .Anchor Or AnchorStyles.Right
            .Location = New Point(WSRtmNet.clsCommon.ABSTAND, txtDRNr.Bottom + WSRtmNet.clsCommon.ABSTAND)
            .Width = panContent.ClientRectangle.Width - 2 * WSRtmNet.clsCommon.ABSTAND
        End With

        With wsBank
            .TitleWidth = pTitleWidth
        End With

        With chkErsatzbeleg
            .Location = New Point(WSRtmNet.clsCommon.ABSTAND, tblAdresse.Bottom + WSRtmNet.clsCommon.ABSTAND)
        End With

        With frKBII
            .Location = New Point(0, chkErsatzbeleg.Bottom + WSRtmNet.clsCommon.ABSTAND)
            .Anchor = AnchorStyles.Left Or AnchorStyles.Top Or AnchorStyles.Right
            .Width = wsBank.Width
            ' The frame is tall enough for two rows (KB number and amount) plus one gap. txtKBNr
            ' sits at y 0 inside it, and txtBetrag sits below it.
            .Size = New Size(wsBank.Width, 2 * txtKBNr.Height + clsCommon.ABSTAND)
        End With

        With txtKBNr
            .TitleWidth = pTitleWidth
            .Width = pTitleWidth + WSRtmNet.clsRtm.WSMeasureText("99999", Me.Font).Width + 2 * WSRtmNet.clsCommon.ABSTAND
            .Anchor = AnchorStyles.Left Or AnchorStyles.Top
            .Location = New Point(WSRtmNet.clsCommon.ABSTAND, 0)
        End With

        With txtBetrag
            .TitleWidth = pTitleWidth
            .Width = pTitleWidth + WSRtmNet.clsRtm.WSMeasureText("9999999,99", Me.Font).Width + 2 * WSRtmNet.clsCommon.ABSTAND
            .Anchor = AnchorStyles.Left Or AnchorStyles.Top
            .Location = New Point(WSRtmNet.clsCommon.ABSTAND, txtKBNr.Bottom + WSRtmNet.clsCommon.ABSTAND)
        End With

        With txtVermerk
            .TitleWidth = pTitleWidth
            .Anchor = AnchorStyles.Left Or AnchorStyles.Top Or AnchorStyles.Right
            .Location = New Point(WSRtmNet.clsCommon.ABSTAND, frKBII.Bottom + WSRtmNet.clsCommon.ABSTAND)
            .Width = tblAdresse.Width
        End With

        ' The discard button shows only when the caller did not hide it and the form is not in
        ' edit-only mode.
        ButtonVisible(CInt(myButtons.btnVerwerfen)) = Not (mHideBtnVerwerfen OrElse mNurEdit)
    End Sub

    ''' <summary>
    ''' Adjust runs first so the controls have their final layout before any content is filled in.
    ''' </summary>
    Private Sub frmUeberweisung_Load(sender As Object, e As EventArgs) Handles MyBase.Load

        FRMRELEASE = "1.0"
        FRMERSTELLTVON = "Erika Muster"
        FRMDATE = "12.03.2019"
        Adjust()

        ' Any non-zero stored value checks the box.
        chkErsatzbeleg.Checked = clsRtm.IntVal(clsRtm.RegLesen(WSRtmNet.clsRtm.HKeys.HKEY_LOCAL_MACHINE, REGKEY, "Ersatzbeleg")) <> 0

        With wsAdr
            ' The bank control and record set are attached before the address is assigned, so that
            ' assigning the address can use them.
            .BankControl = wsBank
            .RecordSet = DBs.Adressen.Records
            .Adresse = mEmpfaengerAdresse
        End With

        txtVermerk.Text = mVermerk

        If Len(mDRNr) > 0 Then
            txtDRNr.Text = mDRNr
        End If

        If mKBIINr > 0 Then
            txtKBNr.Text = CStr(mKBIINr)
        Else
            txtKBNr.Clear()
        End If

        If mBetrag > 0 Then
            txtBetrag.Text = WSStr(mBetrag)
        End If

        ' Überweisen starts disabled when the caller's amount is zero or negative.
        ButtonEnabled(CInt(myButtons.btnUeberweisen)) = (mBetrag > 0)

    End Sub

    ''' <summary>
    ''' For Überweisen, the checks run in a fixed order: recipient name, IBAN length, BIC, amount,
    ''' limit, Ersatzbeleg choice, edit-only exit, field-service state. Only then is the transfer
    ''' stored. Each failing check sets e.Cancel and returns before anything is stored.
    ''' </summary>
    Private Sub frmUeberweisung_CommandClick(sender As Object, e As WSCommandClickEventArgs) Handles MyBase.CommandClick
        Dim pAntwort As WSRtmNet.TaskDialogResult
        Dim pBetrage As Double
        Dim pIBAN As String

        Select Case e.ID


            Case CInt(myButtons.btnUeberweisen)

                If Len(wsAdr.Name1) = 0 Then
                    clsRtm.WSMsgBox("Bitte geben Sie einen Zahlungsempfänger an.", "Fehlende Eingabe")
                    clsRtm.WSSetFocus(wsAdr)
                    e.Cancel = True
                    Exit Sub
                End If

                pIBAN = ReplaceIllegalCharsBank(wsBank.IBAN)

                ' The IBAN must be 15 to 35 characters long.
                If Len(wsBank.IBAN) < 15 OrElse Len(wsBank.IBAN) > 35 Then
                    WSMsgBox("Dies scheint keine gültige IBAN zu sein.", "Fehlerhafte Eingabe")
                    wsBank.SetFocusTo(WSRtmNet.wsBank.bvIndex.fldIBAN)
                    e.Cancel = True
                    Exit Sub
                End If

                ' A BIC that is purely numeric or shorter than 8 characters is rejected.
                If IsNumeric(wsBank.BIC) OrElse Len(wsBank.BIC) < 8 Then
                    WSMsgBox("Dies scheint keine gültige BIC zu sein.", "Fehlerhafte Eingabe")
                    wsBank.SetFocusTo(WSRtmNet.wsBank.bvIndex.fldBIC)
                    e.Cancel = True
                    Exit Sub
                End If

                If WSVal(txtBetrag.Text) <= 0 Then
                    ' For a negative amount, an extra sentence is appended to the message after
                    ' "@".
                    WSMsgBox("Der zu überweisende Betrag fehlt oder ist fehlerhaft." & If(WSVal(txtBetrag.Text) < 0, "@Wir würden Sie höflich darum bitten, uns zu erklären, wie man einen negativen Betrag überweisen kann :-)", Nothing), "Fehleingabe")
                    ' While the amount frame is enabled, focus goes back to the amount field and
                    ' the handler leaves at once.
                    If frKBII.Enabled Then
                        WSSetFocus(txtBetrag)
                        Exit Sub
                    Else
                        e.Cancel = True
                    End If
                End If

                ' The difference is rounded to currency digits before it is compared. For example,
                ' a limit of 100.00 and an entry of 120.50 give -20.50, which asks for
                ' confirmation; Cancel returns to the amount field.
                pBetrage = mMaxbetrag - WSVal(txtBetrag.Text)
                Runden(clsCommon.Curr_Digits, pBetrage)

                If mAuslagenUeberweisen AndAlso pBetrage < 0 Then
                    pAntwort = clsRtm.WSMsgBox("Es sind nur " & FormatCurrency(mMaxbetrag, -1, TriState.UseDefault, TriState.UseDefault, TriState.UseDefault) & " an Auslagen ins KB-II gebucht." & vbCr &
                                           "Möchten Sie diese Überweisung trotzdem ausführen?", "Fehleingabe", WSRtmNet.WSMsgBoxButtons.OKCancel, WSRtmNet.TDStandardIcon.Exclamation, MessageBoxDefaultButton.Button2)
                    If pAntwort = WSRtmNet.TaskDialogResult.Cancel Then
                        clsRtm.WSSetFocus(txtBetrag)
                        e.Cancel = True
                        Exit Sub
                    End If
                End If

                ' The checkbox counts only when the caller asked for an Ersatzbeleg and the box is
                ' visible (not edit-only). In that case the choice is also saved for the next time
                ' the form is used.
                If mMitErsatzbeleg AndAlso chkErsatzbeleg.Visible Then
                    mDruckeBeleg = chkErsatzbeleg.Checked
                    clsRtm.RegSchreiben(WSRtmNet.clsRtm.HKeys.HKEY_LOCAL_MACHINE, REGKEY, "Ersatzbeleg", mDruckeBeleg)
                Else
                    mDruckeBeleg = False
                End If

                ' Edit-only mode stops here with RueckGabe 1. Nothing is added to Ueberweisungen
                ' and nothing is printed.
                If mNurEdit Then
                    mRueckGabe = 1
                    Exit Sub
                End If

                ' While Aussendienst.Lormeza reports adAKTIV, the transfer is refused. The entered
                ' data stay in the form.
                If Aussendienst.Lormeza = Aussendienst.eAD.adAKTIV Then
                    e.Cancel = True
                    clsRtm.WSMsgBox("Der Außendienst läuft noch oder wurde nicht korrekt beendet." & vbCr &
                                     "Sollte das Außendienstprogramm noch laufen, beenden Sie es. Sollte das Außendienst nicht laufen, wurde es nicht korrekt beendet. Starten Sie es und beenden Sie es durch mehrfaches Drücken der ESC-Taste." & vbCr & vbCr &
                                     "Eine Überweisung kann erst getätigt werden, wenn das Außendienst-Programm beendet worden ist." & vbCr &
                                     "Die Daten dieser Überweisung bleiben erhalten, Sie können das Außendienst-Programm  beenden und hier fortfahren.", "Überweisungen")

                    Exit Sub
                End If

                MacheUeberweisung()

                mRueckGabe = 1

            ' Declining is logged with the KB number unless the form is in edit-only mode, and
            ' then the form closes itself.
            Case CInt(myButtons.btnNichtUeberweisen)
                mRueckGabe = 0
                If Not mNurEdit Then
                    WSStart.SchreibeLogBuch("Überweisung:", "Überweisung zu KB-Nr. " & txtKBNr.Text & " wurde wegen Benutzerabbruch NICHT durchgeführt.", 0)
                End If
                CloseMe()

            ' Only the result code is set here; the form is not closed by this handler.
            Case CInt(myButtons.btnVerwerfen)
                mRueckGabe = -1

        End Select
    End Sub

    ''' <summary>
    ''' Stores Ueberweisungen.Count as the list position and returns it. It is called after
    ''' MacheUeberweisung has added its entry, so the count includes that new entry.
    ''' </summary>
    Private Function LeseUeberWeisung() As Integer
        Dim pAnzahl As Integer

        pAnzahl = Ueberweisungen.Count
        mPositionUeListe = pAnzahl

        Return pAnzahl

    End Function

    ''' <summary>
    ''' Builds a fixed twelve-slot record: DR number, Name1, Name2, Strasse, PLZOrt, Az, IBAN, Bank,
    ''' BIC, KB number, amount text, remark. Readers of Ueberweisungen depend on this slot order.
    ''' The method then adds a history entry and may print an Ersatzbeleg.
    ''' </summary>
    Private Sub MacheUeberweisung()
        Dim pRubrum As String
        Dim pUeberweisung(11) As String
        Dim pErsatzbeleg As WSRtmNet.Druck
        Dim pName As String
        Dim pSchacht As Integer

        pUeberweisung(0) = txtDRNr.Text

        ' The address is re-read from the control and its bank fields are replaced from wsBank.
        ' This way, EmpfaengerAdresse reflects the user's edits after the transfer.
        mEmpfaengerAdresse = wsAdr.Adresse()

        With mEmpfaengerAdresse
            .IBAN = wsBank.IBAN
            .BIC = wsBank.BIC
            .Bank = wsBank.Bank

            pUeberweisung(1) = .Name1
            pUeberweisung(2) = .Name2
            pUeberweisung(3) = .Strasse
            pUeberweisung(4) = .PLZOrt
            pUeberweisung(5) = .Az
            pUeberweisung(6) = .IBAN
            pUeberweisung(7) = .Bank
            pUeberweisung(8) = .BIC

        End With

        pUeberweisung(9) = txtKBNr.Text
        pUeberweisung(10) = txtBetrag.Text()
        pUeberweisung(11) = txtVermerk.Text()

        Ueberweisungen.Add(pUeberweisung, True)

        ' The stored slot keeps the amount as text, while UeberweisungsBetrag holds the parsed
        ' number.
        mUeberweisungsBetrag = WSVal(txtBetrag.Text())

        If mUserChangedRubrum Then
            pRubrum = " - " & txtVermerk.Text
        Else
            pRubrum = Nothing
        End If

        If mAkte IsNot Nothing Then
            ' The display name is "Name1 Name2", or Name1 alone when Name2 is empty.
            pName = pUeberweisung(1)
            If Len(pUeberweisung(2)) > 0 Then
                pName = pName & " " & pUeberweisung(2)
            End If

            mAkte.History.Add("Ü", "Überweisung über " & FormatCurrency(WSVal(pUeberweisung(10))) & " an """ & pName & """ wurde erfasst.", Nothing, "Überweisung")
        End If

        If mMitErsatzbeleg AndAlso mDruckeBeleg Then
            ' An empty printer setting falls back to the default printer for the configured tray.
            ' The printer name actually used is then saved back to the options.
            pName = Options.Ratenzahlung.DruckerErsatzbeleg
            pSchacht = Options.Ratenzahlung.SchachtErsatzBeleg
            If Len(pName) = 0 Then
                pName = clsRtm.GetDefaultPrinter(pSchacht)
            End If
            pErsatzbeleg = New WSRtmNet.Druck(Me, "Ersatzbeleg zu " & CreateDRNummer(mRegister, pUeberweisung(0), False, False), 1, False) With {
                                                                                        .DruckerName = pName,
                                                                                        .DruckerschachtNummer = pSchacht
                                                                                 }
            ' LeseUeberWeisung is evaluated here, so the slip receives the list position after the
            ' new entry was added.
            DruckeUeberweisung(pErsatzbeleg, EmpfaengerAdresse, mRegister, pUeberweisung(0), 30, 20, WSVal(pUeberweisung(10)), clsRtm.IntVal(pUeberweisung(9)), LeseUeberWeisung(), pRubrum)

            With pErsatzbeleg
                .mm(20, 20, Anwender.Name & ", " & Anwender.Dienstbezeichnung, 12, Color.Gray)
                .Print()
            End With
            ' The print job is disposed right after printing, before the printer name is saved.
            pErsatzbeleg.Dispose()
            Options.Ratenzahlung.DruckerErsatzbeleg = pName
            pErsatzbeleg = Nothing
        End If

    End Sub

End Class
