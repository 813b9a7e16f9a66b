' Declares Win32 access-right masks, error codes, CryptoAPI algorithm and string-format constants,
' a resource-enumeration callback, and the COM interfaces that a rich text box needs to host OLE
' objects. The crypt enums combine: a CryptoAPI algorithm ID is class Or type Or sub-ID, and that
' is how the HashType values arise. COM matches the interfaces to native vtables by declaration
' order, so their members must stay in the order shown.
Imports System.Runtime.InteropServices

Namespace MS.API
    <ComVisible(False)>
    <Flags>
    Public Enum AccessRights1 As Integer
        ''' <summary>
        ''' Bits 16 to 20 are the standard rights shared by all object types, and bits 0 to 15 are
        ''' object-specific, which is the range SPECIFIC_RIGHTS_ALL = 65535 covers.
        ''' </summary>
        Delete = 65536
        READ_CONTROL = 131072
        WRITE_DAC = 262144
        WRITE_OWNER = 524288
        SYNCHRONIZE = 1048576
        STANDARD_RIGHTS_READ = 131072
        STANDARD_RIGHTS_WRITE = 131072
        STANDARD_RIGHTS_EXECUTE = 131072
        ''' <summary>
        ''' 983040 is Delete Or READ_CONTROL Or WRITE_DAC Or WRITE_OWNER; adding SYNCHRONIZE gives
        ''' STANDARD_RIGHTS_ALL = 2031616.
        ''' </summary>
        STANDARD_RIGHTS_REQUIRED = 983040
        STANDARD_RIGHTS_ALL = 2031616
        SPECIFIC_RIGHTS_ALL = 65535
        ACCESS_SYSTEM_SECURITY = 16777216
        MAXIMUM_ALLOWED = 33554432
        ''' <summary>
        ''' The literal &amp;H80000000 is an Integer in VB, so this member is -2147483648, the sign
        ''' bit; it still combines with Or like the other bits.
        ''' </summary>
        GENERIC_READ = &H80000000
        GENERIC_WRITE = 1073741824
        GENERIC_EXECUTE = 536870912
        GENERIC_ALL = 268435456
        FILE_READ_DATA = 1
        FILE_WRITE_DATA = 2
        FILE_CREATE_PIPE_INSTANCE = 4
        FILE_APPEND_DATA = 4
        FILE_READ_EA = 8
        FILE_READ_PROPERTIES = 8
        FILE_WRITE_EA = 16
        FILE_WRITE_PROPERTIES = 16
        FILE_EXECUTE = 32
        FILE_LIST_DIRECTORY = 1
        FILE_ADD_FILE = 2
        FILE_ADD_SUBDIRECTORY = 4
        FILE_TRAVERSE = 32
        FILE_DELETE_CHILD = 64
        FILE_READ_ATTRIBUTES = 128
        FILE_WRITE_ATTRIBUTES = 256
        ''' <summary>
        ''' 1179785 = STANDARD_RIGHTS_READ 131072 + SYNCHRONIZE 1048576 + FILE_READ_DATA 1 +
        ''' FILE_READ_EA 8 + FILE_READ_ATTRIBUTES 128; the write and execute masks are built the
        ''' same way.
        ''' </summary>
        FILE_GENERIC_READ = 1179785
        FILE_GENERIC_WRITE = 1179926
        FILE_GENERIC_EXECUTE = 1179808
        ''' <summary>
        ''' 2032127 is STANDARD_RIGHTS_ALL 2031616 plus all nine low file bits from 1 to 256, which
        ''' sum to 511.
        ''' </summary>
        FILE_ALL_ACCESS = 2032127
        KEY_QUERY_VALUE = 1
        KEY_SET_VALUE = 2
        KEY_CREATE_SUB_KEY = 4
        KEY_ENUMERATE_SUB_KEYS = 8
        KEY_NOTIFY = 16
        KEY_CREATE_LINK = 32
        KEY_WOW64_32KEY = 512
        KEY_WOW64_64KEY = 256
        ''' <summary>
        ''' 768 is KEY_WOW64_32KEY Or KEY_WOW64_64KEY, so And with it tests whether either registry
        ''' view flag is set.
        ''' </summary>
        KEY_WOW64_RES = 768
        ''' <summary>
        ''' 131097 = 131072 + KEY_QUERY_VALUE 1 + KEY_ENUMERATE_SUB_KEYS 8 + KEY_NOTIFY 16;
        ''' KEY_EXECUTE has the same value, so the two cannot be told apart at run time.
        ''' </summary>
        KEY_READ = 131097
        KEY_WRITE = 131078
        KEY_EXECUTE = 131097
        ''' <summary>
        ''' 983103 is STANDARD_RIGHTS_REQUIRED 983040 plus the six key bits from 1 to 32, which sum
        ''' to 63.
        ''' </summary>
        KEY_ALL_ACCESS = 983103
    End Enum

    ''' <summary>
    ''' Has the four-field layout of the Win32 GENERIC_MAPPING, which maps each generic right to the
    ''' specific rights it stands for.
    ''' </summary>
    Friend Structure GENERIC_MAPPING
        Public GenericRead As AccessRights1
        Public GenericWrite As AccessRights1
        Public GenericExecute As AccessRights1
        Public GenericAll As AccessRights1
    End Structure

    <ComVisible(False)>
    Public Enum GetLastErrorResult As Integer
        ''' <summary>
        ''' These are Win32 last-error codes; any other code a call returns has no named member
        ''' here.
        ''' </summary>
        ERROR_SUCCESS = 0 'The operation completed successfully.
        ERROR_FILE_NOT_FOUND = 2 'The system cannot find the file specified.
        ERROR_BAD_EXE_FORMAT = 193 '%1 is not a valid Win32 application.
        ERROR_RESOURCE_TYPE_NOT_FOUND = 1813 'The specified resource type cannot be found in the image file.
    End Enum

    ''' <summary>
    ''' The callback for resource-name enumeration returns True to continue and False to stop. Keep
    ''' the delegate referenced until the native call returns, or the garbage collector may collect
    ''' it while native code still calls it.
    ''' </summary>
    <UnmanagedFunctionPointer(CallingConvention.Winapi, CharSet:=CharSet.Auto)>
    Public Delegate Function EnumResNameProc(hModule As IntPtr, lpszType As ResourceTypes, lpszName As IntPtr, lParam As IntPtr) As Boolean

End Namespace

    ''' <summary>
    ''' These are declared after End Namespace, so they and the enums below sit outside MS.API.
    ''' ALG_CLASS_HASH is 32768 (bit 15).
    ''' </summary>
    Friend Enum CryptClasses
        ALG_CLASS_DATA_ENCRYPT = 24576
        ALG_CLASS_HASH = 32768
    End Enum
    Friend Enum HashSubIDs
        ALG_SID_MD2 = 1
        ALG_SID_MD4 = 2
        ALG_SID_MD5 = 3
        ALG_SID_SHA = 4
        ALG_SID_MAC = 5
        ALG_SID_RIPEMD = 6
        ALG_SID_RIPEMD160 = 7
        ALG_SID_SSL3SHAMD5 = 8
        ALG_SID_HMAC = 9
        ALG_SID_TLS1PRF = 10
        ALG_SID_HASH_REPLACE_OWF = 11

        ''' <summary>
        ''' Sub-IDs 12 to 14 continue the list, giving CALG_SHA256 = 32768 + 12 = 32780 in HashType.
        ''' </summary>
        ALG_SID_SHA_256 = 12
        ALG_SID_SHA_384 = 13
        ALG_SID_SHA_512 = 14
    End Enum

    Friend Enum CryptDataTypes
        ALG_TYPE_ANY = 0
        ALG_TYPE_STREAM = 2048
    End Enum

    <ComVisible(False)>
    Public Enum CryptStringFlags As Integer
        ''' <summary>
        ''' Values 0 to 12 each select one encoding and exclude each other; the bits from
        ''' CRYPT_STRING_SHORT upward are modifiers added with Or, for example CRYPT_STRING_BASE64
        ''' Or CRYPT_STRING_NOCRLF = 1073741825.
        ''' </summary>
        CRYPT_STRING_BASE64HEADER = 0
        CRYPT_STRING_BASE64 = 1
        CRYPT_STRING_BINARY = 2
        CRYPT_STRING_BASE64REQUESTHEADER = 3
        CRYPT_STRING_HEX = 4
        CRYPT_STRING_HEXASCII = 5
        CRYPT_STRING_BASE64_ANY = 6
        CRYPT_STRING_ANY = 7
        CRYPT_STRING_HEX_ANY = 8
        CRYPT_STRING_BASE64X509CRLHEADER = 9
        CRYPT_STRING_HEXADDR = 10
        CRYPT_STRING_HEXASCIIADDR = 11
        CRYPT_STRING_HEXRAW = 12
        CRYPT_STRING_STRICT = 536870912
        ''' <summary>
        ''' STRICT and STRICT_STOB share one value, so either name sets the same bit.
        ''' </summary>
        CRYPT_STRING_STRICT_STOB = 536870912
        CRYPT_STRING_NOCRLF = 1073741824
        CRYPT_STRING_NOCR = &H80000000
        CRYPT_STRING_SHORT = 65536
    End Enum

    <ComVisible(False)>
    Public Enum HashType As Integer
        ''' <summary>
        ''' Each value is ALG_CLASS_HASH Or ALG_TYPE_ANY Or the matching HashSubIDs entry; for
        ''' example, CALG_MD5 = 32768 + 0 + 3 = 32771.
        ''' </summary>
        CALG_MD2 = 32769
        CALG_MD4 = 32770
        CALG_MD5 = 32771
        CALG_SHA = 32772
        CALG_SHA256 = 32780
        CALG_SHA384 = 32781
        CALG_SHA512 = 32782
    End Enum

#Region "Native API Interfaces für ExtendedRichTextBox"

''' <summary>
''' PreserveSig makes each member return the native HRESULT as an Integer instead of throwing, so
''' callers must check for 0 themselves.
''' </summary>
<ComVisible(False)>
Public Interface IRichEditOle
    <PreserveSig>
    Function GetClientSite(ByRef site As ExtendedRichTextBox.IOleClientSite) As <MarshalAs(UnmanagedType.I4)> Integer
    <PreserveSig>
    Function GetObjectCount() As <MarshalAs(UnmanagedType.I4)> Integer
    <PreserveSig>
    Function GetLinkCount() As <MarshalAs(UnmanagedType.I4)> Integer
    <PreserveSig>
    Function GetObject(iob As Integer, <[In], Out> lpreobject As ExtendedRichTextBox.REOBJECT, <MarshalAs(UnmanagedType.U4)> flags As ExtendedRichTextBox.GETOBJECTOPTIONS) As <MarshalAs(UnmanagedType.I4)> Integer
    <PreserveSig>
    Function InsertObject(lpreobject As ExtendedRichTextBox.REOBJECT) As <MarshalAs(UnmanagedType.I4)> Integer
    <PreserveSig>
    Function ConvertObject(iob As Integer, rclsidNew As Guid, lpstrUserTypeNew As String) As <MarshalAs(UnmanagedType.I4)> Integer
    <PreserveSig>
    Function ActivateAs(rclsid As Guid, rclsidAs As Guid) As <MarshalAs(UnmanagedType.I4)> Integer
    <PreserveSig>
    Function SetHostNames(lpstrContainerApp As String, lpstrContainerObj As String) As <MarshalAs(UnmanagedType.I4)> Integer
    <PreserveSig>
    Function SetLinkAvailable(iob As Integer, fAvailable As Boolean) As <MarshalAs(UnmanagedType.I4)> Integer
    <PreserveSig>
    Function SetDvaspect(iob As Integer, dvaspect As UInt32) As <MarshalAs(UnmanagedType.I4)> Integer
    <PreserveSig>
    Function HandsOffStorage(iob As Integer) As <MarshalAs(UnmanagedType.I4)> Integer
    <PreserveSig>
    Function SaveCompleted(iob As Integer, lpstg As ExtendedRichTextBox.IStorage) As <MarshalAs(UnmanagedType.I4)> Integer
    <PreserveSig>
    Function InPlaceDeactivate() As <MarshalAs(UnmanagedType.I4)> Integer
    <PreserveSig>
    Function ContextSensitiveHelp(fEnterMode As Boolean) As <MarshalAs(UnmanagedType.I4)> Integer
    <PreserveSig>
    Function GetClipboardData(<[In], Out> ByRef lpchrg As WIN32.CHARRANGE, <MarshalAs(UnmanagedType.U4)> reco As ExtendedRichTextBox.GETCLIPBOARDDATAFLAGS, ByRef lplpdataobj As ExtendedRichTextBox.IDataObject) As <MarshalAs(UnmanagedType.I4)> Integer
    <PreserveSig>
    Function ImportDataObject(lpdataobj As ExtendedRichTextBox.IDataObject, cf As Integer, hMetaPict As IntPtr) As <MarshalAs(UnmanagedType.I4)> Integer
End Interface

''' <summary>
''' GetWindow and ContextSensitiveHelp come first because the native interface inherits them from
''' IOleWindow, and vtable order depends on that.
''' </summary>
<ComVisible(False)>
Public Interface IOleInPlaceUIWindow
    <PreserveSig>
    Function GetWindow(<[In], Out> ByRef phwnd As IntPtr) As <MarshalAs(UnmanagedType.I4)> Integer
    <PreserveSig>
    Function ContextSensitiveHelp(<[In], MarshalAs(UnmanagedType.Bool)> fEnterMode As Boolean) As <MarshalAs(UnmanagedType.I4)> Integer
    <PreserveSig>
    Function GetBorder(<[In], Out, MarshalAs(UnmanagedType.Struct)> ByRef lprectBorder As WIN32.RECT) As <MarshalAs(UnmanagedType.I4)> Integer
    <PreserveSig>
    Function RequestBorderSpace(<[In], MarshalAs(UnmanagedType.Struct)> ByRef pborderwidths As WIN32.RECT) As <MarshalAs(UnmanagedType.I4)> Integer
    <PreserveSig>
    Function SetBorderSpace(<[In], MarshalAs(UnmanagedType.Struct)> ByRef pborderwidths As WIN32.RECT) As <MarshalAs(UnmanagedType.I4)> Integer
    ''' <summary>
    ''' pszObjName is marshaled as a Unicode LPWStr, whatever the default string marshaling is.
    ''' </summary>
    <PreserveSig>
    Function SetActiveObject(<[In], MarshalAs(UnmanagedType.Interface)> ByRef pActiveObject As ExtendedRichTextBox.IOleInPlaceActiveObject, <[In], MarshalAs(UnmanagedType.LPWStr)> pszObjName As String) As <MarshalAs(UnmanagedType.I4)> Integer
End Interface

<ComVisible(False)>
Public Module WinAPI
    <ComVisible(False)>
    Public Interface IRichEditOleCallback
        Function GetNewStorage() As ExtendedRichTextBox.IStorage
        Sub GetInPlaceContext(lplpFrame As ExtendedRichTextBox.IOleInPlaceFrame, lplpDoc As IOleInPlaceUIWindow, ByRef lpFrameInfo As ExtendedRichTextBox.OLEINPLACEFRAMEINFO)
        Sub ShowContainerUI(<MarshalAs(UnmanagedType.Bool)> fShow As Boolean)
        Sub QueryInsertObject(ByRef lpclsid As Guid, lpstg As ExtendedRichTextBox.IStorage, cp As Integer)
        Sub DeleteObject(lpoleobj As ExtendedRichTextBox.IOleObject)
        Sub QueryAcceptData(lpdataobj As ExtendedRichTextBox.IDataObject, ByRef lpcfFormat As ExtendedRichTextBox.CLIPFORMAT, reco As UInt32, <MarshalAs(UnmanagedType.Bool)> fReally As Boolean, hMetaPict As IntPtr)
        Sub ContextSensitiveHelp(<MarshalAs(UnmanagedType.Bool)> fEnterMode As Boolean)
        Function GetClipboardData(ByRef lpchrg As WIN32.CHARRANGE, reco As UInt32) As ExtendedRichTextBox.IDataObject
        Function GetDragDropEffect(<MarshalAs(UnmanagedType.Bool)> fDrag As Boolean, grfKeyState As UInt32) As UInt32
        Function GetContextMenu(seltype As UInt16, lpoleobj As ExtendedRichTextBox.IOleObject, ByRef lpchrg As WIN32.CHARRANGE) As IntPtr
    End Interface
End Module

#End Region
