' Shows the yearly KB-II info databases, which are folders named KB2<yy>.DBD in the data
' directory, in a read-only grid, or deletes one of them. Go counts those folders and dispatches
' on the program ID. Deletion goes through ChooseKB and DeleteKB2Info. Display either opens one
' booking directly through ShowDS, or builds the grid in KBIIAnzeigen, whose command and row
' events are handled below. mJahrgang, mCount, mHasData and mIdx carry the current year, folder
' count and index between Go, the grid handlers and the dispose handlers.
Option Strict Off
Option Explicit On

Imports System.Windows.Forms
Imports System.ComponentModel
Imports Workshop.WSRtmNet
Imports Workshop.GVDaten
Imports Workshop.GVDaten.Enums

Partial Public Class clsKB2InfoDB
    Inherits Workshop.WSRtmNet.WSClass

#Region "Variable declarations"
    ''' <summary>
    ''' Declared WithEvents so the GridDblClick, CommandClick, RowChange, Shown and DisposeWS
    ''' handlers below are attached to whichever grid instance is assigned here.
    ''' </summary>
    Shadows Private WithEvents frmGrid As frmDatengrid
    ''' <summary>
    ''' Set only by the year-change command; while it is True, KBIIAnzeigen adds no command buttons
    ''' when it creates a grid.
    ''' </summary>
    Private mWechsel As Boolean  ' kommen wir vom ändern?
    ''' <summary>
    ''' Two-digit year of the shown database; it is used in the folder name KB2&lt;yy&gt;.DBD and in
    ''' the KBName argument passed to the search and statistics programs.
    ''' </summary>
    Private mJahrgang As String
    Private mDBName As String
    ''' <summary>
    ''' Number of KB2*.DBD folders found; it is refreshed by both Go and ChooseKB, and zero
    ''' suppresses the year-change button.
    ''' </summary>
    Private mCount As Integer
    ''' <summary>
    ''' True only when the current year's index holds at least one record; it gates double-click and
    ''' the show command.
    ''' </summary>
    Private mHasData As Boolean
    ''' <summary>
    ''' Index 0 of the current year's KBInfo database, which is the record source of the grid.
    ''' </summary>
    Private mIdx As clsWSIndex
#End Region

#Region "Private Enumerations"
    ''' <summary>
    ''' IDs der Schaltflächen im Formular
    ''' </summary>
    Private Enum myButtons
        ''' <summary>
        ''' The close button has ID 1 and the show button ID 2; the extra commands start at 1001, so
        ''' the implicit values run idSuchen = 1002 up to idStatistikSpalten = 1006.
        ''' </summary>
        btnShow = 2
        btnSchliessen = 1

        idJahrgang = 1001
        idSuchen
        idRegister
        idStatistikJahre
        idDokuPauschale
        idStatistikSpalten
    End Enum
#End Region


#Region "Constructors"
    Public Sub New()
        mWechsel = False
        mIdx = Nothing
    End Sub
#End Region

#Region "Overrides"
    ''' <summary>
    ''' Ergebnisobjekt
    ''' </summary>
    Default Public Overrides ReadOnly Property [Object](ByVal ObjType As String) As Object
        Get
            Dim sFehl As String
            [Object] = Nothing
            ' The key is upper-cased, so "Akte" and "AKTE" select the same case; unknown keys
            ' return Nothing.
            Select Case UCase$(ObjType)
                Case "BUCHUNG"
                    If Not frmGrid Is Nothing Then
                        With frmGrid
                            [Object] = New Workshop.GVDaten.KB2Buchung(.Record)
                        End With
                    End If
                Case "AKTE"
                    If Not frmGrid Is Nothing Then
                        With frmGrid
                            If Not .Record Is Nothing Then
                                sFehl = (New Workshop.GVDaten.KB2Buchung(.Record)).DRNr
                                ' A leading "I" marks a DR-I number, which is looked up without
                                ' the "I", so "I12345" becomes "12345". Otherwise only a
                                ' six-character number is treated as DR-II, and any other length
                                ' leaves the result Nothing.
                                If Left$(sFehl, 1) = "I" Then
                                    [Object] = Register.Akte(eSperren.DR1, Mid(sFehl, 2), False)
                                Else
                                    If Len(sFehl) = 6 Then
                                        [Object] = Register.Akte(eSperren.DR2, sFehl, False)
                                    End If
                                End If
                            End If
                        End With
                    End If
            End Select
        End Get
    End Property

    ''' <summary>
    ''' Einstieg in die DS, wird beim ersten Laden der DS eine Datenmaske erzeugt
    ''' </summary>
    Public Overrides Function Go(ByVal GoParams As Workshop.WSRtmNet.GoParams) As DialogResult
        Dim i As Integer
        Dim sKey As String
        Dim sDS As String = String.Empty
        Dim lKBNr As Integer
        Dim a As String()
        Dim Ergebnis As DialogResult = DialogResult.No

        MyBase.Go(GoParams)

        mHasData = False
        ' Counts the info-database folders first; if there are none, neither deletion nor display
        ' is attempted and only the message below appears.
        mCount = clsRtm.GetAllFolders(clsRtm.MakePath(App_DataDir), "KB2*.DBD", a, False)

        If mCount > 0 Then
            Ergebnis = DialogResult.OK
            With GoParams
                Select Case .ProgID.ID
                    Case ProgIDs.KB2LoescheInfoDB
                        DeleteKB2Info()

                    Case ProgIDs.KB2InfoDB
                        If Not .Args Is Nothing Then
                            With .Args
                                If .ContainsKey("KBNr") Then
                                    sKey = .Item("KBNr").ToString
                                    If .ContainsKey("DRNr") Then sDS = .Item("DRNr").ToString
                                    ' A direct display needs both a non-empty KBNr and a DRNr; if
                                    ' either is missing, the code falls through to the normal grid
                                    ' display.
                                    If Len(sKey) > 0 And Len(sDS) > 0 Then
                                        ' "123/24" gives lKBNr 123 and year "24" from the last two
                                        ' characters of the whole key. Without a slash, the year
                                        ' comes from the last two characters of GVDatum.
                                        i = InStr(1, sKey, "/")
                                        If i > 0 Then
                                            lKBNr = IntVal(Left$(sKey, i - 1))
                                            mJahrgang = Right$(sKey, 2)
                                        Else
                                            lKBNr = IntVal(sKey)
                                            mJahrgang = Right$(GVDatum, 2)
                                        End If
                                        mDBName = clsRtm.MakePath(App_DataDir, "KB2" & Right$(mJahrgang, 2) & ".DBD")
                                        ' The direct-display path leaves the function here and
                                        ' returns DialogResult.No, never the OK held in Ergebnis.
                                        Go = Not ShowDS(mDBName, sDS, lKBNr)
                                        Go = DialogResult.No
                                        Exit Function
                                    End If
                                End If
                            End With
                        End If
                        ' The default year is the last two characters of the booking year of
                        ' KASSENBUCH2.
                        KBIIAnzeigen(Right$(BuchungsJahr(eSperren.KASSENBUCH2), 2))
                End Select
            End With
        Else
            WSMsgBox("Es wurden keine KB-II-Info-Datenbanken gefunden." _
                    , "Fehler" _
                    , , 106)
        End If

        ' Fertig
        Return Ergebnis

    End Function
#End Region


    ''' <summary>
    ''' löschen der KB-II-Info-Datenbank
    ''' </summary>
    Private Sub DeleteKB2Info()
        Dim sFolder As String
        Dim Datenbank As String = String.Empty

        If ChooseKB(Datenbank, True) Then
            ' Extracts the two year digits before ".DBD": for "KB224.DBD" (length 9), Mid starts
            ' at position 4 and returns "24".
            sFolder = Mid(Datenbank, Len(Datenbank) - 5, 2)
            If WSMsgBox("Möchten Sie die KBII-Info-Datenbank des Jahres " & sFolder & " jetzt löschen?" _
                        , "Löschen der Infodatenbank" _
                        , WSMsgBoxButtons.YesNo _
                        , TDStandardIcon.Question _
                        , Nothing) = TaskDialogResult.Yes Then

                On Error GoTo ErrorHandler

                ' Files are removed before the folder, because RmDir only removes an empty
                ' directory.
                SecureKill(clsRtm.MakePath(App_DataDir, Datenbank, "*.*"))
                RmDir(clsRtm.MakePath(App_DataDir, Datenbank))

                SchreibeLogBuch("KBII-Info-Datenbank " & sFolder & " gelöscht")

                On Error GoTo 0

                Exit Sub
ErrorHandler:
                Select Case Err.Number
                    ' Error 75 is the runtime's path/file access error, raised for example when
                    ' the folder is still in use. It is reported to the user, and every other
                    ' error is raised again.
                    Case 75
                        Err.Clear()
                        WSMsgBox("Der Ordner " & Datenbank & " kann nicht gelöscht werden." & vbCr & vbCr _
                                & "Stellen Sie sicher, dass kein anderes Programm / Programmteil Zugriff auf diesen Ordner hat." _
                                , "KB-II-Infodatenbank löschen" _
                                , , 65530)
                    Case Else
                        Err.Raise(Err.Number)
                End Select

            End If
        Else
            ' mCount has just been refreshed inside ChooseKB, so this message appears only when no
            ' folder exists, not when the user cancels the selection.
            If mCount = 0 Then
                WSMsgBox("Keine Kassenbücher zur Löschung vorhanden." _
                    , "KB-II Info-Datenbank" _
                    , , 106)
            End If
        End If
    End Sub

    ''' <summary>
    ''' auswählen des Kassenbuchs
    ''' </summary>
    Private Function ChooseKB(ByRef Datenbank As String, ByVal DBLoeschen As Boolean) As Boolean
        Dim i As Integer
        Dim s As String = String.Empty
        Dim a As String()
        Dim ItemHelper As SelectboxItemHelper

        ChooseKB = False

        ' Re-reads the folder list so the choice always matches the current disk contents,
        ' including after a deletion.
        mCount = GetAllFolders(clsRtm.MakePath(App_DataDir), "KB2*.DBD", a, False)
        If mCount > 0 Then
            If IsBound(a) Then
                If DBLoeschen Then
                    s = "KB-II-Info löschen"
                Else
                    s = "Datenbank wählen"
                End If
                ' Builds "title|entry1|entry2…", for example "Datenbank
                ' wählen|KB223.DBD|KB224.DBD". The first token is the title, and the trailing pipe
                ' is cut off after the loop.
                s = s & "|"
                For i = 0 To UBound(a)
                    s = s & a(i) & "|"
                Next
                s = Left$(s, Len(s) - 1)
                ItemHelper = clsRtm.SelectboxConvertTextToItemHelper(s)
                ' After the For loop, i equals UBound(a)+1, and that value is what is passed as
                ' the second argument. The returned position is 1-based, so item i maps to a(i-1),
                ' and 0 means nothing was chosen.
                i = clsRtm.SelectBox(ItemHelper, i)
                If i > 0 Then
                    ChooseKB = True
                    Datenbank = a(i - 1)
                End If
            End If
        End If

    End Function

    ''' <summary>
    ''' Anzeigen einer Buchung
    ''' </summary>
    Private Function ShowDS(ByRef mDBName As String, ByVal DRNr As String, ByVal KBNr As Integer) As DialogResult
        Dim oDB As clsWSDB
        Dim oIdx As clsWSIndex
        Dim oRs As clsWSRecord
        Dim B As Workshop.GVDaten.KB2Buchung
        Dim mArgs As Dictionary(Of String, Object)
        Dim mFrm As clsShowKBIIBuchung
        Dim Names As String() = Nothing
        Dim Ergebnis As DialogResult = DialogResult.No

        On Error GoTo ErrorHandler

        Ergebnis = DialogResult.No
        ' The parameter mDBName shadows the field of the same name; here it is the full path of
        ' the year's folder.
        oDB = OpenWSDB(mDBName, True)
        If Not oDB Is Nothing Then
            oIdx = oDB.Records.Index(3)
            ' Positions index 3 at the first record for the DRNr. The loop then walks forward and
            ' stops at the first record with a different DRNr, so it relies on records with the
            ' same DRNr being adjacent in that index.
            oRs = oIdx.MoveTo(DRNr)
            While Not oRs Is Nothing
                B = New Workshop.GVDaten.KB2Buchung(oRs)
                If B.DRNr = DRNr Then
                    ' Several bookings can share a DRNr; only the one whose Nummer equals the
                    ' cash-book number from the KBNr argument is shown.
                    If B.Nummer = KBNr Then
                        mFrm = New clsShowKBIIBuchung

                        mArgs = clsRtm.ArgsToDict(Names)
                        mArgs.Add("Buchung", B)
                        mFrm.Go(New GoParams(GoParams.ProgID _
                                             , mArgs))
                        mFrm = Nothing

                        Ergebnis = DialogResult.OK
                        Exit While
                    Else
                        oRs = oIdx.MoveNext()
                    End If
                Else
                    Exit While
                End If
            End While
            oIdx = Nothing
        End If
        If Not oDB Is Nothing Then oDB.Dispose()
        oDB = Nothing

        Return Ergebnis

ErrorHandler:
        ' On any error the exception is shown and OK is returned. In the direct-display path of Go
        ' this value is overwritten with No anyway.
        Call (New WSErrPtnr(Err.GetException)).Show()
        Ergebnis = DialogResult.OK

        Return Ergebnis
    End Function

    ''' <summary>
    ''' Anzeigen der KB-II-Info
    ''' </summary>
    Private Sub KBIIAnzeigen(ByVal Jahrgang As String)
        Dim sFolder As String = String.Empty

        If Len(Jahrgang) = 0 Then
            Jahrgang = Right$(GVDatum, 2)
        End If

        sFolder = clsRtm.MakePath(App_DataDir, "KB2" & Right$(Jahrgang, 2) & ".DBD")

        ' If the requested year has no files, the user picks another database. A cancelled choice
        ' returns Nothing, which Len treats as length 0 and so leads to the "no cash books"
        ' message.
        If Not Exist(MakePath(sFolder, "*.*")) Then
            sFolder = Jahrgangwechseln()
        End If

        If Len(sFolder) > 0 Then
            ' The year is taken from the chosen folder again, so mJahrgang follows the folder that
            ' is actually opened.
            Jahrgang = Right$(BaseName(sFolder), 2)
            mJahrgang = Jahrgang

            ' The null-conditional operator leaves mIdx Nothing when no KBInfo database exists for
            ' the year; in that case nothing is shown.
            mIdx = DBs.DBs.KBInfo(ToInteger(Jahrgang))?.Records.Index(0)

            If Not mIdx Is Nothing Then
                mHasData = (mIdx.Count > 0)

                ' The grid and its buttons are created only once; later year changes only rebind
                ' the existing grid to the new index.
                If frmGrid Is Nothing Then
                    frmGrid = New frmDatengrid(mIdx)
                    With frmGrid
                        .ShowStatusbar = True
                        .UseExtraButtons = True
                        .ButtonsRight = True
                        .RegistryName = "frmKBIIInfo"
                        .Caption = "KB-II-Info-Datenbank"
                        .ReadOnly = True
                        If Not mWechsel Then
                            .OnlyCloseButton = True
                            .AddCommand(myButtons.btnShow, StandardText(StringIDs.Show), "Datensatz anzeigen")
                            .DefaultButton = myButtons.btnShow
                            ' The year-change button is offered only when at least one
                            ' info-database folder was counted.
                            If mCount > 0 Then .AddCommand(myButtons.idJahrgang, "&Jahrgang", "Hier wechseln Sie den Jahrgang der KBII-Info-Datenbank")
                            .AddCommand(myButtons.idSuchen, CreateDefaultText("#104&u"), "Suche in der KB-II-Info-Datenbank")
                            .AddCommand(myButtons.idRegister, "&Register", "Die Akte zur markierten Buchung öffnen")
                            .AddCommand(myButtons.idStatistikJahre, "&Statistik nach Jahren", "statistische Auswertung der Buchungen nach Aktenjahrgängen", , , , , 2)
                            .AddCommand(myButtons.idDokuPauschale, "alte Akten mit &Dokupausch.", "Auflistung älterer Akten, zu denen in diesem KB-II-Jahrgang Buchungen mit Doku.-Pauschalen existieren", , , , , 2)
                            .AddCommand(myButtons.idStatistikSpalten, "Statistik &nach Spalten", "statistische Auswertung der Werte einer Buchungsspalte", , , , , 2)
                        End If

                        .Owner = Me
                        .Go(GoParams)
                    End With
                Else
                    frmGrid.InitGrid(mIdx, vbNullString, vbNullString)
                End If
            End If
        Else
            WSMsgBox("Es sind keine Kassenbücher vorhanden." _
                    , "KB-II Info-Datenbank" _
                    , , 106)
        End If
    End Sub

    ''' <summary>
    ''' Kassenbuch ändern
    ''' </summary>
    Private Function Jahrgangwechseln() As String
        Dim sFolder As String = String.Empty
        sFolder = Nothing

        ' ChooseKB returns only a folder name, so it is joined with the data directory to give a
        ' full path; on cancel, Nothing is returned unchanged.
        If ChooseKB(sFolder, False) Then
            sFolder = MakePath(App_DataDir, sFolder)
        End If

        Return sFolder

    End Function

    Private Sub frmGrid_GridDblClick(ByVal R As clsWSRecord, ByVal RecordMaske As clsControl) Handles frmGrid.GridDblClick
        'either-or: Schaltflächen oder Doppelklick!
        If mHasData Then frmGrid_CommandClick(Nothing, New WSCommandClickEventArgs(myButtons.btnShow))
    End Sub

    ''' <summary>
    ''' Die Schaltflächen des Grids: Buchung anzeigen, Schließen, Jahrgang wechseln, Suche, Akte
    ''' öffnen, die beiden Statistiken und die Doku-Pauschalen zum gezeigten Jahrgang.
    ''' </summary>
    Private Sub frmGrid_CommandClick(sender As Object, e As WSCommandClickEventArgs) Handles frmGrid.CommandClick
        Dim sDRNr As String
        ' Every command gets the database name, for example "KB224" for year "24". Statistics add
        ' a "Typ" entry of "JAHRE" or "SPALTEN" on top of it.
        Dim Args As New Dictionary(Of String, Object) From {{"KBName", "KB2" & mJahrgang}}

        Select Case e.ID
            Case myButtons.btnShow
                If mHasData AndAlso frmGrid.Record IsNot Nothing Then
                    Call New clsShowKBIIBuchung().Go(New GoParams(GoParams.ProgID, New Dictionary(Of String, Object) From {{"Buchung", New KB2Buchung(frmGrid.Record)}}))
                End If
            Case myButtons.btnSchliessen
                frmGrid.Schliessen()
            Case myButtons.idJahrgang
                sDRNr = Jahrgangwechseln()
                If Len(sDRNr) > 0 Then
                    ' Marks the reload as a year change before the grid is rebound to the other
                    ' year's index.
                    mWechsel = True
                    KBIIAnzeigen(Right$(BaseName(sDRNr), 2))
                End If
            Case myButtons.idSuchen
                WSStart.CallProgID(ProgIDs.KB2SucheInInfoDB, Args)
            Case myButtons.idRegister
                If frmGrid.Record IsNot Nothing Then
                    ' Ein "I" vorn steht für das DR-I, sonst gilt die sechsstellige DR-II-Nummer.
                    sDRNr = (New KB2Buchung(frmGrid.Record)).DRNr
                    If Left$(sDRNr, 1) = "I" Then
                        WSStart.CallProgID(ProgIDs.DR1BearbeitenAkte, "/Seite:Partei /DRNr:" & Mid(sDRNr, 2))
                    ElseIf Len(sDRNr) = 6 Then
                        WSStart.CallProgID(ProgIDs.DR2BearbeitenAkte, "/Seite:Partei /DRNr:" & sDRNr)
                    End If
                End If
            Case myButtons.idStatistikJahre, myButtons.idStatistikSpalten
                Args.Add("Typ", If(e.ID = myButtons.idStatistikJahre, "JAHRE", "SPALTEN"))
                WSStart.CallProgID(ProgIDs.KB2InfoStatistik, Args)
            Case myButtons.idDokuPauschale
                WSStart.CallProgID(ProgIDs.KB2DokuPauschaleBayern, Args)
        End Select
    End Sub

    Private Sub frmGrid_RowChange() Handles frmGrid.RowChange

        Dim sKey As String
        Dim eOption As eSperren
        Dim oAkte As DRAkte = Nothing

        On Error GoTo Err_Handler

        With frmGrid
            If Not .Record Is Nothing Then
                sKey = (New KB2Buchung(.Record)).DRNr
                ' A DRNr containing "S" anywhere, in either case, is shown as a taken-over DR-I
                ' page without any file lookup. Otherwise any "I" selects DR-I and the first
                ' character is dropped before the lookup.
                If InStr(1, UCase$(sKey), "S") = 0 Then
                    If InStr(1, UCase$(sKey), "I") > 0 Then
                        eOption = eSperren.DR1
                        sKey = Mid(sKey, 2)
                    Else
                        eOption = eSperren.DR2
                    End If
                    oAkte = Allgemein.Register.Akte(eOption, sKey, False)
                    ' When no file is found, the status text becomes Nothing instead of a stale
                    ' Rubrum.
                    .Statustext = oAkte?.Rubrum
                Else
                    .Statustext = "Übernommene DR-I-Seite"
                End If
            End If
        End With

Err_Exit:
        Exit Sub

Err_Handler:
        ' Error 9 (subscript out of range) is ignored silently while scrolling; all other errors
        ' are reported and then cleared.
        If Err.Number = 9 Then
            Err.Clear()
            GoTo Err_Exit
        End If

        WSMsgBox("Beim Anzeigen der KB-II-Info-Datenbank ist folgender Fehler aufgetreten:" & vbCr _
                 & vbCr _
                 & ErrorMessage(Err) & vbCr _
                 & vbCr _
                 & "Bitte melden Sie diesen Fehler an Beispielsoft." _
                 , "KB-II-Info-Datenbank" _
                 , , 65530)
        Err.Clear()
        Resume Err_Exit
    End Sub

    Private Sub frmGrid_DisposeWS() Handles frmGrid.DisposeWS
        ' Closing the grid releases the index and then this object itself.
        mIdx?.Dispose()
        mIdx = Nothing

        Me.Dispose()
    End Sub

    Private Sub frmGrid_Shown(sender As Object, e As EventArgs) Handles frmGrid.Shown
        HighlightLastEntry()
    End Sub

    Private Sub HighlightLastEntry()
        With frmGrid.DatenGrid
            ' Rows are zero-based, so Count - 1 selects the last record; with 12 records that is
            ' row 11.
            .CurrentRow = .RecordSet.Count - 1
        End With
    End Sub

    Private Sub clsKB2InfoDB_DisposeWS() Handles Me.DisposeWS
        ' Runs when this object is disposed. It disposes the grid and only clears the index
        ' reference, because the grid's own DisposeWS handler disposes the index.
        frmGrid?.Dispose()
        frmGrid = Nothing

        mIdx = Nothing
    End Sub
End Class
