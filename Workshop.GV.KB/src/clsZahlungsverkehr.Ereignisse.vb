' Handles the user events of the payment-transaction list window and its two assistants: button
' clicks, grid clicks, keys, sort changes, the cleanup assistant and the output assistant. Keys
' and double-clicks are routed into frmZahlVerk_CommandClick, so one static guard and the mBusy
' check cover every command. For each list type, mListenTyp selects the grid columns, the register
' and the data fields. The flags mBusy, mNoInsDelEdit, mEditActive and mDirty are shared state:
' the output assistant sets mNoInsDelEdit when it starts and clears it together with mBusy when it
' ends. The cleanup assistant hands its choices back through mWelchesRegister, mDRNr and mJahr,
' which AssReady then uses to remove grid rows.
Imports Workshop.WSRtmNet
Imports Workshop.WSRtmNet.clsRtm
Imports Workshop.WSRtmNet.Declarations
Imports Workshop.GVDaten
Imports Workshop.GVDaten.Allgemein
Imports Workshop.GVDaten.DBs

Partial Public Class clsZahlungsverkehr
    Inherits WSClass

#Region "Konstanten"

    ''' <summary>
    ''' Window size given to ULAssi in ULAssi_AssInitialize; FRMHEIGHT below is the matching height.
    ''' </summary>
    Private Const FRMWIDTH As Integer = 720
    Private Const FRMHEIGHT As Integer = 480

#End Region

#Region "Member"


#Region "Assistent-Membervariablen"
#End Region

#End Region

#Region "Eventbehandlungsroutinen"

    ''' <summary>
    ''' Hier werden alle Commandbuttons abgehandelt.
    ''' </summary>
    ''' <param name="sender"></param>
    ''' <param name="e"></param>
    ''' <remarks></remarks>
    Private Sub frmZahlVerk_CommandClick(sender As Object, e As WSCommandClickEventArgs) Handles frmZahlVerk.CommandClick
        ' Static, so the value survives between calls and works as a re-entrancy guard. Every path
        ' that sets it to True must reset it, or all later commands are ignored silently.
        Static mInsideEvent As Boolean
        Dim Antw As TaskDialogResult
        Dim Meld As String
        Dim txt As String
        Dim iGrid As Integer    ' Hold die Nummer des aktuellen Grids (vorher ActiveGrid5)

        ' This check comes before the guard is set, so leaving here does not need to reset
        ' mInsideEvent.
        If mBusy Then
            txt = "Sorry, die Ausgabe von Daten ist noch nicht beendet." + vbCr + vbCr +
                  "Die gewünschte Aktion im Zahlungsverkehr kann jetzt nicht durchgeführt werden, bitte beenden Sie zuerst die Ausgabe von Daten."
            WSMsgBox(txt, OptText(StandardText(StringIDs.OK)))
            Exit Sub
        End If

        ' Verhindern, daß die Prozedur erneut betreten wird, solange sie noch läuft
        If mInsideEvent Then Exit Sub
        mInsideEvent = True

        ' The current grid row is read once and then used as the edit row, for the register
        ' lookup, and for ShowGV9 and ShowGV10.
        iGrid = frmZahlVerk.Row()

        Select Case e.ID
            Case myButtons.btnSchliessen
                ' FrageSpeichern returns Cancel, Yes or another answer. Cancel keeps the window
                ' open, Yes saves, and any other answer discards the changes.
                Antw = FrageSpeichern()
                If Antw = TaskDialogResult.Cancel Then
                    mInsideEvent = False
                    Exit Sub
                End If
                If Antw = TaskDialogResult.Yes Then
                    SaveData()
                Else
                    ' The changes are discarded by clearing the dirty flag and disabling the save
                    ' button before ClassEnd runs.
                    mDirty = False
                    frmZahlVerk.ButtonEnabled(myButtons.btnSpeichern) = False
                End If
                ' The guard is reset before ClassEnd, because execution may not come back to the
                ' reset at the end of the method.
                mInsideEvent = False
                ClassEnd()
            Case myButtons.btnSpeichern
                ' While Aussendienst.Lormeza reports Abbruch, transfers can't be saved,
                ' printed, deleted or inserted. Editing an existing transfer is still allowed,
                ' because the insert check below tests cmdInsert only.
                If mListenTyp = eZahlVerkTyp.zUeberweisung AndAlso Aussendienst.Lormeza = Aussendienst.eAD.adAKTIV Then
                    Meld = "Der Außendienst läuft noch oder wurde nicht korrekt beendet." + vbCr +
                    "Sollte das Außendienstprogramm noch laufen, beenden Sie es." +
                    " Sollte das Außendienst nicht laufen, wurde es nicht korrekt beendet. Starten Sie es und beenden Sie es durch mehrfaches Drücken der ESC-Taste." +
                    vbCr + vbCr + "Es kann keine Überweisung gespeichert werden, während der Außendienst läuft." + vbCr +
                    "Bitte beenden Sie das Außendienst-Programm."
                    WSMsgBox(Meld, "Zahlungsverkehr")
                    mInsideEvent = False
                    Exit Sub
                End If

                SaveData()


            Case myButtons.btnDrucken
                ' The same outside-service check as for saving. This branch has no Exit Sub, so
                ' after the message the method goes on to the final guard reset.
                If mListenTyp = eZahlVerkTyp.zUeberweisung AndAlso Aussendienst.Lormeza = Aussendienst.eAD.adAKTIV Then
                    Meld = "Der Außendienst läuft noch oder wurde nicht korrekt beendet." + vbCr +
                    "Sollte das Außendienstprogramm noch laufen, beenden Sie es." +
                    " Sollte das Außendienst nicht laufen, wurde es nicht korrekt beendet. Starten Sie es und beenden Sie es durch mehrfaches Drücken der ESC-Taste." +
                    vbCr + vbCr + "Die Überweisungen können nicht gedruckt werden, während der Außendienst läuft." + vbCr +
                    "Bitte beenden Sie das Außendienst-Programm."
                    WSMsgBox(Meld, "Zahlungsverkehr")
                    mInsideEvent = False
                Else
                    ' mNoDTAUS is cleared and SaveData runs before DruckeZahlVerk, so printing
                    ' starts from the saved state.
                    mNoDTAUS = False
                    SaveData()
                    DruckeZahlVerk()
                End If

            Case myButtons.btnLoeschen, myButtons.btnAlleLoeschen
                If mListenTyp = eZahlVerkTyp.zUeberweisung AndAlso Aussendienst.Lormeza = Aussendienst.eAD.adAKTIV Then
                    Meld = "Der Außendienst läuft noch oder wurde nicht korrekt beendet." + vbCr +
                    "Sollte das Außendienstprogramm noch laufen, beenden Sie es." +
                    " Sollte das Außendienst nicht laufen, wurde es nicht korrekt beendet. Starten Sie es und beenden Sie es durch mehrfaches Drücken der ESC-Taste." +
                    vbCr + vbCr + "Es kann keine Überweisung gelöscht werden, während der Außendienst läuft." + vbCr +
                    "Bitte beenden Sie das Außendienst-Programm."
                    WSMsgBox(Meld, "Zahlungsverkehr")
                    mInsideEvent = False
                    Exit Sub
                End If
                ' Records can be deleted only while no edit mask is open; otherwise the user only
                ' hears a beep. The True argument of DeleteRS means the "delete all" button was
                ' pressed.
                If Not mEditActive Then
                    If frmZahlVerk.GridRows > 0 Then DeleteRS(e.ID = myButtons.btnAlleLoeschen)
                    frmZahlVerk.SetFocusToListView()

                Else
                    Beep()
                End If

            Case myButtons.btnNeu, myButtons.btnBearbeiten
                ' wenn Überweisung und neuer Datensatz, dann Fehlermeldung und Ende
                If mListenTyp = eZahlVerkTyp.zUeberweisung AndAlso e.ID = myButtons.btnNeu AndAlso
                   Aussendienst.Lormeza = Aussendienst.eAD.adAKTIV Then
                    Meld = "Der Außendienst läuft noch oder wurde nicht korrekt beendet." + vbCr +
                    "Sollte das Außendienstprogramm noch laufen, beenden Sie es." +
                    " Sollte das Außendienst nicht laufen, wurde es nicht korrekt beendet. Starten Sie es und beenden Sie es durch mehrfaches Drücken der ESC-Taste." +
                    vbCr + vbCr + "Es kann keine Überweisung gespeichert werden, während der Außendienst läuft." + vbCr +
                    "Bitte beenden Sie das Außendienst-Programm."
                    WSMsgBox(Meld, "Zahlungsverkehr")
                    mInsideEvent = False
                    Exit Sub
                End If

                '' zuletzt aktueller Register holen
                mRegister = eSperren.Undefined
                ' Transfers and open items always use register DR2. For the other list types the
                ' register comes from the selected row when an existing record is edited.
                If mListenTyp = eZahlVerkTyp.zUeberweisung OrElse mListenTyp = eZahlVerkTyp.zOffenePosten Then
                    mRegister = GVDaten.Enums.eSperren.DR2
                Else
                    mRegister = GVDaten.Enums.eSperren.DR2
                    If frmZahlVerk.GridRows > 0 AndAlso e.ID = myButtons.btnBearbeiten Then
                        ' The register number is the character count of column 1 of the current
                        ' row, cast to eSperren. For example, a cell text with two characters
                        ' gives register value 2.
                        mRegister = CType(Len(frmZahlVerk.CellText(iGrid, 1)), GVDaten.Enums.eSperren)
                    End If
                End If

                ' A row index of 0 tells the mask that a new record is being created; otherwise
                ' the mask edits the record in row iGrid.
                If e.ID = myButtons.btnBearbeiten Then
                    mActiveRow = iGrid
                Else
                    mActiveRow = 0
                End If

                ' mEditActive is set before ShowMask, so the delete buttons are blocked while the
                ' mask is open.
                mEditActive = True
                ShowMask(e.ID = myButtons.btnNeu, Nothing)

            Case myButtons.btnExtras

            Case myButtons.btnErledigung
                If frmZahlVerk.GridRows > 0 Then ShowErledigung()
            ' An ID of -1 starts the grid search.
            Case -1
                frmZahlVerk.Suchen(True, Nothing)

            Case myButtons.btnGV9
                ShowGV9(iGrid)

            Case myButtons.btnGV10
                ShowGV10(iGrid)

            Case myButtons.btnAufraeumen
                If frmZahlVerk.GridRows > 0 Then
                    CleanUp()
                Else
                    ' List types below 7 are data pages. Values from 7 up are treated as the sums
                    ' page, which cannot be cleaned up.
                    If mListenTyp < 7 Then
                        Meld = "Es sind keine Datensätze für " + OptText(frmZahlVerk.GetActiveTab.Text) + " gespeichert." + vbCr + vbCr + "Aufräumen leider nicht möglich."
                    Else
                        Meld = "Sorry, die Seite, auf der die Summen abgebildet sind, kann nicht aufgeräumt werden."
                    End If
                    WSMsgBox(Meld, "Aufräumen des Zahlungsverkehrs", Declarations.WSMsgBoxButtons.OKOnly, Declarations.TDStandardIcon.Question)
                End If
            Case myButtons.btnFilter
                ' Switches between the two filter states. With an active filter, pressing the
                ' button clears it; with no filter, it restores mOldFilter. The grid is then
                ' reloaded through the tab-click handler.
                If Len(mLookingFor) > 0 Then
                    mLookingFor = Nothing
                Else
                    mLookingFor = mOldFilter
                End If
                frmZahlVerk_TabstripClick(mListenTyp)
        End Select

        ' Shared exit for all cases that do not leave early; it releases the re-entrancy guard.
        mInsideEvent = False
    End Sub

    ''' <summary>
    ''' Diese Prozedur wird aufgerufen, wenn der User mit der Maus in das Grid geklickt hat. 
    ''' </summary>
    ''' <param name="Row">Das angeklickte Grid</param>
    ''' <remarks>Hier passiert im Prinzip nur das, was in Active5 passiert, wenn sich eine Row geändert hat.</remarks>
    Private Sub frmZahlVerk_GridClick(Row As Integer) Handles frmZahlVerk.GridClick
        ' akt DRNr in Datensatz
        Dim Akt As String = String.Empty
        ' Rows are valid from 1 to GridRows. Any other value, for example a click on an empty
        ' grid, ends the method here.
        Dim TheGrid As frmList = frmZahlVerk

        ' Sind wir in einer Listviewtab ?
        If Row < 1 OrElse Row > TheGrid.GridRows Then Exit Sub

        Dim Zeile As String() = TheGrid.GibDatensatz(Row)

        ' If GibDatensatz gives no array, Akt stays empty and mRegister keeps its earlier value
        ' for the Lesen call below.
        If IsBound(Zeile) Then
            ' hier zwischen den Listtypen unterscheiden
            Select Case mListenTyp
                Case eZahlVerkTyp.zSummen
                    ' The sums page has no files behind it, so nothing is read.
                    Exit Sub
                Case eZahlVerkTyp.zUeberweisung, eZahlVerkTyp.zOffenePosten
                    mRegister = GVDaten.Enums.eSperren.DR2
                    Akt = MachDRNr6st(Zeile(0), False)
                Case Else
                    ' hierDRNr ist immer an 2. Stelle im Datensatz
                    mRegister = CType(Len(Zeile(0)), GVDaten.Enums.eSperren)
                    Akt = MachDRNr6st(Zeile(1), False)
            End Select

        End If

        ' mAkte is created lazily and then reused for every click. Lesen fills it with the file
        ' for register mRegister and DRNr Akt.
        If mAkte Is Nothing Then mAkte = New GVDaten.DRAkte
        ' nun DRAkte füllen
        With mAkte
            .Lesen(mRegister, Akt, True, False)
        End With
    End Sub

    ''' <summary>
    ''' Hier sorgen wir dafür, dass das Edierfenster mit einem der Bearbeitungsbuttons aufgeht.
    ''' </summary>
    ''' <param name="Row"></param>
    ''' <remarks></remarks>
    Private Sub frmZahlVerk_GridDblClick(Row As Integer) Handles frmZahlVerk.GridDblClick
        ' While the output assistant runs, editing is locked, so a double-click does nothing.
        If mNoInsDelEdit Then Exit Sub
        ' The double-click is routed through the button handler with a Nothing sender. This means
        ' the busy check and the re-entrancy guard apply here too.
        frmZahlVerk_CommandClick(Nothing, New WSCommandClickEventArgs(myButtons.btnBearbeiten))
    End Sub

    Private Sub frmZahlVerk_ItemClick(Row As Integer) Handles frmZahlVerk.ItemClick
        With frmZahlVerk
            ' Marks the clicked list item as selected, but only when the list has items, so an
            ' empty list does not throw an index error.
            If .ItemsCount > 0 Then .LVItem(Row).Selected = True
        End With
    End Sub

    ''' <summary>
    ''' Behandelt Tastatureingaben.
    ''' </summary>
    ''' <param name="sender">Objekt, das gerade aktiv ist</param>
    ''' <param name="e">Parameter</param>
    ''' <remarks></remarks>
    Private Sub frmZahlVerk_KeyDownWS(sender As Object, e As KeyEventArgs) Handles frmZahlVerk.KeyDownWS

        Select Case e.KeyCode
            ' Löschen per Delete-Taste, wenn nicht NoInsDelEdit
            Case System.Windows.Forms.Keys.Delete
                ' Handled is set before the lock check, so Delete and Insert are consumed even
                ' when editing is locked.
                e.Handled = True
                If mNoInsDelEdit Then Exit Sub
                frmZahlVerk_CommandClick(Nothing, New WSCommandClickEventArgs(myButtons.btnLoeschen))
            Case System.Windows.Forms.Keys.Insert
                e.Handled = True
                If mNoInsDelEdit Then Exit Sub
                frmZahlVerk_CommandClick(Nothing, New WSCommandClickEventArgs(myButtons.btnNeu))
                ' Erledigung anzeigen, wenn F7 ohne Shift gedrückt wird
            Case System.Windows.Forms.Keys.F7
                ' Shift+F7 is not handled here and goes on to the form.
                If Not e.Shift Then
                    e.Handled = True
                    If frmZahlVerk.GridRows > 0 Then ShowErledigung()
                End If
            Case System.Windows.Forms.Keys.F9
                ' F9 is swallowed without any action.
                e.Handled = True
            Case System.Windows.Forms.Keys.Enter
                ' SuppressKeyPress stops Enter from reaching the control as a key press; only the
                ' edit command is run.
                e.SuppressKeyPress = True
                e.Handled = True
                ' wenn nicht NoInsDelEdit, dann Bearbeitung starten
                If mNoInsDelEdit Then Exit Sub
                frmZahlVerk_CommandClick(Nothing, New WSCommandClickEventArgs(myButtons.btnBearbeiten))
        End Select
    End Sub

    ''' <summary>
    ''' Wenn die Spalte geändert worden ist, muß neu geladen werden. Dabei muß natürlich auch der Filter berücksichtigt werden. 
    ''' </summary>
    ''' <remarks></remarks>
    Private Sub frmZahlVerk_SortChanged() Handles frmZahlVerk.SortChanged

        ' The grid is cleared first and then refilled in the new sort order. The Boolean arguments
        ' of ReadBotenListen decide between cash-on-delivery, courier list and payment slip. List
        ' types not listed, such as sums, stay empty after the clear.
        frmZahlVerk.Clear(True)
        Select Case mListenTyp

            Case eZahlVerkTyp.zUeberweisung
                ReadUeberWeisung()
            Case eZahlVerkTyp.zLastSchrift
                ReadLastSchriften(True)
            Case eZahlVerkTyp.zScheckEinreicher
                ReadScheckEinreicher(True)
            Case eZahlVerkTyp.zOffenePosten
                ReadOffene(True)
            Case eZahlVerkTyp.zNachNahmen
                ReadBotenListen(True, False, True)
            Case eZahlVerkTyp.zBotenListe
                ReadBotenListen(False, False, True)
            Case eZahlVerkTyp.zZahlschein
                ReadBotenListen(False, True, True)
        End Select
    End Sub

#Region "Cleanup-Assistent"

    ''' <summary>
    ''' Wird aufgerufen, wenn der Anwender im letzten Schritt auf 'Fertig stellen' geklickt hat
    ''' - passende Datensätze aus der Liste entfernen
    ''' </summary>
    ''' <remarks></remarks>
    Private Sub CleanUpAssi_AssReady() Handles CleanUpAssi.AssReady
        ' Einstellungen wieder in die Registry schreiben
        RegSchreiben(HKeys.HKEY_LOCAL_MACHINE, REGKEY, "DRNr", mDRNr)
        ' The cleanup choices are written to HKEY_LOCAL_MACHINE under REGKEY, so the next run of
        ' the assistant starts with the same DRNr and year.
        RegSchreiben(HKeys.HKEY_LOCAL_MACHINE, REGKEY, "Jahr", mJahr)

        frmZahlVerk.Enabled = True
        Dim Max As Integer
        Dim bStr() As String
        Dim bOk As Boolean
        Dim Reg As GVDaten.Enums.eSperren
        Dim JaNr As Integer ' Spalte mit der DRNr: 0 oder 1
        Dim i, Gel As Integer

        If frmZahlVerk IsNot Nothing Then
            With frmZahlVerk
                Max = .GridRows
                Gel = 0
                ' Alle Zeilen löschen, auf die der Querschnitt zutrifft
                For i = Max - 1 To 0 Step -1
                    bStr = .GibDatensatz(i)
                    ' in Spalte 0 2 Stellen Jahr, 1 Stelle Register, in Spalte 1 DRNr
                    If mListenTyp = eZahlVerkTyp.zUeberweisung OrElse mListenTyp = eZahlVerkTyp.zOffenePosten Then
                        ' Transfers and open items have no register column, so every row qualifies
                        ' by register and the DRNr is in column 0.
                        bOk = True
                        JaNr = 0
                    Else
                        JaNr = 1
                        ' For the other lists, the register is taken from Tally applied to the
                        ' uppercased column 0 with "I". It must match the register chosen in the
                        ' assistant, DR2 or DR1.
                        Reg = CType(Tally(UCase$(bStr(0)), "I", False), GVDaten.Enums.eSperren)
                        If mWelchesRegister = GVDaten.Enums.eSperren.DR2 Then
                            bOk = (Reg = GVDaten.Enums.eSperren.DR2)
                        Else
                            bOk = (Reg = GVDaten.Enums.eSperren.DR1)
                        End If
                    End If

                    If bOk Then
                        ' Registertyp ist ok, dann nach Jahr suchen (zweistellig)
                        If Len(mJahr) > 0 Then bOk = (Right$(bStr(JaNr), 2) = Right(mJahr, 2))
                        ' dann nach DRNr suchen
                        If Len(mDRNr) > 0 Then bOk = (MachDRNr6st(bStr(JaNr), True) = MachDRNr6st(mDRNr, True))
                        If bOk Then
                            frmZahlVerk.RemoveItem(i, False)
                            Gel += 1    ' Anzahl gelöschter Datensätze erhöhen
                        End If
                    End If
                Next
            End With
        End If

        ' The list is marked dirty only when rows were removed. The removal is not permanent until
        ' it is saved.
        If Gel > 0 Then mDirty = True
        If Gel > 0 Then WSMsgBox("Es wurden " & CStr(Gel) & " Datensätze aus den " & OptText(frmZahlVerk.GetActiveTab.Text) & " gelöscht.",
                                     "Aufräumen", Declarations.WSMsgBoxButtons.OKOnly, Declarations.TDStandardIcon.Question)
    End Sub

    ''' <summary>
    ''' wird aufgerufen, wenn der Anwender im Cleanup-Assi auf 'Abbrechen' klickt.
    ''' Hier will ich nur das Grid nach vorne holen
    ''' </summary>
    ''' <remarks></remarks>
    Private Sub CleanUpAssi_AssAbbruch(Page As Integer, ByRef Cancel As Boolean) Handles CleanUpAssi.AssAbbruch
        ' Re-enables the list form when the user cancels the cleanup assistant. AssReady and
        ' AssTerminate do the same when it ends.
        frmZahlVerk.Enabled = True
    End Sub

    Private Sub CleanUpAssi_AssSaveResults(Page As Integer) Handles CleanUpAssi.AssSaveResults
        With CleanUpAssi
            Select Case Page
                Case 1

                    ' Auswertung
                    ' geschrieben wird im Format 11 (1=Jahr, 1= Lebend)
                    mWelchesRegister = CType(IntVal(.Data(1).Result) + 1, GVDaten.Enums.eSperren)
                    ' An empty DRNr or year means that filter is skipped in AssReady.
                    mDRNr = .Data(2).Result
                    mJahr = .Data(3).Result
            End Select
        End With
    End Sub
    Private Sub CleanUpAssi_AssLoadPage(Page As Integer, ByRef Titel As String, ByRef Hilfe As String) Handles CleanUpAssi.AssLoadPage
        With CleanUpAssi
            Select Case Page
                Case 1
                    Titel = "Treffen Sie Ihre Einstellungen"
                    .Elemente = 3

                    With .Data(1)
                        ' Transfers and open items offer only DR-2. The other lists let the user
                        ' choose between DR-2 and DR-1, listed in that order, so the option index
                        ' maps onto the register through the plus-one step in AssSaveResults.
                        If mListenTyp = eZahlVerkTyp.zUeberweisung OrElse mListenTyp = eZahlVerkTyp.zOffenePosten Then
                            .Caption = "Akten aus dem DR-&2"
                            .Columns = 1
                        Else
                            .Caption = "Nur Akten aus dem DR-&2|Nur Akten aus dem DR-&1"
                            .Columns = 2
                        End If
                        .TypeOfControl = assControlType.eOptionButton
                        .Result = CStr(mWelchesRegister - 1)
                    End With

                    With .Data(2)
                        .Hilfe = "Geben Sie eine DR-Nummer MIT dem Jahrgang an, z.B. ""1210"" für die Akte 12 aus 2010. Freilassen, wenn Datensätze aus bestimmten Jahrgängen gelöscht werden sollen."
                        .FirstControl = True
                        .TypeOfControl = assControlType.eEditField
                        .Caption = "&DR-Nummer"
                        ' The field is two characters longer than a plain DR number to make room
                        ' for the year, as in the "1210" example in the help text.
                        .MaxLength = DrNummerLength + 2
                        .Result = mDRNr
                    End With

                    With .Data(3)
                        .Hilfe = vbCr + "ODER" + vbCr + vbCr + "Wählen Sie hier einen Jahrgang aus, welchen Sie komplett löschen möchten"
                        .Caption = "&Jahrgang"
                        .TypeOfControl = assControlType.eEditField
                        .Typ = eEditfieldTypen.typZIFFERN
                        .MaxLength = 4
                        .ShowUpDown = True
                        .Min = 1980
                        ' The year can be chosen from 1980 up to the year in the last four
                        ' characters of GVDatum.
                        .Max = clsRtm.IntVal(Right(GVDatum, 4))
                        .Result = mJahr
                    End With

                Case 2
                    Titel = "Aufräumen der gespeicherten Daten"
                    .Elemente = 1
                    With .Data(1)
                        .TypeOfControl = assControlType.eLabel
                        .Caption = "Wenn Sie nun auf den Button """ & OptText(StandardText(StringIDs.Apply)) &
                                    """ klicken, werden alle den gewählten Kriterien entsprechende Datensätze gelöscht. " +
                                    "Die Löschung kann NUR durch die Rückspeicherung einer Datensicherung rückgängig gemacht werden!" + vbCr +
                   "Sie sollten wissen, was Sie hier tun!"
                        ' Page 2 shows only a warning label, because after Apply the deletion can
                        ' be undone only by restoring a backup.
                        .IconID = wsIcons.eIcons.SPEICHERN
                    End With
            End Select

        End With
    End Sub

    Private Sub CleanUpAssi_AssTerminate() Handles CleanUpAssi.AssTerminate
        ' Re-enables the list form when the cleanup assistant closes.
        frmZahlVerk.Enabled = True
    End Sub

#End Region

#Region "Panel-Events"

    ''' <summary>
    ''' Bei Überweisungen und Lastschriften holen wir die Daten aus der DRAkte. Sie werden nicht dort gespeichert, aber uns dienen als Grundlage.
    ''' </summary>
    ''' <param name="Index">unwichtig, wird nicht ausgewertet.</param>
    ''' <remarks></remarks>
    Private Sub frmEingabe_LostFocus(Index As Integer) Handles frmEingabe.LostFocus
        Dim DRNrStr As String
        Dim mAdr As Adresse
        Dim Index2 As Integer

        Dim einrNeu As String = String.Empty

        ' Open items are never prefilled from a file.
        If mListenTyp = eZahlVerkTyp.zOffenePosten Then Exit Sub

        Select Case mListenTyp
            Case eZahlVerkTyp.zUeberweisung
                ' For transfers, the register is always DR2 and the DRNr is in field 1. For the
                ' other lists, field 1 holds the register number and field 2 the DRNr.
                Index2 = 1
                mRegister = GVDaten.Enums.eSperren.DR2
            Case Else
                Index2 = 2
                mRegister = CType(IntVal(frmEingabe.Text(Index2 - 1)), GVDaten.Enums.eSperren)
        End Select
        ' Nur dann ist es sinnvoll, die Akte zu lesen
        If mRegister <= 0 Then Exit Sub

        DRNrStr = frmEingabe.Text(Index2)

        If Len(DRNrStr) > 0 Then
            ' The file is read only once per mask and only for new records, so leaving the field
            ' again does not overwrite data the user has already edited.
            If Not DatenAusAkteGelesen Then

                If mNeu Then

                    ' mRegister vorher eingetragen
                    mAkte = Register.Akte(mRegister, DRNrStr, False, 0, False)

                    If mAkte IsNot Nothing Then
                        ' The flag is set only when Register.Akte found a file. After a failed
                        ' lookup, the next focus loss tries again.
                        DatenAusAkteGelesen = True    ' nur dann ist dieser einmal ausgefüllt worden
                        mAdr = EmpfaengerAuswerten(einrNeu)
                        FillData(mAdr, einrNeu)

                        ' After the recipient data is filled in, CheckDuplicate is run with the
                        ' DRNr normalized to six digits.
                        CheckDuplicate(MachDRNr6st(DRNrStr, False))

                    End If

                End If

            End If
        End If
    End Sub

    Private Sub frmEingabe_Validate(Index As Integer, ByRef Cancel As Boolean) Handles frmEingabe.Validate
        ' hier gibt es nur was für Überweisung, Scheck und LS zu tun

        If mListenTyp <> eZahlVerkTyp.zUeberweisung AndAlso mListenTyp <> eZahlVerkTyp.zScheckEinreicher AndAlso
           mListenTyp <> eZahlVerkTyp.zLastSchrift Then Exit Sub

        ' Bankcode überprüfen bzw. anhand der Bankleitzahl Name und BIC holen
        Dim n As Integer
        Dim BLZ As String, Bankname As String

        Select Case mListenTyp
            Case eZahlVerkTyp.zUeberweisung
                ' n is the index of the bank-code field for the current list type. The bank name
                ' is at n-1 and the IBAN at n-2. For example, transfers use IBAN 7, name 8 and BLZ
                ' 9.
                n = 9
            Case eZahlVerkTyp.zScheckEinreicher
                n = 18
            Case eZahlVerkTyp.zLastSchrift
                n = 10
        End Select

        With frmEingabe

            Select Case Index
                Case n - 2  ' IBAN

                    BLZ = .Text(n - 2)
                    ' Only German IBANs are used. In a German IBAN the characters 5 to 12 are the
                    ' eight-digit BLZ, after "DE" and the two check digits. For example,
                    ' "DE12500105170000000000" gives "50010517", which is used to look up the bank
                    ' name and BIC.
                    If UCase(Left(BLZ, 2)) = "DE" Then
                        BLZ = Mid(BLZ, 5, 8)

                        .Text(n - 1) = GVDaten.DBs.DBs.BankenVerzeichnis.Name(BLZ)
                        .Text(n) = GVDaten.DBs.DBs.BankenVerzeichnis.BIC(BLZ)
                    End If

                Case n  ' BLZ

                    BLZ = .Text(n)
                    Bankname = .Text(n - 1)
                    ' Only a bank code with 1 to 7 characters is completed through GetBankDaten.
                    ' An empty or full-length entry is left as it is.
                    If Len(BLZ) > 0 AndAlso Len(BLZ) < 8 Then

                        ' If GetBankDaten fails, Cancel keeps the focus in the field; if it
                        ' succeeds, the bank code and name it returns are written back.
                        Cancel = Not GetBankDaten(BLZ, Bankname)
                        If Not Cancel Then
                            .Text(n) = BLZ
                            .Text(n - 1) = Bankname
                        End If
                    End If
            End Select
        End With
    End Sub

#End Region

    ''' <summary>
    ''' Initialisiert das Steuerungs-Form
    ''' </summary>
    ''' <remarks></remarks>
    Private Sub ULAssi_AssInitialize() Handles ULAssi.AssInitialize
        Dim txt As String = String.Empty
        Dim mAnzahlSchritte As Integer

        ' Editing and tab changes stay locked until ULAssi_AssTerminate clears the flag. This
        ' keeps the list unchanged while its output is being produced.
        mNoInsDelEdit = True   ' erst wieder zurücksetzen, wenn wir wirklich fertig sind

        ' Jetzt dafür sorgen, daß hier auch keine Änderung mehr möglich ist, sonst kommen wir hier mit ein paar Dateien durcheinander

        frmZahlVerk.NoTabChangeAllowed = mNoInsDelEdit
        ' Closing stays possible even though the other actions are locked.
        frmZahlVerk.ButtonEnabled(myButtons.btnSchliessen) = True

        mAnzahlSchritte = 4

        ' Only transfers and direct debits set a caption text and list numbers. For other list
        ' types txt stays empty and ListeNummer keeps its earlier value.
        Select Case mListenTyp
            Case eZahlVerkTyp.zUeberweisung
                txt = "Überweisungen"
                ListeNummer = KB2.ListNrUeberweisungen
                ListeDruckNummer = KB2.DruckNrUeberweisungen
            Case eZahlVerkTyp.zLastSchrift

                txt = "Lastschriften"
                ListeNummer = KB2.ListNrLastschriften
                ListeDruckNummer = KB2.DruckNrLastschriften
        End Select
        ' Assi initialisieren und starten
        With ULAssi
            .AutoTitleWidth = True
            .Width = FRMWIDTH
            .Height = FRMHEIGHT
            ' Four steps are set up: settings, printer choice, file creation and apply.
            .AnzahlSchritte = mAnzahlSchritte

            .Schritt(1) = "Einstellungen"
            .Schritt(2) = "Druckerwahl"
            .Schritt(3) = "Datei erstellen"
            .Schritt(4) = StandardText(StringIDs.Apply)

            .FormCaption = "Ausgabe von " & txt
            ' Hilfekontext setzen
            .HelpContextID = mProgID
        End With

        ' Pdf-Kopie immer also True 
        mPDFKopie = True

        ' Jobs-Array initial auf 1 Element
        ReDim mJobs(0)
        ' Docpath = Kassenbuchendverzeichnis Doctyp
        mDocPath = MakePath(WSStart.App_DataDir, "Dok", Right$(GVDatum, 2), "Kassenbücher")

    End Sub

    ''' <summary>
    ''' Wird aufgerufen, wenn der Uniassistent wegen Ausgabe der letzten Information zuende ist
    ''' </summary>
    ''' <remarks></remarks>
    Private Sub ULAssi_AssTerminate() Handles ULAssi.AssTerminate
        ' Undoes the locks set in ULAssi_AssInitialize and the busy state, so the commands work
        ' again and the save button is enabled.
        mNoInsDelEdit = False
        mBusy = False

        frmZahlVerk.NoTabChangeAllowed = mNoInsDelEdit
        frmZahlVerk.EnableButtons()
        frmZahlVerk.ButtonEnabled(myButtons.btnSpeichern) = True

        ' The reference is released, so the next output run builds the assistant again and runs
        ' AssInitialize again.
        ULAssi = Nothing
    End Sub

#End Region

End Class
