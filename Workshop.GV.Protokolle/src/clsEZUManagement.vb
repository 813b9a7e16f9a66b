' Manages the list of electronic service deliveries: it reads the stored delivery records, shows
' them with a 30-day countdown, and lets the user create, delete, refresh, print and open related
' files. Go either opens the list window (Init builds the commands, then ReadData fills the rows
' and DeleteOld purges expired records) or, when called with a file number, jumps straight to
' creating a new delivery. Row positions in the list are mapped back to data indexes using the
' shared mNewestFirst order. Printing is split in two steps: Printlist opens the printer dialog,
' and its Ready event does the actual page layout.
Imports System.ComponentModel
Imports System.Drawing
Imports System.Drawing.Printing
Imports System.Runtime
Imports System.Runtime.CompilerServices
Imports System.Windows.Forms
Imports Workshop.GV.Extras
Imports Workshop.GV.Funktionen
Imports Workshop.GVDaten
Imports Workshop.GVDaten.Allgemein
Imports Workshop.GVDaten.Enums
Imports Workshop.WSAutoAssi.clsAutoAssi
Imports Workshop.WSExtKom
Imports Workshop.WSExtKom.clsExtKom
Imports Workshop.WSRtmNet
Imports Workshop.WSRtmNet.clsCommon
Imports Workshop.WSRtmNet.clsRtm
Imports Workshop.WSRtmNet.Declarations
Imports Workshop.WSRtmNet.WSAllgemeinCode
Imports Workshop.WSRtmNet.WSControls
Imports Workshop.WSRtmNet.WSDispose
Imports Workshop.WSRtmNet.WSStart
Imports Workshop.WSRtmNet.wsIcons
Public Class clsEZUManagement
  Inherits WSClass
  Private Const FRMCAPTION As String = "Liste der elektronischen Zustellungen"
  ''' <summary>
  ''' Pipe-separated column headers; the order must match myColumns, and its ten entries give
  ''' mMaxColumns = 9 after Split and UBound.
  ''' </summary>
  Private Const FORMATSTRING As String = "DRNr.|Datum|Uhrzeit|Drittschuldner|Schuldner|Empfänger-ID|1. zuzust. Schriftst.|Status|Eingangsbestät.|Countdown"
  'Erweiterte Formatierung
  Private Const MAXZEILE As Double = 285
  'Positionen der Spalten in MM
  Private Const LR As Integer = 15 'Linker Rand
  ''' <summary>
  ''' Column start positions in mm, each relative to the previous one: 15, 33, 51, 91, 131 and 171,
  ''' with the last column right-aligned at 195.
  ''' </summary>
  Private Const SP2 As Integer = LR + 18
  Private Const SP3 As Integer = SP2 + 18
  Private Const SP4 As Integer = SP3 + 40
  Private Const SP5 As Integer = SP4 + 40
  Private Const SP6 As Integer = SP5 + 40
  Private Const RR As Double = 195 'Rechter Rand
  ''' <summary>
  ''' Registry key under which the printer dialog keeps its settings for this list.
  ''' </summary>
  Private ReadOnly REGKEY As String = clsCommon.PROG_ID & "\Liste E-Zustellung"
  'Für den Filedrucker
  Private mMaxColumns As Integer
  ''' <summary>
  ''' Printer settings from the last printer dialog; they are passed back into the next dialog so
  ''' the user's choice carries over.
  ''' </summary>
  Private mDevName As String
  Private mSchacht As Integer
  Private mAnzahlDrucke As Integer
  Private mPreview As Boolean
  Private mDuplex As Boolean
  Private ReadOnly mArgs As Dictionary(Of String, Object)
  ''' <summary>
  ''' Record indexes collected by ReadData whose countdown has run out; DeleteOld removes them and
  ''' empties the list again.
  ''' </summary>
  Private mToDelete As List(Of Integer)
  Private mColumnHeaders() As String
  Private mDrucker As Druck
  Private mEingangsOrdner As String
  Private mGesendetOrdner As String
  Private mEGVP As clsEGVP
  Private mStartZeile As Double
  ''' <summary>
  ''' Command IDs: -1, 0, 2 and 3 are the list window's built-in search, OK, preview and print
  ''' commands; the IDs from 100 up are the commands added in Init.
  ''' </summary>
  Private Enum myButtons
    btnSuchen = -1
    btnOK
    btnVorschau = 2
    btnDrucken
    btnNeu = 100
    btnLoeschen
    btnAktualisieren
    btnDokumente
    btnComVibilia
    btnEingang
    btnHistory
    btnPostZU
    btnPostZUSpeicher
    btnAlleLoeschen
    btnStatistik
    btnSeriendruckEZU
  End Enum
  ''' <summary>
  ''' Indexes into a row array; the order follows FORMATSTRING.
  ''' </summary>
  Private Enum myColumns
    cDRNR = 0
    cDatum
    cUhrzeit
    cDrittschuldner
    cSchuldner
    cEmpfaengerID
    cSchriftstueck
    cStatus
    cBestaetigung
    cCountdown
  End Enum
  Private ReadOnly mLastSearch As String
  ''' <summary>
  ''' True when Go was called with a file number; then no list window exists, so the Ready handler
  ''' of a new delivery must not reload it.
  ''' </summary>
  Private mFromExtern As Boolean
  Private mNewestFirst As Boolean 'Neu erhaltene Zustellungen immer oben anzeigen?
  ''' <summary>
  ''' Returns the file of the selected row for the "AKTE" request (case-insensitive); for any other
  ''' type, or when no file can be found, it returns Nothing.
  ''' </summary>
  Default Public Overrides ReadOnly Property [Object](ObjType As String) As Object
    Get
      Dim Result As Object = Nothing
      Dim objAkte As DRAkte = Nothing
      Select Case UCase(ObjType)
        Case "AKTE"
          'Die aktuelle selektierte Akte zurückgeben, falls aufrufender Dialog in der Lage ist, diese zu akzeptieren
          If Not GibAkte(Liste.Row(Nothing), objAkte) Then Exit Property
          Result = objAkte
      End Select
      Return Result
    End Get
  End Property
  ''' <summary>
  ''' Accepts an optional "DRNR" argument; everything from the first "-" on is cut off, so "123-4"
  ''' becomes "123". A non-empty number skips the list window and starts a new delivery for it.
  ''' </summary>
  Public Overrides Function Go(GoParams As GoParams) As DialogResult
    Dim frm As Form = Nothing
    Dim strDRNr As String = String.Empty
    MyBase.Go(GoParams)
    mFromExtern = False
    If GoParams.Args IsNot Nothing Then
      Dim i As Integer
      With GoParams
        If .Args.Count > 0 Then
          If .Args.ContainsKey("DRNR") Then
            strDRNr = .Args("DRNR").ToString
            i = InStr(strDRNr, "-")
            If i > 0 Then
              strDRNr = Left(strDRNr, i - 1)
            End If
            mFromExtern = Len(strDRNr) > 0
          End If
        End If
      End With
    End If
    If Not mFromExtern Then
      ' If the list window is already open it is only brought to the front, so a second call never
      ' builds a second list.
      If GibForm(frm, "frmListeNeu", FRMCAPTION) Then
        WSSetFocus(frm)
        frm = Nothing
      Else
        Init()
      End If
    Else
      AddZU(strDRNr)
    End If
    Return DialogResult.OK
  End Function
  ''' <summary>
  ''' Builds the list window only when the EGVP data can be found; otherwise it only shows a notice.
  ''' Expired records found while reading are removed right after the first fill.
  ''' </summary>
  Private Sub Init()
    Dim msg As String = String.Empty
    mNewestFirst = True
    If FindEGVPData() Then
      mColumnHeaders = Split(FORMATSTRING, "|")
      mMaxColumns = UBound(mColumnHeaders)
      Liste = New frmList(Me, FORMATSTRING, FRMCAPTION, True, False, True)
      With Liste
        .RegistryName = "frmEZUListe"
        .HinweisText = EZUDaten.Datei
        .Info = "Die Spalte ""Countdown"" zeigt an, wann eine ZU aus der Liste entfernt und die automatisierte Weiterverarbeitung nicht mehr möglich sein wird."
        .MinimumSize = New Size(950, 700)
        .AddCommand(CInt(myButtons.btnNeu), StandardText(StringIDs.[New]), "Neue elektron. ZU erzeugen (Einf.)", False, True, Nothing, Nothing, 0, False)
        .AddCommand(CInt(myButtons.btnLoeschen), StandardText(StringIDs.[Delete]), "Diesen Datensatz löschen (Entf.)", False, True, Nothing, Nothing, 0, False)
        .AddCommand(CInt(myButtons.btnAlleLoeschen), "A&lle löschen", "Löscht alle Datensätze", False, True, Nothing, Nothing, 0, False)
        .AddCommand(CInt(myButtons.btnAktualisieren), StandardText(StringIDs.Refresh), "Status aktualisieren (F5)", False, True, Nothing, Nothing, 0, False)
        .AddCommand(CInt(myButtons.btnDokumente), "&Dokumente...", "Zeigt das Doku-Management dieser Akte an", False, True, Nothing, Nothing, 0, False)
        ' The COM Vibilia command is flagged only when an inbox folder is known.
        .AddCommand(CInt(myButtons.btnComVibilia), "C&OM Vibilia", "COM Vibilia starten", Len(mEingangsOrdner) > 0, True, Nothing, Nothing, 0, False)
        .AddCommand(CInt(myButtons.btnEingang), "E&ingangs-bestätigung", "Erzeugt die Eingangsbestätigungen automatisiert nach § 193a ZPO", False, True, Nothing, Nothing, 2, False)
        .AddCommand(CInt(myButtons.btnHistory), "&History", "Zeigt die History zur gewählten Akte an", False, True, Nothing, Nothing, 0, False)
        .AddCommand(CInt(myButtons.btnPostZU), "Pos&t-ZU", "Eine Post-ZU für diese Akte erstellen", False, True, Nothing, Nothing, 0, False)
        .AddCommand(CInt(myButtons.btnPostZUSpeicher), "&Formularspei-cher Post-ZU", "Öffnet den Dialog für gespeicherte Post-ZU's", False, True, Nothing, Nothing, 2, False)
        .AddCommand(CInt(myButtons.btnStatistik), "Statisti&k", "Zeigt eine Statistik der elektronischen Zustellungen an", False, True, Nothing, Nothing, 0, False)
        .AddCommand(CInt(myButtons.btnSeriendruckEZU), "Seriendruck E-Zustellung", "Erzeugt einen Seriendruck des Protokolls ""E-Zustellung""", False, True, Nothing, Nothing, 2, False)
        .ChangeButton(0, "&Register", "Öffnet die Akte des ausgewählten Datensatzes")
        .Go(GoParams)
      End With
      ReadData()
      If mToDelete.Count > 0 Then
        DeleteOld()
      End If
    Else
      msg = "Die EGVP-Struktur konnte nicht gefunden werden."
    End If
    If Len(msg) > 0 Then
      WSMsgBox(msg, "Hinweis", WSMsgBoxButtons.OKOnly, TDStandardIcon.Information, Nothing)
    End If
  End Sub
  ''' <summary>
  ''' Caches the folders of the installed EGVP software in fields for later use. If it is not
  ''' installed, the function ends without a Return and so yields False.
  ''' </summary>
  Private Function FindEGVPData() As Boolean
    If mEGVP Is Nothing Then
      mEGVP = New clsEGVP
    End If
    With mEGVP
      If .IsInstalled Then
        mEingangsOrdner = .EingangsOrdner
        mGesendetOrdner = .GesendetOrdner
        Return True
      End If
    End With
  End Function
  ''' <summary>
  ''' Removes the indexes in mToDelete from the highest to the lowest. Removing from the back keeps
  ''' the lower indexes from shifting while the loop runs. The data is saved once, and then the user
  ''' is told how many records were removed.
  ''' </summary>
  Private Sub DeleteOld()
    Dim idx As Integer
    Dim iMax As Integer = mToDelete.Count
    Dim msg As String
    mToDelete.Sort()
    With EZUDaten
      For idx = mToDelete.Count - 1 To 0 Step -1
        .Remove(mToDelete(idx))
      Next
    End With
    EZUDaten.Save()
    ' The placeholders are filled so that the sentence matches the count: with one record the
    ' singular endings are used, with any other count the plural ones.
    msg = "Es wurde%1 %2 nicht verarbeitete%3 Datens%4tz%5 gelöscht."
    InsertMsg(msg, 2, iMax.ToString)
    If iMax = 1 Then
      InsertMsg(msg, 1, Nothing)
      InsertMsg(msg, 3, "r")
      InsertMsg(msg, 4, "a")
      InsertMsg(msg, 5, Nothing)
    Else
      InsertMsg(msg, 1, "n")
      InsertMsg(msg, 3, Nothing)
      InsertMsg(msg, 4, "ä")
      InsertMsg(msg, 5, "e")
    End If
    mToDelete.Clear()
    WSMsgBox(msg, "Löschung", WSMsgBoxButtons.OKOnly, TDStandardIcon.Information, Nothing)
  End Sub
  ''' <summary>
  ''' Clears the list and refills it from the stored records, walking backwards when mNewestFirst is
  ''' set so the newest record ends up on top. While reading, it records which entries have run past
  ''' their deadline.
  ''' </summary>
  Private Sub ReadData()
    Dim i As Integer
    Dim a As Integer
    Dim e As Integer
    Dim s As Integer
    Dim Days As Integer
    Dim msg As String
    Dim akt() As String = New String(mMaxColumns) {}
    With EZUDaten
      mToDelete = New List(Of Integer)
      Liste.Clear(True)
      If mNewestFirst Then
        a = .Count
        e = 1
        s = -1
      Else
        a = 1
        e = .Count
        s = 1
      End If
      ' i is one-based here, so each record is read as Item(i - 1).
      For i = a To e Step s
        With EZUDaten.Item(i - 1)
          ' The template is reset for every row because the InsertMsg calls below fill it in
          ' place.
          msg = "noch %1 Tag%2"
          akt(myColumns.cDRNR) = .DRNr
          akt(myColumns.cDatum) = .Datum
          akt(myColumns.cUhrzeit) = .Uhrzeit
          akt(myColumns.cDrittschuldner) = .Drittschuldner
          akt(myColumns.cSchuldner) = .Schuldner
          akt(myColumns.cEmpfaengerID) = .SafeID
          akt(myColumns.cBestaetigung) = .Bestaetigung
          akt(myColumns.cStatus) = .Status
          akt(myColumns.cSchriftstueck) = .Schriftstueck
        End With
        ' Days left out of 30 since the delivery date. For example, 28 days ago gives 2 ("noch 2
        ' Tage"), 29 days ago gives 1 ("noch 1 Tag"), 30 days ago gives 0 ("letzte Chance"), and
        ' 31 days ago gives -1, which marks the record for deletion.
        Days = 30 - (JulianDay(DA8) - JulianDay(akt(myColumns.cDatum)))
        If Days = 0 Then
          msg = "letzte Chance"
        ElseIf Days > 0 Then
          InsertMsgNr(msg, 1, Days)
          If Days > 1 Then
            InsertMsg(msg, 2, "e")
          Else
            InsertMsg(msg, 2, Nothing)
          End If
        Else
          mToDelete.Add(i)
        End If
        akt(myColumns.cCountdown) = msg
        If Days >= 0 Then 'Hier kein harter Schnitt, der wird beim Löschen gemacht, jetzt aber noch z.B. den letzten Tag anzeigen
          Liste.EintragHinzufuegen(akt, 0)
        End If
        ' The row buffer is reused for each record, so it is cleared after every row.
        WSErase(akt)
      Next
    End With
  End Sub
  ''' <summary>
  ''' Marks as "versendet" every record whose message folder no longer exists. It saves and redraws
  ''' the list only when at least one record changed.
  ''' </summary>
  Private Sub RefreshStatus()
    Dim dirty As Boolean
    With EZUDaten
      For Each Zeile As clsEZUData In EZUDaten.Records(False)
        If Not IO.Directory.Exists(Zeile.NachrichtenOrdner) Then
          Zeile.Status = "versendet"
          dirty = True
        End If
      Next
      If dirty Then
        .Save()
      End If
    End With
    If dirty Then
      ReadData()
    End If
  End Sub
  ''' <summary>
  ''' Turns a visible row into a data index. With the newest first, r = Count - Row; for five
  ''' records, row 0 gives 5 and row 4 gives 1. Deletion asks first, with No as the default answer.
  ''' </summary>
  Private Sub DeleteRecord(Row As Integer)
    Dim i As Integer
    Dim r As Integer
    If Row < 0 Then Return
    i = EZUDaten.Count - 1
    If mNewestFirst Then
      r = i - Row + 1
    Else
      r = Row
    End If
    If WSMsgBox("Möchten Sie diesen Datensatz wirklich löschen?", "Löschen", WSMsgBoxButtons.YesNo, TDStandardIcon.Question, MessageBoxDefaultButton.Button2, Nothing) = TaskDialogResult.Yes Then
      With EZUDaten
        .Remove(r)
        .Save()
      End With
      ReadData()
    End If
  End Sub
  ''' <summary>
  ''' Gets a file number from the caller or from a modal input dialog. It then looks the file up in
  ''' the DR1 register and starts a new delivery window for it. The file must belong to DR1 unless
  ''' the DR1imDR2 switch is set.
  ''' </summary>
  Private Sub AddZU(Optional ThisDRNr As String = Nothing)
    Dim frm As frmDRNr
    Dim r As DRAkte
    Dim strDRNr As String = String.Empty
    Dim args As Dictionary(Of String, Object) = Nothing
    If Len(ThisDRNr) > 0 Then
      strDRNr = ThisDRNr
    Else
      frm = New frmDRNr(True, True, eSperren.DR1, False)
      With frm
        ' The dialog is modal, so it has returned by the time OK is checked; it is then closed and
        ' disposed right away.
        .Go(New GoParams(GoParams.ProgID, Nothing, MDITypes.Modal, Nothing, GoParams.Icon, Nothing))
        If .OK Then
          strDRNr = .DRNr
        End If
      End With
      frm.Schliessen()
      frm.Dispose()
      frm = Nothing
    End If
    With Register
      r = .Akte(eSperren.DR1, strDRNr, False, AktenFehler.KeinFehler, False)
    End With
    If r IsNot Nothing AndAlso (r.Register = eSperren.DR1 OrElse Schalter.DR1imDR2) Then
      args = New Dictionary(Of String, Object)
      args.Add("DRNR", strDRNr)
      NeueZustellung = New clsEZustellung
      With NeueZustellung
        .Go(New GoParams(New ProgItem(93116), args, MDITypes.MDIChild, Nothing, eIcons.None, Nothing))
      End With
    End If
  End Sub
  ''' <summary>
  ''' The running new-delivery window; its Ready and Ende events refresh the list and release it.
  ''' </summary>
  Private WithEvents NeueZustellung As clsEZustellung
  Private WithEvents Liste As frmList
  ''' <summary>
  ''' Routes every list command and built-in button to its handler by ID.
  ''' </summary>
  Private Sub Liste_CommandClick(sender As Object, e As WSCommandClickEventArgs) Handles Liste.CommandClick
    Select Case e.ID
      Case myButtons.btnSuchen
        Liste.Suchen(True, mLastSearch)
        WSSetFocus(Liste)
      Case myButtons.btnOK
        OpenDR(Liste.Row(Nothing))
      Case myButtons.btnHistory
        ShowHistory(Liste.Row(Nothing))
      Case myButtons.btnDrucken, myButtons.btnVorschau
        Printlist(e.ID = myButtons.btnVorschau)
      Case myButtons.btnAktualisieren
        ' The list is reloaded first; RefreshStatus then reads it a second time only if it changed
        ' some status.
        ReadData()
        RefreshStatus()
      Case myButtons.btnLoeschen
        DeleteRecord(Liste.Row(Nothing))
      Case myButtons.btnAlleLoeschen
        DeleteAll()
      Case myButtons.btnNeu
        AddZU()
      Case myButtons.btnComVibilia
        If mEGVP IsNot Nothing Then
          mEGVP.EGVP_Programm_starten()
        End If
      Case myButtons.btnDokumente
        ShowDirectory(Liste.Row(Nothing))
      Case myButtons.btnEingang
        CreateAcknowledgment()
      Case myButtons.btnPostZU
        MachPostZU(Liste.Row(Nothing))
      Case myButtons.btnPostZUSpeicher
        CallProgID(ProgIDs.FormularPostZU)
      Case myButtons.btnStatistik
        CallProgID(ProgIDs.StatistikEZUs)
      Case myButtons.btnSeriendruckEZU
        CallProgID(ProgIDs.SeriendruckEZustellungen)
    End Select
  End Sub
  ''' <summary>
  ''' Does nothing on an empty list. Otherwise it asks for confirmation, with No as the default,
  ''' then clears all stored records and redraws the list.
  ''' </summary>
  Private Sub DeleteAll()
    If Liste.ItemsCount <= 0 Then Return
    If WSMsgBox("Möchten Sie wirklich alle Datensätze löschen?", "Sind Sie sicher?", WSMsgBoxButtons.YesNo, TDStandardIcon.Question, MessageBoxDefaultButton.Button2, Nothing) = TaskDialogResult.Yes Then
      EZUDaten.Clear()
      ReadData()
    End If
  End Sub
  Private Sub ShowHistory(Row As Integer)
    Dim Akt As DRAkte = Nothing
    Dim args As Dictionary(Of String, Object)
    If GibAkte(Row, Akt) Then
      If Akt IsNot Nothing Then
        args = New Dictionary(Of String, Object)
        args.Add("Akte", Akt)
        WSStart.CallProgID(ProgIDs.DRHistory, args) 'Akte History
      End If
    End If
  End Sub
  ''' <summary>
  ''' Reads the file number from the row's cell, removes "/" and "DR", and counts the "I" characters
  ''' to choose the register; three "I" characters, for example, give register value 3. The text
  ''' after "I " is then normalised with MachDRNr6st. Akte is only set when Row is not negative, so
  ''' callers pass Nothing in. The function returns True only when a file was found.
  ''' </summary>
  Private Function GibAkte(Row As Integer, ByRef Akte As DRAkte) As Boolean
    Dim pos As Integer
    Dim strDRNr As String = String.Empty
    Dim AktenRegister As eSperren = eSperren.DR1
    If Row >= 0 Then
      strDRNr = Replace(Replace(Liste.CellText(Row, 1), "/", ""), "DR", vbNullString)
      pos = Tally(strDRNr, "I", False)
      If pos > 0 Then
        AktenRegister = CType(pos, eSperren)
        pos = InStr(strDRNr, "I ")
        If pos > 0 Then
          strDRNr = MachDRNr6st(Trim(Mid(strDRNr, pos + 1)), False)
        End If
      End If
      Akte = Register.Akte(AktenRegister, strDRNr, False, AktenFehler.KeinFehler, False)
    End If
    Return Akte IsNot Nothing
  End Function
  ''' <summary>
  ''' Opens the file editor: exactly one "I" in the number opens the DR1 editor, any other count
  ''' opens DR2. Numbers of two characters or fewer are ignored.
  ''' </summary>
  Private Sub OpenDR(Row As Integer)
    Dim strDRNr As String
    Dim pos As Integer
    Dim progid As ProgIDs
    If Row < 0 Then Return
    strDRNr = Replace(Liste.CellText(Row, 1), "/", "")
    pos = Tally(strDRNr, "I", False)
    If pos = 1 Then
      progid = ProgIDs.DR1BearbeitenAkte
    Else
      progid = ProgIDs.DR2BearbeitenAkte
    End If
    pos = InStr(strDRNr, "I ")
    If pos > 0 Then
      strDRNr = MachDRNr6st(Trim(Mid(strDRNr, pos + 1)), False)
    End If
    If Len(strDRNr) > 2 Then
      WSStart.CallProgID(CInt(progid), "/DRNr:" & strDRNr)
    End If
  End Sub
  ''' <summary>
  ''' Passes the selected file's number and register to the form that prints a postal delivery.
  ''' </summary>
  Private Sub MachPostZU(Row As Integer)
    Dim Akt As DRAkte = Nothing
    Dim DRNr As String = String.Empty
    Dim args As Dictionary(Of String, Object) = Nothing
    If GibAkte(Row, Akt) Then
      args = New Dictionary(Of String, Object)
      With args
        .Add("DRNR", Akt.DRNr)
        .Add("Register", Akt.Register)
      End With
      CallProgID(ProgIDs.FormularDruckPostZU, args)
      Akt = Nothing
    End If
  End Sub
  ''' <summary>
  ''' Runs the receipt acknowledgment dialog in serial mode on the sent folder. It needs at least
  ''' one record and reloads the list only when the dialog ends with OK.
  ''' </summary>
  Private Sub CreateAcknowledgment()
    Dim args As Dictionary(Of String, Object) = Nothing
    If EZUDaten.Count <= 0 Then Return
    args = New Dictionary(Of String, Object)
    With args
      .Add("SerialUse", True)
      .Add("Ordner", mGesendetOrdner)
    End With
    With New clsEmpfangsbekenntnis
      If .Go(New GoParams(New ProgItem(93118), args, MDITypes.Modal, Nothing, GoParams.Icon, Nothing)) = DialogResult.OK Then
        ReadData()
        Liste.SetFocusToListView()
      End If
    End With
    If args IsNot Nothing Then args.Clear()
    args = Nothing
  End Sub
  ''' <summary>
  ''' Opens document management only when the file has a document path that exists on disk. Any
  ''' exception is shown as a message instead of being passed on.
  ''' </summary>
  Private Sub ShowDirectory(Row As Integer)
    Dim akt As DRAkte = Nothing
    Dim Exist As Boolean
    Try
      If GibAkte(Row, akt) Then
        If Len(akt.DocPath) > 0 Then
          Exist = IO.Directory.Exists(akt.DocPath)
        End If
      End If
      If Exist Then
        ShowDokuManagement(akt)
      End If
      akt = Nothing
    Catch ex As Exception
      WSMsgBox("Beim Starten eines externen Programms ist ein Fehler aufgetreten:" & vbNewLine & ex.Message, "Hinweis", WSMsgBoxButtons.OKOnly, TDStandardIcon.Error_Red, Nothing)
    End Try
  End Sub
  'Wenn es Ärger macht, müssen von hier die Funktionen und u.U. auch clsEZustellung in die Funktionen
  '\Protokolle gehoben werden
  Private Sub Liste_KeyDown(sender As Object, e As KeyEventArgs) Handles Liste.KeyDown
    ' A static flag blocks re-entry while a key is still being handled, for example when Insert or
    ' Delete opens a dialog and another key event arrives in the meantime.
    Static KeyDownEntered As Boolean
    If KeyDownEntered Then Return
    KeyDownEntered = True
    Select Case e.KeyCode
      Case Keys.F5
        e.Handled = True
        RefreshStatus()
      Case Keys.Insert
        e.Handled = True
        AddZU()
      Case Keys.Delete
        e.Handled = True
        DeleteRecord(Liste.Row(Nothing))
    End Select
    KeyDownEntered = False
  End Sub
  ''' <summary>
  ''' Selects the newest record: the first row when newest-first order is on, otherwise the last
  ''' row.
  ''' </summary>
  Private Sub SelectLatestEntry()
    If Liste.ItemsCount <= 0 Then Return
    If mNewestFirst Then
      Liste.SelectListItem(0)
    Else
      Liste.SelectListItem(Liste.ItemsCount - 1)
    End If
  End Sub
  ''' <summary>
  ''' Reloads the list and selects the new record once a delivery has been created, but not when
  ''' there is no list window.
  ''' </summary>
  Private Sub NeueZustellung_Ready() Handles NeueZustellung.Ready
    If mFromExtern Then Return
    ReadData()
    SelectLatestEntry()
  End Sub
  Private Sub NeueZustellung_Ende() Handles NeueZustellung.Ende
    If NeueZustellung IsNot Nothing Then NeueZustellung.Dispose()
    NeueZustellung = Nothing
  End Sub
  ''' <summary>
  ''' Only stores the preview flag and opens the printer dialog; the pages are built in
  ''' Druckerauswahl_Ready.
  ''' </summary>
  Private Sub Printlist(Preview As Boolean)
    mPreview = Preview
    Druckerauswahl = New clsDruckerwahl(REGKEY, mDevName, mSchacht, mAnzahlDrucke, True, "Druckerauswahl", Nothing, True)
    Druckerauswahl.Go(New GoParams(New ProgItem(93116), Nothing, MDITypes.Modal, Nothing, eIcons.None, Nothing))
  End Sub
  ''' <summary>
  ''' Resets the line position to 20 mm and prints the title, the date, a rule and the column
  ''' headers. It leaves Zeile at 32 mm, where the first data row goes; on a new page it is called
  ''' again.
  ''' </summary>
  Private Sub PrintHeader(ByRef Zeile As Double)
    If mDrucker Is Nothing Then Return
    With mDrucker
      Zeile = 20
      .mm(Zeile, LR, FRMCAPTION, 14, Druck.eWSDruckKonstantenVB6.wsLinksbuendig)
      .mm(Zeile, RR, "Datum: " & DateTo8(DA8), 10, Druck.eWSDruckKonstantenVB6.wsRechtsbuendig)
      Zeile += 1
      .LinieMM(Zeile, LR, Zeile, RR, 10)
      mStartZeile = Zeile
      Zeile += 6
      .mm(Zeile, LR, mColumnHeaders(myColumns.cDRNR), 12, Druck.eWSDruckKonstantenVB6.wsLinksbuendig)
      .mm(Zeile, SP2, mColumnHeaders(myColumns.cDatum), 12, Druck.eWSDruckKonstantenVB6.wsLinksbuendig)
      .mm(Zeile, SP3, mColumnHeaders(myColumns.cUhrzeit), 12, Druck.eWSDruckKonstantenVB6.wsLinksbuendig)
      .mm(Zeile, SP4, mColumnHeaders(myColumns.cDrittschuldner), 12, Druck.eWSDruckKonstantenVB6.wsLinksbuendig)
      .mm(Zeile, SP5, mColumnHeaders(myColumns.cSchuldner), 12, Druck.eWSDruckKonstantenVB6.wsLinksbuendig)
      .mm(Zeile, SP6, mColumnHeaders(myColumns.cEmpfaengerID), 12, Druck.eWSDruckKonstantenVB6.wsLinksbuendig)
      .mm(Zeile, RR, mColumnHeaders(mMaxColumns), 12, Druck.eWSDruckKonstantenVB6.wsRechtsbuendig)
      Zeile += 1
      .LinieMM(Zeile, LR, Zeile, RR, 10)
      Zeile += 4
    End With
  End Sub
  ''' <summary>
  ''' Stores the chosen printer settings for the next dialog and lays out every list row 4 mm apart,
  ''' starting at 32 mm. When the position passes 285 mm, a footer is printed and a new page begins.
  ''' So rows go at 32, 36, … 284, giving 64 rows per page. If the list is empty, nothing is
  ''' printed.
  ''' </summary>
  Private Sub Druckerauswahl_Ready(DevName As String, Schacht As Integer, Vorschau As Boolean, AnzahlDrucke As Integer, Duplex As Boolean) Handles Druckerauswahl.Ready
    Dim Zeile As Double
    Dim i As Integer
    Dim iMax As Integer
    mDevName = DevName
    mSchacht = Schacht
    mAnzahlDrucke = AnzahlDrucke
    mDuplex = Duplex
    ' Duplex printing uses vertical flipping; otherwise the pages are printed single-sided.
    mDrucker = New Druck(Liste, "Liste der elektron. ZU", mAnzahlDrucke, mPreview, mDevName, mSchacht, If(mDuplex, System.Drawing.Printing.Duplex.Vertical, System.Drawing.Printing.Duplex.Simplex))
    'Okay, sauber starten
    iMax = Liste.AnzahlEintraege - 1
    If iMax > -1 Then
      Dim z As String()
      Dim FontSize As Integer = 9
      With mDrucker
        PrintHeader(Zeile)
        For i = 0 To iMax
          If Zeile > MAXZEILE Then
            ' The footer is printed at 280 mm before each page break and once more after the last
            ' row.
            CopyRightDruck(mDrucker, False, 280, Nothing, False, 13)
            .AddPage()
            PrintHeader(Zeile)
          End If
          z = Liste.GibDatensatz(i)
          .mm(Zeile, LR, z(myColumns.cDRNR), FontSize, Druck.eWSDruckKonstantenVB6.wsLinksbuendig)
          .mm(Zeile, SP2, z(myColumns.cDatum), FontSize, Druck.eWSDruckKonstantenVB6.wsLinksbuendig)
          .mm(Zeile, SP3, z(myColumns.cUhrzeit), FontSize, Druck.eWSDruckKonstantenVB6.wsLinksbuendig)
          .mm(Zeile, SP4, z(myColumns.cDrittschuldner), FontSize, Druck.eWSDruckKonstantenVB6.wsLinksbuendig)
          .mm(Zeile, SP5, z(myColumns.cSchuldner), FontSize, Druck.eWSDruckKonstantenVB6.wsLinksbuendig)
          .mm(Zeile, SP6, z(myColumns.cEmpfaengerID), FontSize, Druck.eWSDruckKonstantenVB6.wsLinksbuendig)
          .mm(Zeile, RR, z(myColumns.cSchriftstueck), FontSize, Druck.eWSDruckKonstantenVB6.wsRechtsbuendig)
          Zeile += 4
        Next
        CopyRightDruck(mDrucker, False, 280, Nothing, False, 13)
        .Print(mPreview, -1)
      End With
    End If
  End Sub
  Private WithEvents Druckerauswahl As clsDruckerwahl
  ''' <summary>
  ''' Releases every object this list created or started when the window is disposed.
  ''' </summary>
  Private Sub clsEZUManagement_DisposeWS(sender As Object, ByRef Cancel As Boolean) Handles MyBase.DisposeWS
    If mEGVP IsNot Nothing Then
      mEGVP.Dispose()
      mEGVP = Nothing
    End If
    If Druckerauswahl IsNot Nothing Then
      Druckerauswahl.Dispose()
      Druckerauswahl = Nothing
    End If
    If mDrucker IsNot Nothing Then
      mDrucker.Dispose()
      mDrucker = Nothing
    End If
    If NeueZustellung IsNot Nothing Then
      NeueZustellung.Dispose()
      NeueZustellung = Nothing
    End If
  End Sub
  ''' <summary>
  ''' A double-click acts like the Register (OK) command and opens the file of the clicked row.
  ''' </summary>
  Private Sub Liste_GridDblClick(Row As Integer) Handles Liste.GridDblClick
    Liste_CommandClick(Liste, New WSCommandClickEventArgs(CInt(myButtons.btnOK)))
  End Sub
  Private Sub DoStatstik()

  End Sub
End Class
