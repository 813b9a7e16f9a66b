' Drives the output wizard and the list tabs of the payment form for the current list type in
' mListenTyp. Assi_AssInitialize locks editing and tab changes, sets the step titles and resets
' the job and PDF state. Assi_AssValidate checks each page, Assi_AssSaveResults copies the page
' values into fields and the registry and calls PrintListe when moving forward, and
' Assi_AssTerminate undoes the lock. A tab click asks whether to save, sets mListenTyp from the
' tab index and reloads columns and data with mSaving set, so BelegTabelle_Change does not sync
' the grid meanwhile. The open-items list is sorted in place through the iSortHelper members,
' which swap row texts.
Imports System.ComponentModel
Imports Extras.Extensions
Imports Workshop.GV.KomponenteBW
Imports Workshop.GVDaten
Imports Workshop.GVDaten.Allgemein
Imports Workshop.Konstanten
Imports Workshop.WSRtmNet
Imports Workshop.WSRtmNet.clsRtm
Imports Workshop.WSRtmNet.Declarations
Imports Workshop.WSRtmNet.frmWSAssistent
Imports Workshop.WSRtmNet.Utils

Partial Public Class clsZahlungsverkehr
    Inherits WSClass
    Implements iSortHelper, iFolderChecker

#Region "Konstanten und Membervariablen"
    'Konstanten

    'Gemeinsame Membervariable
    '*** 2.9 ***

#End Region


#Region "Event Handler des WSAssistenten"

    ''' <summary>
    ''' Undoes the lock set in Assi_AssInitialize: edits and tab changes are allowed again, New
    ''' comes back and Save goes off. GV9/GV10 are left on only for the open-items list, the one tab
    ''' where the tab switch enables them. Setting the WithEvents field Assi to Nothing detaches
    ''' these handlers, so the next output needs a new wizard instance.
    ''' </summary>
    Private Sub Assi_AssTerminate() Handles Assi.AssTerminate
        mNoInsDelEdit = False
        frmZahlVerk.NoTabChangeAllowed = mNoInsDelEdit

        frmZahlVerk.ButtonEnabled(myButtons.btnNeu) = True
        frmZahlVerk.ButtonEnabled(myButtons.btnSpeichern) = False
        If mListenTyp <> eZahlVerkTyp.zOffenePosten Then
            frmZahlVerk.ButtonEnabled(myButtons.btnGV9) = False
            frmZahlVerk.ButtonEnabled(myButtons.btnGV10) = False
        End If
        Assi = Nothing
    End Sub

    Private Sub Assi_AssInitialize() Handles Assi.AssInitialize
        Dim NrSchritte As Integer, Text As String = String.Empty

        ' mNoInsDelEdit and NoTabChangeAllowed stay True for the whole wizard run, until
        ' Assi_AssTerminate sets them back to False.
        mNoInsDelEdit = True
        frmZahlVerk.NoTabChangeAllowed = mNoInsDelEdit

        frmZahlVerk.ButtonEnabled(myButtons.btnNeu) = False
        frmZahlVerk.ButtonEnabled(myButtons.btnSuchen) = True

        ' Gives the caption text and step count per list type; a type not listed here leaves
        ' NrSchritte at 0 and Text empty, so the caption is just "Ausgabe von ".
        Select Case mListenTyp
            Case eZahlVerkTyp.zScheckEinreicher
                '*** 2.8 ***
                Text = "Scheckeinreicher"
                NrSchritte = 2
            Case eZahlVerkTyp.zBotenListe
                '*** 2.8 ***
                Text = "Botenlisten"
                NrSchritte = 2
            Case eZahlVerkTyp.zOffenePosten
                Text = "Offene Posten"
                NrSchritte = 1
            Case eZahlVerkTyp.zNachNahmen
                NrSchritte = 3
                Text = "Nachnahmen"
            Case eZahlVerkTyp.zZahlschein
                NrSchritte = 3
                Text = "Zahlscheine"
        End Select
        With Assi
            .AutoTitleWidth = True
            .AnzahlSchritte = NrSchritte
            ' The titles are chosen by the numeric enum value, not by the names used above: values
            ' 2 and 3 get three titles, values 4 and 5 get two, and any other value sets none, so
            ' this count must agree with NrSchritte.
            Select Case CInt(mListenTyp)
                Case 2, 3
                    .Schritt(1) = "Einstellungen"
                    .Schritt(2) = "Druckerwahl"
                    .Schritt(3) = StandardText(StringIDs.Preview)
                Case 4, 5
                    .Schritt(1) = "Druckerwahl"
                    .Schritt(2) = StandardText(StringIDs.Preview)
            End Select
            .FormCaption = "Ausgabe von " & Text
            .HelpContextID = mProgID
        End With
        ' Each run starts with a one-element job array, the PDF copy switched on, and mDocPath
        ' built from the app data folder, "Dok", the last two characters of GVDatum and
        ' "Kassenbücher".
        ReDim mJobs(0)
        mPDFKopie = True
        mDocPath = clsRtm.MakePath(WSStart.App_DataDir, "Dok", Strings.Right(GVDatum, 2), "Kassenbücher")
    End Sub

    ''' <summary>
    ''' Runs for the page being left; Cancel, Msg and ErrObjNr go back to the wizard, and ErrObjNr
    ''' is the Data index of the failing control, the same index tested here.
    ''' </summary>
    Private Sub Assi_AssValidate(ByVal Page As Integer, ByRef Cancel As Boolean,
                                 ByRef Msg As String, ByRef ErrObjNr As Integer) Handles Assi.AssValidate
        Dim PlusEins As Integer
        With Assi
            Select Case mListenTyp
                Case eZahlVerkTyp.zScheckEinreicher, eZahlVerkTyp.zBotenListe
                    Select Case Page
                        Case 1
                            ' On page 1 of cheque and messenger lists the printer is control 2 and
                            ' the copy count control 4, the same indexes Assi_AssSaveResults
                            ' reads.
                            If Len(.Data(2).Druckername) = 0 Then
                                ' Exit Sub returns before the later mouse reset, so a missing
                                ' printer skips WSStart.ChangeMouse(False).
                                Cancel = True : Msg = "Sie müssen einen Drucker auswählen" : ErrObjNr = 2
                                Exit Sub
                            End If
                            If IntVal(.Data(4).Result) < 1 Then
                                Cancel = True : Msg = "Geben Sie bitte die Anzahl der Drucke an" : ErrObjNr = 4
                            End If
                    End Select
                ' The open-items output has a single step, so there is no page test: the printer
                ' is control 1 and the copy count control 3.
                Case eZahlVerkTyp.zOffenePosten
                    If Len(.Data(1).Druckername) = 0 Then
                        Cancel = True : Msg = "Sie müssen einen Drucker auswählen" : ErrObjNr = 1
                        Exit Sub
                    End If
                    If IntVal(.Data(3).Result) < 1 Then
                        Cancel = True : Msg = "Geben Sie bitte die Anzahl der Drucke an" : ErrObjNr = 3
                    End If
                Case eZahlVerkTyp.zNachNahmen, eZahlVerkTyp.zZahlschein
                    Select Case Page
                        Case 1
                            ' A Val of 0 means no form was picked; the message is assembled from
                            ' pieces, e.g. "Wählen Sie ein" & "en Zahlschein aus" gives "Wählen
                            ' Sie einen Zahlschein aus".
                            If Val(.Data(2).Result) = 0 Then
                                Cancel = True : Msg = "Wählen Sie ein"
                                If mListenTyp = eZahlVerkTyp.zNachNahmen Then
                                    Msg = Msg & " Nachnahmeformular aus"
                                Else
                                    Msg = Msg & "en Zahlschein aus"
                                End If
                                ErrObjNr = 2
                            End If
                        Case 2
                            ' For cash on delivery the offset fields sit two places later (Data 4
                            ' and 5 instead of 2 and 3), the same indexes Assi_AssSaveResults
                            ' reads as mOffsetX and mOffsetY.
                            If mListenTyp = eZahlVerkTyp.zNachNahmen Then
                                PlusEins = 2
                            End If
                            If WSVal(.Data(2 + PlusEins).Result) > 99 Then
                                Cancel = True : Msg = "Der eingegebene Versatz ist zu groß" : ErrObjNr = 2 + PlusEins
                            End If
                            ' Both offsets are tested; if both exceed 99, this second test
                            ' overwrites Msg and ErrObjNr, so the Y offset control is reported.
                            If WSVal(.Data(3 + PlusEins).Result) > 99 Then
                                Cancel = True : Msg = "Der eingegebene Versatz ist zu groß" : ErrObjNr = 3 + PlusEins
                            End If
                    End Select
            End Select
        End With
        ' Reached on every path except the two missing-printer exits above.
        WSStart.ChangeMouse(False)
    End Sub

    ''' <summary>
    ''' Stores the values of the page just left in class fields and under REGKEY in
    ''' HKEY_LOCAL_MACHINE. Printing starts here through PrintListe(Assi) only when Page &lt;
    ''' NextPageNr, i.e. when moving forward; the open-items branch never calls PrintListe.
    ''' </summary>
    Private Sub Assi_AssSaveResults(ByVal Page As Integer) Handles Assi.AssSaveResults
        '*** 2.9 ***
        With Assi
            Select Case mListenTyp
                Case eZahlVerkTyp.zScheckEinreicher, eZahlVerkTyp.zBotenListe
                    Select Case Page
                        Case 1
                            ' Konto
                            GewaehltesKonto = IntVal(.Data(1).Result)
                            ' Drucker
                            With .Data(2)
                                Druckername = .Druckername
                                Schacht = .Schacht
                                ' Cheque and messenger lists share the page layout but keep
                                ' separate registry values (…Scheck and …Bote) for printer, tray
                                ' and duplex.
                                If mListenTyp = eZahlVerkTyp.zScheckEinreicher Then
                                    'neu Aug. 09
                                    RegSchreiben(HKeys.HKEY_LOCAL_MACHINE, REGKEY, "DruckerScheck", Druckername)
                                    RegSchreiben(HKeys.HKEY_LOCAL_MACHINE, REGKEY, "SchachtScheck", CStr(Schacht))
                                Else
                                    RegSchreiben(HKeys.HKEY_LOCAL_MACHINE, REGKEY, "DruckerBote", Druckername)
                                    RegSchreiben(HKeys.HKEY_LOCAL_MACHINE, REGKEY, "SchachtBote", CStr(Schacht))
                                End If
                            End With
                            ' Duplex
                            If .Data(3).Result = "1" Then
                                ' A checkbox result of "1" gives Duplex 512, any other result 0;
                                ' the number is written to the registry as text.
                                Duplex = 512
                            Else
                                Duplex = 0
                            End If
                            If mListenTyp = eZahlVerkTyp.zScheckEinreicher Then
                                RegSchreiben(HKeys.HKEY_LOCAL_MACHINE, REGKEY, "DuplexScheck", CStr(Duplex))
                            Else
                                RegSchreiben(HKeys.HKEY_LOCAL_MACHINE, REGKEY, "DuplexBote", CStr(Duplex))
                            End If
                            ' Exemplaranzahl
                            If mListenTyp = eZahlVerkTyp.zScheckEinreicher Then
                                ' The copy count goes to a separate field per list type, so each
                                ' type keeps its own count.
                                AnzahlDruckeScheck = IntVal(.Data(4).Result)
                            Else
                                AnzahlDruckeBote = IntVal(.Data(4).Result)
                            End If
                            ' PDF-Kopie?
                            mPDFKopie = True
                            ' The PDF copy is always set to True here and stored as a bool option
                            ' under a per-type key, e.g. REGKEY & "\Listentyp" followed by the
                            ' numeric list type.
                            BoolOption(REGKEY & "\Listentyp" & CStr(mListenTyp), "PDFKopie") = mPDFKopie
                            If Page < .NextPageNr Then PrintListe(Assi)
                    End Select
                Case eZahlVerkTyp.zOffenePosten
                    Select Case Page
                        Case 1
                            'Auswahl Drucker
                            With .Data(1)
                                Druckername = .Druckername
                                Schacht = .Schacht
                                RegSchreiben(HKeys.HKEY_LOCAL_MACHINE, REGKEY, "DruckerOffene", Druckername)
                                RegSchreiben(HKeys.HKEY_LOCAL_MACHINE, REGKEY, "SchachtOffene", CStr(Schacht))
                            End With
                            'Auswahl Duplexdruck
                            If .ResultBoolean(2) Then Duplex = 512 Else Duplex = 0
                            ' Here the duplex checkbox is read through ResultBoolean(2) instead of
                            ' comparing a result string with "1".
                            RegSchreiben(HKeys.HKEY_LOCAL_MACHINE, REGKEY, "DuplexOffene", CStr(Duplex))
                            'Anzahl Drucke 
                            AnzahlDruckeOffene = IntVal(.Data(3).Result)
                            'PDF
                            mPDFKopie = True
                            BoolOption(REGKEY & "\Listentyp" & CStr(mListenTyp), "PDFKopie") = mPDFKopie
                    End Select
                Case eZahlVerkTyp.zNachNahmen
                    Select Case Page
                        Case 1
                            ' Konto
                            GewaehltesKonto = IntVal(.Data(1).Result)
                            If InStr(1, UCase(.Data(2).Result2), "LÖWE") > 0 Then
                            Else
                            End If
                        Case 2
                            'Druckername
                            With .Data(1)
                                ' Page 2 of cash on delivery has two printers: control 1 is saved
                                ' as DruckerNNZahlschein/SchachtNNZahlschein, control 2 as
                                ' DruckerNNListe/SchachtNNZahlschein2.
                                Druckername = .Druckername
                                Schacht = .Schacht
                                RegSchreiben(HKeys.HKEY_LOCAL_MACHINE, REGKEY, "DruckerNNZahlschein", Druckername)
                                RegSchreiben(HKeys.HKEY_LOCAL_MACHINE, REGKEY, "SchachtNNZahlschein", CStr(Schacht))
                            End With
                            With .Data(2)
                                DruckerName2 = .Druckername
                                Schacht2 = .Schacht
                                RegSchreiben(HKeys.HKEY_LOCAL_MACHINE, REGKEY, "DruckerNNListe", DruckerName2)
                                RegSchreiben(HKeys.HKEY_LOCAL_MACHINE, REGKEY, "SchachtNNZahlschein2", CStr(Schacht2))
                            End With
                            If .ResultBoolean(3) Then Duplex = 512 Else Duplex = 0 'Datenausgabe DuplexDruck
                            RegSchreiben(HKeys.HKEY_LOCAL_MACHINE, REGKEY, "DuplexNNListe", CStr(Duplex))

                            ' The offsets are kept only in the fields; unlike the payment-slip
                            ' branch, they are not written back to the registry.
                            mOffsetX = .ResultValue(4)
                            mOffsetY = .ResultValue(5)
                            mPDFKopie = True
                            BoolOption(REGKEY & "\Listentyp" & CStr(mListenTyp), "PDFKopie") = mPDFKopie
                            If Page < .NextPageNr Then PrintListe(Assi)
                    End Select

                Case eZahlVerkTyp.zZahlschein
                    Select Case Page
                        Case 1
                            ' Konto
                            GewaehltesKonto = IntVal(.Data(1).Result)
                            ' Zahlschein
                            With .Data(2)
                                ' The chosen form number is saved as the last used Zahlschein and
                                ' also selects the registry subkey for its offsets below.
                                Zahlschein = IntVal(.Result)
                                RegSchreiben(HKeys.HKEY_LOCAL_MACHINE, REGKEY, "Zahlschein", Zahlschein)
                            End With
                            ' Loads the offsets saved for this form under REGZAHLSCHEIN\<form
                            ' number>, so mOffsetX and mOffsetY hold that form's values before
                            ' page 2.
                            mOffsetX = WSVal(RegLesen(HKeys.HKEY_LOCAL_MACHINE, REGZAHLSCHEIN & "\" & CStr(Zahlschein), "OffsetX"))
                            mOffsetY = WSVal(RegLesen(HKeys.HKEY_LOCAL_MACHINE, REGZAHLSCHEIN & "\" & CStr(Zahlschein), "OffsetY"))
                        Case 2
                            With .Data(1)
                                Druckername = .Druckername
                                Schacht = .Schacht
                                RegSchreiben(HKeys.HKEY_LOCAL_MACHINE, REGKEY, "DruckerZahlschein", Druckername)
                                RegSchreiben(HKeys.HKEY_LOCAL_MACHINE, REGKEY, "SchachtZahlschein", CStr(Schacht))
                            End With
                            mOffsetX = .ResultValue(2)
                            mOffsetY = .ResultValue(3)
                            ' Writes the possibly edited offsets back under the same per-form
                            ' subkey that page 1 reads, so each form keeps its own offsets.
                            RegSchreiben(HKeys.HKEY_LOCAL_MACHINE, REGZAHLSCHEIN & "\" & CStr(Zahlschein), "OffsetX", CStr(mOffsetX))
                            RegSchreiben(HKeys.HKEY_LOCAL_MACHINE, REGZAHLSCHEIN & "\" & CStr(Zahlschein), "OffsetY", CStr(mOffsetY))
                            If Page < .NextPageNr Then PrintListe(Assi)
                    End Select
            End Select
        End With
    End Sub
#End Region

#Region "Ereignis der Tabelle und des Formulars"
    ''' <summary>
    ''' Mirrors BelegTabelle into the grid without rebuilding it; while mSaving is set (during a tab
    ''' reload) changes are ignored.
    ''' </summary>
    Private Sub BelegTabelle_Change() Handles BelegTabelle.Change
        If mSaving Then Return
        Dim z As Integer, Rec() As String, i As Integer, NrZeilen As Integer

        With frmZahlVerk
            NrZeilen = .GridRows
            z = BelegTabelle.Count
            ' An empty table clears the grid entirely.
            If z = 0 Then
                .Clear(True)
            Else
                ' Each record passes through Refine before display; existing rows are overwritten
                ' at the same position, extra records are appended. Example: grid 3 rows, table 5
                ' records: rows 1 to 3 updated, records 4 and 5 appended.
                For i = 1 To z
                    Rec = BelegTabelle.Record(i)
                    Refine(Rec)
                    If i <= NrZeilen Then
                        .UpdateRow(i, Rec)
                    Else
                        .EintragHinzufuegen(Rec, 0)
                    End If
                Next i
                ' Surplus rows are removed from the bottom up, so lower positions stay valid while
                ' deleting. Example: grid 5 rows, table 3 records: row 5 is removed, then row 4.
                If z < NrZeilen Then
                    For i = NrZeilen To z + 1 Step -1
                        .RemoveItem(i, False)
                    Next
                End If
            End If
        End With
    End Sub

    Private Sub frmZahlVerk_TabstripClick(Index As Integer) Handles frmZahlVerk.TabstripClick
        ' Any open input form and its label are closed before switching, so no edit stays attached
        ' to the old list.
        If frmEingabe IsNot Nothing Then
            Lab?.Dispose() : Lab = Nothing
            frmEingabe.Schliessen()
            frmEingabe = Nothing
        End If
        Dim MsgText As TaskDialogResult, MerkTab As Integer, spalte As Integer
        'Neu Juni 2013:
        MsgText = FrageSpeichern()
        With frmZahlVerk
            MerkTab = .GetActiveTab.TabIndex
            If MsgText = TaskDialogResult.Cancel Then
                .SetTab(Index, True, MerkTab)
            Else
                If MsgText = TaskDialogResult.Yes Then
                    SaveData()
                Else
                    mDirty = False
                    .ButtonEnabled(myButtons.btnSpeichern) = False
                End If
                ' Tabelle zurücksetzen
                BelegTabelle = Nothing
                ' und neu laden...
                mListenTyp = CType(Index, eZahlVerkTyp)
                ' UpdateHandlerblockieren;
                mSaving = True
                ' mSaving stays True from here until the reload is done, so BelegTabelle_Change
                ' skips grid syncing while the Read… methods refill the data.
                .Clear(True)
                CheckButtons()
                .ButtonEnabled(myButtons.btnGV9) = False
                .ButtonEnabled(myButtons.btnGV10) = False

                ' The tab index is both the new mListenTyp and the choice of column format and
                ' loader; tabs 2, 3 and 5 share FORMATNNKB2 and differ only in the ReadBotenListen
                ' flags.
                Select Case Index
                    Case 0
                        .CreateColumnHeaders(FORMATUEBERWEISUNGNEU)
                        ReadUeberWeisung()
                        ' Tabs 0 and 6 set Registerspalte to -1 and Aktenspalte to 0, the other
                        ' list tabs 0 and 1; tab 7 leaves both as they were.
                        ZahlVerkHelper.Registerspalte = -1
                        ZahlVerkHelper.Aktenspalte = 0
                    Case 6
                        .CreateColumnHeaders(FORMATOFFENE)
                        ' Columns 12 to 15 of the open-items format are hidden after the headers
                        ' are created.
                        For spalte = 12 To 15          'verstecken der Summennamen und Sequenzspalte:
                            .HideColumn(spalte)
                        Next spalte
                        ReadOffene(True)
                        ' GV9 and GV10 are enabled only on the open-items tab; every tab switch
                        ' first turns them off.
                        .ButtonEnabled(myButtons.btnGV9) = True
                        .ButtonEnabled(myButtons.btnGV10) = True
                        ZahlVerkHelper.Registerspalte = -1
                        ZahlVerkHelper.Aktenspalte = 0
                    Case 1
                        .CreateColumnHeaders(FORMATLASTSCHRIFTNEU)
                        ReadLastSchriften(True)
                        ZahlVerkHelper.Registerspalte = 0
                        ZahlVerkHelper.Aktenspalte = 1
                    Case 2
                        .CreateColumnHeaders(FORMATNNKB2)
                        ReadBotenListen(True, False, True)
                        ZahlVerkHelper.Registerspalte = 0
                        ZahlVerkHelper.Aktenspalte = 1
                    Case 3
                        .CreateColumnHeaders(FORMATNNKB2)
                        ReadBotenListen(False, True, True)
                        ZahlVerkHelper.Registerspalte = 0
                        ZahlVerkHelper.Aktenspalte = 1
                    Case 4
                        .CreateColumnHeaders(FORMATSCHECK)
                        ReadScheckEinreicher(True)
                        ZahlVerkHelper.Registerspalte = 0
                        ZahlVerkHelper.Aktenspalte = 1
                    Case 5
                        .CreateColumnHeaders(FORMATNNKB2)
                        ReadBotenListen(False, False, True)
                        ZahlVerkHelper.Registerspalte = 0
                        ZahlVerkHelper.Aktenspalte = 1
                    Case 7
                        ' Unlike the other tabs, the sums tab builds its data before creating the
                        ' column headers.
                        BildeSummen(True)
                        .CreateColumnHeaders(FORMATSUMMEN)
                End Select
                UpDateLabel(Index, False)
                ' Macht die Suchfunktion enabled bzw. disabled
                'Nur für Offene Posten, da Datenbasis nicht Tabelle, sondern Spalte DBReference in ZV_KB_OP
                ChangeFilterStatus()
                mSaving = False
                ' After the reload the first row, if any, is selected.
                If .ItemsCount > 0 Then
                    .SelectListItem(0)
                    .LVItem(0).Selected = True
                End If
            End If
        End With
    End Sub

    ''' <summary>
    ''' Only the open-items list sorts here; each call flips the direction, and the order always
    ''' comes from Compare, not from the Column passed in.
    ''' </summary>
    Private Sub frmZahlVerk_SortExtern(ByVal Column As Integer) Handles frmZahlVerk.SortExtern
        Select Case mListenTyp
            Case eZahlVerkTyp.zOffenePosten
                If mSortOrder = SortOrder.Ascending Then
                    mSortOrder = SortOrder.Descending
                Else
                    mSortOrder = SortOrder.Ascending
                End If
                WSStart.ChangeMouse(True)
                Using Quicksorter As New clsQuicksort()
                    ' Quicksort works on positions 1 to AnzahlEintraege; Compare and Swap subtract
                    ' 1 to reach the 0-based list items.
                    Quicksorter.Quicksort(1, frmZahlVerk.AnzahlEintraege, Me, Nothing)
                End Using
                WSStart.ChangeMouse(False)
        End Select
    End Sub

    ''' <summary>
    ''' The sort helpers for the open-items list: Quicksort's entries 1 to AnzahlEintraege are the
    ''' list rows 0 to AnzahlEintraege - 1, ordered by DR number in the direction of mSortOrder.
    ''' </summary>
    Public WriteOnly Property Suchbegriff As Object Implements iSortHelper.Suchbegriff
        Set(value As Object)
        End Set
    End Property

    Public Function Compare(Vergleich As Integer, Pivot As Integer, PivotNeu As eCompareMethod, ByRef Zusatz As Object) As eCompareResults Implements iSortHelper.Compare
        ' Example: OrdNummer 7 at Vergleich and 3 at Pivot gives Sign(4) = 1, and in descending
        ' order -1; the sign value is cast directly to eCompareResults.
        Dim Ergebnis As Integer = Math.Sign(OrdNummer(frmZahlVerk.LVItem(Vergleich - 1).Text) - OrdNummer(frmZahlVerk.LVItem(Pivot - 1).Text))
        If mSortOrder = SortOrder.Descending Then Ergebnis = -Ergebnis
        Return CType(Ergebnis, eCompareResults)
    End Function

    Public Sub Swap(v1 As Integer, v2 As Integer, ByRef Zusatz As Object) Implements iSortHelper.Swap
        ' Rows are swapped by exchanging their subitem texts, not by moving ListViewItem objects,
        ' so anything other than the text stays at its position. The loop runs over A's subitem
        ' count, so B needs at least as many subitems.
        Dim A As ListViewItem = frmZahlVerk.LVItem(v1 - 1), B As ListViewItem = frmZahlVerk.LVItem(v2 - 1)
        Dim Text As String
        For i As Integer = 0 To A.SubItems.Count - 1
            Text = A.SubItems(i).Text
            A.SubItems(i).Text = B.SubItems(i).Text
            B.SubItems(i).Text = Text
        Next
    End Sub
#End Region

End Class
