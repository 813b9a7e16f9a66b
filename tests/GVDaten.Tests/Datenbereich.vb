''' <summary>
''' The state the program has after the logon on a German machine: German regional settings (the
''' date order and separators that the runtime reads once), PROG_ID "GV", a runtime data folder
''' (settings, fetched tables) and a data area (App_DataDir) with the registers, and the GV date.
''' One for all test classes, as these are the program's globals.
''' </summary>
Public Class Datenbereich
    Implements IDisposable

    Public ReadOnly Ordner As String = Path.Combine(Path.GetTempPath(), "GVDaten" & Guid.NewGuid.ToString("N"))

    Public Sub New()
        Globalization.CultureInfo.DefaultThreadCurrentCulture = New Globalization.CultureInfo("de-DE")
        Threading.Thread.CurrentThread.CurrentCulture = Globalization.CultureInfo.DefaultThreadCurrentCulture
        Anmelden()
    End Sub

    ' A method of its own: Mono may initialise the runtime's modules when it compiles a method that
    ' uses them, and they must see the German settings.
    <Runtime.CompilerServices.MethodImpl(Runtime.CompilerServices.MethodImplOptions.NoInlining)>
    Private Sub Anmelden()
        clsCommon.PROG_ID = "GV"
        clsCommon.RuntimeDataDir = Path.Combine(Ordner, "Runtime")
        WSStart.App_DataDir = Path.Combine(Ordner, "GVDat")
        Directory.CreateDirectory(Path.Combine(clsCommon.RuntimeDataDir, "GV"))
        Directory.CreateDirectory(WSStart.App_DataDir)
        ' The program assembly, as GV.exe is to the running program (the version that Druck puts in the document).
        GetType(Plugins.PluginModule).GetField("mProgrammAssembly", Reflection.BindingFlags.NonPublic Or Reflection.BindingFlags.Static).SetValue(Nothing, GetType(Datenbereich).Assembly)
        Allgemein.GVDatum = clsCommon.Kalenderday(clsCommon.JulianDay(clsCommon.DA8))
    End Sub

    ''' <summary>A new DR-II file with the next free number of the GV year, not yet written.</summary>
    Public Shared Function NeueAkte(Schuldner As String, Strasse As String, PLZOrt As String) As DRAkte
        Dim Jahr As String = Right(Allgemein.GVDatum, 2)
        Dim Nr As Integer = Allgemein.Register.LetzteAkte(eSperren.DR2, CInt(Jahr)) + 1
        Dim Akte As New DRAkte With {.Register = eSperren.DR2, .DRNr = Format(Nr, "0000") & Jahr, .AuftragsEingang = Allgemein.GVDatum}
        Akte.Glaeubiger = New clsSchuldner With {.Name1 = "Stadtwerke Düsseldorf AG", .Strasse = "Höherweg 100", .PLZOrt = "40233 Düsseldorf"}
        Akte.Schuldner(1) = New clsSchuldner With {.Name1 = Schuldner, .Strasse = Strasse, .PLZOrt = PLZOrt}
        Return Akte
    End Function

    ''' <summary>The settings file wssettings.ini with one [URL] entry, as WSStart.WSSetting reads it.</summary>
    Public Sub SetzeURL(Schluessel As String, URL As String)
        Dim Datei As String = Path.Combine(clsCommon.RuntimeDataDir, "GV", "wssettings.ini")
        File.WriteAllText(Datei, "[URL]" & vbCrLf & Schluessel & "=" & URL & vbCrLf)
    End Sub

    Public Sub Dispose() Implements IDisposable.Dispose
        Allgemein.Register.CloseFiles()
        If Directory.Exists(Ordner) Then Directory.Delete(Ordner, True)
    End Sub
End Class

<CollectionDefinition("GV")>
Public Class GVSammlung
    Implements ICollectionFixture(Of Datenbereich)
End Class
