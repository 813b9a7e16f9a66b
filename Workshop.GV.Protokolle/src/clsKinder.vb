' Holds one clsKind record as plain data: each public property reads and writes only its own
' private field, with no checks, conversions or side effects. Callers may therefore set and read
' the properties in any order.
Option Strict Off
Option Explicit On

Public Class clsKind
    ''' <summary>
    ''' Boolean fields such as this one start as False until a caller sets them.
    ''' </summary>
    Private mEigenesEinkommen As Boolean
    Public Property EigenesEinkommen() As Boolean
        Get
            Return mEigenesEinkommen
        End Get
        Set(ByVal Value As Boolean)
            mEigenesEinkommen = Value
        End Set
    End Property
    ''' <summary>
    ''' Kept as text rather than a Date, so any string is stored and returned unchanged, and the
    ''' value stays Nothing until it is assigned.
    ''' </summary>
    Private mGeburtsdatum As String
    Public Property Geburtsdatum() As String
        Get
            Return mGeburtsdatum
        End Get
        Set(ByVal Value As String)
            mGeburtsdatum = Value
        End Set
    End Property
    ''' <summary>
    ''' Also text rather than a number, so no format or range is enforced here, and no code here
    ''' links this value to EigenesEinkommen.
    ''' </summary>
    Private mHöheEinkommen As String
    Public Property HöheEinkommen() As String
        Get
            Return mHöheEinkommen
        End Get
        Set(ByVal Value As String)
            mHöheEinkommen = Value
        End Set
    End Property
    Private mLebtImHaushalt As Boolean
    Public Property LebtImHaushalt() As Boolean
        Get
            Return mLebtImHaushalt
        End Get
        Set(ByVal Value As Boolean)
            mLebtImHaushalt = Value
        End Set
    End Property
    Private mName As String
    Public Property Name() As String
        Get
            Return mName
        End Get
        Set(ByVal Value As String)
            mName = Value
        End Set
    End Property
    Private mPLZOrt As String
    Public Property PLZOrt() As String
        Get
            Return mPLZOrt
        End Get
        Set(ByVal Value As String)
            mPLZOrt = Value
        End Set
    End Property
    Private mStrasseNr As String
    Public Property StrasseNr() As String
        Get
            Return mStrasseNr
        End Get
        Set(ByVal Value As String)
            mStrasseNr = Value
        End Set
    End Property
End Class
