' Holds the range, position and state of a task dialog progress bar. Each setter first calls
' CheckPropertyChangeAllowed with the property name, then stores the value, then calls
' ApplyPropertyChange with the same name. The Minimum and Maximum setters move the other values
' along, so that after any property set Minimum ≤ Value ≤ Maximum holds.
Namespace MS.WindowsAPICodePack.Dialogs
    ''' <summary>
    ''' Provides a visual representation of the progress of a long running operation.
    ''' </summary>
    <System.Runtime.InteropServices.ComVisible(False)>
    Public Class TaskDialogProgressBar
        Inherits DialogControl

        Private mMinimum As Integer
        ''' <summary>
        ''' A bar made with the parameterless constructor has the range 0 to 100 and Value 0.
        ''' </summary>
        Private mMaximum As Integer = 100
        Private mValue As Integer
        Private mState As TaskDialogProgressBarState = TaskDialogProgressBarState.Normal

        Public Sub New()
        End Sub

        ''' <summary>
        ''' Stores the three numbers as given, without the range checks the setters make.
        ''' </summary>
        Public Sub New(ByVal minimum As Integer, ByVal maximum As Integer, ByVal value As Integer)
            mMinimum = minimum
            mMaximum = maximum
            mValue = value
        End Sub

        Public Property Minimum() As Integer
            Get
                Return mMinimum
            End Get
            Set(ByVal value As Integer)
                CheckPropertyChangeAllowed("Minimum")
                ' Minimum may not be negative. Raising it pulls Maximum and Value up with it: from
                ' 0..100 with Value 20, Minimum 150 gives 150..150 with Value 150.
                If value < 0 Then Throw New ArgumentOutOfRangeException("value")
                mMinimum = value
                If mMaximum < value Then mMaximum = value
                If mValue < value Then mValue = value
                ApplyPropertyChange("Minimum")
            End Set
        End Property

        Public Property Maximum() As Integer
            Get
                Return mMaximum
            End Get
            Set(ByVal value As Integer)
                CheckPropertyChangeAllowed("Maximum")
                ' Maximum may not go below Minimum. Lowering it clamps Value: Value 80 becomes 50
                ' when Maximum is set to 50.
                If value < mMinimum Then Throw New ArgumentOutOfRangeException("value")
                mMaximum = value
                If mValue > value Then mValue = value
                ApplyPropertyChange("Maximum")
            End Set
        End Property

        ''' <summary>
        ''' Must lie between Minimum and Maximum.
        ''' </summary>
        Public Property Value() As Integer
            Get
                Return mValue
            End Get
            Set(ByVal value As Integer)
                CheckPropertyChangeAllowed("Value")
                ' Both bounds are inclusive: in the range 0..100, both 0 and 100 are accepted and
                ' 101 throws.
                If value < mMinimum OrElse value > mMaximum Then Throw New ArgumentOutOfRangeException("value")
                mValue = value
                ApplyPropertyChange("Value")
            End Set
        End Property

        Public Property State() As TaskDialogProgressBarState
            Get
                Return mState
            End Get
            Set(ByVal value As TaskDialogProgressBarState)
                CheckPropertyChangeAllowed("State")
                mState = value
                ApplyPropertyChange("State")
            End Set
        End Property
    End Class
End Namespace
