' Builds this plugin's menu entries under two parent menus and maps each entry's numeric ID to the
' component that runs it. GUI_Init creates each menu item with an ID. GetMenuComponent later
' receives the chosen item and switches on that same ID to construct the matching component,
' handing the argument dictionary to some of them. An entry opens something only if its ID appears
' in both methods; any other ID yields Nothing.
Imports System.Windows.Forms
Imports Workshop.WSRtmNet.WSStart
Imports Workshop.WSRtmNet
Imports Workshop.WSRtmNet.Plugins

Public Class Start_Funktionen
    Implements iWSApplicationPlugin
    Implements iWSVB6UseablePlugin

    Public Sub GUI_Init(ByRef Args As System.Collections.Generic.Dictionary(Of String, Object), Optional GUIInitType As Integer = 0) Implements iWSApplicationPlugin.GUI_Init
        ' SetMenuItem returns the parent item that every following AddMenuEntry attaches to until
        ' mnuParent is reassigned. In WinForms menu text, "&" marks the next letter as the access
        ' key.
        Dim mnuParent As ToolStripMenuItem = SetMenuItem(96000, "Rec&hnen", , 95000)
        ' The second MenuEntryParams argument is the ID that GetMenuComponent switches on, so
        ' changing it here also requires changing the matching Case.
        AddMenuEntry(New MenuEntryParams(mnuParent, 96715, "S&traßenstatistik", "Erzeugt eine Straßenstatistik", wsIcons.eIcons.ANWENDERSTAMM))
        AddMenuEntry(New MenuEntryParams(mnuParent, 96723, "Liste der e&rledigten Zwangsvollstreckungen", "Erzeugt eine Liste der erledigten Zwangsvollstreckungen", wsIcons.eIcons.ANWENDERSTAMM))
        AddMenuEntry(New MenuEntryParams(mnuParent, 96730, "Geschäftsbelastung GV 12 neu", "Erzeugt eine Tabelle mit den Statistikkennziffern ab 2025", wsIcons.eIcons.ANWENDERSTAMM))
        AddMenuEntry(New MenuEntryParams(mnuParent, 96740, "Personalbedarfsberechnung", "Erzeugt eine Tabelle einer Personalbedarfsberechnung", wsIcons.eIcons.ANSICHT_LISTE))
        AddMenuEntry(New MenuEntryParams(mnuParent, 96716, "Liste der nicht erledigten &ZV's"))
        ' Keys flags are combined with Or, so this entry also opens with Ctrl+Alt+P.
        AddMenuEntry(New MenuEntryParams(mnuParent, 96600, "Auslagen&pauschale", "Hier können Sie zu einer oder mehreren Gebühren die Auslagenpauschale ermitteln", -1, , , , Keys.Control Or Keys.Alt Or Keys.P, , , False))
        ' This ID maps to DR.frmDRList opened with the tour plan list type rather than to a
        ' separate class.
        AddMenuEntry(New MenuEntryParams(mnuParent, 93075, "&Tourenplan"))

        ' mnuParent is reassigned, so every entry from here to the end of the method, including
        ' the EMA, StA, deletion list and EGVP note entries, is placed under this second parent.
        mnuParent = SetMenuItem(97000, "&Drucken", , 96000)
        AddMenuEntry(New MenuEntryParams(mnuParent, 97901, "E&inlieferungsliste Post-ZU", "Druckt eine Einlieferungsliste für Post-ZU's", , , , , , , , , "Einlieferungsliste Post-ZU"))
        AddMenuEntry(New MenuEntryParams(mnuParent, 97300, "Rückseiten der Post-ZUs vordrucken", "Hier können Sie für den Einsatz auf Druckern ohne Duplexeinrichtung die Post-ZUs vorbereiten durch Druck der Rückseite", wsIcons.eIcons.DRUCKER))
        AddMenuEntry(New MenuEntryParams(mnuParent, 97400, "GV 1&3 drucken", "Druck eines Protokolls GV 13", wsIcons.eIcons.ANSICHT_LISTE, , , , , , , False))
        AddMenuEntry(New MenuEntryParams(mnuParent, 93118, "Eingangsbest&ätigung", "Erzeugt die Eingangsbestätigung", , , , , , , , , "Empfangsbekenntnis"))
        ' This ID and 93121 on the next line both construct the same clsPDFKeyword component, so
        ' the two entries reach identical code.
        AddMenuEntry(New MenuEntryParams(mnuParent, 93122, "PDFKeyword auslesen"))
        AddMenuEntry(New MenuEntryParams(mnuParent, 93121, "PDFKeyword erstellen"))
        AddMenuEntry(New MenuEntryParams(mnuParent, 911121, "DR-Übergabe XJustiz-Format", "Übergabe von Akten im XJustiz-Format", wsIcons.eIcons.AKTE_UEBERNEHMEN))
        AddMenuEntry(New MenuEntryParams(mnuParent, 911131, "DR-Übernahme", "DR-Übernahme", wsIcons.eIcons.AKTE_UEBERNEHMEN))
        AddMenuEntry(New MenuEntryParams(mnuParent, 911141, "Bestätigung DR-Übernahme erzeugen", "Bestätigung DR-Übernahme erzeugen", wsIcons.eIcons.AKTE_UEBERNEHMEN))
        AddMenuEntry(New MenuEntryParams(mnuParent, 911151, "Bestätigung DR-Übernahme einlesen", "Bestätigung DR-Übernahme einlesen", wsIcons.eIcons.AKTE_UEBERNEHMEN))
        AddMenuEntry(New MenuEntryParams(mnuParent, 911161, "EGVP-Nachricht &weiterleiten", "Leitet eine komplette EGVP-Nachricht oder Dateien daraus weiter", wsIcons.eIcons.EGVP))

        AddMenuEntry(New MenuEntryParams(mnuParent, 91218, "Anfrage EMA", "Anfrage an Melderegister", wsIcons.eIcons.UNBEKANNTE_PERSON))
        AddMenuEntry(New MenuEntryParams(mnuParent, 910080, "Assistent Anfrage StA", , wsIcons.eIcons.NACHRICHT, , , , , , , False))
        AddMenuEntry(New MenuEntryParams(mnuParent, 91009, "&Vorgemerkte Löschungen", "Zeigt die Löschliste an", wsIcons.eIcons.ANSICHT_LISTE))
        AddMenuEntry(New MenuEntryParams(mnuParent, 911162, "EGVP-Notiz", "Drucken von Notizen zu einer EGVP-Nachricht", wsIcons.eIcons.ANWENDERSTAMM))
    End Sub

    Public Function GetMenuComponent(ByVal ProgItem As WSRtmNet.ProgItem, ByVal Args As Generic.Dictionary(Of String, Object)) As iWSComponent Implements iWSApplicationPlugin.GetMenuComponent
        Dim KennzifferArray(5), KlartextArray(5) As String

        ' Each Case returns a fresh component instance, so nothing is shared between two openings
        ' of the same menu entry.
        Select Case ProgItem.ID


            Case 96723
                Return New clsErledigteZVs
            Case 96730
                Return New clsGV12
            Case 911162
                Return New clsEGVPNotiz
            Case 91009
                Return New clsLoeschliste

            Case 910080
                Return New clsPrintAnfrageStA
            Case 96715
                'Straßenauswertung

                Return New clsStrassenauswertung
            Case 96740
                'Personalbedarfsberechnung

                Return New clsPersonalbedarfsberechnung
            Case 96716
                'Nicht erledigte ZV's drucken
                Return New clsNichtErledigteZV
            Case 96600
                Return New clsRechnenKV716
            Case 93075
                Return New DR.frmDRList(DR.frmDRList.eDRListTyp.elstTourenplan)
            Case 97901
                Return New clsEinlieferungsliste
            Case 97300
                Return New clsPostZURueckseite
            Case 97400
                Return New clsGV13
            Case 93118
                Return New clsEmpfangsbekenntnis
            ' GVDaten.clsDatenTransfer serves four IDs; only this one constructs it without the
            ' argument dictionary, while the other three pass Args unchanged.
            Case 911121
                Return New GVDaten.clsDatenTransfer
            Case 911131
                ' DR-Übernahme
                Return New GVDaten.clsDatenTransfer(Args)

            Case 911141
                'DR-Übernahmebestätigung erzeugen
                Return New GVDaten.clsDatenTransfer(Args)

            Case 911151
                'DR-Übernahmebestätigung einlesen
                Return New GVDaten.clsDatenTransfer(Args)
            Case 91218
                ' When IstIde is true, a fixed file number is inserted under "Akte" before the
                ' component is built. Dictionary.Add throws if the caller already supplied that
                ' key.
                If IstIde Then
                    Args.Add("Akte", "000125")
                End If
                Return New clsAnfrageEMA(Args)
            Case 911161
                ' Nothing is passed instead of Args: the calling screen's arguments (Verzeichnis, SafeID,
                ' Betreff) reach the component through GoParams.Args.
                Return New clsEGVPWeiterleiten(Nothing)

            Case 93121, 93122
                Return New clsPDFKeyword

        End Select

        ' Every ID registered in GUI_Init has a Case above, so this line is reached only for IDs
        ' that this plugin did not register.
        Return Nothing
    End Function

    ''' <summary>
    ''' Returns True unconditionally, so the plugin never reports unmet requirements.
    ''' </summary>
    Public Function CheckRequirements() As Boolean Implements iWSApplicationPlugin.CheckRequirements
        Return True
    End Function
End Class
