' Drives the multi-page wizard for the monthly cash-book closing and keeps its entries in the
' class's m… fields. InitAssi loads totals, withdrawals and the current user's registry settings,
' works out the default month and period, then creates and starts the wizard. The wizard raises
' AssValidate for a page; it checks that page's fields and can set Cancel, and on page 2 it
' recomputes month and quarter and calls Rechne. AssSaveResults copies each page's values into the
' fields, and which fields are read depends on the configured Bundesland. The Preview command and
' DruckeAbrechnung run the same print sequence from these fields.
Imports WSR = Workshop.WSRtmNet.clsRtm
Imports System.Windows.Forms
Imports System.Drawing.Printing
Imports GVD = Workshop.GVDaten
Imports WSC = Workshop.WSRtmNet.clsCommon
Imports Workshop.WSRtmNet

Partial Public Class clsAbschluss
    Inherits WSClass

    ''' <summary>
    ''' Copies the fields of the given wizard page into class fields; Data(n) is the n-th field of
    ''' that page. Bundesland states matched by no Case below keep their earlier rate values, but
    ''' they still get the period dates and withdrawals set after the Select.
    ''' </summary>
    Private Sub Assi_AssSaveResults(Page As Integer) Handles Assi.AssSaveResults
        ' Share of full time that remains, e.g. a reduction of 25 gives (100 - 25) * 0.01 = 0.75.
        Dim Faktor As Double

        With Assi
            Select Case Page
                Case 1
                    ' The month from field 1 feeds the date strings below and, for
                    ' Baden-Württemberg, the account-fee lookup.
                    mMonat = WSR.IntVal(.Data(1).Result)
                    Select Case GVD.Allgemein.Schalter.Bundesland
                        Case Declarations.eBundeslaender.BADENW
                            mProzentsatz1 = WSR.WSVal(.Data(4).Result)
                            mDebitorenkonto = .Data(21).Result
                            mIBANGV = .Data(22).Result
                            mEMailAbrSchein = .Data(24).Result
                            mEMailSchlusszusammenstellung = .Data(25).Result
                            If GVD.Allgemein.Schalter.Bundesland = Declarations.eBundeslaender.BADENW Then
                                ' The fee comes from stored KB2 data for the selected month, with
                                ' the year taken from the last four characters of GVDatum; page 2
                                ' can override it.
                                mKontoFuehrung = GVD.Allgemein.KB2.KontoFuehrungsgebuehr(mMonat, WSR.IntVal(Right(GVD.Allgemein.GVDatum, 4)))
                                ' Only the first two characters of field 28's second result are
                                ' kept.
                                mLGBezirk = Left(.Data(28).Result2, 2)
                            End If
                            If GVD.Allgemein.Schalter.Bundesland = Declarations.eBundeslaender.BADENW Then
                                mSignieren = .ResultBoolean(29)
                            End If
                        Case Declarations.eBundeslaender.SAARLAND
                            mProzentsatz1 = WSR.WSVal(.Data(4).Result)
                        ' States with a graduated scale: field 3 is the Bemessungsgrenze, and
                        ' fields 4 to 10 alternate between percentage and Mehrbetrag.
                        Case Declarations.eBundeslaender.Bayern, Declarations.eBundeslaender.Niedersachsen, Declarations.eBundeslaender.Bremen, Declarations.eBundeslaender.Hamburg, Declarations.eBundeslaender.NRW, Declarations.eBundeslaender.RHEINLANDPFALZ, Declarations.eBundeslaender.SCHLESWIG, Declarations.eBundeslaender.BRANDENBURG, Declarations.eBundeslaender.Sachsen, Declarations.eBundeslaender.THUERINGEN
                            mBemessungsgrenze = WSR.WSVal(.Data(3).Result)
                            mProzentsatz1 = WSR.WSVal(.Data(4).Result)
                            mMehrbetrag1 = WSR.WSVal(.Data(5).Result)
                            mProzentsatz2 = WSR.WSVal(.Data(6).Result)
                            mMehrbetrag2 = WSR.WSVal(.Data(7).Result)
                            mProzentsatz3 = WSR.WSVal(.Data(8).Result)
                            mMehrbetrag3 = WSR.WSVal(.Data(9).Result)
                            mProzentsatz4 = WSR.WSVal(.Data(10).Result)
                            ' Field 19 set to 2 marks part-time, and any nonzero reduced working
                            ' time in field 20 forces mTeilzeit on even when field 19 says
                            ' otherwise.
                            mTeilzeit = WSR.IntVal(.Data(19).Result) = 2
                            mReduzierteArbeitszeit = .Data(20).Result
                            If WSR.WSVal(mReduzierteArbeitszeit) <> 0 Then
                                If Not mTeilzeit Then mTeilzeit = True
                            End If
                            ' mNRWNDS is reset to False in InitAssi, so this branch only runs when
                            ' it has been set to True elsewhere; otherwise the else branch clears
                            ' the reduced-service values.
                            If mNRWNDS Then
                                If GVD.Allgemein.Schalter.Bundesland = Declarations.eBundeslaender.Niedersachsen Or GVD.Allgemein.Schalter.Bundesland = Declarations.eBundeslaender.Bremen Then
                                    mBegrenztDienstfaehig = WSR.IntVal(.Data(26).Result) = 2
                                    mReduzierteDienstzeit = .Data(27).Result
                                End If
                                If mTeilzeit Or mBegrenztDienstfaehig Then
                                    ' The larger of the two reductions decides Faktor. Example:
                                    ' working time 50 and service time 25 give Faktor 0.5, so
                                    ' Bemessungsgrenze = 10000 * 0.5 - 2000 = 3000, Mehrbetrag1 =
                                    ' 30000 * 0.5 - 6000 = 9000, and Mehrbetrag2 = Mehrbetrag3 =
                                    ' 25000.
                                    If WSR.WSVal(mReduzierteArbeitszeit) > WSR.WSVal(mReduzierteDienstzeit) Then
                                        Faktor = (100 - WSR.WSVal(mReduzierteArbeitszeit)) * 0.01
                                    Else
                                        Faktor = (100 - WSR.WSVal(mReduzierteDienstzeit)) * 0.01
                                    End If
                                    ' Faktor is 0 only for a reduction of 100; the values the user
                                    ' entered in fields 3, 5, 7 and 9 are then kept instead of
                                    ' being replaced.
                                    If Faktor <> 0 Then
                                        mBemessungsgrenze = 10000 * Faktor - 2000
                                        mMehrbetrag1 = 30000 * Faktor - 6000
                                        mMehrbetrag2 = 50000 * Faktor
                                        mMehrbetrag3 = mMehrbetrag2
                                    End If
                                End If
                            Else
                                mBegrenztDienstfaehig = False
                                mReduzierteDienstzeit = Nothing
                            End If
                            ' Only in months 3, 6, 9 and 12 is field 2 read as additional pay, and
                            ' the quarter set, e.g. month 9 gives 9 \ 3 = 3; in other months both
                            ' keep their earlier values.
                            If mMonat Mod 3 = 0 Then
                                mZusaetzlicheVerguetung = WSR.WSVal(.Data(2).Result)
                                mDiesesQuartal = mMonat \ 3
                            End If
                        ' Sachsen-Anhalt uses one limit, two percentages and one Mehrbetrag, and
                        ' gets no part-time recalculation.
                        Case Declarations.eBundeslaender.SACHSENANHALT
                            mBemessungsgrenze = WSR.WSVal(.Data(3).Result)
                            mProzentsatz1 = WSR.WSVal(.Data(4).Result)
                            mMehrbetrag1 = WSR.WSVal(.Data(5).Result)
                            mProzentsatz2 = WSR.WSVal(.Data(6).Result)
                            mTeilzeit = WSR.IntVal(.Data(19).Result) = 2
                            mReduzierteArbeitszeit = .Data(20).Result
                    End Select
                    ' Dates are built as ddmmyyyy strings: Right(100 + mMonat, 2) zero-pads the
                    ' month, e.g. month 4 gives "104" and then "04". The end date uses the month's
                    ' day count, so February in a leap year starts with "2902".
                    mVonDatum = "01" & Right(100 + mMonat, 2) & Right(GVD.Allgemein.GVDatum, 4)
                    mBisDatum = WSC.DaysInMonth(mMonat, WSR.IntVal(Right(GVD.Allgemein.GVDatum, 4))) & Right(100 + mMonat, 2) & Right(GVD.Allgemein.GVDatum, 4)
                    ' The withdrawals come in date/amount pairs: fields 11/12, 13/14, 15/16 and
                    ' 17/18.
                    mDatumEntn1 = WSC.DateTo6(.Data(11).Result)
                    mDatumEntn2 = WSC.DateTo6(.Data(13).Result)
                    mDatumEntn3 = WSC.DateTo6(.Data(15).Result)
                    mDatumEntn4 = WSC.DateTo6(.Data(17).Result)
                    mEntnahme1 = WSR.WSVal(.Data(12).Result)
                    mEntnahme2 = WSR.WSVal(.Data(14).Result)
                    mEntnahme3 = WSR.WSVal(.Data(16).Result)
                    mEntnahme4 = WSR.WSVal(.Data(18).Result)
                ' Page 2 replaces the period dates with the user's entries and takes the printer,
                ' tray, copy count and splitter position from field 3.
                Case 2
                    mVonDatum = WSC.DateTo6(.Data(1).Result)
                    mBisDatum = WSC.DateTo6(.Data(2).Result)
                    mDevName = .Data(3).Druckername
                    mSchacht = WSR.IntVal(.Data(3).Schacht)
                    mAnzahlDrucke = .Data(3).AnzahlDrucke
                    mSplitterDistance = .Data(3).SplitterDistance
                    ' Any nonzero value counts as True; mPrivatUeberweisen decides whether page 3
                    ' is read and checked.
                    mMitUnterschrift = WSR.IntVal(.Data(4).Result) <> 0
                    mPrivatUeberweisen = WSR.IntVal(.Data(5).Result) <> 0
                    If GVD.Allgemein.Schalter.Bundesland = Declarations.eBundeslaender.BADENW Then
                        ' For Baden-Württemberg, the fee entered here overrides the value computed
                        ' on page 1.
                        mKontoFuehrung = WSR.WSVal(.Data(6).Result)
                    End If
                Case 3
                    ' The bank details are stored only when private transfer was chosen on page 2.
                    If mPrivatUeberweisen Then
                        mKonto = .Data(2).Result
                        mBLZ = .Data(3).Result
                        mBank = .Data(4).Result
                    End If
            End Select
        End With

    End Sub

    ''' <summary>
    ''' Checks a page before the wizard moves on. A failure sets Cancel, a message and ErrObjNr, the
    ''' number of the field at fault, and most checks exit at the first failure. The yes/no prompts
    ''' set Cancel from the user's answer instead.
    ''' </summary>
    Private Sub Assi_AssValidate(Page As Integer, ByRef Cancel As Boolean, ByRef Msg As String, ByRef ErrObjNr As Integer) Handles Assi.AssValidate
        Dim i As Integer
        Dim iTemp As Integer
        Dim dTemp As Double
        Dim jTemp As Boolean

        With Assi
            Select Case Page
                Case 1
                    ' For months after January, a KBNummer of 0 for the previous month is taken to
                    ' mean that no closing exists there. The user is asked to confirm, a confirmed
                    ' closing is written to the log book, and Msg is set whether or not the user
                    ' confirms.
                    iTemp = WSR.IntVal(.Data(1).Result)
                    If iTemp > 1 Then
                        If GVD.Allgemein.KB2.Jahreswert(iTemp - 1, GVD.Enums.eJahreswert.KBNummer) = 0 Then
                            Cancel = Not (WSR.WSMsgBox("Achtung!" & vbCr &
                                                          "Im Vormonat wurde noch kein Abschluss durchgeführt." & vbCr & vbCr &
                                                          "Sind Sie sicher, dass Sie nun den Monat """ & WSC.MonthName(iTemp, False) & """ abschließen möchten?",
                                                          "Monatsabschluß", Declarations.WSMsgBoxButtons.YesNo, Declarations.TDStandardIcon.Warning_Orange, Nothing) = TaskDialogResult.Yes)
                            If Not Cancel Then WSStart.SchreibeLogBuch("Monatsabschluss " & WSC.MonthName(iTemp, False) & "/" & Right(GVD.Allgemein.GVDatum, 4) & " durchgeführt, obwohl im Vormonat kein Abschluss existierte", Nothing, 0)
                            Msg = "Vormonat noch nicht abgeschlossen?"
                        End If
                    Else
                        ' For January, the year is compared with the booking year stored for the
                        ' KASSENBUCH2 lock. mVonDatum still holds the value from InitAssi or from
                        ' the last save, not field 1. A booking year that is positive but lower,
                        ' e.g. Y-1 against Y, triggers the prompt.
                        i = GVD.Allgemein.BuchungsJahr(GVD.Enums.eSperren.KASSENBUCH2)
                        If i < WSR.IntVal(Right(mVonDatum, 4)) And i > 0 Then
                            Cancel = Not (WSR.WSMsgBox("Achtung!" & vbCr &
                                                          "Im Vorjahr wurde noch kein Abschluss durchgeführt." & vbCr & vbCr &
                                                          "Sind Sie sicher, dass Sie nun den Monat " & WSC.MonthName(iTemp, False) & " " & Right(mVonDatum, 4) & " abschließen möchten?",
                                                          "Monatsabschluß", Declarations.WSMsgBoxButtons.YesNo, Declarations.TDStandardIcon.Warning_Orange, Nothing) = TaskDialogResult.Yes)
                            If Not Cancel Then WSStart.SchreibeLogBuch("Monatsabschluss " & WSC.MonthName(iTemp, False) & "/" & Right(GVD.Allgemein.GVDatum, 4) & " durchgeführt, obwohl im Vorjahr kein Abschluss existierte", Nothing, 0)
                            Msg = "Vorjahr noch nicht abgeschlossen?"
                        End If
                    End If
                    ' Neither prompt exits, so the state checks still run. They only ever set
                    ' Cancel to True, so a declined prompt stays cancelled, though Msg and
                    ' ErrObjNr may be overwritten.
                    Select Case GVD.Allgemein.Schalter.Bundesland
                        ' Thüringen is checked here rather than with the graduated-scale group it
                        ' is saved with, so only its percentage in field 4 is checked. IntVal must
                        ' give a value from 1 to 100.
                        Case Declarations.eBundeslaender.BADENW, Declarations.eBundeslaender.THUERINGEN
                            If WSR.IntVal(.Data(4).Result) <= 0 Or WSR.IntVal(.Data(4).Result) > 100 Then
                                Cancel = True
                                If GVD.Allgemein.Schalter.Bundesland = Declarations.eBundeslaender.THUERINGEN Then
                                    Msg = "Sie müssen einen gültigen Prozentsatz angeben (Stand 01/2013: 65%)"
                                Else
                                    Msg = "Sie müssen einen gültigen Prozentsatz angeben (Stand 01/2014: 63%)"
                                End If
                                ErrObjNr = 4
                                Exit Sub
                            End If
                            If GVD.Allgemein.Schalter.Bundesland = Declarations.eBundeslaender.BADENW Then
                                ' The debtor number needs at least nine characters and must pass
                                ' IsNumeric; longer values are not rejected by the length test.
                                If Len(.Data(21).Result) < 9 Then
                                    Cancel = True
                                    Msg = "Sie müssen Ihre 9-stellige Debitorennummer angeben"
                                    ErrObjNr = 21
                                    Exit Sub
                                Else
                                    If Not IsNumeric(.Data(21).Result) Then
                                        Cancel = True
                                        Msg = "Die Debitorennummer darf nur Ziffern enthalten"
                                        ErrObjNr = 21
                                        Exit Sub
                                    End If
                                End If
                                ' Both e-mail fields, 24 and 25, must pass CheckEmailAdress.
                                With .Data(24)
                                    If Not GVD.Gemeinsam.CheckEmailAdress(.Result) Then
                                        Cancel = True
                                        Msg = "Sie müssen eine gültige E-Mail-Adresse angeben!"
                                        ErrObjNr = 24
                                        Exit Sub
                                    End If
                                End With
                                With .Data(25)
                                    If Not GVD.Gemeinsam.CheckEmailAdress(.Result) Then
                                        Cancel = True
                                        Msg = "Sie müssen eine gültige E-Mail-Adresse angeben!"
                                        ErrObjNr = 25
                                        Exit Sub
                                    End If
                                End With
                                ' A value of 0 in field 28 means that no district was chosen; the
                                ' save step keeps the first two characters of Result2.
                                If WSR.IntVal(.Data(28).Result) = 0 Then
                                    Cancel = True
                                    Msg = "Sie müssen einen Landgerichtsbezirk auswählen"
                                    ErrObjNr = 28
                                    Exit Sub
                                End If
                            End If

                        Case Declarations.eBundeslaender.Bayern, Declarations.eBundeslaender.Niedersachsen, Declarations.eBundeslaender.Bremen, Declarations.eBundeslaender.Hamburg, Declarations.eBundeslaender.NRW, Declarations.eBundeslaender.RHEINLANDPFALZ, Declarations.eBundeslaender.SCHLESWIG, Declarations.eBundeslaender.BRANDENBURG, Declarations.eBundeslaender.Sachsen
                            If Not WSR.IntVal(.Data(3).Result) > 0 Then
                                Cancel = True
                                Msg = "Sie müssen eine Bemessungsgrenze angeben"
                                ErrObjNr = 3
                                Exit Sub
                            End If
                            ' Fields 5, 7 and 9 hold the Mehrbeträge and fields 4, 6, 8 and 10 the
                            ' percentages; Niedersachsen's page has fields 4 to 6 only. Exit For stops at the first
                            ' bad field so ErrObjNr points to it, and the following If leaves the Sub.
                            iTemp = If(GVD.Allgemein.Schalter.Bundesland = Declarations.eBundeslaender.Niedersachsen, 6, 10)
                            ' With iTemp = 10, the Mehrbetrag loop checks fields 5, 7 and 9 and
                            ' the percentage loop checks 4, 6, 8 and 10; with iTemp = 6, they
                            ' check 5 and then 4 and 6.
                            For i = 5 To iTemp - 1 Step 2
                                If Not WSR.IntVal(.Data(i).Result) > 0 Then
                                    Cancel = True
                                    Msg = "Sie müssen einen Mehrbetrag eingeben"
                                    ErrObjNr = i
                                    Exit For
                                End If
                            Next i
                            If Cancel Then Exit Sub
                            For i = 4 To iTemp Step 2
                                If WSR.IntVal(.Data(i).Result) <= 0 Or WSR.IntVal(.Data(i).Result) > 100 Then
                                    Cancel = True
                                    Msg = "Sie müssen einen gültigen Prozentsatz eingeben"
                                    ErrObjNr = i
                                    Exit For
                                End If
                            Next i
                            If Cancel Then Exit Sub
                            ' Mehrbetrag 3 must equal Mehrbetrag 2, which matches the save step;
                            ' when it recomputes, it sets mMehrbetrag3 = mMehrbetrag2.
                            If iTemp = 10 AndAlso Not WSR.IntVal(.Data(9).Result) = WSR.IntVal(.Data(7).Result) Then
                                Cancel = True
                                Msg = "Der Mehrbetrag 3 muss gleich dem Mehrbetrag 2 sein"
                                ErrObjNr = 9
                                Exit Sub
                            End If
                            ' Choosing part-time in field 19 requires a positive reduced working
                            ' time in field 20.
                            If WSR.IntVal(.Data(19).Result) = 2 Then
                                If WSR.WSVal(.Data(20).Result) <= 0 Then
                                    Cancel = True
                                    Msg = "Sie müssen die reduzierte Arbeitszeit angeben"
                                    ErrObjNr = 20
                                    Exit Sub
                                End If
                            End If
                            ' The NRW limit is rounded to currency digits and must be at least
                            ' 10000, so a part-time value cannot be entered by hand; the save step
                            ' can derive reduced limits from Faktor instead.
                            If GVD.Allgemein.Schalter.Bundesland = Declarations.eBundeslaender.NRW Then
                                dTemp = WSR.WSVal(.Data(3).Result)
                                WSR.Runden(WSC.Curr_Digits, dTemp, Nothing)
                                If dTemp < 10000 Then
                                    Cancel = True
                                    Msg = "In NRW wird bei Teilzeit automatisch mit den korrekten Bemessungsgrenzen gerechnet. Bitte ändern."
                                    ErrObjNr = 3
                                    Exit Sub
                                End If
                            End If
                            ' For Niedersachsen and Bremen, field 26 set to 2 requires a positive
                            ' reduced service time in field 27.
                            If GVD.Allgemein.Schalter.Bundesland = Declarations.eBundeslaender.Niedersachsen Or GVD.Allgemein.Schalter.Bundesland = Declarations.eBundeslaender.Bremen Then
                                If WSR.IntVal(.Data(26).Result) = 2 Then
                                    If WSR.WSVal(.Data(27).Result) <= 0 Then
                                        Cancel = True
                                        Msg = "Sie müssen die reduzierte Dienstzeit angeben"
                                        ErrObjNr = 27
                                        Exit Sub
                                    End If
                                End If
                            End If
                        ' Sachsen-Anhalt checks only the limit in field 3, the Mehrbetrag in field
                        ' 5 and the percentages in fields 4 and 6.
                        Case Declarations.eBundeslaender.SACHSENANHALT
                            If Not WSR.IntVal(.Data(3).Result) > 0 Then
                                Cancel = True
                                Msg = "Sie müssen eine Bemessungsgrenze angeben"
                                ErrObjNr = 3
                                Exit Sub
                            End If
                            If Not WSR.IntVal(.Data(5).Result) > 0 Then
                                Cancel = True
                                Msg = "Sie müssen einen Mehrbetrag eingeben"
                                ErrObjNr = 5
                                Exit Sub
                            End If
                            For i = 4 To 6 Step 2
                                If WSR.IntVal(.Data(i).Result) <= 0 Or WSR.IntVal(.Data(i).Result) > 100 Then
                                    Cancel = True
                                    Msg = "Sie müssen einen gültigen Prozentsatz eingeben"
                                    ErrObjNr = i
                                    Exit For
                                End If
                            Next i
                            If Cancel Then Exit Sub
                    End Select
                Case 2
                    ' Page 2 is checked only when moving forward; going back skips it.
                    If Page < .NextPageNr Then
                        mVonDatum = .Data(1).Result
                        mBisDatum = .Data(2).Result
                        ' Characters 3 and 4 hold the month and the last four the year. A range
                        ' from the 1st to the 31st of the same month passes, while the 15th of one
                        ' month to the 2nd of the next fails as not monthly.
                        i = WSR.IntVal(Mid(mVonDatum, 3, 2))
                        jTemp = i = WSR.IntVal(Mid(mBisDatum, 3, 2))
                        If jTemp Then
                            jTemp = Right(mVonDatum, 4) = Right(mBisDatum, 4)
                            If jTemp Then
                                ' The month and quarter are set before Rechne is called, e.g.
                                ' month 5 gives 5 \ 3 + 1 = 2 and month 6 gives 6 \ 3 = 2.
                                mMonat = WSR.IntVal(Mid(WSC.DateTo6(mVonDatum), 3, 2))
                                If mMonat Mod 3 = 0 Then
                                    mDiesesQuartal = mMonat \ 3
                                Else
                                    mDiesesQuartal = mMonat \ 3 + 1
                                End If
                                Rechne()
                            Else
                                Cancel = True
                                Msg = "Abrechnungen müssen im gleichen Monat eines Jahres erfolgen"
                                ErrObjNr = 1
                                Exit Sub
                            End If
                        Else
                            Cancel = True
                            Msg = "Sie können nur Monatsweise abrechnen"
                            ErrObjNr = 1
                            Exit Sub
                        End If
                        ' An empty fee field in Baden-Württemberg prompts the user, and the answer
                        ' assigns Cancel directly: No cancels and points to field 6, while Yes
                        ' lets the page pass.
                        If GVD.Allgemein.Schalter.Bundesland = Declarations.eBundeslaender.BADENW Then
                            If Len(.Data(6).Result) = 0 Then
                                Cancel = WSR.WSMsgBox("Zahlen Sie wirklich keine Kontoführungsgebühren?", "Kontoführung", Declarations.WSMsgBoxButtons.YesNo, Declarations.TDStandardIcon.Question, Nothing) = TaskDialogResult.No
                                Msg = "Geben Sie die Kontoführungsgebühren hier an"
                                ErrObjNr = 6
                            End If
                        End If
                    End If
                Case 3
                    ' For private transfer, the account number and BLZ must be filled; the bank
                    ' name is not checked.
                    If mPrivatUeberweisen Then
                        If Len(.Data(2).Result) = 0 Then
                            Cancel = True
                            Msg = "Sie müssen eine Kontonummer angeben"
                            ErrObjNr = 2
                            Exit Sub
                        End If
                        If Len(.Data(3).Result) = 0 Then
                            Cancel = True
                            Msg = "Sie müssen eine BLZ angeben"
                            ErrObjNr = 3
                        End If
                    End If
            End Select
        End With

    End Sub

    ''' <summary>
    ''' Command 30 is the Preview command added in InitAssi. mPreview is True only while
    ''' DruckeAbrechnung runs, and the wizard is passed as the owner window.
    ''' </summary>
    Private Sub Assi_CommandClick(sender As Object, e As WSCommandClickEventArgs) Handles Assi.CommandClick
        If e.ID = 30 Then
            mPreview = True
            DruckeAbrechnung(Assi)
            mPreview = False
        End If
    End Sub

    ''' <summary>
    ''' The order matters: the base data are read and updated, and GetEntnahmen fills the four
    ''' withdrawals before they are summed. Printer and transfer settings come from the current
    ''' user's registry under REGKEY.
    ''' </summary>
    Private Sub InitAssi()

        mGebuehren = GVD.Allgemein.KB2.Summen.Gebuehren
        mDokuPauschale = GVD.Allgemein.KB2.Summen.DokuPauschale
        mNRWNDS = False
        mListe = New List(Of String)
        GetGrunddaten()
        UpdateGrunddaten()
        GetEntnahmen()
        ' This total uses the withdrawals as loaded here, before any edits on wizard page 1.
        mAbzuziehen = mEntnahme1 + mEntnahme2 + mEntnahme3 + mEntnahme4
        mDevName = WSR.RegLesen(WSR.HKeys.HKEY_CURRENT_USER, REGKEY, "Drucker")
        mSchacht = WSR.IntVal(WSR.RegLesen(WSR.HKeys.HKEY_CURRENT_USER, REGKEY, "Schacht"))
        ' With no stored printer, WSR.GetDefaultPrinter supplies one and is given mSchacht.
        If Len(mDevName) = 0 Then mDevName = WSR.GetDefaultPrinter(mSchacht)
        mAnzahlDrucke = WSR.IntVal(WSR.RegLesen(WSR.HKeys.HKEY_CURRENT_USER, REGKEY, "AnzahlDrucke"))
        ' A missing or non-positive stored copy count becomes one copy.
        If mAnzahlDrucke <= 0 Then mAnzahlDrucke = 1
        mMitUnterschrift = WSR.IntVal(WSR.RegLesen(WSR.HKeys.HKEY_CURRENT_USER, REGKEY, "MitUnterschrift")) <> 0
        mPrivatUeberweisen = WSR.IntVal(WSR.RegLesen(WSR.HKeys.HKEY_CURRENT_USER, REGKEY, "PrivatUeberweisen")) <> 0
        mKonto = WSR.RegLesen(WSR.HKeys.HKEY_CURRENT_USER, REGKEY, "Konto")
        mBLZ = WSR.RegLesen(WSR.HKeys.HKEY_CURRENT_USER, REGKEY, "BLZ")
        mBank = WSR.RegLesen(WSR.HKeys.HKEY_CURRENT_USER, REGKEY, "Bank")
        mSplitterDistance = WSR.IntVal(WSR.RegLesen(WSR.HKeys.HKEY_CURRENT_USER, REGKEY, "SplitterDistance"))
        ' Documents go under the app data directory in Dok, then a folder named from the last two
        ' characters of GVDatum, then Kassenbücher.
        mDokuPfad = WSR.MakePath(WSStart.App_DataDir, "Dok", Right(GVD.Allgemein.GVDatum, 2), "Kassenbücher")
        mMonat = WSR.IntVal(Mid(WSC.DateTo6(GVD.Allgemein.GVDatum), 3, 2))
        ' The month is rounded up to its quarter, e.g. 7 gives 7 \ 3 + 1 = 3 and 9 gives 9 \ 3 =
        ' 3.
        If mMonat Mod 3 = 0 Then mDiesesQuartal = mMonat \ 3 Else mDiesesQuartal = mMonat \ 3 + 1
        mVonDatum = "01" & Right(100 + mMonat, 2) & Right(GVD.Allgemein.GVDatum, 4)
        mBisDatum = WSC.DaysInMonth(mMonat, WSR.IntVal(Right(GVD.Allgemein.GVDatum, 4))) & Right(100 + mMonat, 2) & Right(GVD.Allgemein.GVDatum, 4)
        ' A new wizard is created on each call; assigning it to Assi attaches the Handles methods
        ' above before Go starts it.
        Assi = New frmWSAssistent
        With Assi
            .Owner = Me
            .AutoTitleWidth = True
            .RegistryName = "assMonatsabschluss"
            .MinimumSize = New Size(FRMWIDTH, 560)
            .AddCommand(30, WSR.StandardText(Declarations.StringIDs.Preview), "Zeigt eine Seitenansicht an", True, True, Nothing, Nothing, 0, False)
            .Go(GoParams)
        End With
    End Sub



    ''' <summary>
    ''' Prints the Schlusssummenbuchung first, then calls CreateVars(False). The quarterly closing
    ''' is printed only when PrintMonatsabschluss returns False.
    ''' </summary>
    Private Sub DruckeAbrechnung(OwnerObject As IWin32Window)
        PrintSchlusssummenbuchung(OwnerObject)
        CreateVars(False)
        If Not PrintMonatsabschluss(OwnerObject) Then
            PrintQuartalsabschluss(OwnerObject)
        End If
    End Sub
End Class
