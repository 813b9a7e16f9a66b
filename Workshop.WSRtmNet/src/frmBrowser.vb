' Dialog form that shows a title, a message line and an embedded browser opened at a given
' address. The constructor only stores the texts, and the Load handler applies them once the
' controls exist. When a command button is clicked, the handler records in ResultButton whether it
' was the close button.
<System.Runtime.InteropServices.ComVisible(False)>
Partial Public Class frmBrowser

    Private Const ABOUTBLANK As String = "about:blank"
    Private ReadOnly REGKEY As String = clsCommon.PROG_ID & clsCommon.SEP_PATH & NameOf(frmBrowser)
    Private ReadOnly mTitle As String
    Private ReadOnly mNavAdress As String
    Private ReadOnly mMsg As String
    Private ReadOnly mCmd As String
    ''' <summary>
    ''' Stays 0 until a command click sets it.
    ''' </summary>
    Private mResultButton As Integer

    Public Sub New(ByRef Title As String, ByRef NavAdress As String, ByRef Msg As String,
                   Optional ByRef Cmd As String = Nothing)
        MyBase.New()

        'Diese Schreibweise (Sub New ... End Sub) ist für den 
        'Windows Form-Designer erforderlich.
        InitializeComponent()

        'Hinzufügungen nach dem InitializeComponent()-Aufruf erforderlich

        mTitle = Title
        mNavAdress = NavAdress
        mMsg = Msg
        mCmd = Cmd

    End Sub

    ''' <summary>
    ''' Read after the form has been shown: 1 means the close button was clicked, 0 means another
    ''' command or no command.
    ''' </summary>
    Public ReadOnly Property ResultButton As Integer
        Get
            Return mResultButton
        End Get
    End Property

    Private Sub frmBrowser_Load(sender As Object, e As System.EventArgs) Handles Me.Load

        Text = mTitle
        lblInfo.Text = mMsg
        With Browser
            .Dock = DockStyle.Fill
            .Visible = True
        End With
        ' Navigation starts in Load, after the browser has been docked and made visible.
        Browser.Navigate(mNavAdress)

    End Sub

    Private Sub frmBrowser_CommandClick(sender As Object, e As WSCommandClickEventArgs) Handles Me.CommandClick

        ' The close button maps to 1 and every other command ID to 0, so a later click overwrites
        ' an earlier result.
        Select Case e.ID
            Case WSForm.eButtons.btnSchliessen
                mResultButton = 1
            Case Else
                mResultButton = 0
        End Select

    End Sub

End Class
