' Minimal application plug-in for the loader tests: it implements the plug-in interface and does
' no work, so the loader can find the class in its DLL and create it.
Imports Workshop.WSRtmNet
Imports Workshop.WSRtmNet.Plugins

''' <summary>A plug-in as the Start_* parts are, for the loader test.</summary>
Public Class TestPlugin
    Implements iWSApplicationPlugin

    Public Sub GUI_Init(ByRef Args As Dictionary(Of String, Object), Optional GUIInitType As Integer = 0) Implements iWSPlugin.GUI_Init
    End Sub

    Public Function GetMenuComponent(ProgItem As ProgItem, Args As Dictionary(Of String, Object)) As iWSComponent Implements iWSPlugin.GetMenuComponent
        Return Nothing
    End Function

    Public Function CheckRequirements() As Boolean Implements iWSPlugin.CheckRequirements
        Return True
    End Function
End Class
