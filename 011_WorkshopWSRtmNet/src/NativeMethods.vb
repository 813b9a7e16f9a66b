Imports System.Runtime.InteropServices

<ComVisible(False)>
Public Module NativeMethods

    ''' <summary>
    ''' Returns the number of characters copied, without the terminator. Size must not exceed the
    ''' StringBuilder capacity.
    ''' </summary>
    <DllImport("kernel32.dll", EntryPoint:="GetPrivateProfileString", CharSet:=CharSet.Unicode, SetLastError:=True)>
    Friend Function GetPrivateProfileString(ByVal AppName As String, ByVal KeyName As String, ByVal DefaultText As String, ByVal ReturnedString As System.Text.StringBuilder, ByVal Size As Integer, ByVal FileName As String) As Integer
    End Function

    ''' <summary>
    ''' Every caller passing the same name gets the same ID; zero means failure.
    ''' </summary>
    <DllImport("user32.dll", EntryPoint:="RegisterWindowMessage", CharSet:=CharSet.Unicode)>
    Friend Function RegisterWindowMessage(ByVal MessageName As String) As Integer
    End Function

    ''' <summary>
    ''' False means failure; SetLastError makes the reason readable through
    ''' Marshal.GetLastWin32Error.
    ''' </summary>
    <DllImport("user32.dll", EntryPoint:="PostMessage", CharSet:=CharSet.Unicode, SetLastError:=True)>
    Friend Function PostMessage(ByVal hWnd As IntPtr, ByVal Msg As Integer, ByVal wParam As IntPtr, ByVal lParam As IntPtr) As Boolean
    End Function

End Module
