''' <summary>
''' Fees as GebuehrenErmittlung and clsKostenrechnung compute them. The fee schedules KV2013.DBD and
''' KV2022.DBD come from the update server only and are not on this machine, so the fees here are those
''' the code computes without them: a value fee from a table file (Gebuehr) and the delivery charge KV 701
''' from the configured charges, summed in the bill of a case.
''' </summary>
<Collection("GV")>
Public Class GebuehrenTests
    Private ReadOnly D As Datenbereich

    Public Sub New(D As Datenbereich)
        Me.D = D
    End Sub

    <Fact>
    Public Sub Gebuehr_WertgebuehrAusTabelleMitAnteilUndMindestbetrag()
        ' The lawyer's value fee of § 13 RVG (from 2021) in the table layout Gebuehr reads: name, minimum
        ' fee, rounding, number of rows, then per row lower bound, step, amount per step, base amount.
        File.WriteAllLines(Path.Combine(WSStart.App_DataDir, "RVG.GEB"), {
            "RVG", "15", "0", "3",
            "0", "500", "0", "49",
            "500", "500", "39", "49",
            "2000", "1000", "56", "166"})
        Dim Wert As Double
        ' A 0.3 fee (VV 3309, enforcement) at 1200 EUR: two started steps of 500 over 500, 49 + 2 * 39 = 127.
        GebuehrenErmittlung.Gebuehr("RVG", 0.3, 1200, Wert)
        Assert.Equal(38.1, Wert, 6)
        ' At 300 EUR 0.3 * 49 = 14.70 is below the minimum fee of 15 EUR (§ 13 Abs. 2 RVG).
        GebuehrenErmittlung.Gebuehr("RVG", 0.3, 300, Wert)
        Assert.Equal(15.0, Wert, 6)
    End Sub

    <Fact>
    Public Sub Kostenrechnung_ZustellentgeltNachPLZUndOffeneSumme()
        Using New Registerwerte("GV")
            ' The user's delivery charges: 3.45 EUR, 2.95 EUR for debtors in 40000-41999.
            With Options.Allgemein
                .ZustellEntgelt = 3.45
                .ZustellEntgeltReduziert = 2.95
                .ZustellPLZVon = "40000"
                .ZustellPLZBis = "41999"
            End With
            Dim Akte As New DRAkte With {.Register = eSperren.DR2, .AuftragsEingang = Allgemein.GVDatum}
            Akte.Schuldner(1) = New clsSchuldner With {.Name1 = "Jürgen Müßig", .PLZOrt = "40212 Düsseldorf"}
            ' KV 701 for two deliveries.
            Assert.Equal(5.9, GebuehrenErmittlung.GebuehrNeu("701", 1, 2, Akte), 6)
            Akte.Schuldner(1) = New clsSchuldner With {.Name1 = "Jürgen Müßig", .PLZOrt = "50667 Köln"}
            Dim Zustellentgelt As Double = GebuehrenErmittlung.GebuehrNeu("701", 1, 2, Akte)
            Assert.Equal(6.9, Zustellentgelt, 6)

            ' The bill of the case: the fee for a personal delivery, the charge, 5 EUR of it paid.
            Dim KR As clsKostenrechnung = Akte.KostenRechnung
            KR.Add("", Allgemein.GVDatum, "100", "Persönliche Zustellung", 1, 11, 0, eKBSpeicher.spGebuehren, eKostenStatus.kstBerechnet)
            KR.Add("", Allgemein.GVDatum, "701", "Zustellentgelt", 2, Zustellentgelt, 5, eKBSpeicher.spSonstigeAuslagen, eKostenStatus.kstBerechnet)
            Assert.Equal(2, KR.Count)
            Assert.Equal(11.0, KR.SummeGebuehren, 6)
            Assert.Equal(6.9, KR.SummeSonstigeAuslagen, 6)
            Assert.Equal(17.9, KR.SummeGesamt, 6)
            Assert.Equal(12.9, KR.OffeneSumme, 6)
        End Using
    End Sub

End Class
