' Central module shared by the main form and a VB6 host: it holds configuration fields, ID
' enumerations and global state, and wraps settings, logging, help, menu, toolbar and popup
' handling. Settings come from wssettings.ini in the PROG_ID folder below RuntimeDataDir.
' WSSetting downloads that file again from the internet homepage at most once an hour before it
' reads, and expands «Section.Key» markers through ReplaceIniVars. Program IDs are registered as
' ProgItems in the dictionary of MainForm or, when VB6App() is true, of VB6ConnectorClass, and
' CallProgID looks them up there to dispatch them. ShowPopupMenue shares the private PopUp* fields
' with its click and close handlers.
Imports System.Runtime.InteropServices

<ComVisible(False)>
Public Module WSStart
    Public Const CompanyName As String = "Musterfirma"

    ' logbuchname
    Private Const WSLOGBUCHEXT As String = ".Log"
    ''' <summary>
    ''' Name of the settings file read by WSSetting and INIGetValue-style calls from the PROG_ID
    ''' folder below RuntimeDataDir, and downloaded again by CheckWSSettings.
    ''' </summary>
    Private Const WSSETTINGS As String = "wssettings.ini"
    ''' <summary>
    ''' Win32 HWND_BROADCAST handle; PostMessage to it reaches every top-level window, which is how
    ''' WS_SendMessage spreads its notification.
    ''' </summary>
    Private Const HWND_BROADCAST As Integer = &HFFFF&

    ''' <summary>
    ''' Created on first use by Internet() and then reused for the rest of the process.
    ''' </summary>
    Private mInternet As clsInternet

    ''' <summary>
    ''' Win32 values for SystemParametersInfo (SPI_GETWORKAREA), GetSystemMetrics (SM_*) and the
    ''' SetWindowPos flags (SWP_*).
    ''' </summary>
    Public Const SPI_GETWORKAREA As Integer = 48
    Public Const SM_CYCAPTION As Integer = 4
    Public Const SM_CYMENU As Integer = 15
    Public Const SM_CXSCREEN As Integer = 0
    Public Const SM_CYSCREEN As Integer = 1
    Public Const SWP_NOMOVE As Integer = 2
    Public Const SWP_NOSIZE As Integer = 1
    Public Const SM_REMOTESESSION As Integer = 4096

    Public Const WSM_APPSTART As Integer = 1
    Public Const WSM_APPEXIT As Integer = 2
    Public Const WSM_APPACTIVATE As Integer = 3
    ''' <summary>
    ''' Markers that enclose a variable name inside ini values, as in «Section.Key»; WSSetting and
    ''' ReplaceIniVars declare local constants with the same characters.
    ''' </summary>
    Public Const VARMARKERA As String = "«"
    Public Const VARMARKERE As String = "»"
    Public Const s2SPACE As String = "  "
    Public Const sCOMMASPACE As String = ", "

    ''' <summary>
    ''' Main window title; PrgSettings.Title reads and writes this field directly.
    ''' </summary>
    Public WINTITLE_MAIN As String = "Beispielprogramm Musterfirma"
    Public WINTITLE_LOGON As String = ""

    ''' <summary>
    ''' Switches exposed through PrgSettings; because they are module fields, a change made through
    ''' any PrgSettings instance is visible everywhere at once.
    ''' </summary>
    Public MULTIUSE As Boolean = False
    Public USES_LOG As Boolean = True
    Public USES_PRINTER As Boolean = True
    Public USES_SPLASH As Boolean = True
    Public USES_ICONS As Boolean = True
    Public USES_DESKTOP As Boolean = False
    Public CANSHOWLICENCE As Boolean = False    ' Zeige die aktuellen Updatedaten (Lizenzstand) an (zzgl. Updatenummer)
    ''' <summary>
    ''' Minimum main window size, read and written through PrgSettings.MinWidth and MinHeight.
    ''' </summary>
    Public MIN_APPWIDTH As Integer = 640
    Public MIN_APPHEIGHT As Integer = 414
    Public HOTLINE As String = "Beispiel-Hotline"
    Public HOTLINENUMMER As String = "0 12 34 / 56 78 -0"
    Public EMAIL_ADRESSE As String = "hotline@musterfirma.example"
    ''' <summary>
    ''' Built once when the module is initialized, so a later change to EMAIL_ADRESSE, for example
    ''' through PrgSettings.EMailAdresse, does not change this value.
    ''' </summary>
    Friend EMAIL As String = "mailto:" & EMAIL_ADRESSE
    Public PROG_HELP As String = ""
    Public HELPFILE As String = ""
    Public KUNDENIDENTIFIKATION As String = ""
    Public WORKSHOPDB As String = "wssql.db3"
    Public WORKSHOPMDB As String = "workshop.mdb"
    Public USERMDB As String = "user.mdb"
    Public MinWinText As String = "Windows 10"
    Public ChangelogAsTreeview As Boolean = True
    Public HasInternetUpdate As Boolean = False
    Public HasHelpVideos As Boolean = False

    Public App_DataDir As String
    Public MyData As Object
    ''' <summary>
    ''' UserCheck grants every right while this is Nothing, and ReplaceIniVars calls its ReplaceVars
    ''' under On Error Resume Next, so a missing application is tolerated there.
    ''' </summary>
    Public MyApplication As WSProgramm
    Public InternetDatenabgleichErzwingen As Boolean
    Public AppIsActive As Boolean

    ''' <summary>
    ''' In .NET mode this must be set before SetProgIDState, RemoveMenuItem, GetMenuItem by ProgID,
    ''' SetMenuItem, AddToolButton or PluginOwner are used, since they dereference it without a
    ''' Nothing check.
    ''' </summary>
    Public MainForm As frmMain = Nothing
    ''' <summary>
    ''' Counterpart of MainForm when VB6App() is true: CallProgID, AddProgItem and PluginOwner then
    ''' use its ProgItems, Plugins and ActivePluginNr instead.
    ''' </summary>
    Public VB6ConnectorClass As VB6Connector
    Public MainWinState As FormWindowState
    ''' <summary>
    ''' Message number posted by WS_SendMessage; this module only reads it and never assigns it.
    ''' </summary>
    Public WM_Workshop As Integer

    Public UserID As String
    Public USERNAME As String
    ''' <summary>
    ''' Declared with upper bound 10, so it holds 11 entries, indices 0 to 10.
    ''' </summary>
    Public AW(10) As String ' FFaktorliste

    <ComVisible(False)>
    <Flags()>
    Public Enum GUIStates
        ''' <summary>
        ''' Bit flags: Visible is bit 0, Enabled bit 1, Checked bit 2; GUINormal = 3 is Visible Or
        ''' Enabled, the state new ProgItems and plain menu entries receive.
        ''' </summary>
        GUINothing = 0  '0 00
        GUIVisible = 1  '0 01
        GUIEnabled = 2  '0 10
        GUIChecked = 4  '1 00
        GUINormal = 3   '0 11
    End Enum

    <ComVisible(False)>
    Public Enum StdProgIDs
        ''' <summary>
        ''' Program IDs with range markers: 10 to 99 standard commands with 11 to 19 file
        ''' operations, 100 to 999 registered windows, 99900 to 99920 window sizes and 99990 to
        ''' 99999 test entries. Markers share values with real entries, e.g. FileNew =
        ''' FileOpIDAnfang = 11 and TestAnfang = TestHGT = 99990, so ToString or Select Case on
        ''' these values cannot tell such members apart.
        ''' </summary>
        NoAction = 1    'no action
        StartNextItem = 2 'Mini for Tree
        StdIDAnfang = 10
        FileOpIDAnfang = 11
        FileOpIDEnde = 19
        StdIDEnde = 99
        ' angemeldete fenster
        WinIDAnfang = 100
        WinIDEnde = 999
        FileNew = 11
        FileOpen = 12
        FileClose = 13
        FileSave = 14
        FileSaveAs = 15
        FilePreview = 21
        FilePreviewNow = 22
        FilePrint = 23
        FilePrintNow = 24
        FileVersion = 25
        FileWinClose = 26
        FileRestart = 27
        FileEndProgNow = 28
        FileEndProg = 29
        StdDateTime = 51
        StdKeyboard = 52
        StdShellExecute = 53
        ShellFavoriteFolder = 54
        ShellSendToFolder = 55
        ServiceExplorer = 61
        ServicePrinters = 62
        ServiceCmd = 63
        ServiceLinks = 64
        ServiceBeta = 65
        ServiceFernwartung = 66
        ServiceRollback = 67
        ServiceUpdate = 68
        WinCascade = 71
        WinTile = 72
        WinArrange = 73
        WinMin = 74
        WinCloseAll = 75
        WinToolState = 76
        WinStatusState = 77
        WinExpressState = 78
        HelpMenueSuche = 80
        HelpHelp = 81
        HelpContents = 82
        HelpVideo = 83
        HelpMail = 84
        HelpHomepage = 85
        HelpDocumentation = 86
        HelpDatenschutz = 87
        HelpLicence = 88
        HelpAbout = 89
        WSVisible = 90
        WSForms = 91
        WSControls = 92
        WSErrPtnr = 93
        ' Dienste
        idDesktop = 90100

        idDesignAendern = 99400
        ' Fensterposition
        WindowSizeFirst = 99900         ' erste size
        WindowSizeLast = 99920          ' letzte size

        TestHGT = 99990
        TestJoerg = 99991
        TestJuergen = 99992
        TestKha = 99993
        TestMarco = 99994
        TestAnfang = 99990
        TestEnde = 99999
    End Enum
    <ComVisible(False)>
    Public Enum MenuIDs
        MenuFile = 1001
        MenuFenster = 1002
        MenuHelp = 1003
        MenuService = 1004

        MenuWSStd = 1101
        MenuWSTest = 1102

        MenuWSExtra = 1106
    End Enum

    <ComVisible(True)>
    Public Enum FileOp
        ''' <summary>
        ''' COM-visible mirror of the file-operation IDs: opNew to opSaveAs carry the same values 11
        ''' to 15 as StdProgIDs.FileNew to FileSaveAs, and opAnfang/opEnde span 10 to 29.
        ''' </summary>
        opAnfang = 10
        opEnde = 29
        opNew = 11
        opOpen = 12
        opClose = 13
        opSave = 14
        opSaveAs = 15
    End Enum
    <ComVisible(True)>
    <Flags()>
    Public Enum FileCapabilities
        ''' <summary>
        ''' NotDefined is -1, which has every bit set, so it must be compared by equality; a bit
        ''' test with And or HasFlag succeeds for it with any flag. CanFileOperation below is
        ''' 1+2+8+16+32 = 59 and leaves out CanEdit and all higher bits.
        ''' </summary>
        NotDefined = -1
        CanNothing = 0
        CanNew = 1
        CanOpen = 2
        CanEdit = 4
        CanClose = 8
        CanSave = 16
        CanSaveAs = 32
        CanSend = 64
        CanDelete = 128
        CanFormat = 256
        CanPrint = 4096
        CanPreview = 8192
        CanProps = 16384
        CanFileOperation = CanNew + CanOpen + CanClose + CanSave + CanSaveAs
    End Enum
    <ComVisible(False)>
    Public Enum eProgVersion
        pvStandard = 0
        pvKurz = 1
        pvBuild = 2
        pvUpdate = 3
    End Enum

    ' Aufzählung aller Grundparameter
    Public ReadOnly Property App As clsApp
        Get
            ' A new clsApp is built on every access, so ProgrammVersion alone constructs several
            ' instances in one call.
            Return New clsApp()
        End Get
    End Property

    ''' <summary>
    ''' Returns a fresh PrgSettings on every access; it keeps no state of its own, so all instances
    ''' act on the same module fields.
    ''' </summary>
    Public ReadOnly Property Settings As PrgSettings
        Get
            Return New PrgSettings()
        End Get
    End Property

    ''' <summary>
    ''' Property facade over the module's configuration fields, letting callers read or change them
    ''' through an object; every setter writes the global field immediately.
    ''' </summary>
    Public Class PrgSettings
        Public Property Title As String
            Get
                Return WINTITLE_MAIN
            End Get
            Set(value As String)
                WINTITLE_MAIN = value
            End Set
        End Property
        Public Property Multi As Boolean
            Get
                Return MULTIUSE
            End Get
            Set(value As Boolean)
                MULTIUSE = value
            End Set
        End Property
        Public Property Printer As Boolean
            Get
                Return USES_PRINTER
            End Get
            Set(value As Boolean)
                USES_PRINTER = value
            End Set
        End Property
        Public Property MinWidth As Integer
            Get
                Return MIN_APPWIDTH
            End Get
            Set(value As Integer)
                MIN_APPWIDTH = value
            End Set
        End Property
        Public Property MinHeight As Integer
            Get
                Return MIN_APPHEIGHT
            End Get
            Set(value As Integer)
                MIN_APPHEIGHT = value
            End Set
        End Property
        Public Property Logfile As Boolean
            Get
                Return USES_LOG
            End Get
            Set(value As Boolean)
                USES_LOG = value
            End Set
        End Property
        Public Property ShowSplash As Boolean
            Get
                Return USES_SPLASH
            End Get
            Set(value As Boolean)
                USES_SPLASH = value
            End Set
        End Property
        Public Property UsesIcons As Boolean
            Get
                Return USES_ICONS
            End Get
            Set(value As Boolean)
                USES_ICONS = value
            End Set
        End Property
        Public Property EMailAdresse As String
            Get
                Return EMAIL_ADRESSE
            End Get
            Set(value As String)
                EMAIL_ADRESSE = value
            End Set
        End Property
    End Class


    ''' <summary> Liefert die aktuelle Programmversion zurück. </summary>
    Public Function ProgrammVersion(Optional Darstellung As eProgVersion = eProgVersion.pvStandard) As String
        Dim sVersion As String
        ' Major.Minor is the base: for version 3.2.145, pvStandard gives "3.2.145", pvBuild "3.2
        ' Build 145", pvUpdate "3.2 Update 145", and pvKurz, which has no case, just "3.2".
        sVersion = App.Version.Major & "." & App.Version.Minor

        Select Case Darstellung
            Case eProgVersion.pvStandard
                sVersion &= "." & App.Version.Build
            Case eProgVersion.pvBuild
                sVersion &= " Build " & App.Version.Build
            Case eProgVersion.pvUpdate
                sVersion &= " Update " & App.Version.Build
        End Select
        Return sVersion
    End Function

    ''' <summary>
    ''' Liest Konfigurationsinformationen aus der zentral gepflegten wssetting.ini
    ''' </summary>
    Public Function WSSetting(ByVal Section As String, ByVal Key As String, Optional ByRef DefaultValue As String = Nothing) As String
        ' Static, so the refresh time survives between calls: the first call and any call more
        ' than 3600 seconds after the last one run CheckWSSettings before reading. The timestamp
        ' is updated whether the download worked or not.
        Static mCheckDate As Boolean
        Static mCheckTime As Date
        Const VARMARKERA = "«"
        Dim sRet As String = String.Empty
        Dim iLen As Integer

        If Not mCheckDate Or (Now - mCheckTime).TotalSeconds > 3600 Then
            CheckWSSettings()
            mCheckDate = True
            mCheckTime = Now
        End If

        ' 32767-character buffer; GetPrivateProfileString cuts longer values to fit.
        Dim buffer As New Text.StringBuilder(32767)

        Try
            ' An empty Section falls back to [Default]; the return value is the number of
            ' characters copied, so a missing key and a key with an empty value both give 0.
            iLen = NativeMethods.GetPrivateProfileString(If(Len(Section) > 0, Section, "Default"), Key, Nothing, buffer, buffer.Capacity, MakePath(RuntimeDataDir, PROG_ID, WSSETTINGS))
        Catch ex As Exception
            iLen = 0
        End Try
        ' A count of 0 and an exception from the call both return DefaultValue as passed, which
        ' may be Nothing.
        If iLen <= 0 Then
            sRet = DefaultValue
        Else
            sRet = Left(buffer.ToString, iLen)
        End If

        If Len(sRet) > 0 Then
            ' Only values containing the opening marker go through ReplaceIniVars, which calls
            ' WSSetting again, so markers inside a looked-up value are resolved recursively.
            If InStr(sRet, VARMARKERA) > 0 Then
                sRet = ReplaceIniVars(sRet)
            End If
        End If
        Return sRet
    End Function


    ''' <summary>
    ''' Replaces «Section.Key» and «Name» markers in A with values from wssettings.ini obtained via
    ''' WSSetting, then hands any markers still left to MyApplication.ReplaceVars.
    ''' </summary>
    Private Function ReplaceIniVars(ByVal A As String) As String
        Const VARMARKERA = "«"
        Const VARMARKERE = "»"
        Dim Pos1 As Integer
        Dim Pos2 As Integer
        Dim PosPunkt As Integer
        Dim INIWert As String
        Dim INIVar As String
        Dim S As String
        Dim Section As String
        Dim Key As String

        DataFromDB.ReplaceString(A)
        Pos2 = 0
        Do
            ' Each search starts behind the previous closing marker or behind a value just
            ' inserted, so substituted text is not scanned again by this loop.
            Pos1 = InStr(Pos2 + 1, A, VARMARKERA)
            If Pos1 > 0 Then
                ' Searching from Pos1 + 2 requires at least one character between the markers, so
                ' an empty pair «» is not taken as a variable.
                Pos2 = InStr(Pos1 + 2, A, VARMARKERE)
                If Pos2 > Pos1 Then
                    'Variable gefunden
                    INIVar = Mid(A, Pos1 + 1, Pos2 - Pos1 - 1)
                    ' The name splits at its first dot into section and key; a name without a dot
                    ' is looked up as a key of section [Vars].
                    PosPunkt = InStr(INIVar, ".")
                    If PosPunkt > 0 Then
                        Section = Left$(INIVar, PosPunkt - 1)
                        Key = Mid$(INIVar, PosPunkt + 1)
                        INIWert = WSSetting(Section, Key)
                    Else
                        INIWert = WSSetting("Vars", INIVar)
                    End If
                    ' An unknown or empty variable leaves the marker text in place; the scan then
                    ' continues behind its closing marker.
                    If Len(INIWert) > 0 Then
                        S = Left$(A, Pos1 - 1) & INIWert & Mid$(A, Pos2 + 1)
                        A = S
                        ' Moves the search start behind the inserted value: for A = "x«V»y" with V
                        ' = "123", Pos1 = 2, A becomes "x123y" and Pos2 = 2 + 3 - 1 = 4, so the
                        ' next search starts at position 5.
                        Pos2 = Pos1 + Len(INIWert) - 1
                    End If
                Else
                    ' An opening marker without a matching closing marker ends the scan.
                    Pos1 = 0
                End If
            End If
        Loop While Pos1 > 0 'Nächste Variable suchen
        ' Errors here, for example when MyApplication is Nothing, are skipped and A is returned
        ' with the markers still in it.
        If InStr(A, VARMARKERA) > 0 Then
            On Error Resume Next
            MyApplication.ReplaceVars(A)
            On Error GoTo 0
        End If
        Return A
    End Function

    ''' <summary>
    ''' Reads one key from any ini file given by Path, with the same [Default] section fallback as
    ''' WSSetting, but without refresh, default value or marker expansion; an exception yields an
    ''' empty string.
    ''' </summary>
    Private Function INIGetValue(ByVal Path As String, ByVal Sect As String, ByVal Key As String) As String
        Dim Buffer As New Text.StringBuilder(32767)
        Dim Res As String

        Dim Len1 As Integer
        Try
            Len1 = NativeMethods.GetPrivateProfileString(If(Len(Sect) > 0, Sect, "Default"), Key, Nothing, Buffer, Buffer.Capacity, Path)
            Res = Buffer.ToString
        Catch ex As Exception
            Res = String.Empty
        End Try
        Return Res
    End Function

    Public Sub ChangeMouse(Optional ByVal Sanduhr As Boolean = True)
        ' Only the main form's cursor changes; without a main form the call does nothing.
        If MainForm IsNot Nothing Then
            If Sanduhr = True Then
                MainForm.Cursor = Cursors.WaitCursor
            Else
                MainForm.Cursor = Cursors.Default
            End If
        End If
    End Sub

    ''' <summary>
    ''' Downloads wssettings.ini from the homepage reported by Internet into the PROG_ID folder
    ''' below RuntimeDataDir. The result is True only when Download returns more than 0; with
    ''' internet use switched off, no homepage or an error it stays False. An error also shows a
    ''' message stating that full rights on RuntimeDataDir and its subfolders are needed.
    ''' </summary>
    Private Function CheckWSSettings() As Boolean
        Dim sRet As String
        If UseInternet Then
            sRet = Internet.Homepage
            If Len(sRet) > 0 Then
                On Error Resume Next
                ' The remote location is built by Internet.MakeURL from the homepage, the
                ' lower-case PROG_ID and the settings file name.
                CheckWSSettings = Internet.Download(Internet.MakeURL(sRet, PROG_ID.ToLower, WSSETTINGS), MakePath(RuntimeDataDir, PROG_ID, WSSETTINGS), True, 0, False) > 0
                If Err.Number <> 0 Then
                    sRet = ErrorMessage(Err)
                    WSMsgBox("Die Aktualisierung der Datei " & WSSETTINGS & " im Verzeichnis """ & MakePath(RuntimeDataDir, PROG_ID) & """ funktioniert nicht." & vbCr & sRet & vbCr & vbCr &
                        "Im Verzeichnis """ & RuntimeDataDir & """ werden alle Rechte auch für alle Unterverzeichnisse benötigt. Bitte korrigieren Sie das Rechtesystem.", "WSSettings", WSMsgBoxButtons.OKOnly, TDStandardIcon.Error_Red)
                End If
            End If
        End If
    End Function

    Public Sub LoadWindowPosition(ByVal Frm As Form) ' früher: LoadFormPos und LoadWindowPos

        ' Positions are kept under the PROG_ID key, the same key SaveWindowPosition writes.
        LoadWindowPos(PROG_ID, Frm)

    End Sub

    Public Sub SaveWindowPosition(ByVal Frm As Form) ' früher: SaveFormPos und SaveWindowPos
        SaveWindowPos(PROG_ID, Frm)
    End Sub

    Public ReadOnly Property UseInternet() As Boolean
        Get
            Dim S As String
            ' Cached in statics, so the HKCU value NoInternet under PROG_ID is read only once per
            ' process; later registry changes are not seen by this process.
            Static mUseInternet As Boolean, mReadComplete As Boolean
            If mReadComplete Then Return mUseInternet
            S = RegLesen(HKeys.HKEY_CURRENT_USER, PROG_ID, "NoInternet")
            If Len(S) > 0 Then
                ' The first two characters go through Val: "1" switches internet use off, while
                ' "0", non-numeric text or a missing value keep it on.
                mUseInternet = Val(Left$(S, 2)) = 0
            Else
                mUseInternet = True
            End If
            mReadComplete = True
            Return mUseInternet
        End Get
    End Property

    Public Function Internet() As clsInternet
        ' Created on first use; later calls return the same instance.
        If mInternet Is Nothing Then
            mInternet = New clsInternet
        End If
        Return mInternet
    End Function

    Public Sub WS_SendMessage(ByVal wParam As Integer, ByVal IParam As Integer, Optional sParam As String = Nothing)
        ' sParam?.Length is Nothing for a Nothing argument, which the If treats as False, so the
        ' "|" separator is added only before a non-empty string.
        If sParam?.Length > 0 Then sParam = "|" & sParam
        ' The registry value, e.g. PROG_ID & "|xyz" for sParam "xyz", is written before the
        ' message is posted, so it is already in place when a window handles the broadcast.
        RegSchreiben(HKeys.HKEY_CURRENT_USER, Nothing, "WM_Workshop", PROG_ID & sParam)
        NativeMethods.PostMessage(HWND_BROADCAST, WM_Workshop, wParam, IParam)
    End Sub

    Public Sub SchreibeLogBuch(Aktion As String, Optional ByVal Zusatzparameter As String = Nothing, Optional ByVal LogID As Integer = 0)
        Dim sngspeicher16 As System.IO.StreamWriter
        ' Nothing is written when USES_LOG is off or the file cannot be opened; errors while
        ' writing or closing are ignored.
        If USES_LOG Then
            sngspeicher16 = clsRtm.OpenAppend(clsRtm.MakePath(RuntimeDataDir, App.Exename & WSLOGBUCHEXT))
            If sngspeicher16 IsNot Nothing Then
                On Error Resume Next
                ' Line layout: DA8, time, LogID as eight hex digits, action and extra parameter,
                ' e.g. LogID 255 gives "000000FF"; a Nothing Zusatzparameter leaves the field
                ' after the last colon empty.
                WS_Print(sngspeicher16, DA8 & " - " & Time & " - " & Right(String.Concat(StrDup(8, "0"), Hex(LogID)), 8) & ": " & Aktion & ": " & Zusatzparameter)
                WS_Close(sngspeicher16)
                On Error GoTo 0
            End If
        End If
    End Sub

    'Schnittstelle zur Hilfe

    Public Sub GetHelp(ByVal HelpID As Integer)
        ' Opens the help page in the shell by filling the HELPURL template from wssettings.ini
        ' with program data, a help ID and the active form's name; without a template only a
        ' message is shown.
        Dim ActFormName As String = Nothing
        Dim hid As Integer
        Dim i As Integer
        Dim F As WSForm = Nothing
        Dim c As Control
        Static mHelpURL As String
        Dim s As String

        ' The template is cached in a static; while HELPURL is empty it is read again on every
        ' call.
        If Len(mHelpURL) = 0 Then
            mHelpURL = WSSetting("URL", "HELPURL")
            If Len(mHelpURL) > 0 Then
                ' Placeholders 1 to 3 (PROG_ID, version, customer identifier) are filled once into
                ' the cached template; 4 and 5 are filled on a copy in each call.
                InsertMsg(mHelpURL, 1, PROG_ID)
                InsertMsg(mHelpURL, 2, ProgrammVersion)
                On Error Resume Next
                s = KUNDENIDENTIFIKATION
                On Error GoTo 0
                InsertMsg(mHelpURL, 3, s)      ' Identifikator
                On Error Resume Next
            End If
        End If
        If Len(mHelpURL) > 0 Then

            i = 0
            ' An explicit HelpID above 0 wins over any form or control value.
            If HelpID > 0 Then
                i = HelpID
            Else
                If MainForm IsNot Nothing Then
                    'Normale Werte

                    i = CInt(ReflectionValue(MainForm, "HelpContextID"))

                    ActFormName = MainForm.Name
                    If MainForm.ActiveMdiChild IsNot Nothing Then
                        If TypeOf MainForm.ActiveMdiChild Is WSForm Then
                            F = CType(MainForm.ActiveMdiChild, WSForm)
                            If F IsNot Nothing Then
                                i = F.HelpContextID
                                ActFormName = F.Name
                                s = Nothing
                                On Error Resume Next
                                s = F.RegistryName
                                On Error GoTo 0
                                If Len(s) > 0 Then
                                    ActFormName &= "(" & s & ")"
                                End If
                                ' A nonzero help ID of the focused control, or failing that of its
                                ' parent, overrides the form's ID; errors from either lookup are
                                ' skipped.
                                c = F.ActiveControl
                                If c IsNot Nothing Then
                                    On Error Resume Next
                                    hid = F.HelpContextID(c)
                                    If hid = 0 Then
                                        hid = F.HelpContextID(c.Parent)
                                    End If
                                    On Error GoTo 0
                                    If hid Then i = hid
                                End If

                            End If
                        End If
                    End If
                End If
            End If
            ' Works on a copy so the cached template keeps placeholders 4 and 5 for the next call;
            ' the form name is escaped by InternetString.
            s = mHelpURL
            InsertMsgNr(s, 4, i)
            InsertMsg(s, 5, InternetString(ActFormName))
            ShellExecute(s)
        Else
            WSMsgBox("Es konnte keine Internet-Hilfeseite gefunden werden. (wssettings)", App.ProductName, WSMsgBoxButtons.OKOnly)
        End If
    End Sub
    '
    Public Function InternetString(ByVal Text As String, Optional ByVal UseUTF8 As Boolean = False) As String
        ' Only slash, ampersand and space are replaced, e.g. "A B/C&D" becomes "A%20B%2FC%26D";
        ' every other character passes through as it is.
        Dim sRet As String = String.Empty
        If Len(Text) > 0 Then
            sRet = Replace(Text, "/", "%2F")
            sRet = Replace(sRet, "&", "%26")
            sRet = Replace(sRet, " ", "%20")
            If UseUTF8 Then
                ' The UTF-8 conversion runs after the replacements, so it also sees the inserted
                ' escape sequences.
                sRet = clsRtm.AnsiToUTF8(sRet)
            End If
        End If
        Return sRet
    End Function
    '
    Public Property DeskTopStatus() As Boolean
        Get
            ' Stored as value "Desktop" under PROG_ID in HKCU; a missing value or one whose IntVal
            ' is 0 reads as False.
            Dim S As String
            S = RegLesen(HKeys.HKEY_CURRENT_USER, PROG_ID, "Desktop")
            Return Len(S) > 0 AndAlso IntVal(S) <> 0
        End Get
        Set(value As Boolean)
            RegSchreiben(HKeys.HKEY_CURRENT_USER, PROG_ID, "Desktop", value)
        End Set
    End Property
    '
    Public Sub SetProgIDState(ByVal ProgID As Integer, ByVal State As GUIStates)
        ' Passes straight to MainForm, so a main form must exist.
        MainForm.SetProgIDState(ProgID, State)
    End Sub

    Public Function SetMenuItem(ByVal Caption As String, Optional ByVal TooltipText As String = Nothing, Optional ByVal HinterMenuID As Integer = -1, Optional Args As String = Nothing) As ToolStripMenuItem
        ' Overload without menu ID; it passes -1 for MenuID.
        Return SetMenuItem(-1, Caption, TooltipText, HinterMenuID, Args)
    End Function

    Public Function SetMenuItem(ByVal MenuID As Integer, ByVal Caption As String, Optional ByVal TooltipText As String = Nothing, Optional ByVal HinterMenuID As Integer = -1, Optional Args As String = Nothing) As ToolStripMenuItem
        ' Creates an entry on the main menu bar without icon or shortcut, in normal state and
        ' owned by the active plugin; in VB6 mode nothing is created and the function returns
        ' Nothing, the default value of a function that reaches its end without Return.
        If Not VB6App() Then
            Return MainForm.CreateMenuEntry(MainForm.Menuleiste.Items, MenuID, Caption, TooltipText, wsIcons.eIcons.NOICON, Args, Keys.None, GUIStates.GUINormal, PluginOwner, HinterMenuID)
        End If
    End Function
    ''' <summary> Ergänzt einen Menüeintrag im Hauptmenü. </summary>
    ''' <param name="MenuEntryParams">Parameterobjekt mit allen erforderlichen Angaben.</param>
    ''' <remarks>
    ''' </remarks>
    Public Function AddMenuEntry(MenuEntryParams As MenuEntryParams) As ToolStripMenuItem
        ' Registers the entry as a ProgItem first, which applies the rights check and the
        ' VB6Useable switch, and then, in .NET mode only, adds it below MenuEntryParams.MenuItem.
        ' The menu state comes from the ProgItem; an entry with ProgID 1 or less that got no
        ' ProgItem is still shown in GUINormal state when UserCheck passes. Nothing is returned
        ' when no entry was made.
        Dim ProgItem As ProgItem = Nothing
        Dim EntryState As GUIStates
        Dim menuItem As ToolStripMenuItem = Nothing
        ' Prüfen ob ProgID bereits installiert ist.
        ' Aktualisierung der Properties unabhängig von der Berechtigung, der ProgID,
        ' Verzeichnis im wsm einlesen...
        If MenuEntryParams Is Nothing Then Exit Function
        With MenuEntryParams
            ' The caller's owner wins; otherwise the active plugin is used, which may itself be
            ' Nothing.
            Dim Owner As Object = If(.Owner, PluginOwner)
            ' Dictionary aktualisieren
            ProgItem = AddProgItem(New ProgItemParams(.ProgID, .Caption, .Caption, .ToolTipText, ProgItem.ConfigTypes.NoConfig,
                                                      .IconNr, .Rights, .SingleUse, Owner,
                                                      .Args, .VB6Useable))

            ' Prüfen ob ProgID berechtigt ist...

            If Not VB6App() Then
                ' Prüfung evtl. bereits vorhandener Menüeinträge
                ' Die neue Version - welche MainCaption? Evtl. ProgItemCaption
                ' ProgID<=1 ist erforderlich um "Away"-Menü auf unterer Hierarchieebene zu unterdrücken
                If ProgItem IsNot Nothing OrElse (.ProgID <= 1 And UserCheck(.Rights)) Then
                    If ProgItem Is Nothing Then
                        EntryState = GUIStates.GUINormal
                    Else
                        EntryState = ProgItem.Status
                    End If
                    menuItem = MainForm.CreateMenuEntry(.MenuItem.DropDownItems, .ProgID, .Caption, .ToolTipText, .IconNr, .Args, .KeyCode, EntryState, Owner, .HinterProgID)
                End If
            End If
        End With
        Return menuItem
    End Function

    Public Function CallProgID(ByVal ProgID As Integer) As Boolean
        ' Passing Nothing makes CallProgID use the arguments stored with the registered ProgItem.
        Return CallProgID(ProgID, Nothing)
    End Function
    ''' <summary> Ruft Programme über deren ID auf. </summary>
    ''' <param name="ProgID">ProgID des gewünschten Programms</param>
    ''' <param name="Args">an das Programm zu übergebende(n) Werte(n). Sollte einer oder beide fehlen, wird statt dessen der Wert aus der Memberliste übernommen.</param>
    ''' <remarks>Um "Nothing" als Parameter anzugeben, muss "String.Empty" in Args übergeben werden.</remarks>
    Public Function CallProgID(ByVal ProgID As Integer, ByVal Args As Object) As Boolean
        ' Finds the ProgItem with the given ID in the dictionary of MainForm or VB6ConnectorClass
        ' and dispatches it with its owner. The result is True only for a registered ID, although
        ' unregistered IDs are still passed on.
        Dim ProgItem As ProgItem = Nothing
        Dim ProgItemValid As Boolean ' ProgID ist für den Aufruf vorhanden und berechtigt
        Dim colProgItems As Dictionary(Of Integer, ProgItem) = Nothing
        Dim pArgs As Object = Nothing

        If Not VB6App() Then
            If Not MainForm Is Nothing Then
                colProgItems = MainForm.ProgItems
            End If
        Else
            colProgItems = VB6ConnectorClass.ProgItems
        End If
        ' Without a dictionary the call goes to StartVB6ProgID, which acts only in VB6 mode.
        If colProgItems Is Nothing Then
            StartVB6ProgID(ProgID, Args)
        Else
            ' Linear scan over the values comparing ProgItem.ID; the first match ends the loop and
            ' leaves ProgItem pointing at it.
            For Each kvp In colProgItems
                ProgItem = kvp.Value
                If ProgItem IsNot Nothing Then
                    With ProgItem
                        If .ID = ProgID Then
                            ProgItemValid = True
                            Exit For
                        End If
                    End With
                End If
            Next
            If ProgItemValid Then
                ' Args replaces the stored arguments only when it is not Nothing, which is why an
                ' empty string is needed to pass no arguments; ConvertToDict receives True in .NET
                ' mode.
                pArgs = ConvertToDict(If(Args, ProgItem.Args), Not VB6App())

                With ProgItem
                    If Not VB6App() Then
                        MainForm.HauptVerteiler(New HauptVerteilerEventArgs(.ID, pArgs, .Owner))
                    Else
                        VB6ConnectorClass.StartProgItem(.ID, pArgs)
                    End If
                End With
            Else
                StartVB6ProgID(ProgID, Args)
            End If
            ' In .NET mode an unregistered ID is still sent to HauptVerteiler, with the bare ID
            ' and no arguments or owner.
            If Not VB6App() Then
                If Not ProgItemValid Then
                    MainForm.HauptVerteiler(New HauptVerteilerEventArgs(ProgID))
                End If
            End If
        End If

        Return ProgItemValid
    End Function

    ' aufruf aus VB.NET
    Private Sub StartVB6ProgID(ByVal ID As Integer, ByVal Args As Object)

        ' Acts only in VB6 mode: all open forms are disposed, then the connector starts the ID
        ' while a marquee progress dialog is shown; Using disposes the dialog whether the start
        ' returns or throws.
        If VB6App() Then

            CloseAllOpenModalVB6Forms()

            Using Prog As New clsProgress
                With Prog
                    .Go(Nothing, clsProgress.ProgressDialogTyp.ProgressBarMarquee, "Laden", "wird geladen...")
                    VB6ConnectorClass.StartVB6ProgID_Intern(ID, Args)
                End With
            End Using

        End If
    End Sub

    ' schließt alle Modalen VB6-Forms
    Private Sub CloseAllOpenModalVB6Forms()
        If VB6App() Then
            Dim i As Integer
            ' Disposes every form in Application.OpenForms, counting down because a disposed form
            ' drops out of the collection and counting up would skip entries.
            For i = Application.OpenForms.Count - 1 To 0 Step -1
                Application.OpenForms(i).Dispose()
            Next
        End If
    End Sub

    Friend ReadOnly Property PluginOwner As Object
        Get
            ' Returns the plugin at ActivePluginNr of MainForm or, in VB6 mode, of
            ' VB6ConnectorClass; a value of -1 means no active plugin and gives Nothing.
            Dim Owner As Object = Nothing
            If Not VB6App() Then
                With MainForm
                    If .ActivePluginNr > -1 Then
                        Owner = .Plugins(.ActivePluginNr)
                    End If
                End With
            Else
                With VB6ConnectorClass
                    If .ActivePluginNr > -1 Then
                        Owner = .Plugins(.ActivePluginNr)
                    End If
                End With
            End If
            Return Owner
        End Get
    End Property

    Public Function AddToolButton(Style As wsToolStripItemStyle) As ToolStripItem
        ' Short overload: ProgID 0, default icon, no tooltip, visible, enabled and not pressed.
        Return AddToolButton(Style, 0, wsIcons.eIcons.DEFAULT, String.Empty, True, True, False)
    End Function

    Public Function AddToolButton(Style As wsToolStripItemStyle, ProgID As Integer, ImageNr As wsIcons.eIcons, ToolTipText As String,
                                  Optional Visible As Boolean = True, Optional Enabled As Boolean = True, Optional Pressed As Boolean = False,
                                  Optional Args As String = "", Optional Rights As String = "",
                                  Optional Owner As Object = Nothing) As ToolStripItem
        If Not VB6App() Then
            ' A Nothing owner means the active plugin; in VB6 mode no button is created and
            ' Nothing is returned.
            If Owner Is Nothing Then
                Owner = PluginOwner
            End If
            Return MainForm.AddToolButton(Style, ProgID, ImageNr, ToolTipText, Visible, Enabled, Pressed, Args, Rights, Owner)
        End If
    End Function

    Public Sub RemoveMenuItem(ByVal ProgID As Integer)
        ' Both overloads search the whole menu bar: this one passes the ID with no item, the other
        ' passes the item with ID -1.
        With MainForm
            .RemoveMenuItem(.Menuleiste.Items, Nothing, ProgID)
        End With
    End Sub

    Public Sub RemoveMenuItem(ByRef MenuItem As ToolStripItem)
        With MainForm
            .RemoveMenuItem(.Menuleiste.Items, MenuItem, -1)
        End With
    End Sub

    Public Sub ChangeMenuItemText(ByVal ProgID As Integer, ByVal NewText As String, Optional ByVal ToolTipText As String = Nothing)
        Dim mi As ToolStripMenuItem
        ' The ID is searched across the whole menu bar; an unknown ID changes nothing. A Nothing
        ' ToolTipText keeps the old tooltip, while an empty string clears it.
        mi = GetMenuItem(ProgID)
        If mi IsNot Nothing Then
            With mi
                .Text = NewText
                If ToolTipText IsNot Nothing Then
                    .ToolTipText = ToolTipText
                End If
            End With
        End If
    End Sub

    Public Function AddProgItem(ByVal Params As ProgItemParams) As ProgItem
        ' Registers or updates the ProgItem for Params.ProgID in the dictionary of MainForm or, in
        ' VB6 mode, VB6ConnectorClass, and returns it. Nothing is returned for ProgID 0 or below,
        ' when UserCheck refuses the rights, or in VB6 mode when VB6Useable is False.
        Dim oItem As ProgItem = Nothing
        Dim vb6Useable As Boolean

        If Params.ProgID > 0 Then
            If UserCheck(Params.Rights) Then

                Dim ColProgItems As Dictionary(Of Integer, ProgItem)
                If Not VB6App() Then
                    ColProgItems = MainForm.ProgItems
                Else
                    ColProgItems = VB6ConnectorClass.ProgItems
                End If
                If Not VB6App() Then
                    vb6Useable = True
                Else
                    vb6Useable = Params.VB6Useable
                End If

                If vb6Useable Then
                    With ColProgItems
                        ' An existing item with the same ID is updated in place, so repeated
                        ' registrations merge instead of failing on a duplicate key.
                        If .ContainsKey(Params.ProgID) Then
                            oItem = .Item(Params.ProgID)
                        Else
                            oItem = New ProgItem(Params.ProgID, Params.Caption, GUIStates.GUINormal)
                            .Add(Params.ProgID, oItem)
                        End If
                    End With
                    With oItem
                        ' Daten übertragen
                        If Len(.Caption) = 0 Then .Caption = Params.Caption
                        If Not String.IsNullOrEmpty(Params.MenuCaption) Then .MenuCaption = Params.MenuCaption
                        If Not String.IsNullOrEmpty(Params.ToolTipText) Then .ToolTipText = Params.ToolTipText
                        If Not Params.ConfigType = -1 Then .ConfigType = Params.ConfigType
                        If Params.IconNr > 0 Then .Icon = Params.IconNr
                        If Len(Params.KeyWords) > 0 Then .KeyWords = Params.KeyWords
                        ' Args and SingleUse are always overwritten, so a later registration
                        ' without Args replaces the earlier arguments with Nothing.
                        .Args = Params.Args
                        .SingleUse = Params.SingleUse
                        ' Without an owner in Params the active plugin at the time of registration
                        ' becomes the owner.
                        If Params.Owner Is Nothing Then
                            .Owner = PluginOwner
                        Else
                            .Owner = Params.Owner
                        End If
                    End With
                End If
            End If
        End If
        Return oItem
    End Function
    ''' <summary>
    ''' Gibt das Control zurück, welches diesem Menü zugeordnet ist.
    ''' </summary>
    Public Function GetMenuItem(ByVal ProgID As Integer, Optional MenuID As Integer = -1) As ToolStripMenuItem
        Dim mis As ToolStripItemCollection = Nothing
        Dim std As StdProgIDs

        ' With MenuID -1 the whole menu bar is searched; otherwise only the drop-down of the
        ' top-level item whose tag carries MenuID.
        With MainForm
            If MenuID > -1 Then
                For Each MI As ToolStripMenuItem In .Menuleiste.Items
                    Dim Tag = MI.Tag
                    Dim Args As String = Nothing
                    Dim Owner As Object = Nothing
                    SplitMenuTag(Tag, std, Args, Owner)
                    ' Every top-level item is checked and the last one matching wins; with no
                    ' match mis stays Nothing and is passed on as such.
                    If CInt(std) = MenuID Then
                        mis = MI.DropDownItems
                    End If
                Next
            Else
                mis = .Menuleiste.Items
            End If
            Return .GetMenuItem(mis, ProgID)
        End With
    End Function
    '
    Public Function GetMenuItem(ByVal Menue As MenuIDs) As ToolStripMenuItem
        ' Resolves fixed item names on the menu bar; submenus are found by first resolving their
        ' parent through a recursive call. A missing parent makes the DropDownItems access fail,
        ' which On Error Resume Next turns into a Nothing result.
        On Error Resume Next
        If MainForm IsNot Nothing Then
            With MainForm.Menuleiste
                Select Case Menue
                    Case MenuIDs.MenuFile
                        GetMenuItem = CType(.Items("mnuDatei"), ToolStripMenuItem)
                    Case MenuIDs.MenuFenster
                        GetMenuItem = CType(.Items("mnuFenster"), ToolStripMenuItem)
                    Case MenuIDs.MenuHelp
                        GetMenuItem = CType(.Items("mnuHelp"), ToolStripMenuItem)
                    Case MenuIDs.MenuService
                        GetMenuItem = GetMenuItem(MenuIDs.MenuHelp)
                        GetMenuItem = CType(GetMenuItem.DropDownItems("mnuHelp_Service"), ToolStripMenuItem)
                    Case MenuIDs.MenuWSStd
                        GetMenuItem = CType(.Items("mnuWorkshop"), ToolStripMenuItem)
                    Case MenuIDs.MenuWSTest
                        GetMenuItem = GetMenuItem(MenuIDs.MenuWSStd)
                        GetMenuItem = CType(GetMenuItem.DropDownItems("mnuWS_Test"), ToolStripMenuItem)
                    Case Else
                        GetMenuItem = Nothing
                End Select

            End With
        End If
    End Function
    ''' <summary>
    ''' Prüft, ob ein Programm für den aktuellen benutzer frei ist.
    ''' </summary>
    ''' <param name="Berechtigung">Erforderliche Berechtigungen (als String codiert).</param>
    ''' <param name="Programm">Wenn Programm angegeben wurde, so wird erforderlichenfalls ein Hinweisfenster eingeblendet.</param>
    ''' <returns>Gibt True zurück, wenn der Benutzer das Programm starten darf, ansonsten False.</returns>
    Public Function UserCheck(ByVal Berechtigung As String, Optional ByVal Programm As String = Nothing) As Boolean

        Dim S As String
        Dim l As Integer
        ' Access is granted outright when no rights are required, no application or user name is
        ' known, or the permission string contains "ws".
        Dim result As Boolean = String.IsNullOrEmpty(Berechtigung) OrElse MyApplication Is Nothing OrElse Len(MyApplication.USERNAME) = 0 OrElse InStr(WSProgramm.Permission, "ws") > 0
        If result = False Then
            ' Otherwise each character of Berechtigung counts as one right and a single match is
            ' enough, e.g. Berechtigung "ab" against Permission "xb" passes because of "b".
            For l = 0 To Berechtigung.Length - 1
                If InStr(WSProgramm.Permission, Berechtigung.Substring(l, 1)) > 0 Then
                    result = True
                    Exit For
                End If
            Next
        End If

        If result = False Then
            ' The refusal message appears only when a program name is given, so calls without one,
            ' such as those from AddProgItem and AddMenuEntry, fail silently.
            If Len(Programm) > 0 Then
                S = "%1: Sie haben keine Berechtigung für ""%2"""
                InsertMsg(S, 1, MyApplication.USERNAME)
                InsertMsg(S, 2, Programm)
                MsgBox(S, MsgBoxStyle.Exclamation, "Mastercontrol")
            End If
        End If

        Return result
    End Function

    ''' <summary> Interpretiert die Tag-Daten, die im ToolButton und den MenuEinträgen hinterlegt sind. </summary>
    ''' <param name="Tagfield">Tagfield aus ToolButton oder MenuItem</param>
    ''' <param name="ProgID">ProgID, zurückgegeben als Parameter</param>
    ''' <param name="Args">Argumente, zurückgegeben als Parameter</param>
    ''' <param name="Owner">Erzeugernamen, zurückgegeben als Parameter</param>
    ''' <remarks>Es werden ByRef-Parameter zurückgegeben, um gleichzeitig ein Überladen des Verteilers zu erlauben.</remarks>
    Public Sub SplitMenuTag(ByVal Tagfield As Object, ByRef ProgID As StdProgIDs,
                                ByRef Args As String, ByRef Owner As Object)
        Dim intSeparator As Integer
        Dim strTagContent As String = String.Empty

        ' A Nothing tag leaves all ByRef arguments unchanged; Owner is set only for a
        ' WSMenuTagObject, and a tag of any other type is parsed as an empty string and gives
        ' ProgID 0.
        If Tagfield IsNot Nothing Then
            If TypeOf Tagfield Is WSMenuTagObject Then
                With CType(Tagfield, WSMenuTagObject)
                    Owner = .Owner
                    strTagContent = .TagText
                End With
            ElseIf TypeOf Tagfield Is String Then
                strTagContent = Tagfield.ToString
            End If
            intSeparator = strTagContent.IndexOf(vbNullChar)
            ' Text "1234" & vbNullChar & "a=1" gives ProgID 1234 and Args "a=1"; a separator at
            ' index 0 is not accepted, and Args is assigned only when a separator follows the
            ' first character.
            If intSeparator > 0 Then
                ProgID = CInt(Val(strTagContent.Substring(0, intSeparator)))
                Args = strTagContent.Substring(intSeparator + 1)
            Else
                ProgID = CInt(Val(strTagContent))
            End If
        End If
    End Sub

    Public Function ShowPopupMenue(ByVal Ctrl As Control, ByVal X As Integer, ByVal Y As Integer,
                                   ByVal [Default] As Integer, ByRef Gewaehlt As String, ByVal ParamArray Menue() As String) As Integer
        ' Overload without a handler, so the call waits until the menu closes and returns the
        ' chosen position.
        Return ShowPopupMenue(Ctrl, X, Y, [Default], Gewaehlt, Nothing, Menue)
    End Function

    Public Function ShowPopupMenue(ByVal Ctrl As Control, ByVal X As Integer, ByVal Y As Integer,
                                   ByVal [Default] As Integer, ByRef Gewaehlt As String,
                                   ByVal Handler As ToolStripItemClickedEventHandler, ByVal ParamArray Menue() As String) As Integer
        Dim I As Integer
        Dim S() As String = Menue
        Dim IT As ToolStripItem

        ' Only one popup can be open: while PopUpMenue is set, every further call returns -1 at
        ' once. Menue entries follow the caption syntax parsed by CreatePopItem.
        If PopUpMenue Is Nothing Then
            If Ctrl Is Nothing Then
                ' Toplevel
                If (Gewaehlt = "x") Or (MainForm.ActiveMdiChild Is Nothing) Then
                    Ctrl = MainForm
                Else
                    Ctrl = MainForm.ActiveMdiChild
                End If
            End If
            If Ctrl IsNot Nothing Then
                PopUpMenue = New ContextMenuStrip
                If PopUpMenue IsNot Nothing Then
                    I = 1
                    For ctr As Integer = 0 To UBound(S)
                        With PopUpMenue.Items
                            IT = CreatePopItem(S(ctr), I, [Default])
                            If IT IsNot Nothing Then
                                .Add(IT)
                            End If
                            I += 1
                        End With
                    Next
                    PopUpItem = -1
                    PopUpCtrl = Ctrl
                    ' The control's own ContextMenuStrip is saved and replaced while the popup is
                    ' open; PopUpClosed puts it back.
                    PopUpContextTresor = Ctrl.ContextMenuStrip
                    Ctrl.ContextMenuStrip = PopUpMenue
                    AddHandler PopUpMenue.Closed, AddressOf PopUpClosed
                    If Not Ctrl.ContextMenuStrip.Visible Then
                        Ctrl.ContextMenuStrip.Visible = True
                        Ctrl.ContextMenuStrip.Location = New Point(X, Y)
                    End If
                    WSSetFocus(PopUpMenue)
                    If Handler Is Nothing Then
                        AddHandler PopUpMenue.ItemClicked, AddressOf PopUpMenueItemClicked
                        ' Pumps messages until PopUpClosed clears PopUpMenue; PopUpItem starts at
                        ' -1, so a menu closed without a click returns -1 and leaves Gewaehlt
                        ' unchanged.
                        Do While PopUpMenue IsNot Nothing
                            DoEvents()
                        Loop
                        If PopUpItem > -1 Then
                            Gewaehlt = PopUpGewaehlt
                        End If
                        Return PopUpItem
                    Else
                        ' With a caller's handler the function returns -1 at once; PopUpClosed
                        ' still restores the control's menu and disposes the popup when it closes.
                        AddHandler PopUpMenue.ItemClicked, Handler
                        Return -1
                    End If
                Else
                    If Debugging Then
                        WSMsgBox("Das anzuzeigende Popup-Menü kann nicht angezeigt werden, da kein Fenster dafür gemeldet wurde.", "Popup-Problem", WSMsgBoxButtons.OKOnly, TDStandardIcon.Error_Red)
                    End If
                    Return -1
                End If
            Else
                Return -1
            End If
        Else
            Return -1
        End If

    End Function

    ''' <summary>
    ''' Builds one popup entry from its caption syntax: an empty caption is a separator, "text@tip"
    ''' splits off a tooltip, and a "#" prefix carries visibility, enabled state and type. Hidden
    ''' entries yield Nothing.
    ''' </summary>
    Private Function CreatePopItem(ByVal Caption As String, ByVal MenueZaehler As Integer, ByVal [Default] As Integer) As ToolStripItem
        Dim ToolTipText As String
        Dim i As Integer
        Dim Enabled As Boolean
        Dim Visible As Boolean
        Dim Typus As Integer
        Dim r As ToolStripItem = Nothing

        ToolTipText = Nothing
        Visible = True
        Enabled = True

        If Len(Caption) = 0 Then
            Caption = "-"
        Else
            ' The split happens at the first "@" and before the "#" prefix is read, so
            ' "#110Text@Tip" is valid.
            i = InStr(Caption, "@")
            If i > 0 Then
                ToolTipText = Mid(Caption, i + 1)
                Caption = Left$(Caption, i - 1)
            End If
        End If
        If Left$(Caption, 1) = "#" Then
            'Tooltips nicht aktivieren
            Visible = Val(Mid(Caption, 2, 1)) <> 0
            Enabled = Val(Mid(Caption, 3, 1)) <> 0
            Typus = IntVal(Mid$(Caption, 4, 1))
            Caption = Mid(Caption, 5)
        End If
        If Visible Then
            ' A separator is only created when visible; a hidden separator yields Nothing like any
            ' hidden entry.
            If Caption = "-" Then
                Return New ToolStripSeparator
            End If
            Select Case Typus
                Case 2
                    'RB-Gruppe, hier anfangen und löschen...
            End Select
            'Hier wird nur der Click eingeschaltet
            r = New ToolStripMenuItem
            With DirectCast(r, ToolStripMenuItem)
                .Text = Caption
                If Typus = 2 Then
                    .Text = "!!!! RadioButton ist noch nicht umgesetzt !!!!"
                    .BackColor = System.Drawing.Color.Red
                End If
                ' Any nonzero type shows the item with a check mark.
                .Checked = (Typus <> 0)
                .Enabled = Enabled
                ' The entry whose 1-based position equals Default is shown in bold.
                If [Default] = MenueZaehler Then
                    .Font = New Font(.Font, FontStyle.Bold)
                End If
                ' The 1-based position stored here becomes the result of ShowPopupMenue through
                ' PopUpMenueItemClicked.
                .Tag = MenueZaehler
            End With

        End If
        Return r
    End Function

    Public Sub RTFKuerzel(Textfeld As wsRTF)
        ' Expands the abbreviation or word just before the caret in place; a Nothing text field is
        ' ignored.
        If Textfeld IsNot Nothing Then

            With Textfeld
                ' With a selection the start is first moved to its end, so the word is taken from
                ' the text before the selection's end.
                If Len(.SelectedText) > 0 Then .SelectionStart += .SelectionLength
                Dim Selstart As Integer = .SelectionStart
                Dim Text As String
                Dim NewSelStart As Integer
                ' Only the plain text up to the caret is passed on; DoKuerzel returns the start of
                ' the word and replaces Text with its expansion.
                Text = Left$(Textfeld.Inhalt(wsRTF.eTextRueckgabe.NormalerText), Selstart)
                NewSelStart = DoKuerzel(Text, Selstart)
                .SelectionStart = NewSelStart
                ' Selects from the word start to the old caret and overwrites that span with the
                ' expansion, e.g. caret 10 and word start 7 select 3 characters.
                .SelectionLength = Selstart - NewSelStart
                .SelectedText = Text
            End With
        End If
    End Sub

    Private Function DoKuerzel(ByRef Text As String, ByVal SelStart As Integer) As Integer
        Dim Name As String = String.Empty
        Dim Vorname As String = String.Empty
        Dim start As Integer 'Anfang des Wortes, in dem das Cursor steht
        ' start is a 0-based offset of the word's first character, found with space, punctuation
        ' and line-break characters as delimiters.
        start = InstrNext(Text, " .,!?:;" & vbNewLine, 0)
        ' Mid is 1-based, so start + 1 is the first character of the word and the length reaches
        ' up to the caret, e.g. start 7 and SelStart 10 take characters 8 to 10.
        Text = Mid(Text, start + 1, SelStart - start)
        Text = Replace(Text, vbLf, Nothing)
        Text = Replace(Text, vbCr, Nothing)
        Text = Trim(Text)
        ' Text of up to four characters is looked up by Table; in a non-empty result CR becomes CR
        ' LF, and "#d" or "#D" becomes DA8.
        If Len(Text) <= 4 Then
            Table(Text, 0)
            If Len(Text) > 0 Then
                Text = Replace(Text, vbCr, vbCrLf)
                Text = Replace(Text, "#d", "#D")
                Text = Replace(Text, "#D", DA8)
            End If
        Else
            ' Longer text is passed to clsPlzOrt.PLZOrt; when that returns True the word is
            ' replaced by Vorname and Name joined by a space, otherwise the trimmed word itself is
            ' written back.
            If clsPlzOrt.PLZOrt(Text, Nothing, Vorname, Name, , False) Then
                Text = Vorname & " " & Name
            End If
        End If
        ' The returned offset is 0-based and becomes the new SelectionStart in RTFKuerzel.
        Return start 'Position liefern
    End Function

    ''' <summary>
    ''' State shared by ShowPopupMenue and its handlers: PopUpItem and PopUpGewaehlt carry the click
    ''' result, a non-Nothing PopUpMenue marks an open popup, and PopUpCtrl with PopUpContextTresor
    ''' record which control's ContextMenuStrip to restore.
    ''' </summary>
    Private PopUpItem As Integer
    Private PopUpGewaehlt As String
    Private WithEvents PopUpMenue As ContextMenuStrip = Nothing
    Private PopUpCtrl As Control
    Private PopUpContextTresor As ContextMenuStrip

    Private Sub PopUpMenueItemClicked(sender As Object, e As ToolStripItemClickedEventArgs)
        Dim Tag As String
        ' Tag holds the 1-based position set by CreatePopItem.
        PopUpItem = IntVal(e.ClickedItem.Tag.ToString)
        With e.ClickedItem
            Dim S As String = .Text
            ' OptText receives the item text by reference; its return value is kept as the chosen
            ' string and the text it leaves behind is written back to the item.
            Tag = OptText(S)
            .Text = S
        End With
        PopUpGewaehlt = Tag
    End Sub

    Private Sub PopUpClosed(ByVal sender As Object, ByVal e As System.Windows.Forms.ToolStripDropDownClosedEventArgs)
        ' Kept in a local so the menu can still be disposed after PopUpMenue is cleared; clearing
        ' it ends the wait loop in ShowPopupMenue and allows the next popup.
        Dim menu As ContextMenuStrip = PopUpMenue
        ' Restores the context menu the control had before the popup opened.
        PopUpCtrl.ContextMenuStrip = PopUpContextTresor
        PopUpCtrl = Nothing
        PopUpMenue = Nothing
        If menu IsNot Nothing Then menu.Dispose()
    End Sub

#Region "Hilfsfunktionen"
    Public ReadOnly Property IstEXE As Boolean
        Get
            ' False when rtmMain reports VB6 IDE mode or a debugger is attached, True otherwise.
            If rtmMain.VB6IDEModus Then Return False
            Return Not Diagnostics.Debugger.IsAttached
        End Get
    End Property
    '
    Public ReadOnly Property IstIde As Boolean
        Get
            ' In VB6 mode the rtmMain flag decides; otherwise the IDE parameter as returned by
            ' GetParam.
            If VB6App() Then
                Return rtmMain.VB6IDEModus
            Else
                Return GetParam("IDE", Nothing)
            End If
        End Get
    End Property
    '
    Public ReadOnly Property IstWS As Boolean
        Get
            Return GetParam("WS", Nothing)
        End Get
    End Property

    Public Function IsWorkshopDomain() As Boolean
        ' UCase makes the domain comparison independent of case.
        Return UCase(WinDomain) = "WORKSHOP"
    End Function

    Public ReadOnly Property WinUserName As String
        Get
            Return Environment.UserName
        End Get
    End Property

    Public ReadOnly Property WinDomain As String
        Get
            Return Environment.UserDomainName
        End Get
    End Property


#End Region

End Module
