' Stands in for CefSharp (packages CefSharp.Common and CefSharp.WinForms: Chromium embedded through the
' native libcef, Windows only), which Workshop.GV.ExtKom's wsWebBrowser wraps. Only the members Workshop.GV.ExtKom calls. It is a
' plain renderer: ChromiumWebBrowser is a Control that keeps its Address and raises the load events in
' CefSharp's order (loading, OnBeforeBrowse of the RequestHandler, address, error or done). A local
' file is shown as plain text (a PDF by its name, pages and size); web pages are not fetched and show
' their address. There is no JavaScript engine: every script answers Success = False.
Imports System.IO
Imports System.Text.RegularExpressions

Namespace CefSharp

    Public Enum CefErrorCode
        None = 0
        Failed = -2
        Aborted = -3
        FileNotFound = -6
    End Enum

    Public Enum CefFileDialogMode
        Open = 0
        OpenMultiple = 1
        OpenFolder = 2
        Save = 3
    End Enum

    Public Enum KeyType
        RawKeyDown = 0
        KeyDown = 1
        KeyUp = 2
        [Char] = 3
    End Enum

    <Flags>
    Public Enum CefEventFlags
        None = 0
        CapsLockOn = 1
        ShiftDown = 2
        ControlDown = 4
        AltDown = 8
    End Enum

    Public NotInheritable Class CefSharpSettings
        Public Shared Property ShutdownOnExit As Boolean = True
    End Class

    Public Class JavascriptResponse
        Public Property Success As Boolean
        Public Property Message As String
        Public Property Result As Object
    End Class

    Public Interface IWebBrowser
        ReadOnly Property Address As String
    End Interface

    Public Interface IBrowserHost
        Sub SetFocus(focus As Boolean)
    End Interface

    Public Interface IFrame
        ReadOnly Property Name As String
        ReadOnly Property Url As String
        Function EvaluateScriptAsync(script As String, Optional scriptUrl As String = "about:blank", Optional startLine As Integer = 1, Optional timeout As TimeSpan? = Nothing, Optional useImmediatelyInvokedFuncExpression As Boolean = False) As Task(Of JavascriptResponse)
    End Interface

    Public Interface IBrowser
        Function GetFrame(name As String) As IFrame
        Function GetHost() As IBrowserHost
    End Interface

    Public Interface IRequest
        Property Url As String
    End Interface

    Public Interface IFileDialogCallback
        ReadOnly Property IsDisposed As Boolean
        Sub [Continue](filePaths As List(Of String))
        Sub Cancel()
    End Interface

    Public Interface IDialogHandler
        Function OnFileDialog(chromiumWebBrowser As IWebBrowser, browser As IBrowser, mode As CefFileDialogMode, title As String, defaultFilePath As String, acceptFilters As List(Of String), callback As IFileDialogCallback) As Boolean
    End Interface

    Public Interface IKeyboardHandler
        Function OnKeyEvent(chromiumWebBrowser As IWebBrowser, browser As IBrowser, type As KeyType, windowsKeyCode As Integer, nativeKeyCode As Integer, modifiers As CefEventFlags, isSystemKey As Boolean) As Boolean
        Function OnPreKeyEvent(chromiumWebBrowser As IWebBrowser, browser As IBrowser, type As KeyType, windowsKeyCode As Integer, nativeKeyCode As Integer, modifiers As CefEventFlags, isSystemKey As Boolean, ByRef isKeyboardShortcut As Boolean) As Boolean
    End Interface

    Public Interface IRequestHandler
        Function OnBeforeBrowse(chromiumWebBrowser As IWebBrowser, browser As IBrowser, frame As IFrame, request As IRequest, userGesture As Boolean, isRedirect As Boolean) As Boolean
    End Interface

    ''' <summary>No downloads happen here, so the handler has nothing to be asked.</summary>
    Public Interface IDownloadHandler
    End Interface

    Public Class LoadErrorEventArgs : Inherits EventArgs
        Public Sub New(frame As IFrame, errorCode As CefErrorCode, errorText As String, failedUrl As String)
            Me.Frame = frame
            Me.ErrorCode = errorCode
            Me.ErrorText = errorText
            Me.FailedUrl = failedUrl
        End Sub
        Public ReadOnly Property Frame As IFrame
        Public ReadOnly Property ErrorCode As CefErrorCode
        Public ReadOnly Property ErrorText As String
        Public ReadOnly Property FailedUrl As String
    End Class

    Public Class LoadingStateChangedEventArgs : Inherits EventArgs
        Public Sub New(isLoading As Boolean)
            Me.IsLoading = isLoading
        End Sub
        Public ReadOnly Property IsLoading As Boolean
    End Class

    Public Class AddressChangedEventArgs : Inherits EventArgs
        Public Sub New(address As String)
            Me.Address = address
        End Sub
        Public ReadOnly Property Address As String
    End Class

End Namespace

Namespace CefSharp.Handler

    ''' <summary>Lets every navigation pass unless a derived class says otherwise.</summary>
    Public Class RequestHandler : Implements IRequestHandler
        Protected Overridable Function OnBeforeBrowse(chromiumWebBrowser As IWebBrowser, browser As IBrowser, frame As IFrame, request As IRequest, userGesture As Boolean, isRedirect As Boolean) As Boolean
            Return False
        End Function
        Private Function IRequestHandler_OnBeforeBrowse(chromiumWebBrowser As IWebBrowser, browser As IBrowser, frame As IFrame, request As IRequest, userGesture As Boolean, isRedirect As Boolean) As Boolean Implements IRequestHandler.OnBeforeBrowse
            Return OnBeforeBrowse(chromiumWebBrowser, browser, frame, request, userGesture, isRedirect)
        End Function
    End Class

    Public Class DownloadHandler : Implements IDownloadHandler
    End Class

End Namespace

Namespace CefSharp.WinForms

    Public Class ChromiumWebBrowser : Inherits Control : Implements IWebBrowser, IBrowser, IFrame, IBrowserHost

        Public Event LoadError As EventHandler(Of LoadErrorEventArgs)
        Public Event LoadingStateChanged As EventHandler(Of LoadingStateChangedEventArgs)
        Public Event IsBrowserInitializedChanged As EventHandler
        Public Event AddressChanged As EventHandler(Of AddressChangedEventArgs)

        Private mAddress As String
        Private ReadOnly mView As New Label With {.Dock = DockStyle.Fill, .Padding = New Padding(8), .BackColor = Color.White}

        Public Sub New(address As String, Optional requestContext As Object = Nothing)
            mAddress = address
            Controls.Add(mView)
        End Sub

        Public Property RequestHandler As IRequestHandler
        ''' <summary>
        ''' DialogHandler, KeyboardHandler and DownloadHandler are only stored and never called in
        ''' this stub, unlike CefSharp, which asks them on file dialogs, key events and downloads.
        ''' </summary>
        Public Property DialogHandler As IDialogHandler
        Public Property KeyboardHandler As IKeyboardHandler
        Public Property DownloadHandler As IDownloadHandler
        Public ReadOnly Property IsBrowserInitialized As Boolean

        Public ReadOnly Property Address As String Implements IWebBrowser.Address, IFrame.Url
            Get
                Return mAddress
            End Get
        End Property

        ''' <summary>The browser exists once the control has its window; the first address is loaded then.</summary>
        Protected Overrides Sub OnHandleCreated(e As EventArgs)
            MyBase.OnHandleCreated(e)
            If Not IsBrowserInitialized Then
                _IsBrowserInitialized = True
                RaiseEvent IsBrowserInitializedChanged(Me, EventArgs.Empty)
                If Len(mAddress) > 0 Then BeginInvoke(New MethodInvoker(AddressOf LoadAddress))
            End If
        End Sub

        Public Sub Load(url As String)
            mAddress = url
            If IsHandleCreated Then BeginInvoke(New MethodInvoker(AddressOf LoadAddress))
        End Sub

        ''' <summary>
        ''' Runs on the control's own thread through BeginInvoke, so every load event of this stub
        ''' reaches its handlers on the UI thread, unlike CefSharp, which raises these events on its
        ''' own threads, where handlers must marshal to the UI themselves.
        ''' </summary>
        Private Sub LoadAddress()
            Dim Url As String = mAddress
            RaiseEvent LoadingStateChanged(Me, New LoadingStateChangedEventArgs(True))
            If RequestHandler IsNot Nothing AndAlso RequestHandler.OnBeforeBrowse(Me, Me, Me, New Request With {.Url = Url}, True, False) Then
                RaiseEvent LoadError(Me, New LoadErrorEventArgs(Me, CefErrorCode.Aborted, "ERR_ABORTED", Url))
            Else
                RaiseEvent AddressChanged(Me, New AddressChangedEventArgs(Url))
                Dim FileUri As Uri = Nothing
                Dim Path As String = If(Uri.TryCreate(Url, UriKind.Absolute, FileUri) AndAlso FileUri.IsFile, FileUri.LocalPath, Url)
                If Not (FileUri Is Nothing OrElse FileUri.IsFile) Then
                    mView.Text = Url & vbCrLf & vbCrLf & "(Internetseiten werden hier nicht dargestellt.)"
                ElseIf File.Exists(Path) Then
                    mView.Text = ShowFile(Path)
                Else
                    mView.Text = Url
                    RaiseEvent LoadError(Me, New LoadErrorEventArgs(Me, CefErrorCode.FileNotFound, "ERR_FILE_NOT_FOUND", Url))
                End If
            End If
            RaiseEvent LoadingStateChanged(Me, New LoadingStateChangedEventArgs(False))
        End Sub

        ''' <summary>A PDF by its name, page count and size; any other file by its text without markup.</summary>
        Private Shared Function ShowFile(Path As String) As String
            Dim Content As String = File.ReadAllText(Path, System.Text.Encoding.GetEncoding(28591))
            If Path.EndsWith(".pdf", StringComparison.OrdinalIgnoreCase) Then
                Dim Seiten As Integer = Regex.Matches(Content, "/Type\s*/Page(?![a-zA-Z])").Count
                Return "PDF-Dokument: " & IO.Path.GetFileName(Path) & vbCrLf & vbCrLf & Path & vbCrLf &
                       Seiten & " Seite(n), " & Format(New FileInfo(Path).Length / 1024, "0.0") & " KB"
            End If
            Return Regex.Replace(File.ReadAllText(Path), "<[^>]*>", "")
        End Function

        ''' <summary>
        ''' The body is empty, so the script is dropped, unlike CefSharp, which runs it in the main
        ''' frame without waiting for a result.
        ''' </summary>
        Public Sub ExecuteScriptAsync(script As String)
        End Sub

        Public Function GetBrowser() As IBrowser
            Return Me
        End Function

        Public Function GetMainFrame() As IFrame
            Return Me
        End Function

        Public Function GetBrowserHost() As IBrowserHost
            Return Me
        End Function

        ''' <summary>
        ''' Any name gives this same single frame, unlike CefSharp, which gives the named frame or
        ''' Nothing when there is none.
        ''' </summary>
        Private Function GetFrame(name As String) As IFrame Implements IBrowser.GetFrame
            Return Me
        End Function

        Private Function GetHost() As IBrowserHost Implements IBrowser.GetHost
            Return Me
        End Function

        Private ReadOnly Property FrameName As String Implements IFrame.Name
            Get
                Return String.Empty
            End Get
        End Property

        Private Function EvaluateScriptAsync(script As String, Optional scriptUrl As String = "about:blank", Optional startLine As Integer = 1, Optional timeout As TimeSpan? = Nothing, Optional useImmediatelyInvokedFuncExpression As Boolean = False) As Task(Of JavascriptResponse) Implements IFrame.EvaluateScriptAsync
            Return Task.FromResult(New JavascriptResponse With {.Success = False, .Message = "Kein JavaScript in dieser Browser-Vertretung"})
        End Function

        ''' <summary>
        ''' False does nothing in this stub, unlike CefSharp, which takes the focus from the
        ''' browser.
        ''' </summary>
        Private Sub SetFocus(focus As Boolean) Implements IBrowserHost.SetFocus
            If focus Then Me.Focus()
        End Sub

        Private Class Request : Implements IRequest
            Public Property Url As String Implements IRequest.Url
        End Class

    End Class

End Namespace
