Imports Microsoft.Win32

''' <summary>
''' The values of a key of the program under HKEY_CURRENT_USER\Software\Workshop (Mono keeps them in
''' files of the user), as they were before a test: put back as they were when the test ends.
''' </summary>
Public Class Registerwerte
    Implements IDisposable

    Private ReadOnly Schluessel As String
    Private ReadOnly Werte As New Dictionary(Of String, Object)

    Public Sub New(Unterschluessel As String)
        Schluessel = "Software\Workshop\" & Unterschluessel
        Using K As RegistryKey = Registry.CurrentUser.OpenSubKey(Schluessel)
            If K IsNot Nothing Then
                For Each N As String In K.GetValueNames
                    Werte(N) = K.GetValue(N)
                Next
            End If
        End Using
    End Sub

    Public Sub Dispose() Implements IDisposable.Dispose
        Using K As RegistryKey = Registry.CurrentUser.CreateSubKey(Schluessel)
            For Each N As String In K.GetValueNames
                If Not Werte.ContainsKey(N) Then K.DeleteValue(N)
            Next
            For Each W In Werte
                K.SetValue(W.Key, W.Value)
            Next
        End Using
    End Sub
End Class
