' Prints postal service forms ("Post-ZU") for a case file (DRAkte). It runs either interactively
' or from switches that a caller passes in GoParams.Args. Go picks the mode. From the main menu it
' either binds a passed Akte and loads it, or leaves only the options tab. From any other caller
' it reads the print switches and prints straight away through ReadReg, FuelleListbox and PrintZU.
' Load restores splitters and initial state, and DisposeWS resets the shared state and saves the
' splitters. DruckeSerie walks a range of DR numbers and calls Drucken per matching person, so
' that only the first call sets up the print state.
Imports Workshop.WSRtmNet
Imports Workshop.WSRtmNet.clsRtm
Imports Workshop.WSRtmNet.Declarations
Imports Workshop.WSRtmNet.clsCommon
Imports Workshop.GV.Protokolle.Allgemein
Imports Workshop.GV.wsGVControls
Imports Workshop.GVDaten
Imports Workshop.GVDaten.DBs
Imports Workshop.GVDaten.Enums
Imports Workshop.GVDaten.Allgemein
Imports Workshop.GVDaten.Funktionen.Allgemein
Imports [Global] = Workshop.GVDaten.Allgemein
Imports System.Collections.Generic
Imports Workshop.GVDaten.Funktionen
Imports Workshop.WSRtmNet.clsMeldungen.Meldung


Partial Public Class frmPostZU
    Inherits WSFormUC

    ''' <summary>
    ''' Current case file. Go and Load set it from the arguments, DruckeSerie overwrites it for
    ''' every DR number it loads, and DisposeWS clears it after BuildResult has run.
    ''' </summary>
    Private WithEvents mAkte As DRAkte

    Public Sub New(ByVal FromMainMenu As Boolean)

        MyBase.New()

        ' REGKEY holds the splitter positions that are read in Load and written back in DisposeWS;
        ' the Gelb and Rest subkeys sit below it.
        REGKEY = clsCommon.PROG_ID & "\PostZU"
        REGKEY_GELB = REGKEY & "\Gelb"
        REGKEY_REST = REGKEY & "\Rest"

        ' Gives LastCtrl the indices 0 to 2.
        ReDim LastCtrl(2)

        ' Default register until Go or Load takes the register from a passed Akte.
        mRegister = eSperren.DR1

        ' Layout stays suspended through Load and is resumed only in the Shown handler.
        SuspendLayout()

        InitializeComponent()

        mFromMainMenu = FromMainMenu

        FRMRELEASE = "1.00"
        FRMDATE = "11.09.2020"
        FRMERSTELLTVON = "Max Beispiel"

        ' Adds Close as command 2 and relabels buttons 0 and 1 as Print and Save; Drucken disables
        ' and re-enables buttons 0 and 2.
        AddCommand(2, StandardText(StringIDs.Close), False)
        ChangeButton(0, StandardText(StringIDs.[Print]))
        ChangeButton(1, StandardText(StringIDs.Save))
    End Sub

    ''' <summary>
    ''' Returns OK unless the argument-driven path finds no configured printer (ReadReg(False) is
    ''' False), in which case it returns No.
    ''' </summary>
    Public Overrides Function Go(ByVal GoParams As GoParams) As DialogResult
        Dim tRet As DialogResult = DialogResult.OK
        MyBase.Go(GoParams)
        If (mFromMainMenu) Then
            ' The main-menu path clears the Akte, DR number, address and settings flag first, so
            ' nothing from an earlier call carries over.
            mAkte = Nothing
            mDRNr = vbNullString
            mZustellAdresse = Nothing
            mSettingsOnly = False
            If Not GoParams.Args Is Nothing Then
                With GoParams.Args
                    If .ContainsKey("Akte") Then
                        mAkte = .Item("Akte")
                    End If
                    If .ContainsKey("Settings") Then
                        mSettingsOnly = .Item("Settings")
                    End If
                End With
            End If
            ' With an Akte the form is remote-controlled and the DR control is filled from it.
            ' Jahr is the last two characters of the DR number, so "12322" gives "22".
            ' Eingabefeld(False) then decides whether the form is shown or closed.
            If Not mAkte Is Nothing Then
                RemoteControl = True
                mRegister = mAkte.Register
                mDRNr = mAkte.DRNr
                Text = "Post ZU für " & mAkte.SchoenDRNr(False)
                wsDR.DRRegister = mRegister
                wsDR.DRNr = mDRNr
                wsDR.Jahr = Strings.Right(mDRNr, 2)
                If Eingabefeld(False) Then
                    Show()
                Else
                    Call Schliessen()
                End If
            ElseIf mSettingsOnly Then
                ' In settings-only mode the PostZU page is removed, which leaves the options tab
                ' as the only reachable page.
                tabControl.SelectedTab = pgOptionen
                tabControl.TabPages.Remove(pgPostZU)
            End If
        Else
            ' Argument-driven path, used whenever the form is not opened from the main menu.
            mShowOptions = False
            GoGestartet = True
            mBusy = False
            'dieser Schalter steuert, ob ein Schriftstueck
            mOhneHinweise = False
            ' Default service date is today's GV date in six-character form; it is replaced by
            ' ZUSTDATUM (eight-character form) only when an Akte is passed.
            mZustDatum = DateTo6(GVDatum)
            If Not GoParams.Args Is Nothing Then
                With GoParams.Args
                    'Parameter wurden übergeben
                    If .ContainsKey("EAO") Then
                        mUseVAR15 = .Item("EAO")
                    End If

                    'Es koennen Schriftstuecke uebergeben werden. Diese werden nach Moeglichkeiten automatisch
                    'in die Schriftstuecke eingefuegt.
                    'Hier kann auch spezifiziert werden, ob eines und wenn ja, welches verwendet werden soll.
                    If .ContainsKey("KeineSchriftstuecke") Then
                        ' KeineSchriftstuecke takes precedence over Schriftstueck, and
                        ' Schriftstueck2 and Schriftstueck3 are read only when Schriftstueck is
                        ' present.
                        mSchriftStueckArt = eSchriftstuecke.esKeineAuswahlVornehmen
                    ElseIf .ContainsKey("Schriftstueck") Then
                        mSchriftStueckArt = eSchriftstuecke.esSonstige
                        mDictSchriftStueck = .Item("Schriftstueck").ToString
                        If .ContainsKey("Schriftstueck2") Then
                            mDictSchriftStueck2 = .Item("Schriftstueck2").ToString
                        End If
                        If .ContainsKey("Schriftstueck3") Then
                            mDictSchriftStueck3 = .Item("Schriftstueck3").ToString
                        End If
                    End If

                    If .ContainsKey("Akte") Then
                        mAkte = .Item("Akte")
                        If Not mAkte Is Nothing Then
                            mRegister = mAkte.Register
                        End If
                    End If

                    'Wenn dieser Schalter gesetzt ist, wird auf der Abschrift quer ein roter "ABSCHRIFT" Stempel gedruckt
                    If .ContainsKey("StreicheAbschrift") Then
                        ' Switches arrive as numbers: IntVal followed by CBool makes any nonzero
                        ' value True, so "2" also sets the stamp.
                        mStreicheAbschrift = CBool(IntVal(.Item("StreicheAbschrift")))
                    End If

                    'Wenn dieser Schalter gesetzt ist, wird auf der Urschrift quer ein roter "URSCHRIFT" Stempel gedruckt
                    If .ContainsKey("StreicheUrschrift") Then
                        mStreicheUrschrift = CBool(IntVal(.Item("StreicheUrschrift")))
                    End If

                    'Wenn dieser Schalter gesetzt ist, wird auf der Ausfertigung quer ein roter "AUSFERTIGUNG" Stempel gedruckt
                    If .ContainsKey("StreicheAusfertigung") Then
                        mStreicheAusfertigung = CBool(IntVal(.Item("StreicheAusfertigung")))
                    End If

                    'Es wird ein Standardschriftstück benötigt und gedruckt.
                    If .ContainsKey("NurSchriftstueck") Then
                        mNurSchriftstueck = CBool(IntVal(.Item("NurSchriftstueck")))
                    End If

                    'Diese Hinweise werden nur auf dem Zustellvorblatt gedruckt. Sie werden unter anderem mit "OP" übergeben.
                    'Es gibt unterschiedliche Hinweise.
                    If .ContainsKey("OhneHinweise") Then
                        ' Unlike the other switches, only the exact value 1 sets OhneHinweise.
                        mOhneHinweise = IntVal(.Item("OhneHinweise")) = 1
                    End If

                    'Wenn die Post-ZU nur mit Schriftstück gedruckt werden soll, dann werden diese Hinweise nicht benötigt.
                    If Not mOhneHinweise Then
                        If .ContainsKey("HinweisAufUebergabe") Then
                            mHinweisAufUebergabe = CBool(IntVal(.Item("HinweisAufUebergabe")))
                        End If
                        If .ContainsKey("HinweisAufVorblatt") Then
                            mHinweisAufVorblatt = CBool(IntVal(.Item("HinweisAufVorblatt")))
                        End If
                    End If

                    ' Silent mode and the address, preview, date and page arguments apply only
                    ' when an Akte was passed.
                    If Not mAkte Is Nothing Then
                        mSilentMode = True
                        If .ContainsKey("MitUebergabe") Then
                            mMitUebergabe = .Item("MitUebergabe").ToString
                        End If
                        'Es kann eine explizite Zustelladresse übergeben werden. In diesem Fall wird diese
                        'benutzt und nicht die Adresse aus der Akte.
                        If .ContainsKey("Adresse") Then
                            mZustellAdresse = .Item("Adresse")
                        End If
                        If .ContainsKey("Preview") Then
                            mPreview = .Item("Preview")
                        End If
                        If .ContainsKey("ZUSTDATUM") Then
                            mZustDatum = DateTo8(.Item("ZUSTDATUM").ToString)
                        End If
                        ' The printer check decides the result. Seiten is still read afterwards,
                        ' even when the check fails.
                        If ReadReg(False) Then
                            tRet = DialogResult.OK
                        Else
                            tRet = DialogResult.No
                        End If

                        If .ContainsKey("Seiten") Then
                            mSeiten = .Item("Seiten").ToString
                        End If
                    End If
                End With
                ' Printing happens whenever arguments were given and tRet stayed OK, which
                ' includes the case where no Akte was passed.
                If tRet = DialogResult.OK Then
                    FuelleListbox()
                    PrintZU(mPreview, False)
                Else
                    ' On a failed printer check the mouse cursor is reset and the user is asked. A
                    ' Yes sets mShowOptions, which makes the Shown handler open the options tab.
                    ChangeMouse(False)
                    ' Wenn das MsgBox nicht mit ja beantwortet wird, brauchen wir nicht in die Optionen reinspringen...
                    If clsRtm.WSMsgBox( _
                        "Es wurde noch kein Drucker für das Drucken der Post-ZU eingerichtet." & vbCr & vbCr _
                        & "Möchten Sie jetzt den Drucker einrichten?", "Post-ZU", _
                        WSMsgBoxButtons.YesNo, TDStandardIcon.Question, vbNullString) = TaskDialogResult.Yes Then
                        mShowOptions = True
                    End If
                End If
            End If
        End If
        Return tRet
    End Function

    ''' <summary>
    ''' Keeps the visibility of the two panels in step with the selected tab, so that exactly one
    ''' panel is visible for either page.
    ''' </summary>
    Private Sub tabControl_SelectedIndexChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles tabControl.SelectedIndexChanged
        With tabControl
            Select Case True
                Case .SelectedTab Is pgPostZU
                    panOptionen.Visible = False
                    panPostZU.Visible = True

                Case .SelectedTab Is pgOptionen
                    panOptionen.Visible = True
                    panPostZU.Visible = False
            End Select
        End With
    End Sub

    Private Sub frmPostZU_Load(ByVal sender As Object, ByVal e As System.EventArgs) Handles MyBase.Load
        ' Attaches calendar pickers to the two date fields; Shown resizes them and DisposeWS
        ' disposes of them.
        mKalenderHelper = New clsKalenderHelper()
        With mKalenderHelper
            .Add(Me, Me.txtUebergabedatum, Nothing)
            .Add(Me, Me.txtDatumEV, Nothing)
        End With
        ' Splitter distances stored per user by DisposeWS are read back here.
        mSplitterGelb = IntVal(RegLesen(HKeys.HKEY_CURRENT_USER, REGKEY, "SplitterGelb"))
        mSplitterWeiss = IntVal(RegLesen(HKeys.HKEY_CURRENT_USER, REGKEY, "SplitterWeiss"))
        tabControl.SelectedTab = pgPostZU
        With txtVersatzX
            .TitelAutoSize = True
        End With
        With txtVersatzY
            .TitelAutoSize = True
        End With
        With txtUebergabedatum
            .TitelAutoSize = True
        End With
        With wsAdr
            .TitelAutosize = True
        End With
        With wsDR
            ' The DR part of the number input is hidden when Schalter.DR1imDR2 is set.
            .DRVisible = Not Schalter.DR1imDR2
            .DRRegister = mRegister
            .VonBisMode = True
            .BtnRegisterVisible = True
            .BtnSuchenVisible = True
        End With
        With tblPostZU
            .Dock = DockStyle.Fill
        End With
        ' Silent mode survives only when Go's argument path ran before (GoGestartet True);
        ' otherwise it is switched off.
        If Not GoGestartet Then
            mSilentMode = False
        End If
        Geladen = False
        mNichtSchreiben = False
        mSelectedListIndex = -1
        ' Register is derived again here: from the Akte if one is bound, otherwise DR1.
        If Not mAkte Is Nothing Then
            mRegister = mAkte.Register
        Else
            mRegister = eSperren.DR1
        End If
        optAkte.Checked = True
        ' The order matters: the default printer and the registry settings are read before the
        ' status, the input field and the list box are set up.
        mStandarddrucker = GetDefaultPrinter(0)
        Call ReadReg(True)
        Call ChangeStatus()
        Call Eingabefeld(True)
        Call FuelleListbox()
        ' Sets the service date to today's GV date again, in six-character form.
        mZustDatum = DateTo6(GVDatum)
        With wsAdr
            .RecordSet = DBs.Adressen.Records
        End With
    End Sub


    Private Sub frmPostZU_KeyDown(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles MyBase.KeyDown
        ' Keys are ignored while the form is disabled, which Drucken does during printing.
        If Enabled Then
            With tabControl
                Dim p As TabPage = .SelectedTab
                Dim b As Boolean
                Select Case e.KeyCode
                    ' With two tab pages, PageDown and PageUp both toggle between them. PageDown
                    ' marks the key handled only if a tab is selected; PageUp always does.
                    Case Keys.PageDown
                        If Not p Is Nothing Then
                            e.Handled = True
                            Select Case True
                                Case p Is pgPostZU
                                    .SelectedTab = pgOptionen
                                Case Else
                                    .SelectedTab = pgPostZU
                            End Select
                        End If
                    Case Keys.PageUp
                        e.Handled = True
                        If Not p Is Nothing Then
                            Select Case True
                                Case p Is pgPostZU
                                    .SelectedTab = pgOptionen
                                Case Else
                                    .SelectedTab = pgPostZU
                            End Select
                        End If
                    ' Escape clears the scanned barcode buffer and, when a file is loaded, the
                    ' form is not remote-controlled and the PostZU page is active, returns to the
                    ' input field. It does nothing while a series print is busy.
                    Case Keys.Escape
                        e.Handled = True
                        If Not mBusy Then
                            mBarcode = vbNullString
                            If Geladen And Not RemoteControl Then
                                If .SelectedTab Is pgPostZU Then
                                    Call Eingabefeld(True)
                                End If
                            End If
                        End If
                    Case Keys.Enter
                        e.Handled = True
                        e.SuppressKeyPress = True
                        ' b is the negation of Geladen, so exactly one case runs: once loaded,
                        ' Enter moves on like Tab; before that it loads the entered file through
                        ' Eingabefeld(False).
                        b = Not Geladen
                        Select Case True
                            Case Geladen
                                Call clsRtm.wsSendKeys(Keys.Tab)
                            Case b
                                Call Eingabefeld(False)
                        End Select
                End Select
            End With
        End If
    End Sub

    Private Sub frmPostZU_DisposeWS(ByVal sender As Object, ByRef Cancel As Boolean) Handles Me.DisposeWS
        ' BuildResult runs before mAkte is cleared.
        BuildResult()
        mAkte = Nothing
        Call wsAdr.Dispose()
        RemoteControl = False
        GoGestartet = False
        mVonBis = False
        mSilentMode = False
        mSchriftStueckArt = eSchriftstuecke.esKeineAuswahlVornehmen

        ' Resets the shared state so that the next Go starts clean, then persists the current
        ' splitter distances under REGKEY.
        Call WSErase(mFormulare)
        mKalenderHelper?.Dispose()
        mKalenderHelper = Nothing
        Call RegSchreiben(HKeys.HKEY_CURRENT_USER, REGKEY, "SplitterGelb", prnGelb.SplitterDistance)
        Call RegSchreiben(HKeys.HKEY_CURRENT_USER, REGKEY, "SplitterWeiss", prnWeiss.SplitterDistance)
    End Sub

    Private Sub frmPostZU_Shown(sender As Object, e As EventArgs) Handles Me.Shown
        ' Pending options jump from Go is applied here. ResumeLayout pairs with the SuspendLayout
        ' in the constructor.
        mKalenderHelper.Resize()
        If mShowOptions Then
            tabControl.SelectedTab = pgOptionen
        End If
        ResumeLayout()
    End Sub

    Default Public ReadOnly Property [Object](ByVal ObjType As String) As Object
        Get
            ' Default indexer, not case-sensitive: frm("akte") returns the bound Akte, and any
            ' other key returns Nothing.
            Select Case UCase(ObjType)
                Case "AKTE"
                    Return mAkte
            End Select
            Return Nothing
        End Get
    End Property

    ''' <summary>
    ''' Die Akte, mit der das Zustell-Fenster geöffnet wurde.
    ''' </summary>
    Public ReadOnly Property Akte As DRAkte
        Get
            Return mAkte
        End Get
    End Property

    ''' <summary>
    ''' Prints only when a file is loaded. With InitVars False it skips storing the preview flag,
    ''' disabling the form and building the result, which lets DruckeSerie do that setup just once.
    ''' </summary>
    Public Sub Drucken(ByVal Preview As Boolean, ByVal Mehrere As Boolean, Optional InitVars As Boolean = True)
        If Geladen Then
            If InitVars Then
                mPreview = Preview
                ChangeMouse(True)
                Enabled = False
                ButtonEnabled(0) = False
                ButtonEnabled(2) = False
                BuildResult()
            End If
            PrintZU(Preview, Mehrere)
            ' The form and cursor are restored after every print call.
            Enabled = True
            ChangeMouse(False)
        End If
        ' Buttons 0 and 2 are re-enabled even when nothing was printed.
        ButtonEnabled(0) = True
        ButtonEnabled(2) = True
    End Sub

    Private Sub SchriftStueckeAusCollectionLoeschen(ByRef CVars As Collection, ByVal SchriftStueck As eSchriftstueckCollection)
        Dim i, x As Integer

        ' Removing a key that is not in the collection raises an error, which is ignored here.
        On Error Resume Next

        With CVars
            If SchriftStueck = eSchriftstueckCollection.ecAlleSchriftStuecke Then
                For i = 1 To x
                    .Remove("SCHRIFTSTUECK" & CStr(i))
                Next i
            Else
                ' The key is built from the enum's numeric value, so a value of 2 gives
                ' "SCHRIFTSTUECK2".
                .Remove("SCHRIFTSTUECK" & CStr(SchriftStueck))
            End If
        End With
    End Sub

    Private Sub chk2Urkunden_CheckedChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles chk2Urkunden.CheckedChanged, chkAbweichendeAnschrift.CheckedChanged, chkDruckRuecksendeanschrift.CheckedChanged, chkRueckAG.CheckedChanged, chkZuzustellendesSchriftstueck.CheckedChanged, chkZugestelltVorblatt.CheckedChanged, chkDruckTagesdatum.CheckedChanged
        ' Seven checkboxes share this handler, but only three of them write a setting here. Two of
        ' those go into the global Schalter settings and one into a form field.
        Dim blnChecked As Boolean = CType(sender, CheckBox).Checked

        Select Case True
            Case sender Is chkZuzustellendesSchriftstueck
                Schalter.PostZUMitSchriftstueck = blnChecked
            Case sender Is chkDruckTagesdatum
                Schalter.PostZUMitDatum = blnChecked
            Case sender Is chkZugestelltVorblatt
                mDruckZugestelltVorblatt = blnChecked
        End Select
    End Sub

    Private Sub chkVorderseite_CheckedChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles chkVorderseite.CheckedChanged, chkUebergabe.CheckedChanged, chkVorblatt.CheckedChanged, chkRueckseite.CheckedChanged
        ' Any change on these four page checkboxes triggers Pruefen.
        Call Pruefen()
    End Sub

    ''' <summary>
    ''' Returns True as soon as one person carries the ZU mark. In all-debtors mode a debtor needs
    ''' ZU value 1; in all-third-party-debtors mode a third-party debtor needs ZU value 3. It
    ''' returns False without an Akte or in any other mAnWen mode.
    ''' </summary>
    Private Function CheckAkte() As Boolean
        Dim i As Integer

        'Prueft ob ein Schuldner oder Drittschuldner einen ZU-Vermerk hat

        Dim tRet As Boolean
        If Not mAkte Is Nothing Then
            With mAkte
                If mAnWen = eAnWen.adrAlleSchuldner Then
                    For i = 1 To .AnzahlSchuldner
                        tRet = IntVal(.Schuldner(i).Property("ZU")) = 1
                        If tRet Then
                            Exit For
                        End If
                    Next i
                ElseIf mAnWen = eAnWen.adrAlleDrittschuldner Then
                    For i = 1 To .AnzahlDrittschuldner
                        tRet = IntVal(.DrittSchuldner(i).Property("ZU")) = 3
                        If tRet Then
                            Exit For
                        End If
                    Next i
                End If
            End With
        End If
        CheckAkte = tRet
    End Function

    Private Sub DruckeSerie()
        Dim x, i As Integer
        Dim blnSeriePruefen As Boolean
        Dim blnFlag As Boolean
        Dim lngAnzahl As Integer
        ' True only until the first actual print, and passed to Drucken as InitVars so that the
        ' setup runs once per series.
        Dim mFirstPrint As Boolean = True

        ' While busy, Escape is ignored.
        mBusy = True
        'Schleife um alle DR Nummern
        For x = mVonDRNr To mBisDRNr
            ' The DR number is the loop number followed by the year, so 15 and "22" give "1522".
            ' DR numbers with no file are skipped.
            mAkte = Register.Akte(mRegister, CStr(x) & mJahr, False, Nothing, False)
            If Not mAkte Is Nothing Then
                'Wenn alle nummern gewählt sind, dann müssen auch alle Suchen gefilter werden.
                If mAnWen = eAnWen.adrAlleSchuldner Then
                    blnSeriePruefen = True
                    lngAnzahl = mAkte.AnzahlSchuldner
                ElseIf mAnWen = eAnWen.adrAlleDrittschuldner Then
                    blnSeriePruefen = True
                    lngAnzahl = mAkte.AnzahlDrittschuldner
                Else
                    lngAnzahl = 1
                End If

                For i = 1 To lngAnzahl
                    If blnSeriePruefen Then
                        Select Case mAnWen
                            Case eAnWen.adrAlleSchuldner
                                ' The address is set before the decision, so Drucken uses the
                                ' current person.
                                mZustellAdresse = mAkte.Schuldner(i)
                                ' With DR1imDR2 and mNurDRI, only persons in DR1 files with ZU=1
                                ' print. With DR1imDR2 alone, every person in DR1 files prints and
                                ' none elsewhere. Without DR1imDR2, DR1 files need ZU=1 and all
                                ' other registers print everyone.
                                If Schalter.DR1imDR2 Then
                                    If mNurDRI Then
                                        If mAkte.Register = eSperren.DR1 Then
                                            If Not mAkte Is Nothing Then
                                                If Not mAkte.Schuldner(i) Is Nothing Then
                                                    blnFlag = IntVal(mAkte.Schuldner(i).Property("ZU")) = 1
                                                End If
                                            End If
                                        Else
                                            blnFlag = False
                                        End If
                                    Else
                                        blnFlag = mAkte.Register = eSperren.DR1
                                    End If
                                Else
                                    If mAkte.Register = eSperren.DR1 Then
                                        If Not mAkte Is Nothing Then
                                            If Not mAkte.Schuldner(i) Is Nothing Then
                                                blnFlag = IntVal(mAkte.Schuldner(i).Property("ZU")) = 1
                                            End If
                                        End If
                                    Else
                                        blnFlag = True
                                    End If
                                End If

                            Case eAnWen.adrAlleDrittschuldner
                                ' Same decision table as for debtors, applied to third-party
                                ' debtors and their ZU value 1.
                                mZustellAdresse = mAkte.DrittSchuldner(i)

                                If Schalter.DR1imDR2 Then
                                    If mNurDRI Then
                                        If mAkte.Register = eSperren.DR1 Then
                                            If Not mAkte Is Nothing Then
                                                If Not mAkte.DrittSchuldner(i) Is Nothing Then
                                                    blnFlag = IntVal(mAkte.DrittSchuldner(i).Property("ZU")) = 1
                                                End If
                                            End If
                                        Else
                                            blnFlag = False
                                        End If
                                    Else
                                        blnFlag = (mAkte.Register = eSperren.DR1)
                                    End If

                                Else
                                    If mAkte.Register = eSperren.DR1 Then
                                        If Not mAkte Is Nothing Then
                                            If Not mAkte.DrittSchuldner(i) Is Nothing Then
                                                blnFlag = IntVal(mAkte.DrittSchuldner(i).Property("ZU")) = 1
                                            End If
                                        End If

                                    Else
                                        blnFlag = True
                                    End If
                                End If
                        End Select
                    Else
                        blnFlag = True
                    End If

                    If blnFlag Then
                        ' The Mehrere argument tells Drucken whether a per-person series is being
                        ' printed.
                        Drucken(mPreview, blnSeriePruefen, mFirstPrint)
                        mFirstPrint = False
                    End If
                Next i
            End If
        Next x
        mBusy = False
    End Sub
End Class
