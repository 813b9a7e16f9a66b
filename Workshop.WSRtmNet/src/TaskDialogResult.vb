Imports System.Runtime.InteropServices

''' <summary>
''' Values are distinct powers of two, but no Flags attribute is applied.
''' </summary>
<ComVisible(False)> _
Public Enum TaskDialogResult
    [None] = 0
    Ok = 1
    Yes = 2
    No = 4
    Cancel = 8
    Retry = 16
    Close = 32
    Ignore = 64
    [Continue] = 128
    CustomButtonClicked = 256
    ''' <summary>
    ''' Bit that WSMsgBox adds to the result when the footer check box was ticked.
    ''' </summary>
    tdcVerificationFlagChecked = 2048
End Enum
