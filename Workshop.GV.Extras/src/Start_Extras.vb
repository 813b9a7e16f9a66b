' Registers the Extras menu and the program items that open its tools, then maps each item ID to a
' new component. GUI_Init creates menu 99000 and adds its entries, plus the backup and restore
' items, which have no menu entry. GetMenuComponent builds a fresh component on every call. It
' returns Nothing for any ID it does not handle. CheckRequirements sets no conditions for loading.
Imports Workshop.WSRtmNet
Imports Workshop.WSRtmNet.Plugins
Imports System.Collections.Generic
Imports Workshop.GVDaten


Public Class Start_Extras
	Implements iWSApplicationPlugin
	Implements iWSVB6UseablePlugin


	''' <summary>Initiiert das Laden des Extras Plugins</summary>
	''' <param name="GUIInitType">0: Ladevorgang, 1: Sprachwechsel</param>
	Public Sub GUI_Init(ByRef Args As System.Collections.Generic.Dictionary(Of String, Object), _
	Optional ByVal GUIInitType As Integer = 0) Implements Plugins.iWSPlugin.GUI_Init

		' SetMenuItem returns the menu item, and every AddMenuEntry below takes it as the parent,
		' so this call must come first.
		Dim extras = WSStart.SetMenuItem(99000, "E&xtras", Nothing, 92000, Nothing)

		WSStart.AddMenuEntry(New MenuEntryParams(extras, 99021, "Datens&icherung/Rückspeicherung", "Vollständige Sicherung/Rückspeicherung eines Datenbestandes", wsIcons.eIcons.SAFE, "", -1, "", Keys.None, False, Nothing, False, Nothing))
		WSStart.AddMenuEntry(New MenuEntryParams(extras, 99007, "&Gerichtsadressen", "", wsIcons.eIcons.BIBLIOTHEK, "", -1, "", Keys.None, False, Nothing, True, Nothing))
		WSStart.AddMenuEntry(New MenuEntryParams(extras, 99114, "Aufr&äumen alter Daten", "Alle nicht mehr erforderlichen Daten werden gelöscht", wsIcons.eIcons.DATENBESTAENDE_AUFRAEUMEN, "", -1, "", Keys.None, False, Nothing, True, Nothing))
		WSStart.AddMenuEntry(New MenuEntryParams(extras, 99017, "&Nummernanpassung", "Setzt Dienstregister, Kassenbücher, Überweisungs- oder Lastschriftenlisten zurück", wsIcons.eIcons.KORREKTUR, "", -1, "", Keys.None, False, Nothing, True, Nothing))
		WSStart.AddMenuEntry(New MenuEntryParams(extras, 99016, "&Lagerbuch", "Zeigt das aktuelle Lagerbuch an", wsIcons.eIcons.KOFFER, "", -1, "", Keys.None, False, Nothing, False, Nothing))
		WSStart.AddMenuEntry(New MenuEntryParams(extras, 99202, "Gerichts&-AZ bearbeiten", "Aktenzeichen der Gerichte bearbeiten", wsIcons.eIcons.DIENSTREGISTER_BEARBEITEN, "", -1, "", Keys.None, False, Nothing, True, Nothing))
		' The map and phone entries are the only ones here with a command string ("/Object:Adresse
		' /Function:…") and a keyboard shortcut (Ctrl+M, Ctrl+T).
		WSStart.AddMenuEntry(New MenuEntryParams(extras, 99200, "Zeige in Karte", "aktuelle Adresse in Karte zeigen", wsIcons.eIcons.ADRESSE_AUF_KARTE, "/Object:Adresse /Function:Map", -1, "", Keys.Control Or Keys.M, False, Nothing, False, Nothing))
		WSStart.AddMenuEntry(New MenuEntryParams(extras, 99201, "Suche Telefonnummer", "sucht zur aktuellen Adresse die Telefonnummer", wsIcons.eIcons.Telefon, "/Object:Adresse /Function:Tel", -1, "", Keys.Control Or Keys.T, False, Nothing, False, Nothing))
		WSStart.AddMenuEntry(New MenuEntryParams(extras, 99106, "Adressen aus Register hinz&ufügen", "Mit dieser Funktion werden Adressen aus dem Dienstregister zur Adressdatenbank hinzugefügt", wsIcons.eIcons.Adressbuch, "", -1, "", Keys.None, False, Nothing, False, Nothing))
		WSStart.AddMenuEntry(New MenuEntryParams(extras, 99110, "Suche nach EV-/&Insolvenz-Daten in Stammadressen", "Durchsucht die Stammadressen nach abgegebenen EV's bzw. Insolvenzen", wsIcons.eIcons.SCHULDNER_SUCHEN, "", -1, "", Keys.None, False, Nothing, False, Nothing))
		WSStart.AddMenuEntry(New MenuEntryParams(extras, 99020, "Dokumentensicherung", "", wsIcons.eIcons.DOKUMENTENMANAGEMENT, "", -1, "", Keys.None, False, Nothing, False, Nothing))


		' This entry passes -1 instead of a wsIcons value; it leads to frmTest through ExtrasTest
		' in GetMenuComponent.
		WSStart.AddMenuEntry(New MenuEntryParams(extras, 99299, "Test", "", -1, "", -1, "", Keys.None, False, Nothing, False, Nothing))

		' Backup (99010) and restore (99011) have no menu entry; Workshop.GV.KB and clsCleanUp start them with
		' CallProgID, which finds this plug-in through their program items.
		WSStart.AddProgItem(New ProgItemParams(99010, "Datensicherung"))
		WSStart.AddProgItem(New ProgItemParams(99011, "Rückspeicherung"))

	End Sub
	Public Function GetMenuComponent(ByVal ProgItem As WSRtmNet.ProgItem, ByVal Args As System.Collections.Generic.Dictionary(Of String, Object)) As WSRtmNet.iWSComponent Implements WSRtmNet.Plugins.iWSApplicationPlugin.GetMenuComponent

		' Each branch returns a new instance, so two calls with the same ID open two independent
		' components.
		Select Case ProgItem.ID
			Case Enums.ProgIDs.ExtrasLagerbuch
				Return New clsLagerbuch
			Case Enums.ProgIDs.ExtrasNummernAnpassung
				Return New clsNummernAnpassung
			' 99010 (backup) and 99011 (restore), which Workshop.GV.KB and clsCleanUp call, run the same wizard.
			Case Enums.ProgIDs.ExtrasBackupRestore, Enums.ProgIDs.ExtrasSicherung, Enums.ProgIDs.ExtrasRueckSpeicherung
				Return New clsDatensicherung
			Case Enums.ProgIDs.ExtrasDokuSicherung
				Return New clsDokuSicherung
			Case Enums.ProgIDs.ExtrasGerichte
				Return New frmGerichtsAdresse
			Case Enums.ProgIDs.ExtrasAufraeumen
				Return New clsCleanUp
			Case Enums.ProgIDs.ExtrasAdressenHinzu
				Return New clsAdressSupplement
			Case Enums.ProgIDs.ExtrasSucheEVInso
				Return New clsSearchEVInso
			Case Enums.ProgIDs.ExtrasTest
				Return New frmTest
			Case Enums.ProgIDs.ExtrasGerichtsAZBearbeiten
				Return New clsEditGerichtsAZ
			' The three IDs share clsMapAdress and are told apart only by what is in Args. With
			' ExtrasMapAdress, the user's own address is added as "Start". Dictionary.Add throws
			' if Args already holds a "Start" key.
			Case Enums.ProgIDs.ExtrasMapAdress, Enums.ProgIDs.ExtrasFindTelephone, Enums.ProgIDs.ExtrasGeoPosition
				If ProgItem.ID = Enums.ProgIDs.ExtrasMapAdress Then
					Args.Add("Start", GVDaten.Allgemein.Anwender.Adresse)
				End If
				Return New clsMapAdress

		End Select

		' Reached by every ID that no Case handles, and by nothing else, since every Case returns.
		Return Nothing

	End Function

	''' <summary>
	''' Always returns True, so this plug-in never reports a missing requirement.
	''' </summary>
	Public Function CheckRequirements() As Boolean Implements iWSApplicationPlugin.CheckRequirements
		Return True
	End Function
End Class
