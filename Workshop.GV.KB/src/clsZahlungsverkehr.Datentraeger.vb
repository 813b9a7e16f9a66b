' Builds SEPA credit-transfer and direct-debit files from the current transfer or debit list,
' after checking the rows shown in the list form. CheckDS first brings the grid in line with the
' list, runs the check for the list type on each row and copies accepted rows into Daten.
' CreateDTAZV then loads the ordering account, list numbers and volume number. It lets
' CreateDataArray turn each list record into a transfer or debit object with IBAN and BIC
' resolved, and passes the array to clsCreateSEPA twice: once to check, once to write. Debit
' creation also collects matching address records in mRecSet, which EditRecordSet updates with
' first-debit date and sequence type, while NaechsteNummer advances and stores the list and print
' counters.
Imports System.Windows.Forms
Imports Workshop.GVDaten
Imports Workshop.GVDaten.AdressFelder
Imports Workshop.WSRtmNet
Imports Workshop.GVDaten.DBs

Partial Public Class clsZahlungsverkehr
    Inherits WSClass
    ''' <summary>
    ''' Returns True only when the SEPA output was written and, if errors were reported, confirmed
    ''' by the user. On False, Cancel is True and Msg holds a general failure text. Only procedure 3
    ''' is handled, so any other mDTAVerfahren leaves lOK False and cancels. On success the cover
    ''' slip (conditionally), the list and the substitute voucher are printed in that order.
    ''' </summary>
    Private Function CreateDTAZV(ByRef Cancel As Boolean, ByRef Msg As String, ByVal OwnerObject As IWin32Window) As Boolean
        Dim AuftraggeberKontaktDaten As Adresse
        Dim lOK As Boolean
        Dim Meldung As String = String.Empty
        ' GewaehltesKonto selects the user's account; the ordering-party address then carries its
        ' IBAN, BIC and bank, so clsCreateSEPA receives one object describing that account.
        AuswahlBankName = Allgemein.Anwender.Bank(GewaehltesKonto)
        AuswahlIBAN = Allgemein.Anwender.IBAN(GewaehltesKonto)
        AuswahlBIC = Allgemein.Anwender.BLZ(GewaehltesKonto)
        AuftraggeberKontaktDaten = Allgemein.Anwender.Adresse(False)
        With AuftraggeberKontaktDaten
            .IBAN = AuswahlIBAN
            .BIC = Allgemein.Anwender.BIC(GewaehltesKonto)
            .Bank = AuswahlBankName
        End With
        ' mResults is cleared first so a failed or declined run keeps no results from an earlier
        ' run.
        WSErase(mResults)
        ' For debits the list is reloaded with ReadLastSchriften(False) before the data array is
        ' built; transfers use the list as it stands.
        If mListenTyp = eZahlVerkTyp.zLastSchrift Then
            ListeNummer = Allgemein.KB2.ListNrLastschriften    ' ListNr de Mandanten holen
            ListeDruckNummer = Allgemein.KB2.DruckNrLastschriften
            ReadLastSchriften(False)     ' DRNr, Empfänger, Zahlungsgrund, Betrag, Konto-Nr. BLZ vorlegen
        Else
            ListeNummer = Allgemein.KB2.ListNrUeberweisungen ' ListNr de Mandanten holen
            ListeDruckNummer = Allgemein.KB2.DruckNrUeberweisungen
        End If
        BuildVolNr() ' Nummernkreis frei
        ' evtl LogNr üperschreiben, wenn Nr. aus DTA-Auftr.
        If Len(VolNr) = 0 Then If Len(VolNr) <> 10 Then VolNr = New String("0"c, 10)
        With New clsCreateSEPA
            ' hier wird abhängig vom Verfahren das Funktionieren gesteuert
            Select Case mDTAVerfahren
                Case 3 ' SEPA
                    ' On failure Meldung describes the first row that lacks an IBAN or BIC.
                    If CreateDataArray(Meldung) Then ' DataArray erstellen und Prüfen
                        If mListenTyp = eZahlVerkTyp.zUeberweisung Then
                            ' Prüfung
                            lOK = .GoSEPA_Ueberweisungen(mSEPAUeberweisungen, mBatchBooking, If(mUse01011999, "01011999", mAusfuehrungsdatum), mSpeicherort, VolNr, LogNr, AuftraggeberKontaktDaten, True)
                            If .NumberOfErrors > 0 Then
                                Dim mF() As String = .FehlerhafteBuchungen
                                Meldung = Nothing
                                ' Error texts are read from positions 1 to NumberOfErrors of
                                ' FehlerhafteBuchungen, one per line.
                                For i = 1 To .NumberOfErrors
                                    Meldung &= mF(i) & vbCr
                                Next
                                Meldung = "Folgende Buchungen sind unstimmig, bitte drucken Sie diese Daten aus und korrigieren Sie ggfls. die Überweisungen." & vbCr & vbCr &
                                      "Möchten Sie die XML-Datei trotzdem erzeugen?" & vbCr & vbCr & Meldung
                                ' Yes writes the file despite the listed errors; No leaves lOK
                                ' False and cancels the whole output.
                                lOK = MsgBoxPrint(Meldung, Declarations.WSMsgBoxButtons.YesNo, wsIcons.eIcons.QUESTION, "Fehlerhafte Buchungen", False, False, True) = TaskDialogResult.Yes
                            End If
                            If lOK Then
                                .GoSEPA_Ueberweisungen(mSEPAUeberweisungen, mBatchBooking, If(mUse01011999, "01011999", mAusfuehrungsdatum), mSpeicherort, VolNr, LogNr, AuftraggeberKontaktDaten, False)
                                ' Results and total are taken only from the writing call, not from
                                ' the check run.
                                mResults = .Results
                                SumBetrag = .SummeBetrag
                            End If
                        Else
                            ' Debits need a creditor ID. Without one the user is warned,
                            ' WSStart.CallProgID is called with 98001, and lOK stays False, so
                            ' Cancel and Msg are also set after the Select.
                            If Len(Allgemein.Anwender.GlaeubigerID) > 0 Then
                                If Len(mReferenzID) = 0 Then
                                    ' Without a reference ID one is built from the business date
                                    ' and current time in ISO 8601 form; in both branches the ID
                                    ' ends with "-".
                                    mReferenzID = DateTimeIso8601(Allgemein.GVDatum, Time) & "-"
                                Else
                                    If Right(mReferenzID, 1) <> "-" Then mReferenzID &= "-"
                                End If
                                ' Prüfung
                                lOK = .GoSEPA_Lastschriften(mSEPALastschriften, mBatchBooking, mExpresslastschrift, Allgemein.GVDatum, mSpeicherort, VolNr, LogNr, AuftraggeberKontaktDaten, Allgemein.Anwender.GlaeubigerID, mReferenzID, True, mOffsetTage)
                                If .NumberOfErrors > 0 Then
                                    Dim mF() As String = .FehlerhafteBuchungen
                                    Meldung = Nothing
                                    For i = 1 To .NumberOfErrors
                                        Meldung &= mF(i) & vbCr
                                    Next
                                    Meldung = "Folgende Buchungen sind unstimmig, bitte drucken Sie diese Daten aus und korrigieren Sie ggfls. die Lastschriften." & vbCr & vbCr &
                                          "Möchten Sie die XML-Datei trotzdem erzeugen?" & vbCr & vbCr & Meldung
                                    lOK = MsgBoxPrint(Meldung, Declarations.WSMsgBoxButtons.YesNo, wsIcons.eIcons.QUESTION, "Fehlerhafte Buchungen", False, False, True) = TaskDialogResult.Yes
                                End If
                                If lOK Then
                                    .GoSEPA_Lastschriften(mSEPALastschriften, mBatchBooking, mExpresslastschrift, Allgemein.GVDatum, mSpeicherort, VolNr, LogNr, AuftraggeberKontaktDaten, Allgemein.Anwender.GlaeubigerID, mReferenzID, False, mOffsetTage)
                                    mResults = .Results
                                    ' CreateLastschriften runs only after the file was written and
                                    ' the results stored.
                                    CreateLastschriften()
                                End If
                            Else
                                Cancel = True
                                WSMsgBox("Sie haben noch keine Gläubiger-ID in den Stammdaten erfasst." & vbCr & vbCr &
                                         "Für den SEPA-Lastschrifteinzug ist eine Gläubiger-ID zwingend erforderlich." & vbCr & vbCr &
                                         "Wenn Sie noch keine Gläubiger-ID haben, müssen Sie diese online bei der Deutschen Bundesbank (www.bundesbank.de) beantragen.",
                                         "Fehlende Gläubiger-ID", Declarations.WSMsgBoxButtons.OKOnly, Declarations.TDStandardIcon.Warning_Orange, Nothing)
                                WSStart.CallProgID(98001)
                            End If
                        End If
                    Else
                        ' konnten nicht erzeugt werden, vermutlich weil die Bankangaben fehlen.
                        If Len(Meldung) > 0 Then
                            ' Rückmeldung
                            WSMsgBox(Meldung, "Fehler beim Erstellen einer SEPA-Datei", Declarations.WSMsgBoxButtons.OKOnly, Declarations.TDStandardIcon.Error_Red, Nothing)
                        Else
                            WSMsgBox("Die Erstellung einer SEPA-Datei ist nicht möglich, da eine IBAN oder BIC fehlt." & vbCr &
                                     vbCr &
                                     "Bitte prüfen Sie die Daten.", "Fehler beim Erstellen einer SEPA-Datei", Declarations.WSMsgBoxButtons.OKOnly, Declarations.TDStandardIcon.Error_Red, Nothing)
                        End If

                    End If
            End Select
            ' Reached for every outcome, including a missing creditor ID, a declined error prompt
            ' or an unsupported procedure.
            If lOK = False Then
                Cancel = True
                Msg = "Die Ausgabe von Überweisungen oder Lastschriften ist gescheitert."
            End If
            ' Read after every run, so these replace the sum taken after the writing call, even
            ' when nothing was written.
            SumBetrag = .SummeBetrag
            SumBelege = .Count
        End With
        If lOK Then
            ' The cover slip is printed when output does not go to disk, or whenever
            ' BegleitZettelBeiSeparat is set.
            If (Not (mDTAAufPlatte) OrElse (BegleitZettelBeiSeparat)) Then
                PrintBegleitZettel()
            End If
            PrintUebListe(OwnerObject, True)
            DruckeErsatzBeleg(OwnerObject)
        End If
        Return lOK
    End Function
    ''' <summary>
    ''' Writes back to the address records CreateDataArray gathered in mRecSet: each gets a
    ''' first-debit date when it has none, and a stored sequence type outside 2 to 4 is set to 2.
    ''' Nothing happens without mRecSet or the debit array, or when the array's upper bound is 0,
    ''' that is with one debit.
    ''' </summary>
    Private Sub EditRecordSet()
        If mRecSet Is Nothing Then Exit Sub
        If Not IsBound(mSEPALastschriften) Then Exit Sub
        Dim EK As Global.Workshop.GVDaten.Enums.eSEPASequenceType
        Dim UB As Integer = UBound(mSEPALastschriften, 1)
        If UB > 0 Then
            With mRecSet
                Dim Stellen As Integer = .Count
                For lngX = 1 To Stellen
                    Dim rec As clsWSRecord = .Record(lngX, False, False)
                    ' The first-debit date is set only once; later runs keep the stored date.
                    If Len(rec.Fields(fAdrErstlastschriftAm)) = 0 Then
                        rec.Fields(fAdrErstlastschriftAm) = DateTo6(DA8)
                    End If
                    EK = CType(CInt(rec.Fields(fAdrSequenceType)), Global.Workshop.GVDaten.Enums.eSEPASequenceType)
                    ' For types 2 to 4 the loop looks up the debit with the same record ID; any
                    ' other stored value, including 0 or 1, is replaced by 2.
                    If EK > 1 AndAlso EK <= 4 Then
                        For j = 0 To UB
                            If mSEPALastschriften(j).RecordID = IntVal(rec.Fields(fAdrID)) Then
                                If EK = 1 AndAlso mSEPALastschriften(j).SequenceTyp = 2 Then
                                    rec.Fields(fAdrSequenceType) = 2
                                End If
                                Exit For
                            End If
                        Next
                    Else
                        rec.Fields(fAdrSequenceType) = 2
                    End If
                    ' Only changed records are saved; the record is then fetched again by index
                    ' and disposed either way.
                    If rec.Changed Then rec.Update()
                    .Record(lngX, False, False).Dispose()
                Next
            End With
        End If
    End Sub
    ''' <summary>
    ''' Builds one SEPA object per list record in a zero-based array, while list records are
    ''' numbered from 1. Returns False when any row ends with an empty IBAN or BIC; for list types
    ''' other than transfer and debit nothing is built and True is returned.
    ''' </summary>
    Private Function CreateDataArray(ByRef Msg As String) As Boolean
        Dim I As Integer
        Dim J As Integer
        Dim Stellen As Integer
        Dim Z As String
        Dim Buchung() As String
        Dim DR As DRAkte           ' eine Schreibtischakte
        Dim Dateiname As String
        Dim RS As clsWSRecord
        Dim HatFehler As Boolean = False
        Msg = Nothing ' Msg löschen
        If mListenTyp = eZahlVerkTyp.zUeberweisung Then
            With Allgemein.Ueberweisungen
                ' Überweisungsdatei
                Stellen = .Count
                ' ReDim to Count - 1 gives exactly Count elements; an empty list gives ReDim(-1),
                ' an empty array.
                ReDim mSEPAUeberweisungen(Stellen - 1)
                For I = 1 To Stellen
                    ' Stelle = Indexnummer
                    mSEPAUeberweisungen(I - 1) = New clsSEPAUeberweisung
                    Buchung = .Record(I)
                    With mSEPAUeberweisungen(I - 1)
                        .Name1 = Buchung(1)
                        .Name2 = Buchung(2)
                        .Strasse = Buchung(3)
                        .PLZOrt = Buchung(4)
                        ' Spaces, dashes and slashes are removed. If the first two characters are
                        ' digits the value is taken as an account number and turned into an IBAN
                        ' with the bank code in Buchung(8); otherwise it is kept as an IBAN.
                        ' Example: "DE12 3456" stays "DE123456", while "123-456" becomes an IBAN
                        ' built from "123456".
                        Z = Replace(Replace(Replace(Buchung(6), " ", Nothing), "-", Nothing), "/", Nothing)
                        If IsNumeric(Left(Z, 2)) Then
                            Z = BankenVerzeichnis.IBAN(Buchung(8), Z, False)
                        End If
                        .IBAN = Z
                        ' A numeric bank-code field is looked up to get the BIC; a non-numeric
                        ' entry is used as the BIC itself.
                        Z = Buchung(8)
                        If IsNumeric(Z) Then
                            Z = BankenVerzeichnis.BIC(Z)
                        End If
                        .BIC = Z
                        .Betrag = CDec(WSVal(Buchung(10)))
                        ' Example: Az "A1", list 12, third row gives "Az A1 DR <formatted DR
                        ' number> - KB-Nr <Buchung(9)> - L 12-3".
                        .Vermerk1 = "Az " & Buchung(5) & " DR " & Allgemein.MachDRNr6st(Buchung(0), True) & " - KB-Nr " & Buchung(9) & " - L " & ListeNummer & "-" & I
                        .Vermerk2 = Buchung(11)
                        ' evtl. Fehler in Buchung
                        If HatFehler = False Then
                            HatFehler = (Len(.IBAN) = 0) Or (Len(.BIC) = 0)
                            Msg = "Die Buchung in Zeile " & I & " ist fehlerhaft!" & vbCr & vbCr
                            If Len(.IBAN) = 0 Then
                                Msg &= "Die IBAN lässt sich aus diesen Bankdaten nicht ermitteln!"
                            Else
                                Msg &= "Der BIC lässt sich aus diesen Bankdaten nicht ermitteln!"
                            End If
                            Msg &= vbCr & "(Konto-Nr.: " & Buchung(6) & ", BLZ: " & Buchung(8) & ")"
                        End If
                    End With
                Next
            End With
        ElseIf mListenTyp = eZahlVerkTyp.zLastSchrift Then
            With Allgemein.Lastschriften
                ' Lastschriftdatei
                Stellen = .Count
                ReDim mSEPALastschriften(Stellen - 1)
                ' for mand recs
                mRecSet = Adressen.Records.GetSelectedRecords(Nothing) ' für alle Mandanten
                For I = 1 To Stellen
                    ' Stelle = Indexnummer
                    Buchung = .Record(I)
                    ' DR may be Nothing; it is used only as a source for the mandate date below.
                    DR = Allgemein.Register.Akte(CType(IntVal(Buchung(0)), Global.Workshop.GVDaten.Enums.eSperren), Buchung(1), False, , False)
                    mSEPALastschriften(I - 1) = New clsSEPALastschrift
                    With mSEPALastschriften(I - 1)
                        ' Buchung() ist ein Array von Strings
                        Z = Nothing
                        ' With DR1imDR2 set, register "2" goes into Property instead of the
                        ' register in Buchung(0).
                        Dateiname = If(Allgemein.Schalter.DR1imDR2 = True, "2", Buchung(0))
                        .Property = "DRNR=" & Dateiname & ":" & Buchung(1) & "|POSTEN="
                        ' 10 ZA, 11 Pausch, 12-16 sonstige
                        Buchung(10) = WSStr(WSVal(Buchung(10)) + WSVal(Buchung(11)), 2, False, False)
                        Buchung(11) = Nothing
                        For J = 10 To 16
                            .Betrag += WSVal(Buchung(J))
                            If J <> 11 Then
                                Z &= Buchung(J) & ":"
                            End If
                        Next
                        ' Left(Z, Len(Z) - 1) drops the colon added after the last value.
                        .Property &= Left(Z, Len(Z) - 1)
                        .Name1 = Buchung(2)
                        .Name2 = Buchung(3)
                        .Strasse = Buchung(4)
                        .PLZOrt = Buchung(5)
                        Z = Replace(Replace(Replace(Buchung(7), " ", Nothing), "-", Nothing), "/", Nothing)
                        If IsNumeric(Left(Z, 2)) Then
                            Z = BankenVerzeichnis.IBAN(Buchung(9), Z, False)
                        End If
                        .IBAN = Z
                        Z = Buchung(9)
                        If IsNumeric(Z) Then
                            Z = BankenVerzeichnis.BIC(Z)
                        End If
                        .BIC = Z
                        ' Mandate date fallback: the date in Buchung(18), else the cost debtor's
                        ' stored mandate date when it is positive, else the order's receipt date,
                        ' else the business date when no file was found.
                        .DatumEinzugsermaechtigung = DateTo8(Buchung(18))   'kann leerer String sein
                        If Len(Buchung(18)) = 0 AndAlso (Not (DR) Is Nothing) AndAlso (Not (DR.KostenSchuldner) Is Nothing) Then
                            If IntVal(DR.KostenSchuldner.Property("DatumEinzugsermaechtigung")) > 0 Then
                                .DatumEinzugsermaechtigung = DR.KostenSchuldner.Property("DatumEinzugsermaechtigung")
                            End If
                        End If
                        If Len(.DatumEinzugsermaechtigung) = 0 Then
                            If Not (DR) Is Nothing Then
                                .DatumEinzugsermaechtigung = DateTo8(DR.AuftragsEingang)
                            Else
                                .DatumEinzugsermaechtigung = DateTo8(Allgemein.GVDatum)
                            End If
                        End If
                        ' Only sequence types 2 to 4 from Buchung(19) are kept; anything else,
                        ' including empty, becomes seqRCUR.
                        If IntVal(Buchung(19)) > 1 AndAlso IntVal(Buchung(19)) <= 4 Then
                            .SequenceTyp = CType(CInt(Buchung(19)), Global.Workshop.GVDaten.Enums.eSEPASequenceType)
                        Else
                            .SequenceTyp = Global.Workshop.GVDaten.Enums.eSEPASequenceType.seqRCUR
                        End If
                        ' Example: Buchung(0) "2", Buchung(1) "15/24", Buchung(6) "X9" give
                        ' "DRII15/24-X9"; with Buchung(1) empty only Buchung(6) remains.
                        If Len(Buchung(1)) > 0 Then .Vermerk1 = "DR" & New String("I"c, IntVal(Buchung(0))) & Buchung(1) & "-"
                        .Vermerk1 &= Buchung(6)
                        .Vermerk2 = Buchung(17)
                        ' The address is matched by both name lines and street. On a match its ID
                        ' becomes the mandate reference and RecordID links the debit to the record
                        ' for EditRecordSet; otherwise "REF-", Buchung(6), "/" and the name form
                        ' the reference.
                        RS = Adressen.Records.Index(fAdrName1).FindRecord(.Name1, .Name2, .Strasse, False)
                        If Not RS Is Nothing Then
                            .MandantenID = RS.Fields(fAdrID)
                            .RecordID = IntVal(RS.Fields(fAdrID))
                            mRecSet.AddRecords(RS)
                        Else
                            .MandantenID = "REF-" & Buchung(6) & "/" & .Name1
                        End If
                        ' One-off debits get the file number appended, giving each its own mandate
                        ' reference.
                        If .SequenceTyp = Global.Workshop.GVDaten.Enums.eSEPASequenceType.seqOOFF Then .MandantenID &= "-" & Buchung(1)
                        ' evtl. Fehler in Buchung
                        If HatFehler = False Then
                            HatFehler = (Len(.IBAN) = 0) Or (Len(.BIC) = 0)
                            Msg = "Die Buchung in Zeile " & I & " ist fehlerhaft!" & vbCr & vbCr
                            If Len(.IBAN) = 0 Then
                                Msg &= "Die IBAN lässt sich aus diesen Bankdaten nicht ermitteln!"
                            Else
                                Msg &= "Die BIC lässt sich aus diesen Bankdaten nicht ermitteln!"
                            End If
                            Msg &= vbCr & "(Konto-Nr.: " & Buchung(7) & ", BLZ: " & Buchung(9) & ")"
                        End If
                    End With
                Next
            End With
        End If
        Return Not (HatFehler)
    End Function
    ''' <summary>
    ''' Rereads the list into the form when the grid's row count differs from the count of the
    ''' matching list, so CheckDS checks current data; other list types and a missing form are left
    ''' alone.
    ''' </summary>
    Private Sub PruefeAnzahlBuchungen()
        If frmZahlVerk Is Nothing Then Exit Sub
        Dim lngX As Integer = frmZahlVerk.GridRows
        Select Case mListenTyp
            Case eZahlVerkTyp.zUeberweisung
                If lngX <> Allgemein.Ueberweisungen.Count Then
                    frmZahlVerk.Clear(True)
                    ReadUeberWeisung()
                End If
            Case eZahlVerkTyp.zLastSchrift
                If lngX <> Allgemein.Lastschriften.Count Then
                    frmZahlVerk.Clear(True)
                    ReadLastSchriften(True)
                End If
            Case eZahlVerkTyp.zOffenePosten
                If lngX <> Allgemein.OffenePosten.Count Then
                    frmZahlVerk.Clear(True)
                    ReadOffene(True)
                End If
        End Select
    End Sub
    ''' <summary>
    ''' Returns True only when every grid row passes the check for its type and, for transfers and
    ''' debits in collective mode, mHatIBAN is False. At the first failing row the user sees its
    ''' message, the row is selected and focused, Daten is erased and checking stops.
    ''' </summary>
    Private Function CheckDS() As Boolean
        Dim DS As Boolean
        Dim I As Integer
        Dim J As Integer
        Dim Stellen As Integer
        Dim AnzeigeFelder As Integer
        Dim Satz() As String
        Dim Msg As String = String.Empty

        WSStart.ChangeMouse(True)
        DS = False
        PruefeAnzahlBuchungen()
        With frmZahlVerk
            ' Stellen is the last row index. With an empty grid nothing is checked and DS stays
            ' False.
            Stellen = .GridRows - 1
            AnzeigeFelder = .GridCols - 1
            If Stellen >= 0 Then
                WSErase(Daten)
                ReDim Daten(Stellen, AnzeigeFelder)
                For I = 0 To Stellen
                    Satz = .GibDatensatz(I)
                    ' DS is reset for every row, so list types without a check accept each row.
                    DS = True
                    Select Case mListenTyp
                        Case eZahlVerkTyp.zUeberweisung
                            DS = CheckDSUeberweisung(Satz, Msg)
                        Case eZahlVerkTyp.zLastSchrift
                            DS = CheckDSLast(Satz, Msg)
                        ' List types without a check take each row as it stands.
                        Case eZahlVerkTyp.zBotenListe
                        Case eZahlVerkTyp.zScheckEinreicher
                        Case eZahlVerkTyp.zOffenePosten
                            DS = CheckDSOffene(Satz, Msg)
                        Case eZahlVerkTyp.zNachNahmen
                            ' Da sich hier nur beim Druck herausstellt,
                            ' wieviele Etiketten ausgegeben werden, wird
                            ' die Prüfung nur hier durchgeführt
                        Case eZahlVerkTyp.zZahlschein
                    End Select
                    If DS Then
                        For J = 0 To UBound(Satz)
                            ' The checks may have changed Satz in place, such as the account with
                            ' separators removed, so Daten receives the cleaned values.
                            Daten(I, J) = Satz(J)
                        Next
                    Else
                        ' The row number in the message is the zero-based grid index I.
                        WSStart.ChangeMouse(False)
                        WSMsgBox("Die Buchung in Zeile " & I & " ist fehlerhaft, die Ausgabe ist nicht möglich." & vbCr &
                                "Bitte kontrollieren Sie diese Buchung, Fehlerhinweis:" & vbCr & vbCr &
                                Msg, "Fehler", Declarations.WSMsgBoxButtons.OKOnly, Declarations.TDStandardIcon.Warning_Orange, Nothing)
                        .SelectListItem(I)
                        WSSetFocus(.ListView)
                        wsSendKeys(Keys.Left)

                        ' Daten is erased so no partly filled data remain after a failed check.
                        WSErase(Daten)
                        Exit For
                    End If
                Next
            End If
        End With
        If DS Then
            If (mListenTyp = eZahlVerkTyp.zLastSchrift) OrElse
                (mListenTyp = eZahlVerkTyp.zUeberweisung) Then
                If Not (Allgemein.Schalter.DTASeparat) Then
                    ' bei sammelDTA müssen alle entweder IBAN ODER Konto und BLZ haben
                    If mHatIBAN Then DS = False
                End If
            End If
        End If
        WSStart.ChangeMouse(False)
        Return DS
    End Function
    ''' <summary>
    ''' The DR number in Satz(1) is checked first and amounts only if it passes; DS stays False for
    ''' an unbound Satz. The check helpers set DS and Msg by reference, so Msg describes the first
    ''' failed check.
    ''' </summary>
    Private Function CheckDSOffene(ByRef Satz() As String, ByRef Msg As String) As Boolean
        Dim DS As Boolean = False
        If IsBound(Satz) Then
            PruefeDRNr(Satz(1), Msg, DS)
            If DS Then
                ' Betrag in Satz(10)
                PruefeBetraege(Satz, Msg, DS, False)
            End If
        End If
        Return DS
    End Function
    ''' <summary>
    ''' Debit rows check DR number Satz(1), payee Satz(2), account Satz(7), bank code Satz(9)
    ''' together with the account, then amounts, stopping at the first failure. The account is
    ''' cleaned in place and stays cleaned in the caller's Satz.
    ''' </summary>
    Private Function CheckDSLast(ByRef Satz() As String, ByRef Msg As String) As Boolean
        Dim DS As Boolean = False
        If IsBound(Satz) Then
            PruefeDRNr(Satz(1), Msg, DS)
            If DS Then
                PruefeZahlungsEmpfaenger(Satz(2), Msg, DS)
                If DS Then
                    Satz(7) = FormatKto(Satz(7))
                    PruefeKontoNummer(Satz(7), Msg, DS)
                    If DS Then
                        PruefeBLZ(Satz(9), Satz(7), Msg, DS)
                        If DS Then
                            ' Betrag in Satz(10)
                            PruefeBetraege(Satz, Msg, DS, False)
                        End If
                    End If
                End If
            End If
        End If
        Return DS
    End Function
    ''' <summary>
    ''' Transfer rows check the amount in Satz(10) first, then DR number Satz(0), payee Satz(1),
    ''' account Satz(6) cleaned in place, and bank code Satz(8) with the account, stopping at the
    ''' first failure.
    ''' </summary>
    Private Function CheckDSUeberweisung(ByRef Satz() As String, ByRef Msg As String) As Boolean
        Dim DS As Boolean = False
        If IsBound(Satz) Then
            PruefeBetrag(Satz(10), Msg, DS)
            If DS Then
                PruefeDRNr(Satz(0), Msg, DS)
                If DS Then
                    PruefeZahlungsEmpfaenger(Satz(1), Msg, DS)
                    If DS Then
                        Satz(6) = FormatKto(Satz(6))
                        PruefeKontoNummer(Satz(6), Msg, DS)
                        If DS Then
                            PruefeBLZ(Satz(8), Satz(6), Msg, DS)
                        End If
                    End If
                End If
            End If
        End If
        Return DS
    End Function
    ''' <summary>
    ''' Removes spaces, dashes, slashes and plus signs; empty input comes back unchanged. Example:
    ''' "DE12 3456-78/9" becomes "DE123456789". Unlike the cleaning in CreateDataArray, plus signs
    ''' are removed too.
    ''' </summary>
    Private Function FormatKto(ByVal A As String) As String
        If Len(A) > 0 Then
            ' wir kürzen unsere Konten um alle unsichtbaren Zeichen
            A = Replace(A, " ", Nothing)
            A = Replace(A, "-", Nothing)
            A = Replace(A, "/", Nothing)
            A = Replace(A, "+", Nothing)
        End If
        Return A
    End Function
    ''' <summary>
    ''' A negative ListeNummer marks a repeat output: the print number goes up by one and the list
    ''' number turns positive, so -7 and 1 give 7 and 2. Otherwise the list number goes up and the
    ''' print number returns to 0, so 5 and 3 give 6 and 0. The ByRef parameters shadow the class
    ''' members of the same names, so the caller's variables change.
    ''' </summary>
    Private Sub NaechsteNummer(ByVal NummerDatei As String, ByRef ListeNummer As Integer, ByRef ListeDruckNummer As Integer)
        If ListeNummer < 0 Then
            ListeDruckNummer += 1
            ListeNummer = -ListeNummer
        Else
            ListeNummer += 1
            ListeDruckNummer = 0
        End If
        ' neue Nummer speichern
        Dim SR As System.IO.StreamWriter = OpenWrite(MakePath(WSStart.App_DataDir, NummerDatei))

        If Not (SR Is Nothing) Then
            WS_Print(SR, ListeNummer)
            If ListeDruckNummer > 0 Then
                WS_Print(SR, ListeDruckNummer)
            End If
            WS_Close(SR)
        End If
        ' When F is above zero a log entry names ListeNummer minus one and the file.
        If F > 0 Then WSStart.SchreibeLogBuch("Fehler bei Listen-Nr. " & ListeNummer - 1 & " " _
                                       & NummerDatei & " Fehler: " & F, Nothing, 0)
    End Sub
End Class
