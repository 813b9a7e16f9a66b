' A user control for entering a DR number with a two-digit year, optionally as a Von/Bis range, in
' register DR1 or DR2. The text boxes feed mDRNr, mJahr and mRegister through their TextChanged
' handlers, which raise Change unless mNoChangeEvent is set while FillData fills the fields. The
' buttons and the number box's FKey event all lead into FTasten with a function key number: 6 for
' register choice, 8 for search, 9 for a register toggle and 10 for confirm. Confirm runs
' CheckDRNr, which looks the file up and may step the year back or try the other register; FTasten
' then raises Ready or VonBisReady. GetLastDRNr caches in mLetzte the entry count of the current
' register and year, which serves as an upper bound and as the trigger for stepping the year back.
Imports Workshop.WSRtmNet
Imports Workshop.WSRtmNet.clsRtm
Imports Workshop.WSRtmNet.Declarations

Public Class wsDR

    ''' <summary>
    ''' Raised with the current register, number and year when the number or year box text changes,
    ''' and once after Akte is assigned; it is suppressed while FillData runs.
    ''' </summary>
    Public Event Change(ByVal DRRegister As GVDaten.Enums.eSperren, ByVal DRNr As String, ByVal Jahr As String)
    Public Event JahrChanged(ByVal Jahr As String)
    Public Event FKey(ByVal FKeyNumber As Integer)
    ''' <summary>
    ''' Raised by FTasten outside range mode once a key step succeeded; AkteVorhanden tells whether
    ''' CheckDRNr found the file.
    ''' </summary>
    Public Event Ready(ByVal Register As GVDaten.Enums.eSperren, ByVal DRNr As String, ByVal Jahr As String, ByVal AkteVorhanden As Boolean)
    ''' <summary>
    ''' Raised in range mode, and only after the Bis number has passed the checks against mLetzte
    ''' and against the Von number.
    ''' </summary>
    Public Event VonBisReady(ByVal Register As GVDaten.Enums.eSperren, ByVal VonDR As String, ByVal BisDR As String, ByVal Jahr As String)
    ''' <summary>
    ''' Carries the lookup's error code when CheckDRNr cannot find or read the file.
    ''' </summary>
    Public Event Fehler(ByVal Fehler As GVDaten.Enums.AktenFehler)
    Public Event SuchenGeklickt()
    Public Event NeedHelp()
    Public Event RegisterChanged()

    Private Enum eButtons
        btnOK
        btnRegister
        btnSuchen
    End Enum

    ''' <summary>
    ''' Values index the table's column styles: panDR1 is 0 and panDR2 is 1, and panOK starts at 4,
    ''' so panRegister is 5 and panSuchen is 6.
    ''' </summary>
    Private Enum ePanels
        panDR1
        panDR2
        panOK = 4
        panRegister
        panSuchen
    End Enum

    Private Const MDEFVONBIS = False
    Private Const MDEFDRVISIBLE = True
    Private Const MDEFTITLEWIDTH = 60

    ''' <summary>
    ''' Collapses the two register option columns to zero width when mDRVisible is false, switches
    ''' the table between one row and two rows for range mode, and then fits the control's height;
    ''' every layout-related property setter and Load call it.
    ''' </summary>
    Private Sub Adjust()
        If mDRVisible Then
            tblPanel.ColumnStyles(ePanels.panDR1).SizeType = SizeType.AutoSize
            tblPanel.ColumnStyles(ePanels.panDR2).SizeType = SizeType.AutoSize
            optDR1.Visible = True
            optDR2.Visible = True
        Else
            tblPanel.ColumnStyles(ePanels.panDR1).SizeType = SizeType.Absolute
            tblPanel.ColumnStyles(ePanels.panDR2).SizeType = SizeType.Absolute
            tblPanel.ColumnStyles(ePanels.panDR1).Width = 0
            tblPanel.ColumnStyles(ePanels.panDR2).Width = 0
            optDR1.Visible = False
            optDR2.Visible = False
        End If

        ' In range mode the Bis fields take the Von title width and year width, so both rows line
        ' up.
        If mVonBis Then
            tblPanel.RowCount = 2
            With txtBisDR
                .Visible = True
                .TitleWidth = txtVonDR.TitleWidth
            End With
            With txtBisJahr
                .Visible = True
                .Width = txtVonJahr.Width
            End With

            tblPanel.RowStyles(1).SizeType = SizeType.AutoSize
            tblPanel.RowStyles(2).SizeType = SizeType.AutoSize
        Else
            tblPanel.RowCount = 1
        End If

        ' Range mode shows the whole table; otherwise the height of the first row (index panDR1,
        ' which is 0) cuts off the hidden second row.
        If mVonBis Then
            Me.Height = tblPanel.Height
        Else
            Me.Height = tblPanel.RowStyles(ePanels.panDR1).Height
        End If
    End Sub

    ''' <summary>
    ''' Prefers the Register button over the Suchen button and falls back to the number box height
    ''' when neither is flagged visible.
    ''' </summary>
    Public ReadOnly Property ButtonHeight As Integer
        Get
            If mBtnRegisterVisible Then
                ButtonHeight = btnRegister.Height
            ElseIf mBtnSuchenVisible Then
                ButtonHeight = btnSuchen.Height
            Else
                ButtonHeight = txtVonDR.Height
            End If
        End Get
    End Property

    Private mCaption As String

    ''' <summary>
    ''' The getter re-reads the caption from the number box, so it reflects the captions that
    ''' VonBisMode sets.
    ''' </summary>
    Public Property Caption As String
        Get
            mCaption = txtVonDR.Caption
            Caption = mCaption
        End Get
        Set(ByVal value As String)
            mCaption = value
            txtVonDR.Caption = mCaption
        End Set
    End Property

    <System.ComponentModel.Browsable(False)>
    Public ReadOnly Property ButtonTop As Integer
        Get
            ButtonTop = btnRegister.Top
        End Get
    End Property

    Private mBtnOKVisible As Boolean

    ''' <summary>
    ''' The getter refreshes the field from the button itself; the setter acts only on a change and
    ''' then re-runs Adjust.
    ''' </summary>
    Public Property BtnOKVisible As Boolean
        Get
            mBtnOKVisible = btnOK.Visible
            BtnOKVisible = mBtnOKVisible
        End Get
        Set(ByVal value As Boolean)
            If mBtnOKVisible <> value Then
                mBtnOKVisible = value
                btnOK.Visible = mBtnOKVisible
                Adjust()
            End If
        End Set
    End Property

    Private mBtnRegisterVisible As Boolean

    Public Property BtnRegisterVisible As Boolean
        Get
            mBtnRegisterVisible = btnRegister.Visible
            BtnRegisterVisible = mBtnRegisterVisible
        End Get
        Set(ByVal value As Boolean)
            If mBtnRegisterVisible <> value Then
                mBtnRegisterVisible = value
                btnRegister.Visible = mBtnRegisterVisible
                Adjust()
            End If
        End Set
    End Property

    Private mBtnSuchenVisible As Boolean

    Public Property BtnSuchenVisible As Boolean
        Get
            mBtnSuchenVisible = btnSuchen.Visible
            BtnSuchenVisible = mBtnSuchenVisible
        End Get
        Set(ByVal value As Boolean)
            If mBtnSuchenVisible <> value Then
                mBtnSuchenVisible = value
                btnSuchen.Visible = mBtnSuchenVisible
                Adjust()
            End If
        End Set
    End Property

    Private mReadOnly As Boolean

    ''' <summary>
    ''' Forwards to Locked, so all four boxes become read-only together.
    ''' </summary>
    Public Property [ReadOnly] As Boolean
        Get
            Return mReadOnly
        End Get
        Set(ByVal value As Boolean)
            mReadOnly = value
            Locked = mReadOnly
        End Set
    End Property

    Private mEmptyMode As Boolean

    Public Property EmptyMode As Boolean
        Get
            Return mEmptyMode
        End Get
        Set(ByVal value As Boolean)
            mEmptyMode = value
        End Set
    End Property

    Public Property Locked As Boolean
        Get
            'Anstatt private mLocked wird ReadOnly benutzt,
            'weil dann keine Eigenschaft gesetzt werden muss
            Locked = txtVonDR.ReadOnly
        End Get
        Set(ByVal value As Boolean)
            ' All four boxes are set, including the Bis boxes, so they are already locked if range
            ' mode is switched on later.
            txtVonDR.ReadOnly = value
            txtVonJahr.ReadOnly = value
            txtBisDR.ReadOnly = value
            txtBisJahr.ReadOnly = value
        End Set
    End Property

    Private mDRVisible As Boolean = MDEFDRVISIBLE

    Public Property DRVisible As Boolean
        Get
            DRVisible = mDRVisible
        End Get
        Set(ByVal value As Boolean)

            ' With the DR1imDR2 switch on, the value is ignored and the register choice stays
            ' hidden; Adjust then hides both option buttons.
            If GVDaten.Allgemein.Schalter.DR1imDR2 Then
                mDRVisible = False
            Else
                mDRVisible = value
            End If

            Adjust()

        End Set
    End Property

    Private mTitleWidth As Integer

    <System.ComponentModel.Browsable(False)>
    Public Property TitleWidth As Integer
        Get
            TitleWidth = mTitleWidth
        End Get
        Set(ByVal value As Integer)
            ' Applied only on a change. The number box width is the title width plus its content
            ' width, e.g. 60 + 50 gives 110, and the Bis box copies it.
            If mTitleWidth <> value Then
                mTitleWidth = value
                txtVonDR.Width = mTitleWidth + txtVonDR.InhaltWidth
                txtBisDR.Width = txtVonDR.Width
                txtVonDR.TitleWidth = mTitleWidth
                txtBisDR.TitleWidth = mTitleWidth
            End If
        End Set
    End Property

    Private mRegister As GVDaten.Enums.eSperren
    Public Property DRRegister As GVDaten.Enums.eSperren
        Get
            DRRegister = mRegister
        End Get
        Set(ByVal value As GVDaten.Enums.eSperren)
            ' Values other than DR1 or DR2, and every value while DR1imDR2 is on, are ignored.
            ' Ticking an option button raises optDR1_CheckedChanged, which clears the number box,
            ' raises RegisterChanged and runs the confirm path, so setting this property can have
            ' those effects too.
            If value <> mRegister Then
                If GVDaten.Allgemein.Schalter.DR1imDR2 Then
                ElseIf value = GVDaten.Enums.eSperren.DR2 Or value = GVDaten.Enums.eSperren.DR1 Then
                    mRegister = value
                    If mRegister = GVDaten.Enums.eSperren.DR2 Then
                        optDR2.Checked = True
                    Else
                        optDR1.Checked = True
                    End If
                    GetLastDRNr()
                End If
            End If
        End Set
    End Property

    Private mVonBis As Boolean = MDEFVONBIS
    Private mDRNr As String
    Private mBisDRNr As String
    ''' <summary>
    ''' The default year is the last two characters of GVDaten.Allgemein.GVDatum; Clear and the Jahr
    ''' setter use the same default.
    ''' </summary>
    Private mJahr As String = Strings.Right(GVDaten.Allgemein.GVDatum, 2)
    ''' <summary>
    ''' Entry count of the current register and year from GetLastDRNr; 0 when nothing has been
    ''' counted.
    ''' </summary>
    Private mLetzte As Integer
    Private mAkteVorhanden As Boolean
    ''' <summary>
    ''' Set only while the Akte setter runs FillData.
    ''' </summary>
    Private mNoChangeEvent As Boolean

    Private mAkte As GVDaten.DRAkte

    <System.ComponentModel.Browsable(False)>
    Public Property BisDRNr As String
        Get
            ' Outside range mode the getter returns an empty string and the setter does nothing,
            ' so callers may use the property unconditionally.
            If mVonBis Then
                mBisDRNr = txtBisDR.Text
                BisDRNr = mBisDRNr
            Else
                BisDRNr = vbNullString
            End If
        End Get
        Set(ByVal value As String)
            If mVonBis Then txtBisDR.Text = value
        End Set
    End Property

    Private mSucheWeiterleiten As Boolean

    Public Property SucheWeiterleiten As Boolean
        Get
            Return mSucheWeiterleiten
        End Get
        Set(ByVal value As Boolean)
            mSucheWeiterleiten = value
        End Set
    End Property

    <System.ComponentModel.Browsable(False)>
    Public Property DRNr As String
        Get
            ' mDRNr is refreshed as number plus year, but only the number part is returned.
            mDRNr = txtVonDR.Text + txtVonJahr.Text
            DRNr = txtVonDR.Text
        End Get
        Set(ByVal value As String)
            ' A positive numeric value is normalised by MachDRNr6st. If the result is longer than
            ' four characters, its last two characters become the year; e.g. "001225" sets the
            ' year box to "25" and the number box to "0012".
            If Val(value) > 0 Then
                value = GVDaten.Allgemein.MachDRNr6st(value, False)
            End If
            If Len(value) > 4 Then
                mJahr = Strings.Right(value, 2)
                value = Strings.Left(value, Len(value) - 2)
                txtVonJahr.Text = mJahr
            End If
            txtVonDR.Text = value
            ' For values of four characters or fewer, mJahr keeps its previous year.
            mDRNr = value & mJahr
        End Set
    End Property

    <System.ComponentModel.Browsable(False)>
    Public Property Jahr As String
        Get
            mJahr = txtVonJahr.Text
            Jahr = mJahr
        End Get
        Set(ByVal value As String)
            ' Skipped in the designer. Longer input keeps its first two characters ("2025" becomes
            ' "20"), and empty input gets the default year.
            If Not WSDesignMode(Me) Then
                If Len(value) > 2 Then
                    value = Strings.Left(value, 2)
                ElseIf Len(value) = 0 Then
                    value = Strings.Right(GVDaten.Allgemein.GVDatum, 2)
                End If
                mJahr = value
                txtVonJahr.Text = mJahr
            End If
        End Set
    End Property


    <System.ComponentModel.Browsable(False)>
    Public Property Akte As GVDaten.DRAkte
        Get
            Akte = mAkte
        End Get
        Set(ByVal value As GVDaten.DRAkte)
            ' Stores the file, fills the fields with Change suppressed, and then raises a single
            ' Change for the result.
            mAkte = value

            'Während FillData die Felder füllt, sollen deren TextChanged-Events
            'kein Change auslösen, daher wird mNoChangeEvent benötigt

            mNoChangeEvent = True

            FillData()

            mNoChangeEvent = False

            RaiseEvent Change(mRegister, mDRNr, mJahr)

        End Set
    End Property

    Private mMsgControl As Control

    Public Property MsgControl As Control
        Get
            MsgControl = mMsgControl
        End Get
        Set(ByVal value As Control)
            txtVonDR.MsgControl = value
            mMsgControl = value
        End Set
    End Property

    ''' <summary>
    ''' Switching changes the captions, copies the Von year into the Bis year when range mode
    ''' starts, re-runs the layout, and focuses the number box at runtime.
    ''' </summary>
    Public Property VonBisMode As Boolean

        Get
            VonBisMode = mVonBis
        End Get
        Set(ByVal value As Boolean)
            If value <> mVonBis Then
                mVonBis = value
                If mVonBis Then
                    txtVonDR.Caption = "V&on DR"
                    txtBisDR.Caption = "B&is DR"
                    txtBisJahr.Text = txtVonJahr.Text
                Else
                    txtVonDR.Caption = "DR-&Nr."
                    txtBisDR.Caption = vbNullString
                End If

                Adjust()

                If WSDesignMode(Me) Then
                Else
                    WSSetFocus(txtVonDR)
                End If

            End If
        End Set

    End Property

    ''' <summary>
    ''' Does nothing in the designer, leaving mLetzte as it was; otherwise it resets mLetzte to 0
    ''' and takes the Count of the DR collection for the register and the year as an integer, if
    ''' that collection exists.
    ''' </summary>
    Private Sub GetLastDRNr()
        If WSDesignMode(Me) Then Exit Sub
        mLetzte = 0
        If mRegister > 0 AndAlso GVDaten.Allgemein.DR(mRegister, IntVal(mJahr)) IsNot Nothing Then
            mLetzte = GVDaten.Allgemein.DR(mRegister, IntVal(mJahr)).Count
        End If
    End Sub

    Private ReadOnly mMaxLength As Integer
    Private ReadOnly mTyp As WSRtmNet.Declarations.eEditfieldTypen

    ''' <summary>
    ''' Disposes the designer's components container when the control is disposed.
    ''' </summary>
    Private Sub wsDR_DisposeWS(ByVal sender As Object, ByRef Cancel As Boolean) Handles Me.DisposeWS
        If components IsNot Nothing Then
            components.Dispose()
        End If
    End Sub

    ''' <summary>
    ''' Switching ShortcutsEnabled off turns off the number boxes' shortcut keys.
    ''' </summary>
    Public Sub HideContextMenu()
        txtVonDR.ShortcutsEnabled = False
        txtBisDR.ShortcutsEnabled = False
    End Sub

    ''' <summary>
    ''' Empties the number box (and the Bis box only in range mode), then either restores the
    ''' default year or empties the year, and focuses the number box; clearing the number box also
    ''' raises Change through TextChanged.
    ''' </summary>
    Public Sub Clear(Optional ByVal JahrEintragen As Boolean = True)

        txtVonDR.Clear()
        If mVonBis Then txtBisDR.Clear()
        If JahrEintragen Then
            txtVonJahr.Text = Strings.Right(GVDaten.Allgemein.GVDatum, 2)
            If mVonBis Then txtBisJahr.Text = txtVonJahr.Text
        Else
            txtVonJahr.Clear()
            If mVonBis Then txtBisJahr.Clear()
        End If
        WSSetFocus(txtVonDR)
    End Sub

    ''' <summary>
    ''' Runs the same confirm path as Return, F10 and the OK button.
    ''' </summary>
    Public Sub ReadData()
        Call FTasten(10)
    End Sub

    ''' <summary>
    ''' Dispatches by function key number. A True result means the step succeeded, and then either
    ''' the range checks or Ready follow. FKey is raised at the end whatever the outcome.
    ''' </summary>
    Private Function FTasten(ByVal FKeyNumber As Integer) As Boolean

        Dim sDrNr As String
        Dim Retval As Boolean

        FTasten = False

        Select Case FKeyNumber
            ' With the Register button visible, a selection dialog is seeded with the current
            ' number and year. A non-empty pick is normalised and split: all but its last two
            ' characters go to the number box and the last two to the year, and then it is
            ' checked. With the button hidden, the result is True without any lookup.
            Case 6
                If mBtnRegisterVisible Then
                    sDrNr = GVDaten.Gemeinsam.AuswahlDRNr(mRegister, txtVonDR.Text, IntVal(txtVonJahr.Text), Nothing, GVDaten.Enums.eSearchIn.sAlleSchuldner)

                    If Len(sDrNr) > 0 Then
                        FTasten = True
                        sDrNr = GVDaten.Allgemein.MachDRNr6st(sDrNr, False)
                        txtVonDR.Text = Strings.Left(sDrNr, Len(sDrNr) - 2)
                        txtVonJahr.Text = Strings.Right(sDrNr, 2)
                        CheckDRNr()
                    End If
                Else
                    FTasten = True
                End If

            ' When SucheWeiterleiten is set, only SuchenGeklickt is raised and the result stays
            ' False, so the host does the searching; otherwise a found number is split into the
            ' boxes like a register pick.
            Case 8
                If mBtnSuchenVisible Then
                    If Not mSucheWeiterleiten Then
                        sDrNr = GVDaten.Gemeinsam.SuchAkteInReg(mRegister, mJahr)
                        If Len(sDrNr) > 0 Then
                            FTasten = True
                            sDrNr = GVDaten.Allgemein.MachDRNr6st(sDrNr, False)
                            txtVonDR.Text = Strings.Left(sDrNr, Len(sDrNr) - 2)
                            txtVonJahr.Text = Strings.Right(sDrNr, 2)
                            CheckDRNr()
                        End If
                    Else
                        RaiseEvent SuchenGeklickt()
                    End If
                Else
                    FTasten = True
                End If

            ' Toggles between DR1 and DR2 only when the choice is visible and DR1imDR2 is off.
            ' Ticking the other option runs the CheckedChanged handler, which confirms on its own;
            ' this case leaves the result False.
            Case 9
                If mDRVisible Then
                    If Not GVDaten.Allgemein.Schalter.DR1imDR2 Then
                        If (mRegister = GVDaten.Enums.eSperren.DR2) Then
                            mRegister = GVDaten.Enums.eSperren.DR1
                            optDR1.Checked = True
                        Else
                            mRegister = GVDaten.Enums.eSperren.DR2
                            optDR2.Checked = True
                        End If
                    End If
                End If

            ' With a number typed, the result is whether CheckDRNr found the file, and focus moves
            ' from the year box back to the number box. With an empty number, only EmptyMode makes
            ' the result True.
            Case 10
                If Len(txtVonDR.Text) > 0 Then
                    Retval = CheckDRNr()
                    FTasten = mAkteVorhanden

                    If ActiveControl IsNot Nothing Then
                        If UCase(ActiveControl.Name) = "TXTVONJAHR" Then WSSetFocus(txtVonDR)
                    End If

                ElseIf mEmptyMode Then
                    FTasten = True
                End If

        End Select

        If FTasten Then
            If mVonBis Then
                ' Removes the last two characters, which CheckDRNr appends as the year, so that
                ' the numbers compare as integers; e.g. "1225" becomes "12".
                If Len(mDRNr) >= 2 Then mDRNr = Strings.Left(mDRNr, Len(mDRNr) - 2)

                mBisDRNr = txtBisDR.Text
                ' An empty or zero Bis number means a range of one entry.
                If IntVal(mBisDRNr) = 0 Then mBisDRNr = mDRNr

                ' e.g. with mLetzte 40 and Von 12: Bis 50 gives the first message, Bis 8 gives the
                ' second, and Bis 30 raises VonBisReady with "12" and "30".
                If IntVal(mBisDRNr) > mLetzte Then
                    WSMsgBox("Bis-DR-Nummer existiert nicht." & vbCr & vbCr &
                             "Es sind nur " & mLetzte & " Akten gespeichert.",
                    "Fehleingabe", WSMsgBoxButtons.OKOnly, TDStandardIcon.Error, Nothing)
                    WSSetFocus(txtBisDR)
                ElseIf IntVal(mBisDRNr) < IntVal(mDRNr) Then
                    WSMsgBox("Bis-DR-Nummer ist kleiner als die Von-DR-Nummer.",
                    "Fehleingabe", WSMsgBoxButtons.OKOnly, TDStandardIcon.Error, Nothing)
                    txtVonDR.SelAll()
                    WSSetFocus(txtVonDR)
                Else
                    RaiseEvent VonBisReady(mRegister, mDRNr, mBisDRNr, mJahr)
                End If
            Else
                RaiseEvent Ready(mRegister, mDRNr, mJahr, mAkteVorhanden)
            End If
        End If

        ' Raised for every number, including 9 and numbers no case handles.
        RaiseEvent FKey(FKeyNumber)

    End Function

    ''' <summary>
    ''' Copies mAkte into the fields. With no file, the year comes from the last two characters of
    ''' clsCommon.DA8 and the register is DR2. mDRNr is stored without its year, and any register
    ''' other than DR1 or DR2 becomes DR2 before the matching option is ticked.
    ''' </summary>
    Private Sub FillData()
        If mAkte Is Nothing Then
            mJahr = Strings.Right(clsCommon.DA8, 2)
            mRegister = GVDaten.Enums.eSperren.DR2
        Else
            mJahr = Strings.Right(mAkte.DRNr, 2)
            mRegister = mAkte.Register

            If Len(mAkte.DRNr) > 2 Then
                mDRNr = Strings.Left(mAkte.DRNr, Len(mAkte.DRNr) - 2)
            End If
        End If

        txtVonJahr.Text = mJahr

        ' Numbers of two characters or fewer are not written, so the box keeps its previous text.
        If Len(mDRNr) > 2 Then
            txtVonDR.Text = mDRNr
        End If

        If mRegister <> GVDaten.Enums.eSperren.DR1 AndAlso
           mRegister <> GVDaten.Enums.eSperren.DR2 Then
            mRegister = GVDaten.Enums.eSperren.DR2
        End If

        If mRegister = GVDaten.Enums.eSperren.DR2 Then
            optDR2.Checked = True
        Else
            optDR1.Checked = True
        End If

    End Sub

    ''' <summary>
    ''' ProcessKeys passes unhandled keys through OnKeyDown; this marks Return as handled when
    ''' confirming did not succeed.
    ''' </summary>
    Private Sub wsDR_KeyDown(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles Me.KeyDown

        If e.KeyCode = Keys.Return Then e.Handled = True

    End Sub

    ''' <summary>
    ''' Jumps from the number box to the year box, so a separator typed after the number starts the
    ''' year.
    ''' </summary>
    Private Sub SetCursorToYear()
        If ActiveControl IsNot Nothing Then
            If UCase(ActiveControl.Name) = "TXTVONDR" Then WSSetFocus(txtVonJahr)
        End If
    End Sub

    ''' <summary>
    ''' For a positive number, builds mDRNr from the number and a two-digit year and looks the file
    ''' up at most twice, switching register or stepping the year back as needed. A zero or
    ''' non-numeric number only stores the text and clears mAkte. Callers read the outcome from
    ''' mAkteVorhanden and mAkte.
    ''' </summary>
    Private Function CheckDRNr(Optional ByVal FocusChange As Boolean = True) As Boolean
        Dim I As Integer
        Dim mViewError As GVDaten.Enums.AktenFehler
        Dim sJahr As String

        If WSDesignMode(Me) Then Exit Function

        ' Runtime errors jump to ErrMsg, where only error 6 (VB's overflow) shows a message about
        ' a damaged index; other errors end the check without a message.
        On Error GoTo ErrMsg

        Dim iNr As Integer
        iNr = IntVal(txtVonDR.Text)

        If iNr > 0 Then

            sJahr = txtVonJahr.Text
            ' A number above the count for the typed year steps the year back first. Writing the
            ' year box raises its TextChanged, which recounts mLetzte and raises Change. e.g. year
            ' "05" becomes "4" in the box.
            If iNr > mLetzte Then txtVonJahr.Text = IntVal(txtVonJahr.Text) - 1
            ' 100 + year keeps two digits: a year of 4 gives 104 and so "04", and number "55" with
            ' year "24" gives mDRNr "5524".
            mDRNr = txtVonDR.Text & Strings.Right(100 + Val(txtVonJahr.Text), 2)

            If mVonBis Then
                If Len(txtBisDR.Text) > 0 Then
                    ' The Bis number uses the Von year.
                    mBisDRNr = txtBisDR.Text & Strings.Right(100 + Val(txtVonJahr.Text), 2)
                Else
                    mBisDRNr = mDRNr
                End If
            End If

            ' A second pass runs only after the file was not found and the year was stepped back.
            For I = 1 To 2

                ' The lookup's error code is read from mViewError afterwards.
                mAkte = GVDaten.Allgemein.Register.Akte(mRegister, mDRNr, False, mViewError, False)

                If mLetzte = 0 Then GetLastDRNr()

                If Not mVonBis Then
                    If IntVal(txtVonDR.Text) > mLetzte Then
                        txtVonJahr.Text = Strings.Right(100 + IntVal(txtVonJahr.Text) - 1, 2)
                    End If
                End If

                ' With no file returned, an empty DRAkte lets the With block and .Lesen run.
                If mAkte Is Nothing Then mAkte = New GVDaten.DRAkte
                If mAkte Is Nothing Then Exit Function

                With mAkte

                    ' The file lies in the other register: the register is switched and the file
                    ' is read there, and the check ends either way. On failure the typed year is
                    ' restored, Fehler is raised, and mDRNr is normalised to six characters and
                    ' cut to mMaxLength.
                    If mViewError = GVDaten.Enums.AktenFehler.AnderesDR Then
                        'Akte in anderem Register checken!
                        If mRegister = GVDaten.Enums.eSperren.DR2 Then
                            mRegister = GVDaten.Enums.eSperren.DR1
                        Else
                            mRegister = GVDaten.Enums.eSperren.DR2
                        End If
                        .Lesen(mRegister, mDRNr, False, False)

                        If .Fehler = GVDaten.Enums.AktenFehler.keinFehler Then
                            mAkteVorhanden = True
                        Else
                            If FocusChange Then WSSetFocus(txtVonDR)
                            mAkteVorhanden = False
                            RaiseEvent Fehler(.Fehler)
                            txtVonJahr.Text = sJahr
                            If Len(mDRNr) < 6 Then mDRNr = GVDaten.Allgemein.MachDRNr6st(mDRNr, False)
                            mDRNr = Strings.Left(mDRNr, mMaxLength)
                        End If

                        Exit Function

                    ElseIf mViewError = GVDaten.Enums.AktenFehler.AkteNichtVorhanden Then

                        ' e.g. mDRNr "5524" sets the year box to "23" and mDRNr to "5523", and the
                        ' loop retries. A value of two characters or fewer restores the year,
                        ' reports and stops.
                        If Len(mDRNr) > 2 Then

                            txtVonJahr.Text = Strings.Right(100 + IntVal(Strings.Right(mDRNr, 2)) - 1, 2)

                            mDRNr = Strings.Left(mDRNr, Len(mDRNr) - 2) &
                                    txtVonJahr.Text

                            If mVonBis Then mBisDRNr = mDRNr

                        Else

                            txtVonJahr.Text = sJahr
                            mAkteVorhanden = False
                            RaiseEvent Fehler(mViewError)
                            Exit Function

                        End If
                    Else
                        ' keinFehler means the file was found. Any other code restores the typed
                        ' year, rebuilds mDRNr with it and reports; both paths end the check.
                        If mViewError = GVDaten.Enums.AktenFehler.keinFehler Then
                            mAkteVorhanden = True
                        Else
                            If FocusChange Then WSSetFocus(txtVonDR)
                            mAkteVorhanden = False
                            RaiseEvent Fehler(mViewError)
                            If Len(mDRNr) < 6 Then mDRNr = GVDaten.Allgemein.MachDRNr6st(mDRNr, False)
                            mDRNr = Strings.Left(mDRNr, Len(mDRNr) - 2) & sJahr
                            txtVonJahr.Text = sJahr
                        End If

                        Exit Function

                    End If

                End With

            Next

            ' Reached when the retry with the previous year also failed: the typed year is
            ' restored and the last error is reported.
            txtVonJahr.Text = sJahr
            mAkteVorhanden = False
            RaiseEvent Fehler(mViewError)

        Else
            ' No lookup happens and no file is held.
            mDRNr = txtVonDR.Text
            mAkte = Nothing
        End If

        Exit Function
ErrMsg:
        Select Case Err.Number
            Case 6
                WSMsgBox("Ihre Adress-Datenbank scheint defekt zu sein." & vbCr &
                         vbCr &
                         "Bitte schließen Sie alle geöffneten Programmfenster " &
                         "und führen Sie eine Reorganisation der Datenbank durch.",
                         "Fehlerhafter Index", WSMsgBoxButtons.OKOnly, TDStandardIcon.Error, Nothing)
        End Select
    End Function

    ''' <summary>
    ''' PageDown (Keys.Next) and PageUp (Keys.Prior) step the year with two-digit wraparound: "00"
    ''' goes down to 100 - 1 = 99, giving "99", and "99" goes up to 200, giving "00". Return and F10
    ''' confirm, separators move to the year box, and F1 raises NeedHelp.
    ''' </summary>
    Private Function ProcessKeys(ByVal msg As System.Windows.Forms.Message, ByVal Key As System.Windows.Forms.Keys) As Boolean

        Dim Retval As Boolean = False

        Select Case Key

            Case Keys.Next
                Retval = True
                txtVonJahr.Text = Strings.Right(100 + IntVal(txtVonJahr.Text) - 1, 2)
            Case Keys.Prior
                Retval = True
                txtVonJahr.Text = Strings.Right(100 + IntVal(txtVonJahr.Text) + 1, 2)

            Case Keys.Return, Keys.F10
                Retval = FTasten(10)

            ' Retval stays False here, so the key still continues through normal processing.
            Case Keys.OemPeriod, Keys.Oemcomma, Keys.Decimal, Keys.Divide
                SetCursorToYear()

            Case Keys.F1
                Retval = True
                RaiseEvent NeedHelp()
        End Select

        ' Unhandled keys also reach this control's KeyDown subscribers.
        If Retval = False Then
            OnKeyDown(New KeyEventArgs(Key))
        End If

        Return Retval

    End Function

    Public Overrides Property Text As String
        Get
            ' Empty while the number field is empty (not Nothing: it is also the window's caption).
            Text = String.Empty
            If Len(txtVonDR.Text) > 0 Then
                Text = txtVonDR.Text & txtVonJahr.Text
            End If
        End Get
        Set(value As String)
            ' Values shorter than three characters are ignored; "1225" splits into number "12" and
            ' year "25".
            If Len(value) >= 3 Then
                txtVonDR.Text = Strings.Left(value, Len(value) - 2)
                txtVonJahr.Text = Strings.Right(value, 2)
            End If
        End Set
    End Property

    Protected Overrides Function ProcessCmdKey(ByRef msg As System.Windows.Forms.Message, ByVal keyData As System.Windows.Forms.Keys) As Boolean
        ' This control's own key handling comes first, and the base class sees only keys it did
        ' not handle.
        Return ProcessKeys(msg, keyData) OrElse MyBase.ProcessCmdKey(msg, keyData)
    End Function

    ''' <summary>
    ''' The icon is loaded only at runtime. The number box takes its maximum length from
    ''' DrNummerLength, and the year box is limited to two characters with up/down buttons; then the
    ''' layout and fields are set up.
    ''' </summary>
    Private Sub wsDR_Load(ByVal sender As Object, ByVal e As System.EventArgs) Handles Me.Load
        If Not WSDesignMode(Me) Then
            btnOK.Image = wsIcons.GetImageIcon(wsIcons.eIcons.OK, wsIcons.eIconSizes.X16)
        End If

        With txtVonDR
            .MaxLength = GVDaten.Allgemein.DrNummerLength
            .TitelAutoSize = True
            .AutoSize = True
        End With

        With txtVonJahr
            .MaxLength = 2
            .TitelAutoSize = True
            .AutoSize = True
            .ShowUpDown = True
        End With

        Call Adjust()
        Call FillData()

    End Sub

    ''' <summary>
    ''' The buttons map to the same numbers as the function keys: Register to 6, OK to 10 and Suchen
    ''' to 8.
    ''' </summary>
    Private Sub btnRegister_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnRegister.Click

        Call FTasten(6)

    End Sub

    Private Sub btnOK_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnOK.Click

        Call FTasten(10)

    End Sub

    Private Sub btnSuchen_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnSuchen.Click

        Call FTasten(8)

    End Sub

    Private Sub optDR2_CheckedChanged(sender As Object, e As EventArgs) Handles optDR2.CheckedChanged

    End Sub

    ''' <summary>
    ''' Handles both option buttons. Skipped in the designer.
    ''' </summary>
    Private Sub optDR1_CheckedChanged(sender As Object, e As EventArgs) Handles optDR1.CheckedChanged, optDR2.CheckedChanged

        Dim dumm As Integer
        If WSDesignMode(Me) Then Exit Sub

        dumm = 1
        ' mRegister follows which button raised the event, not its Checked state.
        If dumm = IIf(sender Is optDR1, 1, 0) Then
            mRegister = GVDaten.Enums.eSperren.DR1
        ElseIf dumm = IIf(sender Is optDR2, 1, 0) Then
            mRegister = GVDaten.Enums.eSperren.DR2
        End If

        GetLastDRNr()

        ' Clearing raises the number box's TextChanged, which re-derives mRegister from optDR1 and
        ' raises Change; the following confirm with an empty box succeeds only in EmptyMode.
        txtVonDR.Clear()

        RaiseEvent RegisterChanged()

        Call FTasten(10)
        WSSetFocus(txtVonDR)

    End Sub

    ''' <summary>
    ''' The register is re-derived from optDR1.Checked, and mDRNr holds the bare number without its
    ''' year.
    ''' </summary>
    Private Sub txtVonDR_TextChanged(sender As Object, e As EventArgs) Handles txtVonDR.TextChanged

        If optDR1.Checked Then
            mRegister = GVDaten.Enums.eSperren.DR1
        Else
            mRegister = GVDaten.Enums.eSperren.DR2
        End If

        mDRNr = txtVonDR.Text

        ' A short year is padded, e.g. "5" gives 105 and so "05".
        If Len(mJahr) < 2 Then
            mJahr = Strings.Right(100 + IntVal(txtVonJahr.Text), 2)
        End If

        ' siehe Anmerkung bei Akte Set()
        If Not mNoChangeEvent Then
            RaiseEvent Change(mRegister, mDRNr, mJahr)
        End If
    End Sub

    Private Sub txtVonDR_FKey(sender As Object, ByRef FKeyNumber As Integer) Handles txtVonDR.FKey
        ' Guards against re-entry: an FKey raised by the box while FTasten is still running is
        ' dropped, and Finally resets the guard even if FTasten throws.
        Static bInEvent As Boolean

        If bInEvent = False Then
            bInEvent = True
            Try
                FTasten(FKeyNumber)
            Finally
                bInEvent = False
            End Try
        End If

    End Sub

    ''' <summary>
    ''' Stores the year, recounts mLetzte for it, mirrors it into the Bis year in range mode, and
    ''' raises Change.
    ''' </summary>
    Private Sub txtVonJahr_TextChanged(sender As Object, e As EventArgs) Handles txtVonJahr.TextChanged

        mJahr = txtVonJahr.Text

        GetLastDRNr()

        If mVonBis Then
            txtBisJahr.Text = txtVonJahr.Text
        End If

        ' siehe Anmerkung bei Akte Set()
        If Not mNoChangeEvent Then
            RaiseEvent Change(mRegister, mDRNr, mJahr)
        End If
    End Sub

    Private Sub txtVonJahr_Leave(sender As Object, e As EventArgs) Handles txtVonJahr.Leave

        ' Pads a one-digit year on leaving, e.g. "7" gives 107 and so "07".
        If Len(txtVonJahr.Text) < 2 Then
            txtVonJahr.Text = Strings.Right(100 + IntVal(txtVonJahr.Text), 2)
        End If
    End Sub

    ''' <summary>
    ''' Forwards the number box's mouse events, so the host's handlers on this control see clicks in
    ''' it.
    ''' </summary>
    Private Sub txtVonDR_MouseDown(sender As Object, e As MouseEventArgs) Handles txtVonDR.MouseDown
        OnMouseDown(e)
    End Sub

    Private Sub txtVonDR_MouseUp(sender As Object, e As MouseEventArgs) Handles txtVonDR.MouseUp
        OnMouseUp(e)
    End Sub

End Class
