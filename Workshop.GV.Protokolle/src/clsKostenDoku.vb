' Prints a one-page cost and delivery documentation sheet for a DRAkte, optionally with a ruled
' back page, and can copy the resulting PDF into a per-register folder. Go reads the file,
' printer, delivery date and time, and option flags from its arguments, falling back to registry
' values. When a usable printer is known it calls DruckeKostZU directly; otherwise it opens a
' one-step assistant. The assistant's events write their choices into the same fields, store them
' in the registry and then call DruckeKostZU. The fields are the shared state: the handlers fill
' them, and DruckeKostZU reads them and creates and disposes the Druck object for each run.
Imports System.Drawing.Drawing2D
Imports System.Drawing.Printing
Imports System.IO
Imports Workshop.GVDaten
Imports Workshop.GVDaten.Enums
Imports Workshop.GVDaten.DruckForm
Imports Workshop.GVDaten.Gemeinsam
Imports Workshop.WSRtmNet
Imports Workshop.WSRtmNet.clsRtm

Public Class clsKostenDoku
    Inherits WSClass

    ''' <summary>
    ''' Passed to clsRtm.InsertMsg at the start of DruckeKostZU, sometimes together with a
    ''' page-count text.
    ''' </summary>
    Private Const DOKUP_TEXT As String = "%1Doku.pausch."
    Private Const MYCAPTION As String = "Kosten- und Zustellungsdokumentation"
    ''' <summary>
    ''' Registry subkey below the program id. Go reads the printer, tray, splitter distance and the
    ''' boolean options from it, and Assi_AssReady writes them back.
    ''' </summary>
    Private ReadOnly REGKEY As String = WSRtmNet.clsCommon.PROG_ID & "\KostenzustellungsDoku"
    ''' <summary>
    ''' Right edge used for the horizontal rules, for the right-aligned header date and for the
    ''' width of the wrapped address blocks (RR - Spalte2).
    ''' </summary>
    Private Const RR As Double = 195

#Region "Properties ..."
    Private mAkte As DRAkte
    ''' <summary>
    ''' Created on demand in DruckeKostZU and disposed and cleared at its end, so each print run
    ''' builds a fresh instance from the current settings. PrintShortLine and PrintHLine do nothing
    ''' while it is Nothing.
    ''' </summary>
    Private WithEvents Drucker As Druck
    Private mDevName As String
    Private mSchacht As Int32
    ''' <summary>
    ''' Stays 0 until the assistant saves its results; Go raises it to 1 before printing.
    ''' </summary>
    Private mAnzahlDrucke As Int32
    Private mDuplex As Boolean
    ''' <summary>
    ''' Either the text supplied by the caller, the file's ErlDatum_4a converted by DateTo8, or a
    ''' blank line of underscores to fill in by hand.
    ''' </summary>
    Private mZustDatum As String
    ''' <summary>
    ''' Printed only when its first character is a digit, so the underscore default adds no time to
    ''' the sheet.
    ''' </summary>
    Private mZustZeit As String
    Private mDokumentation As Boolean
    Private mVorschau As Boolean
    ''' <summary>
    ''' True means print straight away without showing the assistant.
    ''' </summary>
    Private mAutomatisch As Boolean
    Private mNurPDF As Boolean
    Private mUnterschriftDrucken As Boolean
    Private mRueckseite As Boolean
    Private mHistory As Boolean
#End Region


    Public Sub New()
        MyBase.New
        FRMRELEASE = "1.02"
        FRMERSTELLTVON = "Jürgen Tallenix"
        FRMDATE = "12.01.2024"
    End Sub

    Public Overrides Function Go(GoParams As GoParams) As DialogResult
        MyBase.Go(GoParams)

        ' If GoParams or its Args is Nothing, nothing is loaded or printed and OK is still
        ' returned.
        If GoParams IsNot Nothing AndAlso GoParams.Args IsNot Nothing Then
            With GoParams.Args
                If .WSContainsKey("Preview") Then mVorschau = CBool(.Item("Preview"))

                ' A DRAkte object passed in takes precedence over looking up a DRNR in the
                ' register.
                If .WSContainsKey("Akte") Then
                    mAkte = CType(.Item("Akte"), DRAkte)
                ElseIf .WSContainsKey("DRNR") Then
                    mAkte = Allgemein.Register.Akte(eSperren.DR1, CStr(.Item("DRNR")))
                End If
                ' A printer supplied by the caller switches to automatic printing. If that name is
                ' not an existing printer, the default printer for the given tray is used instead.
                If .WSContainsKey("Druckername") Then
                    mDevName = Trim(CStr(.Item("Druckername")))
                    If .WSContainsKey("Schacht") Then mSchacht = IntVal(.Item("Schacht"))
                    If .WSContainsKey("Duplex") Then mDuplex = IntVal(.Item("Duplex")) <> 0
                    If Not Allgemein.ExistPrinter(mDevName) Then
                        mDevName = clsRtm.GetDefaultPrinter(mSchacht)
                    End If
                    mAutomatisch = True
                Else ' Standard Drucker festlegen
                    ' Without a printer argument, the printer last saved by the assistant is
                    ' reused. Printing runs automatically only if that printer still exists.
                    mDevName = RegLesen(clsRtm.HKeys.HKEY_CURRENT_USER, REGKEY, "Drucker")
                    mSchacht = IntVal(RegLesen(clsRtm.HKeys.HKEY_CURRENT_USER, REGKEY, "Schacht"))
                    If Allgemein.ExistPrinter(mDevName) Then mAutomatisch = True
                End If
                If .WSContainsKey("ZUSTDatum") Then
                    mZustDatum = CStr(.Item("ZUSTDatum"))
                ElseIf mAkte IsNot Nothing Then
                    If Len(mAkte.ErlDatum_4a) = 0 Then
                        mZustDatum = "____________"
                    Else
                        mZustDatum = clsCommon.DateTo8(mAkte.ErlDatum_4a)
                    End If
                Else
                    mZustDatum = "____________"
                End If
                If .WSContainsKey("Uhrzeit") Then
                    mZustZeit = CStr(.Item("Uhrzeit"))
                Else
                    mZustZeit = "____________"
                End If
                If .WSContainsKey("Dokumentation") Then
                    mDokumentation = CBool(.Item("Dokumentation"))
                Else
                    mDokumentation = clsRtm.BoolOption(REGKEY, "Dokumentation")
                End If
                If .WSContainsKey("NurPDF") Then
                    mNurPDF = CBool(.Item("NurPDF"))
                Else
                    mNurPDF = clsRtm.BoolOption(REGKEY, "NurPDF")
                End If
                If .WSContainsKey("UnterschriftDrucken") Then
                    mUnterschriftDrucken = CBool(.Item("UnterschriftDrucken"))
                Else
                    mUnterschriftDrucken = clsRtm.BoolOption(REGKEY, "UnterschriftDrucken")
                End If
                ' These two options have no argument override and always come from the registry.
                mRueckseite = clsRtm.BoolOption(REGKEY, "Rückseite")
                mHistory = clsRtm.BoolOption(REGKEY, "History")

                ' An empty printer name, for example when nothing is stored yet, forces the
                ' assistant even when a printer argument was given.
                If Len(mDevName) = 0 Then mAutomatisch = False

                ' Cancel is returned only when no file could be resolved. Every other path returns
                ' OK, including when the assistant is shown.
                If mAkte Is Nothing Then Return DialogResult.Cancel
                If mAnzahlDrucke < 1 Then mAnzahlDrucke = 1
                If mAutomatisch Then
                    DruckeKostZU()
                Else
                    InitAssi()
                End If
            End With
        End If
        Return Windows.Forms.DialogResult.OK
    End Function

    ''' <summary>
    ''' Converts the text with WSVal and formats the number in the current culture's currency
    ''' format.
    ''' </summary>
    Private Function MachBetrag(Wert As String) As String
        Return FormatCurrency(WSVal(Wert))
    End Function

    ''' <summary>
    ''' Lays out the sheet from top to bottom with a running vertical cursor, mZeile. Most blocks
    ''' move it down by Zeilenabstand, and PrintShortLine adjusts it by reference.
    ''' </summary>
    Private Sub DruckeKostZU()
        Dim mZeile As Double
        Dim mS As String, strFont As String
        Dim mSpalte As Double
        Dim mLetzte As Int32
        Dim Zeilenabstand As Double
        Dim strBetrag As String = String.Empty
        Dim ZwZeile As Double
        Dim Titel As clsEinTitel
        Dim i, j, k As Int32

        If mAkte Is Nothing Then Exit Sub
        ' NoRecordSearch stays set for the whole run and is reset as the last step.
        mAkte.NoRecordSearch = True
        strFont = DOKUP_TEXT
        ' Files with pages and the Beglaubigung switch off get a second argument: with a Kosten5c
        ' amount and AnzahlSeitenKV700 = 12 it is "12 S. ". In every other case of this branch it
        ' is just " S. ".
        If mAkte.AnzahlSeiten > 0 Then
            If Allgemein.Schalter.BeglaubigungStattDokupauschale Then
                clsRtm.InsertMsg(strFont, 1)
            Else ' nur eine Dokumentationspauschale
                If mAkte.Kosten5c > 0 Then
                    If mAkte.AnzahlSeitenKV700 > 0 Then
                        strBetrag = CStr(mAkte.AnzahlSeitenKV700)
                    Else
                        strBetrag = Nothing
                    End If
                End If
                clsRtm.InsertMsg(strFont, 1, strBetrag & " S. ")
            End If
        Else
            clsRtm.InsertMsg(strFont, 1)
        End If
        If mAutomatisch Then
            ' In automatic mode, when running from the IDE with an EXE build, output is forced
            ' into preview.
            If WSStart.IstIde AndAlso WSStart.IstEXE Then mVorschau = True
        End If
        ' The duplex flag maps to vertical duplex; otherwise the job is printed simplex.
        If Drucker Is Nothing Then Drucker = New Druck(Assi, MYCAPTION, mAnzahlDrucke, mVorschau, mDevName, mSchacht, If(mDuplex, Duplex.Vertical, Duplex.Simplex))
        With Drucker
            ' PDF-only implies documentation, so a PDF copy is produced and later copied by
            ' CopyToDocument.
            If mNurPDF Then mDokumentation = True
            If mDokumentation Then
                If mAkte IsNot Nothing Then
                    .Copytype = Druck.eCopyTypes.CopyToPDF
                    .DocPath = mAkte.DocPath
                End If
            End If
            mZeile = 12
            mSpalte = 15
            Dim Spalte2 As Double = mSpalte + 26.5
            Zeilenabstand = 5
            mLetzte = 10
            ' Header: the file number on the left and the GV date right-aligned at RR on the same
            ' row. Below it, the officer's title, name and address are centred at x = 105,
            ' followed by a rule.
            .mm(mZeile, mSpalte, mAkte.SchoenDRNr(True), 14)
            .mm(mZeile, RR, clsCommon.DateTo8(Allgemein.GVDatum), mLetzte, Druck.eWSDruckKonstantenVB6.wsRechtsbuendig)
            mZeile = 17
            .mm(mZeile, 105, Allgemein.Anwender.Dienstbezeichnung & " " & Allgemein.Anwender.Name, 12, Druck.eWSDruckKonstantenVB6.wsZentriert)
            mZeile += 4
            .mm(mZeile, 105, Allgemein.Anwender.Strasse & ", " & Allgemein.Anwender.PLZOrt, 12, Druck.eWSDruckKonstantenVB6.wsZentriert)
            mZeile += 2
            .LinieMM(mZeile, mSpalte, mZeile, RR)
            mZeile += 7
            .mm(mZeile, 105, MYCAPTION, 14, Druck.eWSDruckKonstantenVB6.wsZentriert Or Druck.eWSDruckKonstantenVB6.wsFett)
            mZeile += 7
            .mm(mZeile, mSpalte, "Tag d. Eingangs: " & clsCommon.DateTo8(mAkte.AuftragsEingang), mLetzte)
            mZeile += Zeilenabstand
            ' Document count line, in order of precedence: electronic receipt, then an explicit
            ' count, then 1 or 2 depending on which SchriftStueck entries are non-empty, then a
            ' blank to fill in.
            If mAkte.EingangElektronisch Then
                .mm(mZeile, mSpalte, "Akte ist elektronisch eingegangen.", mLetzte)
            ElseIf mAkte.AnzahlDokumente > 0 Then
                .mm(mZeile, mSpalte, "Anzahl d. eingegangenen Dokumente: " & CStr(mAkte.AnzahlDokumente) & " in Papierform (§§ 193 Abs. 1 S. 1 Nr. 1, 193a Abs. 1 S. 1 Nr. 2)", mLetzte)
            ElseIf Len(mAkte.SchriftStueck(1)) > 0 Then
                .mm(mZeile, mSpalte, "Anzahl d. eingegangenen Dokumente: " & If(Len(mAkte.SchriftStueck(2)) > 0, "2", "1") & " in Papierform (§§ 193 Abs. 1 S. 1 Nr. 1, 193a Abs. 1 S. 1 Nr. 2)", mLetzte)
            Else
                .mm(mZeile, mSpalte, "Anzahl d. eingegangenen Dokumente: ________ in Papierform (§§ 193 Abs. 1 S. 1 Nr. 1, 193a Abs. 1 S. 1 Nr. 2)", mLetzte)
            End If
            mZeile += Zeilenabstand
            ' The time is appended only when it starts with a digit; for example "14:30" gives
            ' "... um 14:30 Uhr".
            .mm(mZeile, mSpalte, "Erledigt am: " & mZustDatum & If(IsNumeric(Left(mZustZeit, 1)), " um " & mZustZeit & " Uhr", Nothing), mLetzte)
            mZeile += 2
            .LinieMM(mZeile, mSpalte, mZeile, RR)
            mZeile += 5
            .mm(mZeile, mSpalte, "Gläubiger:", mLetzte, Druck.eWSDruckKonstantenVB6.wsFett)
            ' Each label and its wrapped address start on the same row; addresses wrap between
            ' Spalte2 and RR.
            .SetzTextMM(mAkte.Glaeubiger.Adr1Zeile, mZeile, Spalte2, RR - Spalte2, mLetzte, Druck.eWSDruckKonstantenVB6.wsLinksbuendig, Zeilenabstand)
            If mAkte.HatGlVertreter Then
                .mm(mZeile, mSpalte, "vertr. durch:", mLetzte, Druck.eWSDruckKonstantenVB6.wsFett)
                .SetzTextMM(mAkte.GlaeubigerVertreter.Adr1Zeile, mZeile, Spalte2, RR - Spalte2, mLetzte, Druck.eWSDruckKonstantenVB6.wsLinksbuendig, Zeilenabstand)
                PrintShortLine(mSpalte, mZeile)
            End If
            i = mAkte.AnzahlSchuldner
            .mm(mZeile, mSpalte, "Schuldner:", mLetzte, Druck.eWSDruckKonstantenVB6.wsFett)
            ' More than 15 debtors are cut to 14 followed by a remainder note, while exactly 15
            ' are all printed. For example, 20 debtors print 14 entries and "und 6 andere".
            If i > 15 Then
                j = 14
            Else
                j = i
            End If
            For k = 1 To j
                .SetzTextMM(mAkte.Schuldner(k).Adr1Zeile, mZeile, Spalte2, RR - Spalte2, mLetzte, Druck.eWSDruckKonstantenVB6.wsLinksbuendig, Zeilenabstand)
                ' Separator lines are drawn only between entries. The line after the whole block
                ' is drawn from mSpalte across the full width.
                If k < j Then PrintShortLine(Spalte2, mZeile)
                mZeile += 1
            Next
            If i > j Then
                .mm(mZeile, Spalte2, "und " & CStr(i - j) & " andere", mLetzte)
                mZeile += Zeilenabstand
            End If
            PrintShortLine(mSpalte, mZeile)
            If mAkte.AnzahlDrittschuldner > 0 Then
                .mm(mZeile, mSpalte, "Drittschuldner:", mLetzte, Druck.eWSDruckKonstantenVB6.wsFett)
                i = mAkte.AnzahlDrittschuldner
                For k = 1 To i
                    .SetzTextMM(mAkte.DrittSchuldner(k).Adr1Zeile, mZeile, Spalte2, RR - Spalte2, mLetzte, Druck.eWSDruckKonstantenVB6.wsLinksbuendig, Zeilenabstand)
                    If k < i Then PrintShortLine(Spalte2, mZeile)
                    mZeile += 1
                    ' The third-debtor list stops once the cursor passes 130 and notes how many
                    ' remain. For example, with i = 5 and a stop at k = 3 it prints "und 2
                    ' andere".
                    If mZeile > 130 Then
                        .mm(mZeile, Spalte2, "und " & CStr(i - k) & " andere", mLetzte)
                        Exit For
                    End If
                Next
                PrintShortLine(mSpalte, mZeile)
            End If
            mZeile += Zeilenabstand
            mS = "zuzust. Schriftstück:"
            ' j becomes the bold label's width plus 1.5, converted to an integer, so the document
            ' text starts just after the label.
            j = IntVal(.TextWidth(mS) + 1.5)
            .mm(mZeile, mSpalte, mS, mLetzte, Druck.eWSDruckKonstantenVB6.wsFett)
            mS = mAkte.SchriftStueck(1)
            ' Only the first title's court and file reference are appended to the first document
            ' name.
            Titel = mAkte.Titel.Titel(1)
            If Len(Titel.Gericht) > 0 Then
                mS &= " des AG/LG " & Titel.Gericht & " - Az.: " & Titel.AZ
            End If
            Titel = Nothing
            .SetzTextMM(mS, mZeile, mSpalte + j, RR - j, mLetzte, Druck.eWSDruckKonstantenVB6.wsLinksbuendig, Zeilenabstand)
            If Len(mAkte.SchriftStueck(2)) > 0 Then
                .SetzTextMM(mAkte.SchriftStueck(2), mZeile, mSpalte + j, RR - j, mLetzte, Druck.eWSDruckKonstantenVB6.wsLinksbuendig, Zeilenabstand)
            End If
            PrintShortLine(mSpalte, mZeile)
            mZeile += Zeilenabstand
            ' Four delivery counters sit side by side at offsets 0, 40, 85 and 120 from mSpalte; a
            ' count of zero prints as underscores.
            .mm(mZeile, mSpalte,
                String.Concat(If(mAkte.ZustPers_4d > 0, CStr(mAkte.ZustPers_4d), "_____"), " x persönliche ZU"), mLetzte)
            .mm(mZeile, mSpalte + 40,
                String.Concat(If(mAkte.ZustPost_4b > 0, CStr(mAkte.ZustPost_4b), "_____"), "x Zustellung per Post"), mLetzte)
            .mm(mZeile, mSpalte + 85, String.Concat(If(mAkte.Zust840_4c > 0, CStr(mAkte.Zust840_4c), "_____"), " x §840 ZPO"), mLetzte)
            .mm(mZeile, mSpalte + 120, String.Concat(If(mAkte.ZustElektronisch > 0, CStr(mAkte.ZustElektronisch), "_____"), " x elektronische ZU"), mLetzte)
            mZeile += 5
            PrintShortLine(mSpalte, mZeile)
            ' DruckeZUStatistik returns the cursor position after its output, which is then moved
            ' down by 2.
            mZeile = DruckeZUStatistik(Drucker, mZeile, mSpalte, mAkte, -1, -1, mLetzte, Zeilenabstand) + 2
            mZeile += Zeilenabstand
            PrintShortLine(mSpalte, mZeile)
            mZeile += Zeilenabstand
            If mAkte.AdrAGWeiterleitung IsNot Nothing Then
                With mAkte.AdrAGWeiterleitung
                    If Len(.Name1) > 0 Then
                        Drucker.mm(mZeile, mSpalte, "Adresse zur Weiterleitung:", mLetzte, Druck.eWSDruckKonstantenVB6.wsFett)
                        mZeile += Zeilenabstand
                        Drucker.SetzTextMM(.Adr1Zeile, mZeile, mSpalte, 120 - mSpalte, mLetzte, 0, Zeilenabstand)
                    End If
                End With
            End If
            ' The left column below holds the cost type and notes. ZwZeile saves its starting row
            ' so the cost calculation can start at the same height in the right-hand column at x =
            ' 125.
            ZwZeile = mZeile
            If mAkte.KostenTyp Then
                mZeile += 3
                Select Case mAkte.KostenTyp
                    ' Court orders and PKH print their heading plus KB-II columns 12 and 13 when
                    ' those amounts are positive; the KF case prints only column 13.
                    Case eKostenTyp.afAuftragGericht, eKostenTyp.afPKH
                        If mAkte.KostenTyp = eKostenTyp.afAuftragGericht Then
                            .mm(mZeile, mSpalte, "Diese Akte ist ein Auftrag des Gerichts.", mLetzte, Druck.eWSDruckKonstantenVB6.wsFett)
                            mZeile += Zeilenabstand
                        Else
                            .mm(mZeile, mSpalte, "Für die Akte wurde " & mAkte.KostenTypText & " eingetragen.", mLetzte, Druck.eWSDruckKonstantenVB6.wsFett)
                            mZeile += Zeilenabstand
                        End If
                        If mAkte.PKHWegegeld_7a > 0 Then
                            .mm(mZeile, mSpalte, "KB-II Sp. 12: " & WSStr(mAkte.PKHWegegeld_7a, 2, False) & " " & clsCommon.CurrName, mLetzte)
                            mZeile += Zeilenabstand
                        End If
                        If mAkte.PKHSonstigeAuslagen_7b > 0 Then
                            .mm(mZeile, mSpalte, "KB-II Sp. 13: " & WSStr(mAkte.PKHSonstigeAuslagen_7b, 2, False) & " " & clsCommon.CurrName, mLetzte)
                            mZeile += Zeilenabstand
                        End If
                    Case eKostenTyp.afKF, eKostenTyp.afKF
                        .mm(mZeile, mSpalte, "Für die Akte wurde " & mAkte.KostenTypText & " eingetragen. ", mLetzte, Druck.eWSDruckKonstantenVB6.wsFett)
                        mZeile += Zeilenabstand
                        If mAkte.PKHSonstigeAuslagen_7b > 0 Then
                            .mm(mZeile, mSpalte, "KB-II Sp. 13:  " & WSStr(mAkte.PKHSonstigeAuslagen_7b, 2, False) & " " & clsCommon.CurrName, mLetzte)
                            mZeile += Zeilenabstand
                        End If
                End Select
            End If
            If mAkte.KostRech_Eingereicht Then
                mZeile += 3
                .mm(mZeile, mSpalte, "GV10 wurde eingereicht.", mLetzte)
                mZeile += Zeilenabstand
            End If
            If Len(mAkte.Vermerke_8(0)) > 0 Then
                mZeile += 3
                .mm(mZeile, mSpalte, "Vermerke: ", mLetzte, Druck.eWSDruckKonstantenVB6.wsFett)
                mZeile += Zeilenabstand
                .mm(mZeile, mSpalte, mAkte.Vermerke_8(0), mLetzte)
                mZeile += Zeilenabstand
            End If
            If Len(mAkte.Vermerk(1)) > 0 Then
                mZeile += 3
                .mm(mZeile, mSpalte, "weitere Vermerke: ", mLetzte, Druck.eWSDruckKonstantenVB6.wsFett)
                mZeile += Zeilenabstand
                .mm(mZeile, mSpalte, mAkte.Vermerk(1), mLetzte)
                mZeile += Zeilenabstand
                If Len(mAkte.Vermerk(2)) > 0 Then
                    .mm(mZeile, mSpalte, mAkte.Vermerk(2), mLetzte)
                    mZeile += Zeilenabstand
                End If
            End If
            ' Jumps back to the row saved before the left-column notes, for the right-hand column.
            mZeile = ZwZeile
            ' DruckeKRDR1 returns the row after its output, and one line spacing is added to it.
            mZeile = DruckeKRDR1(Drucker, mZeile, 125, mAkte, 0, Nothing, mLetzte) + Zeilenabstand
            mS = "Kosteneinzug: «KOSTENEINZUG»"
            ' The text with its «KOSTENEINZUG» placeholder is handed to ReplaceVar together with
            ' the file before it is printed.
            ReplaceVar(mS, mAkte, Nothing)
            .mm(mZeile, 125, mS)
            ' The footer uses fixed rows 240, 265, 280 and 285, however far the body has reached.
            mZeile = 240
            If mUnterschriftDrucken Then DruckeUnterschrift(Drucker, mZeile, 125)
            mZeile = 265
            .mm(mZeile, 124, Allgemein.Anwender.PLZOrt & ", den " & clsCommon.DateTo8(Allgemein.GVDatum), mLetzte, Druck.eWSDruckKonstantenVB6.wsRechtsbuendig)
            mZeile += Zeilenabstand
            .mm(mZeile, 125, Allgemein.Anwender.NameKurz & ", " & Allgemein.Anwender.DienstKurz, mLetzte)
            ' The signature rule is drawn 5 above the name line, between the place and date line
            ' and the name.
            .LinieMM(mZeile - 5, 125, mZeile - 5, RR)
            mZeile = 280
            .mm(mZeile, mSpalte, mAkte.SchoenDRNr(True), 14)
            .mm(mZeile, 125, "KB II-Nr.: " & If(mAkte.BereitsVerbuchtKBII > 0, CStr(mAkte.BereitsVerbuchtKBII), "____________"), mLetzte)
            mZeile += Zeilenabstand + 2
            .mm(mZeile, 125, "Auszug-Nr.: " & If(Len(mAkte.KontoAuszugNr) > 0, mAkte.KontoAuszugNr, "____________"), mLetzte)
            .mm(285, mSpalte, clsCommon.Copyright, 6)
            ' Back page: vertical lines at 20, 50 and 200 run from 30 to 280, with a header row
            ' between 30 and 40.
            If mRueckseite Then
                .AddPage()
                .LinieMM(30, 20, 280, 20)
                .LinieMM(30, 50, 280, 50)
                .LinieMM(30, 200, 280, 200)
                .mm(38, 21, "Datum", 12)
                .mm(38, 51, "Vorgang", 12)
                .LinieMM(30, 20, 30, 200)
                .LinieMM(40, 20, 40, 200)
                mZeile = 45
                If mHistory Then
                    For Each Hist As clsHistItem In mAkte.History
                        With Hist
                            ' Each history entry takes 4 units of height, starting at row 45.
                            Drucker.mm(mZeile, 21, clsCommon.DateTo8(.Datum), 10)
                            Drucker.mmExt(mZeile, 51, .Vorgang, 10, 150)
                        End With
                        mZeile += 4
                    Next
                End If
                ' Rounds the cursor up to the next multiple of 10 so the ruled lines continue
                ' below the history. For example, 57 becomes 60 and lines follow at 60, 70, ...
                ' 280; without history, 45 becomes 50.
                mZeile = (CInt(mZeile) + 9) \ 10 * 10
                For k = mZeile To 280 Step 10
                    .LinieMM(k, 20, k, 200)
                Next
            End If
            ' The history entry and the save happen only for real output, never for a preview.
            If Not mVorschau Then
                mAkte.History.Add("P", MYCAPTION)
                mAkte.Schreiben()
            End If
            ' PrintToPDF is used only for PDF-only output outside preview; a preview always goes
            ' through Print.
            If mNurPDF Then
                If Not mVorschau Then
                    .PrintToPDF()
                Else
                    .Print(mVorschau)
                End If
            Else
                .Print(mVorschau)
            End If
            ' DocFile is read only after printing, when the PDF copy has been produced.
            If mDokumentation Then CopyToDocument(mAkte, .DocFile)
        End With
        Drucker?.Dispose()
        Drucker = Nothing
        mAkte.NoRecordSearch = False
    End Sub

    ''' <summary>
    ''' Copies the PDF into App_DataDir\Dok\Sammelakten\&lt;last two characters of
    ''' GVDatum&gt;\DR-&lt;register&gt; as "&lt;DRNrMitStrich&gt; Kost-ZU-Doku.pdf", overwriting any
    ''' existing file.
    ''' </summary>
    Private Sub CopyToDocument(Akte As DRAkte, Datei As String)
        Dim StrPath As String
        Dim StrP As String
        StrPath = MakePath(WSStart.App_DataDir, "Dok", "Sammelakten", Right(Allgemein.GVDatum, 2))
        ' Old folders named DR1 or DR2 are renamed to DR-1 or DR-2, but only when the target name
        ' does not exist yet.
        If Directory.Exists(StrPath) Then
            ' hier vorher die evt vorhandenen Ordner umbenennen
            StrP = MakePath(StrPath, "DR1")
            If Directory.Exists(StrP) Then
                ' auf DR-1 umbenennen
                StrP = MakePath(StrPath, "DR-1")
                If Not Directory.Exists(StrP) Then Directory.Move(MakePath(StrPath, "DR1"), MakePath(StrPath, "DR-1"))
            End If
            StrP = MakePath(StrPath, "DR2")
            If Directory.Exists(StrP) Then
                ' auf DR-2 umbenennen
                StrP = MakePath(StrPath, "DR-2")
                If Not Directory.Exists(StrP) Then Directory.Move(MakePath(StrPath, "DR2"), MakePath(StrPath, "DR-2"))
            End If
        End If
        If Exist(Datei) Then
            ' The register goes through IntVal, so register "1" gives folder DR-1; the folder is
            ' created if it is missing.
            StrPath = MakePath(StrPath, "DR-" & CStr(IntVal(Akte.Register)))
            If Not Directory.Exists(StrPath) Then
                Directory.CreateDirectory(StrPath)
            End If
            File.Copy(Datei, MakePath(StrPath, mAkte.DRNrMitStrich & " Kost-ZU-Doku.pdf"), True)
        End If
    End Sub

    ''' <summary>
    ''' Draws a solid rule from Spalte to RR 3 units above the cursor and leaves the cursor 0.5
    ''' below its starting value. For example, 100 draws the rule at 97 and returns 100.5.
    ''' </summary>
    Private Sub PrintShortLine(Spalte As Double, ByRef Zeile As Double)
        If Drucker Is Nothing Then Exit Sub
        With Drucker
            Zeile -= 3
            .LinieMM(Zeile, Spalte, Zeile, RR, False, DashStyle.Solid)
            Zeile += 3.5
        End With
    End Sub
    ''' <summary>
    ''' Moves the cursor down by 1 and draws a rule from 57 to 122 at the new position.
    ''' </summary>
    Private Sub PrintHLine(ByRef Zeile As Double)
        If Drucker Is Nothing Then Exit Sub
        Zeile = Zeile + 1
        Drucker.LinieMM(Zeile, 57, Zeile, 122)
    End Sub

#Region "Assi ..."
    Private WithEvents Assi As frmWSAssistent
    Private mSplitterDistance As Int32

    ''' <summary>
    ''' apgSeite1 and ctDrucker share the value 1, so Data(1) is both page 1's data and the printer
    ''' control's data.
    ''' </summary>
    Private Enum eAssCtrls
        apgSeite1 = 1
        ctDrucker = 1
        ctNurPDF = 2
        ctUnterschrift = 3
        ctRueckseite = 4
        ctHistory = 5
        btnVorschau = 99
    End Enum

    ''' <summary>
    ''' Builds a one-step assistant with an extra preview command; its events drive everything after
    ''' that.
    ''' </summary>
    Private Sub InitAssi()
        Dim mS As String = String.Empty

        mSplitterDistance = IntVal(RegLesen(clsRtm.HKeys.HKEY_CURRENT_USER, REGKEY, "SplitterDistance"))
        If mAkte IsNot Nothing Then mS &= " - " & mAkte.SchoenDRNr(False)
        Assi = New frmWSAssistent
        With Assi
            .Owner = Me
            .RegistryName = "assKosten- und Zustellungsdokumentation"
            .FormCaption = MYCAPTION & mS
            .AnzahlSchritte = 1
            .AddCommand(eAssCtrls.btnVorschau, StandardText(Declarations.StringIDs.Preview), "Vorschau erstellen", True, True)
            .Go(GoParams)
        End With
    End Sub

    ''' <summary>
    ''' Returns Nothing for zero, before any currency text is added. With Nachkomma &gt; 0 the
    ''' number gets group separators and that many decimals; otherwise plain CStr is used. The
    ''' currency text is appended only when requested and a file is loaded.
    ''' </summary>
    Private Function AusNullMachLeerString(Zahl As Double, Optional Nachkomma As Int32 = 0, Optional MitWaehrung As Boolean = False) As String
        If Zahl = 0 Then
            Return Nothing
        ElseIf Nachkomma > 0 Then
            AusNullMachLeerString = Format(Zahl, ",0." & New String("0"c, Nachkomma))
        Else
            AusNullMachLeerString = CStr(Zahl)
        End If
        If MitWaehrung And mAkte IsNot Nothing Then AusNullMachLeerString &= " " & mAkte.WaehrungsText
    End Function

    ''' <summary>
    ''' Releases the file reference and the assistant when the base class raises DisposeWS.
    ''' </summary>
    Private Sub clsKostenDoku_DisposeWS(sender As Object, ByRef Cancel As Boolean) Handles MyBase.DisposeWS
        mAkte = Nothing
        If Assi IsNot Nothing Then Assi.Dispose()
        Assi = Nothing
    End Sub

    ''' <summary>
    ''' Creates five controls. The printer control and the checkboxes are preset from the current
    ''' fields, so argument and registry values appear preselected.
    ''' </summary>
    Private Sub Assi_AssLoadPage(Page As Int32, ByRef Titel As String, ByRef Hilfe As String) Handles Assi.AssLoadPage
        With Assi
            Dim mS As String = String.Empty

            .SymbolSize = wsIcons.eIconSizes.X32
            .Symbol = GoParams.Icon
            mS = MYCAPTION
            If mAkte IsNot Nothing Then mS &= " zu " & mAkte.SchoenDRNr(False)
            Titel = mS
            Hilfe = Nothing
            .Elemente = 5
            .CreateWSPrinter(eAssCtrls.ctDrucker, mDevName, mSchacht, mAnzahlDrucke, True, mDuplex, True, mDokumentation, Nothing, Nothing, mSplitterDistance)
            .CreateCheckbox(eAssCtrls.ctNurPDF, "N&ur eine PDF-Datei erstellen", mNurPDF, "Erzeugt kein Papier sondern lediglich ein PDF-Dokument")
            .CreateCheckbox(eAssCtrls.ctUnterschrift, "&Unterschrift drucken", mUnterschriftDrucken)
            .CreateCheckbox(eAssCtrls.ctRueckseite, "Rückseite drucken", mRueckseite, "Die Rückseite zur weiteren Dokumentation mit einem Raster bedrucken")
            ' The history checkbox is indented because it only affects the back page.
            .CreateCheckbox(eAssCtrls.ctHistory, "History drucken", mHistory, "Auf der Rückseite die History drucken").UseLeft = 4 * clsCommon.ABSTAND
        End With
    End Sub

    ''' <summary>
    ''' Stores the current field values in the registry so the next Go picks them up, then prints
    ''' when a file is loaded.
    ''' </summary>
    Private Sub Assi_AssReady() Handles Assi.AssReady
        RegSchreiben(clsRtm.HKeys.HKEY_CURRENT_USER, REGKEY, "Drucker", mDevName)
        RegSchreiben(clsRtm.HKeys.HKEY_CURRENT_USER, REGKEY, "Schacht", mSchacht)
        RegSchreiben(clsRtm.HKeys.HKEY_CURRENT_USER, REGKEY, "SplitterDistance", mSplitterDistance)

        BoolOption(clsRtm.HKeys.HKEY_CURRENT_USER, REGKEY, "NurPDF") = mNurPDF
        BoolOption(REGKEY, "Rückseite") = mRueckseite
        BoolOption(REGKEY, "History") = mHistory
        BoolOption(REGKEY, "Dokumentation") = mDokumentation
        BoolOption(REGKEY, "NurPDF") = mNurPDF
        BoolOption(REGKEY, "UnterschriftDrucken") = mUnterschriftDrucken

        If mAkte IsNot Nothing Then
            DruckeKostZU()
        End If
    End Sub

    ''' <summary>
    ''' Copies the assistant's printer data and checkbox states back into the fields. The preview
    ''' command also calls it before printing.
    ''' </summary>
    Private Sub Assi_AssSaveResults(Page As Int32) Handles Assi.AssSaveResults
        With Assi
            Dim dat As AssDataExt = .Data(1)
            mDevName = dat.Druckername
            mSchacht = dat.Schacht
            mAnzahlDrucke = dat.AnzahlDrucke
            mDuplex = dat.Duplex
            mDokumentation = dat.Dokumentation
            mSplitterDistance = dat.SplitterDistance
            dat = Nothing
            mNurPDF = .ResultBoolean(eAssCtrls.ctNurPDF)
            mUnterschriftDrucken = .ResultBoolean(eAssCtrls.ctUnterschrift)
            mRueckseite = .ResultBoolean(eAssCtrls.ctRueckseite)
            mHistory = .ResultBoolean(eAssCtrls.ctHistory)
        End With
    End Sub

    ''' <summary>
    ''' Rejects an empty printer name or a print count below 1, pointing the error at the control
    ''' concerned.
    ''' </summary>
    Private Sub Assi_AssValidate(Page As Int32, ByRef Cancel As Boolean, ByRef Msg As String, ByRef ErrObjNr As Integer) Handles Assi.AssValidate
        With Assi.Data(eAssCtrls.apgSeite1)
            If Len(.Druckername) = 0 Then
                Cancel = True
                ErrObjNr = eAssCtrls.ctDrucker
                Msg = "Sie müssen einen Drucker auswählen"
            ElseIf .AnzahlDrucke <= 0 Then
                Cancel = True
                ErrObjNr = eAssCtrls.apgSeite1
                Msg = "Sie müssen die Anzahl der Ausdrucke angeben"
            End If
        End With
    End Sub

    ''' <summary>
    ''' Preview stores the current assistant values, then prints with mVorschau set to True only for
    ''' this run. Resetting it afterwards makes the later final print real output.
    ''' </summary>
    Private Sub Assi_CommandClick(sender As Object, e As WSCommandClickEventArgs) Handles Assi.CommandClick
        With e
            Select Case .ID
                Case eAssCtrls.btnVorschau
                    Assi_AssSaveResults(eAssCtrls.apgSeite1)
                    mVorschau = True
                    DruckeKostZU()
                    mVorschau = False
            End Select
        End With
    End Sub
#End Region

End Class
