' Builds Allgemein.CVars, a keyed Collection of formatted strings that the report forms read as
' named fields, from the clsAbschluss m-fields and the figures in Allgemein.KB2, so those fields
' must be computed before CreateVars runs. Control runs through a reset, two global flags, a
' Bundesland-specific block for the quarterly statement, shared period and payment fields, and,
' only in quarter-end months, a per-month table with totals. Later keys are derived by reading
' earlier keys back out of the collection, so the order of the Add calls matters. There are side
' effects beyond the collection: the Saarland branch rewrites and commits Allgemein.Abrechnung,
' and the Sachsen branch overwrites two m-fields.
Imports Workshop.GVDaten
Imports Workshop.GVDaten.Enums
Imports Workshop.WSRtmNet

Partial Public Class clsAbschluss
    Inherits WSClass

    Private Sub CreateVars(Optional ByVal Jahresabschluss As Boolean = False)

        ' Every key below is added unconditionally, and Collection.Add raises an error for a key
        ' that already exists, so the method depends on starting from a fresh, empty collection on
        ' every call.
        Allgemein.CVars = New Collection   ' CVars-Container für Dott-Formulare löschen

        ' The Jahr* accumulators are only used in the Jahresabschluss branch near the end; as
        ' Double locals they start at 0, which the += summing loop relies on.
        Dim JahrAuszuzahlen As Double
        Dim JahrAuslagen As Double
        Dim BisMonat As Integer
        Dim JahrDokuPauschale As Double
        Dim JahrEingezahlt As Double
        Dim JahrAbgeliefert As Double
        Dim JahrGebuehren As Double
        Dim x As Integer
        Dim DateJahr As String
        Dim JahrKleinbetraege As Double
        Dim JahrAuslagenSP10A As Double
        Dim JahrWegegeld As Double
        Dim JahrReisekosten As Double
        Dim Monat As eMonat
        Dim JahrPKHWegegeld As Double
        Dim Monate As Integer
        Dim JahrPKHAuslagen As Double
        Dim JahrVerguetung As Double
        Dim JahrAuslagenSP10B As Double
        Dim JahrEntnahmeSP10B As Double
        Dim VonMonat As Integer

        With Allgemein.CVars   ' damit nicht dauernd dieser Mist mitgeschrieben werden muß

            ' Always written as the literal "0,00", using a comma decimal separator, whatever the
            ' Bundesland or mode.
            .Add("0,00", "UMSATZSTEUER")

            ' NRWNDS is written as "1" or "0" in both modes, so forms can always test it.
            If mNRWNDS Then
                .Add("1", "NRWNDS")
            Else
                .Add("0", "NRWNDS")
            End If

            ' Everything in this block applies only to the quarterly statement; with
            ' Jahresabschluss = True, none of these keys exist and only the month table further
            ' down is built.
            If Not Jahresabschluss Then

                ' The year is the last four characters of Allgemein.GVDatum, kept as a string for
                ' the ABRJAHR field.
                DateJahr = Right(Allgemein.GVDatum, 4)
                ' Converts the month into its quarter by rounding up, e.g. mMonat = 5 gives 5 \ 3
                ' = 1, and 5 Mod 3 = 2 adds one, so quarter 2; mMonat = 6 gives 2 with no
                ' remainder, so also quarter 2.
                Monate = mMonat \ 3
                If mMonat Mod 3 <> 0 Then Monate = Monate + 1

                Select Case Allgemein.Schalter.Bundesland

                    ' Saarland first normalises two fields of the Abrechnung record and commits
                    ' them, so the change persists beyond the collection.
                    Case Declarations.eBundeslaender.Saarland
                        Dim Abr As DatenSeq = Allgemein.Abrechnung
                        ' Field 47 is forced to "1" when it is zero, negative or unparsable, and
                        ' is also reset to "1" in January whatever it held before.
                        If clsRtm.IntVal(Abr(47)) <= 0 Then
                            Abr(47) = "1"
                        Else
                            If mMonat = 1 And clsRtm.IntVal(Abr(47)) <> 1 Then
                                Abr(47) = "1"
                            End If
                        End If
                        ' Field 48 must hold "5" followed by the current quarter, e.g. "53" in
                        ' quarter 3; it is rewritten when empty or when its last digit no longer
                        ' matches mDiesesQuartal.
                        If clsRtm.IntVal(Abr(48)) = 0 Then
                            Abr(48) = "5" & mDiesesQuartal
                        Else
                            If clsRtm.IntVal(Right(Abr(48), 1)) <> mDiesesQuartal Then
                                Abr(48) = "5" & mDiesesQuartal
                            End If
                        End If
                        Abr.Commit()
                        ' ISTDEZEMBER holds "1" in December and Nothing otherwise, so the key is
                        ' always present but empty outside December.
                        .Add(If(mMonat = 12, "1", Nothing), "ISTDEZEMBER")
                        ' The Saarland total adds the small amounts (Kleinbetraege) of the current
                        ' KB2 sums to mAbzuliefern.
                        .Add(clsRtm.WSStr(
                                 mAbzuliefern + Allgemein.KB2.Summen.Kleinbetraege, clsCommon.Curr_Digits, True, False), "ABRSUMME")
                        ' The reference number has three parts: the personnel number padded to 8
                        ' digits, the last four characters of mVonDatum, and a 2-digit month
                        ' number. Example: personnel number "1234" gives 100001234, whose right 8
                        ' characters are "00001234"; ReferenznummerMonat 7 gives 107, whose right
                        ' 2 characters are "07". Adding 100000000 and 100 is what creates the
                        ' leading zeros.
                        .Add(Right(CStr(100000000 + clsRtm.IntVal(Right(Trim(Allgemein.Abrechnung.PersonalNummer), 8))), 8) +
                             Right(mVonDatum, 4) +
                             Right(CStr(100 + Allgemein.Abrechnung.ReferenznummerMonat), 2), "REFERENZNR")
                        .Add(mDebitorenkonto, "DEBITORENKONTO")
                        .Add(mIBANGV, "IBANGV")
                        ' ZUVIELPKH is stored as the flags "1" or "0" rather than as a Boolean.
                        If mZuvielPKH Then
                            .Add("1", "ZUVIELPKH")
                        Else
                            .Add("0", "ZUVIELPKH")
                        End If
                        ' SUMMESP1_3 is formatted with a fixed 2 digits instead of Curr_Digits,
                        ' unlike the neighbouring amounts.
                        .Add(clsRtm.WSStr(mSummeSP1_3, 2, False, False), "SUMMESP1_3")
                        .Add(clsRtm.WSStr(mProzentsatz1, clsCommon.Curr_Digits, False, False), "PROZENTSAARLAND")

                    ' Rheinland-Pfalz reuses the PROZENTSAARLAND key for its percentage.
                    Case Declarations.eBundeslaender.RHEINLANDPFALZ
                        .Add(clsRtm.WSStr(mProzentsatz1, clsCommon.Curr_Digits, False, False), "PROZENTSAARLAND")
                        Dim VDB As Double
                        ' When Schalter.AbrechnungPKHEntnehmen is set, the PKH expenses and PKH
                        ' travel allowance are deducted from the amount to deliver, e.g. 500 + 20
                        ' small amounts - 30 - 10 gives 480.
                        VDB = mAbzuliefern + Allgemein.KB2.Summen.Kleinbetraege
                        If Allgemein.Schalter.AbrechnungPKHEntnehmen Then
                            VDB = VDB - Allgemein.KB2.Summen.PKHAuslagen -
                                  Allgemein.KB2.Summen.PKHWegegeld
                        End If
                        .Add(clsRtm.WSStr(VDB, clsCommon.Curr_Digits, True, False), "SUMMEABZULIEFERN")
                        ' Full-time and part-time are written as mutually exclusive "0"/"1" flags.
                        ' When the work is not part-time, the reduction field gets a blank line of
                        ' underscores to print on the form.
                        If mTeilzeit Then
                            .Add("0", "VOLLZEIT")
                            .Add("1", "TEILZEIT")
                            .Add(mReduzierteArbeitszeit, "ARBEITSZEITREDUZIERTUM")
                        Else
                            .Add("1", "VOLLZEIT")
                            .Add("0", "TEILZEIT")
                            .Add("__________", "ARBEITSZEITREDUZIERTUM")
                        End If

                    ' NRW is listed twice in this Case; matching is unaffected. This group shares
                    ' the part-time flags, the percentage and value fields, and SUMMEABZULIEFERN;
                    ' only Niedersachsen, Hamburg, Sachsen and Thueringen add extra keys below.
                    Case Declarations.eBundeslaender.Berlin,
                         Declarations.eBundeslaender.Hamburg,
                         Declarations.eBundeslaender.Niedersachsen,
                         Declarations.eBundeslaender.NRW,
                         Declarations.eBundeslaender.Sachsen,
                         Declarations.eBundeslaender.SACHSENANHALT,
                         Declarations.eBundeslaender.Thueringen,
                         Declarations.eBundeslaender.NRW
                        ' HAM OK
                        If mTeilzeit Then
                            .Add("0", "VOLLZEIT")
                            .Add("1", "TEILZEIT")
                            .Add(mReduzierteArbeitszeit, "ARBEITSZEITREDUZIERTUM")
                        Else
                            .Add("1", "VOLLZEIT")
                            .Add("0", "TEILZEIT")
                            .Add("__________", "ARBEITSZEITREDUZIERTUM")
                        End If

                        ' The limited-fitness-for-service fields exist only for Niedersachsen and
                        ' Hamburg; other states in this group never add BEGRENZT, so forms for
                        ' them must not read it.
                        If Allgemein.Schalter.Bundesland = Declarations.eBundeslaender.Niedersachsen _
                            Or Allgemein.Schalter.Bundesland = Declarations.eBundeslaender.Hamburg Then
                            If mBegrenztDienstfaehig Then
                                .Add("1", "BEGRENZT")
                                .Add(mReduzierteDienstzeit, "BEGRENZTDIENSTFAEHIG")
                            Else
                                .Add("0", "BEGRENZT")
                                .Add("__________", "BEGRENZTDIENSTFAEHIG")
                            End If
                        End If

                        .Add(clsRtm.WSStr(mProzentsatz1, clsCommon.Curr_Digits, False, False), "PROZENT1")
                        .Add(clsRtm.WSStr(mWert1, clsCommon.Curr_Digits, True, False), "WERT1")
                        .Add(clsRtm.WSStr(mWert2, clsCommon.Curr_Digits, True, False), "WERT2")
                        .Add(clsRtm.WSStr(mWert3, clsCommon.Curr_Digits, True, False), "WERT3")
                        .Add(clsRtm.WSStr(mWert4, clsCommon.Curr_Digits, True, False), "WERT4")
                        .Add(clsRtm.WSStr(mJahresWert1, clsCommon.Curr_Digits, True, False), "JAHRESWERT1")
                        .Add(clsRtm.WSStr(mJahresWert2, clsCommon.Curr_Digits, True, False), "JAHRESWERT2")
                        .Add(clsRtm.WSStr(mJahresWert3, clsCommon.Curr_Digits, True, False), "JAHRESWERT3")
                        .Add(clsRtm.WSStr(mJahresWert4, clsCommon.Curr_Digits, True, False), "JAHRESWERT4")
                        .Add(clsRtm.WSStr(mProzentsatz2, clsCommon.Curr_Digits, False, False), "PROZENT2")
                        .Add(clsRtm.WSStr(mProzentsatz3, clsCommon.Curr_Digits, False, False), "PROZENT3")
                        .Add(clsRtm.WSStr(mProzentsatz4, clsCommon.Curr_Digits, False, False), "PROZENT4")
                        .Add(clsRtm.WSStr(mBemessungsgrenze, clsCommon.Curr_Digits, True, False), "BEMESSUNGSGRENZE")
                        .Add(clsRtm.WSStr(mMehrbetrag1, clsCommon.Curr_Digits, True, False), "MEHRBETRAG1")
                        .Add(clsRtm.WSStr(mMehrbetrag2, clsCommon.Curr_Digits, True, False), "MEHRBETRAG2")
                        .Add(clsRtm.WSStr(mMehrbetrag3, clsCommon.Curr_Digits, True, False), "MEHRBETRAG3")
                        .Add(clsRtm.WSStr(mEinbehalteneVerguetung, clsCommon.Curr_Digits, True, False), "EINBEHALTEN")
                        ' Same value as the Saarland ABRSUMME: mAbzuliefern plus the current small
                        ' amounts, without the PKH deduction used in Rheinland-Pfalz.
                        .Add(clsRtm.WSStr(mAbzuliefern + Allgemein.KB2.Summen.Kleinbetraege, clsCommon.Curr_Digits, True, False), "SUMMEABZULIEFERN")

                        If Allgemein.Schalter.Bundesland = Declarations.eBundeslaender.Sachsen Then

                            ' In Sachsen this method also computes and stores the fee and
                            ' Doku-Pauschale amounts to deliver into class fields, which later
                            ' code can read. Each amount is the total minus the retained share,
                            ' passed to clsRtm.Runden with Curr_Digits before formatting.
                            mAbzulieferndeGebuehren = mGebuehren - mGebuehrenanteil
                            mAbzulieferndeDokuPauschale = mDokuPauschale - mDokuAnteil
                            clsRtm.Runden(clsCommon.Curr_Digits, mAbzulieferndeGebuehren, Nothing)
                            clsRtm.Runden(clsCommon.Curr_Digits, mAbzulieferndeDokuPauschale, Nothing)

                            .Add(clsRtm.WSStr(mGebuehrenanteil, clsCommon.Curr_Digits, True, False), "GEBUEHRENANTEIL")
                            .Add(clsRtm.WSStr(mDokuAnteil, clsCommon.Curr_Digits, True, False), "DOKUANTEIL")
                            ' RLPUEBERSCHREITUNG is written as a constant "0" for Sachsen only.
                            .Add("0", "RLPUEBERSCHREITUNG")
                            .Add(clsRtm.WSStr(mAbzulieferndeGebuehren, clsCommon.Curr_Digits, True, False), "ABZULIEFERNDEGEBUEHREN")
                            .Add(clsRtm.WSStr(mAbzulieferndeDokuPauschale, clsCommon.Curr_Digits, True, False), "ABZULIEFERNDEDOKUPAUSCHALE")

                        ElseIf Allgemein.Schalter.Bundesland = Declarations.eBundeslaender.Thueringen Then

                            ' Only Thueringen gets a separate SUMMEPKH key here; mSummePKH also
                            ' feeds ABZUZIEHEN below for all states when PKH is deducted.
                            .Add(clsRtm.WSStr(mSummePKH, clsCommon.Curr_Digits, True, False), "SUMMEPKH")

                        End If

                End Select

                ' HAM OK
                .Add(Monate, "ABRQUARTAL")
                ' ABRQUARTAL above is stored as the Integer Monate, not as a string; ABRJAHR is
                ' the string taken from GVDatum.
                .Add(DateJahr, "ABRJAHR")
                ' Period start and end go through clsCommon.DateTo8, as do the delivery dates
                ' further down.
                .Add(clsCommon.DateTo8(mVonDatum), "ABRVOM")
                .Add(clsCommon.DateTo8(mBisDatum), "ABRBIS")

                ' Jahreswerte kommen erst später
                .Add(clsRtm.WSStr(mGebuehren + mDokuPauschale, clsCommon.Curr_Digits, True, False), "SUMMESP1_2")
                ' The yearly fee total combines the earlier sums mSummeGebuehren and
                ' mSummeDokuPauschale with this period's fees and Doku-Pauschale.
                .Add(clsRtm.WSStr(mSummeDokuPauschale + mSummeGebuehren + mGebuehren + mDokuPauschale, clsCommon.Curr_Digits, True, False), "JAHRESSUMMESP3")
                .Add(clsRtm.WSStr(mVerguetung, clsCommon.Curr_Digits, True, False), "VERGUETUNG")
                .Add(clsRtm.WSStr(mAbzuliefern, clsCommon.Curr_Digits, True, False), "ABZULIEFERN")
                .Add(clsRtm.WSStr(mRestBetrag, clsCommon.Curr_Digits, True, False), "RESTBETRAG")
                ' ABZUZIEHEN adds mSummePKH only when Schalter.AbrechnungPKHEntnehmen is set, e.g.
                ' 100 + 40 gives 140, otherwise 100.
                .Add(clsRtm.WSStr(mAbzuziehen + If(Allgemein.Schalter.AbrechnungPKHEntnehmen, mSummePKH, 0.0),
                                  clsCommon.Curr_Digits, True, False), "ABZUZIEHEN")

                ' Four fixed pairs of delivery date and amount, from mDatumEntn1..4 and
                ' mEntnahme1..4, are always written, whether or not they are filled.
                .Add(clsCommon.DateTo8(mDatumEntn1), "DATUMABGEL1")
                .Add(clsRtm.WSStr(mEntnahme1, clsCommon.Curr_Digits, True, False), "ABGELIEFERT1")
                .Add(clsCommon.DateTo8(mDatumEntn2), "DATUMABGEL2")
                .Add(clsRtm.WSStr(mEntnahme2, clsCommon.Curr_Digits, True, False), "ABGELIEFERT2")
                .Add(clsCommon.DateTo8(mDatumEntn3), "DATUMABGEL3")
                .Add(clsRtm.WSStr(mEntnahme3, clsCommon.Curr_Digits, True, False), "ABGELIEFERT3")
                .Add(clsCommon.DateTo8(mDatumEntn4), "DATUMABGEL4")
                .Add(clsRtm.WSStr(mEntnahme4, clsCommon.Curr_Digits, True, False), "ABGELIEFERT4")

                ' This condition repeats the state group of the Case above except Berlin, so
                ' Berlin gets none of the SP a/c totals. The "a" keys hold earlier sums and the
                ' "c" keys hold those sums plus this period.
                If Allgemein.Schalter.Bundesland = Declarations.eBundeslaender.NRW _
                    Or Allgemein.Schalter.Bundesland = Declarations.eBundeslaender.Sachsen _
                    Or Allgemein.Schalter.Bundesland = Declarations.eBundeslaender.SACHSENANHALT _
                    Or Allgemein.Schalter.Bundesland = Declarations.eBundeslaender.Thueringen _
                    Or Allgemein.Schalter.Bundesland = Declarations.eBundeslaender.Niedersachsen _
                    Or Allgemein.Schalter.Bundesland = Declarations.eBundeslaender.Hamburg _
                    Or Allgemein.Schalter.Bundesland = Declarations.eBundeslaender.NRW Then

                    .Add(clsRtm.WSStr(mSummeGebuehren, clsCommon.Curr_Digits, True, False), "SUMMESP1a")
                    .Add(clsRtm.WSStr(mSummeDokuPauschale, clsCommon.Curr_Digits, True, False), "SUMMESP2a")
                    .Add(clsRtm.WSStr(mSummeDokuPauschale + mSummeGebuehren, clsCommon.Curr_Digits, True, False), "SUMMESP3a")
                    .Add(clsRtm.WSStr(mEinbehalteneVerguetung, clsCommon.Curr_Digits, True, False), "SUMMESP4a")
                    ' SUMMESP5a excludes small amounts from what was already delivered, e.g. 1000
                    ' delivered with 50 small amounts gives 950. SUMMEKLEINBETRAEGE and
                    ' SUMMEBEREITSABGELIEFERT keep the two parts separately.
                    .Add(clsRtm.WSStr(mBereitsAbgeliefert - mSummeKleinBetraege, clsCommon.Curr_Digits, True, False), "SUMMESP5a")
                    .Add(clsRtm.WSStr(mSummeKleinBetraege, clsCommon.Curr_Digits, True, False), "SUMMEKLEINBETRAEGE")
                    .Add(clsRtm.WSStr(mBereitsAbgeliefert, clsCommon.Curr_Digits, True, False), "SUMMEBEREITSABGELIEFERT")
                    .Add(clsRtm.WSStr(mGebuehren + mSummeGebuehren, clsCommon.Curr_Digits, True, False), "SUMMESP1c")
                    .Add(clsRtm.WSStr(mDokuPauschale +
                                      mSummeDokuPauschale, clsCommon.Curr_Digits, True, False), "SUMMESP2c")
                    .Add(clsRtm.WSStr(mGebuehren + mSummeGebuehren + mDokuPauschale + mSummeDokuPauschale,
                                      clsCommon.Curr_Digits, True, False), "SUMMESP3c")
                    .Add(clsRtm.WSStr(mVerguetung + mEinbehalteneVerguetung, clsCommon.Curr_Digits, True, False),
                         "SUMMESP4c")
                    ' SUMMESP5c is SUMMESP5a plus this period's mAbzuliefern.
                    .Add(clsRtm.WSStr(mAbzuliefern + mBereitsAbgeliefert - mSummeKleinBetraege,
                                      clsCommon.Curr_Digits, True, False), "SUMMESP5c")
                    .Add(clsRtm.WSStr(mGebuehrenLfdQuartal, clsCommon.Curr_Digits, True, False), "GEBQUARTAL")
                    .Add(clsRtm.WSStr(mDokuLfdQuartal, clsCommon.Curr_Digits, True, False), "DOKUQUARTAL")

                    ' JAHRESSUMMESP4 adds the Sachsen shares mGebuehrenanteil and mDokuAnteil to
                    ' the retained payment; for other states these fields are used as they are.
                    .Add(clsRtm.WSStr(mEinbehalteneVerguetung + mGebuehrenanteil + mDokuAnteil,
                                      clsCommon.Curr_Digits, True, False), "JAHRESSUMMESP4")
                    .Add(clsRtm.WSStr(mBereitsAbgeliefert - mSummeKleinBetraege + mAbzuliefern,
                                      clsCommon.Curr_Digits, True, False), "JAHRESSUMMESP5")

                End If
            End If

            ' Monate held the quarter number until now; from here it is reused as the slot counter
            ' for the month table, starting at 1.
            Monate = 1

            ' dieses Quartal ist die Abrechnung fällig
            If mMonat Mod 3 = 0 Then
                ' These quarter totals are written only in quarter-end months of the quarterly
                ' run, never for Jahresabschluss.
                If Not Jahresabschluss Then

                    .Add(clsRtm.WSStr(mGebuehrenLfdQuartal, clsCommon.Curr_Digits, True, False), "GEBUEHRENLFDQUARTAL")
                    .Add(clsRtm.WSStr(mDokuLfdQuartal, clsCommon.Curr_Digits, True, False), "DOKULFDQUARTAL")
                    .Add(clsRtm.WSStr(mGebuehrenLfdQuartal + mDokuLfdQuartal, clsCommon.Curr_Digits, True, False), "SUMMEGEBUEHRENLFDQUARTAL")

                    .Add(clsRtm.WSStr(mZusaetzlicheVerguetung, clsCommon.Curr_Digits, True, False), "ZUSAETZLICHEVERGUETUNG")
                    ' SUMMELFDQUARTAL is the quarter's fees plus Doku-Pauschale plus
                    ' mZusaetzlicheVerguetung, e.g. 300 + 50 + 20 gives 370.
                    .Add(clsRtm.WSStr(mGebuehrenLfdQuartal + mDokuLfdQuartal + mZusaetzlicheVerguetung,
                                      clsCommon.Curr_Digits, True, False), "SUMMELFDQUARTAL")
                    .Add(clsRtm.WSStr(mVerguetungQ1, clsCommon.Curr_Digits, True, False), "VERGUETUNGQ1")
                    .Add(clsRtm.WSStr(mVerguetungQ2, clsCommon.Curr_Digits, True, False), "VERGUETUNGQ2")
                    .Add(clsRtm.WSStr(mVerguetungQ3, clsCommon.Curr_Digits, True, False), "VERGUETUNGQ3")
                    .Add(clsRtm.WSStr(mVerguetungQ4, clsCommon.Curr_Digits, True, False), "VERGUETUNGQ4")
                    .Add(clsRtm.WSStr(mVerguetungQ1 + mVerguetungQ2 + mVerguetungQ3 + mVerguetungQ4,
                                      clsCommon.Curr_Digits, True, False), "SUMMEVERGUETUNG")
                    .Add(clsRtm.WSStr(mEinbehalteneVerguetung + mVerguetung, clsCommon.Curr_Digits, True, False),
                         "SUMMEEINBEHALTEN")
                    .Add(clsRtm.WSStr(mAbgeliefertQ1, clsCommon.Curr_Digits, True, False), "ABGELIEFERTQ1")
                    .Add(clsRtm.WSStr(mAbgeliefertQ2, clsCommon.Curr_Digits, True, False), "ABGELIEFERTQ2")
                    .Add(clsRtm.WSStr(mAbgeliefertQ3, clsCommon.Curr_Digits, True, False), "ABGELIEFERTQ3")
                    .Add(clsRtm.WSStr(mAbgeliefertQ4, clsCommon.Curr_Digits, True, False), "ABGELIEFERTQ4")
                    ' Unlike the other amounts here, SUMMEABGELIEFERT passes False as the third
                    ' WSStr argument.
                    .Add(clsRtm.WSStr(mAbgeliefertQ1 + mAbgeliefertQ2 + mAbgeliefertQ3 + mAbgeliefertQ4,
                                      clsCommon.Curr_Digits, False, False), "SUMMEABGELIEFERT")
                    ' INSGESAMTABZULIEFERN is all fees and Doku-Pauschale of the year, earlier
                    ' plus current, minus the payment retained before and now. NOCHABZULIEFERN
                    ' below also subtracts the four quarterly deliveries.
                    .Add(clsRtm.WSStr(mSummeDokuPauschale + mSummeGebuehren + mGebuehren + mDokuPauschale -
                                      mEinbehalteneVerguetung - mVerguetung, clsCommon.Curr_Digits, True, False),
                         "INSGESAMTABZULIEFERN")
                    .Add(clsRtm.WSStr(mSummeDokuPauschale + mSummeGebuehren + mGebuehren + mDokuPauschale -
                                      (mEinbehalteneVerguetung + mVerguetung + mAbgeliefertQ1 + mAbgeliefertQ2 + mAbgeliefertQ3 +
                                       mAbgeliefertQ4), clsCommon.Curr_Digits, True, False), "NOCHABZULIEFERN")
                End If

                ' dieses und vorhergehendes Quartal anzeigen
                If mMonat > 3 Then
                    ' This branch only runs when mMonat is 3, 6, 9 or 12, so VonMonat is the first
                    ' month of the quarter, e.g. 6 gives 4.
                    VonMonat = mMonat - 2
                Else
                    VonMonat = 1
                End If

                ' dieses Jahr
                If Jahresabschluss Then
                    VonMonat = 1
                    ' The annual statement lists all twelve months in slots 1 to 12.
                    BisMonat = 12
                Else
                    ' The quarterly statement lists only the first two months of the quarter from
                    ' stored monthly values, e.g. months 4 and 5 in slots 1 and 2; slot 3 is
                    ' filled afterwards from the current sums.
                    BisMonat = VonMonat + 1
                End If

                ' Each month adds one group of keys, the field prefix plus the slot number, e.g.
                ' EIN1, GEB1; the slot follows Monate, not the calendar month.
                For x = VonMonat To BisMonat
                    ' CType maps month numbers 1 to 12 onto eMonat, the same mapping the annual
                    ' summing loop below relies on.
                    Monat = CType(x, eMonat)
                    .Add(CStr(Allgemein.KB2.Jahreswert(Monat, eJahreswert.KBNummer)), "NR" & Monate)
                    .Add(clsRtm.WSStr(Allgemein.KB2.Jahreswert(Monat, eJahreswert.Eingezahlt), clsCommon.Curr_Digits, True, False), "EIN" & Monate)
                    .Add(clsRtm.WSStr(Allgemein.KB2.Jahreswert(Monat, eJahreswert.Gebuehren), clsCommon.Curr_Digits, True, False), "GEB" & Monate)
                    .Add(clsRtm.WSStr(Allgemein.KB2.Jahreswert(Monat, eJahreswert.Kleinbetraege), clsCommon.Curr_Digits, True, False), "KL" & Monate)
                    .Add(clsRtm.WSStr(Allgemein.KB2.Jahreswert(Monat, eJahreswert.DokuPauschale), clsCommon.Curr_Digits, True, False), "DOK" & Monate)
                    .Add(clsRtm.WSStr(Allgemein.KB2.Jahreswert(Monat, eJahreswert.Wegegeld), clsCommon.Curr_Digits, True, False), "WEG" & Monate)
                    .Add(clsRtm.WSStr(Allgemein.KB2.Jahreswert(Monat, eJahreswert.Reisekosten), clsCommon.Curr_Digits, True, False), "RK" & Monate)
                    .Add(clsRtm.WSStr(Allgemein.KB2.Jahreswert(Monat, eJahreswert.AuslagenPauschale), clsCommon.Curr_Digits, True, False), "AUSL" & Monate)
                    .Add(clsRtm.WSStr(Allgemein.KB2.Jahreswert(Monat, eJahreswert.SonstigeAuslagen), clsCommon.Curr_Digits, True, False), "SAUSL" & Monate)
                    .Add(clsRtm.WSStr(Allgemein.KB2.Jahreswert(Monat, eJahreswert.Ausgezahlt), clsCommon.Curr_Digits, True, False), "AUSZ" & Monate)
                    .Add(clsRtm.WSStr(Allgemein.KB2.Jahreswert(Monat, eJahreswert.WegegeldPKH), clsCommon.Curr_Digits, True, False), "PKHW" & Monate)
                    .Add(clsRtm.WSStr(Allgemein.KB2.Jahreswert(Monat, eJahreswert.AuslagenPKH), clsCommon.Curr_Digits, True, False), "PKHA" & Monate)
                    .Add(clsRtm.WSStr(Allgemein.KB2.Jahreswert(Monat, eJahreswert.EinbehalteneVerguetung), clsCommon.Curr_Digits, True, False), "VERG" & Monate)
                    .Add(clsRtm.WSStr(Allgemein.KB2.Jahreswert(Monat, eJahreswert.AbgelieferteGebuehrenanteile), clsCommon.Curr_Digits, True, False), "ABGEL" & Monate)
                    .Add(clsRtm.WSStr(Allgemein.KB2.Jahreswert(Monat, eJahreswert.Auslagen10B), clsCommon.Curr_Digits, True, False), "AUS10B" & Monate)
                    .Add(clsRtm.WSStr(Allgemein.KB2.Jahreswert(Monat, eJahreswert.Auszahlen10B), clsCommon.Curr_Digits, True, False), "ENTN" & Monate)
                    ' After the loop Monate is 3 in the quarterly run, the slot for the current
                    ' month, and 13 in the annual run, where it is not used further.
                    Monate = Monate + 1
                Next

                ' Slot 3 comes from the live KB2 sums, not from Jahreswert, so the current month
                ' may still change. VERG3 and ABGEL3 take mVerguetung and mAbzuliefern instead of
                ' a KB2 value.
                If Not Jahresabschluss Then
                    ' KB2.Nummer goes into the number slot as an unformatted string, like the
                    ' monthly numbers from Jahreswert.
                    .Add(CStr(Allgemein.KB2.Nummer), "NR" & Monate)
                    .Add(clsRtm.WSStr(Allgemein.KB2.Summen.Eingezahlt, clsCommon.Curr_Digits, True, False), "EIN" & Monate)
                    .Add(clsRtm.WSStr(Allgemein.KB2.Summen.Gebuehren, clsCommon.Curr_Digits, True, False), "GEB" & Monate)
                    .Add(clsRtm.WSStr(Allgemein.KB2.Summen.Kleinbetraege, clsCommon.Curr_Digits, True, False), "KL" & Monate)
                    .Add(clsRtm.WSStr(Allgemein.KB2.Summen.DokuPauschale, clsCommon.Curr_Digits, True, False), "DOK" & Monate)
                    .Add(clsRtm.WSStr(Allgemein.KB2.Summen.Wegegeld, clsCommon.Curr_Digits, True, False), "WEG" & Monate)
                    .Add(clsRtm.WSStr(Allgemein.KB2.Summen.Reisekosten, clsCommon.Curr_Digits, True, False), "RK" & Monate)
                    .Add(clsRtm.WSStr(Allgemein.KB2.Summen.AuslagenPauschale, clsCommon.Curr_Digits, True, False), "AUSL" & Monate)
                    .Add(clsRtm.WSStr(Allgemein.KB2.Summen.AuslagenSp10A, clsCommon.Curr_Digits, True, False), "SAUSL" & Monate)
                    .Add(clsRtm.WSStr(Allgemein.KB2.Summen.AuslagenSp10B, clsCommon.Curr_Digits, True, False), "AUS10B" & Monate)
                    .Add(clsRtm.WSStr(Allgemein.KB2.Summen.Auszuzahlen, clsCommon.Curr_Digits, True, False), "AUSZ" & Monate)
                    .Add(clsRtm.WSStr(Allgemein.KB2.Summen.EntnahmeSp10B, clsCommon.Curr_Digits, True, False), "ENTN" & Monate)
                    .Add(clsRtm.WSStr(Allgemein.KB2.Summen.PKHWegegeld, clsCommon.Curr_Digits, True, False), "PKHW" & Monate)
                    .Add(clsRtm.WSStr(Allgemein.KB2.Summen.PKHAuslagen, clsCommon.Curr_Digits, True, False), "PKHA" & Monate)
                    .Add(clsRtm.WSStr(mVerguetung, clsCommon.Curr_Digits, True, False), "VERG" & Monate)
                    .Add(clsRtm.WSStr(mAbzuliefern, clsCommon.Curr_Digits, True, False), "ABGEL" & Monate)

                    ' The "13" totals are built by reading the three formatted slot strings back
                    ' with WSVal and summing them, so they add rounded displayed values. They also
                    ' require slots 1 to 3 to already exist in the collection. Example: EIN1
                    ' "10,00", EIN2 "5,50", EIN3 "0,00" give EIN13 "15,50".
                    .Add(clsRtm.WSStr(clsRtm.WSVal(.Item("EIN1").ToString) +
                                      clsRtm.WSVal(.Item("EIN2").ToString) + clsRtm.WSVal(.Item("EIN3").ToString),
                                      clsCommon.Curr_Digits, True, False), "EIN13")
                    .Add(clsRtm.WSStr(clsRtm.WSVal(.Item("GEB1").ToString) +
                                      clsRtm.WSVal(.Item("GEB2").ToString) + clsRtm.WSVal(.Item("GEB3").ToString),
                                      clsCommon.Curr_Digits, True, False), "GEB13")
                    .Add(clsRtm.WSStr(clsRtm.WSVal(.Item("KL1").ToString) + clsRtm.WSVal(.Item("KL2").ToString) +
                                      clsRtm.WSVal(.Item("KL3").ToString), clsCommon.Curr_Digits, True, False), "KL13")
                    .Add(clsRtm.WSStr(clsRtm.WSVal(.Item("DOK1").ToString) + clsRtm.WSVal(.Item("DOK2").ToString) +
                                      clsRtm.WSVal(.Item("DOK3").ToString), clsCommon.Curr_Digits, True, False), "DOK13")
                    .Add(clsRtm.WSStr(clsRtm.WSVal(.Item("WEG1").ToString) + clsRtm.WSVal(.Item("WEG2").ToString) +
                                      clsRtm.WSVal(.Item("WEG3").ToString), clsCommon.Curr_Digits, True, False), "WEG13")
                    .Add(clsRtm.WSStr(clsRtm.WSVal(.Item("RK1").ToString) + clsRtm.WSVal(.Item("RK2").ToString) +
                                      clsRtm.WSVal(.Item("RK3").ToString), clsCommon.Curr_Digits, True, False), "RK13")
                    .Add(clsRtm.WSStr(clsRtm.WSVal(.Item("AUSL1").ToString) + clsRtm.WSVal(.Item("AUSL2").ToString) +
                                      clsRtm.WSVal(.Item("AUSL3").ToString), clsCommon.Curr_Digits, True, False), "AUSL13")
                    .Add(clsRtm.WSStr(clsRtm.WSVal(.Item("SAUSL1").ToString) + clsRtm.WSVal(.Item("SAUSL2").ToString) +
                                      clsRtm.WSVal(.Item("SAUSL3").ToString), clsCommon.Curr_Digits, True, False), "SAUSL13")
                    .Add(clsRtm.WSStr(clsRtm.WSVal(.Item("AUSZ1").ToString) + clsRtm.WSVal(.Item("AUSZ2").ToString) +
                                      clsRtm.WSVal(.Item("AUSZ3").ToString), clsCommon.Curr_Digits, True, False), "AUSZ13")
                    .Add(clsRtm.WSStr(clsRtm.WSVal(.Item("ENTN1").ToString) + clsRtm.WSVal(.Item("ENTN2").ToString) +
                                      clsRtm.WSVal(.Item("ENTN3").ToString), clsCommon.Curr_Digits, True, False), "ENTN13")
                    .Add(clsRtm.WSStr(clsRtm.WSVal(.Item("PKHW1").ToString) + clsRtm.WSVal(.Item("PKHW2").ToString) +
                                      clsRtm.WSVal(.Item("PKHW3").ToString), clsCommon.Curr_Digits, True, False), "PKHW13")
                    .Add(clsRtm.WSStr(clsRtm.WSVal(.Item("PKHA1").ToString) + clsRtm.WSVal(.Item("PKHA2").ToString) +
                                      clsRtm.WSVal(.Item("PKHA3").ToString), clsCommon.Curr_Digits, True, False), "PKHA13")
                    .Add(clsRtm.WSStr(clsRtm.WSVal(.Item("VERG1").ToString) + clsRtm.WSVal(.Item("VERG2").ToString) +
                                      clsRtm.WSVal(.Item("VERG3").ToString), clsCommon.Curr_Digits, True, False), "VERG13")
                    .Add(clsRtm.WSStr(clsRtm.WSVal(.Item("ABGEL1").ToString) + clsRtm.WSVal(.Item("ABGEL2").ToString) +
                                      clsRtm.WSVal(.Item("ABGEL3").ToString), clsCommon.Curr_Digits, True, False), "ABGEL13")
                    .Add(clsRtm.WSStr(clsRtm.WSVal(.Item("AUS10B1").ToString) + clsRtm.WSVal(.Item("AUS10B2").ToString) +
                                      clsRtm.WSVal(.Item("AUS10B3").ToString), clsCommon.Curr_Digits, True, False), "AUS10B13")
                Else
                    ' In the annual run the totals come directly from all twelve stored monthly
                    ' values rather than from the formatted slots, so they are not affected by
                    ' display rounding.
                    With Allgemein.KB2
                        Monat = eMonat.Januar
                        ' Starts at eMonat.Januar and repeats until the month passes 12; a
                        ' post-test loop is fine because at least January is always summed.
                        Do
                            JahrEingezahlt += .Jahreswert(Monat, eJahreswert.Eingezahlt)
                            JahrGebuehren += .Jahreswert(Monat, eJahreswert.Gebuehren)
                            JahrKleinbetraege += .Jahreswert(Monat, eJahreswert.Kleinbetraege)
                            JahrDokuPauschale += .Jahreswert(Monat, eJahreswert.DokuPauschale)
                            JahrWegegeld += .Jahreswert(Monat, eJahreswert.Wegegeld)
                            JahrReisekosten += .Jahreswert(Monat, eJahreswert.Reisekosten)
                            JahrAuslagen += .Jahreswert(Monat, eJahreswert.AuslagenPauschale)
                            JahrAuslagenSP10A += .Jahreswert(Monat, eJahreswert.SonstigeAuslagen)
                            JahrAuszuzahlen += .Jahreswert(Monat, eJahreswert.Ausgezahlt)
                            JahrPKHWegegeld += .Jahreswert(Monat, eJahreswert.WegegeldPKH)
                            JahrPKHAuslagen += .Jahreswert(Monat, eJahreswert.AuslagenPKH)
                            JahrVerguetung += .Jahreswert(Monat, eJahreswert.EinbehalteneVerguetung)
                            JahrAbgeliefert += .Jahreswert(Monat, eJahreswert.AbgelieferteGebuehrenanteile)
                            JahrAuslagenSP10B += .Jahreswert(Monat, eJahreswert.Auslagen10B)
                            JahrEntnahmeSP10B += .Jahreswert(Monat, eJahreswert.Auszahlen10B)
                            Monat = CType(Monat + 1, eMonat)
                        Loop While Monat <= 12
                    End With
                    ' This inner With again targets Allgemein.CVars, while the outer With already
                    ' points to it; the keys share the "13" suffix with the quarterly totals so
                    ' that the code below works for both modes.
                    With Allgemein.CVars
                        .Add(clsRtm.WSStr(JahrEingezahlt, clsCommon.Curr_Digits, True, False), "EIN13")
                        .Add(clsRtm.WSStr(JahrGebuehren, clsCommon.Curr_Digits, True, False), "GEB13")
                        .Add(clsRtm.WSStr(JahrKleinbetraege, clsCommon.Curr_Digits, True, False), "KL13")
                        .Add(clsRtm.WSStr(JahrDokuPauschale, clsCommon.Curr_Digits, True, False), "DOK13")
                        .Add(clsRtm.WSStr(JahrWegegeld, clsCommon.Curr_Digits, True, False), "WEG13")
                        .Add(clsRtm.WSStr(JahrReisekosten, clsCommon.Curr_Digits, True, False), "RK13")
                        .Add(clsRtm.WSStr(JahrAuslagen, clsCommon.Curr_Digits, True, False), "AUSL13")
                        .Add(clsRtm.WSStr(JahrAuslagenSP10A, clsCommon.Curr_Digits, True, False), "SAUSL13")
                        .Add(clsRtm.WSStr(JahrAuszuzahlen, clsCommon.Curr_Digits, True, False), "AUSZ13")
                        .Add(clsRtm.WSStr(JahrPKHWegegeld, clsCommon.Curr_Digits, True, False), "PKHW13")
                        .Add(clsRtm.WSStr(JahrPKHAuslagen, clsCommon.Curr_Digits, True, False), "PKHA13")
                        .Add(clsRtm.WSStr(JahrVerguetung, clsCommon.Curr_Digits, True, False), "VERG13")
                        .Add(clsRtm.WSStr(JahrAbgeliefert, clsCommon.Curr_Digits, True, False), "ABGEL13")
                        ' The total for Sp. 10B expenses is stored under the key AUS10B, not
                        ' AUS10B13 as in the quarterly run, so forms reading AUS10B13 find it only
                        ' in the quarterly run.
                        .Add(clsRtm.WSStr(JahrAuslagenSP10B, clsCommon.Curr_Digits, True, False), "AUS10B")
                        .Add(clsRtm.WSStr(JahrEntnahmeSP10B, clsCommon.Curr_Digits, True, False), "ENTN13")
                    End With
                End If

                ' Both modes end with EIN13 existing, so SUMMEEINGEZAHLT can always be derived
                ' from it by parsing and reformatting.
                .Add(clsRtm.WSStr(clsRtm.WSVal(.Item("EIN13").ToString), clsCommon.Curr_Digits, True, False),
                     "SUMMEEINGEZAHLT")
                ' SUMMEGEBUEHREN adds Doku-Pauschale to the fees, e.g. GEB13 "200,00" plus DOK13
                ' "30,00" gives "230,00".
                .Add(
                    clsRtm.WSStr(
                        clsRtm.WSVal(.Item("GEB13").ToString) +
                        clsRtm.WSVal(.Item("DOK13").ToString), clsCommon.Curr_Digits, True, False), "SUMMEGEBUEHREN")
            End If
        End With

    End Sub

End Class
