' Wraps a CefSharp ChromiumWebBrowser in a user control that is created on the first Navigate call
' and turns CEF callbacks into this control's own events. The three nested handlers raise events
' from CEF's own threads. The control's handlers marshal those events onto the UI thread through
' BrowserInvoke, which does nothing once Abbruch is set. A navigation passes from OnBeforeBrowse
' to mRequestHandler_OnBeforeNavigate to BeforeNavigateHandler, where video links are opened
' externally and other links go to the BeforeNavigate subscriber, whose Cancel stops the load.
' Page content is read through EvaluateScript, which blocks until a result arrives or five seconds
' pass by default, and through the properties and finder methods built on it.
Imports CefSharp
Imports CefSharp.Handler
Imports CefSharp.WinForms
Imports Workshop.WSRtmNet

Public Class wsWebBrowser

    ''' <summary>
    ''' Raised on the UI thread for the first navigation seen while a load is running; a subscriber
    ''' sets Cancel to True to stop it. It is not raised for video URLs, which CatchVideos has
    ''' already handled.
    ''' </summary>
    Public Event BeforeNavigate(frame As IFrame, request As IRequest, ByRef Cancel As Boolean)
    Public Event NavigateError(e As LoadErrorEventArgs)
    ''' <summary>
    ''' URL is the last address recorded by OnBeforeNavigate during the load, or Nothing if no
    ''' address was recorded since the previous completion.
    ''' </summary>
    Public Event DocumentComplete(URL As String)
    Public Event DoRefresh()
    Public Event FileDialog(ByRef mode As CefFileDialogMode, ByRef callback As IFileDialogCallback, defaultFilePath As String)

    ''' <summary>
    ''' Created by InitCEFBrowser on the first Navigate and released in DisposeWS, after which
    ''' Navigate creates a new one.
    ''' </summary>
    Private WithEvents Browser As ChromiumWebBrowser

    Private WithEvents mRequestHandler As BrowserRequestHandler
    Private WithEvents mDialogHandler As DialogHandler
    Private WithEvents mKeyboardHandler As KeyboardHandler
    Private ReadOnly mInitialized As Boolean
    ''' <summary>
    ''' Limits BeforeNavigate to one raise per load; it is set when the event is raised and cleared
    ''' when loading finishes while Abbruch is False.
    ''' </summary>
    Private mBeforeNavigateFired As Boolean
    ''' <summary>
    ''' Mirrors the last LoadingStateChanged value; OnBeforeNavigate raises BeforeNavigate only
    ''' while this is True.
    ''' </summary>
    Private mLoading As Boolean
    ''' <summary>
    ''' While True, load errors, completions, file dialogs and navigation checks are not passed on,
    ''' and both BrowserInvoke overloads return Nothing without invoking anything.
    ''' </summary>
    Private mAbbruch As Boolean
    ''' <summary>
    ''' Holds the last URL passed to OnBeforeBrowse, including ones after the first of a load; it is
    ''' handed to DocumentComplete and then cleared.
    ''' </summary>
    Private mURLToLoad As String
    ''' <summary>
    ''' Set once CEF reports the browser as initialized; Browser_Layout refreshes only after that.
    ''' </summary>
    Private mBrowserInitialized As Boolean
    ''' <summary>
    ''' Filled in the constructor by splitting VIDEOEXTENSIONS on the bar, giving ten upper-case
    ''' extensions from MP4 to WMV.
    ''' </summary>
    Private ReadOnly mExtVideos() As String
    ''' <summary>
    ''' Holds the top-most control of the parent chain, recomputed on ParentChanged; it is the
    ''' target for keys the control itself leaves unhandled.
    ''' </summary>
    Private mParent As Object
    Private ReadOnly VIDEOEXTENSIONS As String = "MP4|AVI|DIVX|F4V|FLV|M4V|MPEG|MPG|VOB|WMV"

    ''' <summary>
    ''' These delegates match the private handlers so the handlers can be passed to Control.Invoke
    ''' and run on the UI thread.
    ''' </summary>
    Private Delegate Function BeforeNavigateDel(frame As IFrame, request As IRequest) As Boolean
    Private Delegate Sub NavigateErrorDel(e As LoadErrorEventArgs)
    Private Delegate Sub DocumentCompleteDel(URL As String)
    Private Delegate Sub BrowserRefreshDel()
    Private Delegate Sub FileDialogDel(ByRef mode As CefFileDialogMode, ByRef callback As IFileDialogCallback, defaultFilePath As String)
    Private Delegate Sub OnKeydownDel(e As KeyEventArgs)

    Private Sub BrowserRefreshHandler()
        RaiseEvent DoRefresh()
    End Sub


    ''' <summary>
    ''' Löst das KeyDown-Ereignis aus und gibt nicht behandelte Tasten an das übergeordnete Formular weiter.
    ''' </summary>
    ''' <param name="e"></param>
    Private Sub OnKeydownInt(ByVal e As KeyEventArgs)
        ' OnKeyDown raises this control's own KeyDown first, so a local subscriber can set Handled
        ' and keep the key from reaching the form.
        OnKeyDown(e)

        If mParent IsNot Nothing Then
            If Not e.Handled Then
                ' Only these two form types receive the key; any other top-level control ends the
                ' chain.
                If TypeOf mParent Is WSFormUC Then
                    ' Ebene weiter geben
                    CType(mParent, WSFormUC).PerformKeydown(Me, e)
                ElseIf TypeOf mParent Is WSFormBase Then
                    ' Ebene weiter geben
                    CType(mParent, WSFormBase).PerformKeydown(Me, e)
                End If
            End If
        End If
    End Sub


    Private Sub DocumentCompleteHandler(URL As String)
        RaiseEvent DocumentComplete(URL)
    End Sub

    ''' <summary>
    ''' Lokale Funktion, die alle für die Funktionalität des Browsers notwendigen Dinge behandelt und nur erfolgreiche
    ''' Aktionen an das Hauptprogramm weitergibt.
    ''' </summary>
    ''' <param name="frame"></param>
    ''' <param name="request"></param>
    ''' <returns></returns>
    Private Function BeforeNavigateHandler(frame As IFrame, request As IRequest) As Boolean

        'Falls es ein Video ist - nicht im BrowserControl öffnen
        Dim Handled As Boolean = CatchVideos(request.Url)
        ' When CatchVideos has already started the video, the subscriber is not asked and the
        ' navigation is cancelled.
        If Not Handled Then
            RaiseEvent BeforeNavigate(frame, request, Handled)
        End If
        ' True cancels the navigation: either a video was opened externally or the subscriber set
        ' Cancel.
        BeforeNavigateHandler = Handled
    End Function

    Private Sub NavigateErrorHandler(e As LoadErrorEventArgs)
        RaiseEvent NavigateError(e)
    End Sub


    ''' <summary>
    ''' Lokale Funktion, die den Dialog der Webseite behandelt (zB Dateiauswahl). Darum kümmert sich CefSharp nicht
    ''' </summary>
    ''' <param name="mode"></param>
    ''' <param name="callback"></param>
    ''' <param name="defaultFilePath"></param>
    Private Sub FileDialogHandler(ByRef mode As CefFileDialogMode, ByRef callback As IFileDialogCallback, defaultFilePath As String)

        RaiseEvent FileDialog(mode, callback, defaultFilePath)

    End Sub

    ''' <summary>
    ''' Videos sollen nicht im Control selbst, sondern außerhalb etwa im MediaPlayer abgewickelt werden.
    ''' </summary>
    ''' <param name="URL"></param>
    Private Function CatchVideos(ByVal URL As String) As Boolean
        Dim VideoUri As Uri = Nothing
        ' Relative or malformed URLs are never treated as videos.
        If Not Uri.TryCreate(URL, UriKind.Absolute, VideoUri) Then
            Return False
        End If
        ' Only http and https addresses are checked, so file, data or other schemes load normally.
        If Not String.Equals(VideoUri.Scheme, Uri.UriSchemeHttp, StringComparison.OrdinalIgnoreCase) AndAlso
           Not String.Equals(VideoUri.Scheme, Uri.UriSchemeHttps, StringComparison.OrdinalIgnoreCase) Then
            Return False
        End If
        For Each VIDEO As String In mExtVideos
            ' Case-insensitive match on the end of the full URL string, query included. For
            ' example, a URL ending in /clip.mp4 matches MP4 and is passed to clsRtm.ShellExecute.
            If URL.EndsWith("." & VIDEO, True, Globalization.CultureInfo.CurrentCulture) Then
                clsRtm.ShellExecute(URL)
                ' Becomes True only after the external start; when nothing matches, the function
                ' result keeps its default of False.
                CatchVideos = True
                Exit For
            End If
        Next
    End Function

    ''' <summary>
    ''' Initialisieren der Extensions
    ''' </summary>
    Public Sub New()
        ' Dieser Aufruf ist für den Designer erforderlich.

        CefSharpSettings.ShutdownOnExit = False

        InitializeComponent()

        ' At run time the control has no border and lblInfo is hidden; both stay visible only in
        ' design mode.
        If clsRtm.WSDesignMode(Me) = False Then
            BorderStyle = BorderStyle.None
            lblInfo.Visible = False
        End If

        ' Fügen Sie Initialisierungen nach dem InitializeComponent()-Aufruf hinzu.
        mExtVideos = Split(VIDEOEXTENSIONS, "|")
    End Sub
    ''' <summary>
    ''' Restarts the given timer with a 100 ms interval, but only after the browser is initialized;
    ''' calling Stop before Start resets any countdown already running.
    ''' </summary>
    Private Sub StartTimer(Timer As Timer)
        'Ohne Initialisierung macht der Timer keinen Sinn, wir brechen also gleich ab.
        If Browser.IsBrowserInitialized Then
            Timer.Stop()
            Timer.Interval = 100
            Timer.Start()
        End If
        If WSStart.IstIde Then
        End If
    End Sub
    ''' <summary>
    ''' Stops the timer and clears its Tag, whether or not it was running.
    ''' </summary>
    Private Sub StopTimer(Timer As Timer)
        Timer.Stop()

        If WSStart.IstIde Then
        End If
        Timer.Tag = ""
    End Sub

    Private Sub StopAllTimer()
    End Sub

    ''' <summary>
    ''' Disposes the CEF browser and drops the parent reference. Because Browser is Nothing
    ''' afterwards, a later Navigate builds a fresh browser.
    ''' </summary>
    Private Sub wsWebBrowser_DisposeWS() Handles MyBase.DisposeWS
        Browser?.Dispose()
        Browser = Nothing
        mParent = Nothing
    End Sub
    ''' <summary>
    ''' Creates the browser with URL as its initial address and assigns the download, request,
    ''' dialog and keyboard handlers before the browser is added to Controls and docked over the
    ''' whole control. If any step throws, it shows a message with the exception text and returns
    ''' False.
    ''' </summary>
    Private Function InitCEFBrowser(Optional ByVal URL As String = "") As Boolean
        Try
            Browser = New ChromiumWebBrowser(URL, Nothing) With {.DownloadHandler = New DownloadHandler}

            mRequestHandler = New BrowserRequestHandler()
            mDialogHandler = New DialogHandler
            mKeyboardHandler = New KeyboardHandler
            ' The WithEvents fields keep the handler instances, so their events reach the Handles
            ' methods of this class.
            Browser.RequestHandler = mRequestHandler
            Browser.DialogHandler = mDialogHandler
            Browser.KeyboardHandler = mKeyboardHandler
            Controls.Add(Browser)
            Browser.Dock = DockStyle.Fill
            Browser.Visible = True
            ' BringToFront places the browser above lblInfo and any other child control.
            Browser.BringToFront()
            InitCEFBrowser = True
        Catch ex As Exception
            clsRtm.WSMsgBox("Die Initialisierung des Web-Browsers hat nicht funktioniert" & vbCr &
                     "Eventuell hat die Komponente CEFSHARP nicht die korrekte Version oder ist nicht bzw. nicht richtig installiert. ",
                     "WebBrowser", Declarations.WSMsgBoxButtons.OKOnly, Declarations.TDStandardIcon.Error_Red, ex.Message)
            InitCEFBrowser = False
        End Try
    End Function

    Public Sub Navigate(url As String)
        If Browser Is Nothing Then
            ' While no browser exists, the url becomes the initial address of the newly created
            ' browser instead of being loaded.
            InitCEFBrowser(url)
        Else
            ' Once the browser exists, Load starts the navigation, and BeforeNavigate and
            ' DocumentComplete follow through the handlers.
            Browser.Load(url)

        End If
    End Sub


    ''' <summary>
    ''' Setting this to True stops the control from forwarding events (see mAbbruch); it is changed
    ''' only through this setter.
    ''' </summary>
    Public Property Abbruch As Boolean
        Get
            Return mAbbruch
        End Get
        Set(value As Boolean)
            mAbbruch = value
        End Set
    End Property
    ''' <summary>
    ''' Returns False when the script fails, times out or no browser exists; only a successful
    ''' response whose result converts to True counts as focused.
    ''' </summary>
    Public Function HasFocus() As Boolean

        Dim lResponse As JavascriptResponse = EvaluateScript("document.hasFocus()")
        HasFocus = lResponse IsNot Nothing AndAlso lResponse.Success AndAlso CBool(lResponse.Result)

    End Function
    Public Sub ExecuteClickEvent(ByVal ElementName As String)
        Dim ScriptToExecute As String
        ' Backslashes are escaped before single quotes, so the id fits inside the single-quoted
        ' JavaScript literal; for example, a'b becomes a\'b. Escaping quotes first would double
        ' the backslashes added for them.
        Dim SafeElementName As String = Replace(Replace(ElementName, "\", "\\"), "'", "\'")
        ' Dispatches mouseover, mousedown, mouseup and click in that order, with bubbling on, so
        ' page handlers bound to any of these events run as they would for a real click. If no
        ' element has the id, el is null and the script throws inside the page before any event is
        ' sent.
        ScriptToExecute = "(function()
                                    {
                                        var el = document.getElementById('" & SafeElementName & "');

                                        var hoverEvent = document.createEvent('MouseEvents');
                                        hoverEvent.initEvent('mouseover', true, true);
                                        el.dispatchEvent(hoverEvent);

                                        var downEvent = document.createEvent('MouseEvents');
                                        downEvent.initEvent('mousedown', true, true);
                                        el.dispatchEvent(downEvent);

                                        var upEvent = document.createEvent('MouseEvents');
                                        upEvent.initEvent('mouseup', true, true);
                                        el.dispatchEvent(upEvent);

            	                        var clickEvent = document.createEvent('MouseEvents');
                                        clickEvent.initEvent('click', true, true);
                                        el.dispatchEvent(clickEvent);
                                    })();"

        ' Returns before the script runs and reports no result or error back.
        Browser.ExecuteScriptAsync(ScriptToExecute)

    End Sub

    Public Sub ExecuteJavaScript(ByVal Script As String)
        ' Runs without waiting, like ExecuteClickEvent; use EvaluateScript when a value is needed.
        Browser.ExecuteScriptAsync(Script)
    End Sub

    ''' <summary>
    ''' Führt ein Script im Browser (oder im angegebenen Frame) aus und wartet auf das Ergebnis.
    ''' Ohne Angabe beträgt der Timeout 5 Sekunden.
    ''' </summary>
    ''' <param name="script"></param>
    ''' <param name="TargetFrame"></param>
    ''' <param name="timeout"></param>
    ''' <returns></returns>
    Friend Function EvaluateScript(ByVal script As String, Optional ByVal TargetFrame As String = Nothing, Optional ByVal timeout As TimeSpan? = Nothing) As JavascriptResponse
        ' Stays Nothing when Browser is Nothing; otherwise it is replaced below by a failed
        ' response if no result arrives.
        Dim Result As JavascriptResponse = Nothing
        Try
            If Browser IsNot Nothing Then
                If Not timeout.HasValue Then
                    timeout = TimeSpan.FromSeconds(5)
                End If
                ' Scripts are sent only to a live, initialized browser; otherwise the function
                ' returns the failed response created below.
                If Browser.IsBrowserInitialized AndAlso Not Browser.IsDisposed AndAlso Not Browser.Disposing Then
                    Dim ScriptTask As Task(Of JavascriptResponse)
                    If TargetFrame IsNot Nothing Then
                        ' The frame is looked up by name in the browser's frames.
                        ScriptTask = Browser.GetBrowser().GetFrame(TargetFrame).EvaluateScriptAsync(script, "about:blank", 1, timeout, False)
                    Else
                        ScriptTask = Browser.GetMainFrame().EvaluateScriptAsync(script, "about:blank", 1, timeout, False)
                    End If
                    ' The continuation copies the response into the outer variable only for a task
                    ' that neither faulted nor was cancelled, so a timed-out or failing script
                    ' leaves Result as Nothing.
                    Dim ContinueTask As Task(Of JavascriptResponse) = ScriptTask.ContinueWith(Of JavascriptResponse)(
                        Function(t As Task(Of JavascriptResponse))
                            If Not t.IsFaulted Then
                                If Not t.Status = TaskStatus.Canceled Then
                                    Result = t.Result
                                End If
                            End If
                            Return Nothing
                        End Function, TaskScheduler.Default)
                    ' Blocks the caller until the continuation has run; scheduling it on
                    ' TaskScheduler.Default keeps it off the waiting thread.
                    ContinueTask.Wait()
                End If
                ' Whenever Browser exists, callers get a response object back, and Success = False
                ' marks every failure.
                If Result Is Nothing Then
                    Result = New JavascriptResponse() With {.Success = False}
                End If
            End If
        Catch ex As Exception
        End Try
        ' An exception thrown above is swallowed, and whatever Result held at that point is
        ' returned, which may be Nothing.
        Return Result
    End Function

    ReadOnly Property Document As String
        Get
            Dim Response As JavascriptResponse = Nothing
            Document = Nothing

            ' The full serialized HTML of the main frame, or Nothing if the evaluation failed.
            Response = EvaluateScript("document.documentElement.outerHTML")
            If (Response IsNot Nothing) Then
                With Response
                    If .Success Then
                        Document = CStr(.Result)
                    End If
                End With
            End If

        End Get
    End Property

    ReadOnly Property DocumentFormsLength As Integer
        Get
            Dim FormsCount As Integer
            ' Empty or non-numeric text from GetText leaves the count at 0, so a failed call
            ' reports no forms.
            Integer.TryParse(GetText("document.forms.length"), FormsCount)
            Return FormsCount
        End Get
    End Property


    ''' <summary>
    ''' Default indexer: browser(script) returns the response only when Success is True and Nothing
    ''' otherwise, so callers need to test only for Nothing.
    ''' </summary>
    Default Public ReadOnly Property GetResponse(ByVal Script As String) As JavascriptResponse
        Get
            Dim lResponse As JavascriptResponse = EvaluateScript(Script)
            If lResponse IsNot Nothing Then
                If lResponse.Success = False Then
                    lResponse = Nothing
                End If
            End If
            Return lResponse
        End Get
    End Property


    Public ReadOnly Property URL As String
        Get
            ' Empty string when the evaluation fails.
            URL = GetText("document.URL")
        End Get
    End Property


    Public ReadOnly Property BodyInnerText As String
        Get
            BodyInnerText = GetText("document.body.innerText")
        End Get
    End Property


    ''' <summary>
    ''' Returns String.Empty for any failure, because GetResponse already turns unsuccessful
    ''' responses into Nothing.
    ''' </summary>
    Public ReadOnly Property GetText(ByVal Script As String) As String
        Get
            Dim Result As String = String.Empty
            Dim lResponse As JavascriptResponse = GetResponse(Script)
            If lResponse IsNot Nothing Then
                If lResponse.Success = True Then
                    Result = CStr(lResponse.Result)
                End If
            End If
            Return Result
        End Get
    End Property

    ''' <summary>
    ''' Case-sensitive substring search in the serialized HTML, so markup and attribute text also
    ''' match. A Nothing document gives 0 from InStr and so False, while an empty Text matches any
    ''' non-empty document.
    ''' </summary>
    Public Function FindText(ByVal Text As String) As Boolean
        If InStr(Document, Text) > 0 Then
            FindText = True
        End If
    End Function

    ''' <summary>
    ''' When ClassID names an existing element, that id becomes the search container; otherwise the
    ''' search runs over document, and On Error Resume Next lets a failing lookup fall through to
    ''' that default.
    ''' </summary>
    Public Function FindButton(ByVal Title As String, Optional ByVal ClassID As String = Nothing) As wsHTMLElement
        Dim FBtn As wsHTMLElement = Nothing
        Dim BtnCollection As wsHTMLElement = Nothing
        Dim Container As String = "document"

        On Error Resume Next
        If Len(ClassID) > 0 Then
            BtnCollection = GetElementById(ClassID)
            If BtnCollection IsNot Nothing Then
                Container = ClassID
            Else
                BtnCollection = GetElementById(Container)
            End If
        End If
        On Error GoTo 0
        FBtn = New wsHTMLElement(Me)
        ' InitButtonElement decides whether a button matches; a False result yields Nothing.
        If FBtn.InitButtonElement(Title, Container) = False Then
            FBtn = Nothing
        End If
        Return FBtn
    End Function

    ''' <summary>
    ''' Scans the page's links in index order and returns the first match, upper-casing all inputs
    ''' so comparisons ignore case. Text may carry a target after an at sign: report@_BLANK searches
    ''' for REPORT among links whose target is _BLANK. Without one, Target stays Nothing, so only
    ''' links with an empty target match.
    ''' </summary>
    Public Function FindLink(ByVal Text As String, Optional ByVal LinkTitle As String = Nothing, Optional ByVal Target As String = Nothing) As wsHTMLElement
        Dim Ct As Integer
        Dim PosATZ As Integer
        Dim FLink As wsHTMLElement = Nothing
        Dim HTMLLink As wsHTMLElement = Nothing
        Dim LinkCount As Integer

        ' Reading Document only confirms that the page can be read; the number of links comes from
        ' LinksCount.
        If Document IsNot Nothing Then
            LinkCount = LinksCount
        End If

        If LinkCount > 0 Then
            Text = UCase(Text)
            Target = UCase(Target)
            LinkTitle = UCase(LinkTitle)
            If Len(Text) > 0 Then
                PosATZ = InStr(Text, "@")
                If PosATZ > 0 Then
                    Target = Mid(Text, PosATZ + 1)
                    Text = Strings.Left(Text, PosATZ - 1)
                End If
            End If
            ' When Text is given, LinkTitle is ignored; LinkTitle is used only when Text is empty.
            If Len(Text) > 0 Or Len(LinkTitle) > 0 Then
                For Ct = 0 To LinkCount - 1
                    HTMLLink = Link(Ct)
                    If HTMLLink IsNot Nothing Then
                        With HTMLLink
                            If Len(Text) > 0 Then
                                If UCase(.Target) = Target Then
                                    ' Substring match on href, or exact match on id.
                                    If InStr(UCase(.href), Text) > 0 Or UCase(.id) = Text Then
                                        FLink = HTMLLink
                                        Exit For
                                    End If
                                End If
                            ElseIf Len(LinkTitle) > 0 Then
                                ' Substring match on the visible link text.
                                If InStr(UCase(.innerText), LinkTitle) > 0 Then
                                    FLink = HTMLLink
                                    Exit For
                                End If
                            End If
                        End With
                    End If
                Next
            End If
        End If
        FindLink = FLink
    End Function

    ''' <summary>
    ''' Returns 0 when the script fails; otherwise the JavaScript number is converted with CInt.
    ''' </summary>
    Private ReadOnly Property LinksCount As Integer
        Get
            Dim Response As JavascriptResponse = Nothing
            Try
                Response = GetResponse("document.links.length")
            Catch ex As Exception

            End Try
            If Response IsNot Nothing Then
                If Response.Success Then
                    LinksCount = CInt(Response.Result)
                End If
            End If
        End Get
    End Property

    ''' <summary>
    ''' Returns Nothing when InitLinkElement cannot bind the given index.
    ''' </summary>
    Private ReadOnly Property Link(ByVal Index As Integer) As wsHTMLElement
        Get
            Dim Element As wsHTMLElement = New wsHTMLElement(Me)
            If Element.InitLinkElement(Index) = False Then
                Element = Nothing
            End If
            Return Element
        End Get
    End Property

    ''' <summary>
    ''' Returns Nothing when the wrapper cannot bind the element at ElementIndex for that tag.
    ''' </summary>
    Public Function GetElementByTagName(ByVal TagName As String, ByVal ElementIndex As Integer) As wsHTMLElement

        Dim Element As wsHTMLElement = New wsHTMLElement(Me)
        If Element.InitElementByTagName(TagName, ElementIndex) = False Then
            Element = Nothing
        End If
        Return Element
    End Function

    ''' <summary>
    ''' Returns Nothing when the wrapper cannot bind the element at ElementIndex for that class.
    ''' </summary>
    Public Function GetElementByClassName(ByVal ClassName As String, ByVal ElementIndex As Integer) As wsHTMLElement

        Dim Element As wsHTMLElement = New wsHTMLElement(Me)
        If Element.InitElementByClassName(ClassName, ElementIndex) = False Then
            Element = Nothing
        End If
        Return Element
    End Function

    ''' <summary>
    ''' Returns Nothing when Exists reports no element with that id on the page.
    ''' </summary>
    Public Function GetElementById(ByVal ID As String) As wsHTMLElement
        Dim Element As wsHTMLElement = New wsHTMLElement(ID, Me)
        If Element IsNot Nothing Then
            If Element.Exists() = False Then
                Element = Nothing
            End If
        End If
        Return Element
    End Function

    ''' <summary>
    ''' Load errors are passed on only while Abbruch is False.
    ''' </summary>
    Private Sub Browser_LoadError(sender As Object, e As LoadErrorEventArgs) Handles Browser.LoadError
        If Not mAbbruch Then
            BrowserInvoke(New NavigateErrorDel(AddressOf NavigateErrorHandler), e)
        End If
    End Sub

    ''' <summary>
    ''' Überwachungsfunktion, die jede Änderung der Ladesituation überwacht.<br></br>
    ''' mLoading wird entsprechend gesetzt, nach Ende des Ladevorgangs wird DocumentComplete ausgelöst.
    ''' </summary>
    ''' <param name="sender"></param>
    ''' <param name="e"></param>
    Private Sub Browser_LoadingStateChanged(sender As Object, e As LoadingStateChangedEventArgs) Handles Browser.LoadingStateChanged
        ' The flag is read by OnBeforeNavigate to decide whether a navigation is inside a load.
        mLoading = e.IsLoading
        If mLoading Then
        Else
            ' Ladevorgang beendet
            If Not mAbbruch Then
                ' At the end of a load, DoRefresh runs first, then DocumentComplete with the
                ' recorded URL, then the per-load state is reset so the next load raises
                ' BeforeNavigate again.
                MakeRefresh()
                BrowserInvoke(New DocumentCompleteDel(AddressOf DocumentCompleteHandler), mURLToLoad)
                ' While Abbruch is True this reset is skipped, so the flag stays set until a later
                ' load completes with Abbruch off.
                mBeforeNavigateFired = False
                mURLToLoad = Nothing
            End If
        End If
    End Sub

    ''' <summary>
    ''' Dialogfenster als Delegate aufrufen, da die OpenFileDialog eine eigene Nachrichtenschleife hat.
    ''' Die Activate-Nachricht kann daher nicht bearbeitet werden und es kommt trotz Update zu einem
    ''' verfrühten Re-enable. Siehe auch WSFormBase.
    ''' </summary>
    ''' <param name="mode"></param>
    ''' <param name="callback"></param>
    ''' <param name="defaultFilePath"></param>
    Private Sub mDialogHandler_FileDialog(ByRef mode As CefFileDialogMode, ByRef callback As IFileDialogCallback, defaultFilePath As String) Handles mDialogHandler.FileDialog
        ' File dialog requests are ignored while Abbruch is True.
        If Not mAbbruch Then
            BrowserInvoke(New FileDialogDel(AddressOf FileDialogHandler), mode, callback, defaultFilePath)
        End If
    End Sub

    ''' <summary>
    ''' Browserfenster als aktiv markieren
    ''' </summary>
    ''' <param name="sender"></param>
    ''' <param name="e"></param>
    Private Sub wsWebBrowser_GotFocus(sender As Object, e As EventArgs) Handles Me.GotFocus
        ' Hands the focus on to the CEF browser whenever the wrapper control receives it.
        clsRtm.WSSetFocus(Browser)
    End Sub

    ''' <summary>
    ''' Returns whether the focus request took effect immediately.
    ''' </summary>
    Public Function BrowserFocus() As Boolean
        Browser.Focus()
        Return Browser.Focused
    End Function
    ReadOnly Property GetBrowserHost As IBrowserHost
        Get
            ' Any error, such as a missing Browser, makes the property return Nothing.
            On Error Resume Next
            GetBrowserHost = Browser.GetBrowserHost
        End Get
    End Property

    ''' <summary>
    ''' Aufgerufen wird, wenn der Browser initialisiert worden ist. Er behandelt alles, was erst nach der Initialisierung
    ''' sinnvolle Funktionen hat.<br></br>
    ''' Momentan wird nur der Browser fokusiert
    ''' </summary>
    ''' <param name="sender"></param>
    ''' <param name="e"></param>
    Private Sub Browser_IsBrowserInitializedChanged(sender As Object, e As EventArgs) Handles Browser.IsBrowserInitializedChanged
        ' From here on, layout changes also raise DoRefresh.
        mBrowserInitialized = True
        Browser.GetBrowserHost().SetFocus(True)
    End Sub


    ''' <summary>
    ''' Diese Funktion wird aufgerufen, unmittelbar bevor die DocumentFromURL gesetzt wird.<br></br>
    ''' Wichtig is, daß bei Abbruch cancel = true gesetzt wird und damit der Abbau der Seite abgebrochen wird
    ''' </summary>
    ''' <param name="frame"></param>
    ''' <param name="request"></param>
    ''' <param name="Cancel"></param>
    Private Sub mRequestHandler_OnBeforeNavigate(frame As IFrame, request As IRequest, ByRef Cancel As Boolean) Handles mRequestHandler.OnBeforeNavigate
        ' Recorded for every request, including frame and redirect navigations, so
        ' DocumentComplete reports the last one seen.
        mURLToLoad = request.Url
        ' BeforeNavigate is raised only for the first navigation seen while loading; navigations
        ' before the loading state turns on and later ones in the same load leave Cancel False.
        If Not mBeforeNavigateFired Then
            If mLoading Then
                mBeforeNavigateFired = True
                If Not mAbbruch Then
                    ' Invoke blocks this thread until the UI thread has run BeforeNavigateHandler;
                    ' Nothing back, from Abbruch or an exception, means the navigation is not
                    ' cancelled.
                    Dim Ergebnis As Object = BrowserInvoke(New BeforeNavigateDel(AddressOf BeforeNavigateHandler), frame, request)
                    If Ergebnis IsNot Nothing Then
                        Cancel = CBool(Ergebnis)
                    Else
                        Cancel = False
                    End If
                End If
            End If
        End If
    End Sub


    Private Sub mKeyboardHandler_Keydown(type As KeyType, windowsKeyCode As Integer, nativeKeyCode As Integer, modifiers As CefEventFlags, isSystemKey As Boolean, ByRef Handled As Boolean) Handles mKeyboardHandler.Keydown
        ' windowsKeyCode is a Windows virtual-key code, which matches the Keys values, and the CEF
        ' modifier bits are added as Keys.Alt, Shift and Control. For example, Ctrl+S arrives as
        ' 83 with ControlDown and becomes Keys.S Or Keys.Control.
        Dim Key As Keys = CType(windowsKeyCode, Keys)
        If modifiers <> 0 Then
            If CBool(CType(modifiers, Integer) And CType(CefEventFlags.AltDown, Integer)) Then
                Key = Key Or Keys.Alt
            End If
            If CBool(CType(modifiers, Integer) And CType(CefEventFlags.ShiftDown, Integer)) Then
                Key = Key Or Keys.Shift
            End If
            If CBool(CType(modifiers, Integer) And CType(CefEventFlags.ControlDown, Integer)) Then
                Key = Key Or Keys.Control
            End If
        End If
        Dim KeyArgs As KeyEventArgs = New KeyEventArgs(Key)
        ' Runs the key chain on the UI thread and waits for it, so Handled set by any receiver is
        ' known here.
        BrowserInvoke(New OnKeydownDel(AddressOf OnKeydownInt), KeyArgs)
        ' True makes KeyboardHandler report the key to CEF as handled.
        Handled = KeyArgs.Handled
    End Sub


    Private Sub wsWebBrowser_ParentChanged(sender As Object, e As EventArgs) Handles Me.ParentChanged
        ' Recomputed on every reparenting and set to the first control in the chain that has no
        ' Parent.
        mParent = GetUltimateParentControl(Parent)
    End Sub
    ''' <summary>
    ''' Follows Parent links recursively until it reaches a control without a Parent, and returns
    ''' Nothing for a Nothing start. For example, a browser in a panel on a form: the panel leads to
    ''' the form, whose Parent is Nothing, so the form is returned.
    ''' </summary>
    Private Function GetUltimateParentControl(parent As Control) As Control
        Dim ultimateParent = parent
        If ultimateParent IsNot Nothing AndAlso ultimateParent.Parent Is Nothing Then
            Return ultimateParent
        Else
            If parent IsNot Nothing Then
                Return GetUltimateParentControl(parent.Parent)
            Else
                Return Nothing
            End If

        End If
    End Function
    ''' <summary>
    ''' Each address change raises DoRefresh on the UI thread.
    ''' </summary>
    Private Sub Browser_AddressChanged(sender As Object, e As AddressChangedEventArgs) Handles Browser.AddressChanged
        MakeRefresh()
    End Sub

    Private Sub MakeRefresh()

        BrowserInvoke(New BrowserRefreshDel(AddressOf BrowserRefreshHandler))

    End Sub

    ''' <summary>
    ''' Synchronous Invoke onto the thread that owns the control's handle. Any exception, for
    ''' example one thrown while the control has no handle, becomes Nothing.
    ''' </summary>
    Private Function BrowserInvoke(method As [Delegate]) As Object
        Dim result As Object = Nothing
        If Not mAbbruch Then
            Try
                If Me IsNot Nothing Then

                    result = Invoke(method)
                End If
            Catch ex As Exception
                result = Nothing
            End Try
        End If
        Return result
    End Function

    ''' <summary>
    ''' Invokes the specified delegate on the UI thread
    ''' </summary>
    ''' <param name="method">The method.</param>
    ''' <param name="args">The arguments.</param>
    ''' <returns>The result of the method</returns>
    Private Function BrowserInvoke(method As [Delegate], ParamArray args As Object()) As Object
        ' Same as the overload above but with arguments; Invoke returns the delegate's return
        ' value, such as the Boolean from BeforeNavigateHandler.
        Dim result As Object = Nothing
        If Not mAbbruch Then
            Try
                If Me IsNot Nothing Then
                    result = Invoke(method, args)
                End If
            Catch ex As Exception
                result = Nothing
            End Try
        End If
        Return result
    End Function
    Private Sub Browser_Layout(sender As Object, e As LayoutEventArgs) Handles Browser.Layout
        ' Layout events before initialization are ignored.
        If mBrowserInitialized Then
            MakeRefresh()
        End If
    End Sub

    ' CEF Handler

    ''' <summary>
    ''' Leitet den Dateiauswahldialog der Webseite an das Hauptprogramm weiter
    ''' </summary>
    Friend Class DialogHandler
        Implements IDialogHandler
        Public Event FileDialog(ByRef mode As CefFileDialogMode, ByRef callback As IFileDialogCallback, defaultFilePath As String)
        ''' <summary>
        ''' The returned Boolean tells CEF whether this handler has taken over the dialog; it is
        ''' True only when the callback has been disposed by the time the event returns.
        ''' </summary>
        Public Function OnFileDialog(chromiumWebBrowser As IWebBrowser, browser As IBrowser, mode As CefSharp.CefFileDialogMode, title As String, defaultFilePath As String, acceptFilters As System.Collections.Generic.List(Of String), callback As IFileDialogCallback) As Boolean Implements IDialogHandler.OnFileDialog
            RaiseEvent FileDialog(mode, callback, defaultFilePath)
            Return callback.IsDisposed
        End Function
    End Class

    ''' <summary>
    ''' Wird benötigt um ein Abbrechen der Aktion zuzulassen
    ''' </summary>
    Friend Class BrowserRequestHandler
        Inherits RequestHandler
        Public Event OnBeforeNavigate(frame As IFrame, request As IRequest, ByRef Cancel As Boolean)
        ''' <summary>
        ''' Cancel starts as False. If the event sets it to True, True is returned and the
        ''' navigation stops; otherwise the base RequestHandler decides.
        ''' </summary>
        Protected Overrides Function OnBeforeBrowse(chromiumWebBrowser As IWebBrowser, browser As IBrowser, frame As IFrame, request As IRequest, userGesture As Boolean, isRedirect As Boolean) As Boolean
            Dim Cancel As Boolean
            RaiseEvent OnBeforeNavigate(frame, request, Cancel)
            If Cancel Then
                OnBeforeBrowse = Cancel
            Else
                Return MyBase.OnBeforeBrowse(chromiumWebBrowser, browser, frame, request, userGesture, isRedirect)
            End If
        End Function

    End Class


    ''' <summary>
    ''' Wird benötigt um den Keydownevent zu unterdrücken, da er sonst Leckt.
    ''' </summary>
    Friend Class KeyboardHandler
        Implements IKeyboardHandler
        Public Event Keydown(ByVal type As CefSharp.KeyType, ByVal windowsKeyCode As Integer, ByVal nativeKeyCode As Integer, ByVal modifiers As CefSharp.CefEventFlags, ByVal isSystemKey As Boolean, ByRef Handled As Boolean)
        ''' <summary>
        ''' Only RawKeyDown is reported. Other key types, and keys no receiver handled, return False
        ''' so CEF processes them normally.
        ''' </summary>
        Public Function OnKeyEvent(chromiumWebBrowser As IWebBrowser, browser As IBrowser, type As KeyType, windowsKeyCode As Integer, nativeKeyCode As Integer, modifiers As CefEventFlags, isSystemKey As Boolean) As Boolean Implements IKeyboardHandler.OnKeyEvent
            Dim Handled As Boolean
            If type = KeyType.RawKeyDown Then
                RaiseEvent Keydown(type, windowsKeyCode, nativeKeyCode, modifiers, isSystemKey, Handled)
            End If
            Return Handled
        End Function
        Public Function OnPreKeyEvent(chromiumWebBrowser As IWebBrowser, browser As IBrowser, type As KeyType, windowsKeyCode As Integer, nativeKeyCode As Integer, modifiers As CefEventFlags, isSystemKey As Boolean, ByRef isKeyboardShortcut As Boolean) As Boolean Implements IKeyboardHandler.OnPreKeyEvent
            ' Keys are never intercepted before the page sees them.
            Return False
        End Function
    End Class

End Class
