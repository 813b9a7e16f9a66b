Imports WSAdrValid.VALVINEX_PLZService

''' <summary>
''' The job of WSAdrValid: an address checked by the address service VALVINEX through the COM class AdrValid
''' (PLZClient), here against its stand-in stubs/VALVINEX, found by the setting [URL] AdrValid.
''' </summary>
<Collection("GV")>
Public Class AdrValidTests
    Implements IClassFixture(Of AdrValidTests.Dienst)

    ''' <summary>The stand-in of the service, for the tests of this class.</summary>
    Public Class Dienst
        Implements IDisposable
        Public ReadOnly URL As String = "http://127.0.0.1:" & StandIn.FreierPort() & "/WcfPLZ.ServicePLZ.svc"
        Public ReadOnly Programm As New StandIn("VALVINEX", URL)
        Public Sub Dispose() Implements IDisposable.Dispose
            Programm.Dispose()
        End Sub
    End Class

    Private ReadOnly S As Dienst

    Public Sub New(D As Datenbereich, S As Dienst)
        Me.S = S
        D.SetzeURL("AdrValid", S.URL)
    End Sub

    <Fact>
    Public Sub AdrValid_FalschePLZWirdBerichtigt()
        Dim Pruefer As New WSAdrValid.AdrValid
        Dim Auswahl As Boolean
        AddHandler Pruefer.MehrereAdressen, Sub(Liste As String, ByRef Nr As Integer) Auswahl = True
        Dim Adresse As New WSPostanschrift With {.Strasse = "Königsallee", .Hausnummer = "10", .PLZ = "40213", .Ort = "Düsseldorf"}
        Dim Lauf = Dialoge.Ausfuehren(Function() Pruefer.AdrValid(Adresse))
        Assert.Empty(Lauf.Meldungen)
        Dim Richtig As WSPostanschrift = Lauf.Ergebnis
        Assert.NotNull(Richtig)
        Assert.Equal("40212", Richtig.PLZ)
        Assert.Equal("Düsseldorf", Richtig.Ort)
        Assert.Equal("Königsallee", Richtig.Strasse)
        Assert.Equal("10", Richtig.Hausnummer)
        ' Found: the federal state from the municipality key (5, North Rhine-Westphalia).
        Assert.Equal(5, Richtig.Bundesland)
        Assert.False(Auswahl)
    End Sub

    <Fact>
    Public Sub AdrValid_MehrdeutigeAdresseGibtDieAuswahlliste()
        Dim Pruefer As New WSAdrValid.AdrValid
        Dim Liste As String = Nothing
        ' The user picks the second address of the list.
        AddHandler Pruefer.MehrereAdressen,
            Sub(Adressen As String, ByRef Nr As Integer)
                Liste = Adressen
                Nr = 2
            End Sub
        ' "Aachener Straße 50" without postcode and town is in Cologne and in Düsseldorf.
        Dim Adresse As New WSPostanschrift With {.Strasse = "Aachener Str.", .Hausnummer = "50"}
        Dim Lauf = Dialoge.Ausfuehren(Function() Pruefer.AdrValid(Adresse))
        Assert.Empty(Lauf.Meldungen)
        Assert.Equal({"Wählen Sie die richtige Adresse",
                      "50674 Köln OT Neustadt-Süd, Aachener Straße 50 (1-99)",
                      "40223 Düsseldorf OT Bilk, Aachener Straße 50 (1-250)"}, Split(Liste, "|"))
        Dim Gewaehlt As WSPostanschrift = Lauf.Ergebnis
        Assert.Equal("40223", Gewaehlt.PLZ)
        Assert.Equal("Düsseldorf", Gewaehlt.Ort)
        Assert.Equal("Aachener Straße", Gewaehlt.Strasse)
    End Sub

    <Fact>
    Public Sub AdrValid_DienstkontoAusDenEinstellungen()
        ' The service account comes from the settings, section [AdrValid].
        File.AppendAllText(Path.Combine(clsCommon.RuntimeDataDir, "GV", "wssettings.ini"),
                           "[AdrValid]" & vbCrLf & "Zugangskennung=GV-Test" & vbCrLf & "Passwort=Geheim1" & vbCrLf)
        Dim Client As New Global.WSAdrValid.WSAdrValid.PLZClient
        Dim Adresse As New WSPostanschrift With {.Strasse = "Königsallee", .Hausnummer = "10", .PLZ = "40212", .Ort = "Düsseldorf"}
        Dim Lauf = Dialoge.Ausfuehren(Function() Client.ValidateAdress(Adresse))
        Assert.Empty(Lauf.Meldungen)
        Assert.NotNull(Lauf.Ergebnis)
        Assert.Equal("GV-Test", Client.SvcUser.Zugangskennung)
        Assert.Equal("GV-Test", Client.SvcUser.Behoerdenkennung)
        Assert.Equal("Geheim1", Client.SvcUser.Passwort)
    End Sub

    <Fact>
    Public Sub AdrValid_DienstNichtErreichbarGibtKeineAdresse()
        ' Nothing listens on the address: the check ends without an address instead of failing.
        File.WriteAllText(Path.Combine(clsCommon.RuntimeDataDir, "GV", "wssettings.ini"),
                          "[URL]" & vbCrLf & "AdrValid=http://127.0.0.1:" & StandIn.FreierPort() & "/WcfPLZ.ServicePLZ.svc" & vbCrLf)
        Dim Pruefer As New WSAdrValid.AdrValid
        Dim Lauf = Dialoge.Ausfuehren(Function() Pruefer.AdrValid(New WSPostanschrift With {.Strasse = "Königsallee", .Hausnummer = "10"}))
        Assert.Empty(Lauf.Meldungen)
        Assert.Null(Lauf.Ergebnis)
    End Sub

End Class
