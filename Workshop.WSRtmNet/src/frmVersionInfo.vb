''' <summary>
''' Shows version information as a tree of versions beside a two-column list of topics and changes,
''' with the selected entry's text in a rich-text box. Go builds the list columns and three commands
''' before the base dialog runs. Load restores the tree width and list column widths from the
''' current user's registry, and Unload writes them back. Selecting a tree node raises NodeClick so
''' the form's owner can react, then the first list item is selected, which fills the rich-text box
''' through the item-selection handler.
''' </summary>
Public Class frmVersionInfo

    Private Const SPALTENBREITE As String = "pxSpaltenbreite"

#Region "public enums"

    <System.Runtime.InteropServices.ComVisible(False)> _
    Public Enum eVersionButtons
        btnSuchen = 10
        btnDrucken = 20
        btnVorschau = 30
    End Enum

#End Region

#Region "public events"
    Public Event NodeClick(Node As TreeNode)
#End Region

    Public Overrides Function Go(GoParams As GoParams) As DialogResult
        With lstView
            Call .DoubleBuffered(True)
            .Items.Clear()
            Call .Columns.Add("Thema")
            Call .Columns.Add("Änderung")
        End With

        Call AddCommand(eVersionButtons.btnSuchen, "#104", False)
        Call AddCommand(eVersionButtons.btnDrucken, "#100", False)
        Call AddCommand(eVersionButtons.btnVorschau, "#101", False)

        Return MyBase.Go(GoParams)

    End Function

    Public Sub SelectThisNode(Node As TreeNode)
        If Not Node Is Nothing Then
            tvVersionen.SelectedNode = Node
        End If
    End Sub

    ''' <summary>
    ''' The tree is never narrower than SPARTEN_MINWIDTH: a stored width of 180 becomes 240, while
    ''' 300 is kept.
    ''' </summary>
    Private Const SPARTEN_MINWIDTH As Integer = 240
    Private Const ELEMENTE_MINWIDTH As Integer = 460

    Private mColWidth() As Integer

    ''' <summary>
    ''' Fills mColWidth with one width per column, using -1 for "keep the current width". Stored
    ''' entries beyond ColCount are dropped, so "100|200|300" with 2 columns gives {100, 200}. With
    ''' fewer entries than columns the leading slots are still filled and the rest stay -1 ("100"
    ''' with 2 columns gives {100, -1}), but the result is False. It also returns False when
    ''' RegistryName is empty or ColCount is 0.
    ''' </summary>
    Private Function ReadColWidth(ColCount As Integer) As Boolean
        Dim strStr() As String
        Dim i As Integer, bRet As Boolean

        If Len(RegistryName) > 0 And ColCount > 0 Then
            bRet = True
            ReDim mColWidth(ColCount - 1)
            For i = 0 To ColCount - 1
                mColWidth(i) = -1
            Next i

            strStr = Split(RegLesen(HKeys.HKEY_CURRENT_USER, RegistryName, SPALTENBREITE), "|")
            If UBound(strStr) < 0 Then
                Call RegLoeschen(HKeys.HKEY_CURRENT_USER, RegistryName, "Spaltenbreite")
            End If

            If UBound(strStr) >= 0 Then
                If UBound(strStr) > ColCount - 1 Then
                    ReDim Preserve strStr(ColCount - 1)
                ElseIf UBound(strStr) < ColCount - 1 Then
                    Call RegLoeschen(HKeys.HKEY_CURRENT_USER, RegistryName, "Spaltenbreite")
                    bRet = False
                End If

                For i = 0 To UBound(strStr)
                    If Len(strStr(i)) = 0 Then
                        mColWidth(i) = -1
                    Else
                        mColWidth(i) = CInt(strStr(i))
                    End If
                Next i
            Else
                For i = 0 To ColCount - 1
                    mColWidth(i) = -1
                Next i
            End If
        End If

        Return bRet
    End Function

    Private Sub SetColwidth()

        ' Only non-negative widths are applied, so unreadable or empty entries leave the column as
        ' it was.
        If IsBound(mColWidth) Then
            Dim i As Integer
            With lstView
                For i = 0 To UBound(mColWidth)
                    If mColWidth(i) >= 0 Then
                        lstView.Columns(i).Width = mColWidth(i)
                    End If
                Next
            End With
        End If
    End Sub

    '#######################################################################
    '## Events
    '#######################################################################

    Private Sub frmVersionInfo_Load(sender As Object, e As EventArgs) Handles Me.Load

        Dim w As Integer

        With tvVersionen
            w = IntVal(RegLesen(HKeys.HKEY_CURRENT_USER, RegistryName, "VersionenWidth"))
            If w < 1 Then
                w = SPARTEN_MINWIDTH
            ElseIf w < SPARTEN_MINWIDTH Then
                w = SPARTEN_MINWIDTH
            End If
            .Width = w
            .Indent = 3 * ABSTAND
            .ShowLines = True
            .ShowPlusMinus = True
        End With

        With lstView
            ' Columns first share the client width evenly (600 pixels over 2 columns gives 300
            ' each), so any column without a stored width keeps that share. `w` is reused here as
            ' the column index.
            For w = 0 To .Columns.Count - 1
                .Columns(w).Width = .ClientSize.Width \ .Columns.Count
            Next
            Call ReadColWidth(.Columns.Count)
            Call SetColwidth()
        End With

    End Sub

    Private Sub frmVersionInfo_Unload(ByRef Cancel As Boolean) Handles Me.Unload

        ' Saving here lets the next Load restore the sizes the user left.
        Call WriteColWidth()
        Call RegSchreiben(HKeys.HKEY_CURRENT_USER, RegistryName, "VersionenWidth", CStr(tvVersionen.Width))

    End Sub

    ''' <summary>
    ''' Writes the widths as "w0|w1|...", for example 120 and 340 become "120|340". The trailing "|"
    ''' is cut off so that ReadColWidth sees exactly one entry per column.
    ''' </summary>
    Private Sub WriteColWidth()
        Dim i As Integer
        Dim strStr As String

        If Len(RegistryName) > 0 And lstView.Columns.Count > 0 Then
            With lstView
                strStr = vbNullString
                For i = 0 To .Columns.Count - 1
                    strStr = strStr & CStr(lstView.Columns(i).Width) & "|"
                Next i
                strStr = Strings.Left(strStr, Len(strStr) - 1)
                RegSchreiben(HKeys.HKEY_CURRENT_USER, RegistryName, SPALTENBREITE, strStr)
            End With
        End If
    End Sub

    Private Sub tvVersionen_KeyDown(sender As Object, e As KeyEventArgs) Handles tvVersionen.KeyDown

        Select Case e.KeyCode
            ' Page keys go to the form's own OnKeyDown. Marking them handled keeps the tree from
            ' also moving its selection.
            Case Keys.PageDown
                Call OnKeyDown(e)
                e.Handled = True

            Case Keys.PageUp
                Call OnKeyDown(e)
                e.Handled = True
        End Select

    End Sub

    ''' <summary>
    ''' Guards lstView_Resize against re-entry when the width changes below raise Resize again.
    ''' </summary>
    Private mInLstViewResize As Boolean

    Private Sub lstView_Resize(sender As Object, e As EventArgs) Handles lstView.Resize

        If mInLstViewResize Then Exit Sub

        mInLstViewResize = True
        With lstView
            If .Columns.Count > 0 Then
                ' In a WinForms ListView, -2 sizes the last column to its header or the remaining
                ' space, and -1 then sizes it to its contents.
                .Columns(.Columns.Count - 1).Width = -2
                .Columns(.Columns.Count - 1).Width = -1
            End If
        End With
        mInLstViewResize = False

    End Sub

    Private Sub tvVersionen_AfterSelect(sender As Object, e As TreeViewEventArgs) Handles tvVersionen.AfterSelect

        ' Handlers of NodeClick run before the first item is selected, so any items they add to
        ' the list are already there.
        RaiseEvent NodeClick(e.Node)

        If lstView.Items.Count > 0 Then
            lstView.Items(0).Selected = True
        End If
        WSSetFocus(lstView)

    End Sub

    Private Sub lstView_ItemSelectionChanged(sender As Object, e As ListViewItemSelectionChangedEventArgs) Handles lstView.ItemSelectionChanged

        If e.IsSelected Then
            ' Combines the topic and its change, read from SubItems(1), into one text for
            ' ConvertTextToRTF. An item "Druck" with the change "neu" gives "~fDruck:~f", a
            ' carriage return, then "neu". This needs every item to have at least one subitem.
            rtfBox.Text(wsRTF.eTextRueckgabe.NormalerText) = ConvertTextToRTF("~f" + e.Item.Text + ":~f" + vbCr + e.Item.SubItems(1).Text)
        End If

    End Sub

    Private Sub frmVersionInfo_Shown(sender As Object, e As EventArgs) Handles Me.Shown

        ' Focus moves to the list only when it has something to select.
        If lstView.Items.Count > 0 Then
            WSSetFocus(lstView)
        End If

    End Sub

End Class
