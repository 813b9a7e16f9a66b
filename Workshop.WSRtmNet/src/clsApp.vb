Imports System.Reflection
Imports System.Runtime.InteropServices

<ComVisible(False)>
Public Class clsApp
    ''' <summary>
    ''' Waehlt den Pfad an, unter dem die Exe liegt.
    ''' Aus der Exe befindet er sich ein Verzeichnis darueber
    ''' </summary>
    Public ReadOnly Property Path() As String
        Get
            ' In VB6 mode the folder is the one the host stored in rtmMain.VB6AppPath.
            If clsRtm.VB6App() Then
                Path = rtmMain.VB6AppPath
            Else
                Path = My.Application.Info.DirectoryPath
                If Not WSStart.IstEXE Then
                    On Error Resume Next
                    ' The path is cut at the first occurrence of the assembly name:
                    ' C:\Prog\MyApp\bin with name MyApp gives C:\Prog\ with its trailing
                    ' backslash. If the name is absent, IndexOf returns -1, Substring throws, and
                    ' Resume Next leaves the full DirectoryPath.
                    Path = Path.Substring(0, Path.IndexOf(My.Application.Info.AssemblyName))
                    On Error GoTo 0
                End If
            End If
        End Get
    End Property

    ''' <summary>
    ''' Filled only in the constructor and read by SearchAttribute.
    ''' </summary>
    Private ReadOnly mAttributes As IEnumerable(Of System.Attribute)
    Public Sub New()
        Dim ass As Assembly = Nothing
        ' A program assembly registered with PluginModule takes precedence over this application's
        ' own file.
        If Not Plugins.PluginModule.ProgrammAssembly Is Nothing Then
            mAttributes = Plugins.PluginModule.ProgrammAssembly.GetCustomAttributes()
        Else
            Dim AsseName As String = My.Application.Info.AssemblyName
            Try
                ' The file is looked for in the program's folder, whatever the current directory. The .dll is
                ' only tried when the .exe fails. If neither loads, mAttributes stays Nothing.
                ass = System.Reflection.Assembly.LoadFrom(IO.Path.Combine(My.Application.Info.DirectoryPath, AsseName & ".exe"))
            Catch ex As Exception
                Try
                    ass = System.Reflection.Assembly.LoadFrom(IO.Path.Combine(My.Application.Info.DirectoryPath, AsseName & ".dll"))
                Catch ex2 As Exception
                End Try
            End Try
            If Not ass Is Nothing Then
                Try
                    mAttributes = ass.GetCustomAttributes()
                Catch ex3 As Exception
                End Try
            End If
        End If
    End Sub

    Public ReadOnly Property PrevInstance() As Boolean
        Get
            PrevInstance = False
            ' GetProcessesByName includes this process, so UBound above 0 means at least two; two
            ' running copies give an array of length 2 and UBound 1.
            If UBound(Process.GetProcessesByName(Process.GetCurrentProcess.ProcessName)) > 0 Then
                PrevInstance = True
            End If
            ' Mono names the other instances after the runtime (mono-sgen): they count when their command line runs this program.
            If Not PrevInstance AndAlso Type.GetType("Mono.Runtime") IsNot Nothing Then PrevInstance = Process.GetProcesses.Any(Function(P) P.Id <> Process.GetCurrentProcess.Id AndAlso
                IO.File.Exists("/proc/" & P.Id & "/cmdline") AndAlso IO.File.ReadAllText("/proc/" & P.Id & "/cmdline").Split(ChrW(0)).Any(Function(A) IO.Path.GetFileName(A) = IO.Path.GetFileName(Reflection.Assembly.GetEntryAssembly.Location)))
        End Get
    End Property
    Public ReadOnly Property Title() As String
        Get
            Dim Attr As System.Attribute
            Title = String.Empty
            ' The source is decided by whether VB6AppExeName is set, not by clsRtm.VB6App.
            If Len(rtmMain.VB6AppExeName) = 0 Then
                Attr = SearchAttribute(GetType(System.Reflection.AssemblyTitleAttribute))
                If Not Attr Is Nothing Then
                    Title = CType(Attr, AssemblyTitleAttribute).Title
                End If
            Else
                ' Replace is case-sensitive and removes every ".exe": Kasse.exe becomes Kasse,
                ' while KASSE.EXE stays unchanged.
                Title = Replace(rtmMain.VB6AppExeName, ".exe", "")
            End If
        End Get
    End Property
    Public ReadOnly Property FileDescription() As String
        Get
            Dim Attr As System.Attribute
            FileDescription = String.Empty
            ' A VB6AppFileDescription set on rtmMain wins even for a .NET program; otherwise the
            ' AssemblyDescription attribute is used.
            If Len(rtmMain.VB6AppFileDescription) > 0 Then
                FileDescription = rtmMain.VB6AppFileDescription
            Else
                Attr = SearchAttribute(GetType(System.Reflection.AssemblyDescriptionAttribute))
                If Not Attr Is Nothing Then
                    FileDescription = CType(Attr, AssemblyDescriptionAttribute).Description
                End If

            End If
        End Get
    End Property
    Public ReadOnly Property Exename() As String
        Get
            ' Same value as Title.
            Exename = Title
        End Get
    End Property
    Public ReadOnly Property Version() As System.Version
        Get
            Dim Attr As System.Attribute
            Dim VersionText As String = String.Empty
            If Not clsRtm.VB6App() Then
                Attr = SearchAttribute(GetType(System.Reflection.AssemblyFileVersionAttribute))
                If Not Attr Is Nothing Then
                    VersionText = CType(Attr, AssemblyFileVersionAttribute).Version
                End If
            Else
                If Len(rtmMain.VB6AppVersionMajor) > 0 Then
                    ' The three-part constructor puts VB6AppVersionRevision into the Build field,
                    ' so 1, 2, 5 gives 1.2.5 with Revision -1.
                    Return New System.Version(rtmMain.VB6AppVersionMajor, rtmMain.VB6AppVersionMinor, rtmMain.VB6AppVersionRevision)
                Else
                    VB6InterneMeldung("Es wurden keine Versionsinfos angegeben (VB6AppVersionMajor, " &
                               "VB6AppVersionMinor, VB6AppVersionRevision). 'clsapp'")
                End If
            End If
            ' Reached in .NET mode and, after the warning, in VB6 mode without a major version. An
            ' empty VersionText makes New Version throw ArgumentException.
            Return New System.Version(VersionText)
        End Get
    End Property

    ''' <summary>
    ''' Das Copyright der Firma, welches der Benutzer des Computers zu respektieren hat.
    ''' </summary>
    Public ReadOnly Property LegalCopyright() As String
        Get
            Dim Attr As System.Attribute
            LegalCopyright = String.Empty
            ' Uses the attribute in .NET mode and the rtmMain value in VB6 mode; the missing VB6
            ' value gives an empty string plus the IDE warning. ProductName and CompanyName work
            ' the same way.
            If Not clsRtm.VB6App() Then
                Attr = SearchAttribute(GetType(System.Reflection.AssemblyCopyrightAttribute))
                If Not Attr Is Nothing Then
                    LegalCopyright = CType(Attr, AssemblyCopyrightAttribute).Copyright
                End If
            Else
                If Len(rtmMain.VB6AppLegalCopyright) > 0 Then
                    LegalCopyright = rtmMain.VB6AppLegalCopyright
                Else
                    VB6InterneMeldung("Es wurde kein VB6AppLegalCopyright angegeben. 'clsapp'")
                End If
            End If
        End Get
    End Property

    Public ReadOnly Property ProductName() As String
        Get
            Dim Attr As System.Attribute
            ProductName = String.Empty
            If Not clsRtm.VB6App() Then
                Attr = SearchAttribute(GetType(System.Reflection.AssemblyProductAttribute))
                If Not Attr Is Nothing Then
                    ProductName = CType(Attr, AssemblyProductAttribute).Product
                End If
            Else
                If Len(rtmMain.VB6AppProductName) > 0 Then
                    ProductName = rtmMain.VB6AppProductName
                Else
                    VB6InterneMeldung("Es wurde kein VB6AppProductName angegeben. 'clsapp'")
                End If
            End If
        End Get
    End Property
    Public ReadOnly Property ProductDescription() As String
        Get
            Dim Attr As System.Attribute
            ProductDescription = String.Empty
            ' In VB6 mode the result stays empty with no warning; in .NET mode it reads the same
            ' attribute as FileDescription.
            If Not clsRtm.VB6App() Then
                Attr = SearchAttribute(GetType(System.Reflection.AssemblyDescriptionAttribute))
                If Not Attr Is Nothing Then
                    ProductDescription = CType(Attr, AssemblyDescriptionAttribute).Description
                End If
            End If
        End Get
    End Property
    ''' <summary>
    ''' Der Firmenname für den Assemblierer
    ''' </summary>
    Public ReadOnly Property CompanyName() As String
        Get
            Dim Attr As System.Attribute
            CompanyName = String.Empty
            If Not clsRtm.VB6App() Then
                Attr = SearchAttribute(GetType(System.Reflection.AssemblyCompanyAttribute))
                If Not Attr Is Nothing Then
                    CompanyName = CType(Attr, AssemblyCompanyAttribute).Company
                End If
            Else
                If Len(rtmMain.VB6AppCompanyName) > 0 Then
                    CompanyName = rtmMain.VB6AppCompanyName
                Else
                    VB6InterneMeldung("Es wurde kein VB6AppCompanyName angegeben. 'clsapp'")
                End If
            End If
        End Get
    End Property

    Private Sub VB6InterneMeldung(ByVal Meldung As String)
        ' Outside the IDE the message is dropped, so missing VB6 values only show up as empty
        ' strings.
        If WSStart.IstIde Then
            clsRtm.WSMsgBox(Meldung, "VB6App", Declarations.WSMsgBoxButtons.OKOnly, Declarations.TDStandardIcon.Warning_Orange, Nothing)
        End If
    End Sub
    ''' <summary>
    ''' Returns the first cached attribute whose type equals AttrType exactly. Derived attribute
    ''' types do not match, and Nothing is returned when none fits.
    ''' </summary>
    Private Function SearchAttribute(ByVal AttrType As Type) As System.Attribute
        Dim Attr As System.Attribute
        For Each Attr In Me.mAttributes
            If Attr.GetType.Equals(AttrType) Then
                Return Attr
            End If
        Next
        Return Nothing
    End Function
End Class
