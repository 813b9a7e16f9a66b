' Shows the Abschnitt A entries of an Ergänzungsblatt II in a list view and opens a clsEB2 editor
' to create or change an Abschnitt A or the single Abschnitt B. Before each editor's Go, the
' command handler sets mTyp and mEditedAbschnitt, and mEB2_Ready uses those two values to decide
' where the returned section goes. List rows and mListAbschnittA entries share indices, so
' removing, editing and appending always touch both. Every change sets mDirty, and the cancel
' command uses it to ask whether to save, then raises Ready or Cancel. The Spiegel object is
' handed to each editor and taken back when that editor closes.
Option Strict On
Option Explicit On

Imports Workshop.WSRtmNet
Imports Workshop.WSRtmNet.clsRtm
Imports Workshop.WSRtmNet.Declarations
Imports Workshop.GVDaten
Imports Workshop.GVDaten.Allgemein

Public Class frmEB2Overview

#Region "Declarations"

    ''' <summary>
    ''' Column headers separated by "|" for AdjustListView; each row fills them in this order, and
    ''' mEB2_Ready relies on it when it writes SubItems(1) and SubItems(2).
    ''' </summary>
    Private Const FORMATSTRING As String = "Grundstück|Flur|Gemarkung"
    ''' <summary>
    ''' Load fills %1 with "zu " plus the formatted number and a space, or calls InsertMsg without
    ''' text when mDRNr is empty.
    ''' </summary>
    Private Const FRMCAPTION As String = "Ergänzungsblatt II %1verwalten"
    ''' <summary>
    ''' UpdateInfo fills %1 with the count or "Kein ", %2 with the plural "e" or no text, and %3
    ''' with "bereits " or "noch nicht ".
    ''' </summary>
    Private Const INFOSTRING As String = "%1Abschnitt%2 A erfasst, Abschnitt B %3erfasst."

#Region "Local Types"
    ''' <summary>
    ''' Records which section the open editor is working on, so mEB2_Ready knows whether to store an
    ''' A or a B; mEB2_Closing resets it to eNone.
    ''' </summary>
    Private Enum eAbschnittTyp
        eNone
        eAbschnittA
        eAbschnittB
    End Enum

    ''' <summary>
    ''' Integer values of these members are the command IDs passed to AddCommand, ChangeButton and
    ''' ButtonEnabled and compared in CommandClick.
    ''' </summary>
    Private Enum myButtons
        btnOK
        btnAbbruch
        btnNewAbschnittA
        btnEditAbschnittA
        btnDeleteAbschnittA
        btnAbschnittB
        btnDeleteAbschnittB
    End Enum

#End Region


#Region "Class Level Vars"
    ''' <summary>
    ''' Same key is used to load the column layout in Load and to store the column widths on
    ''' DisposeWS.
    ''' </summary>
    Private ReadOnly REGKEY As String = clsCommon.PROG_ID & "\frmVerwalteEB2"

    Private ReadOnly mDRNr As String

    ''' <summary>
    ''' Row i of lstView shows item i of this list, so delete and edit use the list view index
    ''' directly; the list can stay Nothing until the first new A is saved.
    ''' </summary>
    Private mListAbschnittA As List(Of clsEB2AbschnittA)
    Private mEinAbschnittA As clsEB2AbschnittA
    Private mAbschnittB As clsEB2AbschnittB
    Private mTyp As eAbschnittTyp = eAbschnittTyp.eNone
    ''' <summary>
    ''' -1 marks that the editor creates a new A; a value of 0 or more is the row and list index of
    ''' the A being edited.
    ''' </summary>
    Private mEditedAbschnitt As Integer
    Private mEB2Data As clsEB2Data

    Private mDirty As Boolean

    ''' <summary>
    ''' Declared WithEvents so the Ready and Closing handlers attach to whichever editor instance is
    ''' currently assigned; each open command assigns a new one.
    ''' </summary>
    Private WithEvents mEB2 As clsEB2

    'Value to be shared between forms
    Private mSpiegel As clsSpiegel

#End Region


#End Region

#Region "Public Events"
    Public Event Cancel(sender As Object, e As EB2EventArgs)
    Public Event Ready(sender As Object, e As EB2EventArgs)

#End Region

#Region "Properties"
    Public ReadOnly Property Spiegel As clsSpiegel
        Get
            Return mSpiegel
        End Get
    End Property


    ''' <summary>
    ''' The constructor does not assign this field from its argument; mEB2Data gets a value only
    ''' through this setter or through SaveData.
    ''' </summary>
    Public Property EB2Data As clsEB2Data
        Get
            Return mEB2Data
        End Get
        Set(value As clsEB2Data)
            mEB2Data = value
        End Set
    End Property

#End Region

#Region "Constructors"

    ''' <summary>
    ''' Sections come from EB2Data into mListAbschnittA and mAbschnittB; when EB2Data is Nothing
    ''' both stay Nothing and the form starts empty.
    ''' </summary>
    Public Sub New(DRNr As String, EB2Data As clsEB2Data, Spiegel As clsSpiegel)
        MyBase.New()

        Me.InitializeComponent()

        ButtonsRight = True

        ' Starts at -1 so that, until a row is edited, a Ready from the editor counts as a new
        ' Abschnitt A.
        Me.mEditedAbschnitt = -1

        ' The number is stored in the form returned by MachDRNr6st with False; Load calls it again
        ' with True for the caption.
        mDRNr = MachDRNr6st(DRNr, False)

        If EB2Data IsNot Nothing Then
            mListAbschnittA = EB2Data.AbschnitteA
            mAbschnittB = EB2Data.AbschnittB
        End If

        StartPosition = FormStartPosition.CenterScreen

        ChangeButton(CInt(myButtons.btnOK), clsRtm.StandardText(StringIDs.Cancel), "Bearbeiten des EB-II abbrechen")

        ' UpdateInfo later enables or disables the edit and delete commands according to the
        ' current data.
        AddCommand(CInt(myButtons.btnNewAbschnittA), "&Neuer Abschnitt A", "Erfasst einen neuen Abschnitt A", False, True, Nothing, Nothing, 2, False)
        AddCommand(CInt(myButtons.btnEditAbschnittA), "Abschnitt A &bearbeiten", "Den gewählten Abschnitt A bearbeiten", False, False, Nothing, Nothing, 2, False)
        AddCommand(CInt(myButtons.btnDeleteAbschnittA), "Abschnitt A &löschen", "Den gewählten Abschnitt A löschen", False, False, Nothing, Nothing, 2, False)

        AddCommand(CInt(myButtons.btnAbschnittB), "Absch&nitt B", "Erfasst einen Abschnitt B", False, True, Nothing, Nothing, 2, False)
        AddCommand(CInt(myButtons.btnDeleteAbschnittB), "Abs&chnitt B löschen", "Löscht den Abschnitt B", False, False, Nothing, Nothing, 2, False)

        ' Without a Spiegel, mSpiegel stays Nothing and Nothing is passed to every clsEB2 this
        ' form creates.
        If Spiegel IsNot Nothing Then
            mSpiegel = Spiegel
            mSpiegel.Original = Me
        End If

    End Sub

#End Region


#Region "Overridables"
    ''' <summary>
    ''' Returns OK whatever the user does; the outcome reaches the caller through the Ready and
    ''' Cancel events.
    ''' </summary>
    Public Overrides Function Go(GoParams As GoParams) As DialogResult
        MyBase.Go(GoParams)

        Return DialogResult.OK
    End Function

#End Region


#Region "Event Handlers"
    Private Sub frmEB2Overview_Load(sender As Object, e As EventArgs) Handles MyBase.Load
        Dim str As String
        Dim i As Integer
        Dim ItemABase As ListViewItem = Nothing

        str = FRMCAPTION
        If Len(mDRNr) > 0 Then
            InsertMsg(str, 1, "zu " & MachDRNr6st(mDRNr, True) & " ")
        Else
            InsertMsg(str, 1)
        End If

        Text = str

        lblInfo.RTF = clsRtm.ConvertTextToRTF("~fHinweis~f" & vbNewLine & "Sie können beliebig viele ~uAbschnitte A~u für dieses Ergänzungsblatt II erfassen. Wenn ein Eintrag in der Liste ausgewählt ist, kann er durch einen Klick auf den entsprechenden Button bearbeitet oder gelöscht werden." & _
                                              vbNewLine & "Einen ~uAbschnitt B~u gibt es nur einmal für ein Ergänzungsblatt II.")

        'Init des ListView
        Me.Adjust()
        ' Adjust sets the docking before AdjustListView builds the columns from FORMATSTRING and
        ' the layout saved under REGKEY.
        AdjustListView(Me.lstView, Me.FORMATSTRING, Me.REGKEY)

        'Bisherige Einträge übertragen
        If mListAbschnittA IsNot Nothing Then
            If mListAbschnittA.Count > 0 Then
                ' Rows are added in list order, so row i matches list item i.
                For i = 0 To mListAbschnittA.Count - 1
                    ItemABase = lstView.Items.Add(mListAbschnittA.Item(i).GrundStueck)
                    ItemABase.SubItems.AddRange(New String() {mListAbschnittA.Item(i).Flur, mListAbschnittA.Item(i).Gemarkung})
                Next i
            End If
        End If

        Me.UpdateInfo()
    End Sub

    ''' <summary>
    ''' Joins the column widths with "|"; for example, widths 120, 60 and 150 are stored as
    ''' "120|60|150" under pxSpaltenbreite.
    ''' </summary>
    Private Sub frmEB2Overview_DisposeWS() Handles Me.DisposeWS

        Dim sbuf As String = String.Empty
        Dim i As Integer

        For i = 0 To Me.lstView.Columns.Count - 1
            sbuf = sbuf & Me.lstView.Columns(i).Width
            If i < Me.lstView.Columns.Count - 1 Then sbuf = sbuf & "|"
        Next i

        RegSchreiben(clsRtm.HKeys.HKEY_CURRENT_USER, REGKEY, "pxSpaltenbreite", sbuf)

    End Sub

    Private Sub frmEB2Overview_CommandClick(sender As Object, e As WSCommandClickEventArgs) Handles MyBase.CommandClick

        Select Case e.ID
            ' Acts only when mDirty is set: Yes saves and raises Ready with mEB2Data, No clears
            ' the flag and raises Cancel with mSpiegel.
            Case CInt(myButtons.btnAbbruch)
                If mDirty Then
                    If WSMsgBox("Möchten Sie die Änderungen speichern?", "Speichern", WSMsgBoxButtons.YesNo, TDStandardIcon.Warning, Nothing) = TaskDialogResult.Yes Then
                        Me.SaveData()
                        RaiseEvent Ready(Me, New EB2EventArgs(mEB2Data))
                    Else
                        mDirty = False
                        RaiseEvent Cancel(Me, New EB2EventArgs(mSpiegel))
                    End If
                End If

            ' With -1 and Nothing, the editor starts empty and mEB2_Ready appends its result; mTyp
            ' must be set before Go because the Ready handler branches on it.
            Case CInt(myButtons.btnNewAbschnittA)
                mEditedAbschnitt = -1
                Me.mTyp = eAbschnittTyp.eAbschnittA
                Me.mEinAbschnittA = Nothing
                mEB2 = New clsEB2(Me.mEinAbschnittA, mSpiegel)
                mEB2.Go(GoParams)

            Case CInt(myButtons.btnEditAbschnittA)
                ' Only the first selected row is used; its index selects the list item handed to
                ' the editor and is also the row mEB2_Ready updates.
                If lstView.SelectedItems IsNot Nothing Then
                    If lstView.SelectedItems.Count > 0 Then
                        mEditedAbschnitt = (lstView.SelectedItems.Item(0).Index)

                        Me.mTyp = eAbschnittTyp.eAbschnittA
                        mEinAbschnittA = Me.mListAbschnittA.Item(mEditedAbschnitt)
                        mEB2 = New clsEB2(mEinAbschnittA, mSpiegel)
                        mEB2.Go(GoParams)
                    End If

                End If
            Case CInt(myButtons.btnDeleteAbschnittA)
                If lstView.SelectedItems IsNot Nothing Then
                    If lstView.SelectedItems.Count > 0 Then
                        Me.DeleteAbschnittA(lstView.SelectedItems.Item(0).Index)
                    End If
                End If

            ' One command both creates and edits; the editor gets the current mAbschnittB, which
            ' is Nothing when no B exists yet.
            Case CInt(myButtons.btnAbschnittB)
                Me.mTyp = eAbschnittTyp.eAbschnittB
                mEB2 = New clsEB2(mAbschnittB, mSpiegel)
                mEB2.Go(GoParams)

            ' After confirmation, B is dropped, the command caption returns to its create text and
            ' delete is disabled; mTyp and the info text are refreshed even when the user
            ' declines.
            Case CInt(myButtons.btnDeleteAbschnittB)
                If mAbschnittB IsNot Nothing Then
                    If WSMsgBox("Möchten Sie den Abschnitt B nun löschen?", "Löschen", WSMsgBoxButtons.YesNo, TDStandardIcon.Warning, Nothing) = TaskDialogResult.Yes Then
                        mAbschnittB = Nothing
                        mDirty = True
                        ChangeButton(CInt(myButtons.btnAbschnittB), "Absch&nitt B", "Erfasst einen Abschnitt B")
                        ButtonEnabled(CInt(myButtons.btnDeleteAbschnittB)) = False
                    End If
                End If
                Me.mTyp = eAbschnittTyp.eNone
                UpdateInfo()

        End Select

    End Sub

#End Region

#Region "Private Methods"

    ''' <summary>
    ''' Info text at the top, status label at the bottom, list view fills the space between them.
    ''' </summary>
    Private Sub Adjust()
        lblInfo.Dock = DockStyle.Top
        lblAbschnittB.Dock = DockStyle.Bottom
        lstView.Dock = DockStyle.Fill
    End Sub

    ''' <summary>
    ''' A present list replaces mEB2Data with a new clsEB2Data; B is then added to it, creating one
    ''' if needed, so with neither section present mEB2Data keeps its previous value.
    ''' </summary>
    Private Sub SaveData()
        If mListAbschnittA IsNot Nothing Then
            mEB2Data = New clsEB2Data With {.AbschnitteA = mListAbschnittA}
        End If

        If mAbschnittB IsNot Nothing Then
            If mEB2Data Is Nothing Then
                mEB2Data = New clsEB2Data
            End If

            mEB2Data.AbschnittB = mAbschnittB
        End If

        mDirty = False
    End Sub

    ''' <summary>
    ''' The index is checked against the list bounds, and the same index is removed from the list
    ''' view to keep rows and items aligned.
    ''' </summary>
    Private Sub DeleteAbschnittA(Index As Integer)
        If Index >= 0 AndAlso Index <= mListAbschnittA.Count - 1 Then
            If WSMsgBox("Möchten Sie den ausgewählten Abschnitt A wirklich löschen?", "Löschen", WSMsgBoxButtons.YesNo, TDStandardIcon.Warning, Nothing) = TaskDialogResult.Yes Then
                mListAbschnittA.RemoveAt(Index)
                mDirty = True
                Me.lstView.Items.RemoveAt(Index)
                UpdateInfo()
            End If
        End If

    End Sub

    ''' <summary>
    ''' With two As and a B, %3 gets "bereits ", %1 gets "2 " and %2 gets "e"; with one or zero As,
    ''' %2 is called without text.
    ''' </summary>
    Private Sub UpdateInfo()
        Dim str As String
        Dim bEnable As Boolean

        str = INFOSTRING

        'Cmd Abschnitt B
        If mAbschnittB IsNot Nothing Then
            InsertMsg(str, 3, "bereits ")
            bEnable = True
        Else
            InsertMsg(str, 3, "noch nicht ")
            bEnable = False
        End If
        ButtonEnabled(CInt(myButtons.btnDeleteAbschnittB)) = bEnable

        'Cmd Abschnitt A, Anzahl
        If mListAbschnittA IsNot Nothing Then
            InsertMsg(str, 1, CStr(mListAbschnittA.Count) & " ")
            If mListAbschnittA.Count > 1 Then
                InsertMsg(str, 2, "e")
            Else
                InsertMsg(str, 2)
            End If

        Else
            InsertMsg(str, 1, "Kein ")
            InsertMsg(str, 2)
        End If

        lblAbschnittB.Text = str

        ' Edit and delete for A depend only on whether rows exist; the command handlers check the
        ' selection themselves.
        bEnable = lstView.Items.Count > 0

        ButtonEnabled(CInt(myButtons.btnDeleteAbschnittA)) = bEnable
        ButtonEnabled(CInt(myButtons.btnEditAbschnittA)) = bEnable
    End Sub

    Private Sub mEB2_Ready() Handles mEB2.Ready

        Dim itm As ListViewItem

        ' Any Ready counts as a change, even when the editor returns Nothing.
        mDirty = True

        ' A returned B switches the command to its edit caption and enables delete; Nothing only
        ' disables delete.
        If mTyp = eAbschnittTyp.eAbschnittB Then
            mAbschnittB = mEB2.AbschnittB
            If mAbschnittB IsNot Nothing Then
                ChangeButton(CInt(myButtons.btnAbschnittB), "Abschnitt B bea&rbeiten", "Den gespeicherten Abschnitt B bearbeiten")
                ButtonEnabled(CInt(myButtons.btnDeleteAbschnittB)) = True
            Else
                ButtonEnabled(CInt(myButtons.btnDeleteAbschnittB)) = False
            End If
        Else
            If mEditedAbschnitt >= 0 Then

                ' The returned values are written into the edited row's three cells, following the
                ' column order of FORMATSTRING.
                mEinAbschnittA = mEB2.AbschnittA
                If mEditedAbschnitt <= Me.lstView.Items.Count - 1 Then
                    itm = Me.lstView.Items(mEditedAbschnitt)
                    With itm
                        .Text = mEinAbschnittA.GrundStueck
                        .SubItems(1).Text = mEinAbschnittA.Flur
                        .SubItems(2).Text = mEinAbschnittA.Gemarkung
                    End With
                End If
                mEditedAbschnitt = 0
                mEinAbschnittA = Nothing

            Else
                ' A new A is appended to the list, which is created when missing, and gets a row
                ' at the same index; nothing is added when the editor returns Nothing.
                mEinAbschnittA = mEB2.AbschnittA
                If mEinAbschnittA IsNot Nothing Then
                    If mListAbschnittA Is Nothing Then
                        mListAbschnittA = New List(Of clsEB2AbschnittA)
                    End If

                    mListAbschnittA.Add(mEinAbschnittA)

                    With mEinAbschnittA
                        itm = Me.lstView.Items.Add(.GrundStueck)
                        itm.SubItems.AddRange(New String() {.Flur, .Gemarkung})
                    End With
                    mEinAbschnittA = Nothing
                End If

            End If
        End If
        UpdateInfo()
    End Sub

    Private Sub lstView_DoubleClick(sender As Object, e As EventArgs) Handles lstView.DoubleClick
        If lstView.SelectedItems IsNot Nothing Then
            If lstView.SelectedItems.Count > 0 Then
                ' The double-clicked row goes through the same command handler as the edit button,
                ' which reads the selection again.
                mEditedAbschnitt = (lstView.SelectedItems.Item(0).Index)
                frmEB2Overview_CommandClick(Nothing, New WSCommandClickEventArgs(CInt(myButtons.btnEditAbschnittA)))
            End If

        End If

    End Sub


    ''' <summary>
    ''' Takes back the editor's Spiegel and points its Original at this form again, then resets mTyp
    ''' and disposes the editor so the next command creates a new one.
    ''' </summary>
    Private Sub mEB2_Closing(sender As Object, e As EB2EventArgs) Handles mEB2.Closing
        If e.Spiegel IsNot Nothing Then
            mSpiegel = e.Spiegel
            mSpiegel.Original = Me
        End If
        mTyp = eAbschnittTyp.eNone
        mEB2.Dispose()
        mEB2 = Nothing
    End Sub

#End Region

End Class
