' Saves one KB-II cash book entry and carries its effects into the case file (Akte), the KB-I
' withdrawal, open items and totals, and keeps the per-column lock mask and its buttons in step.
' BuildArray copies the form fields into the mDatensatz record. SchreibeInKB2 turns that record
' into a KB2Buchung and adds it. BuchungSpeichern runs the follow-up steps in a fixed order and
' then resets the form via ClearFields. The lock mask is one string whose character n belongs to
' the eKB2 value n+3: LeseSperrDatei reads it into buttons and tab stops, and Sperrbuttons_Click
' edits it and writes it back to mKB2.
Imports Workshop.GVDaten
Imports Workshop.GVDaten.Allgemein
Imports Workshop.GVDaten.Enums
Imports Workshop.WSRtmNet
Imports Workshop.WSRtmNet.clsRtm
Imports Workshop.WSRtmNet.clsCommon
Imports Workshop.WSRtmNet.Declarations
Imports System.Windows.Forms
Partial Public Class frmKB2
    Inherits WSFormUC
    Implements iRecordChecker

#Region "Buchen im KB-II"
    ''' <summary>
    ''' Returns True only when the KB-II write succeeds; otherwise the function keeps its default
    ''' False and shows diagnostic flags. Every follow-up step reads the record in mDatensatz, so
    ''' nothing may reset that record before these steps have run.
    ''' </summary>
    Private Function BuchungSpeichern() As Boolean
        ' mDRNr must be normalised here, because BuildArray (called through SchreibeInKB2) stores
        ' it in field 3 and the Akte check below divides it.
        mDRNr = MachDRNr6st(wsDRNr.Text)
        Dim KB1Gebucht As Boolean
        If SchreibeInKB2() Then
            ' Field 13 is the Auszuzahlen column; its sign decides between adding a payment to the
            ' Akte here and offering deletions further down.
            Dim BuchBetrag As Double = WSVal(mDatensatz(13))
            ' Wir buchen die Gelder aus der Kasse in die Akte und lassen sie verfolgen:
            If IntVal(mDRNr) \ 100 = 0 Then mInAkteBuchen = False
            ' The integer division turns off Akte booking for DR numbers below 100, e.g. 42 \ 100
            ' = 0, while 142 \ 100 = 1 keeps it.
            If mInAkteBuchen Then
                If Not mAkte Is Nothing Then
                    ' Nun in Akte buchen:
                    If BuchBetrag > 0 Then ' Also Geld aus Kasse entnommen
                        ' Only a positive payout is recorded as an Akte payment dated with the
                        ' booking date, plus a "ZA" history line naming this KB-II number; zero or
                        ' negative amounts just produce the notice.
                        With mAkte.Zahlungen
                            .Add(DateTo8(mDatensatz(2)), BuchBetrag)
                            mAkte.History.Add("ZA", $"Direkt-Zahlg. aus KB2-Nr. {mDatensatz(1)}")
                        End With
                        mAkte.Schreiben()
                    Else
                        WSMsgBox($"Der Betrag von {FormatCurrency(BuchBetrag)} wurde NICHT in der Akte verbucht.", "Betrag in Akte buchen")
                    End If
                End If
            End If
            ' Entnahme aus dem KB1 wurde bereits vorgemerkt. Jetzt wird sie durchgeführt. Dabei
            ' Steuerdaten auf jeden Fall anlegen, egal ob OPEN oder CLOSED !!
            If Not mStorno Then
                ' The withdrawal needs a reserved KB-I amount, a filled RestKB1 array and a
                ' selected column index; row 0 of RestKB1 holds the KB-I number for that column.
                If mGeldAusKB1 AndAlso IsBound(RestKB1) AndAlso mGewaehlteKB1Nr > -1 Then
                    Dim KB1B As KB1Buchung = Allgemein.KB1.Buchung(RestKB1(0, mGewaehlteKB1Nr))
                    If Not KB1B Is Nothing Then
                        ' The KB-I entry is tied to mKB2.Nummer - 1, while BuildArray stored
                        ' mKB2.Nummer; the code therefore expects the number to have moved up by
                        ' one after the write. Only a positive result from Entnehme is committed.
                        If KB1B.Entnehme(txtDatum.Text, EntnahmeAusKB1, mKB2.Nummer - 1) > 0 Then
                            KB1B.Commit()
                        Else
                            WSMsgBox("Die Entnahme von " & FormatCurrency(EntnahmeAusKB1) & _
                                " aus der KB-I-Nummer " & RestKB1(0, mGewaehlteKB1Nr) & _
                                " zu der KB-II-Buchung " & mKB2.Nummer - 1 & _
                                " hat nicht funktioniert." & vbCr & _
                                "Das Geld konnte nicht als entnommen eingetragen werden." & _
                                vbCr & vbCr & "Bitte melden Sie sich nach Möglichkeit sofort bei der Hotline: Telefon " & _
                                WSStart.HOTLINENUMMER & ". Buchen Sie jetzt nicht weiter!", "Entnahme aus dem KB-I")
                        End If
                        KB1B = Nothing
                    Else
                        WSMsgBox("Die Entnahme von " & FormatCurrency(EntnahmeAusKB1) & _
                            " aus der KB-I-Nummer " & RestKB1(0, mGewaehlteKB1Nr) & _
                            " zu der KB-II-Buchung " & mKB2.Nummer - 1 & _
                            " hat nicht funktioniert." & vbCr & _
                            "Die KB-I-Buchung konnte nicht aufgerufen werden." & _
                            vbCr & vbCr & "Bitte melden Sie sich nach Möglichkeit sofort bei der Hotline: Telefon " & _
                            WSStart.HOTLINENUMMER & ". Buchen Sie jetzt nicht weiter!", "Entnahme aus dem KB-I")
                    End If
                    ' The "B1" history entry is written even when the withdrawal failed. It
                    ' references the KB-I number and the last four characters of the date text.
                    If Not mAkte Is Nothing Then
                        With mAkte
                            .History.Add("B1", "Entnahme KB-I, Wert: " & WSStr(EntnahmeAusKB1), , CInt(RestKB1(0, mGewaehlteKB1Nr)) & "/" & Strings.Right(txtDatum.Text, 4))
                            .Schreiben()
                        End With
                    End If
                    ' Set whenever this branch is entered, whether or not the withdrawal worked,
                    ' so the warning at the end only appears when the branch was skipped or the
                    ' KB-II write failed.
                    KB1Gebucht = True
                End If
            End If
            '-- Beschaffung eines Vorschusses (Scan) oder Erledigung eines OP nachfragen --
            If mVorschussOderOPGewaehlt AndAlso Not mGeldAusKB1 Then
                ' SchreibeKBNN removes the chosen open item and always clears
                ' mVorschussOderOPGewaehlt. Not reached when the money came from KB-I.
                SchreibeKBNN()
                ' Offenen Posten erledigen:
                If mGewaehlteOPVorsch >= 0 Then
                    DBs.DBs.Vorgaenge.MachVorgang(eVorgaenge.KB2OffenerPosten, mAkte)
                End If
            End If
            ' Bildung der Gesamtsummen:
            BildeSummen()
            ' Von der Buchung betroffene Akte auf den letzten Stand bringen:
            If Allgemein.Schalter.DR1imDR2 Then
                If mStorno Then
                    ' On a reversal the Akte is fetched again by the DR number in field 3, because
                    ' the form's mAkte may not match the reversed entry.
                    mAkte = Allgemein.Register.Akte(eSperren.DR2, mDatensatz(3))
                End If
                If Not mAkte Is Nothing Then
                    With mAkte
                        If .Register = eSperren.DR1 Then
                            If Not WSVal(mDatensatz(4)) = 0 Then
                                ' Field 4 is the deposited amount and may be negative. Example:
                                ' Soll 100 with Ist 60; a deposit of 40 gives 100 >= 100 and
                                ' stores this KB-II number, while a deposit of -60 gives 0 and
                                ' clears it. Values in between leave the marker unchanged.
                                .GeldeingangIst += WSVal(mDatensatz(4)) 'Auch negative Zahlungen berücksichtigen
                                If .GeldeingangIst >= .GeldEingangSoll Then
                                    .BereitsVerbuchtKBII = mKB2.Nummer - 1
                                ElseIf .GeldeingangIst <= 0 Then
                                    .BereitsVerbuchtKBII = 0
                                End If
                                .Schreiben()
                            End If
                        End If
                    End With
                End If
            End If
            ' Refreshes the caption of the difference button with the amount still left to
            ' allocate.
            FuelleLabel(NochAufZuteilen)
            ' 02.01.04 Zwischentabelle aktualisieren
            If mStorno Then
            ElseIf Not Allgemein.Schalter.OhneStatistikDialog Then
                ' The statistics update is skipped on reversals and when the switch turns the
                ' statistics dialog off.
                Allgemein.ChangeStatistik(mAkte)
            End If
            '--- Fünftens: Zu löschende Einträge in Akte ermitteln und löschen (bei negativem Betrag) ---
            ' 11.11.02 Erweiterung: Vorgemerkte Überweisung löschen, falls hier gewünscht
            If BuchBetrag < 0 Then
                If Not mAkte Is Nothing Then
                    ' Only DR-II files are searched for a matching transfer or payment to undo.
                    If mAkte.Register = eSperren.DR2 Then
                        Dim Abschnitt As Integer = 0
                        Dim Zahlungen As Integer = 0
                        Dim Auswahl As Integer
                        With Allgemein.Ueberweisungen
                            ' Ueberweisungen is 1-based. Column 1 holds the DR number and column
                            ' 11 the amount; for BuchBetrag -250 the first row of this file with
                            ' 250 is taken.
                            For Ct As Integer = 1 To .Count
                                If .Item(Ct, 1) = mAkte.DRNr Then
                                    If Val(.Item(Ct, 11)) = -BuchBetrag Then
                                        Abschnitt = Ct
                                        Exit For
                                    End If
                                End If
                            Next
                        End With
                        With mAkte.Zahlungen
                            ' Searched from the newest payment backwards, so the latest payment
                            ' equal to the negated amount is chosen.
                            For Ct As Integer = .Count To 1 Step -1
                                If .Zahlung(Ct).Betrag = -BuchBetrag Then
                                    Zahlungen = Ct
                                    Exit For
                                End If
                            Next
                        End With
                        If Zahlungen + Abschnitt > 0 Then
                            ' Vorgemerkte Überw. und/oder Zahlung gefunden: - dann fragen:
                            Dim Liste As New List(Of SelectboxItem)
                            With Liste
                                ' List positions are fixed: 0 no action, 1 transfer, 2 payment, 3
                                ' both. The entries prefixed with "!" fill positions 1 and 2 when
                                ' nothing was found, so the selection numbers below stay aligned.
                                .Add(New SelectboxItem("&keine Aktion@Die Daten bleiben erhalten"))
                                If Abschnitt > 0 Then
                                    .Add(New SelectboxItem("&Überweisung an " & _
                                        RTrim(Allgemein.Ueberweisungen.Item(Abschnitt, 2) & " " & _
                                        Allgemein.Ueberweisungen.Item(Abschnitt, 3)) & _
                                        " löschen@Aktenzeichen: " & Allgemein.Ueberweisungen.Item(Abschnitt, 6) & _
                                        ", IBAN: " & Allgemein.Ueberweisungen.Item(Abschnitt, 7) & _
                                        ", KB-Nr.: " & Allgemein.Ueberweisungen.Item(Abschnitt, 10)))
                                Else
                                    .Add(New SelectboxItem("!Überweisung löschen"))
                                End If
                                If Zahlungen > 0 Then
                                    .Add(New SelectboxItem("&Zahlung vom " & _
                                        DateTo8(mAkte.Zahlungen.Zahlung(Zahlungen).Datum) & _
                                        " in der Akte löschen@Die Zahlung wird aus der Tabelle der Zahlungen herausgenommen"))
                                    If Abschnitt > 0 Then
                                        ' The "both" entry exists only when a transfer and a
                                        ' payment were both found, so a selection of 3 always has
                                        ' valid indexes.
                                        .Add(New SelectboxItem("&beide Einträge löschen@Es wird sowohl die Überweisung als auch die Zahlung in der Akte gelöscht"))
                                    End If
                                Else
                                    .Add(New SelectboxItem("!Zahlung löschen"))
                                End If
                            End With
                            ' A selection above 0 acts. 1 or 3 removes the transfer row, 2 or 3
                            ' removes the payment, and only the payment branch writes the Akte
                            ' back.
                            Auswahl = SelectBox(Liste, "Buchungsdifferenz", 1, Nothing, -1, , 0, False, eSelectboxStyle.Liste)
                            Liste.Clear()
                            '-- Dann eines der Objekte löschen (abschalten) 
                            If Auswahl > 0 Then
                                If Auswahl = 1 OrElse Auswahl = 3 Then
                                    With Allgemein.Ueberweisungen
                                        .Remove(Abschnitt)
                                    End With
                                End If
                                If Auswahl = 2 OrElse Auswahl = 3 Then
                                    With mAkte.Zahlungen
                                        .Remove(Zahlungen)
                                    End With
                                    mAkte.Schreiben()
                                End If
                            End If
                        End If
                    End If
                End If
            End If
            ' Prepares the form for the next entry: shows the next KB number, unlocks and clears
            ' the DR field, disables the amount group and the last lock button, and sets
            ' DasErsteMal again.
            txtKBNr.Text = CStr(mKB2.Nummer)
            wsDRNr.ReadOnly = False
            ClearFields()
            grpBetraege.Enabled = False
            mSperrButtons(mSperrButtons.Count - 1).Enabled = False
            WSSetFocus(wsDRNr)
            DasErsteMal = True
            BuchungSpeichern = True
        Else
            ' The message lists mAufteil, mStorno and the KB-I flags as they were at the moment of
            ' the failure.
            WSMsgBox("Das Speichern der Buchung im KB-II hat nicht funktioniert." & vbCr & vbCr & _
                     "Bitte notieren Sie die hier angezeigten Informationen und melden sich nach Möglichkeit sofort bei der Hotline: Telefon " & WSStart.HOTLINENUMMER & ". Buchen Sie jetzt nicht weiter!" & vbCr & vbCr & _
                     "m_Aufteil: " & mAufteil & vbCr & vbCr & _
                     "mStorno: " & mStorno & vbCr & vbCr & _
                     "mGeldausKB1: " & mGeldAusKB1 & vbCr & vbCr & _
                     "KB1Gebucht : " & KB1Gebucht, "Buchen im KB-II")
        End If
        ' Also fires after a failed KB-II write, because KB1Gebucht is then still False.
        If mGeldAusKB1 AndAlso Not KB1Gebucht Then
            WSMsgBox("Die Entnahme von Geld aus dem KB-I war vorgemerkt, konnte aber nicht gebucht werden." & vbCr & vbCr & _
                     "Bitte notieren Sie die hier angezeigten Informationen und melden sich nach Möglichkeit sofort bei der Hotline: Telefon " & WSStart.HOTLINENUMMER & ". Buchen Sie jetzt nicht weiter!" & vbCr & vbCr & _
                     "mStorno: " & mStorno & vbCr & _
                     "mGewaehlteKB1Nr: " & mGewaehlteKB1Nr & vbCr & _
                     "RestKB1(): " & IsBound(RestKB1), "Entnahme aus dem KB-I")
        End If
    End Function
#End Region

    ''' <summary>
    ''' The clicked button's Tag holds its eKB2 column. Every path ends by storing mSperrMaske in
    ''' mKB2, including the popup and options cases that do not change it.
    ''' </summary>
    Private Sub Sperrbuttons_Click(ByVal sender As Object, ByVal e As EventArgs)
        Dim Sparte As eKB2

        'Sperrbuttons ein/ausblenden:
        Dim Leerzeichen As String = String.Empty

        ' Schaltfeld bestimmen:
        Dim Taste As Button = CType(sender, Button)
        Sparte = CType(Taste.Tag, eKB2)
        Select Case Sparte
            ' Toggles a plain column: a button with any text gets " ", an empty one gets "X". The
            ' same character goes into the mask at position Sparte - 3, which is the inverse of
            ' the Ct + 3 mapping in LeseSperrDatei.
            Case eKB2.kb2Gebuehren, eKB2.kb2Kleinbetraege, eKB2.kb2DokuPauschale, eKB2.kb2Wegegeld, eKB2.kb2Reisekosten, eKB2.kb2AuslagenSp10A, eKB2.kb2AuslagenSp10B, eKB2.kb2EntnahmeSp10B, eKB2.kb2PKHWegegeld, eKB2.kb2PKHAuslagen
                Leerzeichen = Taste.Text
                If Len(Leerzeichen) > 0 Then Leerzeichen = " " Else Leerzeichen = "X"
                Mid$(mSperrMaske, Sparte - 3, 1) = Leerzeichen
                Taste.Text = Leerzeichen
            Case eKB2.kb2AuslagenPauschale, eKB2.kb2Auszuzahlen
                Leerzeichen = Taste.Text
                If Len(Leerzeichen) > 0 Then Leerzeichen = " " Else Leerzeichen = "A"
                ' For the expense flat rate the "A" mark is kept only when automatic expenses are
                ' switched on; otherwise it is forced to " " and mAutoAuslagen to False. For
                ' Auszuzahlen the mark sets mAutoRechnen.
                If Sparte = eKB2.kb2AuslagenPauschale Then
                    ' Prüfen, ob automatische Auslagen stattfinden und Fall kommenden Änderungen zulassen oder sperren
                    If Allgemein.Schalter.AuslagenAutomatisch Then
                        mAutoAuslagen = (Leerzeichen = "A")
                    Else
                        mAutoAuslagen = False
                        Leerzeichen = " "
                    End If
                Else
                    mAutoRechnen = (Leerzeichen = "A")
                End If
                Mid$(mSperrMaske, Sparte - 3, 1) = Leerzeichen
                Taste.Text = Leerzeichen

            Case eKB2.kb2Eingezahlt
                ' mPopupErlaubt blocks a second popup while one is open. mVorschussOderOPGewaehlt
                ' is set before the menu appears and stays set when the menu is closed without a
                ' choice.
                If mPopupErlaubt Then
                    mPopupErlaubt = False
                    mVorschussOderOPGewaehlt = True
                    ' Popup zeigt diese Einträge:
                    Dim Stornoeintrag As String = "&Storno letzte Buchung"
                    ' When there is no split booking and no existing booking, the storno entry
                    ' gets the "#100" prefix, which the comment marks as locked.
                    If Not mAufteil Then
                        ' Dann sind gebuchte DR-Buchungen vorhanden und werden einzeln bearbeitet.
                        ' Der Stornoeintrag muß zunächst gesperrt sein
                        If Not mBuchungVorhanden Then Stornoeintrag = "#100" & Stornoeintrag
                    End If
                    ' Screen position of the button, used to open the menu just to its right at
                    ' the same height.
                    Dim pSP = Taste.Parent.PointToScreen(Taste.Location)
                    Dim MenueWahl As Integer = WSStart.ShowPopupMenue(Taste, _
                                                            pSP.X + Taste.Width + clsCommon.ABSTAND, pSP.Y, 1, "x", _
                                                            {clsRtm.StandardText(StringIDs.Close), _
                                                             Stornoeintrag, _
                                                             "&Offene Posten suchen", _
                                                             "&Vorschuss KB-I holen", _
                                                             "&Kassenbuch zeigen"})
                    mPopupErlaubt = True
                    ' Choice 2 clears the advance/open-item flag and runs command 4 (storno).
                    ' Choices 3 and 4 call NachnahmeVorschuss to search open items (True) or to
                    ' fetch an advance from KB-I (False). Choice 5 opens the KB-II info view.
                    Select Case MenueWahl
                        Case 2
                            mVorschussOderOPGewaehlt = False
                            frmKB2_CommandClick(Nothing, New WSCommandClickEventArgs(4))
                        Case 3
                            NachnahmeVorschuss(True, mAufteil)
                        Case 4
                            NachnahmeVorschuss(False, mAufteil)
                        Case 5
                            WSStart.CallProgID(Enums.ProgIDs.KB2InfoDB)
                    End Select
                End If
            Case eKB2.kb2Vermerke
                ' Opens the options dialog with this form passed as "Owner".
                Dim xArgs As New Dictionary(Of String, Object)
                xArgs.Add("Owner", Me)
                WSStart.CallProgID(Enums.ProgIDs.ExtrasOptionen, xArgs)
        End Select
        mKB2.SperrMaske = mSperrMaske
    End Sub

    ''' <summary>
    ''' Rebuilds the lock buttons and field tab stops from the stored mask. A mask character other
    ''' than a space marks its column; that column is dropped from the Tab order and its button
    ''' shows "X", or "A" for the two auto columns.
    ''' </summary>
    Private Sub LeseSperrDatei()
        ' Die Zeichenkette mSPerrMaske aus mKB2.Maske in einzelne Zeichen auftrennen und als Schlüssel abspeichern:

        Dim SperrText As Editfield = Nothing
        Dim SperrLabel As String = String.Empty
        mSperrMaske = mKB2.SperrMaske

        ' Runs only for a non-empty mask without any "X" (any case), and only while the registry
        ' value FirstNetStart reads as 0. It marks positions 2, 6 and 9, saves the mask and sets
        ' the value to 1, so this happens once per user.
        If InStr(UCase(mSperrMaske), "X") = 0 AndAlso Len(mSperrMaske) > 0 Then
            ' x ist beim ersten Start von NetStart anders als in den späteren Versionen voreingestellt
            ' mit 2,6+9 auf X, mannohmann!
            If IntVal(RegLesen(clsRtm.HKeys.HKEY_CURRENT_USER, REGKEY, "FirstNetStart")) = 0 Then
                Mid$(mSperrMaske, 2, 1) = "X"
                Mid$(mSperrMaske, 6, 1) = "X"
                Mid$(mSperrMaske, 9, 1) = "X"
                mKB2.SperrMaske = mSperrMaske
                RegSchreiben(clsRtm.HKeys.HKEY_CURRENT_USER, REGKEY, "FirstNetStart", 1)
            End If
        End If
        For Ct As Integer = 1 To Len(mSperrMaske)
            SperrLabel = "X"
            ' Any non-space character counts, so both "X" and "A" mark a column.
            Dim Entsperrt As Boolean = Not Mid$(mSperrMaske, Ct, 1) = " "
            ' Mask position Ct belongs to the eKB2 value Ct + 3. Positions without a matching
            ' column get Nothing and are skipped.
            Select Case Ct + 3
                Case eKB2.kb2Gebuehren
                    SperrText = txtGebuehren
                Case eKB2.kb2Kleinbetraege
                    SperrText = txtKleinbetrag
                Case eKB2.kb2DokuPauschale
                    SperrText = txtDokuPausch
                Case eKB2.kb2Wegegeld
                    SperrText = txt711
                Case eKB2.kb2Reisekosten
                    SperrText = txt712
                Case eKB2.kb2AuslagenPauschale
                    SperrText = txtAuslagenPauschale
                    If Entsperrt Then SperrLabel = "A"
                    ' The two auto flags follow the mask directly, so loading the mask also
                    ' decides whether expenses and the payout are computed automatically.
                    mAutoAuslagen = Entsperrt
                Case eKB2.kb2AuslagenSp10A
                    SperrText = txt10A
                Case eKB2.kb2AuslagenSp10B
                    SperrText = txt10B
                Case eKB2.kb2Auszuzahlen
                    SperrText = txtAuszuzahlen
                    mAutoRechnen = Entsperrt
                    If Entsperrt Then SperrLabel = "A"
                Case eKB2.kb2EntnahmeSp10B
                    SperrText = txtEntnahme10B
                Case eKB2.kb2PKHWegegeld
                    SperrText = txtPKHWegegeld
                Case eKB2.kb2PKHAuslagen
                    SperrText = txtPKHAuslagen
                Case Else
                    SperrText = Nothing
            End Select
            ' Sperren oder entsperren:
            If Not SperrText Is Nothing Then
                ' mSperrButtons is indexed by the eKB2 value, which is the same Ct + 3 offset.
                SperrText.TabStop = Not Entsperrt
                mSperrButtons(Ct + 3).Font = New Drawing.Font("Arial", 10, Drawing.FontStyle.Bold)
                mSperrButtons(Ct + 3).TextAlign = Drawing.ContentAlignment.MiddleCenter
                mSperrButtons(Ct + 3).Text = If(Entsperrt, SperrLabel, String.Empty)
            End If
        Next
    End Sub

    ''' <summary>
    ''' Clears the amount fields and the note. The default call also resets the DR number, sets the
    ''' register back to DR-II, updates the caption and locks the amount group. With OnlyEditfields
    ''' the current file stays selected.
    ''' </summary>
    Private Sub ClearFields(Optional ByVal OnlyEditfields As Boolean = False)
        ' Keine Anrede, keine Adresse löschen
        txtEingezahlt.Clear()
        txtGebuehren.Clear()
        txtKleinbetrag.Clear()
        txtDokuPausch.Clear()
        txt711.Clear()
        txt712.Clear()
        txtAuslagenPauschale.Clear()
        txt10A.Clear()
        txt10B.Clear()
        txtAuszuzahlen.Clear()
        txtEntnahme10B.Clear()
        txtPKHWegegeld.Clear()
        txtPKHAuslagen.Clear()
        txtVermerke.Clear()
        '-- Variablen rücksetzen --
        If Not OnlyEditfields Then
            wsDRNr.Clear(True)
            wsDRNr.ReadOnly = False
            mRegister = eSperren.DR2
            ChangeDRCaption()
            grpBetraege.Enabled = False
        End If
    End Sub

    Private Sub ChangeDRCaption()
        mchkDRI.Checked = (mRegister = eSperren.DR1)
        ' The caption repeats "I" as often as the numeric value of mRegister, and the checkbox
        ' mirrors whether the register is DR1.
        wsDRNr.Caption = "&DR-" & New String("I"c, mRegister) & "-Nr."
    End Sub

    ''' <summary>
    ''' A negative index means no open item or advance was chosen. The index is checked against
    ''' OP_Vorsch_Pointer before the item it points to is removed and committed. The selection flag
    ''' is cleared on every path.
    ''' </summary>
    Private Sub SchreibeKBNN()
        If mGewaehlteOPVorsch >= 0 Then
            If Not IsBound(OP_Vorsch_Pointer) Then
                WSMsgBox("Bitte melden Sie an Beispielsoft:" & vbCr & "Fehler in SchreibeKBNN - Kein Array - " & mGewaehlteOPVorsch, "KB-II")
            ElseIf mGewaehlteOPVorsch > UBound(OP_Vorsch_Pointer) Then
                WSMsgBox("Bitte melden Sie an Beispielsoft:" & vbCr & "Fehler in SchreibeKBNN - Array bis " & UBound(OP_Vorsch_Pointer) & " - " & mGewaehlteOPVorsch, "KB-II")
            Else
                With Allgemein.OffenePosten
                    .Remove(OP_Vorsch_Pointer(mGewaehlteOPVorsch))
                    .Commit()
                End With
            End If
        End If
        mVorschussOderOPGewaehlt = False
    End Sub


    ''' <summary>
    ''' Fills mDatensatz using positions 1 to 19. Position 0 and position 17 (Vorgang) are not set
    ''' here, and WSErase clears an existing array before reuse.
    ''' </summary>
    Private Sub BuildArray(Optional ByVal BuchRestInsKB1 As Boolean = False)
        ' Die Datensatzstruktur, die später als Zeile des globalen
        ' Array[] in die Tabelle KB2B.mdb geschrieben wird:
        'KBNr
        'Datum
        'DRNr
        'Eingezahlt
        'Gebuehren
        'Kleinbetraege
        'DokuPauschale
        'Wegegeld
        'Reisekosten
        'AuslagPauschale
        '10A
        '10B
        'Auszuzbl
        'Entn10B
        'PKHWegegeld
        'PKHAuslagen
        'Vorgang
        'Vermerk
        If mDatensatz Is Nothing Then
            ReDim mDatensatz(19)
        Else
            WSErase(mDatensatz)
        End If
        Dim KB1Anzahl As Integer
        Using zKB1 As New clsKB1
            KB1Anzahl = zKB1.Count
        End Using
        ' Booking the remainder into KB-I turns it into a negative deposit, e.g. a remainder of 50
        ' is entered as -50, with a note containing the current KB-I entry count.
        If BuchRestInsKB1 Then
            txtEingezahlt.Text = CStr(-1 * RestBetragInsKB1)
            txtVermerke.Text = "Übertrag KB1-Nr." & KB1Anzahl
        End If
        mDatensatz(1) = CStr(mKB2.Nummer)
        mDatensatz(2) = DateTo6(txtDatum.Text)
        If mRegister = eSperren.DR1 Then
            ' DR-I files are marked by the "I-" prefix in front of the six-digit number.
            mDatensatz(3) = "I-" & MachDRNr6st(mDRNr)
        Else
            mDatensatz(3) = MachDRNr6st(mDRNr)
        End If
        ' Every amount is stored as a string with two decimals; SchreibeInKB2 and BuchungSpeichern
        ' convert them back with WSVal.
        mDatensatz(4) = WSStr(txtEingezahlt.Text, 2)
        mDatensatz(5) = WSStr(txtGebuehren.Text, 2)
        mDatensatz(6) = WSStr(txtKleinbetrag.Text, 2)
        mDatensatz(7) = WSStr(txtDokuPausch.Text, 2)
        mDatensatz(8) = WSStr(txt711.Text, 2)
        mDatensatz(9) = WSStr(txt712.Text, 2)
        mDatensatz(10) = WSStr(txtAuslagenPauschale.Text, 2)
        mDatensatz(11) = WSStr(txt10A.Text, 2)
        mDatensatz(12) = WSStr(txt10B.Text, 2)
        mDatensatz(13) = WSStr(txtAuszuzahlen.Text, 2)
        mDatensatz(14) = WSStr(txtEntnahme10B.Text, 2)
        mDatensatz(15) = WSStr(txtPKHWegegeld.Text, 2)
        mDatensatz(16) = WSStr(txtPKHAuslagen.Text, 2)
        mDatensatz(18) = txtVermerke.Text
        ' Stores the old-booking checkbox as "1" or "0".
        mDatensatz(19) = CStr(If(chkBuchungAlt.Checked, 1, 0))
    End Sub

    ''' <summary>
    ''' On a reversal BuildArray is skipped, so the record already in mDatensatz is written. Success
    ''' means Add returned a positive value. mRestAuslagen is set from columns 10A and 10B even when
    ''' the write fails.
    ''' </summary>
    Private Function SchreibeInKB2(Optional ByVal BuchRestInsKB1 As Boolean = False) As Boolean
        Dim KB2B As KB2Buchung = Nothing
        If Not mStorno Then BuildArray(BuchRestInsKB1)
        KB2B = New KB2Buchung
        With KB2B
            .Datum = mDatensatz(2)
            .DRNr = mDatensatz(3)
            .Eingezahlt = WSVal(mDatensatz(4))
            .Gebuehren = WSVal(mDatensatz(5))
            .Kleinbetraege = WSVal(mDatensatz(6))
            .DokuPauschale = WSVal(mDatensatz(7))
            .Wegegeld = WSVal(mDatensatz(8))
            .Reisekosten = WSVal(mDatensatz(9))
            .AuslagenPauschale = WSVal(mDatensatz(10))
            .AuslagenSp10A = WSVal(mDatensatz(11))
            .AuslagenSp10B = WSVal(mDatensatz(12))
            .Auszuzahlen = WSVal(mDatensatz(13))
            .EntnahmeSp10B = WSVal(mDatensatz(14))
            .PKHWegegeld = WSVal(mDatensatz(15))
            .PKHAuslagen = WSVal(mDatensatz(16))
            .Vermerk = mDatensatz(18)
            .BuchungAlt = IntVal(mDatensatz(19))
        End With
        SchreibeInKB2 = Allgemein.KB2.Add(KB2B) > 0
        mRestAuslagen = KB2B.AuslagenSp10A + KB2B.AuslagenSp10B
    End Function

    Private Sub FuelleLabel(ByVal Wert As Double)
        btnRestInsKBI.Text = FormatCurrency(Wert) & " Differenz"
    End Sub

    ''' <summary>
    ''' f blocks re-entry while the hint is open. The click only shows the booking hint and moves
    ''' focus back to the DR number field.
    ''' </summary>
    Private Sub btnRestInsKBI_Click(ByVal sender As Object, ByVal e As EventArgs) Handles btnRestInsKBI.Click
        '-- Beim Verlassen des Felds DRNr soll folg. Text erscheinen (einzige Wirkung: Focus bleibt in der DRNr):
        If Not f Then
            f = True
            WSMsgBox("Bitte verbuchen Sie die Differenz nach Ausfüllanleitung KB-II, Nr. 7." & _
                    "@In Sp. 11 sind alle Zahlungen an die Parteien oder an Dritte einschließlich der " & _
                    "Hinterlegungen und der Rückzahlung von Vorschüssen und Überschüssen darzustellen. " & _
                    "Auszahlungen, die im Zusammenhang mit Auslagen des GV stehen, sind jedoch hier nicht " & _
                    "darzustellen; insoweit bleibt es bei der Buchung in Sp. 10 und 10 A.", _
                     "Buchungshinweis", icon:=Declarations.TDStandardIcon.Information)
            WSSetFocus(wsDRNr)
            f = False
        End If
    End Sub
End Class
