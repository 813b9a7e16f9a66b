' Prints supplementary sheet II of an asset register (real property and agricultural assets) onto
' a Druck printer object. DruckEB2 stores the debtor name and printer in fields, then prints one
' page per section-A entry and one page for section B. Each page starts with SeitenkopfEB2, which
' draws the header and returns the row where content begins. PrintQuestion lays out the questions
' and advances a row cursor passed ByRef. The header reads DruckDRNr and JuristischePerson, so
' those take effect only if set before DruckEB2 is called.
Option Explicit On

Imports Workshop.GVDaten.Allgemein
Imports Workshop.WSRtmNet
Imports Workshop.WSRtmNet.Declarations
Imports Workshop.WSRtmNet.clsRtm
Imports Workshop.WSRtmNet.WSStart
Imports System.Xml.XPath

Public Class clsVermoegenEB

    Inherits WSClass

#Region "Konstanten"
    ''' <summary>
    ''' Horizontal positions for the *MM drawing calls. LR and RR are the left and right ends of the
    ''' rules, and DRLINKS is the column of the DR number. LR is also reused as the first heading
    ''' row.
    ''' </summary>
    Const LR As Double = 20
    Const RR As Double = 195
    Const DRLINKS As Double = 173
    Const SCHRIFTGROESSE As Integer = 10
    ''' <summary>
    ''' Question numbers are right-aligned against RAND_NUMMER, and question text starts one unit
    ''' further right at RAND_TEXT.
    ''' </summary>
    Const RAND_NUMMER As Integer = 24
    Const RAND_TEXT As Integer = 25
    Const LINIENDICKE As Integer = 20

#End Region

#Region "Privates"
    Private mDruckDRNr As String
    Private mDruckeStrich As Boolean
    Private mJuristischePerson As Boolean
    ''' <summary>
    ''' Assigned only by DruckEB2; until then PrintQuestion does nothing and returns at once.
    ''' </summary>
    Private mDrucker As Druck
    ''' <summary>
    ''' Debtor names kept for the page header, which reads them through SchuldnerName.
    ''' </summary>
    Private mSchldnNachname As String
    Private mSchldnVorname As String
#End Region

#Region "Properties"

    ''' <summary>
    ''' When False, the header appends the extra reference text to the sheet title.
    ''' </summary>
    Public Property JuristischePerson As Boolean
        Get
            Return mJuristischePerson
        End Get
        Set
            mJuristischePerson = Value
        End Set
    End Property

    Public Property DruckeStrich As Boolean
        Get
            Return mDruckeStrich
        End Get
        Set
            mDruckeStrich = Value
        End Set
    End Property

    ''' <summary>
    ''' DR number printed right of the vertical rule in every page header.
    ''' </summary>
    Public Property DruckDRNr As String
        Get
            Return mDruckDRNr
        End Get
        Set
            mDruckDRNr = Value
        End Set
    End Property
#End Region

    ''' <summary>
    ''' Prints one numbered question and its answer at row Zeile, then moves the caller's Zeile down
    ''' by 4. Question and answer are both placed in the column at RAND_TEXT with width 168. Without
    ''' a printer nothing is printed and Zeile is unchanged.
    ''' </summary>
    Private Sub PrintQuestion(ByRef Zeile As Double, _
                              Nr As String, _
                              Frage As String, _
                              Antwort As String, _
                              Optional Liniedrucken As Boolean = True)

        If mDrucker Is Nothing Then
            Return
        End If
        With mDrucker
            .mm(Zeile, RAND_NUMMER, Nr, SCHRIFTGROESSE, Druck.eWSDruckKonstantenVB6.wsRechtsbuendig)

            .SetzTextMM(Frage, Zeile, RAND_TEXT, 168, SCHRIFTGROESSE, Druck.eWSDruckKonstantenVB6.wsLinksbuendig)

            .SetzTextMM(Antwort, Zeile, RAND_TEXT, 168, SCHRIFTGROESSE, Druck.eWSDruckKonstantenVB6.wsLinksbuendig)

            ' Callers pass False for the first rows of a multi-part question, such as 10 a) and
            ' b), and True on c). The rule is therefore drawn only below the last part.
            If Liniedrucken Then
                .LinieMM(Zeile, LR, Zeile, RR, LINIENDICKE)
            End If

            ' Nächste Zeile
            Zeile += 4
        End With

    End Sub

    ''' <summary>
    ''' Maps the option to the lead answer text: optKein gives Nothing, optJa "Ja, und zwar" to
    ''' precede the detail text, optNein "Nein", and any other value an empty string.
    ''' </summary>
    Private Function GetYesNo(Antwort As Workshop.WSRtmNet.wsVvzYesNo.eVvzOption) As String
        Dim Res As String = String.Empty

        Select Case Antwort
            Case Workshop.WSRtmNet.wsVvzYesNo.eVvzOption.optKein
                Res = Nothing
            Case Workshop.WSRtmNet.wsVvzYesNo.eVvzOption.optJa
                Res = "Ja, und zwar"
            Case Workshop.WSRtmNet.wsVvzYesNo.eVvzOption.optNein
                Res = "Nein"
        End Select

        Return Res

    End Function

    ''' <summary>
    ''' A Seite of -1 turns page counting off. Otherwise Seite is increased for every page added and
    ''' handed back ByRef. Info, when given, receives a progress text for each page.
    ''' </summary>
    Public Sub DruckEB2(EB2 As clsEB2Data,
                        Drucker As Druck,
                        SchldNachname As String,
                        SchldVorname As String,
                        Optional Kopie As Boolean = False,
                        Optional ByRef Seite As Integer = -1,
                        Optional Info As clsProgress = Nothing)

        Dim I As Integer
        Dim X As Integer
        Dim DruckZeile As Double
        Dim TextStr As String = String.Empty
        Dim CountSeiten As Boolean

#Region "Schuldnername merken"
        ' Names are stored before the checks below, so they are updated even when nothing is
        ' printed.
        mSchldnNachname = SchldNachname
        mSchldnVorname = SchldVorname
#End Region

        If EB2 Is Nothing Then
            Exit Sub
        End If

        If Drucker Is Nothing Then
            clsRtm.WSMsgBox("Es wurde kein Drucker-Objekt übergeben!", "Fehler", WSMsgBoxButtons.OKOnly, TDStandardIcon.Information)
            Exit Sub
        End If
        mDrucker = Drucker
        ' Counting is on whenever Seite is not -1. For example, Seite 3 on entry numbers the pages
        ' 4, 5 and so on, and the last number is returned.
        CountSeiten = (Seite <> -1)

        If EB2.AbschnitteA IsNot Nothing Then
            X = EB2.AbschnitteA.Count - 1
            ' Each section-A entry gets its own page, titled with its position; the second of
            ' three prints "(2 von 3)".
            For I = 0 To X
            With mDrucker
                If Seite <> -1 Then
                    CountSeiten = True
                End If
                If CountSeiten Then
                    Seite += 1
                End If
                If Info IsNot Nothing Then
                   Info.InfoText = "Ich bearbeite die Seite " & Seite & " des Vermögensverzeichnisses."
                End If

                .AddPage()

                ' The header returns row 29 (traced at SeitenkopfEB_Seite1), so the section title
                ' sits there and the first question at 33.
                DruckZeile = SeitenkopfEB2()
                .mm(DruckZeile, LR, "Abschnitt A (" & I + 1 & " von " & X + 1 & "): Grundstücke und grundstücksgleiche Rechte (auch Mitberechtigungen)", CInt(10), Druck.eWSDruckKonstantenVB6.wsLinksbuendig)
                DruckZeile += 4

                Call PrintQuestion(DruckZeile, _
                                   "1.", _
                                   "Handelt es sich um Grundstücke (bebaut oder unbebaut), Wohnungs- oder Teileigentum im Sinne des Wohnungseigentumsgesetztes oder grundstücksgleiche Rechte (z.B. Erbbaurecht, Bergwerkseigentum)?", _
                                   EB2.AbschnitteA(I).GrundStueck, True)

                Call PrintQuestion(DruckZeile, _
                                   "2.", _
                                   "Flur- und Flurstücksnummer", _
                                   EB2.AbschnitteA(I).Flur, True)

                Call PrintQuestion(DruckZeile, _
                                   "3.", _
                                   "Gemarkung", _
                                   EB2.AbschnitteA(I).Gemarkung, True)

                Call PrintQuestion(DruckZeile, _
                                   "4.", _
                                   "Wirtschafts- / Nutzungsart", _
                                   EB2.AbschnitteA(I).NutzungsArt, True)

                Call PrintQuestion(DruckZeile, _
                                   "5.", _
                                   "Lage", _
                                   EB2.AbschnitteA(I).Lage, True)

                Call PrintQuestion(DruckZeile, _
                                    "6.", _
                                    "Größe", _
                                    EB2.AbschnitteA(I).Groesse, True)

                Call PrintQuestion(DruckZeile, _
                                    "7.", _
                                    "Grundbuchführendes Amtsgericht", _
                                    EB2.AbschnitteA(I).GrundbuchAG, True)

                Call PrintQuestion(DruckZeile, _
                                    "8.", _
                                    "Grundbuchbezirk", _
                                    EB2.AbschnitteA(I).GrundbuchBezirk, True)

                Call PrintQuestion(DruckZeile, _
                                    "9.", _
                                    "Band- und Blattnummer", _
                                    EB2.AbschnitteA(I).BlattNummer, True)

                ' An ownership flag of "1" prints Ja; any other value, including empty, prints
                ' Nein.
                Call PrintQuestion(DruckZeile, _
                                    "10.", _
                                    "a) Alleineigentum", _
                                    If(EB2.AbschnitteA(I).AlleinEigentum = "1", "Ja", "Nein"), False)

                Call PrintQuestion(DruckZeile, _
                                    "", _
                                    "b) Miteigentum (Bruchteil angeben)", _
                                    EB2.AbschnitteA(I).MitEigentum, False)

                Call PrintQuestion(DruckZeile, _
                                    "", _
                                    "c) Gemeinschaftsverhältnis (z.B. Erben-, Gütergemeinschaft, GbR)", _
                                    EB2.AbschnitteA(I).GemeinschaftsVerhaeltnis, True)

                ' Here a stored flag of "1" prints Nein and any other value prints Ja. The court
                ' and file number follow on unruled rows.
                Call PrintQuestion(DruckZeile, _
                                    "11.", _
                                    "Ist Zwangsversteigerung und/oder Zwangsverwaltung angeordnet?", _
                                    If(EB2.AbschnitteA(I).ZwangsVersteigerung = "1", "Nein", "Ja"), False)

                Call PrintQuestion(DruckZeile, _
                                    "", _
                                    "Von dem Amtsgericht", _
                                    EB2.AbschnitteA(I).AGZwangsversteigerung, False)

                Call PrintQuestion(DruckZeile, _
                                    "", _
                                    "Das Aktenzeichen lautet", _
                                    EB2.AbschnitteA(I).Az, False)

                ' The encumbrance flag uses the same mapping ("1" prints Nein), and the free-text
                ' details follow on a new line of the answer.
                Call PrintQuestion(DruckZeile, _
                                   "12.", _
                                   "Ist der Grundbesitz belastet? (Art der Belastung und Berechtigte/n angeben! Bei Grundpfandrechten ist auch anzugeben, in welcher Höhe das Recht noch valutiert ist. Bei Eigentümerrechten ist anzugeben, ob diese außerhalb des Grundbuchs abgetreten wurden, wann und an wen!)", _
                                   If(EB2.AbschnitteA(I).YesNoBelastung = "1", "Nein", "Ja") & vbCrLf &
                                   EB2.AbschnitteA(I).Belastung, True)

                End With


            Next
        End If

        ' Section B is printed on one page, with the same header and page counting as the
        ' section-A pages.
        If EB2.AbschnittB IsNot Nothing Then
            With mDrucker
                .AddPage()

                If CountSeiten Then
                    Seite += 1
                End If

                If Info IsNot Nothing Then
                    Info.InfoText = "Ich bearbeite die Seite " & Seite & " des Vermögensverzeichnisses."
                End If

                DruckZeile = SeitenkopfEB2()
                .mm(DruckZeile, LR, "Abschnitt B: Anderes land- und forstwirtschaftliches Vermögen")
                ' Explanatory text for section B is printed at font size 7, 3 rows below the
                ' title, only when DruckText returns a non-empty string.
                TextStr = DruckText("EB2B")
                If Len(TextStr) > 0 Then
                    DruckZeile += 3
                    .SetzTextMM(TextStr, DruckZeile, LR, DRLINKS, CInt(7), Druck.eWSDruckKonstantenVB6.wsNormal)
                End If
                DruckZeile += 4

                ' Each answer is the lead text from GetYesNo, then a line break and the detail
                ' text; with optKein the lead is empty.
                Call PrintQuestion(DruckZeile, _
                                   "13.", _
                                   "Land- und forstwirtschaftliche Maschinen, andere Geräte und Fahrzeuge", _
                                   GetYesNo(EB2.AbschnittB.YesNoLandwirtschaft) & vbCrLf & _
                                   EB2.AbschnittB.Landwirtschaft, True)

                Call PrintQuestion(DruckZeile, _
                                   "14.", _
                                   "Viehbestände", _
                                   GetYesNo(EB2.AbschnittB.YesNoViehbestaende) & vbCrLf & _
                                   EB2.AbschnittB.Viehbestaende, True)

                Call PrintQuestion(DruckZeile, _
                                   "15.", _
                                   "Vorräte", _
                                   GetYesNo(EB2.AbschnittB.YesNoVorraete) & vbCrLf & _
                                   EB2.AbschnittB.Vorraete, True)

                Call PrintQuestion(DruckZeile, _
                                   "16.", _
                                   "Geschlagenes Holz", _
                                   GetYesNo(EB2.AbschnittB.YesNoGeschlagenesHolz) & vbCrLf & _
                                   EB2.AbschnittB.GeschlagenesHolz, True)

                Call PrintQuestion(DruckZeile, _
                                   "17.", _
                                   "Einrichtung von Nebenbetrieben, z.B. Imkerei, Brennerei, Ziegelei, Mühlenbetriebe usw. Handelt es sich um umfangreiche Nebenbetriebe, so ist hierfür das Ergänzungsblatt I zu verwenden.", _
                                   GetYesNo(EB2.AbschnittB.YesNoEinrichtungNebenbetriebe) & vbCrLf & _
                                   EB2.AbschnittB.EinrichtungNebenbetriebe, True)

            End With
        End If

    End Sub

#Region "Helper-Functions"
    ''' <summary>
    ''' Gives "Nachname, Vorname", or only the surname when no first name was stored.
    ''' </summary>
    Private Function SchuldnerName() As String
        Dim Res As String
        Res = mSchldnNachname
        If Len(mSchldnVorname) > 0 Then
            Res &= ", " & mSchldnVorname
        End If
        Return Res
    End Function

    ''' <summary>
    ''' Draws the sheet-II header and returns the first free row; CInt rounds the Double row from
    ''' SeitenkopfEB_Seite1 to an Integer.
    ''' </summary>
    Private Function SeitenkopfEB2() As Integer
        Return CInt(SeitenkopfEB_Seite1("Eigentümerinnen und Eigentümer von Grundvermögen und Personen, die Land- und Forstwirtschaft betreiben", _
                                        "Ergänzungsblatt II", _
                                        "zu Nr. 22a und 23 des Vermögensverzeichnisses"))
    End Function

    ''' <summary>
    ''' Draws the DR-number box at the top right, the heading and sheet title, and the debtor name
    ''' above a full-width rule. Traced: the row starts at 15 and the DR number is at 18 with its
    ''' rule at 19. The heading restarts at row LR (20), the name is at 24 with its rule at 25, and
    ''' 29 is returned.
    ''' </summary>
    Private Function SeitenkopfEB_Seite1(Ueberschrift As String,
                                         EBText As String,
                                         EBTextZusatz As String) As Double

        Dim SchuldnerNam As String
        Dim DruckZeile As Double

        With mDrucker
            ' Unless the debtor is a legal person, EBTextZusatz is appended to the sheet title
            ' after a space.
            If JuristischePerson = False Then
                EBText &= " " & EBTextZusatz
            End If

            DruckZeile = 15

            If Len(DruckDRNr) = 0 Then
                ' Wenn in Protokollliste kein DRNr eingetragen, dann auf dem Aktendeckel drucken
                .mm(DruckZeile, DRLINKS, "DR II - Nr.", SCHRIFTGROESSE, Druck.eWSDruckKonstantenVB6.wsLinksbuendig)
            End If
            ' The vertical rule runs from 3 above to 4 below the label row, at column 172, one
            ' unit left of DRLINKS.
            .LinieMM(DruckZeile - 3, 172, DruckZeile + 4, 172, LINIENDICKE)
            DruckZeile += 3
            .mm(DruckZeile, DRLINKS, DruckDRNr, SCHRIFTGROESSE, Druck.eWSDruckKonstantenVB6.wsLinksbuendig)
            .LinieMM(DruckZeile + 1, 172, DruckZeile + 1, RR, LINIENDICKE)
            DruckZeile = LR
            ' The heading and the sheet title are both placed at row LR in size 12.
            .SetzTextMM(Ueberschrift, DruckZeile, LR, 151, CInt(12), Druck.eWSDruckKonstantenVB6.wsLinksbuendig)
            .mm(DruckZeile, LR, EBText, CInt(12), Druck.eWSDruckKonstantenVB6.wsLinksbuendig)
            DruckZeile += 4
            .mm(DruckZeile, LR, "Name d. Schuldnerin/Schuldners:", SCHRIFTGROESSE, Druck.eWSDruckKonstantenVB6.wsLinksbuendig)
            SchuldnerNam = SchuldnerName()
            ' The debtor name starts at column 73 with width 120, on the same row as its label.
            .SetzTextMM(SchuldnerNam, DruckZeile, 73, 120, 10, Druck.eWSDruckKonstantenVB6.wsLinksbuendig)
            DruckZeile += 1

            ' Linie zum eintragen
            .LinieMM(DruckZeile, LR, DruckZeile, RR, LINIENDICKE)

        End With

        DruckZeile += 4

        Return DruckZeile

    End Function
#End Region

End Class
