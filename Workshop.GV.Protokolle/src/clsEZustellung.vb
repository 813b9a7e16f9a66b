' Runs a two-page wizard that prepares an electronic service to a third-party debtor of a case
' file and hands it to EGVP. Go opens the wizard, or focuses one already open, and ExtractArgs
' loads the case file and builds the debtor and third-party debtor lists. The Assi event handlers
' fill, check and store each page into the m-fields. When the wizard finishes, AssReady may sign
' the chosen PDF and put a transfer note into it. ErzeugeNachricht then prints or renders the
' covering notice, PrepareFiles and PrepareList put together the attachments, CreateEGVP builds
' the XJustiz message and sends it, and SaveZU records the send. The m-fields are the only channel
' between these steps, so page results must be saved before AssReady, and ErzeugeNachricht must
' run before PrepareList because PrepareList needs mPDFNachricht.
Imports Workshop.GV.Extras
Imports Workshop.GV.Funktionen
Imports Workshop.GV.ExtKom
Imports Workshop.GVDaten
Imports Workshop.GVDaten.Allgemein
Imports Workshop.GVDaten.Allgemein.Anreden
Imports Workshop.GVDaten.Allgemein.Options
Imports Workshop.GVDaten.DBs
Imports Workshop.GVDaten.Enums
Imports Workshop.WSRtmNet
Imports Workshop.WSRtmNet.Adresse
Imports Workshop.WSRtmNet.clsCommon
Imports Workshop.WSRtmNet.clsRtm
Imports Workshop.WSRtmNet.clsStandarddialoge
Imports Workshop.WSRtmNet.Declarations
Imports Workshop.WSRtmNet.Druck
Imports Workshop.WSRtmNet.ExtensionMethods
Imports Workshop.WSRtmNet.frmWSAssistent
Imports Workshop.WSRtmNet.modPDFHelper
Imports Workshop.WSRtmNet.wsIcons
Imports Workshop.WSRtmNet.WSStart
Imports Workshop.WSRtmNet.WSStart.Args
''' <summary>
''' Follows the WSClass start contract: Go receives GoParams whose Args carry the case file, and the
''' result is reported only through the two events below.
''' </summary>
Public Class clsEZustellung
    Inherits WSClass

    ''' <summary>
    ''' Ready is raised at the end of every finished run, also when nothing could be sent; Ende is
    ''' raised when the wizard is cancelled.
    ''' </summary>
    Public Event Ready()
    Public Event Ende()

    Private Const FRMCAPTION As String = "Elektronische Zustellung §193a ZPO"
    ''' <summary>
    ''' Template for the generated file name. AssSaveResults fills %1 with as many "I" characters as
    ''' the register's numeric value and %2 with the case number from MachDRNr6st, so a register
    ''' value of 2 gives "DRII-&lt;number&gt;_E-ZU.pdf".
    ''' </summary>
    Private Const WSZUSTDATEI As String = "DR%1-%2_E-ZU.pdf"

    ''' <summary>
    ''' Registry path under HKEY_LOCAL_MACHINE where InitAssi reads and AssSaveResults writes the
    ''' first-page defaults; it is built from PROG_ID, so each program ID keeps its own defaults.
    ''' </summary>
    Private REGKEY As String = PROG_ID & "\E-Zustellung"

    Private mAkte As DRAkte
    Private mArgs As Dictionary(Of String, Object)
    ''' <summary>
    ''' Display lines for the combo boxes, zero-based, while the case file numbers its parties from
    ''' 1.
    ''' </summary>
    Private mDrittschuldner() As String
    Private mSchuldner() As String
    ''' <summary>
    ''' Runs parallel to mDrittschuldner and holds each third-party debtor's stored OSCI ID, which
    ''' may be empty.
    ''' </summary>
    Private mSafeIDs() As String
    ''' <summary>
    ''' One-based selections that match the combo results; array access subtracts one, so the first
    ''' third-party debtor's ID is mSafeIDs(0).
    ''' </summary>
    Private mWelcherSchuldner As Integer
    Private mWelcherDrittschuldner As Integer
    ''' <summary>
    ''' The Safe-ID actually used for sending: the value left in the Safe-ID field, which may differ
    ''' from the stored entry in mSafeIDs.
    ''' </summary>
    Private mSafe As String
    Private mKuerzel As String
    ''' <summary>
    ''' Extra attachments chosen on page 2. After PrepareFiles the unchecked entries are Nothing,
    ''' and PrepareList appends the main document, the signature and the notice.
    ''' </summary>
    Private mDateien As New List(Of String)
    Private mVerbinden As Boolean
    Private mTransfervermerk As Boolean
    Private mIstElektronisch As Boolean
    Private mSignieren As Boolean
    Private mNewFileName As String
    Private mSpeicherort As String
    ''' <summary>
    ''' Pipe-separated zero-based indices of the checked list entries, e.g. "0|2"; PrepareFiles
    ''' keeps only these entries.
    ''' </summary>
    Private mChecked As String
    Private mAnzahlSchriftstuecke As Integer
    Private mNachrichtenText As String
    Private mKurzbezeichnung As String
    Private mJobname As String
    ''' <summary>
    ''' Number of notice prints: 1, or 2 when a copy is requested; InitAssi and AssSaveResults keep
    ''' it in that range.
    ''' </summary>
    Private mAnzahlDrucke As Integer
    Private mPDFNachricht As String
    Private mMitKR As Boolean
    Private mZuZustSchriftstueck As String
    Private mSignaturFile As String
    ''' <summary>
    ''' Extensions tried in order to find a detached signature next to the chosen PDF.
    ''' </summary>
    Private mSignaturEXT() As String
    ''' <summary>
    ''' Internal XJustiz identifier set by CreateEGVP. It is cleared after a failed send, and
    ''' AssReady then skips SaveZU.
    ''' </summary>
    Private mKennungIntern As String
    Private mCreationDate As String
    Private mCreationTime As String
    Private mNachrichtOrdner As String
    Private mOhneRubrum As Boolean
    Private mOhneAnrede As Boolean
    Private mDrucker As Druck
    Private mBetreff As String
    Private mNachrichtDrucken As Boolean
    Private mKopie As Boolean
    Private mXmlDateiName As String
    Private WithEvents Assi As frmWSAssistent

    ''' <summary>
    ''' Page and control indices for the wizard. Control values restart on each page: page 1 runs
    ''' from ctInfo=1 to ctOhneAnrede=15, and page 2 reuses 1 for ctInfo and continues from
    ''' ctSchriftstuecke=2 to ctDateiname=9. The same number therefore names different controls on
    ''' the two pages, so every handler must branch on Page first. btnPreview=101 is in the separate
    ''' command-ID range used by AddCommand and AssCommand.
    ''' </summary>
    Private Enum eAssi
        pgAngaben = 1
        pgEinstellungen
        ctInfo = 1
        ctSchuldner
        ctDrittschuldner
        ctSafeID
        ctStrich1
        ctBtnSchriftstueck
        ctZuZustSchrift
        ctSignieren
        ctTextkuerzel
        ctKurzbezeichnung
        ctNachrichtDrucken
        ctKopie
        ctMitKR
        ctOhneRubrum
        ctOhneAnrede

        ctSchriftstuecke = 2
        ctBtnSuchen = 3
        ctVerbinden = 4
        ctParagraf298a
        ctStrich2
        ctBetreff
        ctStatistik
        ctDateiname

        btnPreview = 101
    End Enum

    ''' <summary>
    ''' The base Go stores GoParams first, because ExtractArgs and InitAssi read Args, ProgID and
    ''' Icon from MyBase.GoParams.
    ''' </summary>
    Public Overrides Function Go(GoParams As GoParams) As DialogResult

        Dim f As Form


        MyBase.Go(GoParams)

        ' Only one wizard with this caption may exist; an open one is brought to the front instead
        ' of a second one being created.
        If GibForm(f, NameOf(frmWSAssistent), FRMCAPTION) Then
            WSSetFocus(f)
            f = Nothing
        Else
            ' ExtractArgs succeeds only when the case file has at least one third-party debtor,
            ' because the service goes to that debtor's OSCI address.
            If ExtractArgs() Then
                InitAssi()
            Else
                WSMsgBox("Keine Drittschuldner gespeichert.", , , TDStandardIcon.Warning, "Eine elektronische Zustellung nach §193a ZPO kann nur erzeugt werden, " &
                         "wenn in der entsprechenden Akte auch Drittschuldner gespeichert sind. Die Zustellung erfolgt per EGVP an die OSCI-Adresse " &
                         "des gewählten Drittschuldners.")
            End If
        End If

        ' OK is returned in every branch; the outcome of the service is reported only through the
        ' Ready event.
        Return DialogResult.OK

    End Function

    ''' <summary>
    ''' Resolves the case file from Args, either as an object stored under "AKTE" or "Akte", or by
    ''' loading it from the DR1 register through "DRNR". It then fills mSchuldner, mDrittschuldner
    ''' and mSafeIDs. Returns True only when a case file was found and it holds at least one
    ''' third-party debtor; otherwise the third-party arrays stay unset.
    ''' </summary>
    Private Function ExtractArgs() As Boolean
        Dim ret As Boolean
        Dim nr As Integer
        Dim lngVal As Integer
        Dim s As String = String.Empty

        If MyBase.GoParams.Args IsNot Nothing Then
            With MyBase.GoParams.Args
                If .WSContainsKey("AKTE") OrElse .WSContainsKey("Akte") Then
                    ' Any error during the lookup or cast is ignored and leaves mAkte as it was,
                    ' so the Nothing check below decides whether to go on.
                    On Error Resume Next
                    mAkte = If(CType(.Item("AKTE"), DRAkte), CType(.Item("Akte"), DRAkte))
                    On Error GoTo 0
                ElseIf .WSContainsKey("DRNR") Then
                    s = .Item("DRNR").ToString
                    mAkte = Register.Akte(eSperren.DR1, s)
                    ' A debtor number may follow the first dash: "...-2" preselects debtor 2.
                    ' Without a dash mWelcherSchuldner stays 0, and InitAssi raises it to 1.
                    nr = InStr(s, "-")
                    If nr > 0 Then
                        mWelcherSchuldner = IntVal(Mid$(s, nr + 1))
                    End If
                End If

                If mAkte IsNot Nothing Then
                    ' Only DR1 files report electronic receipt. For any other register
                    ' mIstElektronisch stays False, so page 2 offers the transfer note.
                    If mAkte.Register = eSperren.DR1 Then mIstElektronisch = mAkte.EingangElektronisch

                    lngVal = mAkte.AnzahlSchuldner
                    ' With zero debtors this becomes ReDim(-1), which gives an empty array, and
                    ' the loop does not run.
                    ReDim mSchuldner(lngVal - 1)
                    For nr = 1 To lngVal
                        With mAkte.Schuldner(nr)
                            ' The display text is "Name1 Name2, PLZOrt"; an empty part is left out
                            ' together with its separator.
                            s = .Name1
                            If Len(.Name2) > 0 Then s &= " " & .Name2
                            If Len(.PLZOrt) > 0 Then s &= ", " & .PLZOrt
                        End With
                        mSchuldner(CInt(nr - 1)) = s
                    Next

                    lngVal = mAkte.AnzahlDrittschuldner
                    ' The return value is decided here: without third-party debtors there is no
                    ' recipient for the service.
                    ret = lngVal > 0
                    If ret Then
                        ReDim mDrittschuldner(lngVal - 1)
                        ReDim mSafeIDs(lngVal - 1)
                        For nr = 1 To lngVal
                            With mAkte.DrittSchuldner(nr)
                                s = .Name1
                                If Len(.Name2) > 0 Then s &= " " & .Name2
                                If Len(.PLZOrt) > 0 Then s &= ", " & .PLZOrt
                                mSafeIDs(CInt(nr - 1)) = .OSCI
                            End With
                            mDrittschuldner(CInt(nr - 1)) = s
                        Next
                    End If
                End If
            End With
        End If

        Return ret

    End Function

    ''' <summary>
    ''' Releases the case file, the wizard, any leftover printer and EZUDaten when the host disposes
    ''' this object; the null-conditional calls also cover a run in which the wizard was never
    ''' created.
    ''' </summary>
    Private Sub clsEZustellung_DisposeWS(sender As Object, ByRef Cancel As Boolean) Handles MyBase.DisposeWS

        mAkte = Nothing
        mArgs = Nothing

        Assi?.Schliessen()
        Assi = Nothing

        mDrucker?.Dispose()
        mDrucker = Nothing

        EZUDaten?.Dispose()

    End Sub

    ''' <summary>
    ''' Sets the defaults for a new run from the settings and the registry, builds the default
    ''' subject and opens the wizard as an MDI child; from then on the wizard drives everything
    ''' through its events.
    ''' </summary>
    Private Sub InitAssi()

        ' Keeps the debtor selection one-based; 0 means that no number came with DRNR.
        If mWelcherSchuldner < 1 Then mWelcherSchuldner = 1
        mWelcherDrittschuldner = 1


        ' The EGVP setting may list several signature extensions separated by "|": ".p7s|.sig"
        ' gives two entries, and ".p7s" is the default.
        mSignaturEXT = Split(WSSetting("EGVP", "SignaturEXT", ".p7s"), "|")
        mKuerzel = RegLesen(HKeys.HKEY_LOCAL_MACHINE, REGKEY, "Textkürzel")
        mKurzbezeichnung = RegLesen(HKeys.HKEY_LOCAL_MACHINE, REGKEY, "Kurzbezeichnung")

        mAnzahlDrucke = 1
        ' The registry values are numbers; IntVal followed by CBool turns a missing or empty value
        ' into False.
        mNachrichtDrucken = CBool(IntVal(RegLesen(HKeys.HKEY_LOCAL_MACHINE, REGKEY, "NachrichtDrucken")))
        mKopie = CBool(IntVal(RegLesen(HKeys.HKEY_LOCAL_MACHINE, REGKEY, "KopieDrucken")))
        mOhneRubrum = CBool(IntVal(RegLesen(HKeys.HKEY_LOCAL_MACHINE, REGKEY, "OhneRubrum")))
        mOhneAnrede = CBool(IntVal(RegLesen(HKeys.HKEY_LOCAL_MACHINE, REGKEY, "OhneAnrede")))
        mMitKR = CBool(IntVal(RegLesen(HKeys.HKEY_LOCAL_MACHINE, REGKEY, "MitKR")))

        mTransfervermerk = False

        ' With a copy, the notice is printed twice: the original and the copy.
        If mKopie Then mAnzahlDrucke += 1

        If mAkte IsNot Nothing Then
            ' Default subject: "<case number>: <title name> <title file number>", taken from the
            ' first title, each part only if present; without a title it is "E-ZU zu <case
            ' number>".
            If mAkte.Titel(1) IsNot Nothing Then
                mBetreff = mAkte.SchoenDRNr & ":"
                Dim einTitel As clsEinTitel = mAkte.Titel.Titel(1)
                If Len(einTitel.Name) > 0 Then mBetreff &= " " & einTitel.Name
                If Len(einTitel.AZ) > 0 Then mBetreff &= " " & einTitel.AZ
                einTitel = Nothing
            Else
                mBetreff = "E-ZU zu " & mAkte.SchoenDRNr
            End If

        End If

        Assi = New frmWSAssistent
        With Assi
            .FormCaption = FRMCAPTION
            .RegistryName = "assEZustellung"
            .AutoTitleWidth = True
            .SymbolSize = eIconSizes.X32
            .Symbol = eIcons.EGVP
            .AnzahlSchritte = 2
            .Schritt(1) = "Allg. Angaben"
            .Schritt(2) = "Einstellungen"
            .MinimumSize = New Size(950, 700)
            .AddCommand(eAssi.btnPreview, "Schriftstück...", "Zeigt eine Vorschau des zuzustellenden Schriftstücks an")
            .Go(New GoParams(MyBase.GoParams.ProgID, Nothing, MDITypes.MDIChild, Nothing, MyBase.GoParams.Icon))
        End With

    End Sub

    ''' <summary>
    ''' Builds the controls of each page from the current m-fields, so a page that is shown again
    ''' displays the last saved choices. .Elemente matches the highest control index used on that
    ''' page, 15 and 9.
    ''' </summary>
    Private Sub Assi_AssLoadPage(Page As Integer, ByRef Titel As String, ByRef Hilfe As String) Handles Assi.AssLoadPage

        Dim s As String = String.Empty
        Dim falsch As Boolean

        Titel = mAkte?.SchoenDRNr

        With Assi
            .MainTitle = "elektronische" & vbNewLine & "Zustellung"
            Select Case Page
                Case eAssi.pgAngaben
                    ' True when the selected third-party debtor has no stored OSCI ID; the focus
                    ' then goes to the Safe-ID field instead of the document field.
                    falsch = Len(mSafeIDs(CInt(mWelcherDrittschuldner - 1))) = 0
                    Hilfe = "Machen Sie Ihre Angaben"
                    .Elemente = 15
                    ' Creditor summary "Name1 Name2, Strasse, PLZOrt", shown in a full-width
                    ' field.
                    s = "Gläubiger: " & vbNewLine & mAkte?.Glaeubiger?.Name1 &
                        CStr(If(Len(mAkte?.Glaeubiger?.Name2) > 0, " " & mAkte?.Glaeubiger?.Name2, ""))
                    If Len(mAkte?.Glaeubiger.Strasse) > 0 Then s &= ", " & mAkte?.Glaeubiger.Strasse
                    s &= ", " & mAkte.Glaeubiger?.PLZOrt

                    With .Data(eAssi.ctInfo)
                        .TypeOfControl = assControlType.eEditField
                        .Result = s
                        .UseWidth = -1
                    End With

                    s = "Schuldner: " & vbNewLine & mAkte.Schuldner(-1)?.Name1 &
                        CStr(If(Len(mAkte?.Schuldner(-1)?.Name2) > 0, " " & mAkte?.Schuldner(-1)?.Name2, ""))
                    If Len(mAkte?.Schuldner(-1).Strasse) > 0 Then s &= ", " & mAkte?.Schuldner(-1).Strasse
                    s &= ", " & mAkte.Schuldner(-1)?.PLZOrt

                    With .Data(eAssi.ctSchuldner)
                        ' A single debtor is only shown. With several debtors, the combo result is
                        ' the one-based index that AssSaveResults reads back.
                        If mAkte.AnzahlSchuldner = 1 Then
                            .TypeOfControl = assControlType.eEditField
                            .UseWidth = -1
                            .Result = s
                        Else
                            .Hilfe = vbNewLine & "Wählen Sie einen Schuldner:"
                            .TypeOfControl = assControlType.eComboBox
                            .Data = mSchuldner
                            .Result = CStr(mWelcherSchuldner)
                        End If
                    End With

                    With .Data(eAssi.ctDrittschuldner)
                        .Hilfe = vbNewLine & "Wählen Sie einen &Drittschuldner (" &
                                 If(IsBound(mDrittschuldner), CStr(mDrittschuldner.Count), "1") & " gespeichert)"
                        .TypeOfControl = assControlType.eComboBox
                        .Data = mDrittschuldner
                        ' RaiseEvents makes a change fire AssChange, which puts the new debtor's
                        ' stored ID into the Safe-ID field.
                        .RaiseEvents = True
                        .Result = CStr(mWelcherDrittschuldner)
                    End With

                    ' A Safe-ID kept from an earlier pass (mSafe) takes precedence over the stored
                    ' ID.
                    With .CreateEditfield(eAssi.ctSafeID, "Sa&fe-ID", If(Len(mSafe) > 0, mSafe,
                                mSafeIDs(CInt(mWelcherDrittschuldner - 1))), "Safe- oder OSCI-ID", vbNewLine)
                        If falsch Then .FirstControl = True
                    End With

                    With .Data(eAssi.ctStrich1)
                        .Hilfe = vbNewLine
                        .TypeOfControl = assControlType.eLine
                    End With

                    With .Data(eAssi.ctBtnSchriftstueck)
                        .Hilfe = "zuzustellendes Schriftstück wählen"
                        .TypeOfControl = assControlType.eCommandButton
                        .Caption = StandardText(StringIDs.Extra)
                        .TooltipText = "zuzustellendes Schriftstück hinzufügen"
                    End With

                    With .Data(eAssi.ctZuZustSchrift)
                        ' The focus lands here unless the Safe-ID is missing.
                        If Not falsch Then .FirstControl = True
                        .Hilfe = vbNewLine
                        .SameLine = True
                        .UseWidth = -1
                        .Caption = ""
                        .TypeOfControl = assControlType.eEditField
                        ' The field shows only the file name set by AssControlClick; the full path
                        ' stays in mZuZustSchriftstueck, which is what AssValidate checks.
                        .Result = mZuZustSchriftstueck
                    End With

                    .CreateCheckbox(eAssi.ctSignieren, "zuzustellendes Schriftstück s&ignieren", mSignieren).RaiseEvents = True

                    With .Data(eAssi.ctTextkuerzel)
                        ' RaiseEvents lets AssChange look up the shortcut while it is typed and
                        ' refresh the Kurzbezeichnung label; F3 in this field opens the text
                        ' search in AssFKey.
                        .RaiseEvents = True
                        .Hilfe = vbNewLine & "Geben Sie hier ein Textkürzel ein"
                        .TypeOfControl = assControlType.eEditField
                        .Caption = "Te&xtkürzel"
                        .Extensions = "@1" & DBs.Texte.DBName & ":" & DBs.Texte.Control.IndexNr(1) &
                                      ":Nachrichtentexte:0=" & 1
                        .MaxLength = KuerzelLength
                        .TooltipText = "Welcher Text soll zur Zustellung erzeugt werden?"
                        .Result = mKuerzel
                    End With

                    With .Data(eAssi.ctKurzbezeichnung)
                        .TypeOfControl = assControlType.eLabel
                        .Caption = mKurzbezeichnung
                    End With

                    .CreateCheckbox(eAssi.ctNachrichtDrucken, "Nachricht dru&cken", mNachrichtDrucken,
                                    "Druckt die Nachricht auch auf dem Standard-Nachrichtendrucker")

                    With .CreateCheckbox(eAssi.ctKopie, "Kopie d. Nachricht", mKopie,
                                         "Druckt eine Kopie der Nachricht")
                        .SameLine = True
                    End With

                    With .CreateCheckbox(eAssi.ctMitKR, "&Mit Kostenrechnung", mMitKR)
                        .SameLine = True
                    End With

                    With .CreateCheckbox(eAssi.ctOhneRubrum, "R&ubrum aus", mOhneRubrum,
                                        "Nachricht ohne das Rubrum erstellen")
                        .SameLine = True
                    End With

                    With .CreateCheckbox(eAssi.ctOhneAnrede, "A&nrede aus", mOhneAnrede,
                                        "Nachricht ohne die Anrede erstellen")
                        .SameLine = True
                    End With

                Case eAssi.pgEinstellungen
                    Hilfe = "Erzeugen des Dokuments"
                    .Elemente = 9

                    With .Data(eAssi.ctInfo)
                        .TypeOfControl = assControlType.eLabel
                        .Caption = "Weitere zuzustellende(n) Schriftstück(e) durch Klick" & vbNewLine &
                                   "auf """ & StandardText(StringIDs.Extra) & """ zur Liste hinzufügen."
                    End With

                    With .Data(eAssi.ctSchriftstuecke)
                        .TypeOfControl = assControlType.eListBox
                        ' The list shows mDateien and preselects the entries listed in mChecked.
                        .Data = mDateien
                        .Result = mChecked
                        .UseHeight = 200
                        .RaiseEvents = True
                    End With

                    With .Data(eAssi.ctBtnSuchen)
                        .TypeOfControl = assControlType.eCommandButton
                        .Caption = StandardText(StringIDs.Extra)
                        .TooltipText = "Weitere Dokumente hinzufügen"
                    End With

                    With .Data(eAssi.ctVerbinden)
                        ' No control is shown for this index, and AssSaveResults does not read it.
                        .TypeOfControl = assControlType.eNothing
                    End With

                    ' The transfer note under §298a ZPO is offered only for files not received
                    ' electronically. Otherwise a label explains why, and AssSaveResults leaves
                    ' mTransfervermerk False.
                    If Not mIstElektronisch Then
                        With .CreateCheckbox(eAssi.ctParagraf298a, "&Transfervermerk nach §298a ZPO", mTransfervermerk,
                                        "Transfervermerk zum zuzust. Schriftstück hnzufügen")
                            .Hilfe = "Die Akte scheint nicht elektronisch eingegangen zu sein."
                        End With
                    Else
                        With .Data(eAssi.ctParagraf298a)
                            .TypeOfControl = assControlType.eLabel
                            .Caption = "Die Akte ist elektron. eingegangen, Transfervermerk nicht möglich."
                        End With
                    End If

                    With .Data(eAssi.ctStrich2)
                        .TypeOfControl = assControlType.eLine
                    End With

                    With .Data(eAssi.ctBetreff)
                        .TypeOfControl = assControlType.eEditField
                        .Caption = "&Betreff"
                        .UseWidth = -1
                        .Result = mBetreff
                    End With

                    If mAkte IsNot Nothing Then
                        With .Data(eAssi.ctStatistik)
                            .TypeOfControl = assControlType.eNothing
                        End With
                    Else
                        With .Data(eAssi.ctStatistik)
                            .TypeOfControl = assControlType.eNothing
                        End With
                    End If

                    With .Data(eAssi.ctDateiname)
                        .TypeOfControl = assControlType.eLabel
                        .Caption = vbNewLine & "Die ausgewählten Schriftstücke werden für den" & vbNewLine &
                                   "elektronischen Versand bereitgestellt."
                    End With
            End Select
        End With

    End Sub

    ''' <summary>
    ''' Checks page 1 in a fixed order and stops at the first problem: Safe-ID given, document
    ''' chosen, document file present, shortcut given, shortcut found. Cancel keeps the wizard on
    ''' the page, Msg is shown to the user and ErrObjNr names the control to focus. Page 2 has no
    ''' checks.
    ''' </summary>
    Private Sub Assi_AssValidate(Page As Integer, ByRef Cancel As Boolean, ByRef Msg As String, ByRef ErrObjNr As Integer) Handles Assi.AssValidate

        With Assi
            .CreateTempResults()
            Select Case Page
                Case eAssi.pgAngaben
                    If Len(.Result(eAssi.ctSafeID)) = 0 Then
                        Cancel = True
                        Msg = "Sie müssen eine SafeID/OSCI-ID angeben"
                        ErrObjNr = eAssi.ctSafeID

                    ElseIf Len(.Result(eAssi.ctZuZustSchrift)) = 0 Then
                        Msg = "Sie müssen ein zuzustellendes Schriftstück wählen"
                        Cancel = True
                        ErrObjNr = eAssi.ctZuZustSchrift

                    ElseIf Not Exist(mZuZustSchriftstueck) Then
                        ' The stored full path is checked, not the field text, because the field
                        ' holds only the file name.
                        Msg = "Das zuzustellende Schriftstück wurde nicht gefunden"
                        Cancel = True
                        ErrObjNr = eAssi.ctZuZustSchrift

                    ElseIf Len(.Result(eAssi.ctTextkuerzel)) = 0 Then
                        Cancel = True
                        Msg = "Sie müssen ein Textkürzel angeben"
                        ErrObjNr = eAssi.ctTextkuerzel

                    ElseIf Not GibText(.Data(eAssi.ctTextkuerzel).Result, mNachrichtenText, mKurzbezeichnung, 0, False, False, Nothing, 0, False) Then
                        ' No other code in this class assigns mNachrichtenText, so the text that
                        ' ErzeugeNachricht prints comes from this lookup or from the one in
                        ' AssChange.
                        Cancel = True
                        Msg = "Das Textkürzel """ & .Data(eAssi.ctTextkuerzel).Result & """ konnte nicht gefunden werden."
                        ErrObjNr = eAssi.ctTextkuerzel

                    End If

                Case eAssi.pgEinstellungen
            End Select

        End With

    End Sub

    ''' <summary>
    ''' Copies a page's results into the m-fields. Page 1 also stores its settings as registry
    ''' defaults; page 2 sets the attachment list, subject, file name and storage location that
    ''' AssReady uses.
    ''' </summary>
    Private Sub Assi_AssSaveResults(Page As Integer) Handles Assi.AssSaveResults

        Dim safe As String

        With Assi
            Select Case Page
                Case eAssi.pgAngaben
                    If mAkte.AnzahlSchuldner = 1 Then mWelcherSchuldner = 1 Else mWelcherSchuldner = IntVal(.Data(eAssi.ctSchuldner).Result)

                    mWelcherDrittschuldner = IntVal(.Data(eAssi.ctDrittschuldner).Result)
                    safe = .Data(eAssi.ctSafeID).Result
                    ' In effect mSafe becomes the field value, so a Safe-ID typed by hand replaces
                    ' the stored OSCI ID for this run.
                    mSafe = mSafeIDs(CInt(mWelcherDrittschuldner - 1))
                    If safe <> mSafe Then mSafe = safe
                    mSignieren = CBool(IntVal(.Data(eAssi.ctSignieren).Result))
                    mKuerzel = .Data(eAssi.ctTextkuerzel).Result
                    mMitKR = .ResultBoolean(eAssi.ctMitKR)
                    mNachrichtDrucken = .ResultBoolean(eAssi.ctNachrichtDrucken)
                    mKopie = .ResultBoolean(eAssi.ctKopie)

                    ' Keeps mAnzahlDrucke in step with the copy box: ticking it turns 1 into 2,
                    ' unticking it turns 2 into 1, and repeated saves never push it above 2 or
                    ' below 1.
                    If Not mKopie AndAlso mAnzahlDrucke > 1 Then
                        mAnzahlDrucke -= 1
                    ElseIf mKopie AndAlso mAnzahlDrucke < 2 Then
                        mAnzahlDrucke += 1
                    End If
                    mOhneRubrum = .ResultBoolean(eAssi.ctOhneRubrum)
                    mOhneAnrede = .ResultBoolean(eAssi.ctOhneAnrede)

                    ' Stored under HKEY_LOCAL_MACHINE, so the defaults apply to every user of the
                    ' machine.
                    RegSchreiben(HKeys.HKEY_LOCAL_MACHINE, REGKEY, "Textkürzel", mKuerzel)
                    RegSchreiben(HKeys.HKEY_LOCAL_MACHINE, REGKEY, "Kurzbezeichnung", mKurzbezeichnung)
                    RegSchreiben(HKeys.HKEY_LOCAL_MACHINE, REGKEY, "NachrichtDrucken", mNachrichtDrucken)
                    RegSchreiben(HKeys.HKEY_LOCAL_MACHINE, REGKEY, "KopieDrucken", mKopie)
                    RegSchreiben(HKeys.HKEY_LOCAL_MACHINE, REGKEY, "OhneRubrum", mOhneRubrum)
                    RegSchreiben(HKeys.HKEY_LOCAL_MACHINE, REGKEY, "OhneAnrede", mOhneAnrede)
                    RegSchreiben(HKeys.HKEY_LOCAL_MACHINE, REGKEY, "MitKR", mMitKR)
                Case eAssi.pgEinstellungen
                    With .Data(eAssi.ctSchriftstuecke)
                        mDateien = CType(.Data, List(Of String))
                        mChecked = .Result
                        mAnzahlSchriftstuecke = IntVal(.Result2)
                    End With

                    If Not mIstElektronisch Then mTransfervermerk = CBool(IntVal(.Data(eAssi.ctParagraf298a).Result))
                    mBetreff = .Data(eAssi.ctBetreff).Result
                    ' An empty subject falls back to "E-ZU zu <case number>".
                    If Len(mBetreff) = 0 Then mBetreff = "E-ZU zu " & mAkte.SchoenDRNr

                    If mAkte IsNot Nothing Then
                        ' Starts from the template on every save, so the placeholders are filled
                        ' fresh each time page 2 is saved.
                        mNewFileName = WSZUSTDATEI
                        InsertMsg(mNewFileName, 1, New String("I"c, CInt(mAkte.Register)))
                        InsertMsg(mNewFileName, 2, MachDRNr6st(mAkte.DRNr))
                        ' The notice PDF that ErzeugeNachricht prints is named after this file.
                        mJobname = mNewFileName
                        ' PrepareList looks for the notice PDF in the case file's document folder.
                        mSpeicherort = mAkte.DocPath
                    End If

            End Select
        End With

    End Sub

    ''' <summary>
    ''' Reacts to edits on page 1 as they happen, before any validation.
    ''' </summary>
    Private Sub Assi_AssChange(Page As Integer, Index As Integer) Handles Assi.AssChange

        With Assi
            Select Case Page
                Case eAssi.pgAngaben
                    Select Case Index
                        Case eAssi.ctDrittschuldner
                            .CreateTempResults()
                            mWelcherDrittschuldner = IntVal(.Data(eAssi.ctDrittschuldner).Result)
                            ' The combo result is one-based and the array zero-based; any ID typed
                            ' by hand is replaced by the stored ID of the newly selected debtor.
                            .Text(eAssi.ctSafeID) = mSafeIDs(mWelcherDrittschuldner - 1)

                        Case eAssi.ctTextkuerzel
                            ' Shows the short description as soon as the shortcut is known; an
                            ' unknown shortcut leaves the label unchanged.
                            If GibText(.Text(eAssi.ctTextkuerzel), mNachrichtenText, mKurzbezeichnung, 0, False, False, Nothing, 0, False) Then
                                .Text(eAssi.ctKurzbezeichnung) = mKurzbezeichnung
                            End If

                    End Select

                Case eAssi.pgEinstellungen
            End Select
        End With

    End Sub

    ''' <summary>
    ''' Handles the buttons that choose files: the main PDF on page 1 and further attachments on
    ''' page 2.
    ''' </summary>
    Private Sub Assi_AssControlClick(Page As Integer, Index As Integer) Handles Assi.AssControlClick

        Dim pdf() As String = Nothing
        Dim nr As Integer
        Dim i As Integer

        With Assi
            Select Case Page
                Case eAssi.pgAngaben
                    Select Case Index
                        Case eAssi.ctBtnSchriftstueck
                            ' A single PDF chosen from the case file's document folder. nr is the
                            ' number of selected files, 0 on cancel.
                            nr = ShowOpen(pdf, "Wählen Sie ein zuzustellendes Schriftstück aus", Nothing, "*.pdf", 0, "pdf", mAkte.DocPath, eFileDialogFlags.CheckFileExists Or eFileDialogFlags.CheckPathExists, Assi)
                            If nr > 0 Then
                                ' The extension check ignores case, so "X.PDF" is accepted.
                                If UCase(pdf(0)).EndsWith(UCase(".pdf")) Then
                                    mZuZustSchriftstueck = pdf(0)
                                    mSignaturFile = String.Empty
                                    ' A detached signature is searched for by appending each
                                    ' extension to the full name, so "brief.pdf" with ".p7s" gives
                                    ' "brief.pdf.p7s". The first file found wins; if none exists,
                                    ' mSignaturFile stays empty.
                                    For i = 0 To mSignaturEXT.Count - 1
                                        If Exist(MakePath(mZuZustSchriftstueck & mSignaturEXT(i))) Then
                                            mSignaturFile = MakePath(mZuZustSchriftstueck & mSignaturEXT(i))
                                            Exit For
                                        End If
                                    Next

                                    .Data(eAssi.ctZuZustSchrift).Result = FileName(mZuZustSchriftstueck)
                                    .ButtonEnabled(eAssi.btnPreview) = True
                                Else
                                    WSMsgBox("Es dürfen nur PDF-Dateien verwendet werden", , , TDStandardIcon.Question)
                                End If
                            Else
                                ' A cancelled dialog disables the preview, even if a document was
                                ' chosen earlier.
                                .ButtonEnabled(eAssi.btnPreview) = False
                            End If
                    End Select

                Case eAssi.pgEinstellungen
                    If Index = eAssi.ctBtnSuchen Then
                        ' Files of any type, several at once, as extra attachments.
                        nr = ShowOpen(pdf, "Wählen Sie die Dokumente aus", Nothing, "*.*", 0, "*", mAkte.DocPath, eFileDialogFlags.CheckFileExists Or eFileDialogFlags.CheckPathExists Or eFileDialogFlags.AllowMultiSelect, Assi)
                        If nr > 0 Then
                            For i = 0 To nr - 1
                                ' Files already in the list are skipped without a message. A file
                                ' whose name matches the main document is refused; the comparison
                                ' uses only the file name and ignores case, so a file of the same
                                ' name from another folder is refused too.
                                If Not mDateien.Contains(pdf(i)) Then
                                    If UCase(FileName(mZuZustSchriftstueck)) = UCase(FileName(pdf(i))) Then
                                        WSMsgBox("Achtung:" & vbNewLine & "Das zuzustellende Schriftstück darf nicht noch einmal hinzugefügt werden.", , , TDStandardIcon.Question)
                                    Else
                                        mDateien.Add(pdf(i))
                                    End If
                                End If
                            Next
                            .Data(eAssi.ctSchriftstuecke).Result = "*"
                            .Data(eAssi.ctSchriftstuecke).Data = mDateien
                        End If
                    End If

            End Select
        End With

    End Sub

    ''' <summary>
    ''' Runs the whole send when the wizard finishes: optional signing, optional transfer note,
    ''' notice, attachments, EGVP message, then the EZUDaten record and the case statistics.
    ''' EZUAktiv is True only while this work runs, and Ready is raised in every case, even without
    ''' a case file.
    ''' </summary>
    Private Sub Assi_AssReady() Handles Assi.AssReady

        Dim s As String
        Dim msg As String = String.Empty
        Dim okay As Boolean
        Dim rv As Integer
        Dim outfile As String = String.Empty

        If mAkte IsNot Nothing Then
            EZUAktiv = True

            If mSignieren Then
                ' Unless signing is silent, with SignHTTP switched on the user first sees the PDF,
                ' and its return value decides whether signing goes ahead.
                If Not WSOptions.SignSilent AndAlso Schalter.SignHTTP Then
                    okay = frmShowURL.ShowPDFFile(mZuZustSchriftstueck, True)
                Else
                    okay = True
                End If
                If okay Then
                    rv = SignThis(mZuZustSchriftstueck, Nothing, False, outfile)
                    ' Both Okay and Shell count as success. The signed output file then replaces
                    ' the document for every later step, including the notice, the attachments and
                    ' the statistics.
                    okay = rv = WSSIGN.eReturnSign.Okay OrElse rv = WSSIGN.eReturnSign.Shell
                    If okay Then mZuZustSchriftstueck = outfile
                End If
            Else
                okay = True
            End If
            ' The transfer note goes into the PDF's keywords after signing. %1 is the date, %2 the
            ' user ("USERNAME für <user>" when USERNAME is set) and %3 the official title. Its
            ' outcome is only reported in the final message.
            If mTransfervermerk Then
                If Exist(mZuZustSchriftstueck) Then
                    s = "Transfervermerk gemäß § 298a ZPO: Die in dieser Datei enthaltenen Unterlagen sind am %1 " &
                        "durch %2 %3 in ein elektronisches Dokument übertragen worden."
                    InsertMsg(s, 1, GVDatum)
                    InsertMsg(s, 2, If(Len(USERNAME) = 0, Anwender.Name, USERNAME & " für " & Anwender.Name))
                    InsertMsg(s, 3, Amtsbezeichnung)
                    If AddPDFKeywords(mZuZustSchriftstueck, s) Then
                        msg = "Der Transfervermerk wurde zum zuzust. Schriftstück hinzugefügt."
                    Else
                        msg = "Der Transfervermerk konnte nicht zum zuzust. Schriftstück hinzugefügt werden."
                    End If
                End If
            End If

            ' If signing failed or was declined, nothing is sent and no statistics entry is made.
            If okay Then
                If ErzeugeNachricht() Then
                    ' PrepareFiles must run before CreateEGVP. It sets entries to Nothing by their
                    ' checked index, and the files that PrepareList appends inside CreateEGVP have
                    ' indices that are not in mChecked.
                    PrepareFiles()
                    If CreateEGVP() Then
                        ' SaveZU needs the XJustiz identifier. Without it the send is still
                        ' reported, but no EZUDaten record is written.
                        If Len(mKennungIntern) > 0 Then
                            If Not SaveZU() Then WSMsgBox("Der Datensatz der E-ZU konnte nicht gespeichert werden.", , , TDStandardIcon.Error)
                        End If
                        WSMsgBox("Die elektronische Zustellung wurde für EGVP bereitgestellt." & If(Len(msg) > 0, vbNewLine & msg, ""), , , TDStandardIcon.Question)
                    Else
                        WSMsgBox("Die elektronische Zustellung konnte nicht erstellt werden.", , , TDStandardIcon.Error)
                    End If

                End If

                ' For DR1 files the statistics entry is made whenever okay is True, also when the
                ' notice or the EGVP step failed. In Hamburg, date and time are passed as Nothing.
                If mAkte.Register = eSperren.DR1 Then
                    With mAkte
                        .ZUStatistik.Add(If(Schalter.Bundesland <> eBundeslaender.HAMBURG, GVDatum, Nothing), If(Schalter.Bundesland <> eBundeslaender.HAMBURG, TI_, Nothing), eAdresse.DrittSchldner, mWelcherDrittschuldner, TypZUStatistik.Elektronisch, False, FileName(mZuZustSchriftstueck),
                            .AuftragsTyp = eAuftragTyp.atypEV Or .AuftragsTyp = eAuftragTyp.atypEV Or .AuftragsTyp = eAuftragTyp.atypEV, .AuftragsTyp = eAuftragTyp.atypEV)
                        .Schreiben()
                    End With
                End If

            End If

            EZUAktiv = False
            ' The list is dropped after the run; PrepareList creates a new one if it runs again.
            mDateien.Clear()
            mDateien = Nothing
        End If

        RaiseEvent Ready()

    End Sub

    ''' <summary>
    ''' Appends one record of the send to EZUDaten, saves it, then adds a "Z" history entry to the
    ''' case file and writes the case file. Returns True only if the record count grew, e.g. 5
    ''' before and 6 after. Without EZUDaten or a case file it writes nothing and returns False, and
    ''' an exception while adding or saving is shown and leaves False.
    ''' </summary>
    Private Function SaveZU() As Boolean

        Dim drittschuldner As String = String.Empty
        Dim schuldner As String = String.Empty
        Dim anzahl As Integer
        Dim rv As Boolean


        If EZUDaten IsNot Nothing Then
            If mAkte IsNot Nothing Then
                With mAkte
                    ' The names are "Name1 Name2" of the selected parties; a missing party leaves
                    ' its name empty instead of stopping the save.
                    If .DrittSchuldner(mWelcherDrittschuldner) IsNot Nothing Then
                        With .DrittSchuldner(mWelcherDrittschuldner)
                            drittschuldner = .Name1
                            If Len(.Name2) > 0 Then drittschuldner &= " " & .Name2
                        End With
                    End If

                    If .Schuldner(mWelcherSchuldner) IsNot Nothing Then
                        With .Schuldner(mWelcherSchuldner)
                            schuldner = .Name1
                            If Len(.Name2) > 0 Then schuldner &= " " & .Name2
                        End With
                    End If

                End With

                Try
                    With EZUDaten
                        anzahl = .Count
                        ' Date, time and folder come from the EGVP message sent in CreateEGVP.
                        .Add(mCreationDate, mCreationTime, mAkte.SchoenDRNr, drittschuldner, schuldner, mSafe, FileName(mNewFileName), mNachrichtOrdner, mKennungIntern, "nein", eZUStatus.stVersendet, FileName(mZuZustSchriftstueck))
                        .Save()
                        rv = .Count > anzahl
                    End With

                    If rv Then
                        With mAkte
                            .History.Add("Z", "E-ZU (" & .SchriftStueck(1) & ")", Anwender.Name, Nothing, Nothing)
                            .Schreiben()
                        End With
                    End If
                Catch ex As Exception
                    WSMsgBox("Es ist ein Fehler aufgetreten: " & ex.Message & vbNewLine & ex.WSStackTrace(False), "Fehler", , TDStandardIcon.Error)
                End Try
            End If
        End If

        Return rv

    End Function

    ''' <summary>
    ''' Appends the files of this service to the end of mDateien. Normally these are the main
    ''' document, its detached signature if it exists, and the notice PDF from the storage location.
    ''' With mVerbinden, the main document and the notice are merged into "&lt;name&gt;_merge.pdf"
    ''' beside the main document, and only that merged file is added; an error is shown if merging
    ''' fails or the result is missing.
    ''' </summary>
    Private Sub PrepareList()

        Dim dest As String

        Dim temp As List(Of String)

        If mDateien Is Nothing Then mDateien = New List(Of String)
        With mDateien
            If mVerbinden Then
                temp = New List(Of String)
                With temp
                    .Add(mZuZustSchriftstueck)
                    .Add(MakePath(mSpeicherort, mPDFNachricht))
                End With
                dest = MakePath(PathName(mZuZustSchriftstueck), FileName(mZuZustSchriftstueck, False) & "_merge" & ExtName(mZuZustSchriftstueck))
                If MergePDF(temp, dest) Then
                    If Exist(dest) Then
                        .Add(dest)
                    Else
                        WSMsgBox("Die neu erzeugte PDF-Datei wurde nicht gefunden.", , , TDStandardIcon.Error)
                    End If
                Else
                    WSMsgBox("Das Verbinden von PDF-Dateien hat nicht funktioniert.", , , TDStandardIcon.Error)
                End If
            Else
                .Add(mZuZustSchriftstueck)
                If Len(mSignaturFile) > 0 Then
                    If Exist(mSignaturFile) Then .Add(mSignaturFile)
                End If
                .Add(MakePath(mSpeicherort, mPDFNachricht))
            End If
        End With

    End Sub

    ''' <summary>
    ''' Builds and sends the EGVP message for the selected third-party debtor, but only if the EGVP
    ''' client reports itself installed; otherwise it returns False without touching the attachment
    ''' list.
    ''' </summary>
    Private Function CreateEGVP() As Boolean

        Dim rv As Boolean
        Dim empf As String
        ' Static, so the XJustiz version is looked up once per instance and reused on later calls.
        Static xjustiz As String = Nothing
        Dim egvp As clsEGVP
        Dim egvpnachricht As clsEGVPNachricht
        Dim xParam As XJustizParameter
        Dim res As XJustizResult

        egvp = New clsEGVP
        egvpnachricht = New clsEGVPNachricht
        If egvp IsNot Nothing AndAlso egvp.IsInstalled AndAlso egvpnachricht IsNot Nothing Then
            PrepareList()

            With mAkte.DrittSchuldner(mWelcherDrittschuldner)
                empf = .Name1
                If Len(.Name2) > 0 Then empf &= " " & .Name2
                ' A Safe-ID typed in the wizard also becomes this debtor's OSCI value on the case
                ' object.
                .OSCI = mSafe
            End With

            If Len(xjustiz) = 0 Then
                Dim xv As clsXMLVersion

                xv = New clsXMLVersion
                ' If Init fails, xjustiz stays empty and the lookup is tried again on the next
                ' call.
                If xv.Init(eXMLTyp.eXMLTyp_GV6) Then xjustiz = xv.XJustizVersion
                xv = Nothing
            End If

            xParam = New XJustizParameter
            With xParam
                .AnwenderName = Anwender.Name
                .Dienstkurz = Anwender.DienstKurz
                .Speicherort = App_DataDir
                .Betreff = mBetreff
                .XJustizVersion = xjustiz
                .Attachments = mDateien
                .Absender = Anwender.Adresse
                .Empfaenger = mAkte.DrittSch(mWelcherDrittschuldner)
            End With

            With egvpnachricht
                ' If the XJustiz message cannot be built, the EGVP message is still sent, only
                ' without an XML file, and mKennungIntern keeps its previous value.
                res = XJustizAktuell.CreateNachricht0005005(xParam, Nothing)

                If res.Okay Then
                    mKennungIntern = res.KennungIntern
                    .PathXJustizNachricht = res.XMLDateiName
                End If
                .Empfaenger_ID = mSafe
                .Empfaenger = empf
                .Betreff = mBetreff
                .AZAbsender = mAkte.DRNrXJustiz
                .Text = "Hiermit übersende ich Ihnen eine Zustellung in elektronischer Form." & vbNewLine & vbNewLine &
                        GVDaten.Allgemein.Anreden.StandardGruss & vbNewLine & vbNewLine &
                        Anwender.Dienstbezeichnung & " " & Anwender.Name
                ' The attachment array may contain Nothing entries for unchecked files left by
                ' PrepareFiles.
                .Anhaenge = mDateien.ToArray
            End With

            rv = egvp.SendEGVPNachricht(egvpnachricht)

            ' SaveZU records the date, time and folder of the sent message. Clearing
            ' mKennungIntern on failure makes AssReady skip SaveZU.
            If rv Then
                With egvpnachricht
                    mCreationDate = .CreationDate
                    mCreationTime = .CreationTime
                    mNachrichtOrdner = .NachrichtOrdner
                End With
            Else
                mKennungIntern = Nothing
            End If
        End If

        egvp?.Dispose()
        egvp = Nothing
        egvpnachricht?.Dispose()
        egvpnachricht = Nothing

        Return rv

    End Function

    ''' <summary>
    ''' Drops the unchecked extra documents by setting their entries to Nothing instead of removing
    ''' them, so each remaining entry keeps the index that mChecked refers to. For example, three
    ''' files with mChecked "0|2" leave the middle entry Nothing.
    ''' </summary>
    Private Sub PrepareFiles()

        Dim i As Integer
        Dim nr As Integer
        Dim temp() As String

        If mDateien IsNot Nothing Then
            temp = Split(mChecked, "|")
            nr = mDateien.Count - 1
            For i = 0 To nr
                If Not temp.Contains(CStr(i)) Then mDateien(i) = Nothing
            Next
        End If


    End Sub
    ''' <summary>
    ''' Builds the covering notice to the third-party debtor from the message text and prints it, or
    ''' renders it as PDF, through a Druck object. Returns True only if that printer's document file
    ''' exists afterwards. Both selected parties must exist and the message text must not be empty;
    ''' otherwise no printer is created and the result is False.
    ''' </summary>
    Private Function ErzeugeNachricht() As Boolean

        Dim drittAdresse As Adresse = Nothing
        Dim schuldner As Adresse = Nothing
        Dim rv As Boolean
        Dim n As clsNachricht = Nothing

        With mAkte
            drittAdresse = .DrittSchuldner(mWelcherDrittschuldner)
            schuldner = .Schuldner(mWelcherSchuldner)
        End With

        ' CVars is replaced with the values that the text's placeholders can use: the document's
        ' file name, the Safe-ID, the shortcut and the short description under two keys.
        CVars = New Collection
        With CVars
            .Add(FileName(mZuZustSchriftstueck), "ZUSCHRIFTSTUECK")
            .Add(mSafe, "ZUSAFEID")
            .Add(mKuerzel, "TXTKUERZEL")
            .Add(mKurzbezeichnung, "TXTKURZBEZEICHNUNG")
            .Add(mKurzbezeichnung, "KURZBEZ")
        End With
        If drittAdresse IsNot Nothing AndAlso schuldner IsNot Nothing Then
            If Len(mNachrichtenText) > 0 Then
                ' Printing uses the notice printer, tray and duplex settings; without printing the
                ' notice goes to the "PDF" printer, one-sided.
                If mNachrichtDrucken Then
                    mDrucker = New Druck(Assi, mJobname, mAnzahlDrucke, False, mAkte.DocPath, Application.ProductName, Anwender.NameKurz, GVDaten.Allgemein.Options.EinstellungenNachrichten.Drucker, GVDaten.Allgemein.Options.EinstellungenNachrichten.Schacht, System.Drawing.Printing.PaperKind.A4, Druck.ePageOrientation.Portrait, If(GVDaten.Allgemein.Options.EinstellungenNachrichten.Duplex, System.Drawing.Printing.Duplex.Vertical, System.Drawing.Printing.Duplex.Simplex), False)
                Else
                    mDrucker = New Druck(Assi, mJobname, mAnzahlDrucke, IstIde, mAkte.DocPath, Application.ProductName, Anwender.NameKurz, "PDF", 0, System.Drawing.Printing.PaperKind.A4, Druck.ePageOrientation.Portrait, System.Drawing.Printing.Duplex.Simplex, False)
                End If

                If mDrucker IsNot Nothing Then
                    n = New clsNachricht
                    With n
                        .Adresse = drittAdresse
                        .Akte = mAkte
                        .AnDenGlaeubiger = False
                        .AnzahlDrucke = mAnzahlDrucke

                        If Not mOhneAnrede Then .Anrede = GVDaten.Allgemein.Anreden.StandardAnrede
                        .CopyType = Druck.eCopyTypes.NoCopy
                        .Datum = GVDatum
                        .DRNr = mAkte.DRNr
                        .Drucker = mDrucker
                        ' With a cost note, its total is also offered as the placeholder SUMMEKR,
                        ' formatted by WSStr.
                        If mMitKR Then
                            .KostenRechnung = mAkte?.KostenRechnung
                            If .KostenRechnung IsNot Nothing Then
                                .KostenRechnung.APManuell = True
                                Allgemein.CVars.Add(WSStr(.KostenRechnung.SummeGesamt, 2, False, False), "SUMMEKR")
                            End If
                        End If

                        ' The placeholders in the text are replaced from the case file and CVars
                        ' before the text is handed to the notice.
                        DruckForm.ReplaceVar(mNachrichtenText, mAkte, CVars, 0, False, Nothing, Nothing, Nothing)
                        .DruckeKostenrechnung = mMitKR
                        .DruckeZahlungsHinweis = False
                        If GVDaten.Allgemein.Options.EinstellungenNachrichten.Duplex Then
                            .Duplex = Druck.eDruckAttribute.Duplex
                        Else
                            .Duplex = Druck.eDruckAttribute.None
                        End If
                        .Gruss = GVDaten.Allgemein.Anreden.StandardGruss
                        .InsertHistory = True
                        .KostenVerbuchen = False
                        .Kuerzel = mKuerzel
                        .Text = mNachrichtenText
                        .Kurzbezeichnung = mKurzbezeichnung

                        If Not mOhneRubrum Then .Rubrum = mAkte.Rubrum(False)
                        If Not mNachrichtDrucken Then
                            .Vorschau = IstIde
                        End If
                        .ZustellArt = eNachrZU.emitPostZU
                    End With

                    ' The second argument is True when the notice does not go to a physical
                    ' printer.
                    Nachrichten.DruckeNachricht(n, Not mNachrichtDrucken)
                End If
            End If

            If mDrucker IsNot Nothing Then
                mPDFNachricht = mDrucker.DocFile

                ' Success means the printer's document file exists; mPDFNachricht keeps that file
                ' for PrepareList.
                rv = Exist(mPDFNachricht)
            End If

            mDrucker?.Dispose()
            mDrucker = Nothing

        End If

        Return rv

    End Function
    ''' <summary>
    ''' On cancel only Ende is raised; nothing has been sent, though page 1 may already have written
    ''' its registry defaults.
    ''' </summary>
    Private Sub Assi_AssAbbruch(Page As Integer, ByRef Cancel As Boolean) Handles Assi.AssAbbruch
        RaiseEvent Ende()
    End Sub
    ''' <summary>
    ''' Shows a preview of the chosen document, but only if its file still exists.
    ''' </summary>
    Private Sub Assi_AssCommand(Page As Integer, ID As Integer) Handles Assi.AssCommand
        Select Case ID
            Case eAssi.btnPreview
                If Len(mZuZustSchriftstueck) > 0 AndAlso Exist(mZuZustSchriftstueck) Then
                    ChangeMouse(True)
                    frmShowURL.ShowPDFFile(mZuZustSchriftstueck)
                End If
        End Select
    End Sub

    ''' <summary>
    ''' F3 in the shortcut field sets the text table to index 1, searches "Nachrichtentexte"
    ''' starting from the typed text, and puts the first field of the chosen record into the field.
    ''' </summary>
    Private Sub Assi_AssFKey(Page As Integer, Index As Integer, FKeyNumber As Integer) Handles Assi.AssFKey
        Dim s As String
        Dim rec As clsWSRecord

        With Assi
            Select Case Page
                Case eAssi.pgAngaben
                    If Index = eAssi.ctTextkuerzel Then
                        If FKeyNumber = 3 Then
                            s = .Text(Index)
                            Texte.SetIndex(1)
                            rec = DBSelectAt(Texte, "Nachrichtentexte", s)
                            If rec IsNot Nothing Then .Text(Index) = rec.Fields(1)
                        End If
                    End If
                Case eAssi.pgEinstellungen
            End Select
        End With
    End Sub
End Class
