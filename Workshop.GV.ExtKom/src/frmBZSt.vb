Imports CefSharp
Imports Workshop.WSRtmNet
Imports System.IO

Partial Public Class frmBZSt
    Inherits WSForm

#Region "IDE-generated Code"

#Region "Konstanten Zugangsdaten"
    Private Const KENNWORTDATEI As String = "Kennwort_.txt"
#End Region

#Region "Konstanten Fehlermeldungen"
    Private Const WS_ERROR As Integer = 999
#End Region

#Region "Konstanten URLs BZSt"
    Private ReadOnly REGKEY As String = clsCommon.PROG_ID & "\BZSt"
    Private Const SECTION As String = "BZSt"

    Private Const TESTURL As String = "Z:\BZSt\BZStNeu"
#End Region

#Region "Konstanten BZSt-Textbausteine"
    Private Const HINWEISUEBERPRUEFENJAVA As String = "Bitte überprüfen Sie nun die Eingaben. Geben Sie im unteren Bereich Ihren PIN ein und Bestätigen Sie mit einem Klick auf 'Absenden'."
    Private Const HINWEISUEBERPRUEFENELSTERAUTHENTICATOR As String = "Bitte überprüfen Sie nun die Eingaben. Klicken Sie danach auf 'Weiter mit ElsterAuthenticator, geben Sie Ihren PIN ein. Bestätigen Sie danach mit einem Klick auf 'Authentisieren'."
    Private Const HINWEISUEBERPRUEFENZERTIFIKAT As String = "Bitte überprüfen Sie nun die Eingaben. Bestätigen Sie danach mit einem Klick auf 'Absenden'."
    Private Const HINWEISWARTEAUFPDF As String = "Warte auf PDF-Datei(en)..."
#End Region

#Region "PDF-Datei"
    Private Const DATEIANFANGPDF As String = "DR-II"
#End Region

#Region "Texte Ergebnispaare"
    Private Const TABLEDRNRPREFIX As String = "DR-II"
    Private Const ERGEBNISTEXT As String = "ERGEBNIS"
    Private Const ERGEBNISTEXT_ALT As String = "ABFRAGEERGEBNIS"
    Private Const BZSTERGEBNISPDFTEXT As String = "BZSt Ergebnis "
#End Region

#Region "Bedingung Login erfolgreich"
    Private Const KENNUNGLOGINERFOLGREICH As String = "Abmelden"
#End Region

#Region "Bedingung für Click auf '!Verlassen/Neu anmelden/speichern & verlassen'"
    Private Const KENNUNGSPEICHERNUNDVERLASSEN As String = "#modal.form.standard.speichernundverlassen.standard@1"
#End Region

#Region "Links"
    Private Const LINKFORMULARE As String = "alleformulare@1"
    Private Const LINKKONTENABRUFERSUCHEN As String = "Kontenabrufersuchen@2"
    Private Const LINKFORMULARELEISTUNGEN As String = "formulare-leistungen@1"
#End Region

#Region "Button-IDs Navigation"
#End Region

#End Region

#Region "Konstanten"

    Private Const POSTEINGANG As String = "12 Mein Posteingang"
#End Region

#Region "Konstanten"
    Private Const ANZAHLBESTANDTEILEVORNAME As Integer = 4
    Private Const ANZAHLBESTANDTEILENACHNAME As Integer = 4

    Private Const ANZAHLBESTANDTEILEJURISTISCHEPERSON = 8

#End Region

#Region "Variablen"
    ''' <summary>
    ''' Two elements, indices 0 and 1.
    ''' </summary>
    Private mIDEZertifikat(1) As String
    Private WithEvents WaitTimer As New Timer
    Private WithEvents DebugTimer As New Timer
    Private WithEvents StarteAktion As New Timer
    Private WithEvents FensterTimer As New Timer
    Private WithEvents ErrorTimer As New Timer
    Private WithEvents RefreshTimer As New Timer
    Private WithEvents WarteAufVerzeichnis As clsWatch

    Private mNurLogin As Boolean
    Private mTestmodus As Boolean
    Private mErgebnisAbrufen As eErgebnisAbrufen
    Private mBeteiligter As GVDaten.Enums.eBeteiligter
    Private mLoginWith As eLoginWith

    Private WSDebug As Boolean

    Private mArgs As Dictionary(Of String, Object)

    Private mDRNr(,) As String
    Private mAbrufDRNR() As String
    Private mAnfrageDRNR As List(Of String)
    Private mDownloadPathes() As String
    Private mDownloadEndung As String

    Private mZIPDownload As Boolean
    Private mPortal As String
    Private mBedarfstraegerKennung As String

    Private mAkte As GVDaten.DRAkte
    Private mSchuldnerNr As Integer
    Private mSchuldner As GVDaten.clsSchuldner
    Private mSchRec As clsWSRecord
    Private mZertifikatDownloadVerzeichnis As String

    Private ReadOnly mPDFPrefix As String
    Private ReadOnly mTableDRNRPrefix As String
    Private mWeitereAnfrage As Boolean
    Private mWarteaufDocument As eBZStDocument
    Private mAbbruch As Boolean
    Private mSeitenaufbau As Boolean
    Private ReadOnly mXMLDefNeuLaden As Boolean
    Private ReadOnly mAbzurufenderText As String
    Private ReadOnly TestIntern As Boolean

    Private mPageNotCompleted As Boolean
    Private mLoading As Boolean
    Private WaitTexte As New Dictionary(Of String, String)
    Private ReadOnly Pages As New Dictionary(Of String, Object)

    Private mAufStartseiteLoeschen As Boolean = False
    Private mTableActiveSite As Integer = 0

    Private DebugFile As StreamWriter

    Private mFilesToDelete As Integer
    Private mGefundeneDRNrn() As String
    Private mCounterPDFDownloads As Integer
    Private mWantedPDFFiles As Integer
    Private mIDELoeschCounter As Integer
    Private mZIPCounter As Integer
    Private mLastWantedPDFFiles As Integer
    Private SucheAktiv As Boolean
    Private mTableSites As Integer

    Private mSuchDRNr As String
    Private mElementSeitenPraefix As String
    Private mElementSeitenFieldPraefix As String
    Private mDownloadDRNr As String
    Private EingabemaskeOffen As Boolean
    Private mFirstPageLoaded As Boolean
    Private mNavigateErrorEventArgs As LoadErrorEventArgs
    ' Tabelle Nachrichtensplitter für Aufträge
    Private eTableNachrSplMarkieren As Integer
    Private eTableNachrSplBetreff As Integer
    Private eTableNachrSplGroesse As Integer
    Private eTableNachrSplOrdnungskriterium As Integer
    Private eTableNachrSplAbsender As Integer
    Private eTableNachrSplDatum As Integer
    Private eTableNachrSplLoeschen As Integer
    Private eTableNachrSplVerfuegbar As Integer
    Private eTableNachrSplMax As Integer

    Private MitRefresh As Boolean
    Private cmdClosedClicked As Boolean
#End Region

    Public Sub New()
        InitializeComponent()
        ' Both prefixes default to "DR-II" when the setting is absent.
        mPDFPrefix = WSStart.WSSetting(SECTION, "PDFDateiPrefix", "DR-II")
        mTableDRNRPrefix = WSStart.WSSetting(SECTION, "TableDRNRPrefix", "DR-II")
        lblHinweis.Text = String.Empty
        ' Browser fills panContent and would cover the progress bar, so the bar is raised to stay
        ' visible above it.
        Progressbar.BringToFront()
        InitTimer()
    End Sub
    ''' <summary>
    ''' ErrorTimer and RefreshTimer get no tag here.
    ''' </summary>
    Private Sub InitTimer()
        WaitTimer.Tag = "WaitTimer"
        DebugTimer.Tag = "DebugTimer"
        StarteAktion.Tag = "StarteAktion"
        FensterTimer.Tag = "FensterTimer"
    End Sub
    ''' <summary>
    ''' Nothing Args returns at once, so every field, mAnfrageDRNR included, keeps its current
    ''' value.
    ''' </summary>
    Private Sub ExtractArgs(Args As Dictionary(Of String, Object))
        If Args Is Nothing Then
            Return
        End If
        With Args
            ' The integer is cast to the enum without a range check, so an undefined number is
            ' stored as it is.
            If .ContainsKey("Beteiligter") Then mBeteiligter = CType(clsRtm.IntVal(.Item("Beteiligter")), GVDaten.Enums.eBeteiligter)
            If .ContainsKey("ErgebnisAbrufen") Then mErgebnisAbrufen = CType(clsRtm.IntVal(.Item("ErgebnisAbrufen")), eErgebnisAbrufen)
            ' Case numbers to fetch results for arrive as one "|"-separated string.
            If .ContainsKey("AbrufDRNR") Then mAbrufDRNR = Strings.Split(CStr(.Item("AbrufDRNR")), "|")
            ' DRNR may be a "|"-separated string or a List(Of String). Any other type is ignored.
            If .ContainsKey("DRNR") Then
                Dim XObj = .Item("DRNR")
                If TypeOf (XObj) Is String Then
                    mAnfrageDRNR = WSSplit(CStr(.Item("DRNR")), "|")
                ElseIf TypeOf (XObj) Is List(Of String) Then
                    ' The caller's list is used directly, so any change made to mAnfrageDRNR also
                    ' shows in the caller's list.
                    mAnfrageDRNR = CType(XObj, List(Of String))
                End If
            End If
            ' Guarantees a non-Nothing list after any non-Nothing Args, even when DRNR was absent
            ' or WSSplit returned Nothing.
            If mAnfrageDRNR Is Nothing Then
                mAnfrageDRNR = New List(Of String)()
            End If
        End With
    End Sub
    ''' <summary>
    ''' Returns Nothing, not an empty list, when clsRtm.IsBound rejects the split array.
    ''' </summary>
    Private Function WSSplit(Expression As String, Optional Delimiter As String = " ") As List(Of String)
        Dim Result As List(Of String) = Nothing
        Dim Temp() As String = Strings.Split(Expression, Delimiter)
        If clsRtm.IsBound(Temp) Then
            Result = New List(Of String)
            For Each s As String In Temp
                Result.Add(s)
            Next
        End If
        Return Result
    End Function
    Private Function CheckRequirements() As Boolean
        Dim Result As Boolean = True
        Dim tmp As String
        tmp = clsRtm.RegLesenEx(clsRtm.HKeys.HKEY_LOCAL_MACHINE, "SOFTWARE\Microsoft\Internet Explorer", "svcVersion")
        If Strings.Len(tmp) = 0 Then
            tmp = clsRtm.RegLesenEx(clsRtm.HKeys.HKEY_LOCAL_MACHINE, "SOFTWARE\Microsoft\Internet Explorer", "Version")
        End If
        Return Result
    End Function
    ''' <summary>
    ''' Calls made before FormLoaded are ignored. Stopping first makes a new Interval take effect
    ''' and restarts the countdown instead of continuing the old one.
    ''' </summary>
    Private Sub StartTimer(Timer As Timer, Optional Interval As Integer = 100)
        If FormLoaded Then
            Timer.Stop()
            Timer.Interval = Interval
            Timer.Start()
        End If
        If WSStart.IstIde Then
        End If
    End Sub
    Private Sub StopTimer(Timer As Timer)
        Timer.Stop()
        If WSStart.IstIde Then
        End If
        ' Clears the name set in InitTimer, so a stopped timer no longer carries its tag.
        Timer.Tag = ""
    End Sub
    ''' <summary>
    ''' Splits "case-debtor" at the first hyphen. For example, "1234/20-2" gives DRNr "1234/20" and
    ''' SchuldnerNr 2. Without a hyphen the whole text is the case number and the debtor is 1. Empty
    ''' input leaves both ByRef values unchanged.
    ''' </summary>
    Private Sub TrenneAkteSchuldnerNr(DRNrSchuldnerNr As String, ByRef DRNr As String, ByRef SchuldnerNr As Integer)
        If Len(DRNrSchuldnerNr) > 0 Then
            If DRNrSchuldnerNr.Contains("-") Then
                Dim Pos As Integer = DRNrSchuldnerNr.IndexOf("-")
                DRNr = DRNrSchuldnerNr.Substring(0, Pos)
                SchuldnerNr = ToInteger(DRNrSchuldnerNr.Substring(Pos + 1))
            Else
                DRNr = DRNrSchuldnerNr
                SchuldnerNr = 1
            End If
        End If
    End Sub
    ''' <summary>
    ''' Column positions for the message table come from settings and default to -1, meaning unset.
    ''' The table counts as usable only when the mark column is 0 or higher and the delete column is
    ''' 1 or higher. For example, mark 0 and delete 7 gives True, while a missing delete setting
    ''' gives False.
    ''' </summary>
    Private Function ReadTableOrder() As Boolean
        eTableNachrSplMarkieren = clsRtm.IntVal(WSStart.WSSetting(SECTION, "SpalteMarkieren", "-1"))
        eTableNachrSplBetreff = clsRtm.IntVal(WSStart.WSSetting(SECTION, "SpalteBetreff", "-1"))
        eTableNachrSplGroesse = clsRtm.IntVal(WSStart.WSSetting(SECTION, "SpalteGroesse", "-1"))
        eTableNachrSplOrdnungskriterium = clsRtm.IntVal(WSStart.WSSetting(SECTION, "SpalteOrdnungskriterium", "-1"))
        eTableNachrSplAbsender = clsRtm.IntVal(WSStart.WSSetting(SECTION, "SpalteAbsender", "-1"))
        eTableNachrSplDatum = clsRtm.IntVal(WSStart.WSSetting(SECTION, "SpalteDatum", "-1"))
        eTableNachrSplLoeschen = clsRtm.IntVal(WSStart.WSSetting(SECTION, "SpalteLoeschen", "-1"))
        eTableNachrSplVerfuegbar = clsRtm.IntVal(WSStart.WSSetting(SECTION, "SpalteVerfuegbar", "-1"))
        ' The delete column is taken as the last column, so eTableNachrSplMax follows
        ' SpalteLoeschen and not the largest of all the configured positions.
        eTableNachrSplMax = eTableNachrSplLoeschen
        Return eTableNachrSplMarkieren > -1 AndAlso eTableNachrSplLoeschen > 0
    End Function

End Class
