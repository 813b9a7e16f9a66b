' Shows a form for looking up court addresses by postal code or place. Enter in txtPLZ, F10 or
' cmdGericht runs GerichtAufrufen, which runs the text through PLZOrt and asks clsGerAdressen for
' matching courts. FuelleListe then splits the Gerichte rows into ordinary courts and social
' courts. Picking a court in either list loads its address slots into mGerichtsAdressen, and
' FuelleLabel displays them. An address button then either sends the address back to the calling
' program (when Go received "Uebernehmen") or copies it to the clipboard, and the form closes.
Imports Workshop.GVDaten
Imports Workshop.WSRtmNet

Public Class frmGerichtsAdresse
    Inherits WSFormUC
#Region "Constants"
    Const ADROFFSET As Integer = 6
#End Region

#Region "Private Members"

    ''' <summary>
    ''' Address slots from GerichtsAdressenHolen for the selected court; slots 0, 1 and 2 feed the
    ''' Zustellbezirk, Postfach and Grossempfaenger label and button pairs, and slot 0 alone feeds
    ''' the info labels.
    ''' </summary>
    Private mGerichtsAdressen() As Adresse
    ''' <summary>
    ''' Returned by the indexer; each list selection resets it to slot 0.
    ''' </summary>
    Private mGerichtsAdresse As Adresse
    ''' <summary>
    ''' Set while lstSozialgerichte has focus, so that lstSozialgerichte clearing lstGerichte
    ''' (SelectedIndex = -1) does not start a second fetch with index -1.
    ''' </summary>
    Private mDoNotUpdateGerichte As Boolean
    ''' <summary>
    ''' Mirror of mDoNotUpdateGerichte, set while lstGerichte has focus.
    ''' </summary>
    Private mDoNotUpdateSozial As Boolean
    Private mOrt As String
    ''' <summary>
    ''' In return mode the address buttons hand the address to the caller instead of copying it;
    ''' mProgID is read only in this mode, and the button captions change only when it is above
    ''' zero.
    ''' </summary>
    Private mUebernehmen As Boolean
    Private mProgID As Integer
    ''' <summary>
    ''' Created on first search or selection, and released in DisposeWS.
    ''' </summary>
    Private mclsGerichte As clsGerAdressen
#End Region ' Private Members
#Region "Public Events"

    Public Event Fertig As EventHandler
#End Region  'Public Events
#Region "Constructor"

    Public Sub New()

        MyBase.New
        ' Set before InitializeComponent, so the designer layout starts from this floor.
        MinimumSize = New Size(1200, 900)
        ' This call is required by the Windows Form Designer.
        InitializeComponent()
    End Sub

#End Region ' Constructor
#Region "Properties"

    ''' <summary>
    ''' Property Gerichtsadresse
    ''' </summary>
    ''' <value>Get/Set</value>
    ''' <returns>Gerichtsadresse</returns>
    ''' <remarks></remarks>
    Public Property Gerichtsadresse() As Adresse
        Get
            Return mGerichtsAdresse
        End Get
        Set(value As Adresse)
            mGerichtsAdresse = value
        End Set
    End Property

#End Region ' Properties

    ''' <summary>
    ''' Splits the free height of panContent into thirds: one for the lists and two for the info
    ''' boxes. For example, with a panContent height of 800, grpKommunikation 200, txtPLZ 20 and
    ''' ABSTAND 5, the free height is 800-200-20-20 = 560, so Hoehe = 186+5 = 191 and the info boxes
    ''' get 382.
    ''' </summary>
    Private Sub Adjust()

        Dim AusnutzHoehe As Integer
        Dim Hoehe As Integer

        ' Wieviel Platz haben wir eigentlich ?
        AusnutzHoehe = panContent.Height - grpKommunikation.Height - txtPLZ.Height - 4 * ABSTAND
        Hoehe = (AusnutzHoehe \ 3) + ABSTAND
        cmdGericht.Left = txtPLZ.Left + txtPLZ.Width + ABSTAND
        tblListBoxen.Location = New Point(ABSTAND, txtPLZ.Bottom + ABSTAND)
        tblListBoxen.Size = New Size(panContent.ClientRectangle.Width - 2 * ABSTAND, Hoehe)
        tblInfoboxen.Location = New Point(ABSTAND, tblListBoxen.Height + tblListBoxen.Top + ABSTAND)
        tblInfoboxen.Size = New Size(tblListBoxen.Width, Hoehe * 2)
        ' The three address labels share one position and size taken from grpZustellbezirk, so
        ' lblZustellbezirk must be sized first. Each button sits right-aligned directly under its
        ' label.
        With lblZustellbezirk
            .BorderStyle = BorderStyle.None
            .Location = New Point(ABSTAND, ABSTAND * 4)
            .Size = New Size(grpZustellbezirk.ClientRectangle.Width - 2 * ABSTAND, grpZustellbezirk.ClientRectangle.Height - btnZustellbezirk.Height - ABSTAND * 5)
            btnZustellbezirk.Top = .Height + .Top
            btnZustellbezirk.Left = .Width - btnZustellbezirk.Width + .Left
        End With
        With lblPostfach
            .BorderStyle = BorderStyle.None
            .Location = lblZustellbezirk.Location
            .Size = lblZustellbezirk.Size
            btnPostfach.Top = .Height + .Top
            btnPostfach.Left = .Width - btnPostfach.Width + .Left
        End With
        With lblGrossempfaenger
            .BorderStyle = BorderStyle.None
            .Location = lblZustellbezirk.Location
            .Size = lblZustellbezirk.Size
            btnGrossempfaenger.Top = .Height + .Top
            btnGrossempfaenger.Left = .Width - btnGrossempfaenger.Width + .Left
        End With
    End Sub


    Private Sub frmGerichtsAdresse_Load(sender As Object, e As EventArgs) Handles Me.Load
        FRMRELEASE = "1.00"
        FRMDATE = "22.0.2024"
        FRMERSTELLTVON = "Max Mustermann"
        Text = "Gerichtsadressen"
        cmdGericht.Image = wsIcons.GetImageIcon(wsIcons.eIcons.SUCHEN, wsIcons.eIconSizes.X16)
        txtPLZ.TitelAutoSize = True

        ' Layout runs before the search text is filled in.
        Adjust()

        ' mOrt holds the "Ort" argument taken in Go.
        txtPLZ.Text = mOrt

        ' Each caption gets a different access key letter, so all three stay reachable by
        ' keyboard.
        If mUebernehmen AndAlso mProgID > 0 Then
            btnZustellbezirk.Text = "&Übernehmen"
            btnPostfach.Text = "Ü&bernehmen"
            btnGrossempfaenger.Text = "Übe&rnehmen"
        End If

    End Sub

    ''' <summary>
    ''' Property: Object
    ''' </summary>
    ''' <param name="ObjType">(Typbezeichnung)</param>
    Default Public Overrides ReadOnly Property [Object](ObjType As String) As Object
        Get

            Dim Result As Object
            Dim I As Integer

            Result = Nothing
            ' Only "ADRESSE" is recognised, in any letter case; every other type name yields
            ' Nothing.
            Select Case UCase$(ObjType)
                Case "ADRESSE"
                    If Gerichtsadresse IsNot Nothing Then
                        Result = mGerichtsAdresse
                    Else
                        ' With no address chosen, the first filled slot among 0 to 2 is returned,
                        ' in that order.
                        For I = 0 To 2
                            If mGerichtsAdressen(I) IsNot Nothing Then
                                Result = mGerichtsAdressen(I)
                                Exit For
                            End If
                        Next
                    End If
            End Select

            [Object] = Result

        End Get
    End Property

    ''' <summary>
    ''' Maske löschen
    ''' </summary>
    Private Sub ClearMask(Optional All As Boolean = True)

        ' FuelleLabel passes False, which keeps the search text and clears only the three address
        ' labels.
        If All Then txtPLZ.Clear()
        lblZustellbezirk.Text = Nothing
        lblPostfach.Text = Nothing
        lblGrossempfaenger.Text = Nothing

    End Sub


    ''' <summary>
    ''' F3 resolves the typed text through PLZOrt. On success the field becomes "Ort Strasse" with
    ''' the caret moved to the end; if both parts are empty, the text stays as typed.
    ''' </summary>
    Private Sub txtPLZ_FKey(sender As Object, ByRef FKeyNumber As Integer) Handles txtPLZ.FKey

        Dim Ort As String = String.Empty
        Dim Strasse As String = String.Empty
        Dim Kommentar As String = String.Empty
        Select Case FKeyNumber
            Case 3
                If PLZOrt(txtPLZ.Text, Nothing, Ort, Strasse, Kommentar, True) Then
                    If Len(Ort) + Len(Strasse) > 0 Then txtPLZ.Text = Ort & " " & Strasse
                    txtPLZ.SelStart = Len(txtPLZ.Text)
                End If
        End Select
    End Sub

    Public Overrides Function Go(GoParams As GoParams) As DialogResult

        ' Every argument is optional. ProgID is read with IntVal, and only when Uebernehmen is
        ' true.
        If GoParams IsNot Nothing Then
            If GoParams.Args IsNot Nothing Then
                With GoParams.Args
                    If .WSContainsKey("Ort") Then mOrt = .Item("Ort")
                    If .WSContainsKey("Uebernehmen") Then mUebernehmen = .Item("Uebernehmen")
                    If mUebernehmen Then
                        If .WSContainsKey("ProgID") Then mProgID = IntVal(.Item("ProgID"))
                    End If
                End With
            End If
        End If

        Call WSSetFocus(txtPLZ)

        MyBase.Go(GoParams)

        ' Returns OK whatever the base Go returns.
        Return DialogResult.OK
    End Function

    ''' <summary>
    ''' Holen und Anzeigen der Adressen-Daten
    ''' </summary>
    Private Sub GerichtAufrufen()
        Dim FKeyNumber As Integer

        Dim RC As Integer

        ' An empty field does not start a search.
        If Len(txtPLZ.Text) = 0 Then Exit Sub
        ' Running the F3 handler first replaces the text with PLZOrt's result before WahlGerichte
        ' sees it.
        FKeyNumber = 3 ' F3 ange-"fake"t
        txtPLZ_FKey(Nothing, FKeyNumber)

        If mclsGerichte Is Nothing Then
            mclsGerichte = New clsGerAdressen
        End If

        With mclsGerichte
            ' A positive result fills the lists. Selecting row 0 then fires
            ' lstGerichte_SelectedIndexChanged, unless the index was already 0 or
            ' mDoNotUpdateGerichte is set, and that handler loads the first court's addresses.
            RC = .WahlGerichte(txtPLZ.Text, True)
        End With

        If RC > 0 Then
            FuelleListe()
            WSSetFocus(lstGerichte)
            lstGerichte.SelectedIndex = 0
        End If

    End Sub


    Private Sub FuelleListe()

        Dim Zeile As Integer
        Dim SozialNo As Integer

        ' Listboxen leeren
        Call lstGerichte.Items.Clear()
        Call lstSozialgerichte.Items.Clear()

        SozialNo = 1

        ' Reads column 0 of each Gerichte row and stops at the first empty name. For rows "AG X",
        ' "*SG Y", "LG Z", lstGerichte gets "1. AG X" and "3. LG Z", and lstSozialgerichte gets
        ' "1. SG Y" with the star removed.
        For Zeile = LBound(Gerichte, 1) To UBound(Gerichte, 1)

            If Len(Gerichte(Zeile, 0)) = 0 Then Exit Sub
            If Strings.Left(Gerichte(Zeile, 0), 1) <> "*" Then
                lstGerichte.Items.Add(Zeile + 1 & ". " & Gerichte(Zeile, 0))
            Else
                lstSozialgerichte.Items.Add(SozialNo & ". " & Mid$(Gerichte(Zeile, 0), 2))
                SozialNo = SozialNo + 1
            End If

        Next Zeile

    End Sub

    ''' <summary>
    ''' Beschriftungen füllen
    ''' </summary>
    Private Sub FuelleLabel()
        Dim Label As String
        Dim Lfd As Integer
        Dim Button As Button
        Dim lbl As Label


        Button = Nothing
        lbl = Nothing

        ClearMask(False)

        If mGerichtsAdressen Is Nothing Then
        End If

        ' Slots left Nothing keep the text that ClearMask removed, so their labels stay empty.
        For Lfd = 0 To UBound(mGerichtsAdressen)

            If mGerichtsAdressen(Lfd) IsNot Nothing Then

                With mGerichtsAdressen(Lfd)

                    Select Case Lfd
                        Case 0
                            Button = btnZustellbezirk
                            lbl = lblZustellbezirk
                        Case 1
                            Button = btnPostfach
                            lbl = lblPostfach
                        Case 2
                            Button = btnGrossempfaenger
                            lbl = lblGrossempfaenger
                    End Select

                    ' An address without Name1 keeps its text in the label, but its button cannot
                    ' be used.
                    If Len(.Name1) = 0 Then ' Label leer
                        Button.Enabled = False
                    Else
                        Button.Enabled = True
                    End If

                    ' Builds four fixed lines (Name1, Name2, Strasse, PLZOrt), then adds "Tel."
                    ' and "Fax" lines only when those fields are filled.
                    Label = .Name1 & vbNewLine & .Name2 & vbNewLine & .Strasse & vbNewLine & .PLZOrt & vbNewLine
                    If Len(.Telefon) > 0 Then Label = Label & "Tel. " & .Telefon & vbNewLine
                    If Len(.Fax) > 0 Then Label = Label & "Fax " & .Fax

                    lbl.Text = Label

                End With

            End If

        Next

        ' Each info label gets its prefix plus the value, or is hidden when the value is empty.
        ' lblEmail_Click strips these exact prefixes, so they must stay in step with it.
        Label = mGerichtsAdressen(0).Email
        With lblEmail
            .Text = "E-Mail: "
            If Len(Label) > 0 Then
                .Text += Label
                .Visible = True
            Else
                .Visible = False
            End If
        End With

        Label = mGerichtsAdressen(0).Property("Homepage")
        With lblURL
            .Text = "Homepage: "
            If Len(Label) > 0 Then
                .Text += Label
                .Visible = True
            Else
                .Visible = False
            End If
        End With

        Label = mGerichtsAdressen(0).Property("XJustiz")
        With lblXJustizID
            .Text = "XJustiz-ID: "
            If Len(Label) > 0 Then
                .Text += Label
                .Visible = True
            Else
                .Visible = False
            End If
        End With

        Label = mGerichtsAdressen(0).OSCI
        With lblEGVP
            .Text = "EGVP: "
            If Len(Label) > 0 Then
                .Text += Label
                .Visible = True
            Else
                .Visible = False
            End If
        End With

    End Sub


    Private Sub frmGerichtsAdresse_KeyDownWS(sender As Object, e As KeyEventArgs) Handles Me.KeyDownWS

        Select Case e.KeyCode
            Case Keys.Enter
                If Me.ActiveControl IsNot Nothing Then
                    Select Case Me.ActiveControl.Name
                        ' Zeilenwechsel = neue Abfrage
                        Case "txtPLZ"
                            ' Stops the key from reaching the text box, so Enter only starts the
                            ' search.
                            e.SuppressKeyPress = True ' Enter-Bell bei WSAufruf-Niere selbst bearbeiten
                            e.Handled = True
                            GerichtAufrufen()
                        Case Else
                    End Select
                End If
            Case Keys.F10
                ' F10 goes through the same path as the search button.
                cmdGericht_Click(Nothing, Nothing)
            Case Else
        End Select

    End Sub

    Private Sub cmdGericht_Click(sender As Object, e As EventArgs) Handles cmdGericht.Click
        GerichtAufrufen()
    End Sub

    Private Sub frmGerichtsAdresse_DisposeWS() Handles Me.DisposeWS
        ' The null-conditional call skips disposal when no search or selection ever created the
        ' object.
        CType(mclsGerichte, WSDispose)?.Dispose()
        mclsGerichte = Nothing
    End Sub

    Private Sub lstGerichte_SelectedIndexChanged(sender As Object, e As EventArgs) Handles lstGerichte.SelectedIndexChanged

        If Not mDoNotUpdateGerichte Then
            ' Sozialgerichte löschen lassen
            lstSozialgerichte.SelectedIndex = -1
            ' Gerichtsdaten abholen, und drukken
            If mclsGerichte Is Nothing Then
                mclsGerichte = New clsGerAdressen
            End If
            With mclsGerichte
                ' The row index sent to GerichtsAdressenHolen equals the list index, since
                ' ordinary courts are listed first, row by row.
                mGerichtsAdressen = .GerichtsAdressenHolen(lstGerichte.SelectedIndex)
                mGerichtsAdresse = mGerichtsAdressen(0)
            End With
            FuelleLabel()
        End If

    End Sub


    Private Sub lstSozialgerichte_SelectedIndexChanged(sender As Object, e As EventArgs) Handles lstSozialgerichte.SelectedIndexChanged

        If Not mDoNotUpdateSozial Then
            lstGerichte.SelectedIndex = -1
            If mclsGerichte Is Nothing Then
                mclsGerichte = New clsGerAdressen
            End If
            With mclsGerichte
                ' Social courts are offset by the number of ordinary courts. With 2 ordinary
                ' courts, social entry 0 asks for row 2, which matches Gerichte only when every
                ' starred row comes after the others.
                mGerichtsAdressen = .GerichtsAdressenHolen(lstGerichte.Items.Count + lstSozialgerichte.SelectedIndex)
                mGerichtsAdresse = mGerichtsAdressen(0)
            End With
            FuelleLabel()
        End If

    End Sub

    Private Sub lstSozialgerichte_LostFocus(sender As Object, e As EventArgs) Handles lstSozialgerichte.LostFocus
        ' Focus flags pair up: while one list has focus, the other list's change handler does
        ' nothing.
        mDoNotUpdateGerichte = False
    End Sub

    Private Sub lstSozialgerichte_GotFocus(sender As Object, e As EventArgs) Handles lstSozialgerichte.GotFocus
        mDoNotUpdateGerichte = True
    End Sub

    Private Sub lstGerichte_LostFocus(sender As Object, e As EventArgs) Handles lstGerichte.LostFocus
        mDoNotUpdateSozial = False
    End Sub

    Private Sub lstGerichte_GotFocus(sender As Object, e As EventArgs) Handles lstGerichte.GotFocus
        mDoNotUpdateSozial = True
    End Sub

    ''' <summary>
    ''' One handler serves all three buttons; the sender chooses the slot.
    ''' </summary>
    Private Sub btnZustellbezirk_Click(sender As Object, e As EventArgs) Handles btnZustellbezirk.Click, btnPostfach.Click, btnGrossempfaenger.Click
        Dim Result As String
        Dim NewProgArgs As Dictionary(Of String, Object)
        Dim Lfd As Integer

        If mUebernehmen Then
            ' Needs at least two slots before any address is sent back.
            If Not (mGerichtsAdressen Is Nothing OrElse mGerichtsAdressen.Count < 2) Then
                Select Case True
                    Case sender Is btnZustellbezirk
                        Lfd = 0
                    Case sender Is btnPostfach
                        Lfd = 1
                    Case sender Is btnGrossempfaenger
                        Lfd = 2
                End Select

                ' zum aufrufenden Programm zurück
                NewProgArgs = New Dictionary(Of String, Object)
                If mGerichtsAdressen(Lfd) IsNot Nothing Then
                    With mGerichtsAdressen(Lfd)
                        ' Pipe-separated record with the tag "ADRESSE:" and a trailing pipe; its
                        ' field order is what the receiving program gets.
                        Result = "ADRESSE:|" & .Name1 & "|" & .Name2 & "|" & .Strasse & "|" &
                             .PLZORT & "|" & .Email & "|" & .OSCI & "|"
                    End With
                    With NewProgArgs
                        ' LetzterOrt returns the current search text alongside the result.
                        .Add("ProgID", mProgID)
                        .Add("Result", Result)
                        .Add("LetzterOrt", txtPLZ.Text)
                    End With

                    Call WSStart.CallProgID(111111, NewProgArgs)
                End If
            End If
        Else
            ' wenigstens ein paar Gemüts-Prellungen liefern
            Clipboard.Clear()

            Select Case True
                Case sender Is btnZustellbezirk
                    Clipboard.SetText(lblZustellbezirk.Text)
                Case sender Is btnPostfach
                    Clipboard.SetText(lblPostfach.Text)
                Case sender Is btnGrossempfaenger
                    Clipboard.SetText(lblGrossempfaenger.Text)
            End Select
        End If

        ' The form closes in both modes, even when no address was sent.
        CloseMe()

    End Sub

    Private Sub lblEmail_Click(sender As Object, e As EventArgs) Handles lblEmail.Click, lblURL.Click
        Dim URL As String = String.Empty
        Select Case True
            Case sender Is lblEmail
                ' The link is rebuilt by removing the label prefix; an empty E-Mail label is
                ' hidden, so it cannot be clicked.
                URL = "mailto:" & Replace(lblEmail.Text, "E-Mail: ", Nothing)
            Case sender Is lblURL
                URL = Replace(lblURL.Text, "Homepage: ", Nothing)
        End Select
        If Len(URL) > 0 Then
            ' Process.Start passes the mailto or web address to the shell's default handler.
            Call Process.Start(URL)
        End If
    End Sub


    Private Sub frmGerichtsAdresse_CommandClick(sender As Object, e As WSCommandClickEventArgs) Handles Me.CommandClick
        ' Command 0 finishes the dialog; the address falls back to the list selection when none
        ' was chosen.
        If e.ID = 0 Then
            If mGerichtsAdresse Is Nothing Then
                mGerichtsAdresse = mGerichtsAdressen(lstGerichte.SelectedIndex)
            End If
            RaiseEvent Fertig(Nothing, Nothing)
        End If

    End Sub

    Private Sub frmGerichtsAdresse_Shown(sender As Object, e As EventArgs) Handles Me.Shown
        ' Die Zurück-Funnktionalität wird hier nicht mehr gebraucht
        ButtonVisible(0) = False
    End Sub
End Class ' frmGerichtsAdresse
