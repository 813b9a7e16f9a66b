' Prints the payment-run paperwork: a cover slip for collective transfer or direct-debit files,
' and the proof list of the individual records. Each printout builds a Druck object in mDrucker,
' prints it with Print(-1) and disposes it within the same call. Both printouts copy to PDF under
' mDocPath and store the resulting document file in the last slot of mJobs. The list takes its
' page layout from overlay records in the workshop database and its rows from the form's grid via
' GibDatensatz. It uses PrintSLines and PrintSumme to close each page and to print the final
' total. For direct debits it first prints the DR-II run and, when records were left out, calls
' itself once more for DR-I.
Option Explicit On

#Region " Imports "

Imports Workshop.WSRtmNet
Imports Workshop.GVDaten
Imports Workshop.GVDaten.Enums
Imports Workshop.GVDaten.Allgemein
Imports Workshop.GVDaten.DBs
#End Region

Partial Public Class clsZahlungsverkehr
  Inherits WSClass
  Implements iSortHelper, iFolderChecker





#Region "Methoden "

  Private Sub PrintBegleitZettel()
    Dim Zeile As Double
    Dim strTmp As String = String.Empty

    WSStart.ChangeMouse(True)

    ' Procedure 3 prints one copy; every other procedure prints two.
    If mDTAVerfahren = 3 Then
      mAnzahlBegleitzettel = 1
    Else
      ' Doppelt ausdrucken, für die eigen Akte und für die Bank
      mAnzahlBegleitzettel = 2
    End If

    Me.mDrucker = Nothing
    If mListenTyp = eZahlVerkTyp.zUeberweisung Then
      strTmp = "Überweisungssauftrag"
    ElseIf mListenTyp = eZahlVerkTyp.zLastSchrift Then
      strTmp = "Einziehungsauftrag"
    End If
    ' The job title joins the order type with the date. If mListenTyp is neither transfer nor
    ' direct debit, strTmp stays empty and the title reads just "Sammel- vom …".
    Me.mDrucker = New Druck(Me.frmZahlVerk, "Sammel-" & strTmp & " vom " & clsCommon.DateTo6(Allgemein.GVDatum), mAnzahlBegleitzettel,
                            WSStart.IstIde, Me.Druckername, Me.Schacht)

    If mDrucker IsNot Nothing Then
      With Me.mDrucker
        .Copytype = Druck.eCopyTypes.CopyToPDF

        .DocPath = Me.mDocPath

        If mPDFKopie Then
          .ApplicationName = WSStart.App.Title
          .Author = Allgemein.Anwender.Name & " " & Allgemein.Amtsbezeichnung
        End If

        ' zu beginn wie OVerlay drucken
        Zeile = 15
        Select Case Me.mDTAVerfahren
          Case 3
            Dim SchriftSmall As Double = 4
            Dim Fontgröße As Integer = 9
            ' mResults is indexed (field, file). Field 0 is the file path, 1 the booking count, 2
            ' the sum, 3 the file ID, 4 the debit type and 5 the due date.
            For lngI = 0 To UBound(mResults, 2)
              ' The first file always starts with the header. A later file starts a new page only
              ' once the row has passed 270, after the footer for the finished page is printed.
              If lngI = 0 Then
                PrintZettelHeader(Me.mDrucker, Zeile)
              Else
                If Zeile > 270 Then
                  If lngI > 0 Then
                    Allgemein.CopyRightDruck(Me.mDrucker, False, MAXZEILE, Nothing, False, 13)
                    .AddPage()
                  End If
                  PrintZettelHeader(Me.mDrucker, Zeile)
                End If
              End If

              ' Each file block takes 5 mm, then 4 mm per line. A direct debit adds two extra
              ' lines, for the debit type and the due date.
              Zeile += 5
              .mm(Zeile, 20, "Dateiname:", Fontgröße, Druck.eWSDruckKonstantenVB6.wsNormal)
              ' When the file no longer exists on disk, a bold warning replaces its name; the
              ' remaining fields still come from mResults.
              If clsRtm.Exist(mResults(0, lngI)) Then
                .mm(Zeile, 55, clsRtm.FileName(mResults(0, lngI), False), Fontgröße, Druck.eWSDruckKonstantenVB6.wsNormal)
              Else
                .mm(Zeile, 55, "DATEI NICHT GEFUNDEN!", Fontgröße, Druck.eWSDruckKonstantenVB6.wsFett)
              End If

              If mListenTyp = eZahlVerkTyp.zLastSchrift Then
                Zeile += SchriftSmall
                .mm(Zeile, 20, "Lastschriftart:", Fontgröße)
                .mm(Zeile, 55, mResults(4, lngI), Fontgröße)
              End If

              Zeile += SchriftSmall
              .mm(Zeile, 20, "Datei-ID:", Fontgröße, Druck.eWSDruckKonstantenVB6.wsNormal)
              .mm(Zeile, 55, mResults(3, lngI), Fontgröße, Druck.eWSDruckKonstantenVB6.wsNormal)

              Zeile += SchriftSmall
              .mm(Zeile, 20, "Buchungen in Datei:", Fontgröße)
              .mm(Zeile, 55, mResults(1, lngI), Fontgröße)

              Zeile += SchriftSmall
              .mm(Zeile, 20, "Summe Buchungen:", Fontgröße)
              ' The stored sum is parsed back to a number and reformatted with two decimals.
              .mm(Zeile, 55, clsRtm.WSStr(clsRtm.WSVal(mResults(2, lngI)), 2, False, False), Fontgröße)

              ' The due-date suffix is only built when the user added extra days. The template's
              ' %2 and %3 take the plural and singular endings: with several days %2 gets "e" and
              ' %3 is cleared, with one day %3 gets "n" and %2 is cleared. %1 then receives the
              ' day count.
              If mListenTyp = eZahlVerkTyp.zLastSchrift Then
                If Me.mOffsetTage > 0 Then
                  strTmp = " (inkl. vom Anwender zur Fälligkeit addierte%3 %1 Zusatztag%2)"
                  If Me.mOffsetTage > 1 Then
                    clsRtm.InsertMsg(strTmp, 2, "e")
                    clsRtm.InsertMsg(strTmp, 3, Nothing)
                  Else
                    clsRtm.InsertMsg(strTmp, 3, "n")
                    clsRtm.InsertMsg(strTmp, 2, Nothing)
                  End If
                  clsRtm.InsertMsgNr(strTmp, 1, Me.mOffsetTage)
                Else
                  ' Clearing strTmp makes the due date print with no suffix.
                  strTmp = Nothing
                End If
                Zeile += SchriftSmall
                .mm(Zeile, 20, "Fällig am:", Fontgröße)
                .mm(Zeile, 55, mResults(5, lngI) & strTmp, Fontgröße)
              End If

              Zeile += SchriftSmall
              .mm(Zeile, 20, "Datum/Uhrzeit:", Fontgröße, Druck.eWSDruckKonstantenVB6.wsNormal)
              .mm(Zeile, 55, clsCommon.DA8 & " " & clsCommon.Time, Fontgröße, Druck.eWSDruckKonstantenVB6.wsNormal)

              ' A 1 mm gap, then a rule under each file block separates the entries.
              Zeile += 1
              .LinieMM(Zeile, 20, Zeile, 195, False, MAXDIFF)
            Next

            ' The trailer is printed once after all files. It takes the storage place from the
            ' first file's path, so every file is assumed to share that folder.
            Zeile += SchriftSmall + 2
            .mm(Zeile, 20, "Speicherort:", Fontgröße, Druck.eWSDruckKonstantenVB6.wsNormal)
            If clsRtm.Exist(mResults(0, 0)) Then
              ' SetzTextMM wraps the path into a 140 mm wide block, with line spacing
              ' SchriftSmall.
              .SetzTextMM(clsRtm.PathName(mResults(0, 0)), Zeile, 55, 140, Fontgröße, Druck.eWSDruckKonstantenVB6.wsNormal, SchriftSmall)
            Else
              .mm(Zeile, 55, "DATEI NICHT GEFUNDEN!", Fontgröße, Druck.eWSDruckKonstantenVB6.wsFett)
            End If

            Zeile += SchriftSmall
            .mm(Zeile, 20, "Referenz-ID:", Fontgröße)
            .mm(Zeile, 55, Me.mReferenzID, Fontgröße)

            Zeile += SchriftSmall
            .mm(Zeile, 20, "BIC:", Fontgröße, Druck.eWSDruckKonstantenVB6.wsNormal)
            .mm(Zeile, 55, Allgemein.Anwender.BIC(Me.GewaehltesKonto), Fontgröße, Druck.eWSDruckKonstantenVB6.wsNormal)

            Zeile += SchriftSmall
            .mm(Zeile, 20, "IBAN:", Fontgröße, Druck.eWSDruckKonstantenVB6.wsNormal)
            .mm(Zeile, 55, Allgemein.Anwender.IBAN_Printformat(Me.GewaehltesKonto), Fontgröße, Druck.eWSDruckKonstantenVB6.wsNormal)

            Zeile += SchriftSmall
            .mm(Zeile, 20, "Auftraggeber:", Fontgröße, Druck.eWSDruckKonstantenVB6.wsNormal)
            .mm(Zeile, 55, Allgemein.Anwender.DienstKurz & " " & Allgemein.Anwender.Name & ", " & Allgemein.Anwender.PLZOrt, Fontgröße, Druck.eWSDruckKonstantenVB6.wsFett)

            Zeile += SchriftSmall
            .mm(Zeile, 20, "Anzahl der Datensätze:", Fontgröße, Druck.eWSDruckKonstantenVB6.wsNormal)
            ' The count and the sum are both printed here. The sum goes one line lower, so it
            ' lands on the "Summe der Beträge:" row that is labelled next. Transfers use the
            ' receipt table and SumBetrag; direct debits use the global debit list and mSummen(1).
            If mListenTyp = eZahlVerkTyp.zUeberweisung Then
              .mm(Zeile, 55, CStr(Me.BelegTabelle.Count), Fontgröße, Druck.eWSDruckKonstantenVB6.wsNormal)
              .mm(Zeile + SchriftSmall, 55, clsRtm.WSStr(Me.SumBetrag, 2, False, False), Fontgröße, Druck.eWSDruckKonstantenVB6.wsNormal)
            ElseIf mListenTyp = eZahlVerkTyp.zLastSchrift Then
              .mm(Zeile, 55, CStr(Allgemein.Lastschriften.Count), Fontgröße, Druck.eWSDruckKonstantenVB6.wsNormal)
              .mm(Zeile + SchriftSmall, 55, clsRtm.WSStr(mSummen(1), 2, False, False), Fontgröße, Druck.eWSDruckKonstantenVB6.wsNormal)
            End If

            Zeile += SchriftSmall
            .mm(Zeile, 20, "Summe der Beträge:", Fontgröße, Druck.eWSDruckKonstantenVB6.wsNormal)

            Zeile += SchriftSmall
            .mm(Zeile, 20, "Ausführungstermin:", Fontgröße, Druck.eWSDruckKonstantenVB6.wsNormal)
            .mm(Zeile, 55, Allgemein.GVDatum, Fontgröße, Druck.eWSDruckKonstantenVB6.wsNormal)

            Zeile += 1 : .LinieMM(Zeile, 20, Zeile, 195, False, MAXDIFF)

            ' Moving the row to MAXZEILE places the footer at the page bottom after the trailer.
            Zeile = MAXZEILE
          Case Else
        End Select

        Allgemein.CopyRightDruck(Me.mDrucker, False, Zeile, Nothing, False, 13)
        .Print(-1)

        ' The produced document file goes into the last slot of mJobs, overwriting whatever that
        ' slot held.
        mJobs(UBound(mJobs)) = .DocFile

      End With
    End If

    ' The printer is released right after printing, so mDrucker is Nothing again when the method
    ' returns.
    Me.mDrucker.Dispose()
    Me.mDrucker = Nothing

  End Sub

  ' DTA-Liste für Lastschriften und Überweisungen ausdrucken
  Private Sub PrintUebListe(OwnerObject As IWin32Window, Optional ByVal FuerDRII As Boolean = True)
    ' Prints the proof list from the grid rows. For direct debits, SperrnisAkte is the length of
    ' field 0 cast to eSperren, and it selects which records belong to this run. Records left out
    ' of a DR-II run trigger a recursive DR-I run at the end.
    Dim Str As String
    Dim Titel As String
    Dim LfdNr As String
    Dim Rs As WSDatareader = Nothing
    Dim Zeile As Double
    Dim DRBetrag, Gesamtbetrag As Double
    Dim AnzahlDR1, AnzahlDR2, AnzahlRest As Integer
    Dim ProtokollID, Iterator, AktSeite, Art, LastZ, Zaehler, Maximal As Integer
    Dim BuchZeil() As String
    Dim Datensatz As Integer
    Dim SperrnisAkte As eSperren
    Dim Ueberweisung As Boolean

    WSStart.ChangeMouse(True)

    ' Any printer left from an earlier job is disposed before a new one is built.
    If Me.mDrucker IsNot Nothing Then
      Me.mDrucker.Dispose()
      Me.mDrucker = Nothing
    End If

    ' The list printer is chosen once and then reused. The order is an explicit device name, then
    ' the default printer for the list tray (collective transfers) or the normal tray.
    If Len(mDevListe) = 0 Then
      If Len(Druckername) > 0 Then
        mDevListe = Druckername
      Else
        mDevListe = clsRtm.GetDefaultPrinter(If(mSammelUeberweisung, mSchachtListe, Schacht))
      End If
    End If

    ' The copy count and tray come from the collective-transfer settings when mSammelUeberweisung
    ' is set, and otherwise from the normal list settings.
    Me.mDrucker = New Druck(OwnerObject, "Liste", If(mSammelUeberweisung, mAnzahlListen, UebListenZahl), WSStart.IstIde, mDevListe, If(mSammelUeberweisung, mSchachtListe, Schacht))

    If Me.mDrucker IsNot Nothing Then
      Str = "Überweisungsliste"

      LastZ = 0
      AnzahlRest = 0
      Zaehler = 0

      If mListenTyp = eZahlVerkTyp.zLastSchrift Then
        ' Direct-debit rows carry one extra leading field, so LastZ shifts the name, account and
        ' bank-code indices by one.
        LastZ = 1
      End If
      ' Both list types share the layout stored under the protocol name "Überweisungsliste". If no
      ' such record exists, nothing is printed.
      Rs = WSAllgemeinCode.OpenWorkshopMDB("SELECT * From Protokoll WHERE Protokollname ='" & Str & "'", Nothing, Nothing, Nothing, False, 0)
      If Not Rs Is Nothing Then
        ProtokollID = clsRtm.IntVal(Rs.Item("ID").ToString())
        Rs.Close()
        ' seitenweise ausgeben
        Rs = WSAllgemeinCode.OpenWorkshopMDB("SELECT Overlay.ID, Overlay.Seite, Overlay.Zeile, Overlay.Spalte, Overlay.ProtokollID, Textbausteine.Textbaustein " &
                                              "FROM Textbausteine INNER JOIN Overlay ON Textbausteine.ID = Overlay.BausteinID WHERE (((Overlay.ProtokollID) = " &
                                              CStr(ProtokollID) & ")) ORDER BY Overlay.Seite, Overlay.Zeile, Overlay.Spalte", Nothing, Nothing, Nothing, False, 0)
        ' The overlay elements are read sorted by page, row and column, so PrintOverlay can walk
        ' them in layout order.
        If Not Rs Is Nothing Then
          AktSeite = 0
          Iterator = Me.frmZahlVerk.GridRows
          If mListenTyp = eZahlVerkTyp.zUeberweisung Then
            ' Hier die Überweisungen
            Maximal = (Iterator + MAXDS - 1) \ MAXDS
          Else
            ' Hier nur die Lastschriften
            ' mal vorher durchrechnen, wieviele Seiten wir brauchen, wenn
            ' nur die entsprechende Art ausgegeben werden soll
            For Art = 0 To Iterator - 1
              ' The first pass only counts DR-I and DR-II records to size the page total. In a
              ' DR-II run, or with DR1imDR2, every non-DR-II record counts as DR-I; in a DR-I run
              ' only DR-I records count.
              BuchZeil = Me.frmZahlVerk.GibDatensatz(Art)
              If clsRtm.IsBound(BuchZeil) Then
                SperrnisAkte = CType(Len(BuchZeil(0)), eSperren)
                If FuerDRII OrElse Allgemein.Schalter.DR1imDR2 Then
                  If SperrnisAkte = eSperren.DR2 Then
                    AnzahlDR2 += 1
                  Else
                    AnzahlDR1 += 1
                  End If
                Else
                  If SperrnisAkte = eSperren.DR1 Then
                    AnzahlDR1 += 1
                  End If
                End If
              End If
            Next

            ' With DR1imDR2 set, all debits go into one combined list and no separate DR-I pages
            ' remain.
            If Allgemein.Schalter.DR1imDR2 Then
              AnzahlDR2 += AnzahlDR1
              AnzahlDR1 = 0
            End If

            If AnzahlDR2 > 0 Then
              Maximal = (AnzahlDR2 + MAXDS - 1) \ MAXDS
            Else
              Maximal = 0
            End If
            ' Mandantenfähigkeit
            If FuerDRII = False Then
              ' In a DR-I run the page counter starts after the DR-II pages counted in this pass.
              ' Pages then number on from there.
              AktSeite = Maximal
            End If
            If AnzahlDR1 > 0 Then
              ' Example: 25 DR-II and 5 DR-I records with MAXDS 20 give 2 + 1 = 3 pages.
              Maximal += (AnzahlDR1 + MAXDS - 1) \ MAXDS
            End If
          End If

          Titel = "Nachweis über die erteilten "
          ' CVars is replaced with a fresh collection of keyed header values for this list:
          ' storage place, list number, page count and current page, bank, account and sums.
          Allgemein.CVars = New Collection

          With Allgemein.CVars
            .Add(Me.mSpeicherort, "SPEICHERORT")
            If mListenTyp = eZahlVerkTyp.zUeberweisung Then
              .Add("1", "LASTSCHRIFT")
              Titel = Titel & "Überweisungsaufträge"
            Else
              If Allgemein.Schalter.DR1imDR2 Then
                Titel &= "Lastschriftaufträge"
                .Add(Nothing, "LATYP")
              Else
                If FuerDRII Then
                  Titel &= "DR-II-Lastschriftaufträge"
                  .Add("DR-II-", "LATYP")
                Else
                  Titel &= "DR-I-Lastschriftaufträge"
                  .Add("DR-I-", "LATYP")
                End If
              End If
            End If
            ' A reprint is marked in the list number. Example: list 3 on its second print gives
            ' "3, 2. Ausdruck".
            Titel = Titel & " vom " & clsCommon.DateTo6(Allgemein.GVDatum) & " Liste " & CStr(ListeNummer)
            Str = CStr(ListeNummer)
            If ListeDruckNummer > 1 Then
              Str = Str & ", " & CStr(ListeDruckNummer) & ". Ausdruck"
            End If
            .Add(Str, "LISTENR")
            .Add(Maximal, "ANZAHLSEITEN")
            .Add(AktSeite, "AKTUELLESEITE")
            .Add(Me.AuswahlBankName, "BANK")
            .Add(Me.AuswahlIBAN, "KONTO")

            .Add(CStr(Me.SumBetrag), "SUMMEBETRAG")
            .Add(CStr(Me.SumBLZ), "SUMMEBLZ")
            .Add(CStr(Me.SumKonto), "SUMMEKONTO")
            If mListenTyp = eZahlVerkTyp.zUeberweisung OrElse mListenTyp = eZahlVerkTyp.zLastSchrift Then
              ' DTAZV becomes "2" for procedure 3 and "0" otherwise.
              Select Case mDTAVerfahren
                Case 3 : .Add("2", "DTAZV")
                Case Else : .Add("0", "DTAZV")
              End Select
            End If
          End With

          With Me.mDrucker
            .JobName = Titel
            .Copytype = Druck.eCopyTypes.CopyToPDF

            .DocPath = Me.mDocPath

            If mPDFKopie Then
              .ApplicationName = WSStart.App.Title
              .Author = Allgemein.Anwender.Name & " " & Allgemein.Amtsbezeichnung
              ' With PDF copying on, mJobs gets a new slot, which the printed document file fills
              ' at the end.
              ReDim Preserve mJobs(UBound(mJobs) + 1)
            End If

            ' Starting at MAXZEILE forces the first printed record to open a page and draw the
            ' overlay.
            Zeile = MAXZEILE

            Gesamtbetrag = 0

            For Art = 0 To Iterator - 1
              BuchZeil = Me.frmZahlVerk.GibDatensatz(Art)
              ' Grid rows that return no data are skipped and get no running number.
              If Not clsRtm.IsBound(BuchZeil) Then
                Continue For
              End If

              If mListenTyp = eZahlVerkTyp.zLastSchrift Then
                ' Only records of the level this run handles are printed. With DR1imDR2 every
                ' debit is printed.
                SperrnisAkte = CType(Len(BuchZeil(0)), eSperren)

                If Allgemein.Schalter.DR1imDR2 Then
                  Ueberweisung = True
                Else
                  If FuerDRII Then
                    Ueberweisung = SperrnisAkte = eSperren.DR2
                  Else
                    Ueberweisung = SperrnisAkte = eSperren.DR1
                  End If
                End If

                If Ueberweisung Then
                  DRBetrag = 0

                  ' A debit's amount is the sum of fields 10 to 16; a transfer uses field 10
                  ' alone.
                  For Datensatz = 10 To 16
                    DRBetrag += clsRtm.WSVal(BuchZeil(Datensatz))
                  Next
                End If
              Else
                Ueberweisung = True
                DRBetrag = clsRtm.WSVal(BuchZeil(10))
              End If

              If Ueberweisung Then

                Gesamtbetrag += DRBetrag
                Zaehler += 1

                ' Only the DR-I run adds to SumBetrag and SumBelege. These totals are reset before
                ' that run starts.
                If FuerDRII = False Then
                  Me.SumBetrag += DRBetrag
                  Me.SumBelege += 1
                End If

                ' Each record takes two 4 mm rows, plus a third for a SEPA mandate line. The
                ' page-break test runs before the first row is printed.
                Zeile += 4
                If Zeile >= MAXZEILE Then
                  ' Before leaving a full page, column lines are drawn down to the last printed
                  ' row and the footer is placed at row 282. The first record skips this, because
                  ' no page exists yet.
                  If Zaehler > 1 Then
                    PrintSLines(Me.mDrucker, Zeile - 4)
                    Zeile = 282
                    Allgemein.CopyRightDruck(Me.mDrucker, False, Zeile, Nothing, False, 13)
                    .AddPage()
                  End If
                  AktSeite += 1

                  ' The current-page entry is removed and added again, because Collection values
                  ' cannot be replaced in place.
                  On Error Resume Next
                  If Allgemein.CVars.Contains("AKTUELLESEITE") Then
                    Allgemein.CVars.Remove("AKTUELLESEITE")
                  End If
                  Allgemein.CVars.Add(AktSeite, "AKTUELLESEITE")
                  On Error GoTo 0

                  Allgemein.PrintOverlay(Me.mDrucker, Rs, Nothing, False, 0, Nothing, 0, False, False, Nothing, 1, Nothing, -1, False, False, Nothing)

                  Zeile = SPALTE3

                End If

                ' The first row holds the name and the BIC. A numeric value is treated as a bank
                ' code and looked up in the bank directory; anything else is printed as given.
                .mmExt(Zeile, 63, BuchZeil(1 + LastZ), 6, Druck.eWSDruckKonstantenVB6.wsNormal, 0, 42)
                If mListenTyp = eZahlVerkTyp.zUeberweisung Then
                  If IsNumeric(BuchZeil(8)) Then
                    .mmExt(Zeile, 108, "BIC: " & DBs.BankenVerzeichnis.BIC(BuchZeil(8)), 6, Druck.eWSDruckKonstantenVB6.wsNormal, 0, SPALTE2)
                  Else
                    .mmExt(Zeile, 108, "BIC: " & BuchZeil(8), 6, Druck.eWSDruckKonstantenVB6.wsNormal, 0, SPALTE2)
                  End If
                Else
                  ' Direct debits show a BIC only under procedure 3.
                  If Me.mDTAVerfahren = 3 Then
                    If IsNumeric(BuchZeil(9)) Then
                      .mmExt(Zeile, 108, "BIC: " & DBs.BankenVerzeichnis.BIC(BuchZeil(9)), 6, Druck.eWSDruckKonstantenVB6.wsNormal, 0, SPALTE2)
                    Else
                      .mmExt(Zeile, 108, "BIC: " & BuchZeil(9), 6, Druck.eWSDruckKonstantenVB6.wsNormal, 0, SPALTE2)
                    End If
                  End If
                End If
                Zeile += 4
                If mSammelUeberweisung AndAlso (mListenTyp = eZahlVerkTyp.zUeberweisung) Then
                  ' Collective transfers number rows from mVonNr. Example: mVonNr 5 and Art 2 give
                  ' 7. All other lists number rows from 1.
                  LfdNr = CStr(mVonNr + Art)
                Else
                  LfdNr = CStr(Art + 1)
                End If

                .mm(Zeile, 26, LfdNr, 6, Druck.eWSDruckKonstantenVB6.wsUnterstrichen)
                .mm(Zeile, 30, Allgemein.GVDatum, 6, Druck.eWSDruckKonstantenVB6.wsNormal)
                If mListenTyp = eZahlVerkTyp.zUeberweisung Then
                  Str = Format(clsRtm.WSVal(BuchZeil(10)), "#,##0.00")
                  .mmExt(Zeile, 63, BuchZeil(2), 6, Druck.eWSDruckKonstantenVB6.wsNormal, 0, 42)
                  .mm(Zeile, 152, BuchZeil(0))
                  .mm(Zeile, 168, BuchZeil(9))
                Else
                  .mmExt(Zeile, 63, BuchZeil(3), 6, Druck.eWSDruckKonstantenVB6.wsNormal, 0, 42)
                  Str = Format(DRBetrag, "#,##0.00")
                  ' The level is shown as "DR-" followed by as many "I" as its numeric value, for
                  ' example "DR-II" for value 2.
                  .mm(Zeile, 152, "DR-" & New String("I"c, CInt(SperrnisAkte)) & " " & BuchZeil(1))
                End If

                .mmExt(Zeile, 59, Str, 7, Druck.eWSDruckKonstantenVB6.wsUnterstrichen, 0, 19)
                If Me.mDTAVerfahren = 3 Then
                  ' A numeric account is converted to an IBAN from the bank code and the account
                  ' number; otherwise the field is printed as an IBAN.
                  If IsNumeric(BuchZeil(6 + LastZ)) Then
                    .mmExt(Zeile, 108, "IBAN: " & DBs.BankenVerzeichnis.IBAN(BuchZeil(8 + LastZ), BuchZeil(6 + LastZ), False), 6, Druck.eWSDruckKonstantenVB6.wsNormal, 0, SPALTE2)
                  Else
                    .mmExt(Zeile, 108, "IBAN: " & BuchZeil(6 + LastZ), 6, Druck.eWSDruckKonstantenVB6.wsNormal, 0, SPALTE2)
                  End If
                  If mListenTyp = eZahlVerkTyp.zLastSchrift Then
                    If Len(mReferenzID) > 0 Then
                      Zeile += 4
                      ' Errors are suppressed, so a row with no matching entry at Art prints no
                      ' mandate ID.
                      On Error Resume Next
                      .mmExt(Zeile, 63, "MandantID:" & mSEPALastschriften(Art).MandantenID, 6, Druck.eWSDruckKonstantenVB6.wsNormal, 0, 42)
                      On Error GoTo 0
                      ' The printed reference is mReferenzID followed by the grid index Art.
                      .mmExt(Zeile, 108, "ID: " & mReferenzID & CStr(Art), 6, Druck.eWSDruckKonstantenVB6.wsNormal, 0, SPALTE2)
                    End If
                  End If
                End If

                Zeile += 1
                .LinieMM(Zeile, 15, Zeile, 193, 10)
              Else
                ' Records skipped in a DR-II run are counted so a DR-I run follows. In a DR-I run
                ' this stays 0, which ends the recursion after one extra call.
                If FuerDRII OrElse Allgemein.Schalter.DR1imDR2 Then
                  AnzahlRest += 1
                End If
              End If
            Next 'Art
            Dim DRBelege As Double

            ' Transfers always print a total with SumBelege as the count. Debits print one only
            ' when this run's level had records.
            If mListenTyp = eZahlVerkTyp.zUeberweisung Then
              Ueberweisung = True
              DRBelege = SumBelege
            Else
              If FuerDRII Then
                If Allgemein.Schalter.DR1imDR2 Then
                  Ueberweisung = AnzahlDR2 > 0
                  DRBelege = AnzahlDR2
                Else
                  Ueberweisung = AnzahlDR2 > 0
                  DRBelege = AnzahlDR2
                End If
              Else
                Ueberweisung = AnzahlDR1 > 0
                DRBelege = AnzahlDR1
              End If
            End If

            If Ueberweisung Then
              Zeile += 8
              PrintSLines(Me.mDrucker, Zeile)
              PrintSumme(Me.mDrucker, Zeile, Gesamtbetrag, CInt(DRBelege))
              ' The footer follows the total, and the document file is stored in the last mJobs
              ' slot.
              Allgemein.CopyRightDruck(Me.mDrucker, False, Zeile, Nothing, False, 13)
              .Print(-1)

              mJobs(UBound(mJobs)) = .DocFile
            End If
          End With
        End If
      End If
    End If

    WSStart.ChangeMouse(False)

    If Rs IsNot Nothing Then
      Rs.Close() : Rs = Nothing
    End If
#If Not Debug Then
    ' In release builds the printer is disposed only outside the IDE; debug builds always dispose
    ' it.
    If WSStart.IstIde = False Then
#End If
    If Me.mDrucker IsNot Nothing Then
      Me.mDrucker.Dispose()
    End If
#If Not Debug Then
    End If
#End If
    Me.mDrucker = Nothing

    ' Leftover DR-I records get their own list. The running sums are reset first, so the DR-I run
    ' totals only its own records.
    If AnzahlRest > 0 Then
      Me.SumBetrag = 0
      Me.SumBelege = 0
      PrintUebListe(OwnerObject, False)
    End If

  End Sub

  ''' <summary>
  ''' Prints the total row: the sum underlined at column 59, the record count after it, and a rule
  ''' under the columns Spalte1 to SPALTE4.
  ''' </summary>
  Private Sub PrintSumme(Drucker As Druck, ByVal Zeile As Double, ByVal Summe As Double, ByVal AnzahlBuchungen As Integer)
    Dim Str As String
    If Drucker IsNot Nothing Then
      With Drucker
        .mm(Zeile, 30, "Summe:")
        .mm(Zeile, 59, clsRtm.WSStr(Summe, 2, False, False), 6, Druck.eWSDruckKonstantenVB6.wsUnterstrichen)
        If mListenTyp = eZahlVerkTyp.zUeberweisung Then
          Str = "Überweisungen: "
        Else
          Str = "Lastschriften: "
        End If
        .mm(Zeile, 63, "Anzahl der  " & Str & AnzahlBuchungen, 5, Druck.eWSDruckKonstantenVB6.wsNormal)
        .LinieMM(Zeile + 1, Spalte1, Zeile + 1, SPALTE4, MAXDIFF)
      End With
    End If
  End Sub

  ''' <summary>
  ''' Draws the vertical lines of the seven table columns from Start down to the given row. This
  ''' closes the page's grid before a page break or the total.
  ''' </summary>
  Private Sub PrintSLines(Drucker As Druck, ByVal Zeile As Double)
    If Drucker IsNot Nothing Then
      With Drucker
        ' 7 Linien zeichnen
        .LinieMM(Start, Spalte1, Zeile, Spalte1)
        .LinieMM(Start, SPALTE2, Zeile, SPALTE2)
        .LinieMM(Start, SPALTE3, Zeile, SPALTE3)
        .LinieMM(Start, SPALTE4, Zeile, SPALTE4)
        .LinieMM(Start, SPALTE5, Zeile, SPALTE5)
        .LinieMM(Start, SPALTE6, Zeile, SPALTE6)
        .LinieMM(Start, SPALTE7, Zeile, SPALTE7)
      End With
    End If
  End Sub

#End Region 'Methoden

End Class 'clsZahlungsverkehr
