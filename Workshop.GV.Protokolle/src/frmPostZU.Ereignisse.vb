' Prints the cover sheet ("Vorblatt") and the postal handover certificates, saves the dialog's
' settings to the current user's registry, fills the form list, and handles the form's click and
' text events. BuildResult copies the checkbox and printer choices into fields such as mSeiten,
' mUebergabe, mDruckerRest and mDuplexRest. DruckeUebergabeVorblatt later reads those fields to
' decide the print jobs. In silent mode BuildResult returns at once, so the fields keep their
' earlier values and the printing re-reads the "zugestellt am" choice from the registry. Before
' any pages are laid out, flags in CVars tell DruckeSeiten how to print. FuelleListbox fills
' mFormulare, which printing reads through mSelectedListIndex.
Imports Workshop.GVDaten.Enums
Imports Workshop.GVDaten.Allgemein
Imports System.Drawing.Printing
Imports Workshop.WSRtmNet
Imports Workshop.WSRtmNet.Declarations

Partial Public Class frmPostZU
    Inherits WSFormUC

#Region "Private Methoden"
    ''' <summary>
    ''' Each job follows the same cycle: create a Druck on the "Rest" printer, tray and duplex
    ''' setting, let DruckeSeiten lay pages onto it, then Print and Dispose. The branches below
    ''' decide which documents are printed, in how many jobs, in what order and with how many
    ''' copies.
    ''' </summary>
    Private Sub DruckeUebergabeVorblatt(ByVal VorblattDrucken As Boolean, ByVal UebergabenDrucken As Boolean, ByVal UebergabeID As Integer)

        Dim Druck As Druck = Nothing
        Dim AnzahlExemplare As Integer

        ' Silent mode skips the dialog, so the choice comes from the registry value that
        ' BuildResult stores as "1" or "0".
        If mSilentMode Then mDruckZugestelltVorblatt = (clsRtm.IntVal(clsRtm.RegLesen(clsRtm.HKeys.HKEY_CURRENT_USER, REGKEY, "DruckZugestelltAm")) = 1)

        ' The old ZUGESTELLTAM flag is removed first so a previous run cannot leave it set. Resume
        ' Next absorbs the error from Remove when the key is absent and from Add when a key
        ' already exists.
        On Error Resume Next
        CVars.Remove(ZUGESTELLTAM)
        If mDruckZugestelltVorblatt Then CVars.Add("1", ZUGESTELLTAM)

        ' mUebergabe "1" is single-certificate mode, which BuildResult sets when chk2Urkunden is
        ' unchecked.
        If clsRtm.IntVal(mUebergabe) = 1 Then CVars.Add("1", "NICHTZWEIÜBERGABEURKUNDEN")
        On Error GoTo 0

        ' On a pre-printed form without a blank handover, the cover sheet and the handover are
        ' separate jobs.
        If mIstVordruck And Not mVordruckMitBlankoUebergabe Then
            If VorblattDrucken Then
                Druck = New Druck(Me, "Vorblatt", 1, mPreview, mDruckerRest, mSchachtRest, If(mDuplexRest = Duplex.Vertical, Druck.eWSDruckKonstantenVB6.wsDuplexVertikal, Druck.eWSDruckKonstantenVB6.NotDefined))
                With Druck
                    ' Offsets shift only real output; the preview shows the unshifted layout.
                    If Not mPreview Then
                        .OffSetX = mOffsetX
                        .OffSetY = mOffsetY
                    End If
                End With
                DruckeSeiten(IDVORBLATT, mPreview, Druck, Nothing, mAkte, , , mZustellAdresse, , , , , 1, , mSchachtRest, "Vorblatt zur Post-ZU")
                Druck.Print(mPreview)
            End If
            ' Druck is still Nothing here when no cover sheet was requested, so the check is
            ' needed.
            If Not Druck Is Nothing Then Druck.Dispose()
            Druck = Nothing

            ' The handover job needs a positive form ID as well as the user's request.
            If UebergabeID > 0 And UebergabenDrucken Then
                Druck = New Druck(Me, "Übergabe", 1, mPreview, mDruckerRest, mSchachtRest, If(mDuplexRest = Duplex.Vertical, Druck.eWSDruckKonstantenVB6.wsDuplexVertikal, Druck.eWSDruckKonstantenVB6.NotDefined))
                With Druck
                    If Not mPreview Then
                        .OffSetX = mOffsetX
                        .OffSetY = mOffsetY
                    End If
                End With
                ' The Endlos value is taken from the form currently selected in mFormulare.
                DruckeSeiten(UebergabeID, mPreview, Druck, Nothing, mAkte, , , mZustellAdresse, , mFormulare(mSelectedListIndex).Endlos, , , 1, , mSchachtRest)
                Druck.Print(mPreview)
                If Not Druck Is Nothing Then Druck.Dispose()
                Druck = Nothing
            End If
        Else
            ' One job is created up front. Some branches print and dispose it themselves; the
            ' others add pages and leave it for the final Print at the end of the method.
            Druck = New Druck(Me, "Übergabe", 1, mPreview, mDruckerRest, mSchachtRest, If(mDuplexRest = Duplex.Vertical, Druck.eWSDruckKonstantenVB6.wsDuplexVertikal, Druck.eWSDruckKonstantenVB6.NotDefined))

            If VorblattDrucken And UebergabenDrucken Then
                If clsRtm.IntVal(mUebergabe) = 1 Then
                    ' Single-certificate mode on a simplex printer gives two jobs: the certificate
                    ' in two copies, then the cover sheet. Example: mUebergabe "1" with Simplex
                    ' gives AnzahlExemplare = 2.
                    If mDuplexRest = Duplex.Simplex Then
                        AnzahlExemplare = 2

                        DruckeSeiten(IDUEBERGABEURKUNDE, mPreview, Druck, Nothing, mAkte, , , mZustellAdresse, , , , , AnzahlExemplare, , mSchachtRest, "Postübergabeurkunden")
                        Druck.Print(mPreview)
                        If Not Druck Is Nothing Then Druck.Dispose()
                        Druck = Nothing

                        Druck = New Druck(Me, "Vorblatt", 1, mPreview, mDruckerRest, mSchachtRest, If(mDuplexRest = Duplex.Vertical, Druck.eWSDruckKonstantenVB6.wsDuplexVertikal, Druck.eWSDruckKonstantenVB6.NotDefined))
                        DruckeSeiten(IDVORBLATT, mPreview, Druck, Nothing, mAkte, , , mZustellAdresse, , , , , 1, , mSchachtRest, "Vorblatt zur Post-ZU")
                        Druck.Print(mPreview)
                        If Not Druck Is Nothing Then Druck.Dispose()
                        Druck = Nothing
                    Else
                        ' Duplex printer: one certificate alone, then a combined
                        ' cover-sheet-plus-certificate job, which also uses one copy.
                        AnzahlExemplare = 1
                        DruckeSeiten(IDUEBERGABEURKUNDE, mPreview, Druck, Nothing, mAkte, , , mZustellAdresse, , , , , AnzahlExemplare, , mSchachtRest, "Postübergabeurkunden")
                        Druck.Print(mPreview)
                        If Not Druck Is Nothing Then Druck.Dispose()
                        Druck = Nothing


                        Druck = New Druck(Me, "Übergabe", 1, mPreview, mDruckerRest, mSchachtRest, If(mDuplexRest = Duplex.Vertical, Druck.eWSDruckKonstantenVB6.wsDuplexVertikal, Druck.eWSDruckKonstantenVB6.NotDefined))
                        ' mDuplexRest is passed so the combined layout can be laid out for front
                        ' and back.
                        DruckeSeiten(IDVORBLATTPLUSUEBERGABEURKUNDE, mPreview, Druck, Nothing, mAkte, , , mZustellAdresse, mDuplexRest, , , , AnzahlExemplare, , mSchachtRest, "Postübergabeurkunde + Vorblatt")

                        Druck.Print(mPreview)
                        If Not Druck Is Nothing Then Druck.Dispose()
                        Druck = Nothing
                    End If
                Else
                    ' This branch covers any mUebergabe other than "1". BuildResult writes "0"
                    ' here when chk2Urkunden is checked. Simplex prints the certificate and the
                    ' cover sheet as two separate single-copy jobs.
                    If mDuplexRest = Duplex.Simplex Then
                        AnzahlExemplare = 1

                        DruckeSeiten(IDUEBERGABEURKUNDE, mPreview, Druck, Nothing, mAkte, , , mZustellAdresse, , , , , AnzahlExemplare, , mSchachtRest, "Postübergabeurkunden")
                        Druck.Print(mPreview)
                        If Not Druck Is Nothing Then Druck.Dispose()
                        Druck = Nothing

                        AnzahlExemplare = 1
                        Druck = New Druck(Me, "Vorblatt", 1, mPreview, mDruckerRest, mSchachtRest, If(mDuplexRest = Duplex.Vertical, Druck.eWSDruckKonstantenVB6.wsDuplexVertikal, Druck.eWSDruckKonstantenVB6.NotDefined))
                        DruckeSeiten(IDVORBLATT, mPreview, Druck, Nothing, mAkte, , , mZustellAdresse, , , , , AnzahlExemplare, , mSchachtRest, "Vorblatt zur Post-ZU")
                        Druck.Print(mPreview)
                        If Not Druck Is Nothing Then Druck.Dispose()
                        Druck = Nothing
                    Else
                        ' With duplex, the combined layout is told through the flag value "0". Any
                        ' error from Add is ignored.
                        On Error Resume Next
                        CVars.Add("0", "NICHTZWEIÜBERGABEURKUNDEN")
                        On Error GoTo 0

                        AnzahlExemplare = 1
                        DruckeSeiten(IDVORBLATTPLUSUEBERGABEURKUNDE, mPreview, Druck, Nothing, mAkte, , , mZustellAdresse, mDuplexRest, , , , AnzahlExemplare, , mSchachtRest, "Vorblatt zur Post-ZU")
                        Druck.Print(mPreview)
                        If Not Druck Is Nothing Then Druck.Dispose()
                        Druck = Nothing
                    End If
                End If
            Else
                ' When only one of the two is requested, its pages go into the shared job, which
                ' the final block prints.
                If VorblattDrucken And Not UebergabenDrucken Then
                    DruckeSeiten(IDVORBLATT, mPreview, Druck, Nothing, mAkte, , , mZustellAdresse, , , , , 1, , mSchachtRest, "Vorblatt zur Post-ZU")
                Else
                    If UebergabenDrucken And Not VorblattDrucken Then
                        ' Example: mUebergabe "1" gives two certificate copies; any other value
                        ' gives one.
                        If clsRtm.IntVal(mUebergabe) = 1 Then
                            AnzahlExemplare = 2
                        Else
                            AnzahlExemplare = 1
                        End If
                        DruckeSeiten(IDUEBERGABEURKUNDE, mPreview, Druck, Nothing, mAkte, , , mZustellAdresse, , , , , AnzahlExemplare, , mSchachtRest, "Postübergabeurkunden")
                    End If
                End If
            End If
        End If

        ' This prints the job that the single-document branches left open. Branches that already
        ' printed set Druck to Nothing, so nothing is printed twice.
        If Not Druck Is Nothing Then
            Druck.Print(mPreview)
            Druck.Dispose()
        End If
        Druck = Nothing

    End Sub
    ''' <summary>
    ''' Copies every dialog choice into its field and writes most of them to the registry, which is
    ''' where silent mode and the next session read them from.
    ''' </summary>
    Private Sub BuildResult()

        If mSilentMode Then Exit Sub

        ' With no selection, the earlier mPrtID is kept.
        If lstFormulare.SelectedIndex >= 0 Then mPrtID = mFormulare(lstFormulare.SelectedIndex).ID

        ' The chosen pages are encoded as a string of digits, one digit per checked box. Example:
        ' front side and handover checked gives "13"; nothing checked gives "0". Starting from
        ' Nothing works because &= treats Nothing as an empty string.
        mSeiten = Nothing
        If chkVorderseite.Checked Then mSeiten = "1"
        If chkRueckseite.Checked Then mSeiten &= "2"
        If chkUebergabe.Checked Then mSeiten &= "3"
        If chkVorblatt.Checked Then mSeiten &= "4"
        If Len(mSeiten) = 0 Then mSeiten = "0"
        clsRtm.RegSchreiben(clsRtm.HKeys.HKEY_CURRENT_USER, REGKEY, "Seiten", mSeiten)

        mGemeinsam = chkAVR15.Checked

        ' There are two printer setups, "Gelb" and "Rest" (from prnWeiss). The duplex flag of each
        ' is mapped to Duplex.Vertical or Duplex.Simplex and stored as an integer.
        mDruckerGelb = prnGelb.DeviceName
        mSchachtGelb = prnGelb.Schacht
        If prnGelb.Duplex Then
            mDuplexGelb = Duplex.Vertical
        Else
            mDuplexGelb = Duplex.Simplex
        End If

        clsRtm.RegSchreiben(clsRtm.HKeys.HKEY_CURRENT_USER, REGKEY_GELB, "Drucker", mDruckerGelb)
        clsRtm.RegSchreiben(clsRtm.HKeys.HKEY_CURRENT_USER, REGKEY_GELB, "Schacht", mSchachtGelb)
        clsRtm.RegSchreiben(clsRtm.HKeys.HKEY_CURRENT_USER, REGKEY_GELB, "Duplex", CInt(mDuplexGelb))

        mDruckerRest = prnWeiss.DeviceName
        mSchachtRest = prnWeiss.Schacht
        If prnWeiss.Duplex Then
            mDuplexRest = Duplex.Vertical
        Else
            mDuplexRest = Duplex.Simplex
        End If

        clsRtm.RegSchreiben(clsRtm.HKeys.HKEY_CURRENT_USER, REGKEY_REST, "Drucker", mDruckerRest)
        clsRtm.RegSchreiben(clsRtm.HKeys.HKEY_CURRENT_USER, REGKEY_REST, "Schacht", mSchachtRest)
        clsRtm.RegSchreiben(clsRtm.HKeys.HKEY_CURRENT_USER, REGKEY_REST, "Duplex", CInt(mDuplexRest))

        ' Same digit encoding. Example: AG district and Inland checked gives "13".
        mWeiterSenden = Nothing
        If chkBezirkAG.Checked Then mWeiterSenden = "1"
        If chkBezirkLG.Checked Then mWeiterSenden &= "2"
        If chkInland.Checked Then mWeiterSenden &= "3"
        If Len(mWeiterSenden) = 0 Then mWeiterSenden = "0"
        clsRtm.RegSchreiben(clsRtm.HKeys.HKEY_CURRENT_USER, REGKEY, "Weitersenden", mWeiterSenden)

        mVermerke = Nothing
        If chkErsatzzustellungAusgeschlossen.Checked Then mVermerke = "1"
        If chkKeineErsatzzustellung.Checked Then mVermerke &= "2"
        If chkNiederlegung.Checked Then mVermerke &= "3"
        If chkAngabeUhrzeit.Checked Then mVermerke &= "4"
        If Len(mVermerke) = 0 Then mVermerke = "0"
        clsRtm.RegSchreiben(clsRtm.HKeys.HKEY_CURRENT_USER, REGKEY, "Vermerke", mVermerke)

        ' The text is stored only while its checkbox is checked; otherwise the last saved registry
        ' value stays.
        If chkKeineErsatzzustellung.Checked Then
            mVermerkText = txtErsatzzustellungAn.Text
            clsRtm.RegSchreiben(clsRtm.HKeys.HKEY_CURRENT_USER, REGKEY, "VermerkeText", mVermerkText)
        End If

        ' The mapping is inverted: checked gives "0", unchecked gives "1", which printing treats
        ' as single-certificate mode.
        If chk2Urkunden.Checked Then
            mUebergabe = "0"
        Else
            mUebergabe = "1"
        End If
        clsRtm.RegSchreiben(clsRtm.HKeys.HKEY_CURRENT_USER, REGKEY, "Übergabe", mUebergabe)

        ' This "1"/"0" value is what DruckeUebergabeVorblatt reads back in silent mode.
        clsRtm.RegSchreiben(clsRtm.HKeys.HKEY_CURRENT_USER, REGKEY, "DruckZugestelltAm", If(chkZugestelltVorblatt.Checked, "1", "0"))
        clsRtm.RegSchreiben(clsRtm.HKeys.HKEY_CURRENT_USER, REGKEY, "DruckRuecksendeAnschrift", If(chkDruckRuecksendeanschrift.Checked, "1", "0"))
        clsRtm.RegSchreiben(clsRtm.HKeys.HKEY_CURRENT_USER, REGKEY, "RuecksendungAG", If(chkRueckAG.Checked, "1", "0"))

        mDruckRuecksendeAnschrift = chkDruckRuecksendeanschrift.Checked

        clsRtm.BoolOption(REGKEY, "AndereRueckAdresse") = chkAbweichendeAnschrift.Checked

        clsRtm.RegSchreiben(clsRtm.HKeys.HKEY_CURRENT_USER, REGKEY, "RueckAdresse0", txtStrasse.Text)
        clsRtm.RegSchreiben(clsRtm.HKeys.HKEY_CURRENT_USER, REGKEY, "RueckAdresse1", txtOrt.Text)

        ' mPost is 0 for the standard post option and 1 for another post name; txtPost_TextChanged
        ' keeps it in step with the text box.
        If optPost.Checked Then
            mPost = 0
        Else
            mPost = 1
        End If
        clsRtm.RegSchreiben(clsRtm.HKeys.HKEY_CURRENT_USER, REGKEY, "Post", mPost)
        mPostName = txtPost.Text
        clsRtm.RegSchreiben(clsRtm.HKeys.HKEY_CURRENT_USER, REGKEY, "Postname", mPostName)

        ' The offsets are applied only to non-preview output.
        mOffsetX = clsRtm.WSVal(txtVersatzX.Text)
        mOffsetY = clsRtm.WSVal(txtVersatzY.Text)

        ' A barcode is kept only for the barcode form; for any other form it is cleared.
        If mPrtID = IDPOSTZUBARCODE Then mBarcode = txtBarcode.Text Else mBarcode = Nothing

        clsRtm.RegSchreiben(clsRtm.HKeys.HKEY_CURRENT_USER, REGKEY, "OffsetX", mOffsetX)
        clsRtm.RegSchreiben(clsRtm.HKeys.HKEY_CURRENT_USER, REGKEY, "OffsetY", mOffsetY)

        clsRtm.BoolOption(REGKEY, "HinweisAufUebergabe") = chkUebergabeHinweis.Checked
        clsRtm.BoolOption(REGKEY, "HinweisAufVorblatt") = chkVorblattHinweis.Checked

    End Sub
    ''' <summary>
    ''' Loads the forms of group GROUPPZU, sorted by description, into mFormulare and, outside
    ''' silent mode, into lstFormulare. The loop relies on OpenWorkshopMDB reporting the row count
    ''' in mAnzahlFormulare and handing back a reader that is already on its first row.
    ''' </summary>
    Private Sub FuelleListbox()
        Dim SQL As String
        Dim RS As WSDatareader
        Dim T As Object
        Dim i As Integer
        Dim Fehler As String = Nothing

        SQL = "SELECT * From Protokoll WHERE (((Protokoll.Gruppe) = " & GROUPPZU & ")) ORDER BY Protokoll.Beschreibung"

        RS = WSAllgemeinCode.OpenWorkshopMDB(SQL, Nothing, Nothing, Fehler, False, mAnzahlFormulare)
        If Not RS Is Nothing Then
            If Not mSilentMode Then lstFormulare.Items.Clear()
            ' Arrays are zero-based, so ReDim leaves one spare element. Example: 3 rows give
            ' indices 0..3, and rows fill 0..2.
            ReDim mFormulare(mAnzahlFormulare)
            With RS
                For i = 1 To mAnzahlFormulare
                    ' List position i-1 matches array index i-1, so a list SelectedIndex maps
                    ' straight into mFormulare.
                    If Not mSilentMode Then lstFormulare.Items.Add(.Item("ProtokollName").ToString)
                    With mFormulare(i - 1)
                        .ID = RS.Item("ID")
                        .Group = GROUPPZU
                        .ProtName = RS.Item("ProtokollName")
                        .Endlos = RS.Item("Endlos")
                        .Vordruck = RS.Item("Vordruck")
                        .ReferenzID = RS.Item("ReferenzID")
                        ' Description and Parameter may be DBNull; in that case the field keeps
                        ' its default.
                        T = RS.Item("Beschreibung")
                        If Not T Is Nothing Then
                            If Not IsDBNull(T) Then .Description = T
                        End If
                        T = RS.Item("Parameter")
                        If Not T Is Nothing Then
                            If Not IsDBNull(T) Then .Parameters = T
                        End If
                        ' The form that was chosen before is selected again by its ID.
                        If .ID = mPrtID Then
                            If Not mSilentMode Then lstFormulare.SelectedIndex = i - 1
                        End If
                    End With
                    ' The reader moves on only after the current row has been copied.
                    .Read()
                Next i
            End With
        Else
            ' -1 marks a failed query, unlike 0, which means no rows were found.
            mAnzahlFormulare = -1
        End If

    End Sub
    Private Sub ShowTipp()
        ' The key names come from Keys.ToString, so the text names the same keys the program
        ' checks for.
        Dim Tipp = "Hinweis zur Bedienung:" & vbCr & vbCr & "Wenn Sie eine Post-Zustellung für nur eine DR-Akte anfertigen " & _
            "möchten, genügt es, die entsprechende DR-Nummer in das Feld ""Von-DR"" einzutragen. " & _
            "Bestätigen Sie die Eingabe mit " & Keys.Return.ToString & " oder durch einen Klick auf den " & _
            "Button mit dem Häkchen (links vom Button ""Register (F6)"")." & vbCr & vbCr & _
            "Wenn Sie den Seriendruck von Post-Zustellungen verwenden möchten, geben Sie die erste DR-Nummer " & _
            "in das Feld ""Von-DR"" ein, betätigen Sie dann die " & Keys.Tab.ToString & "-Taste (auf der Tastatur links " & _
            "neben dem Buchstaben ""Q"") um in das Feld ""Bis-DR"" zu gelangen. Geben Sie nun die letzte DR-Nummer für den " & _
            "Seriendruck ein. Bestätigen Sie die Eingabe nun mit " & Keys.Return.ToString & " oder einem Klick auf den " & _
            "Button mit dem Häkchen (links vom Button ""Register (F6)"")."
        clsRtm.MsgBoxPrint(Tipp, , , "Hilfe")
    End Sub
#End Region

    ''' <summary>
    ''' A re-entry guard: while CallProgID runs, a second click returns at once.
    ''' </summary>
    Private Einlieferung As Boolean
    Private Sub cmdEinlieferung_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmdEinlieferung.Click

        If Einlieferung Then Exit Sub
        Einlieferung = True
        WSStart.CallProgID(97901)
        Einlieferung = False

    End Sub

    ''' <summary>
    ''' Sets mAnWen from the chosen entry. The "other address" entry clears and enables free entry;
    ''' any other entry disables it and fills the fields from the case file.
    ''' </summary>
    Private Sub lstAdresse_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles lstAdresse.Click
        Dim item As wsListItem

        With lstAdresse
            If .SelectedItems Is Nothing Then Exit Sub
            If .SelectedItems.Count = 0 Then Exit Sub
            item = DirectCast(.SelectedItems(0), wsListItem)
            If item Is Nothing Then Exit Sub
            mAnWen = item.Wert
            If mAnWen = eAnWen.adrAndere Then
                wsAdr.Enabled = True
                wsAdr.Clear()
                clsRtm.WSSetFocus(wsAdr)
            Else
                wsAdr.Enabled = False
                FuelleAdressFelder(mAnWen)
            End If

            ' Only in from-to series mode. With DR1imDR2 the last digit of mAnWen's integer value
            ' decides. Example: value 21 ends in "1" and gives True; value 12 gives False.
            If mVonBis Then
                If Schalter.DR1imDR2 Then
                    mNurDRI = (clsRtm.IntVal(Strings.Right(CStr(CInt(mAnWen)), 1)) = 1)
                Else
                    mNurDRI = (mRegister = eSperren.DR1)
                End If
            End If
        End With

    End Sub
    Private Sub lstFormulare_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles lstFormulare.Click

    End Sub
    ''' <summary>
    ''' After a reload the list is repopulated, so the old index is restored only if it is still in
    ''' range.
    ''' </summary>
    Private Sub mAkte_Change(ByVal Item As ChangeEvents, ByVal Zusatz As Integer) Handles mAkte.Change
        Dim i As Integer

        Select Case Item
            Case ChangeEvents.chgDrittSchuldner, ChangeEvents.chgSchuldner, ChangeEvents.chgLoaded
                i = lstAdresse.SelectedIndex
                LeseDatenAusAkte()
                If i >= 0 And i <= lstAdresse.Items.Count - 1 Then
                    lstAdresse.SelectedIndex = i
                End If
        End Select

    End Sub
    Private Sub lstSchriftstuecke_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles lstSchriftstuecke.Click

        ' Geladen stops clicks during loading from changing the document type.
        If Geladen Then OptSchriftstueckeAktivieren(eSchriftstuecke.esAusAkte)

    End Sub
    Private Sub txtSonstige_TextChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles txtSonstige.TextChanged

        OptSchriftstueckeAktivieren(eSchriftstuecke.esSonstige)

    End Sub
    Private Sub txtDatumEV_TextChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles txtDatumEV.TextChanged

        ' VAK and EV share this date box, so typing while VAK is selected must not switch the type
        ' to EV.
        If optLadungVAK.Checked = True Then Exit Sub
        OptSchriftstueckeAktivieren(eSchriftstuecke.esLadungEV)

    End Sub
    Private Sub txtPost_TextChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles txtPost.TextChanged

        ' A non-empty post name selects the "other post" option; clearing the name goes back to
        ' the standard option.
        If Len(txtPost.Text) > 0 Then
            optPostAndere.Checked = True
            mPost = 1
        Else
            optPost.Checked = True
            mPost = 0
        End If

    End Sub
    Private Sub wsDR_Fehler(ByVal Fehler As AktenFehler) Handles wsDR.Fehler

        ' The number shown is built from the DR number and the year.
        Dim nr As String = MachDRNr6st(wsDR.DRNr & wsDR.Jahr, True)
        Select Case Fehler
            Case AktenFehler.AkteDefekt
                clsRtm.WSMsgBox("Die Akte " & nr & " ist defekt.", "Akte einlesen", , TDStandardIcon.Error)
            Case AktenFehler.AkteNichtVorhanden
                ' For a missing file the year and slash are removed, because the search covered
                ' both the current and the previous year.
                nr = Replace(Replace(nr, wsDR.Jahr, Nothing), "/", Nothing)
                clsRtm.WSMsgBox("Die Akte " & nr & " konnte weder im aktuellen Jahr noch im Vorjahr gefunden werden.", "Akte einlesen", , TDStandardIcon.Warning)
            Case AktenFehler.AkteGesperrt
                clsRtm.WSMsgBox("Die Akte " & nr & " ist gesperrt.", "Akte einlesen", , TDStandardIcon.Warning)
        End Select

        clsRtm.WSSetFocus(wsDR)

    End Sub
    ''' <summary>
    ''' One handler serves five option buttons. Select Case True with Is picks the sender by
    ''' reference and then moves focus to the matching input.
    ''' </summary>
    Private Sub optAkte_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles optSonstige.Click, optLadungEV.Click, optLadungVAK.Click, optEintragungsanordnung.Click, optAkte.Click

        Select Case True
            Case sender Is optAkte
                mSchriftStueckArt = eSchriftstuecke.esAusAkte
                clsRtm.WSSetFocus(lstAdresse)
            Case sender Is optSonstige
                mSchriftStueckArt = eSchriftstuecke.esSonstige
                clsRtm.WSSetFocus(txtSonstige)
            Case sender Is optLadungEV
                mSchriftStueckArt = eSchriftstuecke.esLadungEV
                clsRtm.WSSetFocus(txtDatumEV)
            Case sender Is optLadungVAK
                mSchriftStueckArt = eSchriftstuecke.esLadungVAK
                clsRtm.WSSetFocus(txtDatumEV)
            Case sender Is optEintragungsanordnung
                mSchriftStueckArt = eSchriftstuecke.esEintragungsanordnung
        End Select

    End Sub

End Class
