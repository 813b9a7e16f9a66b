' Searches the KB-II info databases (the KB2*.DBD files in the data directory) by DR number,
' debtor or creditor name, amount or remark, lists the hits with check marks, and prints or
' previews the checked ones. Go calls InitAssi, which opens a wizard for the database, sort order,
' search type and term. When the wizard is confirmed, InitSearch opens the database and loops over
' the chosen index; its ActionStart, Action and ActionEnd events fill mDaten and mSatzNr and add
' up the totals. PrepareGrid moves the hits into frmList, whose commands start a new search, show
' a booking or Akte, or open a second wizard that leads to DruckeListe. Every stage depends on
' mTyp and mKorr, because name searches add two leading name columns and shift every later column
' index by two. Binary comparison makes string tests case-sensitive, so terms and fields are
' uppercased before substring matching.
Option Compare Binary

Imports Workshop.GVDaten
Imports Workshop.GVDaten.Enums
Imports Workshop.WSRtmNet
Imports Workshop.WSRtmNet.Druck
Imports Workshop.WSRtmNet.Druck.ePageOrientation
Imports Workshop.WSRtmNet.Druck.eWSDruckKonstantenVB6

Public Class clsSearchInKB2IIInfo : Inherits WSClass
    ''' <summary>
    ''' Column layout for the result list of plain searches, with seven columns (0 to 6) matching
    ''' ReDim mDaten(6, ...). A leading "&gt;" is a marker for frmList that CreateArrays removes
    ''' before these names are printed as headings.
    ''' </summary>
    Private Const FORMATSTRING As String = "DR-Nr.|>KB-II-Nr.|Datum|>Eingezahlt|>Kosten|>Ausgezahlt|Vermerk"
    ''' <summary>
    ''' Layout for name searches: Schuldner and Gläubiger come first, giving nine columns (0 to 8).
    ''' This is why mKorr is 2 for those search types.
    ''' </summary>
    Private Const FORMATSTRINGSCH As String = "Schuldner|Gläubiger|DR-Nr.|>KB-II-Nr.|Datum|>Eingezahlt|>Kosten|>Ausgezahlt|Vermerk"

    Private Const FRMCAPTION = "Suche in der KB-II-Info-Datenbank"
    Private Const LISTCAPTION = "Liste der Suchergebnisse in der KB-II-Info-Datenbank"
    ''' <summary>
    ''' Registry key under the program id that holds the last search settings and the print
    ''' settings.
    ''' </summary>
    Private ReadOnly REGKEY As String = clsCommon.PROG_ID & "\" & FRMCAPTION
    ''' <summary>
    ''' Print coordinates: MAXZEILE is the last y position at which a row may start before a page
    ''' break; LR and RR are the left and right x limits.
    ''' </summary>
    Private Const MAXZEILE As Double = 190
    Private Const LR As Double = 15
    Private Const RR As Double = 280

    '[Suchoptionen]
    ' [Typ] [Index] [SuchBegriff]

    Private mSuchBegriff As String
    ''' <summary>
    ''' Selected search type. It is stored in the registry as its number and used directly as the
    ''' option button result, so the enum order must match the option captions.
    ''' </summary>
    Private mTyp As eSuchTyp
    Private mIndex As Integer
    ''' <summary>
    ''' Index number passed to Records.Index: 0 when sorting by KB number, 3 when sorting by DR
    ''' number.
    ''' </summary>
    Private mDBIndex As Integer
    ''' <summary>
    ''' Hit table indexed (column, hit). ActionStart sizes it for every record, and PrepareGrid
    ''' trims it to the actual hit count.
    ''' </summary>
    Private mDaten(,) As String
    ''' <summary>
    ''' Database record number of each hit, parallel to the second dimension of mDaten, so a list
    ''' row can be mapped back to its record.
    ''' </summary>
    Private mSatzNr() As String
    Private mKBDBs() As String
    Private mKBName As String
    ''' <summary>
    ''' One-based position of the selected database in the wizard's list box.
    ''' </summary>
    Private mKBListIndex As Integer
    Private mSumEingezahlt As Double
    Private mSumGebuehr As Double
    Private mSumKosten As Double
    Private mSumAusgezahlt As Double
    ''' <summary>
    ''' Column offset: 0 normally, 2 for name searches, where Schuldner and Gläubiger occupy columns
    ''' 0 and 1.
    ''' </summary>
    Private mKorr As Integer

    ''' <summary>
    ''' During the search mCounter is the number of hits so far; PrepareGrid turns it into the last
    ''' hit index. mAnzahl is the record count of the searched index.
    ''' </summary>
    Private mCounter As Integer
    Private mAnzahl As Integer

    '[Drucksteuerung]
    Private mSchacht As Integer
    Private mDuplex As Boolean
    Private mDevName As String
    Private mPreview As Boolean
    Private mAnzahlDrucke As Integer
    Private mSeite As Integer
    Private mSpalten() As Double
    Private mHeader() As String
    Private mDruckSumme As Boolean

    Private mExternKBName As String
    Private mWaehrungsText As String

    ''' <summary>
    ''' True only while AssReady is running the search.
    ''' </summary>
    Private mIsReady As Boolean

    Private mDokumentation As Boolean
    ''' <summary>
    ''' Target path for the PDF copy of the printout. It is set from the Akte found by a DR-number
    ''' search; otherwise DruckeListe supplies a default.
    ''' </summary>
    Private mDokuPfad As String

    Private WithEvents DruckAssi As frmWSAssistent
    Private WithEvents Assi As frmWSAssistent
    Private WithEvents mInfo As clsProgress

    Private mDrucker As Druck
    Private mDB As clsWSDB
    Private mAkte As DRAkte
    Private WithEvents mSuchIndex As clsWSIndex
    Private WithEvents mListe As frmList

    ''' <summary>
    ''' Set by the progress dialog's cancel button and checked at the start of every Action call.
    ''' </summary>
    Private mBreak As Boolean

    ''' <summary>
    ''' Page values and control values are separate numberings in one enum: page values are compared
    ''' with Page parameters, control values index .Data. So pgSuche and ctListe can both be 1.
    ''' </summary>
    Private Enum eAssi
        pgSuche = 1
        ctListe = 1
        ctSortierung = 2
        ctSuchOption = 3
        ctSuchbegriff = 4

        pgEinstellungen = 1
        ctPrinter = 1
        ctSummierung = 2
    End Enum
    ''' <summary>
    ''' Command ids for frmList; the commands added in InitGrid start at 101.
    ''' </summary>
    Private Enum myButtons
        btnSuchen = -1
        btnSchliessen = 1
        btnOk = 0
        btnVorschau = 101
        btnDrucken = 102
        btnAbwaehlen = 103
        btnAuswaehlen = 104
        btnNeueSuche = 105
        btnBuchungZeigen = 106
        btnRegister = 107
    End Enum
    ''' <summary>
    ''' sKein (0) is never offered. Option button results 1 to 5 map to the remaining members in
    ''' caption order.
    ''' </summary>
    Private Enum eSuchTyp
        sKein
        sDRNr
        sSchuldner
        sGlaeubiger
        sBetrag
        sVermerk
    End Enum

    Public Sub New()
        Me.FRMRELEASE = "2.00"
        Me.FRMDATE = "21.02.2025"
        Me.FRMERSTELLTVON = "Max Beispiel"
    End Sub

    ''' <summary>
    ''' Releases the database, the Akte and all arrays when the class is disposed.
    ''' </summary>
    Private Sub clsSearchInKB2IIInfo_DisposeWS() Handles Me.DisposeWS
        mDB = Nothing
        mAkte = Nothing
        WSErase(mDaten)
        mDaten = Nothing
        WSErase(mSatzNr)
        mSatzNr = Nothing
        WSErase(mKBDBs)
        mKBDBs = Nothing
        WSErase(mHeader)
        mHeader = Nothing
        WSErase(mSpalten)
        mSpalten = Nothing
    End Sub

    ''' <summary>
    ''' Returns the Akte, its first debtor or the selected booking record for the current list row.
    ''' Every case first reloads the Akte from the row through GetObjectData and returns Nothing if
    ''' that fails.
    ''' </summary>
    Default Public Overrides ReadOnly Property [Object](ObjType As String) As Object
        Get
            [Object] = Nothing
            If GetObjectData() Then

                If mAkte IsNot Nothing Then
                    Select Case UCase(ObjType)
                        Case "AKTE"
                            [Object] = mAkte
                        Case "ADRESSE"
                            [Object] = mAkte.Schuldner(1)
                        Case "BUCHUNG"
                            If mListe IsNot Nothing Then
                                With mListe
                                    If .GridRows > 0 Then
                                        If .Row < .GridRows - 1 Then
                                            ' Maps the selected row to its mSatzNr slot, which
                                            ' holds the record number stored for that hit, and
                                            ' fetches the record from the database that is still
                                            ' open.
                                            If mDB IsNot Nothing Then [Object] = mDB.Record(IntVal(mSatzNr(.Row - 1)))
                                        End If
                                    End If
                                End With
                            End If
                    End Select
                End If
            End If
        End Get
    End Property

    ''' <summary>
    ''' Returns the DR number or the KB-II number of the selected row as a number. Unknown value
    ''' types, a missing list or an empty list give 0.
    ''' </summary>
    Public Overrides ReadOnly Property Wert(ValType As String) As Double
        Get
            Select Case UCase(ValType)
                Case "DRNR"
                    If mListe IsNot Nothing Then
                        With mListe
                            If .GridRows > 0 Then
                                Select Case mTyp
                                    Case eSuchTyp.sBetrag, eSuchTyp.sDRNr, eSuchTyp.sVermerk
                                        ' Name searches shift the columns by two, so DR-Nr moves
                                        ' from column 1 to 3 and KB-II-Nr from 2 to 4.
                                        Return WSVal(.CellText(.Row, 1))
                                    Case eSuchTyp.sGlaeubiger, eSuchTyp.sSchuldner
                                        Return WSVal(.CellText(.Row, 3))
                                End Select
                            End If
                        End With
                    End If
                Case "KB2NR"
                    If mListe IsNot Nothing Then
                        With mListe
                            If .GridRows > 0 Then
                                Select Case mTyp
                                    Case eSuchTyp.sBetrag, eSuchTyp.sDRNr, eSuchTyp.sVermerk
                                        Return WSVal(.CellText(.Row, 2))
                                    Case eSuchTyp.sGlaeubiger, eSuchTyp.sSchuldner
                                        Return WSVal(.CellText(.Row, 4))
                                End Select
                            End If
                        End With
                    End If
            End Select
        End Get
    End Property

    ''' <summary>
    ''' Loads mAkte for the DR number shown in the selected row. Returns True only when Register
    ''' returns an Akte without error.
    ''' </summary>
    Private Function GetObjectData() As Boolean
        Dim S As String = String.Empty
        Dim P As Integer
        Dim Status As eSperren
        If mListe IsNot Nothing Then
            With mListe
                If .GridRows > 0 Then
                    Select Case mTyp
                        Case eSuchTyp.sBetrag, eSuchTyp.sDRNr, eSuchTyp.sVermerk
                            S = .CellText(.Row, 1)
                        Case eSuchTyp.sGlaeubiger, eSuchTyp.sSchuldner
                            S = .CellText(.Row, 3)
                    End Select
                    ' DR numbers containing J or S are not looked up, and the function returns
                    ' False.
                    If InStr(1, S, "J") = 0 AndAlso InStr(1, S, "S") = 0 Then
                        Status = Tally(S, "I")
                        If Status = eSperren.Undefined Then Status = eSperren.DR2
                        ' Drops the "DR-I" prefix up to the first space before MachDRNr6st
                        ' normalises the number.
                        P = InStr(1, S, " ")
                        If P > 0 Then S = Mid(S, P + 1)
                        S = MachDRNr6st(S)
                        mAkte = Register.Akte(Status, S, False)
                        If mAkte IsNot Nothing Then
                            GetObjectData = (mAkte.Fehler = Enums.AktenFehler.keinFehler)
                        End If
                    End If

                End If
            End With
        End If
    End Function

    ''' <summary>
    ''' Always returns OK. The search itself continues through wizard and list events after this
    ''' method returns.
    ''' </summary>
    Public Overrides Function Go(GoParams As GoParams) As Windows.Forms.DialogResult
        MyBase.Go(GoParams)
        If GoParams.Args IsNot Nothing Then ExtractArgs(GoParams.Args)
        If Not InitAssi() Then
            WSMsgBox("Es konnten keine KB-II-Infodatenbanken in """ & MakePath(App_DataDir) & """ gefunden werden.", FRMCAPTION, , Declarations.TDStandardIcon.Information)
        End If
        Return Windows.Forms.DialogResult.OK
    End Function

    Private Sub ExtractArgs(Args As Dictionary(Of String, Object))
        With Args
            ' Stored uppercased so it can be compared with the uppercased database names in
            ' InitAssi.
            If .ContainsKey("KBNAME") Then mExternKBName = UCase(.Item("KBNAME").ToString)
        End With
    End Sub

    Private Function InitAssi() As Boolean
        'Erstmal überprüfen, ob Kassenbücher da sind...
        mTyp = CType(IntVal(RegLesen(clsRtm.HKeys.HKEY_CURRENT_USER, REGKEY, "Typ")), eSuchTyp)
        ' Forces a saved value outside sDRNr..sVermerk into that range, so a type the wizard can
        ' display is always preselected.
        If mTyp < eSuchTyp.sDRNr Then
            mTyp = eSuchTyp.sDRNr
        ElseIf mTyp > eSuchTyp.sVermerk Then
            mTyp = eSuchTyp.sVermerk
        End If
        mIndex = IntVal(RegLesen(clsRtm.HKeys.HKEY_CURRENT_USER, REGKEY, "Index"))
        ' A 0, for instance when nothing was saved, becomes 1: the first sort option and the first
        ' database in the list.
        If mIndex = 0 Then mIndex = 1
        mSuchBegriff = RegLesen(clsRtm.HKeys.HKEY_CURRENT_USER, REGKEY, "Suchbegriff")
        mKBListIndex = IntVal(RegLesen(clsRtm.HKeys.HKEY_CURRENT_USER, REGKEY, "KBIndex"))
        If mKBListIndex = 0 Then mKBListIndex = 1
        ' Collects the matching databases. If none are found, no wizard is shown and Go reports
        ' the missing databases.
        GetAllFolders(MakePath(App_DataDir), "KB2*.DBD", mKBDBs)
        InitAssi = IsBound(mKBDBs)
        If InitAssi Then
            Dim K As Integer
            If Len(mExternKBName) > 0 Then
                ' Example: KBNAME "kb2test" becomes "KB2TEST" in ExtractArgs and "KB2TEST.DBD"
                ' here. It then matches a list entry whatever that entry's case and preselects it
                ' as K + 1.
                If Right(mExternKBName, 4) <> ".DBD" Then
                    mExternKBName &= ".DBD"
                End If
                If IsBound(mKBDBs) Then
                    Dim U As Integer = UBound(mKBDBs)
                    For K = 0 To U
                        If UCase(mKBDBs(K)) = mExternKBName Then
                            mKBListIndex = K + 1
                            Exit For
                        End If
                    Next
                End If
            End If
            ' A new wizard is created on every call, including a new search started from the list
            ' and the retry after a search without hits.
            Assi = New frmWSAssistent()
            With Assi
                .Owner = Me
                .AutoTitleWidth = True
                .RegistryName = "assKB2Suche"
                .MinimumSize = New Size(800, 720)
                .FormCaption = FRMCAPTION
                .AnzahlSchritte = 1
                .Go(GoParams)
            End With
        End If
    End Function

    Private Sub SuchAssi_AssInitialize() Handles Assi.AssInitialize
        ' A restart of the wizard returns to the single search page.
        Assi.RestartPage = eAssi.pgSuche
    End Sub

    Private Sub SuchAssi_AssValidate(Page As Integer, ByRef Cancel As Boolean, ByRef Msg As String, ByRef ErrObjNr As Integer) Handles Assi.AssValidate

        With Assi
            Select Case Page
                Case eAssi.pgSuche
                    ' A result of 0 means nothing was selected in that list or option group.
                    If Val(.Data(eAssi.ctListe).Result) = 0 Then
                        Msg = "Sie müssen eine Datenbank auswählen"
                        Cancel = True
                        ErrObjNr = eAssi.ctListe
                    ElseIf Val(.Data(eAssi.ctSortierung).Result) = 0 Then
                        Msg = "Sie müssen eine Sortierung auswählen"
                        Cancel = True
                        ErrObjNr = eAssi.ctSortierung
                    ElseIf Val(.Data(eAssi.ctSuchOption).Result) = 0 Then
                        Msg = "Sie müssen eine Suchoption auswählen"
                        ErrObjNr = eAssi.ctSuchOption
                    ElseIf Len(.Data(eAssi.ctSuchbegriff).Result) = 0 Then
                        Msg = "Sie müssen einen Suchbegriff abgeben"
                        Cancel = True
                        ErrObjNr = eAssi.ctSuchbegriff
                    End If
            End Select
        End With
    End Sub

    ''' <summary>
    ''' Fills the search page from the current fields, so it shows the last used values or the
    ''' values read from the registry.
    ''' </summary>
    Private Sub SuchAssi_AssLoadPage(Page As Integer, ByRef Titel As String, ByRef Hilfe As String) Handles Assi.AssLoadPage
        With Assi
            .Symbol = GoParams.Icon
            'Zum Test Symbol auf Icon stellen
            Select Case Page
                Case eAssi.pgSuche
                    Titel = "Treffen Sie Ihre Einstellungen"
                    .Elemente = 4
                    With .Data(eAssi.ctListe)
                        .Hilfe = "V&erfügbare Datenbanken"
                        .UseHeight = 85
                        .TypeOfControl = assControlType.eListBox
                        .Data = mKBDBs
                        ' The list box result is the one-based position of the database, passed as
                        ' a string.
                        .Result = CStr(mKBListIndex)
                        .UseWidth = -1
                    End With

                    With .Data(eAssi.ctSortierung)
                        .Hilfe = "Wählen Sie die Sortierung der Ausgabe"
                        .TypeOfControl = assControlType.eOptionButton
                        .Caption = "Sortiert nach &KB-Nummer|" &
                        "Sortiert nach &DR-Nummer"
                        .Columns = 2
                        .Result = CStr(mIndex)
                    End With

                    With .Data(eAssi.ctSuchOption)
                        .Hilfe = "Wählen Sie eine Suchoption aus"
                        .TypeOfControl = assControlType.eOptionButton
                        .Columns = 2
                        .Caption = "Suche nach D&R-Nummer|" &
                        "Suche nach &Schuldnernamen|" &
                        "Suche nach &Gläubigernamen|" &
                        "Suche nach einem &Betrag|" &
                        "Suche in Spalte ""&Vermerke"""
                        .Result = CStr(mTyp)
                    End With

                    With .Data(eAssi.ctSuchbegriff)
                        .UseWidth = -1
                        .Hilfe = "Geben Sie einen Suchbegriff ein"
                        .Caption = "S&uchbegriff"
                        .TypeOfControl = assControlType.eEditField
                        .Typ = eEditfieldTypen.typALLES
                        .Result = mSuchBegriff
                        .FirstControl = True
                    End With
            End Select
        End With
    End Sub

    Private Sub SuchAssi_AssBeforeEdit(Page As Integer) Handles Assi.AssBeforeEdit
        ' Outside a running search, the focus goes to the result list.
        If Not mIsReady Then WSSetFocus(mListe)
    End Sub

    ''' <summary>
    ''' Saves the settings before the term is normalised, so the registry keeps the user's input.
    ''' The search then runs with the normalised term.
    ''' </summary>
    Private Sub SuchAssi_AssReady() Handles Assi.AssReady
        ' This local variable shadows the field, so the DR-number lookup only yields mDokuPfad and
        ' leaves the field mAkte unchanged.
        Dim mAkte As DRAkte = Nothing
        mIsReady = True
        RegSchreiben(clsRtm.HKeys.HKEY_CURRENT_USER, REGKEY, "Typ", CType(mTyp, Integer))
        RegSchreiben(clsRtm.HKeys.HKEY_CURRENT_USER, REGKEY, "Index", mIndex)
        RegSchreiben(clsRtm.HKeys.HKEY_CURRENT_USER, REGKEY, "Suchbegriff", mSuchBegriff)
        RegSchreiben(clsRtm.HKeys.HKEY_CURRENT_USER, REGKEY, "KBIndex", mKBListIndex)
        Select Case mTyp
            Case eSuchTyp.sDRNr
                ' Normalises the term the same way Action normalises field 3, so the equality test
                ' compares numbers in the same form.
                mSuchBegriff = MachDRNr6st(mSuchBegriff)
                mKorr = 0
                mDokuPfad = Nothing
                mAkte = Register.Akte(eSperren.DR2, mSuchBegriff)
                If mAkte IsNot Nothing Then
                    With mAkte
                        If .Fehler = Enums.AktenFehler.keinFehler Then mDokuPfad = .DocPath
                    End With
                End If

            Case eSuchTyp.sSchuldner, eSuchTyp.sGlaeubiger
                mKorr = 2

            Case eSuchTyp.sBetrag
                ' Action compares amounts as text, so the term is reformatted here with two
                ' decimals.
                mSuchBegriff = WSStr(WSVal(mSuchBegriff), 2)
                mKorr = 0

            Case eSuchTyp.sVermerk
                mKorr = 0
                ' Remarks are matched against the uppercased field 16, so the term is uppercased
                ' too.
                mSuchBegriff = UCase(mSuchBegriff)
        End Select
        InitSearch()
        mIsReady = False
    End Sub

    Private Sub SuchAssi_AssSaveResults(Page As Integer) Handles Assi.AssSaveResults
        With Assi
            Select Case Page
                Case eAssi.pgSuche
                    ' Result2 of the list box is used as the database file name that InitSearch
                    ' opens.
                    mKBName = .Data(eAssi.ctListe).Result2
                    mKBListIndex = IntVal(.Data(eAssi.ctListe).Result)
                    mIndex = IntVal(.Data(eAssi.ctSortierung).Result)
                    mTyp = CType(.Data(eAssi.ctSuchOption).Result, eSuchTyp)
                    ' Sort option 1 (KB number) uses index 0; option 2 (DR number) uses index 3.
                    If mIndex = 1 Then
                        mDBIndex = 0
                    Else
                        mDBIndex = 3
                    End If
                    mSuchBegriff = .Data(eAssi.ctSuchbegriff).Result
            End Select
        End With
    End Sub

    ''' <summary>
    ''' Opens the selected database and walks the chosen index. ActionLoop raises ActionStart, then
    ''' Action once per record, then ActionEnd; these fill mDaten, mSatzNr and the totals.
    ''' </summary>
    Private Sub InitSearch()
        mDB = OpenWSDB(MakePath(App_DataDir, mKBName), False, False)
        If mDB IsNot Nothing Then
            mSuchIndex = mDB.Records.Index(mDBIndex)
            If mSuchIndex IsNot Nothing Then
                With mSuchIndex
                    mCounter = 0
                    mAnzahl = .Count
                    .ActionLoop(Nothing, Nothing, False, Nothing)

                End With
                ' Setting the WithEvents field to Nothing detaches its handlers.
                mSuchIndex = Nothing
            End If
        End If
        ' With no hits, the user is told and the search wizard opens again.
        If mCounter > 0 Then
            PrepareGrid()
        Else
            WSMsgBox("Keine Treffer gefunden.", "Hinweis", , Declarations.TDStandardIcon.Information)
            InitAssi()

        End If
    End Sub

    ''' <summary>
    ''' Turns the hit table into list entries. Example: 3 hits leave mCounter at 3, which becomes 2,
    ''' so the arrays keep indexes 0 to 2. The list then gets three checked rows, an empty row and a
    ''' Summe row.
    ''' </summary>
    Private Sub PrepareGrid()
        Dim I As Integer
        Dim J As Integer
        If mCounter > 0 Then
            mCounter -= 1
            InitGrid()
            ' ReDim Preserve can only change the last dimension, which is why mDaten is stored as
            ' (column, hit).
            ReDim Preserve mDaten(UBound(mDaten), mCounter)
            ReDim Preserve mSatzNr(mCounter)
            If mListe IsNot Nothing Then
                With mListe
                    Dim M As String()
                    ReDim M(UBound(mDaten))
                    For J = 0 To mCounter
                        For I = 0 To UBound(mDaten)
                            M(I) = mDaten(I, J)
                        Next
                        With .EintragHinzufuegen(M)
                            .Checked = True
                        End With
                    Next
                    ' A fresh array is added as an empty separator row, then the same array is
                    ' filled for the totals row.
                    ReDim M(UBound(mDaten))
                    .EintragHinzufuegen(M)
                    M(0) = "Summe"
                    ' The totals use the same mKorr-shifted columns as the hit rows: Eingezahlt,
                    ' Kosten and Ausgezahlt.
                    M(3 + mKorr) = CheckBetrag(mSumEingezahlt.ToString)
                    M(4 + mKorr) = CheckBetrag(mSumKosten.ToString)
                    M(5 + mKorr) = CheckBetrag(mSumAusgezahlt.ToString)
                    .EintragHinzufuegen(M)
                    .Info = (mCounter + 1).ToString & " Treffer gefunden"
                    .Go(GoParams)
                End With
            End If
        Else
            WSStart.ChangeMouse(False)
            WSMsgBox("Es wurden keine Ergebnisse zum Suchbegriff """ & mSuchBegriff & """ gefunden.", FRMCAPTION, , Declarations.TDStandardIcon.Information)
            mIsReady = False
        End If
        WSStart.ChangeMouse(False)
    End Sub

    ''' <summary>
    ''' The print wizard requires a printer and a copy count other than zero.
    ''' </summary>
    Private Sub DruckAssi_AssValidate(Page As Integer, ByRef Cancel As Boolean, ByRef Msg As String, ByRef ErrObjNr As Integer) Handles DruckAssi.AssValidate

        With DruckAssi
            Select Case Page
                Case eAssi.pgEinstellungen
                    If Len(.Data(eAssi.ctPrinter).Druckername) = 0 Then
                        Msg = "Sie müssen einen Drucker auswählen"
                        Cancel = True
                        ErrObjNr = eAssi.ctPrinter
                    ElseIf .Data(eAssi.ctPrinter).AnzahlDrucke = 0 Then
                        Msg = "Sie müssen die Anzahl der Ausdrucke angeben"
                        Cancel = True
                        ErrObjNr = eAssi.ctPrinter
                    End If
            End Select
        End With
    End Sub

    Private Sub DruckAssi_AssLoadPage(Page As Integer, ByRef Titel As String, ByRef Hilfe As String) Handles DruckAssi.AssLoadPage
        With DruckAssi
            .Symbol = WSIcons.eIcons.SUCHEN
            Select Case Page
                Case eAssi.pgEinstellungen
                    Titel = "Wählen Sie einen Drucker aus"
                    .Elemente = 2
                    ' The printer control is preset with the values InitDruckAssi read from the
                    ' registry.
                    .CreateWSPrinter(eAssi.ctPrinter, mDevName, mSchacht, mAnzahlDrucke, True, mDuplex, True, mDokumentation, , "Drucker- und Schachtwahl")
                    With .Data(eAssi.ctSummierung)
                        .TypeOfControl = assControlType.eChkBox
                        .Caption = "&Summierung der einzelnen Spalten drucken"
                        If mDruckSumme Then
                            .Result = "1"
                        Else
                            .Result = "0"
                        End If
                    End With
            End Select
        End With
    End Sub

    ''' <summary>
    ''' Saves the printer choices, then prints or previews the list.
    ''' </summary>
    Private Sub DruckAssi_AssReady() Handles DruckAssi.AssReady
        RegSchreiben(clsRtm.HKeys.HKEY_CURRENT_USER, REGKEY, "Drucker", mDevName)
        RegSchreiben(clsRtm.HKeys.HKEY_CURRENT_USER, REGKEY, "Schacht", mSchacht)
        RegSchreiben(clsRtm.HKeys.HKEY_CURRENT_USER, REGKEY, "Duplex", mDuplex)
        BoolOption(REGKEY, "DruckSumme") = mDruckSumme
        BoolOption(REGKEY, "Dokumentation") = mDokumentation
        DruckeListe()

    End Sub

    Private Sub DruckAssi_AssSaveResults(Page As Integer) Handles DruckAssi.AssSaveResults
        With DruckAssi
            Select Case Page
                Case eAssi.pgEinstellungen
                    With .Data(eAssi.ctPrinter)
                        mDevName = .Druckername
                        mSchacht = .Schacht
                        mDuplex = .Duplex
                        mAnzahlDrucke = .AnzahlDrucke
                        mDokumentation = .Dokumentation
                    End With
                    ' A checkbox result of "1" means the totals line is printed.
                    mDruckSumme = (IntVal(.Data(eAssi.ctSummierung).Result) = 1)
            End Select
        End With
    End Sub

    ''' <summary>
    ''' Called by ActionLoop once per index record. Tests the record against the term and appends it
    ''' to mDaten on a match.
    ''' </summary>
    Private Sub mSuchIndex_Action(Record As clsWSRecord, ByRef Zusatz As Object) Handles mSuchIndex.Action
        ' Static, so the names found for a record stay available for the write-out below. They are
        ' only written to mDaten when the current record passes.
        Static Adr As String = String.Empty
        Static Glaeub As String = String.Empty
        With Record
            If mBreak Then Exit Sub
            ' Written before the test. A record that fails is overwritten in the same slot by the
            ' next one, because mCounter only advances on a hit.
            mSatzNr(mCounter) = .Satznummer.ToString
            Dim Pass As Boolean = False
            Dim DRNr As String = .Fields(3)
            ' A DR number containing "I" is marked DR1 and stripped of I's and dashes, so "DR-I"
            ' numbers normalise like plain ones.
            Dim P As Integer = InStr(1, DRNr, "I")
            Dim Status As eSperren
            If P > 0 Then
                Status = eSperren.DR1
                DRNr = Replace(Replace(DRNr, "I", Nothing), "-", Nothing)
            Else
                Status = eSperren.Undefined
            End If

            DRNr = MachDRNr6st(DRNr)
            If mInfo IsNot Nothing Then mInfo.InfoText = "Ich bearbeite Satz " & .Satznummer & "..."

            Select Case mTyp
                Case eSuchTyp.sDRNr
                    Pass = (mSuchBegriff = DRNr)

                Case eSuchTyp.sSchuldner, eSuchTyp.sGlaeubiger
                    If mAkte IsNot Nothing Then
                        With mAkte
                            .NoRecordSearch = True
                            ' An undefined status is read as DR2. NoRecordSearch is set only
                            ' around this read.
                            .Lesen(If(Status = eSperren.Undefined, eSperren.DR2, Status), DRNr)
                            With mAkte
                                If .Fehler = Enums.AktenFehler.keinFehler Then
                                    If mTyp = eSuchTyp.sSchuldner Then
                                        ' Each debtor is tried as "Name1, Name2". The first match
                                        ' stops the loop, and the creditor is stored for the
                                        ' Gläubiger column.
                                        For J As Integer = 1 To .AnzahlSchuldner
                                            Adr = .Schuldner(J).Name1
                                            If Len(.Schuldner(J).Name2) > 0 Then Adr = Adr & ", " & .Schuldner(J).Name2
                                            Dim S As String = UCase(Adr)
                                            Pass = (InStr(1, S, mSuchBegriff) > 0)
                                            If Pass Then Exit For
                                        Next
                                        If Pass Then
                                            Glaeub = .Glaeubiger.Name1
                                            If Len(.Glaeubiger.Name2) > 0 Then Glaeub = Glaeub & " " & .Glaeubiger.Name2
                                        End If
                                    ElseIf mTyp = eSuchTyp.sGlaeubiger Then
                                        ' For creditor searches the creditor is tried as "Name1
                                        ' Name2", and the first debtor fills the Schuldner column.
                                        Glaeub = .Glaeubiger.Name1
                                        If Len(.Glaeubiger.Name2) > 0 Then Glaeub = Glaeub & " " & .Glaeubiger.Name2
                                        Dim S As String = UCase(Glaeub)
                                        Pass = (InStr(1, S, mSuchBegriff) > 0)
                                        If Pass Then
                                            Adr = .Schuldner(1).Name1
                                            If Len(.Schuldner(1).Name2) > 0 Then Adr = Adr & ", " & .Schuldner(1).Name2
                                        End If
                                    End If

                                End If
                            End With
                            .NoRecordSearch = False

                        End With
                    End If

                Case eSuchTyp.sVermerk
                    Pass = (InStr(1, UCase(.Fields(16)), mSuchBegriff) > 0)
                    If Pass Then
                    End If

                Case eSuchTyp.sBetrag
                    ' Fields 4 to 14 are compared as exact strings with the term formatted in
                    ' AssReady. The first equal field counts as a hit.
                    For J As Integer = 4 To 14
                        Pass = (.Fields(J) = mSuchBegriff)
                        If Pass Then
                            ' If normalising left no DR number, the raw field 3 is shown instead.
                            If Len(DRNr) = 0 Then
                                DRNr = .Fields(3)
                                Status = eSperren.Undefined
                            End If
                            Exit For
                        End If
                    Next
            End Select

            If Pass Then
                If mTyp = eSuchTyp.sSchuldner OrElse mTyp = eSuchTyp.sGlaeubiger Then
                    mDaten(0, mCounter) = Adr
                    mDaten(1, mCounter) = Glaeub
                End If
                If Status = eSperren.DR1 Then
                    ' Builds the display form: DR1 numbers get "DR-", as many I's as DR1's numeric
                    ' value, a space and the formatted number. GetObjectData and ShowAkte parse
                    ' this form back.
                    DRNr = "DR-" & New String("I", Status) & " " & MachDRNr6st(DRNr, True)
                ElseIf Status = eSperren.Undefined Then
                    DRNr = MachDRNr6st(DRNr, True)
                End If

                ' Hit columns, in order: DR number, field 1, field 2 as a date, field 4 as paid
                ' in, the sum of fields 5 to 11 as costs, field 12 as paid out, and field 16 as
                ' the remark.
                mDaten(0 + mKorr, mCounter) = DRNr
                mDaten(1 + mKorr, mCounter) = .Fields(1)
                mDaten(2 + mKorr, mCounter) = DateTo8(.Fields(2))

                mDaten(3 + mKorr, mCounter) = CheckBetrag(.Fields(4))
                ' D is declared inside the block and starts at 0 on every call, so each hit's
                ' costs are summed separately.
                Dim D As Double
                For J As Integer = 5 To 11
                    D += WSVal(.Fields(J))
                Next
                mDaten(4 + mKorr, mCounter) = WSStr(D, Curr_Digits)
                mDaten(5 + mKorr, mCounter) = CheckBetrag(.Fields(12))
                mDaten(6 + mKorr, mCounter) = .Fields(16)
                ' Running totals that PrepareGrid shows in the list's Summe row.
                mSumEingezahlt += WSVal(.Fields(4))
                mSumGebuehr += WSVal(.Fields(5))
                mSumKosten += D
                mSumAusgezahlt += WSVal(.Fields(12))
                mCounter += 1
            End If
        End With
    End Sub

    ''' <summary>
    ''' Returns the amount in currency format when it is positive; otherwise returns Nothing, which
    ''' shows as an empty cell. Example: "0" gives Nothing.
    ''' </summary>
    Private Function CheckBetrag(A As String) As String
        If WSVal(A) > 0 Then Return WSStr(WSVal(A), Curr_Digits)
        Return Nothing
    End Function

    ''' <summary>
    ''' Restores the mouse pointer, closes the progress dialog and clears the cancel flag for the
    ''' next search.
    ''' </summary>
    Private Sub mSuchIndex_ActionEnd(ByRef Zusatz As Object) Handles mSuchIndex.ActionEnd
        WSStart.ChangeMouse(False)
        If mInfo IsNot Nothing Then
            mInfo.Close()
            mInfo.Dispose()
        End If
        mInfo = Nothing
        mBreak = False
    End Sub

    ''' <summary>
    ''' Prepares one search run: the progress dialog, one DRAkte reused for every record in name
    ''' searches, arrays sized for all mAnzahl records, and zeroed totals.
    ''' </summary>
    Private Sub mSuchIndex_ActionStart(ByRef Zusatz As Object) Handles mSuchIndex.ActionStart
        WSStart.ChangeMouse(True)
        If mInfo Is Nothing Then
            mInfo = New clsProgress()
            mInfo.Go(GoParams, clsProgress.ProgressDialogTyp.Info, , "Ich bearbeite...")
        End If
        mBreak = False
        If mTyp = eSuchTyp.sSchuldner OrElse mTyp = eSuchTyp.sGlaeubiger Then
            mAkte = New DRAkte
            ' Names are uppercased before the substring test, so under binary comparison the term
            ' must be uppercased too.
            mSuchBegriff = UCase(mSuchBegriff)
        End If
        DimensioniereArray()
        mSumEingezahlt = 0
        mSumGebuehr = 0
        mSumKosten = 0
        mSumAusgezahlt = 0
    End Sub

    ''' <summary>
    ''' An upper bound of mAnzahl gives one slot more than the record count, so there is room even
    ''' if every record is a hit.
    ''' </summary>
    Private Sub DimensioniereArray()
        Select Case mTyp
            Case eSuchTyp.sBetrag, eSuchTyp.sDRNr, eSuchTyp.sVermerk
                ReDim mDaten(6, mAnzahl)
            Case eSuchTyp.sSchuldner, eSuchTyp.sGlaeubiger
                ReDim mDaten(8, mAnzahl)

        End Select
        ReDim mSatzNr(mAnzahl)
    End Sub

    ''' <summary>
    ''' Builds the result list for the current search type and sets mKorr to match its columns.
    ''' </summary>
    Private Sub InitGrid()
        Dim Format As String = String.Empty
        Dim Titel As String = " [Suchbegriff: "
        Select Case mTyp
            Case eSuchTyp.sBetrag, eSuchTyp.sDRNr, eSuchTyp.sVermerk
                If mTyp = eSuchTyp.sDRNr Then
                    Titel &= MachDRNr6st(mSuchBegriff, True)
                Else
                    Titel &= mSuchBegriff
                End If
                Titel &= "]"
                Format = FORMATSTRING
                mKorr = 0

            Case eSuchTyp.sSchuldner, eSuchTyp.sGlaeubiger
                Titel &= mSuchBegriff & "]"
                Format = FORMATSTRINGSCH
                mKorr = 2
        End Select
        mListe = New frmList(Me, Format, FRMCAPTION & Titel, True, False, True)
        With mListe
            ' The search type number is appended, so each type uses its own RegistryName for the
            ' list.
            .RegistryName = "frmListe der Suchergebnisse in der KB-II-Info-Datenbank" & CInt(mTyp)
            .FormCaption = LISTCAPTION
            .FullRowSelect = True
            .CheckBoxes = True
            .HideButton(myButtons.btnOk)
            .AddCommand(myButtons.btnVorschau, StandardText(StringIDs.Preview), "Liste in der Seitenansicht ansehen")
            .AddCommand(myButtons.btnDrucken, StandardText(StringIDs.[Print]), "Liste ausdrucken")
            .AddCommand(myButtons.btnAbwaehlen, "&- Alle abwählen", "Markierung bei allen Einträgen entfernen")
            .AddCommand(myButtons.btnAuswaehlen, "&+ Alle wählen", "Alle Einträge wählen")
            .AddCommand(myButtons.btnNeueSuche, "Neue Suche", "Startet den Assistenten erneut um eine neue Suche in der KB-II-Infodatenbank durchzuführen")
            .AddCommand(myButtons.btnBuchungZeigen, StandardText(StringIDs.Show), "Zeigt die Kassenbuch-II-Buchung in einem Fenster an")
            .AddCommand(myButtons.btnRegister, "&Register", "Zeigt die Akte im entsprechenden Eingabefenster an")

            .MitSuchen = True
        End With
    End Sub

    Private Sub mListe_GridDblClick(Row As Integer) Handles mListe.GridDblClick
        If mListe.GridRows > 0 Then ShowRecord()
    End Sub

    Private Sub mListe_CommandClick(sender As Object, e As WSCommandClickEventArgs) Handles mListe.CommandClick
        ' Static guard that ignores further commands while an earlier one is still being handled.
        Static Busy As Boolean
        If Not Busy Then
            Busy = True
            Select Case e.ID
                Case myButtons.btnSuchen
                    If mListe.GridRows > 0 Then mListe.Suchen()
                Case myButtons.btnNeueSuche
                    InitAssi()
                Case myButtons.btnBuchungZeigen
                    If mListe.GridRows > 0 Then ShowRecord()
                Case myButtons.btnRegister
                    If mListe.GridRows > 0 Then ShowAkte()
                Case myButtons.btnVorschau, myButtons.btnDrucken
                    If mListe.GridRows > 0 Then
                        ' Preview and print share one path; mPreview is only applied at the end of
                        ' DruckeListe.
                        mPreview = (e.ID = myButtons.btnVorschau)
                        InitDruckAssi()
                    End If
                Case myButtons.btnAbwaehlen, myButtons.btnAuswaehlen
                    ChangeStatus(e.ID = myButtons.btnAbwaehlen)

            End Select
            Busy = False
        End If
    End Sub

    ''' <summary>
    ''' Sets the check mark on every grid row, the appended rows included.
    ''' </summary>
    Private Sub ChangeStatus(Abwaehlen As Boolean)
        Dim I As Integer
        If mListe IsNot Nothing Then
            With mListe
                If .GridRows > 0 Then
                    For I = 0 To .GridRows - 1
                        .Checked(I) = Not Abwaehlen
                    Next
                End If
            End With
        End If
    End Sub

    ''' <summary>
    ''' Loads the last printer settings before building the print wizard. A stored copy count of 0
    ''' becomes 1.
    ''' </summary>
    Private Sub InitDruckAssi()
        mDevName = RegLesen(clsRtm.HKeys.HKEY_CURRENT_USER, REGKEY, "Drucker")
        mSchacht = IntVal(RegLesen(clsRtm.HKeys.HKEY_CURRENT_USER, REGKEY, "Schacht"))
        mDuplex = (IntVal(RegLesen(clsRtm.HKeys.HKEY_CURRENT_USER, REGKEY, "Duplex")) <> 0)
        mAnzahlDrucke = IntVal(RegLesen(clsRtm.HKeys.HKEY_CURRENT_USER, REGKEY, "Anzahl"))
        mDruckSumme = BoolOption(REGKEY, "DruckSumme")
        mDokumentation = BoolOption(REGKEY, "Dokumentation")
        If mAnzahlDrucke = 0 Then mAnzahlDrucke = 1
        DruckAssi = New frmWSAssistent
        With DruckAssi
            .Owner = Me
            .RegistryName = "assListe der Suchergebnisse in der KB-II-Info-Datenbank"
            .FormCaption = LISTCAPTION
            .AnzahlSchritte = 1
            .Go(New GoParams(New ProgItem(GoParams.ProgID.ID)))
        End With
    End Sub

    ''' <summary>
    ''' Computes print column x positions between LR and RR. Plain searches use 15, 33, 51 and 69,
    ''' then split (280 - 69) / 5 = 42.2 per column, giving 111.2, 153.4 and 195.6. Name searches
    ''' use 15, 70, 125, 138, 151 and 169, then 22.2 steps to 191.2, 213.4 and 235.6. The last
    ''' column (Vermerk) extends to RR.
    ''' </summary>
    Private Sub CreateArrays()
        Dim Length As Double
        Dim S As Integer
        Select Case mTyp
            Case eSuchTyp.sBetrag, eSuchTyp.sDRNr, eSuchTyp.sVermerk
                ' The ">" markers are removed so the column names can be printed as headings.
                mHeader = Split(Replace(FORMATSTRING, ">", Nothing), "|")
                ReDim mSpalten(UBound(mHeader))
                mSpalten(0) = LR
                mSpalten(1) = mSpalten(0) + 18
                mSpalten(2) = mSpalten(1) + 18
                mSpalten(3) = mSpalten(2) + 18
                S = 4

            Case eSuchTyp.sSchuldner, eSuchTyp.sGlaeubiger
                mHeader = Split(Replace(FORMATSTRINGSCH, ">", Nothing), "|")
                ReDim mSpalten(UBound(mHeader))
                mSpalten(0) = LR
                mSpalten(1) = 70
                mSpalten(2) = mSpalten(1) + 55
                mSpalten(3) = mSpalten(2) + 13
                mSpalten(4) = mSpalten(3) + 13
                mSpalten(5) = mSpalten(4) + 18
                S = 6
        End Select
        Length = (RR - mSpalten(S - 1)) / 5
        For I As Integer = S To UBound(mSpalten)
            mSpalten(I) = mSpalten(I - 1) + Length
        Next
    End Sub

    Private Sub DruckeListe()
        If mListe IsNot Nothing Then
            Dim J As Integer
            Dim I As Integer
            Dim M() As String
            Dim J0 As Double
            Dim LoopStart As Integer
            With mListe
                ' PrepareGrid appended an empty row and a Summe row, so GridRows - 2 is the number
                ' of hit rows.
                J = .GridRows - 2
                mSeite = 0
                'Korrektur wenn Buchungsnummer in 3. Spalte wegfällt
                Select Case mTyp
                    Case eSuchTyp.sDRNr, eSuchTyp.sBetrag, eSuchTyp.sVermerk
                        ' LoopStart decides which columns after the first two are right-aligned as
                        ' text: column 2 (Datum) for plain searches, columns 2 to 4 (DR-Nr,
                        ' KB-II-Nr, Datum) for name searches.
                        LoopStart = -1
                    Case eSuchTyp.sGlaeubiger, eSuchTyp.sSchuldner
                        LoopStart = 1
                End Select
                mWaehrungsText = CurrName
                If mDokumentation Then
                    If Len(mDokuPfad) = 0 Then mDokuPfad = "Kassenbücher"

                End If

                ' Duplex maps to vertical duplex; otherwise the printout is simplex.
                mDrucker = New Druck(mListe, LISTCAPTION, mAnzahlDrucke, mPreview, mDevName, mSchacht, If(mDuplex, Drawing.Printing.Duplex.Vertical, Drawing.Printing.Duplex.Simplex))
                With mDrucker
                    CreateArrays()
                    .JobName = LISTCAPTION
                    .PageOrientation = ePageOrientation.Landscape
                    ' Any non-empty path, whether from the DR-number search or the default above,
                    ' also copies the printout to PDF.
                    If Len(mDokuPfad) > 0 Then
                        .Copytype = Druck.eCopyTypes.CopyToPDF
                        .DocPath = mDokuPfad
                    End If
                    PrintHeader(J0)
                    ' The totals are recounted from the printed rows only, so unchecked rows are
                    ' left out of the printed Summe.
                    mSumAusgezahlt = 0
                    mSumEingezahlt = 0
                    mSumKosten = 0
                    For I = 1 To J
                        If mListe.Checked(I - 1) Then
                            If I > 1 Then
                                ' Draws a horizontal rule before every fifth grid row after the
                                ' first (rows 6, 11, ...). The count runs over all rows, unchecked
                                ' ones included.
                                If I Mod 5 = 1 Then
                                    .LinieMM(J0 - 3, LR, J0 - 3, RR)
                                    J0 += 1
                                End If
                            End If
                            ' When the next row would pass MAXZEILE, the page is closed with
                            ' column lines and a footer, and a new page starts with a header.
                            If J0 >= MAXZEILE Then
                                PrintSLines(J0)
                                PrintFooter()
                                .AddPage()
                                PrintHeader(J0)
                            End If

                            M = mListe.GibDatensatz(I - 1)
                            If IsBound(M) Then
                                ' A row whose first column is empty is neither printed nor summed,
                                ' but it still advances the line.
                                If Len(M(0)) > 0 Then
                                    mSumEingezahlt += WSVal(M(3 + mKorr))
                                    mSumKosten += WSVal(M(4 + mKorr))
                                    mSumAusgezahlt += WSVal(M(5 + mKorr))

                                    ' The outer loop's end value was fixed when that loop started,
                                    ' so reusing J for the columns does not change the number of
                                    ' rows.
                                    For J = 0 To UBound(M)
                                        Select Case J
                                            Case 0
                                                ' Texts in the first two columns are clipped to
                                                ' their column width minus 1.
                                                .mmExt(J0, mSpalten(J), M(J), 8, 0, 0, mSpalten(J + 1) - mSpalten(J) - 1)
                                            Case 1
                                                .mmExt(J0, mSpalten(J) + 1, M(J), 8, Druck.eWSDruckKonstantenVB6.NotDefined, 0, mSpalten(J + 1) - mSpalten(J) - 1)
                                            Case 2 To 3 + LoopStart
                                                ' Right-aligned 1 unit before the start of the next
                                                ' column.
                                                .mm(J0, mSpalten(J + 1) - 1, M(J), 8, Druck.eWSDruckKonstantenVB6.wsRechtsbuendig)

                                            Case UBound(M)
                                                .mmExt(J0, mSpalten(J) + 1, M(J), 8, Druck.eWSDruckKonstantenVB6.NotDefined, 0, RR - mSpalten(J))

                                            Case Else
                                                ' Amount columns are reformatted with the currency
                                                ' digits before printing.
                                                .mm(J0, mSpalten(J + 1) - 1, WSStr(WSVal(M(J)), Curr_Digits, True), 8, Druck.eWSDruckKonstantenVB6.wsRechtsbuendig)
                                        End Select

                                    Next
                                End If
                            End If
                            ' Each row takes 4 units.
                            J0 += 4
                        End If
                    Next
                    PrintSLines(J0)
                    PrintFooter(True, J0)
                    .Print(mPreview)
                End With
            End With
        End If
    End Sub

    ''' <summary>
    ''' Draws the vertical column separators from y 17, the rule under the title, down to the last
    ''' printed row. Subtracting 4 undoes the final row advance.
    ''' </summary>
    Private Sub PrintSLines(Zeile As Double)
        If mDrucker IsNot Nothing Then
            With mDrucker
                Zeile -= 4
                For I As Integer = 1 To UBound(mSpalten)

                    .LinieMM(17, mSpalten(I), Zeile, mSpalten(I), False)
                Next
            End With
        End If
    End Sub

    Private Sub PrintFooter(Optional LastPage As Boolean = False, Optional ByRef Zeile As Double = 0)
        If mDrucker IsNot Nothing Then
            With mDrucker
                If LastPage Then
                    If mDruckSumme Then
                        If Zeile >= MAXZEILE Then
                            PrintFooter()
                            .AddPage()
                            PrintHeader(Zeile)

                        End If
                        .mm(Zeile, LR, "Summe", 8, Druck.eWSDruckKonstantenVB6.wsLinksbuendig)
                        ' Each total is right-aligned 1 unit before the start of the next column,
                        ' like the row amounts.
                        .mm(Zeile, mSpalten(4 + mKorr) - 1, WSStr(mSumEingezahlt, Curr_Digits, True), 8, 1 + Druck.eWSDruckKonstantenVB6.wsRechtsbuendig)
                        .mm(Zeile, mSpalten(5 + mKorr) - 1, WSStr(mSumKosten, Curr_Digits, True), 8, 1 + Druck.eWSDruckKonstantenVB6.wsRechtsbuendig)
                        .mm(Zeile, mSpalten(6 + mKorr) - 1, WSStr(mSumAusgezahlt, Curr_Digits, True), 8, 1 + Druck.eWSDruckKonstantenVB6.wsRechtsbuendig)

                    End If

                End If
                CopyRightDruck(mDrucker, False, 285, Nothing, False, 13)
                .mm(194, LR, Copyright, 8)
                mSeite += 1
                .mm(194, RR, "Seite " & mSeite, 8, Druck.eWSDruckKonstantenVB6.wsRechtsbuendig)
            End With
        End If
    End Sub

    ''' <summary>
    ''' Starts a page: title and search term at y 15, a dashed rule at 17, column headings at 21,
    ''' another rule at 22. It returns 26 in Zeile as the first row position.
    ''' </summary>
    Private Sub PrintHeader(ByRef Zeile As Double)
        If mDrucker IsNot Nothing Then
            With mDrucker
                ' eSuchTyp.sKein is 0, and mSpalten(0) is LR, so the page top is 15.
                Zeile = mSpalten(eSuchTyp.sKein)
                .mm(Zeile, mSpalten(eSuchTyp.sKein), LISTCAPTION & " (alle Beträge in " & mWaehrungsText & ")", 12, Druck.eWSDruckKonstantenVB6.wsLinksbuendig)
                .mm(Zeile, RR, "Suchbegriff: " & mSuchBegriff, 12, 1 + Druck.eWSDruckKonstantenVB6.wsRechtsbuendig)
                Zeile += 2
                .LinieMM(Zeile, LR, Zeile, RR, False, CType(-1, Drawing2D.DashStyle))
                Zeile += 4

                If IsBound(mHeader) Then
                    If IsBound(mSpalten) Then
                        For I As Integer = 0 To UBound(mHeader)
                            If I = 0 Then
                                .mm(Zeile, mSpalten(I), mHeader(I), 8)
                            Else
                                .mm(Zeile, mSpalten(I) + 1, mHeader(I), 8)
                            End If
                        Next
                    End If
                End If
                Zeile += 1
                .LinieMM(Zeile, LR, Zeile, RR, False, CType(-1, Drawing2D.DashStyle))
                Zeile += 4

            End With
        End If
    End Sub

    Private Sub ShowRecord()
        With New clsShowKBIIBuchung
            .Go(New GoParams(GoParams.ProgID, ConvertToDict("/Object:Buchung")))
        End With
    End Sub

    ''' <summary>
    ''' Opens the Akte of the selected row in the program entry that matches its status.
    ''' </summary>
    Private Sub ShowAkte()
        If mListe IsNot Nothing Then
            With mListe
                If .GridRows > 0 Then
                    Dim Index As Integer
                    Dim DR As String
                    If mTyp = eSuchTyp.sSchuldner OrElse mTyp = eSuchTyp.sGlaeubiger Then
                        Index = 3

                    Else
                        Index = 1
                    End If

                    DR = MachDRNr6st(.CellText(.Row, Index))
                    ' Counts the I's to find the status, then strips spaces, I's and "DR-" to
                    ' leave the bare number.
                    Index = Tally(DR, "I")
                    DR = Replace(Replace(Replace(DR, " ", Nothing), "I", Nothing), "DR-", Nothing)

                    ' No I: the Akte is opened unless the number contains J. One I: it is opened
                    ' with the other program id. Any other count opens nothing.
                    If Index = 0 Then

                        If InStr(UCase(DR), "J") = 0 Then WSStart.CallProgID(91221, "/Seite:Partei /DRNr:" & DR)
                    ElseIf Index = 1 Then

                        WSStart.CallProgID(91121, "/Seite:Partei /DRNr:" & DR)
                    End If
                End If
            End With
        End If
    End Sub

    ''' <summary>
    ''' The class is disposed by whichever of wizard and list is closed last, as the wizard stays
    ''' open for further searches after a list is shown.
    ''' </summary>
    Private Sub SuchAssi_DisposeWS(sender As Object, ByRef Cancel As Boolean) Handles Assi.DisposeWS
        If mListe Is Nothing OrElse mListe.IsDisposed Then
            Dispose()
        End If
    End Sub

    Private Sub mListe_DisposeWS(sender As Object, ByRef Cancel As Boolean) Handles mListe.DisposeWS
        ' Mirrors the wizard handler: the class is disposed only when the wizard is also gone.
        If Assi Is Nothing OrElse Assi.IsDisposed Then Dispose()
    End Sub

    ''' <summary>
    ''' Cancelling the progress dialog makes the remaining Action calls return at once; the hits
    ''' found so far are still listed.
    ''' </summary>
    Private Sub mInfo_Abbruch(ByRef Cancel As Boolean, ProgressID As Integer) Handles mInfo.Abbruch
        mBreak = True
    End Sub

End Class
