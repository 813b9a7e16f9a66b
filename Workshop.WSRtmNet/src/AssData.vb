' AssData holds the layout, value, validation and display settings for one control. It also keeps
' a keyed bag of extra properties in a VB Collection that is created on first write. Keys are
' uppercased before every add, lookup and removal, so "Width" and "WIDTH" name the same entry.
' Clone makes a shallow copy, so a copy shares Ctrl, Data, UserControl, Validator and the property
' collection with its source.
Imports System.Runtime.InteropServices

<ComVisible(False)>
Public Class AssData
	Implements ICloneable


	Public Enum RtmIcons
		icoNone = 0
		icoWorkshop = 1
		icoUnknown = 16001
		icoCritical = 16002
		icoQuestion = 16003
		icoExclamation = 16004
		icoInformation = 16005
		icoFolderOpen = 16006
		icoFolderClosed = 16007
		icoUpdate = 16008
		icoEnd = 16009
		icoCalendar = 16010
		icoNewDoc = 16011
		icoPreview = 16012
		icoFlash = 16013
		icoCheckmark = 16014
		icoGreenCheck = 16015
		icoInfoBook = 16016
	End Enum


	<Flags>
	Public Enum eDragDrop
		CanNothing = 0
		CanDrag = 1
		CanDrop = 2
		''' <summary>
		''' Combines both bits, so the value is 3; test a single ability with And rather than with
		''' equality.
		''' </summary>
		CanDragAndDrop = CanDrop + CanDrag
	End Enum


	Public Enum eValidationRule
		NoRule = 0
		NotEmpty = 1
		KleinerGleichTarget = 2
		GroesserGleichTarget = 4
	End Enum


	Friend Property FunktionHashCode As Integer ' Key zur Abarbeitung von FunctionHelper-Elementen
	Friend Property HashCode As Integer ' individueller Key zu den Controls
	Friend Property HelpHashCode As Integer
	Public Property ValidationMsg As String
	Public Property ValidationRule As eValidationRule
	Public Property Infotext As String
	Public Property UseAsHelpControl As Boolean
	Public Property Index As Integer
	Public Property ID As String
	Public Property Memo As String
	Public Property NoTabstop As Boolean
	Public Property Dock As DockStyle = DockStyle.None
	Public Property UserControl As iAssiControl
	Public Property Validator As iValidChecker
	Public Property TextAlignment As Drawing.ContentAlignment = ContentAlignment.MiddleLeft

	Friend Property IndexInArray As Integer
	Public Property IconID As wsIcons.eIcons
	Friend Property OptBis As Integer
	Friend Property OptVon As Integer
	Public Property Typ As eEditfieldTypen
	Public Property DragDrop As eDragDrop
	Public Property TypeOfControl As assControlType

	Public Property Data As Object
	Public Property ForeColor As Color
	Public Property BackColor As Color = Color.Black
	Public Property UseWidth As Integer
	Public Property UseTop As Integer
	Public Property UserObject As Object
	Public Property UseLeft As Integer
	Public Property UseHeight As Integer
	Public Property TypZusatz As Integer
	Public Property TooltipText As String
	Public Property TitleWidth As Integer
	Public Property ShowUpDown As Boolean
	Public Property SameLine As Boolean
	Public Property Result2 As String
	Public Property Result As String
	Public Property RaiseEvents As Boolean

	Public Property Name2 As String
	Public Property Name As String
	Public Property Min As Double
	Public Property MaxLength As Integer
	Public Property Max As Double
	Public Property Locked As Boolean
	Public Property TopDistance As Integer
	Public Property LeftDistance As Integer
	Public Property Hilfe As String
	Public Property FirstControl As Boolean
	Public Property Extensions As String
	Public Property Enabled As Boolean = True
	Public Property Decimals As Integer
	Public Property Cuebanner As String
	Public Property Ctrl As Control
	''' <summary>
	''' Defaults to 1; BackColor and Enabled also start with non-default values, while ForeColor
	''' starts as an empty Color.
	''' </summary>
	Public Property Columns As Integer = 1
	Public Property AutoSize As Boolean
	Public Property AutoSelect As Boolean
	Public Property TitelAutoSize As Boolean
	Public Property Caption As String

	Private mPropertyName As String
	Friend Property PropertyName() As String
		Get
			PropertyName = mPropertyName
		End Get
		Set(ByVal value As String)
			mPropertyName = value
		End Set
	End Property
	Private mProperties As Collection
	ReadOnly Property Properties() As Collection
		Get
			Properties = mProperties
		End Get
	End Property

	''' <summary>
	''' Only this constructor sets TypeOfControl explicitly; the two-argument one takes the type
	''' from its caller.
	''' </summary>
	Public Sub New()
		TypeOfControl = assControlType.eNothing
	End Sub


	Public Sub New(ByVal TypeOfControl As assControlType, ByVal Caption As String)
		Me.TypeOfControl = TypeOfControl
		Me.Caption = Caption
	End Sub

	''' <summary>
	''' MemberwiseClone copies references, so adding a property through the clone also changes the
	''' source's collection once it exists.
	''' </summary>
	Public Function Clone() As Object Implements ICloneable.Clone
		Return MemberwiseClone()
	End Function

#Region "Property Methods"
	''' <summary>
	''' Replaces by removing any existing entry before adding, so the entry moves to the end and its
	''' 1-based index changes: with keys A, B, C, changing "a" leaves the order B, C, A.
	''' </summary>
	Public Sub ChangeProperty(ByVal Wert As Object, ByVal Key As String)
		Dim obj As Collection
		If mProperties Is Nothing Then mProperties = New Collection
		Key = UCase(Key)
		obj = mProperties
		With obj
			If .Contains(Key) Then .Remove(Key)
			.Add(Wert, Key)
		End With
		obj = Nothing
	End Sub

	''' <summary>
	''' Collection.Add throws on a duplicate key; the catch shows a message and keeps the old value.
	''' Any other exception from Add shows the same duplicate-key message.
	''' </summary>
	Public Sub AddProperty(ByVal Wert As Object, ByVal Key As String)
		If mProperties Is Nothing Then mProperties = New Collection
		Try
			Key = UCase(Key)
			mProperties.Add(Wert, Key)
		Catch
			clsRtm.WSMsgBox("Eine Property mit dem Key """ & Key & """ existiert bereits.", "Hinweis", WSMsgBoxButtons.OKOnly, TDStandardIcon.Error, Nothing)
		End Try
	End Sub

	''' <summary>
	''' Returns Nothing when no property has been stored yet or the key is absent, so callers cannot
	''' tell a missing key from a stored Nothing.
	''' </summary>
	Public Function GetProperty(ByVal Key As String) As Object
		If mProperties IsNot Nothing Then
			With mProperties
				Key = UCase(Key)
				If .Contains(Key) Then
					GetProperty = .Item(Key)
				End If
			End With
		End If
	End Function

	''' <summary>
	''' Removal by a missing key is silently ignored.
	''' </summary>
	Friend Sub RemoveProperty(ByVal Key As String)
		If mProperties IsNot Nothing Then
			Key = UCase(Key)
			If mProperties.Contains(UCase(Key)) Then mProperties.Remove(Key)
		End If
	End Sub
	''' <summary>
	''' Index is 1-based like the Collection itself: with three entries, 3 removes the last one,
	''' while 0 or 4 does nothing.
	''' </summary>
	Friend Sub RemoveProperty(ByVal Index As Integer)
		If mProperties IsNot Nothing Then
			If Index > 0 AndAlso mProperties.Count >= Index Then mProperties.Remove(Index)
		End If
	End Sub

#End Region

End Class
