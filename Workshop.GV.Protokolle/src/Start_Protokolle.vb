' Adds an "EV" menu to the host application and creates the component behind each of its entries.
' GUI_Init registers every entry under a numeric ID. When the host later resolves a chosen item,
' it hands that item to GetMenuComponent, which maps the same ID to a new component instance. The
' IDs therefore form the only link between the two methods, and each registered ID needs a
' matching Case. CheckRequirements lets the host load the plugin without any precondition.
Imports Workshop.WSRtmNet
Imports Workshop.WSRtmNet.Plugins

Public Class Start_Protokolle
    Implements iWSApplicationPlugin
    Implements iWSVB6UseablePlugin

    Public Sub GUI_Init(ByRef Args As Dictionary(Of String, Object), Optional GUIInitType As Integer = 0) Implements iWSApplicationPlugin.GUI_Init
        Dim menuEV As ToolStripMenuItem
        Dim InitType As GVDaten.Enums.eGUIInitType = GUIInitType

        ' Creates the top-level menu under ID 95000. Every entry below is attached to the returned
        ' item, and the ampersand in the caption marks the keyboard access letter.
        menuEV = WSRtmNet.WSStart.SetMenuItem(95000, "&EV", Nothing, -1, Nothing)
        ' Each ID passed here is the value GetMenuComponent switches on. Changing an ID here
        ' without changing its Case makes the entry resolve to Nothing.
        WSRtmNet.WSStart.AddMenuEntry(New WSRtmNet.MenuEntryParams(menuEV, 95111, "&Vermögensverzeichnis Privatpersonen", "Erstellt ein Vermögensverzeichnis für Privatpersonen", WSRtmNet.wsIcons.eIcons.VERMÖGENSVERZEICHNIS_ERFASSEN, "", -1, "", Keys.None, False, Nothing, True, Nothing))
        ' Uses the same icon as entry 95111 and leads to the same component class in
        ' GetMenuComponent. The two entries differ only by the flag derived from the ID there.
        WSRtmNet.WSStart.AddMenuEntry(New WSRtmNet.MenuEntryParams(menuEV, 95300, "Vermögensverzeichnis für juristisc&he Personen", "", WSRtmNet.wsIcons.eIcons.VERMÖGENSVERZEICHNIS_ERFASSEN, "", -1, "", Keys.None, False, Nothing, True, Nothing))

        ' The caption "-" makes this entry a separator. GetMenuComponent has no Case for 11111, so
        ' resolving it yields Nothing.
        WSRtmNet.WSStart.AddMenuEntry(New WSRtmNet.MenuEntryParams(menuEV, 11111, "-", "", , "", -1, "", Keys.None, False, Nothing, False, Nothing))

        ' This entry passes the separator's ID 11111 where the other entries pass -1, so its
        ' registration refers to the separator entry.
        WSRtmNet.WSStart.AddMenuEntry(New WSRtmNet.MenuEntryParams(menuEV, 93010, "&Protokolle erstellen", "", , "", 11111, "", Keys.None, False, Nothing, False, Nothing))
        WSRtmNet.WSStart.AddMenuEntry(New WSRtmNet.MenuEntryParams(menuEV, 93040, "Seriendruck &840", "", , "", -1, "", Keys.None, False, Nothing, False, Nothing))

        WSRtmNet.WSStart.AddMenuEntry(New WSRtmNet.MenuEntryParams(menuEV, 93090, "Post-ZU", "", WSRtmNet.wsIcons.eIcons.GELBER_UMSCHLAG, "", -1, "", Keys.None, False, Nothing, False, Nothing))
        WSRtmNet.WSStart.AddMenuEntry(New WSRtmNet.MenuEntryParams(menuEV, 93089, "Persönliche Zustellung", "", , "", -1, "", Keys.None, False, Nothing, False, Nothing))
        ' Shares its caption text and icon with entry 91151 below but is resolved to a different
        ' class, clsDoKostDoku. The two must be told apart by ID, not by caption.
        WSRtmNet.WSStart.AddMenuEntry(New WSRtmNet.MenuEntryParams(menuEV, 93022, "Seriendruck Kosten-/Zustelldokumentation", "Druckt ein Blatt mit allen Daten der Zustellung für die Aktenführung", WSRtmNet.wsIcons.eIcons.KOSTENVERZEICHNIS, "", -1, "", Keys.None, False, Nothing, True, Nothing))

        WSRtmNet.WSStart.AddMenuEntry(New WSRtmNet.MenuEntryParams(menuEV, 91151, "Kosten-/Zustelldokumentation", "Druckt ein Blatt mit allen Daten der Zustellung für die Aktenführung", WSRtmNet.wsIcons.eIcons.KOSTENVERZEICHNIS, "", -1, "", Keys.None, False, Nothing, True, Nothing))

        WSRtmNet.WSStart.AddMenuEntry(New WSRtmNet.MenuEntryParams(menuEV, 93115, "&Öffentliche Zustellung", "Druckt alle Dokumente für die öffentliche Zustellung", WSRtmNet.wsIcons.eIcons.KOSTENVERZEICHNIS, "", -1, "", Keys.None, False, Nothing, True, Nothing))
        WSRtmNet.WSStart.AddMenuEntry(New WSRtmNet.MenuEntryParams(menuEV, 93116, "Elektronische Zustellung §193a ZPO", "Erzeugt die notwendigen Dokumente für die elektronische Zustellung nach §193a ZPO", WSRtmNet.wsIcons.eIcons.EGVP, "", -1, "", Keys.None, False, Nothing, True, Nothing))

        WSRtmNet.WSStart.AddMenuEntry(New WSRtmNet.MenuEntryParams(menuEV, 96724, "Statistik zur elektronischen Zustellung", "Erzeugt eine Statistik der eleketronischen Zustellung", WSRtmNet.wsIcons.eIcons.DIENSTREGISTER_2, "", -1, "", Keys.None, False, Nothing, True, Nothing))
        WSRtmNet.WSStart.AddMenuEntry(New WSRtmNet.MenuEntryParams(menuEV, 93045, "Seriendruck pers. ZU vorläufiges Zahlungsverbot", "Startet den Seriendruck-Assistenten", WSRtmNet.wsIcons.eIcons.ZAHLUNGSVERBOT, "", -1, "", Keys.None, False, Nothing, True, Nothing))
        WSRtmNet.WSStart.AddMenuEntry(New WSRtmNet.MenuEntryParams(menuEV, 93117, "EGVP-&Vertrag", "Vertrag zur Nutzung von Governikus-Software", WSRtmNet.wsIcons.eIcons.GELBER_UMSCHLAG, "", -1, "", Keys.None, False, Nothing, True, Nothing))

        WSRtmNet.WSStart.AddMenuEntry(New WSRtmNet.MenuEntryParams(menuEV, 93101, "GV 1&0 drucken", "Druckt ein Formular GV 10", WSRtmNet.wsIcons.eIcons.KOSTENRECHNUNG, "", -1, "", Keys.None, False, Nothing, True, Nothing))
        WSRtmNet.WSStart.AddMenuEntry(New WSRtmNet.MenuEntryParams(menuEV, 93110, "GV &9 drucken", "Druckt ein Formular GV 9", WSRtmNet.wsIcons.eIcons.KOSTENRECHNUNG, "", -1, "", Keys.None, False, Nothing, True, Nothing))

        WSRtmNet.WSStart.AddMenuEntry(New WSRtmNet.MenuEntryParams(menuEV, 93080, "Ha&ftbefehl beantragen", "Druckt den Antrag für den Haftbefehl für Schuldner aus", WSRtmNet.wsIcons.eIcons.HAFTBEFEHL_STAPEL, "", -1, "", Keys.None, False, Nothing, True, Nothing))

        WSRtmNet.WSStart.AddMenuEntry(New WSRtmNet.MenuEntryParams(menuEV, 96725, "Statisti&k elektronischer Eingänge", "Zählt die Anzahl der elektronisch eingegangen Aufträge", WSRtmNet.wsIcons.eIcons.ZAHLUNGSVERBOT, "", -1, "", Keys.None, False, Nothing, True, Nothing))
        WSRtmNet.WSStart.AddMenuEntry(New WSRtmNet.MenuEntryParams(menuEV, 96726, "Seriendruck E-ZU's", "Erstellt einen Seriendruck einer Zustellungsurkunde für elektronisch zugestellte Dokumente", WSRtmNet.wsIcons.eIcons.GELBER_UMSCHLAG, "", -1, "", Keys.None, False, Nothing, True, Nothing))
    End Sub

    ''' <summary>
    ''' Called with the item the user chose. A fresh component is constructed on every call, so no
    ''' state carries over between two uses of the same menu entry.
    ''' </summary>
    Public Function GetMenuComponent(ProgItem As ProgItem, Args As Dictionary(Of String, Object)) As iWSComponent Implements iWSVB6UseablePlugin.GetMenuComponent
        Select Case ProgItem.ID
            Case 96726
                Return New clsSeriendruckEZU()
            ' Both asset-list entries share one class. The constructor argument is True only for
            ' 95300 (legal persons) and False for 95111 (private persons).
            Case 95300, 95111
                Return New clsVvzBearbeiten(ProgItem.ID = 95300)
            Case 96725
                Return New clsEingangsstatistik()
            Case 93080
                Return New GV.Funktionen.clsDruckHaftbefehl()
            Case 93110
                Return New clsGV9()
            Case 93101
                Return New clsGV10()
            Case 93045
                Return New clsZahlungsverbot()
            Case 96724
                Return New clsStatistikEZU()
            Case 93010
                ' Returns a form here rather than a clsXxx class. It must still implement
                ' iWSComponent to satisfy the return type.
                Return New frmProtokollErstellen()
            Case 93040
                Return New clsZU840()
            Case 93090
                Return New frmPostZU(True)
            Case 93089
                Return New frmPersZU
            Case 91151
                Return New clsKostenDoku()
            Case 93022
                Return New clsDoKostDoku()
            Case 93115
                Return New clsOeffentlicheZustellung()
            Case 93116
                Return New clsEZUManagement()
            Case 93117
                Return New clsPrintEGVPVertrag()
        End Select
        ' Reached for any ID without a Case, such as the separator 11111 or the top-level menu
        ' 95000. The caller receives Nothing and has to handle it.
        Return Nothing
    End Function

    ''' <summary>
    ''' Returns True without checking anything, so the host treats the plugin's requirements as met
    ''' on every call.
    ''' </summary>
    Public Function CheckRequirements() As Boolean Implements iWSVB6UseablePlugin.CheckRequirements
        Return True
    End Function
End Class
