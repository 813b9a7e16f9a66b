' Prints the monthly and quarterly closing documents and computes the closing totals behind them.
' Each print method opens a Druck on the shared mDrucker or mSchlussDrucker field and sets the job
' name, PDF copy and mDokuPfad. Most documents are laid out through PrintOverlay, from Overlay
' rows joined to Textbausteine for one Protokoll ID. The resulting DocFile is then appended to
' mListe, and the job is printed or previewed according to mPreview. Branches on
' Schalter.Bundesland choose the protocol IDs, the signature positions and any extra documents.
' Rechne zeroes every accumulator and then runs the state's calculation, with LiesAbschluesse
' summing the stored closing records of the year.
Imports Workshop.GVDaten.Allgemein
Imports Workshop.GVDaten.Gemeinsam
Imports Workshop.WSRtmNet
Imports Workshop.WSRtmNet.Declarations

Partial Public Class clsAbschluss
    Inherits WSClass

    ''' <summary>
    ''' Field numbers of a closing record in DBs.Abschluesse, as SaveData writes them.
    ''' </summary>
    Friend Enum eGV10
        ''' <summary>
        ''' GetRange in LiesAbschluesse is called with 1, the number of Monat, and the month is read
        ''' from the last two characters of this field.
        ''' </summary>
        Monat = 1
        GEBUEHREN = 4
        KLEINBETRAEGE = 5
        DOKUPAUSCHALE = 6
        VERGUETUNG = 14
        BEREITSABGELIEFERT = 15
    End Enum

        ' Gutschrift aller Verguetungen
        ' Gutschrift aller Verguetungen 1. Quartal
        ' Gutschrift aller Verguetungen 2. Quartal
        ' Gutschrift aller Verguetungen 3. Quartal
        ' Gutschrift aller Verguetungen 4. Quartal

    Private Sub DruckeUnterschriftMonatsabschluss()
        ' Signature positions depend on the state. Baden-Württemberg gets two signatures at the
        ' same height, and states without a Case, such as NIEDERSACHSEN, get none. The signature
        ' is drawn on mDrucker, so the caller must have created it first, as PrintMonatsabschluss
        ' does.
        Select Case Schalter.Bundesland
            Case eBundeslaender.BERLIN
                DruckeUnterschrift(mDrucker, 202, 22)
            Case eBundeslaender.BRANDENBURG
                DruckeUnterschrift(mDrucker, 196, 20)
            Case eBundeslaender.BREMEN
                DruckeUnterschrift(mDrucker, 200, 20)
            Case eBundeslaender.HAMBURG
                DruckeUnterschrift(mDrucker, 216, 115)
            Case eBundeslaender.NRW
                DruckeUnterschrift(mDrucker, 224, 115)
            Case eBundeslaender.RHEINLANDPFALZ
                DruckeUnterschrift(mDrucker, 224, 115)
            Case eBundeslaender.BADENW
                DruckeUnterschrift(mDrucker, 191, 115)
                DruckeUnterschrift(mDrucker, 229, 115)
            Case eBundeslaender.SAARLAND
                DruckeUnterschrift(mDrucker, 214, 20)
            Case eBundeslaender.HESSEN
                DruckeUnterschrift(mDrucker, 132, 35)
            Case eBundeslaender.THUERINGEN
                DruckeUnterschrift(mDrucker, 236, 20)
        End Select
    End Sub

    ''' <summary>
    ''' Prints the quarterly summary sheet and returns PrintOverlay's result. It returns False when
    ''' the Protokoll row can't be opened, and then nothing is printed or added to mListe.
    ''' mSchlussDrucker is cleared again before returning.
    ''' </summary>
    Private Function DruckeZusammenstellung(OwnerObject As System.Windows.Forms.IWin32Window) As Boolean
        Dim lResult As Boolean
        Dim lID As String
        Dim lDB As WSDatareader = Nothing
        Dim lText As String
        ' Hessen uses its own summary protocol; Rheinland-Pfalz and every other state share
        ' IDZUSAMMENSTELLUNG.
        Select Case Schalter.Bundesland
            Case eBundeslaender.HESSEN
                lID = IDZUSAMMENSTELLUNGHS.ToString
            Case eBundeslaender.RHEINLANDPFALZ
                lID = IDZUSAMMENSTELLUNG.ToString
            Case Else
                lID = IDZUSAMMENSTELLUNG.ToString
        End Select
        lDB = OpenWorkshopMDB("SELECT * FROM Protokoll WHERE ID = " & lID)
        If Not lDB Is Nothing Then
            mSchlussDrucker = New Druck(OwnerObject, Nothing, mAnzahlDrucke, mPreview, mDevName, mSchacht)
            With mSchlussDrucker
                ' The protocol name is read before the reader is closed, because lDB is reused for
                ' the overlay query. The name goes into the job name and is passed on to
                ' PrintOverlay.
                lText = lDB.Item("ProtokollName").ToString
                lDB.Close()
                lDB = OpenWorkshopMDB("SELECT Overlay.ID, Overlay.Seite, Overlay.Zeile, Overlay.Spalte, Overlay.ProtokollID, Textbausteine.Textbaustein " &
                                       "FROM Textbausteine INNER JOIN Overlay ON Textbausteine.ID = Overlay.BausteinID " &
                                       "WHERE Overlay.ProtokollID = " & lID & "  ORDER BY Overlay.Seite;")
                If Not lDB Is Nothing Then
                    ' The page is added in landscape before the signature and overlay are drawn
                    ' onto it.
                    .AddPage(Druck.ePageOrientation.Landscape)
                    .Duplex = Drawing.Printing.Duplex.Simplex
                    .JobName = lText & " " & MonthName(mMonat, False) & " " & Right(GVDatum, 4)
                    .Copytype = Druck.eCopyTypes.CopyToPDF
                    .DocPath = mDokuPfad
                    If mMitUnterschrift Then
                        DruckeUnterschrift(mSchlussDrucker, 155, 215)
                    End If
                    lResult = PrintOverlay(mSchlussDrucker, lDB, Nothing, False, 0, Nothing, 0, False, False, Nothing, mAnzahlDrucke, lText, -1)
                    ' The document file is recorded in mListe before Print is called. Print is
                    ' reached whether or not the overlay query opened.
                    mDocFileSchlusszusammenstellung = .DocFile
                    mListe.Add(mDocFileSchlusszusammenstellung)
                    lDB.Close()
                    lDB = Nothing
                End If
                .Print(mPreview)
            End With
            mSchlussDrucker = Nothing
        End If
        Return lResult
    End Function

    ''' <summary>
    ''' Prints the monthly closing sheet for the protocol GetGV5IDProtokoll picks. It returns
    ''' PrintOverlay's result, or False when no Protokoll row matches. lAnzahl receives the row
    ''' count, so a reader that opens but holds no rows is treated like a failed open.
    ''' </summary>
    Private Function PrintMonatsabschluss(OwnerObject As System.Windows.Forms.IWin32Window) As Boolean
        Dim lDB As WSDatareader
        Dim lID As Integer
        Dim lText As String
        Dim lAnzahl As Integer
        Dim lResult As Boolean = False

        lID = GetGV5IDProtokoll()
        lDB = OpenWorkshopMDB("SELECT * FROM Protokoll WHERE ID = " & lID, Nothing, Nothing, Nothing, False, lAnzahl)
        If Not lDB Is Nothing AndAlso lAnzahl > 0 Then
            lText = lDB.Item("ProtokollName").ToString
            lDB.Close()
            lDB = OpenWorkshopMDB("SELECT Overlay.ID, Overlay.Seite, Overlay.Zeile, Overlay.Spalte, Overlay.ProtokollID, Textbausteine.Textbaustein " &
                                  "FROM Textbausteine INNER JOIN Overlay ON Textbausteine.ID = Overlay.BausteinID " &
                                  "WHERE Overlay.ProtokollID = " & lID & "  ORDER BY Overlay.Seite;", Nothing, Nothing, Nothing, False, lAnzahl)
            If Not lDB Is Nothing Then
                mDrucker = New Druck(OwnerObject, Nothing, mAnzahlDrucke, mPreview, mDevName, mSchacht)
                mDrucker.Duplex = Drawing.Printing.Duplex.Simplex
                With mDrucker
                    ' Characters 3–4 of mVonDatum are taken as the month and the last four as the
                    ' year, so the job name reads as month.year.
                    .JobName = "Monatsabschluss " & Mid(mVonDatum, 3, 2) & "." & Right(mVonDatum, 4)
                    .Copytype = Druck.eCopyTypes.CopyToPDF
                    .DocPath = mDokuPfad
                    If mMitUnterschrift Then
                        ' The signature goes onto mDrucker before PrintOverlay runs, which is why
                        ' the shared field is assigned above rather than a local printer.
                        DruckeUnterschriftMonatsabschluss()
                    End If
                    lResult = PrintOverlay(mDrucker, lDB, Nothing, False, 0, Nothing, 0, False, False, Nothing, mAnzahlDrucke, lText, -1)
                End With
                lDB.Close()
                lDB = Nothing
                ' DocFile is read after the overlay and before Print, and stored both in
                ' mDocFileAbrSchein and in mListe.
                mDocFileAbrSchein = mDrucker.DocFile
                mListe.Add(mDocFileAbrSchein)
                mDrucker.Print(mPreview)
                mDrucker = Nothing
            End If
        End If
        ' An open reader is still here only when the first query returned one but lAnzahl was
        ' zero. Otherwise the inner branch has already closed and cleared it.
        If Not lDB Is Nothing Then
            lDB.Close()
            lDB = Nothing
        End If
        Return lResult
    End Function

    ''' <summary>
    ''' Runs only in quarter-end months, because mMonat Mod 3 = 0 holds for 3, 6, 9 and 12. For
    ''' mMonat 5 nothing is printed and False is returned. The result is DruckeZusammenstellung's,
    ''' replaced by the Baden-Württemberg sheet's PrintOverlay result when that sheet's overlay
    ''' query opens.
    ''' </summary>
    Private Function PrintQuartalsabschluss(OwnerObject As System.Windows.Forms.IWin32Window) As Boolean
        Dim lText As String
        Dim lSubject As String

        Dim lDB As WSDatareader = Nothing
        Dim lResult As Boolean = False

        If mMonat Mod 3 = 0 Then
            lResult = DruckeZusammenstellung(OwnerObject)

            Select Case Schalter.Bundesland
                Case eBundeslaender.HESSEN
                    ' The summary PDF is mailed only when an address is set, passes
                    ' CheckEmailAdress, and the file DruckeZusammenstellung produced exists. A
                    ' failed send only shows a message and leaves the result unchanged.
                    If Len(mEMailSchlusszusammenstellung) > 0 Then
                        If CheckEmailAdress(mEMailSchlusszusammenstellung) Then
                            If Exist(mDocFileSchlusszusammenstellung) Then
                                lText = "Quartalsabschluss für das " & mDiesesQuartal & ". Quartal " & Right(mVonDatum, 4) & " von " & Anwender.Dienstbezeichnung & " " & Anwender.Name & ", beim AG " & Anwender.AG().Name1
                                ' The subject takes its month name from characters 3–4 of
                                ' mVonDatum and the year from its last four characters.
                                lSubject = "Abrechnung " & MonthName(IntVal(Mid(mVonDatum, 3, 2)), False) & " " & Right(mVonDatum, 4) & " " & Anwender.DienstKurz & " " & Anwender.Name
                                If Not SendMail(mEMailSchlusszusammenstellung, lText, "GV-Abrechnung", lSubject, mDocFileSchlusszusammenstellung) Then
                                    WSMsgBox("Der Quartalsabschluss konnte nicht per E-Mail versendet werden." & vbNewLine &
                                             "Bitte überprüfen Sie E-Mail-Adresse """ & mEMailSchlusszusammenstellung & """ auf korrekte Schreibweise " &
                                             "und versenden die Datei aus dem Doku-Management manuell.",
                                             "Fehler beim E-Mail-Versand")
                                End If
                            End If
                        End If
                    End If
                Case eBundeslaender.BADENW
                    ' Baden-Württemberg prints an additional sheet from protocol GV5aBW. It
                    ' follows the same name-then-overlay query pattern as DruckeZusammenstellung.
                    lDB = OpenWorkshopMDB("SELECT * FROM Protokoll WHERE ID = " & GV5aBW)
                    If Not lDB Is Nothing Then
                        lText = lDB.Item("ProtokollName").ToString
                        lDB.Close()
                        lDB = Nothing
                        lDB = OpenWorkshopMDB("SELECT Overlay.ID, Overlay.Seite, Overlay.Zeile, Overlay.Spalte, Overlay.ProtokollID, Textbausteine.Textbaustein " &
                                              "FROM Textbausteine INNER JOIN Overlay ON Textbausteine.ID = Overlay.BausteinID " &
                                              "WHERE Overlay.ProtokollID = " & GV5aBW & "  ORDER BY Overlay.Seite;")
                        mDrucker = New Druck(OwnerObject, Nothing, mAnzahlDrucke, mPreview, mDevName, mSchacht)
                        If Not lDB Is Nothing Then
                            With mDrucker
                                .JobName = lText & " " & MonthName(mMonat, False) & " " & Right(GVDatum, 4)
                                .Duplex = Drawing.Printing.Duplex.Simplex
                                .AddPage()
                                .Copytype = Druck.eCopyTypes.CopyToPDF
                                .DocPath = mDokuPfad
                                If mMitUnterschrift Then
                                    DruckeUnterschrift(mDrucker, 162, 215)
                                End If
                                lResult = PrintOverlay(mDrucker, lDB, Nothing, False, 0, Nothing, 0, False, False, Nothing, mAnzahlDrucke, lText, -1)
                                ' Here the sheet is printed before its DocFile is read into
                                ' mDocFileGV5aBW and mListe.
                                .Print(mPreview)
                                mDocFileGV5aBW = .DocFile
                                mListe.Add(mDocFileGV5aBW)
                            End With
                            mDrucker = Nothing
                        End If
                    End If
            End Select
            ' The Baden-Württemberg overlay reader is not closed inside its branch, so it is
            ' closed here.
            If Not lDB Is Nothing Then
                lDB.Close()
                lDB = Nothing
            End If
            ' The cover sheet follows in every state once the quarter-end check has passed.
            PrintDeckblatt(OwnerObject)
        End If
        Return lResult
    End Function

    ''' <summary>
    ''' Prints the KB II cover sheet with a fixed copy count of 1 instead of mAnzahlDrucke. The page
    ''' number passed is two past KB2.Seite, and the year comes from the last four characters of
    ''' GVDatum.
    ''' </summary>
    Private Sub PrintDeckblatt(OwnerObject As System.Windows.Forms.IWin32Window)
        mDrucker = New Druck(OwnerObject, Nothing, 1, mPreview, mDevName, mSchacht)
        With mDrucker
            .Duplex = Drawing.Printing.Duplex.Simplex
            .JobName = "Deckblatt KB II " & MonthName(mMonat, False) & " " & Right(GVDatum, 4)
            .AddPage()
            .Copytype = Druck.eCopyTypes.CopyToPDF
            .DocPath = mDokuPfad
            DruckKBIIDeckblatt(mDrucker, KB2.Seite + 2, mMonat, IntVal(Right(GVDatum, 4)))
            .Print(mPreview)
            mDocFileDeckblatt = .DocFile
            mListe.Add(mDocFileDeckblatt)
        End With
        mDrucker = Nothing
    End Sub

    ''' <summary>
    ''' Prints the closing total booking in landscape. Only Hessen passes mVerguetung and
    ''' mKontoFuehrung to Kassenbuch.DruckKBIISchlussSummenBuchung; every other state passes zero
    ''' for both.
    ''' </summary>
    Private Sub PrintSchlusssummenbuchung(OwnerObject As System.Windows.Forms.IWin32Window)
        mSchlussDrucker = New Druck(OwnerObject, Nothing, mAnzahlDrucke, mPreview, mDevName, mSchacht)
        With mSchlussDrucker
            .Duplex = Drawing.Printing.Duplex.Simplex
            .JobName = "Schlusssummenbuchung KB II " & MonthName(mMonat, False) & " " & Right(GVDatum, 4)
            .Copytype = Druck.eCopyTypes.CopyToPDF
            .DocPath = mDokuPfad
            .PageOrientation = Druck.ePageOrientation.Landscape
            Kassenbuch.DruckKBIISchlussSummenBuchung(mSchlussDrucker, mMonat, False, If(Schalter.Bundesland = eBundeslaender.HESSEN, mVerguetung, 0), If(Schalter.Bundesland = eBundeslaender.HESSEN, mKontoFuehrung, 0))
            mDocFileSchlusssummenBuchung = .DocFile
            mListe.Add(mDocFileSchlusssummenBuchung)
            .Print(mPreview)
        End With
        mSchlussDrucker = Nothing
    End Sub

    ''' <summary>
    ''' Computes the closing figures for the current state. All accumulators are reset first because
    ''' LiesAbschluesse adds to them with +=, so a second call without the reset would double the
    ''' totals.
    ''' </summary>
    Private Sub Rechne()
        '  Setzen der Ausgangswerte
        mAbgeliefertQ1 = 0 : mAbgeliefertQ2 = 0 : mAbgeliefertQ3 = 0 : mAbgeliefertQ4 = 0
        mAbzulieferndeDokuPauschale = 0 : mAbzulieferndeGebuehren = 0
        mBereitsAbgeliefert = 0 : mDokuAnteil = 0 : mDokuLfdQuartal = 0 : mEinbehalteneVerguetung = 0
        mGebuehrenanteil = 0 : mGebuehrenLfdQuartal = 0 : mSummeDokuPauschale = 0
        mSummeGebuehren = 0 : mSummeKleinBetraege = 0 : mVerguetung = 0
        mSummeEntnahmenHessen = 0 : mVerguetungQ1 = 0 : mVerguetungQ2 = 0 : mVerguetungQ3 = 0 : mVerguetungQ4 = 0

        ' Only Saarland calls LiesAbschluesse from here; Hessen and the group handled by RechneBW
        ' go through their own routines. A state with no Case leaves every figure at zero.
        Select Case Schalter.Bundesland
            Case eBundeslaender.HESSEN
                RechneHessen()
            Case eBundeslaender.SAARLAND
                LiesAbschluesse()
                RechneSaar()
            Case eBundeslaender.BADENW, eBundeslaender.BRANDENBURG, eBundeslaender.BREMEN, eBundeslaender.RHEINLANDPFALZ,
                 eBundeslaender.THUERINGEN, eBundeslaender.HAMBURG, eBundeslaender.BERLIN, eBundeslaender.NRW, eBundeslaender.NIEDERSACHSEN
                RechneBW()
        End Select
    End Sub

    ''' <summary>
    ''' Sums the stored closing records of the current year into year totals and into per-quarter
    ''' Verguetung and delivered amounts. It only adds, so Rechne's reset must come first. It does
    ''' nothing when DBs.Abschluesse has no records or GetRange returns none.
    ''' </summary>
    Private Sub LiesAbschluesse()

        '  Lesen alle Abschlüsse vom 1.1. des Jahres bis zum Ende mVonMonat
        '  und ermitteln:
        '       Verguetung aller Quartalsabschlüsse
        '       Verguetung aller Quartalsabschlüsse 1. Quartal
        '       Verguetung aller Quartalsabschlüsse 2. Quartal
        '       Verguetung aller Quartalsabschlüsse 3. Quartal
        '       Verguetung aller Quartalsabschlüsse 4. Quartal
        '       Zuzüglich aufgelaufene Gebühren und Pauschalen bis Ende mLFDNECHSTENMONAT gleich lfdGebuehren
        '
        '  Abzuliefernde Verguetung:
        '       für 1. Quartal:
        '           Verguetung aller Quartalsabschlüye 1. Quartal
        '       für 2. Quartal:
        '           Verguetung aller Quartalsabschlüye 1. und 2. Quartal abzüglich bereits im 1. Quartal abgelieferter Menge
        '           gleich Verguetung aller Quartalsabschlüsse 2. Quartal
        '       für 3. Quartal:
        '           Verguetung aller Quartalsabschlüsse 1., 2. und 3. Quartal abzüglich bereits in 1. und 2. Quartal abgelieferter Menge
        '       für 4. Quartal:
        '           Verguetung aller Quartalsabschlüsse 1., 2., 3. und 4. Quartal abzüglich bereits im 1., 2. und 3. Quartal abgelieferter Menge
        '
        '  Abzuliefernde Gebühren werden wie abzuliefernde Verguetung gerechnet.
        '  Allerdings muss die DokuPauschale von den aufgelaufenen Gebühren abgezogen werden, bevor die Gebühren abgerechnet werden dürfen.

        Dim x As Integer                                          ' Index des Abschlusses
        Dim lMonat As Integer
        Dim lQuartal As Integer
        Dim lRecord As clsWSRecord
        Dim lRecords As clsWSRecordSet
        Dim lWSDB As clsWSDB = GVDaten.DBs.Abschluesse

        If lWSDB.AnzahlDSaetze > 0 Then
            ' The range runs from month 01 of mVonDatum's year to the month and year of mBisDatum.
            ' For example, a mBisDatum with month 06 selects keys from year followed by 01 up to
            ' year followed by 06.
            lRecords = lWSDB.Records.GetRange(1, Right(mVonDatum, 4) & "01", Right(mBisDatum, 4) & Mid(mBisDatum, 3, 2))
            If Not lRecords Is Nothing Then
                With lRecords
                    If .Count > 0 Then
                        ' Records are addressed from 1 to Count; missing and deleted records are
                        ' skipped.
                        For x = 1 To .Count
                            lRecord = .Record(x)
                            If Not lRecord Is Nothing Then
                                If Not lRecord.Deleted Then
                                    mEinbehalteneVerguetung += WSVal(lRecord.Fields(clsAbschluss.eGV10.VERGUETUNG))
                                    mBereitsAbgeliefert += WSVal(lRecord.Fields(clsAbschluss.eGV10.BEREITSABGELIEFERT))
                                    mSummeGebuehren += WSVal(lRecord.Fields(clsAbschluss.eGV10.GEBUEHREN))
                                    mSummeDokuPauschale += WSVal(lRecord.Fields(clsAbschluss.eGV10.DOKUPAUSCHALE))
                                    mSummeKleinBetraege += WSVal(lRecord.Fields(clsAbschluss.eGV10.KLEINBETRAEGE))

                                    ' The month is the last two characters of the Monat field, and
                                    ' the quarter rounds up. For example, 5 gives 5 \ 3 + 1 = 2,
                                    ' and 6 gives 6 \ 3 = 2. A month of 0 gives quarter 0 and
                                    ' falls into no Case below.
                                    lMonat = IntVal(Right(lRecord.Fields(clsAbschluss.eGV10.Monat), 2))
                                    If lMonat Mod 3 = 0 Then lQuartal = lMonat \ 3 Else lQuartal = lMonat \ 3 + 1
                                    ' Thüringen adds every record in the range to the
                                    ' running-quarter fee and documentation sums. Other states add
                                    ' only records whose quarter equals mDiesesQuartal.
                                    If Schalter.Bundesland = eBundeslaender.THUERINGEN Then
                                        mGebuehrenLfdQuartal += WSVal(lRecord.Fields(clsAbschluss.eGV10.GEBUEHREN))
                                        mDokuLfdQuartal += WSVal(lRecord.Fields(clsAbschluss.eGV10.DOKUPAUSCHALE))
                                    Else

                                        If lQuartal = mDiesesQuartal Then
                                            mGebuehrenLfdQuartal += WSVal(lRecord.Fields(clsAbschluss.eGV10.GEBUEHREN))
                                            mDokuLfdQuartal += WSVal(lRecord.Fields(clsAbschluss.eGV10.DOKUPAUSCHALE))
                                        End If
                                    End If
                                    ' The per-quarter delivered amount subtracts small amounts. A
                                    ' record with BEREITSABGELIEFERT 100 and KLEINBETRAEGE 15 adds
                                    ' 85 to its quarter, while mBereitsAbgeliefert above took the
                                    ' full 100.
                                    Select Case lMonat
                                        Case 1 To 3
                                            mVerguetungQ1 += WSVal(lRecord.Fields(clsAbschluss.eGV10.VERGUETUNG))
                                            mAbgeliefertQ1 += WSVal(lRecord.Fields(clsAbschluss.eGV10.BEREITSABGELIEFERT)) - WSVal(lRecord.Fields(clsAbschluss.eGV10.KLEINBETRAEGE))
                                        Case 4 To 6
                                            mVerguetungQ2 += WSVal(lRecord.Fields(clsAbschluss.eGV10.VERGUETUNG))
                                            mAbgeliefertQ2 += WSVal(lRecord.Fields(clsAbschluss.eGV10.BEREITSABGELIEFERT)) - WSVal(lRecord.Fields(clsAbschluss.eGV10.KLEINBETRAEGE))
                                        Case 7 To 9
                                            mVerguetungQ3 += WSVal(lRecord.Fields(clsAbschluss.eGV10.VERGUETUNG))
                                            mAbgeliefertQ3 += WSVal(lRecord.Fields(clsAbschluss.eGV10.BEREITSABGELIEFERT)) - WSVal(lRecord.Fields(clsAbschluss.eGV10.KLEINBETRAEGE))
                                        Case 10 To 12
                                            mVerguetungQ4 += WSVal(lRecord.Fields(clsAbschluss.eGV10.VERGUETUNG))
                                            mAbgeliefertQ4 += WSVal(lRecord.Fields(clsAbschluss.eGV10.BEREITSABGELIEFERT)) - WSVal(lRecord.Fields(clsAbschluss.eGV10.KLEINBETRAEGE))
                                    End Select
                                End If
                            End If
                        Next x
                    End If
                End With
            End If
        End If
    End Sub

End Class
