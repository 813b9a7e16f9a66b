Namespace MS.WindowsAPICodePack.Dialogs
    ''' <summary>
    ''' A custom button of a TaskDialog. A button whose ID is below 9 closes the dialog like a native
    ''' one (result CustomButtonClicked); from 9 on a click only raises Click.
    ''' </summary>
    <System.Runtime.InteropServices.ComVisible(False)>
    Public Class TaskDialogButton
        Inherits DialogControl

        Private mText As String
        Private mEnabled As Boolean = True
        Private mDefault As Boolean

        Public Event Click As EventHandler

        Public Sub New()
        End Sub

        Public Sub New(ByVal ID As Integer, ByVal Text As String)
            Me.ID = ID
            mText = Text
        End Sub

        Public Property Text() As String
            Get
                Return mText
            End Get
            Set(ByVal value As String)
                CheckPropertyChangeAllowed("Text")
                mText = value
                ApplyPropertyChange("Text")
            End Set
        End Property

        Public Property Enabled() As Boolean
            Get
                Return mEnabled
            End Get
            Set(ByVal value As Boolean)
                CheckPropertyChangeAllowed("Enabled")
                mEnabled = value
                ApplyPropertyChange("Enabled")
            End Set
        End Property

        ''' <summary>
        ''' The button has the focus when the dialog opens, unless the dialog's DefaultButtonIndex
        ''' names another one.
        ''' </summary>
        Public Property [Default]() As Boolean
            Get
                Return mDefault
            End Get
            Set(ByVal value As Boolean)
                CheckPropertyChangeAllowed("Default")
                mDefault = value
                ApplyPropertyChange("Default")
            End Set
        End Property

        Friend Sub RaiseClickEvent()
            RaiseEvent Click(Me, EventArgs.Empty)
        End Sub

        Public Overrides Function ToString() As String
            Return If(mText, String.Empty)
        End Function
    End Class
End Namespace
