' Runtime helpers shared across the application: ZIP extraction, XML serialization of WSClass
' objects, process launching, text and key helpers, a geodetic distance, assembly resolution and
' record-level file access with byte locks. Init has to run first, because it stores the program
' id, hooks the global exception handlers and the AssemblyResolve handler, and only then calls
' rtmMain.Init. Resolver passes CefSharp lookups to SearchForAssembly, which tries LoadAssembly in
' several folders in turn and records the folder it found in CEFSharpPath. The WS_* routines turn
' 1-based positions into 0-based FileStream offsets and re-raise I/O errors through Err with the
' file name added, while DB_Lock retries a one-byte lock using the shared clsCommon state F,
' Stopped, StoppedEnabled and NetWait.
Option Strict Off
Option Explicit On


Imports System.IO
Imports System.Xml
Imports System.Runtime.InteropServices
Imports Workshop.Declarations
Imports System.IO.Compression

<ComVisible(False)> _
Partial Public Module clsRtm
    '
    Public PlugInAssemblyPfad As String = Nothing
    Private Const REPLACEFILE_IGNORE_MERGE_ERRORS As Integer = 2
    Private Const REPLACEFILE_IGNORE_ACL_ERRORS As Integer = 4
    Private Const FORMAT_MESSAGE_FROM_SYSTEM As Integer = &H1000
    Private Const FORMAT_MESSAGE_MAX_WIDTH_MASK As Integer = &HFF
    Private Const FORMAT_MESSAGE_IGNORE_INSERTS As Integer = &H200
    Private WithEvents WSInputAssi As frmWSAssistent
    Public Const BUTTON_TESTCAPTION As String = "Abbrechen Abf"
    ''' <summary>
    ''' Set by SearchForAssembly to the folder of the first CefSharp assembly it returns, and only
    ''' while it is still empty, so later loads never move it.
    ''' </summary>
    Public CEFSharpPath As String
    Private Const SHGSI_SMALLICON As Integer = &H1
    '
    '
    Private ButtonExtraH As Integer
    Private ButtonExtraW As Integer
    Private ButtonWidth As Integer
    Private ButtonTextHeight As Integer
    ''' <summary>
    ''' Released by Dispose.
    ''' </summary>
    Private mBanken As clsBanken
    Private mFont As Font
    Private mRTFFont As Font
    Private mTableStopped As Boolean
    Private mTablePath As String
    Private mTableLength As Integer
    Private mKuerzel(,) As String
    Private mOptions As clsWSOptions
    ''' <summary>
    ''' Captured in Init so that the exception and AssemblyResolve handlers are attached to the
    ''' current application domain.
    ''' </summary>
    Private mCurrentDomain As AppDomain
    '
    '
    Public Function WSZipExtractToDirectory(ByVal ZipFileName As String, ByVal ZielPfadName As String, Optional ByVal Overwrite As Boolean = False) As Boolean

        ' Both hold the resolved full path of one entry and its folder during the manual overwrite
        ' loop.
        Dim ZielDatei As String
        Dim ZielOrdner As String

        Try

            ' Without Overwrite the framework extraction is used, which throws if a target file
            ' already exists; the exception becomes a False result.
            If Overwrite = False Then
                ZipFile.ExtractToDirectory(ZipFileName, ZielPfadName)
            Else
                ' leider gibt es keine Overwrite Option in 'ExtractToDirectory'
                ' also von Hand:
                Using zipArchive As ZipArchive = ZipFile.OpenRead(ZipFileName)
                    '
                    Dim ZielVoll As String = IO.Path.GetFullPath(If(String.IsNullOrEmpty(ZielPfadName), ".", ZielPfadName))
                    ' The trailing separator keeps the prefix check below exact: a target of
                    ' C:\Ziel would otherwise also accept an entry that resolves to
                    ' C:\Ziel2\x.txt.
                    If Not (ZielVoll.EndsWith(IO.Path.DirectorySeparatorChar) OrElse ZielVoll.EndsWith(IO.Path.AltDirectorySeparatorChar)) Then
                        ZielVoll &= IO.Path.DirectorySeparatorChar
                    End If
                    '
                    For Each entry As ZipArchiveEntry In zipArchive.Entries
                        ' GetFullPath collapses any ".." in the entry name before the prefix
                        ' comparison, so an entry such as ..\a.txt resolves outside ZielVoll and
                        ' is rejected.
                        ZielDatei = IO.Path.GetFullPath(System.IO.Path.Combine(ZielVoll, entry.FullName))
                        If Not ZielDatei.StartsWith(ZielVoll, StringComparison.OrdinalIgnoreCase) Then
                            ' The exception is caught below and the whole call returns False;
                            ' files already written by earlier entries remain on disk.
                            Throw New IOException("Eintrag '" & entry.FullName & "' liegt außerhalb des Zielverzeichnisses.")
                        End If
                        ZielOrdner = IO.Path.GetDirectoryName(ZielDatei)
                        If String.IsNullOrEmpty(ZielOrdner) = False Then
                            If Not ExistFolder(ZielOrdner) Then
                                CreatePath(ZielOrdner)
                            End If
                        End If
                        ' An entry with an empty Name is a folder entry, so only its folder was
                        ' created above; file entries are written with overwrite enabled.
                        If String.IsNullOrEmpty(entry.Name) = False Then entry.ExtractToFile(ZielDatei, True)
                    Next
                    '
                End Using
            End If
            '
            Return True

        Catch ex As Exception

            Return False

        End Try

    End Function
    '
    Public Function GUIDToString() As String
        '
        Return System.Guid.NewGuid.ToString
        '
    End Function

    ''' <summary>
    ''' Serializes DataObject as the given Typ to the file Datei; a failure inside Serialize yields
    ''' False, while an exception from XmlWriter.Create reaches the caller.
    ''' </summary>
    Public Function WSXMLSerialize(ByVal Datei As String, ByVal DataObject As WSClass, ByVal Typ As Type, ByVal XMLWriterSettings As XmlWriterSettings) As Boolean
        '
        Dim serializer As New System.Xml.Serialization.XmlSerializer(Typ)
        Dim XMLWriter As XmlWriter
        '
        Dim ret As Boolean = True

        '
        XMLWriter = XmlWriter.Create(Datei, XMLWriterSettings)

        If Not XMLWriter Is Nothing Then
            Try
                serializer.Serialize(XMLWriter, DataObject)
            Catch ex As Exception
                ret = False
            Finally
                ' Closing in Finally releases the file even after a failed serialization, which
                ' may leave a partly written file behind.
                XMLWriter.Close()
            End Try
        End If
        '
        Return ret
        '
    End Function

    ''' <summary>
    ''' Returns the deserialized object as WSClass, or Nothing when deserialization or the cast
    ''' fails; a missing or locked file throws from the FileStream constructor, which is not inside
    ''' the Try.
    ''' </summary>
    Public Function WSXMLDeserialize(ByVal Datei As String, ByVal Typ As Type) As WSClass
        '
        Dim retOb As Object = Nothing
        Dim retWSClass As WSClass = Nothing
        '
        Dim deserializer As New System.Xml.Serialization.XmlSerializer(Typ)
        Dim fs As New FileStream(Datei, FileMode.Open)
        '
        If Not fs Is Nothing Then
            Try
                ' Any deserialization error is swallowed, so retOb stays Nothing and the method
                ' returns Nothing.
                retOb = deserializer.Deserialize(fs)
            Catch ex As Exception

            Finally
                fs.Close()
            End Try
        End If

        If retOb IsNot Nothing Then
            Try
                retWSClass = DirectCast(retOb, WSClass)
            Catch ex As Exception
                retWSClass = Nothing
            End Try
        End If
        '
        Return retWSClass
    End Function

    ''' <summary>
    ''' True means ShellExecuteIntern returned 0, that is, the process started; the whole string is
    ''' used as the file name, with no verb or arguments.
    ''' </summary>
    Public Function ShellExecute(ByVal ExecuteString As String) As Boolean

        Dim RC As Integer

        RC = ShellExecuteIntern(ExecuteString)

        Return (RC = 0)

    End Function
    ''' <summary>
    ''' The arguments go to ShellExecuteIntern in a different order (File first, then Operation and
    ''' Parameters).
    ''' </summary>
    Public Function ShellExecute(ByVal Operation As String, ByVal File As String, ByVal Parameters As String) As Boolean

        Dim RC As Integer

        RC = ShellExecuteIntern(File, Operation, Parameters)

        Return (RC = 0)

    End Function
    ''' <summary>
    ''' Returns the exit code of the started process, or -1 when it could not be started.
    ''' </summary>
    Public Function ShellExecuteAndWait(ByVal File As String, Optional ByVal Operation As String = Nothing, Optional ByVal Parameters As String = Nothing) As Integer
        '
        Return ShellExecuteIntern(File, Operation, Parameters, True)
        '
    End Function

    ''' <summary>
    ''' Without Wait the result is 0 on a successful start; with Wait it is the process exit code;
    ''' any other failure gives -1.
    ''' </summary>
    Private Function ShellExecuteIntern(ByVal File As String, Optional ByVal Operation As String = Nothing, Optional ByVal Parameters As String = Nothing, Optional ByVal Wait As Boolean = False) As Integer
        '
        'implementiert im Framework vs 2012: https://msdn.microsoft.com/de-de/library/system.diagnostics.processstartinfo.useshellexecute(v=vs.110).aspx
        Using myProcess As New Process()
            With myProcess.StartInfo

                .FileName = File
                .ErrorDialog = True

                If Operation IsNot Nothing Then
                    ' Verb and Arguments are only set for non-empty text, so both Nothing and ""
                    ' leave the StartInfo defaults in place.
                    If Len(Operation) > 0 Then .Verb = Operation
                End If

                If Parameters IsNot Nothing Then
                    If Len(Parameters) > 0 Then .Arguments = Parameters
                End If


            End With

            Try
                myProcess.Start()
                If Wait Then
                    '
                    myProcess.WaitForExit()
                    Return myProcess.ExitCode
                Else
                    Return 0
                End If
            Catch ex As System.ComponentModel.Win32Exception When IO.Path.DirectorySeparatorChar = "/"c AndAlso Parameters Is Nothing
                ' Mono (from 6.6) no longer hands an address or a document to the desktop's opener itself: xdg-open takes it.
                Return ShellExecuteIntern("xdg-open", Nothing, """" & File & """", Wait)
            Catch ex As Exception
                Return -1

            End Try

        End Using
    End Function

    Public Function VB6App() As Boolean

        ' True when rtmMain.VB6AppPath is non-empty; in that case Nachricht writes nothing.
        Return Len(rtmMain.VB6AppPath) > 0

    End Function
    Friend Sub Dispose()
        '
        mBanken = Nothing
        '
    End Sub
    ''' <summary>
    ''' Writes Message into the first item of the main form's status bar, and only when the main
    ''' form exists and the bar has at least one item.
    ''' </summary>
    Public Sub Nachricht(ByRef Message As String)
        If VB6App() = False Then
            If WSStart.MainForm IsNot Nothing Then
                If WSStart.MainForm.Statusleiste.Items.Count > 0 Then
                    WSStart.MainForm.Statusleiste.Items(0).Text = Message
                End If
            End If
        End If
    End Sub

    Public Function WSTimer() As Double
        ' Seconds since midnight including fractions, e.g. 13:30:00 gives 48600; the value starts
        ' again at 0 after midnight, so differences across midnight turn negative.
        Return System.DateTime.Now.TimeOfDay.TotalSeconds
    End Function
    ''' <summary>
    ''' Groups the IBAN in blocks of four separated by spaces, e.g. 22 characters give JMax = 22 \ 4
    ''' + 1 = 6 blocks of 4,4,4,4,4,2; Nothing or an empty string gives "".
    ''' </summary>
    Public Function PrintFriendlyIBAN(ByVal IBAN As String) As String
        '
        PrintFriendlyIBAN = String.Empty
        '
        If IBAN IsNot Nothing Then
            If IBAN.Length > 0 Then

                Dim I As Integer
                Dim JMax As Integer
                '
                JMax = IBAN.Length \ 4 + 1
                For I = 1 To JMax
                    PrintFriendlyIBAN &= Mid(IBAN, (I - 1) * 4 + 1, 4) & " "
                Next
                ' When the length is a multiple of four the last Mid returns "", leaving a double
                ' trailing space, which Trim removes.
                PrintFriendlyIBAN = Trim(PrintFriendlyIBAN)
                '
            End If
        End If

    End Function
    ''' <summary>
    ''' Arguments are longitude then latitude for each point, in degrees; they are converted to arc
    ''' seconds, and rad turns arc seconds into radians.
    ''' </summary>
    Public Function GeoDistance(ByVal StartLaenge As Double, ByVal StartBreite As Double, ByVal ZielLaenge As Double, ByVal ZielBreite As Double) As Double

        ' Ausgangsgroessen in Sekunden umrechnen
        Dim StartBreiteSek As Double
        Dim StartLaengeSek As Double
        Dim ZielBreiteSek As Double
        Dim ZielLaengeSek As Double

        Dim flae, pi2, r2, rad As Double
        pi2 = Math.Atan(1) * 4                  ' Berechne Pi
        flae = 206264.80625                     ' DMS in Sekunden
        r2 = flae * flae                        ' 1 durch Quadrat
        '
        StartBreiteSek = StartBreite * 3600
        StartLaengeSek = StartLaenge * 3600
        ZielBreiteSek = ZielBreite * 3600
        ZielLaengeSek = ZielLaenge * 3600
        rad = pi2 / 3600 / 180                  ' Sekunden in Bogenmass

        ' Berechne die Entfernung
        '
        Dim gbog, rbog As Double                ' Azimut und Laenge
        Dim B0 As Double                        ' mittlere Breite
        Dim u, cosu As Double                   ' mittl. Krümmungshalbmesser
        Dim tsinb, tanb, sinb As Double
        Dim n, s, ab As Double
        Dim vn, calpha3 As Double
        Dim B1, sinc2 As Double
        Dim alpha As Double                     ' Azimutwinkel
        Dim sinu As Double
        Dim k, k1, k2, k3 As Double             ' Hilfswerte
        Dim lat2 As Double
        '
        B0 = 0.5 * (StartBreiteSek + ZielBreiteSek) * rad       ' mittlere Breite
        tsinb = Math.Sin(B0)                     ' Vor.: Sinus und Cosinus
        tsinb = tsinb * tsinb
        cosu = Math.Cos(B0)
        u = 0.0067192188 * cosu * cosu           'Quad. 2.num. Excentrizitaet
        cosu = Math.Sqrt(1 + (u))                'Gross-n /a
        ab = 0.0323431 * cosu                    'Gross-u (krümmungshalbm.)
        tanb = Math.Tan(B0)                      'tan
        calpha3 = tanb * tanb                    'tan Quad

        k1 = (u / (24 * r2 * (1 + u) * (1 + u)))
        k = 1 + u + (6 * u * calpha3)
        k2 = -k1 * (3 * calpha3 + k)
        k3 = -u / (12 * r2)
        ' Folgende Entfernungen
        gbog = Math.Abs(StartBreiteSek - ZielBreiteSek)
        rbog = Math.Abs(ZielLaengeSek - StartLaengeSek)
        vn = cosu * rbog * (1 + k2 * gbog * gbog + k3 * rbog * rbog * tsinb)
        ' Formeln beruhen auf {EMDC 1982)
        ' Dabei werden max 10m (!!)einfache Genauigkeit erreicht
        ' Bestimme Azimut (gegen Norden)
        lat2 = Math.Atan(0.99665723 * Math.Tan(StartBreiteSek * rad))
        B1 = Math.Atan(0.99665723 * Math.Tan(ZielBreiteSek * rad))
        sinb = Math.Sin(0.5 * (B1 - lat2))
        sinu = Math.Sin(vn * rad * 0.5)
        sinc2 = Math.Sqrt(sinb * sinb + Math.Cos(lat2) * Math.Cos(B1) * sinu * sinu)
        '
        If sinc2 = 1 Then
            'Fall: s->0
            alpha = 0
        Else
            ' 2 * atan(x / sqrt(1 - x^2)) equals 2 * asin(x), so alpha is the central angle,
            ' converted to degrees below.
            alpha = 2 * Math.Atan(sinc2 / Math.Sqrt(1 - sinc2 * sinc2))
            ' Umrechnen in Grad
            alpha = alpha / pi2 * 180
        End If

        n = k1 * (calpha3 - k)
        ' The angle is divided by ab together with the same style of correction terms, and the
        ' result is then scaled by 3.6.
        s = alpha / (ab * (1 + n * gbog * gbog + k3 * rbog * rbog * tsinb))
        '
        GeoDistance = s * 3.6

    End Function

    ''' <summary>
    ''' Returns the smallest 1-based position, at or after Start, of any single character in
    ''' Zeichen, compared case-sensitively; e.g. Text "a,b;c" and Zeichen ";," give 2. It returns 0
    ''' for empty input or when nothing is found.
    ''' </summary>
    Public Function InstrAny(ByVal Text As String, ByVal Zeichen As String, Optional ByVal Start As Integer = 1) As Integer
        '
        If Len(Text) > 0 Then
            If Len(Zeichen) > 0 Then
                '
                If Start < 1 Then Start = 1
                '
                Dim I As Integer
                Dim Pos As Integer
                Dim MinPos As Integer = Len(Text) + 1
                '
                If Start < MinPos Then
                    For I = 1 To Len(Zeichen)
                        Pos = InStr(Start, Text, Mid(Zeichen, I, 1), CompareMethod.Binary)
                        If Pos > 0 Then
                            If Pos < MinPos Then MinPos = Pos
                        End If
                    Next
                    If Not (MinPos > Len(Text)) Then Return MinPos
                End If
                '
            End If
        End If
        '
        Return 0
        '
    End Function

    ''' <summary>
    ''' File length in bytes, or 0 when Exist reports that the file is missing, so an empty file and
    ''' a missing file look the same.
    ''' </summary>
    Friend Function LofAPI(ByVal Datei As String) As Long
        If Exist(Datei) Then
            ' vereinfacht mit GetFileInfo
            Dim fileInfo As System.IO.FileInfo = My.Computer.FileSystem.GetFileInfo(Datei)
            LofAPI = fileInfo.Length
        Else
            LofAPI = 0
        End If

    End Function

    Friend Function LofAPI(ByVal FileSt As FileStream) As Long

        Return FileSt.Length

    End Function
''' <summary>
''' Turns one Keys value, including modifier flags, into SendKeys syntax, e.g. Keys.Control Or
''' Keys.Tab becomes "^{TAB}".
''' </summary>
Public Sub wsSendKeys(ByVal Keys As System.Windows.Forms.Keys)


        Dim SK As String
        Dim AltStrg As String


        SK = String.Empty
        AltStrg = String.Empty

        ' Each modifier flag is removed from Keys after it is added to the prefix, so the Select
        ' Case below only sees the base key.
        If (Keys And Keys.Shift) = Keys.Shift Then
            AltStrg = AltStrg & "+"
            Keys = Keys And (Not Keys.Shift)
        End If
        If (Keys And Keys.Control) = Keys.Control Then
            AltStrg = AltStrg & "^"
            Keys = Keys And (Not Keys.Control)
        End If
        If (Keys And Keys.Alt) = Keys.Alt Then
            AltStrg = AltStrg & "%"
            Keys = Keys And (Not Keys.Alt)
        End If

        Select Case Keys
            Case Keys.Back
                SK = "BACKSPACE"
            Case Keys.Pause
                SK = "BREAK"
            Case Keys.Down
                SK = "DOWN"
            Case Keys.End
                SK = "END"
            Case Keys.Delete
                SK = "DEL"
            Case Keys.Tab
                SK = "TAB"
            Case Keys.Return
                SK = "ENTER"
            Case Keys.PageUp
                SK = "PGUP"
            Case Keys.PageDown
                SK = "PGDN"
            ' Unmapped keys, including a value that carried only modifiers, show a message and
            ' send nothing, because SK stays empty.
            Case Else
                WSMsgBox("Für '" & Keys.ToString & "' gibt es in 'wsSendKeys' noch keine Zuweisung (Select case)", "wsSendkeys", Declarations.WSMsgBoxButtons.OKOnly, Declarations.TDStandardIcon.Information, Nothing)
        End Select

        If Len(SK) > 0 Then
            System.Windows.Forms.SendKeys.Send(AltStrg & "{" & SK & "}")
        End If


    End Sub
    ''' <summary>
    ''' FindExact matches the whole text, else a prefix, both ignoring case. It returns -1 when
    ''' nothing is found or the control is Nothing.
    ''' </summary>
    Public Function FindStringinListControl(ByVal ListControl As System.Windows.Forms.Control, ByVal SearchText As String, Optional ByVal FindExact As Boolean = True, Optional ByVal DoSelect As Boolean = True) As Integer

        Dim FoundIndex As Integer
        FoundIndex = -1
        '
        On Error Resume Next
        '
        If ListControl IsNot Nothing Then
            '
            If TypeOf ListControl Is System.Windows.Forms.ListBox Then

                With DirectCast(ListControl, System.Windows.Forms.ListBox)

                    FoundIndex = If(FindExact, .FindStringExact(SearchText), .FindString(SearchText))

                    If DoSelect = True Then
                        If FoundIndex >= 0 Then
                            .SelectedIndex = FoundIndex
                            .SelectedItem = .Items(FoundIndex)
                        End If
                    End If

                End With

            Else

                ' Every control that is not a ListBox goes through this ComboBox branch.
                With DirectCast(ListControl, System.Windows.Forms.ComboBox)

                    FoundIndex = If(FindExact, .FindStringExact(SearchText), .FindString(SearchText))

                    If DoSelect = True Then
                        If FoundIndex >= 0 Then
                            .SelectedIndex = FoundIndex
                            .SelectedItem = .Items(FoundIndex)
                        End If
                    End If

                End With

            End If
            '
        End If
        '
        On Error GoTo 0
        '
        Return FoundIndex
        '
    End Function

    ''' <summary>
    ''' Encodes the text with the system default code page and decodes those bytes as UTF-8, which
    ''' repairs UTF-8 text that was read as ANSI; on a Windows-1252 system "Ã¼" becomes "ü". Nothing
    ''' returns Nothing.
    ''' </summary>
    Public Function UTF8ToAnsi(ByVal Text As String) As String
        If Text IsNot Nothing Then
            Return System.Text.Encoding.UTF8.GetString(System.Text.Encoding.Default.GetBytes(Text))
        End If
    End Function
    ''' <summary>
    ''' The reverse mapping: the UTF-8 bytes of the text are decoded with the default code page.
    ''' </summary>
    Public Function AnsiToUTF8(ByVal Text As String) As String
        If Text IsNot Nothing Then
            Return System.Text.Encoding.Default.GetString(System.Text.Encoding.UTF8.GetBytes(Text))
        End If
    End Function

    Public Sub Init(ByVal AppProgID As String)
        '
        clsCommon.PROG_ID = AppProgID
        mCurrentDomain = AppDomain.CurrentDomain
        '
        If Not WSStart.IstIde OrElse ExtensionMethods.ToInteger(RegLesen(HKeys.HKEY_CURRENT_USER, "", "IdeErrorHandling")) > 0 Then
            AddHandler System.Windows.Forms.Application.ThreadException, AddressOf ErrPtnr.ThreadErrorHandler
            Try
                ' SetUnhandledExceptionMode throws once windows have been created, so the error is
                ' ignored and the handlers above still apply.
                System.Windows.Forms.Application.SetUnhandledExceptionMode(System.Windows.Forms.UnhandledExceptionMode.CatchException)
            Catch ex As Exception
            End Try
            AddHandler mCurrentDomain.UnhandledException, AddressOf ErrPtnr.DomainErrorHandler
        End If
        '
        AddHandler mCurrentDomain.AssemblyResolve, AddressOf Resolver
        '
        rtmMain.Init()
        '
    End Sub

    Public Sub RtmProgInit()
        ErrPtnr.CheckForErrorReport()
    End Sub

    ''' <summary>
    ''' Only requests whose name starts with CefSharp are handled; every other name gets Nothing, so
    ''' the runtime's normal load failure applies.
    ''' </summary>
    Private Function Resolver(ByVal sender As Object, ByVal args As ResolveEventArgs) As System.Reflection.Assembly
        '
        Dim ret As System.Reflection.Assembly = Nothing
        '
        If args.Name.StartsWith("CefSharp", StringComparison.CurrentCultureIgnoreCase) Then
            ret = SearchForAssembly("CefSharp", MakePath(New String() {"NET", "CEFSharp"}), args)
        End If
        '
        Return ret
        '
    End Function

    ''' <summary>
    ''' Search order: an already loaded assembly with the same full name, then Name.dll in the
    ''' platform subfolder (x64 or x86) of the Workshop folder under common program files, of the
    ''' application base, of the plug-in folder, and finally next to a loaded assembly whose name
    ''' contains the short name.
    ''' </summary>
    Friend Function SearchForAssembly(ByVal Name As String, ByVal SubPath As String, ByVal args As ResolveEventArgs) As System.Reflection.Assembly
        '
        Dim ret As System.Reflection.Assembly = Nothing
        Dim Plattform As String = Nothing
        Dim DllName As String
        Dim Pfad As String
        Dim Assemblies() As System.Reflection.Assembly = Nothing
        Dim KurzName As String = Nothing
        Dim Treffer As Integer = -1
        '
        If Len(Name) > 0 Then
            Try
                Plattform = If(Environment.Is64BitProcess, "x64", "x86")
                ' The file name comes from the simple name in args.Name, e.g. "CefSharp.Core,
                ' Version=..." gives "CefSharp.Core.dll" and the short name "CefSharp".
                DllName = args.Name.Split(New Char() {","c}, 2)(0) & ".dll"
                Assemblies = AppDomain.CurrentDomain.GetAssemblies()
                '
                Dim I As Integer
                If Assemblies IsNot Nothing Then
                    KurzName = DllName.Split(New Char() {"."c}, 2)(0)
                    For I = 0 To Assemblies.Count - 1
                        With Assemblies(I)
                            If .FullName = args.Name Then
                                ret = Assemblies(I)
                                Exit For
                            End If
                            ' Treffer keeps the last loaded assembly whose full name contains the
                            ' short name, ignoring case; its folder is the final fallback.
                            If .FullName.ToUpper.Contains(KurzName.ToUpper) Then Treffer = I
                        End With
                    Next
                End If
                '
                If ret Is Nothing Then
                    ret = LoadAssembly(MakePath(New String() {GetFolderPath(Environment.SpecialFolder.CommonProgramFiles), "Workshop", SubPath}), Plattform, DllName)
                    If ret Is Nothing Then ret = LoadAssembly(AppDomain.CurrentDomain.SetupInformation.ApplicationBase, Plattform, DllName)
                    If ret Is Nothing Then
                        If PlugInAssemblyPfad IsNot Nothing Then ret = LoadAssembly(PathName(PlugInAssemblyPfad), Plattform, DllName)
                    End If
                    If ret Is Nothing Then
                        If Treffer > -1 Then
                            Pfad = PathName(Assemblies(Treffer).Location)
                            ' If that folder contains the platform name, the path is cut before
                            ' it, dropping the separator too: "C:\A\x64" gives I = 5 and
                            ' Left(Pfad, 4) = "C:\A", and the platform folder is then appended
                            ' again by LoadAssembly.
                            I = Pfad.LastIndexOf(Plattform)
                            If I > -1 Then
                                Pfad = Left(Pfad, I - 1)
                            Else
                                ' Without a platform folder in the path, the DLL is looked for
                                ' directly in that folder.
                                Plattform = Nothing
                            End If
                            ret = LoadAssembly(Pfad, Plattform, DllName)
                        End If
                    End If
                End If
                '
                If ret IsNot Nothing Then
                    If Name.ToUpper.Contains("CEFSHARP") Then
                        If Len(CEFSharpPath) = 0 Then CEFSharpPath = PathName(ret.Location)
                    End If
                End If
                '
            Catch ex As Exception
                ' Errors are logged through ErrPtnr and the method returns Nothing, or an assembly
                ' already found before the error.
                ErrPtnr.ErstelleFehlerprotokoll(ex, "Fehler in SearchForAssembly", Nothing)
            End Try
        End If
        '
        Return ret
        '
    End Function

    ''' <summary>
    ''' Combines the three parts into one file path and loads that file; a missing file or a load
    ''' error gives Nothing. A Nothing ProcessPath becomes "", which Path.Combine skips.
    ''' </summary>
    Public Function LoadAssembly(ByVal DomainPath As String, ByVal ProcessPath As String, ByVal AssemblyName As String) As System.Reflection.Assembly
        '
        If ProcessPath Is Nothing Then ProcessPath = String.Empty
        '
        Dim DateiName As String = System.IO.Path.Combine(DomainPath, ProcessPath, AssemblyName)
        Dim ret As System.Reflection.Assembly
        '
        If System.IO.File.Exists(DateiName) Then
            Try
                ret = System.Reflection.Assembly.LoadFile(DateiName)
            Catch ex As Exception
                ret = Nothing
            End Try
        Else
            ret = Nothing
        End If
        '
        Return ret
        '
    End Function

    ''' <summary>
    ''' Returns Nothing instead of a reader whose file could not be opened.
    ''' </summary>
    Public Function OpenWSStream(ByVal FileName As String) As WSStreamReader
        '
        Dim ret As New WSStreamReader(FileName)
        '
        If Not ret.IsOpen Then ret = Nothing
        '
        Return ret
        '
    End Function

    ''' <summary>
    ''' Locks Count bytes from Position of the FileStream; any lock conflict or error is reported as
    ''' False instead of an exception.
    ''' </summary>
    Public Function LockAPI(ByVal Handle As FileStream, ByVal Position As Long, ByVal Count As Integer) As Boolean
        '
        Try
            Handle.Lock(Position, Count)
            Return True
        Catch ex As Exception
            Return False
        End Try
        '
    End Function

    Public Function UnlockAPI(ByVal Handle As FileStream, ByVal Position As Long, ByVal Count As Integer) As Boolean
        '
        Try
            Handle.Unlock(Position, Count)
            Return True
        Catch ex As Exception
            Return False
        End Try
        '
    End Function

    ''' <summary>
    ''' Locks the single byte at the 1-based position Satz, retrying until it succeeds, the user
    ''' stops or the wait rule ends it; True only when the lock was taken.
    ''' </summary>
    Public Function DB_Lock(ByVal FileNummer As FileStream, ByVal Satz As Integer, ByVal Warten As Integer, Optional ByVal DB As Boolean = True) As Boolean
        '
        On Error GoTo Fehler
        '
        Dim Rec As Integer
        Dim Msg As String
        Dim StartZeit As Date
        Dim MsgShown As Boolean
        ' StoppedEnabled is forced on so the user can cancel the wait through clsCommon.Stopped,
        ' and is set back to False at the end only if it was off before.
        Dim OldStoppedEnabled As Boolean = clsCommon.StoppedEnabled
        '
        clsCommon.StoppedEnabled = True
        '
        If DB Then
            ' In DB mode the record number is derived from the position, e.g. Satz 31 gives (31 -
            ' 11) \ 10 = 2; Rec 0 selects a different message when asking the user.
            Rec = (Satz - 11) \ 10
        Else
            Rec = Satz
        End If
        '
        StartZeit = Now
        Do
            FileNummer.Lock(Satz - 1, 1)
            ' The lock counts as taken when clsCommon.F is 0 after this call; a failing Lock first
            ' goes through the Fehler handler.
            RtmErrorhandler(70, "DB_Lock")
            If clsCommon.F = 0 Then
                DB_Lock = True
                Exit Do
            End If
            If clsCommon.Stopped Then
                clsCommon.F = 70
                Exit Do
            End If
            ' Within NetWait * |Warten| seconds the lock is retried silently, e.g. NetWait 2 and
            ' Warten 3 give 6 seconds.
            If (Now - StartZeit).TotalSeconds < clsCommon.NetWait * Math.Abs(Warten) Then
                DoEvents()
            ElseIf Warten = 0 Then
                DoEvents()
                If Not ((Now - StartZeit).TotalSeconds < clsCommon.NetWait) Then
                    If DB Then
                        Msg = RtmMsg(44)
                    Else
                        Msg = RtmMsg(43) & Str(Satz)
                    End If
                    Nachricht("Datei """ & FileNummer.Name & """: " & Msg)
                    MsgShown = True
                    StartZeit = Now
                End If
            ElseIf Warten > 0 Then
                If DB Then
                    If Rec = 0 Then
                        Msg = RtmMsg(44)
                    Else
                        Msg = RtmMsg(61) & Str(Satz)
                    End If
                Else
                    Msg = CStr(61)
                End If
                If WSMsgBox("Datei """ & FileNummer.Name & """: " & Msg & RtmMsg(6), "Frage", Declarations.WSMsgBoxButtons.YesNo) = TaskDialogResult.Yes Then
                    StartZeit = Now
                Else
                    clsCommon.F = 70
                    Exit Do
                End If
            Else
                Exit Do
            End If
        Loop
        '
        If MsgShown Then
            ' Clears the waiting message written earlier by Nachricht.
            ClearMsg()
        End If
        If Not OldStoppedEnabled Then
            clsCommon.StoppedEnabled = False
        End If
        '
        Exit Function
        '
Fehler:
        ' When clsCommon.FE_ is 0 after handling, Resume retries the failing statement; otherwise
        ' execution continues with the next statement of the loop.
        RtmErrorhandler(-2, "DB_Lock")
        If clsCommon.FE_ = 0 Then
            Resume
        End If
        Resume Next
        '
    End Function

    ''' <summary>
    ''' Unlocks the byte locked by DB_Lock for the same Satz; errors such as an unlock without a
    ''' lock are ignored.
    ''' </summary>
    Public Sub DB_Unlock(ByRef FS As FileStream, ByVal Satz As Integer)
        '
        If FS IsNot Nothing Then
            Try
                FS.Unlock(Satz - 1, 1)
            Catch
            End Try
        End If
        '
    End Sub

    Public Sub DoEvents()
        System.Windows.Forms.Application.DoEvents()
    End Sub

    Public Function WS_Input(ByRef File As WSStreamReader) As String
        Return File.Input()
    End Function

    Public Function WS_ReadLine(ByRef File As StreamReader) As String
        Return WS_LineInput(File)
    End Function

    Public Function WS_ReadLine(ByRef File As WSStreamReader) As String
        Return WS_LineInput(File)
    End Function

    ''' <summary>
    ''' Returns the next line, or Nothing at end of stream as StreamReader does; read errors are
    ''' raised again through Err with the file name added.
    ''' </summary>
    Public Function WS_LineInput(ByRef File As StreamReader) As String
        '
        Dim ret As String = String.Empty
        '
        Try
            ret = File.ReadLine()
        Catch ex As Exception
            Err.Raise(Err.Number, "clsRtm:WS_Input", "Datei: " & DirectCast(File.BaseStream, FileStream).Name & ": " & Err.Description)
        End Try
        '
        Return ret
        '
    End Function

    Public Function WS_LineInput(ByRef File As WSStreamReader) As String
        '
        Dim ret As String = String.Empty
        '
        Try
            ret = File.ReadLine()
        Catch ex As Exception
            Err.Raise(Err.Number, "clsRtm:WS_Input", "Datei: " & File.Name & ": " & Err.Description)
        End Try
        '
        Return ret
        '
    End Function

    Public Sub WS_Print(ByRef File As StreamWriter, ByVal A As String)
        '
        Try
            File.WriteLine(A)
            ' Flushing after every line puts each line in the file at once, so other readers of
            ' the file see it.
            File.Flush()
        Catch ex As Exception
            Err.Raise(Err.Number, "clsRtm:WS_Print", "Datei: " & DirectCast(File.BaseStream, FileStream).Name & ": " & Err.Description)
        End Try
        '
    End Sub

    ''' <summary>
    ''' Position is 1-based and is passed to GetAPI as a 0-based offset; nothing is read when the
    ''' handle is closed, and the result is still True.
    ''' </summary>
    Public Function WS_Get(ByRef File As FileStream, ByVal Position As Integer, ByRef RetWert As String) As Boolean
        '
        Dim ret As Boolean = True
        '
        Try
            If File IsNot Nothing Then
                If Not File.SafeFileHandle.IsClosed Then GetAPI(File, Position - 1, RetWert, False)
            End If
        Catch ex As Exception
            ret = False
            Err.Raise(Err.Number, "clsRtm:WS_Get", "Datei: " & File.Name & ": " & Err.Description)
        End Try
        '
        Return ret
        '
    End Function

    Public Sub WS_Get(ByRef File As FileStream, ByVal Position As Integer, ByRef Buffer() As Byte)
        '
        If File IsNot Nothing Then
            ' Reads Buffer.Length bytes when the stream can read or write, filling the caller's
            ' buffer.
            If File.CanRead OrElse File.CanWrite Then GetBytesAPI(File, Position - 1, Buffer, Buffer.Length)
        End If
        '
    End Sub

    ''' <summary>
    ''' Position 0 is treated as 1, and because Position is ByRef the caller's variable is also set
    ''' to 1.
    ''' </summary>
    Public Sub WS_Put(ByRef File As FileStream, ByRef Position As Integer, ByRef Buffer() As Byte)
        '
        If Position = 0 Then Position = 1
        PutBytesAPI(File, Position - 1, Buffer, Buffer.Length)
        '
    End Sub

    Public Sub WS_Put(ByRef File As FileStream, ByRef Position As Integer, ByVal Wert As Byte)
        '
        Dim Buffer(0) As Byte
        Buffer(0) = Wert
        '
        If Position = 0 Then Position = 1
        PutBytesAPI(File, Position - 1, Buffer, 1)
        '
    End Sub

    ''' <summary>
    ''' Writes through the underlying FileStream, so text still buffered in the StreamWriter is not
    ''' included; the FileStream overload takes Position ByVal, so the caller's value is not changed
    ''' here.
    ''' </summary>
    Public Sub WS_Put(ByRef File As StreamWriter, ByRef Position As Integer, ByRef A As String)
        '
        Dim FS As FileStream = DirectCast(File.BaseStream, FileStream)
        WS_Put(FS, Position, A)
        '
    End Sub

    ''' <summary>
    ''' Position 0 is treated as the first byte; the string is written at the 0-based offset
    ''' Position - 1.
    ''' </summary>
    Public Sub WS_Put(ByRef File As FileStream, ByVal Position As Integer, ByRef A As String)
        '
        Try
            If Position = 0 Then Position = 1
            PutAPI(File, Position - 1, A, False)
        Catch ex As Exception
            Err.Raise(Err.Number, "clsRtm:WS_Put", "Datei: " & File.Name & ": " & Err.Description)
        End Try
        '
    End Sub

    ''' <summary>
    ''' Passes the StreamWriter's FileStream on to the WS_Seek overload that takes a FileStream.
    ''' </summary>
    Public Function WS_Seek(ByRef File As StreamWriter, Optional ByVal Position As Long = 0) As Long
        '
        Dim FS As FileStream = DirectCast(File.BaseStream, FileStream)
        Return WS_Seek(FS, Position)
        '
    End Function

End Module
