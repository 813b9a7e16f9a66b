' Prints the GV 9 form for a case file, either to a printer or preview, or as a PDF sent as an
' EGVP message when a long enough Safe-ID is entered. Go reads the call arguments: either a DR
' number plus register, or a ready file object. It also works out the amount to collect, and Init
' checks the file before InitAssi restores the last settings from the current user's registry and
' opens a one-page wizard. The wizard's events fill the page, validate it, copy its results into
' the private fields, and on completion save them back to the registry and call DruckeGV9.
' DruckeGV9 reads only those fields, so they are the shared state between the wizard, the F6 court
' picker and the print step.
Imports System.ComponentModel
Imports Workshop.WSRtmNet
Imports Workshop.GV.Extras
Imports Workshop.GVDaten

''' <summary>
''' Klasse zum Drucken der GV9-Formulare.
''' </summary>
Public Class clsGV9 : Inherits WSClass

    ''' <summary>
    ''' The %1 placeholder is replaced in InitAssi by the formatted DR number, and the resulting
    ''' caption is also how an already open wizard for the same file is found again.
    ''' </summary>
    Private Const FRMCAPTION = "GV 9 für %1 drucken"
    ''' <summary>
    ''' Registry subkey under the program ID where the wizard settings persist; InitAssi reads it
    ''' and Assi_AssReady writes it back.
    ''' </summary>
    Private ReadOnly REGKEY As String = clsCommon.PROG_ID & "\GV9"

    ''' <summary>
    ''' Page and control numbers for the wizard. pgStart and ctDrucker may both be 1 because one is
    ''' a page number and the other a control index. ctDienstSiegel, as the highest control, doubles
    ''' as the element count, and btnVorschau lies outside the control range as a command ID.
    ''' Assi_AssFKey compares these values as a range, so reordering them changes which fields react
    ''' to F6.
    ''' </summary>
    Private Enum eAssCtrls As Integer
        pgStart = 1
        ctDrucker = 1
        ctEmpfName1 = 2
        ctEmpfName2 = 3
        ctEmpfStrasse = 4
        ctEmpfPLZOrt = 5
        ctEmpfSafeID = 6
        ctPostEntgelt = 7
        ctKommentar1 = 8
        ctKommentar2 = 9
        ctUnterschriftDrucken = 10
        ctDienstSiegel = 11
        btnVorschau = 100
    End Enum

    ''' <summary>
    ''' Passed to Allgemein.DruckeSeiten as the form number when the GV 9 pages are laid out.
    ''' </summary>
    Private Const IDGV9 As Integer = 382

    Private mDRNr As String
    ''' <summary>
    ''' Amount to collect. It comes from the SUMME argument or, for DR1, from costs minus received
    ''' payments; the printed SUMME adds mPostGeb to it.
    ''' </summary>
    Private mSumme As Double
    Private mPostGeb As Double
    ''' <summary>
    ''' Print job object, recreated for every print or preview; the old one is disposed before being
    ''' replaced and again in DisposeWS.
    ''' </summary>
    Private mDrucker As Druck
    Private mDevName As String
    Private mSchacht As Integer
    Private mAnzahl As Integer
    Private mEmpfaenger As String
    Private mName As String
    Private mStrasse As String
    Private mOrt As String
    Private mSafeID As String
    Private mRegister As Enums.eSperren
    Private mKommentar1 As String
    Private mKommentar2 As String
    Private mMitUnterschrift As Boolean
    Private mMitSiegel As Boolean
    ''' <summary>
    ''' True only while the preview command runs DruckeGV9, which suppresses EGVP sending and the
    ''' history entry.
    ''' </summary>
    Private mPreview As Boolean
    Private mSplitterDistance As Integer
    Private mAkte As DRAkte
    Private mFrmCaption As String
    ''' <summary>
    ''' Set in Assi_AssSaveResults when the Safe-ID is longer than 10 characters; it routes the
    ''' final output to PDF and EGVP instead of the printer.
    ''' </summary>
    Private mPerEGVP As Boolean

    ''' <summary>
    ''' Court address picker, created anew on each F6 press; its Fertig event writes the chosen
    ''' address back into the fields and the wizard.
    ''' </summary>
    Private WithEvents Gerichte As frmGerichtsAdresse
    Private WithEvents Assi As frmWSAssistent

    ''' <summary>
    ''' Sets the release metadata fields inherited from WSClass.
    ''' </summary>
    Public Sub New()

        FRMRELEASE = "1.06"
        FRMDATE = "22.02.2024"
        FRMERSTELLTVON = "Max Mustermann"

    End Sub

    ''' <summary>
    ''' Default indexer that passes every request straight to the base class.
    ''' </summary>
    Default Public Overrides ReadOnly Property [Object](ObjType As String) As Object
        Get
            Return MyBase.[Object](ObjType)
        End Get
    End Property

    ''' <summary>
    ''' Runs the base Go first, then initializes only when arguments exist and pass ExtractArgs. OK
    ''' is returned in every case, including when no wizard is shown.
    ''' </summary>
    Public Overloads Overrides Function Go(GoParams As GoParams) As DialogResult

        MyBase.Go(GoParams)

        If GoParams.Args IsNot Nothing Then
            If ExtractArgs(GoParams.Args) Then
                Init()
            End If
        End If

        Return DialogResult.OK

    End Function

    ''' <summary>
    ''' Returns True only when a usable case file or DR number with register was given. With neither
    ''' DRNR nor AKTE the result stays False. When both are present, DRNR wins.
    ''' </summary>
    Private Function ExtractArgs(Args As Dictionary(Of String, Object)) As Boolean

        Dim argmin As Integer

        With Args
            If .WSContainsKey("DRNR") Then
                mDRNr = CStr(.Item("DRNR"))
                ' Only the part before the first hyphen is kept and normalized; a number without a
                ' hyphen is used as passed.
                argmin = InStr(mDRNr, "-")
                If argmin > 0 Then mDRNr = Allgemein.MachDRNr6st(Left(mDRNr, argmin - 1))
                ' Validity test on all but the last two characters: for "1234" this checks
                ' IntVal("12") = 12 > 0, so it passes. The result is overwritten to False below if
                ' REGISTER is missing.
                ExtractArgs = (IntVal(Left(mDRNr, Len(mDRNr) - 2)) > 0)
                If .WSContainsKey("REGISTER") Then
                    mRegister = CType(.Item("REGISTER"), Enums.eSperren)
                    mAkte = Allgemein.Register.Akte(mRegister, mDRNr, False)
                Else
                    ExtractArgs = False
                    clsRtm.WSMsgBox("Es wurde kein Registertyp (DR-I oder DR-II) übergeben.", "Hinweis",, TDStandardIcon.Information)
                End If
            ' With a file object, DR number and register are taken from it, and a Nothing object
            ' makes the call fail.
            ElseIf .WSContainsKey("AKTE") Then
                mAkte = CType(.Item("AKTE"), DRAkte)
                ExtractArgs = (mAkte IsNot Nothing)
                If ExtractArgs Then
                    mDRNr = mAkte.DRNr
                    mRegister = mAkte.Register
                End If
            End If
            ' The sum is only set for valid input. An explicit SUMME argument takes precedence.
            ' Otherwise, for DR1, costs 150.00 minus received 40.00 gives 110.00, while for DR2
            ' mSumme keeps its current value.
            If ExtractArgs Then
                If .WSContainsKey("SUMME") Then
                    mSumme = WSVal(CStr(.Item("SUMME")))
                Else
                    Select Case mRegister
                        Case Enums.eSperren.DR1
                            mSumme = mAkte.SummeKosten - mAkte.GeldeingangIst
                        Case Enums.eSperren.DR2
                    End Select
                End If
            End If
        End With

    End Function

    ''' <summary>
    ''' Loads the file only when ExtractArgs did not already supply one. The wizard opens only when
    ''' the file reports no error. Any other error kind shows a message and clears mAkte, and a file
    ''' that cannot be loaded at all ends here silently.
    ''' </summary>
    Private Sub Init()

        If mAkte Is Nothing Then mAkte = Allgemein.Register.Akte(mRegister, mDRNr, False)
        If mAkte IsNot Nothing Then
            With mAkte
                If .Fehler = Enums.AktenFehler.keinFehler Then
                    InitAssi()
                Else
                    Dim msg = "Die Akte mit der DR-Nr.: " & Allgemein.MachDRNr6st(mDRNr, True)
                    Select Case .Fehler
                        Case Enums.AktenFehler.AkteNichtVorhanden
                            msg &= " ist nicht vorhanden."
                        Case Enums.AktenFehler.AkteDefekt
                            msg &= " ist defekt."
                        Case Enums.AktenFehler.AnderesDR
                            msg &= " ist kein Zwangsvollstreckungsauftrag."
                    End Select
                    clsRtm.WSMsgBox(msg, "GV 9 drucken", , TDStandardIcon.Information)
                    mAkte = Nothing
                End If
            End With
        End If

    End Sub

    ''' <summary>
    ''' Restores the last-used wizard settings from the registry before the page is built, so
    ''' Assi_AssLoadPage can prefill every control.
    ''' </summary>
    Private Sub InitAssi()

        Dim frm As Form = Nothing

        mDevName = clsRtm.RegLesen(clsRtm.HKeys.HKEY_CURRENT_USER, REGKEY, "Drucker")
        mSchacht = IntVal(clsRtm.RegLesen(clsRtm.HKeys.HKEY_CURRENT_USER, REGKEY, "Schacht"))
        mSplitterDistance = IntVal(clsRtm.RegLesen(clsRtm.HKeys.HKEY_CURRENT_USER, REGKEY, "Splitterdistance"))
        mPostGeb = WSVal(clsRtm.RegLesen(clsRtm.HKeys.HKEY_CURRENT_USER, REGKEY, "PostGeb"))
        mAnzahl = IntVal(clsRtm.RegLesen(clsRtm.HKeys.HKEY_CURRENT_USER, REGKEY, "Anzahl"))
        mEmpfaenger = clsRtm.RegLesen(clsRtm.HKeys.HKEY_CURRENT_USER, REGKEY, "Empfaenger")
        mName = clsRtm.RegLesen(clsRtm.HKeys.HKEY_CURRENT_USER, REGKEY, "Name")
        mStrasse = clsRtm.RegLesen(clsRtm.HKeys.HKEY_CURRENT_USER, REGKEY, "Strasse")
        mOrt = clsRtm.RegLesen(clsRtm.HKeys.HKEY_CURRENT_USER, REGKEY, "Ort")
        mSafeID = clsRtm.RegLesen(clsRtm.HKeys.HKEY_CURRENT_USER, REGKEY, "SafeID")
        mKommentar1 = clsRtm.RegLesen(clsRtm.HKeys.HKEY_CURRENT_USER, REGKEY, "Kommentar1")
        mKommentar2 = clsRtm.RegLesen(clsRtm.HKeys.HKEY_CURRENT_USER, REGKEY, "Kommentar2")
        mMitUnterschrift = clsRtm.BoolOption(REGKEY, "MitUnterschrift")
        mMitSiegel = clsRtm.BoolOption(REGKEY, "MitSiegel")
        ' A stored copy count of 0 is raised to 1 so the printer control never starts at zero
        ' copies, and an empty printer name falls back to the system default printer.
        If mAnzahl = 0 Then mAnzahl = 1
        If Len(mDevName) = 0 Then mDevName = clsRtm.GetDefaultPrinter(mSchacht)
        mFrmCaption = FRMCAPTION
        clsRtm.InsertMsg(mFrmCaption, 1, Allgemein.MachDRNr6st(mDRNr, True))
        ' If GibForm finds an open wizard with the same caption, that one is focused and no second
        ' wizard is created for this file.
        If GibForm(frm, "frmWSAssistent", mFrmCaption) Then
            clsRtm.WSSetFocus(frm)
            frm = Nothing
        Else
            ' New one-step wizard with an extra Vorschau command; it receives this object's
            ' GoParams from the base class.
            Assi = New frmWSAssistent
            With Assi
                .AutoTitleWidth = True
                .MinimumSize = New Size(900, 900)
                .RegistryName = "assGV9"
                .AnzahlSchritte = 1
                .AddCommand(eAssCtrls.btnVorschau, "&Vorschau", "Seitenansicht des GV 9", True, True)
                .Go(GoParams)
            End With
        End If

    End Sub

    ''' <summary>
    ''' Rejects the page when no printer name is set, when the copy count is 0 or when the postage
    ''' is negative. A missing printer exits at once. A zero copy count does not, so with 0 copies
    ''' and postage -1 the postage message and focus target overwrite the copy-count ones.
    ''' </summary>
    Private Sub Assi_AssValidate(Page As Integer, ByRef Cancel As Boolean, ByRef Msg As String, ByRef ErrObjNr As Integer) Handles Assi.AssValidate
        With Assi
            Select Case Page
                Case eAssCtrls.pgStart
                    If Len(.Data(eAssCtrls.ctDrucker).Druckername) = 0 Then
                        Msg = "Sie müssen einen Drucker auswählen"
                        Cancel = True
                        ErrObjNr = eAssCtrls.ctDrucker
                        Exit Sub
                    Else
                        If .Data(eAssCtrls.ctDrucker).AnzahlDrucke = 0 Then
                            Msg = "Sie müssen die Anzahl der Ausdrucke angeben"
                            Cancel = True
                            ErrObjNr = eAssCtrls.ctDrucker
                        End If
                    End If
                    If .ResultValue(eAssCtrls.ctPostEntgelt) < 0 Then
                        Msg = "Sie müssen einen positiven Betrag angeben"
                        Cancel = True
                        ErrObjNr = eAssCtrls.ctPostEntgelt
                    End If
            End Select
        End With
    End Sub

    ''' <summary>
    ''' Copies every wizard value into the fields used by DruckeGV9 and the registry save. A Safe-ID
    ''' of 11 or more characters switches mPerEGVP on, and an empty one switches it off.
    ''' </summary>
    Private Sub Assi_AssSaveResults(Page As Integer) Handles Assi.AssSaveResults
        With Assi
            Select Case Page
                Case eAssCtrls.pgStart
                    mDevName = .Data(eAssCtrls.ctDrucker).Druckername
                    mSchacht = .Data(eAssCtrls.ctDrucker).Schacht
                    mAnzahl = .Data(eAssCtrls.ctDrucker).AnzahlDrucke
                    mSplitterDistance = .Data(eAssCtrls.ctDrucker).SplitterDistance
                    mEmpfaenger = .Result(eAssCtrls.ctEmpfName1)
                    mName = .Result(eAssCtrls.ctEmpfName2)
                    mStrasse = .Result(eAssCtrls.ctEmpfStrasse)
                    mOrt = .Result(eAssCtrls.ctEmpfPLZOrt)
                    mSafeID = .Result(eAssCtrls.ctEmpfSafeID)
                    mPostGeb = .ResultValue(eAssCtrls.ctPostEntgelt)
                    mKommentar1 = .Result(eAssCtrls.ctKommentar1)
                    mKommentar2 = .Result(eAssCtrls.ctKommentar2)
                    mMitUnterschrift = .ResultBoolean(eAssCtrls.ctUnterschriftDrucken)
                    mMitSiegel = .ResultBoolean(eAssCtrls.ctDienstSiegel)
                    mPerEGVP = Len(mSafeID) > 10
            End Select
        End With
    End Sub

    ''' <summary>
    ''' Persists all settings before printing. Postage is written through WSStr and read back
    ''' through WSVal in InitAssi, so both sides use the same number format.
    ''' </summary>
    Private Sub Assi_AssReady() Handles Assi.AssReady
        clsRtm.RegSchreiben(clsRtm.HKeys.HKEY_CURRENT_USER, REGKEY, "Drucker", mDevName)
        clsRtm.RegSchreiben(clsRtm.HKeys.HKEY_CURRENT_USER, REGKEY, "Schacht", mSchacht)
        clsRtm.RegSchreiben(clsRtm.HKeys.HKEY_CURRENT_USER, REGKEY, "Splitterdistance", mSplitterDistance)
        clsRtm.RegSchreiben(clsRtm.HKeys.HKEY_CURRENT_USER, REGKEY, "Anzahl", mAnzahl)
        clsRtm.RegSchreiben(clsRtm.HKeys.HKEY_CURRENT_USER, REGKEY, "PostGeb", clsRtm.WSStr(mPostGeb))
        clsRtm.RegSchreiben(clsRtm.HKeys.HKEY_CURRENT_USER, REGKEY, "Empfaenger", mEmpfaenger)
        clsRtm.RegSchreiben(clsRtm.HKeys.HKEY_CURRENT_USER, REGKEY, "Name", mName)
        clsRtm.RegSchreiben(clsRtm.HKeys.HKEY_CURRENT_USER, REGKEY, "Strasse", mStrasse)
        clsRtm.RegSchreiben(clsRtm.HKeys.HKEY_CURRENT_USER, REGKEY, "Ort", mOrt)
        clsRtm.RegSchreiben(clsRtm.HKeys.HKEY_CURRENT_USER, REGKEY, "SafeID", mSafeID)
        clsRtm.RegSchreiben(clsRtm.HKeys.HKEY_CURRENT_USER, REGKEY, "Kommentar1", mKommentar1)
        clsRtm.RegSchreiben(clsRtm.HKeys.HKEY_CURRENT_USER, REGKEY, "Kommentar2", mKommentar2)
        clsRtm.BoolOption(REGKEY, "MitUnterschrift") = mMitUnterschrift
        clsRtm.BoolOption(REGKEY, "MitSiegel") = mMitSiegel
        DruckeGV9()
    End Sub

    ''' <summary>
    ''' Builds the page each time it loads. The title reads like "Name1, Name2 ./. DebtorName1",
    ''' with second names added only when present and only the first debtor used. The help line
    ''' shows mSumme alone, without postage.
    ''' </summary>
    Private Sub Assi_AssLoadPage(Page As Integer, ByRef Titel As String, ByRef Hilfe As String) Handles Assi.AssLoadPage
        Dim sTitel As String
        With Assi
            .Symbol = wsIcons.eIcons.KOSTENRECHNUNG
            With mAkte
                sTitel = .Glaeubiger.Name1
                If Len(.Glaeubiger.Name2) > 0 Then sTitel &= ", " & .Glaeubiger.Name2
                sTitel &= " ./. " & .Schuldner(1).Name1
                If Len(.Schuldner(1).Name2) > 0 Then sTitel &= ", " & .Schuldner(1).Name2
            End With
            Titel = clsRtm.OptText(sTitel)
            Hilfe = "Einzuziehende Kosten: " & FormatCurrency(mSumme)
            Select Case Page
                Case eAssCtrls.pgStart
                    .Elemente = eAssCtrls.ctDienstSiegel
                    .CreateWSPrinter(eAssCtrls.ctDrucker, mDevName, mSchacht, mAnzahl, False, False, False, False, "Wählen Sie einen Drucker aus",, mSplitterDistance)
                    With .Data(eAssCtrls.ctEmpfName1)
                        .Hilfe = "Empfänger, z.B. Gerichtskasse"
                        .TypeOfControl = assControlType.eEditField
                        ' The extension string names the address database, its index on the first
                        ' name field, and maps positions 0 to 4 to first name, second name,
                        ' street, postal town and OSCI.
                        .Extensions = "@625@1" & DBs.Adressen.DBName & ":" & DBs.Adressen.Control.IndexNr(DBs.fAdrName1) & ":Stammadressen:" & "0=" & DBs.fAdrName1 & "," & "1=" & DBs.fAdrName2 & "," & "2=" & DBs.fAdrStrasse & "," & "3=" & DBs.fAdrPLZOrt & "," & "4=" & DBs.fAdrOSCI
                        .Caption = "&Empfänger"
                        .UseWidth = 90
                        .Result = mEmpfaenger
                        ' Focus starts on the first of these fields whose stored value is empty.
                        .FirstControl = Len(mEmpfaenger) = 0
                    End With
                    With .Data(eAssCtrls.ctEmpfName2)
                        .TypeOfControl = assControlType.eEditField
                        .Extensions = "@630"
                        .Caption = "Name d. &Gerichts (F6)"
                        .UseWidth = -1
                        .Result = mName
                        .FirstControl = Len(mName) = 0
                    End With
                    With .Data(eAssCtrls.ctEmpfStrasse)
                        .TypeOfControl = assControlType.eEditField
                        .UseWidth = -1
                        .Extensions = "@630"
                        .Caption = "&Straße d. Gerichts (F6)"
                        .Result = mStrasse
                    End With
                    With .Data(eAssCtrls.ctEmpfPLZOrt)
                        .TypeOfControl = assControlType.eEditField
                        .UseWidth = -1
                        .Extensions = "@630"
                        .Caption = "&Ort d. Gerichts (F6)"
                        .Result = mOrt
                    End With
                    With .Data(eAssCtrls.ctEmpfSafeID)
                        .TypeOfControl = assControlType.eEditField
                        .UseWidth = -1
                        .Extensions = "@630"
                        .Caption = "Safe&ID"
                        .Result = mSafeID
                    End With
                    With .Data(eAssCtrls.ctPostEntgelt)
                        .Hilfe = "Postentgelte für das Einziehungsverfahren"
                        .Caption = "&Post-Entgelt"
                        .TypeOfControl = assControlType.eEditField
                        .Typ = eEditfieldTypen.typZIFFERN
                        .Decimals = 2
                        .MaxLength = 6
                        ' Postage is prefilled only when positive, so a stored 0 leaves the field
                        ' blank.
                        If mPostGeb > 0 Then .Result = clsRtm.WSStr(mPostGeb)
                    End With
                    With .Data(eAssCtrls.ctKommentar1)
                        .Hilfe = "Hier können Sie einen Kommentar eingeben"
                        .TypeOfControl = assControlType.eEditField
                        .UseWidth = -1
                        .Caption = "Kommentarzeile&1"
                        .Extensions = "@630"
                        .Result = mKommentar1
                    End With
                    With .Data(eAssCtrls.ctKommentar2)
                        .TypeOfControl = assControlType.eEditField
                        .UseWidth = -1
                        .Caption = "Kommentarzeile&2"
                        .Extensions = "@630"
                        .Result = mKommentar2
                    End With
                    .CreateCheckbox(eAssCtrls.ctUnterschriftDrucken, "&Unterschrift drucken", mMitUnterschrift)
                    ' SameLine places the seal checkbox beside the signature checkbox.
                    With .CreateCheckbox(eAssCtrls.ctDienstSiegel, "Dienstsiegel drucken", mMitSiegel, "Druckt das Dienstsiegel, falls es unter Extras - Optionen - Nachrichten - Einstellungen Nachrichten definiert wurde")
                        .SameLine = True
                    End With
            End Select
        End With
    End Sub

    ''' <summary>
    ''' The preview flag is raised only around this DruckeGV9 call, so the preview neither sends
    ''' EGVP nor writes history, and later final prints are unaffected.
    ''' </summary>
    Private Sub Assi_AssCommand(Page As Integer, ID As Integer) Handles Assi.AssCommand
        If ID = eAssCtrls.btnVorschau Then
            mPreview = True
            DruckeGV9()
            mPreview = False
        End If
    End Sub

    ''' <summary>
    ''' The static flag ignores further function keys while one is being handled. F6 reacts only for
    ''' controls strictly between ctEmpfName1 and ctPostEntgelt, that is indices 3 to 6; index 2 or
    ''' 7 does nothing.
    ''' </summary>
    Private Sub Assi_AssFKey(Page As Integer, Index As Integer, FKeyNumber As Integer) Handles Assi.AssFKey
        Static AlreadyInKey As Boolean
        If AlreadyInKey Then Exit Sub
        AlreadyInKey = True
        With Assi
            Select Case Page
                Case eAssCtrls.pgStart
                    Select Case FKeyNumber
                        Case 6
                            If Index > eAssCtrls.ctEmpfName1 And Index < eAssCtrls.ctPostEntgelt Then
                                Gerichte = New frmGerichtsAdresse
                                Dim frmargs As Dictionary(Of String, Object)
                                Dim ExOrt As String

                                ' The creditor's postal town is preferred as the search location;
                                ' without a file, the town already typed in the wizard is used.
                                If mAkte IsNot Nothing Then
                                    ExOrt = mAkte.Glaeubiger.PLZOrt
                                Else
                                    ExOrt = Assi.Text(eAssCtrls.ctEmpfPLZOrt)
                                End If
                                frmargs = New Dictionary(Of String, Object)
                                With frmargs
                                    .Add("Ort", ExOrt)
                                End With
                                ' The picker gets the location as its Ort argument. Its result
                                ' arrives later through Gerichte_Fertig, not as a return value
                                ' here.
                                Gerichte.Go(New GoParams(New ProgItem(99007), frmargs))
                                frmargs = Nothing
                            End If
                    End Select
            End Select
        End With
        AlreadyInKey = False
    End Sub

    ''' <summary>
    ''' Fills CVars with the named values the form reads, then lays out and outputs the pages. SUMME
    ''' is the sum plus postage, e.g. 110.00 + 4.50 = 114.50. The signature and seal flags are added
    ''' only when set, so their absence means off.
    ''' </summary>
    Private Sub DruckeGV9()

        Dim DocName As String
        Dim DocFile As String

        CVars = New Collection
        With CVars
            ' Resume Next keeps Remove from raising an error for keys that are not in the
            ' collection.
            On Error Resume Next
            .Remove("GERICHTSNAME")
            .Remove("GERICHTSSTRASSE")
            .Remove("GERICHTSORT")
            .Remove("SUMME")
            .Remove("KASSE")
            .Remove("MITUNTERSCHRIFT")
            On Error GoTo 0
            .Add(clsRtm.WSStr(mSumme + mPostGeb), "SUMME")
            .Add(mEmpfaenger, "KASSE")
            .Add(mName, "GERICHTSNAME")
            .Add(mStrasse, "GERICHTSSTRASSE")
            .Add(mOrt, "GERICHTSORT")
            .Add(mSafeID, "SAFEID")
            .Add(mKommentar1, "KOMMENTARZEILE1")
            .Add(mKommentar2, "KOMMENTARZEILE2")
            If mMitUnterschrift Then
                .Add("1", "MITUNTERSCHRIFT")
            End If
            If mMitSiegel Then
                .Add("1", "MITSIEGEL")
            End If
        End With
        DocName = Allgemein.DokumentName(mAkte?.PrintJobName("GV 9", True))
        ' Any earlier job object is disposed before a new one is built with the current copy
        ' count, preview flag, printer and tray.
        mDrucker?.Dispose()
        mDrucker = New Druck(Assi, "GV 9", mAnzahl, mPreview, mDevName, mSchacht)
        With mDrucker
            ChangeMouse(True)
            .JobName = DocName
            .Copytype = Druck.eCopyTypes.CopyToPrinter
            .DocPath = mAkte.DocPath
            .ApplicationName = App.Title
            ' DruckeSeiten lays the pages into mDrucker; the branch below then decides whether
            ' they go to PDF for EGVP or to Print.
            Allgemein.DruckeSeiten(IDGV9, mPreview, mDrucker, Nothing,
                                   mAkte, False, 0,,
                                   0, False, False, Nothing,
                                   mAnzahl, False,
                                   mSchacht,, mAkte.DocPath,,
                                   Druck.eCopyTypes.CopyToPrinter, -1, False, False, Nothing,
                                   DocName)
            ' EGVP is used only for a final print with a qualifying Safe-ID. The message is
            ' created only if the PDF file exists, and otherwise nothing is sent and no notice
            ' appears.
            If mPerEGVP And Not mPreview Then
                .PrintToPDF()
                DocFile = mDrucker.DocFile
                If clsRtm.Exist(DocFile) Then
                    CreateEGVPNachricht(DocFile)
                End If
            Else
                .Print(mPreview)
            End If
            ChangeMouse(False)
        End With
        ' Only real output adds a "P" history entry for GV 9 and saves the file; previews leave
        ' the file unchanged.
        If Not mPreview Then
            If mAkte IsNot Nothing Then
                With mAkte
                    .History.Add("P", "GV 9")
                    .Schreiben()
                End With
            End If
        End If

    End Sub

    ''' <summary>
    ''' Releases the print job, wizard and court picker and drops the file reference when the base
    ''' object is disposed.
    ''' </summary>
    Private Sub clsGV9_DisposeWS(sender As Object, ByRef Cancel As Boolean) Handles MyBase.DisposeWS
        mDrucker?.Dispose()
        mDrucker = Nothing
        Assi?.Dispose()
        Assi = Nothing
        Gerichte?.Dispose()
        Gerichte = Nothing
        mAkte = Nothing
    End Sub

    ''' <summary>
    ''' Copies the chosen court's name, street, town and OSCI ID into both the fields and the wizard
    ''' controls, so the next save keeps them. The OSCI value becomes the Safe-ID, which can switch
    ''' EGVP sending on. With no address chosen, nothing changes.
    ''' </summary>
    Private Sub Gerichte_Fertig(sender As System.Object, e As System.EventArgs) Handles Gerichte.Fertig

        With Gerichte
            If .Gerichtsadresse IsNot Nothing Then
                With .Gerichtsadresse
                    mName = .Name1
                    mStrasse = .Strasse
                    mOrt = .PLZOrt
                    mSafeID = .OSCI
                End With
                Assi.Text(eAssCtrls.ctEmpfName2) = mName
                Assi.Text(eAssCtrls.ctEmpfStrasse) = mStrasse
                Assi.Text(eAssCtrls.ctEmpfPLZOrt) = mOrt
                Assi.Text(eAssCtrls.ctEmpfSafeID) = mSafeID
            End If
        End With

    End Sub

    ''' <summary>
    ''' Applies the caption built in InitAssi, which is what GibForm later matches to find this
    ''' wizard.
    ''' </summary>
    Private Sub Assi_AssInitialize() Handles Assi.AssInitialize
        Assi.FormCaption = mFrmCaption
    End Sub

    ''' <summary>
    ''' Sends the given PDF as the single attachment of an EGVP message to mSafeID. The subject
    ''' holds the file's XJustiz number, the user's short title and name, and today's date. The
    ''' result is reported in a message box. When EGVP is not installed, no message object is
    ''' created and the final Dispose is skipped.
    ''' </summary>
    Private Sub CreateEGVPNachricht(Datei As String)
        Dim nachricht As clsEGVPNachricht = Nothing
        Dim anhang(0) As String
        Dim lOk As Boolean

        anhang(0) = Datei
        Using EGVP As New clsEGVP
            With EGVP
                If .IsInstalled Then
                    .Akte = mAkte
                    nachricht = New clsEGVPNachricht
                    With nachricht
                        .Empfaenger_ID = mSafeID
                        .Empfaenger = mEmpfaenger
                        .AZAbsender = mAkte?.DRNrXJustiz
                        .Betreff = mAkte?.DRNrXJustiz & " GV 9 d. " & Allgemein.Anwender.DienstKurz & " " & Allgemein.Anwender.Name & " vom " & clsCommon.DateTo8(clsCommon.DA8)
                        .Text = "Hiermit übersende ich Ihnen mein Formular GV 9." & vbNewLine & vbNewLine & Allgemein.Anreden.StandardGruss & vbNewLine & vbNewLine & Allgemein.Anwender.Dienstbezeichnung & " " & Allgemein.Anwender.Name
                        .Anhaenge = anhang
                    End With
                    lOk = .SendEGVPNachricht(nachricht)
                    If lOk Then
                        clsRtm.WSMsgBox("EGVP-Nachricht wurde erfolgreich bereitgestellt.", "Hinweis", Nothing, TDStandardIcon.Information)
                    Else
                        clsRtm.WSMsgBox("Das Erzeugen der EGVP-Nachricht scheint nicht funktioniert zu haben.", "Hinweis", Nothing, TDStandardIcon.Error)
                    End If
                Else
                    clsRtm.WSMsgBox("EGVP scheint nicht sauber installiert zu sein.", "Hinweis", Nothing, TDStandardIcon.Error)
                End If
            End With
        End Using
        nachricht?.Dispose()
        nachricht = Nothing
    End Sub

End Class
