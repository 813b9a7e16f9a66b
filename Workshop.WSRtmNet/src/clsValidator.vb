' Attaches a validation icon to a WinForms input control and checks the control's text through
' pluggable checker objects. clsValidator.Init stores the form, control and iValidChecker. For an
' unindexed TextBox, Editfield, ComboBox or ExtendedRichTextBox it also wires the TextChanged
' handler, so each text change runs Check, which passes the text to the checker and hands the
' result to SetState. SetState creates, reimages or removes a PictureBox on the parent, Refresh
' positions it beside the control, and clicking the icon shows the checker's hint. The checkers
' share one option scheme: the low three bits pick a mode, &H8 turns a failure into an error
' rather than a warning, and &H10 makes an empty entry invalid. clsValidBanking checks bank codes,
' BICs, account numbers and IBANs, and clsValidStdBase is the base for the number, date, pattern
' and address checkers.
Imports System.Text

''' <summary>
'''	Stellt einen kompletten Validator dar, der alle Interfaces benutzen kann. Kann auch die ValidatorIcons implementieren.
''' </summary>
<System.Runtime.InteropServices.ComVisible(False)>
Public Class clsValidator
	Inherits WSDispose
	''' <summary>
	''' Key of the icon PictureBox: "Val" plus the control name and, for an indexed control, the
	''' index. SetState gives the picture this name, and RemoveByKey finds it again by it.
	''' </summary>
	Private MyName As String
	Private MyLabelName As String
	''' <summary>
	''' Bit 0 picks the side (even is left, odd is right), and the value divided by 2 picks top,
	''' middle or bottom; see Refresh.
	''' </summary>
	Private mAlignment As Declarations.eValidatorAlignment = Declarations.eValidatorAlignment.MiddleRight
	Private mPadding As Integer = clsCommon.ABSTAND
	''' <summary>
	''' Exists only while the status is not OK and is Nothing otherwise; declared WithEvents so its
	''' Click opens the hint.
	''' </summary>
	Private WithEvents ThePicture As PictureBox
	''' <summary>
	''' Init sets at most one of these four typed fields, and only for an unindexed control;
	''' assigning it attaches the shared TextChanged handler.
	''' </summary>
	Private WithEvents TheTextBox As TextBox
	Private WithEvents TheRTF As ExtendedRichTextBox
	Private WithEvents TheWSText As Editfield
	Private WithEvents TheComboBox As ComboBox

	''' <summary>
	''' Parent container held as Object; SetState and DisposeWS treat it as MdiClient, Form or
	''' UserControl, and SetState does nothing while it is Nothing.
	''' </summary>
	Private TheForm As Object
	Private TheControl As Control
	Private mValidChecker As iValidChecker

	''' <summary>
	''' Last result passed to SetState; SetState compares against it, so the icon is rebuilt only
	''' when the result changes.
	''' </summary>
	Private mStatus As Declarations.eValidResult

	Public ReadOnly Property Status As Declarations.eValidResult
		Get
			Return mStatus
		End Get
	End Property
	Friend ReadOnly Property Key As String
		Get
			Return MyName
		End Get
	End Property

	Public ReadOnly Property Checker As iValidChecker
		Get
			Return mValidChecker
		End Get
	End Property
	''' <summary>
	''' Bestimmt den Innenabstand (Clientbereich des Icons) zum TextField.
	''' </summary>

	Public Property Padding As Integer
		Get
			Return mPadding
		End Get
		Set(ByVal value As Integer)
			mPadding = value
		End Set
	End Property

	Public Property Alignment As Declarations.eValidatorAlignment
		Get
			Return mAlignment
		End Get
		Set(ByVal value As Declarations.eValidatorAlignment)
			mAlignment = value
		End Set
	End Property
	''' <summary>
	''' Initialisiert den Validator.
	''' </summary>
	''' <param name="Frm">Formular, auf dem das Steuerelement liegt.</param>
	''' <param name="Ctrl">Das Steuerelement, das überprüft werden soll.</param>
	''' <param name="Index">Wenn das Steuerelement ein Control-Array ist, hier die Indexnummer angeben.</param>
	''' <param name="ValidChecker">Der Validator, der festlegt, was als Gültig bestimmt wird.</param>
	''' <returns>Wahrheitswert</returns>
	''' <remarks>Zuweisung der Eigenschaften.
	'''Bei Indexangabe den Ctrl als Control anzugeben, z.B. Textbox1(Index).
	'''Der Frm kann ein Formular, ein MDIFrame oder ein AxUserControl sein.
	'''Es werden TextBox, RichTextBox, WSTextbox und Combobox unterstützt.
	'''ErrInForm(Ctrl,0) sollte nun aufgerufen oder OKStatus gesetzt werden.
	'''Das Init finder nur einmalig zu Beginn der Livezeit der Eigenschaft statt.
	'''Die Objekte sollten bei Ctrl nach(!) dem InitializeComponent() erstellt werden!
	'''Wird nur das Ctrl mitgegeben wird das Control registriert und kann durch direkte Angabe festgelegt werden.
	'''</remarks>
	Friend Function Init(ByVal Frm As Object, ByVal Ctrl As Control, ByVal ValidChecker As iValidChecker, Optional ByVal Index As Integer = -1) As Boolean
		Me.TheForm = Frm
		Me.TheControl = Ctrl
		Me.mValidChecker = ValidChecker
		' On Error Resume Next
		' On Error GoTo 0
		Me.MyName = "Val" + (Me.TheControl.Name)
		Me.MyLabelName = "Lab" + (Me.TheControl.Name)
		' With an index, only the keys get the suffix and no TextChanged handler is attached, so
		' the owner has to call Check; without one, the control is cast to the first matching
		' supported type.
		If (Not (Index < 0)) Then
			Me.MyName += CStr(Index)
			Me.MyLabelName += CStr(Index)
		Else
			If (TypeOf (Ctrl) Is TextBox) Then
				TheTextBox = DirectCast(Ctrl, TextBox)
			Else
				If (TypeOf (Ctrl) Is Editfield) Then
					TheWSText = DirectCast(Ctrl, Editfield)
				Else
					If (TypeOf (Ctrl) Is ComboBox) Then
						TheComboBox = DirectCast(Ctrl, ComboBox)
					Else
						If (TypeOf (Ctrl) Is ExtendedRichTextBox) Then
							TheRTF = DirectCast(Ctrl, ExtendedRichTextBox)
						End If
					End If
				End If
			End If
		End If
		' Always returns True.
		Return True
	End Function
	''' <summary>
	''' Verschiebt das Piktogramm, meistens nach einer Größenänderung durch Minimieren, Maximieren oder Größenverstellung.
	''' </summary>
	''' <remarks>Verschiebt das ValidatorIcon.</remarks>
	Public Sub Refresh()
		If Me.ThePicture IsNot Nothing Then
			With ThePicture
				' Even alignment puts the icon Padding pixels left of the control; odd alignment
				' puts it Padding pixels right of it.
				If mAlignment Mod 2 = 0 Then
					.Left = Me.TheControl.Left - .Width - mPadding
				Else
					.Left = Me.TheControl.Left + Me.TheControl.Width + mPadding
				End If
				' Integer division picks the row: 0 aligns tops, 1 centres vertically, 2 aligns
				' bottoms, and other values leave Top unchanged; e.g. alignment 3 gives right and
				' middle, and a 20-pixel control with a 16-pixel icon gets Top = control top + 2.
				Select Case mAlignment \ 2
					Case 0
						.Top = Me.TheControl.Top
					Case 1
						.Top = Me.TheControl.Top + ((Me.TheControl.Height - .Height) \ 2)
					Case 2
						.Top = Me.TheControl.Top + Me.TheControl.Height - .Height
				End Select
				' The icon is shown only while the control is both visible and enabled.
				.Visible = Me.TheControl.Visible AndAlso Me.TheControl.Enabled
			End With
		End If

	End Sub
	Private Sub ThePicture_Click(sender As Object, e As EventArgs) Handles ThePicture.Click
		Dim MsgTitle As String = String.Empty
		Dim theIcon As Declarations.TDStandardIcon
		' The message box icon follows the current status; any other status gets none.
		Select Case Me.mStatus
			Case Declarations.eValidResult.validError
				theIcon = Declarations.TDStandardIcon.Error_Red
			Case Declarations.eValidResult.validInfo
				theIcon = Declarations.TDStandardIcon.Information
			Case Declarations.eValidResult.validWarning
				theIcon = Declarations.TDStandardIcon.Warning_Orange
			Case Declarations.eValidResult.validQuestion
				theIcon = Declarations.TDStandardIcon.Question
			Case Else
				theIcon = Declarations.TDStandardIcon.None
		End Select
		' Shows the checker's explanatory text and falls back to its error text when that is
		' empty.
		MsgTitle = mValidChecker.iValidChecker_Msg
		If (Len(MsgTitle) = 0) Then MsgTitle = mValidChecker.iValidChecker_ErrorMsg
		' On Error Resume Next
		Me.TheControl.Focus()
		' On Error GoTo 0
		Call clsRtm.WSMsgBox(MsgTitle, "Hinweis:", Declarations.WSMsgBoxButtons.OKOnly, theIcon, Nothing)
	End Sub

	''' <summary>
	''' Überprüft und Validiert nur das Steuerelement.
	''' Der Text wird an den Validator weitergegeben und dort überprüft.
	''' Dann wird der Status gesetzt und das Icon angepasst.
	''' </summary>

	Public Sub Check()
		' On Error Resume Next
		Call SetState(mValidChecker.iValidChecker_Check(Me.TheControl, Me.TheControl.Text))
	End Sub
	''' <summary>
	''' Reagiert auf das Text-Changed-Ereignis des Steuerelements.
	''' </summary>
	Private Sub TheComboBox_TextChanged(ByVal sender As Object, ByVal e As EventArgs) Handles TheTextBox.TextChanged, TheRTF.TextChanged, TheComboBox.TextChanged, TheWSText.TextChanged
		' Shared handler for all four typed control fields, so every text change re-runs the
		' check.
		Call Me.Check()
	End Sub

	Private Sub SetState(ByVal OkStatus As Declarations.eValidResult)
		Dim Icon As wsIcons.eIcons
		' Without a parent no icon can be placed, and mStatus is not updated either.
		If Me.TheForm Is Nothing Then Exit Sub
		' Nothing happens when the status is unchanged, so repeated checks with the same result
		' keep the existing icon.
		If Not (OkStatus = (Me.mStatus)) Then
			' An OK result removes the icon from the parent's Controls by its key and disposes it.
			If OkStatus = Declarations.eValidResult.validOK Then
				If ThePicture IsNot Nothing Then
					' On Error Resume Next
					If TypeOf Me.TheForm Is MdiClient Then
						DirectCast(Me.TheForm, MdiClient).Controls.RemoveByKey(MyName)
					ElseIf TypeOf Me.TheForm Is Form Then
						DirectCast(Me.TheForm, Form).Controls.RemoveByKey(MyName)
					ElseIf TypeOf Me.TheForm Is UserControl Then
						DirectCast(Me.TheForm, UserControl).Controls.RemoveByKey(MyName)
					End If
					' On Error GoTo 0
					ThePicture.Dispose()
				End If
				ThePicture = Nothing
			Else
				' Any other result creates the icon once, sized from rtmMain.gCXSmallIcon and
				' gCYSmallIcon and parented by container type; later non-OK changes only swap the
				' image.
				If ThePicture Is Nothing Then
					ThePicture = New PictureBox
					If ThePicture IsNot Nothing Then
						With ThePicture
							.Name = MyName
							If TypeOf Me.TheForm Is MdiClient Then
								.Parent = DirectCast(Me.TheForm, MdiClient)
							ElseIf TypeOf Me.TheForm Is Form Then
								.Parent = DirectCast(Me.TheForm, Form)
							ElseIf TypeOf Me.TheForm Is UserControl Then
								.Parent = DirectCast(Me.TheForm, UserControl)
							End If
							.BorderStyle = BorderStyle.None
							.Height = rtmMain.gCXSmallIcon
							.Width = rtmMain.gCYSmallIcon
							.BringToFront()
							' Refresh runs after Name, Parent and size are set, because it reads
							' the icon's Width and Height.
							Me.Refresh()
						End With
					End If
				End If
				If ThePicture IsNot Nothing Then
					' Error and warning both map to the WARNING image; only info and question
					' differ.
					Select Case OkStatus
						Case Declarations.eValidResult.validError
							Icon = wsIcons.eIcons.WARNING
						Case Declarations.eValidResult.validInfo
							Icon = wsIcons.eIcons.INFORMATION
						Case Declarations.eValidResult.validWarning
							Icon = wsIcons.eIcons.WARNING
						Case Declarations.eValidResult.validQuestion
							Icon = wsIcons.eIcons.QUESTION
					End Select
					' On Error Resume Next
					ThePicture.Image = wsIcons.GetImageIcon(Icon)
					' On Error GoTo 0
				End If
			End If
			' Recorded after the icon work, so the next call compares against this result.
			mStatus = OkStatus
		End If
	End Sub
	''' <summary>
	''' Runs on the base's DisposeWS: removes the icon from the parent, disposes the checker and
	''' clears every reference. Clearing the WithEvents fields also detaches their handlers.
	''' </summary>
	Private Sub clsValidator_DisposeWS() Handles MyBase.DisposeWS
		If Me.TheForm IsNot Nothing Then
			' On Error Resume Next
			If ThePicture IsNot Nothing Then
				Select Case True
					Case TypeOf Me.TheForm Is MdiClient
						DirectCast(Me.TheForm, MdiClient).Controls.RemoveByKey(MyName)
					Case TypeOf Me.TheForm Is Form
						DirectCast(Me.TheForm, Form).Controls.RemoveByKey(MyName)
					Case TypeOf Me.TheForm Is UserControl
						DirectCast(Me.TheForm, UserControl).Controls.RemoveByKey(MyName)
				End Select
			End If
			' On Error GoTo 0
		End If
		If mValidChecker IsNot Nothing Then
			Me.mValidChecker.Dispose()
			Me.mValidChecker = Nothing
		End If
		ThePicture = Nothing
		TheForm = Nothing
		TheControl = Nothing
		TheTextBox = Nothing
		TheRTF = Nothing
		TheWSText = Nothing
		TheComboBox = Nothing
		If mValidChecker IsNot Nothing Then mValidChecker.Dispose()
	End Sub
End Class
''' <summary>
''' Checkt die möglichen Bankdaten auf Gültigkeit.
''' </summary>
<System.Runtime.InteropServices.ComVisible(False)>
Public Class clsValidBanking
	Implements iValidChecker
	Implements iValidStd

	''' <summary>
	''' The low three bits select the check mode, &amp;H8 makes a failure validError instead of
	''' validWarning, and &amp;H10 makes an empty input invalid.
	''' </summary>
	Private mOptions As Declarations.eValidBankingOptions
	''' <summary>
	''' Specific reason set by the last check or by CheckIBAN; it takes precedence over the generic
	''' texts in iValidChecker_ErrorMsg.
	''' </summary>
	Private mErrorMsg As String
	Private mDescription As String
	''' <summary>
	''' 0 after a passing check, 1 for a format error, 2 when a well-formed code is not found in
	''' clsRtm.Banken.
	''' </summary>
	Private mErrorType As Integer

	Public ReadOnly Property iValidChecker_ErrorMsg() As String Implements iValidChecker.iValidChecker_ErrorMsg
		Get
			Dim ErrorText As String = String.Empty
			' A specific message from the last check wins; otherwise the text is chosen from the
			' mode and mErrorType.
			If Len(mErrorMsg) > 0 Then
				ErrorText = mErrorMsg
			Else
				Select Case mOptions And &H7
					Case Declarations.eValidBankingOptions.btBLZDE
						Select Case mErrorType
							Case 2 : ErrorText = "Die Bankleitzahl wurde nicht gefunden."
							Case Else : ErrorText = "Sie haben keine gültige Bankleitzahl eingegeben."
						End Select
					Case Declarations.eValidBankingOptions.btBIC, Declarations.eValidBankingOptions.btBLZBIC
						ErrorText = "Sie haben keinen gültigen BIC eingegeben."
					Case Declarations.eValidBankingOptions.btKontoDE
						ErrorText = "Sie haben keine gültige Kontonummer eingegeben."
					Case Declarations.eValidBankingOptions.btIBAN
						Select Case mErrorType
							Case 2 : ErrorText = "Die Bank zu dieser IBAN wurde nicht gefunden."
							Case Else : ErrorText = "Sie haben keine gültige IBAN eingegeben."
						End Select
					Case Declarations.eValidBankingOptions.btKontoOrIBAN
						ErrorText = "Sie haben keine gültige Kontonummer bzw. IBAN eingegeben."
				End Select
			End If
			Return ErrorText
		End Get
	End Property

	Public ReadOnly Property iValidChecker_Msg() As String Implements iValidChecker.iValidChecker_Msg
		Get
			Dim ErrorText As String = String.Empty
			' A caller-set Description wins; otherwise a hint per mode is used. For a bank code
			' that was not found (type 2) the hint stays empty, so the icon click falls back to
			' the error text.
			If Len(mDescription) > 0 Then
				ErrorText = mDescription
			Else
				Dim Tmp As Declarations.eValidBankingOptions = CType(mOptions And &H7, Declarations.eValidBankingOptions)
				Select Case Tmp
					Case Declarations.eValidBankingOptions.btBLZDE
						Select Case mErrorType
							Case 2
							Case Else : ErrorText = "In Deutschland bestehen Bankleitzahlen aus genau 8 Ziffern, wobei die erste Ziffer nicht 0 und nicht 9 sein kann." + vbCr +
								"Die ersten 3 Ziffern stehen für den Clearing-Bezirk, die vierte Ziffer kennzeichnen den Bankenverband (z.B. 7 für Deutsche Bank). Die fünfte und sechste Ziffer unterscheidet innerhalb des Verbandes weiter. Die letzten beiden Ziffern werden zur Kennzeichnung von Filialen etc. genutzt."
						End Select
					Case Declarations.eValidBankingOptions.btBIC, Declarations.eValidBankingOptions.btBLZBIC
						ErrorText = "Der BIC (Bank Interchange Code) bzw. die SWIFT-Adresse einer Bank ist 8 oder 11 Zeichen lang und beginnt mit 4 Buchstaben, die die Bank kennzeichnen. Danach folgt mit 2 Buchstaben die Länderkodierung sowie weitere 2 oder 5 alphanumerische Zeichen, die den Ort und die Filiale oder ähnliche Merkmale enthält."
					Case Declarations.eValidBankingOptions.btKontoDE, Declarations.eValidBankingOptions.btIBAN, Declarations.eValidBankingOptions.btKontoOrIBAN
						' The combined account/IBAN mode concatenates both hints, with the account
						' hint ending in vbCr.
						If Tmp = Declarations.eValidBankingOptions.btKontoDE Or Tmp = Declarations.eValidBankingOptions.btKontoOrIBAN Then ErrorText = "In Deutschland bestehen Kontonummern aus maximal 10 Ziffern ohne eingefügte Leerstellen." + vbCr
						If Tmp = Declarations.eValidBankingOptions.btIBAN Or Tmp = Declarations.eValidBankingOptions.btKontoOrIBAN Then ErrorText += "Eine IBAN beginnt mit 2 Buchstaben für das Land, dann zwei Stellen Prüfzahl und danach länderabhängig die Information zu Bank und Kontonummer. In Deutschland folgen nach der Prüfzahl die 8 Ziffern der Bankleitzahl und danach 10 Ziffern für die Kontonummer mit führenden Nullen. Bei der Deutschen Bank muss beim normalen Giro-Konto die Unterkontonummer 00 angehängt werden!"
				End Select
			End If
			Return ErrorText
		End Get
	End Property

	Public Property Options() As Integer Implements iValidStd.Options
		Get
			Return CInt(mOptions)
		End Get
		Set(ByVal value As Integer)
			mOptions = CType(value, Declarations.eValidBankingOptions)
		End Set
	End Property
	''' <summary>
	''' Check resets mErrorMsg to Nothing, so a value set here shows only until the next check.
	''' </summary>
	Private Property iValidStd_ErrorMsg() As String Implements iValidStd.ErrorMsg
		Get
			Return mErrorMsg
		End Get
		Set(ByVal value As String)
			mErrorMsg = value
		End Set
	End Property

	''' <summary>
	'''	Beinhaltet eine Beschreibung zum dazugehörigen Element.
	''' </summary>

	Public Property Description() As String Implements iValidStd.Description
		Get
			Return mDescription
		End Get
		Set(ByVal value As String)
			mDescription = value
		End Set
	End Property

	''' <summary>
	''' Empty; clsValidator calls it on disposal, but nothing is released here.
	''' </summary>
	Public Sub Dispose() Implements iValidChecker.Dispose
	End Sub
	''' <summary>
	''' Checkt die Eingabe auf Muster, Länge, Datum und so weiter, und wie dies gefordert wurde.
	''' Das Ergebnis sollte von eValidResult kommen.
	''' </summary>
	''' <param name="Ctrl">Das Eingabe/Ausgabesteuerelement, um damit weitere Maßnahmen zu ergreifen.</param>
	''' <param name="Wert">Der zu überprüfende Text, wie er in das Steuerelement eingegeben wurde.</param>
	Public Function iValidChecker_Check(ByVal Ctrl As Control, ByVal Wert As String) As Declarations.eValidResult Implements iValidChecker.iValidChecker_Check
		Dim Erg As Boolean
		Dim Ret As Declarations.eValidResult
		' Resets the per-check state, so texts from an earlier result don't carry over into this
		' one.
		mErrorType = 0
		mErrorMsg = Nothing
		If Len(Wert) = 0 Then
			' Empty input is valid unless bit &H10 is set.
			Erg = ((mOptions And &H10) = 0)
		Else
			Dim Action As Declarations.eValidBankingOptions = CType(mOptions And &H7, Declarations.eValidBankingOptions)
			Select Case Action
				Case Declarations.eValidBankingOptions.btBLZDE
BLZPruefen:
					' A bank code needs 8 numeric characters, and its first digit must be 1 to 8:
					' "12345678" passes the format test, while "90000000" fails it with type 1. If
					' the bank list is loaded, the code must also have a bank name there (else
					' type 2); without a loaded list, the format test alone decides.
					Erg = Len(Wert) = 8 And IsNumeric(Wert)
					If Erg Then
						Erg = Asc(Wert) >= Asc("1") And Asc(Wert) <= Asc("8")
						If Erg Then
							With clsRtm.Banken
								If .Valid Then
									Erg = (Len(.Name(Wert)) > 0)
									If Not Erg Then mErrorType = 2
								End If
							End With
						Else
							mErrorType = 1
						End If
					Else
						mErrorType = 1
					End If

				Case Declarations.eValidBankingOptions.btBIC, Declarations.eValidBankingOptions.btBLZBIC
					' A leading digit rules out a BIC; in the combined BLZ/BIC mode the input is
					' then checked as a bank code by jumping to BLZPruefen.
					If IsNumeric(Left(Wert, 1)) Then
						Erg = False
						If Action = Declarations.eValidBankingOptions.btBLZBIC Then GoTo BLZPruefen
					Else
						' Otherwise 8 or 11 characters are required. Only BICs whose characters 5
						' and 6 are "DE", as in "ABCDDEFF", are looked up in the bank list.
						Erg = (Len(Wert) = 11) Or (Len(Wert) = 8)
						If Erg Then
							If Mid(Wert, 5, 2) = "DE" Then
								With clsRtm.Banken
									If .Valid Then
										Erg = Not (.Record(Wert) Is Nothing)
										If Not Erg Then mErrorType = 2
									End If
								End With
							End If
						Else
							mErrorType = 1
						End If
					End If

				Case Declarations.eValidBankingOptions.btKontoDE, Declarations.eValidBankingOptions.btIBAN, Declarations.eValidBankingOptions.btKontoOrIBAN
					' A leading digit means an account number of at most 10 numeric characters,
					' allowed only in the two account modes.
					If IsNumeric(Left(Wert, 1)) Then
						If Action = Declarations.eValidBankingOptions.btKontoDE Or Action = Declarations.eValidBankingOptions.btKontoOrIBAN Then
							Erg = IsNumeric(Wert) And (Len(Wert) <= 10)
						Else
							Erg = False
						End If
					Else
						' A leading non-digit means an IBAN, allowed only in the two IBAN modes;
						' CheckIBAN leaves its reason in mErrorMsg on failure.
						If Action = Declarations.eValidBankingOptions.btIBAN Or Action = Declarations.eValidBankingOptions.btKontoOrIBAN Then
							Erg = CheckIBAN(Wert)
							If Erg Then
								If Left(Wert, 2) = "DE" Then
									With clsRtm.Banken
										If .Valid Then
											' For German IBANs, characters 5 to 12 are the bank
											' code, so "DE89" followed by "12345678…" looks up
											' "12345678".
											Erg = (Len(.Name(Mid(Wert, 5, 8))) > 0)
											If Not Erg Then
												mErrorMsg = "Die Bank zu dieser IBAN wurde nicht gefunden."
												mErrorType = 2
											End If
										End If
									End With
								End If
							End If
						Else
							Erg = False
						End If
					End If

			End Select
		End If
		' A valid result leaves Ret at its default value of zero; a failure becomes validError
		' with bit &H8 and validWarning otherwise.
		If Not Erg Then
			If (mOptions And &H8) <> 0 Then
				Ret = Declarations.eValidResult.validError
			Else
				Ret = Declarations.eValidResult.validWarning
			End If
		End If
		Return Ret
	End Function
	''' <summary>
	''' Computes IBAN check digits. The part after the first four characters is followed by the
	''' country letters and "00", and letters become two-digit numbers. The digit string is then
	''' reduced modulo 97 one digit at a time, so no big integer is needed. NurZiffern returns False
	''' when a letter occurs before the last four positions, that is, in the account part.
	''' </summary>
	Public Function PZIBAN(ByVal IBAN As String, ByRef NurZiffern As Boolean) As Integer
		Dim Erg As Integer
		Dim Quer As Integer
		Dim TestStr As Char
		Dim Ausgabe As New Text.StringBuilder
		NurZiffern = True
		Dim IBAN2 As String = Mid(IBAN, 5) & Left(IBAN, 2) & "00"
		For Quer = 0 To IBAN2.Length - 1
			TestStr = IBAN2.Chars(Quer)
			If TestStr >= "0"c And TestStr <= "9"c Then
				Ausgabe.Append(TestStr)
			Else
				' Letters map as A=10 through Z=35, so "D" gives 68-65+10 = 13 and "E" gives 14,
				' and "DE00" becomes "131400".
				Ausgabe.Append(CStr(Asc(TestStr) - Asc("A") + 10))
				If NurZiffern Then
					If Quer < Len(IBAN2) - 4 Then NurZiffern = False
				End If
			End If
		Next
		For Quer = 0 To Ausgabe.Length - 1
			Erg = Erg * 10 + CInt(CStr(Ausgabe.Chars(Quer)))
			' Keeps Erg at most 97 before the next multiplication, so it stays small; the final
			' Mod 97 handles a leftover 97.
			If Erg > 97 Then Erg = Erg Mod 97
		Next
		' Mod binds tighter than minus, so this is 98 - (Erg Mod 97), in the range 1 to 98; e.g. a
		' remainder of 9 yields 89.
		Return 98 - Erg Mod 97
	End Function
	''' <summary>
	''' Absolut unmögliche Version!
	''' </summary>
	Public Function CheckIBAN(ByVal IBAN As String) As Boolean
		' Each country entry takes three characters: two letters plus a marker, where "!" means
		' the rest of the IBAN must be digits only. IBANLaenge holds the lengths in the same
		' three-character slots, so the position InStr finds also indexes the length: "DE" is
		' found at 10, and Mid(IBANLaenge, 10, 2) gives 22.
		Const Laender As String = "BE!BG.DK!DE!EE!FI!FR.MC!GR!GB.IE.IS!IT.HR!LV.LI.LT!LU!MT.NL.NO!AT!PL!PT!RO.SE!SK!SI!ES!CZ!HU!CY!CH!SM?"
		Const IBANLaenge As String = "16.22.18.22.20.18.27.27.27.22.22.26.27.21.21.21.20.20.31.18.15.20.28.25.24.24.24.19.24.24.28.28.21.27."
		Dim LPos As Integer
		Dim Laenge As Integer
		Dim ICheck As Boolean
		Dim Erg As Boolean
		' More than four characters are needed, so country, check digits and some account data are
		' all present.
		If Len(IBAN) > 4 Then
			LPos = InStr(Laender, Left(IBAN, 2))
			If LPos > 0 Then
				Laenge = clsRtm.IntVal(Mid(IBANLaenge, LPos, 2))
				If Len(IBAN) = Laenge Then
					' Laenge is reused for the computed check digits, which are compared with
					' characters 3 and 4 of the input.
					Laenge = PZIBAN(IBAN, ICheck)
					Erg = (Laenge = clsRtm.IntVal(Mid(IBAN, 3, 2)))
					If Not Erg Then
						' Right(CStr(100 + x), 2) pads to two digits, e.g. 7 gives "107" and so
						' "07".
						mErrorMsg = "Die Prüfziffern passen nicht zur IBAN, """ & Right(CStr(100 + Laenge), 2) & """ wären die passenden Prüfziffern."
					Else
						' Only with the "!" marker must the part after the country code be all
						' digits; other markers allow letters.
						Select Case Mid(Laender, LPos + 2, 1)
							Case "!"
								Erg = ICheck
								If Not Erg Then
									mErrorMsg = "Beim Ländercode " & Left(IBAN, 2) & " besteht die IBAN nach dem Ländercode nur aus Ziffern."
								End If
						End Select
					End If
				Else
					mErrorMsg = "Beim Ländercode " & Left(IBAN, 2) & " muss die IBAN " & Laenge & " Stellen lang sein."
				End If
			Else
				mErrorMsg = "Mit dem Ländercode " & Left(IBAN, 2) & " ist kein SEPA-Zahlungsverkehr möglich."
			End If
		Else
			mErrorMsg = "Eine IBAN muss mindestens des Ländercode, die Prüfziffern und die Kontodaten enthalten."
		End If
		' False on every failure path, and each of those paths leaves a reason in mErrorMsg.
		Return Erg
	End Function

End Class
''' <summary>
''' Gemeinsamer Teil der Standard-Validatoren für Zahl, Datum, Muster und E-Mail/EGVP.
''' Die Optionen folgen clsValidBanking: &amp;H8 macht einen Fehlschlag zum Fehler statt zur Warnung,
''' &amp;H10 macht ein leeres Feld ungültig.
''' </summary>
<System.Runtime.InteropServices.ComVisible(False)>
Public MustInherit Class clsValidStdBase
	Implements iValidChecker
	Implements iValidStd

	''' <summary>
	''' Short reason of the last failed check, set through Fehler and cleared at the start of each
	''' check.
	''' </summary>
	Private mFehler As String

	''' <summary>Prüft eine nicht leere Eingabe; liefert validOK oder das Ergebnis von Fehler().</summary>
	Protected MustOverride Function Pruefen(ByVal Wert As String) As Declarations.eValidResult
	''' <summary>Beschreibung, wenn keine Description gesetzt ist.</summary>
	Protected MustOverride ReadOnly Property Hinweis As String

	''' <summary>Merkt den Kurztext und liefert die Stufe nach Bit &amp;H8.</summary>
	Protected Function Fehler(ByVal Text As String, Optional ByVal Kritisch As Boolean = False) As Declarations.eValidResult
		mFehler = Text
		' Kritisch forces validError regardless of bit &H8; clsValidDate uses it for the weekday
		' rule.
		If Kritisch OrElse (Options And &H8) <> 0 Then Return Declarations.eValidResult.validError
		Return Declarations.eValidResult.validWarning
	End Function

	Public ReadOnly Property iValidChecker_ErrorMsg() As String Implements iValidChecker.iValidChecker_ErrorMsg
		Get
			' A caller-set ErrorMsg replaces every reason from the check, and no check clears it.
			If Len(ErrorMsg) > 0 Then Return ErrorMsg
			Return mFehler
		End Get
	End Property

	Public ReadOnly Property iValidChecker_Msg() As String Implements iValidChecker.iValidChecker_Msg
		Get
			If Len(Description) > 0 Then Return Description
			Return Hinweis
		End Get
	End Property

	''' <summary>
	''' Carries the mode bits read by the subclasses plus the shared &amp;H8 and &amp;H10 bits.
	''' </summary>
	Public Property Options As Integer Implements iValidStd.Options
	Public Property ErrorMsg As String Implements iValidStd.ErrorMsg
	Public Property Description As String Implements iValidStd.Description

	Public Sub Dispose() Implements iValidChecker.Dispose
	End Sub

	Public Function iValidChecker_Check(ByVal Ctrl As Control, ByVal Wert As String) As Declarations.eValidResult Implements iValidChecker.iValidChecker_Check
		' Clears the previous reason and trims, so input of spaces only counts as empty and
		' subclasses never see surrounding blanks.
		mFehler = Nothing
		Wert = Trim(Wert)
		If Len(Wert) = 0 Then
			If (Options And &H10) = 0 Then Return Declarations.eValidResult.validOK
			Return Fehler("Hier ist eine Eingabe erforderlich.")
		End If
		' Pruefen only ever receives a non-empty, trimmed string.
		Return Pruefen(Wert)
	End Function
End Class

''' <summary>
''' Prüft eine Zahl und, wenn gesetzt, ihre Grenzen (eValidValueOptions).
''' </summary>
<System.Runtime.InteropServices.ComVisible(False)>
Public Class clsValidValue
	Inherits clsValidStdBase
	''' <summary>
	''' Double.MinValue and Double.MaxValue mean no bound; Hinweis mentions only bounds that were
	''' changed.
	''' </summary>
	Public Property Minimum As Double = Double.MinValue
	Public Property Maximum As Double = Double.MaxValue

	Protected Overrides ReadOnly Property Hinweis As String
		Get
			Dim Text As String = "Bitte geben Sie eine Zahl ein."
			If Minimum > Double.MinValue Then Text &= " Kleinster Wert: " & CStr(Minimum) & "."
			If Maximum < Double.MaxValue Then Text &= " Größter Wert: " & CStr(Maximum) & "."
			Return Text
		End Get
	End Property

	Protected Overrides Function Pruefen(ByVal Wert As String) As Declarations.eValidResult
		' IsNumeric filters first, then clsRtm.WSVal converts. Both bounds are inclusive, so with
		' Minimum 1 and Maximum 10, an input of 10 is OK and 10.5 fails.
		If Not IsNumeric(Wert) Then Return Fehler("Sie haben keine gültige Zahl eingegeben.")
		Dim Zahl As Double = clsRtm.WSVal(Wert)
		If Zahl < Minimum Then Return Fehler("Der Wert darf nicht kleiner als " & CStr(Minimum) & " sein.")
		If Zahl > Maximum Then Return Fehler("Der Wert darf nicht größer als " & CStr(Maximum) & " sein.")
		Return Declarations.eValidResult.validOK
	End Function
End Class

''' <summary>
''' Prüft ein Datum, seine Grenzen und den Wochentag (eValidDateOptions).
''' </summary>
<System.Runtime.InteropServices.ComVisible(False)>
Public Class clsValidDate
	Inherits clsValidStdBase
	''' <summary>
	''' Dates are held as strings; a bound counts only if DateOK accepts it, so Nothing or
	''' unparsable text means no bound.
	''' </summary>
	Public Property Minimum As String
	Public Property Maximum As String

	Protected Overrides ReadOnly Property Hinweis As String
		Get
			Dim Text As String = "Bitte geben Sie ein gültiges Datum ein."
			If DateOK(Minimum) Then Text &= " Frühestes Datum: " & Minimum & "."
			If DateOK(Maximum) Then Text &= " Spätestes Datum: " & Maximum & "."
			Return Text
		End Get
	End Property

	Protected Overrides Function Pruefen(ByVal Wert As String) As Declarations.eValidResult
		If Not DateOK(Wert) Then Return Fehler("Sie haben kein gültiges Datum eingegeben.")
		' The bounds are compared as JulianDay numbers, and both are inclusive.
		Dim Tag As Integer = JulianDay(Wert)
		If DateOK(Minimum) AndAlso Tag < JulianDay(Minimum) Then Return Fehler("Das Datum darf nicht vor dem " & Minimum & " liegen.")
		If DateOK(Maximum) AndAlso Tag > JulianDay(Maximum) Then Return Fehler("Das Datum darf nicht nach dem " & Maximum & " liegen.")
		' JulianDay Mod 7: 0 is Monday, 5 Saturday, 6 Sunday.
		Dim WTag As Integer = Tag Mod 7
		Dim Ok As Boolean = True
		' The low three option bits pick the weekday rule, and a value matching no case accepts
		' any day. Holidays come from a new clsFeiertage each time, so datWerktag rejects both a
		' Saturday (WTag 5) and a Monday that is a holiday.
		Select Case CType(Options And &H7, Declarations.eValidDateOptions)
			Case Declarations.eValidDateOptions.datMoBisFr
				Ok = WTag < 5
			Case Declarations.eValidDateOptions.datMoBisSa
				Ok = WTag < 6
			Case Declarations.eValidDateOptions.datSaUndSo
				Ok = WTag >= 5
			Case Declarations.eValidDateOptions.datWerktag
				Ok = WTag < 5 AndAlso Not New clsFeiertage().IstFeierTag(Wert)
			Case Declarations.eValidDateOptions.datNichtWerktag
				Ok = WTag >= 5 OrElse New clsFeiertage().IstFeierTag(Wert)
			Case Declarations.eValidDateOptions.datSonnUndFeiertag
				Ok = WTag = 6 OrElse New clsFeiertage().IstFeierTag(Wert)
			Case Declarations.eValidDateOptions.datNichtSUF
				Ok = WTag <> 6 AndAlso Not New clsFeiertage().IstFeierTag(Wert)
		End Select
		' The datDayCritical bit makes a weekday violation an error even without bit &H8; format
		' and bound failures still follow &H8.
		If Not Ok Then Return Fehler("Das Datum fällt auf einen nicht zulässigen Tag.", (Options And Declarations.eValidDateOptions.datDayCritical) <> 0)
		Return Declarations.eValidResult.validOK
	End Function
End Class

''' <summary>
''' Prüft die Eingabe gegen ein Muster: regulärer Ausdruck oder Like (eValidLikeOptions).
''' </summary>
<System.Runtime.InteropServices.ComVisible(False)>
Public Class clsValidLike
	Inherits clsValidStdBase
	''' <summary>
	''' Used unchanged in both modes; whether it is read as a Like pattern or as a regular
	''' expression depends on the mode bits.
	''' </summary>
	Public Property Pattern As String

	Protected Overrides ReadOnly Property Hinweis As String
		Get
			Return "Die Eingabe muss dem Muster """ & Pattern & """ entsprechen."
		End Get
	End Property

	Protected Overrides Function Pruefen(ByVal Wert As String) As Declarations.eValidResult
		Dim Ok As Boolean
		Dim IgnoreCase As Boolean = (Options And Declarations.eValidLikeOptions.loIgnoreCase) <> 0
		' When the low bits equal loLike, the VB Like operator is used, and ignoring case
		' upper-cases both sides; any other mode uses a regular expression.
		If (Options And &H7) = Declarations.eValidLikeOptions.loLike Then
			If IgnoreCase Then
				Ok = UCase(Wert) Like UCase(Pattern)
			Else
				Ok = Wert Like Pattern
			End If
		Else
			' IsMatch searches anywhere in the input, so an unanchored pattern like "\d{5}" also
			' accepts "ab12345cd"; whole-input matching needs ^ and $ in the pattern.
			Ok = System.Text.RegularExpressions.Regex.IsMatch(Wert, Pattern, If(IgnoreCase, System.Text.RegularExpressions.RegexOptions.IgnoreCase, System.Text.RegularExpressions.RegexOptions.None))
		End If
		If Not Ok Then Return Fehler("Die Eingabe hat nicht die erwartete Form.")
		Return Declarations.eValidResult.validOK
	End Function
End Class

''' <summary>
''' Prüft eine E-Mail-Adresse, eine EGVP-Adresse (SAFE-ID) oder eins von beiden (eValidEAdrOptions).
''' </summary>
<System.Runtime.InteropServices.ComVisible(False)>
Public Class clsValidEAdr
	Inherits clsValidStdBase
	Private Const MUSTER_EMAIL As String = "^[A-Za-z0-9.!#$%&'*+/=?^_{|}~-]+@([A-Za-z0-9-]{2,}\.)+[A-Za-z]{2,}$"
	''' <summary>
	''' Accepts either one of the prefixes in the first alternative followed by two dash-separated
	''' digit runs, or "DE." plus a name, a dot, an 8-4-4-4-12 hexadecimal identifier, a dot and
	''' four hex digits.
	''' </summary>
	Private Const MUSTER_EGVP As String = "^((safe-(s[pt]1|prod)|govello)-[0-9]+-[0-9]+|DE\.[A-Za-z0-9_-]+\.[a-f0-9]{8}-([a-f0-9]{4}-){3}[a-f0-9]{12}\.[a-f0-9]{4})$"

	Protected Overrides ReadOnly Property Hinweis As String
		Get
			Select Case CType(Options And &H7, Declarations.eValidEAdrOptions)
				Case Declarations.eValidEAdrOptions.eaEGVP
					Return "Eine EGVP-Adresse (SAFE-ID) hat die Form ""safe-sp1-1234567890123-123456789""."
				Case Declarations.eValidEAdrOptions.eaEMailOrEGVP
					Return "Geben Sie eine E-Mail-Adresse der Form ""name@domain.de"" oder eine EGVP-Adresse (SAFE-ID) ein."
				Case Else
					Return "Eine E-Mail-Adresse hat die Form ""name@domain.de""."
			End Select
		End Get
	End Property

	Protected Overrides Function Pruefen(ByVal Wert As String) As Declarations.eValidResult
		Dim Art As Declarations.eValidEAdrOptions = CType(Options And &H7, Declarations.eValidEAdrOptions)
		' Both patterns are evaluated every time; only the EGVP pattern ignores case, and the mail
		' pattern lists both cases itself.
		Dim IstMail As Boolean = System.Text.RegularExpressions.Regex.IsMatch(Wert, MUSTER_EMAIL)
		Dim IstEGVP As Boolean = System.Text.RegularExpressions.Regex.IsMatch(Wert, MUSTER_EGVP, System.Text.RegularExpressions.RegexOptions.IgnoreCase)
		' Any mode other than eaEGVP and eaEMailOrEGVP, zero included, requires an e-mail address.
		Select Case Art
			Case Declarations.eValidEAdrOptions.eaEGVP
				If Not IstEGVP Then Return Fehler("Sie haben keine gültige EGVP-Adresse eingegeben.")
			Case Declarations.eValidEAdrOptions.eaEMailOrEGVP
				If Not (IstMail OrElse IstEGVP) Then Return Fehler("Sie haben weder eine gültige E-Mail- noch eine EGVP-Adresse eingegeben.")
			Case Else
				If Not IstMail Then Return Fehler("Sie haben keine gültige E-Mail-Adresse eingegeben.")
		End Select
		Return Declarations.eValidResult.validOK
	End Function
End Class
