' Shows a document folder in a wsDoku control, optionally beside a folder tree that is either
' built from the base directory or filled by an owner object, and imports files into that folder.
' Files arrive by drag and drop, by clipboard paste, through the control's AddDocFile event or
' through an "Add" argument to Go. Each of these routes reaches AddDoc unless AddID names another
' program to call instead. ExtractArgs reads the arguments into the m-fields that SaveData later
' uses. Unless the import is silent, a frmWSAssistent wizard first collects the target record and
' the new file name. Layout, sort settings and the last selected tree node are kept in the user
' registry under RegistryName from Load to Unload.
Imports System.IO

<System.Runtime.InteropServices.ComVisible(False)> Public Class frmShowDoku
  Inherits WSForm
  Private Const AssiCaption = "Dokumentenmanagement"
  ''' <summary>
  ''' Fixed key for this program that does not depend on RegistryName; only the last folder of the
  ''' file dialog is stored here, while the layout values go under mRegKey.
  ''' </summary>
  Private ReadOnly REGKEY As String = clsCommon.PROG_ID & "\" & "Dokumentenmanagement"

  ''' <summary>
  ''' GetObject and GetValue are raised only when no owner object is set; the handler returns its
  ''' answer through the ByRef parameter This.
  ''' </summary>
  Public Event GetObject(ByVal ObjType As String, ByRef This As Object)
  Public Event GetValue(ByVal ValType As String, ByRef This As Object)
  Public Event ButtonClick(ByVal ID As Integer)
  Public Event Added(ByVal Dokument As String)
  Public Event Command(ByVal ID As Integer, ByRef FileName As String)
  Public Event PathChange(ByVal Doku As wsDoku)
  Public Event CloseForm()

  ''' <summary>
  ''' Host object that is queried by reflection for Object, Value, SetNodes and FileOperation; it is
  ''' set in Go and cleared on unload.
  ''' </summary>
  Private mOwner As Object
  ''' <summary>
  ''' Guards the one-time work in the Activated handler; Load resets it to False.
  ''' </summary>
  Private mActivated As Boolean
  Private mBasePath As String
  Private mButtons As String

  Private mCaption As String
  ''' <summary>
  ''' Mouse button held during the last DragOver; DragDrop makes the import silent unless this was
  ''' the right button.
  ''' </summary>
  Private mDragButton As MouseButtons
  ''' <summary>
  ''' Collapsed node under the cursor that timDragging will expand when it ticks.
  ''' </summary>
  Private mDragToItem As TreeNode
  Private mHID As ProgItem
  Private mGoParams As GoParams
  Private mRegKey As String
  Private mTyp As eShowDokuTyp
  ''' <summary>
  ''' A nonzero program ID receives the import requests instead of this form; zero lets ExtractArgs
  ''' and the wizard here handle them.
  ''' </summary>
  Private mAddDocFile As Integer

  Private Const TVORDNER_MINWIDTH = 40
  Private mDatenbank As clsWSDB            ' angezeigte Daten
  Private mLinkField As Integer = 1       ' Datenbankfelder zur Verknüpfung zu den Dokumenten


  Private WithEvents Assi As frmWSAssistent

  ''' <summary>
  ''' Number of wizard pages: 2 with the record selection page, 1 without it.
  ''' </summary>
  Private mAnzahlSchritte As Integer
  Private mFileName As String      ' optionales Parameterübergabefeld für den Dateipfad
  Private mDestPath As String        ' optionales Parameterübergabefeld für den Zielpfad
  Private mFiles() As String           ' optionales Parameterübergabefeld fpr einzufügende Dateien
  Private mSilent As Boolean         ' optionales Flag zur Unterdrückung der Dialoge
  Private mLastPath As String
  Private mNewFileName As String
  ''' <summary>
  ''' True copies the files and False moves them; the value comes from the "Kopieren" argument, from
  ''' the drive comparison in ExtractArgs or from the option on the details page.
  ''' </summary>
  Private mCopy As Boolean
  Private mMitDatenbank As Boolean
  ''' <summary>
  ''' Record picked on the selection page; its field number mLinkField names the target folder.
  ''' </summary>
  Private mRecord As clsWSRecord

  ''' <summary>
  ''' Page numbers that the Assi handlers compare against: 1 and 2 with record selection, 0 and 1
  ''' without it, so the details page is always the last page.
  ''' </summary>
  Private pgDBSelect As Integer
  Private pgDetails As Integer
  Private mExplorerPath As String
  Private mExplorerView As wsDoku.eExplorerViews = wsDoku.eExplorerViews.ExplorerListView
  Private mCanChangeView As Boolean = True
  Private mCanChangeOrientation As Boolean = True
  Private mCanScan As Boolean = True
  Private mView As wsDoku.eViews = wsDoku.eViews.lvList
  Private mCanCopyMove As Boolean = True
  Private mOrientation As wsDoku.eOrientation = wsDoku.eOrientation.orVertical
  ''' <summary>
  ''' True only when PROG_ID is "GV"; it lets a tree click open a folder that does not exist yet,
  ''' provided the parent folder grants the create right.
  ''' </summary>
  Private mShowVirtuell As Boolean = clsCommon.PROG_ID = "GV"

  Public Shadows Property RegistryName() As String
    Get
      RegistryName = mRegKey
    End Get
    Set(ByVal RName As String)
      mRegKey = RName
    End Set
  End Property

  ''' <summary>
  ''' With an owner, the owner's Object member is asked first, with this form passed as an extra
  ''' argument; "DB" and "RS" fall back to the form's own database and records when the owner
  ''' returns Nothing.
  ''' </summary>
  Default Public Shadows ReadOnly Property [Object](ByVal ObjType As String) As Object
    Get
      Dim Objekt As Object = Nothing

      If mOwner Is Nothing Then
        RaiseEvent GetObject(ObjType, Objekt)
      Else
        On Error Resume Next
        Objekt = clsRtm.ReflectionValue(mOwner, "Object", ObjType, Me)
        ' Error 450 is the runtime's wrong-number-of-arguments error, so the call is repeated
        ' without the form argument for owners whose Object takes only the key.
        If Err.Number = 450 Then
          Objekt = clsRtm.ReflectionValue(mOwner, "Object", ObjType)
        End If
        Err.Clear()

        If Objekt Is Nothing Then
          Select Case UCase(ObjType)
            Case "DB"
              Objekt = mDatenbank
            Case "RS"
              If mDatenbank IsNot Nothing Then Objekt = mDatenbank.Records
          End Select
        End If
      End If
      Return Objekt
    End Get
  End Property

  ''' <summary>
  ''' Without an owner, the GetValue handler's answer is returned as it is. With an owner, the
  ''' owner's answer only gates the result: for "TARGETDIR" the current folder of wsDoku is
  ''' returned, and every other key gives Nothing.
  ''' </summary>
  Public Overrides ReadOnly Property Value(ByVal ValType As String) As Object
    Get
      Dim RueckWert = Nothing
      Dim Wert = Nothing

      If mOwner Is Nothing Then
        RaiseEvent GetValue(ValType, Wert)
        Return Wert
      Else
        On Error Resume Next
        Wert = clsRtm.ReflectionValue(mOwner, "Value", ValType, Me)
        If Err.Number = 450 Then
          Wert = clsRtm.ReflectionValue(mOwner, "Value", ValType)
        End If
        Err.Clear()

        If Wert IsNot Nothing Then
          Select Case UCase(ValType)
            Case "TARGETDIR"
              RueckWert = wsDoku.Path
          End Select
        End If

      End If
      Return RueckWert
    End Get
  End Property

  Public Property Title() As String
    Get
      Title = mCaption
    End Get
    Set(ByVal NewCaption As String)
      mCaption = NewCaption
    End Set
  End Property

  Public Property ExplorerPath As String
    Get
      Return mExplorerPath
    End Get
    Set(value As String)
      mExplorerPath = value
    End Set
  End Property

  Public Property ExplorerView As wsDoku.eExplorerViews
    Get
      Return mExplorerView
    End Get
    Set(value As wsDoku.eExplorerViews)
      mExplorerView = value
    End Set
  End Property

  Public Property CanChangeView As Boolean
    Get
      Return mCanChangeView
    End Get
    Set(value As Boolean)
      mCanChangeView = value
    End Set
  End Property

  Public Property CanChangeOrientation As Boolean
    Get
      Return mCanChangeOrientation
    End Get
    Set(value As Boolean)
      mCanChangeOrientation = value
    End Set
  End Property

  Public Property CanScan As Boolean
    Get
      Return mCanScan
    End Get
    Set(value As Boolean)
      mCanScan = value
    End Set
  End Property

  Public Property CanCopyMove As Boolean
    Get
      Return mCanCopyMove
    End Get
    Set(value As Boolean)
      mCanCopyMove = value
    End Set
  End Property

  Public Property View As wsDoku.eViews
    Get
      Return mView
    End Get
    Set(value As wsDoku.eViews)
      mView = value
    End Set
  End Property

  Public Property Orientation As wsDoku.eOrientation
    Get
      Return mOrientation
    End Get
    Set(value As wsDoku.eOrientation)
      mOrientation = value
    End Set
  End Property

  Public Property Typ() As eShowDokuTyp
    Get
      Typ = mTyp
    End Get
    Set(ByVal NewTyp As eShowDokuTyp)
      mTyp = NewTyp
    End Set
  End Property

  Public Property Datenbank() As clsWSDB
    Get
      Datenbank = mDatenbank
    End Get
    Set(ByVal NewDB As clsWSDB)
      mDatenbank = NewDB
    End Set
  End Property

  Public Property LinkField() As Integer
    Get
      LinkField = mLinkField
    End Get
    Set(ByVal NewLinkField As Integer)
      mLinkField = NewLinkField
      ' 0 is turned into 1, so the setter never stores field index 0.
      If mLinkField = 0 Then mLinkField = 1
    End Set
  End Property

  ''' <summary>
  ''' setzt das einzige Dokumentenverzeichnis 
  ''' </summary>
  ''' <remarks>das Dokumentenverzeichnis muss mit einem Backslash zu Ende gehen!</remarks>
  Public Property DocumentBase() As String
    Get
      DocumentBase = mBasePath
    End Get
    Set(ByVal Pfad As String)
      mBasePath = Pfad
    End Set
  End Property

  ''' <summary>
  ''' Errors from the control are swallowed, so an invalid path or pattern leaves the view unchanged
  ''' without a message.
  ''' </summary>
  Public Sub AddPath(ByVal Path As String, Optional ByVal Pattern As String = "*.*")
    With wsDoku
      On Error Resume Next
      .AddPath(Path, Pattern)
      On Error GoTo 0
    End With
  End Sub

  Public Property AddID() As Integer
    Get
      AddID = mAddDocFile
    End Get
    Set(ByVal ID As Integer)
      mAddDocFile = ID
    End Set
  End Property


  Public Property Buttons() As String
    Get
      Buttons = mButtons
    End Get
    Set(ByVal sKnoepfe As String)
      mButtons = sKnoepfe
    End Set
  End Property


  ''' <summary>
  ''' Preview is not used; the print command goes to wsDoku in every case.
  ''' </summary>
  Public Overloads Sub Drucken(ByVal Preview As Boolean)
    wsDoku.DoCommand(WSPrint.wsPrintCmds.Drucken)
  End Sub

  ''' <summary>
  ''' gibt einen Wert zurück, der anzeigt, welche Dateioperationen unterstützt werden
  ''' </summary>
  Public Shadows ReadOnly Property FileCaps As WSStart.FileCapabilities
    Get
      ' Five capabilities are reported; saving is not among them.
      Return WSStart.FileCapabilities.CanDelete Or WSStart.FileCapabilities.CanNew Or WSStart.FileCapabilities.CanOpen _
        Or WSStart.FileCapabilities.CanPrint Or WSStart.FileCapabilities.CanProps
    End Get
  End Property


  ''' <summary>
  ''' führt eine Dateioperation durch
  ''' </summary>
  Public Shadows Sub FileOperation(ByVal Action As WSStart.FileOp)
    Dim HostAction

    ' The control gets the first chance to run the action; only when DoCommand returns False is
    ' the owner's FileOperation called, and any error from that call is ignored.
    If Not wsDoku.DoCommand(Action) Then
      If mOwner IsNot Nothing Then
        On Error Resume Next
        HostAction = clsRtm.ReflectionValue(mOwner, "FileOperation", Action)
        On Error GoTo 0
      End If
    End If
  End Sub


  ''' <summary>
  ''' Stores the parameters, runs the "Add" import, sets up either the single-folder view or the
  ''' folder tree, restores the last selected node and copies the configured options into wsDoku
  ''' before the base Go shows the form.
  ''' </summary>
  Public Shadows Function Go(ByVal Goparams As GoParams) As TaskDialogResult
    Dim AktivName As String = String.Empty
    Dim TheForm As Form = Nothing
    Dim SOdr As TreeNode = Nothing
    Dim Parent As TreeNode
    Dim Found As Boolean
    Dim ObjFSO As IWshRuntimeLibrary.FileSystemObject
    Dim OtherOwnerFunction As String = String.Empty
    Dim Args As Dictionary(Of String, Object) = Nothing

    mGoParams = Goparams
    mHID = mGoParams.ProgID
    Args = mGoParams.Args
    ' An owner set before Go (Workshop.GVDaten's clsShowDoku does so) wins, as in WSForm.Go.
    mOwner = If(Owner, mGoParams.Owner)

    ' "Add" starts an import at once with the same dictionary, so its "Doc", "Files", "TargetDir",
    ' "Kopieren" and "Silent" entries apply; "RootName" only replaces the caption of the root
    ' node.
    If Args IsNot Nothing Then
      If Args.ContainsKey("Add") Then AddDoc(Args)
      If Args.ContainsKey("RootName") Then OtherOwnerFunction = Args("RootName").ToString()
    End If

    ' The setup below runs only when GibForm returns True.
    If WSAllgemeinCode.GibForm(TheForm, TypeName(Me), mCaption) Then
      Me.Text = mCaption

      Select Case mTyp
        ' In tree mode the splitter keeps the tree at least TVORDNER_MINWIDTH wide; any other Typ
        ' hides the tree completely.
        Case eShowDokuTyp.typTreeView
          Splitter.Panel1MinSize = TVORDNER_MINWIDTH
        Case Else 'Einzelverzeichnis
          tvOrdner.Visible = False
      End Select

      ' The single-folder type shows mBasePath directly and builds no tree.
      If mTyp = eShowDokuTyp.typEinzelverzeichnis Then
        wsDoku.Path = mBasePath
      Else
        Found = False
        ' An owner that fills the tree itself returns True from SetNodes; a missing member or any
        ' error leaves Found False, and the default tree is then built from mBasePath.
        If mOwner IsNot Nothing Then
          On Error Resume Next
          Found = CBool(clsRtm.ReflectionValue(mOwner, "SetNodes", tvOrdner))
          On Error GoTo 0
        End If

        If Not Found Then
          With tvOrdner.Nodes
            ' The root gets the key "R", which InsertFolder extends for every subfolder; UseDir
            ' never uses the root's caption, so the root always stands for mBasePath itself.
            Parent = .Add("R", IIf(Len(OtherOwnerFunction) > 0, OtherOwnerFunction, "Dokumente"))
            Parent.Expand()
            Parent = Nothing
          End With

          With New DirectoryInfo(mBasePath)
          End With

          ObjFSO = New IWshRuntimeLibrary.FileSystemObject
          InsertFolder(tvOrdner.Nodes("R").Nodes, "R", ObjFSO.GetFolder(mBasePath))
          ObjFSO = Nothing
        End If
      End If

      If mTyp = eShowDokuTyp.typTreeView Then
        tvOrdner.ImageList = imgOrdner
        ' For Each over tvOrdner.Nodes reaches only the root-level nodes; the subfolder nodes
        ' already got images 1 and 2 from InsertFolder.
        For Each SOdr In tvOrdner.Nodes
          SOdr.ImageIndex = 1
          SOdr.SelectedImageIndex = 2
        Next SOdr
        SOdr = Nothing

        ' The key saved at Unload is searched at every level of the tree. If the key is no longer
        ' present, for example a saved "RS1S2" after that folder was removed, the first root node
        ' is selected instead.
        AktivName = clsRtm.RegLesen(clsRtm.HKeys.HKEY_CURRENT_USER, mRegKey, "ActiveNode")
        On Error Resume Next
        If Len(AktivName) > 0 Then
          Dim Treffer() As TreeNode = tvOrdner.Nodes.Find(AktivName, True)
          If Treffer.Length > 0 Then SOdr = Treffer(0)
        End If
        On Error GoTo 0
        If SOdr Is Nothing Then SOdr = tvOrdner.Nodes(0)
        SOdr.EnsureVisible()
        SOdr.TreeView.SelectedNode = SOdr
      End If

      ' Options set through the properties before Go are copied into the control here; PDF editing
      ' and signing are always switched on.
      With wsDoku
        .ExplorerView = mExplorerView
        .ExplorerPath = mExplorerPath
        .CanChangeOrientation = mCanChangeOrientation
        .CanChangeView = mCanChangeView
        .CanCopyMove = mCanCopyMove
        .CanScan = mCanScan
        .CanEditPDF = True
        .CanSign = True
        .Orientation = mOrientation
        .View = mView
      End With
    Else
      TheForm.BringToFront()
      TheForm.Dispose()
      TheForm = Nothing
    End If

    Go = MyBase.Go(Goparams)
  End Function

  ''' <summary>
  ''' Mirrors the subfolders of F recursively as child nodes, with image 1 for unselected and image
  ''' 2 for selected nodes; the depth of the recursion equals the depth of the folders.
  ''' </summary>
  Private Sub InsertFolder(ByVal Nodes As TreeNodeCollection, ByVal Relation As String, ByVal F As IWshRuntimeLibrary.Folder)
    Dim Child As IWshRuntimeLibrary.Folder
    Dim I As Integer

    With F
      For Each Child In .SubFolders
        I = I + 1
        ' Keys encode the position in the folder walk, for example "R", "RS1", "RS1S2" for the
        ' second subfolder of the first one. Every node goes under the node of its parent folder.
        ' The key stored as ActiveNode is searched in the whole tree at 520, and a change in
        ' subfolder order can map it to a different folder.
        Dim Knoten As TreeNode = Nodes.Add(Relation & "S" & I, Child.Name, 1, 2)
        InsertFolder(Knoten.Nodes, Relation & "S" & I, Child)
      Next Child
    End With
  End Sub

  Public Sub ClearDoku()
    wsDoku.Clear()
  End Sub

  Public Function AddDokuCommand(ByVal ID As Integer, ByVal ContextMenu As Boolean, ByVal NeedsFile As Boolean, ByRef Caption As String) As Integer
    Return wsDoku.AddCommand(ID, ContextMenu, NeedsFile, Caption)
  End Function

  ''' <summary>
  ''' Packs a drop or paste into the same argument dictionary that AddDoc expects. "Silent" is given
  ''' as "-1", which IntVal in ExtractArgs reads as nonzero and therefore True. ExtractArgs does not
  ''' read "DropEffect"; copy or move is decided there.
  ''' </summary>
  Private Sub DoInsert(ByVal Item As TreeNode, ByRef Files() As String, ByVal DropEffect As DragDropEffects, ByVal Silent As Boolean)
    Dim Args As New Dictionary(Of String, Object)

    Args.Add("TargetDir", UseDir(Item))
    Args.Add("Files", Files)
    Args.Add("DropEffect", DropEffect)
    If Silent Then Args.Add("Silent", "-1")
    ' mAddDocFile is an Integer, so any nonzero ID sends the request to that program instead of
    ' this form.
    If mAddDocFile Then
      WSStart.CallProgID(mAddDocFile, Args)
    Else
      AddDoc(Args)
    End If
  End Sub

  ''' <summary>
  ''' Builds the folder of a node by joining the tags or captions of all its ancestors below the
  ''' root, innermost last, under mBasePath. Example: root &gt; "Akten" &gt; "Briefe" gives
  ''' mBasePath joined with Akten\Briefe, while for the root itself Path stays Nothing.
  ''' </summary>
  Private Function UseDir(ByVal Node As TreeNode) As String
    Dim Path As String = Nothing

    While Node.Parent IsNot Nothing
      ' A non-empty Tag takes precedence over the caption, so an owner-filled tree can show a
      ' caption that differs from the folder name.
      If Len(Node.Tag) > 0 Then
        Path = clsRtm.MakePath(Node.Tag, Path)
      Else
        Path = clsRtm.MakePath(Node.Text, Path)
      End If
      Node = Node.Parent
    End While

    UseDir = clsRtm.MakePath(mBasePath, Path)
  End Function


  ''' <summary>
  ''' While a wizard is open, a new request only brings that wizard to the front, because the
  ''' m-fields of the running import must not be overwritten.
  ''' </summary>
  Private Sub AddDoc(ByVal Args As Dictionary(Of String, Object))
    If Assi Is Nothing Then
      ExtractArgs(Args)
    Else
      clsRtm.WSSetFocus(Assi)
    End If
  End Sub


  ''' <summary>
  ''' Turns the argument dictionary into the m-fields, chooses between the one-page and the two-page
  ''' wizard, asks for missing input by dialog, decides copy or move, and then either saves at once
  ''' (silent) or opens the wizard.
  ''' </summary>
  Private Sub ExtractArgs(ByVal Args As Dictionary(Of String, Object))
    Dim Dlg As String() = Nothing
    Dim fPath As String = String.Empty

    ' Nothing happens for a Nothing dictionary; otherwise the fields are reset first so that no
    ' value from an earlier import carries over.
    If Args IsNot Nothing Then
      mFileName = Nothing
      mFiles = Nothing
      mCopy = False
      mDestPath = Nothing
      mSilent = False
      mLastPath = Nothing

      With Args
        If .ContainsKey("Doc") Then mFileName = CStr(.Item("Doc"))
        If .ContainsKey("Files") Then
          mFiles = CType(.Item("Files"), String())
          ' A "Files" array with exactly one element (UBound 0) and no "Doc" is treated like a
          ' single document: the element becomes mFileName and the list is cleared, so a single
          ' file gets a rename field.
          If Len(mFileName) = 0 Then
            If UBound(mFiles) = 0 Then
              mFileName = mFiles(0)
              mFiles = Nothing
            End If
          End If
        End If
        If .ContainsKey("Kopieren") Then mCopy = clsRtm.IntVal(.Item("Kopieren")) <> 0
        If .ContainsKey("Silent") Then mSilent = clsRtm.IntVal(.Item("Silent")) <> 0
        If .ContainsKey("TargetDir") Then mDestPath = CType(.Item("TargetDir"), String)

        ' Without a target folder but with a database, the record selection page comes first, and
        ' the target is derived from the chosen record in Assi_AssValidate; the drive for the copy
        ' decision is then that of mBasePath.
        If Len(mDestPath) = 0 AndAlso mDatenbank IsNot Nothing Then
          mAnzahlSchritte = 2
          pgDBSelect = 1
          pgDetails = 2

          mMitDatenbank = (mDatenbank IsNot Nothing)
          fPath = clsRtm.DriveName(mBasePath)
        Else
          ' Without a database, a missing target folder is asked for with a folder dialog; if the
          ' dialog is cancelled, mDestPath stays empty and the test below ends the import.
          If Len(mDestPath) = 0 Then
            mDestPath = clsStandarddialoge.DirBox("Zielverzeichnis", Me.Handle)
          End If
          mAnzahlSchritte = 1
          pgDBSelect = 0
          pgDetails = 1

          mMitDatenbank = False
          fPath = clsRtm.DriveName(mDestPath)
        End If
        If Len(mDestPath) > 0 OrElse mAnzahlSchritte > 1 Then

          ' Nothing was handed in, so the user picks a file; silent mode is switched off because
          ' the user is now taking part anyway. The dialog starts in the last used folder, or in
          ' Documents when none is stored.
          If Len(mFileName) = 0 AndAlso Not clsRtm.IsBound(mFiles) Then
            mSilent = False

            mLastPath = clsRtm.RegLesen(clsRtm.HKeys.HKEY_CURRENT_USER, REGKEY, "LastPath")
            If Len(mLastPath) = 0 Then mLastPath = clsRtm.GetFolderPath(Environment.SpecialFolder.Personal)

            If clsStandarddialoge.ShowOpen(Dlg, "Dokument hinzufügen", Nothing, "Alle Dateien (*.*)" & Chr(0) & "*.*", _
                        0, Nothing, mLastPath, clsStandarddialoge.eFileDialogFlags.NoFlags, WSStart.MainForm) > 0 Then mFileName = Dlg(0)
            If Len(mFileName) > 0 Then clsRtm.RegSchreiben(clsRtm.HKeys.HKEY_CURRENT_USER, REGKEY, "LastPath", clsRtm.PathName(mFileName))

          End If

          If Len(mFileName) > 0 OrElse clsRtm.IsBound(mFiles) Then

            mNewFileName = clsRtm.FileName(mFileName, False)
            ' Without an explicit "Kopieren" the drive letters decide, ignoring case. Example:
            ' with fPath "C:", a file from C:\Scan is moved, while one from D:\Scan is copied. For
            ' a list, the first file stands for all of them.
            If Not .ContainsKey("Kopieren") Then
              ' Wenn man ein Dokument aus dem selben Laufwerk hinzufügt, sollte man den Parameter "Copy" übergeben
              If UCase(clsRtm.DriveName(If(Len(mFileName) > 0, mFileName, mFiles(0)))) = UCase(fPath) Then
                mCopy = False
              Else
                mCopy = True
              End If
            End If

            ' Silent imports skip the wizard and write straight away with the values gathered so
            ' far.
            If mSilent Then
              SaveData()
            Else
              InitAssi()
            End If
          End If

        End If
      End With

    End If

  End Sub

  Private Sub InitAssi()
    ' The wizard opens only for an existing single file or a non-empty list; otherwise nothing is
    ' shown and no Assi events follow.
    If clsRtm.Exist(mFileName) OrElse clsRtm.IsBound(mFiles) Then
      Assi = New frmWSAssistent

      With Assi
        .RegistryName = "assDokumentenmanagement"
        .FormCaption = AssiCaption
        .AnzahlSchritte = mAnzahlSchritte

        ' Step captions are set only for the two-page flow; a single details page needs none.
        If mAnzahlSchritte > 1 Then
          .Schritt(1) = "Ziel auswählen"
          .Schritt(2) = "Details"
        End If
        ' This form is passed as the owner of the wizard, which runs as an MDI child.
        .Go(New GoParams(Nothing, Nothing, Declarations.MDITypes.MDIChild, Me, wsIcons.eIcons.SUCHEN, Nothing))
      End With
    End If
  End Sub

  ''' <summary>
  ''' Copies or moves mFileName, or every entry of mFiles, into mDestPath, creating that folder
  ''' first; all file errors are suppressed, and Added is raised with each target path once its
  ''' attempt is done.
  ''' </summary>
  Private Sub SaveData()
    Dim i As Integer
    Dim FSO As New IWshRuntimeLibrary.FileSystemObject

    clsRtm.CreatePath(mDestPath)

    On Error Resume Next
    If Len(mFileName) > 0 Then
      If mCopy Then
        FSO.CopyFile(mFileName, clsRtm.MakePath(mDestPath, mNewFileName), True)
      Else
        ' A move that fails, for instance because the target already exists, is retried as a copy
        ' that overwrites; the source is deleted only when that copy reported no error.
        FSO.MoveFile(mFileName, clsRtm.MakePath(mDestPath, mNewFileName))
        If Err.Number Then
          Err.Clear()
          FSO.CopyFile(mFileName, clsRtm.MakePath(mDestPath, mNewFileName), True)
          If Err.Number = 0 Then FSO.DeleteFile(mFileName, True)
        End If
      End If
      RaiseEvent Added(clsRtm.MakePath(mDestPath, mNewFileName))
    Else
      ' Each file keeps its own name in the target folder. Err is cleared on every pass so that an
      ' error from the previous file does not start the copy fallback for the next one.
      For i = 0 To UBound(mFiles)
        Err.Clear()
        If mCopy Then
          FSO.CopyFile(mFiles(i), clsRtm.MakePath(mDestPath, clsRtm.FileName(mFiles(i), False)), True)
        Else
          FSO.MoveFile(mFiles(i), clsRtm.MakePath(mDestPath, clsRtm.FileName(mFiles(i), False)))
          If Err.Number Then
            Err.Clear()
            FSO.CopyFile(mFiles(i), clsRtm.MakePath(mDestPath, clsRtm.FileName(mFiles(i), False)), True)
            If Err.Number = 0 Then FSO.DeleteFile(mFiles(i), True)
          End If
        End If
        RaiseEvent Added(clsRtm.MakePath(mDestPath, clsRtm.FileName(mFiles(i), False)))
      Next i
    End If
    On Error GoTo 0
    FSO = Nothing
  End Sub

  ''' <summary>
  ''' Fills the three wizard elements: a label with the source name or names, a rename field for
  ''' single files, and the move/copy choice.
  ''' </summary>
  Private Sub CreateDetailPage(ByRef Titel As String, ByRef Hilfe As String)
    Dim i As Integer

    Titel = "Treffen Sie Ihre Einstellungen"
    With Assi
      .Elemente = 3

      With .Data(1)
        .TypeOfControl = Declarations.assControlType.eLabel
        If Len(mFileName) > 0 Then
          .Hilfe = "Originalname"
          .Caption = mFileName
        Else
          .Hilfe = "ausgewählte Dateien:"
          ' Multiple files are listed in one label caption, one per line, separated by vbCr.
          For i = 0 To UBound(mFiles)
            .Caption = .Caption & mFiles(i) & vbCr
          Next i
        End If
      End With
      With .Data(2)
        .FirstControl = True
        ' The rename field is created only when mNewFileName is set, which in practice means a
        ' single file; for a list, element 2 keeps its default type and ValidateDetailPage skips
        ' it.
        If Len(mNewFileName) > 0 Then
          .TypeOfControl = Declarations.assControlType.eEditField
          .Hilfe = vbCr & "Geben Sie hier einen neuen Dateinamen an (ohne Dateinamenerweiterung!)"
          .Caption = "&Neuer Dateiname"
          .Typ = Declarations.eEditfieldTypen.typALLES
          .UseWidth = True
          .Result = clsRtm.BaseName(mNewFileName)
        End If
      End With
      With .Data(3)
        .TypeOfControl = Declarations.assControlType.eOptionButton
        ' The caption holds the group title before "~", the options separated by "|", and each
        ' option's help text after "@"; option 1 moves and option 2 copies.
        .Caption = "Dateioperation" & _
          "~Ve&rschieben der Datei@Die Datei wird im Originalverzeichnis gelöscht und in das Dokumentverzeichnis gelegt" & _
          "|&Kopieren der Datei@Es wird eine Kopie der Datei in das Dokumentverzeichnis gelegt"
        If mCopy Then .Result = "2" Else .Result = "1"
      End With

    End With
  End Sub

  ''' <summary>
  ''' Rejects an empty new name and a name that already exists in mDestPath; both errors point at
  ''' element 2. The checks rely on ErrObjNr arriving as 0.
  ''' </summary>
  Private Sub ValidateDetailPage(ByRef Cancel As Boolean, ByRef Msg As String, _
ByRef ErrObjNr As Integer)
    With Assi
      If .Data(2).TypeOfControl <> Declarations.assControlType.eNothing Then
        If Len(.Data(2).Result) = 0 Then
          Cancel = True
          Msg = "Sie müssen einen neuen Dateinamen angeben oder den alten übernehmen"
          ErrObjNr = 2
        End If
      End If

      If ErrObjNr = 0 Then
        If .Data(2).TypeOfControl <> Declarations.assControlType.eNothing Then
          ' The original extension is always appended. Example: the entry "Vertrag" for "scan.pdf"
          ' gives "Vertrag.pdf", so the user cannot change the extension.
          mNewFileName = .Data(2).Result & "." & clsRtm.ExtName(mFileName)

          If clsRtm.Exist(clsRtm.MakePath(mDestPath, mNewFileName)) Then
            Cancel = True
            Msg = "Die Datei " & Chr(34) & clsRtm.FileName(mNewFileName, False) & _
                     Chr(34) & " existiert bereits."
            ErrObjNr = 2
          End If
        End If
      End If
    End With
  End Sub

  ''' <summary>
  ''' Restores the layout stored under mRegKey, prepares the tree images and width in tree mode, and
  ''' computes the positions of the extra buttons from mButtons.
  ''' </summary>
  Private Sub frmShowDoku_Load(ByVal sender As Object, ByVal e As System.EventArgs) Handles MyBase.Load
    Dim Sort As String
    Dim iWert As Integer
    Dim Knopf As wsButton = Nothing
    Dim Bar() As String
    Dim Knoepfe() As String
    Dim Pos As Point

    Const DEFAULTWIDTH = 7200
    Const DEFAULTHEIGHT = 6000
    Const FRMRELEASE = "1.00"
    Const FRMDATE = "27.03.2018"
    Const FRMERSTELLTVON = "Max Beispiel"

    HideButton(eButtons.DatenschutzVerbergen)

    mActivated = False

    ' Scanning is offered only when clsScanHelper reports TWAIN support; the CanScan property is
    ' copied over this value again in Go.
    With New clsScanHelper
      wsDoku.CanScan = .Twain
    End With

    With wsDoku
      ' Only the first six characters are read; an empty or zero value keeps the control's own
      ' list height.
      iWert = clsRtm.IntVal(Strings.Left(clsRtm.RegLesen(clsRtm.HKeys.HKEY_CURRENT_USER, mRegKey, "ListHeight"), 6))
      If iWert > 0 Then .ListHeight = iWert

      Sort = clsRtm.RegLesen(clsRtm.HKeys.HKEY_CURRENT_USER, mRegKey, "DokOrientation")
      ' A missing value defaults to orientation 1. The stored value overwrites mOrientation, so it
      ' takes the place of a value set through Orientation before loading; the same applies to
      ' mView, whose default is 3.
      If Len(Sort) = 0 Then iWert = 1 Else iWert = clsRtm.IntVal(Strings.Left(Sort, 2))
      mOrientation = CType(iWert, wsDoku.eOrientation)

      .ColumnWidths = clsRtm.RegLesen(clsRtm.HKeys.HKEY_CURRENT_USER, mRegKey, "DokColumns")
      .SortKey = CType(clsRtm.IntVal(Strings.Left(clsRtm.RegLesen(clsRtm.HKeys.HKEY_CURRENT_USER, mRegKey, "DokSortKey"), 2)), wsDoku.eSortKeys)
      .SortOrder = CType(clsRtm.IntVal(Strings.Left(clsRtm.RegLesen(clsRtm.HKeys.HKEY_CURRENT_USER, mRegKey, "DokSortOrder"), 2)), SortOrder)

      Sort = clsRtm.RegLesen(clsRtm.HKeys.HKEY_CURRENT_USER, mRegKey, "DokView")
      If Len(Sort) = 0 Then iWert = 3 Else iWert = clsRtm.IntVal(Strings.Left(Sort, 2))
      mView = CType(iWert, wsDoku.eViews)

    End With

    ' Any nonzero Typ, here typTreeView, counts as tree mode.
    If mTyp Then
      With imgOrdner
        .Images.Clear()
        .Images.Add(wsIcons.GetImageIcon(wsIcons.eIcons.ZETTEL))
        .Images.Add(wsIcons.GetImageIcon(wsIcons.eIcons.OEFFNEN_ORDNER))
      End With

      With tvOrdner
        iWert = clsRtm.IntVal(clsRtm.RegLesen(clsRtm.HKeys.HKEY_CURRENT_USER, mRegKey, "OrdnerWidth"))
        ' A missing or zero width becomes 160, and widths below the minimum are raised to it.
        ' Example: stored 25 becomes 40, while 200 stays 200.
        If iWert < 1 Then iWert = 160 Else If iWert < TVORDNER_MINWIDTH Then iWert = TVORDNER_MINWIDTH
        .Width = iWert
        .ImageList = imgOrdner
        .Indent = rtmMain.gABSTAND * 2
      End With
    End If

    ' mButtons holds entries separated by "|", each made of up to four "@" parts: caption,
    ' tooltip, program ID and argument text. Empty entries are skipped.
    If Len(mButtons) > 0 Then
      Knoepfe = Microsoft.VisualBasic.Split(mButtons, "|")

      For iWert = 0 To UBound(Knoepfe)
        ' The first extra button is placed one button height plus gABSTAND above CommandButton(1),
        ' and every further one the same distance above the previous button.
        If iWert = 0 Then
          With CommandButton(1)
            Pos = New Point(.Location.X, .Location.Y - .Height - rtmMain.gABSTAND)
          End With
        End If

        If Len(Knoepfe(iWert)) > 0 Then
          ' The limit of 4 keeps any further "@" inside the argument text that is stored in Tag.
          Bar = Microsoft.VisualBasic.Split(Knoepfe(iWert), "@", 4)

          Knopf = New wsButton
          With Knopf
            .Text = Bar(0)
            .TooltipText = Bar(1)
            .Visible = True
            If UBound(Bar) > 1 Then
              .HelpContextID = clsRtm.IntVal(Bar(2))
              If UBound(Bar) > 2 Then .Tag = Bar(3)
            End If
            .Anchor = AnchorStyles.Right Or AnchorStyles.Bottom
            .Size = CommandButton(1).Size
            .Location = Pos

            Pos = New Point(.Location.X, .Location.Y - .Height - rtmMain.gABSTAND)
          End With
        End If
      Next iWert
    End If


  End Sub

  ''' <summary>
  ''' On the first activation only, all controls are brought to the front, and in tree mode the
  ''' selected node is handled like a left click, so the list shows that node's folder.
  ''' </summary>
  Private Sub frmShowDoku_Activated(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Activated
    If Not mActivated Then
      Dim Ctrl As Control

      For Each Ctrl In Controls
        Ctrl.BringToFront()
      Next Ctrl

      If mTyp Then
        If tvOrdner.SelectedNode IsNot Nothing Then
          tvOrdner_NodeMouseClick(tvOrdner.SelectedNode, New TreeNodeMouseClickEventArgs(tvOrdner.SelectedNode, MouseButtons.Left, 1, 0, 0))
        End If
      End If

      mActivated = True
    End If
  End Sub

  ''' <summary>
  ''' Saves the layout and, in tree mode, the key of the selected node, then releases the database,
  ''' the wizard, the owner and the record.
  ''' </summary>
  Private Sub frmShowDoku_Unload(ByRef Cancel As Boolean) Handles MyBase.Unload
    With wsDoku
      clsRtm.RegSchreiben(clsRtm.HKeys.HKEY_CURRENT_USER, mRegKey, "OrdnerWidth", tvOrdner.Width)
      clsRtm.RegSchreiben(clsRtm.HKeys.HKEY_CURRENT_USER, mRegKey, "ListHeight", .ListHeight)
      clsRtm.RegSchreiben(clsRtm.HKeys.HKEY_CURRENT_USER, mRegKey, "DokOrientation", CInt(.Orientation))
      clsRtm.RegSchreiben(clsRtm.HKeys.HKEY_CURRENT_USER, mRegKey, "DokColumns", .ColumnWidths)
      clsRtm.RegSchreiben(clsRtm.HKeys.HKEY_CURRENT_USER, mRegKey, "DokSortKey", CInt(.SortKey))
      clsRtm.RegSchreiben(clsRtm.HKeys.HKEY_CURRENT_USER, mRegKey, "DokSortOrder", CInt(.SortOrder))
      clsRtm.RegSchreiben(clsRtm.HKeys.HKEY_CURRENT_USER, mRegKey, "DokView", CInt(.View))
    End With
    If mTyp Then
      If tvOrdner.SelectedNode IsNot Nothing Then
        ' The node's Name is the key built by InsertFolder or set by the owner, which is what Go
        ' searches for on the next start.
        clsRtm.RegSchreiben(clsRtm.HKeys.HKEY_CURRENT_USER, mRegKey, "ActiveNode", tvOrdner.SelectedNode.Name)
      End If
    End If
    If mDatenbank IsNot Nothing Then
      mDatenbank.Dispose()
      mDatenbank = Nothing
    End If
    If Assi IsNot Nothing Then
      Assi.Schliessen()
      Assi = Nothing
    End If

    ' CloseForm is raised before mOwner is cleared, so handlers can still rely on the owner while
    ' they run.
    RaiseEvent CloseForm()
    mOwner = Nothing
    If mRecord IsNot Nothing Then mRecord.Dispose() : mRecord = Nothing
  End Sub


  ''' <summary>
  ''' Same routing as DoInsert: an external program when AddID is nonzero, otherwise the local
  ''' import.
  ''' </summary>
  Private Sub wsDoku_AddDocFile(ByVal Args As Dictionary(Of String, Object)) Handles wsDoku.AddDocFile
    If mAddDocFile Then
      WSStart.CallProgID(mAddDocFile, Args)
    Else
      AddDoc(Args)
    End If
  End Sub

  ''' <summary>
  ''' Keeps the page results when the wizard stores a page: the chosen record on the selection page,
  ''' and on the details page the new name with the original extension plus copy (option "2") or
  ''' move.
  ''' </summary>
  Private Sub Assi_AssSaveResults(ByVal Page As Integer) Handles Assi.AssSaveResults
    With Assi
      Select Case Page
        Case pgDBSelect
          mRecord = CType(.Data(1).UserObject, clsWSRecord)
        Case pgDetails
          mNewFileName = Assi.Data(2).Result & "." & clsRtm.ExtName(mFileName)

          mCopy = clsRtm.IntVal(.Data(3).Result) = 2
      End Select
    End With
  End Sub

  ''' <summary>
  ''' The selection page shows mDatenbank in a grid that fills the page; the details page is built
  ''' by CreateDetailPage.
  ''' </summary>
  Private Sub Assi_AssLoadPage(ByVal Page As Integer, ByRef Titel As String, ByRef Hilfe As String) Handles Assi.AssLoadPage
    With Assi
      Select Case Page
        Case pgDBSelect
          Titel = "Zielwahl"
          .Elemente = 1

          With .Data(1)
            .UseHeight = True
            .UseWidth = True
            .TypeOfControl = Declarations.assControlType.eDatengrid
            .Data = mDatenbank
          End With
        Case pgDetails
          CreateDetailPage(Titel, Hilfe)
      End Select
    End With
  End Sub

  ''' <summary>
  ''' A record must be chosen before the target can be known; the folder is the record's field
  ''' mLinkField joined under the directory of mBasePath. Example: a field value of 4711 gives a
  ''' subfolder named 4711 there.
  ''' </summary>
  Private Sub Assi_AssValidate(ByVal Page As Integer, ByRef Cancel As Boolean, ByRef Msg As String, _
ByRef ErrObjNr As Integer) Handles Assi.AssValidate
    Select Case Page
      Case pgDBSelect
        With Assi
          If .Data(1).UserObject Is Nothing Then
            Cancel = True
            Msg = "Sie müssen einen Datensatz auswählen"
            ErrObjNr = 1
          Else
            mRecord = CType(.Data(1).UserObject, clsWSRecord)
            mDestPath = clsRtm.MakePath(clsRtm.PathName(mBasePath), mRecord.Fields(mLinkField))
          End If
        End With
      Case pgDetails
        ValidateDetailPage(Cancel, Msg, ErrObjNr)
    End Select
  End Sub

  ''' <summary>
  ''' Runs only when the wizard finishes; cancelling imports nothing.
  ''' </summary>
  Private Sub Assi_AssReady() Handles Assi.AssReady
    SaveData()
  End Sub


  Private Sub frmShowDoku_DragEnter(ByVal sender As Object, ByVal e As DragEventArgs) Handles Me.DragEnter
    e.Effect = DragDropEffects.All
  End Sub

  ''' <summary>
  ''' Keeps the hovered node selected as the drop target, starts the timer that expands collapsed
  ''' nodes with children, and refuses data that carries no file list.
  ''' </summary>
  Private Sub tvOrdner_DragOver(ByVal sender As Object, ByVal e As DragEventArgs) Handles tvOrdner.DragOver
    Dim pItem As TreeNode

    mDragButton = Control.MouseButtons
    ' KeyState 13 is 1 (left button) + 4 (Shift) + 8 (Ctrl); this combination stops the pending
    ' expansion and clears the selection.
    If e.KeyState = 13 Then
      timDragging.Enabled = False
      mDragToItem = Nothing
      tvOrdner.SelectedNode = Nothing
    Else
      'e.KeyState=12    nur Move  oder e.KeyState=16 nur Copy
      If Not e.Data.GetDataPresent(DataFormats.FileDrop, True) Then
        e.Effect = DragDropEffects.None
      Else
        pItem = tvOrdner.HitTest(tvOrdner.PointToClient(New Point(e.X, e.Y))).Node
        ' Moving to another node cancels the pending expansion of the previous one.
        If Not pItem Is mDragToItem Then
          If Not (mDragToItem Is Nothing) Then
            timDragging.Enabled = False
            mDragToItem = Nothing
          End If
        End If

        If pItem Is Nothing Then
          e.Effect = DragDropEffects.None
        Else
          ' Dropping list items from wsDoku onto the folder they already come from is refused.
          If (pItem Is tvOrdner.SelectedNode) AndAlso wsDoku.Dragging Then
            e.Effect = DragDropEffects.None
          Else
            tvOrdner.SelectedNode = pItem
          End If

          ' Hovering over a collapsed node that has children arms the timer once; the node expands
          ' when the timer ticks, unless the cursor leaves it first.
          If Not (pItem.IsExpanded) AndAlso (pItem.Nodes.Count > 0) Then
            If (mDragToItem Is Nothing) Then
              mDragToItem = pItem
              timDragging.Enabled = True
            End If
          End If
        End If
      End If
    End If
  End Sub

  ''' <summary>
  ''' Dropped files go to the folder of the node under the cursor; a left-button drop is silent, and
  ''' a right-button drop opens the wizard.
  ''' </summary>
  Private Sub tvOrdner_DragDrop(ByVal sender As Object, ByVal e As DragEventArgs) _
Handles tvOrdner.DragDrop
    Dim pItem As TreeNode
    Dim Objekt() As String

    timDragging.Enabled = False
    mDragToItem = Nothing

    If e.Data.GetDataPresent(DataFormats.FileDrop, True) Then
      pItem = tvOrdner.GetNodeAt(tvOrdner.PointToClient(New Point(e.X, e.Y)))
      If Not pItem Is Nothing Then
        Objekt = CType(e.Data.GetData(DataFormats.FileDrop), String())
        If clsRtm.IsBound(Objekt) Then DoInsert(pItem, Objekt, DragDropEffects.Move, Not (mDragButton = MouseButtons.Right))
      End If
    End If
  End Sub

  ''' <summary>
  ''' The timer fires only once per arming; without a pending node it brings the form to the front.
  ''' </summary>
  Private Sub timDragging_Tick(ByVal sender As Object, ByVal e As System.EventArgs) Handles timDragging.Tick
    timDragging.Enabled = False
    If Not (mDragToItem Is Nothing) Then
      mDragToItem.Expand()
    Else
      Me.BringToFront()
    End If
  End Sub

  ''' <summary>
  ''' Reentrancy guard for MouseUp, because DoEvents and the popup menu can deliver another MouseUp
  ''' before the first one is finished.
  ''' </summary>
  Private bo As Boolean
  Private Sub tvOrdner_MouseUp(ByVal sender As Object, ByVal e As MouseEventArgs) Handles tvOrdner.MouseUp
    Dim AktivName As String = String.Empty
    Dim Dlg As String() = Nothing
    Dim Eff As DragDropEffects

    If bo Then Exit Sub
    bo = True
    If e.Button = MouseButtons.Right Then
      Dim HitTestInfo As TreeViewHitTestInfo = tvOrdner.HitTest(e.X, e.Y)
      Dim TNode As TreeNode

      If HitTestInfo IsNot Nothing Then
        TNode = HitTestInfo.Node
        If TNode IsNot Nothing Then
          Dim sErweitern As String

          If TNode.IsExpanded Then
            sErweitern = "&Reduzieren"
          Else
            sErweitern = "E&rweitern"
            ' The "#100" prefix is added to "Erweitern" when the node has no children, and to
            ' "Einfügen" when the clipboard holds no file list.
            If TNode.Nodes.Count < 1 Then sErweitern = "#100" & sErweitern
          End If

          Dim sEinfügen As String = "Ei&nfügen"
          If Not Clipboard.ContainsFileDropList Then sEinfügen = "#100" & sEinfügen
          Application.DoEvents()

          ' The separator counts as item 2, so 1 toggles the node and 3 pastes the clipboard files
          ' into the node's folder with the wizard shown.
          Select Case WSStart.ShowPopupMenue(Me, e.X, e.Y, 1, AktivName, New String() {sErweitern, "-", sEinfügen})
            Case 1
              If TNode.IsExpanded Then TNode.Collapse() Else TNode.Expand()
            Case 3
              If clsRtm.ClipboardPasteFiles(Dlg, Eff) > 0 Then DoInsert(TNode, Dlg, Eff, False)
          End Select
        End If
      End If
    End If
    bo = False
  End Sub

  ''' <summary>
  ''' Shows the folder of the clicked node after checking that it exists and can be read; every
  ''' failure only shows a message and leaves the current view as it is.
  ''' </summary>
  Private Sub tvOrdner_NodeMouseClick(ByVal sender As Object, ByVal e As TreeNodeMouseClickEventArgs) Handles tvOrdner.NodeMouseClick
    Dim Pfad As String = String.Empty

    Pfad = UseDir(e.Node)

    If Not clsRtm.ExistFolder(Pfad) Then
      ' A missing folder is opened only in virtual mode, and only when the parent folder allows
      ' creation; errors while setting Path are ignored.
      If mShowVirtuell Then
        If Not clsRtm.CheckFileAccess(clsRtm.PathName(Pfad), clsRtm.AccessRights.FILE_CREATE_PIPE_INSTANCE) Then
          clsRtm.WSMsgBox("Der Dokumentenpfad " & Chr(34) & Pfad & Chr(34) & " kann aufgrund fehlender Schreibrechte nicht erstellt werden.", AssiCaption, Declarations.WSMsgBoxButtons.OKOnly, Declarations.TDStandardIcon.Warning_Orange, Nothing)
        Else
          On Error Resume Next
          wsDoku.Path = Pfad
          On Error GoTo 0
        End If
      Else
        clsRtm.WSMsgBox("Der Dokumentenpfad " & Chr(34) & Pfad & Chr(34) & " wurde nicht gefunden.", AssiCaption, Declarations.WSMsgBoxButtons.OKOnly, Declarations.TDStandardIcon.Warning_Orange, Nothing)
      End If
    Else
      ' Prüfen ob Leserecht!!!
      If Not clsRtm.CheckFileAccess(Pfad, clsRtm.AccessRights.FILE_READ_DATA) Then
        clsRtm.WSMsgBox("Der Dokumentenpfad " & Chr(34) & Pfad & Chr(34) & " kann aufgrund fehlender Leserechte nicht angezeigt werden.", AssiCaption, Declarations.WSMsgBoxButtons.OKOnly, Declarations.TDStandardIcon.Warning_Orange, Nothing)
      Else
        On Error Resume Next
        wsDoku.Path = Pfad
        On Error GoTo 0
      End If
    End If
  End Sub

  ''' <summary>
  ''' Passes the control itself on, so the handlers can read its new Path.
  ''' </summary>
  Private Sub wsDoku_Change() Handles wsDoku.Change
    RaiseEvent PathChange(wsDoku)
  End Sub


  ''' <summary>
  ''' Scans into the current folder under a name made from the current date and time with the time
  ''' separators removed; after a successful transfer it waits a second, then selects the new file
  ''' in rename mode.
  ''' </summary>
  Private Sub wsDoku_Scan() Handles wsDoku.Scan
    Dim Dateiname As String = String.Empty
    Dim Zeiger As Image = Nothing
    Dim Typ As Integer
    Dim EndBez As String = String.Empty

    With New clsScanHelper
      Select Case Typ
        Case 1
          EndBez = ".bmp"
        Case 2
          EndBez = ".pdf"
        Case Else
          EndBez = ".jpg"
      End Select

      Dateiname = clsRtm.MakePath(wsDoku.Path, clsCommon.DateSort(clsCommon.DateTo6(clsCommon.DA8)) & "_" & Replace(clsCommon.Time, clsCommon.Sep_Time, "") & EndBez)
      Zeiger = .TransferWithUI(Dateiname, False, False)
      If Not Zeiger Is Nothing Then
        clsRtm.Sleep(1000)
        Application.DoEvents()
        wsDoku.SelectItem(clsRtm.FileName(Dateiname, False), wsDoku.eDokuCmds.DokuCmdRENAME)
      End If
    End With
  End Sub

  ''' <summary>
  ''' Signs the file, silently or with the document shown as set in the options, and confirms
  ''' success unless the user switched the message off. Only DialogResult.None counts as success
  ''' here.
  ''' </summary>
  Private Sub wsDoku_Sign(ByVal FileName As String) Handles wsDoku.Sign
    Dim dr As TaskDialogResult
    Dim Optionen As clsRtm.SigningOptions
    If clsRtm.WSOptions.SignSilent Then
      Optionen = clsRtm.SigningOptions.soNothing
    Else
      Optionen = clsRtm.SigningOptions.soShowDocument
    End If

    wsDoku.Clear()

    If wsSign.Signiere(FileName, Nothing, Optionen, Nothing, Nothing) = DialogResult.None Then
      If clsRtm.IntVal(Strings.Left(clsRtm.RegLesen(clsRtm.HKeys.HKEY_CURRENT_USER, clsCommon.PROG_ID, "NoShowSignOK"), 2)) = 0 Then
        dr = clsRtm.WSMsgBox("Datei " & Chr(34) & FileName & Chr(34) & " erfolgreich signiert.", _
                        "Signieren", _
                        Declarations.WSMsgBoxButtons.DontShowAgain, _
                        Declarations.TDStandardIcon.Information, _
                        Nothing)
        ' Checking the box in the message stores "-1" under NoShowSignOK, which suppresses this
        ' confirmation in later runs.
        If dr And TaskDialogResult.tdcVerificationFlagChecked Then _
          clsRtm.RegSchreiben(clsRtm.HKeys.HKEY_CURRENT_USER, clsCommon.PROG_ID, "NoShowSignOK", "-1")
      End If
    End If
  End Sub

  ''' <summary>
  ''' Only clears the document view; the editing itself is not done here.
  ''' </summary>
  Private Sub wsDoku_EditPDF(ByVal FileName As String) Handles wsDoku.EditPDF
    wsDoku.Clear()
  End Sub

  Private Sub wsDoku_Command(ByVal ID As Integer, ByVal FileName As String) Handles wsDoku.Command
    RaiseEvent Command(ID, FileName)
  End Sub


  ''' <summary>
  ''' The sender is cast to wsButton; CommandButton ID 1 is ignored. Other buttons with a program ID
  ''' in HelpContextID call that program with their Tag turned into arguments, and buttons without
  ''' one raise ButtonClick.
  ''' </summary>
  Private Sub frmShowDoku_CommandClick(ByVal sender As Object, ByVal e As WSCommandClickEventArgs) Handles Me.CommandClick
    Dim Knopf As wsButton = Nothing
    Dim Knoepfe() As String = Nothing

    Knopf = CType(sender, wsButton)
    Select Case e.ID
      Case 1

      Case Else
        If Knopf IsNot Nothing Then
          With Knopf
            If .HelpContextID > 0 Then
              WSStart.CallProgID(.HelpContextID, clsRtm.ConvertToDict(.Tag, True))
            Else
              RaiseEvent ButtonClick(e.ID)
            End If
          End With
        End If
    End Select
  End Sub

  ''' <summary>
  ''' Clearing Assi lets the next AddDoc start a new import instead of only focusing the old wizard.
  ''' </summary>
  Private Sub Assi_AssTerminate() Handles Assi.AssTerminate
    Assi = Nothing
  End Sub


  <System.Runtime.InteropServices.ComVisible(False)> _
  Public Enum eShowDokuTyp
    ''' <summary>
    ''' 0 shows mBasePath only, without a tree; the Load, Activated and Unload handlers treat every
    ''' nonzero value as tree mode.
    ''' </summary>
    typEinzelverzeichnis = 0
    typTreeView = 1
    ''' <summary>The documents of one record or case (Workshop.GVDaten).</summary>
    DokuForId = typEinzelverzeichnis
    ''' <summary>The folder tree of the document base (Workshop.GVDaten).</summary>
    DokuDefault = typTreeView
  End Enum

  ''' <summary>
  ''' The values match the element numbers 1 to 3 that CreateDetailPage fills on the details page.
  ''' </summary>
  Private Enum ectrlIndex
    cLabel = 1
    cNewFileName
    cOptions
  End Enum


End Class
