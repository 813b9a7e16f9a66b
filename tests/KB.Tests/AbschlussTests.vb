''' <summary>
''' The KB-II closing (82101 month, 82102 year): refused without a backup of today; after the book is
''' printed and a backup made, its period, figures, transfer and, in December, the year-end summary.
''' </summary>
<Collection("GV")>
Public Class AbschlussTests
    Private ReadOnly D As Datenbereich

    Public Sub New(D As Datenbereich)
        Me.D = D
    End Sub

    <Fact>
    Public Sub Monatsabschluss_82101()
        Dim Datum As String = Allgemein.GVDatum
        Allgemein.GVDatum = "15.11." & Right(Datum, 4)
        ' The shares stored by other closings under NRW's key leave: the defaults apply.
        clsRtm.RegLoeschen(clsRtm.HKeys.HKEY_CURRENT_USER, clsCommon.PROG_ID & "\MonatsabschlussNRW")
        Try
            Dim Gebuehren As Double, Ueberweisung As String() = Nothing
            Dim Zusammenfassung As String = Abschluss(82101, 11, Gebuehren, Ueberweisung)
            ' The period is the month chosen; 61 % of the month's fees stay as the bailiff's share,
            ' 39 % go to the court's cash office as one transfer; the month's sums start again.
            Assert.Contains("Abrechnungszeitraum 01.11." & Right(Datum, 4) & " bis 30.11." & Right(Datum, 4) & " ergeben", Zusammenfassung)
            Assert.Contains("Eingegangene Gebühren lfd. Monat: " & clsRtm.WSStr(Gebuehren, 2) & " €", Zusammenfassung)
            Assert.Contains("Errechnete Vergütung: " & clsRtm.WSStr(Gebuehren * 0.61, 2) & " €", Zusammenfassung)
            Assert.Contains("Abzuliefernder Restbetrag: " & clsRtm.WSStr(Gebuehren * 0.39, 2) & " €", Zusammenfassung)
            Assert.Equal({"Landeshauptkasse NRW", clsRtm.WSStr(Gebuehren * 0.39, 2), "Abrechnung Nov " & Right(Datum, 4)}, {Ueberweisung(1), Ueberweisung(10), Ueberweisung(11)})
            Assert.Equal(0.0, Allgemein.KB2.Summen.Gebuehren)
        Finally
            Allgemein.GVDatum = Datum
        End Try
    End Sub

    <Fact>
    Public Sub Jahresabschluss_82102()
        Dim Datum As String = Allgemein.GVDatum, Jahr As Integer = CInt(Right(Datum, 4))
        Allgemein.GVDatum = "15.12." & Jahr
        Try
            Dim Gebuehren As Double, Ueberweisung As String() = Nothing, Vorschau As New Dictionary(Of String, List(Of String))
            Dim Zusammenfassung As String = Abschluss(82102, 12, Gebuehren, Ueberweisung, Vorschau)
            Dim Deckblatt As List(Of String) = Vorschau("Deckblatt KB II Dezember " & Jahr)
            Assert.Contains("Abrechnungszeitraum 01.12." & Jahr & " bis 31.12." & Jahr & " ergeben", Zusammenfassung)
            ' The quarter's cover page of the book (NRW) carries its year, quarter and pages.
            Assert.Contains("Jahr: " & Jahr, Deckblatt)
            Assert.Contains("Quartal: 4", Deckblatt)
            Assert.Contains(Deckblatt, Function(Z) Z.StartsWith("Seiten: "))
            ' December closes the year: the year-end summary is printed, the numbering restarts
            ' and the book goes on in the next year.
            Assert.NotEmpty(Directory.GetFiles(Path.Combine(WSStart.App_DataDir, "Dok", Right(Datum, 2), "Kassenbücher"), "*Schlusszusammenstellung*Dezember*"))
            Assert.Equal(1, Allgemein.KB2.Nummer)
            Assert.Equal(Jahr + 1, Allgemein.BuchungsJahr(Enums.eSperren.KASSENBUCH2))
        Finally
            Allgemein.BuchungsJahr(Enums.eSperren.KASSENBUCH2) = Jahr
            Allgemein.GVDatum = Datum
        End Try
    End Sub

    <Fact>
    Public Sub Monatsabschluss_Hessen_82101()
        Dim Datum As String = Allgemein.GVDatum, Jahr As String = Right(Datum, 4)
        Allgemein.GVDatum = "15.09." & Jahr
        Try
            Dim Gebuehren As Double, Vorschau As New Dictionary(Of String, List(Of String))
            Abschluss(82101, 9, Gebuehren, Nothing, Vorschau, Declarations.eBundeslaender.HESSEN)
            ' GV 5 Hessen and, at the quarter's end, the Schlusszusammenstellung Hessen print the month's figures.
            Assert.Contains("Gebühren + Doku (Sp. 1-2): " & clsRtm.WSStr(Gebuehren, 2), Vorschau("Monatsabschluss 09." & Jahr))
            Assert.Contains("Summe Gebühren: " & clsRtm.WSStr(Gebuehren, 2), Vorschau("Schlusszusammenstellung Hessen September " & Jahr))
        Finally
            Allgemein.GVDatum = Datum
        End Try
    End Sub

    <Fact>
    Public Sub Monatsabschluss_BW_82101()
        Dim Datum As String = Allgemein.GVDatum, Jahr As String = Right(Datum, 4)
        Dim Einstellungen As String = Path.Combine(clsCommon.RuntimeDataDir, "GV", "wssettings.ini")
        Dim Abschluesse As Integer = DBs.DBs.Abschluesse.AnzahlDSaetze
        Allgemein.GVDatum = "15.06." & Jahr
        ' The court districts come from the program's settings, as the server's wssettings.ini holds them.
        File.WriteAllText(Einstellungen, "[AbrechnungHessen]" & vbCrLf & "AnzahlLGBezirke=1" & vbCrLf & "LG1=ST-Stuttgart" & vbCrLf)
        Try
            Dim Gebuehren As Double, Vorschau As New Dictionary(Of String, List(Of String))
            Abschluss(82101, 6, Gebuehren, Nothing, Vorschau, Declarations.eBundeslaender.BADENW,
                      Sub(A)
                          ' Page 1 under Baden-Württemberg: share, debtor number, both addresses, court district.
                          A.Text(4) = "63" : A.Text(21) = "123456789" : A.Text(24) = "kasse@lbv.bwl.de" : A.Text(25) = "gv@lbv.bwl.de" : A.Text(28) = "ST - Stuttgart"
                      End Sub)
            ' GV 5 BW prints the month's figures; at the quarter's end the KB-II cover its year, quarter and pages.
            Assert.Contains("Gebühren + Doku (Sp. 1-2): " & clsRtm.WSStr(Gebuehren, 2), Vorschau("Monatsabschluss 06." & Jahr))
            Dim Deckblatt As List(Of String) = Vorschau("Deckblatt KB II Juni " & Jahr)
            Assert.Contains("Jahr: " & Jahr, Deckblatt)
            Assert.Contains("Quartal: 2", Deckblatt)
            Assert.Contains(Deckblatt, Function(Z) Z.StartsWith("Seiten: "))
        Finally
            File.Delete(Einstellungen)
            ' The year's fee shares go by all closings of the year: June's leaves again, as the other tests count theirs alone.
            If DBs.DBs.Abschluesse.AnzahlDSaetze > Abschluesse Then DBs.DBs.Abschluesse.Delete(Abschluesse + 1)
            Allgemein.GVDatum = Datum
        End Try
    End Sub

    <Fact>
    Public Sub Monatsabschluss_Niedersachsen_82101()
        ' Niedersachsen's page: limit and share, the excess and its share (fields 3 to 6 only), offered again at the next closing.
        Dim G As Double, Vorschau As List(Of String) = Nothing
        Dim Zusammenfassung As String = Frueh(2, Declarations.eBundeslaender.NIEDERSACHSEN, G, Vorschau, {"10", "60", "10", "40"})
        ' 60 % up to the limit of 10, 40 % on the excess.
        Dim V As Double = Math.Round(6 + (G - 10) * 0.4, 2)
        Assert.Contains("Errechnete Vergütung: " & clsRtm.WSStr(V, 2) & " €", Zusammenfassung)
        Assert.Contains("Vergütung: " & clsRtm.WSStr(V, 2), Vorschau)
        Assert.Contains("Abzuliefern: " & clsRtm.WSStr(G - V, 2), Vorschau)
        Frueh(3, Declarations.eBundeslaender.NIEDERSACHSEN, G, Vorschau, Nothing, Sub(A) Assert.Equal({"10,00", "60,00", "10,00", "40,00"}, {A.Text(3), A.Text(4), A.Text(5), A.Text(6)}))
    End Sub

    <Fact>
    Public Sub Monatsabschluss_Hamburg_82101()
        ' Hamburg: 60 % up to the limit of 40, 65 % on the excess; March closes the quarter.
        Dim G As Double, Vorschau As List(Of String) = Nothing
        Dim Zusammenfassung As String = Frueh(3, Declarations.eBundeslaender.HAMBURG, G, Vorschau, {"40", "60", "50000", "65", "60000", "70", "60000", "75"})
        Assert.Contains("Errechnete Vergütung: " & clsRtm.WSStr(Math.Round(24 + (G - 40) * 0.65, 2), 2) & " €", Zusammenfassung)
        ' The Schlusszusammenstellung carries the month's fees, no placeholder stays.
        Assert.Contains(clsRtm.WSStr(G, 2), Vorschau)
        Assert.DoesNotContain(Vorschau, Function(Z) InStr(Z, "«") > 0)
    End Sub

    <Fact>
    Public Sub Monatsabschluss_Thueringen_82101()
        ' Thüringen's graded limits and shares reach the calculation and are offered again at the next closing.
        Dim G As Double, Vorschau As List(Of String) = Nothing
        Dim Zusammenfassung As String = Frueh(1, Declarations.eBundeslaender.THUERINGEN, G, Vorschau, {"10", "60", "20", "50", "30", "40", "30", "30"})
        Dim V As Double = Math.Round(6 + 5 + 4 + (G - 30) * 0.3, 2)
        Assert.Contains("Errechnete Vergütung: " & clsRtm.WSStr(V, 2) & " €", Zusammenfassung)
        Assert.Contains("Vergütung: " & clsRtm.WSStr(V, 2), Vorschau)
        Frueh(2, Declarations.eBundeslaender.THUERINGEN, G, Vorschau, Nothing, Sub(A) Assert.Equal({"10,00", "20,00", "50,00"}, {A.Text(3), A.Text(5), A.Text(6)}))
    End Sub

    <Fact>
    Public Sub Monatsabschluss_Saarland_82101()
        ' Saarland's share typed on page 1 reaches the calculation and is offered again at the next closing.
        Dim G As Double, Vorschau As List(Of String) = Nothing
        Dim Zusammenfassung As String = Frueh(3, Declarations.eBundeslaender.SAARLAND, G, Vorschau, Nothing, Sub(A) A.Text(4) = "55")
        Verguetung(Zusammenfassung, Vorschau, G, Math.Round(G * 0.55, 2))
        Frueh(4, Declarations.eBundeslaender.SAARLAND, G, Vorschau, Nothing, Sub(A) Assert.Equal("55,00", A.Text(4)))
    End Sub

    <Theory, InlineData(Declarations.eBundeslaender.RHEINLANDPFALZ), InlineData(Declarations.eBundeslaender.BRANDENBURG)>
    Public Sub Monatsabschluss_gestaffelt_82101(Land As Declarations.eBundeslaender)
        ' An empty limit is refused on its field; the graded limits and shares and the extra Vergütung typed (offered
        ' in Brandenburg, not in Rheinland-Pfalz) reach the calculation, and the limits and shares are offered again at
        ' the next closing.
        Dim G As Double, Vorschau As List(Of String) = Nothing, Felder As String() = {"10", "60", "20", "50", "30", "40", "30", "30"}
        Dim Zusammenfassung As String = Frueh(3, Land, G, Vorschau, Felder,
            Sub(A)
                A.Text(3) = ""
                A.Command(frmWSAssistent.WSButtons.WeiterKnopf).PerformClick()
                Assert.Equal("Sie müssen eine Bemessungsgrenze angeben", A.Controls.Find("lblHilfe", True).Single.Text)
                Assert.Same(A.Data(3).Ctrl, A.ActiveControl)
                If Land = Declarations.eBundeslaender.BRANDENBURG Then A.Text(2) = "10"
            End Sub)
        Verguetung(Zusammenfassung, Vorschau, G, Math.Round(6 + 5 + 4 + (G - 30) * 0.3, 2))
        If Land = Declarations.eBundeslaender.BRANDENBURG Then Assert.Contains("Zusätzl. Vergütung (§§ 4 Abs. 1 o. Abs. 3, § 5 GVVergVO): 10,00 €", Zusammenfassung)
        Frueh(4, Land, G, Vorschau, Nothing, Sub(A) Assert.Equal(Felder.Select(Function(F) F & ",00"), Enumerable.Range(3, 8).Select(Function(i) A.Text(i))))
    End Sub

    <Fact>
    Public Sub Monatsabschluss_NRW_Quartalsende_ohneZusaetzlicheVerguetung_82101()
        ' Page 1 in a quarter's last month offers the extra Vergütung (field 2), but not under North Rhine-Westphalia.
        Dim G As Double, Vorschau As List(Of String) = Nothing
        Frueh(3, Declarations.eBundeslaender.NRW, G, Vorschau, Nothing, Sub(A) Assert.Null(A.Data(2).Ctrl))
    End Sub

    ''' <summary>The summary, GV 5 and the Schlusszusammenstellung (its bare figures) carry the Vergütung V of the fees G and the rest to deliver.</summary>
    Private Shared Sub Verguetung(Zusammenfassung As String, Vorschau As List(Of String), G As Double, V As Double)
        Assert.Contains("Errechnete Vergütung: " & clsRtm.WSStr(V, 2) & " €", Zusammenfassung)
        Assert.Contains("Abzuliefernde Gebühren: " & clsRtm.WSStr(G - V, 2) & " €", Zusammenfassung)
        Assert.Contains("Vergütung: " & clsRtm.WSStr(V, 2), Vorschau)
        Assert.Contains("Abzuliefern: " & clsRtm.WSStr(G - V, 2), Vorschau)
        Assert.Contains(clsRtm.WSStr(V, 2), Vorschau)
        Assert.Contains(clsRtm.WSStr(G - V, 2), Vorschau)
    End Sub

    ''' <summary>
    ''' Closes an early month (no other test closes one before it) under Land with page 1's fields 3 ff. typed;
    ''' the closing leaves again afterwards. Vorschau: the lines of the month's GV 5 and of its Schlusszusammenstellung.
    ''' </summary>
    Private Function Frueh(Monat As Integer, Land As Declarations.eBundeslaender, ByRef G As Double, ByRef Vorschau As List(Of String), Felder As String(), Optional Pruefe As Action(Of frmWSAssistent) = Nothing) As String
        Dim Datum As String = Allgemein.GVDatum, Jahr As String = Right(Datum, 4)
        Dim Abschluesse As Integer = DBs.DBs.Abschluesse.AnzahlDSaetze
        Allgemein.GVDatum = "15." & Format(Monat, "00") & "." & Jahr
        Try
            Dim Seiten As New Dictionary(Of String, List(Of String))
            Dim Zusammenfassung As String = Abschluss(82101, Monat, G, Nothing, Seiten, Land,
                Sub(A)
                    Pruefe?.Invoke(A)
                    For i As Integer = 0 To If(Felder Is Nothing, -1, Felder.Length - 1)
                        A.Text(3 + i) = Felder(i)
                    Next
                End Sub)
            Vorschau = Seiten.Where(Function(S) S.Key = "Monatsabschluss " & Format(Monat, "00") & "." & Jahr OrElse S.Key = "Schlusszusammenstellung " & clsCommon.MonthName(Monat, False) & " " & Jahr).SelectMany(Function(S) S.Value).ToList
            Return Zusammenfassung
        Finally
            ' The year's shares go by all closings of the year: this one leaves again.
            For i As Integer = Abschluesse + 1 To DBs.DBs.Abschluesse.AnzahlDSaetze
                DBs.DBs.Abschluesse.Delete(i)
            Next
            Allgemein.GVDatum = Datum
        End Try
    End Function

    <Fact>
    Public Sub Buchung_nach_Jahresabschluss_92210()
        Dim Datum As String = Allgemein.GVDatum, Jahr As Integer = CInt(Right(Datum, 4))
        Dim Neu As String = Path.Combine(WSStart.App_DataDir, "KB2" & Right(CStr(Jahr + 1), 2) & ".DBD")
        Allgemein.GVDatum = "15.12." & Jahr
        Try
            Abschluss(82101, 12, 0, Nothing)
            ' The December closing opened the next year, the date is still December: the booking
            ' goes without a message into the new year's info database.
            D.BucheKB2(D.NeueAkte("Stadtwerke Bonn", "Jan Neujahr", "Markt 2", "53111 Bonn"), 100, 40, 60)
            Assert.Equal(1, Allgemein.KB2.InfoDB(Jahr + 1).AnzahlDSaetze)
        Finally
            Allgemein.BuchungsJahr(Enums.eSperren.KASSENBUCH2) = Jahr
            Allgemein.GVDatum = Datum
            ' The other tests find one info database, that of this year.
            If Directory.Exists(Neu) Then Directory.Delete(Neu, True)
        End Try
    End Sub

    ''' <summary>Books a case, checks the refusal without a backup of today and makes one, prints the book, and runs the closing ID (in Land, NRW unless given) for Monat, page 1 filled by Seite1 if given; returns the summary page's text and the transfer it queued (taken out of the queue again); with Vorschau, first the preview's page jobs, each job's lines under its name.</summary>
    Private Function Abschluss(ID As Integer, Monat As Integer, ByRef Gebuehren As Double, ByRef Ueberweisung As String(), Optional Vorschau As Dictionary(Of String, List(Of String)) = Nothing, Optional Land As Declarations.eBundeslaender = Declarations.eBundeslaender.NRW, Optional Seite1 As Action(Of frmWSAssistent) = Nothing) As String
        Dim Vorher As Declarations.eBundeslaender = Allgemein.Schalter.Bundesland
        Allgemein.Schalter.Bundesland = Land
        Try
            Dim Akte As DRAkte = D.NeueAkte("Stadtwerke Bonn", "Karl Abschluss", "Markt 1", "53111 Bonn")
            D.BucheKB2(Akte, 300, 100, 200)
            D.GerichtskasseEintragen()
            Dim Zusammenfassung As String = Nothing, G As Double, Ueberweisungen As Integer = Allgemein.Ueberweisungen.Count
            Bedienung.ImUI(
                Sub(B)
                    If Not Allgemein.SicherungOK Then
                        ' Without a backup of today the closing is refused; a backup is made (99010), as the closing asks.
                        B.Antwort = "&Nein"
                        B.Starte(ID)
                        Assert.Null(B.Fenster(Of frmWSAssistent)())
                        Assert.Contains(B.Meldungen, Function(M) M.Contains("muss eine aktuelle Datensicherung vorhanden sein"))
                        B.Antwort = "&Ja"
                        B.Starte(99010, Plugin:=New Workshop.GV.Extras.Start_Extras)
                        B.Klick(frmWSAssistent.WSButtons.WeiterKnopf)      ' Modus
                        B.Klick(frmWSAssistent.WSButtons.WeiterKnopf)      ' Hinweis
                        B.Fenster(Of frmWSAssistent)().Text(4) = Path.Combine(D.Ordner, "Sicherung")
                        B.Klick(frmWSAssistent.WSButtons.WeiterKnopf)
                        B.Klick(frmWSAssistent.WSButtons.ReadyButton)   ' Einpacken
                        Assert.True(Allgemein.SicherungOK)
                        B.Fenster(Of frmWSAssistent)().ParentForm.Close()
                        B.Warte()
                    End If
                    ' The book is printed (92220), as the closing asks.
                    B.Starte(92220)
                    B.Klick(frmWSAssistent.WSButtons.ReadyButton)
                    Assert.Equal(0, Allgemein.KB2.DruckBuchungen.Count)
                    B.Meldungen.Clear()
                    G = Allgemein.KB2.Summen.Gebuehren
                    B.Dialoge("frmUeberweisung") = Sub(U) CType(U, WSForm).CommandButton(0).PerformClick() ' Überweisen
                    B.Starte(ID)
                    CType(B.Fenster(Of frmWSAssistent)().Controls.Find("1-" & (Monat - 1), True).Single, RadioButton).Checked = True ' Abrechnungsmonat
                    Seite1?.Invoke(B.Fenster(Of frmWSAssistent)())
                    B.Klick(frmWSAssistent.WSButtons.WeiterKnopf)      ' Grunddaten (NRW: 61 % bis 15.000 €)
                    B.Klick(frmWSAssistent.WSButtons.WeiterKnopf)      ' Einstellungen; "im Vormonat kein Abschluss": Ja
                    Zusammenfassung = B.Fenster(Of frmWSAssistent)().Text(1)
                    If Vorschau IsNot Nothing Then
                        B.KlickID(30)                               ' Vorschau: each page job in a preview of its own
                        For Each V As frmPreview In Application.OpenForms.OfType(Of frmPreview)
                            Vorschau(V.ThisDruck.JobName) = V.ThisDruck.PrintJob.PrintPages.SelectMany(Function(P) P.PrintCommands.Select(Function(C) C.Text)).ToList
                        Next
                    End If
                    B.Klick(frmWSAssistent.WSButtons.ReadyButton)   ' drucken, "Abrechnung OK?" (December: "Schlusszusammenstellung OK?"): Ja
                    ' The year closing prints more pages before its transfer is queued.
                    Dim Bis As Date = Now.AddSeconds(15)
                    Do
                        B.Warte(100)
                    Loop While Allgemein.Ueberweisungen.Count = Ueberweisungen AndAlso Now < Bis
                End Sub)
            Gebuehren = G
            ' The transfer to the court's cash office leaves the queue again, as the other jobs' tests expect it.
            Assert.Equal(Ueberweisungen + 1, Allgemein.Ueberweisungen.Count)
            Ueberweisung = Allgemein.Ueberweisungen.Record(Allgemein.Ueberweisungen.Count)
            Allgemein.Ueberweisungen.Remove(Allgemein.Ueberweisungen.Count)
            Return Zusammenfassung
        Finally
            Allgemein.Schalter.Bundesland = Vorher
        End Try
    End Function
End Class
