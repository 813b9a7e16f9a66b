' A register search dialog. It steps through register records one search call at a time, keeps
' matching addresses, streets or record numbers in parallel arrays and lists one row per kept
' record in lstView. Go sets the mode (street search, record search or plain address search) and
' the address type, and picks the start number. The Shown handler lays out the panels and, outside
' record search, runs HolDaten at once. HolDaten, Suche and the command handler coordinate through
' the shared flags Abbruch, Break, mStoppen, mNeuStart and mGeaenderteSuche, with
' Application.DoEvents letting clicks arrive mid-search. Confirming writes the choice into Akte,
' Strasse/PLZOrt, DRNr and Auswahl and hides the form.
Imports Workshop.WSRtmNet
Imports Workshop.WSRtmNet.clsRtm
Imports Workshop.WSRtmNet.clsCommon

Public Class frmSuchAdrInReg
#Region "Konstanten und Enums"
    ''' <summary>
    ''' Command button IDs passed to the base class button methods and matched against e.ID in the
    ''' command handler. Values are implicit, so btnAbbrechen is 1, btnUebernehmen 2 and
    ''' btnErweitert 3.
    ''' </summary>
    Private Enum eMyButtons
        btnGlaeubiger = 0
        btnAbbrechen
        btnUebernehmen
        btnErweitert
    End Enum
    ''' <summary>
    ''' Growth step for the result arrays. A fresh array has upper bound 100 (101 slots). When its
    ''' last slot is filled it grows by another 100.
    ''' </summary>
    Private Const MAXEINTRAEGE As Integer = 100

    ''' <summary>
    ''' The search button caption doubles as its state: btnSuche_Click and the Escape key compare
    ''' btnSuche.Text with these constants to decide between starting and stopping.
    ''' </summary>
    Private Const SUCHESTART As String = "Start"
    Private Const SUCHESTOP As String = "Stop"
    Private Const TEXTERWEITERT As String = "&Erweitert"
    Private Const TEXTZURUECK As String = "&Zurück"

    Private Const ADRESSEBISLABEL As Integer = 3
#End Region

#Region "Variablen"
    ''' <summary>
    ''' Result arrays. In address mode mDRNrArray and mAdresseArray are parallel; in street mode
    ''' mStrassenArray and mPLZOrtArray are. Slots are filled at index mCount, and a lstView row
    ''' index is used directly as the array index when reading a selection back.
    ''' </summary>
    Private mAdresseArray() As Workshop.WSRtmNet.Adresse
    Private mDRNrArray() As String, mPLZOrtArray() As String, mStrassenArray() As String
    ''' <summary>
    ''' Start record number computed in Go. GibDaten copies it back into mDRNR whenever mNeuStart
    ''' asks for a search from the beginning.
    ''' </summary>
    Private mDRNrSpeicher As String
    Private mgeladen As Boolean, mAdressenueberschrift As String, mFensterUeberschrift As String

    Private mAdressentyp As eAdresse, mAktenSuche As Boolean
    Private mDRNR As String, mJahr As String, mRegTyp As eSperren, mStrassenSuche As Boolean

    ''' <summary>
    ''' Copy of mSuchText handed to the register search. It is refreshed from mSuchText at the start
    ''' of every HolDaten pass, so a changed search text only takes effect on a restart.
    ''' </summary>
    Private mSearchText As String

    ''' <summary>
    ''' mSuchTextTresor keeps the normal search text while extended search temporarily replaces
    ''' mSuchText with the address text from the label.
    ''' </summary>
    Private mSuchText As String, mSuchTextTresor As String
    Private mErweiterteSuche As Boolean
    ''' <summary>
    ''' Loop coordination. mSucheBeendet is set when HolDaten returns; mNeuStart makes the next
    ''' register call start over; mStoppen turns Suche(False) from "request stop" into "reset the
    ''' UI"; mGeaenderteSuche makes HolDaten clear and restart.
    ''' </summary>
    Private mSucheBeendet As Boolean, mNeuStart As Boolean, mStoppen As Boolean, mGeaenderteSuche As Boolean
    Private mNeuEintrag As Boolean


    ''' <summary>
    ''' mAkte receives the confirmed record through Lesen. mListAkte holds the record of the
    ''' currently selected row and is used for the detail labels.
    ''' </summary>
    Private mAkte As DRAkte
    Private mListAkte As DRAkte

    Private mAbbruch As Boolean

    Private mAuswahl As Allgemein.eSuchAdrInRegAuswahl

    Private mVerbinden As Boolean

    Private mStrasse As String
    Private mPLZOrt As String

    Private mCount As Integer
#End Region

    ''' <summary>
    ''' Lookup by key, ignoring case through UCase. "AKTE" returns the selected row's record when
    ''' one has been loaded, otherwise the confirmed Akte. Any other key returns Nothing.
    ''' </summary>
    Default Public Overrides ReadOnly Property [Object](ByVal objType As String) As Object
        Get
            [Object] = Nothing
            Select Case UCase$(objType)
                Case "AKTE"
                    If Not ListAkte Is Nothing Then
                        [Object] = ListAkte
                    Else
                        [Object] = Akte
                    End If
            End Select
        End Get
    End Property

    Public Property PLZOrt() As String
        Get

            PLZOrt = mPLZOrt
        End Get
        Set(ByVal Value As String)
            mPLZOrt = Value
        End Set
    End Property

    Public Property Strasse() As String
        Get

            Strasse = mStrasse
        End Get
        Set(ByVal Value As String)
            mStrasse = Value
        End Set
    End Property

    Public Property Verbinden() As Boolean
        Get
            Verbinden = mVerbinden
        End Get
        Set(ByVal Value As Boolean)
            mVerbinden = Value
        End Set
    End Property

    Public Property Auswahl() As Allgemein.eSuchAdrInRegAuswahl
        Get
            Auswahl = mAuswahl
        End Get
        Set(ByVal Value As Allgemein.eSuchAdrInRegAuswahl)
            mAuswahl = Value
        End Set
    End Property

    Public Property Abbruch() As Boolean
        Get
            Abbruch = mAbbruch
        End Get
        Set(ByVal Value As Boolean)
            mAbbruch = Value
        End Set
    End Property

    Public Property ListAkte() As DRAkte
        Get
            ListAkte = mListAkte
        End Get
        Set(ByVal Value As DRAkte)
            mListAkte = Value
        End Set
    End Property

    Public ReadOnly Property DRNr() As String
        Get
            Return mDRNR
        End Get
    End Property

    Public Property Akte() As DRAkte
        Get
            Akte = mAkte
        End Get
        Set(ByVal Value As DRAkte)
            mAkte = Value
        End Set
    End Property

    ''' <summary>
    ''' Lays out the content panel. ox is the panel width minus a margin of ABSTAND on each side. In
    ''' record or street mode the search frame sits at the top and lstView fills the rest. Otherwise
    ''' the panel height is split in quarters: for a panel 400 high, frVertreter gets height 100 at
    ''' y=ABSTAND and frKostenSchuldner gets height 200 at y=100+ABSTAND.
    ''' </summary>
    Private Sub Adjust()
        Dim Ctrl As Control, objLabel As Label, EhemaligeHoehe As Integer, Ablegen As Point, Groesse As Size
        Dim ox As Integer

        Groesse = Nothing
        Ablegen = Nothing
        ' Integer division, so a height of 402 still gives 100.
        EhemaligeHoehe = Me.panContent.ClientRectangle.Height \ 4
        ox = Me.panContent.ClientRectangle.Width - (2 * ABSTAND)

        If (Me.mAktenSuche Or Me.mStrassenSuche) Then
            Ablegen = New Point(0, 0)
            If Me.mStrassenSuche Then
                With Me.frStrasse
                    Groesse = New Size(ox, .Height)
                    .Visible = True
                    .Location = Ablegen
                    .Size = Groesse
                    .Anchor = (AnchorStyles.Top Or AnchorStyles.Left Or AnchorStyles.Right)

                End With
            Else
                With (Me.frSuche)
                    Groesse = New Size(ox, .Height)
                    .Location = Ablegen
                    .Size = Groesse
                    .Anchor = (AnchorStyles.Top Or AnchorStyles.Left Or AnchorStyles.Right)

                    ' The text box is aligned with the button's top and stretched to the frame's
                    ' client width, less the button width and two margins.
                    txtSuche.Location = New Point(ABSTAND, Me.btnSuche.Top)
                    txtSuche.Width = .ClientRectangle.Width - Me.btnSuche.Width - (2 * ABSTAND)
                    txtSuche.Anchor = (AnchorStyles.Top Or AnchorStyles.Left Or AnchorStyles.Right)

                    ' The button sits one margin to the right of the text box. It is anchored
                    ' right so it follows resizing while the text box stretches.
                    Me.btnSuche.Left = txtSuche.Width + (2 * ABSTAND)
                    Me.btnSuche.Anchor = (AnchorStyles.Top Or AnchorStyles.Right)
                End With
            End If
            With Me.lstView
                .Location = New Point(ABSTAND, Groesse.Height + (2 * ABSTAND))
                ' lstView starts below the top frame and ends one margin above the panel bottom,
                ' so its height is the panel height minus the frame height minus three margins.
                .Size = New Size(ox, Me.panContent.ClientRectangle.Height - Groesse.Height - (3 * ABSTAND))
                .Anchor = (AnchorStyles.Top Or AnchorStyles.Bottom Or AnchorStyles.Left Or AnchorStyles.Right)
            End With
        Else
            Me.frVertreter.Location = New Point(ABSTAND, ABSTAND)
            Me.frVertreter.Size = New Size(ox, EhemaligeHoehe)
            Me.frKostenSchuldner.Location = New Point(ABSTAND, EhemaligeHoehe + ABSTAND)
            Me.frKostenSchuldner.Size = New Size(ox, 2 * EhemaligeHoehe)
        End If
    End Sub

    Private Sub frmSuchAdrInReg_Load(ByVal sender As Object, ByVal e As System.EventArgs) Handles MyBase.Load
        FRMRELEASE = "1.01"
        FRMDATE = "13.12.2019"
        FRMERSTELLTVON = "Jürgen Tallenix"
        mNeuStart = False
        Verbinden = False

        ' Gives Akte an empty instance, so the Object lookup and mAkte.Lesen in the command
        ' handler have an object before anything is confirmed.
        Akte = New GVDaten.DRAkte
        ' The confirm button stays disabled until AdresseInTabelle adds the first row.
        Me.ButtonsAendern(False)
    End Sub

    ''' <summary>
    ''' Start=True with non-empty text locks the text box, switches the button to Stop, resets the
    ''' list and record array and runs HolDaten synchronously. Start=False works in two phases:
    ''' while mStoppen is False it raises Abbruch and Break to end the running loop and disables the
    ''' button. When HolDaten then calls it with mStoppen True, it restores Start and the text box
    ''' and puts focus on the first hit.
    ''' </summary>
    Private Sub Suche(ByVal Start As Boolean)

        If Start Then
            If Len(Me.txtSuche.Text) > 0 Then
                Abbruch = False
                mNeuStart = True
                Me.txtSuche.Enabled = False
                Me.btnSuche.Text = SUCHESTOP
                ' Fresh record array with upper bound 100. The record-search branch of HolDaten
                ' indexes mDRNrArray without an IsBound check, so it relies on this allocation.
                ReDim mDRNrArray(100)
                With (Me.lstView)
                    .Items.Clear()
                End With
                mSuchText = txtSuche.Text
                ' Focus moves to the list before the loop starts, so keys typed during the search
                ' go to the list rather than the text box.
                WSSetFocus(Me.lstView)
                Call HolDaten()
            Else
                If Me.txtSuche.Visible Then
                    WSSetFocus(txtSuche)
                End If
            End If
        Else
            If mStoppen Then
                mStoppen = False
                Me.btnSuche.Enabled = True
                Me.btnSuche.Text = SUCHESTART
                Me.txtSuche.Enabled = True
                If mAktenSuche Then
                    If Me.lstView.Items.Count > 0 Then
                        Me.lstView.Items(0).Selected = True
                        WSSetFocus(Me.lstView)
                    Else
                        WSSetFocus(Me.txtSuche)
                    End If
                End If
            Else
                Abbruch = True
                mStoppen = True
                Break = True
                btnSuche.Enabled = False
            End If
        End If
    End Sub

    ''' <summary>
    ''' Switches the confirm button: False while the list is empty or being rebuilt, True after each
    ''' row is added.
    ''' </summary>
    Private Sub ButtonsAendern(ByVal Aktivieren As Boolean)

        MyBase.ButtonEnabled(CInt(eMyButtons.btnGlaeubiger)) = Aktivieren
        MyBase.ButtonEnabled(CInt(eMyButtons.btnGlaeubiger)) = Aktivieren
    End Sub

    Private Sub DatenMaskeLeeren()

        ' Cuts the frame title back to the heading text up to and including its first space.
        ' "Adresse # Akte" becomes "Adresse ". With no space, InStr returns 0 and the title
        ' becomes empty.
        Me.frAdresse.Text = Strings.Left(mAdressenueberschrift, InStr(mAdressenueberschrift, " "))
        Me.frVertreter.Visible = False
        Me.lblGlaeubiger.Visible = False
        Me.lblKostenSchuldner.Visible = False
        Me.lblVermerke.Visible = False
        Me.lblEVGeleistet.Visible = False
        Me.lblInsolvenz.Visible = False

    End Sub

    ''' <summary>
    ''' Returns True when the register search has no further record. On a restart mDRNR is first
    ''' reset to the start number. mNeuStart is cleared after this one call, so later calls continue
    ''' from where the register left off.
    ''' </summary>
    Private Function GibDaten() As Boolean

        GibDaten = False

        If mNeuStart Then
            mDRNR = mDRNrSpeicher
        End If

        ' The register call gets the type, current number, search text, address type, both mode
        ' flags and the restart flag. Its Boolean is negated, so True here means the search is
        ' exhausted.
        GibDaten = Not Allgemein.Register.Suchen(mRegTyp, mDRNR, mSearchText, mAdressentyp, mStrassenSuche, mAktenSuche, mNeuStart, -1)

        mNeuStart = False

        If GibDaten Then
            ' Once exhausted, mDRNR is cleared, so DRNr is Nothing until a row is selected or
            ' confirmed.
            mDRNR = Nothing
        End If

    End Function

    ''' <summary>
    ''' Search loop. Each pass takes one record from the register, applies the mode's duplicate
    ''' rule, stores kept results at index mCount and appends a list row. It ends on exhaustion, on
    ''' Abbruch, or on mGeaenderteSuche, which jumps back to NeuesSuchen and starts over with
    ''' cleared arrays.
    ''' </summary>
    Private Sub HolDaten()

        Dim holDatenBeenden As Boolean, sStrasse As String, sPLZOrt As String
        Dim AlleDRNrSpeichern As Boolean, Adresse As Adresse = Nothing
        Dim objAkte As DRAkte, Gelesen As DRAkte, Namenspruefen As Boolean, i As Integer
NeuesSuchen:
        If mGeaenderteSuche Then
            ButtonsAendern(False)
            DatenMaskeLeeren()
            lstView.Clear()
            WSSetFocus(lstView)
            ' With mDRNrArray unbound, the address branch below reallocates both mDRNrArray and
            ' mAdresseArray, which discards the duplicate history of the previous search.
            mDRNrArray = Nothing
            mNeuStart = True
        End If
        mSearchText = mSuchText
        mGeaenderteSuche = False
        mSucheBeendet = False
        Abbruch = False
        ' mCount is the next free slot in the active arrays, so a restart fills them again from
        ' index 0.
        mCount = 0
        Do
            ' Suche(False) and the command handler set Break to interrupt. It is cleared before
            ' each register call, so only a request raised during that pass remains set.
            Break = False
            holDatenBeenden = GibDaten()
            If holDatenBeenden = False Then
                AlleDRNrSpeichern = True
                'Damit überprüft wird ob Adressen mehrfach angezeigt werden sollen
                Gelesen = Allgemein.Register.Akte(mRegTyp, mDRNR, True, AktenFehler.keinFehler, False)
                ' When the record cannot be read, the form's own Akte is used instead, so the
                ' address lookups below still have an object to read from.
                objAkte = If(Gelesen, Akte)
                If Me.mStrassenSuche Then
                    If Not IsBound(mStrassenArray) Then
                        ReDim mStrassenArray(MAXEINTRAEGE)
                        ReDim mPLZOrtArray(MAXEINTRAEGE)
                    Else
                        ' Grows only when the last slot is non-empty. With upper bound 100, the
                        ' 101st stored street fills slot 100, and the next pass extends
                        ' mStrassenArray to upper bound 200.
                        If Len(mStrassenArray(UBound(mStrassenArray))) > 0 Then
                            ReDim Preserve mStrassenArray(UBound(mStrassenArray) + MAXEINTRAEGE)
                            ReDim Preserve mPLZOrtArray(UBound(mStrassenArray) + MAXEINTRAEGE)
                        End If
                    End If
                ElseIf Me.mAktenSuche Then
                    If Len(mDRNrArray(UBound(mDRNrArray))) > 0 Then
                        ReDim Preserve mDRNrArray(UBound(mDRNrArray) + MAXEINTRAEGE)
                    End If
                Else
                    'neuen Array parallel zu mDRNrArray und mAdresseArray
                    If Not IsBound(mDRNrArray) Then
                        ReDim mDRNrArray(MAXEINTRAEGE)
                        ReDim mAdresseArray(MAXEINTRAEGE)
                    ElseIf Len(mDRNrArray(UBound(mDRNrArray))) > 0 Then
                        ReDim Preserve mDRNrArray(UBound(mDRNrArray) + MAXEINTRAEGE)
                        ReDim Preserve mAdresseArray(UBound(mDRNrArray) + MAXEINTRAEGE)
                    End If
                End If

                If Me.mStrassenSuche Then
                    ' With eAdresse.Kein no address object is created, so nothing is compared or
                    ' stored in street mode.
                    If mAdressentyp <> eAdresse.Kein Then
                        Adresse = New Adresse
                    End If
                    If Not Adresse Is Nothing Then
                        Select Case mAdressentyp
                            Case eAdresse.Glbiger
                                Adresse = objAkte.Glaeubiger
                            Case eAdresse.GlVertr
                                Adresse = objAkte.GlVertreter
                            Case eAdresse.Schldner
                                Adresse = objAkte.Schuldner(1)
                            Case eAdresse.SchVertr
                                Adresse = objAkte.SchVertreter
                            Case eAdresse.DrittSchldner
                                Adresse = objAkte.DrittSchuldner(1)
                        End Select
                        ' The street is normalised by NurStrasseNorm before comparing, while
                        ' PLZOrt is compared exactly. The scan covers every slot, so a second
                        ' record with the same street and place sets AlleDRNrSpeichern False and
                        ' adds no row.
                        sStrasse = Gemeinsam.NurStrasseNorm(Adresse.Strasse)
                        sPLZOrt = Adresse.PLZOrt
                        For i = LBound(mStrassenArray) To UBound(mStrassenArray)
                            If mStrassenArray(i) = sStrasse Then
                                If mPLZOrtArray(i) = sPLZOrt Then
                                    AlleDRNrSpeichern = False
                                    Exit For
                                End If
                            End If
                        Next
                        If AlleDRNrSpeichern Then
                            mStrassenArray(mCount) = sStrasse
                            mPLZOrtArray(mCount) = Adresse.PLZOrt
                            mCount += 1
                        End If
                    End If
                    Adresse = Nothing
                ElseIf Me.mAktenSuche Then
                    ' In record search every returned number is kept; there is no duplicate check.
                    AlleDRNrSpeichern = True
                    mDRNrArray(mCount) = mDRNR
                    mCount += 1
                Else
                    ' Address mode picks the party matching mAdressentyp. Bezogener uses the first
                    ' debtor, like Schldner.
                    Namenspruefen = False
                    Select Case mAdressentyp
                        Case eAdresse.Glbiger
                            Adresse = objAkte.Glaeubiger
                        Case eAdresse.GlVertr
                            Adresse = objAkte.GlVertreter
                        Case eAdresse.Schldner, eAdresse.Bezogener
                            Adresse = objAkte.Schuldner(1)
                        Case eAdresse.SchVertr
                            Adresse = objAkte.SchVertreter
                        Case eAdresse.DrittSchldner
                            Adresse = objAkte.DrittSchuldner(1)
                    End Select

                    ' In normal mode a record is dropped when its address line equals one already
                    ' stored, or when its Name1 is empty. Unused slots hold Nothing and are
                    ' skipped. Extended mode keeps every record because each row then shows record
                    ' data, not an address.
                    If Not mErweiterteSuche Then
                        For i = LBound(mDRNrArray) To UBound(mDRNrArray)
                            With Adresse
                                If Len(.Name1) > 0 Then
                                    If Not mAdresseArray(i) Is Nothing Then
                                        If mAdresseArray(i).Adr1Zeile = Adresse.Adr1Zeile Then
                                            AlleDRNrSpeichern = False
                                        End If
                                    End If
                                Else
                                    AlleDRNrSpeichern = False
                                End If
                            End With
                            If Not AlleDRNrSpeichern Then Exit For
                        Next
                    Else
                        AlleDRNrSpeichern = True
                    End If
                    If AlleDRNrSpeichern Then
                        mDRNrArray(mCount) = mDRNR
                        mAdresseArray(mCount) = Adresse
                        mCount += 1
                    End If
                End If

                objAkte = Nothing
                ' Only kept records get a row, so row index and array slot stay aligned for the
                ' selection lookups.
                If AlleDRNrSpeichern Then
                    Call AdresseInTabelle(Gelesen)
                End If
            End If
        Loop Until (holDatenBeenden = True Or Abbruch = True Or mGeaenderteSuche = True)
        ' Pumps pending messages once more so a last Erweitert click can set mGeaenderteSuche
        ' before the restart check.
        Application.DoEvents()
        If mGeaenderteSuche Then GoTo NeuesSuchen

        ' A natural end in record search sets mStoppen, so Suche(False) goes straight to resetting
        ' the UI. Otherwise Suche(False) takes its stop-request branch.
        If (holDatenBeenden = True And mAktenSuche) Then
            mStoppen = True
        End If
        Call Suche(False)

        mSucheBeendet = True
    End Sub


    ''' <summary>
    ''' Appends the row for the record just stored. In street mode the row comes from the slot at
    ''' mCount-1, the one HolDaten just filled.
    ''' </summary>
    Private Sub AdresseInTabelle(ByVal objAkte As DRAkte)

        Dim Adresse As Adresse = Nothing, sZeile As String, MainDRNr As String, i As Integer
        If mStrassenSuche Then
            i = mCount - 1
        Else
            i = UBound(mDRNrArray)
        End If

        ' mCount is already incremented, so messages are pumped and the hit count shown after the
        ' 5th, 10th, 15th stored record. This pumping is what lets a Stop click or Erweitert click
        ' reach the form during a long search.
        If mCount Mod 5 = 0 Then
            Application.DoEvents()
            If Me.lstView.Items.Count > 0 Then
                Statustext(-1, 0) = Me.lstView.Items.Count.ToString & " Treffer"
            End If
        End If
        If mStrassenSuche Then
            Me.lstView.Items.Add(mStrassenArray(i) & ", " & mPLZOrtArray(i))
            If Me.lstView.Items.Count > 1 Then
                ' The selection handler is called directly with Nothing arguments, which it never
                ' reads. This refreshes the detail label from the selected row, or from row 0 when
                ' none is selected.
                Me.lstView_ItemSelectionChanged(Nothing, Nothing)
            End If
        ElseIf mAktenSuche Then
            If (Not objAkte Is Nothing) Then
                With (objAkte)
                    ' Row text is "<number> <creditor Name1>[, Name2] ./. <debtor Name1>[,
                    ' Name2]". The linked record number goes in the second column.
                    sZeile = .DRNr & " " & .Glaeubiger.Name1
                    If Len(.Glaeubiger.Name2) > 0 Then
                        sZeile &= ", " & .Glaeubiger.Name2
                    End If
                    sZeile &= " ./. " & .Schuldner(1).Name1
                    If Len(.Schuldner(1).Name2) > 0 Then
                        sZeile &= ", " & .Schuldner(1).Name2
                    End If
                    MainDRNr = .MasterDRNr
                    If Len(MainDRNr) > 0 Then
                        ' For the record that is itself the master, NextDRNr is shown instead of
                        ' its own number, so both sides of a link show the other record.
                        ' MachDRNr6st formats it only when a number remains.
                        If MainDRNr = .DRNr Then
                            MainDRNr = .NextDRNr
                        End If
                        If Len(MainDRNr) > 0 Then
                            MainDRNr = MachDRNr6st(MainDRNr, True)
                        End If
                    End If
                End With

                With (Me.lstView.Items.Add(sZeile))
                    .SubItems.Add(MainDRNr)
                End With
            End If
        Else
            If Not (objAkte Is Nothing) Then
                With (objAkte)
                    Select Case mAdressentyp
                        Case eAdresse.Glbiger
                            Adresse = .Glaeubiger
                        Case eAdresse.GlVertr
                            Adresse = .GlVertreter
                        Case eAdresse.Schldner, eAdresse.Bezogener
                            Adresse = .Schuldner(1)
                        Case eAdresse.SchVertr
                            Adresse = .SchVertreter
                        Case eAdresse.DrittSchldner
                            Adresse = .DrittSchuldner(1)

                    End Select

                    If Not mErweiterteSuche Then
                        If Not Adresse Is Nothing Then
                            With (Adresse)
                                ' Normal address row "Name1, Name2, Strasse, PLZOrt"; the
                                ' separators are written even when a part is empty.
                                Me.lstView.Items.Add(.Name1 & ", " & .Name2 & ", " & .Strasse & ", " & .PLZOrt)
                            End With
                        End If
                    Else
                        With (objAkte)
                            ' Extended row: formatted record number, order date via DateTo8 and
                            ' order type. For debtor searches the completion text is added.
                            sZeile = MachDRNr6st(.DRNr, True) & " " & DateTo8(.AuftragsEingang) & " " & .ArtAuftrag
                        End With
                        If mAdressentyp = eAdresse.Schldner Then
                            sZeile &= " " & objAkte.Erledigung

                        End If
                        Me.lstView.Items.Add(sZeile)
                    End If

                End With

            End If
        End If
        objAkte = Nothing
        Adresse = Nothing
        ButtonsAendern(True)
    End Sub

    ''' <summary>
    ''' Handles all command buttons. The static mNichtAusführen blocks re-entry: while a search
    ''' started from here (Erweitert) runs inside this call, further command clicks and their key
    ''' shortcuts do nothing.
    ''' </summary>
    Private Sub frmSuchAdrInReg_CommandClick(ByVal sender As Object, ByVal e As WSRtmNet.WSCommandClickEventArgs) Handles Me.CommandClick
        Dim Index As Integer
        Static mNichtAusführen As Boolean

        If mNichtAusführen = False Then
            mNichtAusführen = True
            If (IsBound(mDRNrArray)) Then
                If Me.lstView.Items.Count > 0 Then
                    If Me.lstView.SelectedItems.Count > 0 Then
                        ' The selected row index addresses mDRNrArray directly. A trailing "|" is
                        ' removed from the stored number before use.
                        mDRNR = mDRNrArray(Me.lstView.SelectedItems(0).Index)
                        If mDRNR.EndsWith("|") Then
                            mDRNR = Strings.Left(mDRNR, Len(mDRNR) - 1)
                        End If
                    End If
                End If
            End If
            Me.Auswahl = Allgemein.eSuchAdrInRegAuswahl.auswKeine
            'Button anklicken
            Select Case e.ID
                Case CInt(eMyButtons.btnGlaeubiger)
                    If Me.lstView.SelectedItems.Count > 0 Then
                        ' Index stays 0 when no row is selected, so confirming takes the first
                        ' entry.
                        Index = Me.lstView.SelectedItems(0).Index
                    End If

                    If Me.mStrassenSuche Then
                        Me.Strasse = mStrassenArray(Index)
                        Me.PLZOrt = mPLZOrtArray(Index)
                    Else
                        ' Outside street mode the chosen record is read into mAkte, which the
                        ' caller gets through Akte or the Object lookup.
                        mAkte.Lesen(Me.mRegTyp, mDRNR, False, False)
                    End If

                    ' Auswahl starts at auswKeine. For DR1 debtor searches only chkGlaeubiger
                    ' counts. Otherwise the three boxes add flags with Or: all three checked gives
                    ' auswAktuelleSuche Or auswKostenschldnr Or auswGlaeubigerVertr. Go
                    ' initialises the boxes from which frames are visible.
                    If Me.mRegTyp = eSperren.DR1 AndAlso Me.mAdressentyp = eAdresse.Schldner Then
                        If Me.chkGlaeubiger.Checked Then
                            Me.Auswahl = Allgemein.eSuchAdrInRegAuswahl.auswAktuelleSuche
                        End If
                    Else
                        If Me.chkGlaeubiger.Checked Then
                            Me.Auswahl = Allgemein.eSuchAdrInRegAuswahl.auswAktuelleSuche
                        End If

                        If Me.chkKostenschuldner.Checked Then
                            Me.Auswahl = (Me.Auswahl Or Allgemein.eSuchAdrInRegAuswahl.auswKostenschldnr)
                        End If

                        If Me.chkVertreter.Checked Then
                            Me.Auswahl = (Me.Auswahl Or Allgemein.eSuchAdrInRegAuswahl.auswGlaeubigerVertr)
                        End If
                    End If

                    ' Abbruch and Break end a HolDaten loop still running under this dialog before
                    ' the form hides.
                    Abbruch = True

                    Break = True

                    MyBase.OK = True
                    Me.Hide()
                Case CInt(eMyButtons.btnAbbrechen)
                    MyBase.OK = False
                    Abbruch = True
                    Break = True
                    Me.Hide()
                Case CInt(eMyButtons.btnErweitert)
                    ' Entering extended search saves the normal text and searches for the address
                    ' currently shown in lblGlaeubiger. UndInLabel with rAusLabel reverses the
                    ' rInLabel conversion applied when the label was filled, and a trailing space
                    ' is dropped. Leaving restores the saved text and replaces mAkte with an empty
                    ' record.
                    If (Not Me.mErweiterteSuche) Then
                        Call MyBase.ChangeButton(CInt(eMyButtons.btnErweitert), StandardText(Declarations.StringIDs.Back), Nothing)
                        mErweiterteSuche = True
                        mSuchTextTresor = Me.mSuchText
                        mSuchText = Nothing
                        Me.mSuchText = UndInLabel(Me.lblGlaeubiger.Text, eRichtung.rAusLabel)
                        If Me.mSuchText.EndsWith(" ") Then
                            Me.mSuchText = Strings.Left(mSuchText, Len(mSuchText) - 1)
                        End If
                    Else
                        Call MyBase.ChangeButton(CInt(eMyButtons.btnErweitert), StandardText(Declarations.StringIDs.Extended))
                        mErweiterteSuche = False
                        Me.mSuchText = mSuchTextTresor
                        mAkte = New DRAkte

                    End If
                    ' A finished search restarts at once. A running one is only interrupted
                    ' through Break, and HolDaten then sees mGeaenderteSuche and jumps to
                    ' NeuesSuchen itself.
                    Me.mGeaenderteSuche = True

                    If Me.mSucheBeendet Then
                        Call HolDaten()
                    Else
                        Break = True
                    End If


            End Select
            mNichtAusführen = False
        End If
    End Sub

    ''' <summary>
    ''' Loads the selected row's record into ListAkte and fills the detail panes for it. Index falls
    ''' back to 0 with no selection. If the record cannot be read, the labels keep their previous
    ''' content. In record search both GoTo jumps skip all detail output.
    ''' </summary>
    Private Sub lstView_ItemSelectionChanged(ByVal sender As Object, ByVal e As System.Windows.Forms.ListViewItemSelectionChangedEventArgs) Handles lstView.ItemSelectionChanged
        Dim Index As Integer, VeraenderteAdresse As Boolean, Adresse As Adresse = Nothing
        Dim Satz As clsWSRecord = CType(Nothing, clsWSRecord)
        Dim Kette As clsWSRecordSet = Nothing, Vermerk As Integer, VerbundeneDRNr As String, GebDat_GebOrt As String
        GebDat_GebOrt = String.Empty
        VerbundeneDRNr = String.Empty
        VeraenderteAdresse = False
        If Me.lstView.Items.Count > 0 Then
            If Not Me.lstView.SelectedItems Is Nothing Then
                If Me.lstView.SelectedItems.Count > 0 Then
                    Index = Me.lstView.SelectedItems(0).Index
                End If
            End If
            If IsBound(mDRNrArray) Then
                ' This sets mDRNR as well, so DRNr follows the selection and the command handler
                ' confirms the row last shown.
                mDRNR = mDRNrArray(Index)
            End If
            If Not Me.mStrassenSuche Then
                ListAkte = Allgemein.Register.Akte(mRegTyp, mDRNR, False, AktenFehler.keinFehler, False)
                If ListAkte Is Nothing Then
                    Exit Sub
                End If
            End If
            If Me.mStrassenSuche Then
                Me.frStrasse.Text = mAdressenueberschrift
            ElseIf Me.mAktenSuche Then
                GoTo NurGlaeubiger
            Else
                ' The '#' placeholder in the heading becomes the formatted record number, followed
                ' by the record's order type.
                Me.frAdresse.Text = Replace(mAdressenueberschrift, "#", MachDRNr6st(mDRNR, True)) & "   " & ListAkte.ArtAuftrag
            End If

NurGlaeubiger:
            If Me.mStrassenSuche Then
                If IsBound(mStrassenArray) Then
                    ' Index is checked against both bounds before the street and place of that
                    ' slot are shown on two lines.
                    If Not (Index < LBound(mStrassenArray)) Then
                        If Not (Index > UBound(mStrassenArray)) Then

                            Me.lblStrasse.Text = mStrassenArray(Index) & vbCrLf & mPLZOrtArray(Index)
                        End If
                    End If
                End If
            Else
                If Me.mAktenSuche Then
                    GoTo NurAntragsteller
                End If
                Adresse = New Adresse
                GebDat_GebOrt = Nothing
                With (Me.ListAkte)
                    Select Case mAdressentyp
                        Case eAdresse.Glbiger
                            Adresse = .Glaeubiger
                        Case eAdresse.GlVertr
                            Adresse = .GlVertreter
                        Case eAdresse.Schldner, eAdresse.Bezogener
                            Adresse = .Schuldner(1)
                            If Not .Schuldner(1).AdressSatz Is Nothing Then
                                With .Schuldner(1).AdressSatz
                                    ' Builds "Geb.-Datum: …" and "Geb.-Ort: …" from the debtor's
                                    ' address record. They are joined with ", " only when both are
                                    ' present; either may appear alone.
                                    If Len(.Fields(DBs.DBs.fAdrGebDatum)) > 0 Then
                                        GebDat_GebOrt = "Geb.-Datum: " & DateTo8(.Fields(DBs.DBs.fAdrGebDatum))
                                    End If
                                    If Len(.Fields(DBs.DBs.fAdrGeburtsOrt)) > 0 Then
                                        If Len(GebDat_GebOrt) > 0 Then
                                            GebDat_GebOrt &= ", "
                                        End If
                                        GebDat_GebOrt &= "Geb.-Ort: " & .Fields(DBs.DBs.fAdrGeburtsOrt)
                                    End If
                                End With
                            End If

                        Case eAdresse.SchVertr
                            Adresse = .SchVertreter
                        Case eAdresse.DrittSchldner
                            Adresse = .DrittSchuldner(1)
                    End Select

                    If Len(.MasterDRNr) > 0 Then
                        VerbundeneDRNr = "verbunden mit " & MachDRNr6st(.MasterDRNr, True)
                    Else
                        VerbundeneDRNr = Nothing

                    End If
                End With

                With (Adresse)
                    ' Each line goes through UndInLabel in the rInLabel direction and ends with
                    ' vbCr. The Name2 line is only written when Name2 is non-empty. The last two
                    ' lines carry the link note and birth data, which may be empty.
                    Me.lblGlaeubiger.Text = UndInLabel(.Name1, eRichtung.rInLabel) & vbCr
                    If Len(.Name2) > 0 Then
                        Me.lblGlaeubiger.Text &= UndInLabel(.Name2, eRichtung.rInLabel) & vbCr
                    End If
                    Me.lblGlaeubiger.Text &= UndInLabel(.Strasse, eRichtung.rInLabel) & vbCr
                    Me.lblGlaeubiger.Text &= UndInLabel(.PLZOrt, eRichtung.rInLabel) & vbCr
                    Me.lblGlaeubiger.Text &= VerbundeneDRNr & vbCr
                    Me.lblGlaeubiger.Text &= GebDat_GebOrt
                End With
                Me.lblGlaeubiger.Visible = True

                ' Creditor and creditor-representative searches show the representative and
                ' cost-debtor panes. Each pane is hidden when its Name1 is empty.
                If Me.mAdressentyp = eAdresse.Glbiger OrElse Me.mAdressentyp = eAdresse.GlVertr Then
                    With (Me.ListAkte.GlVertreter)
                        If Len(.Name1) > 0 Then
                            Me.lblVertreter.Text = UndInLabel(.Name1, eRichtung.rInLabel) & vbCr
                            If Len(.Name2) > 0 Then
                                Me.lblVertreter.Text &= UndInLabel(.Name2, eRichtung.rInLabel) & vbCr
                            End If
                            Me.lblVertreter.Text &= UndInLabel(.Strasse, eRichtung.rInLabel) & vbCr
                            Me.lblVertreter.Text &= UndInLabel(.PLZOrt, eRichtung.rInLabel) & vbCr
                            Me.lblVertreter.Visible = True
                        Else
                            Me.lblVertreter.Visible = False
                        End If
                    End With
                    With Me.ListAkte.Zahlungsweg(eZahlungsweg.KSchuldner)
                        If Len(.Name1) > 0 Then
                            Me.lblKostenSchuldner.Text = UndInLabel(.Name1, eRichtung.rInLabel) & vbCr
                            If Len(.Name2) > 0 Then
                                Me.lblKostenSchuldner.Text &= UndInLabel(.Name2, eRichtung.rInLabel) & vbCr
                            End If
                            Me.lblKostenSchuldner.Text &= "Straße: " & UndInLabel(.Strasse, eRichtung.rInLabel) & vbCr
                            Me.lblKostenSchuldner.Text &= "PLZ/Ort: " & UndInLabel(.PLZOrt, eRichtung.rInLabel) & vbCr
                            Me.lblKostenSchuldner.Text &= "AZ: " & UndInLabel(.Az, eRichtung.rInLabel) & vbCr
                            ' The collection code is shown as "Kosteneinzug: <code> = <text>",
                            ' with the text looked up in the program data table by that code.
                            If Len(ListAkte.Zahlungsweg(eZahlungsweg.KSchuldner).Kosteneinzug) > 0 Then
                                Vermerk = ListAkte.Zahlungsweg(eZahlungsweg.KSchuldner).Kosteneinzug
                                Me.lblKostenSchuldner.Text &= "Kosteneinzug: " & Vermerk & " = " & DBs.DBs.ProgrammDaten.Kosteneinzug(Vermerk, 0) & vbCr
                            End If
                            Me.lblKostenSchuldner.Text &= "IBAN: " & .IBAN & vbCr
                            Me.lblKostenSchuldner.Text &= "BIC: " & .BIC & vbCr
                            Me.lblKostenSchuldner.Text &= "Bank: " & .Bank
                            Me.lblKostenSchuldner.Visible = True
                        Else
                            Me.lblKostenSchuldner.Visible = False
                        End If
                    End With
                Else
                    ' Other types hide both frames. Only debtor-like types continue to notes,
                    ' EV/insolvency and third-party debtors; all others jump to the end.
                    Me.frVertreter.Visible = False
                    Me.frKostenSchuldner.Visible = False
                    Select Case Me.mAdressentyp
                        Case eAdresse.Schldner, eAdresse.DrittSchldner, eAdresse.SchldnerNeu, eAdresse.Bezogener
                        Case Else
                            GoTo NurAntragsteller
                    End Select

                    'Anzahl Vermerke
                    For Vermerk = 1 To 6
                        If Len(Me.ListAkte.Vermerk(Vermerk)) > 0 Then
                            VeraenderteAdresse = True
                            Exit For
                        End If
                    Next

                    If VeraenderteAdresse Then
                        Me.lblVermerke.Text = String.Empty
                        For Vermerk = 1 To 5
                            If Len(Me.ListAkte.Vermerk(Vermerk)) > 0 Then
                                Me.lblVermerke.Text &= UndInLabel(Me.ListAkte.Vermerk(Vermerk), eRichtung.rInLabel) & vbCr
                            End If
                        Next

                        Me.lblVermerke.Text &= "Erl.-Datum: " & DateTo8(Me.ListAkte.ErledigungsDatum) & vbCr
                        Me.lblVermerke.Visible = True
                    Else
                        Me.lblVermerke.Visible = False
                    End If

                    ' For DR2 the debtor's address record supplies two record chains. Each is read
                    ' only when its field index is above 0 and the chain has entries. The first
                    ' entry fills the label, the frame caption counts entries when there are
                    ' several ("EV geleistet (3 Datensätze)"), and the chain is disposed
                    ' afterwards.
                    If Me.mRegTyp = eSperren.DR2 Then
                        'EV geleistet?
                        Me.lblEVGeleistet.Visible = False
                        Me.lblInsolvenz.Visible = False
                        If Not ListAkte.Schuldner(1).AdressSatz Is Nothing Then
                            Satz = ListAkte.Schuldner(1).AdressSatz
                        End If

                        If Not Satz Is Nothing Then
                            With Satz
                                If DBs.DBs.fAdrKetteVAK > 0 Then
                                    Kette = .Kette(DBs.DBs.fAdrKetteVAK)
                                    If Not Kette Is Nothing Then
                                        With Kette
                                            If .Count > 0 Then
                                                With .Record(1, False, False)
                                                    Me.lblEVGeleistet.Text = "am " & DateTo8(CStr(.Fields(DBs.DBs.fkEVDatum))) & vbCr
                                                    Me.lblEVGeleistet.Text &= "AZ: " & .Fields(DBs.DBs.fkEVAZ) & vbCr
                                                    Me.lblEVGeleistet.Text &= "beim AG " & .Fields(DBs.DBs.fkEVAmtsgericht)
                                                End With

                                                If Kette.Count > 1 Then
                                                    Me.frEVGeleistet.Text = "EV geleistet (" & Kette.Count & " Datensätze)"
                                                Else
                                                    Me.frEVGeleistet.Text = "EV geleistet"
                                                End If
                                                Me.lblEVGeleistet.Visible = True
                                            End If
                                        End With
                                        Kette.Dispose()
                                        Kette = Nothing
                                    End If
                                End If
                                If DBs.DBs.fAdrKetteInso > 0 Then
                                    Kette = .Kette(DBs.DBs.fAdrKetteInso)
                                    If Not Kette Is Nothing Then
                                        With Kette
                                            If .Count > 0 Then
                                                With .Record(1, False, False)
                                                    Me.lblInsolvenz.Text = "am: " & DateTo8(CStr(.Fields(DBs.DBs.fkInsoDatum))) & vbCr
                                                    Me.lblInsolvenz.Text &= "AZ: " & .Fields(DBs.DBs.fkInsoAZ) & vbCr
                                                    Me.lblInsolvenz.Text &= "beim AG: " & .Fields(DBs.DBs.fkInsoAmtsgericht) & vbCr
                                                    Me.lblInsolvenz.Text &= "Verwalter: " & .Fields(DBs.DBs.fkInsoVerwalterN1) & vbCr
                                                    Me.lblInsolvenz.Text &= "Name 2: " & .Fields(DBs.DBs.fkInsoVerwalterN2) & vbCr
                                                    Me.lblInsolvenz.Text &= "Status: " & .Fields(DBs.DBs.fkInsoStatus) & vbCr
                                                    Me.lblInsolvenz.Text &= "Eingest. am: " & DateTo8(CStr(.Fields(DBs.DBs.fkInsoDatumErfolglos)))
                                                End With
                                                If Kette.Count > 1 Then
                                                    Me.frInsolvenz.Text = "Insolvenzen (" & Kette.Count & " Datensätze)"
                                                Else
                                                    Me.frInsolvenz.Text = "Insolvenz"
                                                End If
                                                Me.lblInsolvenz.Visible = True
                                            End If
                                        End With
                                        Kette.Dispose()
                                        Kette = Nothing
                                    End If
                                End If
                            End With
                        End If
                    ElseIf Me.mRegTyp = eSperren.DR1 Then
                        ' For DR1 debtor searches every third-party debtor takes three list lines
                        ' (names, street, place). A dashed separator goes between entries but not
                        ' after the last.
                        If mAdressentyp = eAdresse.Schldner Then
                            With Me.ListAkte
                                If .AnzahlDrittschuldner > 0 Then
                                    Me.frDrittschuldner.Text = .AnzahlDrittschuldner & " Drittschuldner"
                                Else
                                    Me.frDrittschuldner.Text = "Drittschuldner"
                                End If
                                Me.lstDrittschuldner.Items.Clear()
                                For Index = 1 To .AnzahlDrittschuldner
                                    Me.lstDrittschuldner.Items.Add(.DrittSchuldner(Index).Name1 & " " & .DrittSchuldner(Index).Name2)
                                    Me.lstDrittschuldner.Items.Add(.DrittSchuldner(Index).Strasse)
                                    Me.lstDrittschuldner.Items.Add(.DrittSchuldner(Index).PLZOrt)
                                    If Index < .AnzahlDrittschuldner Then
                                        Me.lstDrittschuldner.Items.Add("-----------------------------------------------")
                                    End If
                                Next
                            End With
                        End If
                    End If
                End If
            End If
NurAntragsteller:
        End If
        If Not (Adresse Is Nothing) Then Adresse.Dispose()
        Adresse = Nothing
    End Sub

    ''' <summary>
    ''' Keyboard shortcuts. G confirms for non-debtor types and V for debtors, but only while the
    ''' confirm button is visible. Enter in the search box starts or stops the search, elsewhere it
    ''' confirms. Escape cancels, except in record search while a search runs, where it stops the
    ''' search. Up/Down in the search box move focus to the list and re-send the key there.
    ''' </summary>
    Private Sub frmSuchAdrInReg_KeyDownWS(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles Me.KeyDownWS
        Select Case e.KeyCode
            Case Keys.G
                If Me.mAdressentyp <> eAdresse.Schldner Then
                    e.Handled = True
                    If Me.ButtonVisible(eMyButtons.btnGlaeubiger) Then
                        Me.frmSuchAdrInReg_CommandClick(Nothing, New WSRtmNet.WSCommandClickEventArgs(eMyButtons.btnGlaeubiger))
                        Return
                    End If
                End If
            Case Keys.V
                If Me.mAdressentyp = eAdresse.Schldner Then
                    e.Handled = True
                    If Me.ButtonVisible(eMyButtons.btnGlaeubiger) Then
                        Me.frmSuchAdrInReg_CommandClick(Nothing, New WSRtmNet.WSCommandClickEventArgs(eMyButtons.btnGlaeubiger))
                        Return
                    End If
                End If
            Case Keys.Enter
                e.SuppressKeyPress = True
                e.Handled = True
                If Me.ActiveControl Is Me.txtSuche Then
                    Call Me.btnSuche_Click(Me.btnSuche, New EventArgs)
                Else
                    If Me.mAdressentyp = eAdresse.Schldner AndAlso MyBase.ButtonVisible(eMyButtons.btnGlaeubiger) Then
                        If (IntVal(MyBase.CommandButton(eMyButtons.btnGlaeubiger).Tag) = 0) Then
                            Me.frmSuchAdrInReg_CommandClick(Nothing, New WSRtmNet.WSCommandClickEventArgs(eMyButtons.btnGlaeubiger))
                        Else
                            Me.frmSuchAdrInReg_CommandClick(Nothing, New WSRtmNet.WSCommandClickEventArgs(eMyButtons.btnGlaeubiger))
                        End If
                    Else
                        Me.frmSuchAdrInReg_CommandClick(Nothing, New WSRtmNet.WSCommandClickEventArgs(eMyButtons.btnGlaeubiger))
                    End If
                End If
            Case Keys.F10
                e.Handled = True
                ' F10 confirms once a search has finished with hits. Otherwise it acts like the
                ' search button, which does nothing when the search box is empty.
                If Me.mSucheBeendet AndAlso Me.lstView.Items.Count > 0 Then
                    Me.frmSuchAdrInReg_CommandClick(Nothing, New WSRtmNet.WSCommandClickEventArgs(eMyButtons.btnGlaeubiger))
                Else
                    Call Me.btnSuche_Click(Nothing, New EventArgs)
                End If
            Case Keys.F1
                If e.Control Then
                    e.Handled = True
                    Call Formularversion(Me.Version, Me.Text & " (" & TypeName(Me) & ")")
                End If
            Case Keys.Escape
                e.Handled = True
                e.SuppressKeyPress = True
                If Not Me.mAktenSuche Then
                    Me.frmSuchAdrInReg_CommandClick(Nothing, New WSRtmNet.WSCommandClickEventArgs(eMyButtons.btnAbbrechen))
                Else
                    If Me.btnSuche.Text = SUCHESTOP Then
                        Call Me.btnSuche_Click(Me.btnSuche, New EventArgs)
                    Else
                        Me.frmSuchAdrInReg_CommandClick(Nothing, New WSRtmNet.WSCommandClickEventArgs(eMyButtons.btnAbbrechen))
                    End If
                End If
            Case Keys.Up, Keys.Down
                If Me.ActiveControl Is Me.txtSuche Then
                    Call WSSetFocus(Me.lstView)
                    If e.KeyCode = Keys.Down Then
                        Call wsSendKeys(Keys.Down)
                    Else
                        Call wsSendKeys(Keys.Up)
                    End If
                    e.Handled = True
                End If
        End Select
    End Sub

    ''' <summary>
    ''' Ignores clicks while the search text is empty. Otherwise the caption decides whether this
    ''' click starts or stops the search.
    ''' </summary>
    Private Sub btnSuche_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnSuche.Click
        Static btnSucheClicked As Boolean
        If Len(Me.txtSuche.Text) > 0 Then
            btnSucheClicked = True
            If Me.btnSuche.Text = SUCHESTART Then
                btnSucheClicked = False
                Call Me.Suche(True)
            ElseIf Me.btnSuche.Text = SUCHESTOP Then
                btnSucheClicked = False
                Call Me.Suche(False)
            End If
        End If
    End Sub

    ''' <summary>
    ''' Record search only. Column widths are joined with "|", so widths 300 and 120 become
    ''' "300|120", and stored under the current user key named after the window title, value
    ''' "Spaltenbreite".
    ''' </summary>
    Private Sub SaveColWidth()
        Dim Index As Integer, Wert As String

        Wert = String.Empty
        If Me.mAktenSuche Then
            With Me.lstView
                For Index = 0 To .Columns.Count - 1
                    Wert &= .Columns(Index).Width.ToString & "|"
                Next
                If Wert.EndsWith("|") Then
                    Wert = Strings.Left(Wert, Len(Wert) - 1)
                End If
                Call RegSchreiben(HKeys.HKEY_CURRENT_USER, Me.mFensterUeberschrift, "Spaltenbreite", Wert)
            End With
        End If
    End Sub

    ''' <summary>
    ''' Reverse of SaveColWidth. Each "|" part is converted with IntVal and applied to the column at
    ''' the same index. Parts beyond the existing columns are ignored, and nothing changes when no
    ''' value is stored.
    ''' </summary>
    Private Sub SetColWidth()
        Dim Index As Integer, Wert As String, Teile() As String = Nothing

        Wert = String.Empty

        If Me.mAktenSuche Then
            Wert = RegLesen(HKeys.HKEY_CURRENT_USER, Me.mFensterUeberschrift, "Spaltenbreite")
            If Len(Wert) > 0 Then
                Teile = Split(Wert, "|")
                If IsBound(Teile) Then
                    For Index = 0 To UBound(Teile)
                        If Index <= Me.lstView.Columns.Count - 1 Then
                            Me.lstView.Columns(Index).Width = IntVal(Teile(Index))
                        End If

                    Next
                End If
            End If
        End If
    End Sub
    ''' <summary>
    ''' Configures the dialog before it is shown: mode flags, texts, columns, button captions and
    ''' which frames are visible. Returns OK when the computed start number begins with a positive
    ''' number, otherwise Cancel. The Shown handler does the layout and starts the search.
    ''' </summary>
    Public Shadows Function Go(ByVal GoParams As WSRtmNet.GoParams, ByVal RegTyp As eSperren, ByRef Jahr As String, _
                                ByRef SuchString As String, ByRef FensterUeberschrift As String, ByRef Adressenueberschrift As String, _
                                Optional ByVal Adressentyp As eAdresse = eAdresse.Kein, Optional ByRef Strasse As Boolean = False, Optional ByVal AktenSuche As Boolean = False, _
                                Optional ByVal Neueintrag As Boolean = False) As DialogResult
        Dim RechtsBuendig As Integer
        Dim ToolTipText As String = String.Empty, Caption As String = String.Empty, Parameter As String = String.Empty, Ergebnis As DialogResult = Windows.Forms.DialogResult.None
        MyBase.Go(GoParams)
        mGeaenderteSuche = False

        mStrassenSuche = Strasse
        mAktenSuche = AktenSuche
        mRegTyp = RegTyp
        mJahr = Jahr
        mNeuEintrag = Neueintrag
        mSucheBeendet = False
        mErweiterteSuche = False
        mAdressenueberschrift = Adressenueberschrift
        mFensterUeberschrift = FensterUeberschrift
        mSuchText = SuchString
        mAdressentyp = Adressentyp
        ' Normalises the address type. The "Neu" variants map to their base types, and Zahlstell
        ' maps to SchVertr. The checks run in order, so DrittSchuldnerNeu under DR2 first becomes
        ' DrittSchldner and then SchVertr.
        If mAdressentyp = eAdresse.SchldnerNeu Then
            mAdressentyp = eAdresse.Schldner
        End If
        If mAdressentyp = eAdresse.DrittSchuldnerNeu Then
            mAdressentyp = eAdresse.DrittSchldner
        End If
        If mAdressentyp = eAdresse.DrittSchldner AndAlso mRegTyp = eSperren.DR2 Then
            mAdressentyp = eAdresse.SchVertr
        End If
        If mAdressentyp = eAdresse.Zahlstell Then
            mAdressentyp = eAdresse.SchVertr
        End If
        ' Start number is the last record number from the register followed by the year text. If
        ' LetzteAkte returns 17 and Jahr is "5", the start is "175". Jahr must convert with CInt.
        mDRNR = Allgemein.Register.LetzteAkte(CInt(mRegTyp), CInt(mJahr)) & mJahr
        mDRNrSpeicher = mDRNR


        If mStrassenSuche Then
            ' In street mode the title also carries the search text. The title is also the
            ' registry key SaveColWidth and SetColWidth use, which only record search reaches.
            mFensterUeberschrift &= " (Straßensuche nach """ & mSuchText & """)"
        End If
        Me.Text = mFensterUeberschrift

        If mAktenSuche Then
            Me.ChangeButton(eMyButtons.btnGlaeubiger, StandardText(Declarations.StringIDs.Open), "Akte öffnen")
        ElseIf mStrassenSuche Then
            Me.ChangeButton(eMyButtons.btnGlaeubiger, "&Übernehmen", "Adresse übernehmen")
        End If
        ' The Erweitert toggle exists only in plain address search.
        If (Not mStrassenSuche AndAlso Not mAktenSuche) Then
            Me.AddCommand(eMyButtons.btnErweitert, StandardText(Declarations.StringIDs.Extended), "Adresse übernehmen", False, True, Nothing, Nothing, 0, False)
            Me.ButtonVisible(eMyButtons.btnErweitert) = True
        End If

        With (Me.lstView)
            .DoubleBuffered(True)

            If mStrassenSuche Then
                .Columns.Add("Gefundene Straßen")
                .Columns(0).Width = .ClientRectangle.Width
            ElseIf mAktenSuche Then
                .Columns.Add("DR.-Nr. und Parteien")
                .Columns.Add("verknüpft mit")
                Call SetColWidth()
            Else
                .Columns.Add("Gefundene Adressen")
            End If
        End With
        Parameter = Nothing
        ' Caption, tooltip and parameter of the confirm button depend on the type. Creditors get
        ' "nur Gläubiger" (or "Übernehmen" in street mode), DR2 debtor new entries "Verbinden"
        ' with parameter "1", and DR1 debtor new entries "m. Drittsch.", which also shows the
        ' third-party frame. With no case matched, the button keeps its default.
        If Me.mAdressentyp = eAdresse.Glbiger Then
            Me.ButtonVisible(eMyButtons.btnGlaeubiger) = True
            If Me.mStrassenSuche Then
                Caption = "&Übernehmen"
                ToolTipText = "Adresse übernehmen"
                Parameter = "0"
            Else
                Caption = "nur &Gläubiger"
                ToolTipText = "nur Gläubiger übernehmen"
                Parameter = "0"
            End If
        ElseIf Me.mRegTyp = eSperren.DR2 AndAlso Me.mNeuEintrag AndAlso Me.mAdressentyp = eAdresse.Schldner Then
            Me.ButtonVisible(eMyButtons.btnGlaeubiger) = True
            Caption = "&Verbinden"
            Parameter = "1"
            ToolTipText = "Übernimmt die Adresse und verknüpft die Akten"
        ElseIf Me.mRegTyp = eSperren.DR1 AndAlso Me.mNeuEintrag AndAlso Me.mAdressentyp = eAdresse.Schldner Then
            Caption = "m. Drittsch."
            ToolTipText = "Übernimmt auch die Drittschuldner"
            Me.ButtonVisible(eMyButtons.btnGlaeubiger) = True
            Parameter = "0"
            Me.frDrittschuldner.Visible = True
        End If
        If Len(Parameter) > 0 Then
            Me.ChangeButton(eMyButtons.btnGlaeubiger, Caption, ToolTipText, Parameter)
        End If

        If Me.mAdressentyp <> eAdresse.Schldner Then
            Me.frVermerke.Visible = False
            Me.frEVGeleistet.Visible = False
            Me.frInsolvenz.Visible = False
        Else
            If Me.mRegTyp = eSperren.DR1 Then
                Me.frEVGeleistet.Visible = False
                Me.frInsolvenz.Visible = False
            End If
        End If

        If Not mAktenSuche Then
            Me.lblStrasse.Text = "Ich suche..."
        End If

        ' IntVal of the first four characters decides the result. "0000…" or a non-numeric start
        ' gives Cancel.
        If IntVal(Strings.Left(mDRNR, 4)) > 0 Then
            Ergebnis = DialogResult.OK
        Else
            Ergebnis = DialogResult.Cancel
        End If

        ' The branch runs for record search, street search, the two representative types and
        ' DrittSchldner. Plain address searches for the other types go to the Else branch.
        If Not (Not mAktenSuche AndAlso Not mStrassenSuche AndAlso (Me.mAdressentyp <> eAdresse.SchVertr AndAlso Me.mAdressentyp <> eAdresse.GlVertr)) OrElse mAdressentyp = eAdresse.DrittSchldner Then
            If Me.mStrassenSuche Then
                RechtsBuendig = Me.frStrasse.Left
            ElseIf Me.mAktenSuche Then
                GoTo NurSuchen
            Else
                If Me.mAdressentyp = eAdresse.GlVertr Then
                    RechtsBuendig = frKostenSchuldner.Left + frKostenSchuldner.Width + ABSTAND
                Else
                    RechtsBuendig = Me.frAdresse.Left
                End If
                Me.frVertreter.Visible = Not Me.mAdressentyp = eAdresse.GlVertr
            End If
NurSuchen:
            mgeladen = True

            ' The search frame shows only in record search and the street frame only in street
            ' search. The address frame shows only in plain address search; the representative and
            ' cost-debtor frames only for GlVertr outside street mode.
            Me.frSuche.Visible = Me.mAktenSuche
            Me.frStrasse.Visible = Me.mStrassenSuche
            If Not Me.mAktenSuche Then
                Me.frAdresse.Visible = Not Me.mStrassenSuche
            Else
                Me.frAdresse.Visible = False
            End If
            If Me.mAdressentyp = eAdresse.GlVertr Then
                If Not Me.mStrassenSuche Then
                    Me.frVertreter.Visible = True
                    Me.frKostenSchuldner.Visible = True
                Else
                    Me.frVertreter.Visible = False
                    Me.frKostenSchuldner.Visible = False
                End If
            Else
                Me.frVertreter.Visible = False
                Me.frKostenSchuldner.Visible = False
            End If
        Else
            If Me.mAdressentyp = eAdresse.Schldner Then
                Me.frKostenSchuldner.Visible = False
            End If
            Me.frStrasse.Visible = False
            Me.mgeladen = True
        End If


        Me.Abbruch = False
        Me.mStoppen = False

        ' The checkboxes start out matching which frames are visible, so by default Auswahl in the
        ' command handler covers exactly the shown panes.
        Me.chkGlaeubiger.Checked = Me.frAdresse.Visible
        Me.chkVertreter.Checked = Me.frVertreter.Visible
        Me.chkKostenschuldner.Checked = Me.frKostenSchuldner.Visible


        If Not mAktenSuche Then
            WSSetFocus(Me.lstView)
        Else
            If (Me.lstView.Items.Count > 0) Then
                WSSetFocus(Me.lstView)
            Else
                WSSetFocus(Me.txtSuche)
            End If
        End If

        Return Ergebnis

    End Function

    ''' <summary>
    ''' Layout runs once the form is shown and the client sizes are final. Street and address
    ''' searches start right away; record search waits for the user to type and press Start.
    ''' </summary>
    Private Sub frmSuchAdrInReg_Shown(ByVal sender As Object, ByVal e As System.EventArgs) Handles MyBase.Shown
        Adjust()
        If Not Me.mAktenSuche Then
            HolDaten()
        End If
    End Sub

    ''' <summary>
    ''' Releases the record and address array, and saves column widths while the window title that
    ''' names the registry key is still set.
    ''' </summary>
    Private Sub frmSuchAdrInReg_DisposeWS() Handles Me.DisposeWS
        mAkte = Nothing
        mAdresseArray = Nothing
        mAdresseArray = Nothing
        Call SaveColWidth()
    End Sub

    ''' <summary>
    ''' Double-clicking a row confirms it the same way the confirm button does.
    ''' </summary>
    Private Sub lstView_DoubleClick(ByVal sender As Object, ByVal e As System.EventArgs) Handles lstView.DoubleClick
        Call frmSuchAdrInReg_CommandClick(Nothing, New WSRtmNet.WSCommandClickEventArgs(eMyButtons.btnGlaeubiger))
    End Sub
End Class
