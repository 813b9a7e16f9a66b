Imports Microsoft.Win32

''' <summary>
''' Values match the Win32 system error codes, so they compare directly with
''' Marshal.GetLastWin32Error.
''' </summary>
Public Class ErrorConstant
   Public Const ERROR_NOT_SUPPORTED As Integer = 50        ' Request is not supported.
   Public Const ERROR_SUCCESS As Integer = &H0&
End Class
