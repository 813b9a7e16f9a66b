' Code for the KB-II booking form that takes cash entries into a bookkeeping journal (mKB2),
' either typed in by hand or taken from open items, unspent KB-I advances or a list file of direct
' debits. ShowTabelle lets the user pick an open item or an advance. An open item is passed to
' NachNahmenEintragen, which reads the case file through LiesAkte, fills the amount fields and
' recomputes the payout with Rechne. An advance is passed to ShowEingabe, which asks how much of
' it to withdraw. ListenSpeichern books a whole list file line by line into mKB2. These methods
' share the selection state mGewaehlteOPVorsch, mGewaehlteKB1Nr, mGeldAusKB1 and
' mVorschussOderOPGewaehlt, and they raise the NoChangeEvent flag while they fill fields from
' code.
Imports System.IO

Imports Workshop.GVDaten
Imports Workshop.GVDaten.Allgemein
Imports Workshop.GVDaten.Enums
Imports Workshop.WSRtmNet
Imports Workshop.WSRtmNet.clsCommon
Imports Workshop.WSRtmNet.clsRtm
Imports Workshop.WSRtmNet.Declarations
Imports Workshop.WSRtmNet.WSStart

Partial Public Class frmKB2
    Inherits WSFormUC
    Implements iRecordChecker


#Region "MyControls"

    ''' <summary>
    ''' Marks the Down arrow key as handled in every listed entry field, so the control's own
    ''' handling of that key does not run; all other keys are left untouched.
    ''' </summary>
    Private Sub txtKBNr_KeyDown(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles txtDatum.KeyDown, txtKBNr.KeyDown, txtGebuehren.KeyDown, txtPKHAuslagen.KeyDown, txtKleinbetrag.KeyDown, txtPKHWegegeld.KeyDown, txtDokuPausch.KeyDown, txtAuszuzahlen.KeyDown, txt711.KeyDown, txt10A.KeyDown, txt712.KeyDown, txtAuslagenPauschale.KeyDown, txtEingezahlt.KeyDown, wsDRNr.KeyDown, txt10B.KeyDown, txtEntnahme10B.KeyDown

        Select Case e.KeyCode
            Case Keys.Down
                e.Handled = True
        End Select

    End Sub

    Private Sub txtVermerke_Enter(ByVal sender As Object, ByVal e As System.EventArgs) Handles txtDatum.Enter, txtVermerke.Enter, txtGebuehren.Enter, txtPKHAuslagen.Enter, txtKleinbetrag.Enter, txtPKHWegegeld.Enter, txtDokuPausch.Enter, txtAuszuzahlen.Enter, txt711.Enter, txt10A.Enter, txt712.Enter, txtAuslagenPauschale.Enter, txtEingezahlt.Enter, wsDRNr.Enter, txt10B.Enter, txtEntnahme10B.Enter
        ' Entering the DR number field only hides the Storno button. Entering any other field
        ' enables Register and Erledigung only when a DR number has been typed, and disables them
        ' otherwise.
        If sender Is wsDRNr Then
            cmdStornoLK.Visible = False
        Else
            If Len(wsDRNr.Text) > 0 Then
                ButtonEnabled(myButtons.btnRegister) = True
                ButtonEnabled(myButtons.btnErledigung) = True
            Else
                ButtonEnabled(myButtons.btnRegister) = False
                ButtonEnabled(myButtons.btnErledigung) = False
            End If
        End If
        ' In split mode (mAufteil) with a DR number present, Buchen and Register are enabled
        ' whichever field was entered. This can override the disabling done just above.
        If mAufteil Then
            If Len(wsDRNr.Text) > 0 Then
                ButtonEnabled(myButtons.btnBuchen) = True
                ButtonEnabled(myButtons.btnRegister) = True
            End If
        End If
    End Sub


#End Region

#Region "MyFunctions"
    ''' <summary>
    ''' Does nothing unless the current register is DR2. With IstOP it lists OffenePosten, filtered
    ''' to mDRNr when that is non-zero. Otherwise it lists the rows of RestKB1. Several rows open a
    ''' modal list; exactly one row is taken without asking; zero rows leave Ok False.
    ''' </summary>
    Private Sub ShowTabelle(ByVal IstOP As Boolean)
        Dim frmLst As frmList
        Dim Bez As String
        Dim Daten() As String
        Dim Arr(,) As String
        Dim X As Integer, I As Integer
        Dim DR As Integer
        Dim Ok As Boolean
        Dim Cnt As Integer
        Dim ZRList As clsZeigRubrum = Nothing
        Dim Header As String = String.Empty

        If mRegister = GVDaten.Enums.eSperren.DR2 Then
            If IstOP Then
                Header = "DR-Nummer|Datum|>Summe|>Gebühren|>Dokumentenpauschale|>Wegegeld |>Reisekosten|>Ausl.-Pausch.|>Ausl. SP10 A"
                Bez = "Offene Posten"
            Else
                Header = ">KB-Nr.|DR-Nummer|>Restbetrag|Vermerk"
                Bez = "Vorschuss aus dem KB-I"
            End If
            frmLst = New frmList(Me, Header, Bez, True, False, True)

            ZRList = New clsZeigRubrum(frmLst, "Statustext", frmLst.ListView)
            If IstOP Then
                ' The column that holds the DR number differs between the two lists, so the rubrum
                ' helper is told which column to read.
                ZRList.Aktenspalte = 0
            Else
                ZRList.Aktenspalte = 1
            End If

            If IstOP Then 'Offene Posten
                With OffenePosten
                    If .Count > 0 Then
                        ' A DR value of 0 (empty or non-numeric mDRNr) disables the filter, so
                        ' every open item is listed.
                        DR = IntVal(mDRNr)
                        Cnt = 0
                        ' Arr is laid out column-first (field, row) here, while the KB-I branch
                        ' below uses (row, field). Only the last dimension can be shrunk with
                        ' ReDim Preserve, which the trim after the loop relies on.
                        ReDim Arr(17, .Count - 1)
                        ReDim OP_Vorsch_Pointer(.Count - 1)
                        For X = 1 To .Count
                            If DR = 0 OrElse IntVal(.Item(X, 1)) = DR Then
                                Daten = .Record(X)
                                Daten(0) = MachDRNr6st(Daten(0))
                                If Len(Daten(1)) > 0 Then Daten(1) = DateTo8(Daten(1))

                                For I = 0 To UBound(Daten)
                                    Arr(I, Cnt) = Daten(I)
                                Next I
                                ' OP_Vorsch_Pointer maps each listed row back to its 1-based
                                ' position in OffenePosten. For example, if only items 2 and 5
                                ' match, the pointer array becomes {2, 5}.
                                OP_Vorsch_Pointer(Cnt) = X
                                Cnt += 1
                            End If
                        Next X
                        If Cnt > 0 Then
                            If Cnt < .Count Then
                                ReDim Preserve Arr(17, Cnt - 1)
                                ReDim Preserve OP_Vorsch_Pointer(Cnt - 1)
                            End If
                        End If
                    End If
                End With
            Else 'Bisher nichtausgegebene KBI-Vorschüsse
                If IsBound(RestKB1) Then
                    ' RestKB1 is laid out (field, row), so its row count is the upper bound of
                    ' dimension 2 plus one. Arr is only copied when there are at least two rows;
                    ' the single-row case later reads RestKB1 directly.
                    Cnt = UBound(RestKB1, 2) + 1
                    If Cnt > 1 Then
                        ReDim Arr(Cnt - 1, 4)
                        For I = 0 To Cnt - 1
                            For X = 0 To 4
                                Arr(I, X) = RestKB1(X, I)
                            Next
                        Next
                    End If
                End If
            End If

            ' The list rows are added in the same order as Arr, so the selected index is later
            ' used directly as the Arr column (open items) or the RestKB1 row (advances).
            If Cnt > 1 Then ' mehr als einen Eintrag gefunden,
                With frmLst
                    .ShowStatusbar = True
                    .RegistryName = "frmLst" & Bez
                    .StartPosition = FormStartPosition.CenterParent
                    If IstOP Then 'Offene Posten
                        ReDim Daten(10)
                        For I = 0 To Cnt - 1
                            For X = 0 To 10

                                Daten(X) = Arr(X, I)
                            Next X
                            .EintragHinzufuegen(Daten)
                        Next I
                    Else
                        ReDim Daten(4)
                        For I = 0 To Cnt - 1
                            For X = 0 To 4
                                Daten(X) = Arr(I, X)
                                If X = 1 Then Daten(X) = MachDRNr6st(Daten(X))
                            Next X
                            .EintragHinzufuegen(Daten)
                        Next I
                    End If
                    .Go(New GoParams(Nothing, Nothing, Declarations.MDITypes.Modal, Me))
                    Ok = .OKClicked
                    If Ok Then
                        If IstOP Then
                            ' Choosing one source resets the other. An open item clears the KB-I
                            ' selection and the KB-I money flag, and choosing an advance does the
                            ' reverse.
                            mGewaehlteOPVorsch = .SelectedIndex
                            mGewaehlteKB1Nr = -1
                            mGeldAusKB1 = False
                        Else
                            WSErase(OP_Vorsch_Pointer)
                            mGewaehlteOPVorsch = -1
                            mGewaehlteKB1Nr = .GridRow
                            mGeldAusKB1 = True
                        End If
                    End If
                End With
            Else
                ' A single match is taken as chosen without showing the list, and its index is 0.
                If Cnt = 1 Then
                    Ok = True
                    If IstOP Then
                        mGewaehlteOPVorsch = 0
                        mGewaehlteKB1Nr = -1
                        mGeldAusKB1 = False
                    Else
                        WSErase(OP_Vorsch_Pointer)
                        mGewaehlteOPVorsch = -1
                        mGewaehlteKB1Nr = 0
                        mGeldAusKB1 = True
                    End If
                End If
            End If

            If Ok AndAlso ((mGewaehlteOPVorsch >= 0) OrElse (mGewaehlteKB1Nr >= 0)) Then ' Offener Posten / Vorschuss wurde gewählt
                If IstOP Then
                    ' The chosen open item is copied out of its Arr column as a full 18-field
                    ' record, so that NachNahmenEintragen can read the Vermerk at index 11 and the
                    ' extra column at index 16.
                    ReDim Daten(UBound(Arr, 1))
                    For I = 0 To UBound(Daten)
                        Daten(I) = Arr(I, mGewaehlteOPVorsch)
                    Next
                    NachNahmenEintragen(Daten)
                    mVorschussOderOPGewaehlt = True
                Else
                    ' The record for ShowEingabe puts the KB-I number at 1, the DR number at 2,
                    ' the remaining amount (formatted to two decimals) at 3 and the Vermerk at 4;
                    ' index 0 stays empty.
                    ReDim Daten(4)
                    Daten(1) = RestKB1(0, mGewaehlteKB1Nr)
                    Daten(2) = RestKB1(1, mGewaehlteKB1Nr)
                    Daten(3) = WSStr(WSVal(RestKB1(2, mGewaehlteKB1Nr)), 2)
                    Daten(4) = RestKB1(3, mGewaehlteKB1Nr)
                    ShowEingabe(Daten)
                End If
            Else
                mVorschussOderOPGewaehlt = False
            End If
            ' NoChangeEvent is held up while the list is disposed and the focus moves, and is
            ' dropped again at the end.
            NoChangeEvent = True
            If frmLst IsNot Nothing Then
                frmLst.Dispose()
                frmLst = Nothing
            End If
            If ZRList IsNot Nothing Then
                ZRList.Dispose()
                ZRList = Nothing
            End If
            If mAufteil Then
                WSSetFocus(txtGebuehren)
            Else
                WSSetFocus(Me)
            End If
            NoChangeEvent = False
        End If
    End Sub

    ''' <summary>
    ''' Fills the form from one open-item record: DR number at 0, paid amount at 2, the amount
    ''' fields at 3 to 10, an optional Vermerk at 11 and an optional 10B value at 16. It then
    ''' recomputes the payout and decides whether booking is allowed.
    ''' </summary>
    Private Sub NachNahmenEintragen(ByRef Daten() As String)
        NoChangeEvent = True

        ' Slashes are removed before the DR number is set. LiesAkte then reads the case for that
        ' number, which can write a "J " or DR-I prefix into the Vermerk before the record's own
        ' Vermerk is applied.
        wsDRNr.Text = Replace(Trim(Daten(0)), "/", "")
        LiesAkte()

        ' Only the paid amount is reformatted to two decimals; the other fields take the record
        ' text as it is.
        txtEingezahlt.Text = WSStr(WSVal(Daten(2)), 2)
        txtGebuehren.Text = Daten(3)
        txtDokuPausch.Text = Daten(4)
        txt711.Text = Daten(5)
        txt712.Text = Daten(6)
        txtAuslagenPauschale.Text = Daten(7)
        txt10A.Text = Daten(8)
        txtPKHAuslagen.Text = Daten(9)
        txtPKHWegegeld.Text = Daten(10)

        If UBound(Daten) > 10 Then 'Vermerk
            ' A text Vermerk is always taken. A numeric one is taken only when it is non-zero, so
            ' "0" leaves whatever LiesAkte wrote, while "12" replaces it.
            If Not IsNumeric(Daten(11)) Then
                txtVermerke.Text = Daten(11)
            Else
                If WSVal(Daten(11)) <> 0 Then txtVermerke.Text = Daten(11)
            End If
            ' Index 16 is only read when the record has at least 17 fields, and it is only used in
            ' Niedersachsen.
            If UBound(Daten) >= 16 Then ' neue Spalte für Niedersachsen
                ' 0 Drnr, 1 Datum, 2 Eingez, 3 Gebühren, 4 Dokupausch, 5 Wegegeld, 6 Reisekosten
                ' 7 Auslagenpausch, 8 Lastschr10A
                If Schalter.Bundesland = eBundeslaender.Niedersachsen Then
                    txt10B.Text = Daten(16)
                End If
            End If
        End If

        Rechne()
        NoChangeEvent = False
        ' The amount group and the last lock button stay usable only while a DR number is present.
        grpBetraege.Enabled = (Len(wsDRNr.Text) > 0)
        mSperrButtons(mSperrButtons.Count - 1).Enabled = (Len(wsDRNr.Text) > 0)
        WSSetFocus(txtAuszuzahlen)
        BuchenErlauben()
    End Sub

    ''' <summary>
    ''' Daten(2) must hold the DR number. If it is empty, an error is shown, nothing changes and the
    ''' focus goes back to the DR number field. Otherwise the user is asked, in a modal dialog
    ''' limited by the remaining amount Daten(3), how much to take from the KB-I advance.
    ''' </summary>
    Private Sub ShowEingabe(ByRef Daten() As String)
        Dim frmEin As frmEingabe
        Dim Rechnen As Boolean
        If Len(Daten(2)) <= 0 Then
            WSMsgBox("Keine DR-NR. angegeben.", "Fehler")
        Else
            frmEin = New frmEingabe
            ' Slashes are stripped both for the caption and for mDRNr. The DR field itself is only
            ' overwritten when the number has at least two characters.
            Daten(2) = Replace(Daten(2), "/", Nothing)
            frmEin.CaptionLblZuDRNR = "Zu DR-Nr.: " & Daten(2) 'Nr. ganz normal anzeigen
            frmEin.Restbetrag = WSVal(Daten(3))

            frmEin.Go(New GoParams(Nothing, Nothing, Declarations.MDITypes.Modal, Me))
            With frmEin
                Rechnen = .OK
                If Rechnen Then
                    NoChangeEvent = True

                    mDRNr = Daten(2)
                    mGeldAusKB1 = True
                    If Len(Daten(2)) >= 2 Then
                        wsDRNr.Text = Daten(2)
                    End If
                    ' The withdrawn amount becomes the paid amount and is locked read-only. The
                    ' same amount is stored in EntnahmeAusKB1, and the Vermerk names the source
                    ' KB-I number.
                    txtEingezahlt.Text = WSStr(.Betrag, 2)
                    txtVermerke.Text = "Übern.KB-I Nr.: " & Daten(1)
                    EntnahmeAusKB1 = .Betrag
                    txtEingezahlt.ReadOnly = True
                    NoChangeEvent = False
                    grpBetraege.Enabled = True
                    mSperrButtons(mSperrButtons.Count - 1).Enabled = True
                    ' The payout is only recomputed here when mAutoRechnen is set.
                    If mAutoRechnen Then Rechne()
                Else
                    ' On cancel, all KB-I selection state is reset: no advance is chosen, the
                    ' money flag is cleared and the withdrawal amount is 0.
                    mVorschussOderOPGewaehlt = False
                    mGeldAusKB1 = False
                    mGewaehlteKB1Nr = -1
                    EntnahmeAusKB1 = 0
                End If
            End With
            If frmEin IsNot Nothing Then
                frmEin.Dispose()
                frmEin = Nothing
            End If
        End If
        If Rechnen Then
            WSSetFocus(txtEingezahlt)
        Else
            WSSetFocus(wsDRNr)
        End If
    End Sub

    ''' <summary>
    ''' Books every line of a list file into mKB2, or only the selected line numbers when it is a
    ''' direct-debit list and mZuBuchendeLastschriften is bound. The file is deleted only when no
    ''' error was flagged. Each booked line replaces mAkte with that line's case.
    ''' </summary>
    Private Sub ListenSpeichern(ByVal FullFileName As String, ByVal Typ As myButtons)
        Dim Buch As KB2Buchung

        Dim SR As StreamReader = Nothing

        Dim I As Integer
        Dim Z() As String
        Dim Sparte10A() As String = New String(7) {}
        Dim Eingezahlt As Double
        Dim Vermerk As String = String.Empty

        Dim LastschriftNr As Integer
        Dim Mitgezaehlt As Boolean

        Dim LstNr As Integer, LstCnt As Integer

        Dim aktKB2Nr As Integer

        Dim AktJahr As Boolean

        Dim VergleichsJahr As String

        Dim FehlerNr As Integer
        Dim FehlerText As String


        SR = OpenRead(FullFileName)
        If SR IsNot Nothing Then

            LastschriftNr = 0
            AktJahr = False
            LstCnt = 0
            VergleichsJahr = String.Empty

            Select Case Typ
                Case myButtons.btnLastschrift
                    Vermerk = "Lastschrift"
                    AktJahr = IsBound(mZuBuchendeLastschriften)
            End Select

            ' Characters 3 to 8 of the base file name are taken as a date. A 6-character value
            ' gets "20" inserted before its last two characters, turning 6 characters into 8 for
            ' DateTo8; any other length is used as it is.
            VergleichsJahr = Mid(BaseName(FullFileName), 3, 6)
            If Len(VergleichsJahr) = 6 Then
                VergleichsJahr = Strings.Left(VergleichsJahr, 4) & "20" & Strings.Right(VergleichsJahr, 2)
            End If
            Vermerk = String.Concat(Vermerk, " vom ", DateTo8(VergleichsJahr))

            aktKB2Nr = mKB2.Nummer

            Do While Not WS_Eof(SR)
                LastschriftNr += 1
                ' Before the first data line, the first line and the second line are skipped. A
                ' third line is skipped too when the second line's first field is not a date.
                If LastschriftNr = 1 Then
                    Z = Split(WS_LineInput(SR), "|")
                    Z = Split(WS_LineInput(SR), "|")
                    If Not IsDate(Z(0)) Then
                        Z = Split(WS_LineInput(SR), "|")
                    End If
                End If
                'Z(0) enthält die DR-Nummer
                'Z(1) enthält den / die Beträge / en
                ' Jetzt erst 1A aufdröseln in seine Werte:
                Z = Split(WS_LineInput(SR), "|")

                ' The first field of a data line is the DR number, the second the paid amount, and
                ' the third holds the split amounts separated by colons, which fill Sparte10A from
                ' index 1.
                Eingezahlt = WSVal(Z(1))

                Sparte10A(0) = Z(0)

                Z = Split(Z(2), ":")

                For I = LBound(Z) To UBound(Z)
                    Sparte10A(I + 1) = Z(I)
                Next

                Mitgezaehlt = False
                ' In selective mode a line is booked only if its 1-based line number is in
                ' mZuBuchendeLastschriften. A matched entry is set to -1 so it cannot match again,
                ' and LstCnt counts only the booked lines.
                If AktJahr Then
                    For LstNr = LBound(mZuBuchendeLastschriften) To UBound(mZuBuchendeLastschriften)
                        If mZuBuchendeLastschriften(LstNr) = LastschriftNr Then
                            mZuBuchendeLastschriften(LstNr) = -1
                            Mitgezaehlt = True
                            LstCnt += 1
                            Exit For
                        Else
                            Mitgezaehlt = False
                        End If
                    Next
                    If Not Mitgezaehlt Then
                        ' An unselected line's Sparte10A is cleared with WSErase, so the check
                        ' below skips its booking.
                        WSErase(Sparte10A)
                    End If
                Else
                    ' Without a selection every line is booked, so the booking count equals the
                    ' line number.
                    LstCnt = LastschriftNr
                End If
                If IsBound(Sparte10A) AndAlso Len(Sparte10A(0)) > 0 Then
                    ' Before each booking, the journal number must have advanced once per earlier
                    ' booking. For example, starting at 100, the third booking needs mKB2.Nummer =
                    ' 102 (100 + 3 = 102 + 1). A mismatch sets error 5 and stops the loop, which
                    ' keeps the file.
                    If aktKB2Nr + LstCnt <> mKB2.Nummer + 1 Then
                        WSMsgBox("Beim Verbuchen der Lastschriftliste konnte die laufende Nummer der KB-II-Buchung nicht korrekt ermittelt werden." & vbCr &
                                 vbCr &
                                 "Bitte kontrollieren Sie die Buchungen ab KB-II-Nummer " & CStr(aktKB2Nr) & " auf Richtigkeit und stornieren Sie diese falls nötig." & vbCr &
                                 "Die Lastschriftenliste wird nicht gelöscht, Sie können den Vorgang nach Rücksprache mit unserer Hotline" & vbCr &
                                 "Tel.:  " & WSStart.HOTLINENUMMER & " wiederholen.",
                                 "Fehler beim Verbuchen von Lastschriften")
                        Err.Number = 5
                        Exit Do

                    End If

                    Buch = New KB2Buchung

                    With Buch
                        .Datum = DateTo6(Allgemein.GVDatum)
                        .DRNr = Sparte10A(0)
                        .Eingezahlt = Eingezahlt
                        .Gebuehren = WSVal(Sparte10A(1))
                        .DokuPauschale = WSVal(Sparte10A(2))
                        .Wegegeld = WSVal(Sparte10A(3))
                        .Reisekosten = WSVal(Sparte10A(4))
                        .AuslagenPauschale = WSVal(Sparte10A(5))
                        .AuslagenSp10A = WSVal(Sparte10A(6))
                        .AuslagenSp10B = WSVal(Sparte10A(7))

                        .Vermerk = Vermerk
                        .Gebuehr90Prozent = False

                        If Len(Sparte10A(0)) > 0 Then
                            ' A case with a fee reduction marks the booking at 90 %. A case that
                            ' is locked in DR2 is re-read through DR1. A justice order puts "J "
                            ' before the Vermerk.
                            mAkte = Register.Akte(GVDaten.Enums.eSperren.DR2, Sparte10A(0), False, GVDaten.Enums.AktenFehler.keinFehler, False)
                            If mAkte IsNot Nothing Then
                                mAkte.NoRecordSearch = True
                                If mAkte.Gebuehrenermaessigung Then
                                    .Gebuehr90Prozent = True
                                Else
                                    If mAkte.Fehler = GVDaten.Enums.AktenFehler.AkteGesperrt Then
                                        mAkte.Lesen(eSperren.DR1, Sparte10A(0), False, True)
                                    End If
                                End If
                                mAkte.NoRecordSearch = False
                                If mAkte.JustizAuftrag Then
                                    .Vermerk = "J " & .Vermerk
                                End If
                            End If
                        End If
                    End With

                    ' A failed Add only shows a message; the loop goes on with the next line.
                    If mKB2.Add(Buch) <= 0 Then
                        WSMsgBox("Fehler im KB2, bitte rufen Sie die Hotline an.", "Fehler beim Verbuchen")
                    End If

                End If
            Loop
            WS_Close(SR)
        End If

        Allgemein.CVars = Nothing

        ' Only on success is the file deleted, guarded by the L0 handler, and the booking lists
        ' refreshed. A failed delete jumps to L0, which ends the method without updating the sums
        ' or the KB number display.
        If Err.Number = 0 Then ' kein Fehler Liste verbucht
            SchreibeLogBuch(Vermerk & " verbucht")
            On Error GoTo L0
            If Exist(FullFileName) Then
                WSKill(FullFileName)
            End If
            On Error GoTo 0
            Buchungslisten()
        Else
            SchreibeLogBuch("Fehler beim Verbuchen von Listen aus Datei " & FileName(FullFileName, False))
        End If

        BildeSummen()
        txtKBNr.Text = CStr(mKB2.Nummer)
        WSSetFocus(wsDRNr)
        Exit Sub
L0:
        FehlerNr = Err.Number
        FehlerText = Err.Description
        SchreibeLogBuch("Datei """ & FileName(FullFileName, False) & """ konnte wegen Fehler " & CStr(FehlerNr) & " - " & FehlerText & " nicht gelöscht werden")
        WSMsgBox("Die Datei """ & FileName(FullFileName, False) & """ konnte nicht gelöscht werden." & vbCr &
                 vbCr &
                 "Es trat Fehler " & CStr(FehlerNr) & " - " & FehlerText & " auf.",
                 "Löschen einer Datei")
    End Sub

    ''' <summary>
    ''' Payout = paid amount (plus NochAufZuteilen in split mode) minus every fee and expense field
    ''' except the two PKH fields. For example, 100 paid, 30 fees and 10 document flat fee give
    ''' 60.00. With Anzeigen the value is shown to two decimals; without it, the value is passed
    ''' through Runden with Curr_Digits.
    ''' </summary>
    Private Function Rechne(Optional ByVal Anzeigen As Boolean = True) As Double
        Dim xWert As Double

        If mAufteil Then
            xWert = NochAufZuteilen + WSVal(txtEingezahlt.Text)
        Else
            xWert = WSVal(txtEingezahlt.Text)
        End If

        xWert = xWert _
                - WSVal(txtGebuehren.Text) _
                - WSVal(txtKleinbetrag.Text) _
                - WSVal(txtDokuPausch.Text) _
                - WSVal(txt711.Text) _
                - WSVal(txt712.Text) _
                - WSVal(txtAuslagenPauschale.Text) _
                - WSVal(txt10A.Text) _
                - WSVal(txt10B.Text)

        If Anzeigen Then
            txtAuszuzahlen.Text = WSStr(xWert, 2)
            If ActiveControl Is txtAuszuzahlen Then
                WSSetFocus(txtAuszuzahlen)
            End If
        Else
            Runden(Curr_Digits, xWert)
        End If

        Rechne = xWert

    End Function

    ''' <summary>
    ''' Sets Fehler_8_AusfuellAnleitung only when the fee and expense fields (without 10B) sum to
    ''' more than 0 and the PKH expenses plus PKH travel money are also above 0. For example, fees
    ''' of 20 with PKH of 5 give True, while fees of 0 give False whatever the PKH values are.
    ''' </summary>
    Private Sub CheckNachAusFuellAnl()
        Dim xWert As Double

        xWert = WSVal(txtGebuehren.Text) _
                + WSVal(txtKleinbetrag.Text) _
                + WSVal(txtDokuPausch.Text) _
                + WSVal(txt711.Text) _
                + WSVal(txt712.Text) _
                + WSVal(txtAuslagenPauschale.Text) _
                + WSVal(txt10A.Text)

        If xWert > 0 Then
            Fehler_8_AusfuellAnleitung = ((WSVal(txtPKHAuslagen.Text) + WSVal(txtPKHWegegeld.Text)) > 0)
        Else
            Fehler_8_AusfuellAnleitung = False
        End If
    End Sub

    ''' <summary>
    ''' Starts the case program only for a case that was read without error, whose register lies
    ''' strictly between Undefined and KASSENBUCH1, and while a DR number is entered.
    ''' </summary>
    Private Sub ShowExpress()
        If mAkte IsNot Nothing Then
            If mAkte.Register > eSperren.Undefined Then
                If mAkte.Register < eSperren.KASSENBUCH1 Then
                    If mAkte.Fehler = AktenFehler.keinFehler Then
                        If Len(wsDRNr.Text) > 0 Then
                            WSStart.CallProgID(91110, "Object:Akte")
                        End If
                    End If
                End If
            End If
        End If
    End Sub


    ''' <summary>
    ''' Takes the DR number and register from the DR field and reads that case, filling the status
    ''' bar with the creditor and the first debtor, or with a not-found message. It does nothing for
    ''' an empty number. It always clears NoChangeEvent on return, also when a caller had raised it.
    ''' </summary>
    Private Sub LiesAkte()
        Dim LetzteFromHeute As Integer

        mDRNr = wsDRNr.Text
        mRegister = wsDRNr.DRRegister
        Dim jahrstr As String = wsDRNr.Jahr

        NoChangeEvent = True
        If Len(mDRNr) > 0 Then
            jahrstr = Strings.Right(mDRNr, 2)
            LetzteFromHeute = IntVal(Allgemein.Register.LetzteAkte(mRegister, jahrstr))

            If IntVal(Strings.Left(mDRNr, Len(mDRNr) - 2)) > LetzteFromHeute Then
                jahrstr = Strings.Right(CStr(IntVal(jahrstr) + 199), 2)
                LetzteFromHeute = IntVal(Allgemein.Register.LetzteAkte(mRegister, jahrstr))
            End If

            chkBuchungAlt.Checked = False

            mAkte = Register.Akte(mRegister, mDRNr, False, AktenFehler.keinFehler, True)
            If mAkte IsNot Nothing Then
                With mAkte
                    .NoRecordSearch = True

                    ' For a DR-I number the Vermerk is replaced with a reference to it. In other
                    ' registers a justice order adds "J " only when the Vermerk is still empty.
                    If mRegister = eSperren.DR1 Then
                        txtVermerke.Text = "zu DR-I-Nr. " & mDRNr
                    Else
                        If .JustizAuftrag Then
                            If Len(txtVermerke.Text) = 0 Then
                                txtVermerke.Text = "J "
                            End If
                        End If
                    End If
                    Statustext() = "Gläubiger: " & .Glaeubiger.Name1 & " " & .Glaeubiger.Name2 & " - Schuldner: " & .Schuldner(1).Name1 & " " & .Schuldner(1).Name2
                    .NoRecordSearch = False
                End With
            Else
                Statustext() = "Akte nicht vorhanden oder nicht lesbar!"
            End If
            ' Once an open item or advance has been chosen, reading a case also clears
            ' DasErsteMal.
            If mVorschussOderOPGewaehlt Then DasErsteMal = False
        End If
        NoChangeEvent = False

    End Sub

    ''' <summary>
    ''' The transfer button for expenses is enabled only while mRestAuslagen is above 0. When a last
    ''' booking label is present, the button is relabelled in light green with the DR number from
    ''' mlblLetzteBuchung(2).
    ''' </summary>
    Private Sub CheckAuslagen()
        If mRestAuslagen > 0 Then
            ButtonEnabled(myButtons.btnAuslagenBuchen) = True
            If mlblLetzteBuchung IsNot Nothing Then
                ChangeButton(myButtons.btnAuslagenBuchen, "Überw.&zu DR-Nr " & mlblLetzteBuchung(2).Text, Nothing, Nothing, 0, Color.LightGreen)
            End If
        Else
            ButtonEnabled(myButtons.btnAuslagenBuchen) = False
        End If

    End Sub

#End Region

End Class
