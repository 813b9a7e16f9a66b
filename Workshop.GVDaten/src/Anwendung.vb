Imports Workshop.WSRtmNet
Imports Workshop.WSRtmNet.clsRtm
Imports Workshop.WSRtmNet.clsCommon
Imports Workshop.WSRtmNet.Declarations
Imports Workshop.WSRtmNet.WSStart
Imports Workshop.WSRtmNet.Plugins
Imports Workshop.GVDaten.Allgemein
Imports Workshop.GVDaten.Enums

''' <summary>
''' Der Kopf des GV-Programms (PROG_ID "GV"): Anmeldung und Lizenz über clsLizenz/frmLogon, der Datenbereich,
''' und die Menüpunkte der GVDaten-Komponenten, die kein Plugin übernimmt.
''' </summary>
Public Class Anwendung
    Inherits WSProgramm
    Implements iWSProgPlugin

    Public Sub New()
        MyBase.New()
        WINTITLE_MAIN = "Gerichtsvollzieher-Büro-System"
        WINTITLE_LOGON = "GV-Anmeldung"
        USES_DESKTOP = True
        HasInternetUpdate = True
        HasHelpVideos = True
        CANSHOWLICENCE = True
    End Sub

    ''' <summary>Startet das GV-Programm.</summary>
    Public Sub Main() Implements iWSProgPlugin.Main
        Run("GV")
    End Sub

    ''' <summary>
    ''' Anmeldung an einen Datenbereich mit Lizenzprüfung; ein neuer Datenbereich bekommt seinen Anwenderstamm.
    ''' </summary>
    Public Overrides Function App_Init() As Boolean
        Dim NoData As Boolean, NoLicence As Integer

        SplashMessage = "Anmeldung"
        GVDatum = DA8
        ADDatum = DA8
        App_DataDir = New clsLizenz().SignOn(NoData, NoLicence)
        If Len(App_DataDir) = 0 Then Return False

        Select Case NoLicence
            Case -1 : LizenzIsReadOnly = True : LizenzStatus = eLizenzStatus.LizenzOKReadOnly
            Case -2 : LizenzIsMutterSchutz = True
            Case Else : LizenzStatus = CType(NoLicence, eLizenzStatus)
        End Select
        ' Abgelaufen oder nicht für diese Version: "Das Programm kann nicht mehr genutzt werden."
        If LizenzStatus = eLizenzStatus.LizenzAbgelaufen OrElse LizenzStatus = eLizenzStatus.LizenzVersion Then Return False

        If NoData Then
            ' Anwender trägt Name und Kurzname aus der Anmeldung ein; der neue Datenbereich speichert sie als Anwenderstamm.
            CreatePath(App_DataDir)
            Anwender.Dirty = True
            Anwender.Commit()
        End If
        WSAllgemeinCode.CreateDBFromScript(MakePath(App_DataDir, USERMDB))

        If InitLicence() = 0 Then
            WSMsgBox("Alle " & LicenceCount & " Arbeitsplätze der Lizenz sind belegt.", "Anmeldung", WSMsgBoxButtons.OKOnly, TDStandardIcon.Error)
            Return False
        End If
        KUNDENIDENTIFIKATION = GVKundenIdentifikation
        ErrPtnr.InitErrorPartner(Anwender.Name, Anwender.PLZOrt, Anwender.Telefon, Anwender.eMail, KUNDENIDENTIFIKATION, LicenceInfo, PRGINFOEXT)

        If Not DatenVersionOK AndAlso Not New clsUpdate().DoDatenUpgrade() Then Return False
        If Not New clsUpdate().DoUpdate() OrElse Restart Then Return False
        ' Außendienstordner des Datenbereichs (GV mit GKSD und GKAD) beim ersten Start aus DefAd einrichten.
        Aussendienst.CheckAussendienst()
        Call New clsDatenkontrolle().Go(New GoParams(New ProgItem(ProgIDs.ExtrasStartkontrolle)))
        Return True
    End Function

    Public Overrides Sub App_Exit()
        CloseAll()
        CloseLicence()
    End Sub

    Public Overrides Sub CloseAll()
        Allgemein.CloseAll()
    End Sub

    ''' <summary>Menüpunkte, die die Texte des Programms nennen ("Stammdaten - Anwenderstamm", "? - Aktivierungscode eingeben").</summary>
    Public Overrides Function GUI_Init(ByRef StartID As Integer, ByRef Args As Dictionary(Of String, Object)) As Boolean
        AddMenuEntry(New MenuEntryParams(SetMenuItem(ProgIDs.StammdatenMenu, "&Stammdaten"), ProgIDs.StammAnwender, "&Anwenderstamm", "Name, Anschrift und Bankverbindungen des Gerichtsvollziehers"))
        AddMenuEntry(New MenuEntryParams(GetMenuItem(MenuIDs.MenuHelp), ProgIDs.HilfeAktivierung, "Aktivierungscode eingeben", "Lizenzaktivierung"))
        Return True
    End Function

    ''' <summary>Die GVDaten-Komponenten zu den IDs, die das Programm aufruft und die kein Plugin kennt.</summary>
    Public Overrides Function GetMenuComponent(ProgItem As ProgItem, Args As Dictionary(Of String, Object)) As iWSComponent
        Select Case ProgItem.ID
            Case ProgIDs.HilfeAktivierung
                If Not Args.ContainsKey("Action") Then Args.Add("Action", "Aktivieren")
                Return New clsLizenz
            Case ProgIDs.idUserEdit
                Return New clsUserEdit
            Case StdProgIDs.HelpMenueSuche
                Return New clsExpressConfig
            Case ProgIDs.AddDocFile
                Return New clsAddFiles
            Case ProgIDs.StammAnwender
                Anwender.Go(New GoParams(ProgItem, Args))
                Args("Handled") = True
            Case ProgIDs.idCloseAll
                ' Alle Fenster schließen und die Daten freigeben (Workshop.GV.Extras Dokumentensicherung vor dem Sichern).
                CallProgID(StdProgIDs.WinCloseAll)
                CloseAll()
                Args("Handled") = True
            Case ProgIDs.DRDokumente
                If Args.ContainsKey("DRNR") Then Args("Akte") = Register.Akte(IntVal(Args(REGISTERDOKPATH)), CStr(Args("DRNR")), True, AktenFehler.keinFehler, False)
                Call New clsShowDoku().Go(New GoParams(ProgItem, Args))
                Args("Handled") = True
        End Select
        Return Nothing
    End Function

    Public Overrides Sub ShowLicence()
        WSMsgBox(LicenceInfo, "Lizenzinformation", WSMsgBoxButtons.OKOnly, TDStandardIcon.Information)
    End Sub

    Public Overrides Function LicenceUse() As Integer
        Return Allgemein.LicenceUse
    End Function

    Public Overrides Function ReplaceVars(ByRef A As String) As String
        ReplaceVar(A)
        Return A
    End Function

    Public Overrides Function GetDBObject(DatenbankName As String) As clsWSDB
        Select Case UCase(BaseName(DatenbankName))
            Case UCase(DBs.DBs.ADRESSDB) : Return DBs.DBs.Adressen
            Case "TEXTE" : Return DBs.DBs.Texte
            Case "KOMBI" : Return DBs.DBs.Kombibriefe
            Case "ABSCHLUESSE" : Return DBs.DBs.Abschluesse
            Case "VORSTEUER" : Return DBs.DBs.Vorsteuer
            Case "UMSATZSTEUER" : Return DBs.DBs.Umsatzsteuer
            Case "NACHHIST" : Return DBs.DBs.NachrichtenHistory
            Case "NACHR" : Return DBs.DBs.Seitenspeicher
        End Select
        Return Nothing
    End Function
End Class
