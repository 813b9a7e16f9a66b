''' <summary>The case file (DRAkte) in its register file DRII&lt;YY&gt;.GVReg, as the jobs write and read it.</summary>
<Collection("GV")>
Public Class AkteTests
    Private ReadOnly D As Datenbereich

    Public Sub New(D As Datenbereich)
        Me.D = D
    End Sub

    <Fact>
    Public Sub Akte_InsRegisterSchreibenUndWiederLesen()
        Dim Jahr As String = Right(Allgemein.GVDatum, 2)
        Dim Nr As Integer = Allgemein.Register.LetzteAkte(eSperren.DR2, CInt(Jahr)) + 1
        Dim DRNr As String = Format(Nr, "0000") & Jahr
        Dim Akte As New DRAkte With {.Register = eSperren.DR2, .DRNr = DRNr, .AuftragsEingang = Allgemein.GVDatum}
        Akte.Glaeubiger = New clsSchuldner With {.Name1 = "Stadtwerke Düsseldorf AG", .Strasse = "Höherweg 100", .PLZOrt = "40233 Düsseldorf"}
        Akte.Schuldner(1) = New clsSchuldner With {.Name1 = "Jürgen Müßig", .Strasse = "Königsallee 12", .PLZOrt = "40212 Düsseldorf"}
        ' A second debtor goes into the extension records of the case.
        Akte.Schuldner(2) = New clsSchuldner With {.Name1 = "Else Müßig", .Strasse = "Königsallee 12", .PLZOrt = "40212 Düsseldorf", .Az = "2 M 417/24"}
        Assert.True(Akte.Schreiben())
        Assert.True(File.Exists(Path.Combine(WSStart.App_DataDir, "DRII" & Jahr & ".GVReg")))
        Assert.Equal(Nr, Allgemein.Register.LetzteAkte(eSperren.DR2, CInt(Jahr)))

        ' Read back from the file, not from the open register.
        Allgemein.Register.CloseFiles()
        Dim Gelesen As New DRAkte
        Gelesen.Lesen(eSperren.DR2, DRNr)
        Assert.Equal(AktenFehler.keinFehler, Gelesen.Fehler)
        Assert.Equal(DRNr, Gelesen.DRNr)
        Assert.Equal("Stadtwerke Düsseldorf AG", Gelesen.Glaeubiger.Name1)
        Assert.Equal("Jürgen Müßig", Gelesen.Schuldner(1).Name1)
        Assert.Equal("40212 Düsseldorf", Gelesen.Schuldner(1).PLZOrt)
        Assert.Equal(2, Gelesen.AnzahlSchuldner)
        Assert.Equal("Else Müßig", Gelesen.Schuldner(2).Name1)
        Assert.Equal("2 M 417/24", Gelesen.Schuldner(2).Az)
        Assert.Equal(Allgemein.GVDatum, Gelesen.AuftragsEingang)
    End Sub

    ''' <summary>The text of a file is stored in lines of 50 characters and must come back whole.</summary>
    <Fact>
    Public Sub TextRHW_LangerTextKommtGanzZurueck()
        Dim Akte As New DRAkte With {.Register = eSperren.DR2}
        Dim Text As String = New String("a"c, 50) & New String("b"c, 50) & "cc"
        Akte.TextRHW = Text
        Assert.Equal(Text, Akte.TextRHW)
    End Sub

    <Fact>
    Public Sub Titel_EinerZustellakte_StehtEinmalUndOhneZustelldatum()
        Dim Akte As New DRAkte With {.Register = eSperren.DR1}
        Akte.Titel.Add("Urteil", "LG Köln", "", "5 O 12/24", "", True)
        Assert.Equal(0, Len(Akte.SchriftStueck(2)))
        Assert.Equal(Akte.AnzahlSeiten, Akte.Titel(1).Seiten)
        Assert.DoesNotContain("zugestellt", Akte.Titel(1).Volltext(True))
    End Sub

End Class
