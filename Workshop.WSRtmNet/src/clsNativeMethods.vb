' Declares Win32 entry points from user32 and GDI32 as shared functions, plus an exception type
' raised around COM registration. Every import sets SetLastError, so after a failed call the Win32
' error code can be read through Marshal.GetLastWin32Error.
Option Explicit On

Imports System.Runtime.InteropServices

''' <summary> Declaration of common Windows APIs </summary>
Friend Class clsNativeMethods
    ''' <summary>
    ''' The high-order bit of the returned Short is set while the key is down, so the result is
    ''' negative for a pressed key.
    ''' </summary>
    <DllImport("user32", EntryPoint:="GetKeyState", ExactSpelling:=True, CharSet:=CharSet.Ansi, SetLastError:=True)>
    Public Shared Function GetKeyState(ByVal ByValnVirtKey As Integer) As Short
    End Function

    ''' <summary>
    ''' ExactSpelling stops the runtime from adding an A or W suffix, so the ANSI name must be
    ''' spelled out here.
    ''' </summary>
    <DllImport("user32", EntryPoint:="SendMessageA", ExactSpelling:=True, CharSet:=CharSet.Ansi, SetLastError:=True)>
    Friend Shared Function SendMessage(ByVal hWnd As IntPtr, ByVal msg As Integer, ByVal wParam As Int32, ByRef lParam As Win32.FORMATRANGE) As Int32
    End Function
    ''' <summary>
    ''' Returns the previous mapping mode, or zero on failure.
    ''' </summary>
    <DllImport("Gdi32", EntryPoint:="SetMapMode", ExactSpelling:=True, CharSet:=CharSet.Ansi, SetLastError:=True)>
    Friend Shared Function SetMapMode(ByVal hDC As IntPtr, ByVal nMapMode As clsPDF.eGDIMappingModes) As Int32
    End Function

    ''' <summary>
    ''' Passing IntPtr.Zero for lpSize skips returning the previous extent.
    ''' </summary>
    <DllImport("Gdi32", EntryPoint:="SetWindowExtEx", ExactSpelling:=True, CharSet:=CharSet.Ansi, SetLastError:=True)>
    Friend Shared Function SetWindowExtEx(ByVal hDC As IntPtr, ByVal nX As Int32, ByVal nY As Int32, ByVal lpSize As IntPtr) As Int32
    End Function

    ''' <summary>
    ''' Returns the previous background mode, or zero on failure.
    ''' </summary>
    <DllImport("Gdi32", EntryPoint:="SetBkMode", ExactSpelling:=True, CharSet:=CharSet.Ansi, SetLastError:=True)>
    Friend Shared Function SetBkMode(ByVal hDC As IntPtr, ByVal nBkMode As Int32) As Int32
    End Function

    <DllImport("Gdi32", EntryPoint:="GetDeviceCaps", ExactSpelling:=True, CharSet:=CharSet.Ansi, SetLastError:=True)>
    Friend Shared Function GetDeviceCaps(ByVal hDC As IntPtr, ByVal nIndex As clsPDF.eGDIDeviceCaps) As Int32
    End Function

    ''' <summary>
    ''' Together with the window extent, this sets the logical-to-device scaling used by the
    ''' isotropic and anisotropic mapping modes.
    ''' </summary>
    <DllImport("Gdi32", EntryPoint:="SetViewportExtEx", ExactSpelling:=True, CharSet:=CharSet.Ansi, SetLastError:=True)>
    Friend Shared Function SetViewportExtEx(ByVal hDC As IntPtr, ByVal nX As Int32, ByVal nY As Int32, ByVal lpSize As IntPtr) As Int32
    End Function
End Class

''' <summary>Exception is thrown during ComRegistration</summary>
<Serializable, ComVisible(False)>
Public Class ComRegistrationException
    Inherits Exception

    ''' <summary>Creates a new instance of ComRegistrationException</summary>
    Public Sub New()
        'Leer
    End Sub

    ''' <summary>Creates a new instance of ComRegistrationException</summary>
    ''' <param name="message">Message, which describes the exception</param>
    ''' <param name="inner">Inner exception on which this exception is based on</param>
    Public Sub New(ByVal message As String, ByVal inner As Exception)
        ' Keeps the causing exception available as InnerException.
        MyBase.New(message, inner)
    End Sub
End Class
