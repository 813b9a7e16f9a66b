' Forms the abstract head of a desktop application. Run checks the program ID, initialises the
' runtime and either hands focus to a running instance or calls DoInit. DoInit works through the
' startup steps in order: splash, screen metrics, installed-software comparison, version check,
' unclean-shutdown check, App_Init, main form, update check and finally the message loop. The
' shared m_ arrays are filled by LeseRegistry and LeseStartLog, compared by SucheAenderungen and
' cleared by CheckSoftware. Settings come through the default property ProgSetting. MenuVerteiler
' turns a program ID into a component. Derived classes supply GUI_Init, GetMenuComponent and the
' overridable hooks.
Imports System.ComponentModel
Imports System.Drawing.Drawing2D
Imports System.IO
Imports System.Runtime.InteropServices
Imports System.Windows.Forms

Imports Microsoft.Win32
Imports Workshop.WSRtmNet.MS.API
Imports Workshop.WSRtmNet.Plugins

''' <summary>
''' Stellt den Kopf einer WS-Anwendung dar. 
''' </summary>
<ComVisible(False)>
Public MustInherit Class WSProgramm
    Implements IDisposable

    ''' <summary>
    ''' Values are powers of two so they can be combined with Or into one DontUseGUIElements value;
    ''' DoInit resets that value to 0 at each start.
    ''' </summary>
    Public Enum GUIElements
        GUI_ToolBar = 1
        GUI_StatusBar = 2
        GUI_ExpressBar = 4
        GUI_AppPanel = 8
    End Enum

    ''' <summary>
    ''' Both events are raised only through OnOpenDesktop and OnCloseDesktop.
    ''' </summary>
    Public Event OpenDesktop()
    Public Event CloseDesktop()

    Private Const WSLOGBUCHEXT = ".Log"
    Public Const WM_USER = &H400

    Private Const HH_HELP_FINDER = 0
    Private Const HH_HELP_CONTEXT = 15

    ''' <summary>
    ''' Filled in DoInit from the parameter "Perm". UserCheck searches it for single permission
    ''' characters and for "ws".
    ''' </summary>
    Public Shared Permission As String
    ''' <summary>
    ''' Ob das Modul über eigene Benutzerverwaltung verfügt.
    ''' </summary>
    ''' <remarks></remarks>
    Public BenutzerVerwaltungVorhanden As Boolean
    Public Shared App_Params As String
    Public Rtm_Params As String
    ''' <summary>
    ''' Die ID des aktuellen Benutzers.
    ''' </summary>
    ''' <remarks></remarks>
    Public UserID As String

    ''' <summary>
    ''' Den Namen des aktuellen Benutzers
    ''' </summary>
    ''' <remarks></remarks>
    Public USERNAME As String

    ''' <summary>
    ''' Ob das System neu gestartet wird, zB nach einem Update
    ''' </summary>
    ''' <remarks></remarks>
    Public Restart As Boolean
    ''' <summary>
    ''' Ob das System gerade neu gestartet wird, zB nach einem Update
    ''' </summary>
    ''' <remarks></remarks>
    Public Restarting As Boolean

    ''' <summary>
    ''' True, wenn beim Update eine neue Version heruntergeladen wurde.
    ''' </summary>
    Public Shared NewVersionInstalled As Boolean

    ''' <summary>
    ''' Set to True by DoInit when no Started timestamp has been stored yet.
    ''' </summary>
    Public AppFirstStart As Boolean

    Public AppStarting As Boolean
    Public AppEnding As Boolean
    Public CriticalSection As Boolean

    ''' <summary>
    ''' Combination of GUIElements flags; DoInit resets it to 0 before the application initialises.
    ''' </summary>
    Public DontUseGUIElements As GUIElements

    ''' <summary>
    ''' Shared, so the instance property NoStart reads and writes one value for every instance.
    ''' </summary>
    Private Shared mNoStart As Boolean

    ''' <summary>
    ''' Icon size in pixels, chosen in DoInit from the height of the primary working area.
    ''' </summary>
    Public Shared DefaultToolSize As Integer

    ''' <summary>
    ''' Copied from the options in Init_UserSettings before App_Init runs.
    ''' </summary>
    Public Shared ExpertenModus As Boolean
    Public HelpID As Integer
    ''' <summary>
    ''' Holds the previously stored Started timestamp, which is quoted in the unclean-shutdown
    ''' prompt.
    ''' </summary>
    Public LastSuccessFullStart As String

    Public MustOverride Function GUI_Init(ByRef StartID As Integer, ByRef Args As Dictionary(Of String, Object)) As Boolean

    ''' <summary>
    ''' MenuVerteiler calls this when no plugin owner supplied a component for the ProgItem.
    ''' </summary>
    Public MustOverride Function GetMenuComponent(ProgItem As ProgItem, Args As Dictionary(Of String, Object)) As iWSComponent

    ''' <summary>
    ''' Returns 0 when startup is refused, when the runtime fails, when only the info box is shown
    ''' or when another instance is already running; otherwise it returns DoInit's result, which is
    ''' 1 after the main form's message loop has ended.
    ''' </summary>
    Protected Friend Function Run(ByRef Prog_ID As String) As Integer
        Dim Rtrn As Integer
        Dim Fokussiert As Boolean

        ' Visual styles are switched on before any form, including the error dialogs, the about
        ' box and the splash, is created.
        System.Windows.Forms.Application.EnableVisualStyles()

        ' Registered before anything else runs, so that code reaching the application through
        ' WSStart.MyApplication, such as DoExit, finds this instance.
        WSStart.MyApplication = Me

        If String.IsNullOrEmpty(Prog_ID) Then
            MsgBox("Es ist keine PROG_ID gesetzt.", MsgBoxStyle.Critical, "Workshop Programmstart")
            Return 0
        End If

        ' If runtime initialisation fails, the error is written to an error report and the start
        ' ends with 0.
        Try
            clsRtm.Init(Prog_ID)
        Catch ex As Exception
            ErrPtnr.ErstelleFehlerprotokoll(ex, "Workshop Programmstart", Nothing)
            Return 0
        End Try

        ' An info switch on the command line shows only the about box; the application itself is
        ' never started.
        If CalledForInfo() Then
            Dim frmAbout As New frmAbout
            frmAbout.ShowDialog()
            frmAbout = Nothing
            Return 0
        End If

        AppStarting = True

        ' A case-insensitive substring test: "/Restart" becomes "/RESTART" and matches. With no
        ' arguments, the ?. comparison yields Nothing, and the If treats that as False.
        If clsRtm.GetCommandLineArgs()?.Length > 0 AndAlso (clsRtm.GetCommandLineArgs.ToUpper.IndexOf("RESTART") >= 0) Then
            Me.Restarting = True
        Else
            Me.Restarting = False
        End If

        ' The single-instance path is taken only when a previous instance exists, this is not a
        ' restart and the program is not marked for multiple use.
        If (WSStart.App.PrevInstance AndAlso Not Restarting AndAlso Not WSStart.MULTIUSE) Then
            WSStart.WM_Workshop = NativeMethods.RegisterWindowMessage("Workshop")
            ' The window message is registered before WS_SendMessage so that the message
            ' identifier exists for this process.
            WSStart.WS_SendMessage(3, 1, Nothing) '  WSM_ALREADYRUNNING

            ' The logon window is tried first. If its title is empty or activation fails,
            ' Fokussiert stays False and the main window is tried next.
            If WSStart.WINTITLE_LOGON.Length > 0 Then
                Try
                    AppActivate(WSStart.WINTITLE_LOGON)
                    Fokussiert = True
                Catch ex As Exception
                    clsRtm.WSMsgBox(WSStart.App.Title & " ist bereits gestartet." & vbCr &
                            "Bitte aktivieren Sie das Programm durch einen Klick auf das entsprechende Icon in der Taskleiste.",
                            WSStart.App.Title, Declarations.WSMsgBoxButtons.OKOnly, Declarations.TDStandardIcon.Information, Nothing)
                    Fokussiert = False
                End Try
            End If

            If Fokussiert = False Then
                Try
                    AppActivate(WSStart.WINTITLE_MAIN)
                Catch ex As Exception
                    clsRtm.WSMsgBox("Beim Aktivieren des schon laufenden Programms ist folgender Fehler aufgetreten:" & vbCr &
                        Err.Description & " (" & Err.Number & ")", WSStart.App.Title, Declarations.WSMsgBoxButtons.OKOnly, Declarations.TDStandardIcon.Error_Red, Nothing)
                End Try
            End If
            Rtrn = 0
        Else
            ' Normal start. Restart is cleared here so that only code running during DoInit, such
            ' as App_Init, can request a relaunch.
            Restart = False
            ' Unterdrückung der Anzeige der Splash-Form wegen Customizing
            If WSStart.USES_SPLASH Then Splash = New frmSplash
            Rtrn = DoInit()
            ' DoInit normally clears Splash on all its paths; this cleanup only matters if it
            ' returned with the splash still set.
            If Splash IsNot Nothing Then
                Splash.Dispose()
                Splash = Nothing
            End If
        End If
        AppStarting = False
        Return Rtrn
    End Function

    ''' <summary>
    ''' Wird vor Workshop.ProgrammStart ausgeführt, meldet gerade hochgefahren werden soll und damit die Programstarter gestoppt 
    ''' werden sollen
    ''' </summary>
    ''' <value></value>
    ''' <remarks></remarks>
    Public Property NoStart() As Boolean
        Get
            Return mNoStart
        End Get
        Set(ByVal Value As Boolean)
            mNoStart = Value
        End Set
    End Property

    ''' <summary>
    ''' m_Software and m_DisplayName are parallel arrays holding the current uninstall key names and
    ''' display names. The m_Save pair holds the same data read from the start log, and the m_Entf
    ''' and m_Neue pairs hold removed and added entries; in each pair, equal indexes describe one
    ''' product.
    ''' </summary>
    Private Shared m_Software() As String
    Private Shared m_DisplayName() As String
    Private Shared m_SaveSoftware() As String
    Private Shared m_SaveDisplayName() As String
    Private Shared m_EntfSoftware() As String
    Private Shared m_EntfDisplay() As String
    Private Shared m_NeueSoftware() As String
    Private Shared m_NeueDisplay() As String

    ''' <summary>
    ''' Each value is Major*100+Minor, the same formula OSVersion uses; for example, version 6.1
    ''' gives 601, which is Win_7.
    ''' </summary>
    Public Enum WinVersions
        Win_2000 = (5 * 100) + 0
        Win_XP = (5 * 100) + 1
        Win_Server2003 = (5 * 100) + 2
        Win_Vista = (6 * 100) + 0
        Win_7 = (6 * 100) + 1
        Win_8 = (6 * 100) + 2
        Win_81 = (6 * 100) + 3
        Win_10 = (6 * 100) + 4
        Win_10_0 = (10 * 100) + 0
    End Enum

    ''' <summary>
    ''' Appended to the executable name to form the start-log file name in the runtime data
    ''' directory.
    ''' </summary>
    Private Const STARTLOG = " StartLog.TXT"
    ''' <summary>
    ''' Separates the key name from the display name on each entry line of the start log.
    ''' </summary>
    Private Const DPIPE = "||"
    Private Shared ReadOnly Animate As Boolean

    Public Const S_OK = &H0
    Private Const REG_EXPAND_SZ = &H2
    Private Const REG_SZ = &H1
    Private Const ERROR_SUCCESS = &H0

    ''' <summary>
    ''' Requires the saved list to be bound. Removed entries are saved keys missing from the current
    ''' list, and new entries are current keys missing from the saved list. For example, saved {A,B}
    ''' and current {B,C} give removed {A} and new {C}. Each result array grows by one with ReDim
    ''' Preserve per hit.
    ''' </summary>
    Private Shared Sub SucheAenderungen()
        ErrPtnr.CallStack("[ClsWsInit] Private Sub SucheAenderngen()")
        On Error GoTo FehlerBehandlung
        Dim Indx As Integer = 0
        Dim I As Integer

        If clsRtm.IsBound(m_SaveSoftware) Then
            For I = 0 To m_SaveSoftware.Length - 1
                If Not SearchInArray(m_Software, m_SaveSoftware(I)) Then
                    ReDim Preserve m_EntfSoftware(Indx)
                    ReDim Preserve m_EntfDisplay(Indx)
                    m_EntfSoftware(Indx) = m_SaveSoftware(I)
                    m_EntfDisplay(Indx) = m_SaveDisplayName(I)
                    Indx += 1
                End If
            Next

            ' The counter restarts so that the new-software arrays are filled from index 0.
            Indx = 0
            If clsRtm.IsBound(m_Software) Then
                For I = 0 To m_Software.Length - 1
                    If Not SearchInArray(m_SaveSoftware, m_Software(I)) Then
                        ReDim Preserve m_NeueSoftware(Indx)
                        ReDim Preserve m_NeueDisplay(Indx)
                        m_NeueSoftware(Indx) = m_Software(I)
                        m_NeueDisplay(Indx) = m_DisplayName(I)
                        Indx += 1
                    End If
                Next
            End If

        End If
        Exit Sub
FehlerBehandlung:

        ' Errors are passed to ErrPtnr.OnError. Its answer chooses between retrying the line,
        ' skipping it or leaving the Sub.
        Select Case ErrPtnr.OnError("clsWSInit", "SucheAenderungen", 65535)
            Case ErrPtnr.BerError.issResumeImmer
                Resume
            Case ErrPtnr.BerError.issWeiter
                Resume Next
            Case ErrPtnr.BerError.issEnde
            Case ErrPtnr.BerError.issBrowser
        End Select
    End Sub

    ''' <summary>
    ''' Returns the number of subkeys under the machine-wide Uninstall key, 0 when that key is
    ''' absent, or -1 when an error reaches the handler. CheckSoftware stops only on a negative
    ''' result.
    ''' </summary>
    Private Shared Function LeseRegistry() As Integer

        Dim RegSchluessel As RegistryKey

        Dim Erg1 As String
        Dim Anz As Integer
        Dim SS As String

        RegSchluessel = Registry.LocalMachine

        On Error GoTo FehlerBehandlung

        Dim RegDirSchluessel As RegistryKey = RegSchluessel.OpenSubKey("Software\Microsoft\Windows\CurrentVersion\Uninstall\")
        If RegDirSchluessel Is Nothing Then Exit Function

        LeseRegistry = RegDirSchluessel.SubKeyCount

        ' The arrays are sized to the subkey count first and trimmed to the entries actually read
        ' after the loop.
        ReDim Preserve m_DisplayName(LeseRegistry - 1)
        ReDim Preserve m_Software(LeseRegistry - 1)
        Anz = 0
        For Each SS In RegDirSchluessel.GetSubKeyNames
            Dim RegEintragsSchluessel As RegistryKey = RegDirSchluessel.OpenSubKey(SS)

            m_Software(Anz) = CStr(SS)
            Erg1 = String.Empty
            Dim NameWert As String = String.Empty
            NameWert = CType(RegEintragsSchluessel.GetValue("DisplayName"), String)
            ' The display name is used only when it is non-empty and stored as a plain string
            ' value; otherwise the key name itself is listed. For example, a key "Tool1" without
            ' DisplayName appears as "Tool1".
            If Len(NameWert) > 0 Then
                If RegEintragsSchluessel.GetValueKind("DisplayName") = RegistryValueKind.String Then
                    Erg1 = CStr(RegEintragsSchluessel.GetValue("DisplayName"))
                End If
            End If

            If Erg1.Length > 0 Then
                m_DisplayName(Anz) = Erg1
            Else
                m_DisplayName(Anz) = CStr(SS)
            End If
            RegEintragsSchluessel.Close()
            RegEintragsSchluessel = Nothing
            Anz += 1
        Next
        RegDirSchluessel.Close()
        RegDirSchluessel = Nothing
        ReDim Preserve m_DisplayName(Anz - 1)
        ReDim Preserve m_Software(Anz - 1)
        Exit Function

FehlerBehandlung:
        ' For two of the listed error numbers, the handler resumes with the next statement and the
        ' loop continues. For two others, it shows a warning and returns -1, as any other error
        ' also does.
        Select Case Err.Number
            Case 35006
                Resume Next
            Case 35005
                Resume Next
            Case 35007, 35008
                MsgBox("Die Registrierung meldet einen Fehler " & Err.Number & " (" & Err.Description &
                        ") im Abschnitt""Software\Microsoft\Windows\CurrentVersion\Uninstall\"". Bitte überprüfen Sie mit der " &
                        "Systemsteuerung, ob die Liste der installierten Programme korrekt angezeigt wird." & vbCr & vbCr &
                        "Der Start des Programms wird jetzt trotzdem fortgesetzt.", MsgBoxStyle.Critical, "Ermittlung installierter Software")
        End Select
        Return -1
    End Function

    ''' <summary>
    ''' Reads the file written by SchreibeStartLog: a count line, a date line, then one
    ''' "key||display name" line per product. The two header lines are read only to move past them;
    ''' entries are read until end of file, whatever the count says. A line without the separator
    ''' leaves its slot Nothing.
    ''' </summary>
    Private Sub LeseStartLog()
        Dim SW_StartLog As StreamReader = Nothing
        Dim Zaehler As Integer
        Dim AnzSoftware As Integer
        Dim ZStr As String
        Dim Pos As Integer

        Try
            If File.Exists(clsRtm.MakePath(clsCommon.RuntimeDataDir, WSStart.App.Exename & STARTLOG)) Then
                SW_StartLog = clsRtm.OpenRead(clsRtm.MakePath(clsCommon.RuntimeDataDir, WSStart.App.Exename & STARTLOG))
                If (SW_StartLog Is Nothing) Then Return
                If Not clsRtm.WS_Eof(SW_StartLog) Then
                    AnzSoftware = CInt(SW_StartLog.ReadLine) - 1
                    ZStr = SW_StartLog.ReadLine
                    If IsDate(ZStr) Then
                        ZStr = CStr(CDate(ZStr))
                    Else
                        ZStr = clsCommon.DA8
                    End If

                    Zaehler = 0
                    Do While True
                        ' Both arrays grow by one slot before each line is read, which keeps them
                        ' the same length.
                        ReDim Preserve m_SaveSoftware(Zaehler)
                        ReDim Preserve m_SaveDisplayName(Zaehler)
                        ZStr = SW_StartLog.ReadLine
                        Pos = ZStr.IndexOf(DPIPE)
                        If Pos >= 0 Then
                            m_SaveSoftware(Zaehler) = ZStr.Substring(0, Pos)
                            m_SaveDisplayName(Zaehler) = ZStr.Substring(Pos + DPIPE.Length)
                        End If

                        Zaehler += 1
                        If clsRtm.WS_Eof(SW_StartLog) Then Exit Do
                    Loop
                End If
            End If

        Catch e As FileNotFoundException

        Catch ex As ArgumentNullException

        Finally
            ' The reader is closed whether reading succeeded or not. Missing-file and
            ' null-argument exceptions are swallowed; any other exception still propagates after
            ' the Finally.
            If SW_StartLog Is Nothing Then
            Else
                SW_StartLog.Close()
            End If
        End Try

    End Sub
    ''' <summary>
    ''' Writes the current registry inventory in the format LeseStartLog expects: the count, today's
    ''' date from clsCommon.DA8, then each key and display name joined with "||". Nothing is written
    ''' while m_Software is unbound.
    ''' </summary>
    Private Sub SchreibeStartLog()
        Dim SW_StartLog As TextWriter = Nothing
        Dim I As Integer

        Try
            If clsRtm.IsBound(m_Software) Then
                SW_StartLog = clsRtm.OpenWrite(clsRtm.MakePath(clsCommon.RuntimeDataDir, WSStart.App.Exename & STARTLOG))
                If Not SW_StartLog Is Nothing Then
                    SW_StartLog.WriteLine(m_Software.Length)
                    SW_StartLog.WriteLine(clsCommon.DA8)

                    For I = 0 To m_Software.Length - 1
                        SW_StartLog.WriteLine(m_Software(I) & DPIPE & m_DisplayName(I))
                    Next
                End If
            End If
        Catch e As FileNotFoundException
        Finally

            ' Datei schließen
            If SW_StartLog IsNot Nothing Then
                ' Flushing before closing makes sure the buffered lines reach the file.
                SW_StartLog.Flush()
                SW_StartLog.Close()
            End If
        End Try

    End Sub

    ''' <summary>
    ''' Skipped inside the IDE and when the registry could not be read. On the first run there is no
    ''' saved list, so the current inventory is only written. On later runs, differences are listed
    ''' in a non-modal window, the next line of startup continues immediately, and the log is
    ''' rewritten so the next start compares against today's inventory. When nothing changed, the
    ''' log is left as it is.
    ''' </summary>
    Private Sub CheckSoftware()
        Dim I As Integer
        Dim Trennzeichen As String = New String("-"c, 50)

        If WSStart.IstIde Then
            Return
        End If

        If LeseRegistry() < 0 Then
            Return
        End If

        LeseStartLog()
        If clsRtm.IsBound(m_SaveSoftware) Then

            SucheAenderungen()

            ' The window is only created when at least one product was added or removed.
            If clsRtm.IsBound(m_EntfSoftware) OrElse clsRtm.IsBound(m_NeueSoftware) Then
                Dim frmAnz As New frmAnzeige
                frmAnz.TextfeldTextBox.Visible = False
                frmAnz.ListBox1.Visible = True
                frmAnz.ListBox1.ClearSelected()

                With frmAnz.ListBox1
                    If clsRtm.IsBound(m_NeueDisplay) Then
                        If WSStart.USES_LOG Then WSStart.SchreibeLogBuch("Neue installierte Software:", Nothing, 0)
                        .Items.Add("Neue installierte Software")
                        .Items.Add(Trennzeichen)
                        For I = 0 To m_NeueDisplay.Length - 1
                            If WSStart.USES_LOG Then WSStart.SchreibeLogBuch(m_NeueDisplay(I), Nothing, 0)
                            .Items.Add(m_NeueDisplay(I))
                        Next
                    End If

                    If clsRtm.IsBound(m_EntfDisplay) Then
                        .Items.Add(String.Empty)
                        If WSStart.USES_LOG Then WSStart.SchreibeLogBuch("Deinstallierte Software:", Nothing, 0)
                        .Items.Add("Deinstallierte Software:")
                        .Items.Add(Trennzeichen)
                        For I = 0 To m_EntfDisplay.Length - 1
                            If WSStart.USES_LOG Then WSStart.SchreibeLogBuch(m_EntfDisplay(I), Nothing, 0)
                            .Items.Add(m_EntfDisplay(I))
                        Next
                    End If

                End With

                frmAnz.Text = "Änderungen bei der installierten Software festgestellt!"
                frmAnz.IsMdiContainer = True
                ' Show rather than ShowDialog, so the list stays open while startup continues.
                frmAnz.Show()
                frmAnz = Nothing

                SchreibeStartLog()
            End If
        Else
            SchreibeStartLog()
        End If

        ' All shared arrays are released. The next comparison therefore starts from unbound
        ' arrays, and SucheAenderungen's ReDim Preserve cannot pick up entries from an earlier
        ' run.
        m_Software = Nothing
        m_DisplayName = Nothing
        m_SaveSoftware = Nothing
        m_SaveDisplayName = Nothing
        m_EntfSoftware = Nothing
        m_EntfDisplay = Nothing
        m_NeueSoftware = Nothing
        m_NeueDisplay = Nothing

    End Sub

    ''' <summary>
    ''' Called by DoInit after the user settings and parameters are loaded. Returning False stops
    ''' the start before the main form is created.
    ''' </summary>
    Public Overridable Function App_Init() As Boolean
        SplashMessage = "Jetzt in App_Init"
        Return True
    End Function

    Public Overridable Function App_ExitOK() As Boolean
        Return True
    End Function

    Public Overridable Sub App_Exit()

    End Sub

#Region "Initialisierung"

    ''' <summary>
    ''' Created in Run when splash use is enabled and disposed by DoInit, Run or Dispose, whichever
    ''' runs first; each of them sets the field to Nothing afterwards.
    ''' </summary>
    Public Splash As frmSplash

    ''' <summary>
    ''' Reads return Nothing and writes are ignored while no splash exists, so DoInit can set
    ''' progress texts without checking.
    ''' </summary>
    Public Property SplashMessage As String
        Get
            Return Splash?.Message
        End Get
        Set(value As String)
            If Splash IsNot Nothing Then Splash.Message = value
        End Set
    End Property

    Friend Shared Sub MainReady()

    End Sub

    ''' <summary>
    ''' Returns 1 after the main form's message loop has ended. It returns 0 when the version check,
    ''' the unclean-shutdown prompt or App_Init stops the start.
    ''' </summary>
    Private Function DoInit() As Integer
        Dim NextID As Integer
        Dim Args As Dictionary(Of String, Object) = Nothing

        Dim Article As String
        Dim cX As Integer
        Dim cY As Integer
        Dim minWidth As Integer
        Dim minHeight As Integer
        Dim Start As Boolean
        Dim ReturnStr As String = String.Empty
        Dim SplashVisible As Boolean

        Dim G As Graphics

        ' Registered here as well as in Run's second-instance path, because this path sends its
        ' own messages later.
        WSStart.WM_Workshop = NativeMethods.RegisterWindowMessage("Workshop")

        SplashVisible = (Splash IsNot Nothing)
        If SplashVisible Then
            Splash.Show()

            SplashMessage = WSStart.WINTITLE_MAIN
        End If

        SplashMessage = "Initialisieren des Fehler-Managements"

        ErrPtnr.CallStack("Programmstart")

        SplashMessage = "Kontrolle der Systemumgebung"

        WSStart.AppIsActive = True
        DontUseGUIElements = 0

        ' A Graphics object from the splash, or from the desktop when there is no splash, supplies
        ' the DPI. rtmMain.gABSTAND becomes DpiX/24: 96 DPI gives 4 and 144 DPI gives 6.
        If Splash IsNot Nothing Then
            G = Splash.CreateGraphics()
        Else
            G = Graphics.FromHwnd(IntPtr.Zero)
        End If

        rtmMain.gABSTAND = CInt(G.DpiX / 24)
        G.Dispose()
        G = Nothing

        ' The working area excludes the taskbar, so the size reflects space actually usable by
        ' windows.
        With Screen.PrimaryScreen.WorkingArea
            cX = .Right - .Left
            cY = .Bottom - .Top
        End With

        minWidth = WSStart.MIN_APPWIDTH
        minHeight = WSStart.MIN_APPHEIGHT + SystemInformation.CaptionHeight + SystemInformation.MenuHeight

        ' The tool size steps with the working-area height; for example, 1040 pixels gives 32,
        ' 1400 gives 48 and 768 gives 16.
        If cY >= 1600 Then
            DefaultToolSize = 64
        ElseIf cY >= 1200 Then
            DefaultToolSize = 48
        ElseIf cY >= 800 Then
            DefaultToolSize = 32
        Else
            DefaultToolSize = 16
        End If

        SplashMessage = "Kontrolle der Zusatzkomponenten"

        If Splash IsNot Nothing Then
            ' A configured font name replaces only the family; size, style and unit are taken over
            ' from the splash's current font.
            Article = clsRtm.WSOptions.SchriftArt
            If Article.Length > 0 Then
                Splash.Font = New Font(Article, Splash.Font.Size, Splash.Font.Style, Splash.Font.Unit)
            End If
        End If

        ' Me(...) is the default property ProgSetting. A value of 0 means the setting is missing
        ' or false, so the software check runs by default.
        If WSStart.IstIde = False AndAlso Me("NoSoftwareCheck") = 0 Then
            SplashMessage = "Kontrolle der Systemumgebung"
            CheckSoftware()
            ErrPtnr.CallStack("CheckSoftware Okay")
        End If

        ' When the application path starts with a drive letter such as "C:\App", the drive "C:" is
        ' selected first, then the directory, so relative paths resolve against the program
        ' folder.
        If WSStart.App.Path.Substring(1, 1).Equals(clsCommon.Sep_Drive) Then ChDrive(WSStart.App.Path.Substring(0, 2))
        ChDir(WSStart.App.Path)

        If Not WSStart.IstIde Then
            ' The integer setting becomes a Boolean: any non-zero value, including -1 from a
            ' stored "TRUE", skips the version check and counts as passed.
            Start = Me("NoVersionCheck")

            If Not Start Then
                SplashMessage = "Kontrolle der Programmversion"
                Start = CheckVersion(WSStart.App.Title, clsCommon.PROG_ID,
                                     clsRtm.MakePath(WSStart.App.Path, WSStart.App.Exename & (".txt")))
            End If

            If Start Then
                ErrPtnr.CallStack("CheckVersion Okay")
                ' On a restart, the unclean-shutdown check is skipped and Start keeps
                ' CheckVersion's result.
                If Restarting = False Then
                    Article = clsRtm.WSOptions.Started
                    If Len(Article) = 0 Then
                        AppFirstStart = True
                        Start = True
                    Else
                        LastSuccessFullStart = Article
                        Article = clsRtm.WSOptions.Ended
                        ' DoInit clears Ended at each start and DoExit writes it at the end, so a
                        ' non-empty Ended means the last session closed through DoExit.
                        ' Terminal-server sessions skip this check because DoExit never writes
                        ' Ended there.
                        If Article.Length > 0 OrElse
                            SystemInformation.TerminalServerSession Then
                            Start = True
                        Else
                            If WSStart.USES_LOG Then WSStart.SchreibeLogBuch("Programmstart",
                                                             "nach Start am " & LastSuccessFullStart &
                                                             " nicht korrekt beendet.", 0)
                            ' The start continues only if the user answers Yes.
                            Start = clsRtm.WSMsgBox("Das Programm wurde am " & LastSuccessFullStart &
                                                           " gestartet, jedoch nicht ordnungsgemäß beendet." & vbCr &
                                                           "Soll das Programm jetzt trotzdem normal gestartet werden?",
                                                           WSStart.App.Title, Declarations.WSMsgBoxButtons.YesNo,
                                                           Declarations.TDStandardIcon.Error_Red, Nothing) = TaskDialogResult.Yes
                        End If
                    End If
                End If


            End If
        Else
            ' In the IDE the version and shutdown checks are skipped, but the last start time is
            ' still remembered.
            LastSuccessFullStart = clsRtm.WSOptions.Started
            Start = True
        End If

        If Start Then
            SplashMessage = "Benutzereinstellungen lesen."

            Init_UserSettings()

            SplashMessage = "Initialisieren der Anwendung"

            ' User name, user ID and permissions are passed to the runtime parameters under the
            ' keys User, UserID and Perm before App_Init, so the application can rely on them
            ' there.
            clsRtm.GetParam("User", USERNAME)
            clsRtm.GetParam("UserID", UserID)
            clsRtm.GetParam("Perm", Permission)
            Start = App_Init()

            If Start Then
                ErrPtnr.CallStack("App_Init Okay")

                SplashMessage = "Anwendungs-Hauptfenster starten"

                ErrPtnr.CallStack("Loading frmMain ...")
                WSStart.MainForm = New frmMain
                ErrPtnr.CallStack("Loading frmMain Okay")


                SplashMessage = "Anwendungs-Hauptfenster gestartet."

                With WSStart.MainForm
                    If Not WSStart.IstIde Then clsRtm.MenuItemVisible(.mnuWorkshop) = False
                    ' Init's result decides whether the main form starts hidden (True) or visible
                    ' (False). When it is shown, the splash is kept on top until it is closed just
                    ' below.
                    If .Init(NextID, Args) Then
                        .Hide()
                    Else
                        If SplashVisible Then Splash.TopMost = True
                        .Show()
                    End If

                    If Splash IsNot Nothing Then
                        Splash.Close()
                        Splash.Dispose()
                        Splash = Nothing
                    End If

                    ' Clearing Ended and stamping Started with the current date and time marks the
                    ' session as running; the next start's shutdown check reads both values.
                    Restarting = False
                    clsRtm.WSOptions.Ended = String.Empty
                    Article = clsCommon.DA8 & " " & clsCommon.Time
                    clsRtm.WSOptions.Started = Article
                    If WSStart.USES_LOG Then WSStart.SchreibeLogBuch("Programmstart",
                                                     " Befehl" & clsRtm.GetCommandLineArgs, 0)
                    ' DoExit sends message code 2, which is paired with this code 1.
                    If (Not WSStart.IstIde) Then WSStart.WS_SendMessage(1, 1, Nothing)

                    ' When an update run is due, its argument string is queued on the main form's
                    ' StartObjects.
                    If CheckUpdate(ReturnStr) Then
                        .StartObjects.Add(68, ReturnStr, True, True)
                        ReturnStr = String.Empty
                    End If
                End With


                Splash = Nothing

                ' This call blocks until the main form closes; only then does DoInit return 1.
                System.Windows.Forms.Application.Run(WSStart.MainForm)

                Return 1
            Else
                ' If App_Init failed but asked for a restart, the executable is relaunched with
                ' /Restart. Run recognises that switch and sets Restarting, so the new process
                ' passes the single-instance check.
                If Restart Then

                    Shell("""" & clsRtm.MakePath(WSStart.App.Path, WSStart.App.Exename & (".exe")) & """ /Restart", AppWinStyle.NormalFocus)
                End If
            End If
        End If

        ' Cleans up the splash on the paths where the start was refused.
        If Splash IsNot Nothing Then
            Splash.Close()
            Splash.Dispose()
            Splash = Nothing
        End If
        Return 0
    End Function

    ''' <summary>
    ''' Returns True when an update run should be queued and sets Args to "/Start". After clamping,
    ''' upManual never updates and upAlways updates when the connection is active and not flagged
    ''' offline. Other strategies also require that the last look was on an earlier day: a last look
    ''' yesterday allows the check, a last look today does not.
    ''' </summary>
    Private Function CheckUpdate(ByRef Args As String) As Boolean
        Dim DoUpdate As Boolean
        Dim ConnectState As ConnectedState
        Dim MyTag As clsWSOptions.eUpdateStrategy

        ' Any error while reading HasInternetUpdate leaves DoUpdate False, so no update is
        ' attempted.
        On Error Resume Next
        DoUpdate = WSStart.HasInternetUpdate
        On Error GoTo 0

        If Not DoUpdate Then Return False

        Args = "/Start"

        MyTag = clsRtm.WSOptions.UpdateStrategy
        If MyTag < clsWSOptions.eUpdateStrategy.upOncePerDay Then
            MyTag = clsWSOptions.eUpdateStrategy.upOncePerDay
        End If
        ' From here on DoUpdate holds whether an internet connection is active; the strategy cases
        ' combine it with the offline bit of ConnectState.
        DoUpdate = WSStart.Internet.InternetActive

        ConnectState = WSStart.Internet.CheckInternetState()

        Select Case MyTag
            Case < clsWSOptions.eUpdateStrategy.upOncePerDay
                DoUpdate = True
                Args &= " /First"
            Case clsWSOptions.eUpdateStrategy.upManual
                DoUpdate = False
            Case clsWSOptions.eUpdateStrategy.upAlways
                If DoUpdate Then
                    DoUpdate = (ConnectState And ConnectedState.INTERNET_CONNECTION_OFFLINE) = 0
                End If

            Case Else
                If clsCommon.JulianDay(clsRtm.WSOptions.UpdateLastLook) < clsCommon.JulianDay(clsCommon.DA8) Then
                    If DoUpdate Then
                        DoUpdate = (ConnectState And ConnectedState.INTERNET_CONNECTION_OFFLINE) = 0
                    End If
                Else
                    DoUpdate = False
                End If
        End Select

        Return DoUpdate
    End Function
#End Region

#Region "Ende des Programms"
    ''' <summary>
    ''' Saves the main window position, announces the end and stamps Ended. The stamp is skipped on
    ''' a restart and in terminal-server sessions, matching the check in DoInit. The animation part
    ''' only waits: 300 ms plus eleven 10 ms pauses for 240, 216, ..., 0, and it is skipped on a
    ''' forced exit.
    ''' </summary>
    Public Sub DoExit(ZwangsEnde As Boolean)
        Dim Indx As Integer

        clsRtm.SaveWindowPos(clsCommon.PROG_ID, WSStart.MainForm)

        If Not WSStart.IstIde Then WSStart.WS_SendMessage(2, 1, Nothing)

        If WSStart.MyApplication.Restarting = False Then
            If (SystemInformation.TerminalServerSession = False) Then
                clsRtm.WSOptions.Ended = clsCommon.DA8 & " " & clsCommon.Time
            End If
        End If

        If WSStart.USES_LOG Then
            If WSStart.MyApplication.Restarting Then
                WSStart.SchreibeLogBuch("Programmneustart", Nothing, 0)
            Else
                WSStart.SchreibeLogBuch("Programmende", Nothing, 0)
            End If
        End If
        If clsRtm.WSOptions.ShowAnimation AndAlso Not ZwangsEnde Then
            clsRtm.Sleep(300)
            For Indx = 240 To 0 Step -24
                clsRtm.Sleep(10)
            Next
        End If

    End Sub
#End Region

#Region "Hilfe und Versionen"


    Friend Shared Function CheckAnimate() As Boolean
        Return False
    End Function

    ''' <summary>
    ''' The stored version must have the form Major.Minor.Build. The comparison is on Major, then
    ''' Minor, then Build; for example, stored "2.3.15" and a running 2.4.0 give 1 (upgrade). With
    ''' no stored version, the current one is saved and treated as unchanged.
    ''' </summary>
    Private Function CheckVersion(Programm As String, ProgID As String, Textdatei As String) As Boolean
        Dim alteMajor As Integer
        Dim alteMinor As Integer
        Dim alteBuild As Integer
        Dim NeueVersion As String

        Dim OldVersion As String

        Dim SR_Textdatei As StreamReader
        Dim Haupt As Integer
        Dim ZweiterPunkt As Integer
        Dim HInfo As String
        Dim UnterVersion As Integer
        Dim Zwischenschritt As Boolean = True

        NeueVersion = WSStart.ProgrammVersion(WSStart.eProgVersion.pvStandard)
        OldVersion = clsRtm.WSOptions.Version

        If OldVersion.Length > 0 Then
            Haupt = OldVersion.IndexOf(".")
            ZweiterPunkt = OldVersion.IndexOf(".", Haupt + 1)
            alteMajor = CInt(OldVersion.Substring(0, Haupt))
            alteMinor = CInt(OldVersion.Substring(Haupt + 1, ZweiterPunkt - Haupt))
            alteBuild = CInt(OldVersion.Substring(ZweiterPunkt + 1))

            If (WSStart.App.Version.Major < alteMajor) Then
                UnterVersion = -1
            ElseIf (WSStart.App.Version.Major > alteMajor) Then
                UnterVersion = 1
            Else
                If (WSStart.App.Version.Minor < alteMinor) Then
                    UnterVersion = -1
                ElseIf (WSStart.App.Version.Minor > alteMinor) Then
                    UnterVersion = 1
                Else
                    If (WSStart.App.Version.Build < alteBuild) Then
                        UnterVersion = -1
                    ElseIf (WSStart.App.Version.Build > alteBuild) Then
                        UnterVersion = 1
                    Else
                        UnterVersion = 0
                    End If
                End If
            End If
        Else
            clsRtm.WSOptions.Version = NeueVersion
            UnterVersion = 0
        End If

        Select Case UnterVersion
            ' Answering No returns False and stops the start; Yes records the older version as
            ' current.
            Case -1 'Neuinstallation einer "alten Version"
                If clsRtm.WSMsgBox("Diese Version von """ & Programm & """ ist älter als die zuletzt installierte!!!" & vbCr & vbCr &
                              "Diese Version: " & NeueVersion & vbCr &
                              "Letzte Version: " & OldVersion & vbCr & vbCr &
                              "Bei Speicherung von Daten mit dieser Version könnte es evtl zu Datenverlusten kommen!!!" & vbCr & vbCr &
                              "Möchten Sie wirklich fortfahren?", "Versionsunterschiede", Declarations.WSMsgBoxButtons.YesNo,
                            Declarations.TDStandardIcon.Error_Red, MessageBoxDefaultButton.Button2, Nothing) = TaskDialogResult.No Then
                    Return False
                Else
                    clsRtm.WSOptions.Version = NeueVersion
                End If
            Case 1 'Neue Programmversion, Hilfe und FAQ öffnen
                ' In changelog-tree mode, only NewVersionInstalled is set, and only while the
                ' internet is active; the message, the stored version and the info text belong to
                ' the other mode.
                If WSStart.ChangelogAsTreeview Then
                    If WSStart.Internet.InternetActive Then NewVersionInstalled = True
                End If

                If Not WSStart.ChangelogAsTreeview Then
                    clsRtm.WSMsgBox("Sie haben eine neuere Version von """ & Programm & """ installiert." & vbCr & vbCr &
                                    "Diese Version: " & NeueVersion & vbCr &
                                    "Letzte Version: " & OldVersion,
                                    "Neue Version", Declarations.WSMsgBoxButtons.OKOnly, Declarations.TDStandardIcon.Information, Nothing)
                    clsRtm.WSOptions.Version = NeueVersion

                    ' Shows the contents of the text file next to the executable, named after it
                    ' with ".txt", as release information.
                    SR_Textdatei = clsRtm.OpenRead(Textdatei)
                    If SR_Textdatei IsNot Nothing Then
                        HInfo = SR_Textdatei.ReadToEnd
                        SR_Textdatei.Close()

                        clsRtm.MsgBoxPrint(HInfo, Declarations.WSMsgBoxButtons.OKOnly, wsIcons.eIcons.NOICON,
                                                "Programminformationen " & Programm & " Version " & NeueVersion, False, False, True)

                    Else
                        clsRtm.WSMsgBox("Keine Informationen zum Programm " & Programm & " Version " & NeueVersion & " gefunden.")
                    End If
                End If
            Case 0
        End Select

        ' Any change is logged and passed to VersionChanged. The hook's result is inverted, so a
        ' hook returning True makes CheckVersion return False and stops the start; the base hook
        ' returns False.
        If UnterVersion <> 0 Then
            If WSStart.USES_LOG Then WSStart.SchreibeLogBuch("Versionskontrolle", "Bisher " & alteMajor & "." & alteMinor & "." & alteBuild &
                                                 " - Jetzt: " & WSStart.App.Version.Major & "." & WSStart.App.Version.Minor &
                                                 "." & WSStart.App.Version.Build, 0)

            Zwischenschritt = Not VersionChanged(UnterVersion > 0, alteMajor, alteMinor, alteBuild,
                                WSStart.App.Version.Major, WSStart.App.Version.Minor, WSStart.App.Version.Build)
        End If

        Return Zwischenschritt
    End Function

#End Region

#Region "Hilfsfunktionen"
    ''' <summary>
    ''' A linear search with String.Equals, so the match is exact and case-sensitive.
    ''' </summary>
    Private Shared Function SearchInArray(ByRef StringArray() As String, SuchString As String) As Boolean
        If StringArray.Length < 0 Then Return False
        For Each Eintrag In StringArray
            If Eintrag.Equals(SuchString) = True Then Return True
        Next
        Return False
    End Function

    ''' <summary>
    ''' Probes four places in turn: the application folder, "Workshop" under the common program
    ''' files, the system folder, and "Workshop" under program files. It returns the first full path
    ''' that exists, or Nothing when none does.
    ''' </summary>
    Private Function SearchActiveX(ActiveXDatei As String) As String
        Dim PathSearch As String

        PathSearch = WSStart.App.Path
        For I As Integer = 1 To 4
            PathSearch = Path.Combine(PathSearch, ActiveXDatei)

            If File.Exists(PathSearch) Then Return PathSearch

            Select Case I
                Case 1
                    PathSearch = Environment.GetFolderPath(Environment.SpecialFolder.CommonProgramFiles)
                    PathSearch = Path.Combine(PathSearch, "Workshop")
                Case 2
                    PathSearch = Environment.GetFolderPath(Environment.SpecialFolder.System)
                Case 3
                    PathSearch = Environment.GetFolderPath(Environment.SpecialFolder.ProgramFiles)
                    PathSearch = Path.Combine(PathSearch, "Workshop")
            End Select
        Next
        Return Nothing
    End Function

#End Region

    ''' <summary>
    ''' Loaded before App_Init so the application sees the expert setting during its initialisation.
    ''' </summary>
    Private Sub Init_UserSettings()
        ExpertenModus = clsRtm.WSOptions.ExpertenModus
    End Sub

#Region "Sonstiges"

    ''' <summary>
    ''' The arguments are upper-cased and a space is appended, so a switch at the end still matches
    ''' its "switch plus space" pattern. For example, "/info" becomes "/INFO " and matches, while
    ''' "/Install" becomes "/INSTALL " and does not contain "/I ". A lone "?" also counts.
    ''' </summary>
    Private Shared Function CalledForInfo() As Boolean
        Dim Befehl As String
        Dim InfoGewuenscht As Boolean = False

        Befehl = clsRtm.GetCommandLineArgs()

        If Len(Befehl) > 0 Then
            Befehl = UCase(Befehl) & " "
            InfoGewuenscht = Not (InStr(Befehl, "/I ") <= 0 AndAlso
                InStr(Befehl, "/INFO ") <= 0 AndAlso
                InStr(Befehl, "/? ") <= 0 AndAlso
                InStr(Befehl, "/H ") <= 0 AndAlso
                InStr(Befehl, "/HELP ") <= 0) OrElse
                (Befehl = "? ")

        End If

        Return InfoGewuenscht
    End Function

#End Region

#Region "MsgBox"
    Public Shared Function IstWS() As Boolean
        Return clsRtm.GetParam("WS", Nothing)
    End Function

    Public Shared Function IstDebug() As Boolean
        Return clsRtm.GetParam("DEBUG", Nothing)
    End Function

    ''' <summary>
    ''' A case-sensitive substring test per argument, so "/R" also matches "/Restart".
    ''' </summary>
    Public Function IsParameterInBefehl(Parameter As String, cmdArgs As String()) As Boolean
        For Each A In cmdArgs
            If (A.IndexOf(Parameter) >= 0) Then Return True
        Next

        Return False
    End Function


    ''' <summary>
    ''' Window positions are stored under the program ID, so every form of this program shares that
    ''' key.
    ''' </summary>
    Public Sub LoadWindowPosition(Frm As Form, Optional ByVal Container As Form = Nothing)
        clsRtm.LoadWindowPos(clsCommon.PROG_ID, Frm, Nothing, Container)
    End Sub

    Public Sub SaveWindowPosition(Frm As Form)
        clsRtm.SaveWindowPos(clsCommon.PROG_ID, Frm)
    End Sub

    Public Sub ShowMessage(Msg As String)
        clsRtm.SetMessage(Msg, WSStart.MainForm.Statusleiste)
    End Sub

    ''' <summary>
    ''' Access is granted when there is no user name, when no right is required, when Permission
    ''' contains "ws", or when any single character of Berechtigung occurs in Permission. For
    ''' example, "ab" against "xb" is granted through "b". The denial message appears only when a
    ''' program name is given.
    ''' </summary>
    Public Function UserCheck(ByVal Berechtigung As String, Optional ByVal Programm As String = Nothing) As Boolean
        Dim Erlaubt As Boolean
        Dim A As String
        Dim I As Integer

        Erlaubt = USERNAME.Length = 0
        Erlaubt = Erlaubt OrElse Berechtigung.Length = 0

        If Not Erlaubt Then Erlaubt = Permission.IndexOf("ws") >= 0

        If Not Erlaubt Then
            For I = 0 To Berechtigung.Length - 1
                If (Permission.IndexOf(Berechtigung.Substring(I, 1)) >= 0) Then
                    Erlaubt = True
                    Exit For
                End If
            Next
        End If

        If Not Erlaubt AndAlso Not String.IsNullOrEmpty(Programm) Then
            A = "%1: Sie haben keine Berechtigung für ""%2"""
            ' The placeholders %1 and %2 in the text are replaced by the user name and the program
            ' name.
            clsRtm.InsertMsg(A, 1, USERNAME)
            clsRtm.InsertMsg(A, 2, Programm)
            MsgBox(A, MsgBoxStyle.Exclamation, "Mastercontrol")
        End If

        Return Erlaubt
    End Function

    ''' <summary>
    ''' Expects the rights extension in the form "A:B". If the user holds B, the item is left
    ''' unchanged. Otherwise ioNegiert is added to Typ, and if the user also lacks A, Typ becomes
    ''' 255. For example, "ab:c" leaves the item unchanged for a user with c, negates it for a user
    ''' with only a, and sets 255 for a user with neither. A string without a colon, or one starting
    ''' with a colon, changes nothing.
    ''' </summary>
    Public Sub CheckPermission(ByVal ThisIO As WSIO)
        Dim A As String

        If (ThisIO Is Nothing) Then Return

        A = ThisIO(Declarations.eExtension.extRIGHTS)
        If A.Length > 0 Then
            Dim B As Integer = A.IndexOf(":")
            If B > 0 Then
                If UserCheck(A.Substring(B + 1)) Then Return
                ThisIO.Typ = ThisIO.Typ Or WSIO.InOut.ioNegiert
                If Not (B > 0) Then Return
                A = A.Substring(0, B)
            End If

            If (B > 0) AndAlso Not UserCheck(A) Then ThisIO.Typ = 255
        End If
    End Sub

    Public Sub ListBoxToolTip(Listbox As ListBox, Button As Integer, X As Integer, Y As Integer)

    End Sub

    Public Function TranslateAccelerator(ByRef KeyCode As Integer, ByRef Shift As Integer) As Boolean
        Return False
    End Function

    Public Overridable Sub StartDesktop()
        If WSStart.IstIde Then
            clsRtm.WSMsgBox("StartDesktop muss noch gemacht werden")
        End If
    End Sub

#End Region

    Public Sub StopDesktop()
        If WSStart.IstIde Then
            clsRtm.WSMsgBox("StopDesktop muss noch gemacht werden")
        End If

    End Sub

    ''' <summary>
    ''' Lets code outside the class raise OpenDesktop for its handlers.
    ''' </summary>
    Public Sub OnOpenDesktop()
        RaiseEvent OpenDesktop()
    End Sub

    Public Sub OnCloseDesktop()
        RaiseEvent CloseDesktop()
    End Sub


#Region "Verteiler"

    ''' <summary>
    ''' Places the subkey under Software\Workshop, adding a leading backslash when needed. A Nothing
    ''' subkey becomes "\", which reads directly from Software\Workshop.
    ''' </summary>
    Private Function QueryRegLesen(ByVal Zweig As RegistryKey, ByVal Subkey As String, ByVal Variable As String) As String
        Dim Result As String

        If Left(Subkey, Len("\")) <> "\" Then Subkey = "\" & Subkey

        Result = QueryRegLesenEx(Zweig, "Software\Workshop" & Subkey, Variable)

        Return Result
    End Function
    ''' <summary>
    ''' Opens the key read-only and returns the value as text, or an empty string when the key or
    ''' value is missing. German and English boolean words are mapped to "0" and "-1", VB's numeric
    ''' False and True, so that Val can read them. Only the opened subkey is closed; the root key
    ''' passed in stays open.
    ''' </summary>
    Private Function QueryRegLesenEx(ByVal Zweig As RegistryKey, ByVal Subkey As String, ByVal Variable As String) As String
        Dim Result As String

        Result = String.Empty

        If Not Zweig Is Nothing Then
            Zweig = Zweig.OpenSubKey(Subkey, False)

            If Not Zweig Is Nothing Then
                If Zweig.GetValue(Variable) Is Nothing = False Then
                    Result = Zweig.GetValue(Variable, Nothing).ToString()

                    Select Case Result.ToUpper
                        Case "FALSE", "FALSCH"
                            Result = "0"
                        Case "WAHR", "TRUE"
                            Result = "-1"
                    End Select
                End If
                Zweig.Close()
            End If
        End If

        Return Result
    End Function

    ''' <summary>
    ''' Looks up a setting in four places, and the first non-empty value wins: the current user's
    ''' program key, the current user's Workshop key, then the same two under the local machine. Val
    ''' takes the leading number, so "12x" gives 12 and a setting found nowhere gives 0.
    ''' </summary>
    Friend Default ReadOnly Property ProgSetting(ByVal Setting As String) As Integer
        Get
            Dim Result As String

            Result = QueryRegLesen(Registry.CurrentUser, clsCommon.PROG_ID, Setting)

            If Len(Result) = 0 Then
                Result = QueryRegLesen(Registry.CurrentUser, Nothing, Setting)

                If Len(Result) = 0 Then
                    Result = QueryRegLesen(Registry.LocalMachine, clsCommon.PROG_ID, Setting)

                    If Len(Result) = 0 Then
                        Result = QueryRegLesen(Registry.LocalMachine, Nothing, Setting)
                    End If
                End If

            End If

            Return CInt(Val(Result))
        End Get
    End Property

    ''' <summary>
    ''' Liefert die OS-Version in der Reihenfolge Major/Minor
    ''' </summary>
    ''' <value></value>
    ''' <returns></returns>
    Private ReadOnly Property OSVersion As WinVersions
        Get
            ' Computes Major*100+Minor; 6.1 gives 601, which is Win_7. Combinations without an
            ' enum member are still returned as that number.
            Return CType(Environment.OSVersion.Version.Major * 100 + Environment.OSVersion.Version.Minor, WinVersions)
        End Get
    End Property

#End Region

#Region "VerteilerEreignis"

    Public Overridable Sub ShowLicence()

    End Sub

    ''' <summary>
    ''' Called by CheckVersion whenever the stored and running versions differ; returning True stops
    ''' the start.
    ''' </summary>
    Public Overridable Function VersionChanged(Upgrade As Boolean, AltMajor As Integer, AltMinor As Integer, AltBuild As Integer, NeuMajor As Integer, NeuMinor As Integer, NeuRevision As Integer) As Boolean
        Return False
    End Function

    Public Overridable Function ReplaceVars(ByRef A As String) As String
        Return String.Empty
    End Function

    Public Overridable Sub CloseAll()

    End Sub

    Public Overridable Function LicenceUse() As Integer
        Return -1
    End Function

#End Region

    Public Overridable ReadOnly Property MOTDGroups As String
        Get
            Return String.Empty
        End Get
    End Property

    Public Overridable Function GetDBObject(DatenbankName As String) As clsWSDB
        Return Nothing
    End Function

    Public Overridable Sub WSEvent(wParam As IntPtr, lParam As IntPtr, Msg As String)

    End Sub

    Public Overridable ReadOnly Property Data As Object
        Get
            Return Nothing
        End Get
    End Property

    ''' <summary>
    ''' Each access returns a new instance.
    ''' </summary>
    Public Overridable ReadOnly Property UpdateHelper As clsGetVersionInfo
        Get
            Return New clsGetVersionInfo
        End Get
    End Property

    ''' <summary>
    ''' Sucht die ID, um eine Component zu laden
    ''' </summary>
    ''' <param name="e"></param>
    ''' <remarks></remarks>
    Public Sub MenuVerteiler(ByRef e As MenuVerteilerEventArgs)
        ' IDs between these bounds (application IDs above the window IDs, test IDs included) get a
        ' ProgItem of their own when no menu entry registered them, e.g. through CallProgID.
        Const peRestartDesktop As Integer = WSStart.StdProgIDs.WinIDEnde
        ' The upper bound is exclusive, so IDs up to and including TestEnde are accepted.
        Const peMaxProg As Integer = WSStart.StdProgIDs.TestEnde + 1
        Dim Form As iWSComponent = Nothing
        Dim ProgItem As ProgItem = Nothing

        ' IDs registered on the main form take priority; other IDs get a ProgItem of their own
        ' only inside the range given by the two constants.
        If WSStart.MainForm.ProgItems.ContainsKey(e.ProgID) Then
            ProgItem = WSStart.MainForm.ProgItems(e.ProgID)
        ElseIf ((e.ProgID > peRestartDesktop) AndAlso (e.ProgID < peMaxProg)) Then
            ProgItem = New ProgItem(e.ProgID)
        End If

        If (ProgItem IsNot Nothing) Then
            ' For a single-use item, an open form whose ID equals this ProgItem is activated
            ' instead of opening a second one, and the request counts as handled.
            If ProgItem.SingleUse Then
                For Each Frm As System.Windows.Forms.Form In Application.OpenForms
                    If TypeOf Frm Is iWSComponent Then
                        Form = DirectCast(Frm, iWSComponent)
                        If Form.ID.Equals(ProgItem) Then
                            Form.Activate()
                            e.Handled = True
                            Exit Sub
                        End If
                    End If
                Next
            End If

            ' An empty dictionary ensures that plugins and GetMenuComponent always receive
            ' arguments they can read and add to.
            If e.Args Is Nothing Then e.Args = New Dictionary(Of String, Object)

            ' A plugin owner is asked first, and only if its requirements are met; the
            ' application's GetMenuComponent is the fallback when no component came back.
            If ProgItem.Owner IsNot Nothing Then
                If TypeOf (ProgItem.Owner) Is WSPlugin Then
                    With DirectCast(ProgItem.Owner, WSPlugin).Plugin
                        If .CheckRequirements Then Form = .GetMenuComponent(ProgItem, e.Args)
                    End With
                End If
            End If

            If Form Is Nothing Then Form = GetMenuComponent(ProgItem, e.Args)
        End If


        If Form IsNot Nothing Then
            ' The component is registered in ListOfProgElements before Go is called, and then
            ' started with the item's MDI, owner and icon settings.
            ListOfProgElements.AddProgElement(Form)

            Form.Go(New GoParams(ProgItem, e.Args, ProgItem.MDIChild, ProgItem.Owner, ProgItem.Icon, Nothing))

            e.Handled = True
        Else
            ' Without a component, the request still counts as handled when a callee put the key
            ' "Handled" into the shared arguments.
            e.Handled = e.Args IsNot Nothing AndAlso e.Args.ContainsKey("Handled")
        End If
    End Sub

#Region "Dispose"
    ' "DISPOSE" Prozeduren beginnen hier, um Object Leaks zu vermeiden

    Protected Overridable Sub Dispose(disposing As Boolean)
        ' disposedValue makes repeated calls harmless; the splash is disposed only for an explicit
        ' Dispose(True).
        If Not disposedValue Then
            If disposing Then
                If Splash IsNot Nothing Then
                    Splash.Dispose()
                    Splash = Nothing
                End If
            End If
        End If

        disposedValue = True
    End Sub

    Private disposedValue As Boolean

    Public Sub Dispose() Implements IDisposable.Dispose
        Dispose(True)
    End Sub
#End Region
#Region "Theme"
    Private ReadOnly themeHelper As EnableThemingInScope

    ''' <summary>
    ''' Scope for the visual styles of the common controls. Run calls Application.EnableVisualStyles
    ''' for the whole process, so the scope needs no activation context of its own.
    ''' </summary>
    Private NotInheritable Class EnableThemingInScope
    End Class
#End Region
#Region "MenuList"
    Public MenuExtra() As ToolStripMenuItem

#End Region
End Class
