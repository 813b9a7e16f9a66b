Imports System.Net

''' <summary>clsInternet.Download, with which the start fetches wssettings.ini from the update server, in the German locale.</summary>
Public Class InternetTests

    <Fact>
    Public Sub Download_HoltDieDateiMitIhremDatum()
        ' The server's answer carries its Date header in English, as HTTP has it (test.sh runs with LANG=de_DE.UTF-8).
        Dim Port As Integer = New Random().Next(20000, 30000)
        Dim Server As New HttpListener
        Server.Prefixes.Add("http://127.0.0.1:" & Port & "/")
        Server.Start()
        Dim Antwort As Threading.Tasks.Task = Server.GetContextAsync().ContinueWith(
            Sub(K)
                Dim Inhalt As Byte() = Text.Encoding.ASCII.GetBytes("[URL]" & vbCrLf & "Update=http://127.0.0.1:" & Port & vbCrLf)
                K.Result.Response.AddHeader("Date", Date.UtcNow.ToString("r"))
                K.Result.Response.ContentLength64 = Inhalt.Length
                K.Result.Response.OutputStream.Write(Inhalt, 0, Inhalt.Length)
                K.Result.Response.Close()
            End Sub)
        Dim Datei As String = Path.Combine(Path.GetTempPath, "wssettings-" & Port & ".ini")
        Try
            Assert.True(New clsInternet().Download("http://127.0.0.1:" & Port & "/gv/wssettings.ini", Datei, False, 0, False) > 0)
            Assert.Contains("Update=http://127.0.0.1:" & Port, File.ReadAllText(Datei))
        Finally
            Server.Close()
            File.Delete(Datei)
        End Try
    End Sub

End Class
