' Builds the entry area of a delivery form for one file held in mAkte and loads the form's stored
' settings. Eingabefeld switches between the empty state and the loaded state. On loading it calls
' WerteEintragen, which fills the document list and then calls LeseDatenAusAkte to fill the
' recipient list with coded items. FuelleAdressFelder turns those codes back into an address or a
' group recipient (mAnWen), so the code ranges used in both places must stay in step. ReadReg
' reads pages, printers and notes from the current user's registry into fields and controls, and
' reports whether any printer is stored. ChangeStatus and Pruefen adjust which controls are
' visible or enabled.
Imports System.Drawing.Printing
Imports Workshop.GVDaten
Imports Workshop.GVDaten.Enums
Imports Workshop.WSRtmNet

Partial Public Class frmPostZU
    Inherits WSFormUC

    ''' <summary>
    ''' Konfigurieren des Eingabefeldes
    ''' </summary>
    ''' <returns>Eingabefeld ist verfügbar</returns>
    Private Function Eingabefeld(Einblenden As Boolean) As Boolean

        ' Einblenden = False with a loaded file fills every control from it and returns True;
        ' without a file it only moves focus back to wsDR and returns False. Einblenden = True
        ' either marks the first frame when nothing is loaded, or drops the loaded file and clears
        ' its lists and fields; that path always returns False.
        Dim mShow As Boolean = True
        If Not Einblenden Then
            If mAkte IsNot Nothing Then
                mShow = False
                ' WerteEintragen also fills the recipient list and fetches a barcode, so the
                ' controls are complete before Geladen marks the file as loaded.
                WerteEintragen()
                Geladen = True
                ChangeStatus()
                If Not mVonBis Then
                    ' Select Case True takes the first checked option; with
                    ' optEintragungsanordnung or no listed option checked, focus is not moved.
                    Select Case True
                        Case optAkte.Checked : WSSetFocus(lstAdresse)
                        Case optSonstige.Checked : WSSetFocus(txtSonstige)
                        Case optLadungEV.Checked, optLadungVAK.Checked : WSSetFocus(txtDatumEV)
                    End Select
                Else
                    ' In range mode the document list only holds a placeholder, so focus goes
                    ' straight to the recipient list.
                    WSSetFocus(lstAdresse)
                End If
                Return True
            Else
                ' Focus is left alone while RemoteControl is set.
                If Not RemoteControl Then WSSetFocus(wsDR)
                Return False
            End If
        Else
            If Not Geladen Then
                mCurrFrame = 1
                If Not RemoteControl Then WSSetFocus(wsDR)
            Else
                Geladen = False
                mAkte = Nothing
                lstAdresse.Items.Clear()
                wsAdr.Clear()
                lstSchriftstuecke.Items.Clear()
                txtSonstige.Clear()
                ' With the barcode print type IDPOSTZUBARCODE selected, the barcode entered so far
                ' is kept when the file is dropped.
                If mPrtID <> IDPOSTZUBARCODE Then txtBarcode.Clear()
                wsDR.Clear(True)
                ChangeStatus()
            End If
        End If
        Return False
    End Function

    ''' <summary>
    ''' Fills lstSchriftstuecke from the file's titles, which are indexed from 1 to Count, then sets
    ''' the hand-over date, the recipient list and a new barcode. For any mRegister other than DR1
    ''' and DR2 the document list stays empty.
    ''' </summary>
    Private Sub WerteEintragen()

        lstSchriftstuecke.Items.Clear()
        If mVonBis Then
            ' In range mode no single file is loaded, so one placeholder entry stands for all
            ' documents.
            lstSchriftstuecke.Items.Add("Automatik!")
        ElseIf mAkte IsNot Nothing Then
            Dim item As WSRtmNet.wsListItem
            With mAkte.Titel
                Select Case mRegister
                    Case Enums.eSperren.DR2
                        ' In DR2 every title is listed by name with value -1 and preselected.
                        For i As Integer = 1 To .Count
                            item = New WSRtmNet.wsListItem(.Titel(i).Name, -1)
                            With lstSchriftstuecke
                                .Items.Add(item)
                                lstSchriftstuecke.SetItemChecked(lstSchriftstuecke.Items.Count - 1, True)
                            End With
                            item = Nothing
                        Next
                    Case Enums.eSperren.DR1
                        For i As Integer = 1 To .Count
                            With .Titel(i)
                                ' In DR1 a title is checked only when it already has a
                                ' Zustelldatum; a title with an empty Zustelldatum stays
                                ' unchecked.
                                item = New WSRtmNet.wsListItem(.Volltext(True), IntVal(Len(.Zustelldatum) = 0))
                                lstSchriftstuecke.Items.Add(item)
                                lstSchriftstuecke.SetItemChecked(lstSchriftstuecke.Items.Count - 1, Len(.Zustelldatum) > 0)
                            End With
                        Next
                End Select
            End With
        End If

        txtUebergabedatum.Text = mZustDatum

        Call LeseDatenAusAkte()

        ' Runs after both lists are filled, so each load of a file fetches a fresh barcode.
        txtBarcode.Text = GetNextPostBarcode(False)

    End Sub
    ''' <summary>
    ''' Fills lstAdresse with one item per recipient, each carrying a code that FuelleAdressFelder
    ''' decodes: 1000 Glaeubiger, 2000 GlVertreter, 3000+n Schuldner(n), 4000 SchVertreter, 5000+n
    ''' DrittSchuldner(n), 6000 and 7000 all Schuldner and all DrittSchuldner, 9999 Anderer
    ''' Empfänger.
    ''' </summary>
    Private Sub LeseDatenAusAkte()

        Dim A As Integer, AnzahlAdressen As Integer, AV(3) As Integer

        ' AV records list positions as entries are added; a slot whose entry is never added keeps
        ' -1.
        For A = LBound(AV) To UBound(AV)
            AV(A) = -1
        Next
        lstAdresse.Items.Clear()

        If mAkte IsNot Nothing Then

            Dim DRNr As String = mAkte.DRNr
            If Not mVonBis Then
                With mAkte
                    DRNr = MachDRNr6st(DRNr, False)
                    ' On a file error nothing is listed, and because the list is then empty the
                    ' Anderer Empfänger entry is not added either.
                    If .Fehler = AktenFehler.keinFehler Then

                        Dim item As New WSRtmNet.wsListItem(.Glaeubiger.Name1 & " " & .Glaeubiger.Name2 & " (Gläubiger)", 1000)
                        lstAdresse.Items.Add(item)
                        item = Nothing

                        With .GlVertreter
                            ' A representative is listed only when Name1 or Name2 holds text.
                            If Len(.Name1) + Len(.Name2) > 0 Then
                                item = New WSRtmNet.wsListItem(.Name1 & " " & .Name2 & " (Gl.-Vertreter)", 2000)
                                lstAdresse.Items.Add(item)
                                item = Nothing
                            End If
                        End With

                        ' The count before the first Schuldner is added is the index that entry
                        ' will get: 1 with only the Glaeubiger listed, 2 with a GlVertreter as
                        ' well.
                        AV(0) = lstAdresse.Items.Count
                        AnzahlAdressen = lstAdresse.Items.Count
                        For A = 1 To .AnzahlSchuldner
                            With .Schuldner(A)
                                item = New WSRtmNet.wsListItem(.Name1 & " " & .Name2 & " (Schuldner)", 3000 + A)
                                lstAdresse.Items.Add(item)
                                item = Nothing
                            End With
                        Next
                        ' The group entry appears only for two or more Schuldner; a single
                        ' Schuldner is reached through his own entry.
                        If .AnzahlSchuldner > 1 Then
                            AV(2) = lstAdresse.Items.Count
                            item = New WSRtmNet.wsListItem("--- Alle Schuldner ---", 6000)
                            lstAdresse.Items.Add(item)
                            item = Nothing
                        End If

                        ' DrittSchuldner with no name are skipped, but they still count toward the
                        ' group entry below.
                        For A = 1 To .AnzahlDrittschuldner
                            With .DrittSchuldner(A)
                                AV(1) = lstAdresse.Items.Count
                                If Len(.Name1) + Len(.Name2) > 0 Then
                                    item = New WSRtmNet.wsListItem(.Name1 & " " & .Name2 & " (Drittschuldner)", 5000 + A)
                                    lstAdresse.Items.Add(item)
                                    item = Nothing
                                End If
                            End With
                        Next
                        If .AnzahlDrittschuldner > 1 Then
                            AV(3) = lstAdresse.Items.Count
                            item = New WSRtmNet.wsListItem("--- Alle Drittschuldner ---", 7000)
                            lstAdresse.Items.Add(item)
                            item = Nothing
                        End If

                        With .SchVertreter
                            If Len(.Name1) + Len(.Name2) > 0 Then
                                item = New WSRtmNet.wsListItem(.Name1 & " " & .Name2 & " (Schuldn.Vertr.)", 4000)
                                lstAdresse.Items.Add(item)
                                item = Nothing
                            End If
                        End With

                        ' Preselects the entry after Glaeubiger and GlVertreter. For example,
                        ' Glaeubiger, GlVertreter and two Schuldner give AnzahlAdressen = 2, which
                        ' is the first Schuldner. With only the Glaeubiger listed, nothing is
                        ' selected.
                        If lstAdresse.Items.Count > 1 Then lstAdresse.SelectedIndex = AnzahlAdressen
                        AnzahlAdressen = AV(0)
                    End If
                End With
                If lstAdresse.Items.Count > 0 Then
                    Dim item As New WSRtmNet.wsListItem("Anderer Empfänger", 9999)
                    lstAdresse.Items.Add(item)
                    item = Nothing
                    ' Calls the list's click handler directly, so it also processes the
                    ' preselected entry.
                    lstAdresse_Click(Nothing, Nothing)
                End If
            Else
                ' In range mode the entries only name a group. Codes 6000/6001 and 7000/7001 fall
                ' in FuelleAdressFelder's 6000–6999 and 7000–7999 ranges, so each variant resolves
                ' there to all Schuldner or all DrittSchuldner.
                With lstAdresse
                    Dim item As WSRtmNet.wsListItem
                    If Schalter.DR1imDR2 Then
                        item = New WSRtmNet.wsListItem("Autom. aus Zwangsvollstr. an Schuldner", 6000)
                        .Items.Add(item)
                        item = Nothing
                        item = New WSRtmNet.wsListItem("Autom. aus Zwangsvollstr. an Drittschuldner", 7000)
                        .Items.Add(item)
                        item = Nothing
                        item = New WSRtmNet.wsListItem("Autom. aus Zustellungen an Schuldner", 6001)
                        .Items.Add(item)
                        item = Nothing
                        item = New WSRtmNet.wsListItem("Autom. aus Zustellungen an Drittschuldner", 7001)
                        .Items.Add(item)
                        item = Nothing
                    Else
                        item = New WSRtmNet.wsListItem("Automatisch an Schuldner", 6000)
                        .Items.Add(item)
                        item = Nothing
                        item = New WSRtmNet.wsListItem("Automatisch an Drittschuldner", 7000)
                        .Items.Add(item)
                        item = Nothing
                    End If
                    .SelectedIndex = 0
                End With
            End If

        End If

    End Sub
    ''' <summary>
    ''' Decodes a recipient code from LeseDatenAusAkte into mZustellAdresse and shows it in wsAdr.
    ''' Group codes set mZustellAdresse to Nothing and set mAnWen instead; all other codes leave
    ''' mAnWen unchanged. A code that matches no case, such as 9999, keeps the new Adresse created
    ''' first, and that object is passed to wsAdr.
    ''' </summary>
    Private Sub FuelleAdressFelder(AdressIndex As Integer)

        If mAkte IsNot Nothing Then

            mZustellAdresse = New wsRtmNet.Adresse
            With mAkte
                Select Case AdressIndex
                    Case 1000 : mZustellAdresse = .Glaeubiger
                    Case 2000 : mZustellAdresse = .GlVertreter
                    ' Subtracting the base gives the 1-based index, e.g. 3002 selects
                    ' Schuldner(2).
                    Case 3000 To 3999 : mZustellAdresse = .Schuldner(AdressIndex - 3000)
                    Case 4000 : mZustellAdresse = .SchVertreter
                    Case 5000 To 5999 : mZustellAdresse = .DrittSchuldner(AdressIndex - 5000)
                    Case 6000 To 6999 : mZustellAdresse = Nothing : mAnWen = frmPostZU.eAnWen.adrAlleSchuldner
                    Case 7000 To 7999 : mZustellAdresse = Nothing : mAnWen = frmPostZU.eAnWen.adrAlleDrittschuldner
                End Select
            End With
            If mZustellAdresse IsNot Nothing Then wsAdr.Adresse = mZustellAdresse

        End If

        ' Also covers a missing file: mZustellAdresse then keeps its previous value, and wsAdr is
        ' cleared only if that value is Nothing.
        If mZustellAdresse Is Nothing Then wsAdr.Clear()

    End Sub

    Private Sub Pruefen()

        ' grpStreichung can be used only while chkUebergabe is checked.
        grpStreichung.Enabled = chkUebergabe.Checked
    End Sub


    ''' <summary>
    ''' Optionsfelder für die Schriftstücke aktivieren
    ''' </summary>
    Private Sub OptSchriftstueckeAktivieren(ByVal Welchen As eSchriftstuecke)

        ' Each case checks its option and then calls the shared optAkte_Click handler with that
        ' option as sender, so the handler's work also runs for a selection made in code. An enum
        ' value without a case changes nothing.
        Select Case Welchen
            Case eSchriftstuecke.esAusAkte : optAkte.Checked = True : optAkte_Click(optAkte, Nothing)
            Case eSchriftstuecke.esEintragungsanordnung : optEintragungsanordnung.Checked = True : optAkte_Click(optEintragungsanordnung, Nothing)
            Case eSchriftstuecke.esLadungEV : optLadungEV.Checked = True : optAkte_Click(optLadungEV, Nothing)
            Case eSchriftstuecke.esLadungVAK : optLadungVAK.Checked = True : optAkte_Click(optLadungVAK, Nothing)
            Case eSchriftstuecke.esSonstige : optSonstige.Checked = True : optAkte_Click(optSonstige, Nothing)
        End Select
    End Sub

    ''' <summary>
    ''' Turns a '|'-separated page list into an SQL condition; e.g. "1|3" gives " AND (Seite = 1 OR
    ''' Seite = 3)". Each part is passed through IntVal before it is written.
    ''' </summary>
    Private Function ErstelleSQL(WelcheSeiten As String) As String

        Dim aSeiten() As String = Split(WelcheSeiten, "|")

        Dim sSeiten As String = " AND (Seite = "
        For A = LBound(aSeiten) To UBound(aSeiten)
            sSeiten &= CStr(IntVal(aSeiten(A))) & " OR Seite = "
        Next
        ' Removes the trailing " OR Seite = " left by the loop and closes the parenthesis.
        sSeiten = Strings.Left(sSeiten, Len(sSeiten) - Len(" OR Seite = ")) & ")"

        Return sSeiten

    End Function


    Private Sub ChangeStatus()

        ' optLadungEV, optLadungVAK, optEintragungsanordnung, txtDatumEV and txtUhrzeitVAK are
        ' shown only outside register DR2.
        Dim blnEinschaltbar As Boolean = (mRegister <> eSperren.DR2)
        optLadungEV.Visible = blnEinschaltbar
        optLadungVAK.Visible = blnEinschaltbar
        optEintragungsanordnung.Visible = blnEinschaltbar
        txtDatumEV.Visible = blnEinschaltbar
        txtUhrzeitVAK.Visible = blnEinschaltbar

        ' Runs after the visibility changes, resizing the calendar helper when one exists.
        If mKalenderHelper IsNot Nothing Then mKalenderHelper.Resize()
    End Sub

    ''' <summary>
    ''' Lesen der Einstellungen aus der Registry
    ''' </summary>
    ''' <param name="InitGUI">Initialisierung der GUI</param>
    Private Function ReadReg(InitGUI As Boolean) As Boolean

        ' Reads settings from REGKEY under HKEY_CURRENT_USER into fields and moves printer
        ' settings into REGKEY_GELB and REGKEY_REST. It updates controls, with pages and printers
        ' only when InitGUI is set. Returns True when a printer name is stored for either printer.
        Dim strWert As String, intPos As Integer, blnPrint As Boolean

        ' Reset first; it is replaced by the stored SelectedItem value further down.
        mSelectedListIndex = -1

        'Seiten
        If Len(mSeiten) = 0 Then mSeiten = RegLesen(HKeys.HKEY_CURRENT_USER, REGKEY, "Seiten")
        ' Never stored yet: the form's front and back, so the first Drucken prints the default form.
        If Len(mSeiten) = 0 Then mSeiten = "12"

        'Mit Übergabe
        If Len(mMitUebergabe) > 0 Then
            ' mMitUebergabe overrides the stored digit 3: e.g. mSeiten "12" with mMitUebergabe "1"
            ' becomes "123", and "123" with "0" becomes "12".
            intPos = InStr(mSeiten, "3")
            If IntVal(mMitUebergabe) <> 0 And intPos = 0 Then
                mSeiten &= "3"
            ElseIf IntVal(mMitUebergabe) = 0 And intPos > 0 Then
                mSeiten = Strings.Left(mSeiten, intPos - 1) & Mid(mSeiten, intPos + 1)
            End If
        End If

        'Post
        mPostName = RegLesen(HKeys.HKEY_CURRENT_USER, REGKEY, "Postname")
        mPost = IntVal(RegLesen(HKeys.HKEY_CURRENT_USER, REGKEY, "Post"))

        'Drucker
        mDruckerGelb = RegLesen(HKeys.HKEY_CURRENT_USER, REGKEY, "Drucker Gelb")
        strWert = RegLesen(HKeys.HKEY_CURRENT_USER, REGKEY, "Duplex Gelb")
        ' A duplex value of 0 means Simplex; any other number gives Vertical.
        mDuplexGelb = IIf(IntVal(strWert) = 0, Duplex.Simplex, Duplex.Vertical)
        ' A printer found under REGKEY's "Drucker Gelb" value is copied, with its tray and duplex
        ' setting, to REGKEY_GELB. The three REGKEY values are then deleted, so later calls read
        ' from REGKEY_GELB in the Else branch.
        If Len(mDruckerGelb) > 0 Then
            mSchachtGelb = IntVal(RegLesen(HKeys.HKEY_CURRENT_USER, REGKEY, "Schacht Gelb"))
            RegSchreiben(HKeys.HKEY_CURRENT_USER, REGKEY_GELB, "Duplex", strWert)
            RegSchreiben(HKeys.HKEY_CURRENT_USER, REGKEY_GELB, "Drucker", mDruckerGelb)
            RegSchreiben(HKeys.HKEY_CURRENT_USER, REGKEY_GELB, "Schacht", mSchachtGelb)
            RegLoeschen(HKeys.HKEY_CURRENT_USER, REGKEY, "Drucker Gelb")
            RegLoeschen(HKeys.HKEY_CURRENT_USER, REGKEY, "Schacht Gelb")
            RegLoeschen(HKeys.HKEY_CURRENT_USER, REGKEY, "Duplex Gelb")
        Else
            mDruckerGelb = RegLesen(HKeys.HKEY_CURRENT_USER, REGKEY_GELB, "Drucker")
            mSchachtGelb = IntVal(RegLesen(HKeys.HKEY_CURRENT_USER, REGKEY_GELB, "Schacht"))
            strWert = RegLesen(HKeys.HKEY_CURRENT_USER, REGKEY_GELB, "Duplex")
            mDuplexGelb = IIf(IntVal(strWert) = 0, Duplex.Simplex, Duplex.Vertical)
        End If
        ' strWert is read before the branch because the copy below writes it to REGKEY_REST.
        strWert = RegLesen(HKeys.HKEY_CURRENT_USER, REGKEY, "Duplex Rest")
        mDuplexRest = IIf(IntVal(strWert) = 0, Duplex.Simplex, Duplex.Vertical)
        mDruckerRest = RegLesen(HKeys.HKEY_CURRENT_USER, REGKEY, "Drucker Rest")
        If Len(mDruckerRest) > 0 Then
            mSchachtRest = IntVal(RegLesen(HKeys.HKEY_CURRENT_USER, REGKEY, "Schacht Rest"))
            RegSchreiben(HKeys.HKEY_CURRENT_USER, REGKEY_REST, "Duplex", strWert)
            RegSchreiben(HKeys.HKEY_CURRENT_USER, REGKEY_REST, "Drucker", mDruckerRest)
            RegSchreiben(HKeys.HKEY_CURRENT_USER, REGKEY_REST, "Schacht", mSchachtRest)
            RegLoeschen(HKeys.HKEY_CURRENT_USER, REGKEY, "Drucker Rest")
            RegLoeschen(HKeys.HKEY_CURRENT_USER, REGKEY, "Schacht Rest")
            RegLoeschen(HKeys.HKEY_CURRENT_USER, REGKEY, "Duplex Rest")
        Else
            mDruckerRest = RegLesen(HKeys.HKEY_CURRENT_USER, REGKEY_REST, "Drucker")
            mSchachtRest = IntVal(RegLesen(HKeys.HKEY_CURRENT_USER, REGKEY_REST, "Schacht"))
            strWert = RegLesen(HKeys.HKEY_CURRENT_USER, REGKEY_REST, "Duplex")
            mDuplexRest = IIf(IntVal(strWert) = 0, Duplex.Simplex, Duplex.Vertical)
        End If

        'Weitersenden
        mWeiterSenden = RegLesen(HKeys.HKEY_CURRENT_USER, REGKEY, "Weitersenden")

        'Vermerke
        mVermerke = RegLesen(HKeys.HKEY_CURRENT_USER, REGKEY, "Vermerke")
        mVermerkText = RegLesen(HKeys.HKEY_CURRENT_USER, REGKEY, "VermerkeText")

        'Übergabe
        mUebergabe = RegLesen(HKeys.HKEY_CURRENT_USER, REGKEY, "Übergabe")
        ' With mOhneHinweise set, both hint flags keep their current values.
        If Not mOhneHinweise Then
            mHinweisAufUebergabe = BoolOption(REGKEY, "HinweisAufUebergabe")
            mHinweisAufVorblatt = BoolOption(REGKEY, "HinweisAufVorblatt")
        End If
        mPrtID = IntVal(RegLesen(HKeys.HKEY_CURRENT_USER, REGKEY, "PrtID"))
        mSelectedListIndex = IntVal(RegLesen(HKeys.HKEY_CURRENT_USER, REGKEY, "SelectedItem"))

        'Offsets
        mOffsetX = WSVal(RegLesen(HKeys.HKEY_CURRENT_USER, REGKEY, "OffsetX"))
        mOffsetY = WSVal(RegLesen(HKeys.HKEY_CURRENT_USER, REGKEY, "OffsetY"))

        strWert = RegLesen(HKeys.HKEY_CURRENT_USER, REGKEY, "DruckRuecksendeAnschrift")
        ' A missing value means the return address is printed.
        If Len(strWert) > 0 Then
            mDruckRuecksendeAnschrift = IntVal(strWert) <> 0
        Else
            mDruckRuecksendeAnschrift = True
        End If

        ' A PrtID of 0, or none stored, falls back to IDPOSTZUBLANKO.
        If mPrtID = 0 Then mPrtID = IDPOSTZUBLANKO

        ' Computed before InitGUI fills in mStandarddrucker, so the result reflects stored
        ' printers only.
        blnPrint = (Len(mDruckerGelb & mDruckerRest) > 0)

        If InitGUI Then
            If Len(mSeiten) > 0 Then
                ' A leading "0" stands for no pages; clearing the string leaves every page box
                ' unchecked.
                If Strings.Left(mSeiten, 1) = "0" Then mSeiten = vbNullString
                chkVorderseite.Checked = (InStr(mSeiten, "1") > 0)
                chkRueckseite.Checked = (InStr(mSeiten, "2") > 0)
                chkUebergabe.Checked = (InStr(mSeiten, "3") > 0)
                ' chkVorblatt follows digit 2, just like chkRueckseite.
                chkVorblatt.Checked = (InStr(mSeiten, "2") > 0)
            End If
            chkUebergabeHinweis.Checked = mHinweisAufUebergabe
            chkVorblattHinweis.Checked = mHinweisAufVorblatt
            txtPost.Text = mPostName
            optPost.Checked = (IntVal(mPost) = 0)
            ' Without a stored printer, the default printer with tray 0 is used; the same holds
            ' for prnWeiss below.
            If Len(mDruckerGelb) = 0 Then mDruckerGelb = mStandarddrucker : mSchachtGelb = 0
            With prnGelb
                .DeviceName = mDruckerGelb
                .Schacht = mSchachtGelb
                .Duplex = (mDuplexGelb <> Duplex.Simplex)
            End With
            If Len(mDruckerRest) = 0 Then mDruckerRest = mStandarddrucker : mSchachtRest = 0
            With prnWeiss
                .DeviceName = mDruckerRest
                .Schacht = mSchachtRest
                .Duplex = (mDuplexRest <> Duplex.Simplex)
            End With
        End If

        ' Unlike pages and printers, forwarding and notes are applied to the controls on every
        ' call, whatever InitGUI is.
        If Len(mWeiterSenden) > 0 Then
            If Strings.Left(mWeiterSenden, 1) = "0" Then mWeiterSenden = vbNullString
            chkBezirkAG.Checked = (InStr(mWeiterSenden, "1") > 0)
            chkBezirkLG.Checked = (InStr(mWeiterSenden, "2") > 0)
            chkInland.Checked = (InStr(mWeiterSenden, "3") > 0)
        End If

        'Vermerke
        If Len(mVermerke) > 0 Then
            ' Everything in this block is applied only when a Vermerke value exists, including the
            ' return address, offsets and the Schalter-based boxes. A leading "0" unchecks the
            ' four note boxes, but the rest still runs.
            If Strings.Left(mVermerke, 1) = "0" Then mVermerke = vbNullString
            chkErsatzzustellungAusgeschlossen.Checked = (InStr(mVermerke, "1") > 0)
            chkKeineErsatzzustellung.Checked = (InStr(mVermerke, "2") > 0)
            chkNiederlegung.Checked = (InStr(mVermerke, "3") > 0)
            chkAngabeUhrzeit.Checked = (InStr(mVermerke, "4") > 0)
            txtErsatzzustellungAn.Text = mVermerkText
            ' chk2Urkunden is checked when the Übergabe value contains a 0.
            chk2Urkunden.Checked = (InStr(mUebergabe, "0") > 0)
            ' chkAVR15 is shown only when Schalter.Bundesland is SCHLESWIG.
            chkAVR15.Visible = Schalter.Bundesland = Declarations.eBundeslaender.SCHLESWIG
            chkZuzustellendesSchriftstueck.Checked = Schalter.PostZUMitSchriftstueck
            chkDruckTagesdatum.Checked = Schalter.PostZUMitDatum
            chkZugestelltVorblatt.Checked = BoolOption(REGKEY, "DruckZugestelltAm")
            chkDruckRuecksendeanschrift.Checked = mDruckRuecksendeAnschrift
            chkRueckAG.Checked = BoolOption(REGKEY, "RuecksendungAG")
            chkAbweichendeAnschrift.Checked = BoolOption(REGKEY, "AndereRueckAdresse")
            txtStrasse.Text = RegLesen(HKeys.HKEY_CURRENT_USER, REGKEY, "RueckAdresse0")
            txtOrt.Text = RegLesen(HKeys.HKEY_CURRENT_USER, REGKEY, "RueckAdresse1")

            mDruckZugestelltVorblatt = chkZugestelltVorblatt.Checked
            ' An offset of zero is shown as an empty field rather than as 0.
            If mOffsetX <> 0 Then txtVersatzX.Text = WSStr(mOffsetX, 1, False, False) Else txtVersatzX.Clear()
            If mOffsetY <> 0 Then txtVersatzY.Text = WSStr(mOffsetY, 1, False, False) Else txtVersatzY.Clear()
        End If

        Return blnPrint

    End Function

End Class
