''' <summary>
''' The message jobs, each through XHelper as the program calls it: the XJustiz library that the
''' version setting names (XJustiz351, XJustiz362) and the XMeld library (XMeld2511), loaded by name.
''' The written XML is read and checked.
''' </summary>
<Collection("Nachrichten")>
Public Class NachrichtenTests
    ''' <summary>
    ''' The shared fixture that holds the temporary folders, the settings file and the XJustiz
    ''' version that is currently in force.
    ''' </summary>
    Private ReadOnly D As Datenbereich
    Private Shared ReadOnly XJ As XNamespace = "http://www.xjustiz.de"

    Public Sub New(D As Datenbereich)
        Me.D = D
        ' xUnit builds a new instance for each test while the fixture outlives them all, so a
        ' 3.6.2 setting left behind by an earlier test would carry over. Resetting the version
        ' here writes wssettings.ini again and clears XHelper's cached libraries through Neustart,
        ' so each test begins with XJustiz351.
        D.SetzeXJustizVersion("3.5.1")
    End Sub

    ''' <summary>A DR II case of the register, with creditor, debtor, title and claim, as the program writes it.</summary>
    Private Function NeueAkte(Schuldner As String) As DRAkte
        ' Jahr is the last two characters of GVDatum. The number is the register's last case for
        ' that year plus one, padded to four digits: with last case 6 and Jahr "24", DRNr becomes
        ' "000724".
        Dim Jahr As String = Right(Allgemein.GVDatum, 2)
        Dim Nr As Integer = Allgemein.Register.LetzteAkte(eSperren.DR2, CInt(Jahr)) + 1
        Dim Akte As New DRAkte With {.Register = eSperren.DR2, .DRNr = Format(Nr, "0000") & Jahr, .AuftragsEingang = Allgemein.GVDatum, .ArtAuftrag = "P"}
        Akte.Glaeubiger = New clsSchuldner With {.Name1 = "Stadtwerke Düsseldorf AG", .Strasse = "Höherweg 100", .PLZOrt = "40233 Düsseldorf"}
        Akte.Schuldner(1) = New clsSchuldner With {.Name1 = Schuldner, .Strasse = "Königsallee 12", .PLZOrt = "40212 Düsseldorf"}
        Akte.Titel.Add("Vollstreckungsbescheid", "AG Hagen", "12.03.2024", "24-1234567-0-1", "20.03.2024", False)
        Akte.Forderung_Betrag = 1234.56
        ' The case must be written to the register. Otherwise the lookup on the next line has
        ' nothing to return.
        Assert.True(Akte.Schreiben())
        ' The caller gets the case as the register reads it back, not the object built above.
        ' Later checks rely on fields such as Nummer from that stored copy.
        Return Allgemein.Register.Akte(eSperren.DR2, Akte.DRNr, False, AktenFehler.keinFehler, False)
    End Function

    ''' <summary>The mailbox folder of a received EGVP message: attachments\xjustiz_nachricht.xml and Govello.txt.</summary>
    Private Function Posteingang(Name As String, XMLDatei As String, SafeID As String) As String
        ' The mailbox folder lies under EGVP in the fixture folder. Each caller passes its own
        ' Name, because File.Copy below throws when the target file already exists.
        Dim Ordner As String = D.NeuerOrdner(Path.Combine("EGVP", Name))
        Directory.CreateDirectory(Path.Combine(Ordner, "attachments"))
        File.Copy(XMLDatei, Path.Combine(Ordner, "attachments", "xjustiz_nachricht.xml"))
        ' The ID line is the sender's SAFE ID. ReadNachricht2500001 reports it as Empfaenger.OSCI,
        ' the address the confirmation is sent back to.
        File.WriteAllText(Path.Combine(Ordner, "Govello.txt"), "typ=Allgemeine Nachricht" & vbCrLf & "ID=" & SafeID & vbCrLf)
        Return Ordner
    End Function

    ''' <summary>
    ''' The match is on the local name alone, ignoring the namespace, so one helper serves both the
    ''' XJustiz and the XMeld documents. Descendants searches every depth and keeps document order,
    ''' which the ordered assertions depend on.
    ''' </summary>
    Private Shared Function Elemente(X As XContainer, Name As String) As List(Of XElement)
        Return X.Descendants().Where(Function(E) E.Name.LocalName = Name).ToList
    End Function

    <Fact>
    Public Sub Nachricht0005005_EGVPNachrichtMitAnhaengen()
        ' The attachment names hold a space and an umlaut. The message is expected to store them
        ' as Protokoll_Mueller.pdf and Vermoegensverzeichnis.pdf.
        Dim Anlagen As String = D.NeuerOrdner("Anlagen")
        Dim Protokoll As String = Path.Combine(Anlagen, "Protokoll Müller.pdf")
        Dim Verzeichnis As String = Path.Combine(Anlagen, "Vermögensverzeichnis.pdf")
        ' The files only begin like a PDF. Copying and naming them is all this test needs.
        File.WriteAllText(Protokoll, "%PDF-1.4 Protokoll")
        File.WriteAllText(Verzeichnis, "%PDF-1.4 Verzeichnis")

        ' As Workshop.GVDaten's clsEGVPNachricht (and Workshop.GV.Protokolle's electronic service) sends a message to a court.
        Dim N As New clsEGVPNachricht With {
            .FachdatenImportPfad = D.NeuerOrdner("EGVPAusgang"),
            .Empfaenger = "Amtsgericht Düsseldorf",
            .Empfaenger_ID = "safe-st1-amtsgericht-duesseldorf",
            .AZEmpfaenger = "12 M 345/24",
            .Betreff = "Zustellungsurkunde",
            .Text = "Anbei die Urkunden.",
            .Anhaenge = {Protokoll, Verzeichnis}}
        ' Speichern fills Ordner with the message folder it created. Every path checked below is
        ' built from that value.
        Dim Ordner As String = Nothing
        Assert.True(N.Speichern(Ordner))

        Dim Datei As String = Path.Combine(Ordner, "attachments", "xjustiz_nachricht.xml")
        Assert.True(File.Exists(Datei))
        Assert.True(File.Exists(Path.Combine(Ordner, "attachments", "Protokoll_Mueller.pdf")))
        Dim X As XDocument = XDocument.Load(Datei)
        Assert.Equal(XJ + "nachricht.gds.uebermittlungSchriftgutobjekte.0005005", X.Root.Name)
        Dim Kopf As XElement = X.Root.Element(XJ + "nachrichtenkopf")
        Assert.Equal("3.5.1", Kopf.Attribute("xjustizVersion").Value)
        Assert.Equal("Amtsgericht Düsseldorf", Elemente(Kopf, "auswahl_empfaenger").Single.Value)
        Assert.False(String.IsNullOrEmpty(Kopf.Element(XJ + "eigeneNachrichtenID").Value))
        Assert.Equal("Zustellungsurkunde", Elemente(X, "gegenstand").Single.Value)
        Dim Dateinamen = Elemente(X, "dateiname").Select(Function(E) E.Value).ToList
        Assert.Equal({"Protokoll_Mueller.pdf", "Vermoegensverzeichnis.pdf"}, Dateinamen)
        ' The attachments are numbered from 1 in the order given in Anhaenge.
        Assert.Equal({"1", "2"}, Elemente(X, "nummerImUebergeordnetenContainer").Select(Function(E) E.Value))
    End Sub

    <Fact>
    Public Sub Nachricht0005005_NachrichtXMLNichtGespeichert_KeinErfolg()
        ' Its own output folder keeps the blocking folders away from the other tests' messages.
        Dim Ausgang As String = D.NeuerOrdner("EGVPAusgangBelegt")
        ' Where the message folder's nachricht.xml is to go stands a folder of that name, for each second of the call,
        ' so nachricht.xml cannot be saved.
        For s As Integer = -5 To 60
            Directory.CreateDirectory(Path.Combine(Ausgang, "Nachrichten", "Nachricht_Belegt_" & clsCommon.JulianDay(clsCommon.DA8) &
                                                   Now.AddSeconds(s).ToString("HHmmss"), "nachricht.xml"))
        Next
        ' AZAbsender "Belegt" is the part the blocking folder names carry after "Nachricht_".
        Dim N As New clsEGVPNachricht With {.FachdatenImportPfad = Ausgang, .Empfaenger = "Amtsgericht Düsseldorf",
            .Empfaenger_ID = "safe-st1-amtsgericht-duesseldorf", .AZAbsender = "Belegt", .Betreff = "Zustellungsurkunde", .Text = "Anbei die Urkunde."}
        ' Erfolg keeps its default False when Speichern throws, because the assignment inside the
        ' lambda is then never reached.
        Dim Erfolg As Boolean
        ' Record.Exception catches the failure instead of ending the test, so both the result and
        ' the exception can be checked.
        Dim Fehler As Exception = Record.Exception(Sub() Erfolg = N.Speichern())
        Assert.False(Erfolg)
        Assert.NotNull(Fehler)
    End Sub

    <Fact>
    Public Sub Nachricht0005005_AnhangNichtKopiert_NichtInDerNachricht()
        ' Using a separate folder keeps the locked files away from the other tests' attachments.
        Dim Anlagen As String = D.NeuerOrdner("AnlagenGesperrt")
        Dim Dateien As String() = {Path.Combine(Anlagen, "Protokoll Müller.pdf"), Path.Combine(Anlagen, "Protokoll.pdf"), Path.Combine(Anlagen, "Verzeichnis.pdf")}
        For Each Datei As String In Dateien
            File.WriteAllText(Datei, "%PDF-1.4")
        Next
        ' The first two are held open by another program, so they cannot be copied into the message.
        Using Gesperrt1 As New FileStream(Dateien(0), FileMode.Open, FileAccess.ReadWrite, FileShare.None),
              Gesperrt2 As New FileStream(Dateien(1), FileMode.Open, FileAccess.ReadWrite, FileShare.None)
            Dim N As New clsEGVPNachricht With {.FachdatenImportPfad = D.NeuerOrdner("EGVPAusgangGesperrt"), .Empfaenger = "Amtsgericht Düsseldorf",
                .Empfaenger_ID = "safe-st1-amtsgericht-duesseldorf", .Betreff = "Zustellungsurkunde", .Text = "Anbei die Urkunden.", .Anhaenge = Dateien}
            Dim Ordner As String = Nothing
            ' Dialoge.Ausfuehren runs the save and collects the messages shown during it, one for
            ' each attachment that could not be copied.
            Dim Lauf = Dialoge.Ausfuehren(Function() N.Speichern(Ordner))
            ' The message is still saved. Only the failed attachments are left out of it.
            Assert.True(Lauf.Ergebnis)
            Assert.Equal(2, Lauf.Meldungen.Count)
            Dim X As XDocument = XDocument.Load(Path.Combine(Ordner, "attachments", "xjustiz_nachricht.xml"))
            ' Of the three attachments, only the unlocked Verzeichnis.pdf is named in the XML.
            Assert.Equal({"Verzeichnis.pdf"}, Elemente(X, "dateiname").Select(Function(E) E.Value))
        End Using
    End Sub

    <Fact>
    Public Sub Nachricht0005005_XJustiz362_NummeriertDieAnhaenge()
        ' The version is switched before the message is built, so XHelper loads the 3.6.2 library
        ' for Speichern.
        D.SetzeXJustizVersion("3.6.2")
        Dim Anlagen As String = D.NeuerOrdner("Anlagen362")
        Dim Dateien As String() = {Path.Combine(Anlagen, "Protokoll.pdf"), Path.Combine(Anlagen, "Verzeichnis.pdf")}
        For Each Datei As String In Dateien
            File.WriteAllText(Datei, "%PDF-1.4")
        Next
        Dim N As New clsEGVPNachricht With {.FachdatenImportPfad = D.NeuerOrdner("EGVPAusgang362"), .Empfaenger = "Amtsgericht Düsseldorf",
            .Empfaenger_ID = "safe-st1-amtsgericht-duesseldorf", .Betreff = "Zustellungsurkunde", .Text = "Anbei die Urkunden.", .Anhaenge = Dateien}
        Dim Ordner As String = Nothing
        Assert.True(N.Speichern(Ordner))
        Dim X As XDocument = XDocument.Load(Path.Combine(Ordner, "attachments", "xjustiz_nachricht.xml"))
        Assert.Equal({"1", "2"}, Elemente(X, "nummerImUebergeordnetenContainer").Select(Function(E) E.Value))
    End Sub

    <Fact>
    Public Sub Nachrichten2500001Und2500002_AktenUebergebenUndBestaetigen()
        Dim Alt As DRAkte = NeueAkte("Jürgen Müßig")
        ' Nummer is the case number without the year. The message and the confirmation must carry
        ' it, not DRNr.
        Dim AltNr As Integer = Alt.Nummer

        ' Abgebender GV: message 2500001 with the cases (clsDatenTransfer, menu 911121).
        Dim P As New XJustizParameterGVZ With {
            .AnwenderName = "Meier", .Dienstkurz = "OGV",
            .Speicherort = D.NeuerOrdner("Uebergabe"),
            .Betreff = "Aktenübergabe OGV Meier",
            .Absender = New Adresse With {.Name1 = "OGV Meier", .OSCI = "safe-gv-meier"},
            .Empfaenger = New Adresse With {.Name1 = "GV Schulz", .OSCI = "safe-gv-schulz"},
            .Akten = New List(Of DRAkte) From {Alt}}
        ' The sending GV writes the handover message for the listed cases into Speicherort.
        ' R.XMLDateiName is the file that was written.
        Dim R As XJustizResult = XHelper.XJustizAktuell.CreateNachricht2500001(P, Nothing)
        Assert.True(R.Okay)
        Dim X As XDocument = XDocument.Load(R.XMLDateiName)
        Assert.Equal(XJ + "nachricht.gvz.datenaustausch.2500001", X.Root.Name)
        ' The SAFE ID of the sender stands in the sender's file reference.
        Assert.Equal("safe-gv-meier", Elemente(X, "aktenzeichen.absender").Single.Value)
        Dim Fach As XElement = Elemente(X.Root.Element(XJ + "fachdaten"), "sonderakte").Single
        Assert.Equal(CStr(AltNr), Fach.Element(XJ + "dr.nummer").Value)
        ' The register goes in as its number: 2 for the DR II register.
        Assert.Equal("2", Fach.Element(XJ + "dr.register").Value)
        ' There are two parties, the creditor and the one debtor that NeueAkte sets.
        Assert.Equal(2, Elemente(X, "beteiligung").Count)
        Assert.Contains("Königsallee", Elemente(X, "strasse").Select(Function(E) E.Value))
        ' The claim is written with a decimal point, although the thread culture is de-DE.
        Assert.Equal("1234.56", Elemente(Fach, "zahl").Single.Value)
        ' The title's file reference is the first aktenzeichen inside schuldtitel.
        Assert.Equal("24-1234567-0-1", Elemente(Elemente(Fach, "schuldtitel").Single, "aktenzeichen").First.Value)

        ' Übernehmender GV: the message arrives in his EGVP mailbox and is read (menu 911131).
        Dim Eingang As String = Posteingang("Nachricht_2500001", R.XMLDateiName, "safe-gv-meier")
        ' The reader takes the mailbox folder, reading attachments\xjustiz_nachricht.xml and the
        ' sender's ID from Govello.txt.
        Dim Gelesen As XJustizResultGVZ = XHelper.XJustizAktuell.ReadNachricht2500001(New XJustizParameterGVZ With {.NachrichtenOrdner = Eingang}, Nothing)
        Assert.True(Gelesen.Okay)
        Assert.Equal("safe-gv-meier", Gelesen.Empfaenger.OSCI)
        Assert.Single(Gelesen.Akten)
        Assert.Contains("OGV Meier", Gelesen.AktenInfo.AbsenderInfo)
        ' AltDR keeps the sender's case number for the confirmation that goes back.
        Assert.Equal(CStr(AltNr), Gelesen.AktenInfo.AltDR(0).DRNummer)
        ' The case arrives with its parties, order type and claim.
        Dim Neu As DRAkte = Gelesen.Akten(0)
        Assert.Equal("Stadtwerke Düsseldorf AG", Neu.Glaeubiger.Name1)
        Assert.Equal("Höherweg 100", Neu.Glaeubiger.Strasse)
        Assert.Equal(1, Neu.AnzahlSchuldner)
        Assert.Equal("Jürgen Müßig", Neu.Schuldner(1).Name1)
        Assert.Equal("40212 Düsseldorf", Neu.Schuldner(1).PLZOrt)
        Assert.Equal("P", Neu.ArtAuftrag)
        Assert.Equal(1234.56, Neu.Forderung_Betrag)
        ' The case was built with no fixed costs, and none arrive.
        Assert.Equal(0, Neu.FestgesetzteKosten)

        ' As the wizard's "Fertigstellen": each case gets the next number and becomes a new case file.
        Dim Jahr As String = Right(Allgemein.GVDatum, 2)
        ' The receiving side numbers the case the same way NeueAkte does: last case of the year
        ' plus one.
        Dim NeuNr As Integer = Allgemein.Register.LetzteAkte(eSperren.DR2, CInt(Jahr)) + 1
        Neu.DRNr = Format(NeuNr, "0000") & Jahr
        ' Uebernahme must succeed before the case is written as a new file.
        Assert.True(Neu.Uebernahme)
        Assert.True(Neu.Schreiben(False))
        ' The entry is read out, given the new number and stored back. The list then holds the new
        ' case number whether its elements are values or references.
        Dim NeuDR As Gemeinsam.tUebernahmeDR = Gelesen.AktenInfo.NeuDR(0)
        ' DRNummer is the plain number without padding, e.g. "8" rather than "0008". The
        ' confirmation is checked for CStr(NeuNr).
        NeuDR.DRNummer = CStr(NeuNr) : NeuDR.DRJahr = Jahr : NeuDR.DRRegister = "2"
        Gelesen.AktenInfo.NeuDR(0) = NeuDR

        ' Closing the register's files makes the following Lesen open them again and read what
        ' Schreiben stored.
        Allgemein.Register.CloseFiles()
        Dim Akte As New DRAkte
        Akte.Lesen(eSperren.DR2, Format(NeuNr, "0000") & Jahr)
        Assert.Equal(AktenFehler.keinFehler, Akte.Fehler)
        ' A case taken over from a message is marked as received electronically, and its first
        ' note names the handing-over GV.
        Assert.True(Akte.EingangElektronisch)
        Assert.StartsWith("Übern. v. OGV Meier", Akte.Vermerk(1))
        Assert.Equal("Stadtwerke Düsseldorf AG", Akte.Glaeubiger.Name1)
        Assert.Equal("Jürgen Müßig", Akte.Schuldner(1).Name1)
        Assert.Equal(1, Akte.Titel.Count)
        Assert.Equal("Vollstreckungsbescheid", Akte.Titel.Titel(1).Name)
        Assert.Equal("24-1234567-0-1", Akte.Titel.Titel(1).AZ)

        ' The confirmation 2500002 goes back (menu 911141) ...
        Dim B As New XJustizParameterGVZ With {
            .AnwenderName = "GV Schulz",
            .Absender = New Adresse With {.Name1 = "GV Schulz", .OSCI = "safe-gv-schulz"},
            .Empfaenger = Gelesen.Empfaenger,
            .Speicherort = D.NeuerOrdner("Bestaetigung"),
            .Betreff = "Bestätigung Aktenübernahme",
            .Bestaetigungen = New Bestaetigung With {.AbgebenderGV = Gelesen.AktenInfo.AltDR, .UebernehmenderGV = Gelesen.AktenInfo.NeuDR}}
        ' The receiving GV confirms with both numbers: AltDR for the sender's old case and NeuDR
        ' for the new one.
        R = XHelper.XJustizAktuell.CreateNachricht2500002(B, Nothing)
        Assert.True(R.Okay)
        X = XDocument.Load(R.XMLDateiName)
        Assert.Equal(XJ + "nachricht.gvz.uebernahmebestaetigung.2500002", X.Root.Name)
        Assert.Equal(CStr(AltNr), Elemente(Elemente(X, "az.abgebenderGV").Single, "dr.nummer").Single.Value)
        ' The confirmation pairs the old and new case numbers in separate blocks.
        Assert.Equal(CStr(NeuNr), Elemente(Elemente(X, "az.uebernehmenderGV").Single, "dr.nummer").Single.Value)

        ' ... and the handing-over GV reads it (menu 911151): the old case gets the handover note.
        Eingang = Posteingang("Nachricht_2500002", R.XMLDateiName, "safe-gv-schulz")
        ' Unlike ReadNachricht2500001, this reader takes the XML file's path in Speicherort, not
        ' the folder in NachrichtenOrdner.
        Dim P2 As New XJustizParameterGVZ With {.Speicherort = Path.Combine(Eingang, "attachments", "xjustiz_nachricht.xml")}
        Assert.True(XHelper.XJustizAktuell.ReadNachricht2500002(P2, Nothing).Okay)
        Allgemein.Register.CloseFiles()
        Akte = New DRAkte
        ' Reading the old case back shows the handover note that ReadNachricht2500002 wrote into
        ' note 4.
        Akte.Lesen(eSperren.DR2, Alt.DRNr)
        ' The sender as the header names it: Dienstkurz (empty here, as clsDatenTransfer passes none) and name.
        Assert.Equal("Überg. an  GV Schulz unter " & Allgemein.MachDRNr6st(NeuNr & Jahr, True), Akte.Vermerk(4))
    End Sub

    <Fact>
    Public Sub Nachricht2500001_AnschriftOhneErfassungsdatumMitStaat()
        Dim Akte As DRAkte = NeueAkte("Urs Säumig")
        ' The country is set only on the object in memory, not written to the register. The
        ' message is built from this object through P.
        Akte.Schuldner(1).Land = "CH"
        Dim P As New XJustizParameterGVZ With {
            .AnwenderName = "Meier", .Dienstkurz = "OGV",
            .Speicherort = D.NeuerOrdner("UebergabeStaat"),
            .Betreff = "Aktenübergabe OGV Meier",
            .Absender = New Adresse With {.Name1 = "OGV Meier", .OSCI = "safe-gv-meier"},
            .Empfaenger = New Adresse With {.Name1 = "GV Schulz", .OSCI = "safe-gv-schulz"},
            .Akten = New List(Of DRAkte) From {Akte}}
        Dim R As XJustizResult = XHelper.XJustizAktuell.CreateNachricht2500001(P, Nothing)
        Assert.True(R.Okay)
        Dim X As XDocument = XDocument.Load(R.XMLDateiName)
        ' No address or title carries a date that was never set (it was written as 0001-01-01).
        Assert.Empty(Elemente(X, "erfassungsdatum"))
        ' The title block carries no succession date either.
        Assert.Empty(Elemente(X, "rechtsnachfolgedatum"))
        ' The debtor's two-letter country code goes into his address.
        Assert.Equal("CH", Elemente(Elemente(X, "staat").Single, "code").Single.Value)
    End Sub

    <Fact>
    Public Sub Nachricht2500002_XJustiz362_BestaetigungVermerktUebergabe()
        Dim Alt As DRAkte = NeueAkte("Erika Säumig")
        Dim Jahr As String = Right(Allgemein.GVDatum, 2)
        ' The case is created and Jahr read while 3.5.1 is in force. Only the confirmation and its
        ' reading use 3.6.2.
        D.SetzeXJustizVersion("3.6.2")
        ' The taking-over GV's confirmation (menu 911141) from the 3.6.2 library, in its own version ...
        Dim B As New XJustizParameterGVZ With {
            .AnwenderName = "GV Schulz",
            .Absender = New Adresse With {.Name1 = "GV Schulz", .OSCI = "safe-gv-schulz"},
            .Empfaenger = New Adresse With {.Name1 = "OGV Meier", .OSCI = "safe-gv-meier"},
            .Speicherort = D.NeuerOrdner("Bestaetigung362"),
            .Betreff = "Bestätigung Aktenübernahme",
            .Bestaetigungen = New Bestaetigung With {
                .AbgebenderGV = New List(Of Gemeinsam.tUebernahmeDR) From {New Gemeinsam.tUebernahmeDR With {.DRNummer = CStr(Alt.Nummer), .DRJahr = Jahr, .DRRegister = "2"}},
                .UebernehmenderGV = New List(Of Gemeinsam.tUebernahmeDR) From {New Gemeinsam.tUebernahmeDR With {.DRNummer = "77", .DRJahr = Jahr, .DRRegister = "2"}}}}
        ' The confirmation here is built by hand, without a preceding 2500001, naming an old case
        ' that exists and the new number 77.
        Dim R As XJustizResult = XHelper.XJustizAktuell.CreateNachricht2500002(B, Nothing)
        Assert.True(R.Okay)
        ' The 3.6.2 library writes its own version into the header.
        Assert.Equal("3.6.2", XDocument.Load(R.XMLDateiName).Root.Element(XJ + "nachrichtenkopf").Attribute("xjustizVersion").Value)

        ' ... read by the handing-over GV (menu 911151): the old case gets the handover note.
        Dim Eingang As String = Posteingang("Nachricht_2500002_362", R.XMLDateiName, "safe-gv-schulz")
        ' The same 3.6.2 library reads its confirmation and finds the old case through its number,
        ' year and register.
        Assert.True(XHelper.XJustizAktuell.ReadNachricht2500002(New XJustizParameterGVZ With {.Speicherort = Path.Combine(Eingang, "attachments", "xjustiz_nachricht.xml")}, Nothing).Okay)
        Allgemein.Register.CloseFiles()
        Dim Akte As New DRAkte
        Akte.Lesen(eSperren.DR2, Alt.DRNr)
        ' The note uses the formatted new number built from "77" and Jahr.
        Assert.Equal("Überg. an  GV Schulz unter " & Allgemein.MachDRNr6st("77" & Jahr, True), Akte.Vermerk(4))
    End Sub

    <Fact>
    Public Sub Nachricht1330_AnfrageMelderegister()
        Dim Akte As DRAkte = NeueAkte("Else Müßig")
        ' As Workshop.GV.Funktionen's clsAnfrageEMA (menu 91218) asks the population register.
        Dim P As New XMeldParameter With {
            .Absender = New Adresse With {.Name1 = "Obergerichtsvollzieher", .Name2 = "Meier", .Strasse = "Werdener Str. 1", .PLZOrt = "40227 Düsseldorf", .Email = "meier@gv.example", .OSCI = "safe-gv-meier"},
            .Empfaenger = New Adresse With {.Name1 = "Meldebehörde"},
            .Adresse = New Adresse With {.Vorname = "Else", .Nachname = "Müßig", .Strasse = "Königsallee 12", .PLZOrt = "40212 Düsseldorf"},
            .Akte = Akte,
            .GeburtsDatum = "14.02.1971",
            .GemeindeSchluessel = "05111000",
            .GeschlechtID = eGeschlecht.gsWeiblich,
            .Speicherort = D.NeuerOrdner("MRA")}
        ' The XMeld library is chosen by the [XMeld] entry that SetzeXJustizVersion writes, not by
        ' the XJustiz version.
        Dim R As XMeldResult = XHelper.XMeldAktuell.CreateNachricht1330(P, Nothing)
        Assert.True(R.Okay)
        ' The query is written under a fixed file name in Speicherort.
        Assert.Equal("xmeld_anfrage.xml", Path.GetFileName(R.XMLDateiName))
        Assert.StartsWith("1412", R.UsedGUID)
        ' The internal ID joins the sender's SAFE ID and the message's GUID. The XML repeats it in
        ' datenAbrufendeStelle.
        Assert.Equal("SafeId=safe-gv-meier,aktzAbsender=" & R.UsedGUID, R.KennungIntern)

        ' The namespace belongs to the XMeld version 25.11a named in wssettings.ini.
        Dim XM As XNamespace = "http://www.osci.de/xmeld2511a"
        Dim X As XDocument = XDocument.Load(R.XMLDateiName)
        Assert.Equal(XM + "datenabruf.personensuche.suchanfrage.1330", X.Root.Name)
        Assert.Equal("25.11a", X.Root.Attribute("version").Value)
        Assert.Equal(R.UsedGUID, Elemente(X, "nachrichtenUUID").Single.Value)
        Assert.Equal("1330", Elemente(Elemente(X, "nachrichtentyp").Single, "code").Single.Value)
        ' The recipient is addressed by the municipality key with the prefix "ags:".
        Assert.Equal("ags:05111000", Elemente(Elemente(X, "leser").Single, "kennung").Single.Value)
        ' The author is Name1 and Name2 of the sender, joined by a space.
        Assert.Equal("Obergerichtsvollzieher Meier", Elemente(Elemente(X, "autor").Single, "name").Single.Value)
        Dim Stelle As XElement = X.Root.Element(XM + "datenAbrufendeStelle")
        Assert.Equal(R.KennungIntern, Stelle.Element(XM + "kennung").Value)
        ' The file reference is the case number as SchoenDRNr(False) formats it.
        Assert.Equal(Akte.SchoenDRNr(False), Stelle.Element(XM + "aktenzeichen").Value)
        Dim Auswahl As XElement = Elemente(X, "auswahldaten").Single
        Assert.Equal("Else", Elemente(Elemente(Auswahl, "vornamen").Single, "name").Single.Value)
        Assert.Equal("Müßig", Elemente(Elemente(Auswahl, "nachname").Single, "name").Single.Value)
        ' The postal code is taken from the front of PLZOrt.
        Assert.Equal("40212", Elemente(Auswahl, "postleitzahl").Single.Value)
        ' gsWeiblich is written as the code "w".
        Assert.Equal("w", Elemente(Elemente(Auswahl, "geschlecht").Single, "code").Single.Value)
        ' The day-first birth date 14.02.1971 is written year first as 1971-02-14.
        Assert.Equal("1971-02-14", Elemente(Auswahl, "jahrMonatTag").Single.Value)
        ' The query asks for a fixed set of 25 data items.
        Assert.Equal(25, Elemente(X, "anforderungselement").Count)
    End Sub

    <Fact>
    Public Sub XJustizVersion_WechseltZwischen351Und362()
        ' Name1 and Name2 are joined by a space into "Amtsgericht Düsseldorf", which the header
        ' must show.
        Dim Empf As New Adresse With {.Name1 = "Amtsgericht", .Name2 = "Düsseldorf"}
        ' The library is told apart by its assembly name. After the constructor's reset it is
        ' XJustiz351.
        Assert.Equal("XJustiz351", XHelper.XJustizAktuell.GetType.Assembly.GetName.Name)

        D.SetzeXJustizVersion("3.6.2")
        ' The 3.6.2 instance is kept in a variable, so this test goes on using it even after the
        ' version changes.
        Dim XJ362 As IXJustizNachrichten = XHelper.XJustizAktuell
        Assert.Equal("XJustiz362", XJ362.GetType.Assembly.GetName.Name)
        ' The 3.6.2 library writes the 3.6.2 header: sender and recipient blocks.
        Dim P As New XJustizParameter With {.AnwenderName = "Meier", .Dienstkurz = "OGV", .Betreff = "Zustellung",
                                            .Speicherort = D.NeuerOrdner("XJustiz362"), .Empfaenger = Empf, .Attachments = New List(Of String) From {"Urkunde.pdf"}}
        Dim R As XJustizResult = XJ362.CreateNachricht0005005(P, Nothing)
        Assert.True(R.Okay)
        Dim X As XDocument = XDocument.Load(R.XMLDateiName)
        Dim Kopf As XElement = X.Root.Element(XJ + "nachrichtenkopf")
        Assert.Equal("3.6.2", Kopf.Attribute("xjustizVersion").Value)
        Dim Absender As XElement = Kopf.Element(XJ + "absender")
        ' In 3.6.2 the message's own ID sits inside the sender block and equals R.KennungIntern.
        Assert.Equal(R.KennungIntern, Absender.Element(XJ + "eigeneNachrichtenID").Value)
        Assert.Equal("OGV Meier", Elemente(Absender, "auswahl_kommunikationspartner").Single.Value)
        Assert.Equal("Amtsgericht Düsseldorf", Elemente(Kopf.Element(XJ + "empfaenger"), "auswahl_kommunikationspartner").Single.Value)
        ' With no file reference set, the recipient's name also appears as its aktenzeichen.
        Assert.Equal("Amtsgericht Düsseldorf", Elemente(Kopf.Element(XJ + "empfaenger"), "aktenzeichen").Single.Value)
        Assert.Equal("Urkunde.pdf", Elemente(X, "dateiname").Single.Value)

        ' Switching back clears the cache again, and the next XJustizAktuell call loads XJustiz351
        ' once more.
        D.SetzeXJustizVersion("3.5.1")
        Assert.Equal("XJustiz351", XHelper.XJustizAktuell.GetType.Assembly.GetName.Name)
        ' The same parameters go to the 3.5.1 library, so any change in the header comes from the
        ' version alone.
        R = XHelper.XJustizAktuell.CreateNachricht0005005(P, Nothing)
        Kopf = XDocument.Load(R.XMLDateiName).Root.Element(XJ + "nachrichtenkopf")
        ' The 3.5.1 header has no sender block and names the recipient directly in
        ' auswahl_empfaenger.
        Assert.Null(Kopf.Element(XJ + "absender"))
        Assert.Equal("Amtsgericht Düsseldorf", Kopf.Element(XJ + "auswahl_empfaenger").Value)
    End Sub

End Class
