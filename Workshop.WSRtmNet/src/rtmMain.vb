' Holds process-wide runtime state in public module fields and the start-up helpers that fill
' them. Init runs first: it reads screen metrics, turns on debug logging from the registry, then
' chooses and creates RuntimeDataDir and UserDir. It tries candidate folders in turn and keeps the
' first one that PathCreateBasic can create and that CheckAccess grants rights on. WriteDebugMsG
' appends to a log file only when debug mode is on. IntegerTo5Byte and IntegerFrom5Byte convert
' integers to and from a text form of at most five characters. BrowseCallbackProc serves a folder
' dialog using DirBoxStartPfad and DirBoxCondition, which callers set beforehand.
Imports System
Imports System.Collections
Imports System.ComponentModel
Imports System.Drawing
Imports System.Drawing.Imaging
Imports System.Diagnostics
Imports System.Math
Imports System.Runtime.CompilerServices
Imports System.Runtime.InteropServices
Imports System.Reflection
Imports Microsoft.VisualBasic
Imports System.Security
Imports System.Security.Principal
Imports System.Windows.Forms
Imports System.IO
Imports Microsoft.Win32
Imports Workshop.WSRtmNet.MS.API.NativeMethods
Imports Workshop.WSRtmNet.MS.API
Imports Workshop.WSRtmNet.Win32
Imports Workshop.WSRtmNet.Win32.API
Imports Workshop.WSRtmNet.WSColor

Module rtmMain
    Private Const ANYSIZE_ARRAY As Integer = 1
    Private Const SECURITYIMPERSONATION As Integer = 3
    Private Const LOCALE_NAME_MAX_LENGTH As Integer = 85

    Public gUserName As String = String.Empty
    Public gAdresseMitAnrede As Boolean
    Public gABSTAND As Integer = 4
    ''' <summary>
    ''' The screen-metric globals below stay zero until ReadSystemMetrics runs; Init calls it first.
    ''' </summary>
    Public gCXSmallIcon As Integer
    Public gCYSmallIcon As Integer
    Public gDisplaySpalten As Integer
    Public gDisplayZeilen As Integer
    Public gCaretWidth As Integer
    Public gCXBorder As Integer
    Public gCYBorder As Integer
    Public gCXEdge As Integer
    Public gCYEdge As Integer
    Public gCXVScroll As Integer
    Public gBorderX As Integer
    Public gBorderY As Integer
    Public gVScreen As System.Drawing.Rectangle
    Public gBreak As Boolean
    Public VB6AppPath As String
    Public VB6AppExeName As String
    Public VB6AppFileDescription As String
    Public VB6AppProductName As String
    Public VB6AppCompanyName As String
    Public VB6AppVersionMajor As Integer
    Public VB6AppVersionMinor As Integer
    Public VB6AppLegalCopyright As String
    Public VB6AppVersionRevision As Integer
    Public VB6IDENETProjectName As String
    ''' <summary>
    ''' MainformHandle returns this value when clsRtm.VB6App is true.
    ''' </summary>
    Public VB6AppMDIFormHandle As IntPtr
    Public VB6IDEModus As Boolean
    Private mButtonExtra As Integer
    Public GlobalsInitalized As Boolean

    Public Const MONITOR_DEFAULTTONULL As Integer = 0
    Public Const MONITOR_DEFAULTTOPRIMARY As Integer = 1
    Public Const MONITOR_DEFAULTTONEAREST As Integer = 2
    Public Const SM_CXFOCUSBORDER As Integer = 83
    Public Const SM_CYFOCUSBORDER As Integer = 84
    Public Const SM_CXVSCROLL As Integer = 2
    Public Const SM_CXFIXEDFRAME As Integer = 2

    ''' <summary>
    ''' BrowseCallbackProc reads these two module fields, because the dialog callback gets no other
    ''' way to reach them. Set them before opening the dialog.
    ''' </summary>
    Public DirBoxStartPfad As String
    Public DirBoxCondition As iFolderChecker
    Private ReadOnly mMonitors() As System.Drawing.Rectangle

    ''' <summary>
    ''' Same signature as BrowseCallbackProc, so that method can be passed as the folder dialog's
    ''' callback.
    ''' </summary>
    Public Delegate Function BrowseCallbackProcDelegate(ByVal hWnd As IntPtr, ByVal uMsg As Integer, ByVal lp As IntPtr, ByVal pData As IntPtr) As Integer

    Public Property ButtonExtra() As Integer
        Get
            Return mButtonExtra
        End Get
        Set(ByVal Value As Integer)
            mButtonExtra = Value
        End Set
    End Property

    ''' <summary>
    ''' Returns IntPtr.Zero when there is no main form.
    ''' </summary>
    Public ReadOnly Property MainformHandle() As IntPtr
        Get
            If clsRtm.VB6App Then
                Return rtmMain.VB6AppMDIFormHandle
            Else
                If WSStart.MainForm IsNot Nothing Then
                    ' If reading Handle raises an error, Resume Next skips the Return and the
                    ' getter ends with its default value, IntPtr.Zero.
                    On Error Resume Next
                    Return WSStart.MainForm.Handle
                    On Error GoTo 0
                Else
                    Return IntPtr.Zero
                End If
            End If
        End Get
    End Property

    ''' <summary>
    ''' Copies the option into gAdresseMitAnrede from a fresh clsWSOptions. The function returns
    ''' True on every path that does not throw.
    ''' </summary>
    Public Function InitGlobals() As Boolean
        Dim myWSOptions As New clsWSOptions
        gAdresseMitAnrede = myWSOptions.AdresseMitAnrede
        myWSOptions = Nothing
        Return True
    End Function

    Public ReadOnly Property VB6IDEIntern() As Boolean
        Get
            ' Any registry value that clsRtm.IntVal turns into a nonzero number counts as True.
            Return clsRtm.IntVal(clsRtm.RegLesen(clsRtm.HKeys.HKEY_CURRENT_USER, "", "VB6IDE")) <> 0
        End Get
    End Property
    ''' <summary>
    ''' The order matters. Metrics are read first, and mDebugMode is set before the first
    ''' WriteDebugMsG so start-up messages get logged.
    ''' </summary>
    Public Sub Init()
        ReadSystemMetrics()

        ' Only the first three characters are read. Val gives 0 for an empty or non-numeric value,
        ' which leaves debug mode off.
        mDebugMode = Val(Left(clsRtm.RegLesenEx(clsRtm.HKeys.HKEY_CURRENT_USER, "Software\Workshop", "Debug"), 3)) <> 0
        WriteDebugMsG("Start Rtm " & Now())
        WriteDebugMsG("OSVersionInfo: " & clsCommon.OSVersionWin.ToString())

        ' A registry value is used as given. "Workshop" is appended only on the fallback path
        ' below.
        If Len(clsCommon.RuntimeDataDir) = 0 Then
            clsCommon.RuntimeDataDir = clsRtm.RegLesenEx(clsRtm.HKeys.HKEY_LOCAL_MACHINE, "Software\Workshop", "RunTimeDataDir")
        End If
        If Len(clsCommon.RuntimeDataDir) = 0 Then
            clsCommon.RuntimeDataDir = clsRtm.GetFolderPath(Environment.SpecialFolder.CommonApplicationData)
            If Len(clsCommon.RuntimeDataDir) > 0 Then
                If Not PathCreateBasic(clsRtm.MakePath(clsCommon.RuntimeDataDir, "Workshop")) Then
                    clsCommon.RuntimeDataDir = ""
                Else
                    ' The candidate is kept only when CheckAccess grants something other than NONE
                    ' for adding files, creating subfolders and deleting children. Otherwise it is
                    ' cleared, and Len treats both "" and Nothing as 0.
                    If Not (CheckAccess(clsRtm.MakePath(clsCommon.RuntimeDataDir, "Workshop"), SE_OBJECT_TYPE.SE_FILE_OBJECT, clsRtm.AccessRights.FILE_ADD_FILE Or clsRtm.AccessRights.FILE_CREATE_PIPE_INSTANCE Or clsRtm.AccessRights.FILE_DELETE_CHILD) = clsRtm.AccessRights.NONE) Then
                    Else
                        clsCommon.RuntimeDataDir = Nothing
                    End If
                End If
            End If
            ' If common application data fails, the roaming user folder is tried with the same
            ' create-and-check test.
            If Len(clsCommon.RuntimeDataDir) = 0 Then
                clsCommon.RuntimeDataDir = clsRtm.GetFolderPath(Environment.SpecialFolder.ApplicationData)
                If Len(clsCommon.RuntimeDataDir) > 0 Then
                    If Not PathCreateBasic(clsRtm.MakePath(clsCommon.RuntimeDataDir, "Workshop")) Then
                        clsCommon.RuntimeDataDir = Nothing
                    Else
                        If Not (CheckAccess(clsRtm.MakePath(clsCommon.RuntimeDataDir, "Workshop"), SE_OBJECT_TYPE.SE_FILE_OBJECT, clsRtm.AccessRights.FILE_ADD_FILE Or clsRtm.AccessRights.FILE_CREATE_PIPE_INSTANCE Or clsRtm.AccessRights.FILE_DELETE_CHILD) = clsRtm.AccessRights.NONE) Then
                        Else
                            clsCommon.RuntimeDataDir = Nothing
                        End If
                    End If
                End If
            End If
            ' This last fallback is neither created-checked nor access-checked before use.
            If Len(clsCommon.RuntimeDataDir) = 0 Then
                clsCommon.RuntimeDataDir = clsRtm.GetFolderPath(Environment.SpecialFolder.Personal)
            End If
            clsCommon.RuntimeDataDir = clsRtm.MakePath(clsCommon.RuntimeDataDir, "Workshop")
            PathCreateBasic(clsCommon.RuntimeDataDir)
        End If
        WriteDebugMsG("RuntimeDataDir: " & clsCommon.RuntimeDataDir)

        ' UserDir uses the same test as RuntimeDataDir, but starts from roaming application data
        ' and falls back to the documents folder.
        clsCommon.UserDir = clsRtm.GetFolderPath(Environment.SpecialFolder.ApplicationData)
        If Len(clsCommon.UserDir) > 0 Then
            If Not PathCreateBasic(clsRtm.MakePath(clsCommon.UserDir, "Workshop")) Then
                clsCommon.UserDir = Nothing
            Else
                If Not (CheckAccess(clsRtm.MakePath(clsCommon.UserDir, "Workshop"), SE_OBJECT_TYPE.SE_FILE_OBJECT, clsRtm.AccessRights.FILE_ADD_FILE Or clsRtm.AccessRights.FILE_CREATE_PIPE_INSTANCE Or clsRtm.AccessRights.FILE_DELETE_CHILD) = clsRtm.AccessRights.NONE) Then
                Else
                    clsCommon.UserDir = Nothing
                End If
            End If
        End If
        If Len(clsCommon.UserDir) = 0 Then
            clsCommon.UserDir = clsRtm.GetFolderPath(Environment.SpecialFolder.Personal)
        End If
        clsCommon.UserDir = clsRtm.MakePath(clsCommon.UserDir, "Workshop")
        PathCreateBasic(clsCommon.UserDir)
        WriteDebugMsG("UserDir: " & clsCommon.UserDir)

        WriteDebugMsG("Rtm: Main Done")
    End Sub

    ''' <summary>
    ''' Inverse of IntegerTo5Byte. A leading digit means plain decimal; anything else is base 94
    ''' with '!' as digit 0. Example: "!!,&gt;o" gives digits 0,0,11,29,78, so 11*94+29 = 1063, then
    ''' 1063*94+78 = 100000.
    ''' </summary>
    Public Function IntegerFrom5Byte(ByVal strPtr As String) As Integer
        Dim I As Integer
        Dim j As Integer
        Dim mC, mAscii As Integer
        Dim mNeg As Boolean
        Dim mResult As Integer

        mResult = 0
        strPtr = LTrim(strPtr)
        If Len(strPtr) > 0 Then
            ' A string that starts with a digit but is not numeric as a whole yields 0 and is not
            ' decoded as base 94.
            If IsNumeric(Left(strPtr, 1)) Then
                If IsNumeric(strPtr) Then
                    mResult = CInt(strPtr)
                Else
                    mResult = 0
                End If
            Else
                j = Len(strPtr)
                For I = 1 To j
                    mC = Asc(Mid(strPtr, I, 1)) - 33
                    ' Any character below '!', such as a space, ends the number. Trailing blanks
                    ' are ignored, and the sign flag is still applied.
                    If mC < 0 Then Exit For
                    If I = 1 Then
                        ' Undoes the encoder's first-digit shift: 15 and up moves down by 10, then
                        ' 32 and up marks a negative value.
                        If mC >= 15 Then
                            mC = mC - 10
                        End If
                        If mC >= 32 Then
                            mC = mC - 32
                            mNeg = True
                        End If
                    End If
                    ' 22845570 is Integer.MaxValue \ 94, so a larger running total would overflow
                    ' on the next multiply. The function returns 0 instead.
                    If mResult > 22845570 Then
                        mResult = 0
                        Exit Function
                    End If
                    If mC < 0 Or mC >= 94 Then
                        mResult = 0
                        Exit Function
                    End If
                    mResult = mResult * 94 + mC
                Next I
                ' Restores the sign bit that IntegerTo5Byte cleared.
                If mNeg Then
                    mResult = mResult Or &H80000000
                End If
            End If
        End If
        IntegerFrom5Byte = mResult
    End Function
    ''' <summary>
    ''' Values 0 to 99999 stay plain decimal. Everything else becomes exactly five base-94
    ''' characters starting at '!', built least significant first by prepending.
    ''' </summary>
    Public Function IntegerTo5Byte(ByVal Ptr As Integer) As String
        Dim strPtr As String
        Dim I, mC As Integer
        Dim mNeg As Boolean

        strPtr = String.Empty
        If Ptr >= 0 And Ptr < 100000 Then
            strPtr = CStr(Ptr)
        Else
            If Ptr < 0 Then
                ' Clears the sign bit so Mod and \ work on a non-negative value. For example -1
                ' becomes &H7FFFFFFF, and the sign is carried in the top digit.
                Ptr = Ptr And Not &H80000000
                mNeg = True
            End If
            For I = 1 To 5
                mC = Ptr Mod 94
                ' The top digit holds at most 27 for a non-negative value. Adding 32 for the sign
                ' keeps it apart from unsigned digits.
                If I = 5 Then
                    If mNeg Then
                        mC = mC + 32
                    End If
                    ' Shifting top digits of 15 or more by 10 skips the characters '0' to '9'. An
                    ' encoded string therefore never starts with a digit, which is how
                    ' IntegerFrom5Byte tells it from plain decimal.
                    If mC >= 15 Then
                        mC = mC + 10
                    End If
                End If
                strPtr = Chr(mC + 33) & strPtr
                Ptr = Ptr \ 94
            Next I
        End If
        IntegerTo5Byte = strPtr
    End Function
    ''' <summary>
    ''' Returns True when the directory already exists or was just created. It returns False for an
    ''' empty path and when any exception is caught.
    ''' </summary>
    Friend Function PathCreateBasic(ByVal Pathname As String) As Boolean
        Dim mDir As String

        If Len(Pathname) > 0 Then
            Try
                PathCreateBasic = Len(Dir(Pathname, FileAttribute.Hidden Or FileAttribute.System Or FileAttribute.Directory)) > 0
                If Not PathCreateBasic Then
                    ' The search starts one character before the end, so a trailing separator is
                    ' skipped. "C:\A\B\" gives the parent "C:\A". With no separator, Left gets a
                    ' negative length, throws, and the result is False.
                    mDir = Left(Pathname, InStrRev(Pathname, clsCommon.SEP_PATH, Len(Pathname) - 1) - 1)
                    ' Any nonzero granted mask on the parent counts as permission to create the
                    ' child directory.
                    If CheckAccess(mDir, SE_OBJECT_TYPE.SE_FILE_OBJECT, clsRtm.AccessRights.FILE_CREATE_PIPE_INSTANCE) Then
                        Directory.CreateDirectory(Pathname)
                        PathCreateBasic = Len(Dir(Pathname, FileAttribute.Hidden Or FileAttribute.System Or FileAttribute.Directory)) > 0
                    End If
                End If
            Catch ex As Exception
            End Try
        End If
    End Function
    ''' <summary>
    ''' Returns the access mask the current user is granted, or NONE on any failure. Callers compare
    ''' the result against NONE.
    ''' </summary>
    Friend Function CheckAccess(ByVal Pfad As String, ByVal ObjectType As SE_OBJECT_TYPE, ByVal DesiredAccess As clsRtm.AccessRights) As clsRtm.AccessRights
        ' prüft den Zugriff auf eine Datei oder einen Registry-Eintrag
        Dim mAS As Integer
        Dim mImp As Boolean
        Dim mSec As IntPtr
        Dim mToken As IntPtr
        Dim mPSet As PRIVILEGE_SET
        Dim mHand As IntPtr
        Dim mGen As GENERIC_MAPPING
        Dim mAllowed As clsRtm.AccessRights
        Dim dwErr As Integer
        Dim mA As Integer

        mAllowed = clsRtm.AccessRights.NONE
        ' On non-NT platforms no check is made and all rights are reported.
        If clsCommon.OSTyp <> System.PlatformID.Win32NT Then
            Return clsRtm.AccessRights.ALL_RIGHTS
        End If
        'Fill in the generic mapping to be passed when mapping the generic
        'rights on the security descriptor.
        dwErr = GetNamedSecurityInfo(Pfad, ObjectType, SecurityInformation.DACL_SECURITY_INFORMATION Or SecurityInformation.GROUP_SECURITY_INFORMATION Or SecurityInformation.OWNER_SECURITY_INFORMATION, Nothing, Nothing, Nothing, Nothing, mSec)
        ' Any nonzero result, including 50, leaves mAllowed at NONE.
        If dwErr = 50 Then
        ElseIf dwErr = 0 Then
            Try
                ' OpenThreadToken needs the thread to be impersonating. Without this call the
                ' thread has no token of its own to query.
                mAS = ImpersonateSelf(SECURITYIMPERSONATION)
                If mAS Then
                    mImp = True
                    ' NT: Call OpenThreadToken to get a handle to the token.
                    mA = OpenThreadToken(GetCurrentThread(), TokenAccess.TOKEN_QUERY, WSBOOL.APIFALSE, mToken)
                    If Not mToken = IntPtr.Zero Then
                        mGen.GenericRead = AccessRights1.FILE_GENERIC_READ
                        mGen.GenericWrite = AccessRights1.FILE_GENERIC_WRITE
                        mGen.GenericExecute = AccessRights1.FILE_GENERIC_EXECUTE
                        mGen.GenericAll = AccessRights1.FILE_ALL_ACCESS
                        ' Converts generic bits in the requested mask to file-specific rights,
                        ' using the mapping filled in just above.
                        MapGenericMask(DesiredAccess, mGen)
                        ' NT: Call AccessCheck to determine whether the
                        ' security descriptor permits User
                        ' to open the file with DesiredAccess.
                        If AccessCheck(mSec, mToken, DesiredAccess, mGen, mPSet, Len(mPSet), mAllowed, dwErr) = 0 Then
                            mAllowed = clsRtm.AccessRights.NONE
                        End If
                        ' NT: Close the handle to the token.
                        Call CloseHandle(mToken)
                        mToken = IntPtr.Zero
                    End If
                    ' NT: Stop impersonating the client.
                    RevertToSelf()
                End If
                ' Free the memory allocated for the security descriptor.
                LocalFree(mSec)
            Catch ex As Exception
                ' Undoes only the steps that had completed, so each cleanup runs at most once, and
                ' then reports NONE.
                If mToken <> IntPtr.Zero Then
                    CloseHandle(mToken)
                End If
                If mImp Then
                    RevertToSelf()
                End If
                If mSec <> IntPtr.Zero Then
                    LocalFree(mSec)
                End If
                mAllowed = clsRtm.AccessRights.NONE
            End Try
        End If
        Return mAllowed
    End Function

    Private mDebugMode As Boolean

    Public Property DebugMode() As Boolean
        Get
            Return mDebugMode
        End Get
        Set(ByVal Value As Boolean)
            mDebugMode = Value
        End Set
    End Property
    ''' <summary>
    ''' Does nothing unless debug mode is on. The log always goes to the roaming application data
    ''' Workshop folder, not to UserDir. The file is opened for append, written and closed on every
    ''' call, so no handle is held between messages.
    ''' </summary>
    Public Sub WriteDebugMsG(ByVal Msg As String)
        Dim strMsg As String
        Dim mFile As StreamWriter

        If mDebugMode Then
            strMsg = Now.ToString() & " - " & Msg

            Dim LogDir As String = clsRtm.MakePath(clsRtm.GetFolderPath(Environment.SpecialFolder.ApplicationData), "Workshop")
            PathCreateBasic(LogDir)
            mFile = New StreamWriter(clsRtm.MakePath(LogDir, "RTMDebug.txt"), True)
            If mFile IsNot Nothing Then
                mFile.WriteLine(strMsg)
                mFile.Flush()
                mFile.Close()
            End If
        End If

    End Sub

    ''' <summary>
    ''' Caches WinForms SystemInformation values in the g* globals. Values are read once and not
    ''' refreshed.
    ''' </summary>
    Public Sub ReadSystemMetrics()
        Dim tz As TimeZone = TimeZone.CurrentTimeZone
        Dim smallIconSize As Size

        ' Get the size, in pixels, of the standard small icon 
        smallIconSize = System.Windows.Forms.SystemInformation.SmallIconSize
        gCXSmallIcon = smallIconSize.Width
        gCYSmallIcon = smallIconSize.Height
        gDisplaySpalten = System.Windows.Forms.SystemInformation.PrimaryMonitorSize.Width
        gDisplayZeilen = System.Windows.Forms.SystemInformation.PrimaryMonitorSize.Height
        gCaretWidth = System.Windows.Forms.SystemInformation.CaretWidth
        gCXEdge = System.Windows.Forms.SystemInformation.Border3DSize.Width
        gCYEdge = System.Windows.Forms.SystemInformation.Border3DSize.Height
        gCXBorder = System.Windows.Forms.SystemInformation.BorderSize.Width
        gCYBorder = System.Windows.Forms.SystemInformation.BorderSize.Height
        gCXVScroll = System.Windows.Forms.SystemInformation.VerticalScrollBarWidth
        ' Total frame thickness per side: 3D edge plus plain border.
        gBorderX = gCXEdge + gCXBorder
        gBorderY = gCYEdge + gCYBorder
        ' The virtual screen spans all monitors, so Left and Top can be negative.
        gVScreen = New Rectangle(System.Windows.Forms.SystemInformation.VirtualScreen.Left, System.Windows.Forms.SystemInformation.VirtualScreen.Top, System.Windows.Forms.SystemInformation.VirtualScreen.Width, System.Windows.Forms.SystemInformation.VirtualScreen.Height)
    End Sub

    ''' <summary>
    ''' Folder-dialog callback. It always returns 0, and only the initialised and selection-changed
    ''' messages are handled.
    ''' </summary>
    Public Function BrowseCallbackProc(
                                       ByVal hWnd As IntPtr,
                                       ByVal uMsg As Integer,
                                       ByVal lp As IntPtr,
                                       pData As IntPtr) As Integer
        ' untergeordnete Function für Ordner auswählen
        Select Case CType(uMsg, BrowseFolderConst)
            Case BrowseFolderConst.BFFM_INITIALIZED

                If Len(rtmMain.DirBoxStartPfad) > 0 Then
                    ' A wParam of 1 tells the dialog that lParam is a path string rather than an
                    ' item ID list.
                    SendMessage(hWnd, BrowseFolderConst.BFFM_SETSELECTION, New UIntPtr(1UL), DirBoxStartPfad)
                End If

            Case BrowseFolderConst.BFFM_SELCHANGED
                Dim pszPath As String
                Dim ret As Boolean

                pszPath = Space(512)
                ' lp carries the new selection's item ID list. Items without a file-system path
                ' fail here and get the OK button disabled.
                ret = SHGetPathFromIDList(lp, pszPath)
                If ret = True Then
                    pszPath = clsRtm.LPSTRToVB(pszPath)
                    Dim mHinweis As String
                    Dim fReturn As Boolean = True
                    mHinweis = Nothing
                    If Not rtmMain.DirBoxCondition Is Nothing Then
                        ' If Okay raises an error, fReturn keeps its True default, so OK stays
                        ' enabled.
                        On Error Resume Next
                        fReturn = rtmMain.DirBoxCondition.Okay(pszPath, pData, mHinweis)
                        On Error GoTo 0
                    End If
                    If Len(mHinweis) = 0 Then
                        mHinweis = pszPath
                    End If
                    SendMessage(hWnd, BrowseFolderConst.BFFM_SETSTATUSTEXT, UIntPtr.Zero, mHinweis)
                    ' CInt(True) is -1 in VB, so OK is enabled by a nonzero value and disabled by
                    ' 0.
                    SendMessage(hWnd, BrowseFolderConst.BFFM_ENABLEOK, UIntPtr.Zero, New IntPtr(CInt(fReturn)))
                Else
                    SendMessage(hWnd, BrowseFolderConst.BFFM_ENABLEOK, UIntPtr.Zero, IntPtr.Zero)
                End If
        End Select ' SCase uMsg

    End Function
End Module
