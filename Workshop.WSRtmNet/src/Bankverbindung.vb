' Holds one bank account (IBAN, BIC, bank name, holder) and builds display text from it: a
' one-line summary, the IBAN in blocks of four, and the bank code of a German IBAN. The fields
' start empty or as passed to a constructor, and they are set to Nothing when the base raises
' DisposeWS. The readers use Len, which counts Nothing as zero, so they work either way.
Imports System.Text

<System.Runtime.InteropServices.ComVisible(False)> _
Public Class Bankverbindung
    Inherits WSDispose

    Private mIBAN As String
    Private mBIC As String
    Private mBank As String
    Private mKontoInhaber As String

    ''' <summary>
    ''' Joins bank, IBAN and BIC with single spaces and returns empty only when all three are empty;
    ''' the holder is not included, and a missing part keeps its spaces, so a lone BIC "X" gives two
    ''' spaces followed by "X".
    ''' </summary>
    Public Function bu() As String
        Dim res As String = String.Empty
        If Len(mBank) + Len(mIBAN) + Len(mBIC) > 0 Then
            res = mBank & " " & mIBAN & " " & mBIC
        End If
        Return res
    End Function

    Public Function ProperIBAN() As String
        If Len(mIBAN) > 0 Then
            Dim i As Integer
            Dim sb As New StringBuilder
            ' Steps through the IBAN four characters at a time; Math.Min keeps the last Substring
            ' in range, so 22 characters give five blocks of four and one of two.
            For i = 0 To mIBAN.Length - 1 Step 4
                If i > 0 Then
                    sb.Append(" ")
                End If
                sb.Append(mIBAN.Substring(i, Math.Min(4, mIBAN.Length - i)))
            Next
            Return sb.ToString
        Else
            Return String.Empty
        End If
    End Function

    Public Property KontoInhaber As String
        Get
            Return mKontoInhaber
        End Get
        Set(value As String)
            mKontoInhaber = value
        End Set
    End Property
    Public Property Bank As String
        Get
            Return mBank
        End Get
        Set(value As String)
            mBank = value
        End Set
    End Property
    Public Property BIC As String
        Get
            Return mBIC
        End Get
        Set(value As String)
            mBIC = value
        End Set
    End Property
    Public Property IBAN As String
        Get
            Return mIBAN
        End Get
        Set(value As String)
            mIBAN = value
        End Set
    End Property
    Public ReadOnly Property BLZ As String
        Get
            ' Takes characters 5 to 12, the eight places after the country code and check digits,
            ' and accepts DE in either case.
            If Len(mIBAN) >= 12 Then
                If Left(IBAN, 2).ToUpper = "DE" Then
                    ' An IBAN that starts with DE but has fewer than 12 characters gives
                    ' an empty result.
                    Return mIBAN.Substring(4, 8)
                End If
            End If
            Return String.Empty
        End Get
    End Property
    Public Sub New()
        MyBase.New()
        mIBAN = String.Empty
        mBIC = String.Empty
        mBank = String.Empty
    End Sub
    Public Sub New(ByVal IBAN As String, ByVal BIC As String, ByVal Bank As String, ByVal KontoInhaber As String)
        MyBase.New()
        mIBAN = String.Empty
        mBIC = String.Empty
        mBank = String.Empty
        mIBAN = IBAN
        mBIC = BIC
        mBank = Bank
        mKontoInhaber = KontoInhaber
    End Sub
    Public Sub New(ByVal IBAN As String, ByVal BIC As String, ByVal Bank As String)
        MyBase.New()
        mIBAN = String.Empty
        mBIC = String.Empty
        mBank = String.Empty
        mIBAN = IBAN
        mBIC = BIC
        mBank = Bank
    End Sub

    ''' <summary>
    ''' Runs when the base raises DisposeWS and drops all four strings; Cancel is not changed.
    ''' </summary>
    Private Sub Bankverbindung_DisposeWS(ByVal sender As Object, ByRef Cancel As Boolean) Handles Me.DisposeWS
        mIBAN = Nothing
        mBIC = Nothing
        mBank = Nothing
        mKontoInhaber = Nothing
    End Sub

    Public Interface IBankverbindung
        Function ProperIBAN() As String
        Function Bankverbindung() As String
        Property Bank As String
        Property IBAN As String
        Property BIC As String
        Property KontoInhaber As String
    End Interface


End Class
