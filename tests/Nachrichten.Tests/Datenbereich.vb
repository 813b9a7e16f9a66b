''' <summary>
''' The state the program has after the logon: PROG_ID "GV", a runtime data folder with the settings
''' (wssettings.ini) and a data area (App_DataDir) with the registers, and the GV date.
''' </summary>
Public Class Datenbereich
    Implements IDisposable

    Public ReadOnly Ordner As String = Path.Combine(Path.GetTempPath(), "Nachrichten" & Guid.NewGuid.ToString("N"))

    Public Sub New()
        ' A German office: dates day first, as the program reads and writes them.
        Globalization.CultureInfo.DefaultThreadCurrentCulture = New Globalization.CultureInfo("de-DE")
        Threading.Thread.CurrentThread.CurrentCulture = Globalization.CultureInfo.DefaultThreadCurrentCulture
        Einrichten()
    End Sub

    Private Sub Einrichten()
        clsCommon.PROG_ID = "GV"
        clsCommon.RuntimeDataDir = Path.Combine(Ordner, "Runtime")
        WSStart.App_DataDir = Path.Combine(Ordner, "GVDat")
        Directory.CreateDirectory(Path.Combine(clsCommon.RuntimeDataDir, "GV"))
        Directory.CreateDirectory(WSStart.App_DataDir)
        ' The program assembly, as GV.exe is to the running program (title and version in WSStart.App).
        GetType(Plugins.PluginModule).GetField("mProgrammAssembly", Reflection.BindingFlags.NonPublic Or Reflection.BindingFlags.Static).SetValue(Nothing, GetType(Datenbereich).Assembly)
        Allgemein.GVDatum = clsCommon.DA8
        Allgemein.Anwender.Name = "Max Muster"
        SetzeXJustizVersion("3.5.1")
    End Sub

    ''' <summary>
    ''' The XJustiz version of the messages to the courts (section XJustiz, as clsXMLVersion reads it)
    ''' and the XMeld version of the register queries. XHelper keeps the library it loaded for the
    ''' life of the program; a new setting takes effect at the next start, which Neustart stands for.
    ''' </summary>
    Public Sub SetzeXJustizVersion(Version As String)
        File.WriteAllText(Path.Combine(clsCommon.RuntimeDataDir, "GV", "wssettings.ini"),
                          "[XJustiz]" & vbCrLf & "VersionVesuv=" & Version & vbCrLf & "VersionForumstar=" & Version & vbCrLf &
                          "[XMeld]" & vbCrLf & "VersionMRA=25.11a" & vbCrLf)
        Neustart()
    End Sub

    Public Shared Sub Neustart()
        For Each Feld In {"mXJustizAktuell", "mXMeldAktuell"}
            GetType(XHelper).GetField(Feld, Reflection.BindingFlags.NonPublic Or Reflection.BindingFlags.Static).SetValue(Nothing, Nothing)
        Next
    End Sub

    Public Function NeuerOrdner(Name As String) As String
        Dim O As String = Path.Combine(Ordner, Name)
        Directory.CreateDirectory(O)
        Return O
    End Function

    Public Sub Dispose() Implements IDisposable.Dispose
        Allgemein.Register.CloseFiles()
        If Directory.Exists(Ordner) Then Directory.Delete(Ordner, True)
    End Sub
End Class

<CollectionDefinition("Nachrichten")>
Public Class NachrichtenSammlung
    Implements ICollectionFixture(Of Datenbereich)
End Class
