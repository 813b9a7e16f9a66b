' Stands in for the ActiveXControlHelpers and ComRegistration modules that Visual Studio's
' "Interop UserControl" template adds to a project: OLE colours, focus and validation for controls
' that a COM host (VB6) shows, and the registry entries that make such a control known to COM.
' Only the members that wsToolbar and VB6WSFormContainerUC call.
Imports System.Runtime.InteropServices
Imports Microsoft.Win32

<ComVisible(False)>
Friend NotInheritable Class ActiveXControlHelpers

    Private Sub New()
    End Sub

    Friend Shared Function GetOleColorFromColor(ByVal Color As Color) As Integer
        Return ColorTranslator.ToOle(Color)
    End Function

    Friend Shared Function GetColorFromOleColor(ByVal OleColor As Integer) As Color
        Return ColorTranslator.FromOle(OleColor)
    End Function

    ''' <summary>
    ''' The host took the focus away without it entering a child (UIActivate followed by
    ''' UIDeactivate), so the active child is validated as on an ordinary focus change.
    ''' </summary>
    Friend Shared Sub HandleFocus(ByVal Ctl As UserControl)
        If Ctl.ActiveControl IsNot Nothing AndAlso Not Ctl.ContainsFocus Then Ctl.Validate()
    End Sub

    ''' <summary>
    ''' ValidationHandler runs whenever the control or a child below it loses the focus, also for
    ''' children added later.
    ''' </summary>
    Friend Shared Sub WireUpHandlers(ByVal Ctl As Control, ByVal ValidationHandler As EventHandler)
        If Ctl Is Nothing Then Return
        AddHandler Ctl.LostFocus, ValidationHandler
        AddHandler Ctl.ControlAdded, Sub(sender As Object, e As ControlEventArgs) WireUpHandlers(e.Control, ValidationHandler)
        For Each Child As Control In Ctl.Controls
            WireUpHandlers(Child, ValidationHandler)
        Next
    End Sub
End Class

<ComVisible(False)>
Friend Module ComRegistration
    ''' <summary>
    ''' OLEMISC_RECOMPOSEONRESIZE, CANTLINKINSIDE, INSIDEOUT, ACTIVATEWHENVISIBLE and
    ''' SETCLIENTSITEFIRST.
    ''' </summary>
    Private Const MISCSTATUS As Integer = 1 Or 16 Or 128 Or 256 Or 131072

    ''' <summary>
    ''' Marks the class registered by regasm as an ActiveX control (HKCR\CLSID\{guid}).
    ''' </summary>
    Friend Sub RegisterControl(ByVal t As Type, ByVal BitmapID As Integer)
        Dim Major As Integer, Minor As Integer
        Try
            Using Key As RegistryKey = Registry.ClassesRoot.CreateSubKey("CLSID\" & t.GUID.ToString("B"))
                Key.CreateSubKey("Control").Close()
                Key.CreateSubKey("MiscStatus").SetValue("", MISCSTATUS.ToString)
                Key.CreateSubKey("ToolboxBitmap32").SetValue("", t.Assembly.Location & ", " & BitmapID.ToString)
                Key.CreateSubKey("TypeLib").SetValue("", Marshal.GetTypeLibGuidForAssembly(t.Assembly).ToString("B"))
                Marshal.GetTypeLibVersionForAssembly(t.Assembly, Major, Minor)
                Key.CreateSubKey("Version").SetValue("", Major & "." & Minor)
            End Using
        Catch ex As Exception
            Throw New ComRegistrationException("ComRegisterFunction failed for " & t.FullName, ex)
        End Try
    End Sub

    Friend Sub UnregisterControl(ByVal t As Type)
        Try
            Registry.ClassesRoot.DeleteSubKeyTree("CLSID\" & t.GUID.ToString("B"), False)
        Catch ex As Exception
            Throw New ComRegistrationException("ComUnregisterFunction failed for " & t.FullName, ex)
        End Try
    End Sub
End Module
