' Finds the data areas a user can sign on to, checks the typed access code against the licence
' block kept in each area's AWTab.tab, and runs the licence activation wizard. SignOn gathers
' candidate areas from a drive scan, from registry entries (ReadWorkAreas) and from probing GVDat
' folders (AnwenderStamm) into the parallel arrays AndereAW, DatenDirs and UserNames. It then
' shows the logon form in a loop until Pruefen accepts a code, the user cancels, or an expiry
' result ends the loop. A match fills the shared AW slots and the Valid*, Version* and ExtraBits
' fields, which SetLicenceInfo, UpdateLicence and CreateLizenz read later. Activation runs through
' the frmWSAssistent events: AssValidate decodes the entered code with CodeAnalyse2, and AssReady
' writes a new AWTab.tab with CreateLizenz.
Imports Workshop.WSRtmNet
Imports Workshop.WSRtmNet.clsCommon
Imports Workshop.WSRtmNet.clsRtm
Imports Workshop.WSRtmNet.clsDatum
Imports Workshop.WSRtmNet.clsStandarddialoge
Imports Workshop.WSRtmNet.Declarations
Imports Workshop.WSRtmNet.WSStart

''' <summary>
''' Every array field keeps index 0 unused: entries start at 1, so UBound is also the entry count,
''' and all loops over them run from 1.
''' </summary>
Public Class clsLizenz
    Inherits WSClass

    ''' <summary>
    ''' Results of Pruefen. SignOn turns crReadOnlyLicence into NoLicence -1 and
    ''' crMutterschutzLicence into -2, both of which still allow sign-on. It turns crBadVersion into
    ''' 1, crReadOnly into 2 and crTimeOut into 3, and each of these ends the logon loop with an
    ''' error message. crOK is the zero value, so an unassigned result reads as crOK.
    ''' </summary>
    Private Enum eCheckResult
        crOK
        crBadCode
        crReadOnly
        crTimeOut
        crBadVersion
        crReadOnlyLicence
        crMutterschutzLicence
    End Enum

    ''' <summary>
    ''' Grace period in days after ValidMain during which a full licence still works read-only. For
    ''' example, a licence that ended 30 days ago makes Pruefen return crReadOnly, and one that
    ''' ended 200 days ago makes it return crTimeOut. CodeAnalyse2 refuses codes whose ValidMain
    ''' plus 180 lies before GVDatum.
    ''' </summary>
    Private Const READONLYKARRENZ As Integer = 180

    ''' <summary>
    ''' Bit flags inside ExtraBits. Pruefen tests ebReadOnly before ebMutterSchutz, so a licence
    ''' with both bits set yields the read-only result. ebExtendedRange moves the date base in
    ''' CodeAnalyse2 by 8192 days.
    ''' </summary>
    Public Enum eExtraBits
        ebReadOnly = 1
        ebMutterSchutz = 2
        ebExtendedRange = 8
    End Enum

    ''' <summary>
    ''' Field indexes inside wizard pages, so the values repeat from page to page. The a-prefixed
    ''' fields belong to the activation pages and the b-prefixed ones to the order pages. afCode is
    ''' the first of five consecutive code fields, 7 to 11, which is why ePages.nLizenz is 11.
    ''' </summary>
    Private Enum eFelder
        afLabelNameLang = 1
        afNameLang = 2
        afLabelNameKurz = 3
        afNameKurz = 4
        afLabelCode = 5
        afOnlineCode = 6
        afCode = 7
        afMessage = 1
        afZugangsCode = 2
        afSicherung = 3
        bfName = 1
        bfDienstbezeichnung = 2
        bfStrasse = 3
        bfPLZOrt = 4
        bfTelefon = 5
        bfFax = 6
        bfEMail = 7
        bfBundesland = 8
        bfAmtsgericht = 9
        bfGebDatum = 10
        bfLabelNameLang = 1
        bfNameLang = 2
        bfLabelNameKurz = 3
        bfNameKurz = 4
        bfIDLizenz = 5
        bfADLizenz = 6
        bfLabelBank = 7
        bfBankIBAN = 8
        bfBankBIC = 9
        bfBankName = 10
        bfLieferwoche = 1
        bfEinweisung = 2
        bfRueckruf = 3
        bfUnterschrift = 4
        bfWeiteres = 5
        bfDrucker = 1
        bfKopie = 2
        bfInfo = 3
    End Enum

    ''' <summary>
    ''' Mixes page numbers (as*, bs*), element counts per page (n*) and page counts (Count*).
    ''' Duplicate values are allowed because each name is read in only one context. nLizenz2 exists
    ''' only because nLizenz is already taken.
    ''' </summary>
    Private Enum ePages
        CountAktivierung = 2
        asLizenz = 1
        nLizenz = 11
        asReport = 2
        nReport = 3
        CountBestellung = 4
        bsAdresse = 1
        nAdresse = 10
        bsLizenz = 2
        nLizenz2 = 10
        bsSonstiges = 3
        nSonstiges = 5
        bsDruck = 4
        nDruck = 3
    End Enum

    ''' <summary>
    ''' The logon form exists only while SignOn runs. Its CheckThisPW, Search and NewWorkArea events
    ''' are handled below, and those handlers read and extend the shared area arrays.
    ''' </summary>
    Private WithEvents GVLogon As frmLogon
    Private WithEvents Aktivierung As frmWSAssistent

    ''' <summary>
    ''' Relative registry path "&lt;PROG_ID&gt;\Logon". It is set once in New. ReadWorkAreas puts
    ''' "Software\Workshop\" in front of it, and WriteWorkAreas writes WorkAreaN and LastSeenN
    ''' values under it.
    ''' </summary>
    Private ReadOnly REGKEY As String
    ''' <summary>
    ''' mCode holds the code typed at logon, and Code exposes it. AssTerminate restarts the program
    ''' only when it is non-empty. CodeAnalyse2 uses it in place of a decoded number of 99999999.
    ''' mZugangsCode is the 8-digit access code that CodeAnalyse2 derives and AssReady stores.
    ''' </summary>
    Private mCode As String
    Private mZugangsCode As String
    Private mProgID As Integer

    ''' <summary>
    ''' Areas and LastSeen are parallel. They hold every data folder known to the registry or found
    ''' on disk, and the Julian day each folder was last seen. WriteWorkAreas saves this pair.
    ''' </summary>
    Private Areas As String()
    Private LastSeen As Integer()
    ''' <summary>
    ''' AndereAW, DatenDirs and UserNames are parallel, and one index means one sign-on choice.
    ''' AndereAW(i) holds the 128 bytes read from offset 129 of that area's AWTab.tab. It is empty
    ''' when the area has no AWTab.tab, and that marks it as unlicensed in SignOn.
    ''' </summary>
    Private AndereAW As String()
    Private DatenDirs As String()
    Private UserNames As String()

    Private mNameLang, mNameKurz As String
    Private mOK As Boolean

    ''' <summary>
    ''' These licence fields are filled by Pruefen or CodeAnalyse2. ValidMain, ValidLaptop and
    ''' ValidEGVP are Julian day numbers. NewCode is True only when the user agreed in
    ''' SetLicenceInfo to enter a new code.
    ''' </summary>
    Public ExtraBits As eExtraBits
    Public NewCode As Boolean
    Public ValidMain As Integer
    Public ValidLaptop As Integer
    Public ValidEGVP As Integer
    Public VersionMajor As Integer
    Public VersionMinor As Integer

    Public Sub New()
        MyBase.New()
        REGKEY = clsCommon.PROG_ID + "\Logon"
    End Sub

    ''' <summary>
    ''' Only the "AKTIVIEREN" action opens the activation wizard. The optional Code argument is
    ''' stored in mCode as IntVal after the wizard's Go call. Without any Action argument, NotAktiv
    ''' is called instead. The method returns OK in every case.
    ''' </summary>
    Public Overrides Function Go(GoParams As GoParams) As DialogResult
        Dim Action As String

        MyBase.Go(GoParams)
        mProgID = GoParams.ProgID.ID

        If GoParams.Args.ContainsKey("Action") Then
            Action = GoParams.Args("Action").ToString()
            Select Case Action.ToUpper()
                Case "AKTIVIEREN"
                    Aktivierung = New frmWSAssistent With {.AnzahlSchritte = ePages.CountAktivierung}
                    Aktivierung.Go(GoParams)
            End Select
            If GoParams.Args.ContainsKey("Code") Then mCode = IntVal(GoParams.Args("Code"))
        Else
            clsRtm.NotAktiv()
        End If

        Return DialogResult.OK
    End Function

    ''' <summary>
    ''' Returns the chosen data directory. It returns an empty string when the user cancels or
    ''' declines to go on. NoData is set when the chosen area has no AWStammNeu file. NoLicence
    ''' stays 0 for a usable licence, becomes -1 or -2 for restricted licences, and becomes 1 to 3
    ''' for version or expiry failures.
    ''' </summary>
    Public Function SignOn(ByRef NoData As Boolean, ByRef NoLicence As Integer) As String
        Dim Load As String
        Dim i As Integer
        Dim Pfad As String = String.Empty
        Dim DatenPfad As String = String.Empty
        Dim UsePfad As String = String.Empty
        Dim RootPfad() As String = New String() {String.Empty}
        Dim Bereiche As Integer
        Dim First, Last As Integer
        Dim LW As String
        Dim LetztesDatenbereich As String
        Dim Bereich As String
        Dim Ergebnis As clsLizenz.eCheckResult
        Dim LW1 As Integer
        Dim sTimeOut As String = String.Empty
        Dim Laufwerk As Integer

        AndereAW = New String() {String.Empty}
        DatenDirs = New String() {String.Empty}
        UserNames = New String() {String.Empty}
        Areas = New String() {String.Empty}
        LastSeen = New Integer() {0}
        NoData = False
        NoLicence = 0

        Laufwerk = 0
        Bereiche = 0

        ' The first character of the Data parameter picks the first drive to scan. Without it the
        ' scan starts at character code 67, which ChrW turns into "C". For example, Data "d:\gv"
        ' is upper-cased, Asc gives 68, and drives D to Z are scanned.
        GetParam("Data", Pfad)
        If Len(Pfad) > 0 Then
            LW = UCase(Pfad)
            First = Asc(LW)
        Else
            First = 67
        End If

        ' In the IDE outside WS, or on systems without drive letters, only one location is
        ' checked. Otherwise the scan runs up to code 90, "Z". Without drive letters, every pass
        ' uses WinDrive, the user profile folder.
        If (IstIde AndAlso Not IstWS) OrElse Sep_Drive = SEP_PATH Then
            Last = First
        Else
            Last = 90
        End If

        For i = First To Last
            LW = If(Sep_Drive = SEP_PATH, WinDrive, ChrW(i) + Sep_Drive)
            ' A drive counts as a program root when Workshop\GVBas holds any file or a GVDat
            ' folder. RootPfad(0) stays unused, and DatenPfad keeps the first root found.
            If Exist(MakePath(LW, "Workshop", "GVBas", "*.*")) OrElse System.IO.Directory.Exists(MakePath(LW, "Workshop", "GVBas", "GVDat")) Then
                Laufwerk += 1
                ReDim Preserve RootPfad(Laufwerk)
                RootPfad(Laufwerk) = MakePath(LW, "Workshop", "GVBas")
                If Len(DatenPfad) = 0 Then DatenPfad = RootPfad(Laufwerk)
            End If
        Next

        ' The last used area is upper-cased here so it can be compared with UCase(DatenDirs(i))
        ' when the list entry to preselect is chosen.
        LetztesDatenbereich = UCase(clsRtm.RegLesen(HKeys.HKEY_CURRENT_USER, clsCommon.PROG_ID, "LastWorkArea"))
        ' ReadWorkAreas must run first. It rebuilds the parallel arrays from index 1, and
        ' AnwenderStamm then appends after UBound(DatenDirs), skipping folders that are already
        ' listed.
        Bereiche = ReadWorkAreas()
        ErrPtnr.CallStack("[clsLizenz] ProgLWs " + Laufwerk.ToString)
        ErrPtnr.CallStack("[clsLizenz] ReadWorkAreas " + Bereiche.ToString)
        ErrPtnr.CallStack("[clsLizenz] +AnwenderStamm " + Bereiche.ToString)
        Bereiche += AnwenderStamm(RootPfad, AndereAW, UserNames, DatenDirs)
        ' No usable area was found. Three cases follow: no roots and no remembered areas; one root
        ' with at most one remembered area, which is taken as an unfinished set-up; and remembered
        ' areas that cannot be reached. Any other combination goes straight on to the logon form.
        If Bereiche = 0 Then
            If Laufwerk = 0 AndAlso UBound(Areas) = 0 Then
                Load = "Es wurden keine Daten gefunden." & vbCr & vbCr
                Load = Load & "Das bedeutet in der Regel, dass Sie das Programm auf diesem Computer neu installiert haben oder sich mit einem anderen Benutzernamen als sonst bei Windows angemeldet haben." & vbCr
                Load = Load & "Wenn Sie einen anderen Benutzernamen verwendet haben, sollten Sie sich abmelden und mit dem korrekten Namen wieder anmelden, da sonst auch viele Benutzereinstellungen im GV-Programm neu vorgenommen werden müssen." & vbCr
                Load = Load & "Wenn dieser Rechner ein zusätzlicher Arbeitsplatz ist, können Sie sich mit dem Datenbereich auf Ihrem Hauptrechner verbinden. Ist dieser Rechner Ihr Hauptrechner bzw. einziger Rechner, dann können Sie jetzt einen Datenbereich einrichten." & vbCr & vbCr
                Load = Load & "Ist dieser Computer ein zusätzlicher Arbeitsplatz?"
                ' "No" means this is the main or only computer. The default identity WALTER
                ' PFIFFIG with group 0000 is set, NoData is raised, and the GVDat path under
                ' WinDrive is returned so it can be set up. "Yes" goes on to the logon form, and
                ' Cancel returns an empty string.
                Select Case WSMsgBox(Load, "Anmeldung", WSMsgBoxButtons.YesNoCancel, TDStandardIcon.Warning)
                    Case TaskDialogResult.No
                        DatenPfad = MakePath(WinDrive, "Workshop", "GVBas")
                        NoData = True
                        AW(1) = "0000"  'Gruppe
                        AW(4) = "PFIFFIG"  'Zweitname
                        AW(3) = "WALTER " + AW(4)
                        Return MakePath(DatenPfad, "GVDat")
                    Case TaskDialogResult.Cancel
                        Return sTimeOut
                End Select
            ElseIf Laufwerk = 1 AndAlso UBound(Areas) <= 1 Then
                ' The unfinished area is the single remembered area if there is one, or else GVDat
                ' under the only root. "No" returns it with the default identity and NoData set.
                If UBound(Areas) = 1 Then
                    Bereich = Areas(1)
                Else
                    Bereich = MakePath(DatenPfad, "GVDat")
                End If
                Load = "Es wurden keine Daten gefunden!" & vbCr & vbCr
                Load = Load & "Sie haben beim letzten Programmstart in """ & Bereich & """ die Installation eines neuen Datenbereichs nicht abgeschlossen." & vbCr
                Load = Load & "Wenn dieser Rechner ein zusätzlicher Arbeitsplatz ist, können Sie sich mit dem Datenbereich auf Ihrem Hauptrechner verbinden. Ist dieser Rechner Ihr Hauptrechner bzw. einziger Rechner, dann können Sie jetzt einen Datenbereich einrichten." & vbCr & vbCr
                Load = Load & "Ist dieser Computer ein zusätzlicher Arbeitsplatz?"
                Select Case WSMsgBox(Load, "Anmeldung", WSMsgBoxButtons.YesNoCancel, TDStandardIcon.Warning)
                    Case TaskDialogResult.No
                        NoData = True
                        AW(1) = "0000"  'Gruppe
                        AW(4) = "PFIFFIG"  'Zweitname
                        AW(3) = "WALTER " + AW(4)
                        Return Bereich
                    Case TaskDialogResult.Cancel
                        Return sTimeOut
                End Select
            ElseIf Laufwerk = 0 AndAlso UBound(Areas) > 0 Then  'keine, aber Arbeitsbereiche
                If Len(LetztesDatenbereich) > 0 Then
                    Load = "Der zuletzt benutzte Datenbereich """ & LetztesDatenbereich & """ wurde nicht gefunden."
                Else
                    Load = "Es wurden keine Daten gefunden."
                End If
                Load = Load & vbCr & vbCr & "Der oder die Datenbereich(e) sind für diesen Computer nicht sichtbar. Das kann viele Ursachen haben:" & vbCr
                Load = Load & "1. Sie arbeiten mit einem Wechsellaufwerk und der Datenträger mit den GV-Daten ist nicht im Laufwerk." & vbCr
                Load = Load & "2. Sie haben den Datenbereich auf der Festplatte verschoben oder umbenannt." & vbCr
                Load = Load & "3. Sie haben nicht die notwendigen Rechte, um auf den Datenbereich zuzugreifen." & vbCr
                Load = Load & "4. Sie haben ein Netzwerk: Kabel nicht angeschlossen, Server nicht eingeschaltet, Laufwerksverknüpfung getrennt?" & vbCr & vbCr
                Load = Load & "Bitte überprüfen Sie ihre EDV-Anlage. Jetzt trotzdem weiter zum Anmeldefenster?"
                ' "No" ends sign-on with an empty string. Any other answer opens the logon form,
                ' even if its list is empty.
                Select Case WSMsgBox(Load, "Anmeldung", WSMsgBoxButtons.YesNo, TDStandardIcon.Warning)
                    Case TaskDialogResult.No
                        Return sTimeOut
                    Case Else
                        'Continue
                End Select
            End If
        End If

        ' -1 means no area has been chosen yet. In the IDE shortcut, Pruefen changes it to the
        ' index of the first area whose licence block accepts the code "40000000", and the logon
        ' form is then skipped.
        LW1 = -1

        If IstIde AndAlso Not IstWS Then
            Pruefen("40000000", AndereAW, True, LW1)
            If LW1 > 0 Then
                UsePfad = DatenDirs(LW1)
                SetLicenceInfo(False)
            End If
        End If

        If LW1 < 0 Then
            GVLogon = New frmLogon

            If Bereiche > 0 Then
                With GVLogon.cmbDaten
                    Dim indexAdd As Integer
                    Pfad = UCase(Pfad)
                    ' The item value is i for licensed areas and -i for areas without AWTab.tab,
                    ' so the form can tell them apart. indexAdd is a list position, not an array
                    ' index. Later matches overwrite earlier ones, so the last area that starts
                    ' with the Data path, or that equals the last used area, is preselected.
                    For i = 1 To UBound(UserNames)
                        If Len(UserNames(i)) > 0 Then
                            indexAdd = .Items.Add(New WSListItem(UserNames(i) + " - [" + DatenDirs(i) + "]", If(Len(AndereAW(i)) > 0, i, -i)))
                            If (Len(Pfad) > 0) AndAlso Left(UCase(DatenDirs(i)), Len(Pfad)) = Pfad Then
                                LW1 = indexAdd
                            ElseIf UCase(DatenDirs(i)) = LetztesDatenbereich Then
                                LW1 = indexAdd
                            End If
                        End If
                    Next
                    i = UBound(UserNames)
                    GVLogon.lblDaten.Text = If(i <= 1, "Datenbereich", i & " Datenbereiche")
                    If LW1 >= 0 Then
                        .SelectedIndex = LW1
                        ' LW1 is reset after use as a list position because, from here on, it
                        ' stands for an array index, and a leftover value would skip the logon
                        ' loop.
                        LW1 = -1
                    ElseIf .Items.Count > 0 Then
                        .SelectedIndex = 0
                    End If
                    .Visible = True
                End With
            End If

            ' Each pass clears the code and shows the form again. The loop ends when the user
            ' cancels (LW1 -1), when an unlicensed area is chosen, when a code is accepted, or on
            ' a version or expiry result. A bad code shows a message and repeats the loop.
            Do
                With GVLogon
                    If Len(MyApplication.LastSuccessFullStart) > 0 Then
                        .lblLetzterStart.Text = "Letzter erfolgreicher Start am " + MyApplication.LastSuccessFullStart
                    Else : .lblLetzterStart.Text = Nothing
                    End If
                    .txtCode.Text = Nothing
                    mCode = Nothing

                    .Go(New GoParams(New ProgItem(90000)))
                    If Not .LoginSucceeded Then
                        SchreibeLogBuch("Programmende", "Abbruch Logon")
                        LW1 = -1
                        Exit Do
                    End If

                    LW1 = .LoginIndex

                    ' The rights come from the form before the licence is checked, so they are
                    ' kept even when the loop goes on to an expiry result.
                    UserRights = .Rights

                    ' An area without a licence block gets the default identity, validity until
                    ' GVDatum plus 365 days for all three dates, the running program version and
                    ' no extra bits. The notice is skipped for areas just created through
                    ' NewWorkArea, whose name "*Neu*" matches after UCase, and in the IDE.
                    If Len(AndereAW(LW1)) = 0 Then   ' Die erste/eigene Lizenz ist uneingeschränkt gültig
                        AW(1) = "0000"  'Gruppe
                        AW(4) = "PFIFFIG"  'Zweitname
                        AW(3) = "WALTER " + AW(4)
                        ValidMain = JulianDay(GVDatum) + 365
                        ValidLaptop = ValidMain
                        ValidEGVP = ValidMain
                        VersionMajor = App.Version.Major
                        VersionMinor = App.Version.Minor
                        ExtraBits = 0
                        SetLicenceInfo(False)
                        If UCase(UserNames(LW1)) <> "*NEU*" AndAlso Not IstIde Then
                            WSMsgBox("Sie haben keine Benutzerlizenz installiert, also werden Sie als ""Walter Pfiffig"" an den Datenbereich """ + DatenDirs(LW1) + """ angemeldet.", "Anmeldung", WSMsgBoxButtons.OKOnly, TDStandardIcon.Information)
                        End If
                        Exit Do
                    End If
                    mCode = .txtCode.Text
                    ' With LW1 above 0, Pruefen checks only that area's block and leaves LW1
                    ' unchanged. With LW1 of 0 or below, it scans every area and sets LW1 to the
                    ' matching index, or to -1.
                    Ergebnis = Pruefen(mCode, AndereAW, True, LW1)
                    Select Case Ergebnis
                        Case eCheckResult.crOK, eCheckResult.crReadOnlyLicence, eCheckResult.crMutterschutzLicence
                            ' Pruefen returns crOK with LW1 still -1 when every scanned entry is
                            ' empty, because its result variable is never assigned. That case
                            ' falls through to the invalid-code message below.
                            If LW1 >= 0 Then
                                If Ergebnis = eCheckResult.crReadOnlyLicence Then
                                    NoLicence = -1
                                ElseIf Ergebnis = eCheckResult.crMutterschutzLicence Then
                                    NoLicence = -2
                                End If
                                ' SetLicenceInfo may ask about a new code only for a full licence.
                                ' mCode is cleared unless the user said yes, so the Code property
                                ' is empty after a normal sign-on.
                                NewCode = SetLicenceInfo(Ergebnis = eCheckResult.crOK)
                                If Not NewCode Then mCode = Nothing
                                Exit Do
                            End If
                            WSMsgBox("Kennwort '" + mCode + "' ist ungültig." & vbCr & "Bitte versuchen Sie es noch einmal. Eventuell hat die zulassende Stelle in Ihrem Bundesland die Nutzung von Kürzeln hier nicht gestattet.", "Anmeldefehler", 0, TDStandardIcon.Error)
                        Case eCheckResult.crBadCode
                            WSMsgBox("Kennwort '" + mCode + "' ist ungültig." & vbCr & "Bitte versuchen Sie es noch einmal! Eventuell hat die zulassende Stelle in Ihrem Bundesland die Nutzung von Kürzeln hier nicht gestattet.", "Anmeldefehler", 0, TDStandardIcon.Error)
                        Case eCheckResult.crBadVersion
                            Load = "Ihre Lizenz ist nicht für diese Programmversion gültig."
                            ' These results leave LW1 at the chosen area, so after the message
                            ' below the area is still returned, written as LastWorkArea and passed
                            ' to UpdateLicence.
                            NoLicence = 1
                            Exit Do
                        Case eCheckResult.crReadOnly
                            Load = "Ihre Lizenz ist abgelaufen. Sie können jetzt keine Buchungen mehr machen."
                            NoLicence = 2
                            Exit Do
                        Case eCheckResult.crTimeOut
                            Load = "Ihre Lizenz ist abgelaufen. Das Programm kann nicht mehr genutzt werden."
                            NoLicence = 3
                            Exit Do
                    End Select
                End With
            Loop
            If NoLicence > 0 Then WSMsgBox(Load & vbCr & "Bitte geben Sie einen aktuellen Aktivierungscode ein oder bestellen Sie eine neue Lizenz.", "Anmeldefehler", 0, TDStandardIcon.Error)
            ' The form is disposed before WriteWorkAreas, and the field is cleared so the
            ' DisposeWS handler does not dispose it a second time.
            GVLogon.Dispose()
            GVLogon = Nothing
            WriteWorkAreas()
            ' LW1 is positive whenever an area was chosen, including after expiry results. A
            ' cancel leaves it at -1, so nothing is stored and an empty path is returned.
            If LW1 > 0 Then
                UsePfad = DatenDirs(LW1)
                RegSchreiben(HKeys.HKEY_CURRENT_USER, clsCommon.PROG_ID, "LastWorkArea", UsePfad)
                UpdateLicence(UsePfad)
            End If
        End If

        ' NoData reports a chosen area that has no AWStammNeu yet, such as one created during this
        ' logon.
        If Len(UsePfad) > 0 Then NoData = Not Exist(MakePath(UsePfad, "AWStammNeu"))
        ErrPtnr.CallStack("[clsLizenz] END SignOn: " + LW1.ToString)

        sTimeOut = UsePfad
        Return sTimeOut
    End Function

    ''' <summary>Das Laufwerk von Windows; wo es keine Laufwerksbuchstaben gibt (Linux), das Benutzerverzeichnis.</summary>
    Private ReadOnly Property WinDrive As String
        Get
            Return If(Sep_Drive = SEP_PATH, GetFolderPath(Environment.SpecialFolder.UserProfile), DriveName(GetFolderPath(Environment.SpecialFolder.Windows)))
        End Get
    End Property

    ''' <summary>
    ''' Checks online for a renewed code at most once per month. The month of the last successful
    ''' renewal is kept in the registry value LCheck. A user's check day is their access code mod
    ''' 29; for example, "12345678" mod 29 is 1, so the check starts on day 1 of each month. A gap
    ''' of more than one month triggers the check at once, whatever the day.
    ''' </summary>
    Private Sub UpdateLicence(ByRef Datenbereich As String)
        Dim T As String
        Dim C As String
        Dim AktMonat As Integer
        Dim TimeDemo As Boolean
        Dim AWTab(10) As String
        Dim Check, LetzterMonat, Tag As Integer

        If Len(AW(2)) > 0 Then
            AktMonat = MonthFloat(DA8)
            LetzterMonat = IntVal(Left(clsRtm.RegLesen(HKeys.HKEY_CURRENT_USER, PROG_ID, "LCheck"), 5))

            If AktMonat <> LetzterMonat Then
                CToD(DA8, Tag, 0, 0)
                Check = IntVal(AW(2)) Mod 29
                If Math.Abs(AktMonat - LetzterMonat) > 1 OrElse Tag >= Check Then
                    C = GetOnlineCode(AW(2))
                    ' A 25-character reply that does not start with "-" is a renewed code.
                    ' GetOnlineCode returns "x" when the server list was read but has no line for
                    ' this access code.
                    If Len(C) = 25 Then
                        'Lizenz erneuert
                        If Left(C, 1) <> "-" Then

                        C = Replace(C, "-", Nothing)

                        ' App_DataDir is filled with the area only when it is empty and is cleared
                        ' again afterwards, so an empty value stays empty once this returns.
                        If Len(App_DataDir) = 0 Then
                            App_DataDir = Datenbereich
                            TimeDemo = True
                        End If

                        T = CodeAnalyse2(C, Anwender.Name, Anwender.NameKurz)
                        If TimeDemo Then App_DataDir = Nothing

                        ' The record uses the version, validity and ExtraBits values that
                        ' CodeAnalyse2 has just set, in the same field order as AssReady. LCheck
                        ' is written only after the file has been written, so a failed fetch is
                        ' tried again on the next start.
                        AWTab(1) = Left(T, 4)
                        AWTab(2) = T
                        AWTab(3) = Anwender.Name
                        AWTab(4) = Anwender.NameKurz
                        AWTab(5) = VersionMajor.ToString
                        AWTab(6) = VersionMinor.ToString
                        AWTab(7) = ValidMain.ToString
                        AWTab(8) = ValidLaptop.ToString
                        AWTab(9) = ValidEGVP.ToString
                        AWTab(10) = CStr(ExtraBits)
                        CreateLizenz(MakePath(Datenbereich, "AWTab.tab"), AWTab)
                        RegSchreiben(HKeys.HKEY_CURRENT_USER, PROG_ID, "LCheck", AktMonat.ToString)

                        End If
                    ElseIf C = "x" Then
                        'Die Online-Aktivierung hat nicht geklappt, weil der Code nicht berechtigt ist
                    End If
                End If
            End If
        End If
    End Sub

    ''' <summary>
    ''' Writes a 512-byte licence file. Bytes 1 to 128 are a readable header, and bytes 129 to 512
    ''' are a scrambled block. Feld(1) to Feld(10) hold group, access code, long name, short name,
    ''' version major and minor, the three validity days and ExtraBits. The function returns True
    ''' only when the file could be opened for writing.
    ''' </summary>
    Private Function CreateLizenz(ByVal Datei As String, ByRef Feld() As String) As Boolean
        Dim S As String
        Dim i As Integer
        Dim NB As String
        Dim FS As System.IO.FileStream

        ' The header holds two blank lines, the long name, the short name, a blank line and
        ' Chr(26), the text end-of-file marker. The rest up to 128 characters is random filler.
        S = vbCrLf + vbCrLf &
            Feld(3) & vbCrLf &
            Feld(4) & vbCrLf + vbCrLf + Chr(26)
        For i = Len(S) + 1 To 128
            S = S & Chr(CInt(Rnd() * 255))
        Next
        NB = Space(384)
        ' The group is padded to four digits; for example, "42" gives 10042.0, and Right keeps
        ' "0042". Bytes 5 to 12 take the 8-character access code.
        Mid(NB, 1, 4) = Right(10000.0# + Val(Feld(1)), 4)
        Mid(NB, 5, 8) = Feld(2)
        ' A NUL at 13 and at 48 marks the names as UTF-8. Pruefen checks this byte to choose
        ' between UTF8ToAnsi and OemToChar. Each name field is 34 bytes after its flag.
        Mid(NB, 13, 1) = Chr(0)
        Mid(NB, 14, 34) = AnsiToUTF8(Feld(3))
        Mid(NB, 48, 1) = Chr(0)
        Mid(NB, 49, 34) = AnsiToUTF8(Feld(4))
        ' Bytes 83 to 86 stay zero. Pruefen reads them with IntegerVal and treats a non-zero value
        ' as a trial licence.
        Mid(NB, 83, 4) = New String(Chr(0), 4)
        Mid(NB, 87, 1) = Chr(IntVal(Feld(5)))
        Mid(NB, 88, 1) = Chr(IntVal(Feld(6)))
        ' The three validity days and ExtraBits are written with MKL at 89, 93, 97 and 101, the
        ' same offsets from which Pruefen reads them back with IntegerVal.
        Mid(NB, 89, 4) = MKL(IntVal(Feld(7)))
        Mid(NB, 93, 4) = MKL(IntVal(Feld(8)))
        Mid(NB, 97, 4) = MKL(IntVal(Feld(9)))
        Mid(NB, 101, 4) = MKL(IntVal(Feld(10)))
        Mid(NB, 105, 24) = New String(Chr(0), 24)
        ' Bytes 129 to 384 of the block are random, and two of them are then forced to NUL. Only
        ' the first 128 block bytes are later read back into AndereAW.
        For i = 129 To 384
            Mid(NB, i, 1) = Chr(CInt(Rnd() * 255))
        Next
        Mid(NB, 129) = Chr(0)
        Mid(NB, 257) = Chr(0)
        ' The block is keyed once with 0 and then with each of the 8 bytes of the access code.
        ' Pruefen keys the stored bytes with the typed code and accepts only when bytes 5 to 12
        ' then equal that code.
        NB = Schluessel(NB, 0)
        For i = 1 To 8
            NB = Schluessel(NB, ByteVal(Feld(2), i))
        Next
        ' A read-only attribute is cleared first, and any error doing so is ignored, so that
        ' OpenBinary can overwrite the file.
        If Exist(Datei) Then
            On Error Resume Next
            SetAttr(Datei, GetAttr(Datei) And Not vbReadOnly)
            On Error GoTo 0
        End If

        FS = OpenBinary(Datei)
        If FS IsNot Nothing Then
            WS_Put(FS, 1, S)
            WS_Put(FS, 129, NB)
            WS_Close(FS)
            CreateLizenz = True
        End If
    End Function

    ''' <summary>
    ''' Decodes a 25-character activation code bound to the long and short names. It returns the
    ''' 8-digit access code, or an empty string with ErrMsg set. On the way it sets VersionMajor,
    ''' VersionMinor and ExtraBits, and later ValidMain, so these fields change even when a later
    ''' check fails.
    ''' </summary>
    Private Function CodeAnalyse2(ByVal CodeString As String, ByVal NLang As String, ByVal NKurz As String, Optional ByRef ErrMsg As String = Nothing) As String
        Const CodeMax As Integer = 2451911

        Dim i As Integer
        Dim Rest As Integer
        Dim T As String, R As String = String.Empty
        Dim A As Integer, B As Integer
        Dim I1 As Integer, V As Integer
        Dim X As Integer
        Dim VersionOK As Boolean
        Dim C As String

        ' Dashes are removed and the digit 0 is read as the letter O, because Decode has no symbol
        ' for 0. The result must be exactly 25 characters long.
        C = Replace(Replace(CodeString, "-", Nothing), "0", "O")

        If Len(C) <> 25 Then Return String.Empty

        ' The base-35 digits become bytes, and only the last 16 are kept. An invalid character
        ' makes Decode return an empty string.
        T = Right(Decode(UCase(C), 35), 16)
        If Len(T) = 0 Then
            ErrMsg = "Der von Ihnen eingegebene Aktivierungscode enthält ungültige Zeichen. Bitte überprüfen Sie Ihre Eingabe noch einmal."
            Return String.Empty
        End If

        T = Schluessel(T, 0)

        ' Byte 4 carries the checksum. Its high nibble is both the key and the expected low nibble
        ' of the sum of the other 15 bytes, and its low nibble is kept in Rest. For example, byte
        ' 4 = 163 gives key 10 and Rest 3, and the other bytes must sum to a value whose low 4
        ' bits are 10.
        I1 = Asc(Mid(T, 4, 1))
        T = Schluessel(T, I1 \ 16)
        X = 0
        For V = 1 To Len(T)
            If V <> 4 Then
                X = X + Asc(Mid(T, V, 1))
            End If
        Next
        If (X And 15) = I1 \ 16 Then
            Rest = I1 And 15
            I1 = CodeMax
            NKurz = UCase(NKurz)
            NLang = UCase(NLang)
            ' The upper-cased names are bound into the code. Each long-name character keys T in
            ' turn, and then X, the position-weighted sum of both names, keys it once more. For
            ' example, long name "AB" and short name "C" give 65×1 + 66×2 + 67×1 = 264, a key of
            ' 264 Mod 256 = 8, and the word at 5 must equal 264.
            For V = 1 To Len(NLang)
                T = Schluessel(T, Asc(Mid(NLang, V, 1)))
            Next
            X = 0
            For V = 1 To Len(NLang)
                X = X + Asc(Mid(NLang, V, 1)) * V
            Next
            For V = 1 To Len(NKurz)
                X = X + Asc(Mid(NKurz, V, 1)) * V
            Next
            T = Schluessel(T, X Mod 256)
            If (X And 65535) = WordVal(T, 5) Then
                ' The licensed version is in the low nibble of byte 7 and in byte 8. The minimum
                ' program version A.B is in the low nibble of byte 15 and in byte 16. The high
                ' nibbles of bytes 7 and 15 supply ExtraBits bits 4-7 and 0-3.
                VersionMajor = Asc(Mid(T, 7)) And 15
                VersionMinor = Asc(Mid(T, 8))
                A = Asc(Mid(T, 15)) And 15
                B = Asc(Mid(T, 16))
                ExtraBits = (Asc(Mid(T, 7)) And 240) Or ((Asc(Mid(T, 15)) And 240) \ 16)

                VersionOK = False

                ' The running program must be at least A.B. For example, with program 3.2 and
                ' minimum 3.0 the check passes, and with minimum 4.0 it fails.
                If App.Version.Major > A Then
                    VersionOK = True
                ElseIf App.Version.Major = A Then
                    If App.Version.Minor >= B Then
                        VersionOK = True
                    End If
                End If
                If Not VersionOK Then
                    ErrMsg = "Der von Ihnen eingegebene Aktivierungscode ist für die Version " & App.Version.Major & "." & App.Version.Minor & "des Programms nicht mehr gültig. Sie brauchen eine Programmversion ab " & A & "." & B & " für diesen Aktivierungscode."
                Else

                    VersionOK = False
                    ' The running program must also not be newer than the licensed version. For
                    ' example, a code licensed for 3.5 works in 3.2 and 3.5 but not in 4.0.
                    If VersionMajor > App.Version.Major Then
                        VersionOK = True
                    ElseIf VersionMajor = App.Version.Major Then
                        If VersionMinor >= App.Version.Minor Then
                            VersionOK = True
                        End If
                    End If
                    If Not VersionOK Then
                        ErrMsg = "Der von Ihnen eingegebene Aktivierungscode war für die Version " & VersionMajor & "." & VersionMinor & "des Programms . Sie brauchen für diese Programmversion einen neuen Aktivierungscode."
                    Else
                        ' The words at 9, 11 and 13 hold a 13-bit day offset in their low bits.
                        ' Their top three bits (mask 57344) become ExtraBits bits 8-10, 11-13 and
                        ' 14-16 through \32, \4 and *2.
                        ValidMain = WordVal(T, 9) And 8191
                        ExtraBits = ExtraBits Or (WordVal(T, 9) And 57344) \ 32
                        ExtraBits = ExtraBits Or (WordVal(T, 11) And 57344) \ 4
                        ExtraBits = ExtraBits Or (WordVal(T, 13) And 57344) * 2
                        ' The day base I1 moves up by 8192 when the extended-range flag is set or
                        ' the main offset is below 1024. For example, an offset of 500 gives
                        ' ValidMain = CodeMax + 8192 + 500. An offset of 0 leaves ValidMain at 0.
                        If (ExtraBits And eExtraBits.ebExtendedRange) <> 0 Then
                            I1 += 8192
                        ElseIf ValidMain < 1024 Then
                            I1 += 8192
                        End If
                        If ValidMain > 0 Then
                            ValidMain += I1
                        End If
                        CheckRest(ExtraBits)

                        If ValidMain + READONLYKARRENZ < JulianDay(GVDatum) Then
                            ErrMsg = "Der von Ihnen eingegebene Aktivierungscode enthält eine am " & DateTo8(Kalenderday(ValidMain)) & " abgelaufene Programmlizenz."
                        Else
                            ValidLaptop = WordVal(T, 11) And 8191
                            If ValidLaptop > 0 Then
                                ValidLaptop += I1
                            End If
                            ' The laptop and EGVP offsets share the same base. An EGVP offset
                            ' above 8000 is taken as lying 8192 days earlier; for example, 8100
                            ' gives I1 − 92.
                            ValidEGVP = WordVal(T, 13) And 8191
                            If ValidEGVP > 0 Then
                                If ValidEGVP > 8000 Then
                                    ValidEGVP = ValidEGVP + I1 - 8192
                                Else : ValidEGVP += I1
                                End If
                            End If

                            ' The low nibble saved as Rest is put back into byte 4 before the
                            ' number at byte 1 is read. The value 99999999 is replaced by the
                            ' logon code when there is one. The result is padded to 8 digits; for
                            ' example, 42 gives 100000042, and Right keeps "00000042".
                            Mid(T, 4, 1) = Chr(Rest)
                            i = IntegerVal(T, 1)
                            If i = 99999999 AndAlso Len(mCode) > 0 Then
                                i = IntVal(mCode)
                            End If
                            R = Right(100000000 + i, 8)
                        End If
                    End If
                End If
            Else
                ErrMsg = "Der von Ihnen eingegebene Aktivierungscode besteht nicht die Prüfsummenkontrolle. Bitte überprüfen Sie Ihre Eingabe noch einmal."
            End If
        Else
            ErrMsg = "Der von Ihnen eingegebene Aktivierungscode ist ungültig. Bitte überprüfen Sie Ihre Eingabe noch einmal."
        End If

        Return R
    End Function

    ''' <summary>
    ''' Maps each character to a digit by its byte value minus 49: "1" to "9" become 0 to 8, and
    ''' from "A" on, 7 more is taken off, so "A" is 9 and "Z" is 34. Any digit outside 0 to Base−1,
    ''' including from lower-case letters, makes the whole result empty.
    ''' </summary>
    Private Function Decode(ByVal Data As String, ByVal Base As Integer) As String
        Dim S As String, v As Integer
        Dim i As Integer
        Dim BS() As Byte

        If Base < 2 OrElse Base > 256 Then Return String.Empty

        BS = System.Text.Encoding.Default.GetBytes(Data)
        For i = 0 To UBound(BS)
            v = BS(i) - 49
            If v > 8 Then v -= 7
            If v < 0 OrElse v > (Base - 1) Then Return String.Empty
            BS(i) = v
        Next

        BS = ConvertBase(Base, 256, BS)
        S = System.Text.Encoding.Default.GetString(BS)
        Return S
    End Function

    ''' <summary>
    ''' Converts a big-endian digit array by repeated long division. Each pass divides all remaining
    ''' digits by NewBase in place, and the remainder becomes the next output digit, filled from the
    ''' end. s skips leading zero quotients, and the loop ends once all digits are used. For
    ''' example, base-10 {2,5,6} has Rest 1: pass one leaves {0,0,1} with remainder 0, pass two
    ''' leaves remainder 1, so the result is {1,0}, which is 256.
    ''' </summary>
    Private Function ConvertBase(ByVal Base As Integer, ByVal NewBase As Integer, ByRef Data() As Byte) As Byte()
        Dim max As Integer, i As Integer, dez As Integer, Rest As Integer
        Dim s As Integer
        Dim Result() As Byte

        max = UBound(Data)
        s = 0
        Rest = IntVal(((max + 1) * Math.Log(Base) / Math.Log(NewBase)) - 0.00000000001)

        ReDim Result(Rest)
        Do
            dez = 0
            For i = s To max
                dez = dez * Base + Data(i)
                Data(i) = dez \ NewBase
                dez = dez Mod NewBase
                If Data(i) = 0 AndAlso i = s Then s += 1
            Next
            Result(Rest) = dez
            Rest -= 1
        Loop Until s > max

        Return Result
    End Function

    Private Sub CheckRest(ByVal Rest As eExtraBits)

    End Sub

    ''' <summary>
    ''' Downloads gvlizenzen.bin from the configured homepage, unscrambles it with key 0, and
    ''' returns the text after the first "|" of the first line that starts with UserID. It returns
    ''' "x" when the file was read but no line matched, and nothing when there is no homepage or the
    ''' download is empty. Errors are suppressed throughout.
    ''' </summary>
    Private Function GetOnlineCode(ByVal UserID As String) As String
        On Error Resume Next
        Dim Codes As String
        Dim Line() As String, LineIndex As Integer
        Dim Lineends As String
        Dim URL As String
        Dim listServer As String

        listServer = Internet.Homepage

        If Len(listServer) > 0 Then
            URL = Internet.MakeURL(listServer, "gvlizenzen.bin")
            Codes = Internet.ReadToString(URL)
            If Len(Codes) > 0 Then
                GetOnlineCode = "x"
                ' Only one trailing line end is removed, so Split does not yield an empty last
                ' entry. The line-end style is detected after unscrambling, checking CRLF first so
                ' that a CRLF file is not split on bare LF.
                If Right(Codes, Len(vbCrLf)) = vbCrLf Then
                    Codes = Left(Codes, Len(Codes) - Len(vbCrLf))
                ElseIf Right(Codes, Len(vbLf)) = vbLf Then
                    Codes = Left(Codes, Len(Codes) - Len(vbLf))
                ElseIf Right(Codes, Len(vbCr)) = vbCr Then
                    Codes = Left(Codes, Len(Codes) - Len(vbCr))
                End If
                Codes = Schluessel(Codes, 0)
                If InStr(Codes, vbCrLf) > 0 Then
                    Lineends = vbCrLf
                ElseIf InStr(Codes, vbLf) > 0 Then
                    Lineends = vbLf
                Else
                    Lineends = vbCr
                End If
                Line = Split(Codes, Lineends)
                Codes = Nothing
                For LineIndex = 0 To UBound(Line)
                    If Left(Line(LineIndex), Len(UserID)) = UserID Then
                        GetOnlineCode = Mid(Line(LineIndex), InStr(Line(LineIndex), "|") + 1)
                        Exit For
                    End If
                Next
            End If
        End If
        On Error GoTo 0
    End Function

    ''' <summary>
    ''' Deletes every WORKAREA and LASTSEEN value, then writes the Areas list back numbered from 1
    ''' without gaps. Case-insensitive duplicates are blanked in Areas and skipped. For example,
    ''' {"C:\A", "c:\a", "D:\B"} is written as WorkArea1 C:\A and WorkArea2 D:\B.
    ''' </summary>
    Private Sub WriteWorkAreas()
        On Error Resume Next
        Dim RegKey As Microsoft.Win32.RegistryKey = RegKeyFromString("\HKEY_CURRENT_USER\Software\Workshop\" & clsCommon.PROG_ID & "\Logon")
        Dim s As String
        Dim i As Integer, LetzteNummer As Integer, x As Integer
        Dim Item As String

        If RegKey IsNot Nothing Then
            With RegKey
                'Alle WORKAREA_n und LASTSEEN_n Keys löschen
                For Each Item In .GetValueNames()
                    s = UCase(Item)
                    If Left(s, 8) = "WORKAREA" OrElse Left(s, 8) = "LASTSEEN" Then RegKey.DeleteValue(Item)
                Next
            End With
            RegKey.Dispose()
            RegKey = Nothing
        End If

        LetzteNummer = 0
        For i = 1 To UBound(Areas)
            For x = 1 To i - 1
                If UCase(Areas(i)) = UCase(Areas(x)) Then Areas(i) = vbNullString : Exit For
            Next
            If Len(Areas(i)) > 0 Then
                LetzteNummer = LetzteNummer + 1

                RegSchreiben(HKeys.HKEY_CURRENT_USER, Me.REGKEY, "WorkArea" & LetzteNummer, Areas(i))
                RegSchreiben(HKeys.HKEY_CURRENT_USER, Me.REGKEY, "LastSeen" & LetzteNummer, DateTo8(Kalenderday(LastSeen(i))))
            End If
        Next
        On Error GoTo 0
    End Sub

    Public ReadOnly Property Code As String
        Get
            Code = mCode
        End Get
    End Property

    ''' <summary>
    ''' Copies the version and the three validity dates into AW(6) to AW(9). It warns when the main
    ''' licence ends within 14 days or has already ended: a difference below zero selects the
    ''' expired text, and 0 to 14 selects the upcoming-expiry text. It returns True only when Ask
    ''' was set and the user answered Yes.
    ''' </summary>
    Private Function SetLicenceInfo(Optional ByVal Ask As Boolean = False) As Boolean
        Dim S As String
        Dim Button As WSMsgBoxButtons
        Dim Frage As String = String.Empty
        Dim Erneuern As Boolean

        AW(6) = VersionMajor & "." & VersionMinor
        AW(7) = Kalenderday(ValidMain)
        AW(8) = Kalenderday(ValidLaptop)
        AW(9) = Kalenderday(ValidEGVP)

        If Len(AW(7)) > 0 Then

            If DifDateC(GVDatum, AW(7)) <= 14 Then

                If Ask Then
                    Frage = vbCr & vbCr & "Wollen Sie jetzt den neuen Aktivierungscode eingeben?"
                    Button = WSMsgBoxButtons.YesNo
                Else
                    Button = WSMsgBoxButtons.OKOnly
                End If

                If DifDateC(GVDatum, AW(7)) < 0 Then
                    Button = Button
                    S = "Die Gültigkeit Ihrer Softwarelizenz ist am " +
                        DayName(AW(7)) + ", den " + WordDate(AW(7)) +
                        " abgelaufen." + vbCr +
                        "Eine Voll-Lizenz ist nach Ablauf noch bis zum " + WordDate(AddDayC(AW(7), READONLYKARRENZ)) + " als Nur-Lese-Lizenz nutzbar." +
                        " Falls Sie eine gültige Lizenz bestellt haben, können Sie den Aktivierungscode über ""? - Aktivierungscode eingeben"" erfassen bzw. von unserem Server abrufen."
                Else
                    Button = Button
                    S = "Die Gültigkeit Ihrer Softwarelizenz endet am " +
                        DayName(AW(7)) + ", den " + WordDate(AW(7)) + "." + vbCr +
                        "Bitte aktualisieren Sie rechtzeitig Ihre Lizenz, da die Software nach Ablauf der Lizenz nicht genutzt werden kann (Menü ? - Aktivierungscode eingeben)." + vbCr +
                        "Sie erhalten den neuen Aktivierungscode per Download von unserem Server, wir benachrichtigen Sie, wenn der neue Code verfügbar ist." + vbCr + vbCr +
                        "Bitte senden Sie uns KEINE E-Mail und kein Fax wegen dieser Meldung, wir wissen, dass die Lizenz abläuft und kümmern uns darum!" + vbCr + vbCr +
                         "Eine Voll-Lizenz ist nach Ablauf noch bis zum " + WordDate(AddDayC(AW(7), READONLYKARRENZ)) + " als Nur-Lese-Lizenz nutzbar."
                End If

                Erneuern = WSMsgBox(S + Frage, "Lizenzprüfung zum " & WordDate(GVDatum), Button) = TaskDialogResult.Yes

            End If
        End If
        Return Erneuern
    End Function

    ''' <summary>
    ''' Checks Code against licence blocks in CodeFeld. With Mehrere and OK above 0, only entry OK
    ''' is checked. With Mehrere and OK of 0 or below, entries 1 to UBound are scanned and OK starts
    ''' at -1. Without Mehrere, only entry 0 is checked. Empty entries are skipped. OK is set to the
    ''' matching index only for usable results.
    ''' </summary>
    Private Function Pruefen(ByVal Code As String, ByRef CodeFeld() As String, ByVal Mehrere As Boolean, ByRef OK As Integer) As eCheckResult
        Static sFirmNr As String
        Dim s As String
        Dim i, j1, j2, x As Integer
        Dim Ret As eCheckResult

        If Mehrere Then
            If OK > 0 Then
                x = OK : j2 = x
            Else
                x = 1 : j2 = UBound(CodeFeld) : OK = -1
            End If
        Else
            x = 0
            j2 = 0
        End If

        For j1 = x To j2
            If Len(CodeFeld(j1)) > 0 Then
                Ret = eCheckResult.crOK
                If Len(sFirmNr) = 0 Then sFirmNr = CodeFeld(j1)
                ' The 128 stored bytes are padded with 256 spaces to the 384-byte block size,
                ' keyed with each typed character and then with 256. Only the right code makes
                ' bytes 5 to 12 equal to itself.
                s = CodeFeld(j1) & Space(256)
                For i = 1 To Len(Code)
                    s = Schluessel(s, Asc(Mid(Code, i, 1)))
                Next
                s = Schluessel(s, 256)
                If Code = Mid$(s, 5, 8) Then
                    ' A zero at byte 83 marks a normal licence. A non-zero value marks a trial,
                    ' which is refused as crBadVersion when the program is newer than major 1 or
                    ' minor 17.
                    If IntegerVal(s, 83) = 0 Then  'NOT Trial
                        VersionMajor = Asc(Mid$(s, 87, 1))
                        VersionMinor = Asc(Mid$(s, 88, 1))
                        ' A licence made for an older version than the running program is refused
                        ' before any date is looked at.
                        If VersionMajor < App.Version.Major OrElse (VersionMajor = App.Version.Major AndAlso VersionMinor < App.Version.Minor) Then
                            Ret = eCheckResult.crBadVersion
                        Else
                            ExtraBits = IntegerVal(s, 101)
                            ValidMain = IntegerVal(s, 89)
                            ' Read-only and Mutterschutz licences have no grace period and time
                            ' out on the day after ValidMain. A full licence is read-only for
                            ' READONLYKARRENZ days and times out after that, and only an unexpired
                            ' full licence loads the laptop and EGVP dates.
                            If (ExtraBits And eExtraBits.ebReadOnly) <> 0 Then
                                If ValidMain < JulianDay(GVDatum) Then
                                    Ret = eCheckResult.crTimeOut
                                Else
                                    Ret = eCheckResult.crReadOnlyLicence
                                End If
                            ElseIf (ExtraBits And eExtraBits.ebMutterSchutz) <> 0 Then
                                If ValidMain < JulianDay(GVDatum) Then
                                    Ret = eCheckResult.crTimeOut
                                Else
                                    Ret = eCheckResult.crMutterschutzLicence
                                End If
                            Else
                                If ValidMain + READONLYKARRENZ < JulianDay(GVDatum) Then
                                    Ret = eCheckResult.crTimeOut
                                ElseIf ValidMain < JulianDay(GVDatum) Then
                                    Ret = eCheckResult.crReadOnly
                                Else
                                    ValidLaptop = IntegerVal(s, 93)
                                    ValidEGVP = IntegerVal(s, 97)
                                End If
                            End If
                        End If
                    Else
                        If App.Version.Major > 1 OrElse (App.Version.Minor > 17) Then
                            Ret = eCheckResult.crBadVersion
                        End If
                    End If

                    ' The code is stored in AW(2) on any match, even a refused one. The group, the
                    ' names and OK are set only for usable results. A NUL first name byte selects
                    ' UTF-8 decoding; otherwise the names are converted with OemToChar.
                    AW(2) = Code
                    Select Case Ret
                        Case eCheckResult.crOK, eCheckResult.crReadOnly, eCheckResult.crReadOnlyLicence, eCheckResult.crMutterschutzLicence
                            AW(1) = Left(s, 4)
                            AW(3) = RTrim(Mid$(s, 13, 35))
                            AW(4) = RTrim(Mid$(s, 48, 35))
                            If Left(AW(3), 1) = Chr(0) Then
                                AW(3) = UTF8ToAnsi(Mid(AW(3), 2))
                                AW(4) = UTF8ToAnsi(Mid(AW(4), 2))
                            Else
                                AW(3) = clsRtm.OemToChar(AW(3))
                                AW(4) = clsRtm.OemToChar(AW(4))
                            End If
                            OK = j1
                    End Select
                    Exit For
                End If
                ' A block that does not match sets crBadCode, and the scan goes on. The function
                ' therefore returns crBadCode when the last non-empty entry failed and no entry
                ' matched.
                Ret = eCheckResult.crBadCode
            End If

        Next

        Return Ret
    End Function

    ''' <summary>
    ''' Probes each root for GVDat and GVDat002 to GVDat009; for example, i = 2 gives Right(1002,
    ''' 3), which is "002". Folders already in DatenDirs are skipped. An AWTab.tab that cannot be
    ''' opened or is shorter than 256 bytes rejects the folder. The return value is the UBound of
    ''' the arrays after appending.
    ''' </summary>
    Private Function AnwenderStamm(ByRef RootDirs As String(), ByRef AndereAW As String(), ByRef UserNames As String(), ByRef DatenDirs As String()) As Integer
        Dim i, j, x As Integer
        Dim a As String
        Dim AreaNr As Integer
        Dim AWPath As String
        Dim WithData As Boolean
        Dim Anwender As DatenSeq
        Dim f As System.IO.FileStream
        Dim ok As Boolean
        Dim Path As String

        AnwenderStamm = UBound(DatenDirs)
        For j = 1 To UBound(RootDirs)
            i = 1
            Do
                If i = 1 Then a = Nothing Else a = Right(1000 + i, 3)

                AWPath = MakePath(RootDirs(j), "GVDat" + a, "AWTab.tab")
                Path = PathName(AWPath)
                If Exist(MakePath(Path, "AWTab.tab")) OrElse Exist(MakePath(Path, "AWStammNeu")) Then
                    WithData = True
                    For x = 1 To UBound(DatenDirs)
                        If UCase(DatenDirs(x)) = UCase(Path) Then
                            WithData = False
                            Exit For
                        End If
                    Next
                    If WithData Then
                        ok = True
                        f = Nothing
                        If Exist(MakePath(Path, "AWTab.tab")) Then
                            f = DB_Open(MakePath(Path, "AWTab.tab"), clsRtm.FileModes.FILEMODE_RO, True, 1, 1)
                            If f IsNot Nothing Then
                                If WS_Lof(f) < 256 Then
                                    ok = False
                                    WS_Close(f)
                                End If
                            Else
                                ok = False
                            End If
                        End If
                        If ok Then
                            AnwenderStamm += 1
                            ReDim Preserve AndereAW(AnwenderStamm), DatenDirs(AnwenderStamm), UserNames(AnwenderStamm)
                            DatenDirs(AnwenderStamm) = Path
                            If f IsNot Nothing Then
                                AndereAW(AnwenderStamm) = New String(Chr(0), 128)
                                WS_Get(f, 129, AndereAW(AnwenderStamm))
                                WS_Close(f)
                            End If
                        End If
                        ' An area whose AWStammNeu has no records is removed again. An area with
                        ' AWTab.tab but no AWStammNeu keeps an empty user name, so SignOn leaves
                        ' it out of the list.
                        If ok AndAlso Exist(MakePath(Path, "AWStammNeu")) Then
                            Anwender = New DatenSeq(MakePath(Path, "AWStammNeu"))
                            If Anwender.Count > 0 Then
                                UserNames(AnwenderStamm) = Anwender(1)
                            Else
                                AnwenderStamm -= 1
                                ReDim Preserve AndereAW(AnwenderStamm), DatenDirs(AnwenderStamm), UserNames(AnwenderStamm)
                            End If
                        End If
                        ' Every new folder found, whether accepted or not, goes into Areas with
                        ' today's day, so it is remembered in the registry. Duplicates are dropped
                        ' later in WriteWorkAreas.
                        AreaNr = UBound(Areas) + 1
                        ReDim Preserve Areas(AreaNr), LastSeen(AreaNr)
                        Areas(AreaNr) = Path
                        LastSeen(AreaNr) = JulianDay(DA8)
                    End If
                End If
                i += 1
            Loop Until i > 9
        Next
    End Function

    ''' <summary>
    ''' Loads WorkAreaN and LastSeenN from the registry into Areas and LastSeen, starting at index
    ''' 1. Areas that still hold AWStammNeu get today's day and, when GetInfo succeeds, an entry in
    ''' the parallel arrays. The return value is the number of entries loaded. Errors are suppressed
    ''' throughout.
    ''' </summary>
    Public Function ReadWorkAreas() As Integer
        Dim i As Integer, N As Integer
        Dim s As String
        Dim RegItems As String() = Nothing
        Dim Num As String
        Dim RegKey As Microsoft.Win32.RegistryKey
        Dim RegObject As Object = Nothing
        Dim LastSeen1 As Integer
        Dim UserName1 As String = String.Empty
        Dim QuickSearch As String = String.Empty
        On Error Resume Next

        RegKey = RegKeyFromString(HKeys.HKEY_CURRENT_USER, "Software\Workshop\" & Me.REGKEY)
        If RegKey IsNot Nothing Then
            For Each V As String In RegKey.GetValueNames
                s = UCase(V)
                If Left(s, 8) = "WORKAREA" Then
                    Num = Mid(s, 9)
                    If Len(Num) > 0 Then
                        N += 1
                        ReDim Preserve Areas(N), LastSeen(N), RegItems(N)
                        Areas(N) = RegKey.GetValue(V).ToString
                        RegItems(N) = s
                        RegObject = RegKey.GetValue("LastSeen" & Num)
                        If RegObject IsNot Nothing Then LastSeen(N) = JulianDay(RegObject.ToString)
                    End If
                End If
            Next
            LastSeen1 = JulianDay(DA8)
            ReadWorkAreas = 0
            For i = 1 To N
                If Exist(MakePath(Areas(i), "AWStammNeu")) Then
                    LastSeen(i) = LastSeen1
                    If GetInfo(Areas(i), UserName1, QuickSearch) Then
                        ReadWorkAreas += 1
                        ReDim Preserve AndereAW(ReadWorkAreas), DatenDirs(ReadWorkAreas), UserNames(ReadWorkAreas)
                        DatenDirs(ReadWorkAreas) = Areas(i)
                        UserNames(ReadWorkAreas) = UserName1
                        AndereAW(ReadWorkAreas) = QuickSearch
                    End If
                Else
                    ' A missing area is dropped from the registry once it has not been seen for
                    ' more than 90 days; a missing LastSeen value counts as day 0. For example, an
                    ' area last seen 100 days ago is deleted.
                    If LastSeen1 - LastSeen(i) > 90 Then
                        RegKey.DeleteValue(RegItems(i))
                        RegKey.DeleteValue("LastSeen" & Mid(RegItems(i), 9))
                    End If
                End If
            Next
            RegKey.Dispose()
            RegKey = Nothing
        End If
        On Error GoTo 0
    End Function

    ''' <summary>
    ''' Returns False only when AWTab.tab exists but cannot be opened. LIZENZ is empty when the area
    ''' has no AWTab.tab, and that marks it as unlicensed. The user name is the first record of
    ''' AWStammNeu, or "?" when that record is empty.
    ''' </summary>
    Private Function GetInfo(ByVal Pfad As String, ByRef ThisUserName As String, ByRef LIZENZ As String) As Boolean
        Dim FS As System.IO.FileStream

        GetInfo = True
        LIZENZ = String.Empty
        If Exist(MakePath(Pfad, "AWTab.tab")) Then
            FS = DB_Open(MakePath(Pfad, "AWTab.tab"), clsRtm.FileModes.FILEMODE_RO, True, 1, 1)
            If FS IsNot Nothing Then
                LIZENZ = New String(Chr(0), 128)
                WS_Get(FS, 129, LIZENZ)
                WS_Close(FS)
            Else
                GetInfo = False
                Exit Function
            End If
        End If

        Using Anwender As New DatenSeq(MakePath(Pfad, "AWStammNeu"))
            If Anwender.Count > 0 Then ThisUserName = Anwender(1)
            If Len(ThisUserName) = 0 Then ThisUserName = "?"
        End Using
    End Function

    ''' <summary>
    ''' Any result other than crBadCode counts as a valid password here, including expiry and
    ''' version results. SignOn handles those after the form closes.
    ''' </summary>
    Private Sub GVLogon_CheckThisPW(ByVal PW As String, ByRef OK As Boolean) Handles GVLogon.CheckThisPW
        OK = Pruefen(PW, AndereAW, True, GVLogon.LoginIndex) <> eCheckResult.crBadCode
    End Sub

    ''' <summary>
    ''' Accepts the selected folder itself or the folder reached through GVDat, GVBas\GVDat or
    ''' Workshop\GVBas\GVDat, checked in that order. The first one that holds AWStammNeu is used.
    ''' </summary>
    Private Sub GVLogon_Search() Handles GVLogon.Search
        Dim Pfad As String
        Dim s As String = String.Empty
        Dim UseUser As String = String.Empty
        Dim UsePfad As String = String.Empty

        Pfad = DirBox(GVLogon.Handle, "Wählen Sie hier den Ordner aus, in dem sich die Daten befinden, mit denen Sie jetzt arbeiten möchten (z.B. \\Server\Freigabe\Workshop\GVBas\GVDat).", Nothing, Nothing, Nothing, 1, Nothing)
        If Len(Pfad) > 0 Then
            If Exist(MakePath(Pfad, "AWStammNeu")) Then
                UsePfad = Pfad
            ElseIf Exist(MakePath(Pfad, "GVDat", "AWStammNeu")) Then
                UsePfad = MakePath(Pfad, "GVDat")
            ElseIf Exist(MakePath(Pfad, "GVBas", "GVDat", "AWStammNeu")) Then
                UsePfad = MakePath(Pfad, "GVBas", "GVDat")
            ElseIf Exist(MakePath(Pfad, "Workshop", "GVBas", "GVDat", "AWStammNeu")) Then
                UsePfad = MakePath(Pfad, "Workshop", "GVBas", "GVDat")
            End If
            If Len(UsePfad) > 0 Then
                If GetInfo(UsePfad, UseUser, s) Then
                    MakeNewAreaEntry(UsePfad, UseUser, s)
                Else
                    WSMsgBox("Im Verzeichnis """ + UsePfad + """ kann die Lizenzinformation nicht gelesen werden", "Datenbereich suchen", WSMsgBoxButtons.OKOnly, TDStandardIcon.Exclamation)
                End If
            Else
                WSMsgBox("Im angegebenen Verzeichnis sind keine GV-Daten", "Datenbereich suchen", WSMsgBoxButtons.OKOnly, TDStandardIcon.Exclamation)
            End If
        End If
    End Sub

    ''' <summary>
    ''' Appends the area to the parallel arrays and selects it in the list, using the value x, or −x
    ''' when there is no licence block. It adds the area to Areas only if no case-insensitive match
    ''' exists there.
    ''' </summary>
    Private Sub MakeNewAreaEntry(ByVal Usepath As String, ByVal ThisUserName As String, ByVal LIZENZ As String)
        Dim i, x As Integer, neu As Boolean
        With GVLogon.cmbDaten
            x = UBound(UserNames) + 1
            ReDim Preserve AndereAW(x), DatenDirs(x), UserNames(x)
            DatenDirs(x) = Usepath
            UserNames(x) = ThisUserName
            AndereAW(x) = LIZENZ
            i = .Items.Add(New WSListItem(UserNames(x) + " - [" + DatenDirs(x) + "]", If(Len(LIZENZ) > 0, x, -x)))
            .SelectedIndex = i
        End With

        x = UBound(Areas) : neu = True
        For i = 1 To x
            If UCase(Areas(i)) = UCase(Usepath) Then neu = False : Exit For
        Next
        If neu Then
            x = x + 1
            ReDim Preserve Areas(x), LastSeen(x)
            Areas(x) = Usepath
            LastSeen(x) = JulianDay(DA8)
        End If
    End Sub

    ''' <summary>
    ''' Suggests the first free folder under WinDrive\Workshop\GVBas: GVDat if it is missing or
    ''' empty, otherwise the first of GVDat002 to GVDat999 that is missing or empty. The suggested
    ''' folder is created before the dialog opens. Folders that already hold an area are refused,
    ''' and a non-empty folder needs a confirmation.
    ''' </summary>
    Private Sub GVLogon_NewWorkArea(ByRef NewArea As Boolean) Handles GVLogon.NewWorkArea
        Dim S As String
        Dim i As Integer
        Dim ok As Boolean
        Dim D As String = String.Empty
        Dim d1 As String

        d1 = MakePath(WinDrive, "Workshop", "GVBas")
        CreatePath(d1)

        If System.IO.Directory.Exists(MakePath(d1, "GVDat")) Then
            If Not Exist(MakePath(d1, "GVDat", "*.*")) Then
                D = "GVDat"
            Else
                For i = 2 To 999
                    If System.IO.Directory.Exists(MakePath(d1, "GVDat" & Right(1000 + i, 3))) Then
                        If Not Exist(MakePath(d1, "GVDat" & Right(1000 + i, 3), "*.*")) Then
                            D = "GVDat" & Right(1000 + i, 3)
                            Exit For
                        End If
                    Else
                        D = "GVDat" & Right(1000 + i, 3)
                        Exit For
                    End If
                Next
            End If
        Else : D = "GVDat"
        End If

        If Len(D) > 0 Then CreatePath(MakePath(d1, D))

        S = DirBox(GVLogon.Handle, "Wo soll der neue Datenbereich eingerichtet werden soll (z.B. C:\Workshop\GVBas\GVDat002).", Nothing, MakePath(d1, D), Win32.EBROWSEOPTIONS.BIF_STATUSTEXT + Win32.EBROWSEOPTIONS.BIF_RETURNFSANCESTORS + Win32.EBROWSEOPTIONS.BIF_NEWDIALOGSTYLE, 2, Nothing)
        If Len(S) > 0 Then
            If Exist(MakePath(S, "AWTab.tab")) OrElse Exist(MakePath(S, "AWStammNeu")) Then
                WSMsgBox("In dem Ordner """ + S + """ befindet sich bereits ein GV-Datenbereich." & vbCr & "Sie müssen einen leeren Ordner als neuen Datenbereich wählen.", "Datenbereich einrichten", 0, TDStandardIcon.Error)
                ok = False
            ElseIf Exist(MakePath(S, "*.*")) Then
                ok = WSMsgBox("In dem Ordner """ + S + """ befinden sich bereits Dateien." + vbCr +
                "Soll dieser Ordner trotzdem als neuer Datenbereich benutzt werden?", "Datenbereich einrichten", WSMsgBoxButtons.YesNo, TDStandardIcon.Error) = TaskDialogResult.Yes
            Else
                ok = WSMsgBox("Soll jetzt der Ordner """ + S + """ als neuer Datenbereich eingerichtet werden?", "Datenbereich einrichten", WSMsgBoxButtons.YesNo, TDStandardIcon.Warning) = TaskDialogResult.Yes

            End If
            If ok Then
                ' New areas get the name "*Neu*" and no licence block, so SignOn treats them as
                ' unlicensed and skips the default-identity notice for them.
                MakeNewAreaEntry(S, "*Neu*", Nothing)
                NewArea = True
            End If
        End If
    End Sub

    Private Sub clsLizenz_DisposeWS() Handles MyBase.DisposeWS
        If GVLogon IsNot Nothing Then
            GVLogon.Dispose()
        End If
        GVLogon = Nothing
    End Sub

    ''' <summary>
    ''' The names come from the current user unless the long name is empty or the short name is the
    ''' default "PFIFFIG". In that case the names last saved by AssReady are read from the registry.
    ''' </summary>
    Private Sub Aktivierung_AssInitialize() Handles Aktivierung.AssInitialize
        mNameLang = Anwender.Name : mNameKurz = Anwender.NameKurz
        If Len(mNameLang) = 0 OrElse UCase(mNameKurz) = "PFIFFIG" Then
            mNameLang = RegLesen(HKeys.HKEY_CURRENT_USER, PROG_ID, "LizenzNLang")
            mNameKurz = RegLesen(HKeys.HKEY_CURRENT_USER, PROG_ID, "LizenzNKurz")
        End If
        With Aktivierung
            .Owner = Me
            .RegistryName = "clsLizenz"
            .ZeigSchritte = False
            .DefaultFontSize = 12

            .AnzahlSchritte = ePages.CountAktivierung
            .LastPageIsReport = True
            .FormCaption = "Lizenzaktivierung"
        End With
    End Sub

    Private Sub Aktivierung_AssTerminate() Handles Aktivierung.AssTerminate
        Aktivierung.Dispose()
        Aktivierung = Nothing
        ' A restart is needed only after a successful activation that followed a logon with a
        ' code.
        If mOK AndAlso Len(mCode) > 0 Then
            WSMsgBox("Das Programm muss jetzt neu gestartet werden.", "Aktivierung", WSMsgBoxButtons.OKOnly, TDStandardIcon.Information)
            If Not IstIde Then CallProgID(27)
        End If
    End Sub

    ''' <summary>
    ''' Only the licence page is validated. ErrObjNr is expected to be 0 on entry, and any non-zero
    ''' value cancels. The five code fields are upper-cased and stripped of dashes in place. Each
    ''' must be exactly 5 characters long, and together they give the 25 characters that
    ''' CodeAnalyse2 needs. Its message becomes Msg.
    ''' </summary>
    Private Sub Aktivierung_AssValidate(ByVal Page As Integer, ByRef Cancel As Boolean, ByRef Msg As String, ByRef ErrObjNr As Integer) Handles Aktivierung.AssValidate
        Dim i As Integer, S As String
        Dim D As String

        With Aktivierung
            Select Case Page
                Case ePages.asLizenz
                    If Len(.Data(eFelder.afNameLang).Result) = 0 Then
                        Msg = "Bitte geben Sie die von Ihnen festgelegte lange Form Ihres Namens ein"
                        ErrObjNr = 2
                    ElseIf Len(.Data(eFelder.afNameKurz).Result) = 0 Then
                        Msg = "Bitte geben Sie die von Ihnen festgelegte kurze Form Ihres Namens ein"
                        ErrObjNr = 4
                    Else
                        S = Nothing
                        For i = eFelder.afCode To eFelder.afCode + 4
                            With .Data(i)
                                .Result = UCase(Replace(.Result, "-", Nothing))
                                If Len(.Result) <> 5 Then
                                    Msg = "Sie haben den Aktivierungscode nicht vollständig eingegeben"
                                    ErrObjNr = i : Exit For
                                End If
                                S = S & .Result
                            End With
                        Next
                        If ErrObjNr = 0 Then
                            D = CodeAnalyse2(S, .Data(eFelder.afNameLang).Result, .Data(eFelder.afNameKurz).Result, Msg)
                            If Len(D) > 0 Then
                                mZugangsCode = D
                            Else
                                ErrObjNr = eFelder.afCode
                            End If
                        End If
                    End If
                    Cancel = ErrObjNr > 0
            End Select
        End With
    End Sub

    Private Sub Aktivierung_AssControlClick(ByVal Page As Integer, ByVal Index As Integer) Handles Aktivierung.AssControlClick
        Dim Result As String
        Dim i As Integer
        Dim Message As String = String.Empty
        Dim Day As String = String.Empty

        With Aktivierung
            Select Case Page
                Case ePages.asLizenz
                    Select Case Index
                        Case eFelder.afOnlineCode

                            ' The server reply may start with "-", followed by a day, "|" and an
                            ' amount, which means the account is still in debit. A 25-character
                            ' reply is split into the five 5-character groups. Anything else,
                            ' including "x" or an empty reply, counts as a failed download.
                            Result = GetOnlineCode(AW(2))
                            If Left(Result, 1) = "-" Then
                                i = InStr(Result, "|")
                                If i >= 2 Then
                                    Day = Mid(Result, 2, i - 2)
                                    Message = Mid(Result, i + 1)
                                End If
                                WSMsgBox("Es steht noch kein aktueller Aktivierungscode für Sie bereit, weil Ihr Kundenkonto per " & Day & " noch einen Saldo von -" & Message & CurrName & " aufweist." & vbCr & "Falls die Zahlung von Ihnen bereits vorgenommen wurde, versuchen Sie die Aktivierung morgen oder übermorgen nochmal.", .FormCaption, WSMsgBoxButtons.OKOnly, TDStandardIcon.Information)
                            ElseIf Len(Result) = 25 Then
                                For i = 0 To 4
                                    .Data(eFelder.afCode + i).Result = Mid(Result, i * 5 + 1, 5)
                                Next i
                            Else
                                WSMsgBox("Die Onlineaktivierung ist fehlgeschlagen. Bitte tragen Sie den Aktivierungscode von Hand ein oder versuchen Sie es zu einem späteren Zeitpunkt erneut.", .FormCaption, WSMsgBoxButtons.OKOnly, TDStandardIcon.Exclamation)
                            End If
                    End Select
            End Select
        End With
    End Sub

    Private Sub Aktivierung_AssLoadPage(ByVal Page As Integer, ByRef Titel As String, ByRef Hilfe As String) Handles Aktivierung.AssLoadPage
        Dim i As Integer
        Dim FBold As Font

        With Aktivierung
            FBold = New Font(WSStandardFont.FontFamily, 12, FontStyle.Bold)
            Select Case Page
                Case ePages.asLizenz
                    Titel = "Eingabe der Aktivierungsdaten"
                    .Elemente = ePages.nLizenz
                    .AutoTitleWidth = True
                    .CreateData(eFelder.afLabelNameLang, assControlType.eLabel, Nothing, eEditfieldTypen.typALLES, "Geben Sie hier Ihren Namen in der Form ein, wie er im Stempel oder im Briefkopf erscheinen soll und wie Sie ihn bei der Bestellung der Lizenz angegeben haben.", Nothing, Nothing)
                    With .CreateData(eFelder.afNameLang, assControlType.eEditField, mNameLang, eEditfieldTypen.typDRUCKBAR, "Name &lang", Nothing, "Die Langform ihres Namens für Briefbögen und Stempel")
                        .MaxLength = 35
                        .Data = FBold
                    End With
                    .CreateData(eFelder.afLabelNameKurz, assControlType.eLabel, Nothing, eEditfieldTypen.typALLES, "Diese Schreibweise des Namens wird immer dann verwendet, wenn eine Unterschrift geleistet werden muss. Auch hier müssen Sie die gleiche Schreibweise wie bei Ihrer Bestellung benutzen.", Nothing, Nothing)
                    With .CreateData(eFelder.afNameKurz, assControlType.eEditField, mNameKurz, eEditfieldTypen.typDRUCKBAR, "Name &kurz", Nothing, "Die Kurzform ihres Namens für Unterschriften")
                        .MaxLength = 35
                        .Data = FBold
                    End With
                    .CreateData(eFelder.afLabelCode, assControlType.eLabel, Nothing, eEditfieldTypen.typALLES, "Geben Sie hier den Aktivierungscode ein, der Ihnen passend zu Ihren Namensinformationen übermittelt worden ist. Geben Sie in jedes Feld eine 5er-Codegruppe ein ohne die Bindestriche. Buchstaben können GROSS oder klein eingegeben werden, werden aber groß dargestellt. Bitte beachten Sie, dass hier die Ziffer 0 nicht vorkommt!", Nothing, Nothing)
                    ' The download button appears only when an access code is already present in
                    ' AW(2), because GetOnlineCode looks up the line for that code. Focus moves to
                    ' the code fields when a long name is already filled in.
                    With .Data(eFelder.afOnlineCode)
                        If Len(AW(2)) > 0 Then
                            .TypeOfControl = assControlType.eCommandButton
                            .Caption = "Aktivierungscode vom Workshop-Server holen"
                            .TooltipText = "Hiermit kann der Aktivierungscode online abgerufen werden"
                            .UseWidth = -1
                        End If
                    End With
                    With .Data(eFelder.afCode)
                        .TypeOfControl = assControlType.eEditField
                        .Typ = eEditfieldTypen.typDRUCKBAR
                        .Decimals = 1
                        .MaxLength = 5
                        .UseWidth = Aktivierung.EditTitleWidth + 216
                        .Caption = "&Aktivierungscode"
                        .AddProperty(True, "AutoTab")
                        .Data = FBold
                    End With
                    For i = eFelder.afCode + 1 To eFelder.afCode + 4
                        With .Data(i)
                            .TypeOfControl = assControlType.eEditField
                            .Typ = eEditfieldTypen.typDRUCKBAR
                            .Decimals = 1
                            .MaxLength = 5
                            .AddProperty(True, "AutoTab")
                            .TitleWidth = 0 : .SameLine = True
                            .Data = FBold
                        End With
                    Next
                    If Len(mNameLang) > 0 Then .Data(eFelder.afCode).FirstControl = True
                Case ePages.asReport
                    Titel = "Zusammenfassung"
                    ' mOK comes from AssReady. The new access code is shown only when the logon
                    ' used no code, because otherwise the existing access code stays valid.
                    If mOK Then
                        .Elemente = ePages.nReport
                        With .Data(eFelder.afMessage)
                            .TypeOfControl = assControlType.eLabel
                            .Caption = "Aktivierung erfolgreich durchgeführt. "
                            If Len(mCode) > 0 Then
                                .Caption = .Caption & "Der Zugangscode für die Benutzung Ihres Datenbereichs hat sich nicht geändert!"
                            Else
                                .Caption = .Caption & "Bitte notieren Sie sich den Zugangscode für die Benutzung Ihres Datenbereichs!"
                            End If
                        End With
                        If Len(mCode) = 0 Then
                            With .CreateData(eFelder.afZugangsCode, assControlType.eEditField, mZugangsCode, eEditfieldTypen.typALLES, "Ihr Zugangscode:", Nothing, Nothing)
                                .Locked = True
                                .MaxLength = 8
                                .UseLeft = 1500
                                .UseWidth = -1
                                .Data = FBold
                            End With
                        End If
                        .CreateData(eFelder.afSicherung, assControlType.eLabel, Nothing, eEditfieldTypen.typALLES, vbCr & "In Ihrem Datenverzeichnis """ & App_DataDir & """ wurde die Schlüsseldatei ""AWTab.tab"" erzeugt. Diese enthält in verschlüsselter Form die Namensinformationen und den Zugangscode." & vbCr & vbCr & "Damit diese Daten nicht verloren gehen, machen Sie jetzt eine Datensicherung.", Nothing, Nothing)
                    Else
                        .Elemente = 1
                        .CreateData(eFelder.afMessage, assControlType.eLabel, Nothing, eEditfieldTypen.typALLES, "Das Erzeugen der Lizenzdatei ist fehlgeschlagen. Bitte setzen Sie sich mit der Hotline in Verbindung.", Nothing, Nothing)
                    End If
            End Select
        End With
    End Sub

    ''' <summary>
    ''' Builds the same ten-field record as UpdateLicence. It uses the names saved by AssSaveResults
    ''' and the values set by CodeAnalyse2 during validation, and writes the record to App_DataDir.
    ''' The names are stored in the registry first so that AssInitialize can offer them next time.
    ''' Only a successful write updates AW and the current user's names.
    ''' </summary>
    Private Sub Aktivierung_AssReady() Handles Aktivierung.AssReady
        Dim RegInfos(10) As String

        RegSchreiben(HKeys.HKEY_CURRENT_USER, PROG_ID, "LizenzNLang", mNameLang)
        RegSchreiben(HKeys.HKEY_CURRENT_USER, PROG_ID, "LizenzNKurz", mNameKurz)
        RegInfos(1) = Left(mZugangsCode, 4)
        RegInfos(2) = mZugangsCode
        RegInfos(3) = mNameLang
        RegInfos(4) = mNameKurz
        RegInfos(5) = VersionMajor.ToString
        RegInfos(6) = VersionMinor.ToString
        RegInfos(7) = ValidMain.ToString
        RegInfos(8) = ValidLaptop.ToString
        RegInfos(9) = ValidEGVP.ToString
        RegInfos(10) = CStr(ExtraBits)
        mOK = CreateLizenz(MakePath(App_DataDir, "AWTab.tab"), RegInfos)
        If mOK Then
            AW(1) = RegInfos(1)
            AW(2) = mZugangsCode
            AW(3) = mNameLang
            AW(4) = mNameKurz
            Anwender.Name = mNameLang
            Anwender.NameKurz = mNameKurz
            If (Aktivierung IsNot Nothing) Then
                On Error Resume Next
                MainForm.SetStatustext(mNameLang, "K" & 98001)
                On Error GoTo 0
            End If
        End If
    End Sub

    ''' <summary>
    ''' Keeps the names as they were typed, because AssReady writes them into the licence file and
    ''' the registry.
    ''' </summary>
    Private Sub Aktivierung_AssSaveResults(ByVal Page As Integer) Handles Aktivierung.AssSaveResults
        With Aktivierung
            Select Case Page
                Case ePages.asLizenz
                    mNameLang = .Data(eFelder.afNameLang).Result
                    mNameKurz = .Data(eFelder.afNameKurz).Result
            End Select
        End With
    End Sub
End Class
