''' <summary>
''' Dient zur Anzeige einer RecordSet innerhalb eines DatenGrids.
''' </summary>
<System.Runtime.InteropServices.ComVisible(False)>
Public Class clsShowAnyRecordSet
    ''' <summary>
    ''' Exactly one grid window exists per instance. Until Go creates it, frmGrid is Nothing.
    ''' </summary>
    Private mHelpID As Integer
    Private mChooseRecord As Boolean
    Private mOwner As Object
    Private mMaske As clsControl
    Private mBtnCount As Integer
    Private mGoParams As GoParams
    Private WithEvents frmGrid As frmDatengrid
    Public Event Ready(ByVal R As clsWSRecord)
    Public Event Cancel()
    Public Event ExtraButtonClick(ByVal Index As Integer, ByRef Done As Boolean)
    ''' <summary>
    ''' These values are the command IDs of the grid's first two buttons. Extra buttons start at ID
    ''' 2, so they reach the Case Else branch in frmGrid_CommandClick.
    ''' </summary>
    Private Enum eButtons
        btnAbbruch
        btnOK
    End Enum
    Public Sub SetFocusToGrid()
        ' Der Aufruf mit einem NULL-Object kann zu einem Fehler führen (z.B. beim Start)
        On Error Resume Next
        WSSetFocus(frmGrid)
        On Error GoTo 0
    End Sub
    ''' <summary>
    ''' Zugriff auf den aktuellen Datensatz.
    ''' </summary>
    Public ReadOnly Property Record() As clsWSRecord
        Get
            ' Returns Nothing until Go has created the grid.
            Record = Nothing
            If Not frmGrid Is Nothing Then
                Record = frmGrid.Record
            End If
        End Get
    End Property
    ''' <summary>
    ''' Initialisiert
    ''' </summary>
    ''' <param name="GoParams">Enthält die grundsätzlichen Informationen zum Start</param>
    ''' <param name="Recs">Entweder ein RecordSet oder eine Datenbank</param>
    ''' <param name="FRMCAPTION">Das Caption des Forms. Wichtig: Muss eindeutig sein, benutzt für FormRegister wie Position in RegistryName.</param>
    ''' <param name="Maske">Optional eine Maske, um angezeigte Spalten zu benennen, z.B. für Drucken.</param>
    ''' <param name="ChooseRecord">Optional wird hier egesetzt, ob ein Datensatz (z.B. in der Auto-Eingabe) ausgewählt und gleich zurück
    ''' gegeben werden soll. Dazu wird bei einem Doppelklick oder OK direkt ein Datensatz an den Empfänger (Owner) zurückgegeben und
    ''' der Knopf anzeigeMaske in Auswählen umgewandelt.</param>
    ''' <param name="ButtonsRight">Optional kann die Meldung nach rechts verschoben werden.</param>
    Public Function Go(GoParams As GoParams, Recs As Object, FRMCAPTION As String, _
                        Optional Maske As clsControl = Nothing, Optional ChooseRecord As Boolean = False, _
                        Optional ButtonsRight As Boolean = True, Optional ThisDBIndex As Integer = 1, _
                        Optional GeheZu As String = Nothing) As Boolean
        Dim F As Form = Nothing
        Dim RS As clsWSRecordSet = Nothing
        Dim DBIndex As Integer
        Go = True
        ' A grid with the same caption is already open, so it is brought to the front and nothing
        ' is reinitialised. This is why the caption must be unique.
        If GibForm(F, "frmDatengrid", FRMCAPTION) Then
            WSSetFocus(F)
            F = Nothing
            Exit Function
        End If
        mGoParams = GoParams
        ' Returns True without opening a window. GoParams is kept, but the other fields keep their
        ' previous values.
        If Recs Is Nothing Then
            Exit Function
        End If
        mHelpID = mGoParams.ProgID.ID
        mChooseRecord = ChooseRecord
        mOwner = mGoParams.Owner
        mMaske = Maske
        ' Recs must be one of these two types. Otherwise RS stays Nothing when the form is built.
        If TypeOf Recs Is clsWSRecordSet Then ' Abbruch wird vom Form aufgrund der RecordCount verhindert
            RS = CType(Recs, clsWSRecordSet)
            If RS.IsSelection Then
                ' Only a selection uses the caller's database index. Other record sets get -1.
                DBIndex = ThisDBIndex
            Else
                DBIndex = -1
            End If
        ElseIf TypeOf Recs Is clsWSDB Then
            RS = CType(Recs, clsWSDB).Records
            DBIndex = 1
        Else
        End If
        frmGrid = New frmDatengrid(RS)
        With frmGrid
            ' The saved layout key comes from the record set's control name, e.g. control "Kunden"
            ' gives "set" & "Kunden".
            .RegistryName = "set" & RS.Control.Name
            .HideMasks = True
            If Not mMaske Is Nothing Then
                .Maske = mMaske
            End If
            If DBIndex > 0 Then
            End If
            ' Must run after frmGrid is assigned, because it adds commands to the form. It also
            ' sets the first free command ID.
            ExtractArgs(mGoParams.Args)
            ' E-Mail takes the next free ID after all optional buttons. Example: print enabled and
            ' one extra button gives 2 Drucken, 3 Vorschau, 4 extra, 5 E-Mail.
            .AddCommand(mBtnCount, "&E-Mail", "Sendet eine E-Mail an alle", False, True, Nothing, Nothing, 0, False)
            .ButtonsRight = ButtonsRight
            ' In choose mode button 1 keeps its selecting role. Otherwise it opens the record
            ' display.
            If Not mChooseRecord Then _
                .ChangeButton(1, "An&zeigen", "Zeigt den aktuellen Datensatz an")
            .Caption = FRMCAPTION
            If Len(GeheZu) > 0 Then
                .DatenGrid.GeheZu(GeheZu, False)
            End If
            .Owner = Me
            .Go(mGoParams)
        End With
    End Function
    Private Sub ExtractArgs(Args As Dictionary(Of String, Object))
        Dim Index As Integer
        Dim Total As Integer
        Dim s() As String
        ' IDs 0 and 1 are taken by Abbruch and OK.
        mBtnCount = 2
        If Args Is Nothing Then
            Exit Sub
        End If
        With Args
            If .ContainsKey("btnDrucken") Then
                ' Print buttons appear only when the value is exactly 1.
                If IntVal(.Item("btnDrucken")) = 1 Then
                    If Not frmGrid Is Nothing Then
                        frmGrid.AddCommand(mBtnCount, "&Drucken", "Drucken der Datensätze", False, True, Nothing, Nothing, 0, False)
                        mBtnCount += 1
                        frmGrid.AddCommand(mBtnCount, "&Vorschau", "Vorschau der gedruckten Datensätze", False, True, Nothing, Nothing, 0, False)
                        mBtnCount += 1
                    End If
                End If
            End If
            If .ContainsKey("btnExtraCount") Then
                Total = IntVal(.Item("btnExtraCount"))
                For Index = 1 To Total
                    If .ContainsKey("btnExtra" & Index) Then
                        ' Each entry has the form "caption|tooltip". Numbers missing from the
                        ' dictionary are skipped without leaving a gap in IDs.
                        s = Split(.Item("btnExtra" & Index).ToString, "|")
                        If IsBound(s) Then
                            frmGrid.AddCommand(mBtnCount, s(0), s(1), False, True, Nothing, Nothing, 0, False)
                            mBtnCount += 1
                        End If
                    End If
                Next Index
            End If
        End With
    End Sub

    Private Sub ShowMask()
        ' An empty record set gives only a beep instead of an empty display.
        If frmGrid.RecordSet.Count > 0 Then
            Dim oAnzeigeMaske As New clsShowAnyRecord
            oAnzeigeMaske.Go(mGoParams, frmGrid.Record, mMaske)
        Else
            Beep()
        End If
    End Sub

    Private Sub frmGrid_CommandClick(sender As Object, e As WSCommandClickEventArgs) Handles frmGrid.CommandClick
        Dim Done As Boolean
        Select Case e.ID
            Case eButtons.btnOK
                If mChooseRecord Then
                    ' Ready is raised before closing, so the handler still gets the current
                    ' record.
                    RaiseEvent Ready(frmGrid.Record)
                    frmGrid.Schliessen()
                Else
                    ShowMask()
                End If
            Case eButtons.btnAbbruch
                ' Cancel is raised only in choose mode. The window closes in both cases.
                If mChooseRecord Then
                    RaiseEvent Cancel()
                End If
                frmGrid.Schliessen()
            Case Else
                ' Done is passed ByRef so the handler can report that it dealt with the click.
                RaiseEvent ExtraButtonClick(e.ID, Done)
                If Not Done Then
                End If
        End Select
    End Sub

    Private Sub frmGrid_GridDblClick(R As clsWSRecord, RecordMaske As clsControl) Handles frmGrid.GridDblClick
    End Sub
End Class
