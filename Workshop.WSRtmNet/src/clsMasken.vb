' Lists the *.MASKE files of one database folder and opens them as mask controls. The list is read
' on first use by Count or Maske and kept until disposal. Name and Maske take 1-based positions
' into the list, and Maske also takes a plain name.
Imports System.Runtime.InteropServices

<ComVisible(False)>
Public Class clsMasken
	Inherits WSDispose

	Private mInitialisiert As Boolean
	Private m_Pfad As String
	Private mMasken() As String
	Private mControl As clsControl
	Private mCount As Integer

	Public Sub New(ByVal Control As clsControl, ByVal DBDir As String)
		mControl = Control
		m_Pfad = DBDir
	End Sub

	Public ReadOnly Property Count() As Integer
		Get
			If mInitialisiert = False Then
				ReadFiles()
			End If

			Return mCount
		End Get
	End Property


	Default Public ReadOnly Property Name(ByVal Index As Integer) As String
		Get
			If Index >= 1 AndAlso Index <= Count Then
				Name = mMasken(Index - 1)
			End If
		End Get
	End Property

	Public ReadOnly Property Maske(ByVal Item As Object) As clsControl
		Get
			Dim MaskenName As String = Nothing
			Dim MaskenControl As clsControl = Nothing

			If mInitialisiert = False Then
				ReadFiles()
			End If

			If mCount > 0 Then
				Select Case VarType(Item)
					Case VariantType.String
						MaskenName = Item

					' Only Integer positions are accepted; any other numeric type leaves the name
					' empty, so Nothing is returned.
					Case VariantType.Integer
						Dim i As Integer = CInt(Item)

						If i >= 1 And i <= Count Then
							MaskenName = mMasken(i - 1)
						End If
				End Select

				If Len(MaskenName) > 0 Then
					' The check ignores case, so "Kunde" becomes "Kunde.MASKE" while "Kunde.maske"
					' is kept as given.
					If UCase(Right(MaskenName, Len(".MASKE"))) <> ".MASKE" Then
						MaskenName &= ".MASKE"
					End If

					MaskenControl = New clsControl(clsControl.eControlTyp.ControlTyp_Maske, MakePath(m_Pfad, MaskenName), mControl)

					' A mask that does not load as valid is disposed, and the caller gets Nothing.
					If MaskenControl.Valid = False Then
						MaskenControl.Dispose()
						MaskenControl = Nothing
					End If
				End If
			End If

			Maske = MaskenControl
		End Get
	End Property

	Private Sub ReadFiles()
		mMasken = Nothing
		mCount = GetAllFiles(m_Pfad, "*.MASKE", mMasken, False, -1, False, False)
		mInitialisiert = True
	End Sub

	''' <summary>
	''' Resetting mInitialisiert makes a later Count or Maske read the folder again.
	''' </summary>
	Private Sub clsMasken_DisposeWS() Handles Me.DisposeWS
		'... Dispose-Ereignisbehandlung

		mInitialisiert = False
		mControl = Nothing
		mMasken = Nothing
	End Sub

End Class
