' Lets the user add, edit and delete string entries in either a ComboBox's item list or an
' AutoCompleteStringCollection, chosen by which constructor was called and recorded in mPopupMode,
' which every command branches on. On Load, FillData copies the source entries into lstData. After
' that, each command changes the source and lstData together so their indexes stay aligned. The
' Add command doubles as Save: Edit sets mEditMode and mThisItm, and the next Add writes the text
' box to that index instead of appending. Go hides OK, adds the three commands and always returns
' OK, since every change has already been written to the source.
Partial Public Class frmEditCompletionData

    ''' <summary>
    ''' Command IDs passed to AddCommand and ChangeButton and compared with e.ID in CommandClick;
    ''' the custom commands start at 100, apart from the OK button's 0.
    ''' </summary>
    Private Enum myButtons As Integer

        btnOK = 0

        btnHinzu = 100
        btnBearbeiten = 101
        btnLöschen = 102

    End Enum

    ''' <summary>
    ''' True between Edit and the next Save or Delete; while set, the Add command's button reads
    ''' Save.
    ''' </summary>
    Private mEditMode As Boolean
    Private mPopupMode As Boolean
    ''' <summary>
    ''' Index of the row being edited; it is used on the source too, which relies on lstData keeping
    ''' the source's order as filled by FillData.
    ''' </summary>
    Private mThisItm As Integer
    Private mAutoComplete As AutoCompleteStringCollection
    Private mThisCombo As ComboBox

    ''' <summary>
    ''' Non-popup mode: entries are edited in the given collection.
    ''' </summary>
    Public Sub New(ByRef DataSource As AutoCompleteStringCollection)

        mPopupMode = False
        mAutoComplete = DataSource
        InitializeComponent()

    End Sub

    ''' <summary>
    ''' Popup mode: entries are edited directly in the combo's Items.
    ''' </summary>
    Public Sub New(ByRef DataSource As ComboBox)

        mPopupMode = True
        mThisCombo = DataSource
        InitializeComponent()

    End Sub

    Public Overrides Function Go(GoParams As GoParams) As DialogResult

        Icon = wsIcons.GetIcon(wsIcons.eIcons.ABRECHNUNGSSCHEIN, wsIcons.eIconSizes.X16)
        MinimumSize = New Size(400, 400)
        HideButton(myButtons.btnOK)
        Text = "Einträge bearbeiten"
        ButtonsRight = True
        AddCommand(myButtons.btnHinzu, StandardText(StringIDs.Add), "Neuen Eintrag hinzufügen")
        AddCommand(myButtons.btnBearbeiten, StandardText(StringIDs.Edit), "Diesen Eintrag bearbeiten")
        AddCommand(myButtons.btnLöschen, StandardText(StringIDs.Delete), "Diesen Eintrag löschen")
        MyBase.Go(GoParams)
        Return DialogResult.OK

    End Function

    Private Sub frmEditCompletionData_Resize(sender As Object, e As EventArgs) Handles Me.Resize

        With lstData
            ' lstData fills the content panel below txtEingabe, with an ABSTAND gap above and
            ' below.
            .Location = New Point(0, txtEingabe.Top + txtEingabe.Height + ABSTAND)
            .Size = New Size(panContent.Width, panContent.Height - .Top - ABSTAND)
        End With

    End Sub

    Private Sub frmEditCompletionData_CommandClick(sender As Object, e As WSCommandClickEventArgs) Handles Me.CommandClick

        Dim s As String

        ' A Nothing source is replaced by an empty one so the commands below don't fail; the
        ' caller never sees this new object.
        If mPopupMode Then
            If mThisCombo Is Nothing Then mThisCombo = New ComboBox
        Else
            If mAutoComplete Is Nothing Then mAutoComplete = New AutoCompleteStringCollection
        End If
        Select Case e.ID
            Case myButtons.btnHinzu
                s = txtEingabe.Text
                ' Blank input is ignored, so Add or Save with an empty box changes nothing and
                ' leaves edit mode on.
                If Len(s) > 0 Then
                    If mEditMode Then
                        If mPopupMode Then
                            ' Save overwrites in place without a duplicate check, so an edited
                            ' entry may end up equal to another.
                            mThisCombo.Items(mThisItm) = s
                        Else
                            mAutoComplete(mThisItm) = s
                        End If
                        lstData.Items(mThisItm) = s
                        mEditMode = False
                        ChangeButton(myButtons.btnHinzu, StandardText(StringIDs.Add), "Neuen Eintrag hinzufügen")
                        txtEingabe.Clear()
                    Else
                        If mPopupMode Then
                            With mThisCombo.Items
                                ' Duplicates are skipped separately in the source and in lstData.
                                If Not .Contains(s) Then .Add(s)
                            End With
                        Else
                            With mAutoComplete
                                If Not .Contains(s) Then .Add(s)
                            End With
                        End If
                        If Not lstData.Items.Contains(s) Then lstData.Items.Add(s)
                        txtEingabe.Clear()
                    End If
                    WSSetFocus(txtEingabe)
                End If
            Case myButtons.btnBearbeiten
                If lstData.SelectedItem IsNot Nothing Then
                    mEditMode = True
                    ' Selecting the third row gives mThisItm 2, so the later Save writes to index
                    ' 2 of both the source and lstData.
                    mThisItm = lstData.SelectedIndex
                    ChangeButton(myButtons.btnHinzu, StandardText(StringIDs.Save), "Änderung speichern")
                    txtEingabe.Text = lstData.SelectedItem.ToString
                    txtEingabe.SelectionStart = Len(txtEingabe.Text)
                    WSSetFocus(txtEingabe)
                End If
            Case myButtons.btnLöschen
                With lstData
                    If .SelectedItem IsNot Nothing Then
                        If WSMsgBox("Möchten Sie den gewählten Eintrag wirklich löschen?", "Löschen", WSMsgBoxButtons.YesNo, TDStandardIcon.Question) = TaskDialogResult.Yes Then
                            s = .SelectedItem.ToString
                            If mPopupMode Then
                                ' The source entry is removed by its text, not by index.
                                mThisCombo.Items.Remove(s)
                            Else
                                mAutoComplete.Remove(s)
                            End If
                            .Items.Remove(.SelectedItem)
                            ' Any pending edit is cancelled, because the deletion can shift
                            ' indexes so mThisItm may no longer point at the edited row.
                            If mEditMode Then
                                mEditMode = False
                                ChangeButton(myButtons.btnHinzu, StandardText(StringIDs.Add), "Neuen Eintrag hinzufügen")
                            End If
                        End If
                    End If
                End With
        End Select

    End Sub

    ''' <summary>
    ''' FillData must run before any command, since commands index lstData and the source in
    ''' parallel.
    ''' </summary>
    Private Sub frmEditCompletionData_Load(sender As Object, e As EventArgs) Handles Me.Load

        FillData()
        mEditMode = False

    End Sub

    Private Sub FillData()

        Dim [String] As String

        With lstData.Items
            .Clear()
            If mPopupMode Then
                If mThisCombo IsNot Nothing Then
                    For Each [String] In mThisCombo.Items
                        .Add([String])
                    Next
                End If
            Else
                If mAutoComplete IsNot Nothing Then
                    For Each [String] In mAutoComplete
                        .Add([String])
                    Next
                End If
            End If
        End With

    End Sub

    Private Sub lstData_DoubleClick(sender As Object, e As EventArgs) Handles lstData.DoubleClick

        ' A double-click works like the Edit command on the selected row.
        PerformButtonClick(myButtons.btnBearbeiten)

    End Sub

    Private Sub frmEditCompletionData_KeyDown(sender As Object, e As KeyEventArgs) Handles Me.KeyDown

        ' Delete only removes an entry when focus is outside a TextBox, so the key still deletes
        ' characters in txtEingabe.
        If e.KeyCode = Keys.Delete Then
            If ActiveControl IsNot Nothing Then
                If Not TypeOf ActiveControl Is TextBox Then
                    e.Handled = True
                    PerformButtonClick(myButtons.btnLöschen)
                End If
            End If
        ElseIf e.KeyCode = Keys.F10 OrElse e.KeyCode = Keys.Enter Then
            e.Handled = True
            PerformButtonClick(myButtons.btnHinzu)
        End If

    End Sub

End Class
