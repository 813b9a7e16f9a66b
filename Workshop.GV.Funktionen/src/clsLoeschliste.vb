' Shows the entries of the LoeschListe data object in a checkable list window, where each entry is
' a stored path with a planned deletion date. From that window the user can print the list, remove
' single rows without touching the file, or delete the checked files from disk. Go reads the call
' arguments and counts matching entries with FillData(True). It builds the form only when that
' count is positive, and FillData(False) then fills the rows, tagging each with its 1-based
' LoeschListe position, which removal later relies on. In automatic mode with
' PruefGruppenLand(eBundeslaender.KEIN) true, the Remove command is left out,
' MyApplication.NoStart is forced on and unloading the form is cancelled; DisposeWS puts NoStart
' back.
Imports Workshop.GVDaten
Imports Workshop.WSRtmNet
Imports Workshop.WSRtmNet.ExtensionMethods
Imports Workshop.WSRtmNet.clsCommon
Imports Workshop.WSRtmNet.clsRtm
Imports Workshop.WSRtmNet.Declarations
Imports Workshop.WSRtmNet.Druck
Imports Workshop.WSRtmNet.WSEnum

Public Class clsLoeschliste
    Inherits WSClass

    ''' <summary>
    ''' Command IDs passed to AddCommand and matched in frmList_CommandClick; btnSchliessen is also
    ''' raised directly from code to run the close handling.
    ''' </summary>
    Private Enum eButtons
        btnSchliessen = 1
        btnVorschau = 2
        btnDrucken = 3
        btnEntfernen = 4
        btnLoeschen = 5
    End Enum

    Private Const FRMCAPTION As String = "Löschliste"
    ''' <summary>
    ''' Column headers separated by "|"; the second column (SubItems(1)) holds the resolved path
    ''' that deletion and printing read back.
    ''' </summary>
    Private Const FORMATSTRING As String = "Datum|Dateiname"
    ''' <summary>
    ''' Once Zeile reaches this value in PrintList, the page gets its footer and divider and
    ''' printing continues on a new page.
    ''' </summary>
    Private Const MAXZEILE As Integer = 270
    ''' <summary>
    ''' LR and RR bound the printed content horizontally: rules run from LR to RR, dates end at LR +
    ''' 21, file names start at LR + 23 with width RR - 44, and the divider sits at LR + 22.
    ''' </summary>
    Private Const LR As Integer = 20
    Private Const RR As Integer = 195

    ''' <summary>
    ''' Built in the constructor from PROG_ID and the caption; it is the registry path for printer,
    ''' tray and the Zwangslöschung option.
    ''' </summary>
    Private ReadOnly REGKEY As String

    ''' <summary>
    ''' NoStart value saved in Go before it is forced to True, written back in DisposeWS under the
    ''' same condition.
    ''' </summary>
    Private OldNoStart As Boolean
    Private mAutomatik As Boolean

    ''' <summary>
    ''' mThisDate is a Julian day number that entry dates are compared against; mDevName and
    ''' mSchacht are the printer and tray used by PrintList.
    ''' </summary>
    Private mThisDate As Integer, mDevName As String, mSchacht As Integer
    ''' <summary>
    ''' Set by PrintHeader as the top of the column divider that PrintVLines draws down to the last
    ''' row of a page.
    ''' </summary>
    Private mStartZeile As Double
    ''' <summary>
    ''' True when a Datum argument was passed; only entries due on or before mThisDate are then
    ''' listed.
    ''' </summary>
    Private mBisZuDatum As Boolean

    Private WithEvents frmList As frmList

#Region "Init / DeInit"
    Public Sub New()
        MyBase.New
        REGKEY = PROG_ID & "\" & FRMCAPTION

        FRMRELEASE = "1.00"
        FRMDATE = "13.03.2024"
        FRMERSTELLTVON = "Max Mustermann"
    End Sub

    Private Sub clsLoeschliste_DisposeWS(sender As Object, ByRef Cancel As Boolean) Handles Me.DisposeWS
        frmList = Nothing
        If PruefGruppenLand(eBundeslaender.KEIN) And mAutomatik Then MyApplication.NoStart = OldNoStart
    End Sub
#End Region

    Public Overrides Function Go(GoParams As GoParams) As DialogResult
        Dim Form As Form = Nothing

        MyBase.Go(GoParams)

        ' If a list form with this caption already exists, it is only brought to front, and Go
        ' still returns OK.
        If GibForm(Form, "frmListe", FRMCAPTION) Then
            WSSetFocus(Form)
            Form = Nothing
        Else
            ExtractArgs(GoParams.Args)

            ' The count runs before the form exists, so frmList is not touched; with no matches,
            ' the message and the closing of the data object happen only outside automatic mode.
            ' With a Datum argument the message ends with the date, otherwise with a full stop.
            If FillData(True) <= 0 Then
                If Not mAutomatik Then
                    WSMsgBox("Es wurden keine Dateien in der Löschliste gefunden" &
                             If(mBisZuDatum, ", die zum " & DateTo8(Kalenderday(mThisDate)) & " zur Löschung vorgesehen sind.", "."),
                             FRMCAPTION, WSMsgBoxButtons.OKOnly, TDStandardIcon.Information)

                    CloseDataobject(wsDataObjects.LoeschListe)
                End If
            Else
                If LoeschListe.Count > 0 Then
                    'Formularobjekt erstellen 
                    frmList = New WSRtmNet.frmList(Me, FORMATSTRING, FRMCAPTION, False, False, True)
                    With frmList
                        .RegistryName = "lstLöschliste"
                        .CheckBoxes = True

                        .FullRowSelect = True
                        .GridLines = True
                        .AddCommand(eButtons.btnVorschau, StandardText(StringIDs.Preview), "Erstellt eine Druckvorschau der Liste", False, True)
                        .AddCommand(eButtons.btnDrucken, StandardText(StringIDs.Print), "Druckt eine Liste", False, True)
                        ' In this mode the Remove command is not offered, so entries can only
                        ' leave the list by being deleted.
                        If PruefGruppenLand(eBundeslaender.KEIN) And mAutomatik Then
                            OldNoStart = MyApplication.NoStart
                            MyApplication.NoStart = True
                        Else
                            .AddCommand(eButtons.btnEntfernen, StandardText(StringIDs.Remove), "Die hervorgehobene Datei jetzt aus der Liste entfernen ohne sie zu löschen", False, True)
                        End If
                        .AddCommand(eButtons.btnLoeschen, StandardText(StringIDs.Delete), "Die angehakten Dateien jetzt löschen", False, True)
                        ' With the close button hidden, closing goes through the btnSchliessen
                        ' branch of frmList_CommandClick.
                        .HideButton(WsFormUc.eButtons.btnSchliessen)

                        .Go(GoParams)
                    End With
                End If

                ' Fills the rows; if any were added and the Zwangslöschung option is set, the
                ' checked (due) files are deleted at once and the close handling runs.
                If FillData(False) > 0 Then
                    If BoolOption(REGKEY, "Zwangslöschung") Then
                        DeleteMarkedFiles()

                        frmList_CommandClick(Nothing, New WSCommandClickEventArgs(eButtons.btnSchliessen))
                    End If
                End If
            End If
        End If

        Return DialogResult.OK
    End Function

    Private Sub ExtractArgs(ByVal Args As Dictionary(Of String, Object))
        ' Defaults: today's GVDatum as Julian day and all entries shown; these hold when Args is
        ' Nothing.
        mBisZuDatum = False
        mThisDate = JulianDay(GVDatum)

        If Args IsNot Nothing Then
            With Args
                If .WSContainsKey("Datum") Then
                    mBisZuDatum = True
                    mThisDate = JulianDay(CStr(.Item("Datum")))
                    ' An unreadable Datum falls back to GVDatum, but the up-to-date filter stays
                    ' on.
                    If mThisDate <= 0 Then mThisDate = JulianDay(GVDatum)
                Else
                    mBisZuDatum = False
                End If

                ' Only the presence of the Auto key counts, not its value.
                mAutomatik = .ContainsKey("Auto")
            End With
        End If
    End Sub

    ''' <summary>
    ''' Returns how many entries pass the filter; with CheckOnly it only counts, otherwise it clears
    ''' frmList and adds the rows, so frmList must exist. Example: mThisDate is 15.03; an entry
    ''' dated 10.03 is due and listed checked, while one dated 20.03 is listed unchecked without a
    ''' Datum argument and skipped with one.
    ''' </summary>
    Private Function FillData(ByVal CheckOnly As Boolean) As Integer

        Dim I As Integer, ListCount As Integer
        Dim InsertData() As String
        Dim ListIndex As Integer
        Dim LoeschenfaelligBis As Boolean, Faengtan As Boolean

        With LoeschListe
            ListCount = .Count
            'Liste leeren
            If Not CheckOnly Then
                ' Passing True clears the rows so that refilling after a removal or deletion does
                ' not duplicate them.
                frmList.Clear(True)
            End If
            If ListCount > 0 Then
                ReDim InsertData(1)
                ListIndex = 0

                For I = 1 To ListCount
                    LoeschenfaelligBis = False
                    Faengtan = False
                    InsertData(0) = DateTo8(LoeschListe.Item(I, 2))
                    ' ### Umwandeln von Macros in Dateinamen ###
                    InsertData(1) = ResolveMacros(LoeschListe.Item(I, 1))
                    ' ### Zwischenspeichern, ob das Datum der letzen Frist zu erreichen ist, heute ist oder sogar schon überschritten wurde
                    LoeschenfaelligBis = (JulianDay(InsertData(0)) <= mThisDate)

                    ' Due entries are listed in both modes; the mode only decides whether entries
                    ' that are not yet due appear.
                    If mBisZuDatum Then
                        ' ### Einschalten der Prüfung gemäß des Schalters im Konstruktor ob nur gew. Anzahl der Tage oder alle Einträge angezeigt werden sollen
                        ' ### Anzeigen nur bis zum angegebenen Datum
                        Faengtan = LoeschenfaelligBis
                    Else
                        Faengtan = True
                    End If

                    If Faengtan Then
                        If CheckOnly Then
                            ListIndex += 1
                        Else
                            Dim item As ListViewItem

                            ' ### Einfügen der Daten in die Liste ###
                            If frmList IsNot Nothing Then
                                ' The tag stores the 1-based LoeschListe position, which Remove
                                ' later uses to drop exactly this entry.
                                item = frmList.EintragHinzufuegen(InsertData, CStr(I))
                                ListIndex += 1
                                ' Rows start checked only when due, so Delete acts on due files
                                ' unless the user changes the checks.
                                item.Checked = LoeschenfaelligBis
                                item = Nothing
                            End If
                        End If
                    End If
                Next
            End If
        End With

        If Not CheckOnly And ListIndex > 0 Then
            frmList.SetFocusToListView()
        End If

        FillData = ListIndex
    End Function

    ''' <summary>
    ''' Walks rows from last to first because each Remove shifts later LoeschListe positions; rows
    ''' are in ascending position order, so the tags of rows still to be handled stay valid.
    ''' </summary>
    Private Sub DeleteMarkedFiles()
        Dim idx As Integer, LastIdx As Integer
        Dim MyFile As String
        Dim AddData(1) As String
        Dim Progress As clsProgress

        ChangeMouse(True)

        With LoeschListe
            Progress = New clsProgress

            Progress.Go(GoParams, clsProgress.ProgressDialogTyp.ProgressBarMarquee, "Dateien löschen",, 0, True)

            With frmList
                LastIdx = .AnzahlEintraege - 1
                For idx = LastIdx To 0 Step -1
                    With .LVItem(idx)
                        If .Checked Then
                            ' Unchecks the row before the entry is removed; the entry is dropped
                            ' from the list even if the file cannot be found or deleted.
                            .Checked = False
                            ' ### Löschen aus der Liste ###
                            LoeschListe.Remove(IntVal(.Tag))

                            ' The cell already holds the resolved path; ResolveMacros returns a
                            ' path with neither marker unchanged.
                            MyFile = ResolveMacros(.SubItems(1).Text)

                            If Exist(MyFile) Then
                                ' Example: idx 7 with LastIdx 9 gives "Löschen (3/10" followed by
                                ' the quoted path.
                                Progress.InfoText = "Löschen (" & LastIdx - idx + 1 & "/" & LastIdx + 1 & """" & MyFile & """"

                                ' A failing SecureKill then only sets Err, so the failure is
                                ' logged and the loop moves on to the next row.
                                On Error Resume Next

                                SecureKill(MyFile)

                                If Err.Number = 0 Then
                                    WSStart.SchreibeLogBuch("Datei erfolgreich gelöscht.", MyFile)
                                Else
                                    WSStart.SchreibeLogBuch("Fehler " & Err.Number & ": " & Err.Description & " beim Löschen", MyFile)
                                End If

                                On Error GoTo 0
                            Else
                                WSStart.SchreibeLogBuch("Zu löschende Datei wurde nicht gefunden.", MyFile)
                            End If
                        End If
                    End With

                    ' Keeps the progress dialog and the window responsive during long deletions.
                    DoEvents()
                Next
            End With

            ' Persists all removals once, after the loop.
            .Commit
        End With

        Progress.Dispose()

        ' Refills the window so that only the unchecked entries remain.
        FillData(False)

        ChangeMouse(False)
    End Sub

#Region "Druckroutinen"

    ''' <summary>
    ''' Starts a page layout from Zeile = LR and leaves Zeile at the first data row. Example: title
    ''' at 20, rule at 21, note at 26, mStartZeile 28, headings at 31 and 34, rule at 35, first row
    ''' at 40.
    ''' </summary>
    Private Sub PrintHeader(ByVal Drucker As Druck, ByRef Zeile As Double)

        If Drucker IsNot Nothing Then
            With Drucker
                Zeile = LR
                .mm(Zeile, LR, "Liste der zur Löschung vorgesehenen Dateien", 14)
                .mm(Zeile, RR, DateTo8(GVDatum), 14, eWSDruckKonstantenVB6.wsRechtsbuendig)
                Zeile += 1
                .LinieMM(Zeile, LR, Zeile, RR, False, System.Drawing.Drawing2D.DashStyle.Solid, 30)
                Zeile += 5

                .mm(Zeile, LR, "HINWEIS: Mit * markierte Datensätze haben das geplante Löschdatum erreicht oder überschritten.", 10, eWSDruckKonstantenVB6.wsZentriert)
                Zeile += 5
                mStartZeile = Zeile - 3

                .mm(Zeile, LR, "geplantes", 8, eWSDruckKonstantenVB6.wsZentriert)
                Zeile += 3

                .mm(Zeile, LR, "Löschdatum", 8, eWSDruckKonstantenVB6.wsZentriert)
                .mm(Zeile, LR + 23, "Dateiname", 10, eWSDruckKonstantenVB6.wsZentriert)
                Zeile += 1
                .LinieMM(Zeile, LR, Zeile, RR, False, System.Drawing.Drawing2D.DashStyle.Solid, 30)
                Zeile += 5
            End With
        End If

    End Sub

    ''' <summary>
    ''' Draws the divider between the date and name columns from mStartZeile down to Zeile.
    ''' </summary>
    Private Sub PrintVLines(ByVal Drucker As Druck, ByVal Zeile As Double)

        If Drucker IsNot Nothing Then
            With Drucker
                .LinieMM(mStartZeile, LR + 22, Zeile, LR + 22, False, System.Drawing.Drawing2D.DashStyle.Solid, 10)
            End With
        End If

    End Sub

    ''' <summary>
    ''' Printer and tray come from HKCU under REGKEY, else the default printer is used. Nothing is
    ''' printed when the device name is empty; otherwise both values are stored again.
    ''' </summary>
    Public Sub PrintList(ByVal Preview As Boolean)
        Dim i As Integer, LastIdx As Integer
        Dim FM As String
        Dim LVIT As ListViewItem
        Dim Zeile As Double
        Dim Report As Druck

        ' Stored printer and tray are read first; an empty name falls back to the default printer,
        ' which may also set mSchacht.
        mDevName = RegLesen(HKeys.HKEY_CURRENT_USER, REGKEY, "Drucker")
        mSchacht = IntVal(RegLesen(HKeys.HKEY_CURRENT_USER, REGKEY, "Schacht"))
        If Len(mDevName) = 0 Then mDevName = GetDefaultPrinter(mSchacht)

        'Struktur für den Ausdruck initialisieren
        Report = New Druck(frmList, FRMCAPTION, 1, Preview, mDevName, mSchacht)
        If Report IsNot Nothing Then

            LastIdx = frmList.AnzahlEintraege - 1

            With Report
                ' With no printer name at all, nothing is printed or stored, but the report is
                ' still disposed.
                If Len(mDevName) > 0 Then

                    RegSchreiben(HKeys.HKEY_CURRENT_USER, REGKEY, "Drucker", mDevName)
                    RegSchreiben(HKeys.HKEY_CURRENT_USER, REGKEY, "Schacht", mSchacht)

                    PrintHeader(Report, Zeile)

                    For i = 0 To LastIdx
                        LVIT = frmList.LVItem(i)

                        ' Before a new page, the current one gets its footer and a divider ending
                        ' 4 above the current row.
                        If Zeile >= MAXZEILE Then
                            CopyRightDruck(Report, False, 0, Nothing, False, 13)
                            PrintVLines(Report, Zeile - 4)
                            .AddPage()
                            PrintHeader(Report, Zeile)
                        End If

                        ' "*" marks checked rows, which start out as the due ones, as the header
                        ' note explains.
                        If LVIT.Checked Then FM = "*" Else FM = Nothing

                        .mm(Zeile, LR + 21, FM & DateTo8(LVIT.Text), 10, eWSDruckKonstantenVB6.wsRechtsbuendig)
                        .SetzTextMMVB6(LVIT.SubItems(1).Text, Zeile, LR + 23, RR - 44, 10)
                        Zeile += 1
                    Next
                    ' The last page gets the same footer and divider as the earlier ones before it
                    ' is printed or previewed.
                    CopyRightDruck(Report, False, 0, Nothing, False, 13)
                    PrintVLines(Report, Zeile - 4)
                    .Print(Preview, -1)
                End If
            End With

            Report.Dispose()
            Report = Nothing
        End If
    End Sub

#End Region

#Region "Ereignisroutinen"

    ''' <summary>
    ''' Also called directly with sender Nothing from Go, from the Delete key and after a deletion
    ''' in automatic mode.
    ''' </summary>
    Private Sub frmList_CommandClick(sender As Object, e As WSCommandClickEventArgs) Handles frmList.CommandClick
        Const MSG_DEL1 As String = "Möchten Sie die Datei ""{0}"" wirklich aus der Liste entfernen?" & vbCr & vbCr & "(Die Datei ist weiterhin auf dem Datenträger vorhanden.)"
        Const MSG_DEL2 As String = "Sie müssen die Dateien erst löschen!" & vbCr & "Die Vorschriften in Ihrem Bundesland verlangen, dass Sie die zu löschenden Dateien erst tatsächlich löschen, bevor Sie mit Ihrer Arbeit fortfahren dürfen." & vbCr & vbCr & "Wollen Sie das Programm jetzt stattdessen beenden?"
        Const MSG_DEL3 As String = "Möchten Sie nun die zur Löschung markierten Dateien löschen?" & vbCr & vbCr & "(Die Dateien werden unwiederbringlich vom Datenträger gelöscht.)"

        Dim AnzahlSatz As Integer, iListe As Integer
        Dim BeendeVolkommen As Boolean

        Select Case e.ID
            Case eButtons.btnVorschau, eButtons.btnDrucken
                PrintList(e.ID = eButtons.btnVorschau)
            Case eButtons.btnEntfernen
                If frmList.SelectedCount > 0 Then
                    If frmList.SelectedItem IsNot Nothing Then
                        iListe = frmList.SelectedItem.Index
                    Else
                        iListe = -1
                    End If

                    If iListe >= 0 Then
                        ' Column 2 holds the path; only its file name is shown in the question,
                        ' and the default answer is No.
                        If WSMsgBox(String.Format(MSG_DEL1, FileName(frmList.CellText(iListe, 2), False)), "Entfernen eines Listeneintrages", WSMsgBoxButtons.YesNo,, MessageBoxDefaultButton.Button2) = TaskDialogResult.Yes Then
                            With LoeschListe
                                ' The row's tag holds its 1-based LoeschListe position.
                                .Remove(IntVal(frmList.LVItem(iListe).Tag))

                                ' The removal is committed at once, and the refill renumbers the
                                ' tags to the new positions.
                                .Commit
                            End With

                            FillData(False)
                        Else
                            frmList.SetFocusToListView()
                        End If
                    Else
                        frmList.SetFocusToListView()
                    End If
                End If
            Case eButtons.btnLoeschen
                ' Runs only while at least one row is selected, though the rows it deletes are the
                ' checked ones.
                If frmList.SelectedCount > 0 Then
                    If WSMsgBox(MSG_DEL3, "Löschen von Dateien", WSMsgBoxButtons.YesNo,, MessageBoxDefaultButton.Button2) = TaskDialogResult.Yes Then
                        Call DeleteMarkedFiles()
                        ' In automatic mode the window goes straight on to the close handling
                        ' after deletion.
                        If mAutomatik Then frmList_CommandClick(Nothing, New WSCommandClickEventArgs(eButtons.btnSchliessen))
                    End If
                End If
            Case eButtons.btnSchliessen
                AnzahlSatz = frmList.AnzahlEintraege

                ' In automatic mode for this group, with rows left and outside the IDE, the user
                ' must confirm ending the program; answering No leaves the window open.
                If PruefGruppenLand(eBundeslaender.KEIN) And mAutomatik Then
                    If AnzahlSatz > 0 Then
                        If Not IstIde Then
                            BeendeVolkommen = WSMsgBox(MSG_DEL2, "Löschen von Dateien", WSMsgBoxButtons.YesNo,, MessageBoxDefaultButton.Button2) = TaskDialogResult.Yes

                            If Not BeendeVolkommen Then
                                Exit Sub
                            End If
                        End If
                    End If
                End If

                If BeendeVolkommen Then
                End If
        End Select
    End Sub

    Private Sub frmList_Unload(ByRef Cancel As Boolean) Handles frmList.Unload
        ' Stops the window from being unloaded in automatic mode for this group.
        If PruefGruppenLand(eBundeslaender.KEIN) And mAutomatik Then Cancel = True
    End Sub

    Private Sub frmList_KeyDownWS(sender As Object, e As KeyEventArgs) Handles frmList.KeyDownWS
        Select Case e.KeyCode
            Case Keys.Delete
                ' Delete maps to Remove unless Shift is held or automatic mode hides the Remove
                ' command.
                If Not e.Shift And Not (PruefGruppenLand(eBundeslaender.KEIN) And mAutomatik) Then
                    e.Handled = True
                    frmList_CommandClick(Nothing, New WSCommandClickEventArgs(eButtons.btnEntfernen))
                End If
        End Select
    End Sub

#End Region

#Region "Hilfsroutinen"

    ''' <summary>
    ''' Replaces a leading macro marked as ®NAME¯ or «NAME» with a directory and joins the rest with
    ''' MakePath. The name is matched case-insensitively and an unknown name yields Nothing.
    ''' Example: "«USERDIR»x.txt" becomes MakePath(UserDir, "x.txt").
    ''' </summary>
    Private Function ResolveMacros(ByVal Path As String) As String

        Dim p As Integer, C As String
        Dim hstr As String
        Dim DirMacros As String

        ' The ® marker is tried first and pairs with ¯; otherwise « pairs with ».
        p = InStr(1, Path, "®")
        If p = 0 Then
            p = InStr(1, Path, "«")
            C = "»"
        Else
            C = "¯"
        End If

        If p > 0 Then
            Select Case UCase(Mid(Path, p + 1, InStr(1, Path, C) - p - 1))
                Case "RUNTIMEDATADIR"
                    DirMacros = "ignore"
                Case "ALLUSERS"
                    DirMacros = RuntimeDataDir
                Case "APPDATADIR"
                    DirMacros = App_DataDir
                Case "ADDIR"
                    DirMacros = If(Aussendienst.Lormeza <> Aussendienst.eAD.adKEIN, ADDir, "ignore")
                Case "USERDIR"
                    DirMacros = UserDir
                Case Else
                    Return Nothing 'Fehler
            End Select
            hstr = MakePath(DirMacros, Mid(Path, InStr(1, Path, C) + 1))
        Else
            hstr = Path
        End If

        Return hstr

    End Function

#End Region

End Class
