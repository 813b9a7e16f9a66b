' Stand-in for the vendor's update server and homepage that Workshop.WSRtmNet's clsInternet and WSStart ask
' (FindHomePage: redirect.txt, support.ini; CheckWSSettings: <prog_id>/wssettings.ini; the update
' wizard: the files support.ini names; TouchCountFile: <PROG_ID>.count; <PROG_ID>.demo). It answers
' GET with the file of that path from its folder (200 with Content-Length and Date, as wininet
' reads them), and 404 where there is none.
' Start: mono UpdateServer.exe [port] [folder]   (default 8089 and the www folder next to it;
' listens on 127.0.0.1). The program finds it through [URL] Update=http://127.0.0.1:8089 in
' <RuntimeDataDir>/GV/wssettings.ini.
Imports System.IO
Imports System.Net

Module UpdateServer
    Sub Main(args As String())
        Dim Port As Integer = If(args.Length > 0, CInt(args(0)), 8089)
        Dim Root As String = Path.GetFullPath(If(args.Length > 1, args(1), Path.Combine(AppDomain.CurrentDomain.BaseDirectory, "www")))
        Dim Listener As New HttpListener
        Listener.Prefixes.Add("http://127.0.0.1:" & Port & "/")
        Listener.Start()
        Console.WriteLine("UpdateServer stand-in on http://127.0.0.1:" & Port & "/ serving " & Root)
        Do
            Dim Context As HttpListenerContext = Listener.GetContext()
            Dim Datei As String = Path.GetFullPath(Path.Combine(Root, Uri.UnescapeDataString(Context.Request.Url.AbsolutePath).TrimStart("/"c)))
            ' Names compare without case, as the Windows server the program knows does.
            If Not File.Exists(Datei) AndAlso Directory.Exists(Path.GetDirectoryName(Datei)) Then
                Datei = If(Directory.GetFiles(Path.GetDirectoryName(Datei)).FirstOrDefault(Function(F) String.Equals(Path.GetFileName(F), Path.GetFileName(Datei), StringComparison.OrdinalIgnoreCase)), Datei)
            End If
            With Context.Response
                If Datei.StartsWith(Root) AndAlso File.Exists(Datei) Then
                    Dim Inhalt As Byte() = File.ReadAllBytes(Datei)
                    .StatusCode = 200
                    .ContentLength64 = Inhalt.Length
                    .OutputStream.Write(Inhalt, 0, Inhalt.Length)
                Else
                    .StatusCode = 404
                    .ContentLength64 = 0
                End If
                Console.WriteLine(.StatusCode & " " & Context.Request.Url.AbsolutePath)
                .Close()
            End With
        Loop
    End Sub
End Module
