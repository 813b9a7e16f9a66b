' Shows the records of a WS database in a data grid form and opens a record mask for editing or
' adding records. The database can be given as a clsWSDB, a clsWSRecordSet, or a name that is
' opened here. The second constructor and the three-argument Go overload take the database
' directly. The longer overload first turns its Buttons flags, read-only, caption and go-to
' options into fields and GoParams.Args, then calls the short overload with FromGoExt True. Edit
' and add commands are handled here through clsShowAnyRecord, while other commands and grid events
' are passed on.
Option Explicit On
Option Strict On

Imports System.Runtime.InteropServices

<ComVisible(False)>
Public Class clsWSDatenbanken
    Inherits WSClass

    ''' <summary>
    ''' These are the IDs handed to AddCommand and ChangeButton and compared in
    ''' frmGrid_CommandClick. btnHinzu through btnMail continue implicitly as 2 through 5.
    ''' </summary>
    Private Enum eButtons
        btnBearbeiten = 0
        btnAbbruch = 1
        btnHinzu
        btnDelete
        btnFax
        btnMail
    End Enum
    ''' <summary>
    ''' Records which kind of argument Go received. dataNoData (0) means nothing matched, and no
    ''' grid is shown.
    ''' </summary>
    Private Enum eTypeOfData
        dataNoData = 0
        dataWSDB = 1
        dataWSRecordset = 2
        dataDBName = 3
    End Enum
    Private Const FRMCAPTION As String = "Daten verwalten"
    Private mTypeOfData As eTypeOfData
    Private mIndex As Integer
    Private mMitFaxButton As Boolean
    Private mMiteMailButton As Boolean
    Private mMitHinzu As Boolean
    Private mMitReorg As Boolean
    Private mFrmCaption As String
    Private mReadOnly As Boolean
    Private mNotCloseable As Boolean
    Private mGoParams As GoParams
    Private mDB As clsWSDB
    Private WithEvents frmGrid As frmDatengrid
    Private WithEvents mEdit As clsShowAnyRecord
    ''' <summary>
    ''' True while a mask opened by ShowMask may still be open. frmGrid_Unload uses it to close that
    ''' mask.
    ''' </summary>
    Private mShowRecordAktiv As Boolean = False

    <ComVisible(False)>
    Public Enum Buttons
        None = 0
        Hinzufuegen = 1
        Reorganisation = 2
        Fax = 4
        eMail = 8
    End Enum
    Public Sub New(ByVal GoParams As GoParams, ByVal Datenbank As Object, ByVal DBIndex As Integer,
                   Optional ByVal Buttons As Buttons = wsRtmNet.clsWSDatenbanken.Buttons.None,
                   Optional ByVal [ReadOnly] As Boolean = False,
                   Optional ByVal NotCloseable As Boolean = False,
                   Optional ByVal Caption As String = Nothing,
                   Optional ByVal GeheZu As String = Nothing)
        MyBase.New()
        Go(GoParams, Datenbank, DBIndex, Buttons, [ReadOnly], NotCloseable, Caption, GeheZu)
    End Sub
    ''' <summary>"Datenbank" kann ein <see cref="clsWSRecordSet"/>,
    ''' ein <see cref="clsWSDB"/> oder ein App-Datenbankname oder im Module_Databases ein Datenbankname sein.</summary>
    Public Sub New(ByVal GoParams As GoParams, ByVal Datenbank As Object, Optional ByVal FromGoExt As Boolean = False)
        MyBase.New()
        Go(GoParams, Datenbank, FromGoExt)
    End Sub
    ''' <summary>"Datenbank" kann ein <see cref="clsWSRecordSet"/>,
    ''' ein <see cref="clsWSDB"/> oder ein App-Datenbankname oder im Module_Databases ein Datenbankname sein. <para/>
    ''' </summary>
    Public Overloads Function Go(ByVal GoParams As GoParams, ByVal Datenbank As Object,
                                 ByVal DBIndex As Integer,
                                 Optional ByVal Buttons As Buttons = wsRtmNet.clsWSDatenbanken.Buttons.None,
                                 Optional ByVal [ReadOnly] As Boolean = False,
                                 Optional ByVal NotCloseable As Boolean = False,
                                 Optional ByVal Caption As String = Nothing,
                                 Optional ByVal GeheZu As String = Nothing) As System.Windows.Forms.DialogResult

        mMitHinzu = (Buttons And Buttons.Hinzufuegen) = wsRtmNet.clsWSDatenbanken.Buttons.Hinzufuegen
        mMitReorg = (Buttons And Buttons.Reorganisation) = wsRtmNet.clsWSDatenbanken.Buttons.Reorganisation
        mMitFaxButton = (Buttons And Buttons.Fax) = wsRtmNet.clsWSDatenbanken.Buttons.Fax
        mMiteMailButton = (Buttons And Buttons.eMail) = wsRtmNet.clsWSDatenbanken.Buttons.eMail
        mNotCloseable = NotCloseable
        mIndex = DBIndex
        mReadOnly = [ReadOnly]
        ' An empty or Nothing caption falls back to FRMCAPTION.
        If Len(Caption) > 0 Then
            mFrmCaption = Caption
        Else
            mFrmCaption = FRMCAPTION
        End If
        ' A "ReadOnly" argument can only switch read-only on; it never overrides an explicit
        ' ReadOnly parameter of True.
        Dim Dict = GoParams.Args
        If Not Dict Is Nothing Then
            If Not mReadOnly Then
                If Dict.ContainsKey("ReadOnly") Then mReadOnly = CBool(Dict("ReadOnly"))
            End If
        End If
        ' GeheZu is passed on through the "Goto" argument. Without existing arguments, a new
        ' dictionary is built from the switch string "/Goto:" plus the value.
        If Len(GeheZu) > 0 Then
            If Not Dict Is Nothing Then
                Dict("Goto") = GeheZu
            Else
                Dict = ConvertToDict("/Goto:" & GeheZu, True)
            End If
        End If
        GoParams.Args = Dict
        ' FromGoExt True stops the short overload from turning on the fax, mail and add buttons by
        ' default.
        Return Go(GoParams, Datenbank, True)
    End Function
    ''' <summary>"Datenbank" kann ein <see cref="clsWSRecordSet"/>,
    ''' ein <see cref="clsWSDB"/> oder ein App-Datenbankname oder im Module_Databases ein Datenbankname sein.</summary>
    Public Overloads Function Go(ByVal GoParams As GoParams, ByVal Datenbank As Object, Optional ByVal FromGoExt As Boolean = False) As System.Windows.Forms.DialogResult
        Dim dbTitle As String = String.Empty, GeheZu As String = String.Empty
        Dim RS As clsWSRecordSet = Nothing

        ' Errors while resolving the data or building the grid are shown by L1, and execution
        ' resumes with the next statement.
        MyBase.Go(GoParams)
        mGoParams = GoParams
        mTypeOfData = eTypeOfData.dataNoData
        On Error GoTo L1
        If TypeOf Datenbank Is clsWSDB Then
            ' WSDB?
            mTypeOfData = eTypeOfData.dataWSDB
            mDB = CType(Datenbank, clsWSDB)
            ' The data source's read-only state can only add read-only mode; it never lifts it.
            If Not mReadOnly Then mReadOnly = mDB.IsReadOnly
            dbTitle = BaseName(mDB.DBName)
        ElseIf TypeOf Datenbank Is clsWSRecordSet Then
            ' WSRecordSet?
            mTypeOfData = eTypeOfData.dataWSRecordset
            RS = CType(Datenbank, clsWSRecordSet)
            mDB = RS.DB
            dbTitle = BaseName(RS.DB.DBName)
            If Not mReadOnly Then mReadOnly = RS.ReadOnly
        ElseIf VarType(Datenbank) = VariantType.String Then
            ' WS-Datenbank-Namen
            mTypeOfData = eTypeOfData.dataDBName
            mDB = OpenWSDB(CStr(Datenbank), mReadOnly, False)
            dbTitle = BaseName(mDB.DBName)
        End If
        ' Index 0 is treated as index 1.
        If mIndex = 0 Then mIndex = 1
        ' If Datenbank was none of the three accepted kinds, nothing is shown and the function
        ' returns DialogResult.None (0).
        If mTypeOfData <> 0 Then

            ' When Go is called directly (FromGoExt False), a missing MitFaxButton, MitEMailButton
            ' or MitHinzu argument turns that button on. When it is called from the long overload,
            ' the flags from Buttons are kept. Without any Args, none of these defaults apply.
            If Not GoParams.Args Is Nothing Then
                Dim args As Generic.Dictionary(Of String, Object) = GoParams.Args
                If args.ContainsKey("MitFaxButton") Then
                    mMitFaxButton = CBool(args("MitFaxButton"))
                ElseIf Not FromGoExt Then
                    mMitFaxButton = True
                End If
                If args.ContainsKey("MitEMailButton") Then
                    mMiteMailButton = CBool(args("MitEMailButton"))
                ElseIf Not FromGoExt Then
                    mMiteMailButton = True
                End If
                If args.ContainsKey("Index") Then
                    mIndex = IntVal(args("Index"))
                End If
                If args.ContainsKey("MitHinzu") Then
                    mMitHinzu = CBool(args("MitHinzu"))
                ElseIf Not FromGoExt Then
                    mMitHinzu = True
                End If
                If args.ContainsKey("Goto") Then
                    GeheZu = CStr(args("Goto"))
                    ' "LETZTER", in any case, is replaced by clsCommon.LastChar before it is used
                    ' as the go-to key.
                    If UCase(GeheZu) = "LETZTER" Then GeheZu = clsCommon.LastChar
                End If
            End If
            ' The form is created only while frmGrid is Nothing and is built on the index object
            ' for mIndex. frmGrid_Closed sets it back to Nothing.
            If frmGrid Is Nothing Then frmGrid = New frmDatengrid(mDB.Records.Index(mIndex))
            With frmGrid
                If mGoParams.Icon <> wsIcons.eIcons.NOICON Then
                    .Icon = wsIcons.GetIcon(mGoParams.Icon, wsIcons.eIconSizes.X16)
                End If
                ' The settings key is derived from the database's base name.
                .RegistryName = "rn" & dbTitle
                .Style = DatengridStyles.StyleCloseEdit
                .ButtonsRight = True
                If mTypeOfData = eTypeOfData.dataWSRecordset Then
                    .RecordSet = RS
                    If Len(mFrmCaption) = 0 Then mFrmCaption = BaseName(RS.DB.DBName)
                Else
                    If Len(mFrmCaption) = 0 Then mFrmCaption = BaseName(mDB.DBName)
                End If
                ' The EndsWith check keeps the suffix from being appended twice when Go runs again
                ' on the same instance.
                If mReadOnly AndAlso Not mFrmCaption.EndsWith(" (schreibgeschützt)") Then mFrmCaption &= " (schreibgeschützt)"
                If mMitHinzu Then .AddCommand(CInt(eButtons.btnHinzu), "&Hinzufügen", "Einen Datensatz hinzufügen", False, True, Nothing, Nothing, 0, False)
                If mMitReorg Then .AddCommand(CInt(eButtons.btnDelete), "&Löschen", "Als gelöscht markierte Datensätze löschen", False, True, Nothing, Nothing, 0, False)
                If mMitFaxButton Then .AddCommand(CInt(eButtons.btnFax), "Fa&x", "Ein Fax erstellen", False, True, Nothing, Nothing, 0, False)
                If mMiteMailButton Then .AddCommand(CInt(eButtons.btnMail), "e&Mail", "Eine eMail versenden", False, True, Nothing, Nothing, 0, False)
                .ReadOnly = mReadOnly
                ' In read-only mode the edit command is relabelled as a view command.
                If mReadOnly Then .ChangeButton(CInt(eButtons.btnBearbeiten), "A&nzeigen", "Diesen Datensatz anzeigen")
                .NotCloseable = mNotCloseable
                mDB.SetIndex(mIndex)
                ' The grid opens on the position of its own index.
                If Len(GeheZu) > 0 Then .IndexObj.MoveTo(GeheZu)
                .Caption = mFrmCaption
                ' This object becomes the grid's owner, and the grid's dialog result is returned
                ' to the caller.
                GoParams.Owner = Me
                Return .Go(GoParams)
            End With
        End If
        Exit Function
L1:
        WSMsgBox("Es ist folgender Fehler aufgetreten:" & vbCr & vbCr & _
                 "Fehler-Nr.: " & Err.Number & vbCr & Err.Description, "Start Datenbank", _
                 WSMsgBoxButtons.OKOnly, TDStandardIcon.Warning_Orange, Nothing)
        ' Resume Next continues after the failing statement, so an error does not abort Go.
        Resume Next
    End Function
    ''' <summary>
    ''' Printing is forwarded to the owner when that owner is a WSClass; otherwise nothing is
    ''' printed.
    ''' </summary>
    Public Overrides Sub Drucken(ByVal OwnerObject As System.Windows.Forms.IWin32Window, ByVal Preview As Boolean, ByVal NoGUI As Boolean)
        If Not Owner Is Nothing Then
            If TypeOf Owner Is WSClass Then CType(Owner, WSClass).Drucken(OwnerObject, Preview, NoGUI)
        End If
    End Sub
    Public ReadOnly Property DB() As clsWSDB
        Get
            Return mDB
        End Get
    End Property
    ''' <summary>
    ''' Returns the grid's current record, or Nothing once the form has closed.
    ''' </summary>
    Public ReadOnly Property Record() As clsWSRecord
        Get
            Dim Wsr As clsWSRecord = Nothing
            If Not frmGrid Is Nothing Then
                Wsr = frmGrid.Record()
            End If
            Return Wsr
        End Get
    End Property
    ''' <summary>
    ''' Only usable while the grid form exists, because frmGrid is Nothing after the form closes.
    ''' </summary>
    Public ReadOnly Property Grid() As wsGrid
        Get
            Return frmGrid.Grid
        End Get
    End Property
    Public Event GUIExtras(ByVal Main As frmMain)
    Public Event FileCapabilities(ByRef Caps As WSStart.FileCapabilities)

    Private Sub frmGrid_Closed(ByVal sender As Object, ByVal e As System.EventArgs) Handles frmGrid.FormClosed
        frmGrid = Nothing
    End Sub
    Private Sub frmGrid_GUIExtras(ByVal Main As frmMain) Handles frmGrid.GUIExtras
        RaiseEvent GUIExtras(Main)
    End Sub
    Private Sub frmGrid_FileCapabilities(ByRef Caps As WSStart.FileCapabilities) Handles frmGrid.FileCapabilities
        RaiseEvent FileCapabilities(Caps)
    End Sub
    ''' <summary>
    ''' Edit and add open the record mask. Every other command ID is raised to this class's
    ''' listeners as a new event argument that carries only the ID.
    ''' </summary>
    Private Sub frmGrid_CommandClick(sender As Object, e As WSCommandClickEventArgs) Handles frmGrid.CommandClick
        Select Case e.ID
            Case eButtons.btnBearbeiten, eButtons.btnHinzu
                ShowMask(e.ID = eButtons.btnHinzu)
            Case Else
                OnCommandClick(New WSCommandClickEventArgs(e.ID))
        End Select
    End Sub
    Private Sub frmGrid_AfterButtonClick(sender As Object, e As WSCommandClickEventArgs) Handles frmGrid.AfterButtonClick
        OnAfterButtonClick(New WSCommandClickEventArgs(e.ID))
    End Sub
    ''' <summary>
    ''' Returns IntPtr.Zero when the grid form is closed.
    ''' </summary>
    Public ReadOnly Property Handle() As IntPtr
        Get
            If Not frmGrid Is Nothing Then
                Return frmGrid.Handle
            Else

            End If
            Return Nothing
        End Get
    End Property
    ''' <summary>
    ''' When adding, a new record is appended through the grid's record set; otherwise the selected
    ''' record is shown. Nothing happens when no record is available. The mask object is reused
    ''' across calls and receives this object as owner along with the grid's mask.
    ''' </summary>
    Private Sub ShowMask(ByVal Adding As Boolean)
        Dim WS_R As clsWSRecord

        If Not Adding Then
            WS_R = frmGrid.Record
        Else
            WS_R = frmGrid.RecordSet.Add(False)
        End If
        If Not WS_R Is Nothing Then
            mShowRecordAktiv = True
            If mEdit Is Nothing Then
                mEdit = New clsShowAnyRecord
            End If
            With mEdit
                mGoParams.Owner = Me
                .Go(mGoParams, WS_R, frmGrid.Maske())
            End With
        End If
    End Sub
    ''' <summary>
    ''' Closes an open record mask together with the grid, so the mask does not outlive it.
    ''' </summary>
    Private Sub frmGrid_Unload(ByRef Cancel As Boolean) Handles frmGrid.Unload
        If mShowRecordAktiv Then
            If Not mEdit Is Nothing Then
                mEdit.Close()
                mEdit = Nothing
                mShowRecordAktiv = False
            End If
        End If
    End Sub

    ''' <summary>
    ''' A double-click opens the current record for editing, just like the edit command.
    ''' </summary>
    Private Sub frmGrid_GridDblClick(ByVal R As clsWSRecord, ByVal RecordMaske As clsControl) Handles frmGrid.GridDblClick
        ShowMask(False)
    End Sub
End Class
