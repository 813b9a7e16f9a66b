''' <summary>
''' Holds release-note data. A clsOneVersion keeps its Datum and Versionsnummer as strings and owns
''' four clsChanges lists: Neuerungen, Verbesserungen, Korrekturen and Anpassungen. It creates all
''' four in its constructor, so they are set from construction until disposal clears them.
''' NumberOfChanges adds up their counts. A clsOneChange is a read-only record of a programme ID,
''' Thema and Text.
''' </summary>
<System.Runtime.InteropServices.ComVisible(False)> _
Public Class clsOneChange
  Inherits WSDispose

  Private Sub clsOneChange_DisposeWS() Handles Me.DisposeWS

  End Sub

  Public Sub New(ProgrammID As Integer, Thema As String, Text As String)
    mProgrammID = ProgrammID
    mThema = Thema
    mText = Text
  End Sub

  Private ReadOnly mProgrammID As Integer
  Public ReadOnly Property ProgrammID() As Integer
    Get
      Return mProgrammID
    End Get
  End Property

  Private ReadOnly mThema As String
  Public ReadOnly Property Thema() As String
    Get
      Return mThema
    End Get
  End Property

  Private ReadOnly mText As String
  Public ReadOnly Property Text() As String
    Get
      Return mText
    End Get
  End Property
End Class

<System.Runtime.InteropServices.ComVisible(False)> _
Public Class clsOneVersion
  Inherits WSDispose

  ''' <summary>
  ''' After this handler runs, the four list properties return Nothing, so neither they nor
  ''' NumberOfChanges should be read afterwards.
  ''' </summary>
  Private Sub clsOneVersion_DisposeWS() Handles Me.DisposeWS
    myNeuerungen = Nothing
    myVerbesserungen = Nothing
    myKorrekturen = Nothing
    myAnpassungen = Nothing
  End Sub

  Public Sub New(Datum As String, Versionsnummer As String)
    mDatum = Datum
    mVersionsNummer = Versionsnummer
    myNeuerungen = New clsChanges()
    myVerbesserungen = New clsChanges()
    myKorrekturen = New clsChanges()
    myAnpassungen = New clsChanges()
  End Sub

  Private ReadOnly mDatum As String
  Public ReadOnly Property Datum() As String
    Get
      Return mDatum
    End Get
  End Property

  Private ReadOnly mVersionsNummer As String
  Public ReadOnly Property Versionsnummer() As String
    Get
      Return mVersionsNummer
    End Get
  End Property

  Public ReadOnly Property Neuerungen() As clsChanges
    Get
      Return myNeuerungen
    End Get
  End Property
  Private myNeuerungen As clsChanges

  Public ReadOnly Property Verbesserungen() As clsChanges
    Get
      Return myVerbesserungen
    End Get
  End Property
  Private myVerbesserungen As clsChanges

  Public ReadOnly Property Anpassungen() As clsChanges
    Get
      Return myAnpassungen
    End Get
  End Property
  Private myAnpassungen As clsChanges

  Public ReadOnly Property Korrekturen() As clsChanges
    Get
      Return myKorrekturen
    End Get
  End Property
  Private myKorrekturen As clsChanges

  ''' <summary>
  ''' Adds the Count of the four lists; for example 2 Neuerungen, 1 Verbesserung, 0 Korrekturen and
  ''' 3 Anpassungen give 6.
  ''' </summary>
  Public ReadOnly Property NumberOfChanges() As Integer
    Get
      Return myVerbesserungen.Count + myNeuerungen.Count + myKorrekturen.Count + myAnpassungen.Count
    End Get
  End Property
End Class
