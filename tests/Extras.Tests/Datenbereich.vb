''' <summary>
''' The state after the logon: PROG_ID "GV", the application object, a runtime data folder and a data
''' area (App_DataDir) of its own, and the GV date. One for all test classes, as these are globals.
''' </summary>
Public Class Datenbereich
    Implements IDisposable

    Public ReadOnly Ordner As String = Path.Combine(Path.GetTempPath(), "Extras" & Guid.NewGuid.ToString("N"))

    Public Sub New()
        clsCommon.PROG_ID = "GV"
        clsCommon.RuntimeDataDir = Path.Combine(Ordner, "Runtime")
        WSStart.App_DataDir = Path.Combine(Ordner, "GVDat")
        Directory.CreateDirectory(Path.Combine(clsCommon.RuntimeDataDir, "GV"))
        Directory.CreateDirectory(WSStart.App_DataDir)
        WSStart.MyApplication = New Anwendung
        ' The program assembly, as GV.exe is to the running program (title and version in WSStart.App).
        GetType(Plugins.PluginModule).GetField("mProgrammAssembly", Reflection.BindingFlags.NonPublic Or Reflection.BindingFlags.Static).SetValue(Nothing, GetType(Datenbereich).Assembly)
        Allgemein.GVDatum = clsCommon.Kalenderday(clsCommon.JulianDay(clsCommon.DA8))
    End Sub

    ''' <summary>A DR-II case file with creditor and debtor, written to the register as the jobs read it.</summary>
    Public Function NeueAkte(Glaeubiger As String, Schuldner As String, Strasse As String, PLZOrt As String) As DRAkte
        Dim Jahr As String = Right(Allgemein.GVDatum, 2)
        Dim Akte As New DRAkte With {.Register = Enums.eSperren.DR2, .AuftragsEingang = Allgemein.GVDatum,
            .DRNr = Format(Allgemein.Register.LetzteAkte(Enums.eSperren.DR2, CInt(Jahr)) + 1, "0000") & Jahr}
        Akte.Glaeubiger = New clsSchuldner With {.Name1 = Glaeubiger, .Strasse = "Höherweg 100", .PLZOrt = "40233 Düsseldorf"}
        Akte.Schuldner(1) = New clsSchuldner With {.Name1 = Schuldner, .Strasse = Strasse, .PLZOrt = PLZOrt}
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
