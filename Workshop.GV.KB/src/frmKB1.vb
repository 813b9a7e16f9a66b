' Edits entries of cash book I (Kassenbuch I). The user types an entry number into txtNr and
' presses Enter. EditMask then takes the KASSENBUCH1 lock and either opens a new entry (number =
' Count + 1) or shows a stored one through ZeigeBuchung, which locks every field except the
' booking type and, in some cases, the DR number and the remark. DoBuchung checks the input, adds
' or updates the KB1Buchung in the shared Allgemein.KB1 collection, writes a history line into the
' linked Akte, commits, and returns to the idle mask through ClearMask, which also releases the
' lock. The flags mInBuchung, mNeueBuchung and mNurTypAendern carry the state between these steps,
' and a one-page frmWSAssistent wizard lets the KB-II numbers of an entry's withdrawals be
' rewritten.
Imports Workshop.GVDaten
Imports Workshop.GVDaten.Enums
Imports Workshop.WSRtmNet
Imports Workshop.WSRtmNet.clsRtm
Imports Workshop.WSRtmNet.Declarations
Imports Workshop.WSRtmNet.wsIcons

Public Class frmKB1

    ''' <summary>
    ''' Identifies the input field whose help text StatusLeiste puts into the status bar; iBetrag
    ''' and iVermerk have no own text and fall to the default message.
    ''' </summary>
    Private Enum eFelder
        iKBNummer
        iDatum
        iBetrag
        iVermerk
        iDRNr
    End Enum

    ''' <summary>
    ''' Buchungsarten Kassenbuch I
    ''' </summary>
    Private Enum eBuchungsTyp
        ''' <summary>
        ''' Standardbuchung
        ''' </summary>
        eStandardBuchung
        ''' <summary>
        ''' Stornobuchung
        ''' </summary>
        eStornoBuchung
    End Enum

    ''' <summary>
    ''' These values are the command IDs given to AddCommand in the constructor and matched in
    ''' frmKB1_CommandClick; the save command uses ID 0, which has no member here.
    ''' </summary>
    Private Enum MyButtons
        btnRest = 2
        btnDrucken = 3
        btnStorno = 5
        btnNichtBuchen = 6
        btnUebersicht = 7
        btnWSKorrektur = 8
        btnRemoveVorgetragen = 9
    End Enum

    ''' <summary>
    ''' Registry path under HKEY_CURRENT_USER where Adjust reads and frmKB1_DisposeWS writes the
    ''' "|"-separated widths of the four list columns.
    ''' </summary>
    Private ReadOnly REGKEY As String = clsCommon.PROG_ID & "\frmKB1"

    Private mKalenderHelper As clsKalenderHelper
    Private mExtern As Boolean
    ''' <summary>
    ''' True while an entry is open for input, whether new or stored; frmKB1_KeyDownWS lets Esc and
    ''' F10 act only in this state and F6 only outside it.
    ''' </summary>
    Private mInBuchung As Boolean
    ''' <summary>
    ''' Set True by EditMask when the entered number is Count + 1 and False by ZeigeBuchung; it
    ''' makes DoBuchung call Add instead of updating an existing entry.
    ''' </summary>
    Private mNeueBuchung As Boolean
    ''' <summary>
    ''' While True, DoBuchung writes only the booking type and skips the DR number, the remark and
    ''' the history line; ZeigeBuchung and CheckButtons clear it once an editable field can hold new
    ''' data.
    ''' </summary>
    Private mNurTypAendern As Boolean
    ''' <summary>
    ''' Records that EditMask obtained the KASSENBUCH1 lock, so that ClearMask or frmKB1_DisposeWS
    ''' releases it once and then resets the flag.
    ''' </summary>
    Private mIstGesperrt As Boolean
    Private WithEvents mKB1 As clsKB1
    Private WithEvents Assi As frmWSAssistent
    ''' <summary>
    ''' Next free entry number, always computed as mKB1.Count + 1 just before use.
    ''' </summary>
    Private mNaechsteKB1Nr As Integer
    Private mAkte As DRAkte
    ''' <summary>
    ''' Entry whose withdrawal numbers are edited in the wizard; set in Korrektur, committed and
    ''' disposed in Assi_AssReady.
    ''' </summary>
    Private mKorrekturBuchung As KB1Buchung = Nothing
    ''' <summary>
    ''' Zero-based copies of the entry's stored usages, one per wizard field, in the same order as
    ''' Verwendung(1), Verwendung(2) and so on.
    ''' </summary>
    Private mKBNummern() As KB1Verwendung

    Public Sub New()
        MyBase.New()

        InitializeComponent()

        ' Command 0 becomes the save button; F10 reaches the same case through frmKB1_KeyDownWS.
        ChangeButton(0, "&Buchen", "Speichert diese Buchung (F10)")
        AddCommand(5, "&Storno", "Rotbuchen des eingezahlten Betrages", False, False, "Storno")
        AddCommand(6, "&nicht buchen", "Zurück zur Lfd. Nr. (Esc)", False, False, "Abbrechen")
        AddCommand(7, "&Übersicht", "Zeigt das komplette Kassenbuch I (F6)", False, True, "Übersicht")
        AddCommand(2, "&Reste zeigen", "Zeigt alle Kassenbuchbuchungen an, bei denen noch ein Rest zu verbuchen ist",
            False,
            True, "Rest")
        AddCommand(3, "#100", "Ausdrucken des Kassenbuchs I", False, True, "Drucken")
        ' The correction and remove-carry-forward commands (IDs 8 and 9) are added only when
        ' running inside the IDE under one of two specific Windows user names; otherwise these
        ' buttons do not exist.
        If (WSStart.IstIde = True And (WSStart.WinUserName.ToUpper = "ERIKA.MUSTERMANN" Or WSStart.WinUserName.ToUpper = "MAX.MUSTERMANN")) Then
            AddCommand(8, "K&orrektur", "Ermöglicht Workshop die Korrektur der KB-II-Nr. von Entnahmen",
                False, True)
            AddCommand(9, "Vortrag löschen", "Löscht die Vorgetragen-Vermerke",
                       False, True, Nothing, Nothing, 2)
        End If

        Me.MinimumSize = New Size(720, 500)

        mKalenderHelper = New clsKalenderHelper
    End Sub

    ''' <summary>
    ''' Lays the form out in code because control sizes depend on the measured caption widths; it
    ''' runs once from frmKB1_Load and also moves panUnten into grpEntnahmen and creates the list
    ''' columns.
    ''' </summary>
    Private Sub Adjust()
        Dim BreiteLabel As Integer
        Dim Pos As Point
        Dim Size As Size
        Dim HoeheControl As Integer
        Dim stl() As String = Nothing
        Dim col As New List(Of Editfield)

        panUnten.Parent = grpEntnahmen
        ' Worked example: if the caption measures 60 px and ABSTAND is 4, all four fields and the
        ' DR number control get a 68 px label, so their input parts line up.
        BreiteLabel = WSMeasureText(txtBetrag.Caption, Me.Font).Width + (2 * clsCommon.ABSTAND)
        mDRNr.TitleWidth = BreiteLabel
        col.AddRange(New Editfield() {txtNr, txtDatum, txtBetrag, txtVermerke})
        WSRtmNet.clsRtm.SizeEditfield(col, BreiteLabel)
        BreiteLabel = WSMeasureText(txtNextYear.Caption, Me.Font).Width + 4 * clsCommon.ABSTAND
        col.Clear()
        col.AddRange(New Editfield() {txtNextYear, txtFortsetzung})
        WSRtmNet.clsRtm.SizeEditfield(col, BreiteLabel)

        optNormaleBuchung.Checked = True
        '------------------------------------------

        HoeheControl = txtNr.Height
        ' Each row moves down by control height plus ABSTAND; with height 20 and ABSTAND 4 the
        ' rows start at Y = 4, 28, 52, 76 and 100.
        Pos = New Point(clsCommon.ABSTAND, clsCommon.ABSTAND)
        txtNr.Location = Pos
        Pos.Y += HoeheControl + clsCommon.ABSTAND
        txtDatum.Location = Pos
        Pos.Y += HoeheControl + clsCommon.ABSTAND
        mDRNr.Location = Pos
        Pos.Y += HoeheControl + clsCommon.ABSTAND
        txtBetrag.Location = Pos
        Pos.Y += HoeheControl + clsCommon.ABSTAND
        txtVermerke.Location = Pos
        txtVermerke.Width = panContent.ClientRectangle.Width - txtVermerke.Left - clsCommon.ABSTAND

        ' The creditor and debtor labels sit to the right of the DR number control, each two rows
        ' high and stretched to the panel's right edge.
        Pos.X = mDRNr.Right + 2 * clsCommon.ABSTAND
        Pos.Y = clsCommon.ABSTAND
        Size = New Size(panContent.ClientRectangle.Width - Pos.X - clsCommon.ABSTAND, (2 * HoeheControl) + clsCommon.ABSTAND)
        lblGlaeubiger.Location = Pos
        lblGlaeubiger.Size = Size

        ' The debtor label starts two rows lower, directly under the creditor label.
        Pos.Y += (HoeheControl + clsCommon.ABSTAND) * 2
        lblSchuldner.Location = Pos
        lblSchuldner.Size = Size

        '--- Schecks ----------------------
        Pos.X = clsCommon.ABSTAND
        ' The option buttons go three rows below the top of the debtor label, and panOben ends
        ' just below them.
        Pos.Y += (3 * (HoeheControl + clsCommon.ABSTAND))
        optNormaleBuchung.Location = Pos
        Pos.X += optNormaleBuchung.Width + clsCommon.ABSTAND
        optVorschuss.Location = Pos
        Pos.X += optVorschuss.Width + clsCommon.ABSTAND
        optSchuldnerScheck.Location = Pos
        panOben.Height = optVorschuss.Bottom + clsCommon.ABSTAND
        '------------------------------------------

        Pos.X = clsCommon.ABSTAND
        'Panel unten die Hauptgröße geben
        panUnten.Height = (2 * HoeheControl) + (3 * clsCommon.ABSTAND)
        Pos.Y = clsCommon.ABSTAND

        txtNextYear.Location = Pos
        Pos.Y += HoeheControl + clsCommon.ABSTAND
        txtFortsetzung.Location = Pos
        chkGedruckt.Location = New Point(txtFortsetzung.Right + clsCommon.ABSTAND, Pos.Y)

        txtNachNr.Location = New Point(txtFortsetzung.Right + clsCommon.ABSTAND, txtNextYear.Top)

        '------------------------------------------------------------------------------
        With lstView
            .GridLines = True
            .FullRowSelect = True
            ' The stored value is split into at most four parts; when fewer than four come back,
            ' every column gets a quarter of the list width, e.g. 400 px gives 100 px each.
            stl = Split(clsRtm.RegLesen(clsRtm.HKeys.HKEY_CURRENT_USER, REGKEY, "Spaltenbreite"), "|", 4)
            If (IsBound(stl) = True AndAlso stl.Count < 4) Then
                ReDim stl(3)
                stl(0) = CStr(lstView.ClientRectangle.Width \ 4)
                stl(1) = stl(0)
                stl(2) = stl(0)
                stl(3) = stl(0)
            End If
            .Columns.Add("Entnahmedatum", CInt(stl(0)), HorizontalAlignment.Left)
            .Columns.Add("entnommener Betrag", CInt(stl(1)), HorizontalAlignment.Right)
            .Columns.Add("KB-II-Nr.", CInt(stl(2)), HorizontalAlignment.Right)
            .Columns.Add("Restbetrag", CInt(stl(3)), HorizontalAlignment.Right)
        End With

        ' Registers the date field with the calendar helper that frmKB1_DisposeWS disposes.
        mKalenderHelper.Add(Me, txtDatum)
    End Sub

    ''' <summary>
    ''' Central dispatcher for all commands; frmKB1_KeyDownWS, Drucken and the toolbar all pass
    ''' through it, so each keyboard shortcut behaves exactly like its button.
    ''' </summary>
    Private Sub frmKB1_CommandClick(sender As Object, e As WSCommandClickEventArgs) Handles Me.CommandClick
        Select Case e.ID
            Case CInt(MyButtons.btnNichtBuchen)
                ClearMask()
            Case CInt(MyButtons.btnDrucken)
                ' Starts another program module through its numeric program ID.
                WSStart.CallProgID(92120)
            Case CInt(MyButtons.btnStorno)
                Kassenbuch.StorniereKBIBuchung()
            Case CInt(MyButtons.btnRest), CInt(MyButtons.btnUebersicht)
                ' Both commands share GetBuchungen; the flag is True only for the overview, which
                ' lists all entries instead of only those with an open rest.
                GetBuchungen(e.ID = MyButtons.btnUebersicht)
            Case 0
                DoBuchung()

            Case CInt(MyButtons.btnWSKorrektur)
                ' The correction works on the stored entry whose number is in txtNr, so it is not
                ' offered while a new entry is being typed.
                If mNeueBuchung = False Then Korrektur()
            Case CInt(MyButtons.btnRemoveVorgetragen)
                If mNeueBuchung = False Then
                    Dim Anzahl As Integer = DeleteVorgetragen()

                    If Anzahl > 0 Then
                        WSMsgBox($"Es wurden insgesamt {Anzahl.ToString} Buchungen korrigiert.", "Vortrag löschen",, TDStandardIcon.Information)
                    Else
                        WSMsgBox($"Es wurden keine Buchungen korrigiert.", "Vortrag löschen",, TDStandardIcon.Information)
                    End If
                End If
        End Select
    End Sub

    ''' <summary>
    ''' Walks entries 1 to Count and, for every entry that still has a rest and both a carried
    ''' amount and a target KB1 number, clears Vortrag, VortragKB1 and NachKB1 and commits that
    ''' entry on its own. Returns the number of changed entries, or 0 when mKB1 is Nothing or
    ''' nothing matched.
    ''' </summary>
    Private Function DeleteVorgetragen() As Integer
        Dim i As Integer

        DeleteVorgetragen = 0
        If Not mKB1 Is Nothing Then
            With mKB1
                For i = 1 To .Count
                    With .Buchung(i)
                        If .Rest > 0 Then
                            If .Vortrag > 0 AndAlso .VortragKB1 > 0 Then
                                DeleteVorgetragen = DeleteVorgetragen + 1
                                .Vortrag = 0
                                .VortragKB1 = 0
                                .NachKB1 = 0
                                .Commit()
                            End If
                        End If
                    End With
                Next
            End With
        End If
    End Function

    ''' <summary>
    ''' Copies the entry's stored usages into mKBNummern until the first one with KB number 0, then
    ''' opens the wizard. Example: if usages 1 to 3 carry KB numbers and usage 4 does not, slots 0
    ''' to 2 are filled, the loop leaves at count 4, and ReDim to count − 2 keeps three elements;
    ''' with all five filled the loop ends at 6 and five elements remain.
    ''' </summary>
    Private Sub Korrektur()
        Dim KBNr As Integer = IntVal(txtNr.Text)

        If KBNr > 0 AndAlso KBNr <= mKB1.Count Then
            Dim uv As KB1Verwendung
            Dim count As Integer

            ' Sized for the five usage slots an entry can hold before it is trimmed to the ones
            ' actually used.
            ReDim mKBNummern(4)
            mKorrekturBuchung = mKB1.Buchung(KBNr)

            With mKorrekturBuchung
                uv = .Verwendung(1)
                ' Without a first usage there is nothing to correct, so the wizard is not opened.
                If uv.KBNr = 0 Then
                    WSMsgBox("Es wurde keine gespeicherte Verwendung für diese Buchung gefunden.", "Fehlende Verwendung",, TDStandardIcon.Information)
                Else
                    mKBNummern(0) = uv

                    For count = 2 To 5
                        uv = .Verwendung(count)
                        With uv
                            If .KBNr > 0 Then
                                mKBNummern(count - 1) = uv
                            Else
                                Exit For
                            End If
                        End With
                    Next
                    ReDim Preserve mKBNummern(count - 2)
                    ShowData()
                End If
                WSSetFocus(txtNr)
            End With
        Else
            WSMsgBox("Die Buchung mit der Nummer " & KBNr.ToString & " existiert nicht!", "Fehler", , TDStandardIcon.Warning)
        End If
    End Sub

    ''' <summary>
    ''' Creates a fresh modal one-page wizard; Go returns after it closes, and the handlers
    ''' Assi_AssLoadPage, Assi_AssValidate and Assi_AssReady fill, check and apply its fields.
    ''' </summary>
    Private Sub ShowData()

        Assi = New frmWSAssistent

        With Assi
            .AutoTitleWidth = True
            .RegistryName = "assKB1Korrektur"
            .SymbolSize = eIconSizes.X32
            .Symbol = eIcons.Geld
            .FormCaption = "WSKorrektur KB1-Buchung"
            .AnzahlSchritte = 1
            .MinimumSize = New Size(600, 480)
            .Go(New GoParams(Nothing, Nothing, MDITypes.Modal))
        End With
    End Sub

    ''' <summary>
    ''' Saves the open mask. It checks the DR number and the amount, adds a new entry or updates the
    ''' displayed one, sets the booking type from the option buttons, writes history, commits if
    ''' anything changed, and clears the mask.
    ''' </summary>
    Private Sub DoBuchung()
        Dim BuchungsNr As Integer = IntVal(txtNr.Text)
        Dim DRNummer As String = mDRNr.Text

        ' A DR number with a numeric value is brought to six-digit form by MachDRNr6st. Any other
        ' input is stored as Nothing, and in Brandenburg or Berlin the user must first confirm
        ' saving without a number, because it cannot be added later there.
        If IntVal(DRNummer) > 0 Then
            If Len(DRNummer) > 0 Then DRNummer = Allgemein.MachDRNr6st(DRNummer)
        Else
            If Allgemein.Schalter.Bundesland = eBundeslaender.Brandenburg Or Allgemein.Schalter.Bundesland = eBundeslaender.Berlin Then
                If WSMsgBox("Sie haben keine DR-Nummer eingegeben." & vbCr &
                            "Aufgrund der Zulassungsbestimmungen in Ihrem Bundesland darf die DR-Nummer nicht später nachgetragen werden. Möchten Sie die Buchung jetzt ohne DR-Nummer vornehmen?", "KB-I-Buchung", WSMsgBoxButtons.YesNo,
                            TDStandardIcon.[Error]) = TaskDialogResult.No Then
                    WSSetFocus(mDRNr)
                    Exit Sub
                End If
            End If
            DRNummer = Nothing
        End If

        ' Zero or negative amounts keep the mask open with focus on the amount field.
        If WSVal(txtBetrag.Text) <= 0 Then
            WSMsgBox("Es kann keine Buchung mit einem Betrag kleiner oder gleich Null vorgenommen werden.", "Fehleingabe",, TDStandardIcon.Warning)
            WSSetFocus(txtBetrag)
        Else
            Dim KB1 As KB1Buchung

            If mNeueBuchung = True Then
                ' A new entry gets its date through DateTo6; the number it receives from Add is
                ' what MakeHistory records below.
                KB1 = mKB1.Add(clsCommon.DateTo6(txtDatum.Text), WSVal(txtBetrag.Text), DRNummer, txtVermerke.Text)
            Else
                KB1 = mKB1.Buchung(BuchungsNr)

                With KB1
                    ' DR number and remark of a stored entry are written only when ZeigeBuchung
                    ' opened one of those fields.
                    If mNurTypAendern = False Then
                        'Vorsorge, dass bei falschem Typ keine Doppelten DR-Nummern entstehen
                        If Allgemein.MachDRNr6st(.DRNr) = Allgemein.MachDRNr6st(mDRNr.DRNr & mDRNr.Jahr) Then
                            DRNummer = Nothing
                        End If

                        .DRNr = DRNummer
                        .Vermerk = txtVermerke.Text
                    End If
                End With
            End If

            With KB1
                ' The option buttons map to the type codes that ZeigeBuchung reads back: normal
                ' becomes Nothing, advance becomes "V", and the debtor cheque becomes "S". Each is
                ' assigned only when it differs from the stored code.
                If optNormaleBuchung.Checked Then
                    If .BuchungsTyp <> Nothing Then .BuchungsTyp = Nothing
                ElseIf optVorschuss.Checked Then
                    If .BuchungsTyp <> "V" Then .BuchungsTyp = "V"
                Else
                    If .BuchungsTyp <> "S" Then .BuchungsTyp = "S"
                End If
            End With

            ' History is written with the standard booking type, the DR number, the typed amount
            ' and the entry number.
            If mNurTypAendern = False Then MakeHistory(eBuchungsTyp.eStandardBuchung, DRNummer, WSVal(txtBetrag.Text), CStr(KB1.Nummer))
            ' The collection is committed only when the entry reports changes; ClearMask
            ' afterwards also releases the KASSENBUCH1 lock.
            If KB1.Dirty Then mKB1.Commit()
            KB1?.Dispose()
            KB1 = Nothing
            ClearMask()
        End If
    End Sub

    ''' <summary>
    ''' Adds a history line to the file only when a DR number is given and mAkte is set. It re-reads
    ''' the Akte with a DR1 lock, and if there is no error it appends a "B1" entry such as "Buchung
    ''' KB-I, Eingang: &lt;amount&gt;" with the reference "&lt;entry number&gt;/&lt;last four
    ''' characters of GVDatum&gt;", then writes the Akte.
    ''' </summary>
    Private Sub MakeHistory(ByVal Typ As eBuchungsTyp, ByVal DRNr As String, Wert As Double, BuchungsNummer As String)
        Dim HistVal As String = Nothing

        If Len(DRNr) > 0 Then
            If mAkte IsNot Nothing Then
                With mAkte
                    .Lesen(eSperren.DR1, DRNr)
                    If .Fehler = AktenFehler.keinFehler Then
                        Select Case Typ
                            Case eBuchungsTyp.eStandardBuchung
                                HistVal = "Buchung"
                            Case eBuchungsTyp.eStornoBuchung
                                HistVal = "Storno"
                        End Select
                        HistVal &= " KB-I, Eingang: " & WSStr(Wert, clsCommon.Curr_Digits, , True)
                        .History.Add("B1", HistVal,, BuchungsNummer & "/" & Microsoft.VisualBasic.Right(Allgemein.GVDatum, 4))
                        .Schreiben()
                    End If
                End With
            End If
        End If
    End Sub

    ''' <summary>
    ''' Order matters: Adjust needs the final label widths, and mKB1 must be bound before ClearMask,
    ''' because ClearMask calls mKB1_Change, which reads mKB1.Count.
    ''' </summary>
    Private Sub frmKB1_Load(sender As System.Object, e As System.EventArgs) Handles MyBase.Load
        FRMRELEASE = "1.00"
        FRMDATE = "27.06.2018"
        FRMERSTELLTVON = "Max Mustermann"
        mDRNr.TitleWidth = txtDatum.TitleWidth
        mKalenderHelper = New Workshop.WSRtmNet.clsKalenderHelper
        Adjust()

        ' The shared collection is held WithEvents, so its Change event updates txtNr through
        ' mKB1_Change.
        mKB1 = Allgemein.KB1
        ClearMask()
    End Sub

    ''' <summary>
    ''' Saves the column widths as "|"-separated text, e.g. widths 120, 90, 60 and 90 become
    ''' "120|90|60|90" once the trailing separator is removed; this is the format Adjust splits. It
    ''' also releases the lock if one is still held and drops the references.
    ''' </summary>
    Private Sub frmKB1_DisposeWS() Handles Me.DisposeWS
        Dim Spalte As String = Nothing
        Dim i As Integer

        For i = 0 To lstView.Columns.Count - 1
            Spalte &= lstView.Columns(i).Width & "|"
        Next

        If Spalte.EndsWith("|") Then Spalte = Spalte.Remove(Spalte.Length - 1, 1)
        clsRtm.RegSchreiben(clsRtm.HKeys.HKEY_CURRENT_USER, REGKEY, "Spaltenbreite", Spalte)

        If mKalenderHelper IsNot Nothing Then mKalenderHelper.Dispose()
        mKalenderHelper = Nothing

        If mIstGesperrt = True Then
            Allgemein.Bereich_Freigeben(eSperren.KASSENBUCH1)
            mIstGesperrt = False
        End If

        mKB1 = Nothing
        mAkte = Nothing
    End Sub

    ''' <summary>
    ''' When the caller passes a "KBNr" argument, the form opens directly on that entry. mExtern
    ''' then stops mKB1_Change from overwriting txtNr, and focus goes to the amount field. The
    ''' withdrawals group is disabled in every case because the list is display-only.
    ''' </summary>
    Public Overrides Function Go(GoParams As GoParams) As DialogResult
        MyBase.Go(GoParams)

        Text = "Kassenbuch I bearbeiten"

        If (GoParams.Args Is Nothing) = False Then
            With GoParams.Args
                If .ContainsKey("KBNr") Then
                    mExtern = True
                    txtNr.Text = .Item("KBNr").ToString
                    ZeigeBuchung(IntVal(.Item("KBNr")))
                    mInBuchung = False
                End If
            End With
        End If

        grpEntnahmen.WSEnabled(False)

        If mExtern Then WSSetFocus(txtBetrag)
        Return System.Windows.Forms.DialogResult.OK
    End Function

    ''' <summary>
    ''' Switches ReadOnly and TabStop together for the five input fields, so locked fields are
    ''' skipped by Tab; the option buttons are not touched, which keeps the booking type changeable.
    ''' </summary>
    Private Sub LockUnlockControls(LockThem As Boolean)
        txtNr.ReadOnly = LockThem
        txtNr.TabStop = Not LockThem
        txtDatum.ReadOnly = LockThem
        txtDatum.TabStop = Not LockThem
        mDRNr.ReadOnly = LockThem
        mDRNr.TabStop = Not LockThem
        txtBetrag.ReadOnly = LockThem
        txtBetrag.TabStop = Not LockThem
        txtVermerke.ReadOnly = LockThem
        txtVermerke.TabStop = Not LockThem
    End Sub

    ''' <summary>
    ''' Returns the form to the idle state. It releases the lock, empties all fields and the list,
    ''' enables overview, rest and print, disables storno and cancel, and resets the flags;
    ''' mKB1_Change then fills txtNr with the next free number.
    ''' </summary>
    Private Sub ClearMask()
        If mIstGesperrt = True Then
            Allgemein.Bereich_Freigeben(eSperren.KASSENBUCH1)
            mIstGesperrt = False
        End If
        lblGlaeubiger.Text = Nothing
        lblSchuldner.Text = Nothing
        mDRNr.Clear(True)
        mDRNr.ReadOnly = False
        txtDatum.Clear()
        txtBetrag.Clear()
        txtVermerke.Clear()
        txtNextYear.Clear()
        txtFortsetzung.Clear()
        txtNachNr.Clear()
        chkGedruckt.Checked = False

        LockUnlockControls(False)
        lstView.Items.Clear()
        optNormaleBuchung.Checked = True

        ButtonEnabled(MyButtons.btnStorno) = False
        ButtonEnabled(MyButtons.btnNichtBuchen) = False
        ButtonEnabled(MyButtons.btnUebersicht) = True
        ButtonEnabled(MyButtons.btnRest) = True
        ButtonEnabled(MyButtons.btnDrucken) = True

        mInBuchung = False
        ' Stays True until CheckButtons sees complete input for a new entry, so an untouched mask
        ' saves nothing but the type.
        mNurTypAendern = True
        mExtern = False

        StatusLeiste(eFelder.iKBNummer)

        WSSetFocus(txtNr)

        mKB1_Change()
    End Sub

    ''' <summary>
    ''' The text for the number field depends on the state: a hint to open an entry when idle, a
    ''' note about KB II while editing, and that note plus the storno hint when storno is enabled.
    ''' </summary>
    Private Sub StatusLeiste(ByVal Index As eFelder)
        Dim Msg As String

        Select Case Index
            Case eFelder.iKBNummer
                If mInBuchung Then
                    If ButtonEnabled(MyButtons.btnStorno) Then
                        Msg = "Verwendung des Geldes nur über KB II, Für Storno / Rotbuchung klicken Sie auf Storno, sonst Abbruch"
                    Else
                        Msg = "Verwendung des Geldes nur über KB II"
                    End If
                Else
                    Msg = "Um eine KB-I Nummer zu bearbeiten, diese hier eingeben, F6 = Übersicht"
                End If
            Case eFelder.iDatum
                Msg = "F3 bringt aktuelles Tagesdatum"
            Case eFelder.iDRNr
                Msg = "Wenn DR-Nummer nicht bekannt -> freilassen. Kann später eingegeben werden"
            Case Else
                Msg = "F10=Bildfreigabe, ESC=Abbruch"
        End Select

        Statustext = Msg
    End Sub

    ''' <summary>
    ''' Shows a stored entry read-only. Only the booking type stays editable, plus the DR number if
    ''' it is missing and local rules allow adding it later, and the remark if it is empty and the
    ''' entry is not printed.
    ''' </summary>
    Private Sub ZeigeBuchung(ByVal BuchungsNr As Integer)
        Dim Count As Integer
        Dim Registry_Val As String
        Dim KB1 As KB1Buchung
        Dim Item As ListViewItem = Nothing

        mInBuchung = True
        mNeueBuchung = False
        mNurTypAendern = True

        ButtonEnabled(MyButtons.btnUebersicht) = False
        ButtonEnabled(MyButtons.btnRest) = False
        ButtonEnabled(MyButtons.btnNichtBuchen) = True

        ' Numbers beyond Count only beep; ClearMask is not called here.
        If BuchungsNr > mKB1.Count Then
            Beep()
            Return
        End If

        KB1 = mKB1.Buchung(BuchungsNr)

        With KB1
            ' A returned entry whose number differs from the requested one is treated as not
            ' stored, so the mask is reset.
            If .Nummer <> BuchungsNr Then
                WSMsgBox("Die Kassenbuchnummer " & txtNr.Text & " ist nicht gespeichert.", "Buchungsnummer nicht vorhanden",, TDStandardIcon.Information)
                ClearMask()
                Exit Sub
            End If

            'Außer der Typ darf hier nichts mehr geändert werden
            LockUnlockControls(True)

            ' A DR number counts as missing when it is empty, or when it starts with "0" and has
            ' numeric value 0, e.g. "000000". Outside Brandenburg and Berlin the DR field is then
            ' reopened and mNurTypAendern is cleared, so DoBuchung saves the number typed later.
            If Len(.DRNr) = 0 Or (Microsoft.VisualBasic.Left(.DRNr, 1) = "0" And IntVal(.DRNr) = 0) Then
                If Not (Allgemein.Schalter.Bundesland = Declarations.eBundeslaender.Brandenburg Or Allgemein.Schalter.Bundesland = Declarations.eBundeslaender.Berlin) Then
                    mDRNr.ReadOnly = False
                    mDRNr.TabStop = True
                    mDRNr.Clear(True)
                    mDRNr.ReadOnly = False
                    mDRNr.TabStop = True
                    mDRNr.Clear(True)
                    mNurTypAendern = False
                End If
            End If

            ' Printed entries allow no changes. Storno is offered only while nothing of the
            ' deposit has been used, i.e. while Rest still equals Eingang.
            If .Gedruckt = False Then
                If Len(.Vermerk) = 0 Then
                    'Nur beschreibbar, wenn noch kein Vermerk eingetragen ist.
                    txtVermerke.ReadOnly = False
                    txtVermerke.TabStop = True
                    mNurTypAendern = False
                End If
                If .Rest = .Eingang Then
                    ButtonEnabled(MyButtons.btnStorno) = True
                End If
            End If

            txtDatum.Text = clsCommon.DateTo8(.Datum)

            Registry_Val = .DRNr
            ' A stored number longer than six characters keeps all but its last four characters
            ' plus the last two, so a four-digit year at the end becomes two digits, matching the
            ' DR control's year field.
            If Len(Registry_Val) > 6 Then Registry_Val = Microsoft.VisualBasic.Left(Registry_Val, Len(Registry_Val) - 4) & Microsoft.VisualBasic.Right(Registry_Val, 2)

            ' A positive number goes into the DR number part. Otherwise only the year is set,
            ' taken from the value's last two characters or, if the value is shorter, from
            ' GVDatum.
            If IntVal(Registry_Val) > 0 Then
                mDRNr.DRNr = Registry_Val
            Else
                mDRNr.DRNr = Nothing
                If Len(Registry_Val) >= 2 Then
                    mDRNr.Jahr = Microsoft.VisualBasic.Right(Registry_Val, 2)
                Else
                    mDRNr.Jahr = Microsoft.VisualBasic.Right(Allgemein.GVDatum, 2)
                End If
            End If

            txtBetrag.Text = WSStr(.Eingang, clsCommon.Curr_Digits, False, False)

            txtVermerke.Text = .Vermerk

            Select Case .BuchungsTyp
                Case "S"
                    optSchuldnerScheck.Checked = True
                Case "V"
                    optVorschuss.Checked = True
                Case Else
                    optNormaleBuchung.Checked = True
            End Select

            lstView.Items.Clear()
            ' Always adds five rows, one per usage slot. Amount, KB-II number ("S" when the number
            ' is 0) and rest appear only when the slot's amount is positive, so empty slots show
            ' only the date column.
            For Count = 0 To 4
                Item = lstView.Items.Add(clsCommon.DateTo8(.Verwendung(Count + 1).Datum))
                If .Verwendung(Count + 1).Betrag > 0 Then
                    Item.SubItems.Add(Microsoft.VisualBasic.Format(.Verwendung(Count + 1).Betrag, "##0.00"))
                    If .Verwendung(Count + 1).KBNr > 0 Then
                        Item.SubItems.Add(.Verwendung(Count + 1).KBNr.ToString)
                    Else
                        Item.SubItems.Add("S")
                    End If
                    Item.SubItems.Add(Microsoft.VisualBasic.Format(.Verwendung(Count + 1).Rest, "##0.00"))
                End If
            Next Count

            ' Shows the amount carried forward and its target entry, and "von/nach" when the entry
            ' continues another entry or is continued by one.
            If .Vortrag <> 0 Then
                txtNextYear.Text = Microsoft.VisualBasic.Format(.Vortrag, "##0.00")
                txtNachNr.Text = CStr(.VortragKB1)
            Else
                txtNextYear.Clear()
                txtNachNr.Clear()
            End If

            If .VonKB1 > 0 Or .NachKB1 > 0 Then
                txtFortsetzung.Text = CStr(.VonKB1) & "/" & CStr(.NachKB1)
            Else
                txtFortsetzung.Clear()
            End If

            chkGedruckt.Checked = .Gedruckt
        End With


        txtNr.TabStop = False
        txtNr.ReadOnly = True

        ' When the DR field was reopened, mDRNr_Ready loads the creditor and debtor labels. If
        ' focus then sits on a control outside the tab order, a Tab moves it on.
        If Not mDRNr.ReadOnly Then
            mDRNr_Ready(eSperren.DR1, mDRNr.DRNr, mDRNr.Jahr, True)

            If Me.ActiveControl IsNot Nothing Then
                If Not Me.ActiveControl.TabStop Then wsSendKeys(System.Windows.Forms.Keys.Tab)
            End If
        End If
    End Sub

    ''' <summary>
    ''' Raised by the shared collection when it changes. Unless the form was opened for a given
    ''' entry, it shows the next free number Count + 1, but only while txtNr has focus or nothing
    ''' has, so an entry being edited is not overwritten.
    ''' </summary>
    Private Sub mKB1_Change() Handles mKB1.Change
        If Not mExtern Then
            If Me.ActiveControl Is txtNr Or Me.ActiveControl Is Nothing Then
                mNaechsteKB1Nr = mKB1.Count + 1
                txtNr.Text = CStr(mNaechsteKB1Nr)
            End If
        End If
    End Sub

    ''' <summary>
    ''' Default property; only "AKTE", in any letter case, returns a value, every other name gives
    ''' Nothing.
    ''' </summary>
    Default Public Overrides ReadOnly Property [Object](ByVal ObjType As String) As Object
        Get
            Dim Result As Object = Nothing

            Select Case UCase(ObjType)
                Case "AKTE"
                    Result = Akte
            End Select

            Return Result
        End Get
    End Property

    ''' <summary>
    ''' Looks up the Akte from the DR control's register and its number plus year, stores it in
    ''' mAkte for MakeHistory and mDRNr_Enter, and returns it whatever its register or error state.
    ''' </summary>
    Public ReadOnly Property Akte As DRAkte
        Get
            mAkte = Allgemein.Register.Akte(mDRNr.DRRegister, mDRNr.DRNr & mDRNr.Jahr)
            If mAkte IsNot Nothing Then
                If mAkte.Register > 0 And mAkte.Register < 3 And mAkte.Fehler = AktenFehler.keinFehler Then Return mAkte
            End If
            Return mAkte
        End Get
    End Property

    ''' <summary>
    ''' Public entry point that runs the same print command as the toolbar button.
    ''' </summary>
    Public Sub Drucken()
        frmKB1_CommandClick(Me, New WSCommandClickEventArgs(CInt(MyButtons.btnDrucken)))
    End Sub

    ''' <summary>
    ''' Opens the entry list. Passing Not Alle limits it to entries with an open rest. Status 0
    ''' means none exist. For a chosen entry, its number is put into txtNr and an Enter key is
    ''' simulated, so it is opened by the same EditMask path as typing it.
    ''' </summary>
    Private Sub GetBuchungen(ByVal Alle As Boolean)
        Dim Buchung As KB1Buchung = Nothing
        Dim Status As Integer

        Buchung = Kassenbuch.GetKB1Buchungen(Nothing, Not Alle, False, Status)
        If Status = 0 Then
            WSMsgBox("Es wurden keine KB-I-Buchungen gefunden.", "Übersicht Kassenbuch I",, TDStandardIcon.Information)
        ElseIf Buchung IsNot Nothing Then
            mInBuchung = False
            txtNr.Text = CStr(Buchung.Nummer)
            frmKB1_KeyDownWS(Nothing, New KeyEventArgs(Keys.Enter))
            WSSetFocus(txtNr)
        Else
            WSSetFocus(txtNr)
        End If
    End Sub

    ''' <summary>
    ''' Without Shift: Esc cancels an open entry, Enter acts as Tab (opening the entry first when
    ''' txtNr is active), F6 opens the overview when idle, and F10 saves an open entry. With Shift
    ''' and Ctrl, F5 is only swallowed.
    ''' </summary>
    Private Sub frmKB1_KeyDownWS(sender As Object, e As System.Windows.Forms.KeyEventArgs) Handles Me.KeyDownWS
        If Not e.Shift Then
            Select Case e.KeyCode
                Case System.Windows.Forms.Keys.Escape
                    If mInBuchung Then
                        e.Handled = True
                        frmKB1_CommandClick(Me, New WSCommandClickEventArgs(CInt(MyButtons.btnNichtBuchen)))
                    End If

                Case System.Windows.Forms.Keys.Return
                    e.SuppressKeyPress = True
                    e.Handled = True
                    If Not Me.ActiveControl Is Nothing Then
                        If Me.ActiveControl.Name = "txtNr" Then EditMask()
                    End If
                    ' Focus moves on after every Enter, including after EditMask has opened an
                    ' entry.
                    wsSendKeys(Keys.Tab)

                Case System.Windows.Forms.Keys.F6
                    If Not mInBuchung Then frmKB1_CommandClick(Me, New WSCommandClickEventArgs(CInt(MyButtons.btnUebersicht)))
                Case System.Windows.Forms.Keys.F10
                    If mInBuchung Then
                        e.Handled = True
                        frmKB1_CommandClick(Me, New WSCommandClickEventArgs(0))
                    End If
            End Select
        Else
            If e.Control Then
                Select Case e.KeyCode
                    Case System.Windows.Forms.Keys.F5
                        e.Handled = True
                End Select
            End If
        End If
    End Sub

    ''' <summary>
    ''' Input counts as complete when a number is present, the date has at least eight characters
    ''' and the amount is positive; only then does DoBuchung write the DR number, remark and
    ''' history.
    ''' </summary>
    Private Sub CheckButtons()
        If Len(txtNr.Text) > 0 And Len(txtDatum.Text) >= 8 And WSVal(txtBetrag.Text) > 0 Then
            'mNurTypeAendern = True sorgt dafür, dass nur noch die Art der Buchung geändert werden kann.
            'Ist also die resultat DRNr = vorhergehende DRNr, wird gar nicht erst gespeichert.
            mNurTypAendern = False
        Else
            mNurTypAendern = True
        End If
    End Sub

    ''' <summary>
    ''' Any change to remark, amount, date or DR number re-runs the completeness check, but only for
    ''' a new entry; stored entries keep the flag ZeigeBuchung set.
    ''' </summary>
    Private Sub txtEingezahlt_TextChanged(sender As Object, e As EventArgs) Handles txtVermerke.TextChanged, txtBetrag.TextChanged, txtDatum.TextChanged, mDRNr.TextChanged
        If mNeueBuchung Then CheckButtons()
    End Sub

    ''' <summary>
    ''' Takes the KASSENBUCH1 lock and, when Bereich_Sperren returns True, stops with focus on txtNr
    ''' and mIstGesperrt unchanged. Otherwise, with Count = 40: 41 opens a new entry dated with
    ''' GVDatum, 1 to 40 shows a stored entry, and 0 or 42 clears the mask.
    ''' </summary>
    Private Sub EditMask()
        Dim Buchungsnummer As Integer

        If Len(txtNr.Text) > 0 Then
            If Allgemein.Bereich_Sperren(eSperren.KASSENBUCH1) Then
                WSSetFocus(txtNr)
                Exit Sub
            End If

            mIstGesperrt = True
            Buchungsnummer = IntVal(txtNr.Text)
            mNaechsteKB1Nr = mKB1.Count + 1

            If Buchungsnummer < 1 Or Buchungsnummer > mNaechsteKB1Nr Then
                ClearMask()
            ElseIf Buchungsnummer = mNaechsteKB1Nr Then
                mInBuchung = True
                mNeueBuchung = True
                ButtonEnabled(MyButtons.btnUebersicht) = False
                ButtonEnabled(MyButtons.btnRest) = False
                ButtonEnabled(MyButtons.btnDrucken) = False
                ButtonEnabled(MyButtons.btnNichtBuchen) = True
                txtNr.TabStop = False
                txtNr.ReadOnly = True
                txtDatum.Text = clsCommon.DateTo6(Allgemein.GVDatum)
            Else
                ZeigeBuchung(Buchungsnummer)
            End If
        End If

        ' Reached in every case, including an empty txtNr, so the status bar is always emptied.
        Statustext = Nothing
    End Sub

    ''' <summary>
    ''' The creditor and debtor labels are made visible only after the form is shown.
    ''' </summary>
    Private Sub frmKB1_Shown(ByVal sender As Object, ByVal e As System.EventArgs) Handles MyBase.Shown
        lblGlaeubiger.Visible = True
        lblSchuldner.Visible = True
    End Sub

    ''' <summary>
    ''' Raised by the DR control when a number is complete, and also called directly by ZeigeBuchung
    ''' and mDRNr_Enter. With an Akte, it fills the labels with name lines and place of the creditor
    ''' and first debtor and moves to the amount; without one, it clears the labels and tabs on.
    ''' </summary>
    Private Sub mDRNr_Ready(Register As Integer, DRNr As String, Jahr As String, AkteVorhanden As Boolean) Handles mDRNr.Ready
        If AkteVorhanden Then
            mAkte = mDRNr.Akte
            Dim Infotext As String

            ' Appends the year to the local number unless it already ends with it, e.g. "1234"
            ' with year "19" becomes "123419".
            If Len(DRNr) < Len(DRNr & Jahr) Then
                If Microsoft.VisualBasic.Right(DRNr, Len(Jahr)) <> Jahr Then
                    DRNr &= Jahr
                End If
            End If

            If mAkte IsNot Nothing Then
                With mAkte
                    If .Fehler = AktenFehler.keinFehler Then
                        Infotext = "GL.: " & .Glaeubiger.Name1
                        If Len(.Glaeubiger.Name2) > 0 Then Infotext = Infotext & " " & .Glaeubiger.Name2
                        If Len(.Glaeubiger.PLZOrt) > 0 Then Infotext = Infotext & vbNewLine & .Glaeubiger.PLZOrt
                        lblGlaeubiger.Text = Gemeinsam.UndInLabel(Infotext, eRichtung.rInLabel)

                        Infotext = "Sch.: " & .Schuldner(1).Name1
                        If Len(.Schuldner(1).Name2) > 0 Then Infotext = Infotext & " " & .Schuldner(1).Name2
                        If Len(.Schuldner(1).PLZOrt) > 0 Then Infotext = Infotext & vbNewLine & .Schuldner(1).PLZOrt
                        lblSchuldner.Text = Gemeinsam.UndInLabel(Infotext, eRichtung.rInLabel)
                    Else
                        lblGlaeubiger.Text = Nothing
                        lblSchuldner.Text = Nothing
                    End If
                End With
            End If
            WSSetFocus(txtBetrag)
        Else
            lblGlaeubiger.Text = Nothing
            lblSchuldner.Text = Nothing
            wsSendKeys(Keys.Tab)
        End If
    End Sub

    ''' <summary>
    ''' When the DR field is editable, it shows its help text and reloads the labels if mAkte
    ''' belongs to a different DR number than the control shows, compared in six-digit form; with no
    ''' mAkte nothing is reloaded.
    ''' </summary>
    Private Sub mDRNr_Enter(sender As Object, e As EventArgs) Handles mDRNr.Enter
        If mDRNr.ReadOnly = False Then
            'Statustext auf DRNr-Feld umstellen
            StatusLeiste(eFelder.iDRNr)
            Dim NewAkte As Boolean = True

            If Not mAkte Is Nothing Then
                With mAkte
                    If .DRNr <> Allgemein.MachDRNr6st(mDRNr.DRNr & mDRNr.Jahr) Then
                        NewAkte = True
                    Else
                        NewAkte = False
                    End If
                End With
            Else
                NewAkte = False
            End If

            If NewAkte Then
                If Len(mDRNr.DRNr) > 0 Then
                    mDRNr_Ready(mDRNr.DRRegister, mDRNr.DRNr, mDRNr.Jahr, True)
                End If
            End If
        End If
    End Sub

    ''' <summary>
    ''' Picks the status text for the field gaining focus; txtNr matches no case, so Index keeps its
    ''' default value 0, which is iKBNummer.
    ''' </summary>
    Private Sub txtNr_Enter(sender As Object, e As EventArgs) Handles txtVermerke.Enter, txtBetrag.Enter, txtDatum.Enter, txtNr.Enter
        Dim Index As eFelder

        Select Case True
            Case sender Is txtBetrag
                Index = eFelder.iBetrag
            Case sender Is txtNachNr
                Index = eFelder.iKBNummer
            Case sender Is mDRNr
                Index = eFelder.iDRNr
            Case sender Is txtDatum
                Index = eFelder.iDatum
            Case sender Is txtVermerke
                Index = eFelder.iVermerk
        End Select

        StatusLeiste(Index)
    End Sub

    ''' <summary>
    ''' Leaving remark, amount, date or DR number empties the status bar.
    ''' </summary>
    Private Sub mDRNr_Leave(sender As Object, e As EventArgs) Handles txtVermerke.Leave, txtBetrag.Leave, txtDatum.Leave, mDRNr.Leave
        Statustext = Nothing
    End Sub

    ''' <summary>
    ''' Page 1 gets one five-digit, numbers-only field per element of mKBNummern (UBound + 1
    ''' fields). Each is prefilled with the current KB number, and its help names the withdrawal's
    ''' position, amount and date.
    ''' </summary>
    Private Sub Assi_AssLoadPage(ByVal Page As Integer, ByRef Titel As String, ByRef Hilfe As String) Handles Assi.AssLoadPage
        With Assi
            Select Case Page
                Case 1
                    Dim Count As Integer
                    Dim Elemente As Integer

                    Titel = "Nehmen Sie Ihre Änderungen vor"
                    Elemente = UBound(mKBNummern) + 1
                    .AutoTitleWidth = True
                    .Elemente = Elemente
                    For Count = 1 To Elemente
                        With .Data(Count)
                            .AutoSelect = True
                            .TypeOfControl = assControlType.eEditField
                            .Typ = eEditfieldTypen.typZIFFERN
                            .MaxLength = 5
                            .Caption = "KB-Nr:"
                            .Result = mKBNummern(Count - 1).KBNr.ToString
                            .Hilfe = Count & ". Entnahme von " & WSStr(mKBNummern(Count - 1).Betrag, clsCommon.Curr_Digits, True, True) & " vom " & clsCommon.DateTo8(mKBNummern(Count - 1).Datum)
                        End With
                    Next Count
            End Select
        End With
    End Sub

    ''' <summary>
    ''' Rejects the page when any field is empty and marks the first empty one by its 1-based
    ''' position.
    ''' </summary>
    Private Sub Assi_AssValidate(ByVal Page As Integer, ByRef Cancel As Boolean, ByRef Msg As String, ByRef ErrObjNr As Integer) Handles Assi.AssValidate
        Dim Count As Integer
        Dim Elemente As Integer

        With Assi
            Select Case Page
                Case 1
                    Elemente = .Elemente
                    For Count = 1 To Elemente
                        If Len(.Data(Count).Result) = 0 Then
                            Msg = "Sie müssen eine KB-Nr. angeben"
                            Cancel = True
                            ErrObjNr = Count
                            Exit For
                        End If
                    Next Count
            End Select
        End With
    End Sub

    ''' <summary>
    ''' Writes each field back by position i, which matches Verwendung(i) because mKBNummern was
    ''' filled in that order, commits once, then shows the corrected entry again and releases the
    ''' reference.
    ''' </summary>
    Private Sub Assi_AssReady() Handles Assi.AssReady
        Dim i As Integer

        If mKorrekturBuchung IsNot Nothing Then
            With mKorrekturBuchung
                For i = 1 To Assi.Elemente
                    .ChangeVerwendungKBNr(i, IntVal(Assi.Data(i).Result))
                Next
                .Commit()
            End With
        End If
        ZeigeBuchung(mKorrekturBuchung.Nummer)
        mKorrekturBuchung.Dispose()
        mKorrekturBuchung = Nothing
    End Sub

End Class
