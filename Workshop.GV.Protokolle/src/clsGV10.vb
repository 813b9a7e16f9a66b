' Prepares and outputs the GV 10 form for a case file (DRAkte), either on paper or as a PDF sent
' over EGVP, and can book a chosen open item into KB2 and into the file's claims. Go finds the
' file from the arguments and reads preset amounts and options through ExtractArgs. It then either
' prints at once in silent mode or opens a three-page wizard. The wizard handlers share state
' through the m* fields: AssLoadPage fills each page from them and AssSaveResults writes the
' entries back. AssReady stores settings, then runs DruckVariablenFuellen, DruckGV10 and
' VerbucheOP in that order, and print values reach the layout through the CVars collection keyed
' by variable name.
Imports Workshop.GVDaten
Imports Workshop.WSRtmNet
Imports Workshop.GVDaten.Enums
Imports Workshop.wsGVControls
Imports System.ComponentModel

Public Class clsGV10
    Inherits WSClass

    ''' <summary>
    ''' Wizard IDs share one enum although their values overlap: ct* members are control indexes
    ''' within a page (page 1 uses 1 to 3, page 2 uses 1 to 10), ap* members are page numbers 1 to
    ''' 3, and btnVorschau sits at 101, outside both ranges. Each value only has meaning in the
    ''' Select Case or Data call where it is used.
    ''' </summary>
    Private Enum eCtrls
        ctKostenTyp = 1
        ctOPAuswahl
        ctDruckTyp

        ''' <summary>
        ''' Restarts at 1 because these are the controls of page 2, so ctEmpfaenger and ctKostenTyp
        ''' share the value 1.
        ''' </summary>
        ctEmpfaenger = 1
        ctStrasse
        ctPLZOrt
        ctAZ
        ctEGVP
        ctDrucker
        ctUnterschriftDrucken
        ctDienstSiegel
        ctSignieren
        ctVermerke

        btnVorschau = 101

        ''' <summary>
        ''' Page numbers, matching the three steps named in Assi_AssInitialize.
        ''' </summary>
        apKostenTyp = 1
        apAngaben
        apGebuehren
    End Enum

    ''' <summary>
    ''' The values serve both as the option number on page 1 and as the DruckTyp registry value that
    ''' Assi_AssReady writes ("1" print, "2" EGVP).
    ''' </summary>
    Private Enum eDruckTyp
        ePrint = 1
        eEGVP
    End Enum

    ''' <summary>
    ''' Layout ID passed to DruckeSeiten.
    ''' </summary>
    Const PRTID As Integer = 383
    ''' <summary>
    ''' Per-user registry path for this form's settings, built in the constructor.
    ''' </summary>
    Private ReadOnly REGKEY As String

    ''' <summary>
    ''' WithEvents lets the Assi_* handlers below receive the wizard's page events.
    ''' </summary>
    Private WithEvents Assi As frmWSAssistent

    Private mAkte As DRAkte
    Private mAZ As String
    Private mSchacht As Integer
    Private mDevName As String
    Private mEmpfaenger As String
    Private mStrasse As String
    Private mPLZOrt As String
    Private mVermerke As String
    Private mTyp As eKostenTyp
    ''' <summary>
    ''' Index 0 holds a total and indexes 1 to MaxGebuehren hold the single amounts, with their
    ''' captions at the same indexes in GebTexte.
    ''' </summary>
    Private Gebuehren() As Double
    Private GebTexte() As String
    ''' <summary>
    ''' Either 5 or 6, set by DimGebuehren from the register and from whether a specific open item
    ''' is used.
    ''' </summary>
    Private MaxGebuehren As Integer
    Private mSilent As Boolean
    Private mPreview As Boolean
    Private mDokumentation As Boolean
    Private mAnzahlDrucke As Integer
    Private mMitUnterschrift As Boolean
    Private mMitSiegel As Boolean
    Private mAnzahlOP As Integer
    ''' <summary>
    ''' Open items offered in the wizard; mListeOP has one extra leading entry for the "none"
    ''' choice.
    ''' </summary>
    Private mDaten As List(Of clsEinOffenerPosten)
    Private mListeOP() As String
    ''' <summary>
    ''' Option number chosen on page 1: -1 when there are no open items, 1 for the "none" entry, and
    ''' n &gt; 1 for mDaten(n - 2).
    ''' </summary>
    Private mIndexOP As Integer
    ''' <summary>
    ''' Caller-given open item number, checked in ExtractArgs; values above 0 switch to six amounts
    ''' and add the booking checkboxes on page 3.
    ''' </summary>
    Private mUseThisOP As Integer

    Private mInKB2Buchen As Boolean
    Private mInFordBuchen As Boolean
    ''' <summary>
    ''' KB2 number shown on page 3 as the number a booking will receive; it is captured once in Go.
    ''' </summary>
    Private mNextKBNr As String
    Private mEGVPAdresse As String
    Private mPerEGVP As Boolean
    Private mSignieren As Boolean
    Private mSplitterDistance As Integer

    Public Sub New()
        MyBase.New
        ' The key is fixed for the class, so every GV 10 run of the same user reads and writes the
        ' same settings.
        REGKEY = clsCommon.PROG_ID & "\" & "GV10"
        FRMRELEASE = "1.15"
        FRMDATE = "06.08.2025"
        FRMERSTELLTVON = "Max Mustermann"
    End Sub

    ''' <summary>
    ''' Only "ADRESSE" is answered (case-insensitively through UCase), and only while the wizard
    ''' shows page 2; the current recipient fields are then returned as an Adresse, and Nothing
    ''' otherwise.
    ''' </summary>
    Default Public Overrides ReadOnly Property [Object](ObjType As String) As Object
        Get
            Select Case UCase(ObjType)
                Case "ADRESSE"
                    If Me.Assi.PageNr = 2 Then
                        Dim Adr As New Adresse
                        With Adr
                            .Name1 = mEmpfaenger
                            .Strasse = mStrasse
                            .PLZOrt = mPLZOrt
                            .OSCI = mEGVPAdresse
                        End With
                        Return Adr
                    End If
            End Select
            Return Nothing
        End Get
    End Property

    ''' <summary>
    ''' Always returns OK; the outcome of the wizard is handled in its own events, not through this
    ''' return value.
    ''' </summary>
    Public Overrides Function Go(GoParams As GoParams) As System.Windows.Forms.DialogResult
        MyBase.Go(GoParams)

        Dim StartRegister As eSperren = eSperren.DR1
        Dim i As Integer
        Dim KeyDR As String

        ' Both start at -1, so a caller without USETHISOP gets no preselected open item.
        mIndexOP = -1
        mUseThisOP = -1
        If GoParams.Args IsNot Nothing Then
            With GoParams.Args
                If .WSContainsKey("Akte") Then mAkte = GoParams.Args("Akte")
                If .WSContainsKey("Register") Then StartRegister = CInt(.Item("Register"))
                ' Register values outside DR1 to DR2 fall back to DR1, so a bad argument still
                ' opens a file from the first register.
                If StartRegister < eSperren.DR1 OrElse StartRegister > eSperren.DR2 Then StartRegister = eSperren.DR1
                ' DRNR is only used when no file object was passed. The part before the first
                ' hyphen is the file key, so "123-4" looks up "123"; without a hyphen no lookup
                ' happens and GibAkte below decides.
                If mAkte Is Nothing AndAlso .WSContainsKey("DRNR") Then
                    KeyDR = .Item("DRNR")
                    i = InStr(KeyDR, "-")
                    If i > 0 Then
                        KeyDR = Left(KeyDR, i - 1)
                        mAkte = Register.Akte(StartRegister, KeyDR, False, Nothing, False)
                    End If
                End If
            End With
        End If
        ' GibAkte is the fallback, and when it also returns Nothing, Go does nothing more.
        If mAkte Is Nothing Then
            mAkte = GibAkte(StartRegister)
        End If
        If mAkte IsNot Nothing Then
            ExtractArgs(GoParams.Args)
            ' Silent mode skips the wizard and does registry settings, print variables and output
            ' in one pass, using the values ExtractArgs took from the arguments.
            If mSilent Then
                InitAssiVars()
                DruckVariablenFuellen()
                Call DruckGV10()
            Else
                ' The next KB2 number is read before any booking so that page 3 can show it.
                mNextKBNr = KB2.Nummer
                ' With no given open item, the file's items are only listed when DR1imDR2 is set
                ' or the file is in DR2. mIndexOP = 1 then preselects the "none" entry.
                If mUseThisOP < 1 Then
                    If Schalter.DR1imDR2 OrElse mAkte.Register = eSperren.DR2 Then
                        mDaten = OffenePosten.GetOPs(mAkte.DRNr)
                        If mDaten IsNot Nothing Then mAnzahlOP = mDaten.Count
                        If mAnzahlOP > 0 Then
                            mIndexOP = 1
                            Call CreateOPList()
                        End If
                    End If
                Else
                    ' With a given open item only that one is listed. mIndexOP = 2 preselects it,
                    ' because option 2 maps to mDaten(0).
                    If mDaten Is Nothing Then mDaten = New List(Of clsEinOffenerPosten)
                    mDaten.Add(OffenePosten.OP(mUseThisOP))
                    mAnzahlOP = 1
                    mIndexOP = mAnzahlOP + 1
                    Call CreateOPList()
                End If

                ' A fresh collection of print variables is used for each wizard run.
                CVars = New Collection
                Call InitAssi()
            End If
        End If
        Return System.Windows.Forms.DialogResult.OK
    End Function

    ''' <summary>
    ''' Entry 0 is the "none" choice and entries 1 to mAnzahlOP describe mDaten in order, so option
    ''' n on page 1 shows mListeOP(n - 1). The array is sized from mAnzahlOP, which equals
    ''' mDaten.Count on both paths in Go. A line reads "offener Posten vom &lt;date&gt; mit
    ''' Gesamtsumme: &lt;Summe&gt; &lt;CurrName&gt;", and the date part is left out when Datum is
    ''' empty.
    ''' </summary>
    Private Sub CreateOPList()
        Dim i As Integer
        Dim s As String

        ReDim mListeOP(mAnzahlOP)
        For Each eop In mDaten
            s = "offener Posten"
            If Len(eop.Datum) > 0 Then s = s & " vom " & Workshop.WSRtmNet.clsCommon.DateTo8(eop.Datum)
            s = s & " mit Gesamtsumme: " & clsRtm.WSStr(eop.Summe, 2, False, False) & " " & CurrName
            mListeOP(i + 1) = s
            i = i + 1
        Next
        mListeOP(0) = "Keine offenen Posten verwenden"
    End Sub

    ''' <summary>
    ''' Sets the captions and MaxGebuehren for the file's register. DR1 without a specific open item
    ''' uses five amounts; DR1 with one, and every other register, use the six open-item amounts.
    ''' Gebuehren and GebTexte are re-dimensioned, so earlier amounts and texts are cleared.
    ''' </summary>
    Private Sub DimGebuehren(ByRef Ueberschriften() As String)
        Select Case mAkte.Register
            Case eSperren.DR1
                If mUseThisOP > 0 Then
                    Ueberschriften = Split("Gebühren|Doku.-Pausch.|W.geld KV711|W.geld KV712|Ausl.-Pausch.|sonst. Ausl.", "|")
                    MaxGebuehren = 6
                Else
                    Ueberschriften = Split("Gebühr|Postentgelt|Doku.-Pausch.|Wegegeld|sonst. Auslagen", "|")
                    MaxGebuehren = 5
                End If
            Case Else
                Ueberschriften = Split("Gebühren|Doku.-Pausch.|W.geld KV711|W.geld KV712|Ausl.-Pausch.|sonst. Ausl.", "|")
                MaxGebuehren = 6
        End Select
        ReDim Gebuehren(MaxGebuehren)
        ReDim GebTexte(MaxGebuehren)
    End Sub

    ''' <summary>
    ''' Reads the caller's arguments into fields. Amounts come as "caption|amount" under keys
    ''' GEBUEHR1 to GEBUEHRn. For DR1 files, missing keys are first filled from the file's PKH stamp
    ''' values and added to Args, which changes the caller's dictionary.
    ''' </summary>
    Private Sub ExtractArgs(Args As Dictionary(Of String, Object))
        Dim i, p As Integer
        Dim a As String = String.Empty
        Dim b As String
        Dim t() As String = Nothing
        Dim Gb As Double

        ' mAnzahlOP is reset here and set to 1 only for a valid USETHISOP; in wizard mode Go sets
        ' it again.
        mAnzahlOP = 0
        If Args IsNot Nothing Then
            With Args
                If .WSContainsKey("Silent") Then mSilent = IntVal(.Item("Silent")) <> 0
                If .WSContainsKey("USETHISOP") Then
                    mUseThisOP = IntVal(.Item("USETHISOP"))
                    If mUseThisOP > 0 Then
                        ' Numbers above OffenePosten.Count become -1. Zero or negative values are
                        ' kept as given and count as no open item.
                        If mUseThisOP > OffenePosten.Count Then
                            mUseThisOP = -1
                        Else
                            mAnzahlOP = 1
                        End If
                    End If
                End If

                ' Inside the fee loop a failing statement is skipped and the loop goes on instead
                ' of aborting Go.
                On Error Resume Next
                Call DimGebuehren(t)
                For i = 1 To MaxGebuehren
                    Gb = 0#
                    ' Only DR1 fills in defaults. Cases 1 to 5 take PKHStempelGebuehr,
                    ' PKHStempelPostentgelt, PKHStempelSchreibAuslagen, PKHStempelWegegeld and
                    ' PKHStempelSonstigeAuslagen in that order, and a sixth caption gets no
                    ' default.
                    Select Case mAkte.Register
                        Case eSperren.DR1
                            If Not .WSContainsKey("GEBUEHR" & i) Then
                                Select Case i
                                    Case 1
                                        Gb = mAkte.PKHStempelGebuehr
                                        .Add("GEBUEHR" & i, t(i - 1) & "|" & clsRtm.WSStr(Gb, 2, False, False))
                                    Case 2
                                        Gb = mAkte.PKHStempelPostentgelt
                                        .Add("GEBUEHR" & i, t(i - 1) & "|" & clsRtm.WSStr(Gb, 2, False, False))
                                    Case 3
                                        Gb = mAkte.PKHStempelSchreibAuslagen
                                        .Add("GEBUEHR" & i, t(i - 1) & "|" & clsRtm.WSStr(Gb, 2, False, False))
                                    Case 4
                                        Gb = mAkte.PKHStempelWegegeld
                                        .Add("GEBUEHR" & i, t(i - 1) & "|" & clsRtm.WSStr(Gb, 2, False, False))
                                    Case 5
                                        Gb = mAkte.PKHStempelSonstigeAuslagen
                                        .Add("GEBUEHR" & i, t(i - 1) & "|" & clsRtm.WSStr(Gb, 2, False, False))
                                    Case Else
                                End Select
                            End If
                        Case Else
                    End Select
                    If .WSContainsKey("GEBUEHR" & i) Then a = Args("GEBUEHR" & i)
                    ' Splits at the first "|": "Postentgelt|3,50" gives the caption "Postentgelt"
                    ' and the amount text "3,50" for WSVal. Without a "|", the default caption
                    ' from t is used and the amount becomes WSVal(Nothing).
                    p = InStr(a, "|")
                    If p > 0 Then
                        b = Mid(a, p + 1)
                        a = Left(a, p - 1)
                    Else
                        b = Nothing
                        a = t(i - 1)
                    End If
                    ' Gb is only non-zero for defaults taken from the file, so Gebuehren(0) adds
                    ' up those defaults. Amounts passed in by the caller reach Gebuehren(i) but
                    ' not this total.
                    Gebuehren(0) += Gb
                    GebTexte(i) = a
                    Gebuehren(i) = WSVal(b)
                Next
                On Error GoTo 0

                If .WSContainsKey("Preview") Then mPreview = IntVal(.Item("Preview")) <> 0
                ' Printer and text arguments are only read in silent mode; in the wizard these
                ' values come from the registry and the pages.
                If mSilent Then
                    If Len(mDevName) = 0 Then mDevName = GetDefaultPrinter(mSchacht)
                    If .WSContainsKey("Typ") Then mTyp = CInt(CStr(.Item("Typ")))
                    If .WSContainsKey("Empfaenger") Then mEmpfaenger = CStr(.Item("Empfaenger"))
                    If .WSContainsKey("Ort") Then mPLZOrt = CStr(.Item("Ort"))
                    If .WSContainsKey("AZ") Then mAZ = CStr(.Item("AZ"))
                End If
            End With
        End If
    End Sub

    ''' <summary>
    ''' Moves the amounts, captions, their total and the signature and seal flags into CVars.
    ''' Collection.Remove raises an error for a missing key, and On Error Resume Next turns that
    ''' into a no-op, so each key can be removed before it is added again.
    ''' </summary>
    Private Sub DruckVariablenFuellen()
        Dim i As Integer
        Dim Gsumme As Double = 0.0#

        If CVars Is Nothing Then CVars = New Collection

        On Error Resume Next
        With CVars
            ' Drops a sixth line left over from an earlier run with six amounts, so it does not
            ' show up on a five-amount form.
            If MaxGebuehren = 5 Then
                .Remove("GEBUEHR6")
                .Remove("CAPTION6")
            End If
            For i = 1 To MaxGebuehren
                .Remove("GEBUEHR" & i)
                .Remove("CAPTION" & i)
                .Add(GebTexte(i), "CAPTION" & i)
                .Add(WSStr(Gebuehren(i), 2, False, False), "GEBUEHR" & i)
                ' SUMME is added up again from the single amounts, not taken from Gebuehren(0);
                ' for example 20 + 3.5 + 6 with the rest at 0 gives 29.5, formatted with two
                ' decimals.
                Gsumme += Gebuehren(i)
            Next

            .Remove("SUMME")
            .Remove("MITUNTERSCHRIFT")
            .Remove("MITSIEGEL")
            .Add(WSStr(Gsumme, 2, False, False), "SUMME")
            ' The flags are only added when set; when cleared, the key stays removed.
            If mMitUnterschrift Then .Add("1", "MITUNTERSCHRIFT")
            If mMitSiegel Then .Add("1", "MITSIEGEL")

        End With
        ' Set on every fill; Assi_AssReady stores it as the Dokumentation option.
        mDokumentation = True
        On Error GoTo 0
    End Sub

    ''' <summary>
    ''' Loads the remembered settings from the registry. The cost type comes from the file only in
    ''' wizard mode, so a silent caller's Typ argument stays in force.
    ''' </summary>
    Private Sub InitAssiVars()
        If Not mSilent Then If mAkte IsNot Nothing Then mTyp = mAkte.KostenTyp

        ' A stored DruckTyp above ePrint (1) selects EGVP; Assi_AssReady writes "2" for EGVP and
        ' "1" for print.
        mPerEGVP = IntVal(RegLesen(HKeys.HKEY_CURRENT_USER, REGKEY, "DruckTyp")) > eDruckTyp.ePrint
        mDevName = RegLesen(HKeys.HKEY_CURRENT_USER, REGKEY, "Drucker")
        mSchacht = IntVal(RegLesen(HKeys.HKEY_CURRENT_USER, REGKEY, "Schacht"))
        mAnzahlDrucke = IntVal(RegLesen(HKeys.HKEY_CURRENT_USER, REGKEY, "AnzahlDrucke"))
        mSplitterDistance = IntVal(RegLesen(HKeys.HKEY_CURRENT_USER, REGKEY, "SplitterDistance"))
        mMitUnterschrift = Workshop.WSRtmNet.clsRtm.BoolOption(REGKEY, "MitUnterschrift")
        mMitSiegel = Workshop.WSRtmNet.clsRtm.BoolOption(REGKEY, "MitSiegel")
        mSignieren = Workshop.WSRtmNet.clsRtm.BoolOption(REGKEY, "Signieren")
        mInKB2Buchen = Workshop.WSRtmNet.clsRtm.BoolOption(REGKEY, "InKB2Buchen")
        mInFordBuchen = Workshop.WSRtmNet.clsRtm.BoolOption(REGKEY, "InFordBuchen")
        ' Falls back to the default printer when none was stored, and makes sure there is at least
        ' one copy.
        If Len(mDevName) = 0 Then mDevName = GetDefaultPrinter(mSchacht)
        If mAnzahlDrucke < 1 Then mAnzahlDrucke = 1
    End Sub

    ''' <summary>
    ''' Creates the wizard and starts it with this class as owner, after which control passes to the
    ''' Assi_* handlers. AnzahlSchritte is raised to three in Assi_AssInitialize.
    ''' </summary>
    Private Sub InitAssi()
        Call InitAssiVars()
        Assi = New frmWSAssistent
        With Assi
            .MinimumSize = New Size(900, 700)
            .AutoTitleWidth = True
            .RegistryName = "AssGV10"
            .Owner = Me
            .AnzahlSchritte = 2
            ' Preview button, enabled only on page 3 by Assi_AssLoadPage and handled in
            ' Assi_AssCommand.
            .AddCommand(eCtrls.btnVorschau, StandardText(StringIDs.Preview), "Seitenansicht des GV 10", True, True, Nothing, Nothing, 0, False)
            .Go(GoParams)
        End With
    End Sub

    ''' <summary>
    ''' Sets the recipient and PKH variables, prints the pages of layout PRTID, and then either
    ''' sends a PDF over EGVP or prints or previews. Only a run that is not a preview writes the "P"
    ''' history entry and saves the file.
    ''' </summary>
    Private Sub DruckGV10()
        Dim R As Druck
        Dim n As String
        Dim n2 As String
        Dim JobName As String
        Dim Datei As String

        If CVars Is Nothing Then CVars = New Collection
        On Error Resume Next
        With CVars
            .Remove("PKH")
            .Remove("GVKOPF")
            .Remove("GERICHTSNAME")
            .Remove("GERICHTSSTRASSE")
            .Remove("GERICHTSORT")
            .Remove("VERMERKE")
            .Remove("AZ")

            ' n becomes the history text: "GV 10", or "GV 10 (PKH)" for cost type PKH, where PKH
            ' is also passed to the layout as "-1" instead of "0".
            n = "GV 10"
            If mTyp = eKostenTyp.afPKH Then
                .Add("-1", "PKH")
                n = n & " (PKH)"
            Else
                .Add("0", "PKH")
            End If
            .Add(mEmpfaenger, "GERICHTSNAME")
            .Add(mStrasse, "GERICHTSSTRASSE")
            .Add(mPLZOrt, "GERICHTSORT")
            .Add(mVermerke, "VERMERKE")
            .Add(mAZ, "AZ")
        End With
        On Error GoTo 0

        ' The job name is used both for R.JobName and as the last argument of DruckeSeiten.
        n2 = mAkte?.PrintJobName("GV 10", True)
        JobName = DokumentName(n2, Nothing)
        R = New Druck(Assi, "GV 10", mAnzahlDrucke, mPreview, mDevName, mSchacht)
        With R
            .JobName = JobName
            .ApplicationName = WSStart.App.Title
            .Copytype = Druck.eCopyTypes.CopyToPDF
            .DocPath = mAkte.DocPath
        End With
        DruckeSeiten(PRTID, mPreview, R, Nothing, mAkte, False, 0, Nothing, 0, False, False, Nothing, mAnzahlDrucke, False, mSchacht, Nothing, mAkte.DocPath, Nothing, Druck.eCopyTypes.CopyToPDF, -1, False, False, Nothing, JobName)
        ' For EGVP outside preview, the PDF named by R.DocFile after PrintToPDF is optionally
        ' signed in place (source and target are the same path) and then attached to the message.
        If mPerEGVP And Not mPreview Then
            R.PrintToPDF(False)
            Datei = R.DocFile
            If Exist(Datei) Then
                If mSignieren Then SignThis(Datei, Nothing, False, Datei)
                If CreateEGVPNachricht(Datei) Then WSMsgBox("Das GV 10 wurde für EGVP bereitgestellt.", "Hinweis", WSMsgBoxButtons.OKOnly, TDStandardIcon.Information, Nothing)
            End If
        Else
            R.Print(mPreview, -1)
        End If
        ' R is disposed before the history is written, whichever output path was taken.
        R?.Dispose()
        R = Nothing
        ' A preview leaves no entry in the file's history.
        If Not mPreview Then
            If mAkte IsNot Nothing Then
                mAkte.History.Add("P", n, Nothing, Nothing, Nothing)
                mAkte.Schreiben(False)
            End If
        End If
    End Sub

    ''' <summary>
    ''' Returns True only when EGVP is installed and SendEGVPNachricht reports success; the
    ''' not-installed branch never assigns the result, so the Function default of False is returned.
    ''' Each of the three outcomes shows its own message box.
    ''' </summary>
    Private Function CreateEGVPNachricht(Datei As String) As Boolean
        Dim Msg As clsEGVPNachricht = Nothing
        Dim Filenames(0) As String

        Filenames(0) = Datei
        Using E As New clsEGVP
            With E
                If .IsInstalled Then
                    .Akte = mAkte
                    Msg = New clsEGVPNachricht
                    With Msg
                        .Empfaenger_ID = mEGVPAdresse
                        .Empfaenger = mEmpfaenger
                        .AZAbsender = mAkte?.DRNrXJustiz
                        ' Subject example: "<DRNrXJustiz> GV 10 d. <DienstKurz> <Name> vom
                        ' <today>", with today formatted by DateTo8.
                        .Betreff = mAkte?.DRNrXJustiz & " GV 10 d. " & Anwender.DienstKurz & " " &
                            Anwender.Name & " vom " & clsCommon.DateTo8(clsCommon.DA8)
                        .Text = "Hiermit übersende ich Ihnen mein Formular GV 10." & vbCrLf & vbCrLf &
                            Anreden.StandardGruss & vbCrLf & vbCrLf & Anwender.Dienstbezeichnung & " " &
                            Anwender.Name
                        .Anhaenge = Filenames
                    End With
                    CreateEGVPNachricht = .SendEGVPNachricht(Msg)
                    If CreateEGVPNachricht Then
                        WSMsgBox("EGVP-Nachricht wurde erfolgreich bereitgestellt.", "Hinweis", WSMsgBoxButtons.OKOnly, TDStandardIcon.Information, Nothing)
                    Else
                        WSMsgBox("Das Erzeugen der EGVP-Nachricht scheint nicht funktioniert zu haben.", "Hinweis", WSMsgBoxButtons.OKOnly, TDStandardIcon.Exclamation, Nothing)
                    End If
                Else
                    WSMsgBox("EGVP scheint nicht sauber installiert zu sein.", "Hinweis", WSMsgBoxButtons.OKOnly, TDStandardIcon.Exclamation, Nothing)
                End If
            End With
        End Using
        ' Msg stays Nothing when EGVP is not installed, hence the null-conditional call.
        Msg?.Dispose()
        Msg = Nothing
    End Function

    ''' <summary>
    ''' Books the chosen open item after printing. Travel money is half of KV711 plus KV712 (zero
    ''' for a court order), expenses are the last two amounts, and the sum of all amounts goes to
    ''' the claims. With amounts 20, 3, 10, 4, 6, 2: insum = 45, Weg = 10 * 0.5 + 4 = 9, Ausl = 6 +
    ''' 2 = 8.
    ''' </summary>
    Private Sub VerbucheOP()
        Dim i As Integer
        Dim h As Integer
        Dim n As String
        Dim Weg As Double
        Dim Ausl As Double
        Dim insum As Double
        Dim Buchung As KB2Buchung
        Dim Rec As clsWSRecord
        Dim NewRec As clsWSRecord
        Dim k As Integer

        ' Runs only when an open item is in play. Gebuehren(3) to (6) are read, so six amounts are
        ' expected here, which DimGebuehren gives whenever mUseThisOP > 0.
        If mUseThisOP > 0 OrElse mIndexOP > 1 Then
            For i = 1 To MaxGebuehren
                insum += Gebuehren(i)
            Next
            If mTyp <> eKostenTyp.afAuftragGericht Then
                Weg = Gebuehren(3) * 0.5 + Gebuehren(4)
            Else
                Weg = 0.0#
            End If
            Ausl = Gebuehren(5) + Gebuehren(6)
            Runden(Curr_Digits, Weg, Nothing)
            Runden(Curr_Digits, Ausl, Nothing)

            ' The KB2 booking is dropped when there is nothing to book, for example Weg + Ausl = 0
            ' for a court order without expenses; column 12 then gets no KB number either.
            mInKB2Buchen = mInKB2Buchen And Weg + Ausl > 0
            ' mIndexOP - 2 maps the page-1 option back to mDaten, whose Index is the item's record
            ' number in OffenePosten.
            k = mDaten(mIndexOP - 2).Index
            With OffenePosten
                ' Columns 10 and 11 are reduced by the booked amounts. Column 12 records
                ' KB2.Nummer before the booking moves it on, and column 14 is set 14 days after
                ' GVDatum using Julian day arithmetic.
                .Item(k, 10) = WSStr(WSVal(.Item(k, 10)) - Weg, Curr_Digits, False, False)
                .Item(k, 11) = WSStr(WSVal(.Item(k, 11)) - Ausl, Curr_Digits, False, False)
                If mInKB2Buchen Then .Item(k, 12) = "KB-II-Nr. " & KB2.Nummer
                .Item(k, 14) = DateTo6(Kalenderday(JulianDay(GVDatum) + 14))
                .Commit()
                .Signal()
            End With
            n = "OP verbucht"
            If mInKB2Buchen Then
                If mAkte IsNot Nothing Then
                    Buchung = New KB2Buchung
                    With Buchung
                        .Datum = DateTo6(GVDatum)
                        .DRNr = mAkte.DRNr
                        .PKHWegegeld = Weg
                        .PKHAuslagen = Ausl
                        .Vermerk = "OP per GV10 verbucht"
                    End With
                    KB2.Add(Buchung, False)
                    KB2.Commit()
                End If
                ' After Add and Commit, the booking's own number is taken as KB2.Nummer - 1. h =
                ' -1 marks that no KB2 booking was made.
                h = KB2.Nummer - 1
                n = n & ", Buchung in das KB2 mit KB-Nr. " & h & " erfolgt"
                mAkte?.History.AddExt("OP", n, GVDatum, USERNAME, CStr(mUseThisOP), Nothing)
            Else
                h = -1
            End If
            If mInFordBuchen Then
                n = n & ", Betrag in die Forderungsaufstellung der Akte verbucht"
                If mAkte IsNot Nothing Then
                    With mAkte
                        ' Files with Forderung367 get a new line in chain 5 of their claims
                        ' record, whose note names the KB2 number when one exists. All other files
                        ' add the sum to SonstZVKosten.
                        If .Forderungsart = eForderungsArt.Forderung367 Then
                            Rec = FindFord367Record(.DRNr)
                            If Rec IsNot Nothing Then
                                With Rec
                                    If .Kette(5) IsNot Nothing Then
                                        NewRec = .Kette(5).Add(False)
                                        With NewRec
                                            .Fields(1) = DateTo6(GVDatum)
                                            .Fields(2) = "2"
                                            .Fields(5) = WSStr(insum, Curr_Digits, False, False)
                                            If h > 0 Then
                                                .Fields(7) = "OP in KB-II-Nr. " & h
                                            Else
                                                .Fields(7) = "OP gebucht"
                                            End If
                                            NewRec.Update()
                                        End With
                                    End If
                                End With
                            End If
                        Else
                            .SonstZVKosten = .SonstZVKosten + insum
                        End If
                    End With
                End If
            End If
            ' DruckGV10 has saved the file before this booking, so the history entry and the
            ' claims are saved here.
            mAkte?.Schreiben(False)
            ' The log text lists each step that was taken, for example "OP verbucht, Buchung in
            ' das KB2 mit KB-Nr. 17 erfolgt".
            SchreibeLogBuch(n, Nothing, 0)
        End If
    End Sub

    ''' <summary>
    ''' Raises the step count to three and names the steps; the caption shows the file number and
    ''' the rubrum.
    ''' </summary>
    Private Sub Assi_AssInitialize() Handles Assi.AssInitialize
        With Assi
            .Symbol = wsIcons.eIcons.INFORMATION
            .AnzahlSchritte = 3
            .FormCaption = "GV 10 für " & mAkte.SchoenDRNr(False) & ": " & mAkte.Rubrum(False)
            .Schritt(eCtrls.apKostenTyp) = "Typ"
            .Schritt(eCtrls.apAngaben) = "Angaben"
            .Schritt(eCtrls.apGebuehren) = "Beträge"
        End With
    End Sub

    ''' <summary>
    ''' Page 2 requires an EGVP address longer than ten characters when sending by EGVP, or a chosen
    ''' printer otherwise; page 3 has no checks.
    ''' </summary>
    Private Sub Assi_AssValidate(Page As Integer, ByRef Cancel As Boolean, ByRef Msg As String, ByRef ErrObjNr As Integer) Handles Assi.AssValidate
        With Assi
            Select Case Page
                Case eCtrls.apAngaben
                    If mPerEGVP Then
                        If Len(.Result(eCtrls.ctEGVP)) <= 10 Then
                            Msg = "Sie müssen eine (gültige) EGVP-Adresse angeben"
                            Cancel = True
                            ErrObjNr = eCtrls.ctEGVP
                        End If
                    Else
                        If Len(.Data(eCtrls.ctDrucker).Druckername) = 0 Then
                            Msg = "Sie müssen einen Drucker auswählen"
                            Cancel = True
                            ErrObjNr = eCtrls.ctDrucker
                            Exit Sub
                        End If
                    End If
                Case eCtrls.apGebuehren
            End Select
        End With
    End Sub

    ''' <summary>
    ''' Keeps the read-only sum field at index MaxGebuehren + 1 in step with the amount fields. Any
    ''' change in one of the first MaxGebuehren controls adds all of them again, so 20 and 3.5 with
    ''' the rest at 0 give 23.5.
    ''' </summary>
    Private Sub Assi_AssChange(Page As Integer, Index As Integer) Handles Assi.AssChange
        Dim i As Integer
        Dim s As Double

        With Assi
            Select Case Page
                Case eCtrls.apGebuehren
                    If Index <= MaxGebuehren Then
                        For i = 1 To MaxGebuehren
                            s += WSVal(.Text(i))
                        Next
                        .Text(MaxGebuehren + 1) = WSStr(s, 2, False, False)
                    End If
            End Select
        End With
    End Sub

    ''' <summary>
    ''' Preview runs the same fill-and-print path as the final step but with mPreview set, then
    ''' clears it so that the real run in Assi_AssReady writes history and saves the file.
    ''' </summary>
    Private Sub Assi_AssCommand(Page As Integer, ID As Integer) Handles Assi.AssCommand
        Select Case Page
            Case eCtrls.apGebuehren
                Select Case ID
                    Case eCtrls.btnVorschau
                        mPreview = True
                        Assi.CreateTempResults()
                        DruckVariablenFuellen()
                        Call DruckGV10()
                        mPreview = False
                End Select
        End Select
    End Sub

    ''' <summary>
    ''' Printer settings are only stored for paper output, so an EGVP run keeps the last real
    ''' printer. Booking choices are only stored when the caller passed an open item. Printing comes
    ''' before VerbucheOP, whose own check skips booking when no open item was chosen.
    ''' </summary>
    Private Sub Assi_AssReady() Handles Assi.AssReady
        RegSchreiben(HKeys.HKEY_CURRENT_USER, REGKEY, "DruckTyp", If(mPerEGVP, "2", "1"))
        If Not mPerEGVP Then
            RegSchreiben(HKeys.HKEY_CURRENT_USER, REGKEY, "AnzahlDrucke", mAnzahlDrucke)
            RegSchreiben(HKeys.HKEY_CURRENT_USER, REGKEY, "Drucker", mDevName)
            RegSchreiben(HKeys.HKEY_CURRENT_USER, REGKEY, "Schacht", mSchacht)
            Workshop.WSRtmNet.clsRtm.BoolOption(REGKEY, "Dokumentation") = mDokumentation
            RegSchreiben(HKeys.HKEY_CURRENT_USER, REGKEY, "SplitterDistance", mSplitterDistance)
        End If
        Workshop.WSRtmNet.clsRtm.BoolOption(REGKEY, "MitUnterschrift") = mMitUnterschrift
        Workshop.WSRtmNet.clsRtm.BoolOption(REGKEY, "MitSiegel") = mMitSiegel
        Workshop.WSRtmNet.clsRtm.BoolOption(REGKEY, "Signieren") = mSignieren
        If mUseThisOP > 0 Then
            Workshop.WSRtmNet.clsRtm.BoolOption(REGKEY, "InKB2Buchen") = mInKB2Buchen
            Workshop.WSRtmNet.clsRtm.BoolOption(REGKEY, "InFordBuchen") = mInFordBuchen
        End If
        Call DruckVariablenFuellen()
        Call DruckGV10()
        If mInKB2Buchen Or mInFordBuchen Then Call VerbucheOP()
    End Sub

    ''' <summary>
    ''' Builds each page from the current fields; page 2 works out its address defaults again on
    ''' every load, replacing earlier entries.
    ''' </summary>
    Private Sub Assi_AssLoadPage(Page As Integer, ByRef Titel As String, ByRef Hilfe As String) Handles Assi.AssLoadPage
        Dim i As Integer
        Dim s As String

        With Assi
            .MainTitle = "GV 10" & vbCr & "drucken@Hiermit wird ein Antrag auf Einziehung von nicht bezahlten Kosten gedruckt"
            .MainTitleBackcolor = System.Drawing.Color.DodgerBlue
            ' Preview is only enabled on page 3, where the amounts are known.
            .ButtonEnabled(eCtrls.btnVorschau) = (Page = 3)
            Select Case Page
                Case eCtrls.apKostenTyp
                    Titel = "Bitten wählen Sie den Kostentyp"
                    .Elemente = 3
                    .CreateOptions(eCtrls.ctKostenTyp, Nothing, "&PKH|&Kostenfreiheit|&Gebührenfreiheit|A&uftrag des Gerichts", 1, CInt(mTyp), Nothing)
                    ' The open-item choice only appears when items exist; otherwise its control
                    ' slot is switched off. The options list mListeOP, so option 1 is "none" and
                    ' option n is mDaten(n - 2).
                    If mAnzahlOP > 0 Then
                        ' Text example: "2 offene Posten vorhanden.", and with one item the
                        ' singular "1 offener Posten vorhanden.".
                        s = vbCr & CStr(mAnzahlOP) & " offene"
                        If mAnzahlOP = 1 Then s = s & "r"
                        s = s & " Posten vorhanden."
                        With .CreateData(eCtrls.ctOPAuswahl, assControlType.eOptionButton, Nothing, eEditfieldTypen.typALLES, Nothing, s, Nothing)
                            .Caption = Join(mListeOP, "|")
                            .Result = CStr(mIndexOP)
                            .UseHeight = -1
                            .UseWidth = -1
                        End With
                    Else
                        .Data(eCtrls.ctOPAuswahl).TypeOfControl = assControlType.eNothing
                    End If
                    .CreateOptions(eCtrls.ctDruckTyp, "Drucken oder per EGVP versenden?", "GV 1&0 drucken|GV &10 per EGVP versenden", 2, If(mPerEGVP, 2, 1), vbCrLf)
                Case eCtrls.apAngaben
                    Titel = "Angaben für den Druck"
                    .Elemente = 10
                    ' The Extensions string ties the field to the Stammadressen lookup and names
                    ' the address fields Name1, Strasse, PLZOrt and OSCI.
                    With .Data(eCtrls.ctEmpfaenger)
                        .TitelAutoSize = True
                        .Extensions = "@625@1" & DBs.Adressen.DBName & ":" & DBs.Adressen.Control.IndexNr(DBs.fAdrName1) & ":Stammadressen:0=" &
                        DBs.fAdrName1 & ",1=" & DBs.fAdrStrasse & ",2=" & DBs.fAdrPLZOrt & ",4=" & DBs.fAdrOSCI
                        .TypeOfControl = assControlType.eEditField
                        .Caption = "&Empfänger"
                        .UseWidth = 75
                        ' Recipient default: "das AG/LG" for PKH, otherwise the entry
                        ' Abrechnung(39) when it is set, otherwise "die Gerichtskasse".
                        If mTyp = eKostenTyp.afPKH Then
                            mEmpfaenger = "das AG/LG"
                        ElseIf Len(Abrechnung(39)) > 0 Then
                            mEmpfaenger = Abrechnung(39)
                        Else
                            mEmpfaenger = "die Gerichtskasse"
                        End If
                        .Result = mEmpfaenger
                    End With
                    With .Data(eCtrls.ctStrasse)
                        .TitelAutoSize = True
                        .TypeOfControl = assControlType.eEditField
                        .Caption = "&Straße"
                        .UseWidth = -1
                        If mTyp = eKostenTyp.afPKH Then
                            mStrasse = vbNullString
                        ElseIf Len(Abrechnung(41)) > 0 Then
                            mStrasse = Abrechnung(41)
                        Else
                            mStrasse = vbNullString
                        End If
                        .Result = mStrasse
                    End With
                    With .Data(eCtrls.ctPLZOrt)
                        .TitelAutoSize = True
                        .TypeOfControl = assControlType.eEditField
                        .Caption = "&PLZ/Ort"
                        .UseWidth = -1
                        .Extensions = "@625"
                        ' For PKH, PLZ/Ort is the court of the first title, or the user's local
                        ' court when the file has no titles.
                        If mTyp = eKostenTyp.afPKH Then
                            If mAkte.Titel.Count > 0 Then
                                mPLZOrt = mAkte.Titel.Titel(1).Gericht
                            Else
                                mPLZOrt = Anwender.AG(mAkte).PLZOrt
                            End If
                        ElseIf Len(Abrechnung(39)) > 0 Then
                            mPLZOrt = Abrechnung(42)
                        Else
                            mPLZOrt = Anwender.AG(mAkte).PLZOrt
                        End If
                        .Result = mPLZOrt
                    End With
                    With .Data(eCtrls.ctAZ)
                        .TitelAutoSize = True
                        .TypeOfControl = assControlType.eEditField
                        .Caption = "&Aktenzeichen"
                        .UseWidth = -1
                        .Extensions = "@625"
                        ' DR2 files take the reference of the creditor's representative when there
                        ' is one, else the creditor's; an empty result falls back to the first
                        ' title's reference. For DR1 an existing mAZ is kept.
                        If mAkte.Register = eSperren.DR2 Then
                            If mAkte.HatGlVertreter Then
                                mAZ = mAkte.GlaeubigerVertreter.Az
                            Else
                                mAZ = mAkte.Glaeubiger.Az
                            End If
                        End If
                        If Len(mAZ) = 0 Then
                            If mAkte.Titel.Count > 0 Then
                                mAZ = mAkte.Titel.Titel(1).AZ
                            End If
                        End If
                        .Result = mAZ
                    End With
                    .CreateEditfield(eCtrls.ctEGVP, "EGVP-Adresse", mEGVPAdresse, "Fü den Versand per EGVP notwendig", Nothing, -1, -1)
                    ' With EGVP the printer slot shows a label instead of a printer chooser, and
                    ' AssSaveResults keeps mDevName as "PDF".
                    If mPerEGVP Then
                        With .Data(eCtrls.ctDrucker)
                            .TypeOfControl = assControlType.eLabel
                            .Caption = "Keine Druckerauswahl erforderlich, der per EGVP versendet wird."
                        End With
                    Else
                        .CreateWSPrinter(eCtrls.ctDrucker, mDevName, mSchacht, mAnzahlDrucke, False, False, False, mDokumentation, Nothing, Nothing, mSplitterDistance)
                    End If
                    .CreateCheckbox(eCtrls.ctUnterschriftDrucken, "&Unterschrift drucken", mMitUnterschrift, Nothing, Nothing)
                    .CreateCheckbox(eCtrls.ctDienstSiegel, "Dienstsiegel drucken", mMitSiegel, "Druckt das Dienstsiegel, falls es unter Extras - Optionen - Nachrichten - Einstellungen Nachrichten definiert wurde", Nothing).SameLine = True
                    .CreateCheckbox(eCtrls.ctSignieren, "S&ignieren", mSignieren, "Signiert das zu versendende Dokument", Nothing).SameLine = True
                    With .Data(eCtrls.ctVermerke)
                        .TypeOfControl = assControlType.eRTF
                        .Hilfe = "Vermerke"
                        .TooltipText = "auch Angabe, was dem Gerichtsvollzieher über die Einkommens- und Vermögensverhältnisse, Anschrift und Beschäftigung des Schuldners bekannt ist."
                        .UseHeight = -1
                        .UseWidth = -1
                        .Result = mVermerke
                    End With
                Case eCtrls.apGebuehren
                    Titel = "Beträge"
                    ' MaxGebuehren amount fields plus the sum field. Two booking checkboxes follow
                    ' for a caller-given open item, at Elemente - 1 and Elemente; with six amounts
                    ' these are fields 1 to 6, the sum at 7 and the checkboxes at 8 and 9.
                    .Elemente = MaxGebuehren + 1
                    If mUseThisOP > 0 Then
                        Titel = Titel & " in das KB-II unter der Nr. " & mNextKBNr & " verbuchen?"
                        .Elemente += 2
                    End If
                    For i = 1 To MaxGebuehren
                        With .Data(i)
                            ' Under Gebührenfreiheit only the first amount gets an edit field.
                            ' Fields are locked once an open item is chosen, because their values
                            ' then come from that item.
                            If i = 1 Or Not mTyp = eKostenTyp.afGebFreiheit Then
                                .TypeOfControl = assControlType.eEditField
                                .Caption = GebTexte(i) & ": "
                                If Not Gebuehren(i) = 0 Then
                                    .Result = clsRtm.WSStr(Gebuehren(i), 2, False, False)
                                End If
                                .Locked = mIndexOP > 1
                                .Typ = eEditfieldTypen.typWERT
                                .Decimals = Curr_Digits
                                .MaxLength = 7
                                .ShowUpDown = False
                                .RaiseEvents = True
                            End If
                        End With
                    Next
                    With .Data(MaxGebuehren + 1)
                        .Hilfe = vbCr
                        .TypeOfControl = assControlType.eEditField
                        .Caption = "Summe:"
                        .Typ = eEditfieldTypen.typWERT
                        .Decimals = Curr_Digits
                        .MaxLength = 7
                        ' The sum field is read-only and starts from Gebuehren(0) when that is
                        ' positive; Assi_AssChange updates it afterwards.
                        If IsBound(Gebuehren) Then
                            If Gebuehren(0) > 0.0# Then .Result = WSStr(Gebuehren(0), 2, False, False)
                        End If
                        .Locked = True
                        .ShowUpDown = False
                    End With
                    If mUseThisOP > 0 Then
                        .CreateCheckbox(.Elemente - 1, "In das &KB-II buchen (KB-Nr. " & mNextKBNr & ")", mInKB2Buchen, "Bucht Wegegelder und Auslagen des offenen Postens in das KB-II und den offenen Posten zurück", Nothing)
                        .CreateCheckbox(.Elemente, "In die F&orderungsaufstellung der Akte buchen", mInFordBuchen, "Bucht die Summe des offenen Postens in ""Sonstige ZV-Kosten"" der Akte", Nothing)
                    End If
            End Select
        End With
    End Sub

    ''' <summary>
    ''' Releases the arrays and the wizard when the base class disposes this object.
    ''' </summary>
    Private Sub clsGV10_DisposeWS(sender As Object, ByRef Cancel As Boolean) Handles MyBase.DisposeWS
        mListeOP = Nothing
        mListeOP = Nothing
        GebTexte = Nothing
        GebTexte = Nothing
        Gebuehren = Nothing
        Gebuehren = Nothing
        Assi?.Dispose()
        Assi = Nothing
    End Sub

    ''' <summary>
    ''' Writes each page's entries back into the fields that the other handlers and the print path
    ''' read.
    ''' </summary>
    Private Sub Assi_AssSaveResults(Page As Integer) Handles Assi.AssSaveResults
        Dim i As Integer
        Dim V As Double
        Dim Texte() As String = Nothing

        With Assi
            Select Case Page
                Case eCtrls.apKostenTyp
                    mTyp = .ResultInteger(eCtrls.ctKostenTyp)
                    If mAnzahlOP > 0 Then
                        mIndexOP = .ResultInteger(eCtrls.ctOPAuswahl)
                        ' Choosing an open item switches to the six open-item amounts. The
                        ' captions come from DimGebuehren, which now sees mUseThisOP > 0, and the
                        ' amounts come from the chosen item; option 3, for example, reads
                        ' mDaten(1) and needs at least two items. Index 0 receives the item's
                        ' total.
                        If mIndexOP > 1 Then
                            mUseThisOP = mIndexOP
                            If Not IsBound(Texte) Then DimGebuehren(Texte)
                            If UBound(Gebuehren) < 6 Then DimGebuehren(Texte)
                            If IsBound(Texte) Then
                                For i = 0 To Texte.Length - 1
                                    GebTexte(i + 1) = Texte(i)
                                Next
                            End If
                            If mDaten IsNot Nothing Then
                                If mDaten.Count >= mIndexOP - 1 Then
                                    With mDaten(mIndexOP - 2)
                                        Gebuehren(0) = .Summe
                                        Gebuehren(1) = .Gebuehren
                                        Gebuehren(2) = .DokuPauschale
                                        Gebuehren(3) = .WegegeldKV711
                                        Gebuehren(4) = .WegegeldKV712
                                        Gebuehren(5) = .AuslagenPauschale
                                        Gebuehren(6) = .SonstigeAuslagen
                                    End With
                                End If
                            End If
                        End If
                    Else
                        mIndexOP = -1
                    End If
                    ' EGVP sets the device to "PDF"; switching back to print restores the stored
                    ' printer from the registry.
                    mPerEGVP = IntVal(.Data(eCtrls.ctDruckTyp).Result) = eDruckTyp.eEGVP
                    If mPerEGVP Then
                        mDevName = "PDF"
                    Else
                        mDevName = RegLesen(HKeys.HKEY_CURRENT_USER, REGKEY, "Drucker")
                    End If
                Case eCtrls.apAngaben
                    mEmpfaenger = .Result(eCtrls.ctEmpfaenger)
                    mStrasse = .Result(eCtrls.ctStrasse)
                    mPLZOrt = .Result(eCtrls.ctPLZOrt)
                    mAZ = .Result(eCtrls.ctAZ)
                    With .Data(eCtrls.ctDrucker)
                        If mPerEGVP Then
                            mDevName = "PDF"
                        Else
                            mDevName = .Druckername
                            mSchacht = .Schacht
                            mAnzahlDrucke = .AnzahlDrucke
                            mSplitterDistance = .SplitterDistance
                        End If
                    End With
                    ' At least one copy, even if the printer control returns zero.
                    If mAnzahlDrucke < 1 Then mAnzahlDrucke = 1
                    mEGVPAdresse = .Result(eCtrls.ctEGVP)
                    mMitUnterschrift = .ResultBoolean(eCtrls.ctUnterschriftDrucken)
                    mMitSiegel = .ResultBoolean(eCtrls.ctDienstSiegel)
                    mSignieren = .ResultBoolean(eCtrls.ctSignieren)
                    mVermerke = .Result(eCtrls.ctVermerke)
                Case eCtrls.apGebuehren
                    ' Only unlocked fields are read, so amounts taken from an open item are kept;
                    ' the sum field at MaxGebuehren + 1 is skipped.
                    For i = 1 To MaxGebuehren + 1
                        If i <= MaxGebuehren Then
                            If Not .Data(i).Locked Then
                                V = .ResultValue(i)
                                Gebuehren(i) = V
                            End If
                        End If
                    Next
                    ' The booking flags come from the last two elements only when an open item was
                    ' chosen. Otherwise both are cleared, and Assi_AssReady then does not call
                    ' VerbucheOP.
                    If mUseThisOP > 0 AndAlso mIndexOP > 1 Then
                        mInKB2Buchen = .ResultBoolean(.Elemente - 1)
                        mInFordBuchen = .ResultBoolean(.Elemente)
                    Else
                        mInKB2Buchen = False
                        mInFordBuchen = False
                    End If
            End Select
        End With
    End Sub

End Class
