Imports System.Drawing.Printing
Imports Workshop.WSRtmNet
Imports Workshop.WSRtmNet.clsCommon

''' <summary>
''' Druck und Versand einer Nachricht (clsNachricht): Brief mit Briefkopf, Anschrift, Datum, Rubrum,
''' Anrede, Text, Gruß, Unterschrift, Kostenrechnung und Fußzeile über die Druckroutinen des Programms
''' (Druck, DruckForm); dazu Versand per E-Mail und die Zustellung eines Schriftstücks.
''' </summary>
Public Module Nachrichten

    ''' <summary>
    ''' Art des Kosteneinzugs; der Wert ist der Index in ProgrammDaten.Kosteneinzug.
    ''' </summary>
    Public Enum eKosteneinzug
        keKeiner = 0
    End Enum

    Private Const RANDLINKS As Double = 25
    Private Const ZEILE_ANSCHRIFT As Double = 50
    Private Const ZEILE_BEZUG As Double = 95
    Private Const SCHRIFT As Single = 11
    Private Const SEITENHOEHE As Double = 297
    Private Const SEITENBREITE As Double = 210

    ''' <summary>
    ''' The Druck of the message printed last. Its pages are printed already, so a next message on
    ''' the same Druck starts on an emptied job.
    ''' </summary>
    Private mLetzterDrucker As Druck

    ''' <summary>
    ''' XJustiz-Version der Nachrichten an Gerichte (Einstellung XJustiz/Version… wie für ZenVG).
    ''' </summary>
    Public Function Version() As String
        Dim XV As New clsXMLVersion
        XV.Init(Enums.eXMLTyp.eXMLTyp_ZenVG)
        Return XV.XJustizVersion
    End Function

    ''' <summary>
    ''' Prints the message on its Drucker (or on the message printer from the options), as preview
    ''' when Vorschau is set, or only as PDF file (Drucker.DocFile) when NurPDF is set or the printer
    ''' is named "PDF". OhneBriefbogen leaves out letterhead and footer; Stillschweigend shows no
    ''' message when there is nothing to print. Afterwards, unless in preview, the history entry is
    ''' written (InsertHistory) and the costs are booked (KostenVerbuchen). Returns True when printed.
    ''' </summary>
    Public Function DruckeNachricht(ByVal Nachricht As clsNachricht, Optional ByVal NurPDF As Boolean = False,
                                    Optional ByVal OhneBriefbogen As Boolean = False, Optional ByVal Stillschweigend As Boolean = False) As Boolean
        Dim Drucker As Druck
        Dim EigenerDrucker As Boolean
        Dim RTF As String

        If Nachricht Is Nothing Then Return False
        With Nachricht
            If .NurKostenSpeichern Then
                Return KostenUndHistorie(Nachricht, True, False)
            End If

            If Len(.RTFBox) > 0 Then
                RTF = .RTFBox
            ElseIf Len(.Text) > 0 Then
                RTF = If(Left(LTrim(.Text), 5) = "{\rtf", .Text, clsRtm.ConvertTextToRTF(.Text))
            Else
                If Not Stillschweigend Then clsRtm.WSMsgBox("Die Nachricht enthält keinen Text.", "Nachricht drucken")
                Return False
            End If
            If Not .RTFTextAufbereitet Then
                If Allgemein.CVars Is Nothing Then Allgemein.CVars = New Collection
                DruckForm.ReplaceVar(RTF, .Akte, Allgemein.CVars, 0, False, .Adresse, Nothing, Nachricht)
            End If

            Drucker = .Drucker
            If Drucker Is Nothing Then
                Drucker = New Druck(Nothing, If(Len(.Kurzbezeichnung) > 0, .Kurzbezeichnung, "Nachricht"), Math.Max(1, .AnzahlDrucke), .Vorschau,
                                    If(Len(.DruckerName) > 0, .DruckerName, Allgemein.Options.EinstellungenNachrichten.Drucker),
                                    If(.Schacht >= 0, .Schacht, Allgemein.Options.EinstellungenNachrichten.Schacht))
                EigenerDrucker = True
            ElseIf Drucker Is mLetzterDrucker Then
                Drucker.PrintJob.PrintPages.Clear()
                Drucker.AddPage()
            End If
            NurPDF = NurPDF OrElse UCase(Drucker.DruckerName) = "PDF"

            If .AnzahlDrucke > 0 Then Drucker.Copies = .AnzahlDrucke
            If .CopyType <> 0 Then Drucker.Copytype = .CopyType
            Select Case .Duplex
                Case Druck.eDruckAttribute.Duplex : Drucker.Duplex = Duplex.Vertical
                Case Druck.eDruckAttribute.DuplexHorizontal : Drucker.Duplex = Duplex.Horizontal
                Case Druck.eDruckAttribute.None : Drucker.Duplex = Duplex.Simplex
            End Select
            If .PerFax AndAlso Len(.FaxNummer) > 0 Then Drucker.FaxNummer = .FaxNummer
            If Len(.Subject) > 0 Then Drucker.Subject = .Subject

            SetzeBrief(Nachricht, Drucker, RTF, OhneBriefbogen OrElse .Zettel OrElse .Verfuegung)

            If NurPDF Then
                If Len(Drucker.DocPath) = 0 Then
                    Drucker.DocPath = If(.Akte IsNot Nothing, .Akte.DocPath, clsRtm.MakePath(WSStart.App_DataDir, "Dok"))
                End If
                Drucker.PrintToPDF()
            Else
                Drucker.Print(.Vorschau)
            End If
            mLetzterDrucker = Drucker

            If Not .Vorschau Then KostenUndHistorie(Nachricht, .KostenVerbuchen, .InsertHistory)
            If EigenerDrucker AndAlso Not .Vorschau AndAlso Not NurPDF Then
                mLetzterDrucker = Nothing
                Drucker.Dispose()
            ElseIf EigenerDrucker Then
                ' The preview window or the PDF file name still need the Druck.
                .Drucker = Drucker
            End If
        End With
        Return True
    End Function

    ''' <summary>
    ''' Books the cost statement of the message into the case (clsKostenrechnung.Save) and writes the
    ''' history entry "N" with the short name.
    ''' </summary>
    Private Function KostenUndHistorie(ByVal Nachricht As clsNachricht, ByVal Buchen As Boolean, ByVal Historie As Boolean) As Boolean
        With Nachricht
            If .Akte Is Nothing Then Return False
            If Historie AndAlso Not .PrintFromHistory Then .Akte.History.Add("N", "", .Kurzbezeichnung)
            If Buchen AndAlso .KostenRechnung IsNot Nothing Then
                .KostenRechnung.Save()
            ElseIf Historie Then
                .Akte.Schreiben()
            End If
        End With
        Return True
    End Function

    ''' <summary>
    ''' Lays out the letter on Drucker, page after page.
    ''' </summary>
    Private Sub SetzeBrief(ByVal Na As clsNachricht, ByVal Drucker As Druck, ByVal RTF As String, ByVal OhneBriefbogen As Boolean)
        Dim Zeile As Double
        Dim Seite As Integer = 1
        Dim Anfang As Integer
        Dim Naechstes As Integer
        Dim Hoehe As Double
        Dim RandRechts As Double = Allgemein.Options.BriefKopf.Seite1RandRechts
        Dim Breite As Double = SEITENBREITE - RANDLINKS - RandRechts
        Dim Unten As Double = SEITENHOEHE - Allgemein.Options.BriefKopf.Seite1RandUnten

        With Na
            If Not OhneBriefbogen Then PrintAnwenderKopfzeile(Na, Drucker, Seite, .Adresse)
            If .HinweisKopie Then
                Drucker.mm(10, SEITENBREITE - RandRechts, "- Kopie -", 12, Druck.eWSDruckKonstantenVB6.wsFett Or Druck.eWSDruckKonstantenVB6.wsRechtsbuendig)
            End If

            If Not .Zettel AndAlso .Adresse IsNot Nothing AndAlso Len(.Adresse.Name1) > 0 Then
                .Adresse.Drucken(Drucker, ZEILE_ANSCHRIFT, RANDLINKS, SCHRIFT, Nothing, Nothing,
                                 If(OhneBriefbogen, Nothing, Allgemein.Anwender.AdresseKurz))
            End If

            Zeile = ZEILE_BEZUG
            If Len(.Datum) > 0 Then
                Drucker.mm(Zeile, SEITENBREITE - RandRechts, "Datum: " & DateTo8(.Datum), 10, Druck.eWSDruckKonstantenVB6.wsRechtsbuendig)
            End If
            If .Akte IsNot Nothing Then
                Drucker.mm(Zeile, RANDLINKS, "Geschäftszeichen: " & .Akte.SchoenDRNr(False), 10)
            ElseIf Len(.DRNr) > 0 Then
                Drucker.mm(Zeile, RANDLINKS, "Geschäftszeichen: " & .DRNr, 10)
            End If
            Zeile += 10

            If Len(.Rubrum) > 0 Then
                Drucker.SetzTextMM(.Rubrum, Zeile, RANDLINKS, Breite, SCHRIFT, Druck.eWSDruckKonstantenVB6.wsFett)
                Zeile += 5
            End If
            If Not .AnredeNichtDrucken AndAlso Len(.Anrede) > 0 Then
                Drucker.SetzTextMM(.Anrede, Zeile, RANDLINKS, Breite, SCHRIFT, Druck.eWSDruckKonstantenVB6.wsNormal)
                Zeile += 4
            End If

            ' The text runs over as many pages as it needs; later pages start below Seite2RandOben.
            Anfang = 0
            Do
                Hoehe = Unten - Zeile
                Naechstes = Drucker.PrintRTF(RTF, RANDLINKS, Zeile, Breite, Hoehe, Anfang)
                If Naechstes < 0 OrElse Naechstes <= Anfang Then
                    Zeile += Hoehe
                    Exit Do
                End If
                Anfang = Naechstes
                NeueSeite(Na, Drucker, Seite, Zeile, Unten, OhneBriefbogen)
            Loop

            If Len(.Gruss) > 0 Then
                Zeile += 5
                If Zeile + 30 > Unten Then NeueSeite(Na, Drucker, Seite, Zeile, Unten, OhneBriefbogen)
                Drucker.SetzTextMM(.Gruss, Zeile, RANDLINKS, Breite, SCHRIFT, Druck.eWSDruckKonstantenVB6.wsNormal)
            End If
            If Not .KeineUnterSchrift Then
                If Zeile + 25 > Unten Then NeueSeite(Na, Drucker, Seite, Zeile, Unten, OhneBriefbogen)
                If Allgemein.Options.GrafikNachrichten.UnterschriftVerwenden Then DruckeUnterschrift(Drucker, Zeile, RANDLINKS)
                Zeile += 15
                Drucker.SetzTextMM(Allgemein.Anwender.Name, Zeile, RANDLINKS, Breite, SCHRIFT, Druck.eWSDruckKonstantenVB6.wsNormal)
                Drucker.SetzTextMM(Allgemein.Anwender.Dienstbezeichnung, Zeile, RANDLINKS, Breite, SCHRIFT, Druck.eWSDruckKonstantenVB6.wsNormal)
            End If

            If .DruckeKostenrechnung AndAlso .KostenRechnung IsNot Nothing Then
                SetzeKostenrechnung(Na, Drucker, Seite, Zeile, Unten, Breite, OhneBriefbogen)
            End If
            If .DruckeZahlungsHinweis AndAlso Len(.ZahlungsHinweis) > 0 Then
                Zeile += 5
                If Zeile + 15 > Unten Then NeueSeite(Na, Drucker, Seite, Zeile, Unten, OhneBriefbogen)
                Drucker.SetzTextMM(.ZahlungsHinweis, Zeile, RANDLINKS, Breite, 10, Druck.eWSDruckKonstantenVB6.wsNormal)
            End If

            If Not OhneBriefbogen AndAlso (Seite = 1 OrElse Not Allgemein.Options.EinstellungenNachrichten.FusszeileNurSeite1) Then
                PrintFusszeile(Na, Drucker)
            End If
        End With
    End Sub

    ''' <summary>
    ''' Closes the page (footer), adds the next one (header) and sets Zeile to its top margin.
    ''' </summary>
    Private Sub NeueSeite(ByVal Na As clsNachricht, ByVal Drucker As Druck, ByRef Seite As Integer, ByRef Zeile As Double, ByRef Unten As Double, ByVal OhneBriefbogen As Boolean)
        If Not OhneBriefbogen AndAlso (Seite = 1 OrElse Not Allgemein.Options.EinstellungenNachrichten.FusszeileNurSeite1) Then
            PrintFusszeile(Na, Drucker)
        End If
        Drucker.AddPage()
        Seite += 1
        If Not OhneBriefbogen Then PrintAnwenderKopfzeile(Na, Drucker, Seite)
        Zeile = Allgemein.Options.BriefKopf.Seite2RandOben
        Unten = SEITENHOEHE - Allgemein.Options.BriefKopf.Seite2RandUnten
        Drucker.mm(Zeile, SEITENBREITE / 2, "- " & Seite & " -", 9, Druck.eWSDruckKonstantenVB6.wsZentriert)
        Zeile += 8
    End Sub

    ''' <summary>
    ''' The cost statement of the message: one line per fee (KV number, text, amount) and the total.
    ''' </summary>
    Private Sub SetzeKostenrechnung(ByVal Na As clsNachricht, ByVal Drucker As Druck, ByRef Seite As Integer, ByRef Zeile As Double,
                                    ByRef Unten As Double, ByVal Breite As Double, ByVal OhneBriefbogen As Boolean)
        Dim Rechts As Double = RANDLINKS + Breite
        Dim KR As clsKostenrechnung = Na.KostenRechnung

        Zeile += 8
        If Zeile + 20 > Unten Then NeueSeite(Na, Drucker, Seite, Zeile, Unten, OhneBriefbogen)
        Drucker.mm(Zeile, RANDLINKS, "Kostenrechnung", 10, Druck.eWSDruckKonstantenVB6.wsFett)
        Drucker.mm(Zeile, Rechts, CurrName, 10, Druck.eWSDruckKonstantenVB6.wsFett Or Druck.eWSDruckKonstantenVB6.wsRechtsbuendig)
        Zeile += 5
        For i As Integer = 1 To KR.Count
            Dim Z As clsKostenZeile = KR.Position(i)
            If Z IsNot Nothing Then
                If Zeile + 10 > Unten Then NeueSeite(Na, Drucker, Seite, Zeile, Unten, OhneBriefbogen)
                If Len(Z.KVNr) > 0 Then Drucker.mm(Zeile, RANDLINKS, "KV " & Z.KVNr, 10)
                Drucker.mm(Zeile, RANDLINKS + 30, Z.Bezeichnung, 10)
                Drucker.mm(Zeile, Rechts, clsRtm.WSStr(Z.Betrag, 2, False, False), 10, Druck.eWSDruckKonstantenVB6.wsRechtsbuendig)
                Zeile += 4.5
            End If
        Next
        Drucker.LinieMM(Zeile, Rechts - 30, Zeile, Rechts)
        Zeile += 1
        Drucker.mm(Zeile, RANDLINKS + 30, "Summe", 10, Druck.eWSDruckKonstantenVB6.wsFett)
        Drucker.mm(Zeile, Rechts, clsRtm.WSStr(If(Na.SummeKR <> 0, Na.SummeKR, KR.SummeGesamt()), 2, False, False), 10,
                   Druck.eWSDruckKonstantenVB6.wsFett Or Druck.eWSDruckKonstantenVB6.wsRechtsbuendig)
        Zeile += 5
    End Sub

    ''' <summary>
    ''' Letterhead of the user on page Seite: the header section of the letter paper (GibBriefbogen
    ''' 0, a form text run by FormDruck); without one the user's name and address at the top right.
    ''' With the option "Kopfzeile nur auf Seite 1" later pages get none.
    ''' </summary>
    Public Sub PrintAnwenderKopfzeile(ByVal Nachricht As clsNachricht, ByVal Drucker As Druck, ByVal Seite As Integer, Optional ByVal ZustellAdresse As Adresse = Nothing)
        Dim Bogen As String
        Dim Pos() As Integer = Nothing
        Dim Zeile As Double = 12
        Dim X As Double

        If Drucker Is Nothing Then Exit Sub
        If Seite > 1 AndAlso Allgemein.Options.EinstellungenNachrichten.KopfZeileNurSeite1 Then Exit Sub
        Bogen = GibBriefbogen(0)
        If Len(Bogen) > 0 Then
            DruckForm.FormDruck(Drucker, Bogen, Nachricht?.Akte, 0, 0, Pos, Nothing, 0, 0, False, ZustellAdresse)
        Else
            X = SEITENBREITE - Allgemein.Options.BriefKopf.Seite1RandRechts
            With Allgemein.Anwender.Adresse(True)
                For Each Z As String In New String() {.Name2, .Name1, .Strasse, .PLZOrt}
                    If Len(Z) > 0 Then
                        Drucker.mm(Zeile, X, Z, 10, If(Zeile = 12, Druck.eWSDruckKonstantenVB6.wsFett, Druck.eWSDruckKonstantenVB6.wsNormal) Or Druck.eWSDruckKonstantenVB6.wsRechtsbuendig)
                        Zeile += 4.5
                    End If
                Next
                If Len(.Telefon) > 0 Then Drucker.mm(Zeile, X, "Tel.: " & .Telefon, 9, Druck.eWSDruckKonstantenVB6.wsRechtsbuendig) : Zeile += 4
                If Len(.Fax) > 0 Then Drucker.mm(Zeile, X, "Fax: " & .Fax, 9, Druck.eWSDruckKonstantenVB6.wsRechtsbuendig) : Zeile += 4
                If Len(.Email) > 0 AndAlso Allgemein.Options.BriefKopf.eMailAdresseDrucken Then
                    Drucker.mm(Zeile, X, .Email, 9, Druck.eWSDruckKonstantenVB6.wsRechtsbuendig)
                End If
            End With
        End If
    End Sub

    ''' <summary>
    ''' Footer of the letter paper (GibBriefbogen 2, a form text); without one the user's bank
    ''' account at the foot of the page.
    ''' </summary>
    Public Sub PrintFusszeile(ByVal Nachricht As clsNachricht, ByVal Drucker As Druck)
        Dim Bogen As String
        Dim Pos() As Integer = Nothing

        If Drucker Is Nothing Then Exit Sub
        Bogen = GibBriefbogen(2)
        If Len(Bogen) > 0 Then
            DruckForm.FormDruck(Drucker, Bogen, Nachricht?.Akte, 0, 0, Pos, Nothing)
        ElseIf Len(Allgemein.Anwender.IBAN(1)) > 0 Then
            Drucker.mm(SEITENHOEHE - 15, SEITENBREITE / 2,
                       "Bankverbindung: " & Allgemein.Anwender.Bank(1) & ", IBAN " & Allgemein.Anwender.IBAN_Printformat(1) & ", BIC " & Allgemein.Anwender.BIC(1),
                       8, Druck.eWSDruckKonstantenVB6.wsZentriert)
        End If
    End Sub

    ''' <summary>
    ''' Sends the message by e-mail to MailAdresse (else the recipient's e-mail address): the letter
    ''' as PDF attachment (AlsPDF; signed with Signieren) plus Anlagen, the text of the message as
    ''' mail text, with the Rubrum unless OhneRubrum or the option "E-Mail ohne Rubrum". Buchen
    ''' writes history and costs as for a print. PapierKopie prints a marked copy on DruckerName /
    ''' Schacht (as preview with Vorschau). Returns False when no mail could be made.
    ''' </summary>
    Public Function NachrichtPerEMail(ByVal Nachricht As clsNachricht, ByVal Anlagen As List(Of String), ByVal AlsPDF As Boolean,
                                      ByVal Buchen As Boolean, ByVal PapierKopie As Boolean, ByVal Signieren As Boolean,
                                      ByVal DruckerName As String, ByVal Schacht As Integer, ByVal Vorschau As Boolean,
                                      ByVal OhneRubrum As Boolean) As Boolean
        Dim Empfaenger As String
        Dim Dateien As New List(Of String)
        Dim Text As String = String.Empty
        Dim RTF As String
        Dim Pdf As String
        Dim Signiert As String = Nothing
        Dim AlterDrucker As Druck

        If Nachricht Is Nothing Then Return False
        With Nachricht
            Empfaenger = .MailAdresse
            If Len(Empfaenger) = 0 AndAlso .Adresse IsNot Nothing Then Empfaenger = .Adresse.Email
            If Len(Empfaenger) = 0 Then Return False

            AlterDrucker = .Drucker
            If AlsPDF Then
                .Drucker = New Druck(Nothing, If(Len(.Kurzbezeichnung) > 0, .Kurzbezeichnung, "Nachricht"), 1, False,
                                     If(.Akte IsNot Nothing, .Akte.DocPath, clsRtm.MakePath(WSStart.App_DataDir, "Dok")),
                                     Application.ProductName, Allgemein.Anwender.NameKurz, "PDF", 0, PaperKind.A4,
                                     Druck.ePageOrientation.Portrait, Duplex.Simplex, False)
                Dim AlteBuchung As Boolean = .KostenVerbuchen, AlteHistorie As Boolean = .InsertHistory, AlteVorschau As Boolean = .Vorschau
                .KostenVerbuchen = .KostenVerbuchen AndAlso Buchen
                .InsertHistory = .InsertHistory AndAlso Buchen
                .Vorschau = False
                DruckeNachricht(Nachricht, True, False, True)
                .KostenVerbuchen = AlteBuchung : .InsertHistory = AlteHistorie : .Vorschau = AlteVorschau
                Pdf = .Drucker.DocFile
                .Drucker.Dispose()
                .Drucker = AlterDrucker
                If Not clsRtm.Exist(Pdf) Then Return False
                If Signieren AndAlso SignThis(Pdf, Nothing, True, Signiert) = 0 AndAlso Len(Signiert) > 0 Then Pdf = Signiert
                Dateien.Add(Pdf)
            ElseIf Buchen Then
                KostenUndHistorie(Nachricht, .KostenVerbuchen, .InsertHistory)
            End If
            If Anlagen IsNot Nothing Then Dateien.AddRange(Anlagen)

            If Not (OhneRubrum OrElse Allgemein.Options.EinstellungenNachrichten.EMailOhneRubrum) AndAlso Len(.Rubrum) > 0 Then
                Text = .Rubrum & vbCrLf & vbCrLf
            End If
            If Len(.Anrede) > 0 Then Text &= .Anrede & vbCrLf & vbCrLf
            RTF = If(Len(.RTFBox) > 0, .RTFBox, .Text)
            Try
                Using Box As New RichTextBox
                    If Left(LTrim(RTF), 5) = "{\rtf" Then Box.Rtf = RTF Else Box.Text = RTF
                    Text &= Box.Text
                End Using
            Catch ex As ArgumentException
                Text &= RTF
            End Try
            If Len(.Gruss) > 0 Then Text &= vbCrLf & vbCrLf & .Gruss & vbCrLf & Allgemein.Anwender.Name

            If Not clsRtm.SendMail(Empfaenger, Text, If(.Adresse IsNot Nothing, .Adresse.Name1, Empfaenger),
                                   If(Len(.Subject) > 0, .Subject, .Kurzbezeichnung), Dateien) Then Return False

            If PapierKopie Then
                .Drucker = New Druck(Nothing, If(Len(.Kurzbezeichnung) > 0, .Kurzbezeichnung, "Nachricht"), 1, Vorschau,
                                     If(Len(DruckerName) > 0, DruckerName, Allgemein.Options.EinstellungenNachrichten.Drucker), Schacht)
                Dim AlteBuchung As Boolean = .KostenVerbuchen, AlteHistorie As Boolean = .InsertHistory, AlteKopie As Boolean = .HinweisKopie, AlteVorschau As Boolean = .Vorschau
                .KostenVerbuchen = False : .InsertHistory = False : .HinweisKopie = True : .Vorschau = Vorschau
                DruckeNachricht(Nachricht)
                .KostenVerbuchen = AlteBuchung : .InsertHistory = AlteHistorie : .HinweisKopie = AlteKopie : .Vorschau = AlteVorschau
                If Not Vorschau Then .Drucker.Dispose()
                .Drucker = AlterDrucker
            End If
        End With
        Return True
    End Function

    ''' <summary>
    ''' Starts the delivery of the document Schriftstueck to Adresse: by post (Post-ZU, ProgID
    ''' FormularDruckPostZU, with the handover page for emitPostZU_Uebergabe) or in person
    ''' (FormularDruckPersZU). MitVorblatt adds the cover sheet; the Streiche… flags print the red
    ''' stamps on the copies. Electronic delivery goes another way and returns False.
    ''' </summary>
    Public Function MachZustellung(ByVal Akte As DRAkte, ByVal Adresse As Adresse, ByVal ZustellArt As Enums.eNachrZU, ByVal MitVorblatt As Boolean,
                                   ByVal Datum As String, ByVal Schriftstueck As String, ByVal Vorschau As Boolean,
                                   ByVal StreicheAbschrift As Boolean, ByVal StreicheAusfertigung As Boolean, ByVal StreicheUrschrift As Boolean,
                                   ByVal HinweisAufVorblatt As Boolean, ByVal ZusatzAufVorblatt As Boolean) As Boolean
        Dim Args As New Dictionary(Of String, Object)
        Dim Seiten As String

        If Akte Is Nothing Then Return False
        Args.Add("Akte", Akte)
        If Adresse IsNot Nothing Then Args.Add("Adresse", Adresse)
        Args.Add("Preview", Vorschau)
        Select Case ZustellArt
            Case Enums.eNachrZU.emitPostZU, Enums.eNachrZU.emitPostZU_Uebergabe
                If Len(Datum) > 0 Then Args.Add("ZUSTDATUM", Datum)
                If Len(Schriftstueck) > 0 Then
                    Args.Add("Schriftstueck", Schriftstueck)
                Else
                    Args.Add("KeineSchriftstuecke", True)
                End If
                Args.Add("StreicheAbschrift", CStr(-CInt(StreicheAbschrift)))
                Args.Add("StreicheAusfertigung", CStr(-CInt(StreicheAusfertigung)))
                Args.Add("StreicheUrschrift", CStr(-CInt(StreicheUrschrift)))
                Args.Add("HinweisAufVorblatt", CStr(-CInt(HinweisAufVorblatt)))
                Args.Add("ZusatzAufVorblatt", CStr(-CInt(ZusatzAufVorblatt)))
                Args.Add("MitUebergabe", If(ZustellArt = Enums.eNachrZU.emitPostZU_Uebergabe, "1", "0"))
                ' The pages stored for Post-ZU, with the cover sheet ("4") as this document asks.
                Seiten = Replace(clsRtm.RegLesen(clsRtm.HKeys.HKEY_CURRENT_USER, Allgemein.REGKEY_POSTZU, "Seiten"), "4", "")
                If MitVorblatt Then Seiten &= "4"
                If Len(Seiten) > 0 Then Args.Add("Seiten", Seiten)
                Return WSStart.CallProgID(Enums.ProgIDs.FormularDruckPostZU, Args)
            Case Enums.eNachrZU.emitPersZU
                Return WSStart.CallProgID(Enums.ProgIDs.FormularDruckPersZU, Args)
        End Select
        Return False
    End Function

End Module
