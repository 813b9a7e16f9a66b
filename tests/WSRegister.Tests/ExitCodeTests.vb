' This assembly names "Workshop" as its company, so WSRegister takes it for one of the program's
' components when it lies in the folder being registered.
<Assembly: Reflection.AssemblyCompany("Workshop")>

''' <summary>
''' The exit codes of WSRegister.exe, run as a process under mono on the tests' display, in a copy
''' of this folder. Its boxes are answered as a user would: keys sent to their windows.
''' -1 comes back from the process as 255.
''' </summary>
Public Class ExitCodeTests
    Implements IDisposable

    Private Kopien As New List(Of String)

    <Fact>
    Public Sub OhneWorkshopKomponente_Null()
        Dim Ordner As String = Kopie(False)
        Assert.Equal(0, Starte(Ordner, "/SILENT", False))
        Assert.False(File.Exists(Path.Combine(Ordner, "RegError.txt")))
    End Sub

    <Fact>
    Public Sub Registrieren_ScheitertOhneCOM_MinusEins()
        Dim Ordner As String = Kopie(True)
        Assert.Equal(255, Starte(Ordner, "/SILENT", False))
        Assert.Equal("WSRegister.Tests.dll", File.ReadAllText(Path.Combine(Ordner, "RegError.txt")).Trim)
    End Sub

    <Fact>
    Public Sub Deregistrieren_ScheitertOhneCOM_MinusEins()
        Dim Ordner As String = Kopie(True)
        Assert.Equal(255, Starte(Ordner, "/UNREGISTER /SILENT", False))
        Assert.Equal("WSRegister.Tests.dll", File.ReadAllText(Path.Combine(Ordner, "RegError.txt")).Trim)
    End Sub

    <Fact>
    Public Sub VB6_Regsvr32FehltHier_MinusEins()
        ' "CommonFiles - Workshop" is chosen; Mono knows no such folder, which leaves "Workshop" in
        ' the working folder.
        Dim Ordner As String = Kopie(False)
        Dim VB6Ordner As String = Path.Combine(Ordner, "Workshop")
        Directory.CreateDirectory(VB6Ordner)
        File.Copy(Path.Combine(Ordner, "WSH.dll"), Path.Combine(VB6Ordner, "WSH.dll"))
        Dim Boxen As New List(Of String)
        Assert.Equal(255, Starte(Ordner, "/VB6 /SILENT", False, Boxen))
        Assert.Equal({"Bitte auswählen"}, Boxen)
        Assert.Equal("WSH.dll", File.ReadAllText(Path.Combine(VB6Ordner, "RegError.txt")).Trim)
    End Sub

    <Fact>
    Public Sub OhneAdminRechte_MeldungUndNull()
        Dim Ordner As String = Kopie(True)
        Dim Boxen As New List(Of String)
        Assert.Equal(0, Starte(Ordner, "/SILENT", True, Boxen))
        Assert.Equal({"Komponentenregistrierung"}, Boxen)
        Assert.False(File.Exists(Path.Combine(Ordner, "RegError.txt")))
    End Sub

    ''' <summary>This test folder (WSRegister.exe and the program's DLLs) copied, with or without this assembly.</summary>
    Private Function Kopie(MitKomponente As Boolean) As String
        Dim Ziel As String = Path.Combine(Path.GetTempPath(), "WSRegister.Tests." & Guid.NewGuid.ToString("N"))
        Kopien.Add(Ziel)
        Directory.CreateDirectory(Ziel)
        For Each Datei As String In Directory.GetFiles(AppDomain.CurrentDomain.BaseDirectory)
            If MitKomponente OrElse Path.GetFileName(Datei) <> "WSRegister.Tests.dll" Then
                File.Copy(Datei, Path.Combine(Ziel, Path.GetFileName(Datei)))
            End If
        Next
        Return Ziel
    End Function

    Public Sub Dispose() Implements IDisposable.Dispose
        For Each Ordner As String In Kopien
            Directory.Delete(Ordner, True)
        Next
    End Sub

    ''' <summary>
    ''' Runs WSRegister.exe in Ordner and answers its boxes; Boxen gets their titles. OhneAdmin: an
    ''' administrator (root) runs it as nobody. Mono draws clsProgress's dialog on a thread of its
    ''' own; now and then a run with a box beside it crashes in libX11 or keeps that dialog open
    ''' after Main has returned. Such a run is repeated; its exit code never counts.
    ''' </summary>
    Private Shared Function Starte(Ordner As String, Schalter As String, OhneAdmin As Boolean, Optional Boxen As List(Of String) = Nothing) As Integer
        Dim Psi As New ProcessStartInfo("mono", "WSRegister.exe " & Schalter) With {.UseShellExecute = False, .WorkingDirectory = Ordner}
        If OhneAdmin AndAlso New Security.Principal.WindowsPrincipal(Security.Principal.WindowsIdentity.GetCurrent()).IsInRole(Security.Principal.WindowsBuiltInRole.Administrator) Then
            Psi = New ProcessStartInfo("setpriv", "--reuid=65534 --regid=65534 --clear-groups mono " & Psi.Arguments) With {.UseShellExecute = False, .WorkingDirectory = Ordner}
            If File.Exists(Environment.GetEnvironmentVariable("XAUTHORITY")) Then
                Psi.EnvironmentVariables("XAUTHORITY") = Path.Combine(Ordner, "Xauthority")
                File.Copy(Environment.GetEnvironmentVariable("XAUTHORITY"), Psi.EnvironmentVariables("XAUTHORITY"))
                Process.Start("chmod", "644 " & Psi.EnvironmentVariables("XAUTHORITY")).WaitForExit()
            End If
        End If
        If Boxen Is Nothing Then Boxen = New List(Of String)
        For Versuch As Integer = 1 To 3
            Boxen.Clear()
            Dim Code As Integer = Lauf(Psi, Boxen)
            If Code <> 134 AndAlso Code <> 139 AndAlso Code <> -2 Then Return Code
        Next
        Throw New TimeoutException("WSRegister endet nicht, nach: " & String.Join(", ", Boxen))
    End Function

    ''' <summary>One run; -2 when it has not ended after a minute.</summary>
    Private Shared Function Lauf(Psi As ProcessStartInfo, Boxen As List(Of String)) As Integer
        Dim Gesehen As New HashSet(Of IntPtr)
        Dim Anzeige As IntPtr = XOpenDisplay(Nothing)
        If Anzeige = IntPtr.Zero Then Throw New InvalidOperationException("Keine Anzeige: DISPLAY fehlt.")
        Try
            Using P As Process = Process.Start(Psi)
                Dim Ende As Date = Now.AddMinutes(1)
                Do Until P.WaitForExit(300)
                    If Now > Ende Then P.Kill() : P.WaitForExit() : Return -2
                    Dim Wurzel, Eltern, Kinder As IntPtr, Anzahl As Integer
                    XQueryTree(Anzeige, XDefaultRootWindow(Anzeige), Wurzel, Eltern, Kinder, Anzahl)
                    For I As Integer = 0 To Anzahl - 1
                        Dim Fenster As IntPtr = Marshal.ReadIntPtr(Kinder, I * IntPtr.Size)
                        Dim Name As IntPtr
                        If XFetchName(Anzeige, Fenster, Name) = 0 OrElse Name = IntPtr.Zero Then Continue For
                        Dim Titel As String = Marshal.PtrToStringAnsi(Name)
                        XFree(Name)
                        Select Case Titel
                            Case "WSRegister", "Komponentenregistrierung"
                                Taste(Anzeige, Fenster, &HFF0D) ' Return: OK
                            Case "Bitte auswählen"
                                Taste(Anzeige, Fenster, &HFF50) ' Home, Return: the first choice
                                Taste(Anzeige, Fenster, &HFF0D)
                            Case Else
                                Continue For
                        End Select
                        If Gesehen.Add(Fenster) Then Boxen.Add(Titel)
                    Next
                    If Kinder <> IntPtr.Zero Then XFree(Kinder)
                Loop
                Return P.ExitCode
            End Using
        Finally
            XCloseDisplay(Anzeige)
        End Try
    End Function

    ''' <summary>Sends a key (press and release) to an X window, as an XKeyEvent.</summary>
    Private Shared Sub Taste(Anzeige As IntPtr, Fenster As IntPtr, KeySym As Integer)
        Dim L As Integer = IntPtr.Size
        Dim Ereignis As IntPtr = Marshal.AllocHGlobal(24 * L)
        For Typ As Integer = 2 To 3 ' KeyPress, KeyRelease
            For O As Integer = 0 To 24 * L - 1 Step 4
                Marshal.WriteInt32(Ereignis, O, 0)
            Next
            Marshal.WriteInt32(Ereignis, 0, Typ)
            Marshal.WriteInt32(Ereignis, 2 * L, 1)
            Marshal.WriteIntPtr(Ereignis, 3 * L, Anzeige)
            Marshal.WriteIntPtr(Ereignis, 4 * L, Fenster)
            Marshal.WriteIntPtr(Ereignis, 5 * L, XDefaultRootWindow(Anzeige))
            Marshal.WriteInt32(Ereignis, 8 * L + 20, XKeysymToKeycode(Anzeige, New IntPtr(KeySym)))
            Marshal.WriteInt32(Ereignis, 8 * L + 24, 1)
            XSendEvent(Anzeige, Fenster, True, New IntPtr(Typ - 1), Ereignis) ' KeyPressMask 1, KeyReleaseMask 2
        Next
        XSync(Anzeige, False)
        Marshal.FreeHGlobal(Ereignis)
    End Sub

    ' A box may close between finding and answering; the X error that follows is ignored.
    Private Delegate Function XFehler(Anzeige As IntPtr, Ereignis As IntPtr) As Integer
    Private Shared ReadOnly Ignoriere As XFehler = Function(A, E) 0
    Shared Sub New()
        XSetErrorHandler(Ignoriere)
    End Sub

    <DllImport("libX11.so.6")> Private Shared Function XOpenDisplay(Name As String) As IntPtr
    End Function
    <DllImport("libX11.so.6")> Private Shared Function XCloseDisplay(Anzeige As IntPtr) As Integer
    End Function
    <DllImport("libX11.so.6")> Private Shared Function XDefaultRootWindow(Anzeige As IntPtr) As IntPtr
    End Function
    <DllImport("libX11.so.6")> Private Shared Function XQueryTree(Anzeige As IntPtr, Fenster As IntPtr, ByRef Wurzel As IntPtr, ByRef Eltern As IntPtr, ByRef Kinder As IntPtr, ByRef Anzahl As Integer) As Integer
    End Function
    <DllImport("libX11.so.6")> Private Shared Function XFetchName(Anzeige As IntPtr, Fenster As IntPtr, ByRef Name As IntPtr) As Integer
    End Function
    <DllImport("libX11.so.6")> Private Shared Function XFree(Daten As IntPtr) As Integer
    End Function
    <DllImport("libX11.so.6")> Private Shared Function XKeysymToKeycode(Anzeige As IntPtr, KeySym As IntPtr) As Byte
    End Function
    <DllImport("libX11.so.6")> Private Shared Function XSendEvent(Anzeige As IntPtr, Fenster As IntPtr, Weiter As Boolean, Maske As IntPtr, Ereignis As IntPtr) As Integer
    End Function
    <DllImport("libX11.so.6")> Private Shared Function XSync(Anzeige As IntPtr, Verwerfen As Boolean) As Integer
    End Function
    <DllImport("libX11.so.6")> Private Shared Function XSetErrorHandler(Handler As XFehler) As IntPtr
    End Function

End Class
