' Holds one clsKonto record as plain data: every property is a String that passes straight to and
' from its private field, so nothing is validated, parsed or normalised here.
Option Strict Off
Option Explicit On

Public Class clsKonto
    Private mBIC As String
    Public Property BIC() As String
        Get
            Return mBIC
        End Get
        Set(ByVal Value As String)
            mBIC = Value
        End Set
    End Property
    ''' <summary>
    ''' No length or checksum test is made, and a value that was never assigned reads back as
    ''' Nothing.
    ''' </summary>
    Private mIBAN As String
    Public Property IBAN() As String
        Get
            Return mIBAN
        End Get
        Set(ByVal Value As String)
            mIBAN = Value
        End Set
    End Property
    Private mKontoart As String
    Public Property Kontoart() As String
        Get
            Return mKontoart
        End Get
        Set(ByVal Value As String)
            mKontoart = Value
        End Set
    End Property
    Private mKontoinhaber As String
    Public Property Kontoinhaber() As String
        Get
            Return mKontoinhaber
        End Get
        Set(ByVal Value As String)
            mKontoinhaber = Value
        End Set
    End Property
    ''' <summary>
    ''' Stored as text, so callers must convert it before any arithmetic or comparison, and with
    ''' Option Strict Off that conversion may happen implicitly.
    ''' </summary>
    Private mKontostand As String
    Public Property Kontostand() As String
        Get
            Return mKontostand
        End Get
        Set(ByVal Value As String)
            mKontostand = Value
        End Set
    End Property
End Class
