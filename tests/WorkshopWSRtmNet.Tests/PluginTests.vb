Imports System.Reflection
Imports Workshop.WSRtmNet.Plugins

''' <summary>The loader of frmMain.InitPlugins: every DLL in the Plugins folder of the program.</summary>
Public Class PluginTests

    <Fact>
    Public Sub GetGlobalPlugins_FindetPluginImOrdnerPlugins()
        ' The program's folder is the runner's; the Plugins folder is made and removed here.
        Dim Ordner As String = Path.Combine(Application.StartupPath, "Plugins")
        Dim Neu As Boolean = Not Directory.Exists(Ordner)
        Dim Dateien As String() = {Path.Combine(Ordner, "WSTestPlugin.dll"), Path.Combine(Ordner, "WSH.dll")}
        Dim Hier As String = Path.GetDirectoryName(Assembly.GetExecutingAssembly.Location)
        Try
            Directory.CreateDirectory(Ordner)
            File.Copy(Path.Combine(Hier, "Plugin", "WSTestPlugin.dll"), Dateien(0), True)
            ' A DLL without a plug-in class is passed over.
            File.Copy(Path.Combine(Hier, "WSH.dll"), Dateien(1), True)
            Dim Gefunden As WSPlugin() = PluginModule.GetGlobalPlugins()
            Assert.NotNull(Gefunden)
            Dim P As WSPlugin = Assert.Single(Gefunden)
            Assert.Equal("TestPlugin", P.Plugin.GetType.Name)
            Assert.Equal("WSTestPlugin.dll", P.Name)
        Finally
            For Each D As String In Dateien
                If File.Exists(D) Then File.Delete(D)
            Next
            If Neu AndAlso Directory.Exists(Ordner) Then Directory.Delete(Ordner)
        End Try
    End Sub

End Class
