' Adds a register menu, its print submenu and more register entries to the host menu when the GUI
' starts, and later gives the host a component object for each program ID it asks for. GUI_Init
' only creates menu entries keyed by numeric program IDs. GetMenuComponent is the later step: it
' turns the chosen entry's ProgItem.ID into a print class, a history viewer, or a search or list
' form. CheckRequirements decides whether the plugin is admitted, and as written it always admits
' it.
Option Explicit On

Imports Workshop.WSRtmNet
Imports Workshop.WSRtmNet.Plugins
Imports Workshop.GVDaten.Enums

Public Class Start_DR
    Implements iWSApplicationPlugin, iWSVB6UseablePlugin

    Public Sub GUI_Init(ByRef Args As System.Collections.Generic.Dictionary(Of String, Object), Optional ByVal GUIInitType As Integer = 0) Implements Workshop.WSRtmNet.Plugins.iWSApplicationPlugin.GUI_Init
        Dim mnuMenu As ToolStripMenuItem
        Dim mnuMenu_Drucken As ToolStripMenuItem

        Dim VG As eGUIInitType = CType(GUIInitType, eGUIInitType)

        ' SetMenuItem returns the top-level item that the following register entries hang under,
        ' so it must run before any AddMenuEntry that uses mnuMenu.
        mnuMenu = WSStart.SetMenuItem(91000, "&Register")
        mnuMenu_Drucken = WSStart.AddMenuEntry(New MenuEntryParams(mnuMenu, 91002, "Dienstregister &2"))
        ' This entry is nested under the submenu created by the previous call, and its caption
        ' comes from the runtime's standard text table rather than a literal.
        WSStart.AddMenuEntry(New MenuEntryParams(mnuMenu_Drucken, 91202, clsRtm.StandardText(Declarations.StringIDs.Print),
                                "Druckt Seiten des Dienstregisters II", , , 91201, , , , , True))

        ' The named arguments place the history entry after program ID 91001, bind it to Ctrl+H
        ' and pass "/Object:Akte" as its argument string.
        WSStart.AddMenuEntry(New MenuEntryParams(MenuItem:=mnuMenu, ProgID:=91120,
                                Caption:="Histor&y", ToolTipText:="Zeigt die History zur aktiven Akte an",
                                IconNr:=wsIcons.eIcons.HISTORY,
                                Args:="/Object:Akte", PositionHinterProgID:=91001, KeyCode:=Keys.Control Or Keys.H))

        WSStart.AddMenuEntry(New MenuEntryParams(mnuMenu, 91007, "&Saldenliste Schuldner", , wsIcons.eIcons.ANSICHT_LISTE, , 91002))
        WSStart.AddMenuEntry(New MenuEntryParams(mnuMenu, 91008, "Anfrage Staatsan&walt", "Hier suchen Sie Schuldner aus dem Register und erzeugen das Anschreiben mit der Liste", wsIcons.eIcons.SCHULDNER_SUCHEN))
        WSStart.AddMenuEntry(New MenuEntryParams(mnuMenu, 91006, "Übergabeverhandlung", , wsIcons.eIcons.KALENDER))
        WSStart.AddMenuEntry(New MenuEntryParams(mnuMenu, 91010, "Sa&mmeleintragung BzSt",
                                 "Hier suchen Sie Schuldner aus dem Register und erstellen eine Sammeleintragung", wsIcons.eIcons.SCHULDNER_SUCHEN))

        ' The variable is reused here: from now on it refers to the separate print menu, and the
        ' earlier register submenu can no longer be reached through it.
        mnuMenu_Drucken = WSStart.SetMenuItem(97000, "&Drucken", , 96000)
        WSStart.AddMenuEntry(New MenuEntryParams(mnuMenu_Drucken, 97402, "Deckbl&ätter DR drucken",
                        "Deckblätter für die Dienstregister drucken", , , , , , , , True, "Titelblatt Vorblatt Ausfüllanleitung"))
    End Sub
    Public Function GetMenuComponent(ProgItem As Workshop.WSRtmNet.ProgItem, Args As System.Collections.Generic.Dictionary(Of String, Object)) As Workshop.WSRtmNet.iWSComponent Implements Workshop.WSRtmNet.Plugins.iWSVB6UseablePlugin.GetMenuComponent
        ' An ID not listed here falls through to Nothing, so the host gets no component for it.
        Select Case ProgItem.ID
            Case ProgIDs.DR2Druck
                ' The print for register II runs on register DR2.
                Return New clsDRDrucken(ProgIDs.DR2Druck, eSperren.DR2, False)
            Case ProgIDs.DR1Druck
                Return New clsDRDrucken(ProgIDs.DR1Druck, eSperren.DR1, False)
            Case ProgIDs.DRHistory
                Return New clsShowHistory
            Case ProgIDs.SaldenListeSchuldner
                ' Both search entries share one form class; only the request type passed in
                ' decides whether it works as a debtor search or as a prosecutor request.
                Return New frmSchuldnerSuche(frmSchuldnerSuche.eAnfrageTyp.tpSchuldnerSuche)
            Case ProgIDs.AnfrageStaatsanwalt
                Return New frmSchuldnerSuche(frmSchuldnerSuche.eAnfrageTyp.tpAnfrageStaatsanwalt)
            Case ProgIDs.UeberGabeVerhandlung
                Return New frmDRList(frmDRList.eDRListTyp.elstUebergabe)
            Case ProgIDs.SammelEintragung
                Return New frmDRList(frmDRList.eDRListTyp.elstSammelEintrag)
            Case ProgIDs.DruckGV20
                Return New clsGV20
        End Select
        Return Nothing
    End Function

    ''' <summary>
    ''' No condition is checked, so the plugin is always activated.
    ''' </summary>
    Public Function CheckRequirements() As Boolean Implements Workshop.WSRtmNet.Plugins.iWSVB6UseablePlugin.CheckRequirements
        'Abhänig von Args überprüfen, ob dieses Plugin aktiviert werden soll (z.B. Bund)
        Return True
    End Function
End Class
