' Turns the rows of the payment grid on frmZahlVerk into output. For direct debits, bearer lists
' and cheque submitters it writes line-per-field export files, with one file per register. It also
' prints the open-items report with page breaks, subtotals and carried totals, prints the simple
' payment lists and substitute transfer slips, and moves qualifying rows into the OffenePosten
' table. Every routine reads rows through GridRows and GibDatensatz. The print routines share the
' class-level mDrucker, mJobs(0) and mAkte, and the open-items printing also shares the six Sum
' totals, which PrintOffenePosten resets before its helpers print them.
Imports Workshop.GVDaten
Imports Workshop.GVDaten.Allgemein
Imports Workshop.GVDaten.Enums
Imports Workshop.WSRtmNet
Imports Workshop.WSRtmNet.clsCommon
Imports Workshop.WSRtmNet.clsRtm
Imports Workshop.WSRtmNet.Declarations

Partial Public Class clsZahlungsverkehr
    Inherits WSRtmNet.WSClass
    Implements WSRtmNet.iSortHelper
    Implements WSRtmNet.iFolderChecker

    ''' <summary>
    ''' Writes the grid rows to export text files and returns True only when the last file written
    ''' exists and is longer than zero bytes. Returns False without writing anything when the grid
    ''' has no rows.
    ''' </summary>
    Private Function MakeAusgabeFiles() As Boolean
        Dim Zeilen As Integer
        Dim Zeile As Integer
        Dim Spalte As Integer
        Dim Bis As Integer
        Dim i As Integer
        Dim Satz() As String
        Dim DateiDa As Boolean
        Dim FileName As String = String.Empty
        Dim File As IO.StreamWriter = Nothing

        ' Direct debits under DTA procedure 3 are produced entirely by CreateLastschriften, and
        ' its result is returned unchanged.
        If mListenTyp = eZahlVerkTyp.zLastSchrift AndAlso mDTAVerfahren = 3 Then
            Return CreateLastschriften()
        End If

        With frmZahlVerk
            Zeilen = .GridRows
            If Zeilen > 0 Then
                Dim NeuerBlock, AlterBlock As eSperren
                AlterBlock = 0
                For i = 0 To Zeilen - 1
                    Satz = .GibDatensatz(i)
                    ' Only direct debits, cheque submitters and bearer lists produce files here.
                    ' Rows of any other list type are read but skipped.
                    If mListenTyp = eZahlVerkTyp.zLastSchrift OrElse mListenTyp = eZahlVerkTyp.zScheckEinreicher OrElse mListenTyp = eZahlVerkTyp.zBotenListe Then
                        ' The register comes from the length of the first column, which holds one
                        ' "I" per register level (PrintListe prints the same field as "DR-" plus
                        ' that many I's).
                        NeuerBlock = CType(Len(Satz(0)), eSperren)
                        ' With DR1imDR2 set, lower registers are folded into DR2, so all rows
                        ' share the DR2 file.
                        If Schalter.DR1imDR2 AndAlso NeuerBlock < 2 Then NeuerBlock = eSperren.DR2
                        ' A new file is selected only when the register differs from the previous
                        ' row's. Rows are therefore expected to be grouped by register, and a
                        ' register that reappears later is reopened in append mode rather than
                        ' overwritten.
                        If AlterBlock <> NeuerBlock Then
                            If Len(FileName) > 0 Then WS_Close(File)
                            FileName = SelectFile(NeuerBlock)
                            If Exist(FileName) Then
                                File = OpenAppend(FileName)
                            Else
                                File = OpenWrite(FileName)
                            End If

                        End If
                        AlterBlock = NeuerBlock

                        If Not File Is Nothing Then
                            With Me
                                ' Field ranges per list type. Direct debits write fields 10 to 16
                                ' and bearer or cheque lists write fields 7 to 13. In both cases
                                ' the field right after the first one (11 or 8) is merged into the
                                ' first one.
                                Select Case .mListenTyp
                                    Case eZahlVerkTyp.zLastSchrift
                                        Spalte = 10
                                        Bis = 16
                                        Zeile = 11
                                    Case eZahlVerkTyp.zBotenListe, eZahlVerkTyp.zScheckEinreicher
                                        Spalte = 7
                                        Bis = 13
                                        Zeile = 8
                                End Select
                                ' Each record starts with its six-digit DR number, followed by one
                                ' line per field.
                                WS_Print(File, MachDRNr6st(Satz(1), False))
                                If Zeile > 0 Then
                                    Dim CurrD As Integer = Curr_Digits
                                    ' The two amounts are added and handed to Runden together with
                                    ' the currency digit count and the first field as target. The
                                    ' merged field is then blanked and skipped below, so the
                                    ' record carries one combined amount.
                                    Dim Sum As Double = WSVal(Satz(Spalte)) + WSVal(Satz(Zeile))
                                    Runden(CurrD, Sum, Satz(Spalte))
                                    Satz(Zeile) = Nothing
                                End If
                                ' Example for direct debits: fields 10, 12, 13, 14, 15 and 16 are
                                ' printed, which together with the DR number gives seven lines per
                                ' record.
                                For j As Integer = Spalte To Bis
                                    If j <> Zeile Then WS_Print(File, Satz(j))
                                Next
                            End With
                        End If
                    End If
                Next
                ' Only the file still open is closed here. Earlier files were closed when the
                ' register changed.
                WS_Close(File)
                ' The info file is written only for direct debits and is built from the grid
                ' again, independently of the register files.
                If mListenTyp = eZahlVerkTyp.zLastSchrift Then
                    WriteInfoFile(FileName)
                End If
                ' Only the last selected file is checked. An existing empty file triggers the
                ' warning, while a missing file just leaves the result False.
                If Exist(FileName) Then
                    Dim FileL As Long = FileLen(FileName)
                    DateiDa = FileL > 0
                    If Not DateiDa Then
                        WSMsgBox(String.Concat("Die Datei ", Chr(34), FileName, Chr(34), " konnte nicht erstellt werden, Dateigröße 0 Byte.", vbCr, "Bitte verwenden Sie die Ausdrucke bzw. erzeugten DTA-Dateien NICHT, melden Sie sich bei unserer Hotline."), "Ausgabe Zahlungsverkehr", WSMsgBoxButtons.OKOnly, TDStandardIcon.Critical, Nothing)
                    End If
                End If
            End If
        End With
        Return DateiDa
    End Function

    ''' <summary>
    ''' Appends the list number and one pipe-separated line per DR2 row (or every row with DR1imDR2)
    ''' to an info file. The file is named after the DR2 export file plus ".win", whatever name is
    ''' passed in.
    ''' </summary>
    Private Sub WriteInfoFile(FileName As String)
        Dim File As IO.StreamWriter = Nothing
        Dim Satz() As String
        'Falls Ausgabedateien aufgespalten sind, kann es zwishcen Scheck und Bar zu Namensproblemen kommen!
        FileName = SelectFile(eSperren.DR2) & ".win"

        ' An existing info file is extended, so several runs on the same day accumulate in one
        ' file.
        If Exist(FileName) Then
            File = OpenAppend(FileName)
        Else
            File = OpenWrite(FileName)
        End If
        If Not File Is Nothing Then
            ' Each run's block starts with the list number, which separates it from earlier
            ' blocks.
            WS_Print(File, CStr(ListeNummer))
            With frmZahlVerk
                Dim Zeilen As Integer = .GridRows
                For i As Integer = 0 To Zeilen - 1
                    Satz = .GibDatensatz(i)
                    If IsBound(Satz) Then
                        ' Rows with fewer than ten fields are skipped, because fields 1 to 9 are
                        ' always read.
                        If Not UBound(Satz) < 9 Then
                            If Len(Satz(0)) = 2 OrElse Schalter.DR1imDR2 Then
                                Dim NewSatz As String = Nothing
                                ' Fields 1 to 9 are each followed by a pipe, and field 17 is
                                ' appended only when the row has it. For example, a row with only
                                ' fields 0 to 12 ends in "...|value9|" with a trailing pipe.
                                For x As Integer = 1 To 9
                                    NewSatz &= Satz(x) & "|"
                                Next
                                If Not UBound(Satz) < 17 Then NewSatz &= Satz(17)
                                WS_Print(File, NewSatz)
                            End If
                        End If
                    End If
                Next
            End With
            WS_Close(File)
        End If
    End Sub

    ''' <summary>
    ''' Builds the export file name in the application data directory from the GV date and a
    ''' two-letter prefix chosen by list type and register.
    ''' </summary>
    Private Function SelectFile(ByVal Register As eSperren) As String
        Dim FileName As String
        ' Takes the first four and the last two characters of the six-character date form.
        FileName = Left(DateTo6(GVDatum), 4) & Right(DateTo6(GVDatum), 2)
        ' Register DR1 gets LI, BI or SI and every other register gets LA, BO or SC. Other list
        ' types get no prefix, leaving only the date part.
        Select Case mListenTyp
            Case eZahlVerkTyp.zLastSchrift
                If Register = eSperren.DR1 Then
                    FileName = "LI" & FileName
                Else
                    FileName = "LA" & FileName
                End If
            Case eZahlVerkTyp.zBotenListe
                If Register = eSperren.DR1 Then
                    FileName = "BI" & FileName
                Else
                    FileName = "BO" & FileName
                End If
            Case eZahlVerkTyp.zScheckEinreicher
                If Register = eSperren.DR1 Then
                    FileName = "SI" & FileName
                Else
                    FileName = "SC" & FileName
                End If
        End Select
        Return MakePath(WSStart.App_DataDir, FileName)
    End Function

    ''' <summary>
    ''' Releases the wizards, helpers and printer held by the class. Each reference is set to
    ''' Nothing, so a second call finds nothing left to release.
    ''' </summary>
    Private Sub ClassEnd()
        If Not Assi Is Nothing Then Assi.Dispose()
        Assi = Nothing
        If Not ULAssi Is Nothing Then
            ULAssi.Schliessen()
            ULAssi = Nothing
        End If
        If Not FormularAssi Is Nothing Then
            FormularAssi.Schliessen()
            FormularAssi = Nothing
        End If
        If Not CleanUpAssi Is Nothing Then
            CleanUpAssi.Schliessen()
            CleanUpAssi = Nothing
        End If
        ZahlVerkHelper = Nothing
        BelegTabelle = Nothing
        If Not mDrucker Is Nothing Then mDrucker.Dispose()
        mDrucker = Nothing
    End Sub

#Region "Offene Posten"

    ''' <summary>
    ''' Prints the open-items report: one line per row with the six cost columns and their sum, and
    ''' totals at the end. A full page prints its subtotal, and the next page starts with the
    ''' carried total. The PDF path ends up in mJobs(0).
    ''' </summary>
    Private Sub PrintOffenePosten(OwnerObject As IWin32Window)
        Dim Zeilen As Integer

        With frmZahlVerk
            Zeilen = .GridRows
            Dim i As Integer
            Dim Satz() As String
            Dim Gebühr As Double
            Dim Dokumentenpauschale As Double
            Dim KV711 As Double
            Dim KV712 As Double
            Dim Auslagen As Double
            Dim Pfand As Double
            Dim Summe As Double
            Dim Zeile As Double
            Dim Seite As Integer
            Dim RunningZeile As Double

            ' These class-level totals are read by PrintSummeOffene for the subtotal,
            ' carried-total and grand-total lines, so they must be zeroed before the header is
            ' printed.
            SumGeb = 0
            SumDoku = 0
            Sum711 = 0
            Sum712 = 0
            SumAusl = 0
            SumPfand = 0

            Seite = 1
            ' Each Druck is created with the user's printer, tray and copy count, and
            ' CopyToPrinterAndPDF makes DocFile available once printing is done.
            mDrucker = New WSRtmNet.Druck(OwnerObject, "Offene Posten", AnzahlDruckeOffene, WSStart.IstIde, Druckername, Schacht)
            WSStart.ChangeMouse(True)
            With mDrucker
                .JobName = "Offene Posten vom " & DateTo6(GVDatum)
                .Copytype = WSRtmNet.Druck.eCopyTypes.CopyToPrinterAndPDF
                .DocPath = mDocPath
                If mPDFKopie Then
                    .ApplicationName = WSStart.App.Title
                    .Author = Anwender.Name & " " & Amtsbezeichnung
                End If
            End With
            ' The header sets RunningZeile to the position right below itself: 39 mm on the first
            ' page.
            PrintHeaderOffene(mDrucker, RunningZeile, Seite)
            ' Keeps the first page's header bottom as the top of the vertical column lines drawn
            ' before each subtotal and before the grand total.
            Zeile = RunningZeile
            ' One DRAkte is reused for every row's name lookup and is released after printing.
            If mAkte Is Nothing Then mAkte = New DRAkte
            For i = 0 To Zeilen - 1
                Satz = .GibDatensatz(i)
                If IsBound(Satz) Then
                    With mDrucker
                        ' Fields 3 to 8 hold the six amounts in the order of the printed columns.
                        ' Fields that are not numeric count through WSVal.
                        Gebühr = WSVal(Satz(3))
                        Dokumentenpauschale = WSVal(Satz(4))
                        KV711 = WSVal(Satz(5))
                        KV712 = WSVal(Satz(6))
                        Auslagen = WSVal(Satz(7))
                        Pfand = WSVal(Satz(8))

                        'Zwischensummen führen
                        SumGeb += Gebühr
                        SumDoku += Dokumentenpauschale
                        Sum711 += KV711
                        Sum712 += KV712
                        SumAusl += Auslagen
                        SumPfand += Pfand

                        ' Each row advances the position by 5 mm (4 before and 1 after). Starting
                        ' at 39, the check fires before the 47th row, so the first page holds 46
                        ' rows. Later pages start at 45 below the carried-total line and hold 44
                        ' rows.
                        If RunningZeile >= 265 Then
                            'Neue Seite
                            PrintLinesOffene(mDrucker, Zeile, RunningZeile)
                            RunningZeile = RunningZeile + 4
                            .mm(RunningZeile, 73, "Zwischensummen:", 8, Druck.eWSDruckKonstantenVB6.wsRechtsbuendig)
                            PrintSummeOffene(mDrucker, RunningZeile)
                            CopyRightDruck(mDrucker, False, RunningZeile, Nothing, False, 13)
                            .AddPage()
                            Seite += 1
                            PrintHeaderOffene(mDrucker, RunningZeile, Seite)
                        End If
                        RunningZeile = RunningZeile + 4
                        ' The row's sum is the six amounts added together and does not depend on
                        ' the running totals.
                        Summe = Gebühr + Dokumentenpauschale + KV711 + KV712 + Auslagen + Pfand
                        Dim KString As String = Nothing
                        With mAkte
                            ' Names come from the DR2 record with the row's six-digit number. If
                            ' reading fails, the name column stays empty and the row is still
                            ' printed.
                            .Lesen(eSperren.DR2, MachDRNr6st(Satz(0), False), True, False)
                            If .Fehler = 0 Then
                                KString = .KostenSchuldner.Name1 & " ./. " & .Schuldner(1).Name1
                            End If
                        End With
                        .mm(RunningZeile, RandLinks, Satz(0), 8, 0)
                        .mmExt(RunningZeile, 27, KString, 8, 0, 47)
                        .mm(RunningZeile, 91, Format$(Gebühr, "#,##0.00"), 8, Druck.eWSDruckKonstantenVB6.wsRechtsbuendig)
                        .mm(RunningZeile, 108, Format$(Dokumentenpauschale, "#,##0.00"), 8, Druck.eWSDruckKonstantenVB6.wsRechtsbuendig)
                        .mm(RunningZeile, 125, Format$(KV711, "#,##0.00"), 8, Druck.eWSDruckKonstantenVB6.wsRechtsbuendig)
                        .mm(RunningZeile, 142, Format$(KV712, "#,##0.00"), 8, Druck.eWSDruckKonstantenVB6.wsRechtsbuendig)
                        .mm(RunningZeile, 159, Format$(Auslagen, "#,##0.00"), 8, Druck.eWSDruckKonstantenVB6.wsRechtsbuendig)
                        .mm(RunningZeile, 176, Format$(Pfand, "#,##0.00"), 8, Druck.eWSDruckKonstantenVB6.wsRechtsbuendig)
                        .mm(RunningZeile, 194, Format$(Summe, "#,##0.00"), 8, Druck.eWSDruckKonstantenVB6.wsRechtsbuendig)
                        ' The underline sits 1 mm below the text baseline.
                        RunningZeile += 1

                        .LinieMM(RunningZeile, RandLinks, RunningZeile, RandRechts, 10)
                    End With

                End If
            Next
            ' The final vertical lines run from the first page's header bottom to the last row,
            ' followed by the grand totals 4 mm lower.
            PrintLinesOffene(mDrucker, Zeile, RunningZeile)
            RunningZeile += 4
            mDrucker.mm(RunningZeile, 73, "Gesamtsummen:", 8, Druck.eWSDruckKonstantenVB6.wsRechtsbuendig)
            PrintSummeOffene(mDrucker, RunningZeile)
            CopyRightDruck(mDrucker, False, RunningZeile, Nothing, False, 13)
            ' Print(-1) is followed by storing DocFile in mJobs(0), the first job slot.
            mDrucker.Print(-1)
            mJobs(0) = mDrucker.DocFile
            WSStart.ChangeMouse(False)
            mAkte = Nothing
        End With
    End Sub

    ''' <summary>
    ''' Prints the six running totals and their grand total at the given height in the report's
    ''' amount columns. Zeile is ByVal, so the caller's position does not move.
    ''' </summary>
    Private Sub PrintSummeOffene(Drucker As WSRtmNet.Druck, Zeile As Double)
        If Not Drucker Is Nothing Then
            With Drucker
                .mm(Zeile, 91, Format$(SumGeb, "#,##0.00"), 8, Druck.eWSDruckKonstantenVB6.wsRechtsbuendig)
                .mm(Zeile, 108, Format$(SumDoku, "#,##0.00"), 8, Druck.eWSDruckKonstantenVB6.wsRechtsbuendig)
                .mm(Zeile, 125, Format$(Sum711, "#,##0.00"), 8, Druck.eWSDruckKonstantenVB6.wsRechtsbuendig)
                .mm(Zeile, 142, Format$(Sum712, "#,##0.00"), 8, Druck.eWSDruckKonstantenVB6.wsRechtsbuendig)
                .mm(Zeile, 159, Format$(SumAusl, "#,##0.00"), 8, Druck.eWSDruckKonstantenVB6.wsRechtsbuendig)
                .mm(Zeile, 176, Format$(SumPfand, "#,##0.00"), 8, Druck.eWSDruckKonstantenVB6.wsRechtsbuendig)
                ' The total is recomputed from the six totals rather than kept in a seventh
                ' variable.
                .mm(Zeile, 195, Format$(SumGeb + SumDoku + Sum711 + Sum712 + SumAusl + SumPfand, "#,##0.00"), 8, Druck.eWSDruckKonstantenVB6.wsRechtsbuendig)
            End With
        End If
    End Sub

    ''' <summary>
    ''' Draws the eight vertical column separators between Start and Bis. They are 17 mm apart from
    ''' 75 onwards, and the right-aligned amounts end 1 mm left of each separator (91, 108 and so
    ''' on).
    ''' </summary>
    Private Sub PrintLinesOffene(Drucker As WSRtmNet.Druck, Start As Double, Bis As Double)
        If Not Drucker Is Nothing Then
            With Drucker
                .LinieMM(Start, 25, Bis, 25, 10)
                .LinieMM(Start, 75, Bis, 75, 10)
                .LinieMM(Start, 92, Bis, 92, 10)
                .LinieMM(Start, 109, Bis, 109, 10)
                .LinieMM(Start, 126, Bis, 126, 10)
                .LinieMM(Start, 143, Bis, 143, 10)
                .LinieMM(Start, 160, Bis, 160, 10)
                .LinieMM(Start, 177, Bis, 177, 10)
            End With
        End If
    End Sub

    ''' <summary>
    ''' Prints the letterhead, title, page number and column headings starting at 15 mm, and returns
    ''' through Zeile the height below which rows may begin: 39 mm on page 1 and 45 mm on later
    ''' pages.
    ''' </summary>
    Private Sub PrintHeaderOffene(Drucker As WSRtmNet.Druck, ByRef Zeile As Double, Seite As Integer)
        If Not Drucker Is Nothing Then
            Dim Start As Double
            With Drucker
                ' 15 + 6 + 5 + 6 + 1 = 33 mm to the rule below the title, where the column lines
                ' start.
                Zeile = 15
                .mm(Zeile, RandLinks, Anwender.Name, 12, 0)
                Zeile = Zeile + 6
                .mm(Zeile, RandLinks, Anwender.Dienstbezeichnung)
                Zeile = Zeile + 5
                .mm(Zeile, RandLinks, Anwender.Strasse & " * " & Anwender.PLZOrt, 10)
                Zeile = Zeile + 6
                .mm(Zeile, RandLinks, "Offene Posten vom " & GVDatum, 12)
                .mm(Zeile, RandRechts, "Seite " & Seite, 12, Druck.eWSDruckKonstantenVB6.wsRechtsbuendig)
                Zeile = Zeile + 1
                .LinieMM(Zeile, RandLinks, Zeile, RandRechts, 10)
                Start = Zeile
                Zeile = Zeile + 5
                .mm(Zeile, RandLinks, "DR-Nr.", 8)
                .mm(Zeile, 26, "Kostenschuldner / Schuldner")
                .mm(Zeile, 76, "Gebühr")
                .mm(Zeile, 93, "Dok.Pausch.")
                .mm(Zeile, 110, "KV 711")
                .mm(Zeile, 127, "KV 712")
                .mm(Zeile, 144, "Auslagen")
                .mm(Zeile, 161, "Pfandver.")
                .mm(Zeile, 178, "Summe")

                Zeile = Zeile + 1
                .LinieMM(Zeile, RandLinks, Zeile, RandRechts, 10)
                ' From page 2 onwards, the current totals are repeated as the carried total
                ' ("Übertrag"), which adds 6 mm to the header.
                If Seite > 1 Then
                    Zeile = Zeile + 5
                    .mm(Zeile, 73, "Übertrag:", 8, Druck.eWSDruckKonstantenVB6.wsRechtsbuendig)
                    PrintSummeOffene(Drucker, Zeile)
                    Zeile = Zeile + 1
                    .LinieMM(Zeile, RandLinks, Zeile, RandRechts, 10)
                End If
                ' The header draws its own column lines, so the column boundaries also run through
                ' the heading row.
                PrintLinesOffene(Drucker, Start, Zeile)
            End With
        End If
    End Sub

    ''' <summary>
    ''' Prints the list of Nachnahmen, Zahlscheine, Scheckeinreicher or the Botenliste when the
    ''' wizard leaves its printer page: each row with its DR number, name, file reference and
    ''' amount (the row's sum, last column), then the sum and the count. Nachnahmen print it on the
    ''' list printer; the file goes into mJobs, which a cancelled wizard deletes.
    ''' </summary>
    Private Sub PrintListe(OwnerObject As IWin32Window)
        ' Defaults apply to the bearer list. The list type then overrides title, copy count and,
        ' for cash on delivery, the printer and tray.
        Dim Titel As String = "Botenliste", Drucke As Integer = AnzahlDruckeBote, Drucker As String = Druckername, Fach As Integer = Schacht
        Dim Satz() As String, Zeile, Betrag, Summe As Double, Anzahl, i As Integer
        Select Case mListenTyp
            Case eZahlVerkTyp.zNachNahmen : Titel = "Nachnahmen" : Drucke = 1 : Drucker = DruckerName2 : Fach = Schacht2
            Case eZahlVerkTyp.zZahlschein : Titel = "Zahlscheine" : Drucke = 1
            Case eZahlVerkTyp.zScheckEinreicher : Titel = "Scheckeinreicher" : Drucke = AnzahlDruckeScheck
        End Select
        WSStart.ChangeMouse(True)
        mDrucker = New WSRtmNet.Druck(OwnerObject, Titel, Drucke, WSStart.IstIde, Drucker, Fach)
        With mDrucker
            .JobName = Titel & " vom " & DateTo6(GVDatum)
            .Copytype = WSRtmNet.Druck.eCopyTypes.CopyToPrinterAndPDF
            .DocPath = mDocPath
            .ApplicationName = WSStart.App.Title
            .Author = Anwender.Name & " " & Amtsbezeichnung
            ' Rows whose array is not bound are skipped and do not count toward the numbering, the
            ' sum or the 40-row pages.
            For i = 0 To frmZahlVerk.GridRows - 1
                Satz = frmZahlVerk.GibDatensatz(i)
                If Not IsBound(Satz) Then Continue For
                ' A new header is printed before rows 1, 41, 81 and so on, so each page holds 40
                ' rows. If no row is bound, no header is printed and the sum line lands at 6 mm.
                If Anzahl Mod 40 = 0 Then
                    If Anzahl > 0 Then .AddPage()
                    Zeile = 15
                    .mm(Zeile, RandLinks, Anwender.Name, 12, 0)
                    .mm(Zeile + 6, RandLinks, Anwender.Strasse & " * " & Anwender.PLZOrt, 10)
                    .mm(Zeile + 12, RandLinks, Titel & " vom " & GVDatum & ", Konto " & Anwender.Konto(GewaehltesKonto) & " bei " & Anwender.Bank(GewaehltesKonto), 12)
                    ' Page number from the count already printed. For example, with 40 rows done,
                    ' 40 \ 40 + 1 gives page 2.
                    .mm(Zeile + 12, RandRechts, "Seite " & (Anzahl \ 40 + 1), 12, Druck.eWSDruckKonstantenVB6.wsRechtsbuendig)
                    Zeile += 19
                    .mm(Zeile, RandLinks, "Nr.", 8)
                    .mm(Zeile, 20, "DR-Nr.")
                    .mm(Zeile, 45, "Name")
                    .mm(Zeile, 125, "AZ")
                    .mm(Zeile, RandRechts, "Betrag", 8, Druck.eWSDruckKonstantenVB6.wsRechtsbuendig)
                    .LinieMM(Zeile + 1, RandLinks, Zeile + 1, RandRechts, 10)
                End If
                ' The amount is always the last field of the row, whatever the row's length.
                Betrag = WSVal(Satz(UBound(Satz)))
                Summe += Betrag
                Anzahl += 1
                Zeile += 6
                .mm(Zeile, RandLinks, CStr(Anzahl), 8, 0)
                ' For example, a first field "II" and a number in field 1 print as "DR-II"
                ' followed by that number.
                .mm(Zeile, 20, "DR-" & New String("I"c, Len(Satz(0))) & " " & Satz(1))
                .mmExt(Zeile, 45, Satz(2) & ", " & Satz(5), 8, 0, 78)
                .mmExt(Zeile, 125, Satz(6), 8, 0, 45)
                .mm(Zeile, RandRechts, Format$(Betrag, "#,##0.00"), 8, Druck.eWSDruckKonstantenVB6.wsRechtsbuendig)
            Next
            .LinieMM(Zeile + 1, RandLinks, Zeile + 1, RandRechts, 10)
            Zeile += 6
            .mm(Zeile, RandLinks, "Summe: " & Format$(Summe, "#,##0.00") & ", Anzahl: " & Anzahl, 8, 0)
            CopyRightDruck(mDrucker, False, Zeile + 6, Nothing, False, 13)
            .Print(-1)
            mJobs(0) = .DocFile
        End With
        WSStart.ChangeMouse(False)
    End Sub

    ''' <summary>
    ''' Copies the DR2 rows (and the DR1 rows when DR1imDR2 is set) into the OffenePosten table as
    ''' 18-field records, then commits the table and signals it once.
    ''' </summary>
    Private Sub MakeNNFiles()
        Dim Zeilen As Integer
        Dim Satz() As String
        Dim DR1imDR2 As Boolean
        Dim NewSatz() As String
        Dim j As Integer
        Dim Summe As Double

        DR1imDR2 = Schalter.DR1imDR2

        With OffenePosten
            Zeilen = frmZahlVerk.GridRows
            For i As Integer = 0 To Zeilen - 1
                Summe = 0
                Satz = frmZahlVerk.GibDatensatz(i)
                If IsBound(Satz) Then
                    ' Same register filter as WriteInfoFile: two-character registers always,
                    ' one-character registers only with DR1imDR2.
                    If (Len(Satz(0)) = 1 AndAlso DR1imDR2) OrElse Len(Satz(0)) = 2 Then
                        ' ReDim 17 gives fields 0 to 17. Fields that are not filled here stay
                        ' Nothing.
                        ReDim NewSatz(17)
                        NewSatz(0) = MachDRNr6st(Satz(1), False)
                        NewSatz(1) = DateTo6(GVDatum)
                        ' Field 3 combines source fields 7 and 8 as a two-decimal string, and the
                        ' total below starts from that string.
                        NewSatz(3) = WSStr(WSVal(Satz(7)) + WSVal(Satz(8)), 2, False, False)
                        Summe = WSVal(NewSatz(3))
                        ' Source fields 9 to 13 move to fields 4 to 8 and are added to the total.
                        ' For example, 10 + 2.50 in field 3 plus five fields of 5 gives 37.50 in
                        ' field 2.
                        For j = 9 To 13
                            Summe = Summe + WSVal(Satz(j))
                            NewSatz(j - 5) = Satz(j)
                        Next
                        NewSatz(2) = WSStr(Summe, 2, False, False)
                        ' mAkte is not read in this loop, so field 12 takes the Kosteneinzug of
                        ' whatever record mAkte holds at the time of the call, and it is the same
                        ' for every row.
                        If Not mAkte Is Nothing Then
                            If Not mAkte.KostenSchuldner Is Nothing Then
                                NewSatz(12) = mAkte.KostenSchuldner.Kosteneinzug
                            End If
                        End If
                        ' The cast to DatenTab is required for Add, and rows are added with False
                        ' before the single Commit after the loop.
                        DirectCast(OffenePosten, DatenTab).Add(NewSatz, False)
                    End If
                End If
            Next
            .Commit()
            .Signal()
        End With
    End Sub

    ''' <summary>
    ''' Opens the completion dialog for the DR record in the grid's current row and beeps when no
    ''' number or no register is available.
    ''' </summary>
    Private Sub ShowErledigung()
        Dim AktenZeichen As String
        With frmZahlVerk
            ' Transfer and open-item grids keep the DR number in column 1, while the other list
            ' types keep it in column 2.
            If Me.mListenTyp = eZahlVerkTyp.zUeberweisung OrElse mListenTyp = eZahlVerkTyp.zOffenePosten Then
                AktenZeichen = MachDRNr6st(.CellText(.Row(Nothing), 1), False)
            Else
                AktenZeichen = MachDRNr6st(.CellText(.Row(Nothing), 2), False)
            End If
        End With
        ' Both a non-empty number and a positive mRegister are required. A failed read ends
        ' silently without a beep.
        If Len(AktenZeichen) > 0 AndAlso mRegister > 0 Then
            If mAkte Is Nothing Then mAkte = New DRAkte
            With mAkte
                .Lesen(mRegister, AktenZeichen, True, False)
                If .Fehler = 0 Then
                    Erledigung(mAkte, 0, Nothing)
                End If
            End With
        Else
            Beep()
        End If
    End Sub

    ''' <summary>
    ''' Writes the log book entry for an executed run: one line per result file under DTA procedure
    ''' 3, otherwise one line naming the drive.
    ''' </summary>
    Private Sub MachLogbuch()
        ' The %1 placeholder is filled by InsertMsg with either "Lastschriften" or
        ' "Überweisungen".
        Dim Msg As String = "Zahlungsverkehr: %1 ausgeführt"
        If mListenTyp = eZahlVerkTyp.zLastSchrift Then
            InsertMsg(Msg, 1, "Lastschriften")
        Else
            InsertMsg(Msg, 1, "Überweisungen")
        End If
        ' Under DTA procedure 3 with no results, nothing is logged at all.
        If mDTAVerfahren = 3 Then
            If IsBound(mResults) Then
                ' mResults holds one result file per entry of its second dimension. Index 0 is the
                ' path, 1 the booking count, 2 the amount and 5 the due date.
                Dim u As Integer = UBound(mResults, 2)
                WSStart.SchreibeLogBuch(Msg, "Speicherort: " & mSpeicherort, 0)
                For i As Integer = 0 To u
                    ' FileName here is the function called on the result path, which is unrelated
                    ' to any local name.
                    Msg = mResults(1, i) & " Buchung(en) in " & FileName(mResults(0, i), False) & ", Wert: " & FormatCurrency(WSVal(mResults(2, i))) & ", fällig am " & mResults(5, i)
                    WSStart.SchreibeLogBuch(Msg, Nothing, 0)
                Next
            End If
        Else
            WSStart.SchreibeLogBuch(Msg, "(" & mDrive & ")", 0)
        End If
    End Sub

    ''' <summary>
    ''' Loads the lock mask once into mSperre, which is 1-based: element i is True when character i
    ''' of SperrMaske is a space.
    ''' </summary>
    Private Sub ReadSperrMaske()
        ' The mask is read only while mSperre is unbound. An empty mask leaves it unbound, so the
        ' next call reads again.
        If Not IsBound(mSperre) Then
            Dim L As String = KB2.SperrMaske
            Dim LL As Integer
            Dim i As Integer
            LL = Len(L)
            If LL > 0 Then
                ReDim mSperre(LL)
                For i = 1 To LL
                    ' For example, the mask "X X" gives mSperre(1) = False, mSperre(2) = True and
                    ' mSperre(3) = False. Element 0 stays unused.
                    mSperre(i) = Asc(Mid$(L, i, 1)) = 32
                Next
            End If
        End If
    End Sub

    ''' <summary>
    ''' Drucken der Ersatzbelege anhand der in den Logfiles protokollierten Daten
    ''' </summary>
    ''' <remarks>
    ''' Vorgehen bei den Banken in Sachen Sepa ist uneinheitlich, einige gemäß natioal Gültigem Recht, andere gemäß der Seite der EU
    ''' Die DTA-Datei ist/war allerdings so aufgebaut, dass ausschließlich Inlandskontonummern verarbeitet wurden, jetzt aber eine ausreichende B.
    ''' Falls eine IBAN aufgefallen ist, wird eine Konvertierung über das Array vorgenommen. 
    ''' </remarks>
    Private Sub PrintErsatz(ByRef Satz() As String)
        Dim Name As String
        Dim idx As Integer
        If IsBound(Satz) Then
            'Testen, ob eine BIC verfügbar ist:
            If Len(Satz(8)) = 8 AndAlso IsNumeric(Satz(6)) Then
                ' The IBAN must be built before field 8 is overwritten with the BIC, since both
                ' lookups use the bank code.
                Satz(6) = DBs.DBs.BankenVerzeichnis.IBAN(Satz(8), Satz(6), True)
                Satz(8) = DBs.DBs.BankenVerzeichnis.BIC(Satz(8))
            End If
            ' A printer stored under the older value DruckerErsatzbeleg is moved to the
            ' Ersatzbeleg key and the old value is deleted. In that case the tray stays 0.
            Name = RegLesen(HKeys.HKEY_LOCAL_MACHINE, REGKEY, "DruckerErsatzbeleg")
            If Len(Name) > 0 Then
                RegSchreiben(HKeys.HKEY_LOCAL_MACHINE, REGKEY & "\Ersatzbeleg", "Drucker", Name)
                RegLoeschen(HKeys.HKEY_LOCAL_MACHINE, REGKEY, "DruckerErsatzbeleg")
            Else
                Name = RegLesen(HKeys.HKEY_LOCAL_MACHINE, REGKEY & "\Ersatzbeleg", "Drucker")
                idx = IntVal(RegLesen(HKeys.HKEY_LOCAL_MACHINE, REGKEY & "\Ersatzbeleg", "Schacht"))
            End If
            'Jetzt den Ersatzbeleg drucken:
            Dim wsAdr As Adresse = New Adresse
            With wsAdr
                .Name1 = Satz(1)
                .Name2 = Satz(2)
                .Strasse = Satz(3)
                .PLZOrt = Satz(4)
                .Az = Satz(5)
                .IBAN = Satz(6)
                .Bank = Satz(7)
                .BIC = Satz(8)
            End With

            ' One copy is printed on the printer and tray chosen above.
            Dim Drucker As New Druck(frmZahlVerk, "Ersatzbeleg", 1, WSStart.IstIde, Name, idx)
            With Drucker
                .JobName = "Ersatzbeleg vom " & DateTo6(GVDatum)
                .mm(20, 20, Anwender.Name & ", " & Anwender.Dienstbezeichnung, 12, 2)
                ' Fields 10, 9 and 11 are passed as amount, integer value and text. The slip
                ' number follows the current count of Ueberweisungen.
                DruckeUeberweisung(Drucker, wsAdr, eSperren.DR2, MachDRNr6st(Satz(0), False), 30, 20, WSVal(Satz(10)), IntVal(Satz(9)), Ueberweisungen.Count + 1, Satz(11), mAkte, True, True, Nothing)
                .Print(-1)
                ' Printer and tray are written back after printing, so later calls always find
                ' them under the Ersatzbeleg key.
                RegSchreiben(HKeys.HKEY_LOCAL_MACHINE, REGKEY & "\Ersatzbeleg", "Drucker", Name)
                RegSchreiben(HKeys.HKEY_LOCAL_MACHINE, REGKEY & "\Ersatzbeleg", "Schacht", idx)
                Drucker.Dispose()
                Drucker = Nothing
            End With
        End If
    End Sub

#End Region

End Class
