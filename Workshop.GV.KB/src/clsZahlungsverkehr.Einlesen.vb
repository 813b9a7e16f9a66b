' Opens the payment-traffic window and fills its lists, one list type at a time. Go resets the
' per-window state from the start arguments (list type, an optional DR-number filter and a
' single-list flag), builds the list form with its commands and hands control to it. The Read
' routines load one list type each, from 17- or 14-line text records in the data directory or from
' record tables, apply the DR filter and store the list total in mSummen. Refine normalises table
' records, ShowMask opens an entry mask for a new or selected record, and ShowGV9 and ShowGV10
' pass a selected row to other programs by ID. Most routines use frmZahlVerk, which Go creates, so
' Go must run first.
Imports System.IO
Imports Workshop.GV
Imports Workshop.GVDaten
Imports Workshop.GVDaten.Allgemein
Imports Workshop.GVDaten.Enums
Imports Workshop.WSRtmNet
Imports Workshop.WSRtmNet.clsCommon
Imports Workshop.WSRtmNet.clsRtm
Imports Workshop.WSRtmNet.Declarations
Imports Workshop.WSRtmNet.WSAllgemeinCode
Imports Workshop.WSRtmNet.WSStart

Partial Public Class clsZahlungsverkehr
    Inherits WSClass


    ''' <summary>
    ''' The base class's Go runs first, then the window state is reset and filled from
    ''' GoParams.Args. If Args has no "Data" key, mListenTyp keeps whatever value it already held.
    ''' </summary>
    Public Overrides Function Go(GoParams As GoParams) As DialogResult
        Dim Tooltip As String = String.Empty
        Dim Pos As Integer
        Dim Args As Dictionary(Of String, Object) = Nothing

        'Start mit StartParams
        MyBase.Go(GoParams)

        'für Subs eine Referenz auf sein übergeordnetes Element hinzufügen
        GoParams.Owner = Me
        Args = GoParams.Args
        ' The filter is cleared before the arguments are read, so a call without "DRNr" lists all
        ' records.
        mLookingFor = Nothing
        mOldFilter = Nothing
        mNoDTAUS = False
        'StartParams überprüfen
        If Args IsNot Nothing Then
            If Args.ContainsKey("Data") Then
                mListenTyp = CType(Args("Data"), eZahlVerkTyp)
            End If
            If Args.ContainsKey("DRNr") Then
                ' The DR number is normalised with MachDRNr6st(…, False), the same form the Read
                ' routines and Refine compare against. mOldFilter keeps a second copy of the
                ' filter value.
                mLookingFor = MachDRNr6st(Args("DRNr").ToString(), False)
                mOldFilter = mLookingFor
            End If
            ' Only the presence of the "Single" key counts; its value is ignored.
            mSingle = Args.ContainsKey("Single")
        End If
        mSortOrder = SortOrder.Ascending
        mDirty = False
        mRegister = eSperren.Undefined
        mActiveRow = 0
        mSecureFileName = Nothing
        DatenAusAkteGelesen = False
        ClearVars()
        ' mSummen gets indices 0 to 6. The Read routines store their totals at 1 (direct debits),
        ' 2 (cash on delivery), 3 (payment slips), 4 (cheques), 5 (courier lists) and 6 (open
        ' items).
        ReDim mSummen(6)

        ' Split yields eight segments, so this lookup needs mListenTyp between 1 and 7. Without
        ' "Single" the window keeps the generic caption and an empty tooltip.
        If mListenTyp > 0 AndAlso mSingle Then
            ' Each "|"-separated segment of FORMATTABSTRIP is one tab, so list type n picks
            ' segment n. The tooltip is the text after "@". For example,
            ' "&Lastschriften@Lastschriftenlisten zu DR-I und DR-II" gives "Lastschriftenlisten zu
            ' DR-I und DR-II".
            Tooltip = Split(FORMATTABSTRIP, "|")(mListenTyp)
            ' If the segment has no "@", InStr returns 0 and Mid from position 1 keeps the whole
            ' segment as the tooltip.
            Pos = InStr(1, Tooltip, "@")
            Tooltip = Mid(Tooltip, Pos + 1)
        End If

        'Fenster anzeigen
        frmZahlVerk = New frmList(Me, Tooltip, FORMATTABSTRIP, If(mListenTyp > 0 And mSingle, Tooltip, "Zahlungsverkehr"), True, False, True) With {.RegistryName = "frmZahlungsVerkehr", .ShowStatusbar = True}
        ' The helper is created after the form because it needs both the form and its list view.
        ZahlVerkHelper = New clsZeigRubrum(frmZahlVerk, "Statustext", frmZahlVerk.ListView)

        With frmZahlVerk
            ' The numbers given to ChangeButton and AddCommand are the button indices that
            ' ButtonEnabled uses later. For example, 9 and 10 (GV9, GV10) are disabled below and
            ' again in CheckButtons for open items.
            .ChangeButton(0, clsRtm.CreateDefaultText("#102&r"), "Datensätze speichern")
            .AddCommand(2, "Aus&gabe", "Ausgabe der Zahlungsbelege")
            .AddCommand(3, clsRtm.CreateDefaultText("#108&ö"), "Diesen Datensatz löschen")
            .AddCommand(4, "&Alle löschen", "Alle Datensätze löschen")
            .AddCommand(5, clsRtm.StandardText(StringIDs.[New]), "Neuen Datensatz erfassen")
            .AddCommand(6, clsRtm.StandardText(StringIDs.Edit), "Diesen Datensatz bearbeiten")
            .AddCommand(7, clsRtm.StandardText(StringIDs.Extended), "Ein weiteres Fenster mit zusätzlichen Funktionen anzeigen")
            .AddCommand(8, "&Erledig. (F7)", "Hier können Erledigungsvermerke in der Akte gespeichert werden")

            .AddCommand(9, "GV&9", "Antrag auf Beitreibung rückständiger Kosten drucken")
            .AddCommand(10, "GV&10", "Kostenmitteilung")
            .AddCommand(11, "Au&fräumen", "Datenbestände nach bestimmten Kriterien aufräumen")
            ' The filter toggle command and the hint appear only when a DR filter was passed. The
            ' command shows the number in its display form (MachDRNr6st with True), and the filter
            ' also sets mNoInsDelEdit.
            If Len(mLookingFor) > 0 Then
                .AddCommand(12, "Fi&lter ein/aus", "Hebt die Filterung auf """ & MachDRNr6st(mLookingFor, True) & """ auf oder schaltet sie wieder ein")
                .HinweisText = "Filterung auf " & mLookingFor & ", keine Bearbeitung möglich!"
                mNoInsDelEdit = True
            End If
            .MitSuchen = True

            ' A negative list type falls back to transfers before the tab is chosen. The caption
            ' and tooltip were worked out earlier under the "> 0" test, so in that case they stay
            ' generic.
            If mListenTyp < 0 Then mListenTyp = eZahlVerkTyp.zUeberweisung
            .SetTab(CInt(mListenTyp), False)
            .HelpContextID = mProgID
            ' DTAUS-Button nur freigeben, wenn DTAUS-Zahlbefehl registriert ist
            .ButtonEnabled(0) = False
            .ButtonEnabled(9) = False
            .ButtonEnabled(10) = False
            ChangeFilterStatus()

            ' Sorting by DR number hands sorting to the caller and shows the list in descending
            ' order, while mSortOrder above stays Ascending.
            If Schalter.SortierenNachDRNummer Then
                .Sorted = True
                .SortedExtern = True
                .SortOrder = SortOrder.Descending
            End If
            ' While a DR filter is active, the user cannot switch to another list type.
            .NoTabChangeAllowed = Len(mLookingFor) > 0
            .Go(GoParams)
        End With

        ' OK is returned whatever happens inside the form's Go.
        Return DialogResult.OK
    End Function

    Private Sub ReadScheckEinreicher(Optional EintragHinzufuegen As Boolean = True)
        ' Scheckeinreicher einlesen + Rubrumzeilen einfügen
        Dim Dummy As String
        Dim I As Integer
        Dim F As StreamReader
        Dim Daten(18) As String
        Dim Filename As String
        Dim Summe As Double

        Summe = 0
        For I = 0 To 1
            If I = 0 Then ' Scheckeinreicher
                Filename = MakePath(App_DataDir, "Schk.dri")
            Else
                Filename = MakePath(App_DataDir, "Schk.kb2")
            End If
            If Exist(Filename) Then
                ' The read loop tests for end-of-file only after each record, so an empty file
                ' would still produce one blank record. Files of length 0 are therefore skipped.
                If FileLen(Filename) > 0 Then
                    F = OpenRead(Filename)
                    If F IsNot Nothing Then
                        Do
                            ' The same Daten array is reused for every record, so it is cleared so
                            ' that no field carries over from the previous record.
                            Array.Clear(Daten, 0, Daten.Length)
                            Dim EintragSumme As Double = 0
                            For Z As Integer = 1 To 17
                                Dummy = clsRtm.WS_LineInput(F)
                                Select Case Z
                                    Case 1
                                        Daten(Z) = MachDRNr6st(Dummy, False)
                                    Case 2 To 6, 14 To 17
                                        Daten(Z) = Dummy
                                    Case 7 To 13
                                        Daten(Z) = WSStr(WSVal(Dummy), Curr_Digits)
                                        ' The record sum adds the parsed values, not the
                                        ' Curr_Digits-formatted strings. For example, amounts 10
                                        ' and 2.5 give a sum of 12.5, which is then formatted with
                                        ' 2 digits.
                                        EintragSumme += WSVal(Dummy)
                                End Select
                            Next
                            Summe += EintragSumme
                            Daten(18) = WSStr(EintragSumme, 2)

                            If EintragHinzufuegen Then
                                Dim Suchfilter As Boolean
                                If Len(mLookingFor) > 0 Then
                                    ' Both sides of this comparison are in the MachDRNr6st(…,
                                    ' False) form.
                                    Suchfilter = Daten(1) = mLookingFor
                                Else
                                    Suchfilter = True
                                End If
                                If Suchfilter Then
                                    Daten(0) = New String("I"c, I + 1)
                                    frmZahlVerk.EintragHinzufuegen(Daten)
                                End If
                            End If
                        Loop Until WS_Eof(F)
                    End If
                    WS_Close(F)
                End If
            End If
        Next
        ' The total includes records hidden by the filter or not listed because EintragHinzufuegen
        ' is False, so calling with False only refreshes mSummen(4).
        mSummen(4) = Summe
    End Sub

    ''' <summary>
    ''' Builds the direct-debit list from the Lastschriften table. Each record's sum is fields 10 to
    ''' 16 plus field 20. For example, 5 in field 10, 3 in field 12 and 1.5 in field 20 give 9.5,
    ''' which is shown in field 21.
    ''' </summary>
    Private Sub ReadLastSchriften(Optional EintragHinzufuegen As Boolean = True)
        Dim I As Integer
        Dim Z As Integer
        Dim Ze As Integer
        Dim Summe As Double
        Dim Summe2 As Double
        Dim Daten() As String
        Dim DatenTab As DatenTab

        mHatIBAN = True
        DatenTab = Lastschriften
        Summe = 0
        Ze = DatenTab.Count
        ' The DR filter limits only the listed entries. Every direct debit is summed even while
        ' mLookingFor is set.
        For Z = 1 To Ze
            Daten = DatenTab.Record(Z)
            If Not mHatIBAN Then mHatIBAN = Not IsNumeric(Left$(Daten(7), 2))

            Summe2 = 0
            For I = 10 To 16
                Summe2 = Summe2 + WSVal(Daten(I))
            Next
            Summe2 = Summe2 + WSVal(Daten(20))
            Summe = Summe + Summe2
            ' The record is resized to 22 fields so that field 21 can hold the sum. A shorter
            ' record gains empty fields and a longer one is cut off.
            ReDim Preserve Daten(21)
            If EintragHinzufuegen AndAlso (Len(mLookingFor) = 0 OrElse MachDRNr6st(Daten(1), False) = mLookingFor) Then
                ' Field 0 holds the register number, and IntVal turns it into that many "I"s; for
                ' example, "2" becomes "II". The DR number is compared in its plain form but shown
                ' in its display form (True).
                Daten(0) = New String("I"c, IntVal(Daten(0)))
                Daten(1) = MachDRNr6st(Daten(1), True)
                Daten(21) = WSStr(Summe2, Curr_Digits)
                frmZahlVerk.EintragHinzufuegen(Daten)
            End If
        Next
        DatenTab = Nothing
        mSummen(1) = Summe
    End Sub

    Private Sub ReadBotenListen(Optional NachNahmen As Boolean = False, Optional Zahlschein As Boolean = False, Optional EintragHinzufuegen As Boolean = True)
        ' Nachnahmen einlesen + Rubrumzeilen einfügen
        Dim Dummy As String
        Dim I As Integer
        Dim F As StreamReader
        Dim Daten(15) As String
        Dim Dateiname As String
        Dim Endung As String
        Dim Summe As Double

        Summe = 0
        For I = 0 To 1
            If I = 0 Then ' Nachnahmen
                Endung = ".dri"
            Else
                Endung = ".kb2"
            End If
            If NachNahmen Then
                Dateiname = MakePath(App_DataDir, "Nndr" & Endung)
            ElseIf Zahlschein Then
                Dateiname = MakePath(App_DataDir, "Zahl" & Endung)
            Else
                Dateiname = MakePath(App_DataDir, "Bodr" & Endung)
            End If
            If Exist(Dateiname) Then
                ' Empty files are skipped because the post-tested loop below would otherwise
                ' produce one blank record.
                If FileLen(Dateiname) > 0 Then
                    F = OpenRead(Dateiname)
                    If F IsNot Nothing Then
                        Dim EintragSumme As Double
                        Dim Val As Double

                        Do
                            Array.Clear(Daten, 0, Daten.Length)
                            EintragSumme = 0
                            For Z As Integer = 1 To 14
                                Dummy = clsRtm.WS_LineInput(F)
                                Select Case Z
                                    Case 1
                                        Daten(Z) = MachDRNr6st(Dummy, False)
                                    Case 2 To 6, 14
                                        Daten(Z) = Dummy
                                    Case 7 To 13
                                        Val = WSVal(Dummy)
                                        Daten(Z) = WSStr(Val, 2)
                                        EintragSumme += Val
                                End Select
                            Next
                            Summe += EintragSumme
                            Daten(15) = WSStr(EintragSumme, 2)

                            If EintragHinzufuegen Then
                                Dim Suchfilter As Boolean
                                If Len(mLookingFor) > 0 Then
                                    Suchfilter = Daten(1) = mLookingFor
                                Else
                                    Suchfilter = True
                                End If
                                If Suchfilter Then
                                    ' Daten(0) marks the file of origin: "I" for .dri and "II" for
                                    ' .kb2.
                                    Daten(0) = New String("I"c, I + 1)
                                    frmZahlVerk.EintragHinzufuegen(Daten)
                                End If
                            End If
                        Loop Until WS_Eof(F)
                    End If
                    WS_Close(F)
                End If
            End If
        Next
        ' The total is stored under the same flag precedence used to pick the file name, at index
        ' 2, 3 or 5.
        If NachNahmen Then
            mSummen(2) = Summe
        ElseIf Zahlschein Then
            mSummen(3) = Summe
        Else
            mSummen(5) = Summe
        End If
    End Sub

    ''' <summary>
    ''' Lists the transfers from the Ueberweisungen table through Refine, which normalises the DR
    ''' number and applies the filter. No total is kept for transfers.
    ''' </summary>
    Private Sub ReadUeberWeisung()
        Dim I As Integer
        Dim Ze As Integer
        Dim Daten() As String

        mHatIBAN = True
        ' BelegTabelle is also set by ReadOffene, so it holds the table of whichever of the two
        ' lists was read last.
        BelegTabelle = Ueberweisungen
        Ze = BelegTabelle.Count
        For I = 1 To Ze
            Daten = BelegTabelle.Record(I)
            If Not mHatIBAN Then mHatIBAN = Not IsNumeric(Left$(Daten(6), 2))
            If Refine(Daten) Then frmZahlVerk.EintragHinzufuegen(Daten)
        Next
    End Sub

    ''' <summary>
    ''' Unlike the other lists, the open-item total counts only records that pass Refine, so an
    ''' active DR filter also limits the sum. The amount is taken from field 2.
    ''' </summary>
    Private Sub ReadOffene(Optional EintragHinzufuegen As Boolean = True)
        Dim I As Integer
        Dim Ze As Integer
        Dim DatenTab As DatenTab
        Dim Daten() As String
        Dim Summe As Double

        Summe = 0
        BelegTabelle = OffenePosten
        DatenTab = BelegTabelle
        Ze = DatenTab.Count
        For I = 1 To Ze
            Daten = DatenTab.Record(I)
            If Refine(Daten) Then
                Summe = Summe + WSVal(Daten(2))
                If EintragHinzufuegen Then frmZahlVerk.EintragHinzufuegen(Daten)
            End If
        Next
        DatenTab = Nothing
        mSummen(6) = Summe
    End Sub

    ''' <summary>
    ''' Changes the passed record in place and returns whether it passes the DR filter. List types
    ''' other than transfers and open items are returned True unchanged.
    ''' </summary>
    Private Function Refine(ByRef Daten() As String) As Boolean
        Dim Cont As Boolean = True

        Select Case mListenTyp
            Case eZahlVerkTyp.zUeberweisung
                ' Überweisung
                Daten(0) = MachDRNr6st(Daten(0), False)
                If Len(mLookingFor) > 0 Then
                    Cont = Daten(0) = mLookingFor
                End If
            Case eZahlVerkTyp.zOffenePosten
                ' Offene Posten
                Daten(0) = MachDRNr6st(Daten(0), False)
                If Len(mLookingFor) > 0 Then
                    Cont = Daten(0) = mLookingFor
                End If

                ' These conversions run even for records the filter rejects, because Cont is only
                ' returned at the end. The date in field 1 is brought into eight-digit form by
                ' DateTo8.
                If Len(Daten(1)) > 0 Then Daten(1) = DateTo8(Daten(1))
                If Len(Daten(11)) > 0 Then
                    ' A field 11 that begins with "0.00", such as "0.00" or "0.005", is emptied.
                    If Left$(Daten(11), 4) = "0.00" Then Daten(11) = Nothing
                End If
        End Select

        Return Cont
    End Function

    ''' <summary>
    ''' Clears every field of an open entry mask. For transfers and open items, focus goes to field
    ''' 1. For the register lists, field 1 is refilled with mRegister and focus moves to field 2.
    ''' DatenAusAkteGelesen is reset only when a mask exists.
    ''' </summary>
    Private Sub ClearIOMFields()
        If frmEingabe IsNot Nothing Then
            With frmEingabe
                Dim I As Integer

                For I = 1 To .Felder
                    .Text(I) = Nothing
                Next
                If mListenTyp = eZahlVerkTyp.zUeberweisung OrElse mListenTyp = eZahlVerkTyp.zOffenePosten Then
                    .SetFocusField(1)
                Else
                    .Text(1) = CStr(mRegister)
                    .SetFocusField(2)
                End If
            End With

            DatenAusAkteGelesen = False
        End If
    End Sub

    ''' <summary>
    ''' Adds mask fields Von through Bis inclusive and passes the result to UpdateWertLabel. For
    ''' example, Von 7 and Bis 9 with "10", "2.5" and an empty field give 12.5. frmEingabe must
    ''' exist.
    ''' </summary>
    Private Sub BerechneSumme(Von As Integer, Bis As Integer)
        Dim I As Integer
        Dim Summe As Double

        For I = Von To Bis
            With frmEingabe
                Summe += WSVal(.Text(I))
            End With
        Next

        UpdateWertLabel(Summe)
    End Sub

    ''' <summary>
    ''' Looks only at transfers and direct debits. It scans the list rows for the same normalised DR
    ''' number, using column 1 for transfers and column 2 for direct debits.
    ''' </summary>
    Private Sub CheckDuplicate(DRNr As String)
        'Prüfen, ob für diese DRNr schon ein offener Posten eingetragen ist
        ' Grundvoraussetzung
        Dim Zeile As Integer
        Dim I As Integer
        Dim Span As Integer
        Dim Gefunden As Boolean
        Dim Altregister As eSperren
        Dim lblInfo As Label = Nothing

        If mListenTyp = eZahlVerkTyp.zUeberweisung OrElse mListenTyp = eZahlVerkTyp.zLastSchrift Then
            ' im Falle von Lastschriften auch prüfen, wenn diese im Falle einer Lastschriftenliste
            ' auch Rubrum 7 sein können
            If frmZahlVerk IsNot Nothing Then
                With frmZahlVerk
                    Span = .AnzahlEintraege
                    If Span > 0 Then
                        If mListenTyp = eZahlVerkTyp.zUeberweisung Then
                            I = 1
                        Else
                            I = 2
                        End If
                        For Zeile = 0 To Span - 1
                            Gefunden = (MachDRNr6st(.CellText(Zeile, I), False) = DRNr)
                            If Gefunden Then
                                ' A direct-debit row takes its register from the "I" marks in
                                ' column 1. Transfer rows always count as DR2. The search stops at
                                ' the first row whose number and register both match mRegister.
                                If mListenTyp = eZahlVerkTyp.zLastSchrift Then
                                    Altregister = Tally(.CellText(Zeile, 1), "I")
                                Else
                                    Altregister = eSperren.DR2
                                End If
                                Gefunden = Altregister = mRegister
                                If Gefunden Then Exit For
                            End If
                        Next
                    End If
                End With

                If Gefunden Then
                    If mListenTyp = eZahlVerkTyp.zUeberweisung Then
                        Span = 1
                    Else
                        Span = 2
                    End If
                    On Error GoTo 0
                End If
            End If
        End If
    End Sub

    ''' <summary>
    ''' Row 0 and negative rows are ignored. Column 1 (DR number) and column 3 (sum) are passed to
    ''' program 93110 only when the sum is positive; otherwise a warning is shown.
    ''' </summary>
    Private Sub ShowGV9(Row As Integer)
        If Row > 0 Then
            If WSVal(frmZahlVerk.CellText(Row, 3)) > 0 Then
                Dim GoParams As New Dictionary(Of String, Object)
                With GoParams
                    .Add("DRNR", CType(frmZahlVerk.CellText(Row, 1), Object))
                    .Add("SUMME", CType(frmZahlVerk.CellText(Row, 3), Object))
                End With
                WSStart.CallProgID(93110, GoParams)
            Else
                clsRtm.WSMsgBox("Die Summe der Buchungen ist ungültig.", "GV 9 drucken", WSMsgBoxButtons.OKOnly, TDStandardIcon.Warning_Orange, Nothing)
            End If
        End If
    End Sub

    Private Sub ShowGV10(Row As Integer)
        If Row > 0 Then
            ' Pending open-item changes are saved before the row is handed on, so program 93101
            ' reads the saved state.
            If mDirty Then
                ' sicherstellen, daß es keine Chaoseingaben bzgl. Akten /OP gibt!
                SaveOffenPosten()
                mDirty = False
            End If
            If WSVal(frmZahlVerk.CellText(Row, 3)) > 0 Then
                ' The check ignores case and looks at the first five characters of column 12; for
                ' example, "kb-ii …" counts as already booked. A sum of zero or less does nothing
                ' and shows no message.
                If Not Left$(UCase$(frmZahlVerk.CellText(Row, 12)), 5) = "KB-II" Then
                    Dim GoParams As New Dictionary(Of String, Object)
                    GoParams.Add("AKTE", Register.Akte(eSperren.DR2, frmZahlVerk.CellText(Row, 1)))
                    GoParams.Add("USETHISOP", CStr(Row))

                    ' Columns 4 to 9 become GEBUEHR1 to GEBUEHR6 (I − 3, so column 4 gives
                    ' "GEBUEHR1"). Each value is prefixed with the active tab's text and "|".
                    For I As Integer = 4 To 9
                        GoParams.Add("GEBUEHR" & CStr(I - 3), CType(frmZahlVerk.GetActiveTab.Text & "|" & frmZahlVerk.CellText(Row, I), Object))
                    Next

                    GoParams.Add("SUMME", CType(frmZahlVerk.CellText(Row, 3), Object))
                    WSStart.CallProgID(93101, GoParams)
                Else
                    clsRtm.WSMsgBox("Hinweis" & vbCr & "Dieser offene Posten wurde scheinbar bereits in das KB-II verbucht." & vbCr & vbCr & "Vermerk: " & frmZahlVerk.CellText(Row, 12), "Drucken GV 10", WSMsgBoxButtons.OKOnly, TDStandardIcon.Information, Nothing)
                End If
            End If
        End If
    End Sub

    ''' <summary>
    ''' With Aussendienst.Lormeza active on the transfer list, buttons 2 to 5 are disabled.
    ''' Otherwise buttons 0 to 12 are enabled only when no DR filter is set, so a filtered list
    ''' keeps its earlier button states; open items then lose GV9 and GV10.
    ''' </summary>
    Private Sub CheckButtons()
        With frmZahlVerk
            If Aussendienst.Lormeza = Aussendienst.eAD.adAKTIV AndAlso mListenTyp = eZahlVerkTyp.zUeberweisung Then
                .ButtonEnabled(2) = False
                .ButtonEnabled(5) = False
                .ButtonEnabled(4) = False
                .ButtonEnabled(3) = False
            Else
                If Len(mLookingFor) = 0 Then
                    Dim I As Integer
                    For I = 0 To 12
                        .ButtonEnabled(I) = True
                    Next
                End If
                If mListenTyp = eZahlVerkTyp.zOffenePosten Then
                    .ButtonEnabled(9) = False
                    .ButtonEnabled(10) = False
                End If
            End If
        End With
    End Sub

    ''' <summary>
    ''' Opens the entry mask for a new record (Erfassen) or for the selected row. It beeps instead
    ''' when transfers are blocked by the field-service setting or when no valid row is selected for
    ''' editing.
    ''' </summary>
    Private Sub ShowMask(Erfassen As Boolean, Optional Akte As DRAkte = Nothing)
        Dim FormCaption As String = String.Empty
        Dim ObjName As String = String.Empty
        Dim Daten() As String = Nothing
        Dim I, Z As Integer

        If (mListenTyp = eZahlVerkTyp.zUeberweisung AndAlso Aussendienst.Lormeza = Aussendienst.eAD.adAKTIV) AndAlso Erfassen Then
            Beep()
        ElseIf ((frmZahlVerk.Row() < 0 OrElse frmZahlVerk.Row() > frmZahlVerk.AnzahlEintraege) AndAlso Not Erfassen) Then
            Beep()
        Else
            mLastKto = Nothing
            ReadSperrMaske()
            mAkte = Nothing

            ' A mask built for another list type has different fields, so it is closed and
            ' rebuilt.
            If mAktuelleListe <> mListenTyp Then
                If frmEingabe IsNot Nothing Then
                    With frmEingabe
                        .Schliessen()
                        frmEingabe = Nothing
                    End With
                End If
            End If
            mAktuelleListe = mListenTyp
            mNeu = Erfassen
            ' Prüfen, ob eine bestimmte Akte aufgerufen wurde und ob man die DRNr und das Register daraus entnehmen kann
            If Not Erfassen Then
                With frmZahlVerk
                    Daten = .GibDatensatz(.Row())
                    ' mActiveRow is taken from the selection only while it is still 0.
                    If mActiveRow = 0 Then mActiveRow = .Row()
                End With
            Else
                Daten = frmZahlVerk.GibDatensatz(frmZahlVerk.Row())

                ' Without a selected record, an empty record of the right size is built: 22 fields
                ' for direct debits, 19 for cheques, 16 for the other lists with a register, 17 for
                ' open items and 12 for transfers (the lists with a register add their sum).
                If Not IsBound(Daten) Then
                    Select Case mListenTyp
                        Case eZahlVerkTyp.zLastSchrift
                            ReDim Daten(21)
                        Case eZahlVerkTyp.zScheckEinreicher
                            ReDim Daten(18)
                        Case eZahlVerkTyp.zNachNahmen, eZahlVerkTyp.zZahlschein, eZahlVerkTyp.zBotenListe
                            ReDim Daten(15)
                        Case eZahlVerkTyp.zOffenePosten
                            ReDim Daten(16)
                        Case eZahlVerkTyp.zUeberweisung
                            ReDim Daten(11)
                    End Select
                End If

                ' mNeu was just set from Erfassen, so this call always runs in the new-entry
                ' branch.
                If mNeu Then WSErase(Daten)

                If IsBound(Daten) Then
                    If mListenTyp <> eZahlVerkTyp.zOffenePosten AndAlso mListenTyp <> eZahlVerkTyp.zUeberweisung Then
                        If Akte IsNot Nothing Then
                            ' In the register lists, field 0 is the register and field 1 the DR
                            ' number. In open items and transfers, field 0 is the DR number.
                            Daten(0) = CStr(Akte.Register)
                            Daten(1) = Akte.DRNr
                        Else
                            Daten(0) = CStr(mRegister)
                        End If
                    Else
                        If Akte IsNot Nothing Then
                            Daten(0) = Akte.DRNr
                        End If
                    End If
                End If
            End If

            If IsBound(Daten) Then
                Select Case mListenTyp
                    Case eZahlVerkTyp.zUeberweisung
                        ObjName = "UeberweisungNeu"
                        FormCaption = "Überweisung"
                    Case eZahlVerkTyp.zNachNahmen
                        ObjName = "Nachnahme"
                        FormCaption = "Nachnahme"
                    Case eZahlVerkTyp.zBotenListe
                        ObjName = "Botenliste"
                        FormCaption = "Botenliste"
                    Case eZahlVerkTyp.zLastSchrift
                        ObjName = "Lastschriftneu"
                        FormCaption = "Lastschrift"
                    Case eZahlVerkTyp.zZahlschein
                        ObjName = "Zahlschein"
                        FormCaption = "Zahlschein"
                    Case eZahlVerkTyp.zScheckEinreicher
                        ObjName = "Scheck"
                        FormCaption = "Scheckeinreichung"
                    Case eZahlVerkTyp.zOffenePosten
                        ObjName = "Offene Posten Neu"
                        FormCaption = "Offene Posten"
                End Select

                frmEingabe = New IOM("frmZahlVerk" & FormCaption)

                ' A mask is shown only when ReadCTLFromDB returns more than zero. Otherwise
                ' frmEingabe stays the new, unshown IOM and still gets focus at the end.
                If ReadCTLFromDB(ObjName, IOFeld) > 0 Then
                    If frmEingabe IsNot Nothing Then
                        With frmEingabe
                            .Owner = Me
                            ' If the rest of the dialog cannot be initialised, the mask is closed
                            ' and ShowMask returns without showing data.
                            If Not InitDialogRest(frmEingabe, FormCaption, IOFeld) Then
                                .Schliessen()
                                frmEingabe = Nothing
                                Exit Sub
                            Else
                                .AddButton(2, "&Erledig. (F7)", "Hier können Sie Erledigungsvermerke in der Akte speichern")
                            End If
                        End With
                    End If
                    If mListenTyp <> eZahlVerkTyp.zUeberweisung AndAlso mListenTyp <> eZahlVerkTyp.zOffenePosten Then
                        With frmEingabe
                            Select Case mListenTyp
                                Case eZahlVerkTyp.zLastSchrift
                                    I = .IOM.IO(17).Left + .IOM.IO(17).Width + ABSTAND
                                    Z = .IOM.IO(17).Top
                                Case eZahlVerkTyp.zNachNahmen, eZahlVerkTyp.zZahlschein, eZahlVerkTyp.zScheckEinreicher, eZahlVerkTyp.zBotenListe
                                    I = .IOM.IO(14).Left + .IOM.IO(14).Width + ABSTAND
                                    Z = .IOM.IO(14).Top
                            End Select
                        End With
                    End If
                    frmEingabe.Go(GoParams, FormCaption, "frmZahlungsverkehr", False, True)
                    ' The mask is filled only after its Go has run.
                    ShowData(Daten)

                    If Akte IsNot Nothing Then
                        ' When a case file was passed, the lost-focus handler for field 0 runs so
                        ' that the DR number and register taken from it are processed as if the
                        ' user had left that field.
                        frmEingabe_LostFocus(0)
                    End If
                End If
            End If

            If frmEingabe IsNot Nothing Then frmEingabe.SetFocus()
        End If
    End Sub
End Class
