' Wraps scanner access for the application: it writes the program into a ScanSnap application list
' kept in configuration entries, and moves ScanSnap settings from the registry back into
' configuration. It also declares the TWAIN codes, marshalled structures and number conversions
' used to talk to a scanner source. ScanSnapSetup depends on ReadSSApps to fill mApps and mAppCnt
' before it picks the numbered slot to write. TwainCurrentSource does its work only while
' mTwainOpen is set, and Dispose closes the data source manager when that flag is still set.
Imports System.Drawing.Imaging
Imports Workshop.WSRtmNet.MS

<System.Runtime.InteropServices.ComVisible(False)>
Public Class clsScanHelper
    Implements IDisposable
    Private Const TWLG_GER As Integer = 6      '      // German
    ''' <summary>
    ''' TWAIN country codes follow international telephone prefixes, so Germany is 49, paired with
    ''' the German language code above.
    ''' </summary>
    Private Const TWCY_GERMANY As Integer = 49

    Private Const TWON_PROTOCOLMAJOR As Integer = 1    '   // Major version of the TWAIN spec we are doing
    Private Const TWON_ONEVALUE As Integer = 5
    ''' <summary>
    ''' Together with the major constant this declares protocol 1.9 for the application identity.
    ''' </summary>
    Private Const TWON_PROTOCOLMINOR As Integer = 9    '   // Minor version of the TWAIN spec we are doing

    Private Const ENCODERQUALITY = "{1d5be4b5-fa4a-452d-9cdd-5db35105e7eb}"

    ' DLL-Funktionen allgemein
    'Structures defined with Ansi based structures
    Private Structure ImageCodecInfo

        Public Clsid As Guid
        Public FormatID As Guid

        Public CodecName As Integer

        Public DllName As Integer
        Public FormatDescription As Integer
        Public FilenameExtension As Integer
        Public MimeType As Integer

        Public Flags As ImageCodecFlags

        Public Version As Integer
        Public SigCount As Integer
        Public SigSize As Integer
        Public SigPattern As Integer
        Public SigMask As Integer

    End Structure

    Private Structure MetaFilePict
        Public mm As Integer
        Public xExt As Integer
        Public yExt As Integer
        Public hMF As Integer
    End Structure

    Private Enum ImageCodecFlags
        ImageCodecFlagsEncoder = 1
        ImageCodecFlagsSupportBitmap = 4
    End Enum

    <System.Runtime.InteropServices.ComVisible(False)>
    Public Enum TWAIN_MDL_COLOURTYPE
        ctBW
        ctGREY
        ctRGB
    End Enum

    ''' <summary>
    ''' Capability identifiers as numbered by the TWAIN standard; they go into the Cap field of
    ''' TW_CAPABILITY through TwainSetOneValue and TwainGetOneValue.
    ''' </summary>
    Private Enum TWAIN_MDL_CAPABILITY
        XFERCOUNT = 1
        PIXELTYPE = &H101
        XRESOLUTION = &H1118
        YRESOLUTION = &H1119
        BITDEPTH = &H112B
    End Enum

    ''' <summary>
    ''' TWAIN item-type codes stored in TW_ONEVALUE.ItemType, telling the other side how to read the
    ''' value that follows.
    ''' </summary>
    Private Enum TWAIN_MDL_ITEMYPE
        INT16 = 1
        UINT16 = 4
        BOOL = 6
        FIX32 = 7
    End Enum


#Region "T W A I N   V a r i a b l e s   a n d   D e f i n i t i o n s"

    ''' <summary>
    ''' Return codes of the TWAIN entry point; XFERDONE signals a finished image transfer and
    ''' ENDOFLIST ends a GETFIRST/GETNEXT enumeration of sources.
    ''' </summary>
    Private Enum TwainReturnCode
        TWRC_SUCCESS = 0
        TWRC_FAILURE = 1
        TWRC_CHECKSTATUS = 2
        TWRC_CANCEL = 3
        TWRC_XFERDONE = 6
        TWRC_ENDOFLIST = 7
    End Enum

    Private Enum TwainConditionCode
        TWCC_NODS = 3
    End Enum

    Private Enum TwainDataGroup
        DG_CONTROL = &H1
        DG_IMAGE = &H2
    End Enum

    Private Enum TwainDataArgument
        DAT_CAPABILITY = &H1
        DAT_EVENT = &H2
        DAT_IDENTITY = &H3
        DAT_PARENT = &H4
        DAT_PENDINGXFERS = &H5
        DAT_STATUS = &H8
        DAT_USERINTERFACE = &H9
        DAT_IMAGELAYOUT = &H102
        DAT_IMAGENATIVEXFER = &H104
    End Enum

    ''' <summary>
    ''' Message codes grouped by their high byte, as the values show: 3xx open or close the manager,
    ''' 4xx the source, 5xx enable or disable it, 6xx event processing and 7xx end of transfer.
    ''' </summary>
    Private Enum TwainMsg
        MSG_GET = &H1
        MSG_GETFIRST = &H4
        MSG_GETNEXT = &H5
        MSG_SET = &H6
        MSG_XFERREADY = &H101
        MSG_CLOSEDSREQ = &H102
        MSG_OPENDSM = &H301
        MSG_CLOSEDSM = &H302
        MSG_OPENDS = &H401
        MSG_CLOSEDS = &H402
        MSG_USERSELECT = &H403
        MSG_DISABLEDS = &H501
        MSG_ENABLEDS = &H502
        MSG_PROCESSEVENT = &H601
        MSG_ENDXFER = &H701
        MSG_STOPFEEDER = &H702
    End Enum

    ''' <summary>
    ''' Cap holds a TWAIN_MDL_CAPABILITY code, ConType a container type such as TWON_ONEVALUE, and
    ''' hContainer a 32-bit handle to the container memory.
    ''' </summary>
    Private Structure TW_CAPABILITY
        Public Cap As UInt16
        Public ConType As UInt16
        Public hContainer As Int32
    End Structure

    ''' <summary>
    ''' pEvent carries a 32-bit pointer to a window message; the source answers in TWMessage with
    ''' codes such as MSG_XFERREADY or MSG_CLOSEDSREQ.
    ''' </summary>
    Private Structure TW_EVENT
        Public pEvent As Int32
        Public TWMessage As UInt16
    End Structure

    ''' <summary>
    ''' Fixed-point number whose value is Whole + Frac / 65536; Fix32ToFloat performs that
    ''' conversion.
    ''' </summary>
    Private Structure TW_FIX32
        Public Whole As Int16
        Public Frac As UInt16
    End Structure

    ''' <summary>
    ''' Scan area edges, each in TW_FIX32 form, embedded in TW_IMAGELAYOUT.
    ''' </summary>
    Private Structure TW_FRAME
        Public Left As TW_FIX32
        Public Top As TW_FIX32
        Public Right As TW_FIX32
        Public Bottom As TW_FIX32
    End Structure

    ''' <summary>
    ''' Sequential layout keeps the fields in declaration order for marshalling to the native
    ''' identity record; the three byte arrays are embedded inline and must be exactly 34 bytes long
    ''' when the struct is marshalled, or marshalling fails.
    ''' </summary>
    <Runtime.InteropServices.StructLayoutAttribute(Runtime.InteropServices.LayoutKind.Sequential)>
    Private Structure TW_IDENTITY
        Public ID As UInt32
        Public Version As TW_VERSION
        Public ProtocolMajor As UInt16
        Public ProtocolMinor As UInt16
        Public SupportedGroups1 As UInt32
        Public SupportedGroups2 As Int32
        <Runtime.InteropServices.MarshalAs(Runtime.InteropServices.UnmanagedType.ByValArray, sizeconst:=34)> Public Manufacturer() As Byte
        <Runtime.InteropServices.MarshalAs(Runtime.InteropServices.UnmanagedType.ByValArray, sizeconst:=34)> Public ProductFamily() As Byte
        <Runtime.InteropServices.MarshalAs(Runtime.InteropServices.UnmanagedType.ByValArray, sizeconst:=34)> Public ProductName() As Byte
    End Structure

    Private Structure TW_IMAGELAYOUT
        Public Frame As TW_FRAME
        Public DocumentNumber As UInt32
        Public PageNumber As UInt32
        Public FrameNumber As UInt32
    End Structure

    ''' <summary>
    ''' ItemType is one of TWAIN_MDL_ITEMYPE; Item1 and Item2 are the two 16-bit halves of the value
    ''' stored after it.
    ''' </summary>
    Private Structure TW_ONEVALUE
        Public ItemType As UInt16
        Public Item1 As UInt16
        Public Item2 As UInt16
    End Structure

    Private Structure TW_PENDINGXFERS
        Public Count As UInt16
        Public Reserved1 As Int16
        Public Reserved2 As Int16
    End Structure

    Private Structure TW_STATUS
        Public ConditionCode As UInt16
        Public Reserved As UInt16
    End Structure

    ''' <summary>
    ''' ShowUI and ModalUI are 16-bit TWAIN booleans; hParent is the 32-bit handle of the owning
    ''' window.
    ''' </summary>
    Private Structure TW_USERINTERFACE
        Public ShowUI As Int16
        Public ModalUI As Int16
        Public hParent As Int32
    End Structure

    ''' <summary>
    ''' Info is embedded as 33 inline bytes, so the array must have exactly that length when
    ''' marshalled.
    ''' </summary>
    <Runtime.InteropServices.StructLayoutAttribute(Runtime.InteropServices.LayoutKind.Sequential)>
    Private Structure TW_VERSION
        Public MajorNum As UInt16
        Public MinorNum As UInt16
        Public Language As UInt16
        Public Country As UInt16
        <Runtime.InteropServices.MarshalAs(Runtime.InteropServices.UnmanagedType.ByValArray, sizeconst:=33)> Public Info() As Byte
    End Structure

#End Region


    ''' <summary>
    ''' Device resolution in pixels per logical inch for each axis; ConvertPixelHimetric multiplies
    ''' or divides by it.
    ''' </summary>
    Private ReadOnly mLogPixelsX As Integer
    Private ReadOnly mLogPixelsY As Integer
    ''' <summary>
    ''' Ten rows, index 0 to 9. Column 0 is the path, 1 the name and 2 the command line.
    ''' </summary>
    Private ReadOnly mApps(9, 2) As String
    ''' <summary>
    ''' mConfigFile must exist before ScanSnapDeActivate moves anything; a non-empty mConfigFileNeu
    ''' switches the ScanSnap code to the newer configuration with ten application slots instead of
    ''' five.
    ''' </summary>
    Private ReadOnly mConfigFile As String
    Private ReadOnly mConfigFileNeu As String
    Private ReadOnly m_lHndMsgWin As IntPtr
    ''' <summary>
    ''' Number of configured ScanSnap applications as last read by ReadSSApps, raised by one when
    ''' ScanSnapSetup appends an entry.
    ''' </summary>
    Private mAppCnt As Integer
    ''' <summary>
    ''' True while the TWAIN data source manager is open; Dispose calls CloseTwainDSM only while
    ''' this is set.
    ''' </summary>
    Private mTwainOpen As Boolean


    Public ReadOnly Property Twain As Boolean
        Get
            Return mTwainOpen
        End Get
    End Property
    ''' <summary>
    ''' Stellt ScanSnap auf Anwendung mit Titel WSRTM ein.
    ''' </summary>
    Private Function ScanSnapSetup() As Integer
        Dim i As Integer
        Dim Neu As Boolean
        Dim SSID As String
        Neu = Len(mConfigFileNeu) > 0
        Dim maxApps As Integer
        If Neu Then
            maxApps = 10
        Else
            maxApps = 5
        End If
        SSID = GetCnfEntry("Config_M", "SbAppID")
        ' Positive means already present in that slot, negative means an AddDocFile slot without a
        ' Target argument that can be reused, and zero means not found.
        i = ReadSSApps()
        If i > 0 Then
            ' Ok, bereits registriert.
        ElseIf i < 0 Then
            ' Hier steht: Reserviert für die Benutzeranwendungen. Hier eintragen.
            i = 0 - i
        ElseIf i = 0 And mAppCnt < maxApps Then ' =0
            ' Hier muss ein neuer Eintrag erfolgen.
            mAppCnt += 1
            i = mAppCnt
        Else
            WSMsgBox("Der ScanSnap®-Treiber kann nur maximal " & maxApps & " installierte Anwendungen unterstützen. " & _
                     "Wenn " & App.Title & " sich als Scan-Anwendung automatisch installieren soll, löschen Sie bitte " & _
                     "eine der konfigurierten Anwendungen und starten " & App.Title & " danach neu.", "Scanner-Setup", _
                     Declarations.WSMsgBoxButtons.OKOnly, Declarations.TDStandardIcon.Information, Nothing)
            i = 0 ' ERROR
        End If
        If i > 0 Then
            Dim mod100 As String
            ' + binds tighter than &, so slot 3 gives "_102", the same key suffix ReadSSApps reads
            ' as "_10" & 2 for row index 2.
            mod100 = "_" & 99 + i ' Neue Programmtrenngung ab V28.
            SetCnfEntry("UserApp", "AppPath" & mod100, MakePath(App.Path, "AddDocFile.exe"), Neu)
            SetCnfEntry("UserApp", "AppName" & mod100, App.Title, Neu)
            SetCnfEntry("UserApp", "AppCmmd" & mod100, "/Target:" & PROG_ID & " %M", Neu)
            ' Written even when an existing slot was reused, in which case AppCnt keeps the value
            ' just read.
            SetCnfEntry("UserApp", "AppCnt", mAppCnt, Neu)
            If Neu Then
                SetCnfEntry("UserApp", "AppSupportPDF" & mod100, "1", Neu)
            End If
        End If
        ScanSnapSetup = i
    End Function

    ''' <summary>
    ''' Loads every configured application into mApps and looks for AddDocFile entries. Returns
    ''' index+1 of an entry whose Target equals PROG_ID, minus index+1 of one with no Target
    ''' argument, or 0; the loop never stops early, so the last qualifying entry decides the result.
    ''' </summary>
    Private Function ReadSSApps() As Integer
        Dim i As Integer
        Dim c As String
        Dim Neu As Boolean
        Neu = Len(mConfigFileNeu) > 0
        ReadSSApps = 0
        c = ""
        ' The stored count decides how many rows are read; mApps has ten rows, indices 0 to 9.
        mAppCnt = IntVal(GetCnfEntry("UserApp", "AppCnt", Neu))
        If mAppCnt > 0 Then
            For i = 0 To mAppCnt - 1
                mApps(i, 0) = GetCnfEntry("UserApp", "AppPath_10" & i, Neu)
                mApps(i, 1) = GetCnfEntry("UserApp", "AppName_10" & i, Neu)
                mApps(i, 2) = GetCnfEntry("UserApp", "AppCmmd_10" & i, Neu)
                ' Only the base name of the path is compared, without regard to case, so
                ' AddDocFile in any folder qualifies.
                If UCase(BaseName(mApps(i, 0))) = "ADDDOCFILE" Then
                    ' An entry whose Target names a different program leaves the result as it was.
                    If GetParamFromArgs(mApps(i, 2), "Target", c) Then
                        If UCase(c) = UCase(PROG_ID) Then
                            ReadSSApps = i + 1
                        End If
                    Else
                        ReadSSApps = 0 - (i + 1)
                    End If
                End If
            Next
        End If
    End Function

    Private Function SetCnfEntry(Section As String, EntryName As String, Entry As String, Optional Neu As Boolean = False) As Boolean
        Return False
    End Function
    Private Function GetCnfEntry(Section As String, EntryName As String, Optional Neu As Boolean = False) As String
        Return String.Empty
    End Function


    ''' <summary>
    ''' Stellt die benötigten Register-Einstellungen ein.
    ''' </summary>
    Public Function ScanSnapActivate() As Boolean
        Return False
    End Function
    Private Sub RestartSSMon(Starting As Boolean)
    End Sub
    ''' <summary>
    ''' Stellt die benötigten Register-Einstellungen ein.
    ''' </summary>
    Public Function ScanSnapDeActivate() As Boolean
        Dim c As String = Nothing
        If Exist(mConfigFile) Then
            c = RegLesen(HKeys.HKEY_CURRENT_USER, PROG_ID, "ScanSnapID")
            If Len(c) > 0 Then
                RestartSSMon(False)
                SetCnfEntry("Config_M", "SbAppID", c)
                RegLoeschen(HKeys.HKEY_CURRENT_USER, PROG_ID, "ScanSnapID")
                c = RegLesen(HKeys.HKEY_CURRENT_USER, PROG_ID, "ScanSnapConfig")
                If Len(c) > 0 Then
                    SetCnfEntry("Config_C", "ConfigIndex", c)
                    RegLoeschen(HKeys.HKEY_CURRENT_USER, PROG_ID, "ScanSnapConfig")
                End If
                c = RegLesen(HKeys.HKEY_CURRENT_USER, PROG_ID, "ScanSnapQuick")
                If Len(c) > 0 Then
                    SetCnfEntry("Config_C", "ScanSnapMenu", c)
                    RegLoeschen(HKeys.HKEY_CURRENT_USER, PROG_ID, "ScanSnapQuick")
                End If
                c = RegLesen(HKeys.HKEY_CURRENT_USER, PROG_ID, "ScanSnapRename")
                If Len(c) > 0 Then
                    SetCnfEntry("Config_M", "RenameAfterScan", c)
                    RegLoeschen(HKeys.HKEY_CURRENT_USER, PROG_ID, "ScanSnapRename")
                End If
                RestartSSMon(True)
            End If
        End If
        Return False
    End Function

    Public Function TransferWithoutUI(sngResolution As Single, tColourType As TWAIN_MDL_COLOURTYPE, sngImageLeft As Single, sngImageTop As Single, sngImageRight As Single, sngImageBottom As Single, sFileName As String) As Drawing.Image
        Return Nothing
    End Function


    Public Function TransferWithUI(sFileName As String, Optional FitToPage As Boolean = False, Optional SinglePage As Boolean = False) As Drawing.Image
        Return Nothing
    End Function

    ''' <summary>
    ''' Returns the product name of the opened source followed by its version, e.g. "Scanner 1.9"
    ''' for major 1 and minor 9; empty when TWAIN is not open or OpenTwainDS fails.
    ''' </summary>
    Public Function TwainCurrentSource() As String
        Dim SourceDev As String = String.Empty

        If mTwainOpen Then
            If OpenTwainDS() Then
                With m_tSrcID
                    SourceDev = TWStrToVB(.ProductName) & " " & .Version.MajorNum & "." & .Version.MinorNum
                End With
            Else
                SourceDev = String.Empty
            End If
        End If

        Return SourceDev
    End Function

    Public Function TwainSources(ByRef Sources() As String) As Integer
        Return 0
    End Function

    Public Function PopupSelectSourceDialog() As Boolean
        Return False
    End Function


    ''' <summary>
    ''' Identities of this application and of the selected source; m_tSrcID supplies the name and
    ''' version read by TwainCurrentSource.
    ''' </summary>
    Private m_tAppID As TW_IDENTITY
    Private m_tSrcID As TW_IDENTITY

    Private Function GetTwainCondition() As TwainConditionCode
        Return Nothing
    End Function

#Region " Functions on Strings "

    Private Function TWStrToVB(ByRef StrArray() As Byte) As String
        Return String.Empty
    End Function

#End Region

#Region "Functions on TWAIN"

    Private Function OpenTwainDSM() As Boolean
        Return False
    End Function

    Private Function OpenTwainDS() As Boolean
        Return False
    End Function

    Private Function CloseTwainDS() As Boolean
        Return False
    End Function

    Private Function CloseTwainDSM() As Boolean
        Return False
    End Function

    Private Function SetImageSize(ByRef sngLeft As Single, ByRef sngTop As Single, ByRef sngRight As Single, ByRef sngBottom As Single) As Boolean
        Return False
    End Function

    Private Function TwainSetOneValue(Cap As TWAIN_MDL_CAPABILITY, ItemType As TWAIN_MDL_ITEMYPE, ByRef Item As Object) As Boolean
        Return False
    End Function

    Private Function TwainGetOneValue(Cap As TWAIN_MDL_CAPABILITY, ByRef Item As Object) As Boolean
        Return False
    End Function

#End Region

    ' 16-Bit Zahlen
    Private Function ToUnsignedShort(lSrc As Integer, ByRef iDst As UInt16) As Boolean
        ' Only 0 to 65535 fit; e.g. 70000 or -1 returns False and leaves iDst unchanged.
        If lSrc >= 0 And lSrc <= UInt16.MaxValue Then
            ' nach unsigned kopieren, geht nur klappt bei nur bei fitting bits
            iDst = CUShort(lSrc)
            Return True
        Else
            Return False
        End If
    End Function

    Private Function FromUnsignedShort(iSrc As UInt16) As Integer
        ' Widening to Integer keeps values above 32767 positive, e.g. 40000 stays 40000.
        FromUnsignedShort = iSrc
    End Function

    ' 32-Bit Gleitkommazahlen
    Private Function Fix32ToFloat(ByRef tFix32 As TW_FIX32) As Single
        ' Example: Whole 300 with Frac 32768 gives 300 + 0.5 = 300.5; Whole -1 with Frac 32768
        ' gives -0.5, because the fraction is always added to the signed whole part.
        Fix32ToFloat = tFix32.Whole + CSng(FromUnsignedShort(tFix32.Frac) / (2 ^ 16))
    End Function

    Private Function FloatToFix32(sngSrc As Single, ByRef tFix32 As TW_FIX32) As Boolean
        Return False
    End Function

    ' Konvertierungsfunktionen
    Private Function HimetricToPixelsX(inHimetric As Integer) As Integer
        Return ConvertPixelHimetric(inHimetric, True, True)
    End Function

    Private Function HimetricToPixelsY(inHimetric As Integer) As Integer
        Return ConvertPixelHimetric(inHimetric, True, False)
    End Function

    Private Function PixelsToHimetricX(inPixels As Integer) As Integer
        Return ConvertPixelHimetric(inPixels, False, True)
    End Function

    Private Function PixelsToHimetricY(inPixels As Integer) As Integer
        Return ConvertPixelHimetric(inPixels, False, False)
    End Function

    ' Datenkapselung von Konvertierungen
    Private Function ConvertPixelHimetric(inValue As Integer, ToPix As Boolean, inXAxis As Boolean) As Integer
        ' Picks the resolution of the requested axis; one himetric unit is 0.01 mm, so an inch is
        ' 2540 units.
        Dim LogPix As Integer
        If inXAxis Then LogPix = mLogPixelsX Else LogPix = mLogPixelsY

        If ToPix Then
            ' MulDiv multiplies in 64 bits before dividing and rounds the result, e.g. 2540
            ' himetric at 96 pixels per inch gives 96 pixels.
            ConvertPixelHimetric = API.NativeMethods.MulDiv(inValue, LogPix, 2540)
        Else
            ' Reverse direction: 48 pixels at 96 pixels per inch gives 1270 himetric.
            ConvertPixelHimetric = API.NativeMethods.MulDiv(inValue, 2540, LogPix)
        End If
    End Function


#Region "IDisposable Support"
    Private disposedValue As Boolean ' Zur Erkennung redundanter Aufrufe.

    ' IDisposable
    Protected Overridable Sub Dispose(disposing As Boolean)
        If Me.disposedValue = False Then
            If disposing Then
            End If

            ' The data source manager is an unmanaged resource, so it is closed whatever the value
            ' of disposing.
            If mTwainOpen Then
                CloseTwainDSM()
                mTwainOpen = False
            End If
        End If
        ' Set after the first call, so any later call skips the close.
        Me.disposedValue = True
    End Sub

#End Region

#Region " I D i s p o s a b l e   S u p p o r t "

    Public Sub Dispose() Implements IDisposable.Dispose
        ' Dieser Code wird von Visual Basic hinzugefügt, um den Wegwerfmusterpunkt richtig zu implementieren.
        Dispose(True)
        ' Cleanup has already run, so finalization is suppressed.
        GC.SuppressFinalize(Me)
    End Sub

#End Region

End Class
