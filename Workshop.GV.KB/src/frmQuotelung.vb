' Collects enforcement files of the DR2 register in a list and splits one proceeds amount (Erlös)
' over them in proportion to each file's claim as of a calculation date. Files are added by number
' in wsDR, which also pulls in the files of its linked chain, or through a debtor search wizard
' whose hits appear in a checkable frmList grid and are taken over in bulk and linked to a master
' file. In automatic mode Rechnen derives every share from mGesamtFord and mErloes; once the user
' types a share, the form switches to manual mode, where mUserErloesChanged marks fixed rows and
' RechnenManuell spreads the remainder over the others. Printing runs through a wizard whose
' choices are kept in the registry, and DruckeQuotelung then lays out paged landscape output with
' carry-over totals. The eSpalten indices are used by every path, so the column order in
' FORMATSTRING must stay aligned with them.
Imports System.Drawing.Drawing2D
Imports Workshop.WSRtmNet
Imports Workshop.WSRtmNet.clsRtm
Imports Workshop.WSRtmNet.clsCommon
Imports Workshop.WSRtmNet.WSStart
Imports Workshop.WSRtmNet.WSAllgemeinCode
Imports Workshop.GVDaten
Imports Workshop.GVDaten.Allgemein
Imports Workshop.GVDaten.Enums

Partial Public Class frmQuotelung
    Implements iSortHelper

    ''' <summary>
    ''' Command IDs passed to AddCommand and read back in frmQuotelung_CommandClick. The value 0 is
    ''' the base OK button, which the constructor hides, and 1 is used to trigger the base cancel
    ''' command from Escape.
    ''' </summary>
    Private Enum myButtons
        btnOK = 0
        btnDrucken = 10
        btnAbbruch = 1
        btnVorschau = 2
        btnLoeschen = 3
        btnAlleLoeschen = 4
        btnNeu = 5
        btnRegister = 6
        btnLink = 7
    End Enum

    ''' <summary>
    ''' Element indices for two different wizards, so values repeat: the print wizard uses 1 to 4
    ''' (printer, debtor, creditor, lines) and the search wizard restarts at 1 with ctNurErsteAdr
    ''' and runs to 5 (ctSaldo). Each wizard must only use its own group.
    ''' </summary>
    Private Enum eassCtrls
        ctPrinter = 1
        ctSchDrucken
        ctGlDrucken
        ctLinienDrucken
        ctNurErsteAdr = 1
        ctAbJahr
        ctBisJahr
        ctSuchbegriff
        ctSaldo
    End Enum

    ''' <summary>
    ''' Direction for sorting the search result grid; frmList_SortExtern toggles it on every header
    ''' click.
    ''' </summary>
    Private Enum eSortOrder
        srtAufWaerts
        srtAbwaerts
    End Enum
    ''' <summary>
    ''' Sub-item indices of lstView, with 0 being the DR number text. Several methods use the
    ''' literal indices 3 (claim) and 5 (proceeds) instead of these names, so the order must not
    ''' change. InitGrid also borrows these values as plain indices 3 to 5 for the grid columns.
    ''' </summary>
    Private Enum eSpalten
        spGlaeubiger = 1
        spSchuldner
        spForderung
        spKosten
        spErloes
    End Enum
    ''' <summary>
    ''' grdSuchen is -1, which frmList_CommandClick matches as the literal Case -1.
    ''' </summary>
    Private Enum eGridButtons
        grdSuchen = -1
        grdAbbruch = 1
        grdUebernehmen = 0
        grdRegister = 2
    End Enum

    ''' <summary>
    ''' Column captions for lstView, separated by "|"; their order matches eSpalten.
    ''' </summary>
    Private Const FORMATSTRING = "DR-Nr.|Gläubiger|Schuldner|>Forderung|>Kosten|>Erlös"
    ''' <summary>
    ''' Horizontal print positions passed to Druck.mm: DR number at 20, names at 35, claim
    ''' right-aligned at 180, proceeds at 225, balance at 265. Spalte1 and SPALTE2 are also reused
    ''' as vertical positions in PrintHeader.
    ''' </summary>
    Private Const Spalte1 As Double = 20
    Private Const SPALTE2 As Double = 35
    Private Const SPALTE3 As Double = 180
    Private Const SPALTE4 As Double = 200
    Private Const SPALTE5 As Double = 225
    Private Const SPALTE6 As Double = 265

    ''' <summary>
    ''' Row position at which DruckeQuotelung starts a new page. Rows begin at 40 and advance by 10,
    ''' so the first page holds rows at 40 to 180 (15 rows) and the row after that, at 190, triggers
    ''' the break.
    ''' </summary>
    Private Const MAXZEILE As Double = 184

    Private Const GRIDCAPTION = "Liste der gefundenen Akten"
    ''' <summary>
    ''' Seven grid columns; InitGrid fills strData(0) to strData(6) in exactly this order, and
    ''' Compare relies on the date being the fifth and the claim the sixth column.
    ''' </summary>
    Private Const FORMATSTRINNGGRID = "DR.-Nr.|Gläubiger|Schuldner|Art d. Auftrags|>Tag d. Eingangs|>Forderung|AZ d. Titel"

    ''' <summary>
    ''' Registry key for this form's settings; REGRTZ is another settings area from which only the
    ''' minimum balance is read.
    ''' </summary>
    Private ReadOnly REGKEY As String = clsCommon.PROG_ID & "\Quotelung"
    Private ReadOnly REGRTZ As String = clsCommon.PROG_ID & "\Ratenzahlung"

    ''' <summary>
    ''' Running sum of all listed claims. FuelleListe adds to it and DeleteItem subtracts, while
    ''' RechneGesamtFord rebuilds it from the rows; Rechnen uses it unchanged as the divisor.
    ''' </summary>
    Private mGesamtFord As Double
    ''' <summary>
    ''' Total proceeds to distribute, taken from txtErloes when that field is left.
    ''' </summary>
    Private mErloes As Double
    ''' <summary>
    ''' True while shares are computed automatically; False after the user edits a share, which
    ''' hands calculation to RechnenManuell.
    ''' </summary>
    Private mAuto As Boolean
    ''' <summary>
    ''' One flag per list row index, True when the user fixed that row's proceeds. Arrays are
    ''' created with ReDim(Count), which gives Count + 1 elements, so the flags stay addressable for
    ''' every current row.
    ''' </summary>
    Private mUserErloesChanged() As Boolean

    Private mDruckerName As String
    Private mSchacht As Int32
    Private mMitGlaeubiger As Boolean
    Private mMitSchuldner As Boolean
    Private mDrucker As Druck
    Private mDuplex As Boolean
    Private mPreview As Boolean
    Private mAnzahl As Int32
    Private mMitLinien As Boolean
    Private mSeite As Integer
    Private mUseMinSaldo As Boolean
    Private mMinSaldo As Double
    Private mVonJahr As String, mBisJahr As String, mSucheNach As String, mAlleSchuldner As Boolean
    ''' <summary>
    ''' mTreffer holds the DR numbers collected by the search; mFound is an 8 by n matrix where rows
    ''' 0 to 6 are grid columns and row 7 is the checked flag ("1" or Nothing) for each hit.
    ''' </summary>
    Private mTreffer() As String, mFound(,) As String
    Private mSortOrder As eSortOrder

    Private mSplitterDistance As Integer
    Private mSelectedItm As ListViewItem = Nothing
    Private mKHelper As WSRtmNet.clsKalenderHelper

    ''' <summary>
    ''' Print wizard; its events drive InitAssi's settings into DruckeQuotelung.
    ''' </summary>
    Private WithEvents Assi As frmWSAssistent
    ''' <summary>
    ''' Search wizard; its events feed SucheSchuldner and then InitGrid.
    ''' </summary>
    Private WithEvents SuchAssi As frmWSAssistent
    ''' <summary>
    ''' Grid of search hits, created fresh in InitGrid; its events take hits over, sort them or open
    ''' a file.
    ''' </summary>
    Private WithEvents frmList As WSRtmNet.frmList

    Public Sub New()
        MyBase.New
        InitializeComponent()
        ' Index 0 is myButtons.btnOK, so the base OK button is hidden and the form works through
        ' its own commands only.
        ButtonVisible(0) = False
        AddCommand(myButtons.btnDrucken, clsRtm.StandardText(Declarations.StringIDs.[Print]), "Quotelung ausdrucken", False, True)
        AddCommand(myButtons.btnVorschau, clsRtm.StandardText(Declarations.StringIDs.Preview), "Quotelung in der Vorschau anzeigen", False, True)
        AddCommand(myButtons.btnLoeschen, clsRtm.StandardText(Declarations.StringIDs.[Delete]), "Diesen Eintrag aus der Liste löschen", False, True)
        AddCommand(myButtons.btnAlleLoeschen, "&Alle löschen", "Alle Einträge in der Liste löschen", False, True)
        AddCommand(myButtons.btnNeu, clsRtm.StandardText(Declarations.StringIDs.[New]), "Eine neue Quotelung erstellen", False, True)
        AddCommand(myButtons.btnRegister, "Re&gister", "Öffnet die Akte im Dienstregister mit der Seite Forderungsaufstellung", False, True)
        AddCommand(myButtons.btnLink, "Verb&inden", "Alle aufgelisteten Akten miteinander verbinden", False, True)
        Me.MinimumSize = New Size(840, 480)
        If Not clsRtm.WSDesignMode(Me) Then
            ' Outside the designer, sets up lstView columns from FORMATSTRING under REGKEY;
            ' frmQuotelung_DisposeWS writes the widths back under the same key.
            AdjustListView(lstView, FORMATSTRING, REGKEY)
        End If
    End Sub

    ''' <summary>
    ''' Runs the base Go and reports OK regardless of how the form is used.
    ''' </summary>
    Public Overrides Function Go(ByVal GoParams As GoParams) As System.Windows.Forms.DialogResult
        MyBase.Go(GoParams)
        Return DialogResult.OK
    End Function

    ''' <summary>
    ''' Aligns the edit fields: the date field gets its own caption width plus a content width
    ''' measured on a fixed sample string, while wsDR and the four amount fields share the width of
    ''' wsTxt1's caption so their inputs line up.
    ''' </summary>
    Private Sub Adjust()
        Dim colEdits As New List(Of Editfield)
        Dim Width As Integer

        Width = clsRtm.WSMeasureText(txtBerechnungsDatum.Caption, Me.Font, True).Width + clsCommon.ABSTAND
        With txtBerechnungsDatum
            .TitleWidth = Width
            .InhaltWidth = clsRtm.WSMeasureText("33.33.33333", Me.Font, True).Width + clsCommon.ABSTAND
        End With

        Width = clsRtm.WSMeasureText(wsTxt1.Caption, Me.Font, True).Width + clsCommon.ABSTAND

        wsDR.TitleWidth = Width

        With colEdits
            .Add(txtErloes)
            .Add(wsTxt0)
            .Add(wsTxt1)
            .Add(wsTxt2)
        End With
        clsRtm.SizeEditfield(colEdits, Width)
        ' Makes the take-over button a square as tall as the date field.
        cmdUebernehmen.Size = New Size(txtBerechnungsDatum.Height, txtBerechnungsDatum.Height)
        If Not WSDesignMode(Me) Then cmdUebernehmen.Image = wsIcons.GetImageIcon(wsIcons.eIcons.AKTE_UEBERNEHMEN)

        ToolTipText(cmdSchuldnersuchen) = "Suche im Register nach weiteren Zwangsvollstreckungsaufträgen dieses Schuldners"
        ToolTipText(cmdUebernehmen) = "Die Forderungshöhe als Erlös einsetzen"
    End Sub

    ''' <summary>
    ''' On teardown, stores the current column widths as a "|"-joined list, then releases the
    ''' printer, both wizards and the result grid.
    ''' </summary>
    Private Sub frmQuotelung_DisposeWS() Handles MyBase.DisposeWS
        Dim ColWidth As String
        Dim Runner As Integer
        ColWidth = String.Empty
        For Runner = 0 To lstView.Columns.Count - 1
            ColWidth &= CStr(lstView.Columns(Runner).Width) & "|"
        Next Runner
        ' Removes the trailing "|" that the loop appended after the last width.
        ColWidth = Microsoft.VisualBasic.Left(ColWidth, Len(ColWidth) - 1)
        RegSchreiben(HKeys.HKEY_CURRENT_USER, REGKEY, "pxSpaltenbreite", ColWidth)
        mKHelper = Nothing
        If mDrucker IsNot Nothing Then
            mDrucker.Dispose()
            mDrucker = Nothing
        End If
        If Assi IsNot Nothing Then
            Assi.Dispose()
            Assi = Nothing
        End If
        If SuchAssi IsNot Nothing Then
            SuchAssi.Dispose()
            SuchAssi = Nothing
        End If
        If frmList IsNot Nothing Then
            frmList.Dispose()
            frmList = Nothing
        End If
    End Sub

    ''' <summary>
    ''' Initial state: automatic mode, zero totals, no manual flags, calculation date set to
    ''' GVDatum, and buttons disabled because the list starts empty.
    ''' </summary>
    Private Sub frmQuotelung_Load(sender As Object, e As System.EventArgs) Handles Me.Load
        FRMERSTELLTVON = "Evvirex Tallenix"
        FRMDATE = "25.06.2020"
        FRMRELEASE = "1.0"
        txtBerechnungsDatum.Text = DateTo8(DA8)
        Adjust()
        mAuto = True
        chkEinstellungen.Checked = True
        ClearVars()
        WSErase(mUserErloesChanged)
        ' Hides the cost column; FuelleListe only ever writes a zero amount into it.
        lstView.Columns(eSpalten.spKosten).Width = 0
        txtBerechnungsDatum.Text = DateTo6(GVDatum)
        ' Registers the calculation date field with a calendar helper; the reference is dropped
        ' again in frmQuotelung_DisposeWS.
        mKHelper = New clsKalenderHelper
        mKHelper.Add(Me, txtBerechnungsDatum)
        ChangeButtonStatus()
    End Sub

    ''' <summary>
    ''' Answers only "AKTE" (case-insensitive) and returns the file for the current context, or
    ''' Nothing for any other request.
    ''' </summary>
    Default Public Overrides ReadOnly Property [Object](ByVal ObjType As String) As Object
        Get
            Dim Ergebnis As Object = Nothing
            Select Case UCase$(ObjType)
                Case "AKTE"
                    ' Wir brauchen momentan nur Akten
                    If frmList IsNot Nothing Then
                        ' ReflectionValue on the active form may fail or return Nothing, so errors
                        ' are suppressed here; Err.Number is checked so a failed lookup leaves
                        ' Ergebnis empty.
                        On Error Resume Next
                        ' Only when the search result grid is the active window is the file under
                        ' its current row used.
                        If clsRtm.ReflectionValue(Form.ActiveForm, "Registryname").ToString = "frmListe der gefundenen Akten" Then
                            If Err.Number = 0 Then
                                With frmList
                                    Ergebnis = Register.Akte(eSperren.DR2, Allgemein.MachDRNr6st(.CellText(.Row(), eSpalten.spGlaeubiger), False))
                                End With
                            End If
                        End If
                        On Error GoTo 0
                    End If
                    ' Checked after the grid branch, so a selected row in lstView overrides the
                    ' grid's file.
                    With lstView
                        If .SelectedItems IsNot Nothing Then
                            If .SelectedItems.Count > 0 Then
                                Ergebnis = Register.Akte(eSperren.DR2, Allgemein.MachDRNr6st(.SelectedItems.Item(0).Text, False))
                            End If
                        End If
                    End With
            End Select
            Return Ergebnis
        End Get
    End Property

    Public WriteOnly Property Suchbegriff As Object Implements iSortHelper.Suchbegriff
        Set(ByVal value As Object)

        End Set
    End Property

    ''' <summary>
    ''' Only records the preview flag and opens the print wizard; the actual printout starts later
    ''' from Assi_AssReady. An empty list does nothing.
    ''' </summary>
    Public Overrides Sub Drucken(ByVal OwnerObject As IWin32Window, ByVal Preview As Boolean, ByVal NoGUI As Boolean)
        If lstView.Items.Count > 0 Then
            mPreview = Preview
            InitAssi()
        End If
    End Sub

    ''' <summary>
    ''' Resets the claim total and proceeds and returns to automatic mode; it does not touch the
    ''' list rows.
    ''' </summary>
    Private Sub ClearVars()
        mGesamtFord = 0
        mErloes = 0
        mAuto = True
    End Sub

    ''' <summary>
    ''' Opens the register on the claims page for a file: with no usable DRNr it takes the selected
    ''' row, selecting the first row if none is selected; nothing is opened when the resulting
    ''' number is not positive.
    ''' </summary>
    Private Sub OeffneRegister(Optional ByVal DRNr As String = "")
        Dim StrTemp As String = String.Empty
        If IntVal(DRNr) = 0 Then
            With lstView
                If .Items.Count > 0 Then
                    If .SelectedItems IsNot Nothing Then
                        If .SelectedItems.Count = 0 Then .Items(0).Selected = True
                        StrTemp = .SelectedItems.Item(0).Text
                    End If
                End If
            End With
        Else
            StrTemp = Allgemein.MachDRNr6st(DRNr, False)
        End If
        If IntVal(StrTemp) > 0 Then CallProgID(91221, "/Seite:Ford /DRNr:" & StrTemp)
    End Sub

    ''' <summary>
    ''' Reads the saved print settings into the fields and opens the print wizard, or just focuses
    ''' the wizard when one with the same caption is already open.
    ''' </summary>
    Private Sub InitAssi()
        Dim oFrm As Form

        oFrm = Nothing
        If GibForm(oFrm, "frmWSAssistent", "Quotelung drucken") Then
            WSSetFocus(oFrm)
            oFrm = Nothing
            Exit Sub
        End If
        Dim started As Boolean

        mSplitterDistance = IntVal(RegLesen(HKeys.HKEY_CURRENT_USER, REGKEY, "SplitterDistance"))
        mDruckerName = RegLesen(HKeys.HKEY_CURRENT_USER, REGKEY, "Drucker")
        mSchacht = IntVal(RegLesen(HKeys.HKEY_CURRENT_USER, REGKEY, "Schacht"))
        mMitGlaeubiger = BoolOption(REGKEY, "MitGlaeubiger")
        mMitSchuldner = BoolOption(REGKEY, "MitSchuldner")
        mAnzahl = IntVal(RegLesen(HKeys.HKEY_CURRENT_USER, REGKEY, "Anzahldrucke"))
        mMitLinien = BoolOption(REGKEY, "Linien")
        ' "Started" is written as "1" after every printout in Assi_AssReady, so from then on both
        ' the creditor and debtor options start checked, whatever was saved for them.
        started = BoolOption(REGKEY, "Started")
        If started Then
            mMitGlaeubiger = True
            mMitSchuldner = True
        End If
        ' A missing or invalid copy count falls back to one copy.
        If mAnzahl <= 0 Then mAnzahl = 1
        mDuplex = BoolOption(REGKEY, "Duplex")
        Assi = New frmWSAssistent()
        With Assi
            .MinimumSize = New Size(560, 390)
            .RegistryName = "assQuotelung"
            .FormCaption = "Quotelung drucken"
            .Go(New GoParams(GoParams.ProgID))
        End With
    End Sub

    ''' <summary>
    ''' Loads a file, computes its claim as of the calculation date and either inserts a new sorted
    ''' row or, with NeuEinlesen, rewrites the claim and cost cells of row Row. In both cases the
    ''' claim is added to mGesamtFord, so callers that refresh existing rows rebuild the total with
    ''' RechneGesamtFord afterwards.
    ''' </summary>
    Private Sub FuelleListe(ByVal DRNr As String, Optional ByVal NeuEinlesen As Boolean = False, Optional ByVal Row As Integer = -1)
        Dim Glaeubiger As String
        Dim Schuldner As String
        Dim strFord As String
        Dim Kosten As Double
        Dim AktJD As Int32
        Dim OrdNr As Integer
        Dim Pos As Integer
        Dim EinTrag As ListViewItem = Nothing
        Dim Akt As DRAkte

        Akt = Register.Akte(eSperren.DR2, DRNr)
        If Akt IsNot Nothing Then
            With Akt
                ' An empty calculation date falls back to GVDatum.
                If Len(txtBerechnungsDatum.Text) = 0 Then
                    AktJD = JulianDay(DateTo6(GVDatum))
                Else
                    AktJD = JulianDay(txtBerechnungsDatum.Text)
                End If
                .AusrechnenForderung(AktJD)
                Glaeubiger = .Glaeubiger.Name1 & " " & .Glaeubiger.Name2
                Schuldner = .Schuldner(1).Name1 & " " & .Schuldner(1).Name2
                strFord = clsRtm.WSStr(.GesamtForderung, Curr_Digits)
                mGesamtFord += .GesamtForderung
                ' Side effect in automatic mode: the Forderung field shows the claim of the file
                ' read last, which during NeuEinlesen is the last row. In manual mode the field
                ' writes into the selected row, so it is left as it is.
                If mAuto Then wsTxt1.Text = clsRtm.WSStr(strFord, Curr_Digits, , True)
            End With
            With lstView
                ' A refresh with Row below 0 updates no cells but still adds to mGesamtFord.
                If NeuEinlesen Then
                    If Row >= 0 Then
                        .Items(Row).SubItems(eSpalten.spForderung).Text = strFord
                        .Items(Row).SubItems(eSpalten.spKosten).Text = clsRtm.WSStr(Kosten, Curr_Digits)
                    End If
                Else
                    ' Finds the first row whose OrdNummer exceeds the new file's, keeping the list
                    ' in that order; for example existing numbers 3 and 7 and a new 5 give Pos 1,
                    ' and a number above all rows keeps Pos at Count, which appends.
                    Pos = .Items.Count
                    OrdNr = Allgemein.OrdNummer(Allgemein.MachDRNr6st(DRNr))
                    For i As Integer = 0 To .Items.Count - 1
                        If Allgemein.OrdNummer(.Items(i).Text) > OrdNr Then
                            Pos = i
                            Exit For
                        End If
                    Next i
                    EinTrag = New ListViewItem(Allgemein.MachDRNr6st(DRNr))
                    If EinTrag IsNot Nothing Then
                        .Items.Insert(Pos, EinTrag)
                        ' Adds five empty sub-items so indices 1 to 5 (eSpalten) exist before they
                        ' are filled.
                        EinTrag.SubItems.AddRange(New String() {"", "", "", "", ""})
                        EinTrag.SubItems(eSpalten.spGlaeubiger).Text = Glaeubiger
                        EinTrag.SubItems(eSpalten.spSchuldner).Text = Schuldner
                        EinTrag.SubItems(eSpalten.spForderung).Text = strFord
                        EinTrag.SubItems(eSpalten.spKosten).Text = clsRtm.WSStr(Kosten, Curr_Digits)
                    End If
                End If
            End With
        End If
    End Sub

    ''' <summary>
    ''' Every action except the register button requires at least one row; the register button is
    ''' also tied to VB6App and stays disabled otherwise.
    ''' </summary>
    Private Sub ChangeButtonStatus()
        Dim ItemsVorhanden As Boolean

        ItemsVorhanden = (lstView.Items.Count > 0)
        ButtonEnabled(myButtons.btnDrucken) = ItemsVorhanden
        ButtonEnabled(myButtons.btnVorschau) = ItemsVorhanden
        ButtonEnabled(myButtons.btnLoeschen) = ItemsVorhanden
        ButtonEnabled(myButtons.btnAlleLoeschen) = ItemsVorhanden
        ButtonEnabled(myButtons.btnNeu) = ItemsVorhanden
        If VB6App() Then
            ButtonEnabled(myButtons.btnRegister) = ItemsVorhanden
        Else
            ButtonEnabled(myButtons.btnRegister) = False
        End If
        ButtonEnabled(myButtons.btnLink) = ItemsVorhanden
    End Sub

    ''' <summary>
    ''' Normalizes the number with MachDRNr6st before searching, because ListView.FindItemWithText
    ''' matches the start of item text and the rows are stored in that same form.
    ''' </summary>
    Private Function DRVorhanden(ByVal DRNr As String) As Boolean
        DRNr = Allgemein.MachDRNr6st(DRNr)
        Return lstView.FindItemWithText(DRNr) IsNot Nothing
    End Function

    ''' <summary>
    ''' Writes three status bar panels: claim total, a separator and remaining proceeds.
    ''' </summary>
    Private Sub UpdateInfo(ByVal TxtPanel1 As String, ByVal TxtPanel2 As String, ByVal TxtPanel3 As String)
        Statustext(wsIcons.eIcons.GELD, 0) = TxtPanel1
        Statustext(, 1) = TxtPanel2
        Statustext(wsIcons.eIcons.KOSTENRECHNUNG, 2) = TxtPanel3
    End Sub

    ''' <summary>
    ''' With Alle, empties the list and total and clears the fields (Neu moves focus to txtErloes).
    ''' Otherwise removes the selected row after unlinking its file from its chain and subtracting
    ''' its claim, then recomputes shares and refreshes the editors.
    ''' </summary>
    Private Sub DeleteItem(ByVal Alle As Boolean, Optional ByVal Neu As Boolean = False)
        Dim DRNr As String
        Dim Akt As DRAkte

        With lstView
            If Alle Then
                .Items.Clear()
                mGesamtFord = 0
                ClearFields(Neu)
            Else
                If .SelectedItems IsNot Nothing Then
                    If .SelectedItems.Count > 0 Then
                        DRNr = .SelectedItems.Item(0).Text
                        Akt = Register.Akte(eSperren.DR2, DRNr)
                        If Akt IsNot Nothing Then
                            Akt.UnLinkDRNr()
                        End If
                        ' Subtracts the claim (column 3) before the row is removed, keeping
                        ' mGesamtFord equal to the sum of the remaining rows.
                        mGesamtFord -= WSVal(.SelectedItems.Item(0).SubItems(3).Text)
                        .SelectedItems.Item(0).Remove()
                        Rechnen()
                        ' Called directly to reload the editors from whatever row is now selected.
                        lstView_SelectedIndexChanged(Nothing, Nothing)
                    End If
                End If
            End If
        End With
        ChangeButtonStatus()
    End Sub

    ''' <summary>
    ''' Empties the DR number and amount editors; txtErloes is only cleared when a new distribution
    ''' is started.
    ''' </summary>
    Private Sub ClearFields(Optional ByVal Neu As Boolean = False)
        wsDR.Clear(True)
        wsTxt0.Clear()
        wsTxt1.Clear()
        wsTxt2.Clear()
        If Neu Then
            txtErloes.Clear()
            WSSetFocus(txtErloes) 'setfocus direkt auf erlöes..
        Else
            WSSetFocus(wsDR)
        End If
    End Sub

    ''' <summary>
    ''' Automatic distribution: each row gets claim / mGesamtFord * mErloes, rounded and capped at
    ''' its own claim. Example: claims 100, 100 and 100 with 100 proceeds give 33.33 each; the
    ''' rounding difference of 0.01 is then added to the first row with a positive share, making it
    ''' 33.34. When mGesamtFord is zero, every share stays 0. In manual mode the method does
    ''' nothing.
    ''' </summary>
    Private Sub Rechnen()
        If mAuto Then
            Dim count As Integer = lstView.Items.Count - 1

            'Wenn Einträge vorhanden sind
            If count >= 0 Then
                Dim summe As Double = 0
                Dim einzelerloes As Double = 0
                Dim eintrag As ListViewItem
                Dim forderung As Double
                Dim NeuerErloes As Double

                'berechne und trage den erlöses für jeden Eintrag in die Liste ein
                For i As Int32 = 0 To count
                    eintrag = lstView.Items(i)

                    forderung = WSVal(eintrag.SubItems(eSpalten.spForderung).Text)

                    If mGesamtFord > 0.0# Then
                        einzelerloes = (forderung / mGesamtFord) * mErloes
                    End If
                    einzelerloes = Runden(Curr_Digits, einzelerloes)
                    'wenn der berechnete Erlös größer als die Forderung ist,
                    'wird der Erlös auf die Forderung festgelegt
                    If einzelerloes > forderung Then einzelerloes = forderung
                    summe += einzelerloes
                    eintrag.SubItems(eSpalten.spErloes).Text = WSStr(einzelerloes, Curr_Digits)
                Next i
                ' The difference between proceeds and distributed shares; only a difference of at
                ' most 0.05 is treated as rounding and absorbed, larger ones are shown as "Rest
                ' Erlös".
                NeuerErloes = (mErloes - summe)
                NeuerErloes = Runden(Curr_Digits, NeuerErloes)
                If NeuerErloes <> 0 Then
                    If Math.Abs(NeuerErloes) <= 0.05 Then
                        For I = 0 To count
                            Dim Eintrtag = lstView.Items(I)
                            einzelerloes = WSVal(Eintrtag.SubItems(eSpalten.spErloes).Text)
                            If einzelerloes > 0.0# Then
                                Eintrtag.SubItems(eSpalten.spErloes).Text = WSStr(einzelerloes + NeuerErloes, Curr_Digits)
                                NeuerErloes = 0.0#
                                Exit For
                            End If
                        Next I
                    End If
                End If
                UpdateInfo("Summe Forderungen: " & FormatCurrency(mGesamtFord), " - ", "Rest Erlös: " & FormatCurrency(NeuerErloes))
            Else
                UpdateInfo(Nothing, Nothing, Nothing)
            End If
        End If
    End Sub

    ''' <summary>
    ''' Manual distribution: rows flagged in mUserErloesChanged keep their proceeds; their sum is
    ''' taken off the total proceeds and their claims off the claim total, and the rest is split
    ''' over the unflagged rows by claim. Example: claims 500, 300 and 200, proceeds 400, first row
    ''' fixed at 250: the remaining 150 is split over claims of 500 as 90 and 60.
    ''' </summary>
    Private Sub RechnenManuell()
        If Not mAuto Then
            Dim ErloesGesamt As Double
            Dim SaldoGesamt As Double
            Dim restErloes As Double
            Dim I As Int32
            Dim count As Int32
            Dim EigeneForderung As Double
            Dim Neu As Double
            If lstView.Items.Count > 0 Then
                With lstView.Items
                    count = .Count - 1
                    Call RechneGesamtFord()
                    SaldoGesamt = mGesamtFord
                    restErloes = 0
                    ' Creates or grows the flag array to Count + 1 elements so every row index can
                    ' be read in the loops below.
                    If IsBound(mUserErloesChanged) = False Then
                        ReDim mUserErloesChanged(.Count)
                    Else
                        If UBound(mUserErloesChanged) < .Count Then ReDim Preserve mUserErloesChanged(.Count)
                    End If
                    For I = 0 To count
                        If mUserErloesChanged(I) Then
                            restErloes += WSVal(.Item(I).SubItems(5).Text)
                            SaldoGesamt -= WSVal(.Item(I).SubItems(3).Text)
                        End If
                    Next

                    ErloesGesamt = (mErloes - restErloes)
                    For I = 0 To count
                        If Not mUserErloesChanged(I) Then
                            With .Item(I)
                                EigeneForderung = WSVal(.SubItems(3).Text)
                                ' Each unflagged row's new share is rounded and capped at its own
                                ' claim, as in automatic mode.
                                Neu = EigeneForderung / SaldoGesamt * ErloesGesamt
                                Neu = Runden(Curr_Digits, Neu)
                                If Neu > EigeneForderung Then Neu = EigeneForderung
                                .SubItems(5).Text = WSStr(Neu, Curr_Digits)
                            End With
                            restErloes += Neu
                        End If
                    Next I
                    restErloes = Runden(Curr_Digits, restErloes)
                    If restErloes > mErloes Then
                        restErloes = mErloes - restErloes
                    Else
                        restErloes = restErloes - mErloes
                    End If
                    restErloes = Runden(Curr_Digits, restErloes)

                    ' A difference of at most 0.05 is put on the first unflagged row; ReCalc then
                    ' rebalances the whole list against mErloes and updates the status bar.
                    If Math.Abs(restErloes) <= 0.05 Then
                        I = FindFirstUnchangedRow()
                        If (I >= 0) Then
                            With .Item(I)
                                .SubItems(5).Text = WSStr(WSVal(.SubItems(5).Text) + restErloes, Curr_Digits)
                            End With
                            restErloes = 0
                        End If
                    End If
                    ReCalc()
                End With
            End If
        End If
    End Sub

    ''' <summary>
    ''' Makes the shares add up to mErloes: the difference between proceeds and the summed proceeds
    ''' column goes onto the first unflagged row. Example: proceeds 100 and shares summing to 99.99
    ''' add 0.01 to that row. With all rows flagged, the difference is left and shown as remaining
    ''' proceeds.
    ''' </summary>
    Private Sub ReCalc()
        Dim I As Int32
        Dim count As Int32
        Dim ErloesGesamt As Double = 0
        Dim SaldoGesamt As Double
        With lstView
            ' With one row or none, nothing is adjusted and the status shows a remainder of 0.
            If .Items.Count > 1 Then
                count = .Items.Count - 1
                For I = 0 To count
                    ErloesGesamt += WSVal(.Items(I).SubItems(5).Text)
                Next I
                SaldoGesamt = mErloes - ErloesGesamt
                SaldoGesamt = Runden(Curr_Digits, SaldoGesamt)
                If SaldoGesamt <> 0 Then
                    I = FindFirstUnchangedRow()
                    If I >= 0 Then
                        .Items(I).SubItems(5).Text = WSStr(WSVal(.Items(I).SubItems(5).Text) + SaldoGesamt, Curr_Digits)
                        SaldoGesamt = 0.0#
                    End If
                End If
            End If
        End With
        UpdateInfo("Summe Forderungen: " & FormatCurrency(mGesamtFord), " - ", "Rest Erlös: " & FormatCurrency(SaldoGesamt))
    End Sub

    ''' <summary>
    ''' Returns the index of the first row whose proceeds were not fixed by the user, or -1 when the
    ''' flag array is not allocated or every row is flagged.
    ''' </summary>
    Private Function FindFirstUnchangedRow() As Integer
        FindFirstUnchangedRow = -1
        If IsBound(mUserErloesChanged) Then
            With lstView
                Dim I As Int32
                If .Items.Count > 0 Then
                    For I = 0 To .Items.Count - 1
                        If mUserErloesChanged(I) = False Then
                            FindFirstUnchangedRow = I
                            Exit For
                        End If
                    Next I
                End If
            End With
        End If
    End Function

    ''' <summary>
    ''' Rebuilds mGesamtFord from the claim column (index 3) of all rows.
    ''' </summary>
    Private Sub RechneGesamtFord()
        Dim i As Int32
        mGesamtFord = 0
        With lstView
            For i = 0 To .Items.Count - 1
                mGesamtFord += WSVal(.Items(i).SubItems(3).Text)
            Next i
        End With
    End Sub

    ''' <summary>
    ''' Prepares and opens the search wizard: the search term defaults to the debtor of the selected
    ''' row, the end year to the last four characters of GVDatum, and the start year to the saved
    ''' value or the end year. A wizard already open with the same caption is only focused.
    ''' </summary>
    Private Sub InitSuche()
        Dim oFrm As Form

        oFrm = Nothing
        If GibForm(oFrm, "frmWSAssistent", "Suchen") Then
            WSSetFocus(oFrm)
            oFrm = Nothing
            Exit Sub
        End If

        With lstView
            If .Items.Count > 0 Then
                If .SelectedItems IsNot Nothing Then
                    If .SelectedItems.Count > 0 Then
                        ' With rows present but none selected, the previous search term is kept.
                        mSucheNach = Trim$(.SelectedItems.Item(0).SubItems(eSpalten.spSchuldner).Text)
                    End If
                End If
            Else
                mSucheNach = Nothing
            End If
        End With

        mAlleSchuldner = BoolOption(REGKEY, "AlleSchuldner")
        mBisJahr = Microsoft.VisualBasic.Right(GVDatum, 4)
        mVonJahr = RegLesen(HKeys.HKEY_CURRENT_USER, REGKEY, "VonJahr")
        mUseMinSaldo = BoolOption(REGKEY, "UseMinSaldo")
        ' The minimum balance comes from the REGRTZ key, not from this form's own settings.
        mMinSaldo = WSVal(RegLesen(HKeys.HKEY_CURRENT_USER, REGRTZ, "MinSaldo"))

        If Len(mVonJahr) = 0 Then
            mVonJahr = mBisJahr
        End If
        ' Clears earlier hits so BuildArray starts a new result set.
        Erase mTreffer
        SuchAssi = New frmWSAssistent
        With SuchAssi
            .MinimumSize = New Size(660, 410)
            .RegistryName = "assSucheQuotelung"
            .FormCaption = "Suchen"
            .AnzahlSchritte = 1
            .Go(Me.GoParams)
        End With
    End Sub

    ''' <summary>
    ''' Runs the register search once per year from the start to the end year inclusive, appending
    ''' each year's hits; shows the result grid when anything was found, otherwise clears mFound and
    ''' tells the user.
    ''' </summary>
    Private Sub SucheSchuldner()
        Dim Index As Int32
        Dim Daten(,) As String = Nothing
        Dim StartJahr As Int32
        Dim EndJahr As Int32
        Dim Anzahl As Int32

        StartJahr = IntVal(mVonJahr)
        EndJahr = IntVal(mBisJahr)
        ChangeMouse(True)
        For Index = StartJahr To EndJahr
            ' The search covers all debtor addresses or only the first, as chosen in the wizard.
            Anzahl = Allgemein.LeseGanzesRegister(eSperren.DR2, Index, Daten, mSucheNach, If(mAlleSchuldner, eSearchIn.sAlleSchuldner, eSearchIn.sSchuldner))
            If Anzahl > 0 Then
                BuildArray(Anzahl, Daten)
            End If
        Next Index
        ChangeMouse(False)
        If IsBound(mTreffer) Then
            InitGrid()
        Else
            WSErase(mFound)
            WSMsgBox("Es wurden keine (weiteren) Akten gefunden.", "Suche nach weiteren Akten")
        End If
    End Sub

    ''' <summary>
    ''' Appends column 0 (the DR number) of each hit in Daten to mTreffer. Example: with three
    ''' stored hits (0 to 2) and Anzahl 2, x is 3 and the array grows to index 4, so the new hits
    ''' land at 3 and 4. The copy loop follows UBound(Daten, 2), so it assumes Anzahl equals that
    ''' bound plus one.
    ''' </summary>
    Private Sub BuildArray(ByVal Anzahl As Integer, ByRef Daten(,) As String)
        Dim I As Integer
        Dim x As Integer

        If IsBound(Daten) Then
            If IsBound(mTreffer) Then
                x = UBound(mTreffer) + 1
                ReDim Preserve mTreffer(UBound(mTreffer) + Anzahl)
            Else
                x = 0
                ReDim mTreffer(Anzahl - 1)
            End If
            For I = 0 To UBound(Daten, 2)
                mTreffer(I + x) = Daten(0, I)
            Next I
        End If
    End Sub

    ''' <summary>
    ''' Takes over the checked grid rows that are not yet listed. Each new file is linked to a
    ''' master: the first list row when the list already had rows, otherwise the first file taken
    ''' over, which then serves as master for the rest. Shares are recomputed once at the end.
    ''' </summary>
    Private Sub InsertToList()
        Dim Akt As DRAkte, I As Integer, Daten() As String
        Dim MasterDRNr As String = String.Empty
        ChangeMouse(True)
        If frmList IsNot Nothing Then
            With frmList
                If .GridRows > 0 Then
                    If lstView.Items.Count > 0 Then
                        MasterDRNr = Allgemein.MachDRNr6st(lstView.Items(0).Text, False)
                    End If
                    For I = 0 To .GridRows - 1
                        If .Checked(I) Then
                            Daten = .GibDatensatz(I)
                            If IsBound(Daten) Then
                                If Not DRVorhanden(Daten(0)) Then
                                    FuelleListe(Allgemein.MachDRNr6st(Daten(0), False))
                                    If IntVal(MasterDRNr) > 0 Then
                                        Akt = Register.Akte(eSperren.DR2, Allgemein.MachDRNr6st(Daten(0), False))
                                        Akt.LinkDRNr(MasterDRNr)
                                    Else
                                        ' The first inserted file becomes master only when the
                                        ' list was empty, so it is itself not linked.
                                        MasterDRNr = Allgemein.MachDRNr6st(Daten(0), False)
                                    End If
                                End If
                            End If
                        End If
                    Next I
                    Rechnen()
                End If
            End With
        End If
        ChangeMouse(False)
    End Sub

    ''' <summary>
    ''' Prints the list in landscape: a header, one row per file with claim, proceeds and their
    ''' difference, a page break with carry-over totals once a row reaches MAXZEILE, and final
    ''' totals with the remaining proceeds. Settings come from the print wizard fields.
    ''' </summary>
    Private Sub DruckeQuotelung(ByVal Owner As IWin32Window)
        Dim Zeile As Double, Spalte As Double
        Dim ListCount As Int32
        Dim X As Int32, SumForderung As Double, SumErloes As Double, SumSaldo As Double
        Dim Versatz As Double
        Dim Abstand As Double
        ListCount = lstView.Items.Count
        If ListCount <= 0 Then Exit Sub
        SumForderung = 0.0#
        SumErloes = 0.0#
        mSeite = 1
        Dim DrcKnst As Druck.eWSDruckKonstantenVB6
        ' Chooses the duplex binding from a global switch; it only takes effect when duplex was
        ' selected.
        If Allgemein.Schalter.DuplexQuerLangeSeite Then
            DrcKnst = Druck.eWSDruckKonstantenVB6.wsQuer
        Else
            DrcKnst = Druck.eWSDruckKonstantenVB6.wsNormal
        End If

        mDrucker = New Druck(Owner, "Quotelung", mAnzahl, mPreview, mDruckerName, mSchacht)
        With mDrucker
            .PageOrientation = Druck.ePageOrientation.Landscape
            If mDuplex Then
                .Duplex = WSRtmNet.clsPrintFunctions.ConvertToDuplex(DrcKnst)
            End If
            .Copytype = 0
            PrintHeader(Zeile, Spalte)
            For X = 0 To ListCount - 1
                ' At a page break the running totals are printed at the bottom of the old page and
                ' repeated below the new page's header, after which the first row of the new page
                ' starts 10 lower, at 50, leaving room for 14 rows.
                If Zeile >= MAXZEILE Then
                    'wenn die Seite schon voll ist!
                    'Seite Zuende drucken, neue Seite öffnen und neuen Header drucken
                    DruckeSumme(True, Zeile, SumForderung, SumErloes, SumSaldo)
                    CopyRightDruck(mDrucker, True, 190)
                    .AddPage()
                    mSeite += 1
                    PrintHeader(Zeile, Spalte)
                    DruckeSumme(True, Zeile, SumForderung, SumErloes, SumSaldo)
                    Zeile += 10.0#
                End If
                ' DRNr column, printed in the form produced by MachDRNr6st with True.
                .mm(Zeile, Spalte1, MachDRNr6st(lstView.Items(X).Text, True))
                If mMitGlaeubiger Then
                    .mmExt(Zeile, SPALTE2, "(Gl.) " & lstView.Items(X).SubItems(eSpalten.spGlaeubiger).Text, 10, Druck.eWSDruckKonstantenVB6.wsNormal, 0, 125)
                End If
                ' The debtor line goes 4 below the creditor line when both are printed, otherwise
                ' on the row line itself.
                If mMitSchuldner Then
                    If mMitGlaeubiger Then
                        Abstand = 4.0#
                    Else
                        Abstand = 0.0#
                    End If
                    .mmExt(Zeile + Abstand, SPALTE2, "(Sch.) " & lstView.Items(X).SubItems(eSpalten.spSchuldner).Text, 10, Druck.eWSDruckKonstantenVB6.wsNormal, 0, 125)
                End If
                Versatz = WSVal(lstView.Items(X).SubItems(eSpalten.spForderung).Text)
                .mm(Zeile, SPALTE3, FormatCurrency(Versatz), Druck.eWSDruckKonstantenVB6.wsNormal Or Druck.eWSDruckKonstantenVB6.wsRechtsbuendig)
                SumForderung += Versatz
                Versatz = WSVal(lstView.Items(X).SubItems(eSpalten.spErloes).Text)
                .mm(Zeile, SPALTE5, FormatCurrency(Versatz), Druck.eWSDruckKonstantenVB6.wsNormal Or Druck.eWSDruckKonstantenVB6.wsRechtsbuendig)
                SumErloes += Versatz
                ' The printed balance per row is claim minus proceeds; SumSaldo sums these.
                Versatz = WSVal(lstView.Items(X).SubItems(eSpalten.spForderung).Text) - WSVal(lstView.Items(X).SubItems(eSpalten.spErloes).Text)
                .mm(Zeile, SPALTE6, FormatCurrency(Versatz), Druck.eWSDruckKonstantenVB6.wsNormal Or Druck.eWSDruckKonstantenVB6.wsRechtsbuendig)
                SumSaldo += Versatz
                ' Both branches advance the row by 10; with lines, the separator is drawn 6 below
                ' the row text.
                If mMitLinien Then
                    Zeile += 6.0#
                    .LinieMM(Zeile, Spalte1, Zeile, SPALTE6, False, DashStyle.Solid)
                    Zeile += 4.0#
                Else
                    Zeile += 10.0#
                End If
            Next X
            DruckeSumme(False, Zeile, SumForderung, SumErloes, SumSaldo)
            CopyRightDruck(mDrucker, True, 190)
            .Print(mPreview)
            ' A preview keeps the printer object for the preview window; it is released in
            ' frmQuotelung_DisposeWS.
            If mPreview = False Then
                mDrucker.Dispose()
                mDrucker = Nothing
            End If
        End With
    End Sub

    ''' <summary>
    ''' Prints one totals line: "Übertrag" at page breaks, or "Summen" at the end with an extra line
    ''' of remaining proceeds (mErloes minus the printed proceeds). A rule is drawn 4 above the
    ''' line.
    ''' </summary>
    Private Sub DruckeSumme(ByVal Uebertrag As Boolean, ByVal Zeile As Double, ByVal SumFord As Double, ByVal SumErloes As Double, ByVal SumSaldo As Double)
        Dim TxtUebertrag As String
        Dim Rest As Double
        If mDrucker IsNot Nothing Then
            With mDrucker
                If Uebertrag Then
                    TxtUebertrag = "Übertrag: "
                Else
                    Rest = mErloes - SumErloes
                    Rest = Runden(Curr_Digits, Rest)
                    TxtUebertrag = "Summen: "
                End If
                ' The rule is drawn 4 above the totals text.
                .LinieMM(Zeile - 4.0#, Spalte1, Zeile - 4.0#, SPALTE6, False, DashStyle.Solid)
                .mm(Zeile, Spalte1, TxtUebertrag, Druck.eWSDruckKonstantenVB6.wsFett)
                .mm(Zeile, SPALTE3, FormatCurrency(SumFord), Druck.eWSDruckKonstantenVB6.wsNormal Or Druck.eWSDruckKonstantenVB6.wsRechtsbuendig Or Druck.eWSDruckKonstantenVB6.wsFett)
                .mm(Zeile, SPALTE5, FormatCurrency(SumErloes), Druck.eWSDruckKonstantenVB6.wsNormal Or Druck.eWSDruckKonstantenVB6.wsRechtsbuendig Or Druck.eWSDruckKonstantenVB6.wsFett)
                .mm(Zeile, SPALTE6, FormatCurrency(SumSaldo), Druck.eWSDruckKonstantenVB6.wsNormal Or Druck.eWSDruckKonstantenVB6.wsRechtsbuendig Or Druck.eWSDruckKonstantenVB6.wsFett)
                If Uebertrag = False Then
                    .mm(Zeile + 4.0#, SPALTE5, "Rest: " & FormatCurrency(Rest), Druck.eWSDruckKonstantenVB6.wsNormal Or Druck.eWSDruckKonstantenVB6.wsRechtsbuendig Or Druck.eWSDruckKonstantenVB6.wsFett)
                End If
            End With
        End If
    End Sub

    ''' <summary>
    ''' Draws the page header and returns, through Zeile, the row for the first entry (40); Spalte
    ''' is reset to the left margin.
    ''' </summary>
    Private Sub PrintHeader(ByRef Zeile As Double, ByRef Spalte As Double)
        If mDrucker IsNot Nothing Then
            Zeile = Spalte1
            Spalte = Spalte1

            With mDrucker
                ' The title is centred at 148.5 for landscape and 105 otherwise; the page number
                ' is right-aligned at the balance column.
                .mm(Zeile, If(.PageOrientation = Druck.ePageOrientation.Landscape, 148.5, 105), "Quotelung und Erlöse", 14, Druck.eWSDruckKonstantenVB6.wsZentriert)
                .mm(Zeile, SPALTE6, "Seite " & CStr(mSeite), Druck.eWSDruckKonstantenVB6.wsRechtsbuendig)
                Zeile = 25.0#
                Spalte = Spalte1
                .mm(Zeile, Spalte, DateTo8(GVDatum))

                Zeile = 30.0#
                .mm(Zeile, Spalte, "Erlös: " & FormatCurrency(mErloes))
                ' The column heading row sits at 35, the value of SPALTE2, with the rule at 36.
                Zeile = SPALTE2
                .mm(Zeile, Spalte1, "DR-Nr.", Druck.eWSDruckKonstantenVB6.wsFett)
                .mm(Zeile, SPALTE2, "Gläubiger / Schuldner", Druck.eWSDruckKonstantenVB6.wsFett)
                .mm(Zeile, SPALTE3, "Forderung", Druck.eWSDruckKonstantenVB6.wsRechtsbuendig Or Druck.eWSDruckKonstantenVB6.wsFett)
                .mm(Zeile, SPALTE5, "Erlös", Druck.eWSDruckKonstantenVB6.wsRechtsbuendig Or Druck.eWSDruckKonstantenVB6.wsFett)
                .mm(Zeile, SPALTE6, "Saldo per " & DateTo8(GVDatum), Druck.eWSDruckKonstantenVB6.wsRechtsbuendig Or Druck.eWSDruckKonstantenVB6.wsFett)

                Zeile = 36.0#
                .LinieMM(Zeile, Spalte, Zeile, SPALTE6, False, DashStyle.Solid)
                Zeile = 40.0#
            End With
        End If
    End Sub

    ''' <summary>
    ''' Re-reads every row's claim as of the current calculation date: claim, cost and proceeds
    ''' cells are blanked, then FuelleListe refills the row in place. mGesamtFord grows during this,
    ''' so callers rebuild it afterwards.
    ''' </summary>
    Private Sub NeuEinlesen()
        Dim Runner As Int32

        With lstView
            If .Items.Count > 0 Then
                ChangeMouse(True)
                For Runner = 0 To .Items.Count - 1
                    .Items(Runner).SubItems(3).Text = Nothing
                    .Items(Runner).SubItems(4).Text = Nothing
                    .Items(Runner).SubItems(5).Text = Nothing
                    FuelleListe(.Items(Runner).Text, True, Runner)
                Next Runner
                ChangeMouse(False)
            End If
        End With
    End Sub

    ''' <summary>
    ''' Builds the result grid from mTreffer: each hit whose file is in DR2 and whose total claim
    ''' exceeds the threshold is loaded, added checked, and also stored in mFound for sorting. The
    ''' threshold is mMinSaldo when chosen in the search wizard, otherwise 0, so files without any
    ''' claim are left out either way.
    ''' </summary>
    Private Sub InitGrid()
        Dim Akt As DRAkte
        Dim strData(6) As String
        Dim RegIdx As Int32
        Dim I As Int32
        Dim EinTrag As ListViewItem = Nothing
        Dim FoundItems As Int32
        Dim MinForderung As Double
        ' Resetting to ascending means the first header click in frmList_SortExtern sorts
        ' descending.
        mSortOrder = eSortOrder.srtAufWaerts

        If mUseMinSaldo Then
            MinForderung = mMinSaldo
        Else
            MinForderung = 0.0#
        End If
        frmList = New WSRtmNet.frmList(Me, FORMATSTRINNGGRID, GRIDCAPTION, True, False, True)
        With frmList
            .SortedExtern = True
            .RegistryName = "frmListe der gefundenen Akten"
            .ButtonsRight = True
            .CheckBoxes = True
            .FormatString = FORMATSTRINNGGRID
            Call .ChangeButton(eGridButtons.grdUebernehmen, "Übern&ehmen", "Die ausgewählten Akten werden in die Quotelung übernommen")
            .AddCommand(eGridButtons.grdRegister, "&Register", "Zeigt die Akte im Dienstregister an")
            .MitSuchen = True
            ' Sized for every hit and shrunk to the number actually kept once the loop ends.
            ReDim mFound(7, UBound(mTreffer))
            FoundItems = 0
            For RegIdx = 0 To UBound(mTreffer)
                strData(0) = Allgemein.MachDRNr6st(mTreffer(RegIdx), True)
                Akt = Register.Akte(eSperren.DR2, mTreffer(RegIdx))
                If Akt IsNot Nothing Then
                    With Akt
                        If eSperren.DR2 = .Register Then
                            If .GesamtForderung > MinForderung Then
                                strData(1) = .Glaeubiger.Name1 & " " & .Glaeubiger.Name2
                                strData(2) = .Schuldner(1).Name1 & " " & .Schuldner(1).Name2
                                ' Grid column 3 holds the order type, 4 the receipt date and 5 the
                                ' claim; the eSpalten names are used only for their numbers here.
                                strData(eSpalten.spForderung) = .ArtAuftrag
                                strData(eSpalten.spKosten) = DateTo8(.AuftragsEingang)
                                strData(eSpalten.spErloes) = WSStr(.GesamtForderung, Curr_Digits)
                                ' Collects all titles into column 6 as "Name, AZ: x; " pieces.
                                For I = 1 To .Titel.Count
                                    With .Titel.Titel(I)
                                        strData(eSpalten.spSchuldner + 4) = strData(eSpalten.spSchuldner + 4) & .Name & ", AZ: " & .AZ & "; "
                                    End With
                                Next I
                                ' Trims the trailing space and drops the final ";", so "A, AZ: 1;
                                ' B, AZ: 2; " becomes "A, AZ: 1; B, AZ: 2".
                                strData(eSpalten.spSchuldner + 4) = Trim$(strData(6))
                                If Len(strData(eSpalten.spSchuldner + 4)) > 1 Then
                                    strData(eSpalten.spSchuldner + 4) = Microsoft.VisualBasic.Left$(strData(eSpalten.spSchuldner + 4), Len(strData(eSpalten.spSchuldner + 4)) - 1)
                                End If
                                ' Copies columns 0 to 6; row 7 of mFound is the checked flag, set
                                ' to "1" because every entry starts checked.
                                For I = 0 To UBound(mFound, 1) - 1
                                    mFound(I, FoundItems) = strData(I)
                                Next I
                                mFound(7, FoundItems) = "1"
                                FoundItems += 1
                                EinTrag = frmList.EintragHinzufuegen(strData)
                                EinTrag.Checked = True
                                ' Clears strData so the title column does not carry text into the
                                ' next file.
                                WSErase(strData)
                            End If
                        End If
                    End With
                End If
            Next RegIdx
            If FoundItems > 0 Then
                ReDim Preserve mFound(7, FoundItems - 1)
            End If
            .Go(GoParams)
        End With
    End Sub

    ''' <summary>
    ''' Links every listed file after the first to the first row's file as master. The message
    ''' counts rows, not successful links: four rows report three linked files.
    ''' </summary>
    Private Sub LinkLocalFiles()
        Dim I As Integer
        Dim Akt As DRAkte = Nothing
        Dim strDRNrMaster As String
        Dim strTemp As String
        With lstView
            If .Items.Count > 1 Then
                Dim cnt = .Items.Count - 1
                strDRNrMaster = Allgemein.MachDRNr6st(.Items.Item(0).Text)
                For I = 1 To cnt
                    strTemp = Allgemein.MachDRNr6st(.Items.Item(I).Text)
                    Akt = Register.Akte(eSperren.DR2, strTemp)
                    If Akt IsNot Nothing Then
                        Akt.LinkDRNr(strDRNrMaster)
                    End If
                Next I
                WSMsgBox("Es wurden " & CStr(cnt) & " Akten miteinander verbunden.", "Akten verbinden")
            End If
        End With
        Akt = Nothing
    End Sub

#Region "Assi"

    ''' <summary>
    ''' The print wizard has one page and sizes its captions itself.
    ''' </summary>
    Private Sub Assi_AssInitialize() Handles Assi.AssInitialize
        With Assi
            .AnzahlSchritte = 1
            .AutoTitleWidth = True
        End With
    End Sub

    ''' <summary>
    ''' Refuses to finish without a printer or with fewer than one copy; both errors point to
    ''' element 1, the printer control.
    ''' </summary>
    Private Sub Assi_AssValidate(ByVal Page As Int32, ByRef Cancel As Boolean, ByRef Msg As String, ByRef ErrObjNr As Int32) Handles Assi.AssValidate
        With Assi
            With .Data(1)
                If Len(.Druckername) = 0 Then
                    Cancel = True
                    Msg = "Sie müssen einen Drucker auswählen"
                    ErrObjNr = 1
                Else
                    If .AnzahlDrucke < 1 Then
                        Cancel = True
                        Msg = "Sie müssen die Anzahl der Ausdrucke angeben"
                        ErrObjNr = 1
                    End If
                End If
            End With
        End With
    End Sub

    ''' <summary>
    ''' Builds the print page with four elements: printer, copies, tray and duplex prefilled from
    ''' the saved fields, followed by three checkboxes whose results are "1" or "0".
    ''' </summary>
    Private Sub Assi_AssLoadPage(ByVal Page As Int32, ByRef Titel As String, ByRef Hilfe As String) Handles Assi.AssLoadPage
        With Assi
            .Symbol = wsIcons.eIcons.EXPRESSFUNKTIONEN
            Titel = "Stellen Sie hier die Druckoptionen ein"
            .Elemente = 4
            .CreateWSPrinter(eassCtrls.ctPrinter, mDruckerName, mSchacht, mAnzahl, True, mDuplex, False, False, , , mSplitterDistance)
            With .Data(eassCtrls.ctPrinter)
                .Hilfe = "Wählen Sie einen Drucker aus"
                .TypeOfControl = Declarations.assControlType.ePrinter
                .Result = mDruckerName
                .Result2 = CStr(mSchacht)
            End With
            With .Data(eassCtrls.ctSchDrucken)
                .TypeOfControl = Declarations.assControlType.eChkBox
                .Caption = "&Schuldner ausdrucken"
                If mMitSchuldner Then
                    .Result = "1"
                Else
                    .Result = "0"
                End If
            End With
            With .Data(eassCtrls.ctGlDrucken)
                .TypeOfControl = Declarations.assControlType.eChkBox
                .Caption = "&Gläubiger ausdrucken"
                If mMitGlaeubiger Then
                    .Result = "1"
                Else
                    .Result = "0"
                End If
            End With
            With .Data(eassCtrls.ctLinienDrucken)
                .TypeOfControl = Declarations.assControlType.eChkBox
                .Caption = "Waagerechte &Linien drucken"
                If mMitLinien Then
                    .Result = "1"
                Else
                    .Result = "0"
                End If
            End With
        End With
    End Sub

    ''' <summary>
    ''' Persists the print choices that Assi_AssSaveResults copied into the fields, marks that a
    ''' printout has run, then prints.
    ''' </summary>
    Private Sub Assi_AssReady() Handles Assi.AssReady
        RegSchreiben(HKeys.HKEY_CURRENT_USER, REGKEY, "SplitterDistance", mSplitterDistance)
        RegSchreiben(HKeys.HKEY_CURRENT_USER, REGKEY, "Drucker", mDruckerName)
        RegSchreiben(HKeys.HKEY_CURRENT_USER, REGKEY, "Schacht", mSchacht)
        RegSchreiben(HKeys.HKEY_CURRENT_USER, REGKEY, "Anzahldrucke", mAnzahl)
        BoolOption(REGKEY, "Duplex") = mDuplex
        BoolOption(REGKEY, "MitGlaeubiger") = mMitGlaeubiger
        BoolOption(REGKEY, "MitSchuldner") = mMitSchuldner
        BoolOption(REGKEY, "Linien") = mMitLinien
        RegSchreiben(HKeys.HKEY_CURRENT_USER, REGKEY, "Started", "1")
        DruckeQuotelung(Me)
    End Sub

    ''' <summary>
    ''' Copies the wizard's printer control and checkbox results back into the fields used by
    ''' DruckeQuotelung and Assi_AssReady.
    ''' </summary>
    Private Sub Assi_AssSaveResults(ByVal Page As Int32) Handles Assi.AssSaveResults
        With Assi
            With .Data(eassCtrls.ctPrinter)
                mSplitterDistance = .SplitterDistance
                mDruckerName = .Druckername
                mSchacht = .Schacht
                mDuplex = .Duplex
                mAnzahl = .AnzahlDrucke
            End With
            mMitSchuldner = (IntVal(.Data(eassCtrls.ctSchDrucken).Result) = 1)
            mMitGlaeubiger = (IntVal(.Data(eassCtrls.ctGlDrucken).Result) = 1)
            mMitLinien = (IntVal(.Data(eassCtrls.ctLinienDrucken).Result) = 1)
        End With
    End Sub

#End Region

#Region "Controls"

    ''' <summary>
    ''' Turning automatic mode back on discards all manual shares: the flag array is recreated with
    ''' every row unflagged, claims are re-read, the total rebuilt and all shares recomputed.
    ''' Unchecking alone does not recompute anything.
    ''' </summary>
    Private Sub chkEinstellungen_Click(sender As Object, e As EventArgs) Handles chkEinstellungen.Click
        mAuto = chkEinstellungen.Checked
        If mAuto Then
            ReDim mUserErloesChanged(lstView.Items.Count)
            Call NeuEinlesen()
            RechneGesamtFord()
            Rechnen()
            WSSetFocus(wsDR)
            lstView_SelectedIndexChanged(Nothing, Nothing)
        End If
    End Sub

    ''' <summary>
    ''' Loads the selected row into the editors. In manual mode, setting wsTxt1 and wsTxt2 raises
    ''' wsTxt1_TextChanged, which writes the same values back into the row.
    ''' </summary>
    Private Sub lstView_SelectedIndexChanged(sender As Object, e As EventArgs) Handles lstView.SelectedIndexChanged
        With lstView
            If .Items.Count > 0 Then
                If .SelectedItems IsNot Nothing Then
                    mSelectedItm = .FocusedItem
                    If .SelectedItems.Count > 0 Then
                        wsTxt0.Text = .SelectedItems.Item(0).Text
                        wsTxt1.Text = WSStr(.SelectedItems.Item(0).SubItems(3).Text, 2, , True)
                        wsTxt2.Text = WSStr(.SelectedItems.Item(0).SubItems(5).Text, 2, , True)
                    End If
                End If
            End If
        End With
    End Sub

    ''' <summary>
    ''' Dispatches the form's commands; the static flag ignores a command that arrives while another
    ''' is still being handled. Deletions ask for confirmation with No as the default.
    ''' </summary>
    Private Sub frmQuotelung_CommandClick(sender As Object, e As WSCommandClickEventArgs) Handles Me.CommandClick
        Static inproc As Boolean
        If inproc Then Exit Sub
        inproc = True
        Select Case e.ID
            Case myButtons.btnVorschau, myButtons.btnDrucken
                WSSetFocus(wsDR)
                Drucken(Nothing, e.ID = myButtons.btnVorschau, False)
            Case myButtons.btnLoeschen
                WSSetFocus(wsDR)
                With lstView
                    If .SelectedItems IsNot Nothing Then
                        If .SelectedItems.Count > 0 Then
                            If WSMsgBox("Möchten Sie den Datensatz zu DR-Nr. " & Allgemein.MachDRNr6st(.SelectedItems.Item(0).Text, True) & " löschen?", "Diesen Datensatz löschen", Declarations.WSMsgBoxButtons.YesNo, Declarations.TDStandardIcon.Warning, MessageBoxDefaultButton.Button2) = TaskDialogResult.Yes Then
                                Call DeleteItem(False)
                            End If
                        End If
                    End If
                End With
            Case myButtons.btnAlleLoeschen
                WSSetFocus(wsDR)
                If lstView.Items.Count > 0 Then
                    If WSMsgBox("Möchten Sie alle Datensätze löschen?", "Alle Datensätze löschen", Declarations.WSMsgBoxButtons.YesNo, Declarations.TDStandardIcon.Warning, MessageBoxDefaultButton.Button2) = TaskDialogResult.Yes Then
                        DeleteItem(True, False)
                        ' After clearing all rows, the checkbox is set back to automatic.
                        If Not mAuto Then
                            chkEinstellungen.Checked = True
                        End If
                    End If
                End If
            Case myButtons.btnNeu
                If WSMsgBox("Möchten Sie alle eingegebenen Daten löschen und eine neue Quotelung durchführen?", "Neue Quotelung", Declarations.WSMsgBoxButtons.YesNo, Declarations.TDStandardIcon.Warning, MessageBoxDefaultButton.Button2) = TaskDialogResult.Yes Then
                    ' A new distribution clears rows and fields only when rows exist; confirming
                    ' on an empty list changes nothing.
                    If lstView.Items.Count > 0 Then
                        DeleteItem(True, True)
                        If Not mAuto Then chkEinstellungen.Checked = True
                    End If
                End If
            ' Focus is moved to the list first, since OeffneRegister falls back to its selection.
            Case myButtons.btnRegister
                WSSetFocus(lstView)
                OeffneRegister()
            Case myButtons.btnLink
                LinkLocalFiles()
        End Select
        inproc = False
    End Sub

    Private Sub cmdSchuldnersuchen_Click(sender As Object, e As EventArgs) Handles cmdSchuldnersuchen.Click
        Static inProc As Boolean
        If inProc Then Exit Sub
        inProc = True
        WSSetFocus(wsDR)
        InitSuche()
        inProc = False
    End Sub

    ''' <summary>
    ''' Takes the selected row's claim as its proceeds: with at least two rows and a claim not above
    ''' the total proceeds, the form switches to manual mode, flags the row and copies the claim
    ''' into the proceeds editor.
    ''' </summary>
    Private Sub cmdUebernehmen_Click(sender As Object, e As EventArgs) Handles cmdUebernehmen.Click
        Static inproc As Boolean
        If inproc Then Exit Sub
        inproc = True
        With lstView
            If .Items.Count > 1 Then
                If WSVal(wsTxt1.Text) <= mErloes Then
                    ' Es darf beim Übernehmen keine Überzahlung entstehen
                    mAuto = False
                    If Not IsBound(mUserErloesChanged) Then
                        ReDim mUserErloesChanged(lstView.Items.Count)
                    End If
                    If .SelectedItems IsNot Nothing Then
                        If .SelectedItems.Count > 0 Then
                            mUserErloesChanged(.SelectedItems.Item(0).Index) = True
                        End If
                    End If
                    chkEinstellungen.Checked = False
                    wsTxt2.Text = wsTxt1.Text
                    ' The handlers are called directly with wsTxt2 as sender, so the copied amount
                    ' is written into the row's proceeds column and the manual distribution is
                    ' rerun at once.
                    wsTxt1_TextChanged(wsTxt2, Nothing)
                    wsTxt1_Leave(wsTxt2, Nothing)
                End If
            End If
        End With
        inproc = False
    End Sub

    ''' <summary>
    ''' Keyboard handling for the form, the list and both amount editors. Ctrl+C or Ctrl+Insert
    ''' copies the selected DR number from the list or the text of the active edit field, and only
    ''' when the list has at least two rows.
    ''' </summary>
    Private Sub frmQuotelung_KeyDown(sender As Object, e As KeyEventArgs) Handles lstView.KeyDown, MyBase.KeyDown, wsTxt1.KeyDown, wsTxt2.KeyDown
        If e.Control Then
            With lstView
                If .Items.Count > 1 Then
                    Select Case e.KeyCode
                        Case Keys.Insert, Keys.C
                            ' Kopieren
                            e.Handled = True
                            Clipboard.Clear()
                            If Me.ActiveControl IsNot Nothing Then
                                If TypeOf Me.ActiveControl Is ListView Then
                                    If lstView.SelectedItems IsNot Nothing Then
                                        If lstView.SelectedItems.Count > 0 Then
                                            Clipboard.SetText(.SelectedItems.Item(0).Text, TextDataFormat.UnicodeText)
                                        End If
                                    End If
                                ElseIf TypeOf Me.ActiveControl Is Editfield Then
                                    Clipboard.SetText(Me.ActiveControl.Text, TextDataFormat.UnicodeText)
                                End If
                            End If
                    End Select
                End If
            End With
        ElseIf Not e.Shift Then
            ' Without modifiers: Delete in the list deletes the selected row through the delete
            ' command, and typing in the amount editors during automatic mode switches to manual
            ' mode.
            Select Case True
                Case sender Is lstView
                    If e.KeyCode = Keys.Delete Then
                        e.Handled = True
                        frmQuotelung_CommandClick(Nothing, New WSCommandClickEventArgs(myButtons.btnLoeschen))
                    End If
                Case sender Is wsTxt1 Or sender Is wsTxt2 'manuelle Eingabe des Erlöses
                    If mAuto Then
                        ' Only digits, Backspace and Delete count as editing; other keys leave
                        ' automatic mode on.
                        If (e.KeyCode <= Keys.D9 And e.KeyCode >= Keys.D0) Or (e.KeyCode <= Keys.NumPad9 And e.KeyCode >= Keys.NumPad0) Or e.KeyCode = Keys.Back Or e.KeyCode = Keys.Delete Then
                            If IsBound(mUserErloesChanged) = False Then
                                ReDim mUserErloesChanged(lstView.Items.Count)
                            End If
                            mAuto = False
                            chkEinstellungen.Checked = mAuto
                        End If
                    Else
                        ' In manual mode, Enter in the proceeds editor flags the selected row as
                        ' user-fixed before recomputing; Enter in the claim editor recomputes
                        ' without flagging.
                        If e.KeyCode = Keys.Return Then
                            e.Handled = True
                            If sender Is wsTxt2 Then
                                If lstView.SelectedItems IsNot Nothing Then
                                    If lstView.SelectedItems.Count > 0 Then
                                        If IsBound(mUserErloesChanged) = False Then
                                            ReDim mUserErloesChanged(lstView.Items.Count)
                                        End If
                                        mUserErloesChanged(lstView.SelectedItems.Item(0).Index) = True
                                    End If
                                End If
                            End If
                            WSSetFocus(lstView)
                            RechnenManuell()
                        End If
                    End If
            End Select
            Select Case e.KeyCode
                Case Keys.F7
                    e.Handled = True
                    cmdSchuldnersuchen_Click(Nothing, Nothing)
                ' F3 on the date field resets it to GVDatum; in any other control it acts like the
                ' take-over button.
                Case Keys.F3
                    If Me.ActiveControl IsNot Nothing Then
                        If Me.ActiveControl Is txtBerechnungsDatum Then
                            e.Handled = True
                            txtBerechnungsDatum.Text = DateTo6(GVDatum)
                        Else
                            e.Handled = True
                            cmdUebernehmen_Click(Nothing, Nothing)
                        End If
                    End If
                ' Escape first clears a filled list; only on an empty list does it trigger the
                ' cancel command.
                Case Keys.Escape
                    e.Handled = True
                    If lstView.Items.Count > 0 Then
                        Call DeleteItem(True, False)
                        If Not mAuto Then chkEinstellungen.Checked = True
                    Else
                        Me.frmQuotelung_CommandClick(Nothing, New WSCommandClickEventArgs(myButtons.btnAbbruch))
                    End If
            End Select
        ElseIf e.Alt Then
            With lstView
                Select Case e.KeyCode
                    Case Keys.Home
                        .Items(0).Selected = True
                    Case Keys.End
                        .Items(.Items.Count - 1).Selected = True
                End Select
            End With
        Else
            ' nix
        End If
    End Sub

#End Region

#Region "Suchergebnisliste"

    ''' <summary>
    ''' Handles the result grid's buttons: -1 searches inside the grid, take-over inserts checked
    ''' rows and closes the grid, and the register button opens the file under the current row.
    ''' Button states are refreshed even when a nested call is ignored.
    ''' </summary>
    Private Sub frmList_CommandClick(sender As Object, e As WSCommandClickEventArgs) Handles frmList.CommandClick
        Static inproc As Boolean
        If Not inproc Then
            inproc = True
            Select Case e.ID
                Case -1
                    frmList.Suchen(True)
                Case eGridButtons.grdUebernehmen
                    InsertToList()
                    frmList.Schliessen()
                Case eGridButtons.grdRegister
                    OeffneRegister(frmList.CellText(frmList.Row, 0))
            End Select
            inproc = False
        End If
        ChangeButtonStatus()
    End Sub

    ''' <summary>
    ''' Sorts the result grid: the direction is toggled, checked states are saved into mFound row 7
    ''' because the grid is cleared, mFound is sorted through Compare and Swap, and the grid is
    ''' rebuilt with the saved checks.
    ''' </summary>
    Private Sub frmList_SortExtern(ByVal Column As Int32) Handles frmList.SortExtern
        Dim Runner As Int32
        Dim I As Int32

        ChangeMouse(True)
        If mSortOrder = eSortOrder.srtAbwaerts Then
            mSortOrder = eSortOrder.srtAufWaerts
        Else
            mSortOrder = eSortOrder.srtAbwaerts
        End If
        If frmList IsNot Nothing Then
            With frmList
                For Runner = 0 To .GridRows - 1
                    If .Checked(Runner) Then
                        mFound(7, Runner) = "1"
                    Else
                        mFound(7, Runner) = Nothing
                    End If
                Next Runner
            End With
        End If
        ' Sorts all hits (columns 0 to UBound(mFound, 2)); Column is passed on as Zusatz to
        ' Compare.
        Using QS As New clsQuicksort
            QS.Quicksort(0, UBound(mFound, 2), Me, Column)
        End Using
        If frmList IsNot Nothing Then
            With frmList
                .Clear(True)
                Dim strData(6) As String
                For Runner = 0 To UBound(mFound, 2)
                    For I = 0 To UBound(strData)
                        strData(I) = mFound(I, Runner)
                    Next I
                    Dim EinTrag As ListViewItem = .EintragHinzufuegen(strData)
                    ' Restores the check state; a Nothing flag counts as unchecked.
                    EinTrag.Checked = CBool(IntVal(mFound(7, Runner)))
                Next Runner
            End With
        End If
        ChangeMouse(False)
    End Sub

    ''' <summary>
    ''' Compares two hits in mFound by the grid column given in Zusatz, counted from 1: column 5
    ''' (receipt date) compares as dates, column 6 (claim) as numbers, and all others as strings.
    ''' The result is negated for descending order.
    ''' </summary>
    Public Function Compare(ByVal Vergleich As Integer, ByVal Pivot As Integer, ByVal PivotNeu As Declarations.eCompareMethod, ByRef Zusatz As Object) As Declarations.eCompareResults Implements iSortHelper.Compare
        ' Zusatz is 1-based, so column 6 reads mFound row 5, the claim.
        Dim vglSpalte As Integer = IntVal(Zusatz) - 1
        Dim vglTyp As Double = Val(Zusatz)
        Select Case vglTyp
            Case 5
                If JulianDay(mFound(vglSpalte, Vergleich)) > JulianDay(mFound(vglSpalte, Pivot)) Then
                    Compare = Declarations.eCompareResults.Groesser
                ElseIf JulianDay(mFound(vglSpalte, Vergleich)) < JulianDay(mFound(vglSpalte, Pivot)) Then
                    Compare = Declarations.eCompareResults.Kleiner
                Else
                    Compare = Declarations.eCompareResults.Gleich
                End If
            Case 6
                If WSVal(mFound(vglSpalte, Vergleich)) > WSVal(mFound(vglSpalte, Pivot)) Then
                    Compare = Declarations.eCompareResults.Groesser
                ElseIf WSVal(mFound(vglSpalte, Vergleich)) < WSVal(mFound(vglSpalte, Pivot)) Then
                    Compare = Declarations.eCompareResults.Kleiner
                Else
                    Compare = Declarations.eCompareResults.Gleich
                End If
            Case Else
                If mFound(vglSpalte, Vergleich) > mFound(vglSpalte, Pivot) Then
                    Compare = Declarations.eCompareResults.Groesser
                ElseIf mFound(vglSpalte, Vergleich) < mFound(vglSpalte, Pivot) Then
                    Compare = Declarations.eCompareResults.Kleiner
                Else
                    Compare = Declarations.eCompareResults.Gleich
                End If
        End Select
        If mSortOrder = eSortOrder.srtAbwaerts Then Compare = -Compare
    End Function

    ''' <summary>
    ''' Swaps every row of two hits in mFound, including the flag in row 7, so the check state moves
    ''' with its hit.
    ''' </summary>
    Public Sub Swap(ByVal v1 As Integer, ByVal v2 As Integer, ByRef Zusatz As Object) Implements iSortHelper.Swap
        Dim ct As Integer
        Dim tmp As String
        For ct = 0 To UBound(mFound, 1)
            tmp = mFound(ct, v1)
            mFound(ct, v1) = mFound(ct, v2)
            mFound(ct, v2) = tmp
        Next ct
    End Sub

#End Region

#Region "Suchassistent"

    ''' <summary>
    ''' The search wizard has a single page.
    ''' </summary>
    Private Sub SuchAssi_AssInitialize() Handles SuchAssi.AssInitialize
        With SuchAssi
            .AnzahlSchritte = 1
        End With
    End Sub

    ''' <summary>
    ''' Requires at least one year, a start year not later than the end year, and a search term; the
    ''' first failing check sets the message and the control to focus.
    ''' </summary>
    Private Sub SuchAssi_AssValidate(ByVal Page As Int32, ByRef Cancel As Boolean, ByRef Msg As String, ByRef ErrObjNr As Int32) Handles SuchAssi.AssValidate
        With SuchAssi
            If Len(.Data(eassCtrls.ctAbJahr).Result) = 0 And Len(.Data(eassCtrls.ctBisJahr).Result) = 0 Then
                Cancel = True
                Msg = "Sie müssen wenigstens den Bis-Jahrgang angeben"
                ErrObjNr = eassCtrls.ctBisJahr
            Else
                If IntVal(.Data(eassCtrls.ctAbJahr).Result) > IntVal(.Data(eassCtrls.ctBisJahr).Result) Then
                    Cancel = True
                    Msg = "Der Von-Jahrgang ist größer als der Bis-Jahrgang"
                    ErrObjNr = eassCtrls.ctAbJahr
                Else
                    If Len(.Data(eassCtrls.ctSuchbegriff).Result) = 0 Then
                        Cancel = True
                        Msg = "Sie müssen einen Suchbegriff eingeben"
                        ErrObjNr = eassCtrls.ctSuchbegriff
                    End If
                End If
            End If
        End With
    End Sub

    ''' <summary>
    ''' Builds the search page with five elements; the checkbox for searching only the first address
    ''' shows the inverse of mAlleSchuldner.
    ''' </summary>
    Private Sub SuchAssi_AssLoadPage(ByVal Page As Int32, ByRef Titel As String, ByRef Hilfe As String) Handles SuchAssi.AssLoadPage
        With SuchAssi
            .Symbol = wsIcons.eIcons.SCHULDNER_SUCHEN
            Titel = "Suche nach weiteren DR-II-Sachen für den Schuldn."
            Hilfe = "Suchbegriff: " & mSucheNach
            .AutoTitleWidth = True
            .Elemente = 5
            With .Data(eassCtrls.ctNurErsteAdr)
                .Hilfe = "Wenn in allen Schuldn.-Adressen gesucht werden soll, deaktivieren Sie diese Option"
                .TypeOfControl = Declarations.assControlType.eListChecked
                .Caption = "&Nur in der ersten Schuldner-Adresse suchen (schneller)"
                If mAlleSchuldner Then
                    .Result = "0"
                Else
                    .Result = "1"
                End If
            End With
            With .Data(eassCtrls.ctAbJahr)
                .Hilfe = "Ab welchem Jahrgang soll gesucht werden?"
                .TypeOfControl = Declarations.assControlType.eEditField
                .Typ = Declarations.eEditfieldTypen.typZIFFERN
                .MaxLength = 4
                .Caption = "Suche &von Jahrgang"
                .Result = mVonJahr
            End With
            With .Data(eassCtrls.ctBisJahr)
                .Hilfe = "Bis welchem Jahrgang soll gesucht werden?"
                .TypeOfControl = Declarations.assControlType.eEditField
                .Typ = Declarations.eEditfieldTypen.typZIFFERN
                .MaxLength = 4
                .Caption = "Suche bis &Jahrgang"
                .Result = mBisJahr
            End With
            With .Data(eassCtrls.ctSuchbegriff)
                .TypeOfControl = Declarations.assControlType.eEditField
                .Caption = "S&uchbegriff"
                .MaxLength = 30
                .UseWidth = -1
                .FirstControl = True
                .Result = mSucheNach
            End With
            ' Shows the minimum balance read in InitSuche; the box is only checked when
            ' mUseMinSaldo is set.
            With .Data(eassCtrls.ctSaldo)
                .TypeOfControl = Declarations.assControlType.eListChecked
                .Caption = "Sal&do, ab wann eine Akte erledigt ist (" & FormatCurrency(mMinSaldo) & ") berücksichtigen"
                .TooltipText = "@Den Wert, ab welchem eine Akte als erledigt zu betrachten ist, können Sie im Menü EXTRAS - OPTIONEN auf der Registerkarte RATENZAHLUNG festlegen."
                If mUseMinSaldo Then
                    .Result = "1"
                End If
            End With
        End With
    End Sub

    ''' <summary>
    ''' Saves the start year and both options, then runs the search; the end year is not saved
    ''' because InitSuche derives it from GVDatum each time.
    ''' </summary>
    Private Sub SuchAssi_AssReady() Handles SuchAssi.AssReady
        RegSchreiben(HKeys.HKEY_CURRENT_USER, REGKEY, "VonJahr", mVonJahr)
        BoolOption(REGKEY, "AlleSchuldner") = mAlleSchuldner
        BoolOption(REGKEY, "UseMinSaldo") = mUseMinSaldo
        SucheSchuldner()
    End Sub

    ''' <summary>
    ''' Copies the wizard results back; an unchecked "first address only" box means all debtor
    ''' addresses are searched.
    ''' </summary>
    Private Sub SuchAssi_AssSaveResults(ByVal Page As Int32) Handles SuchAssi.AssSaveResults
        With SuchAssi
            mAlleSchuldner = (IntVal(.Data(eassCtrls.ctNurErsteAdr).Result) = 0)
            mVonJahr = .Data(eassCtrls.ctAbJahr).Result
            mBisJahr = .Data(eassCtrls.ctBisJahr).Result
            mSucheNach = .Data(eassCtrls.ctSuchbegriff).Result
            mUseMinSaldo = (IntVal(.Data(eassCtrls.ctSaldo).Result) = 1)
        End With
    End Sub

#End Region

#Region "Berechnungsdatum"

    ''' <summary>
    ''' After the date field is left, claims are re-read for the new date, the total rebuilt and the
    ''' shares recomputed.
    ''' </summary>
    Private Sub txtBerechnungsDatum_Leave(sender As Object, e As EventArgs) Handles txtBerechnungsDatum.Leave
        Call NeuEinlesen()
        RechneGesamtFord()
        Rechnen()
        WSSetFocus(wsDR)
        lstView_SelectedIndexChanged(Nothing, Nothing)
    End Sub

    ''' <summary>
    ''' Stores the proceeds; automatic shares are only recomputed for a positive amount with rows
    ''' present, so zero or negative input leaves the shares as they were.
    ''' </summary>
    Private Sub txtErloes_Leave(sender As Object, e As EventArgs) Handles txtErloes.Leave
        mErloes = WSVal(txtErloes.Text)
        If mErloes > 0 Then
            If lstView.Items.Count > 0 Then
                If mAuto Then Rechnen()
            End If
        End If
    End Sub

#End Region

    ''' <summary>
    ''' Adds a file entered in wsDR together with the files of its linked chain. A file in a chain
    ''' is replaced by its master; otherwise its own next file starts the chain walk. Example: for
    ''' file 12 with master 10 and chain 10, 11, 12, file 10 is added, then the loop adds 11 and 12
    ''' and stops when 12 has no next file.
    ''' </summary>
    Private Sub wsDR_Ready(Register As Int32, DRNr As String, Jahr As String, AkteVorhanden As Boolean) Handles wsDR.Ready
        Dim Akte As DRAkte = Nothing
        Dim MasterDRNr As String = String.Empty
        Dim tmpMasterDRNr As String = String.Empty
        Dim EinTrag As ListViewItem = Nothing

        If Register = eSperren.DR2 Then
            If AkteVorhanden Then
                If Not DRVorhanden(DRNr) Then
                    Akte = Allgemein.Register.Akte(eSperren.DR2, DRNr)
                    If Akte IsNot Nothing Then
                        MasterDRNr = Akte.MasterDRNr
                        If IntVal(MasterDRNr) > 0 Then
                            ' neue masternr aus existierendem eintrag!!
                            Akte = Allgemein.Register.Akte(eSperren.DR2, MasterDRNr)
                        Else
                            ' A file without a master starts the walk at its own next file, if
                            ' any.
                            MasterDRNr = Akte.NextDRNr
                        End If
                    End If
                    If Akte IsNot Nothing Then
                        If lstView.Items.Count > 0 Then
                            If lstView.SelectedItems IsNot Nothing Then
                                If lstView.SelectedItems.Count > 0 Then
                                    ' The row selected before the add becomes the master that the
                                    ' new file is linked to, when it is in no chain yet.
                                    tmpMasterDRNr = Allgemein.MachDRNr6st(lstView.SelectedItems.Item(0).Text, False)
                                End If
                            End If
                        End If
                        ' The file added here is the master when one exists, otherwise the entered
                        ' file itself.
                        If Not DRVorhanden(Akte.DRNr) Then FuelleListe(Akte.DRNr)
                        ' Links only a file that is in no chain yet.
                        If IntVal(tmpMasterDRNr) > 0 AndAlso IntVal(MasterDRNr) = 0 Then
                            Akte.LinkDRNr(tmpMasterDRNr)
                        End If
                        ' The walk stops at the first missing file or file with an error, or when
                        ' NextDRNr is empty.
                        If IntVal(MasterDRNr) > 0 Then
                            Do
                                Akte = Allgemein.Register.Akte(eSperren.DR2, MasterDRNr)
                                If Akte IsNot Nothing Then
                                    If Akte.Fehler = AktenFehler.keinFehler Then
                                        If Not DRVorhanden(Akte.DRNr) Then
                                            FuelleListe(Akte.DRNr)
                                        End If
                                        MasterDRNr = Akte.NextDRNr
                                    Else
                                        Exit Do
                                    End If
                                Else
                                    Exit Do
                                End If
                            Loop While Len(MasterDRNr) <> 0
                        End If
                        Rechnen()
                        wsDR.Clear(True)
                        ' Selects the row of the number that was entered, which also loads it into
                        ' the editors.
                        EinTrag = lstView.FindItemWithText(Allgemein.MachDRNr6st(DRNr))
                        If EinTrag IsNot Nothing Then EinTrag.Selected = True
                    End If
                Else
                    WSMsgBox("Die DR-Nr. " & Allgemein.MachDRNr6st(DRNr, True) & " ist bereits in der Liste vorhanden.", "Quotelung")
                    WSSetFocus(wsDR)
                End If
            End If
            Call ChangeButtonStatus()
        Else
            WSMsgBox("Dies ist kein Zwangsvollstreckungsauftrag.", "Quotelung")
        End If
        Akte = Nothing
    End Sub

    ''' <summary>
    ''' In manual mode, mirrors editor input into the selected row: wsTxt2 writes the proceeds
    ''' column and wsTxt1 the claim column. Automatic mode ignores the change.
    ''' </summary>
    Private Sub wsTxt1_TextChanged(sender As Object, e As EventArgs) Handles wsTxt1.TextChanged, wsTxt2.TextChanged
        Dim SpaltenIdx As Int32
        Dim SpaltenInhalt As String = String.Empty
        If Not mAuto Then
            If IsBound(mUserErloesChanged) = False Then
                ReDim mUserErloesChanged(lstView.Items.Count)
            End If
            With lstView
                If .SelectedItems IsNot Nothing Then
                    Select Case True
                        Case sender Is wsTxt2
                            SpaltenIdx = eSpalten.spErloes
                            SpaltenInhalt = wsTxt2.Text
                        Case sender Is wsTxt1
                            SpaltenIdx = eSpalten.spForderung
                            SpaltenInhalt = wsTxt1.Text
                    End Select
                    If .SelectedItems.Count > 0 Then
                        .SelectedItems.Item(0).SubItems(SpaltenIdx).Text = SpaltenInhalt
                    End If
                End If
            End With
        End If
    End Sub

    ''' <summary>
    ''' Leaving either amount editor in manual mode reruns the manual distribution with the edited
    ''' values.
    ''' </summary>
    Private Sub wsTxt1_Leave(sender As Object, e As EventArgs) Handles wsTxt1.Leave, wsTxt2.Leave
        If Not mAuto Then
            Call RechnenManuell()
        End If
    End Sub

    ''' <summary>
    ''' Recomputes shares while the date is typed, with the claims already in the list; the claims
    ''' are only re-read for the new date in txtBerechnungsDatum_Leave.
    ''' </summary>
    Private Sub txtBerechnungsDatum_TextChanged(sender As Object, e As EventArgs) Handles txtBerechnungsDatum.TextChanged
        Call Rechnen()
    End Sub

End Class
