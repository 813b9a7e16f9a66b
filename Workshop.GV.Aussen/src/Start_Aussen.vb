' Adds a print entry to the Außendienst menu through the host's menu API, and returns a new
' clsADDrucken component when the host asks for the ADDrucken program item.
Option Explicit On
Imports Workshop.GVDaten
Public Class Start_Aussen
	Implements WSRtmNet.Plugins.iWSApplicationPlugin
	Implements WSRtmNet.Plugins.iWSVB6UseablePlugin

	''' <summary>
	''' Adds item 71300 under parent 71000; SetMenuItem builds the parent item, so the child appears
	''' under that menu.
	''' </summary>
	Public Sub GUI_Init(ByRef Args As System.Collections.Generic.Dictionary(Of String, Object), Optional ByVal GUIInitType As Integer = 0) Implements WSRtmNet.Plugins.iWSApplicationPlugin.GUI_Init

		WSRtmNet.WSStart.AddMenuEntry(New WSRtmNet.MenuEntryParams(
			WSRtmNet.WSStart.SetMenuItem(71000, "&Außendienst", Nothing, -1, Nothing),
			71300, "Protokolle/Abschriften/Mitteilungen &drucken",
			"Ausgeben der im Außendienst erfassten Protokolle und Mitteilungen",
			WSRtmNet.wsIcons.eIcons.DRUCKER, "", -1, "", System.Windows.Forms.Keys.None, False, Nothing, False, Nothing))

	End Sub

	Public Function GetMenuComponent(ByVal ProgItem As WSRtmNet.ProgItem, Args As System.Collections.Generic.Dictionary(Of String, Object)) As WSRtmNet.iWSComponent Implements WSRtmNet.Plugins.iWSApplicationPlugin.GetMenuComponent
		' Each call creates a new clsADDrucken for ADDrucken; any other menu ID returns Nothing, so
		' new entries need a case here.
		Select Case CType(ProgItem.ID, Enums.ProgIDs)
			Case Enums.ProgIDs.ADDrucken : Return New clsADDrucken()
			Case Else : Return Nothing
		End Select
	End Function

	''' <summary>
	''' Always returns True, so this plugin never reports an unmet requirement.
	''' </summary>
	Public Function CheckRequirements() As Boolean Implements WSRtmNet.Plugins.iWSApplicationPlugin.CheckRequirements
		Return True
	End Function

End Class
