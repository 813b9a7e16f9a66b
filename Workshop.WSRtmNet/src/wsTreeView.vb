' Shows the folder hierarchy below a start directory in a TreeView, with a caption label above it.
' Assigning a non-empty Path runs ReadData, which clears the tree, adds one root node keyed by
' that path, fills it recursively through AddToTree, then expands and selects the root and raises
' NodeClick for it. Every node's Name holds a full directory path, so NodeClick hands listeners a
' path. RootNode and ShowIcons are read only inside ReadData, so they must be set before Path to
' affect the tree. Most other properties pass straight through to the inner TreeView.
Partial Public Class wsTreeView
    Inherits WsUserControl

    ''' <summary>
    ''' Used as image indexes into imgList, which ReadData assigns to the tree; each Add call gets
    ''' one value as the normal image and one as the selected image.
    ''' </summary>
    Private Enum IconNumbers
        icoNone = -1
        icoFolderClosed = 0
        icoFolderOpen = 1
        icoEMail = 2
        icoFolders = 3
        icoAkte = 4
    End Enum

#Region " Steuerelemente "

    ''' <summary>
    ''' Carries the clicked node's Name, which is a full directory path as set in ReadData and
    ''' AddToTree, not its display text.
    ''' </summary>
    Public Event NodeClick(ByVal Path As String)

    Public Sub Clear()
        tView.Nodes.Clear()
    End Sub

    ''' <summary>
    ''' Indexes outside the top-level range, including negatives, are ignored. ReadData adds a
    ''' single top-level node, so after a load only index 0 selects anything.
    ''' </summary>
    Public Sub SelectNode(ByVal Index As Integer)
        If (Index >= 0 AndAlso Index < tView.Nodes.Count) Then
            tView.SelectedNode = tView.Nodes(Index)
        End If
    End Sub


    ''' <summary>
    ''' Stored only as the caption label's height; there is no field of its own.
    ''' </summary>
    Public Property TreeviewTop() As Integer
        Get
            Return lblCaption.Height
        End Get
        Set(ByVal value As Integer)
            lblCaption.Height = value
        End Set
    End Property

#End Region

#Region " Eigenschaften "

    ''' <summary>
    ''' Read only when ReadData builds the tree, so a change shows after Path is assigned again. If
    ''' it is empty or Nothing, the root is labelled "Inhalt" instead.
    ''' </summary>
    <System.ComponentModel.Description("Legt die Bezeichnung des obersten Knotens fest oder gibt sie zurück")> _
    <System.ComponentModel.Browsable(False)> _
    Public Property RootNode() As String
        Get
            Return mRootNode
        End Get
        Set(ByVal value As String)
            mRootNode = value
        End Set
    End Property
    Private mRootNode As String

    <System.ComponentModel.Browsable(False)> _
    Public Property Path() As String
        Get
            Return mPath
        End Get
        Set(ByVal value As String)
            ' Every non-empty assignment reloads the whole tree, even with the same path. Len
            ' returns 0 for Nothing, so Nothing or "" only stores the value and leaves the
            ' existing nodes in place.
            mPath = value
            If Len(mPath) > 0 Then
                ReadData()
            End If
        End Set
    End Property
    Private mPath As String

    <System.ComponentModel.Description("Legt fest, ob Icons vor den einzelnen Knoten angezeigt werden (aufgeklappte oder geschlossene Folder)")> _
    <System.ComponentModel.Browsable(True)> _
    Public Property ShowIcons() As Boolean
        Get
            Return mShowIcons
        End Get
        Set(ByVal value As Boolean)
            ' Like RootNode, this takes effect only on the next ReadData.
            mShowIcons = value
        End Set
    End Property
    Private mShowIcons As Boolean

    <System.ComponentModel.Description("Wenn eine Caption angegeben wird, wird ein Label mit dieser Bezeichnung oberhalb des Treeviews angezeigt")> _
    <System.ComponentModel.Browsable(True)> _
    Public Property Caption() As String
        Get
            ' The getter reloads the field from the label, so the label text stays the real value
            ' and the field only mirrors it.
            mCaption = lblCaption.Text
            Return mCaption
        End Get
        Set(ByVal value As String)
            mCaption = value
            lblCaption.Text = mCaption
        End Set
    End Property
    Private mCaption As String

    Public Property ShowRootLines() As Boolean
        Get
            ' Each pass-through property below copies the live tView value into its field on get,
            ' so the fields mirror tView rather than hold separate state.
            mShowRootLines = tView.ShowRootLines
            Return mShowRootLines
        End Get
        Set(ByVal value As Boolean)
            mShowRootLines = value
            tView.ShowRootLines = mShowRootLines
        End Set
    End Property
    Private mShowRootLines As Boolean

    <System.ComponentModel.Description("Legt fest, ob die Rootlines mit Plus/Minus angezeigt werden oder gibt dies zurück")> _
    <System.ComponentModel.Browsable(True)> _
    Public Property ShowPlusMinus() As Boolean
        Get
            mShowPlusMinus = tView.ShowPlusMinus
            Return mShowPlusMinus
        End Get
        Set(ByVal value As Boolean)
            mShowPlusMinus = value
            tView.ShowPlusMinus = mShowPlusMinus
        End Set
    End Property
    Private mShowPlusMinus As Boolean

    <System.ComponentModel.Description("Legt fest, ob Tooltiptexte an den Knoten angezeigt werden oder gibt dies zurück")> _
    <System.ComponentModel.Browsable(True)> _
    Public Property ShowNodeTooltips() As Boolean
        Get
            mShowNodeTooltips = tView.ShowNodeToolTips
            Return mShowNodeTooltips
        End Get
        Set(ByVal value As Boolean)
            mShowNodeTooltips = value
            tView.ShowNodeToolTips = mShowNodeTooltips
        End Set
    End Property
    Private mShowNodeTooltips As Boolean

    <System.ComponentModel.Description("Legt fest, ob Rootlines angezeigt werden sollen oder gibt dies zurück")> _
    <System.ComponentModel.Browsable(True)> _
    Public Property ShowLines() As Boolean
        Get
            mShowLines = tView.ShowLines
            Return mShowLines
        End Get
        Set(ByVal value As Boolean)
            mShowLines = value
            tView.ShowLines = mShowLines
        End Set
    End Property
    Private mShowLines As Boolean

    <System.ComponentModel.Description("Legt die Einzutgsbreite der untergeordneten Knoten fest oder gibt sie zurück")> _
    <System.ComponentModel.Browsable(True)> _
    Public Property Indent() As Integer
        Get
            mIndent = tView.Indent
            Return mIndent
        End Get
        Set(ByVal value As Integer)
            mIndent = value
            tView.Indent = mIndent
        End Set
    End Property
    Private mIndent As Integer

    <System.ComponentModel.Description("Legt fest, ob die Hervorhebung eines Knotens beim Verlassen des Steuerelements beibehalten wird oder gibt dies zurück")> _
    <System.ComponentModel.Browsable(True)> _
    Public Property HideSelection() As Boolean
        Get
            mHideSelection = tView.HideSelection
            Return mHideSelection
        End Get
        Set(ByVal value As Boolean)
            mHideSelection = value
            tView.HideSelection = mHideSelection
        End Set
    End Property
    Private mHideSelection As Boolean

    <System.ComponentModel.Description("Legt fest, ob die gesamte Breite des Treeviews für die Hervorhebung verwendet wird oder gibt dies zurück")> _
    <System.ComponentModel.Browsable(True)> _
    Public Property FullRowSelect() As Boolean
        Get
            mFullRowSelect = tView.FullRowSelect
            Return mFullRowSelect
        End Get
        Set(ByVal value As Boolean)
            mFullRowSelect = value
            tView.FullRowSelect = mFullRowSelect
        End Set
    End Property
    Private mFullRowSelect As Boolean

    <System.ComponentModel.Description("Legt fest, ob Kontrollkästchen neben dem Knoten angezeigt werden oder gibt dies zurück")> _
    <System.ComponentModel.Browsable(True)> _
    Public Property CheckBoxes() As Boolean
        Get
            mCheckBoxes = tView.CheckBoxes
            Return mCheckBoxes
        End Get
        Set(ByVal value As Boolean)
            mCheckBoxes = value
            tView.CheckBoxes = mCheckBoxes
        End Set
    End Property
    Private mCheckBoxes As Boolean

#End Region

#Region " tView "

    Private Sub tView_NodeMouseClick(ByVal sender As Object, ByVal e As System.Windows.Forms.TreeNodeMouseClickEventArgs) Handles tView.NodeMouseClick
        ' ReadData calls this handler directly with a built event argument, so the null check also
        ' covers that path.
        If e.Node Is Nothing Then Return
        RaiseEvent NodeClick(e.Node.Name)
    End Sub

#End Region

#Region " Private "

    Private ReadOnly mFont As System.Drawing.Font

    Private Sub ReadData()
        ' Returns before touching the file system when clsRtm.WSDesignMode reports design mode.
        If clsRtm.WSDesignMode(Me) Then
            Return
        End If

        With tView
            .ImageList = imgList
            .Nodes.Clear()

            Dim mNode As System.Windows.Forms.TreeNode

            ' The root's key is mPath so that AddToTree lists its subdirectories. For example,
            ' Path "C:\Data" with an empty RootNode and ShowIcons on gives a root with key
            ' "C:\Data", text "Inhalt" and the closed and open folder images.
            If Len(mRootNode) > 0 Then
                If mShowIcons Then
                    mNode = .Nodes.Add(mPath, mRootNode, IconNumbers.icoAkte, IconNumbers.icoAkte)
                Else
                    mNode = .Nodes.Add(mPath, mRootNode)
                End If
            Else
                If mShowIcons Then
                    mNode = .Nodes.Add(mPath, "Inhalt", CInt(IconNumbers.icoFolderClosed), CInt(IconNumbers.icoFolderOpen))
                Else
                    mNode = .Nodes.Add(mPath, "Inhalt")
                End If
            End If
            ' The recursion reads the whole directory subtree at once, so a deep tree is fully
            ' scanned before this returns.
            AddToTree(mNode)

            If Not (mNode Is Nothing) Then
                mNode.Expand()
                tView.SelectedNode = mNode
                ' Simulates a left click on the root so that NodeClick reports mPath to listeners
                ' right after loading.
                tView_NodeMouseClick(Nothing, New System.Windows.Forms.TreeNodeMouseClickEventArgs(mNode, System.Windows.Forms. _
                        MouseButtons.Left, 1, 0, 0))
            End If
        End With
    End Sub

    ''' <summary>
    ''' Depth-first: each child node is filled completely before its next sibling is added.
    ''' </summary>
    Private Sub AddToTree(ByVal Node As System.Windows.Forms.TreeNode)
        Dim Antwort() As String = Nothing
        If Node Is Nothing Then Return

        ' Errors jump to L1 for this call only. Each recursive call has its own handler, so a
        ' failure deep in the tree does not stop the caller's loop.
        On Error GoTo L1
        With Node
            If clsRtm.ExistFolder(.Name) Then
                ' If this call raises error 70, Antwort stays Nothing, and Resume Next continues
                ' at the check below, which skips the loop. The folder then appears without
                ' children.
                Antwort = IO.Directory.GetDirectories(.Name)
                If Antwort IsNot Nothing Then
                    Dim upper As Integer = Antwort.Length - 1
                    Dim NewNode As System.Windows.Forms.TreeNode

                    Dim i As Integer
                    For i = 0 To upper
                        If mShowIcons Then
                            ' The child's key is the full path from GetDirectories, which the
                            ' recursive call then uses as its directory. The display text comes
                            ' from clsRtm.BaseName.
                            NewNode = .Nodes.Add(Antwort(i), clsRtm.BaseName(Antwort(i)), IconNumbers.icoFolderClosed, IconNumbers.icoFolderOpen)
                        Else
                            NewNode = .Nodes.Add(Antwort(i), clsRtm.BaseName(Antwort(i)))
                        End If
                        If Not (NewNode Is Nothing) Then
                            AddToTree(NewNode)
                        End If
                    Next
                End If
            End If
        End With

Exit_Function:
        Exit Sub

L1:
        ' Error 70 resumes at the statement after the failing one, so the scan goes on.
        If Err.Number = 70 Then
            Resume Next
        End If
        ' Any other error shows a message box and then ends this call. The caller continues with
        ' the next sibling because the error was handled here.
        clsRtm.WSMsgBox("Fehler im wsTreeView: " & Chr(13) & Err.Number & " - " & Err.Description _
                    , "Fehler", WSMsgBoxButtons.OKOnly, TDStandardIcon.Error_Red, Nothing)
    End Sub

#End Region


End Class
