' Prints a certificate confirming that a debtor has made a sworn statement ("eidesstattliche
' Versicherung") or a property disclosure ("Vermögensauskunft"). The constructor only stores the
' debtor, address and print settings; Go must run first, because it creates the shared Druck
' object and then calls DruckeBescheinigung, which lays out and prints the page. The IstEV flag
' picks the wording, the legal paragraphs and the set of notes for the debtor. The printer object
' is released when the DisposeWS event is raised.
Imports Workshop.GV.Funktionen
Imports Workshop.WSRtmNet

Public Class clsBescheinigungEV
    Inherits WSClass

    Private ReadOnly mDruckerName As String
    Private ReadOnly mSchacht As Integer
    ''' <summary>
    ''' Chooses between the two legal variants: True gives the sworn-statement wording with §§ 807,
    ''' 903 ZPO, and False gives the property-disclosure wording with §§ 802c, 802d ZPO.
    ''' </summary>
    Private ReadOnly mIstEV As Boolean
    Private ReadOnly mOrtAbnahme As String
    Private ReadOnly mDRNr As String
    Private ReadOnly mName1 As String
    Private ReadOnly mName2 As String
    Private ReadOnly mStrasse As String
    Private ReadOnly mOrt As String
    Private ReadOnly mGebDat As String
    Private ReadOnly mGebOrt As String
    ''' <summary>
    ''' Already formatted by the constructor, so DruckeBescheinigung prints it unchanged, both in
    ''' the place/date line and in the certificate sentence.
    ''' </summary>
    Private ReadOnly mAbnahmeDatum As String
    ''' <summary>
    ''' The only field that is not ReadOnly; it stays Nothing until Go creates it, and DisposeWS may
    ''' set it back to Nothing.
    ''' </summary>
    Private mDrucker As Druck
    Private ReadOnly mJobName As String
    Private ReadOnly mDocPath As String
    Private ReadOnly mVorschau As Boolean


    Sub New(ByVal Druckername As String, ByVal Schacht As Integer,
            ByVal OrtAbnahme As String, ByVal DRNr As String, ByVal Name1 As String,
            ByVal Name2 As String, ByVal Strasse As String, ByVal Ort As String,
            ByVal GebDatum As String, ByVal GebOrt As String,
            Optional ByVal JobName As String = Nothing,
            Optional ByVal DocPath As String = Nothing,
            Optional ByVal CopyType As Druck.eCopyTypes = Druck.eCopyTypes.NoCopy,
            Optional Vorschau As Boolean = False,
            Optional ByVal AbnahmeDatum As String = Nothing, Optional IstEV As Boolean = False)

        mDruckerName = Druckername
        mSchacht = Schacht
        mJobName = JobName
        mDocPath = DocPath
        mVorschau = Vorschau
        mOrtAbnahme = OrtAbnahme
        mDRNr = DRNr
        mName1 = Name1
        mName2 = Name2
        mStrasse = Strasse
        mOrt = Ort
        mGebDat = GebDatum
        mGebOrt = GebOrt
        mIstEV = IstEV
        ' Len treats Nothing as length 0, so a missing or empty AbnahmeDatum falls back to the
        ' shared GV date, and any other value is normalised with DateTo8.
        If Len(AbnahmeDatum) > 0 Then
            mAbnahmeDatum = Workshop.WSRtmNet.clsCommon.DateTo8(AbnahmeDatum)
        Else
            mAbnahmeDatum = GVDaten.Allgemein.GVDatum
        End If


    End Sub


    Public Overrides Function Go(GoParams As GoParams) As DialogResult
        Dim ct As Druck.eCopyTypes = Druck.eCopyTypes.NoCopy
        ' The base class runs first; only then are the printer and its job settings built.
        MyBase.Go(GoParams)

        If Len(mJobName) > 0 Then
            ct = Druck.eCopyTypes.NoCopy
        End If

        'die Bescheinigung-über-EV drucken
        mDrucker = New Druck(Nothing, "Bescheinigung", 1, WSStart.IstIde, mDruckerName, mSchacht)
        With mDrucker
            If Len(mJobName) > 0 Then
                .JobName = mJobName
            Else
                ' Used when no job name was passed to the constructor, because Len(Nothing) is 0.
                .JobName = "Bescheinigung drucken"
            End If
            .Copytype = ct
            .DocPath = mDocPath
            ' The document author is the user's name followed by the official title, separated by
            ' one space.
            .Author = GVDaten.Allgemein.Anwender.Name & " " & GVDaten.Allgemein.Amtsbezeichnung
        End With

        ' Printing needs the printer object set up above; DruckeBescheinigung returns without
        ' printing if it is missing.
        DruckeBescheinigung()

        ' Returns OK no matter what happened during printing.
        Return DialogResult.OK
    End Function

    ''' <summary>
    ''' x moves down the page in millimetres and y is the left margin (20). Text placed at y + 120
    ''' and y + 175 forms the right-hand column and the right edge. The header block moves x line by
    ''' line, but the body later restarts at the fixed x = 95.
    ''' </summary>
    Private Sub DruckeBescheinigung()
        Dim Txt As String
        Dim Titel As String
        Dim x As Double
        Dim y As Double
        Dim Paragraph As String


        Dim Anrede As String
        Dim AnredeOhne As String
        If mIstEV Then
            Anrede = "eidesstattliche Versicherung"
            ' A separate variable holds the inflected form needed after "der"; the
            ' property-disclosure noun has the same form, so both variables get the same text.
            AnredeOhne = "eidesstattlichen Versicherung"

        Else
            Anrede = "Vermögensauskunft"

            AnredeOhne = Anrede
        End If

        ' Guards against calling this before Go has created the printer.
        If mDrucker Is Nothing Then Exit Sub
        With mDrucker

            x = 12
            y = 20
            .mm(x, y, GVDaten.Allgemein.Anwender.Name, 12, Druck.eWSDruckKonstantenVB6.wsNormal)
            Txt = "Geschäfts-Nr. (bei allen Schreiben angeben)"
            .mm(x, y + 120, Txt, 7, Druck.eWSDruckKonstantenVB6.wsNormal)
            x = x + 5
            .mm(x, y, GVDaten.Allgemein.Anwender.Dienstbezeichnung, 12)
            ' A DR number ending in two digits is reformatted by MachDRNr6st and given the "DR-II
            ' " prefix. Any other value, including an empty one, is printed as given.
            If IsNumeric(Right(mDRNr, 2)) Then
                Txt = "DR-II " & GVDaten.Allgemein.MachDRNr6st(mDRNr)
            Else
                Txt = mDRNr
            End If
            .mm(x, y + 120, Txt, 10, Druck.eWSDruckKonstantenVB6.wsNormal)
            x = x + 4
            .mm(x, y, GVDaten.Allgemein.Anwender.Strasse, 12)
            x = x + 4
            .mm(x, y, GVDaten.Allgemein.Anwender.PLZOrt, 12, Druck.eWSDruckKonstantenVB6.wsNormal)
            ' The phone and fax lines take up room only when they have a value, so the place/date
            ' line and the rule below it move up when either is empty.
            If Len(GVDaten.Allgemein.Anwender.Telefon) > 0 Then
                x = x + 4
                .mm(x, y, "Tel. " & GVDaten.Allgemein.Anwender.Telefon, 8, Druck.eWSDruckKonstantenVB6.wsNormal)
            End If
            If Len(GVDaten.Allgemein.Anwender.Fax) > 0 Then
                x = x + 4
                .mm(x, y, "Fax " & GVDaten.Allgemein.Anwender.Fax, 8)
            End If
            Txt = mOrtAbnahme & ", den " & mAbnahmeDatum
            ' Uses the current x (the last header line) and is right-aligned at y + 175, the same
            ' right edge as the rule drawn next.
            .mm(x, y + 175, Txt, 10, Druck.eWSDruckKonstantenVB6.wsNormal Or Druck.eWSDruckKonstantenVB6.wsRechtsbuendig)
            x = x + 1
            .LinieMM(x, y, x, y + 175, 10)
            x = x + 6
            .mm(x, y, "Bescheinigung über die Abgabe der " & Anrede, 14, Druck.eWSDruckKonstantenVB6.wsNormal)
            x = x + 10

            'Anschrift
            Dim Adr As New Adresse
            With Adr
                .Name1 = mName1
                .Name2 = mName2
                .Strasse = mStrasse
                .PLZOrt = mOrt
                ' The address block is placed at fixed coordinates (50, 17) that do not depend on
                ' x, and the user's own address is passed as a further argument.
                .Drucken(mDrucker, 50, 17, 12, Nothing, Nothing, GVDaten.Allgemein.Anwender.Adresse(False))
            End With
            ' Absolute reset: the body always starts at 95 mm, however many header lines were
            ' printed above.
            x = 95

            Txt = "D. Schuldner(in)"
            ' The birth place is added only together with a birth date, and the trailing comma is
            ' added only in that case.
            If Len(mGebDat) > 0 Then
                Txt = Txt & ", geboren am " & Workshop.WSRtmNet.clsCommon.DateTo8(mGebDat)
                If Len(mGebOrt) > 0 Then Txt = Txt & " in " & mGebOrt
                Txt = Txt & ","
            End If
            Titel = GVDaten.Allgemein.Anwender.TitelZeileBescheinigungEV
            ' If no title line is configured, the full sentence is built here from the date, the
            ' officer, the wording and the paragraphs. Otherwise the configured text is appended
            ' unchanged right after the debtor text.
            If Len(Titel) = 0 Then
                Txt = Txt & " hat am " & mAbnahmeDatum
                Txt = Txt & " vor d. " & GVDaten.Allgemein.Anwender.Dienstbezeichnung & " " & GVDaten.Allgemein.Anwender.Name
                If mIstEV Then
                    Paragraph = "§§ 807, 903 ZPO"
                Else
                    Paragraph = "§§ 802c, 802d ZPO"
                End If
                Txt = Txt & " die " & Anrede & " gemäß " & Paragraph & " abgegeben."
            Else
                Txt = Txt & Titel
            End If
            .SetzTextMM(Txt, x, y, 170, 10, Druck.eWSDruckKonstantenVB6.wsNormal)
            x = x + 8
            ' A 60 mm line above the officer's name, drawn 8 mm below the start of the certificate
            ' sentence.
            .LinieMM(x, y, x, y + 60, 10)
            x = x + 5
            .mm(x, y, GVDaten.Allgemein.Anwender.Dienstbezeichnung & " " & GVDaten.Allgemein.Anwender.Name, 10)
            x = x + 8
            ' The notes heading is indented to y + 85, and x is not advanced before the notes text
            ' that follows.
            .mm(x, y + 85, "Hinweise für d. Schuldn.:", 14, Druck.eWSDruckKonstantenVB6.wsLinksbuendig Or Druck.eWSDruckKonstantenVB6.wsNormal)

            x = x + 5
            If mIstEV Then
                Txt = "Wenn Sie innerhalb der nächsten 3 Jahre nach Abgabe der eidesstattlichen Versicherung Vermögen erworben oder ein bisher bestehendes Arbeitsverhältnis aufgelöst haben sollten, "
                Txt = Txt & "sind Sie auf Antrag d. Gläubig. zur nochmaligen Abgabe der eidesstattlichen Versicherung verpflichtet (§ 903 ZPO)." & vbCr & vbCr
                Txt = Txt & "Falls die genannten Voraussetzungen nicht vorliegen, und Sie innerhalb der nächsten 3 Jahre zur Abgabe der " & AnredeOhne & " vorgeladen werden sollten und Ihre Eintragung im "
                Txt = Txt & "Schuldnerverzeichnis noch nicht gelöscht sein sollte, empfiehlt es sich, diese Bescheinigung entweder persönlich oder durch einen mit Vollmacht ausgewiesenen Vertreter im Termin vorzulegen und auf die "
                Txt = Txt & "erfolgte Abgabe der " & AnredeOhne & " Bezug zu nehmen." & vbCr & vbCr
                Txt = Txt & "Unabhängig davon kann jedoch jede(r) Gläubig. von Ihnen eine Vervollständigung des abgegebenen Vermögensverzeichnisses verlangen, falls die von Ihnen gemachten Angaben nicht ausreichend waren." & vbCr & vbCr
                Txt = Txt & "Sie können einen Antrag auf Löschung aus dem Schuldnerverzeichnis stellen unter folgenden Voraussetzungen:" & vbCr
                .SetzTextMM(Txt, x, y, 170, 10, Druck.eWSDruckKonstantenVB6.wsNormal)
                ' Numbered markers sit at y with their text at y + 5 and width 165. Lettered
                ' markers sit at y + 5 with text at y + 10 and width 160. Each indent of 5 is
                ' matched by a width 5 smaller, so the text keeps the same right edge as the
                ' 170-wide paragraphs.
                x = x + 4
                .mm(x, y, "1.", 10)
                Txt = "3 Jahre nach dem Ende des Jahres in dem die Eintragung in das Schuldnerverzeichnis erfolgt ist (§ 915 Absatz 2 ZPO)" & vbCr
                .SetzTextMM(Txt, x, y + 5, 165, 10, Druck.eWSDruckKonstantenVB6.wsNormal)
                ' x is not changed in this code between list items, so any vertical spacing
                ' between them depends on how SetzTextMM handles x.
                .mm(x, y, "2.", 10)
                Txt = "jederzeit, wenn nachgewiesen wird, dass die Schuld in vollem Umfang beglichen ist." & vbCr &
                     "Der Nachweis ist möglich durch Vorlage:"
                .SetzTextMM(Txt, x, y + 5, 165, 10, Druck.eWSDruckKonstantenVB6.wsNormal)
                .mm(x, y + 5, "a)", 10)
                Txt = "entweder eines Originalschreibens d. Gläub. bzw. d. Vertreters, in dem bestätigt wird, dass die zugrundeliegende Forderung nebst Kosten und Zinsen bezahlt worden ist."
                .SetzTextMM(Txt, x, y + 10, 160, 10, Druck.eWSDruckKonstantenVB6.wsNormal)
                .mm(x, y + 5, "b)", 10)
                Txt = "oder der vollstreckbaren Ausfertigung des Titels (z.B. Urteil, Vollstreckungsbescheid, Kostenfestsetzungsbeschluss)."
                .SetzTextMM(Txt, x, y + 10, 160, 10, Druck.eWSDruckKonstantenVB6.wsNormal)
            Else
                ' The property-disclosure variant uses a 2-year period instead of 3. It adds a
                ' paragraph on how the creditor may use the data, and it lists four grounds for
                ' deletion instead of two.
                Txt = "Wenn innerhalb der nächsten 2 Jahre nach Abgabe der Vermögensauskunft glaubhafte Tatsachen vorliegen, die auf eine wesentliche Veränderung Ihrer Vermögensverhältnisse schließen lassen, "
                Txt = Txt & "sind Sie auf Antrag des Gläubigers zur erneuten Abgabe der Vermögensauskunft verpflichtet (§ 802d ZPO)." & vbCr & vbCr
                Txt = Txt & "Falls die genannten Voraussetzungen nicht vorliegen, und Sie innerhalb der nächsten 2 Jahre zur Abgabe der " & AnredeOhne & " vorgeladen werden sollten und Ihre Eintragung im "
                Txt = Txt & "Schuldnerverzeichnis noch nicht gelöscht sein sollte, empfiehlt es sich, diese Bescheinigung entweder persönlich oder durch einen mit Vollmacht ausgewiesenen Vertreter im Termin vorzulegen und auf die "
                Txt = Txt & "erfolgte Abgabe der " & AnredeOhne & " Bezug zu nehmen." & vbCr & vbCr
                Txt = Txt & "Unabhängig davon kann jedoch jede(r) Gläubig. von Ihnen eine Vervollständigung des abgegebenen Vermögensverzeichnisses verlangen, falls die von Ihnen gemachten Angaben nicht ausreichend waren." & vbCr & vbCr
                Txt = Txt & "Der Gläubiger darf die erlangten Daten nur zu Vollstreckungszwecken nutzen und hat die Daten nach Zweckerreichnung zu löschen; hierauf wird er vom Gerichtsvollzieher hingewiesen (§ 802d Abs. 1 ZPO)." & vbCr & vbCr
                Txt = Txt & "Sie können gemäß § 882e ZPO beim zentralen Vollstreckungsgericht nach § 882h Abs. 1 einen Antrag auf Löschung aus dem Schuldnerverzeichnis stellen unter folgenden Voraussetzungen:" & vbCr
                .SetzTextMM(Txt, x, y, 170, 10, Druck.eWSDruckKonstantenVB6.wsNormal)
                x = x + 4
                .mm(x, y, "1.", 10)
                Txt = "nach Ablauf von drei Jahren seit dem Tag der Eintragungsanordnung." & vbCr
                .SetzTextMM(Txt, x, y + 5, 165, 10, Druck.eWSDruckKonstantenVB6.wsNormal)
                .mm(x, y, "2.", 10)
                Txt = "jederzeit, wenn nachgewiesen wird, dass die Schuld in vollem Umfang beglichen ist." & vbCr &
                     "Der Nachweis ist möglich durch Vorlage:"
                .SetzTextMM(Txt, x, y + 5, 165, 10, Druck.eWSDruckKonstantenVB6.wsNormal)
                .mm(x, y + 5, "a)", 10)
                Txt = "entweder eines Originalschreibens des Gläubigers bzw. des Vertreters, in dem bestätigt wird, dass die zugrundeliegende Forderung nebst Kosten und Zinsen bezahlt worden ist."
                .SetzTextMM(Txt, x, y + 10, 160, 10, Druck.eWSDruckKonstantenVB6.wsNormal)
                .mm(x, y + 5, "b)", 10)
                Txt = "oder der vollstreckbaren Ausfertigung des Titels (z.B. Urteil, Vollstreckungsbescheid, Kostenfestsetzungsbeschluss)."
                .SetzTextMM(Txt, x, y + 10, 160, 10, Druck.eWSDruckKonstantenVB6.wsNormal)
                .mm(x, y, "3.", 10)
                Txt = "wenn das Fehlen oder der Wegfall des Eintragungsgrundes bekannt geworden ist."
                .SetzTextMM(Txt, x, y + 5, 165, 10, Druck.eWSDruckKonstantenVB6.wsNormal)
                .mm(x, y, "4.", 10)
                Txt = "wenn die Ausfertigung einer vollstreckbaren Entscheidung vorgelegt wird, aus der sich ergibt, dass die Eintragungsanordnung aufgehoben oder einstweilen ausgesetzt ist."
                .SetzTextMM(Txt, x, y + 5, 165, 10, Druck.eWSDruckKonstantenVB6.wsNormal)
            End If
            ' This closing note is printed in both variants, after the last list item.
            x = x + 4
            Txt = "Quittungen sind als Beleg für eine Löschung NICHT ausreichend. Bitte fügen Sie dem Antrag diese Bescheinigung bei." & vbCr & vbCr &
                  "Löschungen von Eintragungen bei der Schufa müssen DORT per Fax unter 01805-910010 beantragt werden."
            .SetzTextMM(Txt, x, y, 170, 10, Druck.eWSDruckKonstantenVB6.wsNormal)
            ' mVorschau is passed to Print; its default of False comes from the constructor.
            .Print(mVorschau)
        End With

    End Sub


    Private Sub clsBescheinigung_DisposeWS() Handles MyBase.DisposeWS
        ' The printer is disposed and cleared only when WSStart.IstIde is False; inside the IDE
        ' the instance is left in place.
        If mDrucker IsNot Nothing And Not WSStart.IstIde Then
            mDrucker.Dispose()
            mDrucker = Nothing
        End If
    End Sub


End Class
