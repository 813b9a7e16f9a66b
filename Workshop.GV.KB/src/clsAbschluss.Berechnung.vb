' Works out a period's settlement figures: the retained compensation, the amount to remit, and the
' remainder after withdrawals, small amounts and PKH expenses. RechneBW, RechneHessen and
' RechneSaar are alternative calculations for different Bundesland rules. All three read and write
' the same class-level m-fields, so inputs such as mGebuehren, mProzentsatz1 and the mEntnahme
' fields must be set before calling them. RechneBW first calls LiesAbschluesse and then works on
' year-to-date totals as well as the current period. It also adds the results to running
' per-quarter sums, so calling it twice for one period counts that period twice.
Partial Public Class clsAbschluss
    Inherits WSRtmNet.WSClass

#Region "Member der Klasse"

#End Region

#Region "Steuerelemente"
    ''' <summary>
    ''' Control and page numbers for the wizard. The numbering restarts for each group (ctMonat and
    ''' ctVonDatum are both 1, and assPageFertigstellen equals nPages), so a value only identifies a
    ''' control together with its page.
    ''' </summary>
    Private Enum eAssCtrls
        btnVorschau = 30
        nPages = 3
        assPageGrunddaten = 1
        assPageEinstellungen = 2
        assPageFertigstellen = 3
        ctMonat = 1
        ctZusaetzlVerguetung = 2
        ctBemessungsgrenze = 3
        ctProzentsatz1 = 4
        ctMehrbetrag1 = 5
        ctProzentsatz2 = 6
        ctMehrbetrag2 = 7
        ctProzentsatz3 = 8
        ctMehrbetrag3 = 9
        ctProzentsatz4 = 10
        ctDatumEntnahme1 = 11
        ctEntnahme1 = 12
        ctDatumEntnahme2 = 13
        ctEntnahme2 = 14
        ctDatumEntnahme3 = 15
        ctEntnahme3 = 16
        ctDatumEntnahme4 = 17
        ctEntnahme4 = 18
        ctTeilzeitVollzeit = 19
        ctReduzierteArbeitszeit = 20
        ctDebitorenkonto = 21
        ctIBANGV = 22
        ctInfo = 23
        ctEMailAbrSchein = 24
        ctEMailSchlusszusammenstellung = 25
        ctBegrenztDienstfaehig = 26
        ctReduzierteDienstzeit = 27
        ctLandgerichtsBezirk = 28
        ctSignieren = 29
        ctVonDatum = 1
        ctBisDatum = 2
        ctDevName = 3
        ctMitUnterschrift = 4
        ctPrivatUeberweisen = 5
        ctKontofuehrung = 6
        cteLabel3_1 = 1
        ctKonto = 2
        ctBLZ = 3
        ctBank = 4
    End Enum
#End Region

    Private Sub RechneBW()

        Dim Buffer As Double
        Dim Differenz As Double

        Dim Differenz1 As Double
        Dim Differenz2 As Double

        Dim Buffer1 As Double
        Dim Buffer2 As Double

        LiesAbschluesse()

        ' Year-to-date basis: this period's fees and documentation flat rates plus the sums
        ' already booked. The threshold and the bands below are measured against this total, not
        ' against the current period alone.
        Buffer = mGebuehren + mDokuPauschale + mSummeGebuehren + mSummeDokuPauschale

        mGebuehrenLfdQuartal += mGebuehren
        mDokuLfdQuartal += mDokuPauschale

        WSRtmNet.clsRtm.Runden(WSRtmNet.clsCommon.Curr_Digits, Buffer)

        ' Whole total within the threshold: one flat rate applies. For example, Buffer 10000 and
        ' mProzentsatz1 50 give 5000. Subtracting mEinbehalteneVerguetung 3000 leaves 2000 for
        ' this period.
        If Buffer <= mBemessungsgrenze Then

            mVerguetung = Buffer * mProzentsatz1 * 0.01
            WSRtmNet.clsRtm.Runden(WSRtmNet.clsCommon.Curr_Digits, mVerguetung)

            mJahresWert1 = Buffer
            mWert1 = mVerguetung

            mVerguetung -= mEinbehalteneVerguetung

            ' In Hamburg and Niedersachsen, the fee share and the documentation share are also
            ' split out at the same rate, together with the amounts left over to remit.
            If GVDaten.Allgemein.Schalter.Bundesland = WSRtmNet.Declarations.eBundeslaender.Hamburg Or GVDaten.Allgemein.Schalter.Bundesland = WSRtmNet.Declarations.eBundeslaender.NIEDERSACHSEN Then

                mGebuehrenanteil = mGebuehren * mProzentsatz1 * 0.01
                WSRtmNet.clsRtm.Runden(WSRtmNet.clsCommon.Curr_Digits, mGebuehrenanteil)

                mDokuAnteil = mDokuPauschale * mProzentsatz1 * 0.01
                WSRtmNet.clsRtm.Runden(WSRtmNet.clsCommon.Curr_Digits, mDokuAnteil)

                mAbzulieferndeGebuehren = mGebuehren - mGebuehrenanteil
                WSRtmNet.clsRtm.Runden(WSRtmNet.clsCommon.Curr_Digits, mAbzulieferndeGebuehren)

                mAbzulieferndeDokuPauschale = mDokuPauschale - mDokuAnteil
                WSRtmNet.clsRtm.Runden(WSRtmNet.clsCommon.Curr_Digits, mAbzulieferndeDokuPauschale)

            End If

        Else

            mVerguetung = mBemessungsgrenze * mProzentsatz1 * 0.01
            mWert1 = mVerguetung

            mJahresWert1 = mBemessungsgrenze

            ' Tiered bands. For example, take a threshold of 20000, mMehrbetrag1 30000,
            ' mMehrbetrag2 40000 and Buffer 35000. Buffer1 is 15000, capped at Differenz1 to give
            ' 10000. Buffer2 is 5000, under its cap of 10000. Buffer minus mMehrbetrag2 is -5000,
            ' so the fourth band adds nothing.
            If Not (GVDaten.Allgemein.Schalter.Bundesland = WSRtmNet.Declarations.eBundeslaender.Hamburg Or GVDaten.Allgemein.Schalter.Bundesland = WSRtmNet.Declarations.eBundeslaender.NIEDERSACHSEN) Then

                Differenz1 = mMehrbetrag1 - mBemessungsgrenze
                Differenz2 = mMehrbetrag2 - mMehrbetrag1

                Buffer1 = Buffer - mBemessungsgrenze
                Buffer2 = Buffer - mMehrbetrag1

                WSRtmNet.clsRtm.Runden(WSRtmNet.clsCommon.Curr_Digits, Buffer1)
                WSRtmNet.clsRtm.Runden(WSRtmNet.clsCommon.Curr_Digits, Buffer2)

                If Buffer1 > Differenz1 Then Buffer1 = Differenz1
                If Buffer2 > Differenz2 Then Buffer2 = Differenz2

                ' A total below mMehrbetrag1 makes Buffer2 negative. The greater-than-zero checks
                ' leave such bands out.
                If Buffer1 > 0 Then

                    mWert2 = Buffer1 * mProzentsatz2 * 0.01
                    mJahresWert2 = Buffer1
                    mVerguetung += mWert2
                End If
                If Buffer2 > 0 Then

                    mWert3 = Buffer2 * mProzentsatz3 * 0.01
                    mVerguetung += mWert3
                    mJahresWert3 = Buffer2
                End If

                ' This band has no upper cap; everything above mMehrbetrag2 is taken at
                ' Prozentsatz4.
                If Buffer - mMehrbetrag2 > 0 Then
                    mJahresWert4 = Buffer - mMehrbetrag2
                    mWert4 = mJahresWert4 * mProzentsatz4 * 0.01
                    mVerguetung += mWert4
                End If

                mVerguetung -= mEinbehalteneVerguetung

            Else

                ' Hamburg and Niedersachsen above the threshold: mProzentsatz1 applies up to the
                ' threshold and mProzentsatz2 to everything above it, with no further bands.
                mVerguetung = (mSummeGebuehren + mSummeDokuPauschale + mGebuehren + mDokuPauschale - mBemessungsgrenze) * mProzentsatz2 * 0.01 + mBemessungsgrenze * mProzentsatz1 * 0.01 - mEinbehalteneVerguetung

                ' The period's compensation is split in proportion to fees versus documentation
                ' flat rate. For example, fees 300, flat rate 100 and compensation 200 give a fee
                ' share of 150 and a documentation share of 50. With both inputs zero, the whole
                ' amount goes to the fee share, which avoids dividing by zero.
                If mGebuehren + mDokuPauschale <> 0 Then
                    mGebuehrenanteil = mVerguetung * (mGebuehren / (mGebuehren + mDokuPauschale))
                Else
                    mGebuehrenanteil = mVerguetung
                End If
                WSRtmNet.clsRtm.Runden(WSRtmNet.clsCommon.Curr_Digits, mGebuehrenanteil)
                mDokuAnteil = mVerguetung - mGebuehrenanteil
                WSRtmNet.clsRtm.Runden(WSRtmNet.clsCommon.Curr_Digits, mDokuAnteil)

                If Buffer > mBemessungsgrenze Then

                    mWert2 = (Buffer - mBemessungsgrenze) * mProzentsatz2 * 0.01
                    WSRtmNet.clsRtm.Runden(WSRtmNet.clsCommon.Curr_Digits, mWert2)

                End If
            End If
        End If

        WSRtmNet.clsRtm.Runden(WSRtmNet.clsCommon.Curr_Digits, mWert1)
        WSRtmNet.clsRtm.Runden(WSRtmNet.clsCommon.Curr_Digits, mWert2)
        WSRtmNet.clsRtm.Runden(WSRtmNet.clsCommon.Curr_Digits, mWert3)
        WSRtmNet.clsRtm.Runden(WSRtmNet.clsCommon.Curr_Digits, mWert4)
        WSRtmNet.clsRtm.Runden(WSRtmNet.clsCommon.Curr_Digits, mEinbehalteneVerguetung)
        WSRtmNet.clsRtm.Runden(WSRtmNet.clsCommon.Curr_Digits, mVerguetung)

        ' After each part is rounded, the total is forced to equal the sum of the rounded parts
        ' minus the retained amount. For example, parts of 100.004 and 50.004 round to 150.00,
        ' while their total rounds to 150.01. Differenz is then -0.01 and brings the total back to
        ' 150.00.
        Differenz = mWert1 + mWert2 + mWert3 + mWert4 - mEinbehalteneVerguetung - mVerguetung

        WSRtmNet.clsRtm.Runden(WSRtmNet.clsCommon.Curr_Digits, Differenz)

        If Differenz <> 0 Then mVerguetung += Differenz

        ' The four withdrawals are subtracted from the remainder below. The coverage check also
        ' compares against them.
        mAbzuziehen = mEntnahme1 + mEntnahme2 + mEntnahme3 + mEntnahme4

        If GVDaten.Allgemein.Schalter.Bundesland = WSRtmNet.Declarations.eBundeslaender.Hamburg Then

            mAbzuliefern = mGebuehren + mDokuPauschale - mVerguetung
        Else

            'Maß genommen am LAG Koblenz, das dieselben Werte in der Bemessungsgrenze hat
            'wie es dort ganz oben steht, werden die zwei addierten Positionen bereits vorher
            'kaufmännisch gerundet => 0,73 statt 0,72

            WSRtmNet.clsRtm.Runden(WSRtmNet.clsCommon.Curr_Digits, mVerguetung)

            mAbzuliefern = mGebuehren + mDokuPauschale - mVerguetung
        End If

        WSRtmNet.clsRtm.Runden(WSRtmNet.clsCommon.Curr_Digits, mAbzuliefern)

        ' mKeineDeckung becomes True when the remittance plus small amounts does not exceed
        ' withdrawals plus PKH expenses. Equality also counts as no coverage. In Hamburg and
        ' Bremen, this block changes neither mKeineDeckung nor mSummePKH.
        If GVDaten.Allgemein.Schalter.AbrechnungPKHEntnehmen Then
            'Nur dann prüfen
            If Not GVDaten.Allgemein.Schalter.Bundesland = WSRtmNet.Declarations.eBundeslaender.Hamburg And Not GVDaten.Allgemein.Schalter.Bundesland = WSRtmNet.Declarations.eBundeslaender.Bremen Then

                mSummePKH = WSRtmNet.clsRtm.Runden(WSRtmNet.clsCommon.Curr_Digits, GVDaten.Allgemein.KB2.Summen.PKHAuslagen + GVDaten.Allgemein.KB2.Summen.PKHWegegeld)

                If mAbzuliefern + GVDaten.Allgemein.KB2.Summen.Kleinbetraege > mAbzuziehen + mSummePKH Then
                    mKeineDeckung = False
                Else
                    mKeineDeckung = True
                End If
            End If

        Else
            mKeineDeckung = False
        End If

        mRestBetrag = mAbzuliefern + GVDaten.Allgemein.KB2.Summen.Kleinbetraege - mAbzuziehen
        ' The PKH sum is subtracted here using whatever mSummePKH currently holds.
        If GVDaten.Allgemein.Schalter.AbrechnungPKHEntnehmen Then mRestBetrag -= mSummePKH

        ' In Hamburg, PKH expenses are taken off only when the remainder exceeds them, so this
        ' step never lowers a remainder to zero or below.
        If GVDaten.Allgemein.Schalter.Bundesland = WSRtmNet.Declarations.eBundeslaender.Hamburg Then
            Buffer = GVDaten.Allgemein.KB2.Summen.PKHAuslagen + GVDaten.Allgemein.KB2.Summen.PKHWegegeld
            WSRtmNet.clsRtm.Runden(WSRtmNet.clsCommon.Curr_Digits, Buffer)

            If mRestBetrag > Buffer Then mRestBetrag -= Buffer
        End If

        WSRtmNet.clsRtm.Runden(WSRtmNet.clsCommon.Curr_Digits, mRestBetrag)

        ' The period's compensation and remittance are added to the accumulators of the quarter in
        ' mDiesesQuartal. A value outside 1 to 4 adds nothing.
        Select Case mDiesesQuartal
            Case 1
                mVerguetungQ1 += mVerguetung
                mAbgeliefertQ1 += mAbzuliefern
            Case 2
                mVerguetungQ2 += mVerguetung
                mAbgeliefertQ2 += mAbzuliefern
            Case 3
                mVerguetungQ3 += mVerguetung
                mAbgeliefertQ3 += mAbzuliefern
            Case 4
                mVerguetungQ4 += mVerguetung
                mAbgeliefertQ4 += mAbzuliefern
        End Select

        WSRtmNet.clsRtm.Runden(WSRtmNet.clsCommon.Curr_Digits, mVerguetungQ1)
        WSRtmNet.clsRtm.Runden(WSRtmNet.clsCommon.Curr_Digits, mVerguetungQ2)
        WSRtmNet.clsRtm.Runden(WSRtmNet.clsCommon.Curr_Digits, mVerguetungQ3)
        WSRtmNet.clsRtm.Runden(WSRtmNet.clsCommon.Curr_Digits, mVerguetungQ4)

        WSRtmNet.clsRtm.Runden(WSRtmNet.clsCommon.Curr_Digits, mAbgeliefertQ1)
        WSRtmNet.clsRtm.Runden(WSRtmNet.clsCommon.Curr_Digits, mAbgeliefertQ2)
        WSRtmNet.clsRtm.Runden(WSRtmNet.clsCommon.Curr_Digits, mAbgeliefertQ3)
        WSRtmNet.clsRtm.Runden(WSRtmNet.clsCommon.Curr_Digits, mAbgeliefertQ4)

    End Sub

    ''' <summary>
    ''' Compensation comes from fees alone at mProzentsatz1, and PKH expenses are deducted from the
    ''' remittance only if they fit. For example, fees 1000 at 40 percent give 400 and leave 600. A
    ''' PKH sum of 700 exceeds that, so mAbzuliefern stays 600 and mZuvielPKH is set.
    ''' </summary>
    Private Sub RechneHessen()

        Dim Buffer As Double

        mSummePKH = GVDaten.Allgemein.KB2.Summen.PKHAuslagen + GVDaten.Allgemein.KB2.Summen.PKHWegegeld
        WSRtmNet.clsRtm.Runden(WSRtmNet.clsCommon.Curr_Digits, mSummePKH)

        mVerguetung = mGebuehren * mProzentsatz1 * 0.01
        WSRtmNet.clsRtm.Runden(WSRtmNet.clsCommon.Curr_Digits, mVerguetung)

        Buffer = mGebuehren - mVerguetung
        WSRtmNet.clsRtm.Runden(WSRtmNet.clsCommon.Curr_Digits, Buffer)

        If mSummePKH <= Buffer Then
            mAbzuliefern = mGebuehren - mVerguetung - mSummePKH
            mZuvielPKH = False
        Else
            mAbzuliefern = mGebuehren - mVerguetung
            mZuvielPKH = True
        End If
        WSRtmNet.clsRtm.Runden(WSRtmNet.clsCommon.Curr_Digits, mAbzuliefern)

        mAbzuziehen = mEntnahme1 + mEntnahme2 + mEntnahme3 + mEntnahme4
        WSRtmNet.clsRtm.Runden(WSRtmNet.clsCommon.Curr_Digits, mAbzuziehen)

        mRestBetrag = mAbzuliefern + GVDaten.Allgemein.KB2.Summen.Kleinbetraege - mAbzuziehen
        WSRtmNet.clsRtm.Runden(WSRtmNet.clsCommon.Curr_Digits, mRestBetrag)

        ' Sum of the documentation flat rate and the compensation, kept for the settlement output.
        mSummeSP1_3 = GVDaten.Allgemein.KB2.Summen.DokuPauschale + mVerguetung
        WSRtmNet.clsRtm.Runden(WSRtmNet.clsCommon.Curr_Digits, mSummeSP1_3)

        ' Total of PKH and the expense columns, less the Sp10B withdrawal, reported as the Hessen
        ' withdrawals.
        mSummeEntnahmenHessen = mSummePKH + GVDaten.Allgemein.KB2.Summen.DokuPauschale + GVDaten.Allgemein.KB2.Summen.Wegegeld + GVDaten.Allgemein.KB2.Summen.Reisekosten + GVDaten.Allgemein.KB2.Summen.AuslagenPauschale + GVDaten.Allgemein.KB2.Summen.AuslagenSp10A - GVDaten.Allgemein.KB2.Summen.EntnahmeSp10B
        mSummeEntnahmenHessen = WSRtmNet.clsRtm.Runden(WSRtmNet.clsCommon.Curr_Digits, mSummeEntnahmenHessen)

    End Sub

    ''' <summary>
    ''' A single rate applies to fees plus documentation flat rate, with no threshold and no bands.
    ''' Nothing is accumulated per quarter.
    ''' </summary>
    Private Sub RechneSaar()

        mVerguetung = (mGebuehren + mDokuPauschale) * mProzentsatz1 * 0.01
        WSRtmNet.clsRtm.Runden(WSRtmNet.clsCommon.Curr_Digits, mVerguetung)

        mAbzuliefern = mGebuehren + mDokuPauschale - mVerguetung
        WSRtmNet.clsRtm.Runden(WSRtmNet.clsCommon.Curr_Digits, mAbzuliefern)

        mAbzuziehen = mEntnahme1 + mEntnahme2 + mEntnahme3 + mEntnahme4
        WSRtmNet.clsRtm.Runden(WSRtmNet.clsCommon.Curr_Digits, mAbzuziehen)

        mRestBetrag = mAbzuliefern + GVDaten.Allgemein.KB2.Summen.Kleinbetraege - mAbzuziehen

        ' The PKH expenses are subtracted unrounded and only when the PKH switch is set. The
        ' remainder is then rounded as a whole.
        If GVDaten.Allgemein.Schalter.AbrechnungPKHEntnehmen Then
            mRestBetrag = mRestBetrag - GVDaten.Allgemein.KB2.Summen.PKHAuslagen - GVDaten.Allgemein.KB2.Summen.PKHWegegeld
        End If

        WSRtmNet.clsRtm.Runden(WSRtmNet.clsCommon.Curr_Digits, mRestBetrag)

    End Sub

    ''' <summary>
    ''' When the wizard raises DisposeWS, this object is disposed. Cancel is left as passed in.
    ''' </summary>
    Private Sub Assi_DisposeWS(sender As Object, ByRef Cancel As Boolean) Handles Assi.DisposeWS
        Me.Dispose()
    End Sub

End Class
