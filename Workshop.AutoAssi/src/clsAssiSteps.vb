Imports Workshop.WSRtmNet
Imports Workshop.WSRtmNet.clsRtm

''' <summary>
''' One step of a wizard. It is read from the AssiSchritte row that matches AssiID and Seite, and
''' its data elements are loaded through clsAssiData.
''' </summary>
Public Class clsAssiSteps

#Region "Properties"

  ''' <summary>
  ''' Gibt die AssiID aus Klasse AssiDefinition zurück
  ''' </summary>
  ''' <value></value>
  ''' <returns></returns>
  ''' <remarks></remarks>
  Public ReadOnly Property AssiID As Integer
    Get
      Return mAssiID
    End Get
  End Property

  ''' <summary>
  ''' Die Schrittnummer
  ''' </summary>
  ''' <value></value>
  ''' <returns></returns>
  ''' <remarks></remarks>
  Public Property Seite As Integer
    Get
      Return mSeite
    End Get
    Set(value As Integer)
      mSeite = value
    End Set
  End Property
  Private ReadOnly mAssiID As Integer
  Private mSeite As Integer

  ''' <summary>
  ''' Der Schrittname
  ''' </summary>
  ''' <value></value>
  ''' <returns></returns>
  ''' <remarks></remarks>
  Public Property Titel As String
    Get
      Return mTitel
    End Get
    Set(value As String)
      mTitel = value
    End Set
  End Property
  Private mTitel As String

  ''' <summary>
  ''' Die Windowsvariable des Schritts
  ''' </summary>
  ''' <value></value>
  ''' <returns></returns>
  ''' <remarks></remarks>
  Public Property SchrittName As String
    Get
      Return mSchrittName
    End Get
    Set(value As String)
      mSchrittName = value
    End Set
  End Property
  Private mSchrittName As String

  ''' <summary>
  ''' Ein Hilfetext zum Schritt
  ''' </summary>
  ''' <value></value>
  ''' <returns></returns>
  ''' <remarks></remarks>
  Public Property Hilfe As String
    Get
      Return mHilfe
    End Get
    Set(value As String)
      mHilfe = value
    End Set
  End Property
  Private mHilfe As String

  ''' <summary>
  ''' Falls Tabstrip genutzt wird, der Tabtitel des Tabs der Seite
  ''' </summary>
  ''' <value></value>
  ''' <returns></returns>
  ''' <remarks></remarks>
  Public Property MainTitle As String
    Get
      Return mMainTitle
    End Get
    Set(value As String)
      mMainTitle = value
    End Set
  End Property
  Private mMainTitle As String

  ''' <summary>
  ''' Falls Tabstrip genutzt wird, die Vordergrundfarbe des Tabtitels
  ''' </summary>
  ''' <value></value>
  ''' <returns></returns>
  ''' <remarks></remarks>
  Public Property MainTitleForeColor As Color
    Get
      Return mMainTitleForeColor
    End Get
    Set(value As Color)
      mMainTitleForeColor = value
    End Set
  End Property
  Private mMainTitleForeColor As Color

  ''' <summary>
  ''' Falls Tabstrip genutzt wird, die Hintergrundfarbe des Tabtitels
  ''' </summary>
  ''' <value></value>
  ''' <returns></returns>
  ''' <remarks></remarks>
  Public Property MainTitleBackcolor As Color
    Get
      Return mMainTitleBackcolor
    End Get
    Set(value As Color)
      mMainTitleBackcolor = value
    End Set
  End Property
  Private mMainTitleBackcolor As Color

  ''' <summary>
  ''' Gibt die Anzahl der Elemente des Schritts zurück
  ''' </summary>
  ''' <value></value>
  ''' <returns></returns>
  ''' <remarks></remarks>
  Public Property Elemente As Integer
    Get
      Return mElemente
    End Get
    Set(value As Integer)
      mElemente = value
    End Set
  End Property
  Private mElemente As Integer

  ''' <summary>
  ''' Kennung dafür, dass das Formular komplett validiert werden muss, um sicher zu stellen, dass
  ''' alle erforderlichen Daten eingetragen sind
  ''' </summary>
  ''' <value></value>
  ''' <returns></returns>
  ''' <remarks></remarks>
  Public Property MustValidate As Boolean
    Get
      Return mMustValidate
    End Get
    Set(value As Boolean)
      mMustValidate = value
    End Set
  End Property
  Private mMustValidate As Boolean

  ''' <summary>
  ''' Dann True, wenn der Schritt übersprungen wird
  ''' </summary>
  ''' <value></value>
  ''' <returns></returns>
  ''' <remarks></remarks>
  Public Property Incomplete As Boolean
    Get
      Return mIncomplete
    End Get
    Set(value As Boolean)
      mIncomplete = value
    End Set
  End Property
  Private mIncomplete As Boolean

  ''' <summary>
  ''' Array aller Datenelemente innerhalb des Schritts
  ''' </summary>
  ''' <value></value>
  ''' <returns></returns>
  ''' <remarks></remarks>
  Public ReadOnly Property AssiData As List(Of AssDataExt)
    Get
      Return mAssiData
    End Get
  End Property
  Private ReadOnly mAssiData As List(Of AssDataExt)

#End Region

  ''' <summary>
  ''' Leaves every value at its default: AssiID is 0 and AssiData is an empty list.
  ''' </summary>
  Public Sub New()
    mAssiData = New List(Of AssDataExt)
  End Sub

  ''' <summary>
  ''' Konstruktor füllt die einzelnen Daten der Klasse mit Inhalt. Als Parameter wird die ID des Assistenten und des zu ladenden Schritts angegeben.
  ''' </summary>
  ''' <param name="AssiID"></param>
  ''' <param name="Seite"></param>
  ''' <remarks></remarks>
  Public Sub New(AssiID As Integer, Seite As Integer)

    Dim mVal As String = String.Empty
    ' The read-only field is still 0 here, so any non-zero AssiID is stored and an AssiID of 0
    ' keeps 0.
    If mAssiID <> AssiID Then
      mAssiID = AssiID
    End If

    Const cStmt As String = "SELECT * FROM AssiSchritte WHERE AssiID={0} AND Seite={1};"
    ' Both values are integers, so they go into the statement without quoting.
    Dim SQLStmt As String = String.Format(cStmt, mAssiID, Seite)

    Dim mRCount As Integer

    Dim cDBR As WSDatareader = WSAllgemeinCode.OpenWorkshopMDB(SQLStmt, Nothing, Nothing, Nothing, False, mRCount)
    ' Without a matching row every value keeps its default and AssiData stays Nothing. The Seite
    ' argument itself is never stored.
    If cDBR IsNot Nothing AndAlso mRCount > 0 Then
      With cDBR
        ' Seite takes the row's ID column, not the page number passed in. The element count and
        ' clsAssiData below key on this ID. Only the first matching row is read.
        If Not IsDBNull(.Item("ID")) Then mSeite = IntVal(.Item("ID"))
        If Not IsDBNull(.Item("SchrittName")) Then mSchrittName = .Item("SchrittName").ToString
        If Not IsDBNull(.Item("Titel")) Then mTitel = .Item("Titel").ToString
        If Not IsDBNull(.Item("Hilfe")) Then mHilfe = .Item("Hilfe").ToString
        If Not IsDBNull(.Item("MainTitle")) Then mMainTitle = .Item("MainTitle").ToString
        If Not IsDBNull(.Item("MainTitleBackcolor")) Then mVal = .Item("MainTitleBackcolor").ToString
        ' A colour is only set for a value greater than 0. Otherwise it stays Color.Empty.
        If Len(mVal) > 0 AndAlso IntVal(mVal) > 0 Then mMainTitleBackcolor = WSAllgemeinCode.ZahlZuFarbe(IntVal(mVal))
        mVal = String.Empty
        If Not IsDBNull(.Item("MainTitleForeColor")) Then mVal = .Item("MainTitleForecolor").ToString
        If Len(mVal) > 0 AndAlso IntVal(mVal) > 0 Then mMainTitleForeColor = WSAllgemeinCode.ZahlZuFarbe(IntVal(mVal))
      End With
      ' Released before the variable is reused for the count query.
      cDBR.Dispose() : cDBR = Nothing

      'jetzt die Anzahl der Elemente...
      Const cKStmt As String = "SELECT Count(*) AS Elemente FROM AssiData WHERE AssiData.SeiteID={0};"
      SQLStmt = String.Format(cKStmt, mSeite)

      cDBR = WSAllgemeinCode.OpenWorkshopMDB(SQLStmt, Nothing, Nothing, Nothing, False, mRCount)
      If cDBR IsNot Nothing AndAlso mRCount > 0 Then
        With cDBR
          If Not IsDBNull(.Item("Elemente")) Then mElemente = IntVal(.Item("Elemente"))
          ' AssiData is only assigned when the step has elements, so a step without elements
          ' gives Nothing rather than an empty list.
          If mElemente > 0 Then
            Dim AssiDaten As New clsAssiData(mSeite, mMustValidate)
            Me.mAssiData = AssiDaten.AssData
          End If
        End With
      End If

    End If
    If cDBR IsNot Nothing Then cDBR.Dispose() : cDBR = Nothing

  End Sub
End Class
