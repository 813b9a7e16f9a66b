''' <summary>
''' Interest at a margin over the base rate (Gemeinsam.RechneZinsen over the money-market table
''' DBs.GeldmarktSaetze, a clsZinsen on Disk.dat), as claim statements compute it.
''' </summary>
<Collection("GV")>
Public Class ZinsenTests
    Private ReadOnly D As Datenbereich

    Public Sub New(D As Datenbereich)
        Me.D = D
    End Sub

    <Fact>
    Public Sub Basiszins_ZeitraumWirdAmZinswechselGeteilt()
        ' Disk.dat as the update server sends it (the layout clsZinsen writes): date, base rate, SRF rate.
        ' The Bundesbank's base rates under § 247 BGB: 3.62 % from 1.1.2024, 3.37 % from 1.7.2024.
        File.WriteAllLines(Path.Combine(clsCommon.RuntimeDataDir, "Disk.dat"), {
            "01012024, 3.62, 4.75",
            "01072024, 3.37, 4.5"})
        Dim Von As String = "01032024", Bis As String = "30092024"
        ' 1000 EUR at 5 points over the base rate (§ 288 BGB) from 1.3. to 30.9.2024: 122 days at 8.62 %
        ' and 91 days at 8.37 %, each day a 366th of the leap year; 49.54 EUR.
        Dim Zinsen As Double = Gemeinsam.RechneZinsen(New DRAkte, 1000, 5, eZinstypen.TypBasiszins, Von, Bis)
        Assert.Equal(1000 * (122 * 8.62 + 91 * 8.37) / 366 / 100, Zinsen, 6)
    End Sub

    <Fact>
    Public Sub SGBZuschlag_AufDenBetragAbgerundetAufVolle50Euro()
        ' 1234.56 EUR at 12 % a year under § 24 SGB IV: the surcharge is taken on 1200 EUR, 12.00 EUR a month.
        Dim Akte As New DRAkte With {.Register = eSperren.DR2, .AuftragsEingang = Allgemein.GVDatum, .Forderung_Betrag = 1234.56}
        Akte.Zinsen.Add(12, "Zuschlag nach SGB IV", 1234.56, clsCommon.Kalenderday(clsCommon.JulianDay(Allgemein.GVDatum) - 60), "", False)
        Assert.Equal(12, Akte.GesamtSaeumnisZuschlag, 6)
    End Sub

    <Fact>
    Public Sub Basiszins_NachDemLetztenZinswechselMitAufschlag()
        File.WriteAllLines(Path.Combine(clsCommon.RuntimeDataDir, "Disk.dat"), {
            "01012024, 3.62, 4.75",
            "01072024, 3.37, 4.5"})
        ' 1000 EUR at 5 points over the base rate from 1.8.2024: 8.37 % a year, a day's interest of 1000 * 8.37 % / 365.
        Dim Akte As New DRAkte With {.Register = eSperren.DR2, .AuftragsEingang = Allgemein.GVDatum, .Forderung_Betrag = 1000}
        Akte.Zinsen.Add(5, "Basiszins", 1000, "01082024", "", False)
        Assert.Equal(1000 * 8.37 / 100 / 365, Akte.GesamtTageszins, 2)
    End Sub

    <Fact>
    Public Sub Basiszins_NebenDemSGBZuschlagAufDieselbeForderung()
        File.WriteAllLines(Path.Combine(clsCommon.RuntimeDataDir, "Disk.dat"), {
            "01012024, 3.62, 4.75",
            "01072024, 3.37, 4.5"})
        ' 1000 EUR at 5 points over the base rate from 1.8.2024, and on the same 1000 EUR the SGB IV
        ' surcharge: the day's interest stays 1000 * 8.37 % / 365.
        Dim Akte As New DRAkte With {.Register = eSperren.DR2, .AuftragsEingang = Allgemein.GVDatum, .Forderung_Betrag = 1000}
        Akte.Zinsen.Add(5, "Basiszins", 1000, "01082024", "", False)
        Akte.Zinsen.Add(12, "Zuschlag nach SGB IV", 1000, "01082024", "", False)
        Assert.Equal(1000 * 8.37 / 100 / 365, Akte.GesamtTageszins, 2)
    End Sub

End Class
