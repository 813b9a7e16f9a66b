' Declares a checker that validates a control's value and returns messages, plus a settings
' contract holding options, an error message and a description.
Imports System.Runtime.InteropServices

<ComVisible(False)>
Public Interface iValidChecker
    Sub Dispose()
    Function iValidChecker_Check(ByVal Ctrl As Control, ByVal Wert As String) As Declarations.eValidResult
    ReadOnly Property iValidChecker_ErrorMsg() As String
    ReadOnly Property iValidChecker_Msg() As String
End Interface

<ComVisible(False)> _
Public Interface iValidStd
    Property Options() As Int32
    Property ErrorMsg() As String
    Property Description() As String
End Interface
