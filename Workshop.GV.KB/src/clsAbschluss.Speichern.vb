' Saves a closing record, fills in per-state default thresholds and percentages, and sets up the
' titles of a three-step wizard for the clsAbschluss class. SaveData reads the KB2 totals in
' Allgemein and the class's own m-prefixed amounts and writes them as formatted text into a new
' Abschluesse record. UpdateGrunddaten sets those m-prefixed thresholds and percentages from
' Allgemein.Schalter.Bundesland. Assi_AssInitialize runs when the wizard raises AssInitialize and
' uses the same state setting for its caption.
Imports Workshop.GVDaten
Imports Workshop.WSRtmNet
Imports Workshop.WSRtmNet.clsRtm
Imports Workshop.WSRtmNet.Declarations
Partial Public Class clsAbschluss
    Inherits WSClass

    Private Sub SaveData()
        Dim rec As clsWSRecord
        ' Add(False) can return Nothing, and in that case the method returns without storing
        ' anything.
        rec = DBs.Abschluesse.Records.Add(False)

        If rec Is Nothing Then Return
        With rec
            ' Field 1 is built from the last four characters of mVonDatum followed by characters 3
            ' and 4, so a value such as "15032024" is stored as "202403".
            .Fields(1) = String.Concat(Right$(mVonDatum, 4), Mid$(mVonDatum, 3, 2))
            .Fields(2) = CStr(Allgemein.KB2.Nummer)
            ' Each amount is turned into text by WSStr with Curr_Digits places, so every amount
            ' field is stored in the same number format.
            .Fields(3) = WSStr(Allgemein.KB2.Summen.Eingezahlt, Curr_Digits, False, False)
            .Fields(4) = WSStr(Allgemein.KB2.Summen.Gebuehren, Curr_Digits, False, False)
            .Fields(5) = WSStr(Allgemein.KB2.Summen.Kleinbetraege, Curr_Digits, False, False)
            .Fields(6) = WSStr(Allgemein.KB2.Summen.DokuPauschale, Curr_Digits, False, False)
            .Fields(7) = WSStr(Allgemein.KB2.Summen.Wegegeld, Curr_Digits, False, False)
            .Fields(8) = WSStr(Allgemein.KB2.Summen.Reisekosten, Curr_Digits, False, False)
            .Fields(9) = WSStr(Allgemein.KB2.Summen.AuslagenPauschale, Curr_Digits, False, False)
            .Fields(10) = WSStr(Allgemein.KB2.Summen.AuslagenSp10A, Curr_Digits, False, False)
            .Fields(11) = WSStr(Allgemein.KB2.Summen.Auszuzahlen, Curr_Digits, False, False)
            .Fields(12) = WSStr(Allgemein.KB2.Summen.PKHWegegeld, Curr_Digits, False, False)
            .Fields(13) = WSStr(Allgemein.KB2.Summen.PKHAuslagen, Curr_Digits, False, False)
            .Fields(14) = WSStr(mVerguetung, Curr_Digits, False, False)
            ' Field 15 adds the KB2 Kleinbetraege total to mAbzuliefern, so the stored figure is
            ' larger than the class field alone.
            .Fields(15) = WSStr(mAbzuliefern + Allgemein.KB2.Summen.Kleinbetraege, Curr_Digits, False, False)
            .Fields(16) = WSStr(mGebuehren + mDokuPauschale, Curr_Digits, False, False)
            .Fields(17) = WSStr(mAbzuziehen, Curr_Digits, False, False)
            ' Field 18 sums the class's own fees and Doku amounts with mSummeGebuehren and
            ' mSummeDokuPauschale, while field 16 holds only the first two.
            .Fields(18) = WSStr(mGebuehren + mDokuPauschale + mSummeGebuehren + mSummeDokuPauschale, Curr_Digits, False, False)
            .Fields(19) = WSStr(mRestBetrag, Curr_Digits, False, False)
            .Fields(20) = WSStr(mZusaetzlicheVerguetung, Curr_Digits, False, False)
            .Fields(21) = WSStr(Allgemein.KB2.Summen.AuslagenSp10B, Curr_Digits, False, False)
            .Fields(22) = WSStr(Allgemein.KB2.Summen.EntnahmeSp10B, Curr_Digits, False, False)
            ' Field 23 is set only for Hessen, and for other states it is never assigned here.
            If Allgemein.Schalter.Bundesland = eBundeslaender.Hessen Then
                .Fields(23) = WSStr(mKontoFuehrung, Curr_Digits, False, False)
            End If
            ' Update is called once, after every field, including the Hessen-only one, has been
            ' assigned.
            .Update()
        End With
    End Sub

    ''' <summary>
    ''' Fills in state defaults for values that are zero or negative and keeps values that are
    ''' already positive, with the exceptions noted below. States with no Case leave every value
    ''' unchanged.
    ''' </summary>
    Private Sub UpdateGrunddaten()
        Select Case Allgemein.Schalter.Bundesland
            Case eBundeslaender.Hessen
                If mProzentsatz1 <= 0.0 Then mProzentsatz1 = 63.0

            Case eBundeslaender.MECKPOMM
                ' Mecklenburg-Vorpommern treats 65 as a minimum, so a positive 60 is still raised
                ' to 65.
                If mProzentsatz1 < 65.0 Then mProzentsatz1 = 65.0

            Case eBundeslaender.NRW
                Dim Anhebung As Boolean
                ' Anhebung is true when the last four characters of GVDatum, read as a number, are
                ' above 2022, for example 2023.
                Anhebung = (IntVal(Right$(Allgemein.GVDatum, 4)) > 2022)

                ' In NRW an unset value gets the lower default even when Anhebung is true, while a
                ' positive value is replaced by the higher one. With a year of 2023, a
                ' Bemessungsgrenze of 0 becomes 15000, but 12000 becomes 20000.
                If mBemessungsgrenze <= 0.0 Then
                    mBemessungsgrenze = 15000.0
                ElseIf Anhebung Then
                    mBemessungsgrenze = 20000.0
                End If
                If mMehrbetrag1 <= 0.0 Then
                    mMehrbetrag1 = 22500.0
                ElseIf Anhebung Then
                    mMehrbetrag1 = 30000.0
                End If
                If mMehrbetrag2 <= 0.0 Then
                    mMehrbetrag2 = 37500.0
                ElseIf Anhebung Then
                    mMehrbetrag2 = 50000.0
                End If
                ' mMehrbetrag3 is overwritten with mMehrbetrag2 whether or not it already held a
                ' value.
                mMehrbetrag3 = mMehrbetrag2

                If mProzentsatz1 <= 0.0 Then mProzentsatz1 = 61.0
                If mProzentsatz2 <= 0.0 Then mProzentsatz2 = 65.0
                If mProzentsatz3 <= 0.0 Then mProzentsatz3 = 70.0
                If mProzentsatz4 <= 0.0 Then mProzentsatz4 = 50.0

            Case eBundeslaender.RHEINLANDPFALZ
                If mBemessungsgrenze <= 0.0 Then mBemessungsgrenze = 20000.0
                If mMehrbetrag1 <= 0.0 Then mMehrbetrag1 = 30000.0
                If mMehrbetrag2 <= 0.0 Then mMehrbetrag2 = 50000.0
                mMehrbetrag3 = mMehrbetrag2

                If mProzentsatz1 <= 0.0 Then mProzentsatz1 = 62.0
                If mProzentsatz2 <= 0.0 Then mProzentsatz2 = 65.0
                If mProzentsatz3 <= 0.0 Then mProzentsatz3 = 70.0
                If mProzentsatz4 <= 0.0 Then mProzentsatz4 = 50.0

            ' These three states share one set of defaults.
            Case eBundeslaender.Bayern, eBundeslaender.Brandenburg, eBundeslaender.SACHSENANHALT
                If mBemessungsgrenze <= 0.0 Then mBemessungsgrenze = 10000.0
                If mMehrbetrag1 <= 0.0 Then mMehrbetrag1 = 30000.0
                If mMehrbetrag2 <= 0.0 Then mMehrbetrag2 = 50000.0
                mMehrbetrag3 = mMehrbetrag2

                If mProzentsatz1 <= 0.0 Then mProzentsatz1 = 62.0
                If mProzentsatz2 <= 0.0 Then mProzentsatz2 = 65.0
                If mProzentsatz3 <= 0.0 Then mProzentsatz3 = 70.0
                If mProzentsatz4 <= 0.0 Then mProzentsatz4 = 50.0

            Case eBundeslaender.BADENW
                If mBemessungsgrenze <= 0.0 Then mBemessungsgrenze = 30000.0
                If mMehrbetrag1 <= 0.0 Then mMehrbetrag1 = 40000.0
                If mMehrbetrag2 <= 0.0 Then mMehrbetrag2 = 50000.0
                mMehrbetrag3 = mMehrbetrag2

                If mProzentsatz1 <= 0.0 Then mProzentsatz1 = 60.0
                If mProzentsatz2 <= 0.0 Then mProzentsatz2 = 65.0
                If mProzentsatz3 <= 0.0 Then mProzentsatz3 = 70.0
                If mProzentsatz4 <= 0.0 Then mProzentsatz4 = 50.0

            Case eBundeslaender.Sachsen
                If mBemessungsgrenze <= 0.0 Then mBemessungsgrenze = 10000.0
                If mMehrbetrag1 <= 0.0 Then mMehrbetrag1 = 30000.0
                If mMehrbetrag2 <= 0.0 Then mMehrbetrag2 = 50000.0
                mMehrbetrag3 = mMehrbetrag2

                If mProzentsatz1 <= 0.0 Then mProzentsatz1 = 64.0
                If mProzentsatz2 <= 0.0 Then mProzentsatz2 = 67.0
                If mProzentsatz3 <= 0.0 Then mProzentsatz3 = 70.0
                If mProzentsatz4 <= 0.0 Then mProzentsatz4 = 50.0

            Case eBundeslaender.SCHLESWIG
                ' Schleswig sets only the Bemessungsgrenze, Mehrbetrag1 and the first two
                ' percentages, and it leaves mMehrbetrag2 and mMehrbetrag3 as they were.
                If mBemessungsgrenze <= 0.0 Then mBemessungsgrenze = 50000.0
                If mMehrbetrag1 <= 0.0 Then mMehrbetrag1 = 50000.0

                If mProzentsatz1 <= 0.0 Then mProzentsatz1 = 55.0
                If mProzentsatz2 <= 0.0 Then mProzentsatz2 = 45.0
        End Select
    End Sub

    Private Sub Assi_AssInitialize() Handles Assi.AssInitialize
        Dim txt As String
        txt = String.Empty

        ' The state name is wrapped in parentheses with a leading space, and this text is appended
        ' to the form caption but not to MainTitle.
        txt = String.Concat(" (", clsPlzOrt.BundeslandName(Allgemein.Schalter.Bundesland), ")")

        With Assi
            .AutoTitleWidth = True
            .MainTitle = FRMCAPTION
            ' AnzahlSchritte has to agree with the Schritt entries 1 to 3 set below.
            .AnzahlSchritte = 3
            .FormCaption = String.Concat(FRMCAPTION, txt)
            .Schritt(1) = "Grunddaten"
            .Schritt(2) = "Einstellungen"
            .Schritt(3) = "Fertigstellen"
            .Symbol = GoParams.Icon
            ' The same GoParams.Icon value serves as the wizard symbol and, in its small size, as
            ' the window icon.
            .Icon = wsIcons.GetIcon(GoParams.Icon, wsIcons.eIconSizes.SMALL)
        End With
    End Sub
End Class
