' Handles the command buttons of the Kassenbuch II booking form and releases its state on dispose.
' CommandClick dispatches by button ID: booking checks the date and the fill-in rule, then
' compares the computed amount with the amount to pay out. From there it books directly, lets the
' user correct the amount, or enters split mode. In split mode mAufteil, NochAufZuteilen and
' AnzahlAufteilungen carry the remainder across repeated clicks until it reaches zero. A booked
' amount goes through Allgemein.ShowUeberweisung and then BuchungSpeichern, and ResetBuchen
' afterwards restores the entry state. A static flag blocks nested clicks and is cleared on every
' exit path.
Option Explicit On
Option Strict Off

Imports Workshop.WSRtmNet

Imports Workshop.GVDaten

Partial Public Class frmKB2
    Inherits Workshop.WSRtmNet.WSFormUC
    Implements WSRtmNet.iRecordChecker



    ''' <summary>
    ''' Runs on DisposeWS: drops the helpers and records, frees the KASSENBUCH2 area through
    ''' Allgemein.Bereich_Freigeben, and disposes the per-row label arrays.
    ''' </summary>
    Private Sub frmKB2_DisposeWS() Handles Me.DisposeWS
        SofortAussteigen = False
        FehlerKB2Druk = False
        VHelper?.Dispose() : VHelper = Nothing
        mAkte = Nothing
        LastControl = Nothing
        mInfoSet = Nothing
        mInfoSet2 = Nothing
        mBuchungen = Nothing
        KalenderHelper = Nothing
        Allgemein.Bereich_Freigeben(Enums.eSperren.KASSENBUCH2)
        ' The arrays are only walked when mlblLetzteBuchung is bound, and the two labels at the
        ' same index are handled together, so mlblSummen needs at least as many entries as
        ' mlblLetzteBuchung.
        If clsRtm.IsBound(mlblLetzteBuchung) Then
            For I = 0 To mlblLetzteBuchung.Count - 1
                mlblLetzteBuchung(I)?.Dispose() : mlblSummen(I)?.Dispose()
                mlblLetzteBuchung(I) = Nothing : mlblSummen(I) = Nothing
            Next
        End If
        clsRtm.WSErase(mlblLetzteBuchung)
        clsRtm.WSErase(mlblSummen)

        mlblLetzteBuchung = Nothing
        mlblSummen = Nothing
        mKB2 = Nothing
    End Sub

    ''' <summary>
    ''' Accepts a record only when fields 13 to 15, each read through WSVal, add up to something
    ''' other than zero; for example 0, 12.50 and -12.50 sum to 0 and the record is rejected.
    ''' </summary>
    Public Function Okay(R As WSRtmNet.clsWSRecord) As Boolean Implements WSRtmNet.iRecordChecker.Okay
        Dim H As Double

        With R
            For I = 13 To 15
                H += clsRtm.WSVal(.Fields(I))
            Next
        End With

        Okay = True
        If H = 0 Then
            Okay = False
        End If
    End Function

    ''' <summary>
    ''' After a click on the checkbox, focus goes back to the last edit field so typing can
    ''' continue; any error from focusing is swallowed, and normal error handling is restored
    ''' afterwards.
    ''' </summary>
    Private Sub chk90Prozent_Click(sender As Object, e As System.EventArgs)
        If LastControl IsNot Nothing Then
            On Error Resume Next
            If TypeOf LastControl Is Editfield Then
                clsRtm.WSSetFocus(LastControl)
            End If
            If Err.Number Then Err.Clear()
            On Error GoTo 0
        End If
    End Sub


    ''' <summary>
    ''' Transfers the outstanding expenses through a transfer dialog prefilled with mRestAuslagen
    ''' and the texts of labels 0 and 2. Only the amount actually transferred is subtracted, so
    ''' 80.00 outstanding with 50.00 transferred leaves 30.00. CheckAuslagen runs even when nothing
    ''' was outstanding.
    ''' </summary>
    Private Sub AuslagenBuchen()
        Dim mfrmUeberweisung As Workshop.GVDaten.frmUeberweisung = Nothing

        If mRestAuslagen > 0 Then
            If mfrmUeberweisung Is Nothing Then
                mfrmUeberweisung = New Workshop.GVDaten.frmUeberweisung(Nothing, mRestAuslagen, mlblLetzteBuchung(0).Text, "Überweisen der Auslagen", mlblLetzteBuchung(2).Text, Enums.eSperren.Undefined, False, False, Nothing)
            End If

            With mfrmUeberweisung
                .UnlockBetrag()
                .Go(New WSRtmNet.GoParams(Me.GoParams.ProgID))

                mRestAuslagen -= .UeberweisungsBetrag
            End With

            mfrmUeberweisung.Dispose()
            mfrmUeberweisung = Nothing
        End If
        CheckAuslagen()
    End Sub

    ''' <summary>
    ''' Builds one warning text with the placeholders %1 and %2, fills them through InsertMsg with
    ''' the wording for booking, reversal or lists, shows it, and returns focus to the DR number
    ''' field.
    ''' </summary>
    Private Sub DisplayMessage(Typ As eDisplayMsg)
        Dim D As String = "Der Außendienst läuft noch oder wurde nicht korrekt beendet." & vbCr &
            "Sollte das Außendienstprogramm noch laufen, beenden Sie es. Sollte das Außendienst nicht laufen, wurde es nicht korrekt beendet. Starten Sie es und beenden Sie es durch mehrfaches Drücken der ESC-Taste." &
            vbCr & vbCr & "%1" & vbCr & "wenn das Außendienst-Programm beendet worden ist. %2"

        Select Case Typ
            Case eDisplayMsg.eBuchen
                clsRtm.InsertMsg(D, 1, "Diese Buchung kann erst verbucht werden, ")
                clsRtm.InsertMsg(D, 2, vbCr & vbCr & "Die eingebenen Daten für diese Buchung" & vbCr & "bleiben erhalten, Sie können das Außendienst-" & vbCr & "Programm nun beenden und hier fortfahren.")
            Case eDisplayMsg.eStorno
                clsRtm.InsertMsg(D, 1, "Eine Stornierung kann nur dann erfolgen, ")
                clsRtm.InsertMsg(D, 2, "Sie können das Außendienst-" & vbCr & "Programm nun beenden und hier fortfahren.")
            Case eDisplayMsg.eListen
                clsRtm.InsertMsg(D, 1, "Lastschriften-, Boten- oder Scheckeinreicherlisten können erst verbucht werden,")
                clsRtm.InsertMsg(D, 2, "Sie können das Außendienst-" & vbCr & "Programm nun beenden und hier fortfahren.")
        End Select

        clsRtm.WSMsgBox(D, "Kassenbuch II")
        clsRtm.WSSetFocus(wsDRNr)
    End Sub

    ''' <summary>
    ''' Central button handler: each case either finishes with the shared list refresh and refocus
    ''' at the end, or leaves early after clearing lLaeuft.
    ''' </summary>
    Private Sub frmKB2_CommandClick(sender As Object, e As WSRtmNet.WSCommandClickEventArgs) Handles Me.CommandClick
        Dim lErg As Boolean
        Dim lAbbruch As Boolean
        Dim lReturn As Integer

        Dim lFrm As frmListen = Nothing

        Dim lAPath() As String = Nothing

        Dim lNr As Integer
        Dim lAnzeige As String = String.Empty
        Dim lDRNr As String

        ' Keeps its value between calls, so a click that arrives while a dialog from an earlier
        ' click is still open is ignored. Every Exit Sub path must reset it, or all later clicks
        ' would be dropped.
        Static lLaeuft As Boolean

        If lLaeuft Then Exit Sub
        lLaeuft = True

        Dim VBetr As Double

        VBetr = 0
        lReturn = 0
        lDRNr = Nothing

        ' Once set by the Ratenzahlung button, ToRTZ stays true and suppresses the final refocus
        ' of wsDRNr.
        If Not ToRTZ Then
            ToRTZ = (e.ID = myButtons.btnRatenzahlung)
        End If

        Select Case e.ID
            Case myButtons.btnBuchen                          'verbuchen
                ' While the field-service program is marked active, booking is refused with a
                ' message instead.
                If Aussendienst.Lormeza = Aussendienst.eAD.adAKTIV Then
                    DisplayMessage(eDisplayMsg.eBuchen)
                Else
                    ' Dates shorter than eight characters are refused before any amounts are
                    ' looked at.
                    If Len(txtDatum.Text) < 8 Then
                        clsRtm.WSSetFocus(txtDatum)
                        clsRtm.WSMsgBox("Eine Buchung im Kassenbuch II muss ein gültiges Buchungsdatum enthalten.", "Buchen nicht möglich")
                        lLaeuft = False
                        Exit Sub
                    End If

                    If Not Allgemein.Options.Ratenzahlung.BuchungsdatumNichtPruefen Then
                        If Len(mLetztesBuchungsdatum) > 0 Then
                            ' Dates are compared as Julian day numbers, so a booking dated before
                            ' the last stored booking triggers the warning unless the option to
                            ' skip the check is set.
                            If clsCommon.JulianDay(mLetztesBuchungsdatum) > clsCommon.JulianDay(txtDatum.Text) Then
                                lReturn = clsRtm.WSMsgBox("Das Datum dieser Buchung liegt VOR der letzten gespeicherten Buchung (" & clsCommon.DateTo8(mLetztesBuchungsdatum) & " )!" & vbCr & vbCr & "Möchten Sie wirklich fortfahren?@Sie können diesen Warnhinweis auch abschalten und auch wieder einschalten im Menü Extras/Optionen im Abschnitt ""Ratenzahlung"".", "Datumsüberprüfung", WSMsgBoxButtons.YesNo Or WSMsgBoxButtons.DontShowAgain, WSRtmNet.TDStandardIcon.Question, MessageBoxDefaultButton.Button1)
                                ' The result is read as bit flags: bit 2048 is taken as the
                                ' don't-show-again box, which switches the check off permanently,
                                ' and the low three bits as the button pressed.
                                If (lReturn And 2048) <> 0 Then
                                    Allgemein.Options.Ratenzahlung.BuchungsdatumNichtPruefen = True
                                End If

                                If (lReturn And 7) = TaskDialogResult.No Then
                                    lLaeuft = False
                                    clsRtm.WSSetFocus(txtDatum)
                                    Exit Sub
                                End If
                            End If
                        End If
                    End If

                    ' CheckNachAusFuellAnl sets Fehler_8_AusfuellAnleitung, so it must run before
                    ' the flag is read.
                    CheckNachAusFuellAnl()
                    If Fehler_8_AusfuellAnleitung Then
                        clsRtm.WSMsgBox("Fehler nach Nr. 8 der Ausfüllanleitung für das Kassenbuch II.@Nach dieser Anleitung (GV 4-Nr. 8, Satz 2) dürfen bei einer Buchung in die Spalten 12 und 13 nur noch Daten in die Spalten 1-3 eingetragen werden.", "Fehleingabe", , WSRtmNet.TDStandardIcon.Warning)
                        clsRtm.WSSetFocus(txtPKHAuslagen)
                        lLaeuft = False
                        Exit Sub
                    End If

                    If Allgemein.Schalter.F7Automatisch Then
                        Allgemein.Erledigung(mAkte, mKB2.Nummer, Nothing)
                    End If

                    ' Rechne(False) returns the amount available for this booking. The three
                    ' branches below are: not splitting with equal amounts (book directly), not
                    ' splitting with different amounts (correct or split), and already splitting
                    ' (book the next part).
                    VBetr = Rechne(False)

                    If mAufteil = False Then
                        If VBetr = clsRtm.WSVal(txtAuszuzahlen.Text) Then
                            If clsRtm.WSVal(txtAuszuzahlen.Text) > VBetr Then
                                If clsRtm.WSMsgBox("Es wird mehr Geld verwendet als eingegangen ist." & vbCr & "Soll diese Buchung trotzdem so gemacht werden?", "Fehler", WSMsgBoxButtons.YesNo, , MessageBoxDefaultButton.Button2) = TaskDialogResult.No Then
                                    clsRtm.WSSetFocus(txtAuszuzahlen)
                                    lLaeuft = False
                                    Exit Sub
                                End If
                            End If
                        Else
                            If Not Allgemein.Schalter.AuszuzahlenAutomatisch Then
                                Dim lSelectboxItems As List(Of Workshop.WSRtmNet.SelectboxItem) =
                                        New List(Of Workshop.WSRtmNet.SelectboxItem) From {
                                            New Workshop.WSRtmNet.SelectboxItem("&Korrektur des auszuzahlenden Betrages (" & clsRtm.WSStr(VBetr - clsRtm.WSVal(txtAuszuzahlen.Text)) & ")"),
                                            New Workshop.WSRtmNet.SelectboxItem("&Betrag aufteilen / Geld für andere Akte verwenden")}

                                ' A negative difference means more is paid out than came in. For
                                ' example, 100.00 available and 120.00 to pay out gives -20.00,
                                ' which needs confirmation before the choice box appears.
                                If (VBetr - clsRtm.WSVal(txtAuszuzahlen.Text) < 0) Then
                                    If clsRtm.WSMsgBox("Es wird mehr Geld verwendet als eingegangen ist." & vbCr & "Soll diese Buchung trotzdem so gemacht werden?", "Fehler", WSMsgBoxButtons.YesNo) = TaskDialogResult.No Then
                                        If txtAuszuzahlen.Enabled Then clsRtm.WSSetFocus(txtAuszuzahlen)
                                        lLaeuft = False
                                        Exit Sub
                                    End If
                                End If

                                ' SelectBox returns 0 for Esc and 1 or 2 for the chosen item. With
                                ' the automatic payout setting, the choice is skipped and the
                                ' split path (2) is taken.
                                lReturn = clsRtm.SelectBox(lSelectboxItems, "Buchungsdifferenz", 1, Nothing)
                            Else
                                lReturn = 2
                            End If

                            Select Case lReturn
                                Case 0                              ' esc
                                    lLaeuft = False
                                    Exit Sub
                                ' With the correction chosen, the amount is recalculated through
                                ' Rechne(True). Because mAufteil stays False, the single booking
                                ' further down then books it.
                                Case 1                              ' Korrektur
                                    mAufteil = False
                                    btnRestInsKBI.Visible = False
                                    Rechne(True)
                                ' Starts a split: the first part is transferred and saved, and the
                                ' difference is added to NochAufZuteilen. For example, 100.00
                                ' available with 60.00 paid out adds 40.00. Close is disabled so
                                ' the form cannot be left with money still unallocated.
                                Case 2                              ' Aufgeteilt
                                    mAufteil = True
                                    btnRestInsKBI.Text = Nothing
                                    Buchungslisten()

                                    lReturn = Allgemein.ShowUeberweisung(mAkte, clsRtm.WSVal(txtAuszuzahlen.Text), mKB2.Nummer, True)

                                    ' ShowUeberweisung results 0 and 1 count as success. Any other
                                    ' result abandons the split and clears mAufteil.
                                    Select Case lReturn
                                        Case 0, 1
                                            NochAufZuteilen = NochAufZuteilen + VBetr - clsRtm.WSVal(txtAuszuzahlen.Text)
                                            btnRestInsKBI.Visible = True

                                            BuchungSpeichern()
                                        Case Else
                                            mAufteil = False
                                            clsRtm.WSSetFocus(wsDRNr)
                                            lLaeuft = False
                                            Exit Sub
                                    End Select

                                    FuelleLabel(NochAufZuteilen)
                                    ButtonEnabled(myButtons.btnSchliessen) = False
                            End Select
                        End If
                    Else
                        ' Books the next part of a split, subtracting this part from the
                        ' recomputed amount. With 40.00 left, a part of 25.00 leaves 15.00
                        ' pending; a part of 40.00 reaches 0 and takes the last-booking branch; a
                        ' part of 50.00 gives -10.00 and asks for confirmation.
                        AnzahlAufteilungen += 1
                        VBetr = VBetr - clsRtm.WSVal(txtAuszuzahlen.Text)
                        If VBetr > 0 Then
                            lReturn = Allgemein.ShowUeberweisung(mAkte, clsRtm.WSVal(txtAuszuzahlen.Text), mKB2.Nummer, True)

                            Select Case lReturn
                                Case 0, 1
                                    BuchungSpeichern()
                                    NochAufZuteilen = VBetr

                                    FuelleLabel(NochAufZuteilen)
                                Case Else
                                    VBetr += clsRtm.WSVal(txtAuszuzahlen.Text)
                                    clsRtm.WSSetFocus(wsDRNr)
                                    lLaeuft = False
                                    Exit Sub
                            End Select
                        ElseIf VBetr = 0 Then
                            'die letzte buchung!
                            lReturn = Allgemein.ShowUeberweisung(mAkte, clsRtm.WSVal(txtAuszuzahlen.Text), mKB2.Nummer, True)

                            Select Case lReturn
                                Case 0, 1
                                    BuchungSpeichern()
                                    NochAufZuteilen = 0
                                    btnRestInsKBI.Visible = False
                                    mAufteil = False
                                    ButtonEnabled(myButtons.btnSchliessen) = True
                                Case Else
                                    clsRtm.WSSetFocus(wsDRNr)
                                    lLaeuft = False
                                    Exit Sub
                            End Select

                            Buchungslisten()
                            AnzahlAufteilungen = 0

                            ResetBuchen()

                            lLaeuft = False
                            Exit Sub
                        Else
                            If clsRtm.WSMsgBox("Es wird mehr Geld verwendet als eingegangen ist." & vbCr & "Soll diese Buchung trotzdem so gemacht werden?", "Fehler", WSMsgBoxButtons.YesNo, , MessageBoxDefaultButton.Button2) = TaskDialogResult.No Then
                                clsRtm.WSSetFocus(txtAuszuzahlen)
                                lLaeuft = False
                                Exit Sub
                            End If
                        End If

                        ' Reached after a split part; mAufteil is still True here, so the
                        ' single-booking block below is skipped.
                        mGeldAusKB1 = False
                    End If

                    lErg = False

                    ' Single booking. If the transfer is cancelled while wsDRNr is disabled,
                    ' execution does not return and falls through into ResetBuchen.
                    If mAufteil = False Then
                        lReturn = Allgemein.ShowUeberweisung(mAkte, clsRtm.WSVal(txtAuszuzahlen.Text), mKB2.Nummer, True)
                        DasErsteMal = True

                        Select Case lReturn
                            Case 0, 1
                                BuchungSpeichern()
                                DasErsteMal = True
                            Case Else
                                If wsDRNr.Enabled Then
                                    clsRtm.WSSetFocus(wsDRNr)
                                    lLaeuft = False
                                    Exit Sub
                                End If
                        End Select
                    End If

                    ResetBuchen()
                End If

                ' This runs after either branch of the field-service check. Reserved costs on the
                ' current file are cleared and written back.
                If mVorbehalteneKostenVorhanden Then
                    If mAkte IsNot Nothing Then
                        mAkte.VorbehalteneKosten.Clear()
                        mAkte.Schreiben()
                        lblVorbKosten.Visible = False
                    End If
                End If
            Case myButtons.btnErledigung
                Allgemein.Erledigung(mAkte, mKB2.Nummer, Nothing)
            ' While the amount group is enabled and no immediate exit is requested, the first
            ' Close only clears the entry and cancels the close. Otherwise lAbbruch is set, which
            ' skips the list refresh at the end.
            Case myButtons.btnSchliessen
                mVorschussOderOPGewaehlt = False
                If grpBetraege.Enabled AndAlso Not SofortAussteigen Then
                    ClearFields(False)
                    wsDRNr.Jahr = Strings.Right(Allgemein.GVDatum, 2)
                    clsRtm.WSSetFocus(wsDRNr)
                    If Len(wsDRNr.Text) > 0 Then
                        ButtonEnabled(myButtons.btnErledigung) = False
                        ButtonEnabled(myButtons.btnRegister) = False
                    End If
                    e.Cancel = True
                Else
                    lAbbruch = True
                End If
            ' The debit list file is chosen from mFeldLa. The selection text is a title followed
            ' by the file names, separated by "|". SelectBox returns a 1-based index, so Esc (0)
            ' becomes -1 and lErg is False.
            Case myButtons.btnLastschrift								' Lastschriftenliste
                If Aussendienst.Lormeza = Aussendienst.eAD.adAKTIV Then
                    DisplayMessage(eDisplayMsg.eListen)
                Else
                    lErg = False
                    lDRNr = Nothing
                    Select Case e.ID
                        Case myButtons.btnLastschrift
                            lAPath = mFeldLa
                            lAnzeige = "Lastschriften"
                    End Select

                    If clsRtm.IsBound(lAPath) Then
                        lAnzeige = lAnzeige & "|"
                        For lNr = 0 To lAPath.Count - 1
                            lAnzeige = lAnzeige & clsRtm.FileName(lAPath(lNr)) & "|"
                        Next
                        lAnzeige = Strings.Left(lAnzeige, Len(lAnzeige) - 1)
                        lNr = clsRtm.SelectBox(clsRtm.SelectboxConvertTextToItemHelper(lAnzeige), lNr, -1, , , False) - 1

                        lErg = (lNr >= 0)

                    End If

                    If lErg Then
                        lDRNr = clsRtm.MakePath({WSStart.App_DataDir, lAPath(lNr)})

                        ' The chosen file must have a digit (ASCII 48 to 57) at a fixed distance
                        ' from the end: 14 characters for .WIN, otherwise 5. For a path ending in
                        ' "X12.DAT", position Len-5 lands on the "1".
                        lNr = 5
                        If UCase(Strings.Right(lDRNr, 4)) = ".WIN" Then lNr = 14

                        Dim lIntResult As Integer = Asc(Mid(lDRNr, Len(lDRNr) - lNr, 1))
                        lErg = lIntResult > 47 And lIntResult < 58
                    End If

                    ' The invalid-file message appears only when a file was chosen but failed the
                    ' digit test; Esc produces no message.
                    If lErg AndAlso Len(lDRNr) > 0 Then
                        If e.ID = myButtons.btnLastschrift Then
                            lFrm = New frmListen(lDRNr, mKB2.Nummer, frmListen.eListe.lstLastschrift)
                            lFrm.Go(New WSRtmNet.GoParams(Me.GoParams.ProgID, , , , Me.GoParams.Icon))
                            lErg = lFrm.OK
                            If lErg Then mZuBuchendeLastschriften = lFrm.Result
                        End If
                        If lErg Then ListenSpeichern(lDRNr, e.ID)
                    ElseIf Not lErg AndAlso Len(lDRNr) > 0 Then
                        clsRtm.WSMsgBox("Achtung: Es wurde eine ungültige Datei ausgewählt.", "Fehlerhafte Dateiauswahl")
                    End If 'lDRNr
                End If

            ' Opens one of two register programs depending on whether the file's Register is
            ' Undefined. Each gets a six-digit DR number, built from the entered text in the first
            ' case and from the file's own number in the second.
            Case myButtons.btnRegister
                If mAkte IsNot Nothing Then
                    If mAkte.Register = Enums.eSperren.Undefined Then
                        WSStart.CallProgID(91221, "/Seite:Partei /DRNr:" + Allgemein.MachDRNr6st(wsDRNr.Text, False))
                    Else
                        WSStart.CallProgID(91121, "/Seite:Partei /DRNr:" + Allgemein.MachDRNr6st(mAkte.DRNr, False))
                    End If
                End If

            ' lLaeuft is cleared before closing because Schliessen and the called program take
            ' over. ToRTZ was set earlier, so the final refocus is skipped.
            Case myButtons.btnRatenzahlung                 ' Fehler
                lLaeuft = False
                Schliessen()
                WSStart.CallProgID(92410)

            Case myButtons.btnStorno                          'Storno
                If Aussendienst.Lormeza = Aussendienst.eAD.adAKTIV Then
                    DisplayMessage(eDisplayMsg.eStorno)
                Else
                    ' Reversal is refused while a split still has an amount to allocate.
                    If mAufteil = False Then
                        ClearFields(False)

                        ' The reversal dialog is opened with the current KB-II number minus one.
                        ' On OK, the chosen record is copied into mDatensatz and has to pass
                        ' CheckStornoDaten.
                        Using lStorno = New frmKB2.StornoKB(mKB2.Nummer - 1)
                            With lStorno
                                .Go(New WSRtmNet.GoParams(New WSRtmNet.ProgItem(1)))
                                If .OK Then
                                    .GibDatensatz(mDatensatz)
                                    If mDatensatz IsNot Nothing Then
                                        lErg = CheckStornoDaten()

                                        If lErg Then
                                            ' The reversal record takes the current KB-II number
                                            ' in slot 1. mStorno is True only around the
                                            ' BuchungSpeichern call.
                                            mDatensatz(1) = mKB2.Nummer
                                            mStorno = True
                                            BuchungSpeichern()
                                            mStorno = False
                                            WSStart.SchreibeLogBuch("KB-II-Nr. " & .StornierteKBNr & " storniert")
                                        Else
                                            clsRtm.WSMsgBox("Storno einer aufgeteilten Buchung nicht automatisch möglich." & vbCr & vbCr & "Bitte die komplette Aufteilung unter EINER KB-II-Nr. manuell stornieren.", "Stornieren", , WSRtmNet.TDStandardIcon.Information)
                                            mStorno = False
                                        End If
                                    End If
                                Else
                                    ' When the dialog is not confirmed, the not-found message
                                    ' appears only if LetzteKBNr is above zero.
                                    If .LetzteKBNr > 0 Then
                                        clsRtm.WSMsgBox("Diese KB-Nr. existiert nicht in der KB-II-Infodatenbank.", "Hinweis", , WSRtmNet.TDStandardIcon.Information)
                                        mStorno = False
                                    End If
                                End If
                                clsRtm.WSSetFocus(wsDRNr)
                            End With
                        End Using

                    Else
                        clsRtm.WSMsgBox("Es ist noch ein Betrag aufzuteilen.", "Aufteilung", , WSRtmNet.TDStandardIcon.Information)
                    End If
                End If

            ' This case and the next two start another program and return at once, skipping the
            ' list refresh and the final focus handling.
            Case myButtons.btnKBZeigen                          'Postgebuehr
                clsRtm.WSSetFocus(wsDRNr)
                WSStart.CallProgID(92240)
                lLaeuft = False
                Exit Sub
            Case myButtons.btnSuchen                         'Rückbuchung
                clsRtm.WSSetFocus(wsDRNr)
                WSStart.CallProgID(92245)
                lLaeuft = False
                Exit Sub
            Case myButtons.btnAuslagenBuchen                          'Überweisung
                AuslagenBuchen()
                lLaeuft = False
                Exit Sub
        End Select

        ' Booking lists are refreshed after every handled case except an actual close and
        ' Ratenzahlung.
        If Not lAbbruch Then
            If e.ID <> myButtons.btnRatenzahlung Then
                Buchungslisten()
            End If
        End If

        lLaeuft = False
        ' Focus returns to the DR number field except after Close, Register, or once ToRTZ is set.
        If e.ID <> myButtons.btnSchliessen Then
            If e.ID <> myButtons.btnRegister Then
                If Not ToRTZ Then clsRtm.WSSetFocus(wsDRNr)
            End If
        End If
    End Sub

    ''' <summary>
    ''' Restores the entry state after a booking. The last booking date is refreshed from mKB2, so
    ''' the next date check compares against the newest entry, and the DR-number year is set to the
    ''' last two characters of the GV date.
    ''' </summary>
    Private Sub ResetBuchen()
        mLetztesBuchungsdatum = mKB2.LetztesDatum
        If Strings.Right(Allgemein.GVDatum, 2) <> wsDRNr.Jahr Then
            wsDRNr.Jahr = Strings.Right(Allgemein.GVDatum, 2)
        End If

        If wsDRNr.Enabled Then clsRtm.WSSetFocus(wsDRNr)

        If RestKB1 IsNot Nothing Then clsRtm.WSErase(RestKB1)

        mGeldAusKB1 = False

        mVorschussOderOPGewaehlt = False
        txtEingezahlt.ReadOnly = False

        Statustext(wsIcons.eIcons.NOICON) = Nothing

    End Sub
    Private Function CheckStornoDaten() As Boolean
        ' Slot 4 holds the total and slots 5 to 13 hold its parts (fees to paid out, as
        ' KB2Buchung.Saldo counts them), all compared as absolute values. For example, a total of
        ' 100.00 with parts of 60.00 and 40.00 gives 0 and passes, while parts of 60.00 alone leave
        ' 40.00 and the reversal is refused.
        Dim Gesamt As Double = Math.Abs(clsRtm.WSVal(mDatensatz(4)))
        Dim VB As Double
        Dim Fehler As Double
        For I = 5 To 13
            VB = VB + Math.Abs(clsRtm.WSVal(mDatensatz(I)))
        Next
        Fehler = Gesamt - VB

        ' Runden is called with the currency digits on the difference before the exact zero test.
        ' A residue such as 0.3 - (0.1 + 0.2), about -5.6E-17, counts as zero only if rounding
        ' removes it.
        clsRtm.Runden(clsCommon.Curr_Digits, Fehler)
        CheckStornoDaten = Fehler = 0
    End Function

End Class
