' Checks that the about box's system-information button starts whatever program the Path value of
' the MSInfo registry key names. The test writes a shell script that touches a marker file and
' points the registry value at it. It then drives the form on its own STA thread, where a timer
' records and closes any other form that opens. Finally it waits for the marker file and puts the
' registry key back as it found it.
Imports System.Threading

''' <summary>frmAbout, the info box of ?-Info.</summary>
Public Class AboutTests

    ''' <summary>"Systeminfo" starts the program that the registry names as the system information (MSInfo, Path).</summary>
    <Fact>
    Public Sub Systeminfo_StartetDasProgrammAusDerRegistry()
        Const Schluessel As String = "SOFTWARE\Microsoft\Shared Tools\MSInfo"
        Dim Ordner As String = Path.Combine(Path.GetTempPath(), "GVSysInfo" & Guid.NewGuid.ToString("N"))
        Directory.CreateDirectory(Ordner)
        Dim Gestartet As String = Path.Combine(Ordner, "gestartet.txt")
        Dim Programm As String = Path.Combine(Ordner, "msinfo.sh")
        File.WriteAllText(Programm, "#!/bin/sh" & vbLf & "touch """ & Gestartet & """" & vbLf)
        Process.Start("chmod", "+x """ & Programm & """").WaitForExit()
        ' Kept so that the Finally block deletes the whole key only when the test created it, and
        ' otherwise removes just the Path value.
        Dim Neu As Boolean = Microsoft.Win32.Registry.LocalMachine.OpenSubKey(Schluessel) Is Nothing
        Using K As Microsoft.Win32.RegistryKey = Microsoft.Win32.Registry.LocalMachine.CreateSubKey(Schluessel)
            K.SetValue("Path", Programm)
        End Using
        Dim Meldung As String = Nothing
        Dim Fehler As Exception = Nothing
        ' WinForms needs an STA thread with a message loop. Exceptions are kept in Fehler so the
        ' test thread can assert on them after Join.
        Dim UI As New Thread(
            Sub()
                Try
                    Using F As New frmAbout
                        F.Show()
                        ' A message box instead of the program is noted and closed.
                        Dim Uhr As New Windows.Forms.Timer With {.Interval = 200}
                        AddHandler Uhr.Tick,
                            Sub()
                                For Each M As Form In Application.OpenForms.Cast(Of Form).ToList
                                    If M IsNot F Then
                                        Meldung = M.Text
                                        M.Close()
                                    End If
                                Next
                            End Sub
                        Uhr.Start()
                        ' If the click shows a modal message box, the timer's tick notes its
                        ' caption and closes it, so the click returns and Meldung fails the
                        ' assertion below.
                        CType(F.Controls.Find("cmdSysinfo", True).Single, Button).PerformClick()
                        Uhr.Dispose()
                    End Using
                Catch ex As Exception
                    Fehler = ex
                End Try
            End Sub)
        UI.IsBackground = True
        UI.SetApartmentState(ApartmentState.STA)
        Try
            UI.Start()
            Assert.True(UI.Join(30000), "Der Aufruf ist nicht fertig geworden.")
            Assert.Null(Fehler)
            ' The script can finish after the click has returned, so the marker file is polled for
            ' up to 10 seconds before the assertions.
            Dim Ende As Date = Now.AddSeconds(10)
            Do Until File.Exists(Gestartet) OrElse Now > Ende
                Thread.Sleep(100)
            Loop
            Assert.Null(Meldung)
            Assert.True(File.Exists(Gestartet))
        Finally
            If Neu Then
                Microsoft.Win32.Registry.LocalMachine.DeleteSubKeyTree(Schluessel)
            Else
                Using K As Microsoft.Win32.RegistryKey = Microsoft.Win32.Registry.LocalMachine.OpenSubKey(Schluessel, True)
                    K.DeleteValue("Path", False)
                End Using
            End If
            Directory.Delete(Ordner, True)
        End Try
    End Sub

End Class
