' Keeps a storage ledger as a database folder and lets the user browse, edit, print and rebuild
' it. Go makes sure the current year's ledger exists, lets the user pick one of the ledger
' folders, and shows its index in a grid whose buttons open an entry mask, print, preview or
' rebuild the database. Printing goes through DruckeLagerBuch, which either draws at once
' (preview) or first runs a one-step printer assistant whose AssReady event does the drawing.
' DruckeSeiten then walks the index: its Action event calls DruckeSatz for each record, and
' Kopfzeilen begins each page. These methods share the page state in mZeile, mSeite, mDrucker and
' mNurSatz. Closing the grid disposes the class, which closes the index, the database and the
' assistant.
Imports System.IO
Imports System.Windows.Forms
Imports Workshop.WSRtmNet
Imports Workshop.GVDaten

Public Class clsLagerbuch
    Inherits WSRtmNet.WSClass
    ''' <summary>
    ''' Command IDs for both forms. btnOK shares the value 0 with btnBearbeiten, so the two are told
    ''' apart only by which form raises the click.
    ''' </summary>
    Private Enum eButtons
        btnBearbeiten = 0
        btnAbbruch = 1
        btnNeu = 2
        btnVorschau = 3
        btnDrucken = 4
        btnReorganisation = 5
        btnOK = 0
        btnDSVorschau = 11 ' Datensatz
        btnDSDrucken = 12  ' Datensatz
    End Enum
    ''' <summary>
    ''' apgDrucker is the assistant's step number and fldPrinter the field number on that step, so
    ''' both are 1.
    ''' </summary>
    Private Enum aAssiControls
        apgDrucker = 1 ' AssistentenDaten für Druckerdialog
        fldPrinter = 1
        fldDuplex
        fldAnzahl
    End Enum
    Private Enum eTKennung
        tKein = 0
        tParteien = 1
        tGegenstaende = 2
        tLagerort = 3
        tErledigung = 4
        tBemerkung = 5
    End Enum
    Private Const DBName As String = "LABU"
    '
    Private REGKEY As String = clsCommon.PROG_ID & "\" & DBName
    '
    Private Enum eLagerBuch
        fLBLfdNr = 1
        fLBDRNr
        fLBParteien
        fLBGegenstaende
        fLBLagerort
        fLBEingelagertAm
        fLBAusgelagertAm
        fLBErledigung
        fLBBemerkungen
    End Enum
    '
    Private Const StartZeile As Double = 12
    Private Const MAXZEILE As Double = 195
    Private Const Spalte1 As Double = 12
    Private Const SPALTE2 As Double = 24
    Private Const SPALTE3 As Double = 38
    Private Const SPALTE4 As Double = 88
    Private Const SPALTE5 As Double = 138
    Private Const SPALTE6 As Double = 178
    Private Const SPALTE7 As Double = 195
    Private Const SPALTE8 As Double = 213
    Private Const SPALTE9 As Double = 252
    Private Const RR As Double = 285
    '
    Private mZeile As Double
    Private mJahr As String
    Private mPfad As String
    ' Objekte
    Private WithEvents frmGrid As frmDatengrid
    Private WithEvents frmEingabe As WSRtmNet.IOM
    Private WithEvents mIndex As WSRtmNet.clsWSIndex
    Private mDB As WSRtmNet.clsWSDB
    Private mDrucker As WSRtmNet.Druck
    '
    Private WithEvents PrintAssi As WSRtmNet.frmWSAssistent
    Private mDruckerName As String
    Private mDuplex As Integer
    Private mPreview As Boolean
    Private mSchacht As Integer
    Private mAnzahlDrucke As Integer
    Private mSeite As Integer
    ''' <summary>
    ''' When set, DruckeSeiten prints only this record instead of walking the index.
    ''' </summary>
    Private mNurSatz As WSRtmNet.clsWSRecord
    ''' <summary>
    ''' Sets the release, date and author fields that Version joins.
    ''' </summary>
    Public Sub New()
        MyBase.New()
        FRMRELEASE = "2.0"
        FRMDATE = "10.01.2025"
        FRMERSTELLTVON = "Max Muster"

    End Sub
    Public Function Version() As String
        ' Returns the three values joined by "|".
        Version = FRMRELEASE & "|" & FRMDATE & "|" & FRMERSTELLTVON
    End Function

    Public Overrides Function Go(GoParams As WSRtmNet.GoParams) As DialogResult
        MyBase.Go(GoParams)
        ' Keeps the last two digits of the year, so "2025" gives "25". This suffix names the
        ' default ledger "LABU25.DBD".
        mJahr = Right(Gemeinsam.GVJahr, 2)
        ' CheckDB runs while mPfad is still empty, so it builds and, if needed, creates the
        ' default ledger for this year before the list of ledgers is read. If the user picks
        ' nothing, no grid is shown, but Go still returns OK.
        If CheckDB() Then
            If ChooseLagerbuch() Then
                frmGrid = New frmDatengrid(mIndex)
                With frmGrid
                    .Caption = "Lagerbuch"
                    .ButtonsRight = True
                    .ChangeButton(eButtons.btnBearbeiten, clsRtm.StandardText(Declarations.StringIDs.Edit), "Diesen Datensatz bearbeiten")
                    .AddCommand(eButtons.btnNeu, clsRtm.StandardText(Declarations.StringIDs.New), "Neuen Datensatz erfassen")
                    .AddCommand(eButtons.btnVorschau, clsRtm.StandardText(Declarations.StringIDs.Preview), "Drucken des aktuellen Datensatzes als Vorschau")
                    .AddCommand(eButtons.btnDrucken, clsRtm.StandardText(Declarations.StringIDs.Print), "Drucken des aktuellen Datensatzes")
                    .AddCommand(eButtons.btnReorganisation, "&Organisation", "Reorganisieren der Datenbank")
                    .Go(GoParams)
                End With
            End If
        End If
        Go = DialogResult.OK
    End Function

    ''' <summary>
    ''' Lists the ledger folders in the data directory and opens the one the user picks. mPfad stays
    ''' Nothing when there are none, the user cancels, or an error occurs, and the result reports
    ''' just that.
    ''' </summary>
    Private Function ChooseLagerbuch() As Boolean
        Dim FileNames() As String
        Dim FileName As String
        Dim mSelect As Integer
        Dim Sp As New List(Of SelectboxItem)
        ' je Akte sollte es nur ein Lagerbuch geben
        mPfad = Nothing
        Try
            ' Each ledger is a directory, not a file. "??" matches the two-digit year suffix.
            FileNames = Directory.GetDirectories(WSStart.App_DataDir, "LABU??.DBD", SearchOption.TopDirectoryOnly)
            If clsRtm.IsBound(FileNames) Then
                For Each FileName In FileNames
                    Sp.Add(New SelectboxItem(clsRtm.FileName(FileName, False)))
                Next
                clsRtm.SelectBox(Sp, "Wählen Sie ein Lagerbuch", mSelect, Nothing)
                If (mSelect > 0) Then
                    ' SelectBox returns a 1-based choice, so choice 1 is FileNames(0).
                    mPfad = FileNames(mSelect - 1)
                    mDB = clsRtm.OpenWSDB(mPfad)
                    ' mIndex stays unset if the database cannot be opened, while the function
                    ' still returns True because mPfad is set.
                    If Not mDB Is Nothing Then mIndex = mDB.Records.Index(0)
                End If
            End If
        Catch ex As Exception
            clsRtm.WSMsgBox("Bei der Suche nach Lagerbüchern ist es zu einem Fehler gekommen: " & vbNewLine & ex.Message, "Hinweis")
        End Try
        ChooseLagerbuch = Len(mPfad) > 0
    End Function

    ''' <summary>
    ''' A ledger counts as present when its folder holds Control.wsd. Otherwise it is created, and
    ''' False is returned only if creation fails.
    ''' </summary>
    Private Function CheckDB() As Boolean
        ' Lagerbuch vorhanden?
        If Len(mPfad) > 0 Then
            mPfad = clsRtm.MakePath(mPfad)
        Else
            mPfad = clsRtm.MakePath(WSStart.App_DataDir, DBName & mJahr & ".DBD")
        End If
        If Not clsRtm.Exist(clsRtm.MakePath(mPfad, "Control.wsd")) Then
            ' nein: anlegen und Fehler melden
            CheckDB = clsRtm.CreateWSDB("Lagerbuch", mPfad)
            If Not CheckDB Then clsRtm.WSMsgBox("Das Lagerbuch konnte nicht erzeugt werden.", "Lagerbuch")
        Else
            CheckDB = True
        End If
    End Function

    ''' <summary>
    ''' Only one mask is open at a time: an open one is closed first. No mask appears if no control
    ''' layout "Lagerbuch" is read, or if InitDialogRest fails, in which case the half-built mask is
    ''' closed again.
    ''' </summary>
    Private Sub ShowMask(Rec As WSRtmNet.clsWSRecord, Erfassen As Boolean)
        ' Datensatz eingeben oder ändern
        Dim SB() As WSIO = Nothing
        If Not Rec Is Nothing Then
            If Not frmEingabe Is Nothing Then
                frmEingabe.Schliessen()
                frmEingabe = Nothing
            End If
            frmEingabe = New WSRtmNet.IOM("frmLagerbuch")
            If WSAllgemeinCode.ReadCTLFromDB("Lagerbuch", SB) > 0 Then
                With frmEingabe
                    .Owner = Me
                    .AddButton(eButtons.btnDSVorschau, clsRtm.StandardText(Declarations.StringIDs.Preview), "Seitensnasicht des Datensatzes")
                    .AddButton(eButtons.btnDSDrucken, clsRtm.StandardText(Declarations.StringIDs.Print), "Druckt diesen Datensatz")
                    If Allgemein.InitDialogRest(frmEingabe, "Lagerbuch", SB) Then
                        .Record = Rec
                        .Go(New GoParams(GoParams.ProgID), "Lagerbuch", "frmLagerbuch", False, False)
                    Else
                        frmEingabe.Schliessen()
                        frmEingabe = Nothing
                    End If
                End With
            End If
        End If
    End Sub

    Private Sub SaveDS()
        ' DS abspeichern und EDITOR schliessen
        If Not frmEingabe Is Nothing Then
            With frmEingabe
                ' Writes the mask's fields into the record before the mask closes; without it,
                ' edits would be lost.
                .UpdateRecord(Nothing)
                .Schliessen()
            End With
        End If
        frmEingabe = Nothing
        If Not frmGrid Is Nothing Then
            With frmGrid
                ' The grid reads the ledger again, so a new or changed record shows at once. Edit
                ' and reorganise are enabled only while the grid holds at least one record.
                .DatenGrid.Show()
                .ButtonEnabled(CInt(eButtons.btnBearbeiten)) = (.DatenGrid.RecordSet.Count > 0)
                .ButtonEnabled(CInt(eButtons.btnReorganisation)) = (.DatenGrid.RecordSet.Count > 0)
            End With
        End If
    End Sub
    ''' <summary>
    ''' Prints the ledger, or with Satz only that record, as a landscape list in the columns
    ''' Spalte1 to SPALTE9. The preview goes straight to the screen; printing asks for the
    ''' printer first (PrintAssi, the choice kept under REGKEY).
    ''' </summary>
    Private Sub DruckeLagerBuch(Optional Satz As WSRtmNet.clsWSRecord = Nothing)
        ' Set on every call, so a print from the grid clears a record left from an earlier print
        ' from the mask.
        mNurSatz = Satz
        If mPreview Then
            ' Preview uses the printer and tray already held in the fields, which stay empty until
            ' a first real print has read them.
            DruckeSeiten()
        Else
            mDruckerName = clsRtm.RegLesen(clsRtm.HKeys.HKEY_CURRENT_USER, REGKEY, "Drucker")
            mSchacht = clsRtm.IntVal(clsRtm.RegLesen(clsRtm.HKeys.HKEY_CURRENT_USER, REGKEY, "Schacht"))
            mDuplex = clsRtm.IntVal(clsRtm.RegLesen(clsRtm.HKeys.HKEY_CURRENT_USER, REGKEY, "Duplex"))
            ' A missing or zero stored count still yields one copy.
            mAnzahlDrucke = Math.Max(1, clsRtm.IntVal(clsRtm.RegLesen(clsRtm.HKeys.HKEY_CURRENT_USER, REGKEY, "AnzahlDrucke")))
            PrintAssi = New WSRtmNet.frmWSAssistent
            With PrintAssi
                .Owner = Me
                .RegistryName = "AssLagerbuchDruck"
                .FormCaption = "Lagerbuch drucken"
                .AnzahlSchritte = 1
                .Schritt(aAssiControls.apgDrucker) = "Drucker"
                ' Nothing is printed here; the assistant's events load the fields, save the choice
                ' and then call DruckeSeiten.
                .Go(New GoParams(GoParams.ProgID, Nothing, Declarations.MDITypes.NoMDICHild, Me, GoParams.Icon, Nothing))
            End With
        End If
    End Sub

    Private Sub DruckeSeiten()
        ' A preview always has one copy; a real print has as many as chosen in the assistant.
        mDrucker = New WSRtmNet.Druck(frmGrid, "Lagerbuch", If(mPreview, 1, mAnzahlDrucke), mPreview, mDruckerName, mSchacht)
        With mDrucker
            .PageOrientation = WSRtmNet.Druck.ePageOrientation.Landscape
            .Duplex = If(mDuplex <> 0, Drawing.Printing.Duplex.Vertical, Drawing.Printing.Duplex.Default)
            .Copytype = WSRtmNet.Druck.eCopyTypes.NoCopy
        End With
        ' With mSeite at 0, the first Kopfzeilen call adds no page and no footer.
        mSeite = 0
        Kopfzeilen()
        If mNurSatz Is Nothing Then
            ' Each index entry raises mIndex_Action, which prints the record.
            mIndex.ActionLoop(Nothing, Nothing, True, Nothing, False)
        Else
            DruckeSatz(mNurSatz)
        End If
        ' Footer of the last page; Kopfzeilen writes it for every earlier page just before adding
        ' the next.
        mDrucker.mm(MAXZEILE + 5, Spalte1, clsCommon.Copyright, 6, WSRtmNet.Druck.eWSDruckKonstantenVB6.wsLinksbuendig)
        ' Back to 0, so index Action events outside a print run print nothing.
        mZeile = 0
        mDrucker.Print(-1)
    End Sub

    ''' <summary>
    ''' Title, page number and column heads; from the second page on a new page comes first.
    ''' </summary>
    Private Sub Kopfzeilen()
        Dim Koepfe() As String = {"Lfd.Nr.", "DR-Nr.", "Parteien", "Gegenstände", "Lagerort", "Eingelagert", "Ausgelagert", "Erledigung", "Bemerkungen"}
        Dim Spalten() As Double = {Spalte1, SPALTE2, SPALTE3, SPALTE4, SPALTE5, SPALTE6, SPALTE7, SPALTE8, SPALTE9}
        Dim i As Integer
        With mDrucker
            ' From the second page on, the page being left gets its footer before the new page
            ' begins.
            If mSeite > 0 Then
                .mm(MAXZEILE + 5, Spalte1, clsCommon.Copyright, 6, WSRtmNet.Druck.eWSDruckKonstantenVB6.wsLinksbuendig)
                .AddPage()
            End If
            mSeite += 1
            mZeile = StartZeile
            ' Title and page number on one line at 12 mm, column heads at 19 mm, a rule at 24 mm.
            ' The first record then starts at 26 mm, which is also where records resume after a
            ' page break.
            .mm(mZeile, Spalte1, "Lagerbuch " & clsRtm.FileName(mPfad, False), 12, WSRtmNet.Druck.eWSDruckKonstantenVB6.wsFett)
            .mm(mZeile, RR, "Seite " & mSeite, 10, WSRtmNet.Druck.eWSDruckKonstantenVB6.wsRechtsbuendig)
            mZeile += 7
            For i = 0 To UBound(Koepfe)
                .mm(mZeile, Spalten(i), Koepfe(i), 9, WSRtmNet.Druck.eWSDruckKonstantenVB6.wsFett)
            Next
            mZeile += 5
            .LinieMM(mZeile, Spalte1, mZeile, RR, 10)
            mZeile += 2
        End With
    End Sub

    ''' <summary>
    ''' One record in the nine columns; long texts wrap within their column, and a record that
    ''' does not fit on the page starts the next one. A text stands on its base line at z, so its
    ''' first line is set one line (Zeile) below mZeile, under the line above it.
    ''' </summary>
    Private Sub DruckeSatz(Rec As WSRtmNet.clsWSRecord)
        Dim Spalten() As Double = {Spalte1, SPALTE2, SPALTE3, SPALTE4, SPALTE5, SPALTE6, SPALTE7, SPALTE8, SPALTE9, RR}
        Dim Hoehe As Double, z As Double
        Dim i As Integer, Messen As Integer
        Dim Inhalt As String
        ' Height of one 8-point text line, measured with "X" across the full width; z is still 0
        ' here.
        Dim Zeile As Double = mDrucker.SetzTextMM("X", z, Spalte1, RR - Spalte1, 8, WSRtmNet.Druck.eWSDruckKonstantenVB6.wsNormal, 0, True, False, Drawing.Color.Black)
        ' Two passes over the same nine fields. The first (Messen = 1) only measures the tallest
        ' column so that a page break can come before anything is drawn; the second draws. For
        ' example, at mZeile 180 with a tallest column of 20 mm, 200 exceeds 195, so Kopfzeilen
        ' starts a new page and the record is drawn from 26 mm.
        For Messen = 1 To 0 Step -1
            For i = 0 To 8
                ' Recomputed for every column because a page break in the first pass changes
                ' mZeile.
                z = mZeile + Zeile
                Inhalt = ClearMemo(Rec.Fields(i + 1))
                ' The two date fields are converted by DateTo8 before printing.
                If i + 1 = eLagerBuch.fLBEingelagertAm OrElse i + 1 = eLagerBuch.fLBAusgelagertAm Then Inhalt = clsCommon.DateTo8(Inhalt)
                ' Each text wraps to its column width minus 1 mm. In the first column that is 24 -
                ' 12 - 1 = 11 mm. Empty fields add no height, and Hoehe is never reset, so it
                ' keeps the tallest column of both passes.
                If Len(Inhalt) > 0 Then Hoehe = Math.Max(Hoehe, mDrucker.SetzTextMM(Inhalt, z, Spalten(i), Spalten(i + 1) - Spalten(i) - 1, 8,
                                                                                     WSRtmNet.Druck.eWSDruckKonstantenVB6.wsNormal, 0, Messen = 1, False, Drawing.Color.Black))
            Next
            If Messen = 1 AndAlso mZeile + Hoehe > MAXZEILE Then Kopfzeilen()
        Next
        ' Below the record come 1 mm of space, a thin rule and 1.5 mm more before the next record.
        mZeile += Hoehe + 1
        mDrucker.LinieMM(mZeile, Spalte1, mZeile, RR, 5)
        mZeile += 1.5
    End Sub

    ''' <summary>
    ''' The print loop of DruckeSeiten walks the ledger's index; deleted records stay out.
    ''' </summary>
    Private Sub mIndex_Action(ByVal Record As WSRtmNet.clsWSRecord, ByRef Zusatz As Object) Handles mIndex.Action
        ' Ignores events when no print is running (mZeile = 0).
        If mZeile > 0 AndAlso Not Record.Deleted Then DruckeSatz(Record)
    End Sub

    ''' <summary>
    ''' Fills the printer control from the values DruckeLagerBuch read from the registry.
    ''' </summary>
    Private Sub PrintAssi_AssLoadPage(Page As Integer, ByRef Titel As String, ByRef Hilfe As String) Handles PrintAssi.AssLoadPage
        Titel = "Drucker wählen"
        PrintAssi.Elemente = 1
        PrintAssi.CreateWSPrinter(aAssiControls.fldPrinter, mDruckerName, mSchacht, mAnzahlDrucke, True, mDuplex <> 0, False, False, Nothing, Nothing, -1)
    End Sub

    ''' <summary>
    ''' Copies the user's choice back into the fields that DruckeSeiten and AssReady use. The duplex
    ''' flag is stored as 1 or 0.
    ''' </summary>
    Private Sub PrintAssi_AssSaveResults(Page As Integer) Handles PrintAssi.AssSaveResults
        With PrintAssi.Data(aAssiControls.fldPrinter)
            mDruckerName = .Druckername
            mSchacht = .Schacht
            mAnzahlDrucke = .AnzahlDrucke
            mDuplex = If(.Duplex, 1, 0)
        End With
    End Sub

    ''' <summary>
    ''' Stores the choice for next time and only then prints.
    ''' </summary>
    Private Sub PrintAssi_AssReady() Handles PrintAssi.AssReady
        clsRtm.RegSchreiben(clsRtm.HKeys.HKEY_CURRENT_USER, REGKEY, "Drucker", mDruckerName)
        clsRtm.RegSchreiben(clsRtm.HKeys.HKEY_CURRENT_USER, REGKEY, "Schacht", mSchacht)
        clsRtm.RegSchreiben(clsRtm.HKeys.HKEY_CURRENT_USER, REGKEY, "Duplex", mDuplex)
        clsRtm.RegSchreiben(clsRtm.HKeys.HKEY_CURRENT_USER, REGKEY, "AnzahlDrucke", mAnzahlDrucke)
        DruckeSeiten()
    End Sub

    ''' <summary>
    ''' Removes every tab, then drops leading characters below code 45 and trailing characters below
    ''' code 48. For example, " 12-3." becomes "12-3": the space is 32 and "." is 46. A leading "-"
    ''' (45) stays. A text with no character of code 48 or more keeps its trailing characters, so
    ''' "..." is returned unchanged. DelCount counts only the leading characters removed.
    ''' </summary>
    Private Function ClearMemo(A As String, Optional ByRef DelCount As Integer = 0) As String
        ' löscht die ungültigen Zeichen am Anfang und am Ende eines Strings, die z.B. als Sonderzeichen in Natur kopiert wurden. = Textmarke von Word
        On Error Resume Next
        If Len(A) > 0 Then
            A = Replace(A, vbTab, "")
            While AscW(A) < 45
                If Len(A) = 0 Then Exit While
                A = Mid(A, 2)
                DelCount += 1
            End While
            Dim Zeichen As Integer
            Dim Laenge As Integer = Len(A)
            If Laenge > 0 Then
                Dim ZL As Integer = Laenge
                For Zeichen = ZL To 1 Step -1
                    If AscW(Mid(A, Zeichen, 1)) >= 48 Then
                        A = Left(A, Zeichen)
                        Exit For
                    End If
                Next
            End If
        End If
        On Error GoTo 0
        ClearMemo = A
    End Function

    ''' <summary>
    ''' Closes the index before its database, then the printer assistant if one was opened.
    ''' </summary>
    Private Sub clsLagerbuch_DisposeWS(ByVal sender As Object, ByRef Cancel As Boolean) Handles MyBase.DisposeWS
        mIndex?.Close()
        mIndex = Nothing
        mDB?.Close()
        mDB = Nothing
        mDrucker = Nothing
        PrintAssi?.Schliessen()
        PrintAssi = Nothing
    End Sub

    ''' <summary>
    ''' Closing the ledger's grid ends the component; DisposeWS closes the ledger database.
    ''' </summary>
    Private Sub frmGrid_DisposeWS(ByVal sender As Object, ByRef Cancel As Boolean) Handles frmGrid.DisposeWS
        ' Disposing this class raises its own DisposeWS, which closes the ledger.
        Me.Dispose()
    End Sub

    Private Sub frmGrid_CommandClick(ByVal sender As Object, e As WSCommandClickEventArgs) Handles frmGrid.CommandClick
        ' Static guard: a click that arrives while an earlier command is still running (message
        ' box, preview, mask) is ignored.
        Static BinEnter As Boolean
        Dim rc As Integer
        If BinEnter Then Exit Sub
        BinEnter = True
        Select Case e.ID
            Case eButtons.btnDrucken, eButtons.btnVorschau
                ' drucken
                mPreview = (e.ID = eButtons.btnVorschau)
                DruckeLagerBuch()
            Case eButtons.btnBearbeiten
                ' Datensatz bearbeiten
                ShowMask(frmGrid.Record, False)
            Case eButtons.btnNeu
                ' Neuen DS erfassen
                ShowMask(frmGrid.RecordSet.Add(), True)
            Case eButtons.btnReorganisation
                rc = clsRtm.WSMsgBox("Sollen nun alle als gelöscht markierten Datensätze gelöscht werden?", "Reorganisation")
                If rc = WSRtmNet.TaskDialogResult.Yes Then
                    WSStart.ChangeMouse(True)
                    ' Rebuild runs only after the user answers Yes, with the wait cursor shown
                    ' meanwhile.
                    mDB.Rebuild()
                    WSStart.ChangeMouse(False)
                End If
        End Select
        BinEnter = False
    End Sub

    Private Sub frmEingabe_CommandClick(ByVal sender As Object, e As WSCommandClickEventArgs) Handles frmEingabe.CommandClick
        Select Case e.ID
            Case eButtons.btnDSDrucken, eButtons.btnDSVorschau
                ' The record as it stands in the mask.
                frmEingabe.UpdateRecord(Nothing)
                mPreview = (e.ID = eButtons.btnDSVorschau)
                ' The mask stays open; only this record is printed.
                DruckeLagerBuch(frmEingabe.Record)
            Case eButtons.btnOK
                ' btnOK has the value 0; coming from the mask it saves and closes it.
                SaveDS()
        End Select
    End Sub

    ''' <summary>
    ''' When the DR number field loses focus with text in it, the matching file is read and the next
    ''' field, Parteien (field 3), gets the Name1 of its Glaeubiger and of its first Schuldner,
    ''' joined by " / ".
    ''' </summary>
    Private Sub frmEingabe_LostFocus(Index As Integer) Handles frmEingabe.LostFocus
        Dim A As String
        Dim GV As DRAkte
        Dim Fehler As Enums.AktenFehler
        Select Case Index
            Case eLagerBuch.fLBDRNr
                A = frmEingabe.Text(Index)
                If Len(A) > 0 Then
                    ' Akte lesen und Parteien eintragen
                    GV = Allgemein.Register.Akte(Enums.eSperren.DR2, A, False, Fehler)
                    If GV Is Nothing Then
                        Select Case Fehler
                            ' A missing file without an error code is passed over silently.
                            Case Enums.AktenFehler.keinFehler
                            Case Enums.AktenFehler.AkteNichtVorhanden
                                clsRtm.WSMsgBox("Die Akte " & A & " ist nicht vorhanden.")
                            Case Else
                                clsRtm.WSMsgBox("Die Akte " & A & " kann nicht gelesen werden.")
                        End Select
                    Else
                        With GV
                            frmEingabe.Text(Index + 1) = .Glaeubiger.Name1 & " / " & .Schuldner(1).Name1
                        End With
                    End If
                End If
        End Select
    End Sub

End Class


''' <summary>
''' Holds a coordinate pair with its address. ToString formats Laenge when AlsLaenge is True and
''' Breite otherwise, passing the same flag on to GeoKoordinate.
''' </summary>
Public Class GeoPosition
    Public Laenge As Double
    Public Breite As Double
    Public OffizielleAdresse As String
    Function ToString(AlsLaenge As Boolean) As String
        ToString = clsRtm.GeoKoordinate(If(AlsLaenge, Laenge, Breite), AlsLaenge)
    End Function

End Class
