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
                        B.Klick(frmWSAssistent.WSButtons.WegKnopf)      ' Modus
                        B.Klick(frmWSAssistent.WSButtons.WegKnopf)      ' Hinweis
                        B.Fenster(Of frmWSAssistent)().Text(4) = Path.Combine(D.Ordner, "Sicherung")
                        B.Klick(frmWSAssistent.WSButtons.WegKnopf)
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
                    B.Klick(frmWSAssistent.WSButtons.WegKnopf)      ' Grunddaten (NRW: 61 % bis 15.000 €)
                    B.Klick(frmWSAssistent.WSButtons.WegKnopf)      ' Einstellungen; "im Vormonat kein Abschluss": Ja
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
