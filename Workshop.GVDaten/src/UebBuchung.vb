' UebBuchung carries a document number, recipient address, KB number, amount and note as plain
' properties with no checks, and owns the Adresse it holds.
Option Explicit On

Imports Workshop.WSRtmNet

Public Class UebBuchung
  Inherits WSDispose

  Private mDRNr As String
  Private mEmpfaenger As Adresse
  Private mKBNur As Integer
  Private mBetrag As Double
  Private mVermerk As String

  Public Property Vermerk() As String
    Get
      Return mVermerk
    End Get
    Set(value As String)
      mVermerk = value
    End Set
  End Property

  Public Property Betrag() As Double
    Get
      Return mBetrag
    End Get
    Set(value As Double)
      mBetrag = value
    End Set
  End Property

  Public Property KBNr() As Integer
    Get
      Return mKBNur
    End Get
    Set(value As Integer)
      mKBNur = value
    End Set
  End Property

  Public Property Empfaenger() As Adresse
    Get
      Return mEmpfaenger
    End Get
    Set(value As Adresse)
      mEmpfaenger = value
    End Set
  End Property

  Public Property DRNr() As String
    Get
      Return mDRNr
    End Get
    Set(value As String)
      mDRNr = value
    End Set
  End Property

  ''' <summary>
  ''' Disposing the booking also disposes the recipient address, so one Adresse must not be shared
  ''' with another object still in use.
  ''' </summary>
  Private Sub UebBuchung_DisposeWS() Handles MyBase.DisposeWS
    mEmpfaenger?.Dispose()
    mEmpfaenger = Nothing
  End Sub

End Class
