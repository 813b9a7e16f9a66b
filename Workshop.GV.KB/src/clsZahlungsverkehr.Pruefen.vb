' Handles the entry side of the payment list kept by clsZahlungsverkehr. A record arrives as the
' string array Satz: ShowData spreads it over the input fields of frmEingabe, and InsertToList
' runs CheckDaten before writing it into frmZahlVerk as a new or updated row. CheckDaten chains
' the Pruefe* checks for mListenTyp and returns the number of the first failing field in Index,
' which InsertToList uses to set the focus. The checks share the flags mIstIBAN and mHatIBAN, so
' PruefeKontoNummer must run before PruefeBLZ. DruckeZahlVerk opens the print or export assistant,
' and EmpfaengerAuswerten lets the user pick a payee address from mAkte.
Imports Workshop.WSRtmNet
Imports Workshop.WSRtmNet.Declarations
Imports Workshop.WSRtmNet.clsRtm
Imports Workshop.WSRtmNet.clsCommon

Imports Workshop.GVDaten
Imports Workshop.GVDaten.Allgemein
Imports Workshop.GVDaten.Enums


Partial Public Class clsZahlungsverkehr
    Inherits WSClass
    Implements iSortHelper
    Implements iFolderChecker

#Region "Membervariablen"

#End Region

#Region "Formschnittstelle"

#End Region

#Region "Listendarstellung"

    Private Sub DruckeZahlVerk()

        ' For zUeberweisung, printing is refused with a beep while Aussendienst.Lormeza equals
        ' adAKTIV.
        If mListenTyp = eZahlVerkTyp.zUeberweisung AndAlso Aussendienst.Lormeza = Aussendienst.eAD.adAKTIV Then Beep() : Exit Sub

        ' List types ordered below zSummen are printed as single lists. zSummen and anything above
        ' it print the totals through DruckeSumme.
        If mListenTyp < eZahlVerkTyp.zSummen Then

            ' While mHatIBAN stays True, CheckDaten asks every zLastSchrift record for the mandate
            ' date and the debit type.
            mHatIBAN = True
            mIstIBAN = False

            mDTAVerfahren = 3

            ' mBusy is set and an assistant is opened only when CheckDS succeeds.
            If Me.CheckDS Then
                mBusy = True
                mDTAAufPlatte = Allgemein.Schalter.DTASeparat

                ' Transfers and direct debits go to ULAssi when DTASeparat is set, and every other
                ' case uses Assi. An assistant that is already open only gets the focus, so a
                ' repeated call does not open a second window.
                If (mListenTyp = eZahlVerkTyp.zUeberweisung OrElse mListenTyp = eZahlVerkTyp.zLastSchrift) AndAlso mDTAAufPlatte Then
                    If ULAssi Is Nothing Then ShowULAssi() Else clsRtm.WSSetFocus(ULAssi)

                ElseIf Me.Assi Is Nothing Then
                    Me.ShowAssi()
                Else
                    clsRtm.WSSetFocus(Me.Assi)
                End If

            End If

        Else

            DruckeSumme()

        End If

    End Sub

#End Region

#Region "Daten einfüllen"

    ''' <summary>
    ''' Satz(i) is shown in field i+1, and the stored conversions made by InsertToList are reversed.
    ''' Satz is changed in place (DR number, register, dates), so afterwards the caller's array no
    ''' longer holds the stored form.
    ''' </summary>
    Private Sub ShowData(ByRef Satz() As String)

        'Zeigt die Daten der Datenzeile in den Eingabefeldern an

        Dim l As Integer, i As Integer, Versatz As Integer, Key As Integer, NumFields As Integer
        Dim Dritte As Boolean
        Dim Summe As Double
        Dim Feld As Editfield

        ' NumFields is the last field that keeps its normal tab stop, and later fields take their
        ' TabStop from mSperre. zUeberweisung sets no value and stays at 0.
        Select Case mListenTyp

            Case eZahlVerkTyp.zLastSchrift : NumFields = 10

            Case eZahlVerkTyp.zNachNahmen, eZahlVerkTyp.zZahlschein, eZahlVerkTyp.zScheckEinreicher, eZahlVerkTyp.zBotenListe : NumFields = 7

            Case eZahlVerkTyp.zOffenePosten : NumFields = 1

        End Select

        ' Dritte marks the two list types without a register column, so their DR number sits at
        ' index 0 instead of 1.
        Dritte = (mListenTyp = eZahlVerkTyp.zUeberweisung Or mListenTyp = eZahlVerkTyp.zOffenePosten)


        With frmEingabe

            Versatz = 1

            ' Rows taken from the list hold the DR number in stored form, and MachDRNr6st with
            ' False converts it for display. A new record is shown as given.
            If Not mNeu Then

                If mListenTyp = eZahlVerkTyp.zUeberweisung OrElse mListenTyp = eZahlVerkTyp.zOffenePosten _
                    Then Satz(0) = MachDRNr6st(Satz(0), False) Else Satz(1) = MachDRNr6st(Satz(1), False)

            End If

            l = UBound(Satz)
            ' For all types except the two Dritte ones, the last element is the sum column
            ' appended by InsertToList. It has no input field, so it is skipped.
            If mListenTyp <> eZahlVerkTyp.zUeberweisung AndAlso mListenTyp <> eZahlVerkTyp.zOffenePosten Then l = l - 1

            For i = 0 To l

                Feld = .IOM.IO(i + Versatz)

                With Feld

                    ' Field 1 shows the register: a new record has it from ShowMask, a row of the list as
                    ' tally marks ("II" is 2). mRegister is no source here, as showing the mask reads it
                    ' from the still empty field 1.
                    If Not Dritte AndAlso i = 0 AndAlso Not mNeu Then Satz(i) = CStr(Len(Satz(i)))

                    If IsBound(mSperre) AndAlso mListenTyp <> eZahlVerkTyp.zUeberweisung AndAlso mListenTyp <> eZahlVerkTyp.zOffenePosten Then
                        '            Steuerung des Tabstops, sperren von Feldern
                        If NumFields > 0 AndAlso i + Versatz > NumFields Then

                            If mListenTyp = eZahlVerkTyp.zOffenePosten Then

                                If i > 1 Then Key = i - NumFields + Versatz + 1 Else Key = i - NumFields + Versatz

                            Else

                                ' Example for zLastSchrift (NumFields 10): i = 10 lands in field
                                ' 11, and Key = 10 - 10 + 1 = 1, so mSperre(1) decides its tab
                                ' stop. Key 6 is never applied.
                                Key = i - NumFields + Versatz

                            End If

                            If Key <> 6 Then

                                CType(Feld, Control).TabStop = mSperre(Key)

                            End If

                        End If

                    End If

                    ' typNN fields are neither filled nor summed. Date fields are shown in the
                    ' DateTo6 form, and empty dates stay empty.
                    If .Typ <> eEditfieldTypen.typNN Then

                        Select Case .Typ

                            Case eEditfieldTypen.typDATUM

                                If Len(Satz(i)) > 0 Then Satz(i) = clsCommon.DateTo6(Satz(i))

                        End Select

                        .Text = Satz(i)

                        'Summation der Werte
                        Select Case mListenTyp

                            ' These are the same amount columns InsertToList adds up: zLastSchrift
                            ' uses 10 to 16 plus 20, the four seven-field types use 7 to 13, and
                            ' zOffenePosten uses 3 to 8 plus 16.
                            Case eZahlVerkTyp.zLastSchrift

                                If (i > 9 AndAlso i < 17) Or i = 20 Then Summe = Summe + WSVal(Satz(i))

                            Case eZahlVerkTyp.zNachNahmen, eZahlVerkTyp.zZahlschein, eZahlVerkTyp.zScheckEinreicher, eZahlVerkTyp.zBotenListe

                                If i > 6 AndAlso i < 14 Then Summe = Summe + WSVal(Satz(i))

                            Case eZahlVerkTyp.zOffenePosten

                                If (i > 2 AndAlso i <= 8) Or i = 16 Then Summe = Summe + WSVal(Satz(i))

                        End Select

                    End If

                End With

            Next

            ' The total is computed for every type, but UpdateWertLabel shows it only for
            ' zOffenePosten.
            UpdateWertLabel(Summe)

        End With

    End Sub

    ''' <summary>
    ''' Writes Summe with two decimals into field 3 of frmEingabe, and skips this when the form or
    ''' that field is missing.
    ''' </summary>
    Private Sub UpdateWertLabel(ByVal Summe As Double)

        If mListenTyp = eZahlVerkTyp.zOffenePosten Then

            If Me.frmEingabe IsNot Nothing AndAlso Me.frmEingabe.IO(3) IsNot Nothing Then
                Me.frmEingabe.Text(3) = WSStr(Summe, 2, False, False)
            End If

        End If

    End Sub

#End Region

#Region "Daten checken"

    ''' <summary>
    ''' If Satz passes the checks, it is converted to its stored form and either added as a new row
    ''' (mNeu) or written over row mActiveRow. When CheckDaten fails, the focus goes to the field it
    ''' named and False is returned. An unbound Satz returns False and shows nothing.
    ''' </summary>
    Private Function InsertToList(ByRef Satz() As String) As Boolean

        'Übernimmt die Daten in die Listbox und dort ggf. in die Datei

        Dim OK As Boolean
        Dim Index As Integer
        Dim Summe As Double
        Dim Anfang As Integer
        Dim Ende As Integer

        Dim i As Integer

        If IsBound(Satz) Then

            OK = CheckDaten(Satz, Index)

            If OK Then

                ' The register is stored as tally marks, and ShowData turns it back into a count.
                If mListenTyp <> eZahlVerkTyp.zUeberweisung AndAlso mListenTyp <> eZahlVerkTyp.zOffenePosten Then ReplaceRegister(Satz)

                mDirty = True


                Summe = 0

                ' For zUeberweisung the total is Satz(10) alone, which is the one amount
                ' PruefeBetrag checks.
                Select Case mListenTyp

                    Case eZahlVerkTyp.zUeberweisung

                        Anfang = 10
                        Ende = 10

                    Case eZahlVerkTyp.zLastSchrift

                        Anfang = 10
                        Ende = 16

                    Case eZahlVerkTyp.zNachNahmen, eZahlVerkTyp.zZahlschein, eZahlVerkTyp.zScheckEinreicher, eZahlVerkTyp.zBotenListe

                        Anfang = 7
                        Ende = 13

                    Case eZahlVerkTyp.zOffenePosten

                        Anfang = 3
                        Ende = 8
                        ' An open item entered without a date gets GVDatum.
                        If Len(Satz(1)) = 0 Then Satz(1) = GVDatum

                End Select

                For i = Anfang To Ende

                    Summe = Summe + WSVal(Satz(i))

                Next

                ' These amount columns lie outside the contiguous ranges above: 16 for
                ' zOffenePosten and 20 for zLastSchrift.
                If mListenTyp = eZahlVerkTyp.zOffenePosten Then
                    Summe = Summe + WSVal(Satz(16))
                ElseIf mListenTyp = eZahlVerkTyp.zLastSchrift Then
                    Summe = Summe + WSVal(Satz(20))
                End If

                ' The sum column is appended only for types other than the two Dritte ones, which
                ' matches ShowData dropping the last element only for those types. Example:
                ' amounts 10 and 2.5 store "12.50".
                If mListenTyp <> eZahlVerkTyp.zUeberweisung AndAlso mListenTyp <> eZahlVerkTyp.zOffenePosten Then

                    'erweitern des Arrays um die Summe
                    ReDim Preserve Satz(UBound(Satz) + 1)

                    Satz(UBound(Satz)) = Format$(Summe, "##0.00")

                End If

                If mNeu Then

                    ' Keeps a running total per list type for the summary label.
                    mSummen(mListenTyp) = mSummen(mListenTyp) + Summe
                    Me.frmZahlVerk.EintragHinzufuegen(Satz, 0)
                    UpDateLabel(mListenTyp, True)

                    If mListenTyp = eZahlVerkTyp.zUeberweisung Then

                        ' Only a new transfer offers a replacement slip. Its history entry on
                        ' mAkte records amount Satz(10) and payee Satz(1), and mAkte.Schreiben
                        ' saves it.
                        If WSMsgBox("Möchten Sie einen Ersatzbeleg für diese Überweisung drucken?", "Überweisung", WSMsgBoxButtons.YesNo, TDStandardIcon.OK_Icon_Green, Nothing) = TaskDialogResult.Yes Then

                            PrintErsatz(Satz)

                        End If

                        If mAkte IsNot Nothing Then
                            mAkte.History.Add("Ü", "Überweisung i.H.v. " & FormatCurrency(WSVal(Satz(10))) & " an " & Satz(1) & " manuell erfasst", Nothing, "Überweisung", Nothing)
                            mAkte.Schreiben(False)
                        End If

                    ElseIf mListenTyp = eZahlVerkTyp.zLastSchrift Then

                        If mAkte IsNot Nothing Then
                            ' A new direct debit logs amount Satz(20) and the name in Satz(2).
                            mAkte.History.Add("L", "Lastschrift i.H.v. " & WSStr(WSVal(Satz(20)), 2, False, False) & " an " & Satz(2) & " manuell erfasst", Nothing, "Lastschrift", Nothing)
                            mAkte.Schreiben(False)
                        End If

                    End If

                Else

                    ' An edited record replaces the selected row, and mActiveRow is cleared to 0
                    ' afterwards.
                    frmZahlVerk.UpdateRow(mActiveRow, Satz)
                    UpDateLabel(mListenTyp, False)
                    mActiveRow = 0

                End If

            Else

                ' Index is the 1-based field number that CheckDaten set for the failing value.
                frmEingabe.SetFocusField(Index)

            End If

        End If

        Return OK

    End Function


    ''' <summary>
    ''' Turns a register number into that many "I" characters, so "2" becomes "II". ShowData
    ''' recovers the number from the length.
    ''' </summary>
    Private Sub ReplaceRegister(ByRef Satz() As String)

        If IsBound(Satz) Then

            Satz(0) = New String("I"c, IntVal(Satz(0)))

        End If

    End Sub

    ''' <summary>
    ''' Runs the checks for mListenTyp in a fixed order and stops at the first failure. Index gets
    ''' the field number of the bad value, which is its array index plus one because ShowData puts
    ''' Satz(i) in field i+1. The failing check's message is shown once at the end. On success the
    ''' DR number in Satz is normalised.
    ''' </summary>
    Private Function CheckDaten(ByRef Satz() As String, ByRef Index As Integer) As Boolean

        'Überprüft die eingegebenen Daten auf Vollständigkeit und
        'Zuverlässigkeit(soweit möglich)

        Dim OK As Boolean
        Dim Msg As String
        Dim A As Integer

        Msg = String.Empty

        ' mIstIBAN is recomputed by PruefeKontoNummer for each record, so an IBAN from an earlier
        ' record does not change how PruefeBLZ reads this one.
        mIstIBAN = False

        If mListenTyp = eZahlVerkTyp.zOffenePosten OrElse mListenTyp = eZahlVerkTyp.zUeberweisung Then

            OK = True
            A = 0

        Else

            ' Only registers 1 and 2 pass, and a failure points at field 1.
            If Not PruefeRegister(Satz(0), Msg, OK) Then Index = 1

            A = 1

        End If

        If OK Then

            If Not PruefeDRNr(Satz(A), Msg, OK) Then

                Index = A + 1

            Else

                ' The DR number is stored in the form MachDRNr6st gives with True, and ShowData
                ' undoes this with False.
                Satz(A) = MachDRNr6st(Satz(A), True)

                Select Case mListenTyp


                    Case eZahlVerkTyp.zUeberweisung
                        'Zahlungsempfänger, KontoNr, BLZ, Betrag
                        If Not PruefeZahlungsEmpfaenger(Satz(1), Msg, OK) Then

                            Index = 2

                        Else

                            ' PruefeKontoNummer runs before PruefeBLZ because it sets mIstIBAN,
                            ' which decides whether the bank field is read as a BIC.
                            If Not PruefeKontoNummer(Satz(6), Msg, OK) Then

                                Index = 7

                            Else

                                If Not PruefeBLZ(Satz(8), Satz(6), Msg, OK) Then

                                    Index = 9

                                Else

                                    If Not PruefeBetrag(Satz(10), Msg, OK) Then Index = 11

                                End If

                            End If

                        End If

                    Case eZahlVerkTyp.zLastSchrift
                        'Zahlungsempfänger, KontoNr, BLZ, Beträge
                        If Not PruefeZahlungsEmpfaenger(Satz(2), Msg, OK) Then

                            Index = 3

                        Else

                            If Not PruefeKontoNummer(Satz(7), Msg, OK) Then

                                Index = 8

                            Else

                                If Not PruefeBLZ(Satz(9), Satz(7), Msg, OK) Then

                                    Index = 10

                                Else

                                    If Not PruefeBetraege(Satz, Msg, OK, False) Then Index = 11

                                    ' With an IBAN entered, or mHatIBAN set, the mandate date
                                    ' Satz(18) is required and must not lie after DA8 (compared as
                                    ' JulianDay values). The debit type Satz(19) must be between 1
                                    ' and 4. The wording of the message depends on whether
                                    ' mHatIBAN is set.
                                    If mIstIBAN OrElse mHatIBAN Then

                                        If Len(Satz(18)) = 0 Then

                                            Index = 19

                                            If mHatIBAN Then
                                                Msg = "Es sind bereits Lastschriften im SEPA-Format gespeichert, bitte geben Sie hier das Datum der Einzugsermächtigung an."
                                            Else
                                                Msg = "Es wurde eine IBAN angegeben, aber kein Datum der Einzugsermächtigung."
                                            End If

                                            OK = False

                                        ElseIf JulianDay(Satz(18)) > JulianDay(DA8) Then

                                            Index = 19
                                            Msg = "Das Datum der Einzugsermächtigung kann nicht in der Zukunft liegen."

                                            OK = False

                                        End If

                                        If OK Then

                                            ' For example, a type of "0" or "5" is rejected and
                                            ' field 20 gets the focus.
                                            If IntVal(Satz(19)) < 1 OrElse IntVal(Satz(19)) > 4 Then

                                                Index = 20

                                                If mHatIBAN Then
                                                    Msg = "Es sind bereits Lastschriften im SEPA-Format gespeichert, bitte geben Sie hier den Typ der Lastschrift an."
                                                Else
                                                    Msg = "Sie müssen angeben, um welche Art von Lastschrifteinzug es sich handelt."
                                                End If

                                                OK = False


                                            End If

                                        End If

                                    End If

                                End If

                            End If

                        End If


                    Case eZahlVerkTyp.zNachNahmen, eZahlVerkTyp.zZahlschein, eZahlVerkTyp.zBotenListe
                        'Zahlungsempfänger, Beträge
                        If Not PruefeZahlungsEmpfaenger(Satz(2), Msg, OK) Then

                            Index = 3

                        Else

                            ' Field 8 holds Satz(7), the first amount.
                            If Not PruefeBetraege(Satz, Msg, OK, False) Then Index = 8

                        End If

                    Case eZahlVerkTyp.zScheckEinreicher
                        'Zahlungsempfänger, Schecknummer, KontoNr, BLZ, Beträge
                        If Not PruefeZahlungsEmpfaenger(Satz(2), Msg, OK) Then

                            Index = 3

                        Else

                            ' The cheque number Satz(14) must be filled before the account and
                            ' bank code are checked.
                            If Not PruefeScheckNr(Satz(14), Msg, OK) Then

                                Index = 15

                            Else

                                If Not PruefeKontoNummer(Satz(15), Msg, OK) Then

                                    Index = 16

                                Else

                                    If Not PruefeBLZ(Satz(17), Satz(15), Msg, OK) Then

                                        Index = 18

                                    Else

                                        If Not PruefeBetraege(Satz, Msg, OK, False) Then Index = 8
                                    End If

                                End If

                            End If

                        End If
                    Case eZahlVerkTyp.zOffenePosten
                        'Datum, Betrag
                        If Not PruefeBetraege(Satz, Msg, OK, False) Then Index = 2

                End Select

            End If

        End If

        ' Every check writes its message even when it passes, so the text is shown only when OK
        ' ends up False.
        If Not OK Then WSMsgBox(Msg, "Fehleingabe", WSMsgBoxButtons.OKOnly, TDStandardIcon.Error_Red, Nothing)

        Return OK

    End Function

    ''' <summary>
    ''' Adds the amount columns of the list type and passes the running total to Runden with
    ''' Curr_Digits after each addition. The amounts pass when the total is above zero, so an empty
    ''' or negative single entry is accepted while the total stays positive. With SummeInMsg, the
    ''' total replaces the message text. An unbound Satz returns False and leaves Msg unchanged.
    ''' </summary>
    Private Function PruefeBetraege(ByRef Satz() As String, ByRef Msg As String, ByRef OK As Boolean, Optional ByVal SummeInMsg As Boolean = False) As Boolean

        'Ist der Betrag ok?


        Dim D As Double
        Dim i As Integer, Anfang As Integer, Ende As Integer

        OK = False

        If IsBound(Satz) Then

            Select Case mListenTyp

                Case eZahlVerkTyp.zLastSchrift : Anfang = 10 : Ende = 16
                Case eZahlVerkTyp.zNachNahmen, eZahlVerkTyp.zZahlschein, eZahlVerkTyp.zScheckEinreicher, eZahlVerkTyp.zBotenListe : Anfang = 7 : Ende = 13
                Case eZahlVerkTyp.zOffenePosten : Anfang = 3 : Ende = 8

            End Select

            For i = Anfang To Ende

                D = D + WSVal(Satz(i))
                Runden(Curr_Digits, D, Nothing)

            Next

            OK = D > 0#

            Msg = "Ungültige oder fehlerhafte Beträge!"
            If SummeInMsg Then Msg = D

        End If

        Return OK

    End Function


    ''' <summary>
    ''' Accepts only 1 or 2 as read by IntVal.
    ''' </summary>
    Private Function PruefeRegister(ByVal Register As String, ByRef Msg As String, ByRef OK As Boolean) As Boolean

        OK = IntVal(Register) > 0 And IntVal(Register) < 3

        Msg = "Falsches oder fehlendes Register!"

        Return OK

    End Function

    ''' <summary>
    ''' Any non-empty text passes.
    ''' </summary>
    Private Function PruefeScheckNr(ByVal ScheckNr As String, ByRef Msg As String, ByRef OK As Boolean) As Boolean

        OK = Len(ScheckNr) > 0

        Msg = "Die Schecknummer fehlt!"


        Return OK

    End Function

    ''' <summary>
    ''' Any non-empty name passes.
    ''' </summary>
    Private Function PruefeZahlungsEmpfaenger(ByVal Name As String, ByRef Msg As String, ByRef OK As Boolean) As Boolean

        OK = Len(Name) > 0

        Msg = "Der Zahlungsempfänger fehlt!"


        Return OK

    End Function

    ''' <summary>
    ''' A transfer needs no DR number, while every other type needs a non-empty one.
    ''' </summary>
    Private Function PruefeDRNr(ByVal DRNr As String, ByRef Msg As String, ByRef OK As Boolean) As Boolean

        'Ist die DRNummer ok?

        If mListenTyp <> eZahlVerkTyp.zUeberweisung Then

            OK = Len(DRNr) > 0

            Msg = "Die DR-Nummer fehlt!"

        Else

            OK = True

        End If

        Return OK

    End Function

    ''' <summary>
    ''' Passes only when WSVal reads a value above zero.
    ''' </summary>
    Private Function PruefeBetrag(ByVal Betrag As String, ByRef Msg As String, ByRef OK As Boolean) As Boolean

        'Ist der Betrag ok?

        OK = WSVal(Betrag) > 0.0#

        Msg = "Der Betrag fehlt oder ist fehlerhaft!"


        Return OK

    End Function

    ''' <summary>
    ''' The first six characters must not be digits, the seventh needs a code of 50 ("2") or higher
    ''' so "0" and "1" fail, and the eighth must not be "O". An 11-character BIC ending in "XX" also
    ''' needs "X" at position 9. Example: "ABCDDEFFXXX" passes, while "ABCDDE1F" fails at position
    ''' 7. PruefeBLZ only calls this with 8 or 11 characters.
    ''' </summary>
    Private Function CheckBIC(ByVal A As String, ByRef Msg As String, ByRef OK As Boolean) As Boolean

        Dim i As Integer

        If Len(A) >= 6 Then

            OK = True

            For i = 1 To 6

                If IsNumeric(Mid$(A, i, 1)) Then

                    Msg = "Sie haben eine Ziffer an der " & i & ". Stelle im BIC angegeben, das ist nicht erlaubt!"
                    OK = False
                    Exit For

                End If

            Next

            If OK Then

                If Len(A) >= 8 Then

                    i = ByteVal(A, 7)

                    If i < 50 Then OK = False : Msg = "Die 7. Stelle des BIC's darf nicht die Ziffer 0 oder 1 enthalten!"

                    If OK AndAlso Asc(Mid$(A, 8, 1)) = 79 Then OK = False : Msg = "Die 8. Stelle des BIC's darf nicht den Buchstaben ""O"" enthalten!"

                    If OK Then

                        If Len(A) = 11 Then

                            If Right$(A, 2) = "XX" Then

                                If Not Mid$(A, 9, 1) = "X" Then

                                    OK = False
                                    Msg = "Die 9. Stelle des BIC's muss ein ""X"" enthalten, wenn auch die letzten beiden Stellen des BIC's ""XX"" enthalten!"

                                End If

                            End If

                        End If

                    End If

                End If

            End If

        Else

            Msg = "Es handelt sich hier um keinen gültigen BIC-Code"
            OK = False

        End If

        Return OK

    End Function

    ''' <summary>
    ''' An 8-digit bank code passes. For the three account-bearing types, an 8- or 11-character BIC
    ''' also passes when PruefeKontoNummer has flagged an IBAN. The IBAN argument is the account
    ''' field, and its first two characters must equal BIC positions 5 and 6: an IBAN starting "DE"
    ''' needs a BIC such as "ABCDDEFF".
    ''' </summary>
    Private Function PruefeBLZ(ByVal BLZ As String, ByVal IBAN As String, ByRef Msg As String, ByRef OK As Boolean) As Boolean

        'Ist die Bankleitzahl ok?

        OK = Len(BLZ) = 8 Or Len(BLZ) = 11

        If OK Then

            OK = NurZiffern(BLZ, Msg, OK)

            If Not OK Then

                ' For other list types, the NurZiffern failure and its message stay as they are.
                If mListenTyp = eZahlVerkTyp.zUeberweisung OrElse mListenTyp = eZahlVerkTyp.zLastSchrift OrElse mListenTyp = eZahlVerkTyp.zScheckEinreicher Then

                    If mIstIBAN Then

                        'BIC checken

                        OK = CheckBIC(BLZ, Msg, OK)

                        If OK Then

                            If Left$(IBAN, 2) <> Mid$(BLZ, 5, 2) Then

                                OK = False
                                Msg = "IBAN und BIC haben nicht den gleichen Ländercode."

                            Else

                                OK = Len(BLZ) = 11 Or Len(BLZ) = 8

                                If Not OK Then Msg = "Der BIC muss 8- oder 11-stellig sein."

                            End If

                        Else

                            If Len(Msg) > 0 Then
                                Msg = "Dies scheint weder eine gültige BLZ noch ein gültiger BIC-Code zu sein." & vbCr & vbCr & Msg
                            Else
                                Msg = "Dies scheint weder eine gültige BLZ noch ein gültiger BIC-Code zu sein."
                            End If

                        End If

                    Else

                        ' A value that looks like a BIC is rejected when the account field holds
                        ' no IBAN.
                        OK = False
                        Msg = "IBAN und BIC passen nicht zusammen."

                    End If

                End If

            Else

                ' An all-digit value must have 8 digits, so 11 digits fail here.
                OK = Len(BLZ) = 8

                If Not OK Then Msg = "Dies scheint weder eine gültige BLZ noch ein gültiger BIC-Code zu sein."

            End If

        Else

            If mIstIBAN Then
                Msg = "Der BIC-Code fehlt oder ist fehlerhaft."
            Else
                Msg = "Die Bankleitzahl fehlt oder ist fehlerhaft."
            End If

        End If


        Return OK

    End Function

    ''' <summary>
    ''' An account of only digits passes as a plain account number. For the three account-bearing
    ''' types, a value with a non-digit among its first two characters is taken as an IBAN when
    ''' characters 3 and 4 are digits, and then mIstIBAN is set. A "DE" prefix (any case) also sets
    ''' mHatIBAN, which these checks never clear. A value with digits first and other characters
    ''' later fails with the NurZiffern message.
    ''' </summary>
    Private Function PruefeKontoNummer(ByVal KontoNr As String, ByRef Msg As String, ByRef OK As Boolean) As Boolean

        'Ist die Kontonummer ok?

        OK = Len(KontoNr) > 0

        If OK Then

            OK = NurZiffern(KontoNr, Msg, OK)

            If mListenTyp = eZahlVerkTyp.zUeberweisung OrElse mListenTyp = eZahlVerkTyp.zLastSchrift OrElse mListenTyp = eZahlVerkTyp.zScheckEinreicher Then

                If Not OK Then

                    ' This is True when at least one of the first two characters is not a digit.
                    OK = Not NurZiffern(Left$(KontoNr, 2), Msg, OK)

                    If OK Then

                        If Left$(UCase(KontoNr), 2) = "DE" Then
                            If Not mHatIBAN Then mHatIBAN = True
                            OK = NurZiffern(Mid$(KontoNr, 3, 2), Msg, OK)

                            If Not OK Then
                                mIstIBAN = False
                                Msg = "Dies scheint weder eine gültige Kontonummer noch eine gültige IBAN zu sein!"
                            Else
                                mIstIBAN = True
                            End If
                        ElseIf Left$(UCase(KontoNr), 2) <> "DE" Then
                            OK = NurZiffern(Mid$(KontoNr, 3, 2), Msg, OK)
                            If Not OK Then
                                mIstIBAN = False
                                Msg = "Dies scheint keine gültige (ausländische) IBAN zu sein!"
                            Else
                                mIstIBAN = True
                            End If
                        Else
                            If Not mNoDTAUS Then mNoDTAUS = True
                        End If

                    End If

                End If

            End If

        Else

            Msg = "Die Kontonummer fehlt!"

        End If

        Return OK

    End Function

    ''' <summary>
    ''' Counts ASCII codes 48 to 57 as digits and stops at the first other character, setting Msg.
    ''' For an empty string the loop does not run, so the OK passed in by the caller comes back
    ''' unchanged.
    ''' </summary>
    Private Function NurZiffern(ByVal A As String, ByRef Msg As String, ByRef OK As Boolean) As Boolean

        Dim i As Integer
        Dim B As Integer
        Dim l As Integer

        l = Len(A)

        For i = 1 To l

            B = ByteVal(A, i)

            OK = B <= 57 And B >= 48

            If Not OK Then

                Msg = "Ein Feld enthält ungültige Zeichen!"
                Exit For

            End If

        Next

        Return OK

    End Function

#End Region

#Region "Helperfunktionen"

    ''' <summary>
    ''' Builds a pipe-separated list of the parties in mAkte and fills Adrn in the same order, so
    ''' the number chosen in SelectBox indexes the matching address. The cost debtor is preselected,
    ''' or the payee for transfers. Returns the chosen address with separators stripped from its
    ''' IBAN, plus the cheque number stored with the cost debtor or payee. Returns Nothing when no
    ''' entry is chosen.
    ''' </summary>
    Private Function EmpfaengerAuswerten(ByRef ScheckNr As String) As Adresse

        'Schecknummer und Empfänger in der Akte suchen
        'Gläubiger, Gläubigervertreter, Schuldner, Schuldnervertreter, Drittschuldner, Kostenschuldner, Zahlungsempfänger
        Dim Empfaenger As Integer
        Dim i As Integer
        Dim Index As Integer
        Dim EmpfString As String
        Dim Adrn() As Adresse
        Dim Scheck As String
        Dim ScheckText As String = String.Empty
        Dim ZahlungsIndex As Integer
        Dim ScheckTextIndex As Integer
        Dim Start As Integer
        Dim Adr As Adresse

        Adr = Nothing

        With mAkte

            ' Adrn is used from index 1 up to AnzahlAdressen. Each slot first gets a placeholder
            ' Adresse, which is then overwritten for every party that is listed.
            ReDim Adrn(.AnzahlAdressen)

            For i = 1 To .AnzahlAdressen

                Adrn(i) = New Adresse

            Next

            Index = 1
            EmpfString = "Gläubiger: " & .Glaeubiger.Name1 & "|"
            Adrn(Index) = .Glaeubiger
            Index = Index + 1

            If .HatGlVertreter Then

                EmpfString = EmpfString & "Gläubigervertreter: " & .GlVertreter.Name1 & "|"
                Adrn(Index) = .GlVertreter
                Index = Index + 1

            End If

            For i = 1 To .AnzahlSchuldner

                EmpfString = EmpfString & "Schuldner: " & .Schuldner(i).Name1 & "|"
                Adrn(Index) = .Schuldner(i)
                Index = Index + 1

            Next

            If .HatSchVertreter Then

                EmpfString = EmpfString & "Schuldnervertreter: " & .SchVertreter.Name1 & "|"
                Adrn(Index) = .SchVertreter
                Index = Index + 1

            End If

            For i = 1 To .AnzahlDrittschuldner

                EmpfString = EmpfString & "Drittschuldner: " & .DrittSchuldner(i).Name1 & "|"
                Adrn(Index) = .DrittSchuldner(i)
                Index = Index + 1

            Next

            EmpfString = EmpfString & "Kostenschuldner: " & .KostenSchuldner.Name1 & "|"
            Adrn(Index) = .KostenSchuldner
            Scheck = .KostenSchuldner.ScheckNr
            ZahlungsIndex = Index
            Start = Index
            Index = Index + 1

            If .HatZahlungsempfaenger Then

                EmpfString = EmpfString & "Zahlungsempfänger: " & .Zahlungsempfaenger.Name1 & "|"
                Adrn(Index) = .Zahlungsempfaenger
                ScheckText = .Zahlungsempfaenger.ScheckNr
                ScheckTextIndex = Index

                If mListenTyp = eZahlVerkTyp.zUeberweisung Then Start = Index
                Index = Index + 1

            End If

            If Start = 0 Then Start = 1


            ' SelectBox places the chosen 1-based entry in Empfaenger, and a value of 0 or less
            ' means nothing was chosen.
            SelectBox(SelectboxConvertTextToItemHelper("Empfänger|" & EmpfString), Empfaenger, Start, eStartPosition.keine, 0, False, eSelectboxStyle.Liste)

            ' ScheckNr is emptied first, so it stays empty unless the cost debtor or payee is
            ' chosen.
            ScheckNr = vbNullString

            If Empfaenger > 0 Then

                With Adrn(Empfaenger)

                    ' Spaces and punctuation are removed from the chosen IBAN, so "DE12 3456-78"
                    ' becomes "DE12345678".
                    EmpfString = Replace(.IBAN, " ", vbNullString)
                    EmpfString = Replace(EmpfString, "-", vbNullString)
                    EmpfString = Replace(EmpfString, "+", vbNullString)
                    EmpfString = Replace(EmpfString, "/", vbNullString)
                    EmpfString = Replace(EmpfString, ".", vbNullString)
                    EmpfString = Replace(EmpfString, ";", vbNullString)
                    EmpfString = Replace(EmpfString, ":", vbNullString)
                    .IBAN = Replace(EmpfString, "_", vbNullString)

                End With

                Adr = Adrn(Empfaenger)

                If Empfaenger = ZahlungsIndex Then

                    ScheckNr = Scheck

                ElseIf Empfaenger = ScheckTextIndex Then

                    ScheckNr = ScheckText

                End If

            End If

            ' Slots from Index upward were never overwritten, so only those placeholders are
            ' disposed. The party objects taken from mAkte are only released from the array.
            For i = 1 To .AnzahlAdressen

                If i >= Index Then CType(Adrn(i), WSDispose).Dispose()

                Adrn(i) = Nothing

            Next

        End With

        Return Adr

    End Function

#End Region

End Class
