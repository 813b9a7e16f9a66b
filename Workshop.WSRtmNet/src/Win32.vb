' Declares Windows API structures and constants in the layouts the native functions expect:
' rectangles and character ranges for rich-edit printing, file-search data, folder-dialog flags
' and messages, security and token values, time and time-zone records, WinINet connection, status
' and query values, and window messages. Visual Basic structures default to sequential layout, so
' the field order written here is the order the fields are marshalled in. The structures marked
' CharSet.Unicode hold their ByValTStr strings as fixed-size UTF-16 buffers inside the structure.
Imports System.Runtime.InteropServices

' Structures and constants of the Windows API that the runtime passes to the functions in
' MS.API.NativeMethods. Field order and sizes follow the Windows headers.

Namespace Win32

    ''' <summary>
    ''' Edges are stored left, top, right, bottom; a width is Right minus Left, so 10 and 110 give
    ''' 100.
    ''' </summary>
    <ComVisible(False)>
    Public Structure RECT
        Public Left As Integer
        Public Top As Integer
        Public Right As Integer
        Public Bottom As Integer
    End Structure

    <ComVisible(False)>
    Public Structure CHARRANGE
        ''' <summary>
        ''' Positions count characters from zero, so cpMin 0 with cpMax -1 selects the whole text.
        ''' </summary>
        Public cpMin As Integer
        ''' <summary>-1 means up to the last character.</summary>
        Public cpMax As Integer
    End Structure

    ''' <summary>Parameter of EM_FORMATRANGE (1081); rc and rcPage are in twips.</summary>
    <ComVisible(False)>
    Public Structure FORMATRANGE
        ''' <summary>
        ''' hdc is the device context drawn into, while hdcTarget is the one used to measure and
        ''' format the text.
        ''' </summary>
        Public hdc As IntPtr
        Public hdcTarget As IntPtr
        Public rc As RECT
        Public rcPage As RECT
        Public chrg As CHARRANGE
    End Structure

    <ComVisible(False), StructLayout(LayoutKind.Sequential, CharSet:=CharSet.Unicode)>
    Public Structure WIN32_FIND_DATA
        Public dwFileAttributes As Integer
        Public ftCreationTime As ComTypes.FILETIME
        Public ftLastAccessTime As ComTypes.FILETIME
        Public ftLastWriteTime As ComTypes.FILETIME
        ''' <summary>
        ''' The file size is split over two fields: the full size is nFileSizeHigh times 2^32 plus
        ''' nFileSizeLow. Both fields are signed, so the low part has to be read as unsigned when
        ''' combining; a low part of -1 stands for 4294967295.
        ''' </summary>
        Public nFileSizeHigh As Integer
        Public nFileSizeLow As Integer
        Public dwReserved0 As Integer
        Public dwReserved1 As Integer
        ''' <summary>
        ''' 260 characters is the Windows path limit; the marshalled string ends at the first null
        ''' character.
        ''' </summary>
        <MarshalAs(UnmanagedType.ByValTStr, SizeConst:=260)> Public cFileName As String
        <MarshalAs(UnmanagedType.ByValTStr, SizeConst:=14)> Public cAlternateFileName As String
    End Structure

    ''' <summary>Flags of the folder dialog (BROWSEINFO.ulFlags).</summary>
    <ComVisible(False), Flags>
    Public Enum EBROWSEOPTIONS As Integer
        ''' <summary>
        ''' Flags combine with Or; BIF_RETURNONLYFSDIRS Or BIF_NEWDIALOGSTYLE gives &amp;H41.
        ''' </summary>
        BIF_RETURNONLYFSDIRS = &H1
        BIF_STATUSTEXT = &H4
        BIF_RETURNFSANCESTORS = &H8
        BIF_NEWDIALOGSTYLE = &H40
        BIF_NONEWFOLDERBUTTON = &H200
    End Enum

    ''' <summary>The Windows BOOL as the API returns it.</summary>
    <ComVisible(False)>
    Public Enum WSBOOL As Integer
        ''' <summary>
        ''' Results are compared with APITRUE, so only a return value of exactly 1 counts as
        ''' success.
        ''' </summary>
        APIFALSE = 0
        APITRUE = 1
    End Enum

    Namespace API

        ''' <summary>
        ''' The one LUID_AND_ATTRIBUTES entry is flattened into three Integer fields, which gives a
        ''' fixed size of five Integers, or 20 bytes.
        ''' </summary>
        <ComVisible(False)>
        Friend Structure PRIVILEGE_SET
            Public PrivilegeCount As Integer
            Public Control As Integer
            ' One LUID_AND_ATTRIBUTES (ANYSIZE_ARRAY)
            Public LuidLowPart As Integer
            Public LuidHighPart As Integer
            Public Attributes As Integer
        End Structure

        <ComVisible(False), Flags>
        Friend Enum SecurityInformation As Integer
            ''' <summary>
            ''' These flags combine; owner, group and DACL together give 7.
            ''' </summary>
            OWNER_SECURITY_INFORMATION = &H1
            GROUP_SECURITY_INFORMATION = &H2
            DACL_SECURITY_INFORMATION = &H4
        End Enum

        <ComVisible(False), Flags>
        Friend Enum TokenAccess As Integer
            ''' <summary>
            ''' Access right needed to read token information such as the elevation type.
            ''' </summary>
            TOKEN_QUERY = &H8
        End Enum

        ''' <summary>Messages of the folder dialog (the string ones in their Unicode form).</summary>
        <ComVisible(False)>
        Friend Enum BrowseFolderConst As Integer
            ''' <summary>
            ''' The first two values are notifications arriving in the dialog callback; the higher
            ''' ones are messages sent to the dialog window.
            ''' </summary>
            BFFM_INITIALIZED = 1
            BFFM_SELCHANGED = 2
            BFFM_ENABLEOK = &H465
            BFFM_SETSELECTION = &H467
            BFFM_SETSTATUSTEXT = &H468
        End Enum

    End Namespace

End Namespace

Namespace MS.API

    <ComVisible(False)>
    Public Enum SE_OBJECT_TYPE As Integer
        ''' <summary>
        ''' Values follow the Windows numbering, so the gap between 1 and 4 has to stay.
        ''' </summary>
        SE_UNKNOWN_OBJECT_TYPE = 0
        SE_FILE_OBJECT = 1
        SE_REGISTRY_KEY = 4
    End Enum

    <ComVisible(False)>
    Public Enum TOKEN_ELEVATION_TYPE As Integer
        ''' <summary>
        ''' Default means the token is not split, Full that it is elevated, Limited that it is the
        ''' filtered token of an administrator.
        ''' </summary>
        TokenElevationTypeDefault = 1
        TokenElevationTypeFull = 2
        TokenElevationTypeLimited = 3
    End Enum

    <ComVisible(False)>
    Public Enum TOKEN_INFORMATION_CLASS As Integer
        ''' <summary>
        ''' 18 is this class's position in the Windows enumeration and is passed as is.
        ''' </summary>
        TokenElevationType = 18
    End Enum

    <ComVisible(False)>
    Public Structure SYSTEMTIME
        ''' <summary>
        ''' Eight 16-bit fields, 16 bytes in all; Month runs 1 to 12 and DayOfWeek 0 is Sunday.
        ''' </summary>
        Public Year As Short
        Public Month As Short
        Public DayOfWeek As Short
        Public Day As Short
        Public Hour As Short
        Public Minute As Short
        Public Second As Short
        Public Milliseconds As Short
    End Structure

    <ComVisible(False), StructLayout(LayoutKind.Sequential, CharSet:=CharSet.Unicode)>
    Public Structure TIME_ZONE_INFORMATION
        ''' <summary>Minutes, UTC = local time + Bias.</summary>
        Public Bias As Integer
        <MarshalAs(UnmanagedType.ByValTStr, SizeConst:=32)> Public StandardName As String
        Public StandardDate As SYSTEMTIME
        ''' <summary>
        ''' Added to Bias in standard time, while DaylightBias is added in daylight time; with Bias
        ''' -60 and DaylightBias -60 the daylight offset is -120, as TimeZoneOffset computes it.
        ''' </summary>
        Public StandardBias As Integer
        <MarshalAs(UnmanagedType.ByValTStr, SizeConst:=32)> Public DaylightName As String
        Public DaylightDate As SYSTEMTIME
        Public DaylightBias As Integer
    End Structure

    <ComVisible(False)>
    Public Enum TimeZoneStatus As Integer
        ''' <summary>
        ''' GetTimeZoneInformation returns one of these; TimeZoneOffset uses the bias fields only
        ''' for STANDARD and DAYLIGHT.
        ''' </summary>
        TIME_ZONE_ID_INVALID = -1
        TIME_ZONE_ID_UNKNOWN = 0
        TIME_ZONE_ID_STANDARD = 1
        TIME_ZONE_ID_DAYLIGHT = 2
    End Enum

    ''' <summary>
    ''' Flags of InternetGetConnectedState. INTERNET_CONNECTION_NOT_ACTIVE (no flag) is the
    ''' runtime's own value for "no usable connection".
    ''' </summary>
    <ComVisible(False), Flags>
    Public Enum ConnectedState As Integer
        INTERNET_CONNECTION_NOT_ACTIVE = 0
        ''' <summary>
        ''' CheckInternetState tests LAN and OFFLINE; a set LAN flag, or a missing OFFLINE flag, is
        ''' taken as online.
        ''' </summary>
        INTERNET_CONNECTION_LAN = &H2
        INTERNET_CONNECTION_OFFLINE = &H20
        INTERNET_CONNECTION_CONFIGURED = &H40
    End Enum

    ''' <summary>HTTP status codes (wininet HTTP_STATUS_*); ToString names a failed download.</summary>
    <ComVisible(False)>
    Public Enum HTTPStatus As Integer
        ''' <summary>
        ''' Only HTTP_STATUS_OK counts as success; ReadURLFile returns any other status negated, so
        ''' 404 becomes -404.
        ''' </summary>
        HTTP_STATUS_OK = 200
        HTTP_STATUS_MOVED = 301
        HTTP_STATUS_REDIRECT = 302
        HTTP_STATUS_NOT_MODIFIED = 304
        HTTP_STATUS_BAD_REQUEST = 400
        HTTP_STATUS_DENIED = 401
        HTTP_STATUS_FORBIDDEN = 403
        HTTP_STATUS_NOT_FOUND = 404
        HTTP_STATUS_SERVER_ERROR = 500
        HTTP_STATUS_SERVICE_UNAVAIL = 503
    End Enum

    ''' <summary>
    ''' HttpQueryInfo levels with the flag for the buffer the caller passes: HTTP_QUERY_FLAG_NUMBER
    ''' (&amp;H20000000) or HTTP_QUERY_FLAG_SYSTEMTIME (&amp;H40000000).
    ''' </summary>
    <ComVisible(False)>
    Public Enum QueryValue As Integer
        ''' <summary>
        ''' The low part picks the header and the high flag picks the answer format: 5 Or
        ''' &amp;H20000000 returns the content length as a number in a 4-byte buffer, the SYSTEMTIME
        ''' flag fills a SYSTEMTIME.
        ''' </summary>
        HTTP_QUERY_CONTENT_LENGTH = 5 Or &H20000000
        HTTP_QUERY_DATE = 9 Or &H40000000
        HTTP_QUERY_LAST_MODIFIED = 11 Or &H40000000
        HTTP_QUERY_STATUS_CODE = 19 Or &H20000000
    End Enum

    <ComVisible(False), Flags>
    Public Enum IOpenFlags As Integer
        None = 0
        ''' <summary>
        ''' As an Integer this is a negative value; it makes WinINet fetch from the server instead
        ''' of the cache.
        ''' </summary>
        INTERNET_FLAG_RELOAD = &H80000000
    End Enum

    <ComVisible(False)>
    Public Enum IOpenMethods As Integer
        ''' <summary>
        ''' The constructor opens through the registry-configured proxy when one is set and falls
        ''' back to a direct session.
        ''' </summary>
        INTERNET_OPEN_TYPE_DIRECT = 1
        INTERNET_OPEN_TYPE_PROXY = 3
    End Enum

    <ComVisible(False), StructLayout(LayoutKind.Sequential, CharSet:=CharSet.Unicode)>
    Friend Structure BROWSEINFO
        ''' <summary>
        ''' With CharSet.Unicode the String fields marshal as pointers to UTF-16 text. lpfn is
        ''' marshalled as a function pointer, so the delegate must stay referenced while the dialog
        ''' is open.
        ''' </summary>
        Public hwndOwner As IntPtr
        Public pidlRoot As IntPtr
        Public pszDisplayName As String
        Public lpszTitle As String
        Public ulFlags As Integer
        Public lpfn As BrowseCallbackProcDelegate
        Public lParam As IntPtr
        Public iImage As Integer
    End Structure

    <ComVisible(False)>
    Public Structure MSG
        ''' <summary>
        ''' The point is flattened into pt_x and pt_y so that the layout matches the native POINT.
        ''' </summary>
        Public hwnd As IntPtr
        Public message As Integer
        Public wParam As IntPtr
        Public lParam As IntPtr
        Public time As Integer
        Public pt_x As Integer
        Public pt_y As Integer
    End Structure

    <ComVisible(False)>
    Public Enum ResourceTypes As Integer
        ''' <summary>
        ''' A group icon resource lists individual RT_ICON entries by their IDs.
        ''' </summary>
        RT_ICON = 3
        RT_GROUP_ICON = 14
    End Enum

    <ComVisible(False)>
    Public Enum TernaryRasterOperations As Integer
        ''' <summary>
        ''' Raster operation that copies the source rectangle straight to the destination.
        ''' </summary>
        SRCCOPY = &HCC0020
    End Enum

End Namespace
