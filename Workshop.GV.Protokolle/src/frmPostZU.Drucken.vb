' Prints the postal delivery form (Post-ZU) for the current file (mAkte), optionally together with
' a handover sheet and a cover sheet. PrintZU fills the CVars collection with the form variables.
' In silent mode (mSilentMode) it takes them from the m-prefixed fields; otherwise it reads the
' dialog controls. PrintZU then calls DruckeZU, either once or once for each title to be
' delivered, and records each print in the file history. The two methods share the selected form
' (mSelectedListIndex, mFormulare), the page string mSeiten, mPrtID with its offsets, and
' mBarcode. CVars must be filled before each DruckeZU call and is discarded at the end.
Imports Workshop.WSRtmNet
Imports Workshop.GVDaten
Imports Workshop.GVDaten.Allgemein
Imports Workshop.WSRtmNet.clsRtm
Imports Workshop.WSRtmNet.Declarations

Partial Public Class frmPostZU
    Inherits Workshop.WSRtmNet.WSFormUC

#Region "Deklarationen"

#End Region

    ''' <summary>
    ''' Builds all form variables, prints, and logs the print. Preview is replaced by mPreview in
    ''' silent mode. Mehrere True means several deliveries are printed in a row, so the address and
    ''' the send number are not taken from this dialog.
    ''' </summary>
    Private Sub PrintZU(Preview As Boolean, Mehrere As Boolean)

        Dim VorbID As Integer
        Dim Zaehler As Integer
        Dim Parameters As String
        Dim SchriftStueck As String
        Dim AlteID As Integer
        Dim AlterOffsetX As Double
        Dim AlterOffsetY As Double
        Dim NpD As Druck
        Dim Unr As String
        Dim ProtokollName As String
        Dim WarnMeldung As String
        Dim wsOpt As System.Windows.Forms.RadioButton

        Parameters = String.Empty

        ' In silent mode mZustellAdresse is left as the caller set it. Otherwise it comes from
        ' wsAdr when it is still empty, or when the recipient choice mAnWen is adrAndere.
        If Mehrere = False Then
            'Aussehen des Barcodeaufklebers ermoeglichen. Werte wollen gesetzt sein...
            If mZustellAdresse Is Nothing And mSilentMode = False Then
                mZustellAdresse = wsAdr.Adresse
            Else
                If mSilentMode = False Then
                    If mAnWen = eAnWen.adrAndere Then mZustellAdresse = wsAdr.Adresse
                End If
            End If
        End If

        ' A preset index wins over the list selection. If nothing is selected, the value stays -1,
        ' and PRTID, ProtokollName and mIstVordruck are then left empty or False below.
        If mSelectedListIndex < 0 Then mSelectedListIndex = lstFormulare.SelectedIndex
        ' CVars is set to Nothing at the end of this method, so a call normally starts with a new,
        ' empty Collection. The many Remove calls matter only when CVars was filled before the
        ' call.
        If CVars Is Nothing Then CVars = New Collection
        If mSilentMode = True Then
            Preview = mPreview
        End If

        With CVars
            If mZustellAdresse IsNot Nothing Then
                ' Collection.Remove raises an error for a key that is absent, so every block of
                ' removals runs under On Error Resume Next.
                On Error Resume Next
                .Remove("ZUSTNAME1")
                .Remove("ZUSTNAME2")
                .Remove("ZUSTSTRASSE")
                .Remove("ZUSTORT")
                .Remove("AZTITEL")
                On Error GoTo 0
            End If
            Select Case mSilentMode
                Case False
                    ' The date typed in the dialog is stored in mZustDatum and written later as
                    ' ZUSTDATUM through clsCommon.DateTo8.
                    mZustDatum = txtUebergabedatum.Text

                    On Error Resume Next
                    With CVars
                        .Remove("STRURSCHRIFT")
                        .Remove("STRAUSFERTIGUNG")
                        .Remove("STRABSCHRIFT")
                        .Remove("HINWEISUEBERGABE")
                        .Remove("HINWEISVORBLATT")
                        .Remove("NURSCHRIFTSTUECK")
                        .Remove("ZUSTDATUM")
                    End With
                    On Error GoTo 0
                    ' For an Eintragungsanordnung the three STR flags are fixed (Ausfertigung 1,
                    ' Abschrift 1, Urschrift 0) whatever the checkboxes show. NURSCHRIFTSTUECK is
                    ' then never set.
                    If chkUebergabe.Checked = True Then
                        If mSchriftStueckArt = Enums.eSchriftstuecke.esEintragungsanordnung Then
                            CVars.Add("1", "STRAUSFERTIGUNG")
                            CVars.Add("1", "STRABSCHRIFT")
                            CVars.Add("0", "STRURSCHRIFT")
                        Else
                            If chkUrschrift.Checked = True Then CVars.Add("1", "STRURSCHRIFT")
                            If chkAusfertigung.Checked = True Then CVars.Add("1", "STRAUSFERTIGUNG")
                            If chkAbschrift.Checked = True Then CVars.Add("1", "STRABSCHRIFT")
                            If chkNurSchriftstueck.Checked = True Then CVars.Add("1", "NURSCHRIFTSTUECK")
                        End If
                    End If
                    If chkUebergabeHinweis.Checked = True Then CVars.Add("1", "HINWEISUEBERGABE")
                    If chkVorblattHinweis.Checked = True Then CVars.Add("1", "HINWEISVORBLATT")
                Case True
                    ' In silent mode the same keys come from the flag fields set by the caller.
                    ' Only True flags add a key, so an unset flag leaves its key absent.
                    If mStreicheUrschrift = True Then CVars.Add("1", "STRURSCHRIFT")
                    If mStreicheAusfertigung = True Then CVars.Add("1", "STRAUSFERTIGUNG")
                    If mStreicheAbschrift = True Then CVars.Add("1", "STRABSCHRIFT")
                    If mNurSchriftstueck = True Then CVars.Add("1", "NURSCHRIFTSTUECK")
                    If mHinweisAufUebergabe = True Then CVars.Add("1", "HINWEISUEBERGABE")
                    If mHinweisAufVorblatt = True Then CVars.Add("1", "HINWEISVORBLATT")
            End Select
            ' Any chosen document kind first sets SCHRIFTSTUECK1 to "1". The Select below replaces
            ' it with real text for esSonstige and the three Ladung/Eintragung kinds; every other
            ' kind keeps "1".
            If Not mSchriftStueckArt = Enums.eSchriftstuecke.esKeineAuswahlVornehmen Then
                On Error Resume Next
                .Remove("SCHRIFTSTUECK1")
                .Add("1", "SCHRIFTSTUECK1")
                On Error GoTo 0
            End If
            Select Case mSchriftStueckArt
                Case Enums.eSchriftstuecke.esSonstige
                    If mSilentMode = True Then
                        SchriftStueck = mDictSchriftStueck
                        ' Only silent mode fills SCHRIFTSTUECK2 and SCHRIFTSTUECK3, from the
                        ' mDictSchriftStueck fields. In dialog mode those keys keep whatever CVars
                        ' already held.
                        SchriftStueckeAusCollectionLoeschen(CVars, eSchriftstueckCollection.ecSchriftStueck2)
                        .Add(mDictSchriftStueck2, "SCHRIFTSTUECK2")
                        SchriftStueckeAusCollectionLoeschen(CVars, eSchriftstueckCollection.ecSchriftStueck3)
                        .Add(mDictSchriftStueck3, "SCHRIFTSTUECK3")
                    Else
                        SchriftStueck = txtSonstige.Text
                    End If
                    SchriftStueckeAusCollectionLoeschen(CVars, eSchriftstueckCollection.ecSchriftStueck1)
                    .Add(SchriftStueck, "SCHRIFTSTUECK1")

                Case Enums.eSchriftstuecke.esLadungEV, Enums.eSchriftstuecke.esLadungVAK, Enums.eSchriftstuecke.esEintragungsanordnung
                    Select Case mSchriftStueckArt
                        Case Enums.eSchriftstuecke.esLadungEV
                            wsOpt = optLadungEV
                        Case Enums.eSchriftstuecke.esLadungVAK
                            wsOpt = optLadungVAK
                        Case Enums.eSchriftstuecke.esEintragungsanordnung
                            wsOpt = optEintragungsanordnung
                    End Select

                    ' For these three kinds in silent mode, SCHRIFTSTUECK1 is removed here and not
                    ' added again.
                    SchriftStueckeAusCollectionLoeschen(CVars, eSchriftstueckCollection.ecSchriftStueck1)

                    If mSilentMode = False Then
                        If Len(txtDatumEV.Text) > 0 Then
                            'Datum vom Benutzer eingegeben...
                            SchriftStueck = " " & OptText(txtDatumEV.Caption) & " " & clsCommon.DateTo8(txtDatumEV.Text)
                            If Len(txtUhrzeitVAK.Text) > 0 Then
                                SchriftStueck = SchriftStueck & " um " & txtUhrzeitVAK.Text & " Uhr"
                            End If
                        Else
                            SchriftStueck = vbNullString
                        End If
                        If wsOpt IsNot Nothing Then
                            .Add(OptText(wsOpt.Text) & SchriftStueck, "SCHRIFTSTUECK1")
                        End If
                    End If
            End Select

            On Error Resume Next
            ' Under Resume Next a missing file or title list leaves AZTITEL absent instead of
            ' stopping the print. The file number comes from the first title, or from the creditor
            ' when there are no titles.
            With mAkte.Titel
                If .Count > 0 Then
                    CVars.Add(.Titel(1).AZ, "AZTITEL")
                Else
                    CVars.Add(mAkte.Glaeubiger.Az, "AZTITEL")
                End If
            End With
            On Error GoTo 0

            ' With mUseVAR15 the form ID is switched to IDPOSTZUEAO with zero offsets, and the old
            ' values are saved. They are put back near the end of the method, but only for an
            ' Eintragungsanordnung.
            If mUseVAR15 = True Then
                If mSchriftStueckArt = Enums.eSchriftstuecke.esEintragungsanordnung Or mSilentMode = True Then
                    AlteID = mPrtID
                    AlterOffsetX = mOffsetX
                    AlterOffsetY = mOffsetY

                    mPrtID = IDPOSTZUEAO
                    mOffsetX = 0
                    mOffsetY = 0
                End If
            End If

            On Error Resume Next
            .Remove("POST")
            For Zaehler = 1 To 2
                .Remove("POST" & Zaehler)
            Next
            ' BARCODE is set only for the barcode form. In silent mode, when no barcode is stored
            ' and page 3 (the handover sheet) is requested, the user is asked for it; an empty
            ' answer is accepted.
            If mPrtID = IDPOSTZUBARCODE Then
                .Remove("BARCODE")
                If mSilentMode = True Then
                    If Len(mBarcode) = 0 Then
                        If InStr(1, mSeiten, "3") > 0 Then
                            mBarcode = GetNextPostBarcode()
                            WarnMeldung = "Bitte geben Sie den Barcode der Post-ZU für die Akte " & mAkte.SchoenDRNr() & _
                                " (" & mAkte.Rubrum() & ") ein." & vbCr & "(Sie können dieses Eingabefeld auch leer lassen)."
                            mBarcode = WSInputBox(eEditfieldTypen.typDRUCKBAR, "Barcode", WarnMeldung, mBarcode)
                        End If
                    End If
                End If
                .Add(mBarcode, "BARCODE")
            End If
            .Remove("ZUSTDATUM")
            If Len(mZustDatum) > 0 Then
                .Add(clsCommon.DateTo8(mZustDatum), "ZUSTDATUM")
            End If
            On Error GoTo 0

            ' Without a chosen post office (mPost 0), and always for the barcode form, the fixed
            ' Deutsche Post texts are used. Otherwise mPostName is split over two lines of at most
            ' about 30 characters.
            If mPost = 0 Or mPrtID = IDPOSTZUBARCODE Then
                .Add("der Deutschen Post AG", "POST")
                .Add("Deutsche Post AG", "POST1")
                .Add("Zustellstützpunkt", "POST2")
            Else
                Unr = mPostName
                If Len(Unr) > 30 Then
                    ' The split goes at the last space within the first 30 characters. Example: a
                    ' 35-character name with spaces at 12 and 28 gives POST1 = characters 1 to 28
                    ' and POST2 = 29 to 35. With no space there, the first later space is used;
                    ' with no space at all, the cut is at 30.
                    Zaehler = InStrRev(Unr, " ", 30)
                    If Zaehler = 0 Then
                        Zaehler = InStr(Unr, " ")
                        If Zaehler = 0 Then Zaehler = 30
                    End If
                    .Add(Strings.Left(Unr, Zaehler), "POST1")
                    .Add(Mid(Unr, Zaehler + 1), "POST2")
                Else
                    .Add(Unr, "POST1")
                End If
                .Add(mPostName, "POST")
            End If

            On Error Resume Next
            ' WEITERSENDEN2 defaults to 1 and is set to 0 only when mWeiterSenden contains "3".
            ' Example: "13" gives WEITERSENDEN0 = 1 and WEITERSENDEN2 = 0, and WEITERSENDEN1 stays
            ' absent.
            If InStr(1, mWeiterSenden, "3") = 0 Then
                .Remove(WEITERSENDEN2)
                .Add(1, WEITERSENDEN2)
            End If
            ' Each digit is read on its own. Digits outside 1 to 3 are ignored, and because each
            ' key is removed before it is added, a repeated digit does no harm.
            For Zaehler = 1 To Len(mWeiterSenden)
                Select Case IntVal(Mid$(mWeiterSenden, Zaehler, 1))
                    Case 1
                        .Remove(WEITERSENDEN0)
                        .Add(1, WEITERSENDEN0)
                    Case 2
                        .Remove(WEITERSENDEN1)
                        .Add(1, WEITERSENDEN1)
                    Case 3
                        .Remove(WEITERSENDEN2)
                        .Add(0, WEITERSENDEN2)
                End Select
            Next Zaehler
            ' Digits 1 to 4 in mVermerke switch on VERMERKE0 to VERMERKE3. Other characters are
            ' ignored.
            For Zaehler = 1 To Len(mVermerke)
                Select Case IntVal(Mid$(mVermerke, Zaehler, 1))
                    Case 1
                        .Remove(VERMERKE0)
                        .Add(1, VERMERKE0)
                    Case 2
                        .Remove(VERMERKE1)
                        .Add(1, VERMERKE1)
                    Case 3
                        .Remove(VERMERKE2)
                        .Add(1, VERMERKE2)
                    Case 4
                        .Remove(VERMERKE3)
                        .Add(1, VERMERKE3)
                End Select
            Next Zaehler
            .Add(mVermerkText, "KEINEERSATZANTEXT")
            .Remove("DRUCKRUECK")
            .Remove("RUECK1")
            .Remove("RUECK2")
            .Remove("RUECKN1")
            .Remove("RUECKN2")
            .Remove("RUECKN3")
            .Remove("DTSAUFKLEBER")
            .Remove("ENGELHARD")
            .Remove("PRTID")
            .Add(IntVal(mDruckRuecksendeAnschrift), "DRUCKRUECK")
            ' With the RuecksendungAG option the return sender is Anwender.AG for this file plus
            ' the user's short title and name. Otherwise it is the user's name and job title, with
            ' RUECKN3 left empty.
            If BoolOption(REGKEY, "RuecksendungAG") = True Then
                .Add(Anwender.AG(mAkte).Name1, "RUECKN1")
                .Add(Anwender.AG(mAkte).Name2, "RUECKN2")
                .Add(Anwender.DienstKurz & " " & Anwender.Name, "RUECKN3")
            Else
                .Add(Anwender.Name, "RUECKN1")
                .Add(Anwender.Dienstbezeichnung, "RUECKN2")
                .Add(Nothing, "RUECKN3")
            End If
            ' The AndereRueckAdresse option replaces the return street lines with the
            ' RueckAdresse0/1 values read from the current user's registry key. Otherwise the
            ' lines follow the same AG/user choice as the names.
            If BoolOption(REGKEY, "AndereRueckAdresse") = True Then
                .Add(RegLesen(HKeys.HKey_Current_User, REGKEY, "RueckAdresse0"), "RUECK1")
                .Add(RegLesen(HKeys.HKey_Current_User, REGKEY, "RueckAdresse1"), "RUECK2")
            Else
                If BoolOption(REGKEY, "RuecksendungAG") = True Then
                    .Add(Anwender.AG(mAkte).Strasse, "RUECK1")
                    .Add(Anwender.AG(mAkte).PLZOrt, "RUECK2")
                Else
                    .Add(Anwender.Strasse, "RUECK1")
                    .Add(Anwender.PLZOrt, "RUECK2")
                End If
            End If
            If mSelectedListIndex > -1 Then
                ' A form that refers to another form sends the referenced ID as PRTID; otherwise
                ' it sends its own ID.
                If mFormulare(mSelectedListIndex).ReferenzID = 0 Then
                    .Add(mFormulare(mSelectedListIndex).ID, "PRTID")
                Else
                    .Add(mFormulare(mSelectedListIndex).ReferenzID, "PRTID")
                End If
            End If
            On Error GoTo 0
        End With

        If mSelectedListIndex > -1 Then
            ProtokollName = mFormulare(mSelectedListIndex).ProtName
            mIstVordruck = mFormulare(mSelectedListIndex).Vordruck
        Else
            ProtokollName = Nothing
            mIstVordruck = False
        End If

        ' Page digits in mSeiten: "3" asks for the handover sheet and "4" for the cover sheet.
        ' Both are printed by DruckeUebergabeVorblatt, not by DruckeZU.
        Dim bVorblatt As Boolean = InStr(1, mSeiten, "4") > 0
        Dim bUebergabePruefen As Boolean

        mVordruckMitBlankoUebergabe = False
        If mIstVordruck = True Then
            ' GetParamFromArgs writes the found value into Parameters, so Parameters holds the
            ' result of the most recent successful lookup. For a preprinted form with the "Ü"
            ' parameter, the handover sheet is printed only when an "ID" parameter names it.
            ' Without "Ü", the standard IDUEBERGABEURKUNDE is used when page 3 is requested, and
            ' the form is marked mVordruckMitBlankoUebergabe.
            If GetParamFromArgs(mFormulare(mSelectedListIndex).Parameters, "Ü", Parameters) = True Then
                If GetParamFromArgs(mFormulare(mSelectedListIndex).Parameters, "ID", Parameters) = True Then
                    VorbID = IntVal(Parameters)
                    bUebergabePruefen = True
                End If
                ' Flags the template requests for particular sticker layouts. They are added
                ' without a prior Remove, which is possible because ENGELHARD and DTSAUFKLEBER
                ' were removed above.
                If GetParamFromArgs(mFormulare(mSelectedListIndex).Parameters, "ENGELHARD", Parameters) = True Then
                    CVars.Add("1", "ENGELHARD")
                End If
                If GetParamFromArgs(mFormulare(mSelectedListIndex).Parameters, "DTSAUFKLEBER", Parameters) = True Then
                    CVars.Add("1", "DTSAUFKLEBER")
                End If
            Else
                bUebergabePruefen = InStr(1, mSeiten, "3") > 0
                VorbID = IDUEBERGABEURKUNDE
                If bUebergabePruefen = True Then
                    mVordruckMitBlankoUebergabe = True
                End If
            End If
        Else
            bUebergabePruefen = InStr(1, mSeiten, "3") > 0
        End If

        ' Silent mode, or a specific document kind, prints a single delivery. Otherwise the Else
        ' branch prints one delivery for each title marked for delivery.
        If mSilentMode = True Or mSchriftStueckArt > 0 Then
            If bUebergabePruefen = True Or bVorblatt = True Then
                DruckeUebergabeVorblatt(bVorblatt, bUebergabePruefen, VorbID)
            End If
            DruckeZU(Parameters, ProtokollName)

            If mAkte IsNot Nothing Then
                Unr = "Post-ZU"
                If CVars IsNot Nothing Then
                    If CVars.Contains("SCHRIFTSTUECK1") Then
                        SchriftStueck = CVars.Item("SCHRIFTSTUECK1").ToString
                        If Len(SchriftStueck) > 0 Then
                            Unr = Unr & " (" & SchriftStueck & ")"
                        End If
                    End If
                End If
                If mZustellAdresse IsNot Nothing Then
                    Unr = Unr & " an " & mZustellAdresse.Adr1Zeile
                End If
                ' The history entry uses code "Z", and mAkte.Schreiben stores the file.
                mAkte.History.Add("Z", Unr)
                mAkte.Schreiben()
            End If
        Else
            Dim Gedruckt As Boolean = False
            Dim TitelDrucken As Boolean
            Dim DruckeZUTitel As Boolean
            'Es werden alle noch zu druckenden Titel zugestellt und alle bereits zugestellten Titel berücksichtigt
            For Zaehler = 1 To mAkte.Titel.Count
                With mAkte.Titel.Titel(Zaehler)
                    DruckeZUTitel = False
                    TitelDrucken = False
                    On Error Resume Next
                    If mVonBis = True Or mSilentMode = True Then
                        ' For von/bis printing and silent mode, the title's own Zustellen flag
                        ' decides, because the checked list is not used then.
                        TitelDrucken = .Zustellen 'CheckedListBox wird beim VonBis-Druck nicht befüllt!!!
                    Else
                        TitelDrucken = lstSchriftstuecke.GetItemChecked(Zaehler - 1)
                    End If
                    If TitelDrucken = True Then
                        DruckeZUTitel = True
                        If Gedruckt = False Then Gedruckt = True

                        ' SCHRIFTSTUECK1 and AZTITEL are replaced for every printed title, so each
                        ' form carries its own title text and file number.
                        CVars.Remove("SCHRIFTSTUECK1")
                        CVars.Remove("AZTITEL")

                        CVars.Add(.Volltext(False), "SCHRIFTSTUECK1")
                        CVars.Add(.AZ, "AZTITEL")

                    End If
                End With
                On Error GoTo 0
                If DruckeZUTitel = True Then
                    Unr = "Post-ZU"
                    If Mehrere = False Then 'eine Post-ZU (nur 1. Titel der Akte)
                        ' The send number appears in the history only for a single delivery on the
                        ' barcode form with a barcode present.
                        If mPrtID = IDPOSTZUBARCODE Then If Len(mBarcode) > 0 Then Unr = Unr & ", Send.-Nr.: " & mBarcode
                    End If
                    If CVars IsNot Nothing Then Unr = Unr & " (" & CVars.Item("Schriftstueck1").ToString & ")"
                    If mZustellAdresse IsNot Nothing Then Unr = Unr & " an " & mZustellAdresse.Adr1Zeile
                    mAkte.History.Add("Z", Unr)
                    mAkte.Schreiben()

                    'Übergabebogen muss Vorblatt sein, da sonst Barcode nicht stimmen kann!
                    If bUebergabePruefen = True Or bVorblatt = True Then
                        DruckeUebergabeVorblatt(bVorblatt, bUebergabePruefen, VorbID)
                    End If
                    DruckeZU(Parameters, ProtokollName)
                End If
            Next Zaehler
            ' The message is shown only when no title was printed, and never for von/bis printing.
            If Gedruckt = False And mVonBis = False Then
                WSMsgBox("Es wurde keine Zustellung gedruckt, da alle gespeicherten Titel der Akte bereits ein Zustellungsdatum enthalten.", "Post-ZU", , TDStandardIcon.Exclamation)
            End If
        End If
        If mUseVAR15 = True Then
            If mSchriftStueckArt = Enums.eSchriftstuecke.esEintragungsanordnung Then
                ' mPrtID differs from AlteID only if the VAR15 block above switched it. This keeps
                ' a form ID that was not switched from being overwritten with 0.
                If mPrtID <> AlteID Then 'damit kann sichergestellt werden, dass PrtID nur reseted wird, wenn sie zuvor im entsprechenden Block gesetzt wurde
                    mPrtID = AlteID
                    mOffsetX = AlterOffsetX
                    mOffsetY = AlterOffsetY

                    AlteID = 0
                    AlterOffsetX = 0
                    AlterOffsetY = 0
                End If
            End If
        End If

        ' A non-empty barcode is saved under the BarCode value of the current user's registry key.
        ' In silent mode mBarcode is then cleared, so the next silent call asks for a barcode
        ' again when page 3 is requested.
        If Len(mBarcode) > 0 Then RegSchreiben(HKeys.HKey_Current_User, REGKEY, "BarCode", mBarcode)
        If mSilentMode = True Then mBarcode = vbNullString

        If NpD IsNot Nothing Then NpD.Dispose()
        NpD = Nothing
        ' Dropping CVars makes the next call start with a new collection.
        CVars = Nothing
    End Sub

    Private Function GetNextPostBarcode(Optional ByVal Zurueck As Boolean = False) As String
        Return Nothing
    End Function

    ''' <summary>
    ''' Prints pages 1 and 2 of the selected form through a Druck object, using the yellow printer,
    ''' tray and duplex settings. It records the delivery as a Vorgang when printing for real. The
    ''' Sql argument is rebuilt here as the page selection.
    ''' </summary>
    Private Sub DruckeZU(Sql As String, ProtokollName As String)
        Dim Zaehler As Integer
        Dim NpD As Druck
        Dim Duplex As Integer

        If mAnzahlFormulare > 0 Then
            ' The index is checked against mAnzahlFormulare and then against the real bounds of
            ' mFormulare. An index beyond UBound ends the method without printing and without a
            ' message.
            If mSelectedListIndex >= 0 And mSelectedListIndex <= mAnzahlFormulare Then
                ' The error handler is active only for the UBound call. Error 9 there, raised when
                ' the array has no elements, shows the message at lFehler.
                On Error GoTo lFehler
                If UBound(mFormulare) < mSelectedListIndex Then Exit Sub
                On Error GoTo 0
                ' Only a vertical duplex setting is passed on as wsDuplexVertikal; every other
                ' setting prints as wsNormal.
                NpD = New Druck(Me, ProtokollName, 1, mPreview, mDruckerGelb, mSchachtGelb, _
                    If(mDuplexGelb = System.Drawing.Printing.Duplex.Vertical, Druck.eWSDruckKonstantenVB6.wsDuplexVertikal, Druck.eWSDruckKonstantenVB6.wsNormal))
                With NpD
                    ' The blank and barcode forms print without the offsets, and so does the
                    ' preview. Only a real print of any other form is shifted by mOffsetX and
                    ' mOffsetY.
                    If mPrtID = IDPOSTZUBLANKO Or mPrtID = IDPOSTZUBARCODE Then
                    ElseIf mPreview = False Then
                        .OffSetX = mOffsetX
                        .OffSetY = mOffsetY
                    End If
                End With

                Sql = vbNullString
                ' Only pages 1 and 2 are printed here. Pages 3 and 4 are the handover and cover
                ' sheets, which PrintZU prints, and "0" is no page. Example: mSeiten "1234" gives
                ' "1|2|", and "1|2" after the trailing bar is cut.
                For Zaehler = 1 To Len(mSeiten)
                    If IntVal(Mid$(mSeiten, Zaehler, 1)) > 0 And IntVal(Mid$(mSeiten, Zaehler, 1)) < 3 Then Sql = Sql & Mid$(mSeiten, Zaehler, 1) & "|"
                Next Zaehler
                ' Duplex is used only for the blank form and only when both pages are listed.
                ' "1|2|" has length 4 and turns duplex on; "1|" has length 2 and leaves Duplex at
                ' 0.
                If mPrtID = IDPOSTZUBLANKO Then
                    If Len(Sql) > 2 Then Duplex = mDuplexGelb
                End If
                ' An mSeiten string without 1 or 2 leaves Sql empty, and then nothing is printed
                ' or recorded.
                If Len(Sql) > 0 Then
                    Sql = Strings.Left(Sql, Len(Sql) - 1)
                    If Len(Sql) > 0 Then
                        Sql = ErstelleSQL(Sql)
                        DruckeSeiten(mPrtID, mPreview, NpD, Nothing, mAkte, False, 0, mZustellAdresse, Duplex, mFormulare(mSelectedListIndex).Endlos, _
                                     False, Sql, 1, False, mSchachtGelb, ProtokollName)
                        ' A preview leaves no Vorgang entry, so only real prints are recorded as a
                        ' postal delivery.
                        If mPreview = False Then DBs.DBs.Vorgaenge.MachVorgang(eVorgaenge.PostZustellung, mAkte)
                        NpD.Print(mPreview)
                        NpD.Dispose()
                        NpD = Nothing
                    End If
                End If
                ' The Druck object is disposed on every path, including the one where no page was
                ' selected.
                If NpD IsNot Nothing Then NpD.Dispose()
                NpD = Nothing
            Else
                WSMsgBox("Sie haben noch kein Formular zum Drucken ausgewählt." & vbCr & vbCr & _
                       "Bitte wechseln Sie auf die Registerkarte ""Optionen""" & vbCr & _
                       "und stellen Sie das gewünschte Formular ein.", "Drucken der Post-ZU", , TDStandardIcon.Warning)
            End If
        Else
            ' No forms are available at all, which differs from the case above where forms exist
            ' but the index is out of range.
            WSMsgBox("Bitte wählen Sie auf der Registerkarte ""Optionen"" ein Formular aus.", "Fehler beim Drucken", , TDStandardIcon.Warning)
        End If
        Exit Sub
lFehler:
        ' Only error 9 gets a message. Any other error that reaches this handler ends the method
        ' without one.
        If Err.Number = 9 Then
            WSMsgBox("Beim Drucken einer Post-ZU ist es zu einem Fehler 9 (Subscript out of range) gekommen." & vbCr & vbCr & _
                   "Dieser Fehler tritt sporadisch und für uns nicht nachvollziehbar auf." & vbCr & _
                   "Bitte teilen Sie unserer Hotline mit, wie Sie hier vorgegangen sind, bevor der Fehler auftrat.@" _
                   & WSStart.EMAIL_ADRESSE, "Drucken einer Post-ZU", , TDStandardIcon.Information)
        End If
    End Sub
End Class
