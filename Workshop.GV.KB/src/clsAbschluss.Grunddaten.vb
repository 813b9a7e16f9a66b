' Reads the month-end closing's base data into the class's fields and then offers the bank
' transfers that close the month. GetEntnahmen condenses the advance-withdrawals table into three
' single withdrawals plus one summed fourth bucket. GetGrunddaten uses the state switch to pick a
' registry hive and key and reads percentages, thresholds, extra amounts and part-time values from
' there; for Hessen and Baden-Württemberg it also builds the list of court-district labels.
' MachUeberweisung takes amounts held in class fields and shows up to two modal transfer forms one
' after the other, logging the outcome of each. These procedures share no parameters and exchange
' data only through the class's m-prefixed fields.
Imports Workshop.WSRtmNet
Imports Workshop.WSRtmNet.clsCommon
Imports Workshop.WSRtmNet.clsRtm
Imports Workshop.WSRtmNet.Declarations
Imports Workshop.WSRtmNet.WSStart
Imports Workshop.GVDaten
Imports Workshop.GVDaten.Enums

Partial Public Class clsAbschluss
   Inherits WSClass

#Region " Entnahmeninfos ermitteln "
   ''' <summary>
   ''' Rows 1 to 3 each give one date from column 1 and one amount from column 2. All rows from 4
   ''' onward are summed into mEntnahme4, which takes the date of the last row. For example, five
   ''' rows with amounts 100, 200, 300, 40 and 60 give mEntnahme4 = 100, dated from row 5.
   ''' </summary>
   Private Sub GetEntnahmen()
      '-> Auslesen der Vorablieferungen
      Dim i As Integer
      Dim tb As DatenTab

      tb = Allgemein.KB2.Vorablieferungen

      mDatumEntn1 = DateTo6(tb.Item(1, 1))
      mDatumEntn2 = DateTo6(tb.Item(2, 1))
      mDatumEntn3 = DateTo6(tb.Item(3, 1))

      mEntnahme1 = WSVal(tb.Item(1, 2))
      mEntnahme2 = WSVal(tb.Item(2, 2))
      mEntnahme3 = WSVal(tb.Item(3, 2))
      ' The reset is needed because the loop adds with +=, so a second call would otherwise add to
      ' the old sum. With three rows or fewer the loop does not run and the sum stays 0.
      mEntnahme4 = 0R
      For i = 4 To tb.Count
         mEntnahme4 += WSVal(tb.Item(i, 2))
      Next
      ' mDatumEntn4 is only assigned when a fourth row exists. Otherwise it keeps whatever value
      ' it had before this call.
      If tb.Count > 3 Then mDatumEntn4 = DateTo6(tb.Item(tb.Count, 1))
      tb = Nothing
   End Sub
#End Region

   '-> Besoldetes Bundesland und Zeitraum:
   Private Sub GetGrunddaten()
      Dim Anzahl As Integer
      Dim sLG As String
      Dim i As Integer
      Dim u As Integer
      '-> Lesen der benötigten Daten:
      mSignieren = False
      ' Hessen and Saarland read a percentage plus account and mail data. Every other listed
      ' branch reads the same set of threshold, two extra amounts, four percentages and part-time
      ' values, differing only in hive and key. A state with no branch here leaves all these
      ' fields untouched. mSignieren is cleared before the Select, so only the Hessen path can
      ' turn it on.
      Select Case Allgemein.Schalter.Bundesland
         Case eBundeslaender.Hessen, eBundeslaender.Saarland
            '-> Prozentsatz:
            mProzentsatz1 = WSVal(RegLesen(HKeys.HKEY_CURRENT_USER, REGKEY, "ProzentsatzSaar"))
            ' A debtor account that is present but not numeric is discarded by setting it to
            ' Nothing. An empty value is kept as read.
            mDebitorenkonto = RegLesen(HKeys.HKEY_CURRENT_USER, REGKEY, "Debitorenkonto")
            mIBANGV = RegLesen(HKeys.HKEY_CURRENT_USER, REGKEY, "IBANGV")
            If Len(mDebitorenkonto) > 0 Then
               '-> Noch Altform: ergänzen!:
               If Not IsNumeric(mDebitorenkonto) Then mDebitorenkonto = Nothing
            End If
            '-> Empfänger für die eMail
            mEMailSchlusszusammenstellung = RegLesen(HKeys.HKEY_CURRENT_USER, REGKEY, "eMailSchlusszusammenstellung")
            'EMail der Kasse:
            mEMailAbrSchein = Allgemein.CurrentSetting("AbrechnungHessen", "SafeID", "SAFE_ID_PLACEHOLDER")
            ' The fixed recipient is used only when the registry entry is empty.
            If Len(mEMailSchlusszusammenstellung) = 0 Then mEMailSchlusszusammenstellung = "gv-abrechnung@olg.justiz.hessen.de"
            ' Hessen and Saarland share this branch, but only Hessen reads the signing option.
            If Allgemein.Schalter.Bundesland = eBundeslaender.Hessen Then
               mSignieren = BoolOption(REGKEY, "SignierenHessen")
            End If
         Case eBundeslaender.Thueringen
            mBemessungsgrenze = WSVal(RegLesen(HKeys.HKEY_CURRENT_USER, REGKEYTH, "Bemessungsgrenze"))
            mMehrbetrag1 = WSVal(RegLesen(HKeys.HKEY_CURRENT_USER, REGKEYTH, "Mehrbetrag1"))
            mMehrbetrag2 = WSVal(RegLesen(HKeys.HKEY_CURRENT_USER, REGKEYTH, "Mehrbetrag2"))
            ' mMehrbetrag3 is not read from the registry. In every branch that sets it, it is a
            ' copy of mMehrbetrag2, so the two always hold the same value.
            mMehrbetrag3 = mMehrbetrag2
            mProzentsatz1 = WSVal(RegLesen(HKeys.HKEY_CURRENT_USER, REGKEYTH, "Prozentsatz1"))
            mProzentsatz2 = WSVal(RegLesen(HKeys.HKEY_CURRENT_USER, REGKEYTH, "Prozentsatz2"))
            mProzentsatz3 = WSVal(RegLesen(HKeys.HKEY_CURRENT_USER, REGKEYTH, "Prozentsatz3"))
            mProzentsatz4 = WSVal(RegLesen(HKeys.HKEY_CURRENT_USER, REGKEYTH, "Prozentsatz4"))
            ' Teilzeit is stored as a number, and any nonzero integer counts as true.
            mTeilzeit = IntVal(RegLesen(HKeys.HKEY_CURRENT_USER, REGKEYTH, "Teilzeit")) <> 0
            mReduzierteArbeitszeit = RegLesen(HKeys.HKEY_CURRENT_USER, REGKEYTH, "ReduzierteArbeitszeit")
         Case eBundeslaender.BADENW
            ' The paying-office address in Abrechnung items 63 to 66 is filled with fixed text and
            ' committed only when item 63 is empty. An address that already has a first line is
            ' left as it is.
            If Len(Allgemein.Abrechnung.Item(63)) = 0 Then
               Allgemein.Abrechnung.Item(63) = "Landesamt für Besoldung und"
               Allgemein.Abrechnung.Item(64) = "Versorgung Baden-Württemberg"
               Allgemein.Abrechnung.Item(65) = "-Gerichtsvollzieherabrechnung-"
               Allgemein.Abrechnung.Item(66) = "70730 Fellbach"
               Allgemein.Abrechnung.Commit()
            End If
            ' Unlike Thüringen and the NRW group, Baden-Württemberg reads its values from the
            ' machine-wide hive.
            mBemessungsgrenze = WSVal(RegLesen(HKeys.HKEY_LOCAL_MACHINE, REGKEY, "Bemessungsgrenze"))
            mMehrbetrag1 = WSVal(RegLesen(HKeys.HKEY_LOCAL_MACHINE, REGKEY, "Mehrbetrag1"))
            mMehrbetrag2 = WSVal(RegLesen(HKeys.HKEY_LOCAL_MACHINE, REGKEY, "Mehrbetrag2"))
            mMehrbetrag3 = mMehrbetrag2
            mProzentsatz1 = WSVal(RegLesen(HKeys.HKEY_LOCAL_MACHINE, REGKEY, "Prozentsatz1"))
            mProzentsatz2 = WSVal(RegLesen(HKeys.HKEY_LOCAL_MACHINE, REGKEY, "Prozentsatz2"))
            mProzentsatz3 = WSVal(RegLesen(HKeys.HKEY_LOCAL_MACHINE, REGKEY, "Prozentsatz3"))
            mProzentsatz4 = WSVal(RegLesen(HKeys.HKEY_LOCAL_MACHINE, REGKEY, "Prozentsatz4"))
            mTeilzeit = IntVal(RegLesen(HKeys.HKEY_LOCAL_MACHINE, REGKEY, "Teilzeit")) <> 0
            mReduzierteArbeitszeit = RegLesen(HKeys.HKEY_LOCAL_MACHINE, REGKEY, "ReduzierteArbeitszeit")
         Case eBundeslaender.Bremen, eBundeslaender.Niedersachsen, eBundeslaender.NRW, eBundeslaender.RheinlandPfalz
            ' Rhineland-Palatinate's values are stored with those of North Rhine-Westphalia.
            mBemessungsgrenze = WSVal(RegLesen(HKeys.HKEY_CURRENT_USER, REGKEYNRW, "Bemessungsgrenze"))
            mMehrbetrag1 = WSVal(RegLesen(HKeys.HKEY_CURRENT_USER, REGKEYNRW, "Mehrbetrag1"))
            mMehrbetrag2 = WSVal(RegLesen(HKeys.HKEY_CURRENT_USER, REGKEYNRW, "Mehrbetrag2"))
            mMehrbetrag3 = mMehrbetrag2
            mProzentsatz1 = WSVal(RegLesen(HKeys.HKEY_CURRENT_USER, REGKEYNRW, "Prozentsatz1"))
            mProzentsatz2 = WSVal(RegLesen(HKeys.HKEY_CURRENT_USER, REGKEYNRW, "Prozentsatz2"))
            mProzentsatz3 = WSVal(RegLesen(HKeys.HKEY_CURRENT_USER, REGKEYNRW, "Prozentsatz3"))
            mProzentsatz4 = WSVal(RegLesen(HKeys.HKEY_CURRENT_USER, REGKEYNRW, "Prozentsatz4"))
            mTeilzeit = IntVal(RegLesen(HKeys.HKEY_CURRENT_USER, REGKEYNRW, "Teilzeit")) <> 0
            mReduzierteArbeitszeit = RegLesen(HKeys.HKEY_CURRENT_USER, REGKEYNRW, "ReduzierteArbeitszeit")
            ' Only Niedersachsen and Bremen also read the limited-service flag and the reduced
            ' service time, both from the NRW key.
            If Allgemein.Schalter.Bundesland = eBundeslaender.Niedersachsen Or Allgemein.Schalter.Bundesland = eBundeslaender.Bremen Then
               '-> Begrenzt dienstfähige Sonderdefinitionen:
               mBegrenztDienstfaehig = IntVal(RegLesen(HKeys.HKEY_CURRENT_USER, REGKEYNRW, "BegrenztDienstfaehig")) <> 0
               mReduzierteDienstzeit = RegLesen(HKeys.HKEY_CURRENT_USER, REGKEYNRW, "ReduzierteDienstzeit")
            End If
            ' mNRWNDS is set only in this branch, and not for Rhineland-Palatinate.
            If Allgemein.Schalter.Bundesland <> eBundeslaender.RheinlandPfalz Then mNRWNDS = True
         Case eBundeslaender.SCHLESWIG
            ' Schleswig-Holstein uses its own key, also in the machine-wide hive.
            mBemessungsgrenze = WSVal(RegLesen(HKeys.HKEY_LOCAL_MACHINE, REGKEYSH, "Bemessungsgrenze"))
            mMehrbetrag1 = WSVal(RegLesen(HKeys.HKEY_LOCAL_MACHINE, REGKEYSH, "Mehrbetrag1"))
            mMehrbetrag2 = WSVal(RegLesen(HKeys.HKEY_LOCAL_MACHINE, REGKEYSH, "Mehrbetrag2"))
            mMehrbetrag3 = mMehrbetrag2
            mProzentsatz1 = WSVal(RegLesen(HKeys.HKEY_LOCAL_MACHINE, REGKEYSH, "Prozentsatz1"))
            mProzentsatz2 = WSVal(RegLesen(HKeys.HKEY_LOCAL_MACHINE, REGKEYSH, "Prozentsatz2"))
            mProzentsatz3 = WSVal(RegLesen(HKeys.HKEY_LOCAL_MACHINE, REGKEYSH, "Prozentsatz3"))
            mProzentsatz4 = WSVal(RegLesen(HKeys.HKEY_LOCAL_MACHINE, REGKEYSH, "Prozentsatz4"))
            mTeilzeit = IntVal(RegLesen(HKeys.HKEY_LOCAL_MACHINE, REGKEYSH, "Teilzeit")) <> 0
            mReduzierteArbeitszeit = RegLesen(HKeys.HKEY_LOCAL_MACHINE, REGKEYSH, "ReduzierteArbeitszeit")
         Case eBundeslaender.Brandenburg
            ' Brandenburg reads the general REGKEY under the current user, which is the same key
            ' Hessen and Saarland use.
            mBemessungsgrenze = WSVal(RegLesen(HKeys.HKEY_CURRENT_USER, REGKEY, "Bemessungsgrenze"))
            mMehrbetrag1 = WSVal(RegLesen(HKeys.HKEY_CURRENT_USER, REGKEY, "Mehrbetrag1"))
            mMehrbetrag2 = WSVal(RegLesen(HKeys.HKEY_CURRENT_USER, REGKEY, "Mehrbetrag2"))
            mMehrbetrag3 = mMehrbetrag2
            mProzentsatz1 = WSVal(RegLesen(HKeys.HKEY_CURRENT_USER, REGKEY, "Prozentsatz1"))
            mProzentsatz2 = WSVal(RegLesen(HKeys.HKEY_CURRENT_USER, REGKEY, "Prozentsatz2"))
            mProzentsatz3 = WSVal(RegLesen(HKeys.HKEY_CURRENT_USER, REGKEY, "Prozentsatz3"))
            mProzentsatz4 = WSVal(RegLesen(HKeys.HKEY_CURRENT_USER, REGKEY, "Prozentsatz4"))
            mTeilzeit = IntVal(RegLesen(HKeys.HKEY_CURRENT_USER, REGKEY, "Teilzeit")) <> 0
            mReduzierteArbeitszeit = RegLesen(HKeys.HKEY_CURRENT_USER, REGKEY, "ReduzierteArbeitszeit")
      End Select
      ' Hessen and Baden-Württemberg read the court districts; page 1 lists them under Baden-Württemberg.
      If Allgemein.Schalter.Bundesland = eBundeslaender.Hessen Or Allgemein.Schalter.Bundesland = eBundeslaender.BADENW Then
         '-> Die Landgerichtsbezirke:
         mLGKennung = 0
         ' When the count is 0 or less, mLGKennung stays 0 and mLGKennungen is not rebuilt, so it
         ' keeps its earlier value.
         Anzahl = IntVal(Allgemein.CurrentSetting("AbrechnungHessen", "AnzahlLGBezirke", Nothing))
         If Anzahl > 0 Then
            Dim ia() As String
            Dim sGL As String
            Dim sKenn As String
            Dim sGerichtUpper As String
            sGerichtUpper = UCase(Allgemein.Anwender.Gericht)
            mLGKennungen = New List(Of String)
            For i = 1 To Anzahl
               ' Each LGi setting is split at its first hyphen. The text before the hyphen becomes
               ' a prefix, and each pipe-separated name after it becomes one entry of the form
               ' "prefix - name". For example, "X-A|B" adds "X - A" and "X - B". A setting without
               ' a hyphen adds nothing.
               sLG = WSSetting("AbrechnungHessen", "LG" & i.ToString, Nothing)
               u = InStr(sLG, "-")
               If u > 0 Then
                  sGL = Left(sLG, u - 1) & " - "
                  ia = Split(Mid(sLG, u + 1), "|")
                  ' u is reused here as the loop index, since the hyphen position is no longer
                  ' needed once sGL and ia are built.
                  For u = 0 To UBound(ia)
                     sKenn = sGL & ia(u)
                     mLGKennungen.Add(sKenn)
                     ' mLGKennung becomes the 1-based position in mLGKennungen of the last entry
                     ' whose name contains the user's court name, compared without case. If
                     ' nothing matches, it stays 0.
                     If InStr(UCase(ia(u)), sGerichtUpper) > 0 Then mLGKennung = mLGKennungen.Count
                  Next
               End If
            Next
         End If
      End If
   End Sub
#Region " Monatsabschluss "
   ''' <summary>
   ''' Shows first the transfer of the amount due to the paying office, then, if mPrivatUeberweisen
   ''' is set, the user's withdrawal to their own account. Each form is disposed after use.
   ''' </summary>
   Private Sub MachUeberweisung()
      '-> Hier nun die Überweisungen
      Dim A As Adresse
      Dim f As frmUeberweisung
      Dim iBetrag As Double
      Dim sBetreff As String
      '-> Die Überweisung an die Kasse
      A = Nothing
      f = Nothing
      iBetrag = 0
      sBetreff = String.Empty
      ' A zero or negative remaining amount skips the office transfer entirely and writes no log
      ' entry.
      If mRestBetrag > 0 Then
         ' The recipient is built from Abrechnung items 38 to 45, the same items that are written
         ' back below.
         A = New Adresse
         With A
            .Name1 = Allgemein.Abrechnung.Item(39)
            .Name2 = Allgemein.Abrechnung.Item(40)
            .Strasse = Allgemein.Abrechnung.Item(41)
            .PLZOrt = Allgemein.Abrechnung.Item(42)
            .IBAN = Allgemein.Abrechnung.Item(43)
            .Bank = Allgemein.Abrechnung.Item(44)
            .BIC = Allgemein.Abrechnung.Item(45)
            .Az = Allgemein.Abrechnung.Item(38)
         End With
         If Allgemein.Schalter.Bundesland = eBundeslaender.Saarland Then
            'name, vorname mm/jjjj
            sBetreff = Allgemein.Anwender.Nachname & ", " & Allgemein.Anwender.Vorname & " " & Right(CStr(100 + mMonat), 2) & "/"
         Else
            sBetreff = "Abrechnung " & MonthName(mMonat, True) & " "
         End If
         sBetreff = sBetreff & Right(Allgemein.GVDatum, 4)
         If Allgemein.Schalter.Bundesland = eBundeslaender.Hessen Then
            ' The Hessen reference is built from the last 8 characters of the personnel number,
            ' zero-padded to 8 digits by adding 100000000 (so "1234" becomes "00001234"). It is
            ' followed by the last four characters of mVonDatum and the two-digit reference month.
            sBetreff = sBetreff _
                     & " Ref.: " _
                     & Right(CStr(100000000 + IntVal(Right(Trim(Allgemein.Abrechnung.PersonalNummer), 8))), 8) _
                     & Right(mVonDatum, 4) _
                     & Right(CStr(100 + Allgemein.Abrechnung.ReferenznummerMonat), 2)
         End If
         '-> Die Überweisungsform öffnen
         'Mit Vorbelegung bestehender Monatsabschluss:
         f = New frmUeberweisung(A, mRestBetrag, Nothing, sBetreff, Nothing, eSperren.Undefined, True, False, Nothing)
         With f
            ' The discard button is hidden for the office transfer but shown for the private one
            ' below.
            .HideBtnVerwerfen = True
            .Go(New GoParams(New ProgItem(1), Nothing, MDITypes.Modal, Nothing, wsIcons.eIcons.UEBERWEISUNG, Nothing))
            ' Go runs the form modally. RueckGabe = 1 is treated as the transfer having been
            ' placed, and any other value logs that it was not.
            If .RueckGabe = 1 Then
               '-> Die Daten aus der Überweisungsform in
               'die Abrechnung übertragen, wenn (nur dort)
               'geändert wurde:
               If A.Adr1Zeile <> .EmpfaengerAdresse.Adr1Zeile Then
                  With .EmpfaengerAdresse
                     Allgemein.Abrechnung.Item(39) = .Name1
                     Allgemein.Abrechnung.Item(40) = .Name2
                     Allgemein.Abrechnung.Item(41) = .Strasse
                     Allgemein.Abrechnung.Item(42) = .PLZOrt
                     Allgemein.Abrechnung.Item(43) = .IBAN
                     Allgemein.Abrechnung.Item(44) = .Bank
                     Allgemein.Abrechnung.Item(45) = .BIC
                     Allgemein.Abrechnung.Item(38) = .Az
                  End With
               End If
               SchreibeLogBuch("Monatsabschluss, Betrag von " & WSStr(mRestBetrag, Curr_Digits, True, False) _
                                 & " zur Überweisung gestellt", Nothing, 0)
            Else
               SchreibeLogBuch("Monatsabschluss, abzuliefernder Betrag NICHT überwiesen!", Nothing, 0)
            End If
         End With
      End If
      ' The office form is disposed here so that f can be reused for the private transfer.
      If Not f Is Nothing Then f.Dispose()
      f = Nothing
      If mPrivatUeberweisen = True Then
         ' For Hessen, mSummeEntnahmenHessen is added to the fee before rounding. Other states
         ' round the fee alone. If Curr_Digits is 2, for example, 1000.004 plus 250 becomes
         ' 1250.00.
         If Allgemein.Schalter.Bundesland = eBundeslaender.Hessen Then
            '-> Vergütung zuzüglich der bisherigen Entnahmen:
            iBetrag = mVerguetung + mSummeEntnahmenHessen
            iBetrag = Runden(Curr_Digits, iBetrag, Nothing)
         Else
            iBetrag = Runden(Curr_Digits, mVerguetung, Nothing)
         End If
         ' An amount that rounds to zero or below skips the private transfer without a log entry.
         If iBetrag > 0 Then
            'Bankverbindung:
            A = Allgemein.Anwender.Adresse(False)
            With A
               .IBAN = mKonto
               .BIC = mBLZ
               .Bank = mBank
            End With
            'Auf die Form des Anwenders
            '(mit Vorbelegung als Ziel die Abtretungsbank (Eigenkonto)):
            f = New frmUeberweisung(A, iBetrag, Nothing, "Entnahme " & MonthName(mMonat, True) & " " & Right(Allgemein.GVDatum, 4), Nothing, eSperren.Undefined, True, False, Nothing)
            With f
               .HideBtnVerwerfen = False
               .Go(New GoParams(New ProgItem(1), Nothing, MDITypes.Modal, Nothing, wsIcons.eIcons.UEBERWEISUNG, Nothing))
               If .RueckGabe = 1 Then
                  SchreibeLogBuch("Monatsabschluss, Entnahme von " & WSStr(iBetrag, Curr_Digits, True, False) _
                                 & " zur Überweisung auf Privatkonto gestellt", Nothing, 0)
               Else
                  SchreibeLogBuch("Monatsabschluss, zu entnehmende Entnahme NICHT überwiesen!", Nothing, 0)
               End If
            End With
         End If
      End If
      ' This disposes the private form when it was shown. If neither form was shown, f is Nothing
      ' and nothing is disposed.
      If Not f Is Nothing Then f.Dispose()
      f = Nothing
   End Sub
#End Region

End Class
