' Declares the Windows API functions that the rest of the program calls through platform invoke,
' grouped by the system library that exports them. Most entries are bare declarations, so
' marshaling rules come from their attributes and parameter types. Three wrappers, MyOemToChar,
' CryptGetHashParam and CryptBinaryToString, put a StringBuilder or byte array between the
' caller's String and a private import, then copy the result back into the ByRef String. Many
' calls return a handle or memory block that the caller must release through its partner here,
' such as FindClose, CloseHandle, LocalFree, CoTaskMemFree, CryptDestroyHash, CryptReleaseContext
' and InternetCloseHandle.
Imports System.Runtime.InteropServices
Imports Workshop.WSRtmNet.Win32
Imports Workshop.WSRtmNet.Win32.API

Namespace MS.API

''' <summary>
''' ComVisible(False) keeps these declarations out of any COM type library. As a Module, its members
''' can be called without qualification anywhere in the namespace.
''' </summary>
<ComVisible(False)>
Public Module NativeMethods

    ''' <summary>
    ''' Attribute bit masks; test a file's attribute word with And, e.g. &amp;H12 And
    ''' FILE_ATTRIBUTE_HIDDEN gives 2, which is nonzero, so the entry is hidden.
    ''' </summary>
    Friend Const FILE_ATTRIBUTE_HIDDEN As Integer = &H2
    ''' <summary>
    ''' With &amp;H12 as the attribute word, &amp;H12 And FILE_ATTRIBUTE_DIRECTORY gives &amp;H10,
    ''' so the entry is a directory.
    ''' </summary>
    Friend Const FILE_ATTRIBUTE_DIRECTORY As Integer = &H10

    ''' <summary>
    ''' Returns the number of characters copied, without the terminator. Size must not exceed the
    ''' StringBuilder capacity.
    ''' </summary>
    <DllImport("kernel32.dll", EntryPoint:="GetPrivateProfileString", CharSet:=CharSet.Unicode, SetLastError:=True)>
    Friend Function GetPrivateProfileString(ByVal AppName As String, ByVal KeyName As String, ByVal DefaultText As String, ByVal ReturnedString As System.Text.StringBuilder, ByVal Size As Integer, ByVal FileName As String) As Integer
    End Function

    ''' <summary>
    ''' Every caller passing the same name gets the same ID; zero means failure.
    ''' </summary>
    <DllImport("user32.dll", EntryPoint:="RegisterWindowMessage", CharSet:=CharSet.Unicode)>
    Friend Function RegisterWindowMessage(ByVal MessageName As String) As Integer
    End Function

    ''' <summary>
    ''' False means failure; SetLastError makes the reason readable through
    ''' Marshal.GetLastWin32Error.
    ''' </summary>
    <DllImport("user32.dll", EntryPoint:="PostMessage", CharSet:=CharSet.Unicode, SetLastError:=True)>
    Friend Function PostMessage(ByVal hWnd As IntPtr, ByVal Msg As Integer, ByVal wParam As IntPtr, ByVal lParam As IntPtr) As Boolean
    End Function

#Region "user32"
    ''' <summary>
    ''' Releases an icon handle the program created; returns False if the handle was not valid.
    ''' </summary>
    <DllImport("user32.dll")>
    Friend Function DestroyIcon(ByVal hIcon As IntPtr) As Boolean
    End Function
    ''' <summary>
    ''' The SendMessage overloads all bind to SendMessageW, and the compiler picks one by the
    ''' argument types. This form passes both message parameters as raw pointer-sized values.
    ''' </summary>
    <DllImport("user32.dll", EntryPoint:="SendMessageW", CharSet:=CharSet.Unicode)>
    Friend Function SendMessage(ByVal hWnd As IntPtr, ByVal Msg As Integer, ByVal wParam As UIntPtr, ByVal lParam As IntPtr) As IntPtr
    End Function
    ''' <summary>
    ''' A String lParam is marshaled as a pointer to a terminated UTF-16 copy that lives only for
    ''' the call, so the window must not keep the pointer.
    ''' </summary>
    <DllImport("user32.dll", EntryPoint:="SendMessageW", CharSet:=CharSet.Unicode)>
    Friend Function SendMessage(ByVal hWnd As IntPtr, ByVal Msg As Integer, ByVal wParam As UIntPtr, ByVal lParam As String) As IntPtr
    End Function
    ''' <summary>
    ''' HandleRef keeps the managed object that owns the window handle alive until the call returns.
    ''' </summary>
    <DllImport("user32.dll", EntryPoint:="SendMessageW", CharSet:=CharSet.Unicode)>
    Friend Function SendMessage(ByVal hWnd As HandleRef, ByVal Msg As UInteger, ByVal wParam As UIntPtr, ByVal lParam As String) As IntPtr
    End Function
    ''' <summary>
    ''' Takes wParam as an Integer for messages whose wParam is a small count or index.
    ''' </summary>
    <DllImport("user32.dll", EntryPoint:="SendMessageW", CharSet:=CharSet.Unicode)>
    Friend Function SendMessage(ByVal hWnd As IntPtr, ByVal Msg As Integer, ByVal wParam As Integer, ByVal lParam As IntPtr) As IntPtr
    End Function
    ''' <summary>
    ''' EM_FORMATRANGE: the window fills fr.rc with the rectangle that the text needs.
    ''' </summary>
    <DllImport("user32.dll", EntryPoint:="SendMessageW", CharSet:=CharSet.Unicode)>
    Friend Function SendMessage(ByVal hWnd As IntPtr, ByVal Msg As Integer, ByVal wParam As Integer, ByRef lParam As FORMATRANGE) As Integer
    End Function

    ''' <summary>
    ''' Returns True when a matching message is waiting. Filter bounds of 0 and 0 accept every
    ''' message, and wRemoveMsg 1 (PM_REMOVE) takes the message off the queue, while 0 leaves it
    ''' there.
    ''' </summary>
    <DllImport("user32.dll", CharSet:=CharSet.Unicode)>
    Friend Function PeekMessage(ByRef lpMsg As MSG, ByVal hWnd As HandleRef, ByVal wMsgFilterMin As Integer, ByVal wMsgFilterMax As Integer, ByVal wRemoveMsg As Integer) As Boolean
    End Function
    ''' <summary>
    ''' Gives the active window of the calling thread's queue, or zero when that thread has none.
    ''' </summary>
    <DllImport("user32.dll")>
    Friend Function GetActiveWindow() As IntPtr
    End Function
    ''' <summary>
    ''' Unlike GetActiveWindow, this can return a window of another process, and it can be zero
    ''' while activation is changing.
    ''' </summary>
    <DllImport("user32.dll")>
    Friend Function GetForegroundWindow() As IntPtr
    End Function
    ''' <summary>
    ''' The rectangle is filled in screen coordinates and includes the window frame.
    ''' </summary>
    <DllImport("user32.dll", SetLastError:=True)>
    Friend Function GetWindowRect(ByVal hWnd As IntPtr, ByRef lpRect As RECT) As Boolean
    End Function
    ''' <summary>
    ''' Flags such as SWP_NOSIZE or SWP_NOMOVE make the matching cx/cy or X/Y arguments ignored, so
    ''' callers may pass 0 for them.
    ''' </summary>
    <DllImport("user32.dll", SetLastError:=True)>
    Friend Function SetWindowPos(ByVal hWnd As IntPtr, ByVal hWndInsertAfter As IntPtr, ByVal X As Integer, ByVal Y As Integer, ByVal cx As Integer, ByVal cy As Integer, ByVal uFlags As UInteger) As Boolean
    End Function
    ''' <summary>
    ''' Returns the number of characters copied into Buffer, 0 if the string does not exist.
    ''' </summary>
    <DllImport("user32.dll", EntryPoint:="LoadStringW", CharSet:=CharSet.Unicode)>
    Friend Function LoadString(ByVal hInstance As IntPtr, ByVal uID As UInteger, ByVal lpBuffer As System.Text.StringBuilder, ByVal nBufferMax As Integer) As Integer
    End Function
    ''' <summary>
    ''' Dest must already hold at least as many characters as Src; it is filled in place. The wide
    ''' form keeps one character per source byte also where the ANSI text is UTF-8 (Mono), which
    ''' a VBByRefStr buffer could not hold.
    ''' </summary>
    Friend Function MyOemToChar(ByVal lpszSrc As String, ByRef lpszDst As String) As Boolean
        ' One extra slot beyond the destination length leaves room for the terminator; when
        ' lpszDst is Nothing, Len gives 0 and the capacity is 1.
        Dim Buffer As New System.Text.StringBuilder(Len(lpszDst) + 1)
        ' The assignment to the function name sets the return value, and execution continues to
        ' copy the text back.
        MyOemToChar = OemToCharW(lpszSrc, Buffer)
        ' The destination is overwritten with whatever the API wrote, even when it reported
        ' failure.
        lpszDst = Buffer.ToString
    End Function
    ''' <summary>
    ''' MarshalAs LPStr turns lpszSrc into narrow bytes in the ANSI code page, and OemToCharW then
    ''' reads those bytes as OEM text and writes wide characters into the StringBuilder.
    ''' </summary>
    <DllImport("user32.dll", EntryPoint:="OemToCharW", CharSet:=CharSet.Unicode)>
    Private Function OemToCharW(<MarshalAs(UnmanagedType.LPStr)> ByVal lpszSrc As String, ByVal lpszDst As System.Text.StringBuilder) As Boolean
    End Function
#End Region

#Region "kernel32"
    ''' <summary>
    ''' Number * Numerator / Denominator with a 64-bit intermediate, rounded; -1 on overflow or a
    ''' zero denominator.
    ''' </summary>
    <DllImport("kernel32.dll")>
    Friend Function MulDiv(ByVal nNumber As Integer, ByVal nNumerator As Integer, ByVal nDenominator As Integer) As Integer
    End Function
    ''' <summary>
    ''' An invalid pattern gives INVALID_HANDLE_VALUE (-1), not zero.
    ''' </summary>
    <DllImport("kernel32.dll", EntryPoint:="FindFirstFileW", CharSet:=CharSet.Unicode, SetLastError:=True)>
    Friend Function FindFirstFile(ByVal lpFileName As String, ByRef lpFindFileData As WIN32_FIND_DATA) As IntPtr
    End Function
    ''' <summary>
    ''' Returns False when no entries remain; Marshal.GetLastWin32Error then tells the end of the
    ''' listing apart from a real error.
    ''' </summary>
    <DllImport("kernel32.dll", EntryPoint:="FindNextFileW", CharSet:=CharSet.Unicode, SetLastError:=True)>
    Friend Function FindNextFile(ByVal hFindFile As IntPtr, ByRef lpFindFileData As WIN32_FIND_DATA) As Boolean
    End Function
    ''' <summary>
    ''' A search handle from FindFirstFile must be closed here, not with CloseHandle.
    ''' </summary>
    <DllImport("kernel32.dll", SetLastError:=True)>
    Friend Function FindClose(ByVal hFindFile As IntPtr) As Boolean
    End Function
    ''' <summary>
    ''' Closes kernel object handles, such as tokens opened with OpenProcessToken or
    ''' OpenThreadToken.
    ''' </summary>
    <DllImport("kernel32.dll", SetLastError:=True)>
    Friend Function CloseHandle(ByVal hObject As IntPtr) As Boolean
    End Function
    ''' <summary>
    ''' Returns a pseudo-handle for the current process that needs no CloseHandle.
    ''' </summary>
    <DllImport("kernel32.dll")>
    Friend Function GetCurrentProcess() As IntPtr
    End Function
    ''' <summary>
    ''' The thread pseudo-handle is valid only on the calling thread and is not closed.
    ''' </summary>
    <DllImport("kernel32.dll")>
    Friend Function GetCurrentThread() As IntPtr
    End Function
    ''' <summary>
    ''' Returns zero on success and gives the block back on failure; it frees the security
    ''' descriptor from GetNamedSecurityInfo.
    ''' </summary>
    <DllImport("kernel32.dll")>
    Friend Function LocalFree(ByVal hMem As IntPtr) As IntPtr
    End Function
    ''' <summary>
    ''' Passing Nothing gives the module of the running executable, for example as hInstance for
    ''' LoadString. The handle adds no reference and must not be freed.
    ''' </summary>
    <DllImport("kernel32.dll", EntryPoint:="GetModuleHandleW", CharSet:=CharSet.Unicode, SetLastError:=True)>
    Friend Function GetModuleHandle(ByVal lpModuleName As String) As IntPtr
    End Function
    ''' <summary>
    ''' Fills lpLCData in place and returns the characters written, including the terminator.
    ''' </summary>
    <DllImport("kernel32.dll", EntryPoint:="GetLocaleInfoA", CharSet:=CharSet.Ansi)>
    Friend Function GetLocaleInfo(ByVal Locale As Integer, ByVal LCType As Integer, <MarshalAs(UnmanagedType.VBByRefStr)> ByRef lpLCData As String, ByVal cchData As Integer) As Integer
    End Function
    ''' <summary>
    ''' Fills lpBuffer in place and returns the characters written, 0 when the code is unknown.
    ''' </summary>
    <DllImport("kernel32.dll", EntryPoint:="FormatMessageA", CharSet:=CharSet.Ansi)>
    Friend Function FormatMessage(ByVal dwFlags As Integer, ByVal lpSource As IntPtr, ByVal dwMessageId As Integer, ByVal dwLanguageId As Integer, <MarshalAs(UnmanagedType.VBByRefStr)> ByRef lpBuffer As String, ByVal nSize As Integer, ByVal Arguments As IntPtr) As Integer
    End Function
    ''' <summary>
    ''' The returned status shows whether standard or daylight time is in effect;
    ''' TIME_ZONE_ID_INVALID signals failure.
    ''' </summary>
    <DllImport("kernel32.dll", SetLastError:=True)>
    Friend Function GetTimeZoneInformation(ByRef lpTimeZoneInformation As TIME_ZONE_INFORMATION) As TimeZoneStatus
    End Function
#End Region

#Region "gdi32, shell32, ole32, bcrypt"
    ''' <summary>
    ''' Copies a source rectangle into a destination rectangle and scales it when the sizes differ;
    ''' dwRop selects how source and destination pixels combine, e.g. a plain copy.
    ''' </summary>
    <DllImport("gdi32.dll", SetLastError:=True)>
    Friend Function StretchBlt(ByVal hdcDest As IntPtr, ByVal nXOriginDest As Integer, ByVal nYOriginDest As Integer, ByVal nWidthDest As Integer, ByVal nHeightDest As Integer, ByVal hdcSrc As IntPtr, ByVal nXOriginSrc As Integer, ByVal nYOriginSrc As Integer, ByVal nWidthSrc As Integer, ByVal nHeightSrc As Integer, ByVal dwRop As TernaryRasterOperations) As Boolean
    End Function
    ''' <summary>
    ''' Returns an item list for the folder the user picked, or zero when the dialog is cancelled; a
    ''' non-zero result is freed with CoTaskMemFree after SHGetPathFromIDList has read it.
    ''' </summary>
    <DllImport("shell32.dll", EntryPoint:="SHBrowseForFolderW", CharSet:=CharSet.Unicode)>
    Friend Function SHBrowseForFolder(ByRef lpbi As BROWSEINFO) As IntPtr
    End Function
    ''' <summary>
    ''' pszPath must hold at least 260 characters; it is filled in place.
    ''' </summary>
    <DllImport("shell32.dll", EntryPoint:="SHGetPathFromIDListA", CharSet:=CharSet.Ansi)>
    Friend Function SHGetPathFromIDList(ByVal pidl As IntPtr, <MarshalAs(UnmanagedType.VBByRefStr)> ByRef pszPath As String) As Boolean
    End Function
    ''' <summary>
    ''' The returned item list must be freed with CoTaskMemFree.
    ''' </summary>
    <DllImport("shell32.dll", EntryPoint:="ILCreateFromPathW", CharSet:=CharSet.Unicode)>
    Friend Function ILCreateFromPath(ByVal pszPath As String) As IntPtr
    End Function
    ''' <summary>
    ''' Frees memory from the COM task allocator; a zero pointer is allowed and does nothing.
    ''' </summary>
    <DllImport("ole32.dll")>
    Friend Sub CoTaskMemFree(ByVal pv As IntPtr)
    End Sub
    ''' <summary>
    ''' Returns NTSTATUS 0 on success. Flags 2 (BCRYPT_USE_SYSTEM_PREFERRED_RNG) needs no
    ''' algorithm handle.
    ''' </summary>
    <DllImport("bcrypt.dll", EntryPoint:="BCryptGenRandom")>
    Friend Function BCryptGenRandomInt(ByVal hAlgorithm As IntPtr, ByRef pbBuffer As Integer, ByVal cbBuffer As Integer, ByVal dwFlags As Integer) As Integer
    End Function
#End Region

#Region "advapi32: token and access check"
    ''' <summary>
    ''' On success TokenHandle receives a handle that the caller closes with CloseHandle.
    ''' </summary>
    <DllImport("advapi32.dll", SetLastError:=True)>
    Friend Function OpenProcessToken(ByVal ProcessHandle As IntPtr, ByVal DesiredAccess As Integer, ByRef TokenHandle As IntPtr) As Boolean
    End Function
    ''' <summary>
    ''' Returns nonzero on success. It fails when the thread is not impersonating, which is why
    ''' ImpersonateSelf comes first in an access check.
    ''' </summary>
    <DllImport("advapi32.dll", SetLastError:=True)>
    Friend Function OpenThreadToken(ByVal ThreadHandle As IntPtr, ByVal DesiredAccess As TokenAccess, ByVal OpenAsSelf As WSBOOL, ByRef TokenHandle As IntPtr) As Integer
    End Function
    ''' <summary>
    ''' Callers usually call first with a zero length to learn the needed size from ReturnLength,
    ''' then allocate a buffer and call again.
    ''' </summary>
    <DllImport("advapi32.dll", SetLastError:=True)>
    Friend Function GetTokenInformation(ByVal TokenHandle As IntPtr, ByVal TokenInformationClass As TOKEN_INFORMATION_CLASS, ByVal TokenInformation As IntPtr, ByVal TokenInformationLength As UInteger, ByRef ReturnLength As UInteger) As Boolean
    End Function
    ''' <summary>
    ''' Returns a Win32 error code, 0 on success. The descriptor must be freed with LocalFree.
    ''' </summary>
    <DllImport("advapi32.dll", EntryPoint:="GetNamedSecurityInfoW", CharSet:=CharSet.Unicode)>
    Friend Function GetNamedSecurityInfo(ByVal pObjectName As String, ByVal ObjectType As SE_OBJECT_TYPE, ByVal SecurityInfo As SecurityInformation, ByVal ppsidOwner As IntPtr, ByVal ppsidGroup As IntPtr, ByVal ppDacl As IntPtr, ByVal ppSacl As IntPtr, ByRef ppSecurityDescriptor As IntPtr) As Integer
    End Function
    ''' <summary>
    ''' Gives the thread an impersonation copy of the process token. AccessCheck needs such a token,
    ''' so the sequence is ImpersonateSelf, OpenThreadToken, AccessCheck, then RevertToSelf.
    ''' </summary>
    <DllImport("advapi32.dll", SetLastError:=True)>
    Friend Function ImpersonateSelf(ByVal ImpersonationLevel As Integer) As Integer
    End Function
    ''' <summary>
    ''' Ends the impersonation that ImpersonateSelf started; it must run on the same thread, even
    ''' after a failed check.
    ''' </summary>
    <DllImport("advapi32.dll", SetLastError:=True)>
    Friend Function RevertToSelf() As Integer
    End Function
    ''' <summary>
    ''' Rewrites generic access bits in AccessMask as the specific rights in GenericMapping, because
    ''' AccessCheck expects a mask with no generic bits in it.
    ''' </summary>
    <DllImport("advapi32.dll")>
    Friend Sub MapGenericMask(ByRef AccessMask As Integer, ByRef GenericMapping As GENERIC_MAPPING)
    End Sub
    ''' <summary>
    ''' Returns nonzero when the check itself ran. AccessStatus is nonzero only if every requested
    ''' right was granted, and GrantedAccess holds the rights given.
    ''' </summary>
    <DllImport("advapi32.dll", SetLastError:=True)>
    Friend Function AccessCheck(ByVal pSecurityDescriptor As IntPtr, ByVal ClientToken As IntPtr, ByVal DesiredAccess As Integer, ByRef GenericMapping As GENERIC_MAPPING, ByRef PrivilegeSet As PRIVILEGE_SET, ByRef PrivilegeSetLength As Integer, ByRef GrantedAccess As Integer, ByRef AccessStatus As Integer) As Integer
    End Function
#End Region

#Region "advapi32, crypt32: CryptoAPI (ANSI strings, filled in place)"
    ''' <summary>
    ''' Returns nonzero on success, with phProv set to a provider handle that CryptReleaseContext
    ''' frees after all hashes made from it are destroyed.
    ''' </summary>
    <DllImport("advapi32.dll", EntryPoint:="CryptAcquireContextA", CharSet:=CharSet.Ansi, SetLastError:=True)>
    Friend Function CryptAcquireContext(ByRef phProv As IntPtr, ByVal pszContainer As String, ByVal pszProvider As String, ByVal dwProvType As Integer, ByVal dwFlags As Integer) As Integer
    End Function
    ''' <summary>
    ''' Releases the provider from CryptAcquireContext; dwFlags must be 0.
    ''' </summary>
    <DllImport("advapi32.dll", SetLastError:=True)>
    Friend Function CryptReleaseContext(ByVal hProv As IntPtr, ByVal dwFlags As Integer) As Integer
    End Function
    ''' <summary>
    ''' ByRef Byte passes the address of one byte, so callers pass the first array element, e.g.
    ''' arr(0) with dwLen 16 fills arr(0) to arr(15).
    ''' </summary>
    <DllImport("advapi32.dll", EntryPoint:="CryptGenRandom", SetLastError:=True)>
    Friend Function CryptGenRandomBytes(ByVal hProv As IntPtr, ByVal dwLen As Integer, ByRef pbBuffer As Byte) As Boolean
    End Function
    ''' <summary>
    ''' Returns nonzero on success, with phHash receiving a handle that CryptDestroyHash frees.
    ''' </summary>
    <DllImport("advapi32.dll", SetLastError:=True)>
    Friend Function CryptCreateHash(ByVal hProv As IntPtr, ByVal Algid As HashType, ByVal hKey As IntPtr, ByVal dwFlags As Integer, ByRef phHash As IntPtr) As Integer
    End Function
    ''' <summary>
    ''' The String goes as ANSI bytes, so dwDataLen counts bytes of that encoding, which equals the
    ''' character count only for single-byte code pages.
    ''' </summary>
    <DllImport("advapi32.dll", EntryPoint:="CryptHashData", CharSet:=CharSet.Ansi, SetLastError:=True)>
    Friend Function CryptHashData(ByVal hHash As IntPtr, ByVal pbData As String, ByVal dwDataLen As Integer, ByVal dwFlags As Integer) As Integer
    End Function
    ''' <summary>
    ''' The byte form hashes dwDataLen bytes starting at the passed element, usually the first
    ''' element of an array.
    ''' </summary>
    <DllImport("advapi32.dll", EntryPoint:="CryptHashData", SetLastError:=True)>
    Friend Function CryptHashDataByte(ByVal hHash As IntPtr, ByRef pbData As Byte, ByVal dwDataLen As Integer, ByVal dwFlags As Integer) As Integer
    End Function
    ''' <summary>
    ''' With pbData Nothing only pdwDataLen is set; otherwise pbData is filled in place, one
    ''' character per byte of the ANSI code page. Mono marshals no Nothing as VBByRefStr, so the
    ''' buffer goes as bytes.
    ''' </summary>
    Friend Function CryptGetHashParam(ByVal hHash As IntPtr, ByVal dwParam As Integer, ByRef pbData As String, ByRef pdwDataLen As Integer, ByVal dwFlags As Integer) As Integer
        ' The byte array has as many bytes as pbData has characters. When pbData is Nothing, a
        ' null array goes through and the API only reports the needed size.
        Dim Buffer() As Byte = If(pbData Is Nothing, Nothing, New Byte(Len(pbData) - 1) {})
        ' pdwDataLen goes in as the buffer size and comes back as the bytes written or needed, so
        ' callers set it to Len(pbData) first, e.g. 16 for a 16-character buffer.
        CryptGetHashParam = CryptGetHashParamBytes(hHash, dwParam, Buffer, pdwDataLen, dwFlags)
        ' The whole array is decoded, so bytes beyond pdwDataLen stay in the result as zero
        ' characters.
        If Buffer IsNot Nothing Then pbData = System.Text.Encoding.Default.GetString(Buffer)
    End Function
    ''' <summary>
    ''' In and Out make the marshaler copy the array both ways, so bytes written by the API reach
    ''' Buffer.
    ''' </summary>
    <DllImport("advapi32.dll", EntryPoint:="CryptGetHashParam", SetLastError:=True)>
    Private Function CryptGetHashParamBytes(ByVal hHash As IntPtr, ByVal dwParam As Integer, <[In], Out> ByVal pbData() As Byte, ByRef pdwDataLen As Integer, ByVal dwFlags As Integer) As Integer
    End Function
    ''' <summary>
    ''' Frees a hash handle; call it before releasing the provider it came from.
    ''' </summary>
    <DllImport("advapi32.dll", SetLastError:=True)>
    Friend Function CryptDestroyHash(ByVal hHash As IntPtr) As Integer
    End Function
    ''' <summary>
    ''' With pszString Nothing only pcchString is set (length with terminator); otherwise
    ''' pszString is filled in place and pcchString receives the length without terminator.
    ''' Mono marshals no Nothing as VBByRefStr, so the buffer goes as a StringBuilder.
    ''' </summary>
    Friend Function CryptBinaryToString(ByRef pbBinary As Byte, ByVal cbBinary As Integer, ByVal dwFlags As CryptStringFlags, ByRef pszString As String, ByRef pcchString As Integer) As Integer
        ' The StringBuilder capacity equals the length of the caller's string, which is usually
        ' sized from pcchString after a first call with Nothing.
        Dim Buffer As System.Text.StringBuilder = If(pszString Is Nothing, Nothing, New System.Text.StringBuilder(Len(pszString)))
        ' pcchString must hold the buffer size in characters on entry; the API replaces it with
        ' the length it wrote or needs.
        CryptBinaryToString = CryptBinaryToStringA(pbBinary, cbBinary, dwFlags, Buffer, pcchString)
        ' ToString stops at the first terminator, so the result may be shorter than the buffer the
        ' caller passed.
        If Buffer IsNot Nothing Then pszString = Buffer.ToString
    End Function
    ''' <summary>
    ''' With CharSet Ansi, the StringBuilder is marshaled as a narrow buffer and converted back to
    ''' wide text after the call.
    ''' </summary>
    <DllImport("crypt32.dll", CharSet:=CharSet.Ansi, SetLastError:=True)>
    Private Function CryptBinaryToStringA(ByRef pbBinary As Byte, ByVal cbBinary As Integer, ByVal dwFlags As CryptStringFlags, ByVal pszString As System.Text.StringBuilder, ByRef pcchString As Integer) As Integer
    End Function
    ''' <summary>
    ''' pcbBinary gives the buffer size in bytes on entry and the decoded count on return. Passing
    ''' zero for pdwSkip and pdwFlags means those outputs are not wanted.
    ''' </summary>
    <DllImport("crypt32.dll", EntryPoint:="CryptStringToBinaryA", CharSet:=CharSet.Ansi, SetLastError:=True)>
    Friend Function CryptStringToBinary(ByVal pszString As String, ByVal cchString As Integer, ByVal dwFlags As CryptStringFlags, ByRef pbBinary As Byte, ByRef pcbBinary As Integer, ByVal pdwSkip As IntPtr, ByVal pdwFlags As IntPtr) As Integer
    End Function
#End Region

#Region "wininet"
    ''' <summary>
    ''' Returns a session handle, or zero on failure; it is closed with InternetCloseHandle after
    ''' the request handles opened from it.
    ''' </summary>
    <DllImport("wininet.dll", EntryPoint:="InternetOpenW", CharSet:=CharSet.Unicode, SetLastError:=True)>
    Friend Function InternetOpen(ByVal lpszAgent As String, ByVal dwAccessType As IOpenMethods, ByVal lpszProxy As String, ByVal lpszProxyBypass As String, ByVal dwFlags As IOpenFlags) As IntPtr
    End Function
    ''' <summary>
    ''' Returns a request handle for the URL, or zero on failure, and is read with InternetReadFile.
    ''' </summary>
    <DllImport("wininet.dll", EntryPoint:="InternetOpenUrlW", CharSet:=CharSet.Unicode, SetLastError:=True)>
    Friend Function InternetOpenUrl(ByVal hInternet As IntPtr, ByVal lpszUrl As String, ByVal lpszHeaders As String, ByVal dwHeadersLength As Integer, ByVal dwFlags As IOpenFlags, ByVal dwContext As IntPtr) As IntPtr
    End Function
    ''' <summary>
    ''' A true result with lpdwNumberOfBytesRead equal to 0 marks the end of the data, so callers
    ''' loop until that happens.
    ''' </summary>
    <DllImport("wininet.dll", SetLastError:=True)>
    Friend Function InternetReadFile(ByVal hFile As IntPtr, ByRef lpBuffer As Byte, ByVal dwNumberOfBytesToRead As Integer, ByRef lpdwNumberOfBytesRead As Integer) As WSBOOL
    End Function
    ''' <summary>
    ''' Closes both session and request handles; a request handle should be closed before its
    ''' session.
    ''' </summary>
    <DllImport("wininet.dll", SetLastError:=True)>
    Friend Function InternetCloseHandle(ByVal hInternet As IntPtr) As Boolean
    End Function
    ''' <summary>
    ''' Returns nonzero when the URL's server can be reached, and zero otherwise.
    ''' </summary>
    <DllImport("wininet.dll", EntryPoint:="InternetCheckConnectionW", CharSet:=CharSet.Unicode, SetLastError:=True)>
    Friend Function InternetCheckConnection(ByVal lpszUrl As String, ByVal dwFlags As Integer, ByVal dwReserved As Integer) As Integer
    End Function
    ''' <summary>
    ''' Returns True when some connection is available, and lpdwFlags receives bits that describe
    ''' it.
    ''' </summary>
    <DllImport("wininet.dll", SetLastError:=True)>
    Friend Function InternetGetConnectedState(ByRef lpdwFlags As ConnectedState, ByVal dwReserved As Integer) As Boolean
    End Function
    ''' <summary>
    ''' The three HttpQueryInfo forms differ only in the buffer: a status code, a number, a
    ''' SYSTEMTIME. QueryValue already carries the matching HTTP_QUERY_FLAG_*.
    ''' </summary>
    <DllImport("wininet.dll", EntryPoint:="HttpQueryInfoW", SetLastError:=True)>
    Friend Function HttpQueryInfoStatus(ByVal hRequest As IntPtr, ByVal dwInfoLevel As QueryValue, ByRef lpBuffer As HTTPStatus, ByRef lpdwBufferLength As Integer, ByRef lpdwIndex As Integer) As WSBOOL
    End Function
    ''' <summary>
    ''' lpdwBufferLength is in bytes, so it is 4 for the Integer buffer; lpdwIndex selects which
    ''' occurrence of a repeated header is read.
    ''' </summary>
    <DllImport("wininet.dll", EntryPoint:="HttpQueryInfoW", SetLastError:=True)>
    Friend Function HttpQueryInfoInteger(ByVal hRequest As IntPtr, ByVal dwInfoLevel As QueryValue, ByRef lpBuffer As Integer, ByRef lpdwBufferLength As Integer, ByRef lpdwIndex As Integer) As WSBOOL
    End Function
    ''' <summary>
    ''' The SYSTEMTIME buffer needs a length of 16 bytes, its eight 16-bit fields.
    ''' </summary>
    <DllImport("wininet.dll", EntryPoint:="HttpQueryInfoW", SetLastError:=True)>
    Friend Function HttpQueryInfoDate(ByVal hRequest As IntPtr, ByVal dwInfoLevel As QueryValue, ByRef lpBuffer As SYSTEMTIME, ByRef lpdwBufferLength As Integer, ByRef lpdwIndex As Integer) As WSBOOL
    End Function
#End Region

End Module

End Namespace
