' Drives the data-entry mask and the totals of the payment-transaction module for the list type
' held in mListenTyp. BildeSummen gathers the sums of the lists into mSummen. UpDateLabel turns
' one of those sums into the main form's hint text, and DruckeSumme prints the rows that
' BildeSummen put into the grid. The input mask reports save, cancel and file lookup through
' frmEingabe_CommandClick, which the F7 and F10 shortcuts in frmEingabe_KeyDown reuse, while
' frmEingabe_Change keeps amount totals and IBAN/BIC tooltips current. CreateLastschriften writes
' the collected SEPA direct debits into text files per register and sequence.
Option Explicit On

Imports System
Imports System.ComponentModel
Imports System.Drawing
Imports System.IO
Imports System.Windows.Forms
Imports Workshop.GVDaten
Imports Workshop.GVDaten.Enums
Imports Workshop.WSRtmNet

Partial Public Class clsZahlungsverkehr
    Inherits WSClass
    Implements iFolderChecker, iSortHelper


    'Nummer der besprochenen Akte
    'besprochenes Jahr
    'Typ des Zahlungsverkehrs 

    'Die geladene Akte

    'Sind gerade Daten aus der Akte eingelesen?
    'Wird gerade editiert?
    'Wird gerade ein neuer Datensatz angelegt?
    'Wurden Daten verändert, die noch nicht gespeichert sind
    'Momentane gesperrtes Register

    'Liste aller Daten im aktuellen Register, die später gespeichert werden
    'Liste der Sperren (Belege für dass jeweiligen Datensatzes)


    'Werden gerade Daten gelesen/geschrieben?
    'Nach was wird gerade gesucht?
    'Vorheriger Filter (bevor gesucht wurde)
    'Nummer der Liste
    'Jeder Zahlungsverkehr, verfügt über eine eigene "Zähl"-Nummer
    'Summe der Beträge der einzelnen Register

    'Merkt man sich alle Datensätze, die eingelesen wurden


#Region "Benutzerdefinierte Ereignisse der Klassen"


#End Region

    ''' <summary>
    ''' Shows the saved total of the current list type for tab indexes 0 to 6 and clears the hint
    ''' for any higher index. Unless a new row is being added, the sums are rebuilt first so the
    ''' figure matches the stored data. The placeholders %1 to %4 get the list name, the amount, the
    ''' currency name and, for transfers and direct debits, the list number and print counter. For
    ''' example, list 12 printed 3 times gives "; Liste Nr. 12, 3. Ausdruck".
    ''' </summary>
    Private Sub UpDateLabel(Index As Integer, NewRow As Boolean)
        Dim Hinweis, Rubrik As String
        Dim ListNr As Integer = 0
        Dim DruckNr As Integer = 0
        ' Index is used directly as the position in mSummen, whose positions 0 to 6 are the ones
        ' BildeSummen puts into the grid.
        If Index < 7 Then
            Select Case mListenTyp
                Case eZahlVerkTyp.zUeberweisung
                    Rubrik = "Überweisungen"
                    ListNr = Allgemein.KB2.ListNrUeberweisungen
                    DruckNr = Allgemein.KB2.DruckNrUeberweisungen
                Case eZahlVerkTyp.zLastSchrift
                    Rubrik = "Lastschriften"
                    ListNr = Allgemein.KB2.ListNrLastschriften
                    DruckNr = Allgemein.KB2.DruckNrLastschriften
                Case eZahlVerkTyp.zNachNahmen
                    Rubrik = "Nachnahmen"
                Case eZahlVerkTyp.zScheckEinreicher
                    Rubrik = "Schecks"
                Case eZahlVerkTyp.zZahlschein
                    Rubrik = "Zahlscheine"
                Case eZahlVerkTyp.zBotenListe
                    Rubrik = "Botenlisten"
                Case eZahlVerkTyp.zOffenePosten
                    Rubrik = "offenen Posten"
            End Select
            If Not NewRow Then BildeSummen(False)
            Hinweis = "Summe der gespeicherten %1: %2 %3%4"
            clsRtm.InsertMsg(Hinweis, 1, Rubrik)
            clsRtm.InsertMsg(Hinweis, 2, clsRtm.WSStr(mSummen(Index), clsCommon.Curr_Digits, True, False))
            clsRtm.InsertMsg(Hinweis, 3, clsCommon.CurrName)
            ' Only transfers and direct debits set ListNr and DruckNr, so every other type gets an
            ' empty fourth placeholder. A list number without a print count omits the print part.
            If ListNr > 0 Then
                If DruckNr > 0 Then
                    clsRtm.InsertMsg(Hinweis, 4, "; Liste Nr. " & ListNr & ", " & DruckNr & ". Ausdruck")
                Else
                    clsRtm.InsertMsg(Hinweis, 4, "; Liste Nr. " & ListNr)
                End If
            Else
                clsRtm.InsertMsg(Hinweis, 4, Nothing)
            End If
            ' The hint is only passed on while the main form exists.
            If frmZahlVerk IsNot Nothing Then frmZahlVerk.HinweisText = Hinweis
        Else
            If frmZahlVerk IsNot Nothing Then frmZahlVerk.HinweisText = Nothing
        End If
    End Sub

    ''' <summary>
    ''' Works only while the main form exists and the tab definition splits into at most eight
    ''' entries (UBound 7). Position 0 of mSummen is set here from column 11 of the transfers. The
    ''' other lists are read through their own Read routines before positions 0 to 6 are shown.
    ''' </summary>
    Private Sub BildeSummen(InsertDataToGrid As Boolean)
        Dim i As Integer
        Dim Zeile(1) As String
        If frmZahlVerk IsNot Nothing Then
            Dim Rubriken() As String = Split(FORMATTABSTRIP, "|")
            If clsRtm.IsBound(Rubriken) Then
                If Not (UBound(Rubriken, 1) > 7) Then
                    mSummen(0) = Allgemein.Ueberweisungen.Summe(11)
                    ReadLastSchriften(False)
                    ' ReadBotenListen is run three times, with the flag pairs (False, False),
                    ' (True, False) and (False, True), each as a separate read.
                    ReadBotenListen(False, False, False)
                    ReadBotenListen(True, False, False)
                    ReadBotenListen(False, True, False)
                    ' ReadOffene works on the current list type and BelegTabelle, so both are
                    ' switched to open items for the call and restored after it.
                    Dim AlterTyp As eZahlVerkTyp = mListenTyp, AlteTabelle As DatenTab = BelegTabelle
                    mListenTyp = eZahlVerkTyp.zOffenePosten
                    BelegTabelle = Nothing
                    BelegTabelle = Allgemein.OffenePosten
                    ReadOffene(False)
                    mListenTyp = AlterTyp
                    BelegTabelle = AlteTabelle
                    ReadScheckEinreicher(False)
                    ' With InsertDataToGrid set, one grid row is added per list. The caption is
                    ' the tab text before the "@", so an entry "Schecks@x" gives "Schecks". The
                    ' amount is formatted with two decimals.
                    If InsertDataToGrid Then
                        With frmZahlVerk
                            For i = 0 To 6
                                Zeile(0) = clsRtm.OptText(Left(Rubriken(i), InStr(1, Rubriken(i), "@") - 1))
                                Zeile(1) = clsRtm.WSStr(mSummen(i), 2, True, False)
                                .EintragHinzufuegen(Zeile, 0)
                            Next
                        End With
                    End If
                End If
            End If
        End If
    End Sub

    ''' <summary>
    ''' Prints the totals grid as a short list. Printer and tray come from the user's registry key,
    ''' with the default printer used when the stored printer no longer exists. Both are written
    ''' back afterwards, so the next print reuses them. Title and date sit at y 20, a rule one unit
    ''' below, the column heads five below that, then one grid row every 4 units with amounts
    ''' right-aligned at x 100.
    ''' </summary>
    Private Sub DruckeSumme()
        If frmZahlVerk IsNot Nothing Then
            Dim y, x As Double
            Dim Datensatz() As String
            Dim i As Integer
            Dim Drucker As String = clsRtm.RegLesen(clsRtm.HKeys.HKEY_CURRENT_USER, REGKEY, "DruckerSumme")
            Dim Schacht As Integer = clsRtm.IntVal(clsRtm.RegLesen(clsRtm.HKeys.HKEY_CURRENT_USER, REGKEY, "SchachtSumme"))
            If Not Allgemein.ExistPrinter(Drucker) Then Drucker = clsRtm.GetDefaultPrinter(Schacht)
            mDrucker = New Druck(frmZahlVerk, "Summe Drucken", 1, WSStart.IstIde, Drucker, 0)
            With mDrucker
                .JobName = "Summierung"
                y = 20
                x = 20
                .mm(y, x, "Summen im Zahlungsverkehr", 12, CType(1, Druck.eWSDruckKonstantenVB6), 0)
                .mm(y, 195, clsCommon.DateTo8(Allgemein.GVDatum), 10, Druck.eWSDruckKonstantenVB6.wsRechtsbuendig)
                y += 1
                .LinieMM(y, x, y, 195, 10)
                y += 5
                .mm(y, x, "Rubrik", 10, CType(0, Druck.eWSDruckKonstantenVB6))
                .mm(y, x + 80, "Summe", 10, Druck.eWSDruckKonstantenVB6.wsRechtsbuendig)
                y += 1
                .LinieMM(y, x, y, x + 80, 10)
                y += 5
                For i = 0 To frmZahlVerk.GridRows - 1
                    Datensatz = frmZahlVerk.GibDatensatz(i)
                    If clsRtm.IsBound(Datensatz) Then
                        .mm(y, x, Datensatz(0), 10, CType(0, Druck.eWSDruckKonstantenVB6))
                        ' The grid text is parsed back to a number and reformatted with two
                        ' decimals, with the third WSStr flag off, unlike the True used when the
                        ' grid was filled.
                        .mm(y, x + 80, clsRtm.WSStr(clsRtm.WSVal(Datensatz(1)), 2, False, False), 10, Druck.eWSDruckKonstantenVB6.wsRechtsbuendig)
                        y += 4
                    End If
                Next
                .mm(y, x, clsCommon.Copyright, 6, CType(0, Druck.eWSDruckKonstantenVB6))
                .Print(-1)
                clsRtm.RegSchreiben(clsRtm.HKeys.HKEY_CURRENT_USER, REGKEY, "DruckerSumme", Drucker)
                clsRtm.RegSchreiben(clsRtm.HKeys.HKEY_CURRENT_USER, REGKEY, "SchachtSumme", Schacht)
            End With
            ' The print object is kept in mDrucker only while this method runs.
            mDrucker = Nothing
        End If
    End Sub

    ''' <summary>
    ''' Buttons 0 and 2 to 6 are disabled while mLookingFor holds a search term and enabled when it
    ''' is empty. Button 1 is left unchanged.
    ''' </summary>
    Private Sub ChangeFilterStatus()
        Dim Freigabe As Boolean
        With frmZahlVerk
            If Len(mLookingFor) > 0 Then
                Freigabe = False
            Else
                Freigabe = True
            End If
            .ButtonEnabled(0) = Freigabe
            .ButtonEnabled(2) = Freigabe
            .ButtonEnabled(3) = Freigabe
            .ButtonEnabled(4) = Freigabe
            .ButtonEnabled(5) = Freigabe
            .ButtonEnabled(6) = Freigabe
        End With
    End Sub

    ''' <summary>
    ''' Prepares and starts the two-step cleanup assistant for the active tab. The register is fixed
    ''' to DR2, and the last file number and year come from the registry. A missing year, or one
    ''' later than the year in the last four characters of Allgemein.GVDatum, is replaced by that
    ''' year. The main form is disabled before the assistant starts.
    ''' </summary>
    Private Sub CleanUp()
        mWelchesRegister = eSperren.DR2
        mDRNr = clsRtm.RegLesen(clsRtm.HKeys.HKEY_CURRENT_USER, REGKEY, "DRNr")
        mJahr = clsRtm.RegLesen(clsRtm.HKeys.HKEY_CURRENT_USER, REGKEY, "Jahr")
        If Len(mJahr) = 0 OrElse Val(mJahr) > Val(Right(Allgemein.GVDatum, 4)) Then mJahr = Right(Allgemein.GVDatum, 4)
        frmZahlVerk.Enabled = False
        CleanUpAssi = New frmWSAssistent
        With CleanUpAssi
            .FormCaption = "Aufräumen von " & clsRtm.OptText(frmZahlVerk.GetActiveTab.Text)
            .Owner = Me
            .RegistryName = "assCleanup"
            .AnzahlSchritte = 2
            .Schritt(1) = "Einstellungen"
            .Schritt(2) = "Fertigstellen"
            .HelpContextID = frmZahlVerk.HelpContextID
            .Go(GoParams)
        End With
    End Sub

    ''' <summary>
    ''' Writes the collected SEPA direct debits into text files, one per register (1 or 2) and
    ''' sequence slot that holds records. Saetze is indexed by register, sequence slot and record.
    ''' Rows 1 and 2 hold the records, and rows 3 and 4 (register + 2) keep the record count in
    ''' element 0.
    ''' </summary>
    Private Function CreateLastschriften() As Boolean
        Dim SeqIndex As Integer
        Dim Reg As eSperren
        Dim i, n, j, k As Integer
        Dim AktenNr As String = String.Empty
        Dim Anzahl As Integer
        Dim Saetze(,,) As String
        Dim Props(), Paar() As String
        Dim Zeile, Posten As String
        Dim sw As StreamWriter = Nothing
        ' Errors don't propagate: the method carries on after them, and the result is True only if
        ' Err.Number is still 0 at the end.
        On Error Resume Next
        If clsRtm.IsBound(mSEPALastschriften) Then
            If clsRtm.IsBound(mResults) Then
                Anzahl = UBound(mSEPALastschriften, 1)
                k = UBound(mResults, 2)
                ' The third dimension has Anzahl + 1 elements, enough even if every record falls
                ' into the same register and slot.
                ReDim Saetze(4, 3, Anzahl)
                For i = 0 To Anzahl
                    With mSEPALastschriften(i)
                        Posten = Nothing
                        ' Property holds "KEY=VALUE" pairs separated by "|", upper-cased before
                        ' splitting, so the file number and item are kept in upper case. DRNR
                        ' carries "register:file number", so "DRNR=1:123" gives register 1 and
                        ' file 123. POSTEN carries the item.
                        Props = Split(UCase(.[Property]), "|")
                        For j = 0 To UBound(Props, 1)
                            Paar = Split(Props(j), "=")
                            Select Case UCase(Paar(0))
                                Case "DRNR"
                                    n = InStr(1, Paar(1), ":")
                                    If n > 0 Then
                                        Reg = CType(clsRtm.IntVal(Left(Paar(1), n - 1)), eSperren)
                                        AktenNr = Mid(Paar(1), n + 1)
                                    End If
                                Case "POSTEN"
                                    If UBound(Paar, 1) > 0 Then Posten = Paar(1)
                            End Select
                        Next
                        ' The slot is the first j whose mResults(4, j) equals this record's SEPA
                        ' code. If none matches, the slot of the previous record, or 0, is kept.
                        Zeile = GibSequenzName(CInt(.SequenceTyp))
                        For j = 0 To k
                            If UCase(mResults(4, j)) = Zeile Then
                                SeqIndex = j
                                Exit For
                            End If
                        Next
                        Zeile = AktenNr & "|" & clsRtm.WSStr(.Betrag, 2, False, False) & "|" & Posten & "|" & .Name1 & "|" & .Name2 & "|" & .Strasse & "|" & .PLZOrt & "|" & .Vermerk1 & "|" & .IBAN & "|" & .BIC & "|" & .Vermerk2
                        ' The first record for register 1 in slot 0 reads count 0 from Saetze(3,
                        ' 0, 0), is stored at Saetze(1, 0, 0), and the count becomes "1". The next
                        ' one goes to Saetze(1, 0, 1). Each stored line starts with the one-digit
                        ' sequence type, used later for the file name and stripped on output.
                        n = clsRtm.IntVal(Saetze(Reg + 2, SeqIndex, 0))
                        Saetze(Reg, SeqIndex, n) = CStr(CInt(.SequenceTyp)) & Zeile
                        Saetze(Reg + 2, SeqIndex, 0) = CStr(n + 1)
                    End With
                Next
                ' Only registers 1 and 2 and slots 0 to 3 are written. Slots without records
                ' produce no file.
                For i = 1 To 2
                    For j = 0 To 3
                        n = clsRtm.IntVal(Saetze(i + 2, j, 0))
                        If n > 0 Then
                            ' The file goes into the data directory: "L", then "I" for register 1
                            ' or "A" for register 2, six date characters (the first four of
                            ' DateTo6 plus the last two of GVDatum), "_" and the SEPA code taken
                            ' from the leading digit of the first record.
                            Zeile = clsRtm.MakePath(New String() {WSStart.App_DataDir, "L%1%2_%3.win"})
                            If i = 1 Then
                                clsRtm.InsertMsg(Zeile, 1, "I")
                            Else
                                clsRtm.InsertMsg(Zeile, 1, "A")
                            End If
                            clsRtm.InsertMsg(Zeile, 2, Left(clsCommon.DateTo6(Allgemein.GVDatum), 4) & Right(Allgemein.GVDatum, 2))
                            clsRtm.InsertMsg(Zeile, 3, GibSequenzName(clsRtm.IntVal(Left(Saetze(i, j, 0), 1))))
                            sw = clsRtm.OpenWrite(Zeile)
                            If sw IsNot Nothing Then
                                ' File layout is the record count, the list number, mResults(5, j)
                                ' for this slot, then one pipe-separated record per line.
                                clsRtm.WS_Print(sw, CStr(n))
                                clsRtm.WS_Print(sw, CStr(ListeNummer))
                                clsRtm.WS_Print(sw, mResults(5, j))
                                For k = 0 To n - 1
                                    clsRtm.WS_Print(sw, Mid(Saetze(i, j, k), 2))
                                Next
                                clsRtm.WS_Close(sw)
                            Else
                                ' Error 75 marks a file that could not be opened. Since errors
                                ' don't propagate here, it only makes the result False.
                                Err.Raise(75)
                            End If
                        End If
                        ' The writer is released after every slot, so no file stays open into the
                        ' next iteration.
                        sw?.Dispose()
                        sw = Nothing
                    Next
                Next
            End If
        End If
        Return Err.Number = 0
    End Function

    ''' <summary>
    ''' Maps the stored sequence type to its SEPA code: 1 and 2 give RCUR, 3 gives OOFF and 4 gives
    ''' FNAL. Any other value returns an empty string.
    ''' </summary>
    Private Function GibSequenzName(SequenceTyp As Integer) As String
        Dim Sequenz As String = String.Empty
        Select Case SequenceTyp
            Case 4
                Sequenz = "FNAL"
            Case 3
                Sequenz = "OOFF"
            Case 1, 2
                Sequenz = "RCUR"
        End Select
        Return Sequenz
    End Function

    ''' <summary>
    ''' Adds a history entry to each DR2 file listed in the transfer table and does nothing for any
    ''' other BelegTabelle. Rows are 1-based: column 1 is the file number, skipped unless it is
    ''' numerically above 0. Column 11 is the amount, shown through FormatCurrency. Columns 2 and 3
    ''' name the payee, giving "Überweisung von &lt;amount&gt; an &lt;col 2&gt; &lt;col 3&gt;
    ''' ausgegeben."
    ''' </summary>
    Private Sub AddHistoryEintrag()
        Dim i, Anzahl As Integer
        Dim Eintrag As String
        Dim Akte As DRAkte = Nothing
        If BelegTabelle IsNot Nothing Then
            With BelegTabelle
                If UCase(clsRtm.FileName(.Datei, False)) = "UEBERWEI.DAT" Then
                    Anzahl = .Count
                    For i = 1 To Anzahl
                        Eintrag = .Item(i, 1)
                        If clsRtm.IntVal(Eintrag) > 0 Then
                            Akte = Allgemein.Register.Akte(eSperren.DR2, Eintrag, False, AktenFehler.keinFehler, True)
                            If Akte IsNot Nothing Then
                                Eintrag = .Item(i, 2)
                                If Len(.Item(i, 3)) > 0 Then Eintrag = Eintrag & " " & .Item(i, 3)
                                Eintrag &= " ausgegeben."
                                ' Entries carry the code "Ü" and the heading "Überweisung". Files
                                ' that fail to load are skipped.
                                Akte.History.Add("Ü", "Überweisung von " & FormatCurrency(clsRtm.WSVal(.Item(i, 11))) & " an " & Eintrag, Nothing, "Überweisung", Nothing)
                            End If
                        End If
                    Next
                End If
            End With
        End If
    End Sub

    ''' <summary>
    ''' Runs when the list assistant is cancelled. For cash-on-delivery, payment-slip, cheque and
    ''' courier lists, a cancel after page 1 warns that printouts already made are invalid and
    ''' deletes the job files in mJobs. Each cancel is logged with the list name, for example
    ''' "(Botenliste)", and mBusy is reset. For transfers and direct debits no warning is shown and
    ''' the log has no list suffix.
    ''' </summary>
    Private Sub Assi_AssAbbruch(Page As Integer, ByRef Cancel As Boolean) Handles Assi.AssAbbruch
        Dim Warnen As Boolean
        Dim Meldung As String
        Dim Liste As String = String.Empty
        Dim i As Integer
        Meldung = "Bitte beachten Sie, dass bereits erzeugte Ausdrucke "
        Select Case mListenTyp
            Case eZahlVerkTyp.zNachNahmen, eZahlVerkTyp.zZahlschein, eZahlVerkTyp.zScheckEinreicher, eZahlVerkTyp.zBotenListe
                Select Case mListenTyp
                    Case eZahlVerkTyp.zBotenListe
                        Liste = "(Boten"
                    Case eZahlVerkTyp.zScheckEinreicher
                        Liste = "(Scheckeinreicher"
                    Case eZahlVerkTyp.zNachNahmen
                        Liste = "(Nachnahmen"
                    Case eZahlVerkTyp.zZahlschein
                        Liste = "(Zahlschein"
                End Select
                Liste &= "liste)"
                Warnen = Page > 1
        End Select
        If Warnen Then
            clsRtm.WSMsgBox(Meldung & " NICHT gültig sind und keinesfalls verwendet werden dürfen.", "Hinweis", Declarations.WSMsgBoxButtons.OKOnly, Declarations.TDStandardIcon.Information, Nothing)
            If clsRtm.IsBound(mJobs) Then
                ' Files that cannot be removed are passed over, so the remaining jobs are still
                ' deleted.
                On Error Resume Next
                For i = 0 To UBound(mJobs, 1)
                    clsRtm.SecureKill(mJobs(i))
                Next
                On Error GoTo 0
            End If
        End If
        WSStart.SchreibeLogBuch("Zahlungsverkehr: Assistent abgebrochen " & Liste, Nothing, 0)
        mBusy = False
    End Sub

    ''' <summary>
    ''' Releases the search state, file, record set, sums, locks and job list held by the class,
    ''' runs ClassEnd and disposes the input mask if it still exists.
    ''' </summary>
    Private Sub clsZahlungsverkehr_DisposeWS() Handles Me.DisposeWS
        mLookingFor = Nothing
        mOldFilter = Nothing
        Lab = Nothing
        mAkte = Nothing
        mRecSet = Nothing
        Erase Daten
        Daten = Nothing
        Erase mSperre
        mSperre = Nothing
        Erase mSummen
        mSummen = Nothing
        Erase mJobs
        mJobs = Nothing
        ClassEnd()
        frmEingabe?.Dispose()
        frmEingabe = Nothing
    End Sub

    ''' <summary>
    ''' Handles the input mask's buttons: 0 saves, 1 closes and 2 opens the completion of the
    ''' entered file. The static Aktiv flag drops a call that arrives while another is still
    ''' running, such as a shortcut from frmEingabe_KeyDown. It has to be cleared before every exit,
    ''' which is why the failed-save branch resets it itself.
    ''' </summary>
    Private Sub frmEingabe_CommandClick(sender As Object, e As WSCommandClickEventArgs) Handles frmEingabe.CommandClick
        Static Aktiv As Boolean
        Dim Felder() As String
        Dim i As Integer
        Dim Akte As DRAkte = Nothing
        If Not Aktiv Then
            Aktiv = True
            Select Case e.ID
                Case 0, 1
                    If e.ID = 0 Then
                        With frmEingabe
                            ' Mask fields are 1-based and Felder is 0-based. Type 5 fields are
                            ' parsed as numbers and written with two decimals. Type 7 fields go
                            ' through DateTo8, with an empty one left Nothing. All others are
                            ' taken as typed.
                            ReDim Felder(.Felder - 1)
                            If clsRtm.IsBound(Felder) Then
                                For i = 0 To UBound(Felder, 1)
                                    If .IO(i + 1).Typ = 5 Then
                                        Felder(i) = clsRtm.WSStr(clsRtm.WSVal(.Text(i + 1)), 2, False, False)
                                    ElseIf .IO(i + 1).Typ = 7 Then
                                        If Len(.Text(i + 1)) > 0 Then
                                            Felder(i) = clsCommon.DateTo8(.Text(i + 1))
                                        End If
                                    Else
                                        Felder(i) = .Text(i + 1)
                                    End If
                                Next
                            End If
                        End With
                        ' If InsertToList rejects the data, the mask stays open with its input. On
                        ' success the "Img" control is removed, with errors ignored if it isn't
                        ' there, and button 0 follows mDirty.
                        If InsertToList(Felder) Then
                            On Error Resume Next
                            frmEingabe.IOM.Controls.RemoveByKey("Img")
                            On Error GoTo 0
                            frmZahlVerk.ButtonEnabled(0) = mDirty
                        Else
                            Aktiv = False
                            Exit Sub
                        End If
                    End If
                    ' Cancel, or saving an existing entry, closes the mask and resets the edit
                    ' state. Saving a new entry only clears the fields for the next one.
                    If e.ID = 1 OrElse Not mNeu Then
                        mRegister = eSperren.Undefined
                        DatenAusAkteGelesen = False
                        mNeu = False
                        mEditActive = False
                        frmEingabe.Schliessen()
                        frmEingabe = Nothing
                        Lab = Nothing
                    Else
                        ClearIOMFields()
                    End If
                Case 2
                    Dim AktenNr As String
                    Dim Reg As eSperren
                    Reg = eSperren.Undefined
                    With frmEingabe
                        ' Transfers and open items belong to register DR2 and carry the file
                        ' number in field 1. Other lists have the register in field 1 and the file
                        ' number in field 2. The file is passed on only when it loads without
                        ' error, and missing input just beeps.
                        If mListenTyp <> eZahlVerkTyp.zUeberweisung AndAlso Not (mListenTyp = eZahlVerkTyp.zOffenePosten) Then
                            AktenNr = .Text(2)
                            Reg = CType(clsRtm.IntVal(.Text(1)), eSperren)
                        Else
                            AktenNr = .Text(1)
                            Reg = eSperren.DR2
                        End If
                    End With
                    If Reg > 0 AndAlso Len(AktenNr) > 0 Then
                        Akte = New DRAkte
                        With Akte
                            .Lesen(Reg, AktenNr, True, False)
                            If .Fehler = AktenFehler.keinFehler Then
                                Allgemein.Erledigung(Akte, 0, Nothing)
                            End If
                        End With
                    Else
                        Beep()
                    End If
                    Akte = Nothing
            End Select
            Aktiv = False
        End If
    End Sub

    ''' <summary>
    ''' Keeps the amount total and the IBAN/BIC tooltips current after each field change of the
    ''' input mask.
    ''' </summary>
    Private Sub frmEingabe_Change(Index As Integer) Handles frmEingabe.Change
        Dim VonFeld, BisFeld As Integer
        Select Case mListenTyp
            Case eZahlVerkTyp.zLastSchrift
                VonFeld = 11
                BisFeld = 17
            Case eZahlVerkTyp.zNachNahmen, eZahlVerkTyp.zZahlschein, eZahlVerkTyp.zScheckEinreicher, eZahlVerkTyp.zBotenListe
                VonFeld = 8
                BisFeld = 14
            Case eZahlVerkTyp.zOffenePosten
                VonFeld = 4
                BisFeld = 9
        End Select
        ' Each list type has its own range of amount fields that are summed after every change, once
        ' the mask has built them (it raises Change while it builds its fields).
        If VonFeld > 0 AndAlso frmEingabe.IOM.IO(BisFeld) IsNot Nothing Then BerechneSumme(VonFeld, BisFeld)
        ' The IBAN field is 7 for transfers, 8 for direct debits and 16 for cheques, and the BIC
        ' field is two positions further, e.g. 10 for direct debits. Other list types get no
        ' tooltip.
        VonFeld = 0
        Select Case mListenTyp
            Case eZahlVerkTyp.zUeberweisung
                VonFeld = 7
            Case eZahlVerkTyp.zLastSchrift
                VonFeld = 8
            Case eZahlVerkTyp.zScheckEinreicher
                VonFeld = 16
        End Select
        If VonFeld > 0 Then
            Select Case Index
                Case VonFeld
                    With frmEingabe.IOM.IO(Index)
                        .TooltipText = "IBAN: " & Allgemein.FormatiereVar(.Text, "I")
                    End With
                Case VonFeld + 2
                    With frmEingabe.IOM.IO(Index)
                        .TooltipText = "BIC: " & Allgemein.FormatiereVar(.Text, "B")
                    End With
            End Select
        End If
    End Sub

    ''' <summary>
    ''' A key in an edit field without Shift first updates mRegister: DR2 for transfers and open
    ''' items, otherwise the register typed in field 1. F7 and F10 are then routed through
    ''' frmEingabe_CommandClick as buttons 2 and 0 and marked handled.
    ''' </summary>
    Private Sub frmEingabe_KeyDown(e As KeyEventArgs) Handles frmEingabe.KeyDown
        Dim Aktuell As Control = Nothing
        With frmEingabe
            If .ActiveControl IsNot Nothing Then
                ' Reading ActiveControl is guarded so that a failure leaves Aktuell as Nothing and
                ' no register is set.
                On Error Resume Next
                Aktuell = .ActiveControl
                On Error GoTo 0
                If Aktuell IsNot Nothing AndAlso TypeOf Aktuell Is Editfield Then
                    If Not e.Shift Then
                        Select Case mListenTyp
                            Case eZahlVerkTyp.zUeberweisung, eZahlVerkTyp.zOffenePosten
                                mRegister = eSperren.DR2
                            Case Else
                                mRegister = CType(clsRtm.IntVal(.Text(1)), eSperren)
                        End Select
                    End If
                End If
            End If
            Select Case e.KeyCode
                Case Keys.F7
                    e.Handled = True
                    frmEingabe_CommandClick(Nothing, New WSCommandClickEventArgs(2))
                Case Keys.F10
                    e.Handled = True
                    frmEingabe_CommandClick(Nothing, New WSCommandClickEventArgs(0))
            End Select
        End With
    End Sub

End Class
