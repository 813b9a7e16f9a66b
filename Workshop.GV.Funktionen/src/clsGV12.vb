' Builds the GV 12 overview of bailiff business as a two-page wizard, counts register files into
' Kennziffer totals for a chosen period, and prints the result through a database overlay. Go
' opens the wizard, and InitAssi loads saved settings, the Kennziffer list and the district
' buckets. The wizard's page events move control values into fields, and AssReady or the preview
' command then calls NeueAnalyse, DoTheLoop and PrintGV12 in that order. DoTheLoop walks the DR
' registers and routes each file through the Analyse and Auswertung methods into
' AddValueToKennziffer, which updates the shared mData buckets and the mBezirkEmpty flags.
' PrintGV12 reads those buckets through CreateVars, and PrintDRListe can print the collected file
' numbers afterwards.
Imports Workshop.GVDaten.Enums
Imports Workshop.WSRtmNet
Imports Workshop.WSRtmNet.Declarations

Public Class clsGV12
    Inherits WSClass
    ''' <summary>
    ''' Selects the overlay rows (Overlay.ProtokollID) that PrintGV12 loads to lay out the form.
    ''' </summary>
    Private Const PRTID As Integer = 433
    ''' <summary>
    ''' Also serves as the wizard caption, the window lookup key in Go and part of the registry
    ''' path.
    ''' </summary>
    Private Const FRMCAPTIONNEU As String = "GV 12 - Übersicht über die Geschäftstätigkeit"
    ''' <summary>
    ''' Used in two ways: 100 plus a month, cut to two digits, gives a zero-padded month in
    ''' BerechneZeitraum, and it is the bound that separates mapped from directly used delivery
    ''' types in AuswertungTabelle.
    ''' </summary>
    Private Const MAXCOUNT As Integer = 100
    ''' <summary>
    ''' Left horizontal position for the DR list columns and footer; PrintHeader also uses it as the
    ''' starting vertical position of each page.
    ''' </summary>
    Private Const LR As Double = 20
    Private Const RR As Double = 195
    ''' <summary>
    ''' All persisted settings of this wizard live under this key in HKEY_CURRENT_USER.
    ''' </summary>
    Private ReadOnly REGKEY As String = clsCommon.PROG_ID & "\" & FRMCAPTIONNEU
    Private mAlleBezirkeSeparatDrucken As Boolean
    Private mAnzahlBezirke As Integer
    Private mAnzahlDrucke As Integer
    Private mAnzahlJahre As Integer
    Private mBisDatum As Integer
    Private mDevName As String
    ''' <summary>
    ''' Holds 1 to 4 for a quarter or 5 for a user-defined period, matching the option order on page
    ''' 1; 0 means not chosen yet.
    ''' </summary>
    Private mDiesesQuartal As eZeitraum
    Private mDruckDRTyp As eDRDruckTyp
    Private mDuplex As Boolean
    Private meMailAdresse As String
    Private ReadOnly mMonat As Integer
    Private mPerMailSenden As Boolean
    Private mPreView As Boolean
    Private mSchacht As Integer
    Private mVonDatum As Integer
    Private mVonJahr As Integer

    ''' <summary>
    ''' Progress window; its Abbruch event sets mBreak, which DoTheLoop polls to stop scanning.
    ''' </summary>
    Private WithEvents mInfo As clsProgress
    Private WithEvents Assi As frmWSAssistent

    Private mDrucker As Druck
    Private mRecSet As WSDatareader
    Private mRecVorkommnisse As WSDatareader
    Private mPrtRS As WSDatareader
    Private mSignieren As Boolean

    Private mMitUnterschrift As Boolean
    Private mBlanko As Boolean
    Private mDR1imDR2 As Boolean
    Private mBisJahr As Integer
    Private ReadOnly mThisYear As String
    Private ReadOnly mBisVorkommnisse As Integer
    Private mZuDrucken As String

    ''' <summary>
    ''' Kennziffer keys in display order; every tKennz list in mData and every index in mZuDrucken
    ''' follows this order.
    ''' </summary>
    Private mKennziffern As List(Of String)
    Private mDataAvailable As Boolean
    ''' <summary>
    ''' Element 0 collects every file that has no separate district; elements 1 and up exist only
    ''' for non-blank district names.
    ''' </summary>
    Private mData As List(Of tData)

    ''' <summary>
    ''' Indexed by tData.Index; True means no value has been counted for that district yet, and
    ''' PrintGV12 skips such districts.
    ''' </summary>
    Private mBezirkEmpty() As Boolean
    Private mBreak As Boolean
    Private mSplitterDistance As Integer
    Private mErledigtAb As Integer
    Private mTyp As eZUZaehlweise = eZUZaehlweise.zTabelle
    ''' <summary>
    ''' Reuses an open wizard with the same caption by focusing it instead of creating a second one;
    ''' the result is always OK.
    ''' </summary>
    Public Overrides Function Go(GoParams As GoParams) As DialogResult
        MyBase.Go(GoParams)
        Dim F As Form = Nothing
        If GibForm(F, "frmWSAssistent", FRMCAPTIONNEU) Then
            WSSetFocus(F)
        Else
            InitAssi()
        End If
        Return DialogResult.OK
    End Function

    ''' <summary>
    ''' Derives mVonDatum and mBisDatum as Julian days from the working date GVDatum and the
    ''' selected quarter. The quarter path always starts at 1 January of the GVDatum year. For
    ''' example, quarter 2 in 2025 gives an end-date string made of DaysInMonth(6, 2025) = 30, then
    ''' Right("106", 2) = "06", then "2025", so "30062025".
    ''' </summary>
    Private Sub BerechneZeitraum()
        ' This local hides the ReadOnly field of the same name.
        Dim mMonat As Integer
        ' An unset quarter (0) is taken from the month of GVDatum: month 5 gives 5 \ 3 + 1 = 2,
        ' and month 6 gives 6 \ 3 = 2.
        If IntVal(mDiesesQuartal) < 1 AndAlso IntVal(mDiesesQuartal) < 5 Then
            mMonat = IntVal(Mid(clsCommon.DateTo6(GVDaten.Allgemein.GVDatum), 3, 2))
            mDiesesQuartal = If(mMonat Mod 3 = 0, mMonat \ 3, mMonat \ 3 + 1)
        Else
            ' The user-defined period defaults to 1 January up to GVDatum and skips the quarter
            ' calculation, because mMonat stays 0.
            If mDiesesQuartal = eZeitraum.zUser Then
                mMonat = 0
                mVonDatum = clsCommon.JulianDay("0101" & Right(GVDaten.Allgemein.GVDatum, 4))
                mBisDatum = clsCommon.JulianDay(GVDaten.Allgemein.GVDatum)
            Else
                mMonat = (IntVal(mDiesesQuartal) - 1) * 3 + 1
            End If
        End If
        If mMonat > 0 Then
            mVonDatum = clsCommon.JulianDay("0101" & Right(GVDaten.Allgemein.GVDatum, 4))
            mBisDatum = clsCommon.JulianDay(clsCommon.DaysInMonth(mDiesesQuartal * 3, IntVal(Right(GVDaten.Allgemein.GVDatum, 4))) & Right(CStr(MAXCOUNT + IntVal(mDiesesQuartal * 3)), 2) & Right(GVDaten.Allgemein.GVDatum, 4))
        End If
    End Sub

    ''' <summary>
    ''' Loads the Kennziffer list, computes the default period and the district buckets, restores
    ''' the saved settings, clamps them to valid ranges and then shows the wizard. MachBezirke needs
    ''' mKennziffern, so the list must be filled first.
    ''' </summary>
    Private Sub InitAssi()
        Dim mUseList As String = "2a|2b|2c|2d|" &
                                 "3a|3b|3c|3d|3e|3f|3g|3h|3i|" &
                                 "4a|4b|4c|" &
                                 "5a|5b|5c|5d|5e|" &
                                 "6a|6b|" & "7a|7b|7c|7d|" & "8a|8b|" & "9a|9b"
        ' A value stored under Statistik2025/VarNamen replaces the built-in list, and its order
        ' then drives every index-based lookup.
        mKennziffern = Split(WSStart.WSSetting("Statistik2025", "VarNamen", mUseList), "|").ToList()

        BerechneZeitraum()
        MachBezirke()

        mDevName = RegLesen(HKeys.HKEY_CURRENT_USER, REGKEY, "Drucker")
        mSchacht = IntVal(RegLesen(HKeys.HKEY_CURRENT_USER, REGKEY, "Schacht"))
        mDuplex = BoolOption(REGKEY, "Duplex")
        mAnzahlDrucke = IntVal(RegLesen(HKeys.HKEY_CURRENT_USER, REGKEY, "AnzahlDrucke"))
        mSplitterDistance = IntVal(RegLesen(HKeys.HKEY_CURRENT_USER, REGKEY, "SplitterDistance"))
        mMitUnterschrift = BoolOption(REGKEY, "MitUnterschrift")
        mAlleBezirkeSeparatDrucken = BoolOption(REGKEY, "AlleBezirke")
        mPerMailSenden = BoolOption(REGKEY, "PerEmailSenden")
        meMailAdresse = RegLesen(HKeys.HKEY_CURRENT_USER, REGKEY, "EmailAdresse")
        mSignieren = BoolOption(REGKEY, "Signieren")
        Dim mTemp As Integer = IntVal(RegLesen(HKeys.HKEY_CURRENT_USER, REGKEY, "Zählweise"))
        ' Only a positive stored value replaces the default counting mode, so a missing entry
        ' keeps zTabelle.
        If mTemp > 0 Then mTyp = mTemp
        mZuDrucken = RegLesen(HKeys.HKEY_CURRENT_USER, REGKEY, "ZuDrucken")
        ' With no saved selection, every Kennziffer is preselected by index: three keys give
        ' "0|1|2" once the trailing separator is removed.
        If (Len(mZuDrucken) = 0) Then
            For mTemp = 0 To mKennziffern.Count - 1
                mZuDrucken &= mTemp & "|"
            Next
            If mZuDrucken.EndsWith("|") Then mZuDrucken = Left(mZuDrucken, Len(mZuDrucken) - 1)
        End If
        ' The field starts at 0, which lies outside the enum range, so it falls back to "no list".
        If mDruckDRTyp < eDRDruckTyp.dKeinDR OrElse mDruckDRTyp > eDRDruckTyp.dAlleDR Then mDruckDRTyp = eDRDruckTyp.dKeinDR
        mVonJahr = IntVal(Right(GVDaten.Allgemein.GVDatum, 4))
        ' Years before 2025 are raised to 2025, the same lower bound that the page 1 validation
        ' enforces.
        If IntVal(mVonJahr) < 2025 Then mVonJahr = 2025
        ' DoTheLoop scans DR II back over this many years, counting the selected one.
        mAnzahlJahre = 5
        If (Len(mDevName) = 0) Then mDevName = GetDefaultPrinter(mSchacht)
        ' Copy counts outside 1 to 10, including a missing registry value read as 0, become 1.
        If mAnzahlDrucke < 1 OrElse mAnzahlDrucke > 10 Then mAnzahlDrucke = 1
        Assi = New frmWSAssistent
        With Assi
            .Symbol = GoParams.Icon
            .Owner = Me
            .AutoTitleWidth = True
            .RegistryName = "ass" & FRMCAPTIONNEU
            .MinimumSize = New Size(900, 800)
            .FormCaption = FRMCAPTIONNEU
            .Go(GoParams)
        End With

    End Sub
    ''' <summary>
    ''' Rebuilds mData and mBezirkEmpty with every counter at zero, so each analysis run starts
    ''' fresh. Entry 0 is the aggregate bucket. Each non-blank name in the 1-based Bezirke list adds
    ''' a bucket whose InterneNr and Index equal its position there. mBezirkEmpty is then cut to the
    ''' highest used position.
    ''' </summary>
    Private Sub MachBezirke()
        Dim mDataKennz As tKennz = Nothing
        Dim mListKennz As List(Of tKennz) = Nothing
        Dim mBezirk As Integer
        If mData IsNot Nothing Then
            mData.Clear()
            mData = Nothing
        End If
        mData = New List(Of tData)
        Dim mMaxBezirk As Integer
        For Each Itm As String In mKennziffern
            ' tKennz is a structure, so reusing mDataKennz is fine: each Add stores a copy, and
            ' each pass assigns a new Akten list.
            mDataKennz.Kennziffer = Itm
            mDataKennz.Anzahl = 0
            mDataKennz.Akten = New List(Of String)
            If mListKennz Is Nothing Then mListKennz = New List(Of tKennz)
            mListKennz.Add(mDataKennz)
        Next
        mAnzahlBezirke = 0
        Dim mData1 As New tData With {.Daten = mListKennz, .InterneNr = 0}
        mData.Add(mData1)
        WSErase(mBezirkEmpty)
        ' Sized to the full district count first, so every position can be flagged before the trim
        ' below.
        ReDim mBezirkEmpty(If(GVDaten.Allgemein.Bezirke.Count > 0, GVDaten.Allgemein.Bezirke.Count, 0))
        ' The aggregate bucket also starts as empty and becomes printable only once something is
        ' counted into it.
        mBezirkEmpty(0) = True
        For mBezirk = 1 To GVDaten.Allgemein.Bezirke.Count
            If (Len(Trim(GVDaten.Allgemein.Bezirke(mBezirk))) > 0) Then
                mMaxBezirk = mBezirk
                mBezirkEmpty(mBezirk) = True
                ' Resetting the structure clears Daten, so each district gets its own new counter
                ' list instead of sharing the previous one.
                mData1 = Nothing
                mAnzahlBezirke += 1
                mData1.Name = Trim(GVDaten.Allgemein.Bezirke(mBezirk))
                mData1.InterneNr = mBezirk
                mData1.Index = mBezirk
                For Each s As String In mKennziffern
                    mDataKennz = New tKennz With {.Kennziffer = s, .Anzahl = 0, .Akten = New List(Of String)}
                    If mData1.Daten Is Nothing Then mData1.Daten = New List(Of tKennz)
                    mData1.Daten.Add(mDataKennz)
                Next
                mData.Add(mData1)
            End If
        Next
        ReDim Preserve mBezirkEmpty(mMaxBezirk)
    End Sub

    ''' <summary>
    ''' Only raises the flag; DoTheLoop checks it for each file and at each year and register
    ''' boundary.
    ''' </summary>
    Private Sub mInfo_Abbruch(ByRef Cancel As Boolean, ProgressID As Integer) Handles mInfo.Abbruch
        mBreak = True
    End Sub

    Private Sub Assi_AssInitialize() Handles Assi.AssInitialize
        With Assi
            ' The preview button starts disabled and is enabled only while page 2 is shown.
            .AnzahlSchritte = 2
            .Schritt(1) = "Allgemein"
            .Schritt(2) = "Auswahl"
            .AddCommand(eAssi.idVorschau, "&Vorschau", "Vorschau des Ausdrucks", True)
            .ButtonEnabled(eAssi.idVorschau) = False
        End With
    End Sub

    Private Sub Assi_DisposeWS(sender As Object, ByRef Cancel As Boolean) Handles Assi.DisposeWS
        ' Closing the wizard also disposes this class, which triggers the cleanup below.
        Me.Dispose()
    End Sub

    ''' <summary>
    ''' Closes the progress window, releases the data readers and clears the shared overlay
    ''' variables that CreateVars filled.
    ''' </summary>
    Private Sub clsGV12_DisposeWS(sender As Object, ByRef Cancel As Boolean) Handles MyBase.DisposeWS
        mInfo?.Close()
        mInfo?.Dispose()
        mInfo = Nothing
        mRecSet?.Dispose()
        mRecSet = Nothing
        mRecVorkommnisse?.Dispose()
        mRecVorkommnisse = Nothing
        mPrtRS?.Dispose()
        mPrtRS = Nothing
        Assi = Nothing
        GVDaten.Allgemein.CVars = Nothing
    End Sub

    ''' <summary>
    ''' Builds the controls for the page being shown from the current fields. Page 1 declares 15
    ''' elements, which matches ctPrinter through ctErledigtAb, and page 2 declares 2, which matches
    ''' ctInfo and ctListe.
    ''' </summary>
    Private Sub Assi_AssLoadPage(Page As Integer, ByRef Titel As String, ByRef Hilfe As String) Handles Assi.AssLoadPage
        Dim mNext As frmWSAssistent = Assi
        With mNext
            .MainTitle = "GV 12"
            .MainTitleBackcolor = Color.Khaki
            .ButtonEnabled(eAssi.idVorschau) = (Page = 2)
            Select Case Page
                Case 1
                    Titel = "Treffen Sie Ihre Einstellungen"
                    .Elemente = 15
                    With .CreateWSPrinter(eAssi.ctPrinter, mDevName, mSchacht, mAnzahlDrucke, True, mDuplex, False, False, Nothing, Nothing, mSplitterDistance)
                        .UseHeight = 4
                    End With
                    With .CreateEditfield(eAssi.ctJahrgang, "&Jahrgang", mVonJahr, eEditfieldTypen.typZIFFERN, True, Nothing, Nothing, 4)
                        .FirstControl = True
                    End With
                    ' The option index passed here is mDiesesQuartal itself, so 1 to 4 pick a
                    ' quarter and 5 the user-defined period.
                    .CreateOptions(eAssi.ctQuartal, "Auswertungszeitraum", "&1. Quartal|&2. Quartal|&3. Quartal|&4. Quartal|&5. Benutzerdefinierter Zeitraum", 4, IntVal(mDiesesQuartal))
                    .CreateEditfield(eAssi.ctVonDatum, "&Von-Datum", clsCommon.Kalenderday(mVonDatum), eEditfieldTypen.typDATUM, False, Nothing, Nothing, 8)
                    With .CreateEditfield(eAssi.ctBisDatum, "&Bis-Datum", clsCommon.Kalenderday(mBisDatum), eEditfieldTypen.typDATUM, False, Nothing, Nothing, 8)
                        .LeftDistance = 50
                        .SameLine = True
                    End With
                    ' Separate evaluation only makes sense with more than one named district, so
                    ' it is disabled otherwise.
                    With .CreateCheckbox(eAssi.ctAlleBezirke, "A&lle Bezirke separat auswerten", mAlleBezirkeSeparatDrucken)
                        .Enabled = (mAnzahlBezirke > 1)
                    End With

                    .CreateOptions(eAssi.ctZaehlweise, "Wie sollen Zustellungen gezählt werden (Kennz. 5a-5d)", "&1. Tabelle Zustellungsstatistik@Werte aus der Tabelle zählen|&2. Felder 4b - 4e DR-I@Werte aus den Feldern 4b - 4e zählen", 2, CInt(mTyp))
                    ' These two positions are kept in the numbering but get no visible control.
                    .Data(eAssi.ctVorkommnisse).TypeOfControl = assControlType.eNothing
                    .Data(eAssi.ctBlanko).TypeOfControl = assControlType.eNothing
                    .CreateOptions(eAssi.ctDRListeDrucken, "Liste der DR-Akten drucken", "&1 Keine Liste drucken|&2 Liste drucken", 2, CInt(mDruckDRTyp))
                    .CreateCheckbox(eAssi.ctUnterschrift, "&Unterschrift drucken", mMitUnterschrift, "Druckt die Unterschrift (falls vorhanden) auf das GV12")
                    .CreateCheckbox(eAssi.ctChkPerEmail, "GV &12 per E-Mail oder EGVP versenden", mPerMailSenden)
                    With .Data(eAssi.ctEmailAdresse)
                        .TypeOfControl = assControlType.eEditField
                        .Cuebanner = "Geben Sie hier eine E-Mail-Adresse oder SafeID an"
                        .Caption = "E-&Mail/SafeID"
                        .Extensions = "@0ME"
                        .UseWidth = -3
                        .Result = meMailAdresse
                    End With
                    With .CreateCheckbox(eAssi.ctSignieren, "S&ignieren", mSignieren, "Signiert das GV12")
                        .SameLine = True
                    End With
                    ' The stored Erledigt-ab date is shown only when it is set; otherwise the
                    ' field stays empty.
                    With .Data(eAssi.ctErledigtAb)
                        .TypeOfControl = assControlType.eEditField
                        .Typ = eEditfieldTypen.typDATUM
                        .MaxLength = 8
                        .Hilfe = "Akten OHNE Erledigungsdatum als erledigt betrachten ab:"
                        .TooltipText = "Akten, welche kein Erledigungsdatum besitzen, aber vor dem u.a. Datum angelegt wurden, werden für diese Auswertung als erledigt betrachtet."
                        .Caption = "E&rledigt ab"
                        If mErledigtAb > 0 Then .Result = clsCommon.Kalenderday(mErledigtAb)
                    End With
                Case 2
                    Titel = "Treffen Sie Ihre Auswahl"
                    .Elemente = 2
                    With .Data(eAssi.ctInfo)
                        .TypeOfControl = assControlType.eRTF
                        .UseHeight = 3
                        .Result = ConvertTextToRTF("Wählen Sie die zu druckenden Zahlen aus der Liste ~fgemäß den Anforderungen Ihres Bundeslandes~f aus und setzen oder entfernen Sie das Häkchen der entsprechenden Checkbox. Angehakte Kennziffern werden gedruckt.")
                    End With
                    With .Data(eAssi.ctListe)
                        .TypeOfControl = assControlType.eListChecked
                        .Data = CreateKennzifferTexte()
                        ' The checked list takes a pipe-separated string of row indices, so
                        ' CreateKennzifferTexte must return rows in mKennziffern order.
                        .Result = mZuDrucken
                        .UseWidth = -1
                        .UseHeight = -1
                    End With
            End Select
        End With
    End Sub

    ''' <summary>
    ''' Returns one display row per Kennziffer, such as "2a: bereinigte Geschäftszahl
    ''' Zustellungsaufträge", in the same order as mKennziffern, so a row's index is the index
    ''' stored in mZuDrucken. Three keys get fixed texts; every other title comes from the
    ''' statistics lookup.
    ''' </summary>
    Private Function CreateKennzifferTexte() As List(Of String)
        Dim mList As New List(Of String)
        For Each Itm As String In mKennziffern
            Dim sText As String
            Select Case Itm
                Case "2a"
                    sText = "bereinigte Geschäftszahl Zustellungsaufträge"
                Case "2b"
                    sText = "bereinigte Geschäftszahl sonstige Aufträge"
                Case "3i"
                    sText = "sonstige Aufträge"
                Case Else
                    sText = GVDaten.Allgemein.GibStatistikTitel(GVDaten.Allgemein.GibStatistikKey(Itm, True))
            End Select
            mList.Add(Itm & ": " & sText)
        Next

        Return mList
    End Function
    ''' <summary>
    ''' When the quarter option changes, the period is recomputed at once and written into the date
    ''' fields, so the user sees the new range before leaving the page.
    ''' </summary>
    Private Sub Assi_AssChange(Page As Integer, Index As Integer) Handles Assi.AssChange
        Dim mNext As frmWSAssistent = Assi
        Select Case Page
            Case 1
                If Index = eAssi.ctQuartal Then
                    ' Results are not saved until the page is left, so temporary results are
                    ' needed for ResultInteger to return the new choice.
                    mNext.CreateTempResults()
                    mDiesesQuartal = mNext.ResultInteger(Index)
                    BerechneZeitraum()
                    If (mVonDatum > 0 AndAlso mBisDatum > 0) Then
                        mNext.Text(eAssi.ctVonDatum) = clsCommon.Kalenderday(mVonDatum)
                        mNext.Text(eAssi.ctBisDatum) = clsCommon.Kalenderday(mBisDatum)
                    Else
                        mNext.Text(eAssi.ctVonDatum) = Nothing
                        mNext.Text(eAssi.ctBisDatum) = Nothing
                    End If
                End If
        End Select
    End Sub

    ''' <summary>
    ''' Checks page 1 in order and stops at the first hard error, marking the faulty control through
    ''' ErrObjNr.
    ''' </summary>
    Private Sub Assi_AssIntValidate(Page As Integer, ByRef Cancel As Boolean, ByRef Msg As String, ByRef ErrObjNr As Integer) Handles Assi.AssValidate
        Dim mNext As frmWSAssistent = Assi
        Dim mJahr As Integer
        Select Case Page
            Case 1
                If (Len(mNext.Data(eAssi.ctPrinter).Druckername) = 0) Then
                    Msg = "Sie müssen einen Drucker auswählen"
                    ErrObjNr = eAssi.ctPrinter
                    Cancel = True
                    Return
                End If
                If (mNext.Data(eAssi.ctPrinter).AnzahlDrucke) < 1 Then
                    Msg = "Sie müssen die Anzahl der Drucke angeben"
                    ErrObjNr = eAssi.ctPrinter
                    Cancel = True
                    Return
                End If
                ' A year before 2025 is rejected, and the field is reset to 2025.
                If (IntVal(mNext.Data(eAssi.ctJahrgang).Result) < 2025) Then
                    Msg = "Die Berechnung der Geschäftbelastung kann nur ab 2025 durchgeführt werden"
                    ErrObjNr = eAssi.ctJahrgang
                    mNext.Text(eAssi.ctJahrgang) = "2025"
                    Cancel = True
                    Return
                End If
                If (Len(mNext.Data(eAssi.ctVonDatum).Result) = 0) Then
                    Msg = "Sie müssen ein Von-Datum angeben"
                    ErrObjNr = eAssi.ctVonDatum
                    Cancel = True
                    Return
                End If
                If (Len(mNext.Data(eAssi.ctBisDatum).Result) = 0) Then
                    ' An empty end date is filled with today's date in six-digit form instead of
                    ' being rejected.
                    mNext.Text(eAssi.ctBisDatum) = clsCommon.DateTo6(clsCommon.DA8)
                Else
                    If (clsCommon.JulianDay(mNext.Data(eAssi.ctBisDatum).Result) < clsCommon.JulianDay(mNext.Data(eAssi.ctVonDatum).Result)) Then
                        Msg = "Das Bis-Datum darf nicht vor dem Von-Datum liegen"
                        ErrObjNr = eAssi.ctBisDatum
                        Cancel = True
                        Return
                    End If
                End If

                ' The last two checks set Cancel without returning, so when both fail, the
                ' Erledigt-ab message and control replace the e-mail ones.
                If IntVal(mNext.Data(eAssi.ctChkPerEmail).Result) > 0 Then
                    If Not GVDaten.Gemeinsam.CheckEmailAdress(mNext.Data(eAssi.ctEmailAdresse).Result) Then
                        Msg = "Sie müssen eine gültige E-Mail- oder OSCI-Adresse angeben"
                        Cancel = True
                        ErrObjNr = eAssi.ctEmailAdresse
                    End If
                End If
                ' An empty field yields year 0 and passes; a date in the current year or later is
                ' refused.
                mJahr = IntVal(Right(mNext.Result(eAssi.ctErledigtAb), 4))
                If (mJahr >= IntVal(Right(clsCommon.DA8, 4))) Then
                    Msg = "Dieses Datum darf nicht im aktuellen oder einem folgenden Jahr liegen"
                    Cancel = True
                    ErrObjNr = eAssi.ctErledigtAb
                End If
        End Select
    End Sub

    ''' <summary>
    ''' Copies the page's control values into the fields. Only the splitter distance is written to
    ''' the registry here; everything else is stored in AssReady.
    ''' </summary>
    Private Sub Assi_AssSaveResults(Page As Integer) Handles Assi.AssSaveResults
        Dim mNext As frmWSAssistent = Assi

        Select Case Page
            Case 1
                With mNext.Data(eAssi.ctPrinter)
                    mDevName = .Druckername
                    mSchacht = .Schacht
                    mDuplex = .Duplex
                    mAnzahlDrucke = .AnzahlDrucke
                    mSplitterDistance = .SplitterDistance
                End With
                RegSchreiben(HKeys.HKEY_CURRENT_USER, REGKEY, "SplitterDistance", mSplitterDistance)


                mVonJahr = mNext.ResultInteger(eAssi.ctJahrgang)
                mVonDatum = clsCommon.JulianDay(mNext.Result(eAssi.ctVonDatum))
                mBisDatum = clsCommon.JulianDay(mNext.Result(eAssi.ctBisDatum))
                mAlleBezirkeSeparatDrucken = mNext.ResultBoolean(eAssi.ctAlleBezirke)
                mTyp = mNext.ResultInteger(eAssi.ctZaehlweise)
                mBlanko = mNext.ResultBoolean(eAssi.ctBlanko)
                mDruckDRTyp = mNext.ResultInteger(eAssi.ctDRListeDrucken)
                mMitUnterschrift = mNext.ResultBoolean(eAssi.ctUnterschrift)
                mPerMailSenden = mNext.ResultBoolean(eAssi.ctChkPerEmail)
                ' Without e-mail sending the address is cleared, so AssReady stores an empty
                ' address.
                If mPerMailSenden Then
                    meMailAdresse = mNext.Result(eAssi.ctEmailAdresse)
                Else
                    meMailAdresse = Nothing
                End If
                mSignieren = mNext.ResultBoolean(eAssi.ctSignieren)
                ' An empty field leaves any earlier mErledigtAb unchanged.
                If Len(mNext.Result(eAssi.ctErledigtAb)) > 0 Then mErledigtAb = clsCommon.JulianDay(mNext.Result(eAssi.ctErledigtAb))
            Case 2
                mZuDrucken = mNext.Data(eAssi.ctListe).Result
        End Select

    End Sub

    ''' <summary>
    ''' Stores the settings, runs the analysis unless blank mode is active, and prints. A cancel
    ''' from the progress window during the analysis skips printing.
    ''' </summary>
    Private Sub Assi_AssReady() Handles Assi.AssReady
        RegSchreiben(HKeys.HKEY_CURRENT_USER, REGKEY, "Drucker", mDevName)
        RegSchreiben(HKeys.HKEY_CURRENT_USER, REGKEY, "Schacht", mSchacht)
        BoolOption(REGKEY, "Duplex") = mDuplex
        RegSchreiben(HKeys.HKEY_CURRENT_USER, REGKEY, "AnzahlDrucke", mAnzahlDrucke)
        BoolOption(REGKEY, "AlleBezirke") = mAlleBezirkeSeparatDrucken
        BoolOption(REGKEY, "PerEmailSenden") = mPerMailSenden
        BoolOption(REGKEY, "MitUnterschrift") = mMitUnterschrift
        RegSchreiben(HKeys.HKEY_CURRENT_USER, REGKEY, "EmailAdresse", meMailAdresse)
        BoolOption(REGKEY, "Signieren") = mSignieren
        RegSchreiben(HKeys.HKEY_CURRENT_USER, REGKEY, "ZuDrucken", mZuDrucken)
        RegSchreiben(HKeys.HKEY_CURRENT_USER, REGKEY, "Zählweise", CInt(mTyp))

        If Not mBlanko Then
            NeueAnalyse()
            DoTheLoop()
            If mBreak Then Return
        End If

        PrintGV12()
    End Sub
    ''' <summary>
    ''' The printer object is created on demand and disposed after each job, so PrintGV12 and
    ''' PrintDRListe each create their own when needed.
    ''' </summary>
    Private Sub InitPrinter()
        mDrucker = New Druck(Assi, FRMCAPTIONNEU, mAnzahlDrucke, mPreView, mDevName, mSchacht, If(mDuplex, Printing.Duplex.Vertical, Printing.Duplex.Simplex))
    End Sub

    ''' <summary>
    ''' Fills the shared overlay variable collection GVDaten.Allgemein.CVars for one bucket;
    ''' PrintOverlay reads these keys. Each Kennziffer's position in the bucket is checked against
    ''' the mZuDrucken indices: a selected one gets its count, and an unselected one gets "*" and
    ''' sets a single NICHTALLE marker. For example, with "0|2", the second Kennziffer prints as
    ''' "*".
    ''' </summary>
    Private Sub CreateVars(BezirkNR As Integer)
        Dim mZeitraum As String

        If mBlanko Then
            mZeitraum = "_________ bis _________"
        Else
            mZeitraum = clsCommon.DateTo8(clsCommon.Kalenderday(mVonDatum)) & " bis " & clsCommon.DateTo8(clsCommon.Kalenderday(mBisDatum))
        End If

        ' A new collection is made for every bucket, because Collection.Add fails on a key that
        ' already exists.
        GVDaten.Allgemein.CVars = New Collection
        With GVDaten.Allgemein.CVars
            .Add(clsCommon.DateTo8(clsCommon.DA8), "DRUCKDATUM")
            .Add(mZeitraum, "ZEITRAUM")
            If mBlanko Then
                .Add("_________", "JAHRGANG")
            Else
                .Add(mVonJahr, "JAHRGANG")
            End If
            If mAlleBezirkeSeparatDrucken Then
                If BezirkNR = 0 Then
                    .Add("ohne Bezirk", "BEZIRKNAME")
                Else
                    .Add("Bezirk-Nr. " & mData.Item(BezirkNR).InterneNr & ", " & mData.Item(BezirkNR).Name, "BEZIRKNAME")
                End If
            Else
                .Add("", "BEZIRK")
            End If

            If mTyp = eZUZaehlweise.t4a Then
                .Add(IntVal(mTyp), "TYP")
            Else
                .Add("", "TYP")
            End If
            If mErledigtAb > 0 Then .Add("1", "ERLEDIGTAB")

            If Not mData Is Nothing Then
                If Not mBlanko Then
                    Dim mKennzVal As Integer = 0
                    Dim mAliste As List(Of String) = Split(mZuDrucken, "|").ToList()
                    For Each Itm As tKennz In mData.Item(BezirkNR).Daten
                        If mAliste.Contains(CStr(mKennzVal)) Then
                            .Add(CStr(Itm.Anzahl), Itm.Kennziffer)
                        Else
                            .Add("*", Itm.Kennziffer)
                            ' The Contains guard keeps NICHTALLE from being added twice.
                            If (Not .Contains("NICHTALLE")) Then .Add("1", "NICHTALLE")
                        End If
                        mKennzVal += 1
                    Next
                End If
            End If

        End With

    End Sub

    ''' <summary>
    ''' Loads the overlay layout, prints one form page for each bucket that has counted values, and
    ''' then finishes the job: it prints or previews, and outside preview it saves a PDF, optionally
    ''' signs it and sends it by e-mail or EGVP. It then releases the printer and, when selected and
    ''' not in blank mode, prints the DR list.
    ''' </summary>
    Private Sub PrintGV12()
        Dim mVon As Integer
        Dim mBis As Integer
        Dim mFilePath As String = String.Empty
        If Not mPreView Then
            If mSignieren Then
                WSMsgBox("Das GV 12 soll signiert werden, stellen Sie sicher, dass die Signatursoftware gestartet ist.",
                         "Hinweis", WSMsgBoxButtons.OKOnly, TDStandardIcon.Information)
            End If
        End If
        mVon = 0
        ' In separate mode every bucket, starting with the aggregate, is a print candidate;
        ' otherwise only bucket 0 is.
        If mAlleBezirkeSeparatDrucken Then
            mBis = mData.Count - 1
        Else
            mBis = mVon
        End If
        Dim mBezirk As Integer
        Dim mSelStm As String = "Select Overlay.ID, Overlay.Seite, Overlay.Zeile, Overlay.Spalte, Overlay.ProtokollID, Textbausteine.Textbaustein FROM Textbausteine INNER JOIN Overlay On Textbausteine.ID = Overlay.BausteinID WHERE (((Overlay.ProtokollID) = " & PRTID & ")) ORDER BY Overlay.Seite, Overlay.Zeile, Overlay.Spalte"
        mPrtRS?.Dispose()
        mPrtRS = OpenWorkshopMDB(mSelStm)
        Dim mErsteSeite As Boolean = True
        ' Without overlay rows nothing is printed.
        If mPrtRS Is Nothing Then Return
        If (mDrucker Is Nothing) Then Call InitPrinter()

        For mBezirk = mVon To mBis
            If (Not mBezirkEmpty(mData(mBezirk).Index)) Then
                CreateVars(mBezirk)
                With mDrucker
                    ' The PDF copy is set up once for the whole job before the first page; the
                    ' date in the job name has dots replaced by hyphens.
                    If mErsteSeite Then
                        If (Not mPreView) Then
                            .Copytype = Druck.eCopyTypes.CopyToPDF
                            .DocPath = MakePath(WSStart.App_DataDir, "Dok", Right(clsCommon.DA8, 2), "Register")
                            .JobName = "GV 12 vom " & Replace(clsCommon.DateTo8(clsCommon.DA8), ".", "-")
                        End If
                    Else
                        ' The signature goes on the page just finished, before the next page is
                        ' added; the call after the loop covers the last page.
                        If mMitUnterschrift Then Call GVDaten.Gemeinsam.DruckeUnterschrift(mDrucker, 267, 170)
                        .AddPage()
                    End If
                    mErsteSeite = False
                End With
                Call GVDaten.Allgemein.PrintOverlay(mDrucker, mPrtRS, Nothing, False, 0, Nothing, 0, False, False, Nothing, mAnzahlDrucke)
            End If
        Next
        If mMitUnterschrift Then Call GVDaten.Gemeinsam.DruckeUnterschrift(mDrucker, 267, 170)

        mDrucker.Print(mPreView)

        If Not mPreView Then
            ' Signing receives mFilePath, and the existence check afterwards uses the path it then
            ' holds.
            If Exist(mDrucker.DocFile) Then
                mFilePath = mDrucker.DocFile
                If mSignieren Then
                    GVDaten.Allgemein.SignThis(mDrucker.DocFile, Nothing, True, mFilePath)
                End If
                If Exist(mFilePath) Then
                    If mPerMailSenden Then
                        ' An address containing "@" is treated as e-mail; any other value is
                        ' treated as an EGVP SafeID.
                        If InStr(meMailAdresse, "@") > 0 Then
                            If GVDaten.Gemeinsam.CheckEmailAdress(meMailAdresse) Then
                                Dim mText As String = "Sehr geehrter Empfänger," & vbNewLine & vbNewLine & "anbei die Geschäftsbelastung GV 12 von " & GVDaten.Allgemein.Anwender.Dienstbezeichnung & " " & GVDaten.Allgemein.Anwender.Name & vbNewLine & vbNewLine & GVDaten.Allgemein.Anreden.StandardGruss & vbNewLine & vbNewLine & GVDaten.Allgemein.Anwender.DienstKurz & " " & GVDaten.Allgemein.Anwender.NameKurz
                                If Not SendMail(meMailAdresse, mText, "Empfänger GV 12", "Geschäftsbelastung GV 12 " & GVDaten.Allgemein.Anwender.DienstKurz & " " & GVDaten.Allgemein.Anwender.NameKurz, mFilePath) Then WSMsgBox("Das Versenden der E-Mail hat nicht funktioniert.")
                            End If
                        Else
                            Dim mBetreff As String = "Geschäftsbelastung GV 12 von " & GVDaten.Allgemein.Anwender.Dienstbezeichnung & " " & GVDaten.Allgemein.Anwender.Vorname & " " & GVDaten.Allgemein.Anwender.Nachname
                            Dim mBody As String = "Hiermit übersende ich meine Geschäftsbelastung GV 12." & vbCr & vbCr & GVDaten.Allgemein.Anreden.StandardGruss & vbCr & vbCr & GVDaten.Allgemein.Anwender.Dienstbezeichnung & " " & GVDaten.Allgemein.Anwender.Name
                            If GVDaten.Allgemein.ErzeugeEGVPNachricht(meMailAdresse, mBetreff, mBody, mFilePath) Then
                                WSMsgBox("Das GV 12 wurde erfolgreich für EGVP bereitgestellt.",
                                         "Hinweis", WSMsgBoxButtons.OKOnly, TDStandardIcon.Information)
                            End If
                        End If
                    End If
                End If
            End If
        End If
        ' Disposing here means PrintDRListe must create a new printer.
        Call mDrucker.Dispose()
        mDrucker = Nothing

        If Not mBlanko Then
            If mDruckDRTyp <> eDRDruckTyp.dKeinDR Then
                PrintDRListe()
            End If
        End If

    End Sub

    ''' <summary>
    ''' Prints the file numbers collected in the aggregate bucket mData(0), one block per Kennziffer
    ''' that has files. Each block has a header and rows of seven numbers. A footer closes each
    ''' block, and a page break is inserted between blocks and whenever a row goes past 280. Files
    ''' are only collected when the list option is set, and the job is printed only if at least one
    ''' block had files.
    ''' </summary>
    Private Sub PrintDRListe()
        Dim mZeile As Double
        Dim mFirstCopyRight As Boolean = True
        Dim mPosY As Double
        Dim mCount As Integer
        Dim mAkteUsed As Boolean

        If (mDrucker Is Nothing) Then Call InitPrinter()

        If Not mData Is Nothing AndAlso Not mData(0).Daten Is Nothing Then
            ' Here mPosY serves as the column spacing: position = count × 25 + LR gives columns at
            ' 20, 45, … up to 170.
            mPosY = 25
            For Each Itm In mData(0).Daten
                Dim mPosX As Double
                If Itm.Akten.Count > 0 Then
                    If Not mAkteUsed Then mAkteUsed = True

                    Dim mKennzText As String = "Kennziffer " & Itm.Kennziffer & " ("
                    Select Case Itm.Kennziffer
                        Case "2a"
                            mKennzText &= "bereinigte Geschäftszahl Zustellungsaufträge)"
                        Case "2b"
                            mKennzText &= "bereinigte Geschäftszahl sonstige Aufträge)"
                        Case Else
                            mKennzText &= GVDaten.Allgemein.GibStatistikTitel(GVDaten.Allgemein.GibStatistikKey(Itm.Kennziffer, False)) & ")"
                    End Select
                    If Not mFirstCopyRight Then
                        '-- die Fusszeile an Druck senden
                        Call GVDaten.Allgemein.CopyRightDruck(mDrucker, False, 285, Nothing, False, LR)
                        mDrucker.AddPage()
                    End If
                    PrintHeader(mZeile, Itm.Akten.Count, mKennzText)
                    mCount = 0
                    For Each s As String In Itm.Akten
                        mPosX = (mCount * mPosY) + LR
                        Call mDrucker.mm(mZeile, mPosX, s, 10)
                        ' After the seventh number the column count resets and the row moves down
                        ' by 4.
                        If mCount + 1 = 7 Then
                            mCount = 0
                            mZeile += 4
                        Else
                            mCount += 1
                        End If
                        If mZeile > 280 Then
                            Call GVDaten.Allgemein.CopyRightDruck(mDrucker, False, 285, Nothing, False, LR)
                            '-- nächste Seite
                            mDrucker.AddPage()
                            ' PrintHeader resets mZeile, so numbers continue at the top of the new
                            ' page under a repeated header.
                            Call PrintHeader(mZeile, Itm.Akten.Count, mKennzText)
                        End If
                    Next
                    mFirstCopyRight = False
                End If
            Next
            '-- die Fusszeile an Druck senden
            Call GVDaten.Allgemein.CopyRightDruck(mDrucker, False, 285, Nothing, False, LR)

            If mAkteUsed Then mDrucker.Print(mPreView)
            Call mDrucker.Dispose()
            mDrucker = Nothing
        End If

    End Sub

    ''' <summary>
    ''' Draws a block header and returns in Zeile the vertical position for the first row of
    ''' numbers: starting from LR = 20, the date goes at 19, the title and count at 25, the rule at
    ''' 26, and Zeile comes back as 31.
    ''' </summary>
    Private Sub PrintHeader(ByRef Zeile As Double, Anzahl As Integer, Text As String)
        Zeile = LR

        If Not mDrucker Is Nothing Then
            Call mDrucker.mm(Zeile - 1, RR, "Druckdatum: " & clsCommon.DateTo8(clsCommon.DA8), 12, Druck.eWSDruckKonstantenVB6.wsRechtsbuendig)
            Zeile += 5
            Call mDrucker.mm(Zeile, LR, Text, 12, Druck.eWSDruckKonstantenVB6.wsFett)
            Call mDrucker.mm(Zeile, RR, Anzahl & " Akten", 12, Druck.eWSDruckKonstantenVB6.wsRechtsbuendig)
            Zeile += 1
            Call mDrucker.LinieMM(Zeile, LR, Zeile, RR, 10)
            Zeile += 5
        End If

    End Sub

    ''' <summary>
    ''' The preview runs the full analysis with the current page 2 selection and prints to the
    ''' screen. mZuDrucken is read straight from the list because page 2 results are only saved when
    ''' the page is left.
    ''' </summary>
    Private Sub Assi_AssCommand(Page As Integer, ID As Integer) Handles Assi.AssCommand
        Select Case Page
            Case 2
                Select Case ID
                    Case eAssi.idVorschau
                        mPreView = True
                        If (Not mBlanko) Then
                            mZuDrucken = Assi.Data(eAssi.ctListe).Result
                            NeueAnalyse()
                            DoTheLoop()
                            mDataAvailable = True
                        End If
                        ' A cancelled analysis skips the preview; blank mode previews without
                        ' counting.
                        If mBlanko OrElse Not mBreak Then PrintGV12()
                        mPreView = False
                End Select
        End Select
    End Sub

    ''' <summary>
    ''' Resets all counters by rebuilding the buckets, so repeated previews do not add up; the
    ''' result is always True.
    ''' </summary>
    Private Function NeueAnalyse() As Boolean
        MachBezirke()
        mDataAvailable = False
        Return True
    End Function

    Private Sub DoTheLoop()
        Dim mJahr As Integer
        Dim mAkte As Integer
        Dim mReg As eSperren, mVon As eSperren, mBis As eSperren
        Dim mLetzte As Integer
        Dim mDRAkte As GVDaten.DRAkte
        Dim mFound As Boolean
        Dim mMonat As Integer
        Dim mDelim As String = String.Empty

        If mInfo Is Nothing Then
            mInfo = New clsProgress
            mInfo.Go(Nothing, 1, Nothing, "Ich bearbeite...", 0, True)
        End If

        mBreak = False

        mDR1imDR2 = GVDaten.Allgemein.Schalter.DR1imDR2
        If mDR1imDR2 Then
            mVon = eSperren.DR2 : mBis = eSperren.DR2
        Else
            mVon = eSperren.DR1 : mBis = eSperren.DR2
        End If

        mMonat = IntVal(Mid(GVDaten.Allgemein.GVDatum, 4, 2))

        mDRAkte = New GVDaten.DRAkte

        For mReg = mVon To mBis
            If (mBis = eSperren.DR2) AndAlso (mReg = eSperren.DR1) Then
                mBisJahr = mVonJahr - 1
            Else
                mBisJahr = mVonJahr - mAnzahlJahre + 1
            End If
            '-- erster Durchlauf, zählen
            For mJahr = mVonJahr To mBisJahr Step -1
                mLetzte = GVDaten.Allgemein.Register.LetzteAkte(mReg, mJahr)
                For mAkte = 1 To mLetzte
                    If mBreak Then Exit For
                    If (Not mInfo Is Nothing) Then
                        mInfo.InfoText = "Ich bearbeite Akte " & GVDaten.Allgemein.MachDRNr6st(mAkte & Right(CStr(mJahr), 2), True) & "..."
                    End If
                    ' The file number is built from the sequence number and the two-digit year,
                    ' for example file 17 of 2025 becomes "1725".
                    mDRAkte = GVDaten.Allgemein.Register.Akte(mReg, mAkte & Right(CStr(mJahr), 2), True, GVDaten.Enums.AktenFehler.keinFehler, True)
                    If mDRAkte IsNot Nothing Then
                        If mDRAkte.Fehler = AktenFehler.keinFehler Then
                            Dim mAuswertung As GVDaten.DRAkte = mDRAkte
                            If Not mAuswertung.IrrigerEintrag Then
                                Dim mStatsCount As Integer = 0
                                Dim UseBezirk As tData
                                If mAlleBezirkeSeparatDrucken Then
                                    mFound = False
                                    ' List.Find on a structure list returns an empty tData when no
                                    ' district matches; its Daten is Nothing, which sends the file
                                    ' to the aggregate bucket.
                                    UseBezirk = mData.Find(Function(Bez) Bez.InterneNr = IntVal(mAuswertung.InterneBezNr))
                                    If UseBezirk.Daten IsNot Nothing Then
                                        mFound = True
                                    Else
                                        mFound = False
                                        UseBezirk = Nothing
                                    End If
                                Else
                                    UseBezirk = mData(0)
                                End If
                                If Not mFound AndAlso mAlleBezirkeSeparatDrucken Then UseBezirk = mData(0)

                                If mAuswertung.Register = eSperren.DR2 Then
                                    ' Every DR II file counts under 2b by its order receipt date;
                                    ' whether it counts depends on that date being inside the
                                    ' period.
                                    AddValueToKennziffer(UseBezirk, "2b", clsCommon.JulianDay(mAuswertung.AuftragsEingang), mDRAkte.SchoenDRNr)
                                    Dim mTempBoolean As Boolean
                                    ' For files from years before the selected one, an unfinished
                                    ' file received before the Erledigt-ab date counts as
                                    ' finished.
                                    If mJahr < mVonJahr AndAlso Not mAuswertung.Erledigt AndAlso mErledigtAb > 0 AndAlso clsCommon.JulianDay(mAuswertung.AuftragsEingang) < mErledigtAb Then
                                        mTempBoolean = False
                                    Else
                                        mTempBoolean = Not mAuswertung.Erledigt
                                    End If
                                    ' An unfinished file is counted with today's date, so it only
                                    ' counts when today lies inside the period.
                                    If mTempBoolean Then AddValueToKennziffer(UseBezirk, GVDaten.Allgemein.GibStatistikKennziffer(eStatistikNeu.sNichtErledigt),
                                                                              clsCommon.JulianDay(clsCommon.DA8), mDRAkte.SchoenDRNr)
                                    mStatsCount = mAuswertung.StatistikNeu.Count
                                    If mStatsCount > 0 Then
                                        Dim mStats As Integer
                                        ' StatistikNeu entries are 1-based; each is routed through
                                        ' AnalyseStats into the same bucket.
                                        For mStats = 1 To mStatsCount
                                            mTempBoolean = AnalyseStats(mDRAkte, mAuswertung.StatistikNeu.Eintrag(mStats), UseBezirk)
                                        Next
                                    End If
                                Else
                                    If Len(mAuswertung.Vorgetragen_Aus) = 0 Then
                                        AddValueToKennziffer(UseBezirk, "2a", clsCommon.JulianDay(mAuswertung.AuftragsEingang), mDRAkte.SchoenDRNr)
                                    End If
                                    AnalyseDRI(mDRAkte, UseBezirk)

                                End If
                            End If
                        End If
                    End If
                Next
                If mBreak Then Exit For
            Next
            If mBreak Then Exit For
        Next

        If Not mBreak Then
            AuswertungStA()
        End If

        If (Not mInfo Is Nothing) Then
            mInfo.Close()
            Call mInfo.Dispose()
        End If
        mInfo = Nothing
    End Sub

    ''' <summary>
    ''' Adds the prosecution-office requests of the period to the aggregate bucket. CToD yields the
    ''' month and year of each end date; the year from the end date is used. For 01.01.2025 to
    ''' 30.06.2025, the monthly values 1 to 6 of 2025 are summed.
    ''' </summary>
    Private Sub AuswertungStA()
        Dim mVon As Integer
        Dim mBis As Integer
        Dim mJahr As Integer
        Dim mCount As Integer
        Dim x As Integer

        clsCommon.CToD(clsCommon.Kalenderday(mVonDatum), 0, mVon, mJahr)
        clsCommon.CToD(clsCommon.Kalenderday(mBisDatum), 0, mBis, mJahr)
        With GVDaten.Allgemein.StatistikAnfrageStA(CStr(mJahr))
            For x = mVon To mBis
                mCount += IntVal(.Item(x))
            Next
        End With
        Call GVDaten.Allgemein.StatistikAnfrageStA(CStr(mJahr)).Dispose()
        If mCount > 0 Then
            ' Counting at mVonDatum keeps the value inside the period check in
            ' AddValueToKennziffer; the summed count is added in one step.
            AddValueToKennziffer(mData(0), GVDaten.Allgemein.GibStatistikKennziffer(eStatistikNeu.sAnfrageStrafverfolgungsbehoerde),
              mVonDatum, "Anfrage(n) Staatsanwaltschaft", mCount)
        End If

    End Sub

    ''' <summary>
    ''' One counter: the Kennziffer key, its total and, when the DR list is requested, the distinct
    ''' file numbers that contributed.
    ''' </summary>
    Private Structure tKennz
        Public Kennziffer As String
        Public Anzahl As Integer
        Public Akten As List(Of String)
    End Structure

    ''' <summary>
    ''' One bucket: InterneNr is matched against a file's district number, Index points into
    ''' mBezirkEmpty, and Daten holds one tKennz per entry of mKennziffern in the same order.
    ''' </summary>
    Private Structure tData
        Public Name As String
        Public InterneNr As Integer
        Public Daten As List(Of tKennz)
        Public Index As Integer
    End Structure

    ''' <summary>
    ''' Returns the position of a key in mKennziffern, ignoring anything from the first dot on
    ''' ("5a.1" looks up "5a"); the result is -1 when the key is missing or the list is empty.
    ''' </summary>
    Private Function FindeIndex(Key As String) As Integer
        Dim mIndex As Integer = -1
        If mKennziffern IsNot Nothing AndAlso mKennziffern.Count > 0 Then
            Dim x As Integer = InStr(Key, ".")
            If x > 0 Then Key = Left(Key, x - 1)
            mIndex = mKennziffern.FindIndex(Function(i) i = Key)
        End If

        Return mIndex
    End Function

    ''' <summary>
    ''' Returns a copy of the matching counter, using the same dot rule as FindeIndex; when nothing
    ''' matches, Find returns an empty tKennz.
    ''' </summary>
    Private Function FindeKennziffer(Daten As List(Of tKennz), Key As String) As tKennz
        Dim mData As New tKennz
        If Not Daten Is Nothing Then
            Dim x As Integer = InStr(Key, ".")
            If x > 0 Then Key = Left(Key, x - 1)
            mData = Daten.Find(Function(k) k.Kennziffer = Key)
        End If

        Return mData
    End Function


    ''' <summary>
    ''' Counts one new-style statistics entry of a file. Entries from files marked as erroneous are
    ''' ignored, and a handed-over entry (sAbgegeben) counts only while the file is unfinished. The
    ''' date is the entry's receipt date or its completion date, depending on the Kennziffer, and an
    ''' Anzahl of 0 counts as 1. The result is True when the entry passed these checks, whether or
    ''' not its date fell inside the period.
    ''' </summary>
    Private Function AnalyseStats(Akte As GVDaten.DRAkte, Itm As GVDaten.clsStatNeuEintrag, UseBezirk As tData) As Boolean
        If Itm IsNot Nothing Then
            With Itm
                Dim mDatum As Integer
                Dim mKennz As String
                Dim mEingang As Boolean
                Dim mAnzahl As Integer = .Anzahl
                If mAnzahl = 0 Then mAnzahl = 1
                mKennz = GVDaten.Allgemein.GibStatistikKennziffer(.KZ)
                AnalyseStats = (Len(mKennz) > 0)

                ' A bucket without counters falls back to the aggregate bucket.
                If UseBezirk.Daten Is Nothing Then UseBezirk = mData(0)

                AnalyseStats = Not Akte.IrrigerEintrag
                If AnalyseStats Then
                    Select Case .KZ
                        Case eStatistikNeu.sAbgegeben
                            AnalyseStats = Not Akte.Erledigt
                    End Select
                End If

                If AnalyseStats Then
                    mEingang = GVDaten.Allgemein.GibStatistikAlsEingang(.KZ)
                    If mEingang Then
                        mDatum = clsCommon.JulianDay(.EingangsDatum)
                    Else
                        mDatum = clsCommon.JulianDay(.ErledigungsDatum)
                    End If
                    AddValueToKennziffer(UseBezirk, mKennz, mDatum, Akte.SchoenDRNr, mAnzahl)
                End If
            End With
        End If
    End Function

    ''' <summary>
    ''' Adds Anzahl to a Kennziffer in the bucket when DiesesDatum lies inside the period, both
    ''' bounds included, and returns True only then. The counter is changed on a copy and written
    ''' back at its mKennziffern index. Because Daten is a reference-type list shared with the
    ''' element in mData, that write-back updates the stored bucket even though tData is a
    ''' structure. The bucket's empty flag is cleared as well.
    ''' </summary>
    Private Function AddValueToKennziffer(ByRef UseBezirk As tData,
                                          Kennziffer As String, DiesesDatum As Integer, DRNummer As String,
                                          Optional Anzahl As Integer = 1) As Boolean
        Dim mKennz As tKennz = FindeKennziffer(UseBezirk.Daten, Kennziffer)
        Dim mIndex As Integer = FindeIndex(Kennziffer)
        If mIndex > -1 Then
            If (DiesesDatum >= mVonDatum AndAlso DiesesDatum <= mBisDatum) Then
                mKennz.Anzahl += Anzahl
                ' File numbers are only collected for the DR list option, and each is stored once
                ' per Kennziffer.
                If (mDruckDRTyp = eDRDruckTyp.dAlleDR) Then
                    If (mKennz.Akten Is Nothing) Then mKennz.Akten = New List(Of String)
                    If (Not mKennz.Akten.Contains(DRNummer)) Then mKennz.Akten.Add(DRNummer)
                End If

                UseBezirk.Daten((mIndex)) = mKennz

                If mBezirkEmpty(UseBezirk.Index) Then mBezirkEmpty(UseBezirk.Index) = False

                AddValueToKennziffer = True
            End If
        End If

    End Function
    Private Sub AnalyseDRI(Akte As GVDaten.DRAkte, UseBezirk As tData)

        If Not Akte Is Nothing Then
            With Akte
                Dim mJahr As Integer
                Dim mMonat As Integer
                Dim mDatum As Integer
                Dim mDRNR As String = .SchoenDRNr
                Dim mKennz As String

                If UseBezirk.Daten Is Nothing Then UseBezirk = mData(0)

                clsCommon.CToD(.AuftragsEingang, 0, mMonat, mJahr)

                'cToD will den String als ddmmyy haben, wenn der String jedoch "DDMYYYY" ist, kommt der Monat auf über 12 zu liegen
                If (mMonat > 12) Then
                    WSMsgBox("Bei der Akte " & mDRNR & " ist ein fehlerhaftes Eingangsdatum gespeichert:" & vbNewLine _
                    & "Gespeichertes Datum: " & clsCommon.DateTo8(.AuftragsEingang) & vbNewLine _
                    & "Die Akte wird nicht gezählt, bitte korrigieren!", "ACHTUNG", WSMsgBoxButtons.OKOnly, TDStandardIcon.Information)
                    Exit Sub
                End If

                If .KostenTyp = eKostenTyp.afKF OrElse .KostenTyp = eKostenTyp.afGebFreiheit Then
                    mDatum = clsCommon.JulianDay(.AuftragsEingang)

                    mKennz = GVDaten.Allgemein.GibStatistikKennziffer(eStatistikNeu.sKostenGebBefreit)
                    Call AddValueToKennziffer(UseBezirk, mKennz, mDatum, mDRNR)
                End If
                If .BehoerdenAuftrag Then
                    mDatum = clsCommon.JulianDay(.AuftragsEingang)
                    mKennz = GVDaten.Allgemein.GibStatistikKennziffer(eStatistikNeu.sVollstreckungsauftrag_Justiz)
                    Call AddValueToKennziffer(UseBezirk, mKennz, mDatum, mDRNR)
                End If
                If mTyp = eZUZaehlweise.zTabelle Then
                    If .ZUStatistik.Count > 0 Then
                        Call AuswertungTabelle(Akte, UseBezirk)
                    End If
                Else
                    If Len(.Vorgetragen_Aus) = 0 Then
                        Call Auswertung4a(Akte, UseBezirk)
                    End If
                End If
            End With
        End If
    End Sub

    ''' <summary>
    ''' Counts each entry of the file's delivery table by the entry's own date. Types below MAXCOUNT
    ''' are translated to the new Kennziffer values, and higher types are used directly. In
    ''' addition, deliveries to the third-party debtor count as attempted garnishment deliveries or
    ''' preliminary seizures, but only when the file's order type matches.
    ''' </summary>
    Private Sub AuswertungTabelle(Akte As GVDaten.DRAkte, UseBezirk As tData)
        If Not Akte Is Nothing Then
            Dim mKennz As String
            Dim mSZustellKZ As eStatistikNeu
            Dim mDRNR As String
            Dim mNaheliegend As Boolean

            mDRNR = Akte.SchoenDRNr
            For Each Eintrag As GVDaten.BasisErwSatz In Akte.ZUStatistik
                With DirectCast(Eintrag, GVDaten.clsZUStatEintrag)
                    mSZustellKZ = eStatistikNeu.sKeine
                    If IntVal(.Typ) < MAXCOUNT Then
                        Select Case .Typ
                            Case GVDaten.TypZUStatistik.PostZU
                                mSZustellKZ = eStatistikNeu.sZUMitWirkungPost
                            Case GVDaten.TypZUStatistik.PersZU
                                mSZustellKZ = eStatistikNeu.sZUPersoenlich
                            Case GVDaten.TypZUStatistik.Z840er
                                mSZustellKZ = eStatistikNeu.sZU840er
                            Case GVDaten.TypZUStatistik.Elektronisch
                                mSZustellKZ = eStatistikNeu.sZUElektronisch
                        End Select
                    Else
                        mSZustellKZ = .Typ
                    End If

                    If .PfUeb Then
                        mNaheliegend = (Akte.AuftragsTyp = eAuftragTyp.atypPFUEB Or Akte.AuftragsTyp = eAuftragTyp.atypPFUEBWEITER Or Akte.AuftragsTyp = eAuftragTyp.atypPFUEBBEGLAUBIGT)
                        If mNaheliegend Then
                            If .Empfaenger = eAdresse.DrittSchldner Then
                                mKennz = GVDaten.Allgemein.GibStatistikKennziffer(eStatistikNeu.sVersuchteZUPfüb)
                                AddValueToKennziffer(UseBezirk, mKennz, clsCommon.JulianDay(.Datum), mDRNR)
                            End If
                        End If
                    End If

                    If .Vorpfaendung Then
                        mNaheliegend = (Akte.AuftragsTyp = eAuftragTyp.atypVORPF)
                        If (mNaheliegend) Then
                            If .Empfaenger = eAdresse.DrittSchldner Then
                                mKennz = GVDaten.Allgemein.GibStatistikKennziffer(eStatistikNeu.sVorpfaendung)
                                AddValueToKennziffer(UseBezirk, mKennz, clsCommon.JulianDay(.Datum), mDRNR)
                            End If
                        End If
                    End If

                    ' An entry whose type has no translation stays at sKeine and adds no delivery
                    ' count.
                    If (mSZustellKZ > eStatistikNeu.sKeine) Then
                        mKennz = GVDaten.Allgemein.GibStatistikKennziffer(mSZustellKZ)
                        AddValueToKennziffer(UseBezirk, mKennz, clsCommon.JulianDay(.Datum), mDRNR)
                    End If

                End With
            Next
        End If

    End Sub

    ''' <summary>
    ''' Counts fields 4b to 4e by the completion date of field 4a; files without that date are
    ''' skipped. For example, 4b = 2, 4c = 1, 4d = 1 and no electronic deliveries add 2 to postal
    ''' and 2 to personal delivery, and a garnishment order adds the total 4 to attempted
    ''' garnishment deliveries.
    ''' </summary>
    Private Sub Auswertung4a(Akte As GVDaten.DRAkte, UseBezirk As tData)
        Dim mJahr As Integer
        Dim mStatKennz As String = String.Empty

        If Not Akte Is Nothing Then
            With Akte
                Dim mDRNR As String

                If (Len(.ErlDatum_4a) > 0) Then
                    mDRNR = Akte.SchoenDRNr
                    ' Despite the variable's name, this holds the Julian day of the 4a date, not a
                    ' year.
                    mJahr = clsCommon.JulianDay(.ErlDatum_4a)
                    If .ZustPost_4b > 0 Then
                        mStatKennz = GVDaten.Allgemein.GibStatistikKennziffer(eStatistikNeu.sZUMitWirkungPost)
                        Call AddValueToKennziffer(UseBezirk, mStatKennz, mJahr, mDRNR, .ZustPost_4b)
                    End If
                    If (.Zust840_4c + .ZustPers_4d) > 0 Then
                        mStatKennz = GVDaten.Allgemein.GibStatistikKennziffer(eStatistikNeu.sZUPersoenlich)
                        Call AddValueToKennziffer(UseBezirk, mStatKennz, mJahr, mDRNR, .Zust840_4c + .ZustPers_4d)
                    End If
                    If .ZustElektronisch > 0 Then
                        mStatKennz = GVDaten.Allgemein.GibStatistikKennziffer(eStatistikNeu.sZUElektronisch)
                        Call AddValueToKennziffer(UseBezirk, mStatKennz, mJahr, mDRNR, .ZustElektronisch)
                    End If
                    If (mJahr >= mVonDatum AndAlso mJahr <= mBisDatum) Then
                        mStatKennz = Nothing
                        If .AuftragsTyp = eAuftragTyp.atypPFUEB Or .AuftragsTyp = eAuftragTyp.atypPFUEBWEITER Or .AuftragsTyp = eAuftragTyp.atypPFUEBBEGLAUBIGT Then
                            mStatKennz = GVDaten.Allgemein.GibStatistikKennziffer(eStatistikNeu.sVersuchteZUPfüb)
                        ElseIf .AuftragsTyp = eAuftragTyp.atypVORPF Then
                            mStatKennz = GVDaten.Allgemein.GibStatistikKennziffer(eStatistikNeu.sVorpfaendung)
                        End If
                        If Len(mStatKennz) > 0 Then
                            Call AddValueToKennziffer(UseBezirk, mStatKennz, mJahr, mDRNR, .ZustPost_4b + .Zust840_4c + .ZustPers_4d + .ZustElektronisch)
                        End If
                    End If
                End If
            End With
        End If

    End Sub

    ''' <summary>
    ''' Returns the delivery table entries of the given type. The default recipient value 0 accepts
    ''' every recipient; any other value must match. A file with no entries, or no file at all,
    ''' gives an empty list.
    ''' </summary>
    Private Function SearchInStatstikTable(Akte As GVDaten.DRAkte, Kennziffer As Integer,
                                       Optional Empfaenger As eAdresse = Nothing) As List(Of GVDaten.clsZUStatEintrag)
        Dim mAnzahl As Integer
        Dim mData As New List(Of GVDaten.clsZUStatEintrag)

        If Not Akte Is Nothing Then
            With Akte
                mAnzahl = .ZUStatistik.Count
                If mAnzahl > 0 Then
                    Dim mZSS As GVDaten.clsZUStatistik = .ZUStatistik
                    Dim mStat As GVDaten.clsZUStatEintrag
                    Dim mInnerCount As Integer
                    For mInnerCount = 1 To mAnzahl
                        Dim StimmtEmpf As Boolean = True
                        mStat = mZSS.StatEintrag(mInnerCount)
                        With mStat
                            If Empfaenger <> 0 Then
                                StimmtEmpf = (.Empfaenger = Empfaenger)
                            End If
                            If StimmtEmpf Then
                                If .Typ = CType(Kennziffer, GVDaten.TypZUStatistik) Then
                                    mData.Add(mStat)
                                End If
                            End If
                        End With
                    Next
                End If
            End With
        End If

        Return mData
    End Function

    ''' <summary>
    ''' Looks through the first Bis statistics entries, 1-based, for the justice enforcement order
    ''' Kennziffer; the result is False when none is found or the file is Nothing.
    ''' </summary>
    Private Function HatJustizKennziffer(Akte As GVDaten.DRAkte, Bis As Integer) As Boolean
        Dim mPos As Integer
        If Not Akte Is Nothing Then
            With Akte
                For mPos = 1 To Bis
                    If Val(.StatistikNeu.Eintrag(mPos).KZ) = eStatistikNeu.sVollstreckungsauftrag_Justiz Then
                        HatJustizKennziffer = True
                        Exit For
                    End If
                Next
            End With
        End If
    End Function

    ''' <summary>
    ''' Page numbers, the preview command id and control positions for the wizard; the control
    ''' numbering restarts at 1 on each page.
    ''' </summary>
    Private Enum eAssi As Integer
        apgAllgemein = 1
        apgAuswahl
        idVorschau = 101
        'Ab hier auf der ersten Seite
        ctPrinter = 1
        ctJahrgang
        ctQuartal
        ctVonDatum
        ctBisDatum
        ctAlleBezirke
        ctZaehlweise
        ctVorkommnisse
        ctBlanko
        ctDRListeDrucken
        ctUnterschrift
        ctSignieren
        ctChkPerEmail
        ctEmailAdresse
        ctErledigtAb
        'Ab hier auf der zweiten Seite
        ctInfo = 1
        ctListe
    End Enum

    ''' <summary>
    ''' The values 1 and 2 equal the option positions of the DR list choice on page 1.
    ''' </summary>
    Private Enum eDRDruckTyp As Integer
        dKeinDR = 1
        dAlleDR
    End Enum

    ''' <summary>
    ''' The values 1 to 5 equal the option positions of the period choice on page 1.
    ''' </summary>
    Private Enum eZeitraum As Integer
        zQ1 = 1
        zQ2
        zQ3
        zQ4
        zUser
    End Enum

    ''' <summary>
    ''' Option 1 counts deliveries from the delivery table and option 2 from fields 4b to 4e; the
    ''' value is also stored under Zählweise.
    ''' </summary>
    Private Enum eZUZaehlweise As Integer
        zTabelle = 1
        t4a
    End Enum
End Class
