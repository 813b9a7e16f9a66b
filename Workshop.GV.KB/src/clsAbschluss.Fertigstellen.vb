' Completes the closing wizard held in Assi. When the user accepts the last step, the entered
' settings are written to the current user's registry and the settlement slip is printed. After
' the user confirms the printout, the month is committed and closed. The registry key and the set
' of values depend on Allgemein.Schalter.Bundesland, and only Hessen commits a reference number
' and hands the slip to EGVP or mails the year-end summary. In December, closing continues with
' the year-end summary and the year-end transfer. Files collected in mListe are removed through
' DeleteFiles when the user rejects a printout.
Imports Workshop.WSRtmNet
Imports Workshop.WSRtmNet.clsRtm
Imports Workshop.WSRtmNet.Declarations
Imports Workshop.GVDaten
Imports Workshop.GVDaten.Allgemein
Imports Workshop.GVDaten.Gemeinsam

Partial Public Class clsAbschluss
    Inherits WSClass

    ''' <summary>
    ''' Reacts when a wizard field loses focus. Only field 2 on page 3 triggers PerformIBANText,
    ''' with an already-valid result code.
    ''' </summary>
    Private Sub Assi_AssLostFocus(ByVal Page As Integer, ByVal Index As Integer) Handles Assi.AssLostFocus

        If Page = 3 Then

            With Assi

                If Index = 2 Then

                    ' The field's own text is passed twice, and Index + 2 comes before Index + 1,
                    ' so for Index 2 the call gets field 2, field 2, field 4, then field 3.
                    Call PerformIBANText(eValidResult.validOK, .Text(Index), .Text(Index), .Text(Index + 2), .Text(Index + 1))

                End If

            End With

        End If

    End Sub

    ''' <summary>
    ''' Runs when the wizard is completed. Registry writes come before the confirmation prompt, so
    ''' they stay even if the user rejects the printout. Saving, clearing and the transfer run only
    ''' after the printed slip is approved.
    ''' </summary>
    Private Sub Assi_AssReady() Handles Assi.AssReady

        ' Each state group writes its values under its own key: REGKEY, REGKEYTH, REGKEYNRW,
        ' REGKEYSH or REGKEYBR. A state not matched by any Case skips this block and gets only the
        ' common values written below.
        Select Case Allgemein.Schalter.Bundesland

            ' All three states of this group store mProzentsatz1 under the value name
            ' ProzentsatzSaar.
            Case eBundeslaender.Hessen, eBundeslaender.Saarland, eBundeslaender.SachsenAnhalt

                ' wenn sowieso alle Eingaben gecheckt sind, in den Registerdaten speichern
                Call RegSchreiben(HKeys.HKEY_CURRENT_USER, REGKEY, "ProzentsatzSaar", mProzentsatz1)

                ' Hessen, Saarland and Sachsen-Anhalt share this branch, but only Hessen stores the mailbox,
                ' IBAN and signing settings.
                If Allgemein.Schalter.Bundesland = eBundeslaender.Hessen Then

                    Call RegSchreiben(HKeys.HKEY_CURRENT_USER, REGKEY, "Debitorenkonto", mDebitorenkonto)
                    Call RegSchreiben(HKeys.HKEY_CURRENT_USER, REGKEY, "IBANGV", mIBANGV)
                    Call RegSchreiben(HKeys.HKEY_CURRENT_USER, REGKEY, "eMailAbrSchein", mEMailAbrSchein)
                    Call RegSchreiben(HKeys.HKEY_CURRENT_USER, REGKEY, "eMailSchlusszusammenstellung", mEMailSchlusszusammenstellung)
                    ' The signing flag goes through BoolOption rather than RegSchreiben, under the
                    ' same REGKEY.
                    BoolOption(REGKEY, "SignierenHessen") = mSignieren

                End If

            Case eBundeslaender.Thueringen

                ' Thueringen writes the same eight value names as Brandenburg, the NRW group,
                ' Schleswig and Bremen, but under REGKEYTH.
                Call RegSchreiben(HKeys.HKEY_CURRENT_USER, REGKEYTH, "Bemessungsgrenze", mBemessungsgrenze)
                Call RegSchreiben(HKeys.HKEY_CURRENT_USER, REGKEYTH, "Mehrbetrag1", mMehrbetrag1)
                Call RegSchreiben(HKeys.HKEY_CURRENT_USER, REGKEYTH, "Mehrbetrag2", mMehrbetrag2)
                Call RegSchreiben(HKeys.HKEY_CURRENT_USER, REGKEYTH, "Prozentsatz1", mProzentsatz1)
                Call RegSchreiben(HKeys.HKEY_CURRENT_USER, REGKEYTH, "Prozentsatz2", mProzentsatz2)
                Call RegSchreiben(HKeys.HKEY_CURRENT_USER, REGKEYTH, "Prozentsatz3", mProzentsatz3)
                Call RegSchreiben(HKeys.HKEY_CURRENT_USER, REGKEYTH, "Prozentsatz4", mProzentsatz4)
                Call RegSchreiben(HKeys.HKEY_CURRENT_USER, REGKEYTH, "Teilzeit", mTeilzeit)

                ' ReduzierteArbeitszeit is written only when Teilzeit is set. When Teilzeit is
                ' false, a previously stored value is left in the registry, not reset.
                If mTeilzeit Then Call RegSchreiben(HKeys.HKEY_CURRENT_USER, REGKEYTH, "ReduzierteArbeitszeit", mReduzierteArbeitszeit)

            Case eBundeslaender.Brandenburg

                Call RegSchreiben(HKeys.HKEY_CURRENT_USER, REGKEY, "Bemessungsgrenze", mBemessungsgrenze)
                Call RegSchreiben(HKeys.HKEY_CURRENT_USER, REGKEY, "Mehrbetrag1", mMehrbetrag1)
                Call RegSchreiben(HKeys.HKEY_CURRENT_USER, REGKEY, "Mehrbetrag2", mMehrbetrag2)
                Call RegSchreiben(HKeys.HKEY_CURRENT_USER, REGKEY, "Prozentsatz1", mProzentsatz1)
                Call RegSchreiben(HKeys.HKEY_CURRENT_USER, REGKEY, "Prozentsatz2", mProzentsatz2)
                Call RegSchreiben(HKeys.HKEY_CURRENT_USER, REGKEY, "Prozentsatz3", mProzentsatz3)
                Call RegSchreiben(HKeys.HKEY_CURRENT_USER, REGKEY, "Prozentsatz4", mProzentsatz4)
                Call RegSchreiben(HKeys.HKEY_CURRENT_USER, REGKEY, "Teilzeit", mTeilzeit)

                If mTeilzeit Then Call RegSchreiben(HKeys.HKEY_CURRENT_USER, REGKEY, "ReduzierteArbeitszeit", mReduzierteArbeitszeit)

            ' Niedersachsen shares this key and value set with NRW and Rheinland-Pfalz but skips
            ' the limited-service values below.
            Case eBundeslaender.NRW, eBundeslaender.Niedersachsen, eBundeslaender.RheinlandPfalz

                Call RegSchreiben(HKeys.HKEY_CURRENT_USER, REGKEYNRW, "Bemessungsgrenze", mBemessungsgrenze)
                Call RegSchreiben(HKeys.HKEY_CURRENT_USER, REGKEYNRW, "Mehrbetrag1", mMehrbetrag1)
                Call RegSchreiben(HKeys.HKEY_CURRENT_USER, REGKEYNRW, "Mehrbetrag2", mMehrbetrag2)
                Call RegSchreiben(HKeys.HKEY_CURRENT_USER, REGKEYNRW, "Prozentsatz1", mProzentsatz1)
                Call RegSchreiben(HKeys.HKEY_CURRENT_USER, REGKEYNRW, "Prozentsatz2", mProzentsatz2)
                Call RegSchreiben(HKeys.HKEY_CURRENT_USER, REGKEYNRW, "Prozentsatz3", mProzentsatz3)
                Call RegSchreiben(HKeys.HKEY_CURRENT_USER, REGKEYNRW, "Prozentsatz4", mProzentsatz4)
                Call RegSchreiben(HKeys.HKEY_CURRENT_USER, REGKEYNRW, "Teilzeit", mTeilzeit)

                If mTeilzeit Then Call RegSchreiben(HKeys.HKEY_CURRENT_USER, REGKEYNRW, "ReduzierteArbeitszeit", mReduzierteArbeitszeit)


                If Allgemein.Schalter.Bundesland = eBundeslaender.RheinlandPfalz _
                    Or Allgemein.Schalter.Bundesland = eBundeslaender.NRW Then

                    ' As with Teilzeit, ReduzierteDienstzeit is written only when
                    ' BegrenztDienstfaehig is true, so an older value can remain otherwise.
                    Call RegSchreiben(HKeys.HKEY_CURRENT_USER, REGKEYNRW, "BegrenztDienstfaehig", mBegrenztDienstfaehig)

                    If mBegrenztDienstfaehig Then _
                        Call RegSchreiben(HKeys.HKEY_CURRENT_USER, REGKEYNRW, "ReduzierteDienstzeit", mReduzierteDienstzeit)

                End If

            Case eBundeslaender.SCHLESWIG

                Call RegSchreiben(HKeys.HKEY_CURRENT_USER, REGKEYSH, "Bemessungsgrenze", mBemessungsgrenze)
                Call RegSchreiben(HKeys.HKEY_CURRENT_USER, REGKEYSH, "Mehrbetrag1", mMehrbetrag1)
                Call RegSchreiben(HKeys.HKEY_CURRENT_USER, REGKEYSH, "Mehrbetrag2", mMehrbetrag2)
                Call RegSchreiben(HKeys.HKEY_CURRENT_USER, REGKEYSH, "Prozentsatz1", mProzentsatz1)
                Call RegSchreiben(HKeys.HKEY_CURRENT_USER, REGKEYSH, "Prozentsatz2", mProzentsatz2)
                Call RegSchreiben(HKeys.HKEY_CURRENT_USER, REGKEYSH, "Prozentsatz3", mProzentsatz3)
                Call RegSchreiben(HKeys.HKEY_CURRENT_USER, REGKEYSH, "Prozentsatz4", mProzentsatz4)
                Call RegSchreiben(HKeys.HKEY_CURRENT_USER, REGKEYSH, "Teilzeit", mTeilzeit)

                If mTeilzeit Then Call RegSchreiben(HKeys.HKEY_CURRENT_USER, REGKEYSH, "ReduzierteArbeitszeit", mReduzierteArbeitszeit)

            Case eBundeslaender.Bremen

                Call RegSchreiben(HKeys.HKEY_CURRENT_USER, REGKEYBR, "Bemessungsgrenze", mBemessungsgrenze)
                Call RegSchreiben(HKeys.HKEY_CURRENT_USER, REGKEYBR, "Mehrbetrag1", mMehrbetrag1)
                Call RegSchreiben(HKeys.HKEY_CURRENT_USER, REGKEYBR, "Mehrbetrag2", mMehrbetrag2)
                Call RegSchreiben(HKeys.HKEY_CURRENT_USER, REGKEYBR, "Prozentsatz1", mProzentsatz1)
                Call RegSchreiben(HKeys.HKEY_CURRENT_USER, REGKEYBR, "Prozentsatz2", mProzentsatz2)
                Call RegSchreiben(HKeys.HKEY_CURRENT_USER, REGKEYBR, "Prozentsatz3", mProzentsatz3)
                Call RegSchreiben(HKeys.HKEY_CURRENT_USER, REGKEYBR, "Prozentsatz4", mProzentsatz4)
                Call RegSchreiben(HKeys.HKEY_CURRENT_USER, REGKEYBR, "Teilzeit", mTeilzeit)

                If mTeilzeit Then Call RegSchreiben(HKeys.HKEY_CURRENT_USER, REGKEYBR, "ReduzierteArbeitszeit", mReduzierteArbeitszeit)

        End Select

        ' Printer, tray, copy count, signature and splitter values are written under REGKEY for
        ' every state, after the state-specific block. mSchacht is stored as its CStr text.
        Call RegSchreiben(HKeys.HKEY_CURRENT_USER, REGKEY, "Drucker", mDevName)
        Call RegSchreiben(HKeys.HKEY_CURRENT_USER, REGKEY, "Schacht", CStr(mSchacht))
        Call RegSchreiben(HKeys.HKEY_CURRENT_USER, REGKEY, "AnzahlDrucke", mAnzahlDrucke)
        Call RegSchreiben(HKeys.HKEY_CURRENT_USER, REGKEY, "MitUnterschrift", mMitUnterschrift)
        Call RegSchreiben(HKeys.HKEY_CURRENT_USER, REGKEY, "PrivatUeberweisen", mPrivatUeberweisen)
        Call RegSchreiben(HKeys.HKEY_CURRENT_USER, REGKEY, "SplitterDistance", mSplitterDistance)

        ' Account, bank code and bank name are saved only when private transfer is selected.
        ' Otherwise the previously stored values remain.
        If mPrivatUeberweisen Then

            Call RegSchreiben(HKeys.HKEY_CURRENT_USER, REGKEY, "Konto", mKonto)
            Call RegSchreiben(HKeys.HKEY_CURRENT_USER, REGKEY, "BLZ", mBLZ)
            Call RegSchreiben(HKeys.HKEY_CURRENT_USER, REGKEY, "Bank", mBank)

        End If

        mPreview = False

        ' Daten für Abrechnungsschein drucken
        Call DruckeAbrechnung(Assi)

        ' Yes continues with committing, saving and clearing the month. No deletes the generated
        ' files, logs the abort and leaves the month open with its data kept. The prompt names the
        ' localized Apply text as the button to press.
        If WSMsgBox("Ist die gedruckte Abrechnung OK?" & vbCr & vbCr _
                    & "Wenn Sie jetzt auf den Button """ & OptText(StandardText(StringIDs.Apply)) _
                    & """ klicken, werden die Daten in der Jahrestabelle gespeichert, der Monat wird anschließend abgeschlossen.", FRMCAPTION, WSMsgBoxButtons.YesNo) = TaskDialogResult.Yes Then

            If Allgemein.Schalter.Bundesland = eBundeslaender.Hessen Then

                ' For Hessen the stored reference number is the closing month plus one; for
                ' example, closing month 5 stores 6. It is committed before any sending, and the
                ' sending steps below do not change it.
                Allgemein.Abrechnung.ReferenznummerMonat = mMonat + 1

                Call Allgemein.Abrechnung.Commit()

                ' The slip goes out only when the address is non-empty, passes CheckEmailAdress
                ' and the file in mDocFileAbrSchein exists. An empty or invalid address skips
                ' sending without any message.
                If Len(mEMailAbrSchein) > 0 Then

                    If CheckEmailAdress(mEMailAbrSchein) Then

                        If Exist(mDocFileAbrSchein) Then

                            If AbrechnungVersenden() Then

                                WSMsgBox("Der Abrechnungsschein wurde für EGVP bereitgestellt.", "Hinweis")

                            Else

                                WSMsgBox("Der Abrechnungsschein wurde NICHT für EGVP bereitgestellt.", "Hinweis")

                            End If

                        Else

                            WSMsgBox("Die PDF-Datei konnte nicht gefunden werden.", "Hinweis")

                        End If

                    End If

                End If

            End If

            ' jetzt eine Überweisung anlegen
            Call MachUeberweisung()
            'Daten speichern
            Call SaveData()

            ' und Tabellen löschen
            Call ClearData(mMonat = 12)

            ' im Dezember jetzt die Schlusszusammenstellung drucken
            If mMonat = 12 Then

                ' Runs only in December, after ClearData(True), right before the year-end summary
                ' is printed.
                Call CreateVars(True)

                Call DruckeZusammenstellung(Assi)

                If WSMsgBox("Ist die gedruckte Schlusszusammenstellung OK?", "Jahresabschluss", WSMsgBoxButtons.YesNo) = TaskDialogResult.Yes Then

                    If Allgemein.Schalter.Bundesland = eBundeslaender.Hessen Then

                        If Len(mEMailSchlusszusammenstellung) > 0 Then

                            If CheckEmailAdress(mEMailSchlusszusammenstellung) Then

                                If Exist(mDocFileSchlusszusammenstellung) Then

                                    ' Month and year come from mVonDatum: characters 3 and 4 give
                                    ' the month number and the last four characters give the year.
                                    ' The value must therefore be a ddMMyyyy string without
                                    ' separators.
                                    Dim Betreff As String = "Monatsabrechnung für den Monat " & clsCommon.MonthName(IntVal(Mid$(mVonDatum, 3, 2)), False) & " " & Right$(mVonDatum, 4) & " d. " & Allgemein.Anwender.Dienstbezeichnung & " " & Allgemein.Anwender.Name
                                    Dim Text As String = "Abrechnung " & clsCommon.MonthName(IntVal(Mid$(mVonDatum, 3, 2)), False) & " " & Right$(mVonDatum, 4) & " " & Allgemein.Anwender.DienstKurz & " " & Allgemein.Anwender.Name

                                    ' A failed send only shows a warning; the year-end transfer
                                    ' below still runs.
                                    If Not SendMail(mEMailSchlusszusammenstellung, Betreff, "GV-Abrechnung", Text, mDocFileSchlusszusammenstellung) Then

                                        WSMsgBox("Der Abrechnungsschein konnte nicht per E-Mail versendet werden." _
                                                 & "@Bitte überprüfen Sie E-Mail-Adresse """ & mEMailSchlusszusammenstellung _
                                                 & """ auf korrekte Schreibweise und versenden die Datei aus dem Doku-Management manuell.",
                                                 "Fehler beim E-Mail-Versand", WSMsgBoxButtons.OKOnly, TDStandardIcon.Warning)

                                    End If

                                End If

                            End If

                        End If

                    End If

                    ' Daten zum Jahresabchluss übertragen
                    Call Allgemein.KB2.Jahresabschluss()

                Else

                    ' Rejecting the summary logs the abort and deletes the generated files. The
                    ' December month data has already been saved and cleared above, and the
                    ' year-end transfer is skipped.
                    WSStart.SchreibeLogBuch("Jahresabschluss abgebrochen")

                    Call DeleteFiles()

                End If

            End If

        Else

            Call DeleteFiles()

            ' The year in this log entry comes from the last four characters of Allgemein.GVDatum,
            ' not from mVonDatum.
            WSStart.SchreibeLogBuch("Monatsabschluss für " & clsCommon.MonthName(mMonat, False) & " " & Right$(Allgemein.GVDatum, 4) & " abgebrochen")

            WSMsgBox("Der Monatsabschluss wurde NICHT durchgeführt." _
                     & vbCr & "Die Daten wurden NICHT gelöscht, der Monat muss noch abgeschlossen werden.", FRMCAPTION, WSMsgBoxButtons.OKOnly, TDStandardIcon.Information)

        End If

    End Sub

    ''' <summary>
    ''' Optionally signs the slip, then builds an EGVP message with the slip as its only attachment.
    ''' Returns whether sending succeeded. When EGVP is not installed it shows a warning and returns
    ''' False without sending.
    ''' </summary>
    Private Function AbrechnungVersenden() As Boolean

        Dim Erfolg As Boolean

        ' jetzt ggf noch den Abrechnungsschein signieren
        If mSignieren Then

            ' Signing runs before the attachment array is built. It also runs when EGVP later
            ' turns out not to be installed.
            Call SignThis(mDocFileAbrSchein, Nothing, False, Nothing)

        End If

        Dim Attachments(0) As String

        Attachments(0) = mDocFileAbrSchein

        Dim egvp As New clsEGVP

        If Not egvp Is Nothing Then

            If egvp.IsInstalled Then

                Dim Betreff As String = BETREFFHESSEN

                ' InsertMsg is applied to the BETREFFHESSEN text with positions 1 to 4: district
                ' from mLGBezirk, short title and name, month name, and the year from GVDatum. The
                ' calls are not made in numeric order.
                Call InsertMsg(Betreff, 3, clsCommon.MonthName(mMonat, False))
                Call InsertMsg(Betreff, 4, Right$(Allgemein.GVDatum, 4))
                Call InsertMsg(Betreff, 2, Allgemein.Anwender.DienstKurz & " " & Allgemein.Anwender.NameKurz)
                Call InsertMsg(Betreff, 1, mLGBezirk)

                Dim Nachricht As New clsEGVPNachricht

                If Not Nachricht Is Nothing Then

                    With Nachricht

                        ' The recipient ID is the mEMailAbrSchein value that the caller has
                        ' already checked with CheckEmailAdress.
                        .Empfaenger_ID = mEMailAbrSchein
                        .Empfaenger = "Oberlandesgericht Frankfurt"
                        .Betreff = Betreff
                        ' The sender reference is the unpadded month, a dash, then the four-digit
                        ' year from GVDatum. For example, month 3 gives "3-" followed by the year.
                        .AZAbsender = mMonat.ToString & "-" & Right$(Allgemein.GVDatum, 4)
                        .Text = "Hiermit übersende ich Ihnen meinen Abrechnungsschein für " & clsCommon.MonthName(mMonat, False) & "/" & Right$(Allgemein.GVDatum, 4) & "." & vbCrLf _
                                & vbCrLf & Allgemein.Anreden.StandardGruss & vbCrLf _
                                & vbCrLf & Allgemein.Anwender.Dienstbezeichnung & " " & Allgemein.Anwender.Name
                        .Anhaenge = Attachments

                    End With

                    ' Erfolg stays False when sending fails or EGVP is missing, which makes the
                    ' caller show its "not provided" message.
                    Erfolg = egvp.SendEGVPNachricht(Nachricht)

                    If Not Erfolg Then

                        WSMsgBox("Das Erzeugen der EGVP-Nachricht scheint nicht funktioniert zu haben.", "Hinweis", WSMsgBoxButtons.OKOnly, TDStandardIcon.Warning)

                    End If

                End If

            Else

                WSMsgBox("EGVP scheint nicht sauber installiert zu sein.", "Hinweis", WSMsgBoxButtons.OKOnly, TDStandardIcon.Warning)

            End If

        End If

        Return Erfolg

    End Function

    ''' <summary>
    ''' Deletes each existing file named in mListe with SecureKill, then empties the list. On Error
    ''' Resume Next lets a failing delete continue with the next file instead of aborting.
    ''' </summary>
    Private Sub DeleteFiles()

        On Error Resume Next

        If Not (mListe Is Nothing) Then

            For i As Integer = 0 To mListe.Count - 1

                ' Exist is checked first, so missing files are skipped rather than passed to
                ' SecureKill.
                If Exist(mListe(i)) Then SecureKill(mListe(i))

            Next

        End If

        mListe.Clear()

        On Error GoTo 0

    End Sub

End Class
