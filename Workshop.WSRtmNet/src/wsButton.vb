''' <summary>
''' A Windows Forms button that adds four read/write properties, each held in a private field; the
''' values are only stored and returned, and nothing in this class acts on them.
''' </summary>
Public Class wsButton
    Inherits System.Windows.Forms.Button

    Private mTooltipText As String
    Private mHelpContextID As Integer
    Private mTag1 As String
    Private mObject As Object

    ''' <summary>
    ''' Tag1 is separate from the inherited Tag property and is Nothing until assigned.
    ''' </summary>
    Public Property Tag1() As String
        Get
            Return mTag1
        End Get

        Set(ByVal Value As String)
            mTag1 = Value
        End Set
    End Property

    ''' <summary>
    ''' The brackets are needed because Object is a Visual Basic keyword.
    ''' </summary>
    Public Property [Object]() As Object
        Get
            Return mObject
        End Get

        Set(ByVal Value As Object)
            mObject = Value
        End Set
    End Property

    ''' <summary>
    ''' This is 0 until assigned.
    ''' </summary>
    Public Property HelpContextID() As Integer
        Get
            Return mHelpContextID
        End Get

        Set(ByVal Value As Integer)
            mHelpContextID = Value
        End Set
    End Property

    Public Property TooltipText() As String
        Get
            Return mTooltipText
        End Get

        Set(ByVal Value As String)
            mTooltipText = Value
        End Set
    End Property

End Class
