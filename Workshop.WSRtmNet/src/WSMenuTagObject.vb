''' <summary>
''' Data attached to one menu entry. Only NachfolgendeProgID and Sorted can change after
''' construction.
''' </summary>
Class WSMenuTagObject
#Region " already defined"
    ''' <summary>
    ''' ProgID des Objekts
    ''' </summary>
    Private ReadOnly mProgID As Integer
#End Region

#Region "clearly defined"
    Public Sub New(ProgID As Integer, Owner As Object, PositionHinterProgID As Integer, Optional Args As String = Nothing, Optional IconID As Integer = -1)
        ' Tag text is the ProgID, followed by a NUL char and Args only when Args is non-empty.
        ' ProgID 42 with Args "x" gives "42" & vbNullChar & "x"; with Args Nothing or "" it gives
        ' "42".
        mProgID = ProgID
        NewIntern(ProgID.ToString() & If(Args?.Length > 0, vbNullChar & Args, ""), Owner, PositionHinterProgID, IconID)
    End Sub
    Public Sub New(TagText As String, Owner As Object, PositionHinterProgID As Integer)
        ' This overload passes IconID 0, not the -1 default of the other constructor.
        NewIntern(TagText, Owner, PositionHinterProgID, 0)
    End Sub

    Private Sub NewIntern(TagText As String, Owner As Object, PositionHinterProgID As Integer, IconID As Integer)
        mOwner = Owner
        mTagText = TagText
        mPositionHinterProgID = PositionHinterProgID
        mIconID = IconID
    End Sub

    ''' <summary>
    ''' wird mit den TagText versorgt, damit die Struktur besser zu Programmieren ist 
    ''' </summary>
    Private mTagText As String
    ''' <summary>
    ''' wird mit einer Referenz versorgt, damit das gesamte Objekt besser zu Programmieren ist 
    ''' </summary>
    Private mOwner As Object
    ''' <summary>
    ''' Postion des Tags im Menu
    ''' </summary>
    Private mPositionHinterProgID As Integer = -1
    ''' <summary>
    ''' Postion des Tags im Menu
    ''' </summary>
    Private mNachfolgendeProgID As Integer = -1
    ''' <summary>
    ''' Both constructors overwrite this value, so -1 only holds if another constructor is added.
    ''' </summary>
    Private mIconID As Integer = -1
    Private mSorted As Boolean


    Public ReadOnly Property TagText As String
        Get
            Return mTagText
        End Get
    End Property
    Public ReadOnly Property Owner As Object
        Get
            Return mOwner
        End Get
    End Property
    ''' <summary>
    ''' gibt die Position des  hinterher folgenden Objekts an
    ''' </summary>
    Public ReadOnly Property HinterProgID As Integer
        Get
            Return mPositionHinterProgID
        End Get
    End Property

    ''' <summary>
    ''' gibt die Position des  hinterher folgenden Objekts an
    ''' </summary>
    Public Property NachfolgendeProgID As Integer
        Get
            ' Starts at -1 until a caller sets it.
            Return mNachfolgendeProgID
        End Get
        Set(value As Integer)
            mNachfolgendeProgID = value
        End Set
    End Property

    Public ReadOnly Property ProgID As Integer
        Get
            Return mProgID
        End Get
    End Property

    Public ReadOnly Property IconID As Integer
        Get
            Return mIconID
        End Get
    End Property

    ''' <summary>
    ''' gibt an, ob das Element nach seinem TagText sortiert wurde
    ''' </summary>
    Public Property Sorted As Boolean
        Get
            Return mSorted
        End Get
        Set(value As Boolean)
            mSorted = value
        End Set
    End Property

#End Region

End Class
