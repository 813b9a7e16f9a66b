Imports Workshop.WSRtmNet
Imports Workshop.WSRtmNet.clsRtm
Imports Workshop.WSRtmNet.frmWSAssistent

''' <summary>
''' Definition of one wizard, looked up by its Kennung in table Assistenten. It also holds the tab
''' strip popup menu, the buttons from AssiButtons and one clsAssiSteps per step from
''' AssiSchritte.
''' </summary>
Public Class clsAssiDefinition

#Region "Enumerations"

  Public Enum eAssBtnType
    assAddRecord
    assEditRecord
    assDeleteRecord
  End Enum

#End Region

#Region "Structures"

  ''' <summary>
  ''' One row of AssiButtons. Each field takes the column of the same name.
  ''' </summary>
  Public Structure AssCommands
    Public ClickID As Integer
    Public Caption As String
    Public Tooltip As String
    Public EnablePage As Integer
    Public Prozedur As String
    Public Parameter As String
  End Structure

#End Region

#Region "Properties"

  ''' <summary>
  ''' Gibt an, ob die Tabs im Titelbereich rechtsbündig ausgerichtet werden sollen (dafür muss Split mit
  ''' der entsprechenden Option verwendet werden)
  ''' </summary>
  ''' <remarks></remarks>
  Public Property TabsRightSized As Boolean
    Get
      Return mTabsRightSized
    End Get
    Set(value As Boolean)
      mTabsRightSized = value
    End Set
  End Property
  Private mTabsRightSized As Boolean

  ''' <summary>
  ''' Gibt die Liste des Kontextmenüs des Titelbereichs addRecord/EditRecord und DeleteRecord aus.
  ''' Gibt Nothing zurück, wenn kein Contextmenü vorhanden ist
  ''' </summary>
  ''' <value></value>
  ''' <returns></returns>
  ''' <remarks></remarks>
  Public ReadOnly Property TabstripPopupMenu As List(Of tContextMenu)
    Get
      Return mTabstripPopupMenu
    End Get
  End Property
  ''' <summary>
  ''' Stays Nothing unless IDTabstripPopupMenu is greater than 0.
  ''' </summary>
  Private mTabstripPopupMenu As List(Of tContextMenu)

  ''' <summary>
  ''' Gibt die ID des Popupmenüs an, nur falls ein Popupmenü genutzt wird, falls nicht
  ''' ist es 0
  ''' </summary>
  ''' <remarks></remarks>
  Private mIDTabstripPopupMenu As Integer

  ''' <summary>
  ''' Gibt den Registrierungsschlüsel in der Registry an
  ''' </summary>
  ''' <value></value>
  ''' <returns></returns>
  ''' <remarks></remarks>
  Public Property RegKey As String
    Get
      Return mRegKey
    End Get
    Set(value As String)
      mRegKey = value
    End Set
  End Property
  Private mRegKey As String

  ''' <summary>
  ''' Setzt ein Flag ob die Farbeinstellungen beibehalten werden sollen 
  ''' </summary>
  ''' <value></value>
  ''' <returns></returns>
  ''' <remarks></remarks>
  Public Property KeepColorSettings As Boolean
    Get
      Return mKeepColorSettings
    End Get
    Set(value As Boolean)
      mKeepColorSettings = value
    End Set
  End Property
  Private mKeepColorSettings As Boolean

  ''' <summary>
  ''' Kontainer für die Buttonbefehle
  ''' </summary>
  ''' <remarks></remarks>

  Public ReadOnly Property Commands As List(Of AssCommands)
    Get
      Return mCommands
    End Get
  End Property
  ''' <summary>
  ''' Only created when AssiButtons has rows for this wizard, so Commands is Nothing for a wizard
  ''' without buttons.
  ''' </summary>
  Private ReadOnly mCommands As List(Of AssCommands)

  ''' <summary>
  ''' Bisher noch : False
  ''' </summary>
  ''' <remarks></remarks>
  Public Property SofortFertig As Boolean
    Get
      Return mSofortFertig
    End Get
    Set(value As Boolean)
      mSofortFertig = value
    End Set
  End Property
  Private mSofortFertig As Boolean

  ''' <summary>
  ''' Listenarray der einzelnen Schritt - Daten
  ''' </summary>
  ''' <remarks></remarks>
  Public ReadOnly Property AssiSteps As List(Of clsAssiSteps)
    Get
      Return mAssiSteps
    End Get
  End Property
  ''' <summary>
  ''' Starts as an empty list and is only replaced when steps are found, so AssiSteps is never
  ''' Nothing.
  ''' </summary>
  Private ReadOnly mAssiSteps As New List(Of clsAssiSteps)

  ''' <summary>
  ''' Gibt an ob der Assistent modal gezeigt wird.
  ''' </summary>
  ''' <remarks></remarks>
  Public Property Modal As Boolean
    Get
      Return mModal
    End Get
    Set(value As Boolean)
      mModal = value
    End Set
  End Property
  Private mModal As Boolean

  ''' <summary>
  ''' Sichert das Icon für die einzelnen Formulare zu, welches Icon verwendet werden soll.
  ''' </summary>
  ''' <remarks></remarks>
  Public Property Icon As wsIcons.eIcons
    Get
      Return mIcon
    End Get
    Set(value As wsIcons.eIcons)
      mIcon = value
    End Set
  End Property
  Private mIcon As wsIcons.eIcons

  ''' <summary>
  ''' Die Size des Largeformularteils - wie würde eine normale Startform entsprechen. </summary>
  ''' <remarks></remarks>
  Public Property MinimumSize As Drawing.Size
    Get
      Return mMinimumSize
    End Get
    Set(value As Drawing.Size)
      mMinimumSize = value
    End Set
  End Property
  Private mMinimumSize As Drawing.Size

  ''' <summary>
  ''' Gibt an, ob die Titelleistenbreite automatisch breit werden soll
  ''' </summary>
  ''' <remarks></remarks>
  Public Property AutoTitlewidth As Boolean
    Get
      Return mAutoTitleWidth
    End Get
    Set(value As Boolean)
      mAutoTitleWidth = value
    End Set
  End Property
  Private mAutoTitleWidth As Boolean

  ''' <summary>
  ''' Gibt an, ob mit einem Tabstrip gearbeitet wird 
  ''' </summary>
  ''' <value></value>
  ''' <returns></returns>
  ''' <remarks></remarks>
  Public Property UseTabstrip() As Boolean
    Get
      Return mUseTabstrip
    End Get
    Set(value As Boolean)
      mUseTabstrip = value
    End Set
  End Property
  Private mUseTabstrip As Boolean

  ''' <summary>
  ''' Show the titel of the assistent bar in the heading
  ''' </summary>
  ''' <value></value>
  ''' <returns></returns>
  ''' <remarks></remarks>
  Public Property ZeigTitel() As Boolean
    Get
      Return mZeigTitel
    End Get
    Set(value As Boolean)
      mZeigTitel = value
    End Set
  End Property
  Private mZeigTitel As Boolean

  ''' <summary>
  ''' Show a list of the steps of the assistent
  ''' </summary>
  ''' <value></value>
  ''' <returns></returns>
  ''' <remarks></remarks>
  Public Property ZeigSchritte() As Boolean
    Get
      Return mZeigSchritte
    End Get
    Set(value As Boolean)
      mZeigSchritte = value
    End Set
  End Property
  Private mZeigSchritte As Boolean

  ''' <summary>
  ''' Falls sich die Registrierungsklasse von Ressources\Assi unterscheidet
  ''' das ist die Klasse, die ganz am Kopf des Ressources\Assi-Codes steht
  ''' </summary>
  ''' <remarks></remarks>
  Public Property RegistryName() As String
    Get
      Return mRegistryName
    End Get
    Set(value As String)
      mRegistryName = value
    End Set
  End Property
  Private mRegistryName As String

  ''' <summary>
  ''' die Caption der Form Frm
  ''' </summary>
  ''' <remarks></remarks>
  Public Property FrmCaption() As String
    Get
      Return mFrmCaption
    End Get
    Set(value As String)
      mFrmCaption = value
    End Set
  End Property
  Private mFrmCaption As String

  ''' <summary>
  ''' die Anzahl der Schritte = Seiten 
  ''' </summary>
  ''' <remarks></remarks>
  Public Property AnzahlSchritte() As Integer
    Get
      Return mAnzahlSchritte
    End Get
    Set(value As Integer)
      mAnzahlSchritte = value
    End Set
  End Property
  Private mAnzahlSchritte As Integer

  ''' <summary>
  ''' die eindeutige Kennung des Assistenten. Vergleichbar mit der ID - kann aber sinniger gesetzt werden
  ''' </summary>
  ''' <remarks></remarks>
  Public Property Kennung() As String
    Get
      Return mKennung
    End Get
    Set(value As String)
      mKennung = value
    End Set
  End Property
  Private mKennung As String

  ''' <summary>
  ''' die eindeutige ID des Assistenten in der Datenbank
  ''' </summary>
  ''' <remarks></remarks>
  Public Property AssiID() As Integer
    Get
      Return mAssiID
    End Get
    Set(value As Integer)
      mAssiID = value
    End Set
  End Property
  Private mAssiID As Integer

#End Region

  ''' <summary>
  ''' füllt die Klasse clsassiDefinition mit expliziten Werten je nachdem welcher Assistent
  ''' aufgerufen wird. Als Parameter wird dazu die Kennung des Assistenten angegeben.
  ''' </summary>
  ''' <param name="Kennung">Die Kennung aus Tabelle Assistenten</param>
  ''' <remarks></remarks>
  Public Sub New(Kennung As String)

    Dim cDBR As WSDatareader
    Dim mRCount As Integer

    Dim mMinHeight As Integer
    Dim mMinwidth As Integer

    ' The icon number as text until it is assigned to the field mIcon.
    Dim IconNr As String = String.Empty

    ' An empty Kennung skips all database access and leaves every value at its default.
    If Len(Kennung) > 0 Then
      mKennung = Kennung
      Const cStmt2 As String = "SELECT * FROM Assistenten WHERE Kennung = '{0}'"
      ' Single quotes are doubled because the Kennung goes inside a SQL string literal, e.g. a'b
      ' becomes a''b.
      Dim SQLStmt2 As String = String.Format(cStmt2, Replace(mKennung, "'", "''"))

      cDBR = WSAllgemeinCode.OpenWorkshopMDB(SQLStmt2, Nothing, Nothing, Nothing, False, mRCount)
      If cDBR IsNot Nothing AndAlso mRCount > 0 Then
        With cDBR
          ' Boolean columns are assigned from the untyped reader value and converted at run
          ' time.
          If Not IsDBNull(.Item("TabsRightSized")) Then mTabsRightSized = .Item("TabsRightSized")
          If Not IsDBNull(.Item("IDTabstripPopupMenu")) Then mIDTabstripPopupMenu = IntVal(.Item("IDTabstripPopupMenu"))
          If Not IsDBNull(.Item("ID")) Then mAssiID = IntVal(.Item("ID"))
          If Not IsDBNull(.Item("RegKey")) Then mRegKey = CStr(.Item("RegKey"))
          If Not IsDBNull(.Item("FrmCaption")) Then mFrmCaption = .Item("FrmCaption").ToString
          If Not IsDBNull(.Item("RegistryName")) Then mRegistryName = .Item("RegistryName").ToString
          If Not IsDBNull(.Item("ZeigSchritte")) Then mZeigSchritte = .Item("Zeigschritte")
          If Not IsDBNull(.Item("ZeigTitel")) Then mZeigTitel = .Item("ZeigTitel")
          If Not IsDBNull(.Item("UseTabstrip")) Then mUseTabstrip = .Item("UseTabstrip")
          If Not IsDBNull(.Item("AutoTitleWidth")) Then mAutoTitleWidth = .Item("AutoTitleWidth")
          If Not IsDBNull(.Item("MinHeight")) Then mMinHeight = IntVal(.Item("MinHeight"))
          If Not IsDBNull(.Item("MinWidth")) Then mMinwidth = IntVal(.Item("MinWidth"))
          ' Both values must be positive, otherwise MinimumSize stays Size.Empty (0, 0). E.g.
          ' MinWidth 400 with MinHeight NULL leaves it empty.
          If mMinHeight > 0 AndAlso mMinwidth > 0 Then
            mMinimumSize = New Drawing.Size(mMinwidth, mMinHeight)
          End If
          If Not IsDBNull(.Item("Icon")) Then
            Dim i As Integer = IntVal(.Item("Icon"))
            IconNr = i.ToString
          End If
          ' Only a NULL in column Icon leaves the property unchanged. A stored 0 still sets it
          ' to enum value 0.
          If Len(IconNr) > 0 Then
            Me.mIcon = IconNr
          End If
          If Not IsDBNull(.Item("KeepColorSettings")) Then mKeepColorSettings = .Item("KeepColorSettings")
          If Not IsDBNull(.Item("Modal")) Then mModal = .Item("Modal")
        End With

        ' 0 means the wizard has no tab strip popup menu.
        If mIDTabstripPopupMenu > 0 Then
          mTabstripPopupMenu = AssiCreating.ReadPopupMenu(mIDTabstripPopupMenu)
        End If

        'Tabelle AssiButtons lesen
        Const cStmt As String = "SELECT * FROM AssiButtons WHERE AssiID={0} ORDER BY Reihenfolge;"
        Dim SQLStmt As String = String.Format(cStmt, mAssiID)
        cDBR.Dispose()

        cDBR = WSAllgemeinCode.OpenWorkshopMDB(SQLStmt, Nothing, Nothing, Nothing, False, mRCount)
        If cDBR IsNot Nothing AndAlso mRCount > 0 Then
          Dim cCommands As New AssCommands
          With cDBR
            ' As with the other queries, the reader is already on the first row. The body
            ' handles that row before Read moves on, and the loop ends when Read returns False.
            Do
              If mCommands Is Nothing Then mCommands = New List(Of AssCommands)
              cCommands = New AssCommands
              If Not IsDBNull(.Item("ClickID")) Then cCommands.ClickID = IntVal(.Item("ClickID"))
              If Not IsDBNull(.Item("Caption")) Then cCommands.Caption = .Item("Caption")
              If Not IsDBNull(.Item("Tooltip")) Then cCommands.Tooltip = .Item("Tooltip")
              If Not IsDBNull(.Item("EnablePage")) Then cCommands.EnablePage = IntVal(.Item("EnablePage"))
              If Not IsDBNull(.Item("Prozedur")) Then cCommands.Prozedur = .Item("Prozedur")
              If Not IsDBNull(.Item("Parameter")) Then cCommands.Parameter = .Item("Parameter")
              ' AssCommands is a Structure, so Add stores a copy. Reusing cCommands for the next
              ' row leaves the stored entries unchanged.
              mCommands.Add(cCommands)
            Loop While .Read()
          End With
          cCommands = Nothing
          cDBR.Dispose() : cDBR = Nothing
        End If

        'Anzahl der Schritte errechnen
        Const cAStmt As String = "SELECT Count(*) AS AnzahlSchritte FROM AssiSchritte WHERE AssiID={0};"
        SQLStmt = String.Format(cAStmt, mAssiID)

        cDBR = WSAllgemeinCode.OpenWorkshopMDB(SQLStmt, Nothing, Nothing, Nothing, False, mRCount)
        If cDBR IsNot Nothing AndAlso mRCount > 0 Then
          With cDBR
            If Not IsDBNull(.Item("AnzahlSchritte")) Then mAnzahlSchritte = IntVal(.Item("AnzahlSchritte"))
          End With
          cDBR.Dispose() : cDBR = Nothing
        End If

        'AssiSchritte füllen
        If mAnzahlSchritte > 0 Then
          ' Replaces the empty list from the field initializer. This is allowed for a read-only
          ' field because it happens in the constructor.
          mAssiSteps = New List(Of clsAssiSteps)
          For i = 1 To mAnzahlSchritte
            ' Each step runs its own two queries here, so load time grows with the number of
            ' steps.
            mAssiSteps.Add(New clsAssiSteps(mAssiID, i))
          Next
        End If

      End If

      ' Releases a reader still held at the end, e.g. when the Assistenten lookup returned a
      ' reader without rows.
      If cDBR IsNot Nothing Then
        cDBR.Dispose()
      End If
      cDBR = Nothing
    End If
  End Sub

End Class
