' Finds, loads and starts the plugin assemblies of the runtime. GetPluginPath works out the
' Plugins folder, which depends on whether the code runs as EXE, as a .NET component under a VB6
' host, or as a VB6 app that may follow redirect.txt files. GetPluginList lists DLLs there, or
' derives bin\Debug and bin\Release build paths from project subfolders. GetStartprogPlugin looks
' for the program plugin, first in the entry assembly and then in a Start_ DLL, and stores its
' assembly in ProgrammAssembly. GetGlobalPlugins checks each listed DLL with IsDllAPlugin and
' wraps every application-plugin type in a WSPlugin.
Imports System.IO
Imports System.Reflection
Imports System.Runtime.InteropServices


Namespace Plugins
<ComVisible(False)> _
Public Module PluginModule

    Private Const PLUGINPATH As String = "Plugins"
    Private Const STARTPLUGINPREFIX As String = "Start_"


    Private Const COMPILEPATH As String = "bin"

    Private Const PATTERNALLEPLUGINDLLS As String = "*.dll"
    Private Const PATTERNALLES As String = "*.*"


    ''' <summary>
    ''' These names are matched through Type.GetInterface by simple name, so an interface with the
    ''' same name in any namespace also matches.
    ''' </summary>
    Private Const APPLICATIONPLUGININTERFACE As String = "iWSApplicationPlugin"
    Private Const WSPROGINTERFACE As String = "iWSProgPlugin"
    Private Const WSVB6USEABLEINTERFACE As String = "iWSVB6UseablePlugin"

    ''' <summary>
    ''' Base folder for distributed VB6 applications when no IDE .NET debugging project is set.
    ''' </summary>
    Private Const NETPLUGINPATH As String = "\\fileserver.example\ws_programmierer\Installation\NET"


    ''' <summary>
    ''' Set only by GetStartprogPlugin once a program plugin has been created; stays Nothing until
    ''' then.
    ''' </summary>
    Private mProgrammAssembly As Assembly


    Public ReadOnly Property ProgrammAssembly As Assembly
        Get
            Return mProgrammAssembly
        End Get
    End Property

    Public ReadOnly Property GetPluginPath As String
        Get
            Dim strpath As String
            Dim chkpath As String
            Dim Redirect As String
            Dim fn As String
            Dim InStrm As WSStreamReader

            strpath = String.Empty
            chkpath = String.Empty
            fn = String.Empty
            InStrm = Nothing

            If Not WSStart.IstEXE Then
                Dim PathFound As Boolean
                ' .NET component under a VB6 host: the startup path is cut just before the first
                ' occurrence of ProductName, e.g. "C:\Apps\Tool\bin\Debug" with ProductName "Tool"
                ' gives "C:\Apps\". If the name is not in the path, IndexOf returns -1, Substring
                ' throws, and the full StartupPath is kept.
                If Not clsRtm.VB6App Then
                    ' Für .NET-Anwendungen als ComObject unter VB6 Start
                    strpath = Application.StartupPath
                    Try
                        strpath = strpath.Substring(0, strpath.IndexOf(Application.ProductName))
                    Catch ex As Exception
                        'gar nix, stehen lassen!:-)
                    End Try
                Else
                    ' Ermittlung des Plugin-Ordners für Anwendungen als  ComObject unter VB6 gestartet
                    ' #########################################
                    ' erst Pluginpfad ermitteln
                    ' #########################################
                    If Len(rtmMain.VB6IDENETProjectName) > 0 Then
                        ' in der IDE ist die NETDebugging angeschaltet
                        strpath = rtmMain.VB6AppPath
                    Else
                        ' in distributiven Anwendung
                        strpath = NETPLUGINPATH
                    End If
                    ' An existing base\Plugins folder is used directly. Otherwise the loop follows
                    ' a chain of redirect.txt files: the first line of each file names the next
                    ' base folder to look in.
                    PathFound = False
                    chkpath = strpath
                    If clsRtm.ExistFolder(clsRtm.MakePath(strpath, PLUGINPATH)) Then
                        PathFound = True
                        chkpath = clsRtm.MakePath(strpath, PLUGINPATH)
                    Else
                        ' neues WSW - nix mehr Dienste: Redirect-Datei im eigenen Plugins-Pfad suchen/auswerten
                        ' so lange, bis fertig
                        Do
                            fn = clsRtm.MakePath(chkpath, PLUGINPATH, "redirect.txt")
                            If clsRtm.Exist(fn) Then
                                ' Redirect-Datei auswerten
                                Try
                                    Using Reader As New WSStreamReader(fn)
                                        Redirect = Reader.ReadLine
                                    End Using
                                    ' An empty first line sets chkpath to Nothing, so the later
                                    ' Len(chkpath) check fails and strpath keeps the base folder.
                                    ' A read error leaves chkpath at the last redirect target that
                                    ' was read successfully.
                                    If Len(Redirect) > 0 Then
                                        ' Weiter-Redirection vorhanden
                                        chkpath = Redirect
                                        PathFound = True
                                    Else
                                        ' Redirect-Datei ist fehlerhaft, == Aufrufautomatik
                                        chkpath = Nothing
                                        Exit Do
                                    End If
                                Catch ex As Exception
                                    ' Fehler beim Lesen der Redirect-Datei, == Aufrufautomatik
                                    Exit Do
                                End Try
                            Else
                                ' fertig mit Redirects, oder kein Redirect möglich
                                Exit Do
                            End If
                        Loop
                    End If

                    ' With no plugin folder and no redirect in the IDE, the path falls back to a
                    ' fixed project folder on the drive of the application directory.
                    If Not PathFound AndAlso WSStart.IstIde Then
                        ' IDE der WSW
                        strpath = clsRtm.MakePath(clsRtm.DriveName(My.Application.Info.DirectoryPath), "VBNetProjekte\Workshop\GVWin")
                    ElseIf PathFound AndAlso Len(chkpath) > 0 Then
                        ' gefundenen Plugin- oder Redirect-Pfad verwenden
                        strpath = chkpath
                    End If
                End If
                ' Redirect targets may already name a Plugins folder, so the suffix is appended
                ' only when missing; EndsWith here is case-sensitive.
                If Not strpath.EndsWith(PLUGINPATH) Then
                    strpath = clsRtm.MakePath(strpath, PLUGINPATH)
                End If
            Else
                ' in den .NET-Assemblys, zB exe
                strpath = clsRtm.MakePath(Application.StartupPath, PLUGINPATH)
            End If

            Return strpath
        End Get
    End Property

    ''' <summary>
    ''' Relative build-output folder inside a plugin project folder, used when plugins are found as
    ''' project folders rather than as DLLs. It gives "bin\Debug" under a debugger or a VB6 app,
    ''' "bin\Release" otherwise, and an empty string for an EXE.
    ''' </summary>
    Private ReadOnly Property GetPluginDLLSubdirectory As String
        Get
            Dim strpath As String
            Dim BuildPath As String

            strpath = String.Empty
            If Not WSStart.IstEXE Then
                If Diagnostics.Debugger.IsAttached Or clsRtm.VB6App Then
                    BuildPath = "Debug"

                Else
                    BuildPath = "Release"
                End If
                strpath = clsRtm.MakePath(COMPILEPATH, BuildPath)
            Else
                ' in den .NET-Assemblys, zB exe
            End If

            Return strpath
        End Get
    End Property

    ''' <summary>
    ''' Returns Nothing when nothing matches, and callers check for that. Directory defaults to
    ''' GetPluginPath.
    ''' </summary>
    Private ReadOnly Property GetPluginList(Optional ByVal Directory As String = Nothing, Optional ByVal Pattern As String = PATTERNALLEPLUGINDLLS) As String()
        Get
            Static bonce As Boolean
            Dim mList As String()
            Dim Files As Integer
            Dim i As Integer

            mList = Nothing

            If Directory Is Nothing OrElse Directory.Length = 0 Then
                Directory = GetPluginPath
            End If

            If Not WSStart.IstEXE Then
                If Not rtmMain.VB6IDEIntern Then
                    ' bonce is set after the first folder fallback. Every later call on this
                    ' branch then skips GetAllFiles, so Files stays 0 and the folder route is
                    ' always taken.
                    If Not bonce Then
                        ' äusserst-seltsamerweise hat nur bei identischem Pfad und &Muster GetAllFiles Funktionsfehler. Verstanden habe ich das nicht.
                        Files = clsRtm.GetAllFiles(Directory, Pattern, mList, True, -1, False, False)
                    End If
                    If Files = 0 Then
                        ' nicht im Root des Directory ? dann aber mindestens im subdirectory \debug oder \release des Verzeichnisses
                        If Pattern = PATTERNALLEPLUGINDLLS Then
                            ' steht die Dll fest, dann muss auch die pdb und die Startskript.dll dabei sein
                            Pattern = PATTERNALLES
                        End If
                        clsRtm.GetAllFolders(Directory, Pattern, mList, True)
                        bonce = True
                        If Not mList Is Nothing Then
                            For i = 0 To mList.Count - 1
                                ' reihenfolge komisch wegen Parameteranzahl
                                mList(i) = clsRtm.MakePath(mList(i), GetPluginDLLSubdirectory, clsRtm.FileName(mList(i), False) & ".dll")
                            Next
                        End If
                    End If
                Else
                    ' In VB6IDEIntern mode and for an EXE, only a plain file search is done, with
                    ' no folder fallback.
                    clsRtm.GetAllFiles(Directory, Pattern, mList, True, -1, False, False)
                End If
            Else
                clsRtm.GetAllFiles(Directory, Pattern, mList, True, -1, False, False)
            End If

            Return mList
        End Get
    End Property

    ''' <summary>
    ''' Any exported type implementing iWSProgPlugin is created through its public parameterless
    ''' constructor. The last one found wins. An exception from a constructor is passed on; any other
    ''' exception yields Nothing.
    ''' </summary>
    Private Function FindProgInterface(ByVal DLL As [Assembly]) As iWSProgPlugin
        Dim argument As Type
        Dim pr As iWSProgPlugin

        pr = Nothing
        If DLL IsNot Nothing Then
            Try
                For Each argument In DLL.ExportedTypes
                    If argument.GetInterface(WSPROGINTERFACE) IsNot Nothing Then
                        pr = DirectCast(Activator.CreateInstance(argument), iWSProgPlugin)
                    End If
                Next
            Catch ex As TargetInvocationException
                Throw If(ex.InnerException, ex)
            Catch ex As Exception
                pr = Nothing
            End Try
        End If

        Return pr
    End Function

    ''' <summary>
    ''' In the IDE, an exception from Main is not caught, so it reaches the debugger. Outside the
    ''' IDE it is shown in a message box and False is returned. A missing plugin gives False in both
    ''' cases.
    ''' </summary>
    Public Function StartProgPlugin() As Boolean
        Dim pr As iWSProgPlugin
        Dim ok As Boolean

        If WSStart.IstIde Then
            pr = GetStartprogPlugin()
            If pr Is Nothing Then
                Return False
            End If
            pr.Main()
            Return True
        Else
            pr = GetStartprogPlugin()
            If pr IsNot Nothing Then
                Try
                    pr.Main()
                    ok = True
                Catch ex As Exception
                    clsRtm.WSMsgBox("Beim Aufruf der Main-Prozedur der Anwendung ist folgender Fehler aufgetreten:" & vbCr & ex.Message, "Workshop Programmstart", Declarations.WSMsgBoxButtons.OKOnly, Declarations.TDStandardIcon.Error_Red, ex.StackTrace)
                End Try
            End If
            Return ok
        End If
    End Function
    Public Function GetStartprogPlugin() As iWSProgPlugin
        Dim pr As iWSProgPlugin
        Dim dll As [Assembly]
        Dim plugins() As String

        Try
            pr = Nothing
            ' The entry assembly is searched first, so an EXE that implements the program
            ' interface itself needs no Start_ DLL.
            dll = [Assembly].GetEntryAssembly

            pr = FindProgInterface(dll)

            If pr Is Nothing Then
                ' Modifikation auch für DLLs ausserhalb der Plugins-Struktur
                If clsRtm.ExistFolder(GetPluginPath) Then
                    plugins = GetPluginList(Pattern:="Start_*")
                Else
                    ' When no Plugins folder exists, Start_ DLLs are looked for next to the
                    ' executable instead.
                    plugins = GetPluginList(Application.StartupPath, Pattern:="Start_*")
                End If
                If Not plugins Is Nothing Then
                    ' Only the first listed Start_ entry is loaded; any further matches are
                    ' ignored.
                    dll = [Assembly].LoadFrom(plugins(0))
                    If dll IsNot Nothing Then
                        pr = FindProgInterface(dll)
                    End If
                End If
            End If

            If pr IsNot Nothing Then
                ' dll holds either the entry assembly or the loaded Start_ DLL, whichever supplied
                ' the plugin.
                mProgrammAssembly = dll
            Else
                clsRtm.WSMsgBox("Im Programm-Verzeichnis '" & GetPluginPath & "' wurde keine Start-DLL gefunden ." &
                         vbCr & "Bitte überprüfen Sie, ob das Programm richtig installiert wurde. Wiederholen Sie die Installation gegebenenfalls.", "Workshop Programmstart", Declarations.WSMsgBoxButtons.OKOnly, Declarations.TDStandardIcon.Error_Red, Nothing)
            End If
        Catch ex As Exception
            ' Load errors and constructor exceptions rethrown by FindProgInterface all end here,
            ' so the caller only sees Nothing.
            clsRtm.WSMsgBox("Beim Ermitteln der Start-DLL der Anwendung ist folgender Fehler aufgetreten:" & vbCr & ex.Message, "Workshop Programmstart", Declarations.WSMsgBoxButtons.OKOnly, Declarations.TDStandardIcon.Error_Red, ex.StackTrace)
            pr = Nothing
        End Try
        Return pr
    End Function


    ''' <summary>
    ''' Returns Nothing, not an empty array, when no plugin instance could be created.
    ''' </summary>
    Public Function GetGlobalPlugins() As WSPlugin()
        Dim plugins As List(Of WSPlugin)
        Dim dlls As String()
        Dim i As Integer
        Dim ass As [Assembly]
        Dim argument As Type

        plugins = Nothing
        dlls = GetPluginList
        If Not dlls Is Nothing Then
            Try
                clsRtm.WSDebugFile(1, CStr(dlls.Count) & " DLLs werden geladen")
                For i = 0 To dlls.Count - 1
                    If clsRtm.Exist(dlls(i)) Then
                        Try
                            ' IsDllAPlugin returns Nothing for DLLs without a qualifying type, and
                            ' a load exception is treated the same way, so such DLLs are skipped.
                            ass = IsDllAPlugin(dlls(i))
                        Catch ex As Exception
                            ass = Nothing
                        End Try
                        If ass IsNot Nothing Then
                            ' One DLL can supply several plugins, because every exported type with
                            ' the application interface gets its own instance. Under VB6,
                            ' IsDllAPlugin only requires one VB6-usable type to accept the
                            ' assembly; this loop does not check that interface again.
                            For Each argument In ass.ExportedTypes
                                If argument.GetInterface(APPLICATIONPLUGININTERFACE) IsNot Nothing Then
                                    If plugins Is Nothing Then
                                        plugins = New List(Of WSPlugin)
                                    End If
                                    Try
                                        plugins.Add(New WSPlugin(DirectCast(Activator.CreateInstance(argument), iWSApplicationPlugin), ass))
                                    Catch ex As Exception
                                        ' A failing constructor is logged and the loop goes on
                                        ' with the remaining types and DLLs.
                                        ErrPtnr.ErstelleFehlerprotokoll(ex, "PlugIn '" & ass.GetName.Name & "' konnte nicht geladen werden", Nothing)
                                    End Try
                                End If
                            Next
                        End If
                    Else
                        ' Missing files are reported only outside EXE mode. This is mainly where
                        ' derived bin\Debug or bin\Release paths point at DLLs that were never
                        ' built.
                        If Not WSStart.IstEXE Then
                            clsRtm.MsgBoxPrint("Plugin '" & dlls(i) & "' kann nicht geladen werden, da es nicht (mehr) existiert." & vbCr &
                                        "Evtl wurde die DLL nicht erstellt. Bitte in den Projektabhängigkeiten der Projektmappe in .NET die Abhängigkeit (das ist kein Verweis) für das StartProjekt hinzufügen.",
                                        Declarations.WSMsgBoxButtons.OKOnly, wsIcons.eIcons.NOICON, "Fehler beim Laden Plugin-DLL", False, False, True)
                        End If
                    End If
                Next
                clsRtm.WSDebugFile(1, "DLLs wurden geladen")
            Catch ex As Exception
                ' An error outside the per-plugin handlers ends the loop, but plugins collected so
                ' far are still returned.
                ErrPtnr.ErstelleFehlerprotokoll(ex, "Fehler in GetGlobalPlugins", Nothing)
            End Try
        End If

        Return plugins?.ToArray
    End Function

    ''' <summary>
    ''' Returns the loaded assembly only if at least one exported type implements the application
    ''' interface. Under a VB6 app, that type must also implement the VB6-usable interface.
    ''' </summary>
    Public Function IsDllAPlugin(ByVal strPluginDLL As String) As [Assembly]
        Dim assmbly As [Assembly]
        Dim dllType As Type
        Dim ok As Boolean
        Dim codeTypes As IEnumerable(Of Type)

        ok = False
        codeTypes = Nothing
        Try
            assmbly = [Assembly].LoadFrom(strPluginDLL)
            ' PlugInAssemblyPfad holds the assembly location while its types are read. It is
            ' cleared again after the check, whatever the result.
            clsRtm.PlugInAssemblyPfad = assmbly.Location
        Catch ex As Exception
            assmbly = Nothing
        End Try

        If assmbly IsNot Nothing Then
            Try
                ' ExportedTypes can throw, for example when a referenced assembly cannot be
                ' resolved; the DLL then counts as no plugin.
                codeTypes = assmbly.ExportedTypes
            Catch ex As Exception
                codeTypes = Nothing
            End Try
        End If

        If codeTypes IsNot Nothing Then
            Try
                For Each dllType In codeTypes
                    If dllType IsNot Nothing Then

                        If dllType.GetInterface(APPLICATIONPLUGININTERFACE) IsNot Nothing Then
                            If Not clsRtm.VB6App() Then
                                ok = True
                            Else
                                If dllType.GetInterface(WSVB6USEABLEINTERFACE) IsNot Nothing Then
                                    ok = True
                                End If
                            End If
                        End If
                    End If
                Next
            Catch ex As Exception
                ErrPtnr.ErstelleFehlerprotokoll(ex, "Fehler in IsDllAPlugin", Nothing)
            End Try
        End If
        clsRtm.PlugInAssemblyPfad = Nothing
        If ok Then
            Return assmbly
        Else
            ' A rejected assembly stays loaded, because an assembly loaded with LoadFrom cannot be
            ' unloaded from the domain.
            Return Nothing
        End If
    End Function


    ''' <summary>
    ''' Only the ByRef argument that matches CommandToUse is written; the other keeps its value. A
    ''' Nothing plugin or an unlisted command value does nothing.
    ''' </summary>
    Public Sub ExecutePluginCommnand(ByVal Plugin As IApplicationPluginInterface, ByRef str As String, ByRef int As Integer)

        If Plugin IsNot Nothing Then
            With Plugin
                Select Case .CommandToUse
                    Case IApplicationPluginInterface.eUseCommand.CommandWithNoResult
                        .ExecutePluginCommand1()
                    Case IApplicationPluginInterface.eUseCommand.CommandWithStringResult
                        str = .ExecutePluginCommand2()
                    Case IApplicationPluginInterface.eUseCommand.CommandWithIntegerResult
                        int = .ExecutePluginCommand3()
                End Select
            End With
        End If
    End Sub
End Module
End Namespace
