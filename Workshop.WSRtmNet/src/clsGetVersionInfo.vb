' Loads a plain-text change log, parses it into versions with categorised change entries, and can
' show them in a version-info form with a tree of versions and a list of entries. Go stores the
' file name and help ID and, if the file exists, calls ReadVersionFile. ReadVersionFile reads the
' whole file and hands the text to AnalyseData, which fills mChangeLog. When at least one version
' was found and display was requested, ReadVersionFile creates the form, builds the tree with
' AddNodes and then shows it. Tree clicks and button clicks come back through the form's events to
' fill the list, search it or print. The count properties read only the first parsed version, so
' they return 0 until a load has produced data.
Imports System.ComponentModel
Imports System.IO
Imports System.Runtime.InteropServices
Imports Workshop.Djs
Imports Workshop.wsCheckListBox
''' <summary>
''' Klasse Versioninfo aufrufen und auslesen
''' </summary>
<ComVisible(False)>
Public Class clsGetVersionInfo
    Inherits WSClass
#Region "Klassenvariabeln"
    Private Const FRMCAPTION = "Versionsinfo"                    'frm.Caption 
    ''' <summary>
    ''' Key of the tree's root node "Versionen"; version nodes hang below it.
    ''' </summary>
    Private Const TOPKEY = "Top"
    Private Const BUILD = "Build"
    Private Const BUILDINFO = "Build %1 vom %2"
    ''' <summary>
    ''' The three category suffixes are appended to the version index to form child node keys, such
    ''' as 0Neu or 3Korr, which frmChangeLog_NodeClick splits again to find the version and the
    ''' category.
    ''' </summary>
    Private Const NEUKEY = "Neu"
    ''' <summary>
    ''' Prefix for version node keys, followed by the version number, so these keys never start with
    ''' the numeric index that category keys use.
    ''' </summary>
    Private Const VERSIONKEY = "V"
    Private Const VERBESSERKEY = "Verbesser"
    Private Const KORRKEY = "Korr"

    ''' <summary>
    ''' Replaced by a fresh container on every ReadVersionFile call; index 0 is the first Build
    ''' block found in the file.
    ''' </summary>
    Private mChangeLog As clsChangeLog       'Definitionscontainer für die Anzeige der Versionsinformationen
    ''' <summary>
    ''' Declared WithEvents so that the NodeClick and CommandClick handlers below receive the form's
    ''' events.
    ''' </summary>
    Private WithEvents frmChangeLog As frmVersionInfo
    Private mFileName As String              'Enthält den Dateinamen der Version.dat
    Private mHID As Integer                  'Enthält die Hilfeseiten-ID für das Hilfe-Event
    ''' <summary>
    ''' Set by Go only when the file exists; ReadVersionFile opens the form only when this is True.
    ''' </summary>
    Private mShowData As Boolean
    Private mNumberOfVersions As Integer     'Enthält die Anzahl der Eintragungen in der Datei Version.dat
    ''' <summary>
    ''' Kept across searches so the input box is prefilled; when empty it is reloaded from the
    ''' registry.
    ''' </summary>
    Private mSuchbegriff As String           'Enthält den zuletzt verwendeten Suchbegriff
#End Region

#Region "Sichtbare Eigenschaften"
#End Region

#Region "Nicht sichtbare Eigenschaften"
    ''' <summary>
    ''' Registry path under HKEY_CURRENT_USER in which SearchData stores the last search term, built
    ''' from PROG_ID plus the fixed subkey Versionsinfo.
    ''' </summary>
    Private ReadOnly Property REGKEY As String
        Get
            Return PROG_ID & "\" & "Versionsinfo"
        End Get
    End Property
#End Region

#Region "Initialisierung und Termination"
    Public Sub New()
        MyBase.New()
        ' An empty container lets the Anzahl properties return 0 before any file has been read.
        mChangeLog = New clsChangeLog
    End Sub

    Private Sub clsGetVersionInfo_DisposeWS() Handles Me.DisposeWS
        mChangeLog = Nothing
        ' The form is disposed here because this class created it in ReadVersionFile.
        frmChangeLog?.Dispose()
        frmChangeLog = Nothing
    End Sub
#End Region

#Region "Sichtbare Funktionen / Methoden"
    ''' <summary>
    ''' Anzahl der Neuerungen in der letzten Version
    ''' </summary>
    ''' <returns>Integer</returns>
    Public ReadOnly Property AnzahlNeuerungen As Integer
        Get
            ' The count check keeps index 0 from being read on an empty log; the same guard
            ' appears in the two properties below.
            If mChangeLog.Count > 0 Then
                Return mChangeLog(0).Neuerungen.Count
            Else
                Return 0
            End If
        End Get
    End Property

    ''' <summary>
    ''' Anzahl der Verbesserungen in der letzten Version
    ''' </summary>
    ''' <returns>Integer</returns>
    Public ReadOnly Property AnzahlVerbesserungen As Integer
        Get
            If mChangeLog.Count > 0 Then
                Return mChangeLog(0).Verbesserungen.Count
            Else
                Return 0
            End If
        End Get
    End Property

    ''' <summary>
    ''' Anzahl der Korrekturen in der letzten Version
    ''' </summary>
    ''' <returns>Integer</returns>
    Public ReadOnly Property AnzahlKorrekturen As Integer
        Get
            If mChangeLog.Count > 0 Then
                Return mChangeLog(0).Korrekturen.Count
            Else
                Return 0
            End If
        End Get
    End Property

    ''' <summary>
    ''' Versionsinfo aus der Datei Version.dat anzeigen
    ''' </summary>
    ''' <param name="HelpID"></param>
    ''' <param name="FileName"></param>
    Public Overloads Function Go(ByVal HelpID As Integer, ByVal FileName As String, ByVal ShowData As Boolean) As Integer

        mFileName = FileName            'Parameter merken (Dateiname der Textdatei Version.dat, Help ID)
        mHID = HelpID

        ' When the file is missing, nothing is parsed, the previous mChangeLog is kept and 0 is
        ' returned.
        If Exist(mFileName) Then        'Textdatei prüfen
            mShowData = ShowData
            Return ReadVersionFile()    'Anyliesieren der Versionsdatei und Anzeige im Formular
        Else
            Return 0
        End If
    End Function
#End Region

#Region "Nicht Sichtbare Funktionen / Methoden"
    ''' <summary>
    ''' Liest die Datei Version.dat ein und gibt deren Inhalt aus.
    ''' </summary>
    ''' <returns>Anzahl der gefundenen und geladenen Versionen</returns>
    Private Function ReadVersionFile() As Integer
        Dim F As FileStream       'Variabeln für den Verarbeitung der Datei
        Dim Ende As Long
        Dim Inhalt As String

        ' Resetting both the container and the count means a second Go call does not add versions
        ' to those of an earlier call.
        mChangeLog = New clsChangeLog
        mNumberOfVersions = 0
        F = OpenBinary(mFileName)

        If Not F Is Nothing Then
            Ende = F.Length
            ' The buffer is filled with spaces to the file length so that WS_Get can read the
            ' whole file from position 1 into it in one call.
            Inhalt = Space(CInt(Ende))
            WS_Get(F, 1, Inhalt)
            WS_Close(F)
            ' Trimming removes surrounding whitespace; a file holding only whitespace therefore
            ' gives 0 versions and no form.
            Inhalt = Trim(Inhalt)
            If Len(Inhalt) > 0 Then
                AnalyseData(Inhalt)
            End If
        End If

        ReadVersionFile = 0

        If mNumberOfVersions > 0 Then
            ReadVersionFile = mNumberOfVersions
            If mShowData Then
                frmChangeLog = New frmVersionInfo
                With frmChangeLog
                    ' The tree is filled before the form's Go, so it is already populated when the
                    ' form is shown.
                    Call AddNodes()
                    ' mHID is passed as the ProgItem and Me as the owner of the MDI child form.
                    .Go(New GoParams(New ProgItem(mHID), Nothing, Declarations.MDITypes.MDIChild, Me, wsIcons.eIcons.NOICON, Nothing))
                End With
            End If
        End If
    End Function

    Private Sub AddNodes()
        Dim mTree As TreeView = Nothing
        Dim mText As String
        Dim I As Integer
        Dim Found As Boolean
        Dim WN As TreeNode = Nothing       'Wurzelnode
        Dim rt As TreeNode = Nothing
        Dim nd As TreeNode = Nothing
        Dim N As clsOneVersion

        ' AddNodes needs the form, so it only works after ReadVersionFile has created it.
        If frmChangeLog Is Nothing Then Exit Sub
        mTree = frmChangeLog.tvVersionen
        With mTree
            .Nodes.Clear()
            .ShowPlusMinus = True
            .LabelEdit = False
            ' The indent is a fixed multiple of ABSTAND; Tag 1 is set on the tree itself.
            .Indent = 3 * ABSTAND
            .Tag = 1
            WN = .Nodes.Add(TOPKEY, "Versionen")
        End With

        'Neuerungen Verbesserungen Korrekturen als Dokument in Schichten hängen
        For I = 0 To mNumberOfVersions - 1
            N = mChangeLog.Item(I)
            ' Versions whose NumberOfChanges is 0 get no tree node at all.
            If N.NumberOfChanges > 0 Then
                ' Errors are suppressed only around adding the version node; if the add raises
                ' one, Err is non-zero and this version gets no category children.
                On Error Resume Next
                With WN
                    nd = .Nodes.Add(VERSIONKEY & N.Versionsnummer,            'key
                                    BUILD & " " & N.Versionsnummer & " vom " & DateTo8(N.Datum))     'Text
                    If Err.Number = 0 Then

                        On Error GoTo 0
                        'Neuerungen
                        If N.Neuerungen.Count > 0 Then
                            mText = " Neuerungen"
                            If N.Neuerungen.Count = 1 Then
                                ' Cutting the last two characters gives the singular form: "
                                ' Neuerungen" becomes " Neuerung", so one entry reads "1
                                ' Neuerung".
                                mText = Left$(mText, Len(mText) - 2)
                            End If
                            ' The key holds the loop index, not the version number, because
                            ' NodeClick uses it directly as the index into mChangeLog.
                            nd.Nodes.Add(I & NEUKEY, N.Neuerungen.Count & mText)
                            ' Only the first category node of the first version is remembered, so
                            ' that it can be expanded and selected after the loop.
                            If I = 0 And Not Found Then
                                With nd.Nodes
                                    rt = .Item(.Count - 1)
                                End With
                                Found = True
                            End If

                        End If

                        'Verbesserungen
                        If N.Verbesserungen.Count > 0 Then
                            mText = " Verbesserungen"
                            If N.Verbesserungen.Count = 1 Then
                                ' " Verbesserungen" becomes " Verbesserung" for a single entry.
                                mText = Left$(mText, Len(mText) - 2)
                            End If
                            nd.Nodes.Add(I & VERBESSERKEY, N.Verbesserungen.Count & mText)
                            If I = 0 And Not Found Then
                                With nd.Nodes
                                    rt = .Item(.Count - 1)
                                End With
                                Found = True
                            End If
                        End If

                        'Korrkturen
                        If N.Korrekturen.Count > 0 Then
                            mText = " Korrekturen"
                            If N.Korrekturen.Count = 1 Then
                                ' " Korrekturen" becomes " Korrektur" for a single entry;
                                ' Anpassungen get no tree node.
                                mText = Left$(mText, Len(mText) - 2)
                            End If
                            nd.Nodes.Add(I & KORRKEY, N.Korrekturen.Count & mText)
                            If I = 0 And Not Found Then
                                With nd.Nodes
                                    rt = .Item(.Count - 1)
                                End With
                                Found = True
                            End If
                        End If
                    End If
                    On Error GoTo 0
                End With
            End If
        Next I
        ' rt stays Nothing when the first version has no Neuerungen, Verbesserungen or
        ' Korrekturen, and then nothing is preselected.
        If rt IsNot Nothing Then
            If Not frmChangeLog Is Nothing Then
                With rt
                    .Expand()
                    .Checked = True
                End With
                mTree.SelectedNode = rt
                mTree.Select()
            End If
        End If
    End Sub


    ''' <summary>
    ''' Analyse der Textdatei
    ''' </summary>
    ''' <param name="Text"></param>
    Private Sub AnalyseData(ByVal Text As String)
        Dim I, J, K As Integer
        Dim Data() As String
        Dim VersionLines() As String
        Dim ItemDatum As String
        Dim ItemNummer As String = String.Empty
        Dim ItemText As String
        Dim ItemBezeichnung As String
        Dim mMax As Integer
        Dim V As clsOneVersion = Nothing
        Dim C As clsOneChange = Nothing

        ' Everything before the first "Build" (case-sensitive) is dropped, so the text then starts
        ' with a Build block.
        I = InStr(1, Text, BUILD, CompareMethod.Binary)
        If I > 0 Then Text = Mid$(Text, I)

        ' A run of ten hyphens ends the parsed part; text from there on is ignored.
        I = InStr(1, Text, New String("-"c, 10))
        If I > 0 Then Text = Left$(Text, I - 1)
        ' Because the text now starts with "Build", element 0 of the split is the empty part
        ' before it, and the loop starts at 1.
        Data = Split(Text, BUILD, , CompareMethod.Binary)
        If IsBound(Data) Then
            mMax = UBound(Data)
            For I = 1 To mMax
                ' Within one block, the tab-separated field 0 is the header and every further
                ' field is one change entry.
                VersionLines = Split(Data(I), vbTab, , CompareMethod.Binary)
                If IsBound(VersionLines) Then
                    ItemDatum = Nothing
                    ItemText = BUILDINFO               'Name des Eintrages

                    'erzeuge Text ohne Fehler beim split
                    VersionLines(0) = Replace(VersionLines(0), ": (", ":(")
                    J = InStr(1, VersionLines(0), ":(")
                    If J > 0 Then
                        ItemNummer = Trim$(Left$(VersionLines(0), J - 1))
                        ' K is the first ")" in the header, so the date text is what lies between
                        ' ":(" and that bracket; without ":(" the version gets no number or date.
                        K = InStr(1, VersionLines(0), ")")
                        If K > 0 Then
                            ItemDatum = DateTo8(Mid$(VersionLines(0), J + 2, K - J - 2))
                            VersionLines(0) = Mid$(VersionLines(0), K + 1)
                        End If
                    End If
                    V = New clsOneVersion(ItemDatum, ItemNummer)

                    With V
                        For J = 1 To UBound(VersionLines)              'maximale Nummer der Elemente in der Zeile
                            ' CR and LF are removed so that line breaks in the file do not end up
                            ' in entry texts.
                            VersionLines(J) = Trim$(Replace(Replace(VersionLines(J), vbCr, Nothing), vbLf, Nothing))
                            If Len(VersionLines(J)) > 0 Then              'Versionszeile nicht leer
                                ' The first character is the category marker and is skipped here;
                                ' the Select Case below reads it from the original field.
                                ItemText = Trim(Mid$(VersionLines(J), 2))
                                ' The text before the first colon becomes the topic, so "+Druck:
                                ' neue Vorschau|Zeile 2" gives topic Druck, a text with a line
                                ' break in place of "|", and a Neuerung.
                                K = InStr(1, ItemText, ":", 0)
                                If K > 0 Then
                                    ItemBezeichnung = Left$(ItemText, K - 1)
                                    ItemText = Trim(Mid$(ItemText, K + 1))
                                Else
                                    ItemBezeichnung = Nothing
                                End If
                                ItemText = Replace(ItemText, "|", vbCrLf)              'neue Zeilen mit eingebaut
                                C = New clsOneChange(0, ItemBezeichnung, ItemText)
                                ' Entries whose marker is not +, o, - or * are parsed but not
                                ' added to any category.
                                Select Case Left$(VersionLines(J), 1)
                                    Case "+"
                                        .Neuerungen.Add(C)
                                    Case "o"
                                        .Verbesserungen.Add(C)
                                    Case "-"
                                        .Korrekturen.Add(C)
                                    Case "*"
                                        .Anpassungen.Add(C)
                                End Select
                            End If
                            ItemText = Nothing
                        Next
                    End With
                    ' Every block that yields a split result is added, even when it has no
                    ' entries; AddNodes later skips those.
                    mChangeLog.Add(V)
                End If
            Next
        End If

        If mChangeLog IsNot Nothing Then
            mNumberOfVersions = mChangeLog.Count
        End If
    End Sub

    Private Sub SearchData()
        Dim I As Integer
        Dim UB As Integer
        Dim J As Integer
        Dim mListview As ListView = Nothing
        Dim SearchLI As ListViewItem = Nothing

        If frmChangeLog Is Nothing Then Exit Sub
        mListview = frmChangeLog.lstView
        If Not mListview Is Nothing Then
            With mListview
                UB = .Items.Count - 1
                ' The search starts only when the list holds more than one item.
                If UB > 0 Then
                    If Len(mSuchbegriff) = 0 Then
                        mSuchbegriff = RegLesen(HKeys.HKEY_CURRENT_USER, REGKEY, "Suchbegriff")
                    End If
                    If .SelectedItems.Count = 1 Then
                        ' The search continues after the current selection; with no single
                        ' selection, or past the end, it starts at 0.
                        J = .SelectedItems(0).Index + 1            'mit dem folgenden Element beginnen
                    Else
                        J = 0
                    End If

                    Select Case J
                        Case Is < 0
                            J = 0
                        Case Is > UB
                            J = 0
                    End Select

                    ' Cancelling the input box returns an empty string, which ends the search and
                    ' leaves the stored term unchanged.
                    mSuchbegriff = InputBox("Geben Sie den Suchbegriff ein", "Suchen", mSuchbegriff)

                    If Len(mSuchbegriff) > 0 Then
                        RegSchreiben(HKeys.HKEY_CURRENT_USER, REGKEY, "Suchbegriff", mSuchbegriff)
                        For I = J To UB
                            ' The match is case-insensitive (CompareMethod.Text) and checks both
                            ' the first column and the first subitem.
                            If InStr(1, .Items.Item(I).Text, mSuchbegriff, CompareMethod.Text) > 0 Or InStr(1, .Items.Item(I).SubItems.Item(1).Text, mSuchbegriff, CompareMethod.Text) > 0 Then
                                SearchLI = .Items.Item(I)
                                Exit For
                            Else
                                ' The wrap-around offer is made only when the search did not start
                                ' at 0; after wrapping J is 0, so the question is not asked again.
                                If I = UB And J > 0 Then
                                    If WSMsgBox("Das Ende der Liste wurde erreicht, soll die Suche beim Ersten Element fortgesetzt werden?", "Suchen", Declarations.WSMsgBoxButtons.YesNo, Declarations.TDStandardIcon.Question, Nothing) = TaskDialogResult.Yes Then
                                        UB = J
                                        J = 0
                                        I = -1
                                    End If
                                End If
                            End If
                        Next I
                    End If
                End If
            End With
        End If

        If SearchLI IsNot Nothing Then SearchLI.Selected = True
        WSSetFocus(mListview)

    End Sub

    Private Sub PrintHeader(ByVal Drucker As Druck, ByRef Zeile As Double)
        WSMsgBox("Drucken muss noch gemacht werden. wsrtmNet: clsGetVersion - PrintHeader", "Noch machen", Declarations.WSMsgBoxButtons.OKOnly)
    End Sub

    Private Sub PrintNewPage(ByVal Drucker As Druck, ByRef Zeile As Double)
        WSMsgBox("Drucken muss noch gemacht werden. wsrtmNet: clsGetVersion - PrintNewPage", "Noch machen", Declarations.WSMsgBoxButtons.OKOnly)
    End Sub

    Private Sub PrintChangeItems(ByVal Drucker As Druck, ByVal Changes As clsChanges, ByVal Ueberschrift As String, ByRef Zeile As Double)
        WSMsgBox("Drucken muss noch gemacht werden. wsrtmNet: clsGetVersion - PrintChangeItems", "Noch machen", Declarations.WSMsgBoxButtons.OKOnly)
    End Sub

    Private Sub PrintList(ByVal Preview As Boolean)
        WSMsgBox("Drucken muss noch gemacht werden. wsrtmNet: clsGetVersion - PrintList", "Noch machen", Declarations.WSMsgBoxButtons.OKOnly)
    End Sub


    Private Sub frmChangeLog_NodeClick(Node As TreeNode) Handles frmChangeLog.NodeClick
        Dim mListview As ListView
        Dim mVersion As Integer
        Dim mKey As String
        Dim Item As clsOneChange
        Dim mLi As ListViewItem

        If Node Is Nothing Then Exit Sub
        If frmChangeLog Is Nothing Then Exit Sub
        mListview = frmChangeLog.lstView
        If mListview Is Nothing Then Exit Sub
        With Node
            ' Category keys such as 12Korr are read as a numeric index, and the key is then cut
            ' after as many characters as that number has digits, giving 12 and Korr.
            mVersion = IntVal(.Name)
            If mVersion < 0 Then Exit Sub
            mKey = Mid$(.Name, Len(CStr(mVersion)) + 1)
            If mChangeLog Is Nothing Then Exit Sub
            If mVersion < 0 Then Exit Sub
            If mVersion > mChangeLog.Count Then Exit Sub

            With mListview.Items
                ' The list is cleared before the category is checked, so clicking a version node
                ' or the root leaves it empty.
                .Clear()
                ' Errors while filling the list, such as an index beyond the last version, are
                ' suppressed until the Select ends.
                On Error Resume Next
                Select Case mKey
                    Case NEUKEY
                        For Each Item In mChangeLog.Item(mVersion).Neuerungen
                            mLi = .Add(Item.Thema)
                            mLi.SubItems.Add(Item.Text)
                        Next
                    Case VERBESSERKEY
                        For Each Item In mChangeLog.Item(mVersion).Verbesserungen
                            mLi = .Add(Item.Thema)
                            mLi.SubItems.Add(Item.Text)
                        Next
                    Case KORRKEY
                        For Each Item In mChangeLog.Item(mVersion).Korrekturen
                            mLi = .Add(Item.Thema)
                            mLi.SubItems.Add(Item.Text)
                        Next
                End Select
                On Error GoTo 0
            End With
        End With

    End Sub

    Private Sub frmChangeLog_CommandClick(sender As Object, e As WSCommandClickEventArgs) Handles frmChangeLog.CommandClick
        Select Case e.ID
            Case frmVersionInfo.eVersionButtons.btnSuchen
                'aktuelle Selection Code verwenden
                SearchData()
            Case frmVersionInfo.eVersionButtons.btnDrucken, frmVersionInfo.eVersionButtons.btnVorschau
                ' The print and preview buttons share one routine; only btnVorschau passes True
                ' for the preview.
                Call PrintList(e.ID = frmVersionInfo.eVersionButtons.btnVorschau)
        End Select
    End Sub
#End Region


End Class
