' Shared helpers for the whole program: cached locale separators and formats, operating-system and
' user queries, process-wide flags, date arithmetic on digit strings, and length-unit conversion.
' Dates travel as digit strings in the locale's order. DateTo6 strips separators, NormDatum
' reorders the digits to day-month-year and JulianDay turns that into a Julian day number;
' Kalenderday, DToC and LokalDatum turn a day number back into a locale-order string. The
' reordering in NormDatum, LokalDatum and DateSort depends on Date_Form, which the module
' constructor reads once, so a later change of locale is not seen. Every scalar unit conversion
' runs ToZoll first and then ZollTo, with inches as the common unit.
Imports System.Runtime.InteropServices
Imports System.Security.Principal
Imports Workshop.WSRtmNet.clsRtm
Imports Workshop.WSRtmNet.MS.API

<System.Runtime.InteropServices.ComVisible(False)>
Public Module clsCommon

    ''' <summary>
    ''' Values are Major * 100 + Minor of the OS version, the same encoding OSVersionWin produces;
    ''' for example 6.1 gives 601 and 10.0 gives 1000.
    ''' </summary>
    <System.Runtime.InteropServices.ComVisible(False)>
    Public Enum WinVersions
        VER_WIN_XP = 501
        VER_WIN_SERVER2003 = 502
        VER_WIN_VISTA = 600
        VER_WIN_7 = 601
        VER_WIN_8 = 602
        VER_WIN_81 = 603
        VER_WIN_10 = 604
        VER_WIN_10_0 = 1000
    End Enum

    Private Enum PredefAuthorities As Integer
        SECURITY_NULL_SID_AUTHORITY
        SECURITY_WORLD_SID_AUTHORITY
        SECURITY_LOCAL_SID_AUTHORITY
        SECURITY_CREATOR_SID_AUTHORITY
        SECURITY_NON_UNIQUE_AUTHORITY
        SECURITY_NT_AUTHORITY
        SECURITY_RESOURCE_MANAGER_AUTHORITY = 9
    End Enum

    Private Const LOCALE_IDATE As Integer = 33
    ''' <summary>
    ''' Day numbers on the Julian day count used by JulianDay and Kalenderday. STARTGREGORIAN is the
    ''' lowest number JulianToDate accepts and the value JulianDay clamps reform dates to.
    ''' Subtracting DIFFJULIAN turns a day number into an OLE Automation day, and MAXMSDATE is the
    ''' largest such day JulianToDate accepts.
    ''' </summary>
    Private Const STARTGREGORIAN As Integer = 2299161
    Private Const DIFFJULIAN As Integer = 2415019
    Private Const MAXMSDATE As Integer = 2958465
    Private Const SECURITY_BUILTIN_DOMAIN_RID As Integer = 32
    Private Const DOMAIN_ALIAS_RID_ADMINS As Integer = 544
    Private Const DOMAIN_ALIAS_RID_USERS As Integer = 545
    Private Const DOMAIN_ALIAS_RID_GUESTS As Integer = 546
    Private Const DOMAIN_ALIAS_RID_POWER_USERS As Integer = 547
    ''' <summary>
    ''' Access right that ElevationType requests when it opens the process token.
    ''' </summary>
    Private Const TOKEN_QUERY As Integer = 8

    'Dateien
    Public Const DLLEXT As String = ".dll"
    Public Const PDFEXT As String = ".pdf"
    Public Const EXEEXT As String = ".exe"
    Public Const ZIPEXT As String = ".zip"
    Public Const XMLEXT As String = ".xml"
    Public Const XSLEXT As String = ".xsl"
    'Datenbanken
    Public Const DBDDIR As String = ".DBD"
    Public Const DBEXT As String = ".wsd"
    Public Const MDBEXT As String = ".mdb"
    Public Const TXTEXT As String = ".txt"
    Public Const SQLITEEXT As String = ".db3"
    Public Const CTRLWSD As String = "Control.wsd"

    Public Const DATAWSD As String = "Data.wsd"
    Public Const COUNTWSD As String = "Count.wsd"

    Public Const DBCONTROL As String = "Control.wsd"
    Public Const DBCOUNT As String = "Count.wsd"
    Public Const DBDATA As String = "Data.wsd"
    Public Const DBLOCK As String = "Lock.wsd"
    Public Const DBSQLLOCK As String = "Lock.Lock"
    Public Const KUERZELTABELLE As String = "Tabelle.iom"

    'Pfade
    Public Const SEP_REG As String = "\"
    Public Const DRIVE_SEP_POSITION As Integer = 2
    Public Const WS_REGPATH As String = "Software\Workshop\"
    Public Const SEP_INTERNET As String = "/"
    Private Const SEP_PROTOKOLL As String = ":"
    Public Const URLROOT As String = "//"
    Public Const PROTOKOLL_HTTP As String = "http:"
    Public Const PROTOKOLL_HTTPS As String = "https:"
    Public Const WWWSERVER As String = "www."
    Public Const PRAEFIXWWW As String = "http://" & WWWSERVER
    Public Const PRAEFIXWWWS As String = "https://" & WWWSERVER
    Public Const WS_INTERNET As String = "example-vendor.example"
    Public Const WS_HOMEPAGE As String = PRAEFIXWWWS & WS_INTERNET
    Public Const WS_DATENSCHUTZ As String = PRAEFIXWWWS & WS_INTERNET & "/cms/index.php/datenschutz"
    Public Const WS_SUPPORTSERVER As String = PRAEFIXWWW & "support-vendor.example"
    Public Const WSFOLDER As String = "Workshop"
    Private Const WS_COPYRIGHT As String = "© %4 - Version %1.%2 Build: %3"

    'Xml
    Public Const SEP_XML As String = "/"

    'Variablen
    Public Const SSPACE As String = " "
    Public Const SCOLON As String = ":"
    Public Const SBSLASH As String = "\"
    Public Const SBSLASH2 As String = "\\"
    Public Const WSTrenn As String = "|"
    Public Const WSAlt As String = "&"
    Public Const WSComment As String = "@"

    Public Const MAX_PATH As Integer = 260
    Public Const REG_BASE As String = "Software\Workshop"
    Public Const FaktorZoll As Double = 25.4
    ' 1 [Zoll] := 25.4 [mm] genau durch Definition.
    ' Folgende Faktoren ergeben sich aus Umrechnung von Zoll in mm
    Public Const FaktorZoll100 As Double = FaktorZoll / 100
    ''' <summary>
    ''' Twips per millimetre, 1440 / 25.4 ≈ 56.69. FaktorTwips is its reciprocal (≈ 0.01764 mm per
    ''' twip), and FaktorMM holds the same value as this constant.
    ''' </summary>
    Public Const FaktorMMTwips As Double = 1440 / FaktorZoll
    ' twip := 1/1440 zoll   (twip = twentieth of an inch point)
    Public Const FaktorTwips As Double = 1 / FaktorMMTwips
    Public Const FaktorMM12 As Double = 47.24409448818898
    Public Const FaktorMM As Double = 1440 / FaktorZoll
    ' 1 point := 0,352778 mm
    Public Const FaktorPoint As Double = 0.352778
    Public PROG_ID As String
    Public PRGINFOEXT As String
    Private gFE As Integer
    Private gF As Integer
    Private gFEMsg As String
    ''' <summary>
    ''' gStopped is a one-shot stop request. It can be set only while gStoppedEnabled is True, and
    ''' it is cleared whenever Stopped is read.
    ''' </summary>
    Private gStopped As Boolean
    Private gStoppedEnabled As Boolean
    Private gStatusBar As Control
    Private gBundesland As eBundeslaender
    Private gDebugging As Boolean
    ''' <summary>
    ''' Locale date order read from LOCALE_IDATE. The field is ReadOnly, so only the module
    ''' constructor can assign it.
    ''' </summary>
    Private ReadOnly mgDate_Form As Integer
    ''' <summary>
    ''' Caches for the locale-dependent properties below. An empty string means "not read yet", so
    ''' each value is fetched from the current culture once and later culture changes are not picked
    ''' up.
    ''' </summary>
    Private mSep_Date As String
    Private mSep_Time As String
    Private mSep_Drive As String
    Private mSep_Dec As String
    Private mSep_1000 As String
    Private mCurrDigits As Integer
    Private mCurrName As String
    Private mLastChar As String
    Private mCopyright As String
    Public ScreenX As Integer = 1
    Public ScreenY As Integer = 1
    Public RuntimeDataDir As String
    Public UserDir As String

    ''' <summary>
    ''' Module constructor: it runs once, before the first use of a member, and fixes Date_Form for
    ''' the rest of the process. GetLocaleInfo writes the setting as text into the null-filled
    ''' buffer, and the characters before the first null are parsed; a buffer holding "1" followed
    ''' by nulls gives 1.
    ''' </summary>
    Sub New()
        Dim lpLCDataVar As String = New String(CChar(vbNullChar), 256)
        Const BufferSize As Integer = 256
        Dim RC As Integer

        'Set System-Date-Format
        RC = NativeMethods.GetLocaleInfo(System.Globalization.CultureInfo.CurrentCulture.LCID, LOCALE_IDATE, lpLCDataVar, BufferSize)
        mgDate_Form = CInt(Left$(lpLCDataVar, InStr(lpLCDataVar, vbNullChar) - 1))

    End Sub
    ''' <summary>
    ''' Reads rtmMain.gABSTAND on every call; this module keeps no copy.
    ''' </summary>
    Public ReadOnly Property ABSTAND() As Integer
        Get
            Return rtmMain.gABSTAND
        End Get
    End Property

    ''' <summary>
    ''' Built on the first read and then cached. The numbered placeholders of WS_COPYRIGHT are
    ''' filled from WSStart.App, and " •" is appended when VB6App() returns True.
    ''' </summary>
    Public ReadOnly Property Copyright() As String
        Get
            If Len(mCopyright) = 0 Then
                mCopyright = WS_COPYRIGHT
                InsertMsg(mCopyright, 4, WSStart.App.LegalCopyright)
                InsertMsgNr(mCopyright, 1, WSStart.App.Version.Major)
                InsertMsgNr(mCopyright, 2, WSStart.App.Version.Minor)
                InsertMsgNr(mCopyright, 3, WSStart.App.Version.Build)
                If VB6App() Then mCopyright = mCopyright & " •"
            End If
            Copyright = mCopyright
        End Get
    End Property

    ''' <summary>
    ''' Finds, once, the character among Chr(0) to Chr(255) that sorts last under text comparison.
    ''' The search starts from "Z", so the result never sorts below "Z". Chr maps codes above 127
    ''' through the current ANSI code page, so the result depends on the system's code page and
    ''' culture.
    ''' </summary>
    Public ReadOnly Property LastChar() As String
        Get
            Dim Ch As String
            If Len(mLastChar) = 0 Then
                mLastChar = "Z"
                For I As Integer = 0 To 255
                    Ch = Chr(I)
                    If StrComp(Ch, mLastChar, CompareMethod.Text) > 0 Then mLastChar = Ch
                Next I
            End If
            Return mLastChar
        End Get
    End Property

    Public Property Debugging() As Boolean
        Get
            Return gDebugging
        End Get
        Set(ByVal Value As Boolean)
            gDebugging = Value
        End Set
    End Property

    Public ReadOnly Property FF() As String
        Get
            Return Chr(255)
        End Get
    End Property

    ''' <summary>
    ''' F, FE_ and FEMsg are plain process-wide values with no checks: whatever one caller writes,
    ''' every other caller reads.
    ''' </summary>
    Public Property F() As Integer
        Get
            Return gF
        End Get
        Set(ByVal Value As Integer)
            gF = Value
        End Set
    End Property


    Public Property FE_() As Integer
        Get
            Return gFE
        End Get
        Set(ByVal Value As Integer)
            gFE = Value
        End Set
    End Property

    Public Property FEMsg() As String
        Get
            Return gFEMsg
        End Get
        Set(ByVal Value As String)
            gFEMsg = Value
        End Set
    End Property


    Public Property Bundesland As eBundeslaender
        Get
            Return gBundesland
        End Get
        Set(ByVal Value As eBundeslaender)
            ' Values outside 0 to 16 are ignored and the previous value is kept. Before any valid
            ' set, gBundesland holds 0.
            If CInt(Value) >= 0 And CInt(Value) <= 16 Then
                gBundesland = Value
            End If
        End Set
    End Property

    ''' <summary>
    ''' Number of decimal digits the current culture uses for currency amounts.
    ''' </summary>
    Public ReadOnly Property Curr_Digits() As Integer
        Get
            Static Gelesen As Boolean
            If Not Gelesen Then
                mCurrDigits = System.Globalization.CultureInfo.CurrentCulture.NumberFormat.CurrencyDecimalDigits
            End If
            Return mCurrDigits
        End Get
    End Property

    Public ReadOnly Property Sep_Dec() As String
        Get
            If Len(mSep_Dec) = 0 Then
                mSep_Dec = System.Globalization.CultureInfo.CurrentCulture.NumberFormat.NumberDecimalSeparator
            End If
            Return mSep_Dec
        End Get
    End Property

    Public ReadOnly Property Sep_1000() As String

        Get
            If Len(mSep_1000) = 0 Then
                mSep_1000 = System.Globalization.CultureInfo.CurrentCulture.NumberFormat.NumberGroupSeparator
            End If
            Return mSep_1000
        End Get
    End Property

    <System.Runtime.InteropServices.ComVisible(False)>
    Public Enum eCtrlsWidth
        DropDownButton = 1
    End Enum

    ''' <summary>
    ''' Uses the wider of the scrollbar down arrow and the combo box drop-down button in the current
    ''' theme; with visual styles off (no theme, or Mono) the system's scrollbar arrow width. Any
    ''' other Ctrl value gives 0.
    ''' </summary>
    Public ReadOnly Property GetWidth(ByVal Form As ContainerControl, ByVal Ctrl As eCtrlsWidth) As Integer
        Get
            Dim VSR As System.Windows.Forms.VisualStyles.VisualStyleRenderer
            Dim WidthCtrlsDropDownButton As Integer
            Dim WidthComponentDropDownButton As Integer
            Dim g As System.Drawing.Graphics

            Select Case Ctrl
                Case eCtrlsWidth.DropDownButton
                    ' VisualStyleRenderer throws without visual styles, and frmIOM.Create's handler would retry it for ever.
                    If Not System.Windows.Forms.VisualStyles.VisualStyleRenderer.IsSupported Then Return System.Windows.Forms.SystemInformation.VerticalScrollBarWidth

                    ' GetPartSize needs a device context, so a Graphics is taken from Form. It is
                    ' disposed in Finally even if a renderer cannot be created for the current
                    ' theme.
                    g = Form.CreateGraphics()
                    Try
                        VSR = New System.Windows.Forms.VisualStyles.VisualStyleRenderer(
                            System.Windows.Forms.VisualStyles.VisualStyleElement.ScrollBar.ArrowButton.DownNormal)
                        WidthCtrlsDropDownButton = VSR.GetPartSize(g,
                            System.Windows.Forms.VisualStyles.ThemeSizeType.True).Width
                        VSR = New System.Windows.Forms.VisualStyles.VisualStyleRenderer(
                            System.Windows.Forms.VisualStyles.VisualStyleElement.ComboBox.DropDownButton.Normal)
                        WidthComponentDropDownButton = VSR.GetPartSize(g,
                            System.Windows.Forms.VisualStyles.ThemeSizeType.True).Width

                        If WidthComponentDropDownButton > WidthCtrlsDropDownButton Then
                            WidthCtrlsDropDownButton = WidthComponentDropDownButton
                        End If
                        VSR = Nothing
                    Finally
                        If g IsNot Nothing Then g.Dispose()
                    End Try
            End Select
            Return WidthCtrlsDropDownButton
        End Get
    End Property

    Public ReadOnly Property CurrName() As String
        Get
            If Len(mCurrName) = 0 Then
                mCurrName = System.Globalization.CultureInfo.CurrentCulture.NumberFormat.CurrencySymbol
            End If
            Return mCurrName
        End Get
    End Property

    Public ReadOnly Property OSTyp() As PlatformID
        Get
            Return Environment.OSVersion.Platform
        End Get
    End Property

    Public ReadOnly Property OSVersionWin() As WinVersions
        Get
            Dim v As Version = Environment.OSVersion.Version
            ' Major and minor are folded into one number so versions compare as integers; 6.2
            ' gives 602 and 6.3 gives 603. A version with no WinVersions member, such as 5.0
            ' (500), is still returned as its number.
            Return CType(v.Major * 100 + v.Minor, WinVersions)
        End Get
    End Property

    Public ReadOnly Property OSName() As String
        Get
            Return My.Computer.Info.OSFullName
        End Get
    End Property

    Public ReadOnly Property OSVersion() As Version
        Get
            Return Environment.OSVersion.Version
        End Get
    End Property

    Public ReadOnly Property IsWin64() As Boolean
        Get
            Return Environment.Is64BitOperatingSystem
        End Get
    End Property

    Public ReadOnly Property IsUserAdmin() As Boolean
        Get
            Return UserIsAdmin()
        End Get
    End Property

    ''' <summary>
    ''' Asks whether the current Windows identity is in the built-in Administrators role. Only
    ''' exceptions raised by IsInRole are turned into False; GetCurrent and the WindowsPrincipal
    ''' constructor run outside the Try, so their exceptions propagate.
    ''' </summary>
    Private Function UserIsAdmin() As Boolean
        Dim userWi As WindowsIdentity = WindowsIdentity.GetCurrent
        Dim userWP As WindowsPrincipal = New WindowsPrincipal(userWi)
        Try
            UserIsAdmin = userWP.IsInRole(WindowsBuiltInRole.Administrator)
        Catch ex As UnauthorizedAccessException
            UserIsAdmin = False
        Catch ex As Exception
            UserIsAdmin = False
        End Try
    End Function

    ''' <summary>
    ''' The token is queried only on Windows NT with a major version above 5; older systems get
    ''' TokenElevationTypeDefault. The token and process handles are opened and closed within this
    ''' getter. If the token cannot be opened, tei stays 0, so the cast returns 0 rather than one of
    ''' the values Windows reports.
    ''' </summary>
    Public ReadOnly Property ElevationType() As TOKEN_ELEVATION_TYPE
        Get
            Dim hToken As IntPtr, pData As IntPtr, dwRelength As UInteger, bRet As Boolean, tei As Integer
            If OSTyp = PlatformID.Win32NT And OSVersion.Major > 5 Then
                Dim hProc As IntPtr = NativeMethods.GetCurrentProcess
                If hProc <> IntPtr.Zero Then
                    bRet = NativeMethods.OpenProcessToken(hProc, TOKEN_QUERY, hToken)
                    If bRet Then
                        ' Four bytes hold the single Int32 result. Zeroing them first means a
                        ' failed GetTokenInformation reads back 0, and FreeHGlobal in Finally
                        ' releases the buffer even if a marshalling call throws.
                        pData = Marshal.AllocHGlobal(4)
                        Try
                            Marshal.WriteInt32(pData, 0)
                            NativeMethods.GetTokenInformation(hToken, TOKEN_INFORMATION_CLASS.TokenElevationType, pData, 4, dwRelength)
                            tei = Marshal.ReadInt32(pData)
                        Finally
                            Marshal.FreeHGlobal(pData)
                        End Try
                        NativeMethods.CloseHandle(hToken)
                    End If
                    NativeMethods.CloseHandle(hProc)
                End If
                Return CType(tei, TOKEN_ELEVATION_TYPE)
            Else
                Return TOKEN_ELEVATION_TYPE.TokenElevationTypeDefault
            End If
        End Get
    End Property

    ''' <summary>
    ''' Uses the culture's short time pattern ("t"), so layout and separator follow the locale.
    ''' </summary>
    Public ReadOnly Property TI_() As String
        Get
            Return Now().ToString("t")
        End Get
    End Property

    Public ReadOnly Property Expert() As Boolean
        Get
            ' Reads the HKCU value "Expert" through RegLesen and keeps its first three characters.
            ' Anything Val parses as nonzero counts as on. Text that Val cannot read as a number
            ' gives 0, and so False.
            Return CInt(Val(Left(RegLesen(HKeys.HKEY_CURRENT_USER, "", "Expert"), 3))) <> 0
        End Get
    End Property


    Public ReadOnly Property Language() As Integer
        Get
            Return LoByte(System.Globalization.CultureInfo.CurrentCulture.LCID)
        End Get
    End Property
    Public ReadOnly Property NetWait() As Integer
        Get
            Dim x As Integer
            ' Only the first three characters of the registry value count, so the range is 0 to
            ' 999.
            x = CInt(Val(Left(RegLesen(HKeys.HKEY_CURRENT_USER, "", "NetWait"), 3)))
            ' A value Val reads as 0, such as empty text, falls back to 5.
            If x = 0 Then x = 5
            Return x
        End Get
    End Property

    ''' <summary>
    ''' Stop protocol: a caller enables stopping with StoppedEnabled, a stop request sets Stopped to
    ''' True, and the running loop polls Stopped, which returns the request once and clears it.
    ''' </summary>
    Public Property Stopped() As Boolean
        Get
            ' immer löschen, damit die Routine nach einem Stopp auch wieder weiterläuft
            Stopped = gStopped
            gStopped = False
        End Get
        Set(ByVal Value As Boolean)
            ' diese Abfrage, da man sonst schon anhalten kann, bevor das Rechenende erreicht ist
            ' nur setzen, wenn Button auch aktiv
            If gStoppedEnabled Then gStopped = Value
        End Set
    End Property

    Public Property StoppedEnabled() As Boolean
        Get
            StoppedEnabled = gStoppedEnabled
        End Get
        Set(ByVal Value As Boolean)
            gStoppedEnabled = Value
        End Set
    End Property

    Public Property MessageLine() As Object
        Get
            Return gStatusBar
        End Get
        Set(ByVal Value As Object)
            ' CType throws InvalidCastException when the value is neither Nothing nor a Control,
            ' so only controls can be stored as the message line.
            gStatusBar = CType(Value, Control)
        End Set
    End Property

    Public ReadOnly Property DA8() As String
        Get
            ' In a .NET custom format the dots are literal characters, so the result always has
            ' the form 05.03.2024, whatever Sep_Date is.
            Return Now().ToString("dd.MM.yyyy")
        End Get
    End Property

    Public ReadOnly Property Time() As String
        Get
            ' In a .NET custom format ":" stands for the culture's time separator, so the output
            ' uses Sep_Time's character rather than a fixed colon.
            Return System.DateTime.Now.ToString("HH:mm:ss")
        End Get
    End Property

    ' Datum von 8- in 6-stellige Form konvertieren

    Function DateTo6(ByVal Date8 As String) As String
        ' An 8-digit date stays 8 digits here. The function removes Sep_Date, keeps the last eight
        ' characters of anything longer, and repairs a 7-character date that lost a leading zero.
        ' Nothing is returned as Nothing, and strings shorter than seven characters come back
        ' unchanged apart from the separator removal.
        Dim z As Integer
        Dim B As Boolean
        If Date8 Is Nothing = False Then
            Date8 = Date8.Replace(Sep_Date, String.Empty)
            z = Len(Date8)
            If z > 8 Then
                Date8 = Right(Date8, 8)
            Else
                B = z = 8
                If B Then
                Else
                    B = z = 7
                    If B Then
                        ' If characters 2-3 form a month from 1 to 12, the day had one digit, so
                        ' "1122024" becomes "01122024".
                        z = IntVal(Mid$(Date8, 2, 2))
                        If z >= 1 And z <= 12 Then
                            Date8 = "0" & Date8
                        Else
                            ' Otherwise, if characters 4-5 form a month, the first character is
                            ' dropped and the last six are kept: "1311224" becomes "311224". If
                            ' neither test matches, the string is returned as is.
                            z = IntVal(Mid$(Date8, 4, 2))
                            If z >= 1 And z <= 12 Then
                                Date8 = Right$(Date8, 6)
                            End If
                        End If
                    Else
                        ' nichts machen
                        ' = falsches oder leeres Eingabedatum
                    End If
                End If
            End If
        Else
            ' nichts machen
            ' = falsches oder leeres Eingabedatum
        End If
        Return Date8
    End Function

    'Datum von Datenbankformat (6 stellig) in Standardformat tt.mm.jjjj konvertieren
    Function DateTo8(ByVal Date6 As String) As String
        ' The input is brought to day-month-year by NormDatum, and Sep_Date is then inserted after
        ' the day and after the month. With Date_Form 1, "31122024" becomes "31.12.2024" when the
        ' separator is a dot. Empty input or Nothing gives an empty string.
        If Len(Date6) > 0 Then
            Date6 = NormDatum(Date6)
            Date6 = Left$(Date6, 2) & Sep_Date & Mid$(Date6, 3, 2) & Sep_Date & Mid$(Date6, 5)
        Else
            Date6 = String.Empty
        End If
        Return Date6
    End Function

    ''' <summary>
    ''' Turns a locale-order date into day-month-year digits, the layout that JulianDay, CToD,
    ''' BankDay and WordDate slice by position. With Date_Form 0 the first two pairs swap
    ''' ("12312024" → "31122024"). With 1 the text passes through. With 2 the year moves from the
    ''' front to the back ("20241231" → "31122024", "241231" → "311224"). Any other Date_Form value
    ''' returns an empty string.
    ''' </summary>
    Public Function NormDatum(ByVal Datum As String) As String
        'normiert die Reihenfolge von Tag Monat Jahr
        'Datum mit oder ohne Punkte [tt.mm.jjjj]

        Dim nd As String = String.Empty
        Datum = DateTo6(Datum)
        Select Case Date_Form
            Case DateFormat.DateFormat0_dmy
                nd = Mid$(Datum, 3, 2) & Left$(Datum, 2) & Mid$(Datum, 5, 4)
            Case DateFormat.DateFormat1_mdy
                nd = Datum
            Case DateFormat.DateFormat2_ymd
                nd = Right$(Datum, 2) & Mid$(Datum, Len(Datum) - 3, 2) & Left$(Datum, Len(Datum) - 4)
        End Select
        NormDatum = nd
    End Function


    Public Function Quartal(ByVal Datum As String) As Integer
        If Not String.IsNullOrEmpty(Datum) Then
            If Datum.Length >= 4 Then
                ' Reads characters 3-4 as the month without reordering, so it expects day-first
                ' digits such as NormDatum output. Months 1-3 give 1, and month 12 gives (12 + 2)
                ' \ 3 = 4. Empty text or text shorter than four characters gives 0, and non-digits
                ' in that position make CInt throw.
                Return (CInt(Datum.Substring(2, 2)) + 2) \ 3
            End If
        End If
        Return 0
    End Function

    Public Function JulianToDate(ByVal TagesZahl As Integer) As DateTime
        ' Tageszahl in Date konvertieren
        '       Nullpunkt 30.12.1899 (Date-Datentyp MS)
        '       maximal 2958465, 31.12.9999 (Date-Datentyp MS)

        If TagesZahl >= STARTGREGORIAN Then
            ' Day numbers below STARTGREGORIAN or above MAXMSDATE + DIFFJULIAN raise error 5.
            ' Inside that range the day number minus DIFFJULIAN is an OLE Automation day; for
            ' example, 2451545 − 2415019 = 36526, which FromOADate returns as the first day of
            ' 2000.
            If TagesZahl - DIFFJULIAN <= MAXMSDATE Then
                JulianToDate = Date.FromOADate(TagesZahl - DIFFJULIAN)
            Else
                Err.Raise(5, "clsCommon.JulianToDate", "Tageszahl zu groß für DATE-Typ")
            End If
        Else
            Err.Raise(5, "clsCommon.JulianToDate", "Tageszahl zu klein für DATE-Typ")
        End If
    End Function


    ''' <summary>
    ''' Returns the Julian day number of a locale-order date string; "31122024" with Date_Form 1
    ''' gives 2460676. An empty string or Nothing gives 0. This number is the common base for
    ''' DayOfWeek, DayOfYear, WeekNr, AddDayC and DifDateC, and Kalenderday is its inverse.
    ''' </summary>
    Public Function JulianDay(ByVal Datum As String) As Integer
        ' Datum als Tageszahl zurück
        Dim Date0 As String
        Dim Jahr, Monat, Hilf As Integer
        Dim Punkt As Boolean
        Static LetzerWinJahr As Integer
        If Datum = String.Empty Then
            JulianDay = 0
            Exit Function
        End If
        ' LetzerWinJahr is Static: the current year is read on the first call and kept for the
        ' life of the process, so the two-digit window below does not move if the process runs
        ' past a year end.
        If LetzerWinJahr = 0 Then LetzerWinJahr = CInt(Now.ToString("yyyy"))
        Date0 = NormDatum(Datum)
        Jahr = CInt(Val(Mid$(Date0, 5, 4)))
        If Len(Date0) < 8 Then
            ' Two-digit years are windowed around that year. A year below (current + 10) Mod 100
            ' goes into the current century, and any other goes into the previous one; with a
            ' current year of 2024, 33 becomes 2033 and 34 becomes 1934. From year 90 of a century
            ' onward, the window shifts up by one century.
            If Jahr < (LetzerWinJahr + 10) Mod 100 Then
                If LetzerWinJahr Mod 100 >= 90 Then
                    Jahr = Jahr + ((LetzerWinJahr \ 100) + 1) * 100
                Else
                    Jahr = Jahr + (LetzerWinJahr \ 100) * 100
                End If
            Else
                If LetzerWinJahr Mod 100 >= 90 Then
                    Jahr = Jahr + (LetzerWinJahr \ 100) * 100
                Else
                    Jahr = Jahr + ((LetzerWinJahr \ 100) - 1) * 100
                End If
            End If
        End If
        Monat = CInt(Val(Mid$(Date0, 3, 2)))
        Punkt = Monat < 3
        ' Julian-calendar day count: 36525 / 100 is 365.25 days per year and 306001 / 10000 is
        ' 30.6001 days per month. January and February count as months 13 and 14 of the previous
        ' year, because CInt(True) is −1. For "31122024" the sum is 739266 + 397 + 31 + 1720995 =
        ' 2460689.
        Hilf = CInt(36525 * (Jahr + CInt(Punkt)) \
            100 + 306001 * (Monat + 1 - 12 * CInt(Punkt)) \
            10000 + Val(Left$(Date0, 2)) + 1720995)
        ' Above 2299171 the Gregorian correction applies: 10 days are removed and, from year 1700
        ' on, one more day per century year not divisible by 400. For "31122024", 2460689 − 10 =
        ' 2460679; the century term 2024 \ 100 − 16 = 4 then adds 4 \ 4 − 4 = −3, giving 2460676.
        If Hilf > 2299160 + 11 Then
            Hilf = Hilf - 10
            If Jahr > 1699 Then
                Jahr = (Jahr + CInt(Punkt)) \ 100 - 16
                Hilf = Hilf + Jahr \ 4 - Jahr
            End If
        ElseIf Hilf > 2299160 Then
            Hilf = STARTGREGORIAN
        End If
        JulianDay = Hilf
    End Function


    ''' <summary>
    ''' Inverse of JulianDay: turns a day number back into a locale-order digit string through DToC.
    ''' For example, 2460676 gives "31122024" with Date_Form 1 and "20241231" with Date_Form 2.
    ''' Numbers up to 1720995 give an empty string.
    ''' </summary>
    Public Function Kalenderday(ByVal Datum As Integer) As String
        ' Tageszahl nach gregorianischem Kalender
        Dim Jahr, Monat As Integer
        Dim Tag As Integer

        If Datum <= 1720995 Then
            Kalenderday = String.Empty
            Exit Function
        End If
        If Datum > 2299160 Then
            ' Tage der Kalenderreform berücksichtigen
            If Datum > 2305507 Then
                ' Undoes the Gregorian correction before the Julian-calendar arithmetic. For
                ' 2460676, one whole 400-year block and four centuries give 2460676 − 1 + 4 =
                ' 2460679, and the 10 reform days below then make 2460689.
                Tag = (Datum - 2305507) \ 146097  ' Anzahl 400jahre
                Datum = Datum - Tag + (Datum - 2305508) \ 36524
            End If
            Datum = Datum + 10 ' 10 Tage dazu
        End If
        ' From here on the decomposition runs on the Julian calendar. For 739694 (2460689 −
        ' 1720995) the year comes out as 2024, the remaining 428 days split into month 13 and day
        ' 428 − 397 = 31, and month 13 becomes 12.
        Datum = Datum - 1720995
        ' Tag
        Jahr = (Datum * 100 - 12210) \ 36525
        Tag = Datum - 1461 * Jahr \ 4
        ' Monat
        Monat = (Tag * 10000) \ 306001
        Tag = Tag - 306001 * Monat \ 10000
        'Jahr und Monat
        If Monat > 13 Then
            Monat = Monat - 13
        Else
            Monat = Monat - 1
        End If

        ' Months 13 and 14 are January and February of the next year, so the year is raised when
        ' the final month is below 3.
        If Monat < 3 Then Jahr = Jahr + 1
        Kalenderday = DateTo6(DToC(Tag, Monat, Jahr))
    End Function


    ''' <summary>
    ''' Empty input has JulianDay 0, so it gets the name of the first weekday, Monday, in the
    ''' current culture's language.
    ''' </summary>
    Public Function DayName(ByVal Datum As String) As String
        ' DayOfWeek counts from Monday, and so does WeekdayName here.
        DayName = WeekdayName(1 + CInt(clsCommon.DayOfWeek(Datum)), False, FirstDayOfWeek.Monday)
    End Function

    Public Function DayOfWeek(ByVal Datum As String) As Wochentage
        ' Julian day numbers run from Monday = 0 to Sunday = 6 modulo 7, matching the Date
        ' overload; 2460676 Mod 7 = 1, a Tuesday.
        Return CType(JulianDay(Datum) Mod 7, Wochentage)
    End Function

    'ISO-Nummerierung. Montag =0 ... Sonntag =6
    Public Function DayOfWeek(ByVal Datum As Date) As Wochentage
        Return CType((Datum.DayOfWeek + 6) Mod 7, Wochentage) 'Datum.DayOfWeek =  Sonntag = 0 ... Samstag = 6
    End Function

    Public Function DayOfYear(ByVal Datum As String) As Integer
        Dim Jahr As String
        Jahr = Mid$(NormDatum(Datum), 5)
        ' Subtracts the day number of the first day of the same year, built as "0101" plus the
        ' year digits and put into locale order. For "31122024" that is 2460676 − 2460311 + 1 =
        ' 366. Two-digit years pass through the same window in both calls.
        Return JulianDay(Datum) - JulianDay(LokalDatum("0101" & Jahr)) + 1
    End Function

    ''' <summary>Values of Date_Form (LOCALE_IDATE as read in Sub New).</summary>
    Private Enum DateFormat As Integer
        DateFormat0_dmy = 0
        DateFormat1_mdy = 1
        DateFormat2_ymd = 2
    End Enum

    ''' <summary>
    ''' NormDatum and LokalDatum return an empty string for any value other than 0, 1 or 2.
    ''' </summary>
    Public ReadOnly Property Date_Form() As Integer
        Get
            Return mgDate_Form
        End Get
    End Property

    ''' <summary>
    ''' Inverse of NormDatum: takes day-month-year digits and returns them in the locale's order.
    ''' For example, "31122024" stays as it is with Date_Form 1, becomes "12312024" with 0, and
    ''' becomes "20241231" with 2. DToC and DayOfYear build day-first text and pass it here.
    ''' </summary>
    Public Function LokalDatum(ByVal Datum As String) As String
        Dim nd As String = String.Empty
        Datum = DateTo6(Datum)
        Select Case Date_Form
            Case DateFormat.DateFormat0_dmy
                nd = Mid$(Datum, 3, 2) & Left$(Datum, 2) & Mid$(Datum, 5, 4)
            Case DateFormat.DateFormat1_mdy
                nd = Datum
            Case DateFormat.DateFormat2_ymd
                nd = Mid$(Datum, 5, 4) & Mid$(Datum, 3, 2) & Left$(Datum, 2)
        End Select
        LokalDatum = nd
    End Function

    Public Function ToTime(ByVal Minutes As Long) As String
        ' Minutes to hours and minutes joined by Sep_Time. Adding 100 before keeping the last two
        ' characters pads with a zero, so 135 minutes gives "02" and "15", i.e. "02:15" with a
        ' colon separator.
        Return Right$(CStr(100& + Minutes \ 60&), 2) & Sep_Time & Right$(CStr(100& + Minutes Mod 60&), 2)
    End Function

    Public ReadOnly Property TempDir() As String
        Get
            Return IO.Path.GetTempPath()
        End Get
    End Property

    ''' <summary>
    ''' Builds a locale-order date string from numbers after normalising them: months outside 1 to
    ''' 12 roll into neighbouring years, and days past the end of the month are clamped. Years above
    ''' 100 get four digits and others two; with Date_Form 1, (31, 2, 2023) gives "28022023" and (5,
    ''' 3, 24) gives "050324".
    ''' </summary>
    Public Function DToC(ByVal Tag As Integer, ByVal Monat As Integer, ByVal Jahr As Integer) As String
        Dim T As Integer
        ' Month 0 is December of the year before, and −1 is November. Monat \ 12 truncates toward
        ' zero, so −1 gives the year minus 1 and the month 12 + (−1 Mod 12) = 11.
        If Monat < 1 Then
            Jahr = Jahr + (Monat \ 12) - 1
            Monat = 12 + Monat Mod 12
        ElseIf Monat > 12 Then
            Jahr = Jahr + (Monat - 1) \ 12
            Monat = (Monat - 1) Mod 12 + 1
        End If
        ' Only days above 28 need a month-length check. AddDayB relies on this to turn bank day 30
        ' of February into the last day of that month.
        If Tag > 28 Then
            T = DaysInMonth(Monat, Jahr)
            If Tag > T Then Tag = T
        End If
        ' Jahr > 100 is True (−1) for four-digit years, so Right takes 2 − 2 × (−1) = 4 characters
        ' of 10000 + Jahr; otherwise it takes 2.
        Return LokalDatum(
                Right$(CStr(100 + Tag), 2) &
                Right$(CStr(100 + Monat), 2) &
                Right$(CStr(10000 + Jahr), 2 - (2 * CInt(Jahr > 100)))
            )
    End Function

    ''' <summary>
    ''' Same leap-year rule as JulianDay: every fourth year, except century years from 1700 on that
    ''' are not divisible by 400. So February has 29 days in 1500 and 1600 and 28 in 1700 and 1900.
    ''' Any month number other than 2, 4, 6, 9 or 11 gives 31, including out-of-range values.
    ''' </summary>
    Public Function DaysInMonth(ByVal Monat As Integer, ByVal Jahr As Integer) As Integer
        Select Case Monat
            Case 2
                If Jahr Mod 4 = 0 Then
                    If Jahr Mod 100 > 0 Then
                        DaysInMonth = 29
                    ElseIf Jahr Mod 400 = 0 Then
                        DaysInMonth = 29
                    ElseIf Jahr < 1700 Then
                        DaysInMonth = 29
                    Else
                        DaysInMonth = 28
                    End If
                Else
                    DaysInMonth = 28
                End If
            Case 4, 6, 9, 11
                DaysInMonth = 30
            Case Else
                DaysInMonth = 31
        End Select
    End Function

    ''' <summary>
    ''' DateTo6 strips only this separator, so dates typed with a different separator keep it.
    ''' </summary>
    Public ReadOnly Property Sep_Date() As String
        Get
            If Len(mSep_Date) = 0 Then
                mSep_Date = System.Globalization.DateTimeFormatInfo.CurrentInfo.DateSeparator
            End If
            Return mSep_Date
        End Get
    End Property

    Public ReadOnly Property Sep_Time() As String
        Get
            If Len(mSep_Time) = 0 Then
                mSep_Time = System.Globalization.DateTimeFormatInfo.CurrentInfo.TimeSeparator
            End If
            Return mSep_Time
        End Get
    End Property

    Public ReadOnly Property Sep_Drive() As String
        Get
            If Len(mSep_Drive) = 0 Then
                mSep_Drive = CStr(System.IO.Path.VolumeSeparatorChar)
            End If
            Return mSep_Drive
        End Get
    End Property
    Public ReadOnly Property SEP_PATH() As String
        Get
            Return System.IO.Path.DirectorySeparatorChar.ToString
        End Get
    End Property

    ''' <summary>
    ''' Computes the ISO week from day numbers, with Monday = 0. It moves to the Sunday that ends
    ''' the date's week and counts from the Monday on or before the first of January of that
    ''' Sunday's year. A week is added when that first of January falls on Monday to Thursday. For
    ''' "31122024" the Sunday is 2460681; the next year's first day is 2460677 with Rest 2, so Tage
    ''' = 6 + 7 = 13, which is week 1.
    ''' </summary>
    Public Function WeekNr(ByVal Datum As String) As Integer
        Dim Tag As Integer
        Dim Tag1 As Integer
        Dim Tage As Integer
        Dim Rest As Integer
        Dim Datum2 As String
        Tag = JulianDay(Datum)
        ' Tag Mod 7 is the weekday, so adding 6 minus it lands on that week's Sunday.
        Tag = Tag + 6 - Tag Mod 7
        Datum2 = Kalenderday(Tag)
        Tag1 = JulianDay(clsCommon.LokalDatum("0101" & Mid(clsCommon.NormDatum(Datum2), 5, 4)))
        Rest = Tag1 Mod 7
        Tage = Tag - Tag1 + Rest
        If Rest <= 3 Then Tage = Tage + 7
        ' Fewer than seven days means the Sunday falls before week 1 of its year.
        If Tage >= 7 Then
            WeekNr = Tage \ 7
        Else
            ' If that Sunday is already in the next year, the week is counted in the date's own
            ' year instead, so "31122020" gives 53.
            If Right$(clsCommon.NormDatum(Datum2), 2) <> Right$(clsCommon.NormDatum(Datum), 2) Then
                Tag = JulianDay(Datum)
                Tag1 = JulianDay(clsCommon.LokalDatum("0101" & Mid(clsCommon.NormDatum(Datum), 5, 4)))
                Rest = Tag1 Mod 7
                Tage = Tag - Tag1 + Rest
                If Rest <= 3 Then Tage = Tage + 7
                WeekNr = Tage \ 7
            Else
                ' Otherwise the date belongs to the last week of the previous year, which is found
                ' by recursing with the day before the first of January; "03012021" gives 53.
                WeekNr = WeekNr(Kalenderday(Tag1 - 1))
            End If
        End If
    End Function

    ''' <summary>
    ''' Builds the day, the month name and the year; "31122024" gives "31. December 2024" under an
    ''' English culture. Val drops the day's leading zero.
    ''' </summary>
    Public Function WordDate(ByVal Datum As String) As String
        Dim wd As String
        Dim rd As String = NormDatum(Datum)
        wd = CStr(Val(Left$(rd, 2))) & ". " & MonthName(Datum) & " "
        ' bei Datum ohne Jahreszahl, das aktuelle zunehmen
        If Len(rd) = 6 Then wd = wd & Mid$(System.DateTime.Now.ToShortDateString, 7, 2)
        ' A six-digit date first gets characters 7-8 of today's short date string, which hold the
        ' century digits under patterns such as dd.MM.yyyy, and then its own two-digit year.
        WordDate = wd & Mid$(rd, 5)
    End Function

    ''' <summary>
    ''' Names come from the current culture. A value of 0 or below returns fixed German text, and
    ''' GetMonthName throws for values above 13.
    ''' </summary>
    Public Function MonthName(ByVal Monat As Integer, Optional ByVal Abgekuerzt As Boolean = False) As String
        If Monat > 0 Then
            If Not Abgekuerzt Then
                MonthName = System.Globalization.DateTimeFormatInfo.CurrentInfo.GetMonthName(Monat)
            Else
                MonthName = System.Globalization.DateTimeFormatInfo.CurrentInfo.GetAbbreviatedMonthName(Monat)
            End If
        Else
            MonthName = "Kein Monat angegeben"
        End If
    End Function

    ''' <summary>
    ''' Chosen over the Integer overload for string arguments. The month is taken from characters
    ''' 3-4 of NormDatum, and an empty string returns fixed German text.
    ''' </summary>
    Public Function MonthName(ByRef Datum As String) As String
        If Len(Datum) > 0 Then
            Return MonthName(CInt(Val(Mid$(NormDatum(Datum), 3, 2))), False)
        Else
            Return "Falscher Monat"
        End If
    End Function

    ''' <summary>
    ''' Returns yyyymmdd, or yymmdd for two-digit years, so plain text comparison orders the dates.
    ''' "12312024" with Date_Form 0 and "31122024" with 1 both give "20241231", and Date_Form 2 text
    ''' is already in that order. Empty input and text starting with "J" give an empty string.
    ''' </summary>
    Public Function DateSort(ByVal Datum As String) As String
        Dim JJJJMMTT As String = String.Empty
        If Len(Datum) > 0 Then
            If Left$(Datum, 1) <> "J" Then
                JJJJMMTT = DateTo6(Datum)
                Select Case Date_Form
                    Case DateFormat.DateFormat0_dmy
                        JJJJMMTT = Mid$(JJJJMMTT, 5, 4) & Left$(JJJJMMTT, 4)
                    Case DateFormat.DateFormat1_mdy
                        JJJJMMTT = Mid$(JJJJMMTT, 5, 4) & Mid$(JJJJMMTT, 3, 2) & Left$(JJJJMMTT, 2)
                    Case DateFormat.DateFormat2_ymd
                End Select
            End If
        End If
        Return JJJJMMTT
    End Function


    ''' <summary>
    ''' Splits a date into numbers through the ByRef parameters; Datum itself is not changed. A
    ''' two-digit year is expanded by a round trip through JulianDay and Kalenderday, so it follows
    ''' JulianDay's window; with a current year of 2024, "311224" yields Jahr 2024.
    ''' </summary>
    Public Sub CToD(ByRef Datum As String, Optional ByRef Tag As Integer = 0, Optional ByRef Monat As Integer = 0, Optional ByRef Jahr As Integer = 0)
        ' Datum nach Tag, Monat, Jahr aufteilen
        ' Alles als Integer
        Dim Datum0 As String
        Datum0 = NormDatum(Datum)
        If Len(Datum0) < 8 Then Datum0 = NormDatum(Kalenderday(JulianDay(Datum)))
        ' Nach Julianischen Kalendar konvertieren, aber mit der Jahresfomat 8 stellig
        Tag = CInt(Val(Left$(Datum0, 2)))
        Monat = CInt(Val(Mid$(Datum0, 3, 2)))
        Jahr = CInt(Val(Mid$(Datum0, 5)))
    End Sub

    ''' <summary>
    ''' Adds days on a 360-day year of twelve 30-day months. The date becomes a bank-day count, the
    ''' sum is split back into year, month and day, and DToC clamps a day 30 in February. For
    ''' "15012024" plus 30, 728295 + 29 = 728324 splits into year 2024, month 2, day 15.
    ''' </summary>
    Public Function AddDayB(ByRef VonDat As String, ByVal Tage As Integer) As String
        ' Datum Vermehrt um n Tage
        Dim Jahr As Integer
        Dim Tag As Integer
        Dim Monat As Integer
        ' Datum in Bankentag konvertieren
        Tage = BankDay(VonDat) + Tage - 1
        ' The −1 above and the +1 here map the first day of year 1 to 0 and back, so the split is
        ' exact at year and month ends. For "31122024" plus 1, 728640 \ 360 = 2024 gives year
        ' 2025, and remainder 0 gives month 1, day 1.
        Jahr = Tage \ 360 + 1
        Tage = Tage Mod 360
        Monat = Tage \ 30 + 1
        Tag = Tage Mod 30 + 1
        ' und jetzt wieder in 8 stelliges Datum konvertieren
        AddDayB = DToC(Tag, Monat, Jahr)
    End Function

    ''' <summary>
    ''' Calendar-day counterpart of AddDayB: the offset is added to the Julian day number, so month
    ''' lengths and leap years come from JulianDay and Kalenderday.
    ''' </summary>
    Public Function AddDayC(ByRef VonDat As String, ByVal Tage As Integer) As String
        ' Datum plus n Tage
        AddDayC = LokalDatum(Kalenderday(JulianDay(VonDat) + Tage))
    End Function

    ''' <summary>
    ''' Counts 360 days per year and 30 per month, with day 31 counted as 30 because CInt(True) is
    ''' −1. "31122024" gives 360 × 2023 + 30 × 11 + 31 − 1 = 728640. The year is read from
    ''' characters 5-8, so a two-digit year is used as written.
    ''' </summary>
    Public Function BankDay(ByVal Datum As String) As Integer
        ' Datum in Bankentage konvertieren
        'vermeidet Überhang für Februar ( wenn Tag >=30 )
        Dim Tag As Integer
        Dim SDat As String
        SDat = NormDatum(Datum)
        Tag = CInt(Val(Left$(SDat, 2)))
        ' Jetzt in Bank-Tage konvertieren
        BankDay = 360 * CInt(Val(Mid$(SDat, 5, 4)) - 1) + (30 * CInt(Val(Mid$(SDat, 3, 2)) - 1) + Tag + CInt(Tag > 30))
    End Function

    ''' <summary>
    ''' Reads and writes rtmMain.gBreak directly; this module keeps no copy.
    ''' </summary>
    Public Property Break() As Boolean
        Get
            Return rtmMain.gBreak
        End Get
        Set(ByVal Value As Boolean)
            rtmMain.gBreak = Value
        End Set
    End Property

    ''' <summary>
    ''' The bank-day difference is positive when BisDat is later. From "28022024" to "01032024" it
    ''' is 61 − 58 = 3 in the month-and-day part, while DifDateC gives 2.
    ''' </summary>
    Public Function DifDateB(ByRef VonDat As String, ByRef BisDat As String) As Integer
        'Differenz zweier Daten in Bankentagen
        Return BankDay(BisDat) - BankDay(VonDat)
    End Function
    Public Function DifDateC(ByRef VonDat As String, ByRef BisDat As String) As Integer
        'Differenz zweier Daten in Kalendertagen
        Return JulianDay(BisDat) - JulianDay(VonDat)
    End Function


    Public Function DateIso8601() As String
        ' Today as "ddMMyyyy", reordered to the locale's order so the overload below can parse it.
        Return DateIso8601(LokalDatum(Now().ToString("ddMMyyyy")))
    End Function

    Public Function DateIso8601(ByVal Datum As String) As String
        'Wandelt das Datum in ein gültiges Iso8601-Datum um.
        Dim ISODatum As String
        ' The Julian round trip expands two-digit years and yields an 8-digit date, which DateSort
        ' turns into yyyymmdd before it is split with hyphens: "31122024" gives "2024-12-31".
        ISODatum = DateSort(Kalenderday(JulianDay(Datum)))
        Return Left(ISODatum, 4) & "-" & Mid(ISODatum, 5, 2) & "-" & Right(ISODatum, 2)
    End Function
    Public Function DateTimeIso8601() As String
        Return DateTimeIso8601(LokalDatum(Now().ToString("ddMMyyyy")), Now.ToString("HH:mm:ss"))
    End Function

    Public Function DateToTime(ByVal Datum As Date) As String
        Return Datum.ToString("HH:mm:ss")
    End Function

    Public Function DateTimeIso8601(ByVal Datum As String) As String
        Return DateTimeIso8601(Datum, String.Empty)
    End Function

    Public Function DateTimeIso8601(ByVal Datum As String, ByVal Zeit As String) As String
        Dim ISOZeit As String
        Dim ISODatTim As String
        ISODatTim = DateIso8601(Datum)
        If Len(Zeit) > 0 Then
            Try
                ' Dots in the time are replaced by Sep_Time before CDate parses it, so "14.30"
                ' becomes "14:30:00" with a colon separator. A time that cannot be parsed is
                ' dropped, and only the date is returned.
                ISOZeit = CDate(Replace(Zeit, ".", Sep_Time)).ToString("HH:mm:ss")
                If Len(ISOZeit) > 0 Then ISODatTim = ISODatTim & "T" & ISOZeit
            Catch ex As Exception

            End Try
        End If
        Return ISODatTim
    End Function

    ''' <summary>
    ''' Reads year, month and day at the fixed positions 1-4, 6-7 and 9-10 of "yyyy-mm-dd" and
    ''' rebuilds a locale-order string with DToC, which also clamps an impossible day. With
    ''' MitPunkten the result goes through DateTo8, so "2024-12-31" becomes "31.12.2024" when
    ''' Sep_Date is a dot. Empty input gives an empty string either way.
    ''' </summary>
    Public Function DateFromIso8601(ByVal DateIso8601 As String, Optional ByVal MitPunkten As Boolean = False) As String
        Dim pJ As Integer
        Dim pM As Integer
        Dim ptd As Integer
        Dim WS6 As String = String.Empty
        If Len(DateIso8601) > 0 Then
            pJ = CInt(Val(Left$(DateIso8601, 4)))
            pM = CInt(Val(Mid$(DateIso8601, 6, 2)))
            ptd = CInt(Val(Mid$(DateIso8601, 9, 2)))
            WS6 = clsCommon.DToC(ptd, pM, pJ)
        End If
        If MitPunkten Then WS6 = DateTo8(WS6)
        Return WS6
    End Function


    ''' <summary>
    ''' Sums the file lengths in Folder and all its subfolders, divides by 1024 raised to the unit's
    ''' value and rounds to two decimals; 3145728 bytes with wsMegaB (2) gives 3. A folder that
    ''' ExistFolder rejects gives 0, and GetFiles throws if a subfolder cannot be read.
    ''' </summary>
    Function WSGetFolderSize(ByVal Folder As String, ByVal Einheit As wsFileSizes) As Double
        If ExistFolder(Folder) Then
            Dim objFolder As New System.IO.DirectoryInfo(Folder)
            Dim objFiles() As System.IO.FileInfo = objFolder.GetFiles("*.*", System.IO.SearchOption.AllDirectories)
            For Each objFile As System.IO.FileInfo In objFiles
                WSGetFolderSize += objFile.Length
            Next
            WSGetFolderSize /= 1024 ^ CInt(Einheit)
        End If
        WSGetFolderSize = Math.Round(WSGetFolderSize, 2)
    End Function

    ''' <summary>
    ''' Each value is the power of 1024 that WSGetFolderSize divides by, from wsByte 0 up to
    ''' wsYottaB 8.
    ''' </summary>
    <System.Runtime.InteropServices.ComVisible(False)>
    Public Enum wsFileSizes
        wsByte
        wsKiloB
        wsMegaB
        wSGigaB
        wsTeraB
        wsPetaB
        wsExaB
        wsZettaB
        wsYottaB
    End Enum

    ''' <summary>
    ''' Each 100 member is its base unit scaled by 100, so one inch is 2540 MM100 and 144000
    ''' TWIPS100.
    ''' </summary>
    Public Enum eMeasureUnits
        ZOLL
        MM
        TWIPS
        POINT
        ZOLL100
        MM100
        TWIPS100
        POINT100
    End Enum
#Region "Konvertierungsroutinen"
    ''' <summary>
    ''' Converts inches into the given unit. The 100 variants reuse the base case and multiply by
    ''' 100, so 1 inch gives 25.4 MM, 2540 MM100 and 1440 TWIPS. ZOLL and any unlisted value return
    ''' the input unchanged.
    ''' </summary>
    Public Function ZollTo(ByVal Einheit As eMeasureUnits, ByVal value As Double) As Double
        Select Case Einheit
            Case eMeasureUnits.MM
                ZollTo = value * FaktorZoll                   'In Millimetern
            Case eMeasureUnits.TWIPS
                ZollTo = value * 1440                         'In Twips-Maßeinheiten
            Case eMeasureUnits.POINT
                ZollTo = value * FaktorZoll * (1 / FaktorPoint) 'In Point-Maßeinheiten
            Case eMeasureUnits.ZOLL100
                ZollTo = ZollTo(eMeasureUnits.ZOLL, value) * 100
            Case eMeasureUnits.MM100
                ZollTo = ZollTo(eMeasureUnits.MM, value) * 100
            Case eMeasureUnits.TWIPS100
                ZollTo = ZollTo(eMeasureUnits.TWIPS, value) * 100
            Case eMeasureUnits.POINT100
                ZollTo = ZollTo(eMeasureUnits.POINT, value) * 100
            Case Else
                ZollTo = value
        End Select
    End Function
    ''' <summary>
    ''' The Size and Rectangle overloads convert each component separately and store it as an
    ''' Integer, so fractions are rounded away; a width of 1 inch converted to MM becomes 25.
    ''' </summary>
    Public Function ZollTo(ByVal Einheit As eMeasureUnits, ByVal s As Drawing.Size) As Drawing.Size
        Dim nsize As New Drawing.Size(ZollTo(Einheit, s.Width), ZollTo(Einheit, s.Height))
        Return nsize
    End Function
    ''' <summary>
    ''' X and Y are scaled like Width and Height, so the position moves along with the size.
    ''' </summary>
    Public Function ZollTo(ByVal Einheit As eMeasureUnits, ByVal r As Drawing.Rectangle) As Drawing.Rectangle
        Dim nsize As New Drawing.Rectangle(ZollTo(Einheit, r.X), ZollTo(Einheit, r.Y), ZollTo(Einheit, r.Width), ZollTo(Einheit, r.Height))
        Return nsize
    End Function
    Public Function ZollTo(ByVal Einheit As eMeasureUnits, ByVal r As Win32.RECT) As Win32.RECT
        r.Top = ZollTo(Einheit, r.Top)
        r.Bottom = ZollTo(Einheit, r.Bottom)
        r.Left = ZollTo(Einheit, r.Left)
        r.Right = ZollTo(Einheit, r.Right)
        Return r
    End Function
    ''' <summary>
    ''' Inverse of ZollTo: it divides by the same factors, and the 100 variants first scale the
    ''' value by 0.01, so 2540 MM100 and 1440 TWIPS both give 1 inch.
    ''' </summary>
    Public Function ToZoll(ByVal Einheit As eMeasureUnits, ByVal value As Double) As Double
        Select Case Einheit
            Case eMeasureUnits.MM
                ToZoll = value * 1 / FaktorZoll                   'In Millimetern
            Case eMeasureUnits.TWIPS
                ToZoll = value * 1 / 1440                         'In Twips-Maßeinheiten
            Case eMeasureUnits.POINT
                ToZoll = value * 1 / (FaktorZoll * (1 / FaktorPoint)) 'In Point-Maßeinheiten
            Case eMeasureUnits.ZOLL100
                ToZoll = ToZoll(eMeasureUnits.ZOLL, value * 0.01)
            Case eMeasureUnits.MM100
                ToZoll = ToZoll(eMeasureUnits.MM, value * 0.01)
            Case eMeasureUnits.TWIPS100
                ToZoll = ToZoll(eMeasureUnits.TWIPS, value * 0.01)
            Case eMeasureUnits.POINT100
                ToZoll = ToZoll(eMeasureUnits.POINT, value * 0.01)
            Case Else
                ToZoll = value
        End Select
    End Function

    Public Function ToZoll(ByVal Einheit As eMeasureUnits, ByVal s As Drawing.Size) As Drawing.Size
        Dim nsize As New Drawing.Size(ToZoll(Einheit, s.Width), ToZoll(Einheit, s.Height))
        Return nsize
    End Function

    Public Function ToZoll(ByVal Einheit As eMeasureUnits, ByVal r As Drawing.Rectangle) As Drawing.Rectangle
        Dim nsize As New Drawing.Rectangle(ToZoll(Einheit, r.X), ToZoll(Einheit, r.Y), ToZoll(Einheit, r.Width), ToZoll(Einheit, r.Height))
        Return nsize
    End Function

    Public Function ToZoll(ByVal Einheit As eMeasureUnits, ByVal r As Win32.RECT) As Win32.RECT
        r.Top = ToZoll(Einheit, r.Top)
        r.Bottom = ToZoll(Einheit, r.Bottom)
        r.Left = ToZoll(Einheit, r.Left)
        r.Right = ToZoll(Einheit, r.Right)
        Return r
    End Function
    ''' <summary>
    ''' Every cross-unit function pivots through inches: MMTo(TWIPS, 10) is ZollTo(TWIPS, 10 / 25.4)
    ''' ≈ 566.93.
    ''' </summary>
    Public Function MMTo(ByVal Einheit As eMeasureUnits, ByVal value As Double) As Double
        Return ZollTo(Einheit, ToZoll(eMeasureUnits.MM, value))
    End Function

    ''' <summary>
    ''' Reverse direction: ToMM(TWIPS, 1440) = 25.4.
    ''' </summary>
    Public Function ToMM(ByVal Einheit As eMeasureUnits, ByVal value As Double) As Double
        Return ZollTo(eMeasureUnits.MM, ToZoll(Einheit, value))
    End Function

    Public Function MMTo(ByVal Einheit As eMeasureUnits, ByVal s As Drawing.Size) As Drawing.Size
        Dim nsize As New Drawing.Size(MMTo(Einheit, s.Width), MMTo(Einheit, s.Height))
        Return nsize
    End Function

    Public Function MMTo(ByVal Einheit As eMeasureUnits, ByVal r As Drawing.Rectangle) As Drawing.Rectangle
        Dim nsize As New Drawing.Rectangle(MMTo(Einheit, r.X), MMTo(Einheit, r.Y), MMTo(Einheit, r.Width), MMTo(Einheit, r.Height))
        Return nsize
    End Function

    Public Function MMTo(ByVal Einheit As eMeasureUnits, ByVal r As Win32.RECT) As Win32.RECT
        r.Top = MMTo(Einheit, r.Top)
        r.Bottom = MMTo(Einheit, r.Bottom)
        r.Left = MMTo(Einheit, r.Left)
        r.Right = MMTo(Einheit, r.Right)
        Return r
    End Function

    Public Function ToMM(ByVal Einheit As eMeasureUnits, ByVal s As Drawing.Size) As Drawing.Size
        Dim nsize As New Drawing.Size(ToMM(Einheit, s.Width), ToMM(Einheit, s.Height))
        Return nsize
    End Function

    Public Function ToMM(ByVal Einheit As eMeasureUnits, ByVal r As Drawing.Rectangle) As Drawing.Rectangle
        Dim nsize As New Drawing.Rectangle(ToMM(Einheit, r.X), ToMM(Einheit, r.Y), ToMM(Einheit, r.Width), ToMM(Einheit, r.Height))
        Return nsize
    End Function

    Public Function ToMM(ByVal Einheit As eMeasureUnits, ByVal r As Win32.RECT) As Win32.RECT
        r.Top = ToMM(Einheit, r.Top)
        r.Bottom = ToMM(Einheit, r.Bottom)
        r.Left = ToMM(Einheit, r.Left)
        r.Right = ToMM(Einheit, r.Right)
        Return r
    End Function

    ''' <summary>
    ''' TwipsTo(MM, 1440) = 25.4, while ToTwips(POINT, 72) ≈ 1440.0009 because FaktorPoint is
    ''' rounded.
    ''' </summary>
    Public Function TwipsTo(ByVal Einheit As eMeasureUnits, ByVal value As Double) As Double
        Return ZollTo(Einheit, ToZoll(eMeasureUnits.TWIPS, value))
    End Function

    Public Function ToTwips(ByVal Einheit As eMeasureUnits, ByVal value As Double) As Double
        Return ZollTo(eMeasureUnits.TWIPS, ToZoll(Einheit, value))
    End Function

    Public Function TwipsTo(ByVal Einheit As eMeasureUnits, ByVal s As Drawing.Size) As Drawing.Size
        Dim nsize As New Drawing.Size(TwipsTo(Einheit, s.Width), TwipsTo(Einheit, s.Height))
        Return nsize
    End Function

    Public Function TwipsTo(ByVal Einheit As eMeasureUnits, ByVal r As Drawing.Rectangle) As Drawing.Rectangle
        Dim nsize As New Drawing.Rectangle(TwipsTo(Einheit, r.X), TwipsTo(Einheit, r.Y), TwipsTo(Einheit, r.Width), TwipsTo(Einheit, r.Height))
        Return nsize
    End Function

    Public Function TwipsTo(ByVal Einheit As eMeasureUnits, ByVal r As Win32.RECT) As Win32.RECT
        r.Top = TwipsTo(Einheit, r.Top)
        r.Bottom = TwipsTo(Einheit, r.Bottom)
        r.Left = TwipsTo(Einheit, r.Left)
        r.Right = TwipsTo(Einheit, r.Right)
        Return r
    End Function

    Public Function ToTwips(ByVal Einheit As eMeasureUnits, ByVal s As Drawing.Size) As Drawing.Size
        Dim nsize As New Drawing.Size(ToTwips(Einheit, s.Width), ToTwips(Einheit, s.Height))
        Return nsize
    End Function

    Public Function ToTwips(ByVal Einheit As eMeasureUnits, ByVal r As Drawing.Rectangle) As Drawing.Rectangle
        Dim nsize As New Drawing.Rectangle(ToTwips(Einheit, r.X), ToTwips(Einheit, r.Y), ToTwips(Einheit, r.Width), ToTwips(Einheit, r.Height))
        Return nsize
    End Function

    Public Function ToTwips(ByVal Einheit As eMeasureUnits, ByVal r As Win32.RECT) As Win32.RECT
        r.Top = ToTwips(Einheit, r.Top)
        r.Bottom = ToTwips(Einheit, r.Bottom)
        r.Left = ToTwips(Einheit, r.Left)
        r.Right = ToTwips(Einheit, r.Right)
        Return r
    End Function

    ''' <summary>
    ''' PointTo(MM, 10) = 10 × 0.352778 = 3.52778 mm, since the 25.4 factors cancel.
    ''' </summary>
    Public Function PointTo(ByVal Einheit As eMeasureUnits, ByVal value As Double) As Double
        Return ZollTo(Einheit, ToZoll(eMeasureUnits.POINT, value))
    End Function

    Public Function ToPoint(ByVal Einheit As eMeasureUnits, ByVal value As Double) As Double
        Return ZollTo(eMeasureUnits.POINT, ToZoll(Einheit, value))
    End Function

    Public Function PointTo(ByVal Einheit As eMeasureUnits, ByVal s As Drawing.Size) As Drawing.Size
        Dim nsize As New Drawing.Size(PointTo(Einheit, s.Width), PointTo(Einheit, s.Height))
        Return nsize
    End Function

    Public Function PointTo(ByVal Einheit As eMeasureUnits, ByVal r As Drawing.Rectangle) As Drawing.Rectangle
        Dim nsize As New Drawing.Rectangle(PointTo(Einheit, r.X), PointTo(Einheit, r.Y), PointTo(Einheit, r.Width), PointTo(Einheit, r.Height))
        Return nsize
    End Function

    Public Function PointTo(ByVal Einheit As eMeasureUnits, ByVal r As Win32.RECT) As Win32.RECT
        r.Top = PointTo(Einheit, r.Top)
        r.Bottom = PointTo(Einheit, r.Bottom)
        r.Left = PointTo(Einheit, r.Left)
        r.Right = PointTo(Einheit, r.Right)
        Return r
    End Function

    Public Function ToPoint(ByVal Einheit As eMeasureUnits, ByVal s As Drawing.Size) As Drawing.Size
        Dim nsize As New Drawing.Size(ToPoint(Einheit, s.Width), ToPoint(Einheit, s.Height))
        Return nsize
    End Function

    Public Function ToPoint(ByVal Einheit As eMeasureUnits, ByVal r As Drawing.Rectangle) As Drawing.Rectangle
        Dim nsize As New Drawing.Rectangle(ToPoint(Einheit, r.X), ToPoint(Einheit, r.Y), ToPoint(Einheit, r.Width), ToPoint(Einheit, r.Height))
        Return nsize
    End Function

    Public Function ToPoint(ByVal Einheit As eMeasureUnits, ByVal r As Win32.RECT) As Win32.RECT
        r.Top = ToPoint(Einheit, r.Top)
        r.Bottom = ToPoint(Einheit, r.Bottom)
        r.Left = ToPoint(Einheit, r.Left)
        r.Right = ToPoint(Einheit, r.Right)
        Return r
    End Function

    ''' <summary>
    ''' The input is in hundredths of a millimetre: MM100To(TWIPS, 2540) = 1440, and ToMM100(MM, 1)
    ''' = 100.
    ''' </summary>
    Public Function MM100To(ByVal Einheit As eMeasureUnits, ByVal value As Double) As Double
        Return ZollTo(Einheit, ToZoll(eMeasureUnits.MM100, value))
    End Function
    Public Function ToMM100(ByVal Einheit As eMeasureUnits, ByVal value As Double) As Double
        Return ZollTo(eMeasureUnits.MM100, ToZoll(Einheit, value))
    End Function
    Public Function MM100To(ByVal Einheit As eMeasureUnits, ByVal s As Drawing.Size) As Drawing.Size
        Dim nsize As New Drawing.Size(MM100To(Einheit, s.Width), MM100To(Einheit, s.Height))
        Return nsize
    End Function
    Public Function MM100To(ByVal Einheit As eMeasureUnits, ByVal r As Drawing.Rectangle) As Drawing.Rectangle
        Dim nsize As New Drawing.Rectangle(MM100To(Einheit, r.X), MM100To(Einheit, r.Y), MM100To(Einheit, r.Width), MM100To(Einheit, r.Height))
        Return nsize
    End Function
    Public Function MM100To(ByVal Einheit As eMeasureUnits, ByVal r As Win32.RECT) As Win32.RECT
        r.Top = MM100To(Einheit, r.Top)
        r.Bottom = MM100To(Einheit, r.Bottom)
        r.Left = MM100To(Einheit, r.Left)
        r.Right = MM100To(Einheit, r.Right)
        Return r
    End Function
    Public Function ToMM100(ByVal Einheit As eMeasureUnits, ByVal s As Drawing.Size) As Drawing.Size
        Dim nsize As New Drawing.Size(ToMM100(Einheit, s.Width), ToMM100(Einheit, s.Height))
        Return nsize
    End Function
    Public Function ToMM100(ByVal Einheit As eMeasureUnits, ByVal r As Drawing.Rectangle) As Drawing.Rectangle
        Dim nsize As New Drawing.Rectangle(ToMM100(Einheit, r.X), ToMM100(Einheit, r.Y), ToMM100(Einheit, r.Width), ToMM100(Einheit, r.Height))
        Return nsize
    End Function
    Public Function ToMM100(ByVal Einheit As eMeasureUnits, ByVal r As Win32.RECT) As Win32.RECT
        r.Top = ToMM100(Einheit, r.Top)
        r.Bottom = ToMM100(Einheit, r.Bottom)
        r.Left = ToMM100(Einheit, r.Left)
        r.Right = ToMM100(Einheit, r.Right)
        Return r
    End Function
#End Region

    ''' <summary>
    ''' The input is in the TWIPS100 scale, so Twips100To(ZOLL, 144000) = 1 inch.
    ''' </summary>
    Public Function Twips100To(ByVal Einheit As eMeasureUnits, ByVal value As Double) As Double
        Return ZollTo(Einheit, ToZoll(eMeasureUnits.TWIPS100, value))
    End Function
    Public Function ToTwips100(ByVal Einheit As eMeasureUnits, ByVal value As Double) As Double
        Return ZollTo(eMeasureUnits.TWIPS100, ToZoll(Einheit, value))
    End Function
    Public Function Twips100To(ByVal Einheit As eMeasureUnits, ByVal s As Drawing.Size) As Drawing.Size
        Dim nsize As New Drawing.Size(Twips100To(Einheit, s.Width), Twips100To(Einheit, s.Height))
        Return nsize
    End Function
    Public Function Twips100To(ByVal Einheit As eMeasureUnits, ByVal r As Drawing.Rectangle) As Drawing.Rectangle
        Dim nsize As New Drawing.Rectangle(Twips100To(Einheit, r.X), Twips100To(Einheit, r.Y), Twips100To(Einheit, r.Width), Twips100To(Einheit, r.Height))
        Return nsize
    End Function
    Public Function Twips100To(ByVal Einheit As eMeasureUnits, ByVal r As Win32.RECT) As Win32.RECT
        r.Top = Twips100To(Einheit, r.Top)
        r.Bottom = Twips100To(Einheit, r.Bottom)
        r.Left = Twips100To(Einheit, r.Left)
        r.Right = Twips100To(Einheit, r.Right)
        Return r
    End Function
    Public Function ToTwips100(ByVal Einheit As eMeasureUnits, ByVal s As Drawing.Size) As Drawing.Size
        Dim nsize As New Drawing.Size(ToTwips100(Einheit, s.Width), ToTwips100(Einheit, s.Height))
        Return nsize
    End Function
    Public Function ToTwips100(ByVal Einheit As eMeasureUnits, ByVal r As Drawing.Rectangle) As Drawing.Rectangle
        Dim nsize As New Drawing.Rectangle(ToTwips100(Einheit, r.X), ToTwips100(Einheit, r.Y), ToTwips100(Einheit, r.Width), ToTwips100(Einheit, r.Height))
        Return nsize
    End Function
    Public Function ToTwips100(ByVal Einheit As eMeasureUnits, ByVal r As Win32.RECT) As Win32.RECT
        r.Top = ToTwips100(Einheit, r.Top)
        r.Bottom = ToTwips100(Einheit, r.Bottom)
        r.Left = ToTwips100(Einheit, r.Left)
        r.Right = ToTwips100(Einheit, r.Right)
        Return r
    End Function
    ''' <summary>
    ''' Point100To(POINT, 7200) = 72 up to floating-point rounding, because all factors except the
    ''' 100 cancel.
    ''' </summary>
    Public Function Point100To(ByVal Einheit As eMeasureUnits, ByVal value As Double) As Double
        Return ZollTo(Einheit, ToZoll(eMeasureUnits.POINT100, value))
    End Function
    Public Function ToPoint100(ByVal Einheit As eMeasureUnits, ByVal value As Double) As Double
        Return ZollTo(eMeasureUnits.POINT100, ToZoll(Einheit, value))
    End Function
    Public Function Point100To(ByVal Einheit As eMeasureUnits, ByVal s As Drawing.Size) As Drawing.Size
        Dim nsize As New Drawing.Size(Point100To(Einheit, s.Width), Point100To(Einheit, s.Height))
        Return nsize
    End Function
    Public Function Point100To(ByVal Einheit As eMeasureUnits, ByVal r As Drawing.Rectangle) As Drawing.Rectangle
        Dim nsize As New Drawing.Rectangle(Point100To(Einheit, r.X), Point100To(Einheit, r.Y), Point100To(Einheit, r.Width), Point100To(Einheit, r.Height))
        Return nsize
    End Function
    Public Function Point100To(ByVal Einheit As eMeasureUnits, ByVal r As Win32.RECT) As Win32.RECT
        r.Top = Point100To(Einheit, r.Top)
        r.Bottom = Point100To(Einheit, r.Bottom)
        r.Left = Point100To(Einheit, r.Left)
        r.Right = Point100To(Einheit, r.Right)
        Return r
    End Function
    Public Function ToPoint100(ByVal Einheit As eMeasureUnits, ByVal s As Drawing.Size) As Drawing.Size
        Dim nsize As New Drawing.Size(ToPoint100(Einheit, s.Width), ToPoint100(Einheit, s.Height))
        Return nsize
    End Function
    Public Function ToPoint100(ByVal Einheit As eMeasureUnits, ByVal r As Drawing.Rectangle) As Drawing.Rectangle
        Dim nsize As New Drawing.Rectangle(ToPoint100(Einheit, r.X), ToPoint100(Einheit, r.Y), ToPoint100(Einheit, r.Width), ToPoint100(Einheit, r.Height))
        Return nsize
    End Function
    Public Function ToPoint100(ByVal Einheit As eMeasureUnits, ByVal r As Win32.RECT) As Win32.RECT
        r.Top = ToPoint100(Einheit, r.Top)
        r.Bottom = ToPoint100(Einheit, r.Bottom)
        r.Left = ToPoint100(Einheit, r.Left)
        r.Right = ToPoint100(Einheit, r.Right)
        Return r
    End Function

End Module
