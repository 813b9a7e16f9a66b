''' <summary>
''' The state after the logon: PROG_ID "GV", the application object, a runtime data folder and a data
''' area (App_DataDir) of its own, and the GV date. One for all test classes, as these are globals.
''' </summary>
Public Class Datenbereich
    Implements IDisposable

    Public ReadOnly Ordner As String = Path.Combine(Path.GetTempPath(), "DR" & Guid.NewGuid.ToString("N"))

    Public Sub New()
        ' A German office: dates day first, as the program reads and writes them (LOCALE_IDATE 1).
        Globalization.CultureInfo.DefaultThreadCurrentCulture = New Globalization.CultureInfo("de-DE")
        Threading.Thread.CurrentThread.CurrentCulture = Globalization.CultureInfo.DefaultThreadCurrentCulture
        ' The runtime reads the date order once, when it is first touched: so only after this, in a
        ' method of its own.
        Einrichten()
    End Sub

    Private Sub Einrichten()
        clsCommon.PROG_ID = "GV"
        clsCommon.RuntimeDataDir = Path.Combine(Ordner, "Runtime")
        WSStart.App_DataDir = Path.Combine(Ordner, "GVDat")
        Directory.CreateDirectory(Path.Combine(clsCommon.RuntimeDataDir, "GV"))
        Directory.CreateDirectory(WSStart.App_DataDir)
        WSStart.MyApplication = New Anwendung
        WSAllgemeinCode.CreateDBFromScript(Path.Combine(WSStart.App_DataDir, WSStart.USERMDB))
        ' The program assembly, as GV.exe is to the running program (title and version in WSStart.App).
        GetType(Plugins.PluginModule).GetField("mProgrammAssembly", Reflection.BindingFlags.NonPublic Or Reflection.BindingFlags.Static).SetValue(Nothing, GetType(Datenbereich).Assembly)
        Allgemein.GVDatum = clsCommon.DA8      ' as Anwendung.App_Init sets it
        ' The user master as the logon keeps it (Anwendung.App_Init: Name, then Commit).
        Allgemein.Anwender.Name = "Max Muster"
        Allgemein.Anwender.Dienstbezeichnung = "Gerichtsvollzieher"
        Allgemein.Anwender.PLZOrt = "40213 Düsseldorf"
        Allgemein.Anwender.Commit()
    End Sub

    ''' <summary>A case file with creditor and debtor, written to the register of the year as the jobs read it.</summary>
    Public Function NeueAkte(Glaeubiger As String, Schuldner As String, Optional Register As eSperren = eSperren.DR2) As DRAkte
        Dim Jahr As String = Right(Allgemein.GVDatum, 2)
        Dim Akte As New DRAkte With {.Register = Register, .AuftragsEingang = Allgemein.GVDatum,
            .DRNr = Format(Allgemein.Register.LetzteAkte(Register, CInt(Jahr)) + 1, "0000") & Jahr}
        Akte.Glaeubiger = New clsSchuldner With {.Name1 = Glaeubiger, .Strasse = "Höherweg 100", .PLZOrt = "40233 Düsseldorf"}
        Akte.Schuldner(1) = New clsSchuldner With {.Name1 = Schuldner, .Strasse = "Hohe Straße 12", .PLZOrt = "50667 Köln"}
        Akte.KostenSchuldner = New ZahlungswegAdresse With {.Name1 = Glaeubiger, .Strasse = "Höherweg 100", .PLZOrt = "40233 Düsseldorf"}
        ' As the register entry does: the names as entered are kept as the original names.
        Akte.MachOriginalNamen()
        Assert.True(Akte.Schreiben())
        Return Akte
    End Function

    Public Sub Dispose() Implements IDisposable.Dispose
        Allgemein.CloseAll()
        If Directory.Exists(Ordner) Then Directory.Delete(Ordner, True)
    End Sub
End Class

<CollectionDefinition("GV")>
Public Class GVSammlung
    Implements ICollectionFixture(Of Datenbereich)
End Class
