Namespace MS.WindowsAPICodePack.Dialogs
    ''' <summary>
    ''' Defines the argument for TaskDialog.Closing event.
    ''' </summary>
    <System.Runtime.InteropServices.ComVisible(False)> _
    Public Class TaskDialogClosingEventArgs
        Inherits System.ComponentModel.CancelEventArgs
        ''' <summary>
        ''' Initializes a new instance of a <see cref="TaskDialogClosingEventArgs "/>
        ''' </summary>
        Public Sub New()
            ' no-op
        End Sub

        ''' <summary>
        ''' Gets or sets the result of the TaskDialog.Closing event. Assigning a 
        ''' <see cref="TaskDialogResult"/> value to this property sets the dialog 
        ''' results to the assigned value.
        ''' </summary>
        Public Property TaskDialogResult() As TaskDialogResult
            Get
                Return m_TaskDialogResult
            End Get
            Set(ByVal value As TaskDialogResult)
                m_TaskDialogResult = value
            End Set
        End Property
        ''' <summary>
        ''' Holds the enum's zero value until a handler or the dialog assigns a result.
        ''' </summary>
        Private m_TaskDialogResult As TaskDialogResult

        ''' <summary>
        ''' Gets the custom result of the TaskDialog.Closing event. When a custom 
        ''' button or radio button is clicked this property is set to corresponding 
        ''' value of the raised common button or radio button.
        ''' </summary>
        Public Property CustomButton() As String
            Get
                Return m_CustomButton
            End Get
            Set(ByVal value As String)
                m_CustomButton = value
            End Set
        End Property
        ''' <summary>
        ''' Nothing until assigned. Set this together with TaskDialogResult when a custom button
        ''' closes the dialog.
        ''' </summary>
        Private m_CustomButton As String

    End Class

End Namespace
