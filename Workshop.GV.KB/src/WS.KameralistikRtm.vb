' Plugin entry point for the Kassenbuch module. GUI_Init builds a menu tree and toolbar in which
' every entry carries a numeric ID. GetMenuComponent turns such an ID into a new component
' instance, so the numbers in the AddMenuEntry and AddToolButton calls must match the Case labels
' there. Some entries exist only under settings read while the menu is built (AbrechnungBKE,
' Bundesland). GetMenuComponent checks license, backup state and settings again whenever it is
' asked for closing or cash-count components. CheckRequirements always accepts.
Imports Workshop.GVDaten
Imports Workshop.GVDaten.Enums
Imports Workshop.WSRtmNet
Imports Workshop.WSRtmNet.clsRtm
Imports Workshop.WSRtmNet.Declarations
Imports Workshop.WSRtmNet.Plugins


Public Class Start_KB
    Implements iWSApplicationPlugin, iWSVB6UseablePlugin

    ''' <summary>
    ''' Each AddMenuEntry call returns the new item, and mnuGruppe holds the current group as
    ''' parent. Entries must therefore follow the creation of their own group, because mnuGruppe is
    ''' reassigned at each group.
    ''' </summary>
    Public Sub GUI_Init(ByRef Args As Dictionary(Of String, Object), Optional ByVal GUIInitType As Integer = 0) Implements iWSApplicationPlugin.GUI_Init
        Dim mnuKassenbuch As ToolStripMenuItem = WSStart.SetMenuItem(92000, "&Kassenbuch")
        Dim mnuGruppe As ToolStripMenuItem = WSStart.AddMenuEntry(New MenuEntryParams(mnuKassenbuch, 92001, "Kassenbuch &2"))
        WSStart.AddMenuEntry(New MenuEntryParams(mnuGruppe, 92210, "&Buchungen erfassen", "Hier buchen Sie im Kassenbuch II", wsIcons.eIcons.KASSENBUCH_2, , , , Keys.D2 Or Keys.Shift Or Keys.Control))
        WSStart.AddMenuEntry(New MenuEntryParams(mnuGruppe, 92220, StandardText(StringIDs.[Print]), "Druckt Seiten des Kassenbuchs II", wsIcons.eIcons.DRUCKER, , , , , , , True))

        WSStart.AddMenuEntry(New MenuEntryParams(mnuGruppe, 92240, "KB-II-&Info-Datenbank", , , , , , , , , True))
        WSStart.AddMenuEntry(New MenuEntryParams(mnuGruppe, 92245, "&Suche in der KB-II-Info-Datenbank", "Hier können Sie beliebige Daten in der KB-II-Info-Datenbank suchen", wsIcons.eIcons.KASSENBUCH_2, , , , , , , True))
        WSStart.AddMenuEntry(New MenuEntryParams(mnuGruppe, 92246, "Statisti&k der KB-II-Info-Datenbank", "Übersicht der Summen der KB-II-Spalten einer Datenbank, zugeordnet nach Jahrgängen", wsIcons.eIcons.KASSENBUCH_2, , , , , , , True))
        ' The last four characters of Allgemein.GVDatum are joined into both label and tooltip
        ' once, at build time. A later change of GVDatum does not show until GUI_Init runs again.
        WSStart.AddMenuEntry(New MenuEntryParams(mnuGruppe, 92247, "&Doku.-Pauschalen im KB-II " & Right(Allgemein.GVDatum, 4), "Auflistung älterer Akten, zu denen im KB-II " & Right(Allgemein.GVDatum, 4) & " Buchungen mit Doku.-Pauschalen existieren"))

        ' From here on the entries belong to the cash book 1 group, since mnuGruppe now refers to
        ' it.
        mnuGruppe = WSStart.AddMenuEntry(New MenuEntryParams(mnuKassenbuch, 92002, "Kassenbuch &1"))
        WSStart.AddMenuEntry(New MenuEntryParams(mnuGruppe, 92110, "&Buchungen erfassen", "Hier tragen Sie Gelder in das Kassenbuch I ein", wsIcons.eIcons.KASSENBUCH_1, , , , Keys.D1 Or Keys.Shift Or Keys.Control))
        WSStart.AddMenuEntry(New MenuEntryParams(mnuGruppe, 92120, StandardText(StringIDs.[Print]), "Kassenbuch 1 ausdrucken", wsIcons.eIcons.DRUCKER))
        WSStart.AddMenuEntry(New MenuEntryParams(mnuGruppe, 92130, "&Jahresabschluss", "Jahresabschluss Kassenbuch 1", wsIcons.eIcons.ABSCHLUSS_JAHR))

        mnuGruppe = WSStart.AddMenuEntry(New MenuEntryParams(mnuKassenbuch, 92003, "&Abschlüsse"))
        ' 82101 and 82102 lie outside the 92xxx range of their neighbours. GetMenuComponent
        ' handles both with one shared case.
        WSStart.AddMenuEntry(New MenuEntryParams(mnuGruppe, 82101, "&Monatsabschluss", "Monatsabschluss des KB-II erstellen", wsIcons.eIcons.ABSCHLUSS_MONAT, , , , , , , True))
        WSStart.AddMenuEntry(New MenuEntryParams(mnuGruppe, 92104, "&Vorablieferungen", "Hier können Sie die Vorablieferung von Gebührenanteilen vornehmen", wsIcons.eIcons.GELD, , , , , , , True))

        WSStart.AddMenuEntry(New MenuEntryParams(mnuGruppe, 82102, "Jahresabschluss KB-&2", "Jahresabschluss Kassenbuch 2", wsIcons.eIcons.ABSCHLUSS_JAHR))
        ' ID 92130 is already used in the cash book 1 group. Both entries reach the same
        ' clsKB1Abschluss case.
        WSStart.AddMenuEntry(New MenuEntryParams(mnuGruppe, 92130, "Jahresabschluss KB-&1", "Jahresabschluss Kassenbuch 1", wsIcons.eIcons.ABSCHLUSS_JAHR))
        ' The "-" entries each get their own ID, 110000 to 110004. GetMenuComponent has no case
        ' for them and returns Nothing.
        WSStart.AddMenuEntry(New MenuEntryParams(mnuGruppe, 110000, "-"))
        WSStart.AddMenuEntry(New MenuEntryParams(mnuGruppe, 92103, "&Korrektur Jahrestabelle", "Hier können Sie die Jahrestabelle bearbeiten", wsIcons.eIcons.KORREKTUR, , , , , , , True))
        ' This entry exists only if AbrechnungBKE is set when the menu is built. Switching it on
        ' later through the 92600 prompt does not add the entry until GUI_Init runs again.
        If Allgemein.Schalter.AbrechnungBKE Then WSStart.AddMenuEntry(New MenuEntryParams(mnuGruppe, 92106, "Ko&rrektur Abrechnungsdaten", "Hier können Sie die Abrechnungsdaten bearbeiten", wsIcons.eIcons.KORREKTUR))
        WSStart.AddMenuEntry(New MenuEntryParams(mnuGruppe, 110001, "-"))
        WSStart.AddMenuEntry(New MenuEntryParams(mnuGruppe, 92235, "Löschen &Info-Datenbank", , wsIcons.eIcons.LOESCHEN))
        ' Added only for SACHSENANHALT. GetMenuComponent has no case for 92237 and returns Nothing
        ' for it.
        If Allgemein.Schalter.Bundesland = eBundeslaender.SACHSENANHALT Then WSStart.AddMenuEntry(New MenuEntryParams(mnuGruppe, 92237, "Drucken von Monats-/Quartalsabschlüssen", "Erlaubt das erneute Drucken von Monats-/Quartalsabschlüssen"))
        WSStart.AddMenuEntry(New MenuEntryParams(mnuGruppe, 92238, "Meldeliste Umsatzsteuer", "Erstellt die Meldeliste für die Mehrwertsteuerberechnung", wsIcons.eIcons.ABSCHLUSS_MONAT, , , , , , , True))

        WSStart.AddMenuEntry(New MenuEntryParams(mnuKassenbuch, 110002, "-"))
        ' GetMenuComponent explicitly returns Nothing for 92415, for both this entry and its
        ' toolbar button.
        WSStart.AddMenuEntry(New MenuEntryParams(mnuKassenbuch, 92415, "&Tilgungsplan", , wsIcons.eIcons.RATENZAHLUNG))
        WSStart.AddMenuEntry(New MenuEntryParams(mnuKassenbuch, 92416, "Liste der Tilgungspl&äne", "Erzeugt Liste der Tilgungspläne", wsIcons.eIcons.ANSICHT_LISTE, , , , , , , True))
        WSStart.AddMenuEntry(New MenuEntryParams(mnuKassenbuch, 110003, "-"))
        WSStart.AddMenuEntry(New MenuEntryParams(mnuKassenbuch, 92410, "&Zahlung / Ratenzahlung", , wsIcons.eIcons.RATENZAHLUNG))
        WSStart.AddMenuEntry(New MenuEntryParams(mnuKassenbuch, 92420, "&Liste der Ratenzahlungen"))
        WSStart.AddMenuEntry(New MenuEntryParams(mnuKassenbuch, 110004, "-"))
        WSStart.AddMenuEntry(New MenuEntryParams(mnuKassenbuch, 92500, "Zahlungs&verkehr", , wsIcons.eIcons.ZAHLUNGSVERKEHR))
        WSStart.AddMenuEntry(New MenuEntryParams(mnuKassenbuch, 92105, "&Quotelung", , wsIcons.eIcons.GELD, , , , , , , True))
        WSStart.AddMenuEntry(New MenuEntryParams(mnuKassenbuch, 92600, "Ka&ssensturz", , wsIcons.eIcons.KASSENBUCH_2, , , , , , , True))
        ' The toolbar buttons reuse the menu IDs 92110, 92210, 92500 and 92415, so they resolve to
        ' the same components as the matching menu entries.
        WSStart.AddToolButton(wsToolStripItemStyle.Image, 92110, wsIcons.eIcons.KASSENBUCH_1, "Buchung im KB-1 erfassen", True, True, False, "", "", Nothing)
        WSStart.AddToolButton(wsToolStripItemStyle.Image, 92210, wsIcons.eIcons.KASSENBUCH_2, "Buchung im KB-2 erfassen", True, True, False, "", "", Nothing)

        WSStart.AddToolButton(wsToolStripItemStyle.Image, 92500, wsIcons.eIcons.ZAHLUNGSVERKEHR, "Zahlungsverkehr", True, True, False, "", "", Nothing)
        WSStart.AddToolButton(wsToolStripItemStyle.Image, 92415, wsIcons.eIcons.RATENZAHLUNG, "Tilgunsplan", True, True, False, "", "", Nothing)

    End Sub

    ''' <summary>
    ''' Each matching case creates a new instance, so no component state is carried between calls.
    ''' Unmatched IDs, and cases whose conditions fail, fall through to the final Return Nothing.
    ''' </summary>
    Public Function GetMenuComponent(ByVal ProgItem As ProgItem, ByVal Args As Dictionary(Of String, Object)) As iWSComponent Implements iWSApplicationPlugin.GetMenuComponent

        Select Case ProgItem.ID
            Case 55555
                Return New clsTestSEPA()
            Case 92416
                Return New clsListeTGP()
            Case 92110
                Return New frmKB1()
            Case 92120
                Return New KB1DruckAuswahl()
            Case 92130
                Return New clsKB1Abschluss()
            Case 92104
                Return New clsVorablieferung()
            Case 92103
                Return New clsKBIIJahresTabelle()
            Case 92106
                Return New clsEditAbrechnungen()

            Case 92210
                Return New frmKB2()
            Case 92220
                Return New KB2Druckauswahl(False, False)
            ' The view entry (92240) and the delete entry (92235) both return the same type,
            ' constructed without arguments.
            Case 92240, 92235
                Return New clsKB2InfoDB
            Case 92245
                Return New clsSearchInKB2IIInfo()
            Case 92246
                Return New clsKB2InfoStatistik()
            Case 92247
                Return New clsFindeDokuPauschale()

            Case 82101, 82102
                ' A closing component is offered only when the license is OK or
                ' LizenzIsMutterSchutz is set. Otherwise the case ends without a return and yields
                ' Nothing.
                If Allgemein.LizenzStatus = eLizenzStatus.LizenzOK Or Allgemein.LizenzIsMutterSchutz Then
                    ' Spezial-Abschlüsse
                    Select Case Allgemein.Schalter.Bundesland
                        ' For these states clsAbschluss is returned at once, without checking the
                        ' backup below. Any other state, such as SACHSENANHALT, goes on to the
                        ' backup check and then gets Nothing whatever the answer.
                        Case eBundeslaender.NRW, eBundeslaender.HESSEN, eBundeslaender.RHEINLANDPFALZ, eBundeslaender.BADENW, eBundeslaender.HAMBURG, eBundeslaender.SAARLAND, eBundeslaender.MECKPOMM, eBundeslaender.THUERINGEN, eBundeslaender.NIEDERSACHSEN, eBundeslaender.BRANDENBURG
                            Return New clsAbschluss()
                    End Select
                    ' If no current backup exists, the user is asked whether to make one now. Yes
                    ' starts program ID 99010, No does nothing, and in both cases this call still
                    ' returns Nothing.
                    If Not Allgemein.SicherungOK Then
                        Select Case WSMsgBox("Bevor Sie einen Monats- oder Jahresabschluss machen, MUSS eine aktuelle Datensicherung angefertigt werden." & vbCr & vbCr & "Möchten Sie jetzt eine Datensicherung anfertigen?", "Abschlüsse", WSMsgBoxButtons.YesNo, TDStandardIcon.Question, Nothing)
                            Case TaskDialogResult.Yes : WSStart.CallProgID(99010)
                        End Select
                    End If
                End If
            Case 92238
                Return New clsMeldelisteMwSt()
            Case 92500
                Return New clsZahlungsverkehr()
            Case 92415
                Return Nothing
            Case 92420
                Return New clsRTZListe()
            Case 92105
                Return New frmQuotelung()
            Case 92600
                ' In HAMBURG only, an unset AbrechnungBKE switch is set from the user's answer.
                ' The new value stays in Allgemein.Schalter after this call and also affects later
                ' menu builds and other code reading it.
                If Allgemein.Schalter.Bundesland = eBundeslaender.HAMBURG Then
                    If Not Allgemein.Schalter.AbrechnungBKE Then Allgemein.Schalter.AbrechnungBKE = (WSMsgBox("Der Schalter für die Abrechnung nach BKE ist nicht gesetzt. Möchten Sie das Abrechnungsverfahren jetzt einschalten?", "Abrechnungsverfahren", WSMsgBoxButtons.YesNo, TDStandardIcon.Question, Nothing) = TaskDialogResult.Yes)
                End If
                ' Without AbrechnungBKE, no cash-count component is returned. Outside HAMBURG
                ' there is no prompt first.
                If Allgemein.Schalter.AbrechnungBKE Then Return New clsKassensturzBKE()
        End Select
        Return Nothing

    End Function


    ''' <summary>
    ''' Always reports True, so loading the plugin never fails for missing requirements.
    ''' </summary>
    Public Function CheckRequirements() As Boolean Implements iWSApplicationPlugin.CheckRequirements
        Return True
    End Function

End Class
