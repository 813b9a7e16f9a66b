Imports System.Reflection

''' <summary>
''' A stand-in program of stubs/ (a service that the program reaches over the network), started by a
''' test with mono on 127.0.0.1 and stopped when the test ends.
''' </summary>
Public Class StandIn
    Implements IDisposable

    Private ReadOnly P As Process
    Private ReadOnly Ausgabe As New Text.StringBuilder
    Private ReadOnly Bereit As New Threading.ManualResetEventSlim

    ''' <summary>A port on 127.0.0.1 that nothing listens on.</summary>
    Public Shared Function FreierPort() As Integer
        Dim L As New Net.Sockets.TcpListener(Net.IPAddress.Loopback, 0)
        L.Start()
        FreierPort = CType(L.LocalEndpoint, Net.IPEndPoint).Port
        L.Stop()
    End Function

    ''' <summary>Starts stubs/Name/bin/Debug/Name.exe and waits until it says that it listens.</summary>
    Public Sub New(Name As String, Argument As String)
        ' The test assembly is in tests/GVDaten.Tests/bin.
        Dim Wurzel As String = Path.GetFullPath(Path.Combine(Path.GetDirectoryName(Assembly.GetExecutingAssembly.Location), "..", "..", ".."))
        Dim Exe As String = Path.Combine(Wurzel, "stubs", Name, "bin", "Debug", Name & ".exe")
        P = New Process With {.StartInfo = New ProcessStartInfo("mono", """" & Exe & """ " & Argument) With {
            .UseShellExecute = False, .RedirectStandardOutput = True, .RedirectStandardError = True,
            .WorkingDirectory = Path.GetDirectoryName(Exe)}}
        AddHandler P.OutputDataReceived, AddressOf Zeile
        AddHandler P.ErrorDataReceived, AddressOf Zeile
        P.Start()
        P.BeginOutputReadLine()
        P.BeginErrorReadLine()
        If Not Bereit.Wait(60000) Then
            Dispose()
            Throw New InvalidOperationException(Name & " did not start: " & Protokoll)
        End If
    End Sub

    Private Sub Zeile(sender As Object, e As DataReceivedEventArgs)
        If e.Data Is Nothing Then Exit Sub
        SyncLock Ausgabe
            Ausgabe.AppendLine(e.Data)
        End SyncLock
        If e.Data.Contains("listening") Then Bereit.Set()
    End Sub

    ''' <summary>What the stand-in printed so far.</summary>
    Public ReadOnly Property Protokoll As String
        Get
            SyncLock Ausgabe
                Return Ausgabe.ToString
            End SyncLock
        End Get
    End Property

    Public Sub Dispose() Implements IDisposable.Dispose
        Try
            If Not P.HasExited Then P.Kill()
            P.WaitForExit(10000)
        Catch ex As InvalidOperationException
        End Try
    End Sub
End Class
