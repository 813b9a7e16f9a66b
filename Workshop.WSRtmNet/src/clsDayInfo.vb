' Holds the display state of one day entry: text, date string, colours, bold and selection flags,
' and an optional clsTermine collection. Setting Selected also rewrites RectColor. TerminCount
' prefers the attached collection's Count over the stored number.
Imports System.Runtime.InteropServices
<ComVisible(False)>
Public Class clsDayInfo
    ''' <summary>
    ''' While this is not Nothing, it takes precedence over mTerminCount in the TerminCount getter.
    ''' </summary>
    Private mTermine As clsTermine
    Private mDateTime As String
    Private mTerminCount As Integer
    Private mText As String
    Private mBold As Boolean
    Private mSelected As Boolean
    Private mRectColor As System.Drawing.Color
    Private mForeColor As System.Drawing.Color
    Private mBackColor As System.Drawing.Color

    Public Property BackColor() As System.Drawing.Color
        Get
            Return Me.mBackColor
        End Get
        Set(ByVal Value As System.Drawing.Color)
            Me.mBackColor = Value
        End Set
    End Property

    Public Property ForeColor() As System.Drawing.Color
        Get
            Return Me.mForeColor
        End Get
        Set(ByVal Value As System.Drawing.Color)
            Me.mForeColor = Value
        End Set
    End Property

    Public Property RectColor() As System.Drawing.Color
        Get
            Return Me.mRectColor
        End Get
        Set(ByVal Value As System.Drawing.Color)
            Me.mRectColor = Value
        End Set
    End Property

    ''' <summary>
    ''' Selection drives the frame colour, so a RectColor set before Selected is lost.
    ''' </summary>
    Public Property Selected() As Boolean
        Get
            Return Me.mSelected
        End Get
        Set(ByVal Value As Boolean)
            Me.mSelected = Value
            ' True forces RectColor to black and False forces it to white. To keep a custom frame
            ' colour, set RectColor after Selected.
            If Me.mSelected Then
                Me.RectColor = System.Drawing.Color.Black
            Else
                Me.RectColor = System.Drawing.Color.White
            End If
        End Set
    End Property

    Public Property Bold() As Boolean
        Get
            Return Me.mBold
        End Get
        Set(ByVal Value As Boolean)
            Me.mBold = Value
        End Set
    End Property

    Public Property Text() As String
        Get
            Return Me.mText
        End Get
        Set(ByVal Value As String)
            Me.mText = Value
        End Set
    End Property

    ''' <summary>
    ''' The setter only stores mTerminCount. Once Termine is set, the getter returns Termine.Count
    ''' and ignores the stored value until Termine is Nothing again. Example: TerminCount = 5 while
    ''' Termine holds 2 items reads back 2.
    ''' </summary>
    Public Property TerminCount() As Integer
        Get
            If Not Me.mTermine Is Nothing Then
                Return Me.mTermine.Count
            Else
                Return Me.mTerminCount
            End If
        End Get
        Set(ByVal Value As Integer)
            Me.mTerminCount = Value
        End Set
    End Property

    ''' <summary>
    ''' Held as a String, not a Date. The brackets let the property share its name with the DateTime
    ''' type.
    ''' </summary>
    Public Property [DateTime]() As String
        Get
            Return Me.mDateTime
        End Get
        Set(ByVal Value As String)
            Me.mDateTime = Value
        End Set
    End Property

    Public Property Termine() As clsTermine
        Get
            Return Me.mTermine
        End Get
        Set(ByVal Value As clsTermine)
            Me.mTermine = Value
        End Set
    End Property
End Class
