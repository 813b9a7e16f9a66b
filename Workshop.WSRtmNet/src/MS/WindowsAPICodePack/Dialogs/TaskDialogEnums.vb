Namespace MS.WindowsAPICodePack.Dialogs
    ''' <summary>
    ''' Identifies one of the standard buttons that can be displayed via TaskDialog. The values
    ''' equal the TaskDialogResult a click on the button gives.
    ''' </summary>
    <Flags>
    <System.Runtime.InteropServices.ComVisible(False)>
    Public Enum TaskDialogStandardButtons
        None = 0
        Ok = &H1
        Yes = &H2
        No = &H4
        Cancel = &H8
        Retry = &H10
        Close = &H20
    End Enum

    ''' <summary>
    ''' The native button IDs (IDOK ... IDCLOSE) that DefaultButtonIndex takes for a standard button.
    ''' </summary>
    <System.Runtime.InteropServices.ComVisible(False)>
    Public Enum TaskDialogDefaultID
        IDOk = 1
        IDCancel = 2
        IDRetry = 4
        IDYes = 6
        IDNo = 7
        IDClose = 8
    End Enum

    ''' <summary>
    ''' Specifies the options for expand/collapse sections in dialogs.
    ''' </summary>
    <System.Runtime.InteropServices.ComVisible(False)>
    Public Enum TaskDialogExpandedDetailsLocation
        Hide
        ExpandContent
        ExpandFooter
    End Enum

    ''' <summary>
    ''' Sets the state of a task dialog progress bar.
    ''' </summary>
    <System.Runtime.InteropServices.ComVisible(False)>
    Public Enum TaskDialogProgressBarState
        None = 0
        Normal = 1
        [Error] = 2
        Paused = 3
        Marquee = 4
    End Enum
End Namespace
