' Lays out and prints form text rows from a data reader, opens the statistics and transfer
' dialogs, prints a bank transfer block, and records case history. The two page printers take a
' reader that is already on its first row and sorted by Seite. They send each row's Textbaustein
' through DruckForm.FormDruck at that row's Zeile and Spalte. The A3 variant first builds a slot
' table of folded-booklet positions, then scans the reader once per slot. The dialog helpers set
' flags on the DRAkte, show a modal form, and write the Akte back depending on the form's result.
Option Strict On
Option Explicit On

Imports System.Drawing.Printing
Imports System.Runtime.InteropServices
Imports WSQRPrint

Imports Workshop.WSRtmNet
Imports Workshop.WSRtmNet.clsCommon
Imports Workshop.WSRtmNet.clsRtm
Imports Workshop.WSRtmNet.WSStart

Partial Public Module Allgemein

    ''' <summary>
    ''' Prints the pages as a folded A3 booklet, with two A4 pages side by side on each A3 side. The
    ''' reader must already be on its first row, because the first loop reads it to the end to find
    ''' the highest page. Returns the result of the last FormDruck call, or False if nothing was
    ''' printed.
    ''' </summary>
    Private Function DruckeSeitenA3(ByVal Drucker As Druck, ByVal PrtTyp As String, ByVal Akte As DRAkte, ByVal ZustellAdresse As Adresse,
                                    ByVal DuplexWert As Integer, ByVal Abschluss As Boolean, ByVal SQLSeitenbereich As String, ByVal AnzahlDrucke As Integer,
                                    ByVal DruckerSchacht As Integer, ByVal DocPath As String, ByVal CopyType As Druck.eCopyTypes, ByVal JobName As String,
                                    ByVal RS As WSDatareader, ByVal PrtName As String
                                   ) As Boolean
        Dim UNTER_KEY As String = clsCommon.PROG_ID & "\Protokolldruck"
        Dim sTmp As String
        Dim Result As Boolean
        Dim Sch As Integer
        Dim DStart As Integer
        Dim MaxS As Integer
        Dim S2Druck As Integer
        Dim X As Integer
        Dim Y As Integer
        Dim SeiteNr As Integer
        Dim S() As Integer = Nothing
        Dim OffY As Integer
        Dim Seiten() As String = Nothing
        Dim SeitenBereich() As Integer = Nothing
        Dim Seitennummern() As Integer = Nothing
        Dim HatDrucke As Boolean
        Dim DruckPages As Integer

        With Drucker

            ' Sch is negated again when it is assigned to DruckerschachtNummer, so tray 0 becomes
            ' tray 1 and any other value passes through unchanged.
            Sch = If(DruckerSchacht = 0, -1, -DruckerSchacht)

            If DuplexWert <> 0 Then
                ' A non-empty registry value under the user's Protokolldruck key replaces the
                ' caller's duplex value. S2Druck stays 0 when DuplexWert is 0, and 0 means simplex
                ' for the rest of the method.
                sTmp = RegLesen(clsRtm.HKeys.HKEY_CURRENT_USER, UNTER_KEY, "A3Duplexwert")
                S2Druck = If(Len(sTmp) > 0, IntVal(sTmp), DuplexWert)
            End If

            ' The rows come sorted by Seite, so the last one holds the highest page.
            Do
                MaxS = IntVal(RS.Item("Seite").ToString)
            Loop While RS.Read

            If Len(SQLSeitenbereich) > 0 Then
                ' Parses a clause such as "(Seite = 2 OR Seite = 5)". It keeps the text after the
                ' first "(" and drops the final character, then splits on "OR" and reads the
                ' number after each "=". That clause yields S = {2, 5}. The split is
                ' case-sensitive, so a lowercase "or" is not split.
                sTmp = Mid$(SQLSeitenbereich, InStr(SQLSeitenbereich, "(") + 1)
                sTmp = Left$(sTmp, Len(sTmp) - 1)
                Seiten = Split(sTmp, "OR")
                ReDim S(0 To UBound(Seiten))
                For X = 0 To UBound(Seiten)
                    S(X) = IntVal(Trim(Mid(Seiten(X), InStr(Seiten(X), "=") + 1)))
                Next X
            Else
                ' With no range given, every page from 1 to the highest page is selected.
                ReDim S(0 To MaxS - 1)
                For X = 0 To MaxS - 1
                    S(X) = X + 1
                Next X
            End If

            ' DStart is the number of A3 sheets, that is the page count rounded up to a multiple
            ' of four and divided by four; 6 pages give 2 sheets and 8 slots.
            DStart = (MaxS + 3) \ 4
            ReDim Seitennummern(0 To (DStart * 4) - 1)
            ' Each sheet gets four slots: outer high page, low page, next low page, next high
            ' page. For 6 pages the raw order is 8,1,2,7,6,3,4,5. Pages 7 and 8 are not in S, so
            ' their slots stay 0 and the table becomes 0,1,2,0,6,3,4,5.
            For Y = 0 To DStart - 1
                SeiteNr = DStart * 4 - (Y * 2)
                For X = 0 To UBound(S)
                    If S(X) = SeiteNr Then
                        Seitennummern(Y * 4 + 0) = SeiteNr
                        Exit For
                    End If
                Next X
                SeiteNr = (Y * 2) + 1
                For X = 0 To UBound(S)
                    If S(X) = SeiteNr Then
                        Seitennummern(Y * 4 + 1) = SeiteNr
                        Exit For
                    End If
                Next X
                SeiteNr = (Y * 2) + 2
                For X = 0 To UBound(S)
                    If S(X) = SeiteNr Then
                        Seitennummern(Y * 4 + 2) = SeiteNr
                        Exit For
                    End If
                Next X
                SeiteNr = DStart * 4 - (Y * 2) - 1
                For X = 0 To UBound(S)
                    If S(X) = SeiteNr Then
                        Seitennummern(Y * 4 + 3) = SeiteNr
                        Exit For
                    End If
                Next X
            Next Y

            ' MaxS is reused as the number of slots to walk, up to the last non-empty slot. In the
            ' 6-page example that is 8, and for 3 pages (0,1,2,3) it is 4.
            For Y = UBound(Seitennummern) To 0 Step -1
                If Seitennummern(Y) > 0 Then
                    MaxS = Y + 1
                    Exit For
                End If
            Next Y

            DruckPages = 1
            ' Duplex settings: with at most two slots, duplex is switched off. Above four slots,
            ' the count is rounded up to whole sheets so each back side is emitted. With three or
            ' four slots and both front slots empty, printing starts at slot 3, in simplex, so
            ' only the back side prints.
            If S2Druck <> 0 Then
                If MaxS <= 2 Then
                    S2Druck = 0
                Else
                    If MaxS > 4 Then
                        MaxS = (MaxS + 3) \ 4 * 4
                    ElseIf Seitennummern(0) = 0 AndAlso Seitennummern(1) = 0 Then
                        DruckPages = 3
                        S2Druck = 0
                    End If
                End If
            End If

            .Copies = CShort(AnzahlDrucke)
            .FontName = "Arial"
            HatDrucke = False
            .DruckerschachtNummer = -Sch
            .PaperSize = PaperKind.A3
            .Copytype = CopyType
            If Len(JobName) > 0 Then
                .JobName = JobName
            End If
            If Len(DocPath) > 0 Then
                .DocPath = DocPath
            End If

            For SeiteNr = DruckPages To MaxS
                ' Even slots are the right half of the A3 side, so their columns are shifted by
                ' 210, the width of an A4 page in the form's column unit.
                OffY = If((SeiteNr Mod 2) = 0, 210, 0)
                X = Seitennummern(SeiteNr - 1)
                If X > 0 Then
                    With RS
                        ' The slots come in booklet order (8, 1, 2, 7, ...), so each slot runs the
                        ' reader again from its first row. Rows come sorted by Seite, so Exit Do
                        ' ends the scan at the first row of a later page.
                        .ReInit()
                        Do
                            If Not IsDBNull(.Item("Seite")) Then
                                If Not IsDBNull(.Item("Textbaustein")) Then
                                    If Not IsDBNull(.Item("Zeile")) Then
                                        If Not IsDBNull(.Item("Spalte")) Then
                                            If IntVal(.Item("Seite").ToString) = X Then
                                                ' The page name placeholder in the text block is
                                                ' replaced before printing. S2Druck tells FormDruck
                                                ' whether duplex is active, and SeitenBereich is
                                                ' passed unset.
                                                Result = DruckForm.FormDruck(Drucker, Replace(.Item("Textbaustein").ToString, "«PRTNAME»", PrtName),
                                                                   Akte, WSVal(.Item("Zeile").ToString), WSVal(.Item("Spalte").ToString) + OffY,
                                                                   SeitenBereich, PrtTyp, 0, S2Druck, Abschluss, ZustellAdresse, PrtName, False
                                                                  )
                                                HatDrucke = True
                                            ElseIf IntVal(.Item("Seite").ToString) > X Then
                                                Exit Do
                                            End If
                                        End If
                                    End If
                                End If
                            End If
                        Loop While .Read
                    End With
                End If
                ' One page per A3 side, closed after every second slot or after the last one; the
                ' caller prints the job. With duplex an empty side is closed too, though Print drops
                ' empty pages.
                If (SeiteNr Mod 2) = 0 OrElse SeiteNr = MaxS Then
                    ' In simplex, a side that received no text gets no page.
                    If (S2Druck <> 0) OrElse HatDrucke Then
                        .AddPage()
                        HatDrucke = False
                    End If
                End If
            Next SeiteNr
        End With
        Erase Seitennummern
        DruckeSeitenA3 = Result

    End Function

    ''' <summary>
    ''' Prints the rows on A4 pages, adding a new page whenever the row's Seite grows. Like the A3
    ''' variant, it expects the reader on its first row. The loop stops at the end of the reader or
    ''' as soon as FormDruck returns True, and that value is returned.
    ''' </summary>
    Private Function DruckeSeitenA4(Drucker As Druck, PrtTyp As String, Akte As DRAkte, AnAdresse As Integer, ByRef ZustellAdresse As Adresse, DuplexWert As Integer,
                                    EndlosPapier As Boolean, Abschluss As Boolean, AnzahlDrucke As Integer, Automatik As Boolean, DruckerSchacht As Integer, DocPath As String,
                                    Author As String, CopyType As Druck.eCopyTypes, JobName As String, RS As WSDatareader, PrtName As String
                                   ) As Boolean

        Dim Result As Boolean
        Dim BGLaenge As Integer
        Dim BGName As String
        Dim Schacht As Integer
        Dim SeitenNr As Integer
        Dim SeitenBereich() As Integer = Nothing
        Dim X As Integer

        With Drucker
            .ApplicationName = WSStart.App.Title
            ' When no author is given, the user's name and official title are used.
            .Author = If(Len(Author) = 0, Anwender.Name & " " & Amtsbezeichnung, Author)
            .Copies = CShort(AnzahlDrucke)
            .FontName = "Arial"

            BGName = If(EndlosPapier, "Blanko Endlos", "A4 Blanko")

            ' A positive DruckerSchacht turns BGLaenge negative, and only then is a tray set. With
            ' 0 or a negative tray number, the printer's default tray stays in effect.
            BGLaenge = If(EndlosPapier, 0, 7)
            If DruckerSchacht <> 0 Then
                BGLaenge = -DruckerSchacht
            End If

            .Copytype = CopyType
            If Len(JobName) > 0 Then
                .JobName = JobName
            End If
            If Len(DocPath) > 0 Then
                .DocPath = DocPath
            End If

            If BGLaenge < 0 Then
                .DruckerschachtNummer = CInt(-BGLaenge)
            End If

            With RS
                SeitenNr = IntVal(.Item("Seite").ToString)
                Do
                    ' Both branches leave SeitenNr equal to the row's page. A jump from page 1 to
                    ' page 3 therefore adds a single page and no blank page in between.
                    If IntVal(.Item("Seite").ToString) > SeitenNr Then
                        Drucker.AddPage(Drucker.CurrentPage.PageOrientation)
                        If DuplexWert <> 0 Then
                            Do Until IntVal(.Item("Seite").ToString) <= SeitenNr
                                SeitenNr = SeitenNr + 1
                            Loop
                        Else
                            SeitenNr = IntVal(.Item("Seite").ToString)
                        End If
                    End If

                    ' CVars is shared state that FormDruck can read. The "SEITE" entry is replaced
                    ' for every row. Resume Next absorbs the error that Collection.Remove raises
                    ' when the key is not yet present.
                    If CVars Is Nothing Then
                        CVars = New Collection
                    Else
                        On Error Resume Next
                        CVars.Remove("SEITE")
                        On Error GoTo 0
                    End If
                    CVars.Add(.Item("Seite").ToString, "SEITE")

                    ' Unless the switch is on, Name2 is cut at its first "*", so "Meier*xyz"
                    ' becomes "Meier". This changes the caller's address object itself.
                    If Not Schalter.NameMitGeburtstag Then
                        If Not ZustellAdresse Is Nothing Then
                            X = InStr(1, ZustellAdresse.Name2, "*")
                            If X > 0 Then
                                ZustellAdresse.Name2 = Left$(ZustellAdresse.Name2, X - 1)
                            End If
                        End If
                    End If

                    If Not IsDBNull(.Item("Textbaustein")) Then
                        If Not IsDBNull(.Item("Zeile")) Then
                            If Not IsDBNull(.Item("Spalte")) Then
                                Result = DruckForm.FormDruck(Drucker, Replace(.Item("Textbaustein").ToString, "«PRTNAME»", PrtName),
                                                   Akte, WSVal(.Item("Zeile").ToString), WSVal(.Item("Spalte").ToString), SeitenBereich,
                                                   PrtTyp, AnAdresse, 0, Abschluss, ZustellAdresse, PrtName, Automatik
                                                  )
                            End If
                        End If
                    End If
                Loop Until (.Read() = False) Or (Result = True)
            End With

        End With

        DruckeSeitenA4 = Result

    End Function

    ''' <summary>
    ''' Offers a dialog for recording statistics dates when the order type contains E or A in either
    ''' case. It writes the chosen entries and saves the Akte.
    ''' </summary>
    Public Sub ChangeStatistik(Akte As DRAkte)

        Dim FName As String
        Dim s() As String = Nothing
        Dim i As Integer
        Dim Result As Integer
        Dim AblageDatum As String
        Dim hatE As Boolean
        Dim hatA As Boolean
        Dim ChangeArtAuftrag As Boolean
        Dim DRStatistikForm As frmStatistik = Nothing

        If Akte Is Nothing = False Then
            With Akte.StatistikNeu
                If InStr(1, UCase$(Akte.ArtAuftrag), "E") > 0 OrElse InStr(1, UCase$(Akte.ArtAuftrag), "A") > 0 Then
                    If .Count > 0 Then
                        ' The options depend on the existing entries, and entry order matters. An
                        ' Abnahme entry sets two options. An abgenommen entry erases them, so no
                        ' dialog appears, unless a later Abnahme entry sets them again. As long as
                        ' neither kind has been seen, all three options are offered.
                        For i = 1 To .Count
                            Select Case IntVal(.Item(i).KZ)
                                Case Enums.eStatistikNeu.sVAK_Abnahme
                                    ReDim s(0 To 1)
                                    s(0) = "&Keine Änderung der Statistik"
                                    s(1) = "V&AK abgenommen am:"
                                    hatE = True
                                Case Enums.eStatistikNeu.sVAK_abgenommen
                                    Erase s
                                    hatA = True
                            End Select
                            If hatE = False AndAlso hatA = False Then
                                ReDim s(0 To 2)
                                s(0) = "&Keine Änderung der Statistik"
                                s(1) = "&Verfahren eröffnet am:"
                                s(2) = "V&AK abgenommen am:"
                                hatE = False
                                hatA = False
                            End If
                        Next
                    Else
                        ReDim s(0 To 2)
                        s(0) = "&Keine Änderung der Statistik"
                        s(1) = "&Verfahren eröffnet am:"
                        s(2) = "V&AK abgenommen am:"
                        hatE = False
                        hatA = False
                    End If
                End If
            End With

            ' s stays unset when the order type has neither letter. In that case nothing is shown
            ' or saved.
            If IsBound(s) = True Then
                If DRStatistikForm Is Nothing Then
                    ' The last argument is True only when ArtAuftrag has a lowercase "e", because
                    ' InStr compares case-sensitively here.
                    DRStatistikForm = New frmStatistik(s, Akte.SchoenDRNr(False), InStr(1, Akte.ArtAuftrag, "e") > 0)
                End If
                ChangeMouse(False)
                With DRStatistikForm
                    .Go(New GoParams(New ProgItem(1), Nothing, Declarations.MDITypes.Modal, Nothing, wsIcons.eIcons.DIENSTREGISTER_2, Nothing))
                    Result = .Result
                    AblageDatum = .Datum
                    ChangeArtAuftrag = .ArtAuftragAendern
                End With
                DRStatistikForm.Dispose() : DRStatistikForm = Nothing
                If Result > 0 Then
                    ' When an Abnahme entry already exists, result 1 is raised to 2, so both
                    ' statistics entries are added with the chosen date.
                    If Result = 1 AndAlso hatE Then Result = 2

                    Select Case Result
                        Case 1  'Aktualisieren 25.08.09 hier: akt ein jetziges Datum
                            Akte.AddStatistikEntry(Enums.eStatistikNeu.sVAK_Abnahme, AblageDatum, True)
                        Case 2  'entweder erstmalig oder ergänzen
                            Akte.AddStatistikEntry(Enums.eStatistikNeu.sVAK_Abnahme, AblageDatum, True)
                            Akte.AddStatistikEntry(Enums.eStatistikNeu.sVAK_abgenommen, AblageDatum, True)
                    End Select
                    ' The form can ask for the order type letters to be uppercased. In both
                    ' branches, once the dialog has been shown, the Akte is marked changed and
                    ' written, even when the result is 0.
                    If ChangeArtAuftrag = True Then
                        Akte.ArtAuftrag = Replace(Akte.ArtAuftrag, "e", "E")
                        Akte.ArtAuftrag = Replace(Akte.ArtAuftrag, "a", "A")
                    End If
                    Akte.Changed = True
                    Akte.Schreiben(False)
                Else
                    If ChangeArtAuftrag = True Then
                        Akte.ArtAuftrag = Replace(Akte.ArtAuftrag, "e", "E")
                        Akte.ArtAuftrag = Replace(Akte.ArtAuftrag, "a", "A")
                    End If
                    Akte.Changed = True
                    Akte.Schreiben(False)
                End If
            End If
        End If

    End Sub

    ''' <summary>Überweisungsformular aufrufen</summary>
    ''' <param name="Akte">Kann Nothing sein</param>
    ''' <param name="Betrag">Als Vorgabe</param>
    ''' <returns>Als Integer der gedrückten Taste</returns>
    Public Function ShowUeberweisung(Akte As DRAkte, Betrag As Double, KBNr As Integer, Optional MitErsatzBeleg As Boolean = True) As Integer

        ' Shows the transfer dialog for the given amount and returns the form's RueckGabe. With an
        ' amount of 0 or less it returns 0 without showing anything.
        Dim DRNr As String = String.Empty
        Dim Rubrum As String = String.Empty
        Dim hint As String = String.Empty
        Dim UeberweisungsForm As frmUeberweisung = Nothing
        Dim UebA As Adresse = Nothing

        If Akte Is Nothing = False Then
            With Akte
                hint = "F8 = Wechsel zw. Kostenschuldner u. Zahlungsempfänger"
                DRNr = .DRNr
                Rubrum = .Rubrum(False)
                ' NoRecordSearch is held True while the dialog is open and reset at the end, for
                ' any amount.
                .NoRecordSearch = True
                If .Zahlungsempfaenger Is Nothing = False Then
                    ' UebA is the Akte's own payee object, so filling an empty Az with the first
                    ' debtor's names also changes that object.
                    UebA = .Zahlungsempfaenger
                    If Len(UebA.Az) = 0 Then
                        With .Schuldner(1)
                            UebA.Az = .Name1 & " " & .Name2
                        End With
                    End If
                Else
                    UebA = New Adresse()
                End If
            End With
        Else
            UebA = New Adresse()
        End If

        If Betrag > 0 Then

            If UeberweisungsForm Is Nothing Then
                UeberweisungsForm = New frmUeberweisung(UebA, Betrag, KBNr.ToString, Rubrum, DRNr, Enums.eSperren.DR2, MitErsatzBeleg, False, hint)
            End If
            With UeberweisungsForm
                .Go(New GoParams(New ProgItem(1), Nothing, Declarations.MDITypes.Modal, Nothing, wsIcons.eIcons.None, Nothing))
                ShowUeberweisung = .RueckGabe
            End With
            UeberweisungsForm.Dispose() : UeberweisungsForm = Nothing

        Else
            ShowUeberweisung = 0
        End If
        If Akte Is Nothing = False Then
            Akte.NoRecordSearch = False
        End If

    End Function

    ''' <summary>
    ''' Änderung des Stapels einer Akte oder Termin erstellen
    ''' </summary>
    ''' <param name="Akte">DRAkte</param>
    ''' <param name="AufStapel">vorgabe des Stapels</param>
    ''' <param name="AlsTermin">als Termin erstellen ja/nein ( ohne Stapel )</param>
    ''' <param name="MitNachfrage">mit Nachfrage ja/nein</param>
    ''' <param name="Zeitraum">Zeitraum</param>
    Public Function ChangeStapel(ByVal Akte As DRAkte, ByVal AufStapel As Integer, ByVal AlsTermin As Boolean, ByVal MitNachfrage As Boolean, ByVal Zeitraum As String) As Boolean

        If Akte Is Nothing = False Then
            ' The work is done by CreateVorgang with the period parsed to an integer. The function
            ' returns True even when Akte is Nothing.
            DBs.DBs.Vorgaenge.CreateVorgang(Akte, AufStapel, AlsTermin, MitNachfrage, IntVal(Zeitraum), Nothing)
        End If

        Return True

    End Function

    ''' <summary>
    ''' Writes a transfer block at Zeile/Spalte with the Druck's mm calls and returns the row of the
    ''' last line written. From row 20 the lines land at 20, 25, 28, 31, 34, 37, 40, 43 and 48, so
    ''' 48 is returned, or 53 with ZusatzText. With no address or printer, Zeile comes back
    ''' unchanged.
    ''' </summary>
    Public Function DruckeUeberweisung(ByVal Drucker As Druck, ByVal EmpfaengerAdresse As Adresse, ByVal UseRegister As Enums.eSperren, ByVal DRNr As String,
                                       ByVal Zeile As Double, ByVal Spalte As Double, ByVal Betrag As Double, ByVal KBIINR As Integer, Optional PositioninUEListe As Integer = 0,
                                       Optional ZusatzZumRubrum As String = Nothing, Optional Akte As DRAkte = Nothing, Optional VerwendeNurZusatzRubrum As Boolean = False,
                                       Optional MitDokumentation As Boolean = False, Optional ZusatzText As String = Nothing
                                      ) As Double

        Dim DRNrSt As String
        Dim KBNr As String
        Dim CopyTyp As Druck.eCopyTypes = Druck.eCopyTypes.NoCopy
        Dim DocPath As String = String.Empty
        Dim Reg As Enums.AktenFehler

        ' Only register values 1 and 2 are kept; any other value blocks the Akte lookup below.
        If UseRegister < 1 OrElse UseRegister > 2 Then
            UseRegister = Enums.eSperren.Undefined
        End If

        If EmpfaengerAdresse Is Nothing = False Then

            If Drucker Is Nothing = False Then
                With Drucker
                    DRNrSt = Nothing
                    If UseRegister > 0 AndAlso Len(DRNr) > 0 Then
                        If Akte Is Nothing AndAlso Len(DRNr) > 0 Then
                            ' A looked-up Akte with an error flag is discarded. The title then
                            ' carries no file number, and no PDF copy is made.
                            Akte = Allgemein.Register.Akte(UseRegister, DRNr, False, Reg, True)
                            If Akte Is Nothing = False Then
                                If Akte.Fehler <> Enums.AktenFehler.keinFehler Then
                                    Akte = Nothing
                                End If
                            End If
                        End If
                        If Akte Is Nothing = False Then
                            DRNrSt = " zu " & Akte.SchoenDRNr(False)
                        End If
                    End If
                    If MitDokumentation = True Then
                        If Akte Is Nothing = False Then
                            CopyTyp = Druck.eCopyTypes.CopyToPDF
                            DocPath = Akte.DocPath
                        End If
                    End If
                    ' Job name, copy type and document path are set only before the first job on
                    ' this printer. Further transfers printed on the same Druck keep the first
                    ' call's settings.
                    If .PrintJobCount = 0 Then
                        .JobName = "Drucke Überweisung" & DRNrSt
                        .Copytype = CopyTyp
                        .DocPath = DocPath
                    End If
                    .mm(Zeile, Spalte, "Überweisung" & DRNrSt, DR2AKTENJESEITE, Druck.eWSDruckKonstantenVB6.wsZentriert)
                    Zeile = Zeile + 5
                    With EmpfaengerAdresse
                        DRNrSt = "Empfänger: " & .Name1
                        If Len(.Strasse) > 0 Then
                            DRNrSt = DRNrSt & ", " & .Strasse
                        End If
                        If Len(.PLZOrt) > 0 Then
                            DRNrSt = DRNrSt & ", " & .PLZOrt
                        End If
                    End With
                    .mm(Zeile, Spalte, DRNrSt, 8, Druck.eWSDruckKonstantenVB6.wsLinksbuendig)
                    Zeile = Zeile + 3
                    .mm(Zeile, Spalte, "IBAN: " & PrintFriendlyIBAN(EmpfaengerAdresse.IBAN), 8)
                    Zeile = Zeile + 3
                    .mm(Zeile, Spalte, "BIC: " & EmpfaengerAdresse.BIC)
                    Zeile = Zeile + 3
                    .mm(Zeile, Spalte, "bei (Kreditinstitut): " & EmpfaengerAdresse.Bank)
                    Zeile = Zeile + 3
                    .mm(Zeile, Spalte, "Betrag: " & FormatCurrency(Betrag))
                    Zeile = Zeile + 3
                    DRNrSt = Nothing
                    If Len(EmpfaengerAdresse.Az) > 0 Then
                        DRNrSt = EmpfaengerAdresse.Az & " "
                    End If
                    If KBIINR > 0 Then
                        DRNrSt = DRNrSt & "KB-Nr. " & CStr(KBIINR)
                    End If
                    ' Without an IBAN the list number is left as a blank line to fill in. The
                    ' position in the list, if any, is appended after a "/".
                    If Len(EmpfaengerAdresse.IBAN) > 0 Then
                        KBNr = "Überweisungsliste Nr. " & KB2.ListNrUeberweisungen
                    Else
                        KBNr = "Überweisungsliste Nr. __________"
                    End If
                    If IntVal(PositioninUEListe) > 0 Then
                        KBNr = KBNr & "/" & CStr(PositioninUEListe)
                    End If
                    .mm(Zeile, Spalte, "Verwendungszweck: " & DRNrSt)
                    Zeile = Zeile + 3

                    DRNrSt = Nothing
                    ' The heading is creditor ./. first debtor unless only the extra text is
                    ' wanted. ZusatzZumRubrum is appended in both cases.
                    If VerwendeNurZusatzRubrum = False Then
                        If Akte Is Nothing = False Then
                            With Akte
                                DRNrSt = .Glaeubiger.Name1
                                If Len(.Glaeubiger.Name2) > 0 Then
                                    DRNrSt = DRNrSt & ", " & .Glaeubiger.Name2
                                End If
                                DRNrSt = DRNrSt & " ./. " & .Schuldner(1).Name1
                                If Len(.Schuldner(1).Name2) > 0 Then
                                    DRNrSt = DRNrSt & ", " & .Schuldner(1).Name2
                                End If
                            End With
                        End If
                    End If
                    .mm(Zeile, Spalte, DRNrSt & ZusatzZumRubrum)
                    Zeile = Zeile + 5
                    .mm(Zeile, Spalte, "Kontoauszug Nr.: siehe " & KBNr)

                    If Len(ZusatzText) > 0 Then
                        Zeile = Zeile + 5
                        .mm(Zeile, Spalte, ZusatzText)
                    End If

                End With
            End If
        End If
        Return Zeile
    End Function

    ''' <summary>
    ''' Adds a history entry to the Akte. In laptop field mode it also stores the entry in
    ''' ADSpeicher.
    ''' </summary>
    Public Sub ErstelleHistory(ByVal Akte As DRAkte, ByVal Typ As String, ByVal Vorgang As String,
                               Optional ByVal Datum As String = Nothing, Optional ByVal Wer As String = Nothing,
                               Optional ByVal [Object] As String = Nothing, Optional ByVal Reserve As String = Nothing
                              )

        If Akte Is Nothing = False Then
            Akte.History.AddExt(Typ, Vorgang, Datum, Wer, [Object], Reserve)
            If Aussendienst.Lormeza = Aussendienst.eAD.adLAPTOPAKTIV Then
                ' The date default is applied only after AddExt. The Akte's history therefore gets
                ' the date as passed, possibly empty, while ADSpeicher always gets a date.
                If Len(Datum) = 0 Then
                    Datum = DateTo6(GVDatum)
                End If
                ADSpeicher.VarAdd("II", Akte.DRNr, "HISTORY", Datum, TI_, Typ, Vorgang, Wer, [Object], Reserve)
            End If
        End If

    End Sub

End Module
