' Moves values between the assistant's field entries in mData and the form's controls, and
' attaches validators to controls from rule strings. SetResult writes each entry's Result, Result2
' and extra settings into its control, filling combo and list boxes through FillBox first.
' BuildResult reads the controls back into the same entries with matching encodings: 1-based
' indices for combos, lists and option buttons, and '|'-joined 0-based indices for checked lists.
' Entries are tied to controls by an integer key from Kennung, which FindControl, FindButton and
' FindData match against mControls, cmdFunktion and mData. Both passes walk mData from 1 to
' mElemente.
Imports System.ComponentModel
Imports System.Data.Common
Imports System.Drawing.Drawing2D
Imports System.Runtime.CompilerServices

Imports Workshop.WSRtmNet.Declarations

Partial Public Class frmWSAssistent
	Inherits WSFormUC

#Region "Member Variablen"
#End Region

#Region "Validierung"
	''' <summary>
	''' Rule reads "Type[:ErrLevel[:Args]]", and the type code is matched case-insensitively. For
	''' example, "d:2:rest" gives Datum, LastErrLevel from IntVal("2"), and "rest" as the argument
	''' string, which is searched for ErrorMsg and Description. An unknown code leaves VType at its
	''' default, so no validator is added.
	''' </summary>
	Private Sub CreateValidator(Ctrl As Control, Rule As String, ExtraWidth As Integer)

		Dim VType As Declarations.eValidatorType

		Dim TypStr As String = String.Empty
		Dim Desc As String = String.Empty

		Dim LastErrLevel As Integer
		Dim pos As Integer

		' The first split takes the type code. If there is no colon, the whole rule is the code
		' and nothing is left over.
		pos = InStr(Rule, ":")
		If pos > 0 Then
			TypStr = Strings.Left(Rule, pos - 1)
			Rule = Mid(Rule, pos + 1)
		Else
			TypStr = Rule
			Rule = vbNullString
		End If
		Select Case UCase(TypStr)
			Case "D"
				VType = eValidatorType.Datum

			Case "N"
				VType = eValidatorType.Numeric

			Case "L"
				VType = eValidatorType.IsLike

			Case "P"
				VType = eValidatorType.PLZundOrt

			Case "M"
				VType = eValidatorType.LikeEMail

			Case "E"
				VType = Declarations.eValidatorType.LikeEGVP

			Case "ME" ' E-Mail oder EGVP erlaubt
				VType = eValidatorType.LikeEMailOrEGVP

			Case "BLZ"
				VType = eValidatorType.BLZ

			Case "BIC"
				VType = eValidatorType.BLZBIC

			Case "K"
				VType = eValidatorType.Konto


			Case "I"
				VType = eValidatorType.IBAN

			Case "KI"
				VType = eValidatorType.KontoOrIBAN

		End Select
		' mVHelper is created only when the first valid validator is built and is then shared by
		' every later call.
		If VType > 0 Then
			If mVHelper Is Nothing Then mVHelper = New clsValidationHelper()
			LastErrLevel = 0
			TypStr = Nothing
			Desc = Nothing
			If Len(Rule) > 0 Then
				pos = InStr(Rule, ":")
				If pos > 0 Then
					TypStr = Strings.Left(Rule, pos - 1)
					Rule = Mid(Rule, pos + 1)
				Else
					TypStr = Rule
					Rule = vbNullString
				End If
				' TypStr is reused here: first it holds the level text, then it holds the ErrorMsg
				' value read from the remaining arguments.
				LastErrLevel = IntVal(TypStr)

				TypStr = Nothing
				GetParamFromArgs(Rule, "ErrorMsg", TypStr)
				GetParamFromArgs(Rule, "Description", Desc)
			End If
			' A '|' in the message or description becomes a line break. A positive ExtraWidth is
			' applied as Padding on the entry that Add returns.
			With mVHelper.Add(Me, Ctrl, VType, LastErrLevel, Replace(TypStr, "|", vbCrLf), Replace(Desc, "|", vbCrLf), Rule, Nothing, -1)
				If ExtraWidth > 0 Then .Padding = ExtraWidth
			End With
		End If


	End Sub


#End Region


#Region "Daten zurückspeichern"
	''' <summary>
	''' This is the counterpart of SetResult. Each entry's control is found by its key, and its
	''' state is stored in Result and Result2 in a form that SetResult can read back. Entries
	''' without a live control keep their old values.
	''' </summary>
	Private Sub BuildResult()
		Dim i As Integer, j As Integer
		Dim Ctrl As Control
		Dim RB As RadioButton, CLB As CheckedListBox

		Dim AssObj As AssDataExt

		' Jetzt von unten die Daten holen
		For i = 1 To mElemente

			If mData(i) IsNot Nothing Then
				AssObj = mData(i)
				Ctrl = FindControl(AssObj.HashCode)
				If Ctrl IsNot Nothing Then
					Select Case AssObj.TypeOfControl
						Case assControlType.eUserDefined
							If AssObj.UserControl IsNot Nothing Then
								AssObj.UserControl.BuildResult()
							End If
						Case assControlType.eDatengrid
							' UserObject holds the grid's current record. Result gets its
							' Satznummer only when a record exists; otherwise the old Result
							' stays.
							AssObj.UserObject = CType(Ctrl, wsGrid).Record
							If CType(Ctrl, wsGrid).Record IsNot Nothing Then
								AssObj.Result = CType(Ctrl, wsGrid).Record.Satznummer
							End If
							AssObj.Result2 = Nothing

						Case assControlType.eEditField
							AssObj.Result = Ctrl.Text

						Case assControlType.eLink
							' Wir gehen davon aus, dass der Zustand einer Linkmarke mit der Farbe codiert ist
							AssObj.Result = CLng(Ctrl.ForeColor = System.Drawing.Color.FromKnownColor(KnownColor.Violet))


						Case assControlType.eVvzYesNo
							AssObj.Result = CType(CType(Ctrl, wsVvzYesNo).VvzOption, Integer)
							AssObj.Result2 = CType(Ctrl, wsVvzYesNo).Text

						Case assControlType.eChkBox
							AssObj.Result = CType(Ctrl, CheckBox).CheckState

						Case assControlType.eOptionButton
							AssObj.Result = Nothing
							' The number after the first '-' in the checked button's name is taken
							' as 0-based and stored 1-based. For example, a name of "x-2" stores
							' "3".
							If AssObj.OptVon >= 0 Then
								RB = clsRtm.FindOptionBtnCheckedInGroup(Ctrl.Parent)
								If RB IsNot Nothing Then
									j = InStr(RB.Name, "-")
									If j > 0 Then
										AssObj.Result = (RB.Name.Substring(j).ToInteger + 1).ToString()
									End If
									AssObj.Result2 = clsRtm.OptText(RB.Text)
								End If

							End If

						Case assControlType.eComboBox, assControlType.eComboEdit
							' SelectedIndex + 1 makes 0 mean "nothing selected" and 1 the
							' first item. An editable combo keeps its typed text in Result2, as
							' SetResult shows it.
							AssObj.Result = CType(Ctrl, ComboBox).SelectedIndex + 1
							AssObj.Result2 = If(CType(Ctrl, ComboBox).DropDownStyle = ComboBoxStyle.DropDown, Ctrl.Text, CType(Ctrl, ComboBox).SelectedItem?.ToString)

						Case assControlType.eListBox
							AssObj.Result = CType(Ctrl, ListBox).SelectedIndex + 1
							AssObj.Result2 = CType(Ctrl, ListBox).SelectedItem?.ToString

						' Checked item indices are joined with '|'. For example, items 0 and 2
						' checked give "0|2" after the trailing '|' is cut, and Result2 holds the
						' count, 2.
						Case assControlType.eListChecked
							AssObj.Result = Nothing
							CLB = CType(Ctrl, CheckedListBox)
							For j = 0 To CLB.Items.Count - 1
								If CLB.GetItemChecked(j) Then
									mData(i).Result = mData(i).Result & j & "|"
								End If
							Next
							If Len(mData(i).Result) > 0 AndAlso mData(i).Result.EndsWith("|") Then
								mData(i).Result = Strings.Left(mData(i).Result, Len(mData(i).Result) - 1)
							End If
							mData(i).Result2 = CLB.CheckedItems.Count




						' Every printer setting goes into its own field. Result and Result2 also
						' carry the device name and tray, so code reading only those two still
						' sees them.
						Case assControlType.ePrinter
							With CType(Ctrl, WsPrinter)
								mData(i).Druckername = .DeviceName
								mData(i).Schacht = .Schacht
								mData(i).AnzahlDrucke = .AnzahlDrucke
								mData(i).Duplex = .Duplex
								mData(i).Dokumentation = .PrintPDF
								mData(i).SplitterDistance = .SplitterDistance
								mData(i).Result = .DeviceName
								mData(i).Result2 = .Schacht.ToString
							End With

						' Result gets the plain text and Result2 gets the RTF. SetResult prefers
						' Result2 when it restores the field.
						Case assControlType.eMehrzeiligesTextfeld
							With CType(Ctrl, ExtendedRichTextBox)
								mData(i).Result = .Text
								mData(i).Result2 = .RTF
							End With

						Case assControlType.eRTF
							With CType(Ctrl, wsRTF)
								mData(i).Result = .Inhalt(wsRTF.eTextRueckgabe.RTFText)
								mData(i).Result2 = .Inhalt(wsRTF.eTextRueckgabe.NormalerText)
							End With

						Case assControlType.eKalender
							With CType(Ctrl, wsCalendar)
								mData(i).Result = .Text
								mData(i).Result2 = .JulianDay
							End With

						Case assControlType.ePicture

					End Select
				End If

				AssObj = Nothing

			End If

		Next

	End Sub

	''' <summary>
	''' Scans from BeginmDataIndex to the array's upper bound and returns the control of the first
	''' entry of type Typ that still has a live control. Returns Nothing if there is none.
	''' </summary>
	Private Function FindNextControl(Typ As assControlType, BeginmDataIndex As Integer) As Control
		Dim Ctrl As Control
		Dim i As Integer
		For i = BeginmDataIndex To UBound(mData)
			If mData(i).TypeOfControl = Typ Then
				Ctrl = FindControl(mData(i).HashCode)
				If Ctrl IsNot Nothing Then
					Return Ctrl
				End If
			End If

		Next
		Return Nothing


	End Function

	' A control's key in HashCode, FunktionHashCode, HelpHashCode and a button's Tag. Mono takes an object's hash code
	' from the address it has when first asked, so controls made after a garbage collection often got the hash code of
	' an earlier one, and FindControl then found another field. This number is each control's own while it lives.
	Private Shared ReadOnly mKennungen As New ConditionalWeakTable(Of Object, Object)
	Private Shared mLetzteKennung As Integer

	''' <summary>
	''' The table holds its keys weakly, so an entry goes away with its control. Numbers start at 1
	''' because the counter begins at 0 and is incremented before use. Interlocked keeps two first
	''' requests from getting the same number.
	''' </summary>
	Private Shared Function Kennung(Ctrl As Object) As Integer
		Return CInt(mKennungen.GetValue(Ctrl, Function(x) Threading.Interlocked.Increment(mLetzteKennung)))
	End Function

	''' <summary>
	''' A key of 0 is never assigned by Kennung, so it is treated as "no control" without searching.
	''' Scanning also gives a key to any control that did not have one yet, in the order the
	''' controls are visited.
	''' </summary>
	Private Function FindControl(HashCode As Integer, Optional FindeFunktion As Boolean = False) As Control
		Dim Ctrl As Control
		If HashCode <> 0 Then

			If FindeFunktion Then
				For Each Ctrl In cmdFunktion
					If Kennung(Ctrl) = HashCode Then
						Return Ctrl
					End If
				Next
			Else
				For Each Ctrl In mControls
					If Kennung(Ctrl) = HashCode Then
						Return Ctrl
					End If
				Next
			End If
		End If
		Return Nothing
	End Function

	Private Function FindButton(Ctrl As Control) As Button
		If Ctrl IsNot Nothing Then
			Dim btn As Button
			For Each btn In cmdFunktion
				' A button whose Tag is Nothing converts to 0 and so never matches, because keys
				' start at 1.
				If CInt(btn.Tag) = Kennung(Ctrl) Then
					Return btn
				End If
			Next
		End If
		Return Nothing
	End Function

	''' <summary>
	''' The Integer is tested as a Boolean, so only a key of 0 skips the search. Returns the 1-based
	''' index into mData, or -1.
	''' </summary>
	Private Function FindData(HashCode As Integer) As Integer
		If HashCode Then
			Dim i As Integer
			For i = 1 To mElemente
				If mData(i).HashCode = HashCode Then
					Return i
				End If
			Next
		End If
		Return -1
	End Function
#End Region

#Region "Daten anzeigen"

	''' <summary>
	''' Loading is True for the whole pass and is set back to False only after every entry has been
	''' written.
	''' </summary>
	Private Sub SetResult()
		Dim s As String
		Dim Satz As clsWSRecord = Nothing
		Dim i As Integer, p1 As Integer, p2 As Integer
		Dim Ctrl As Control = Nothing

		Loading = True
		With Me
			For i = 1 To mElemente
				If mData(i) IsNot Nothing Then
					With mData(i)
						Ctrl = FindControl(.HashCode)
						If Ctrl IsNot Nothing Then
							Select Case .TypeOfControl
								Case assControlType.eUserDefined
									If .UserControl IsNot Nothing Then
										.UserControl.SetResult()
									End If
								Case assControlType.eDatengrid
									' A record object in UserObject wins. Otherwise a numeric
									' Result of up to 10 characters is a record number, and any
									' other text is passed to GeheZu.
									If .UserObject IsNot Nothing Then
										If TypeOf (.UserObject) Is clsWSRecord Then
											Satz = CType(.UserObject, clsWSRecord)
										End If
									End If

									s = .Result
									With CType(Ctrl, wsGrid)
										If Satz IsNot Nothing Then
											.IndexObj.AktSatzNr = Satz.Satznummer
										Else
											If IsNumeric(s) AndAlso Len(s) <= 10 Then
												.IndexObj.AktSatzNr = IntVal(s)
											Else
												.GeheZu(s, False)
											End If
										End If
									End With
									' Satz is declared outside the loop, so it is cleared here to
									' keep the next grid from reusing this record.
									Satz = Nothing

								Case assControlType.eLink
									Ctrl.ForeColor = Color.FromKnownColor(If(Val(.Result) = 0, KnownColor.Blue, KnownColor.Violet))

								Case assControlType.eEditField
									s = .Result
									' When Typ masked with typDATUM equals typWERT, stored dots
									' become clsCommon.Sep_Dec. For example, "3.5" is shown as
									' "3,5" when that separator is a comma.
									If (.Typ And eEditfieldTypen.typDATUM) = eEditfieldTypen.typWERT Then
										s = Replace(s, ".", clsCommon.Sep_Dec)
									End If
									Ctrl.Text = s
								Case assControlType.eAdresse

								Case assControlType.eVvzYesNo
									CType(Ctrl, wsVvzYesNo).VvzOption = CType(.Result, Integer)
									CType(Ctrl, wsVvzYesNo).Text = .Result2

								Case assControlType.eChkBox
									' "True" and "False" in any case become 1 and 0, and an empty
									' value becomes 0. Any number outside 0 to 2, such as the -1
									' stored by CLng(True), is shown as Checked.
									If UCase(.Result) = "TRUE" Then
										.Result = "1"
									ElseIf UCase(.Result) = "FALSE" Then
										.Result = "0"
									Else
										If .Result Is Nothing OrElse .Result = "" Then .Result = "0"
									End If
									Dim st As CheckState = CType(.Result, CheckState)
									If st < CheckState.Unchecked OrElse st > CheckState.Indeterminate Then
										st = CheckState.Checked
									End If
									CType(Ctrl, CheckBox).CheckState = st

								Case assControlType.eOptionButton
									If .OptVon >= 0 Then
										p1 = IntVal(.Result)
										If p1 > 0 Then
											Dim b As RadioButton
											b = clsRtm.FindOptBtnInGroup(Ctrl.Parent, p1)
											' p1 is the 1-based number stored by BuildResult. The
											' button is checked only when p1 lies within the
											' OptVon to OptBis range; for example, OptVon 0 and
											' OptBis 2 allow 1 to 3.
											If p1 <= (.OptBis - .OptVon + 1) Then
												b.Checked = True
											End If
										End If
										If p1 > 1 Then
											' When this group's first button is mFirstCtrl,
											' mFirstCtrl moves p1 - 1 places on in mControls. For
											' example, p1 = 3 moves it two places on, to the
											' stored button.
											If mFirstCtrl Is Ctrl Then mFirstCtrl = mControls.Item((mControls.IndexOf(Ctrl)) + p1 - 1)
										End If

									End If

								Case assControlType.eComboBox, assControlType.eComboEdit
									FillBox(Ctrl, .Data)
									p1 = IntVal(.Result)
									If p1 >= 0 Then
										With CType(Ctrl, ComboBox)
											If .DropDownStyle = ComboBoxStyle.DropDown Then
												' In an editable combo, a Result longer than three
												' characters is never used as an index. Otherwise
												' the typed text in Result2 is preferred, then
												' Result itself, and the box is emptied only when
												' neither gives anything.
												If p1 > 0 AndAlso p1 <= .Items.Count AndAlso Len(mData(i).Result) <= 3 Then
													.SelectedIndex = p1 - 1
												Else
													If Len(mData(i).Result2) > 0 Then
														.Text = mData(i).Result2
													Else
														If p1 > 0 OrElse Len(mData(i).Result) > 1 Then
															.Text = mData(i).Result
														Else
															.Text = Nothing
														End If
													End If
												End If
											Else
												' For a fixed list, p1 = 0 sets SelectedIndex to -1,
												' which clears the selection, and an index past the
												' end is ignored.
												If p1 <= .Items.Count Then
													.SelectedIndex = p1 - 1
												End If
											End If

										End With
									End If

								Case assControlType.eListBox
									FillBox(Ctrl, .Data)
									p1 = IntVal(.Result)
									If p1 >= 0 Then
										With CType(Ctrl, ListBox)
											If p1 <= .Items.Count Then
												.SelectedIndex = p1 - 1
											End If
										End With
									End If

								Case assControlType.eListChecked

									FillBox(Ctrl, .Data)
									s = .Result
									With CType(Ctrl, CheckedListBox)
										' "*" checks every item. Otherwise Result is the
										' '|'-joined list of 0-based indices written by
										' BuildResult, and any index outside the list is skipped.
										If s = "*" Then
											For p1 = 1 To .Items.Count
												.SetItemCheckState(p1 - 1, CheckState.Checked)
											Next
										Else
											Do While Len(s) > 0
												p1 = -1
												p2 = InStr(s, "|")
												If p2 > 0 Then
													p1 = IntVal(Strings.Left(s, p2 - 1))
													s = Mid(s, p2 + 1)
												Else
													p1 = IntVal(s)
													s = vbNullString
												End If
												If p1 >= 0 Then
													If p1 < .Items.Count Then .SetItemCheckState(p1, CheckState.Checked)
												End If
											Loop
										End If
										If .Items.Count > 0 Then .SetSelected(0, True)

									End With

								Case assControlType.ePrinter
									With CType(Ctrl, WsPrinter)
										.DeviceName = mData(i).Druckername
										.Schacht = mData(i).Schacht
										If .ShowAnzahl Then
											p1 = mData(i).AnzahlDrucke
											' The copy count is used only when it is shown, and is
											' limited to 1 to 10. For example, 0 or 12 becomes 1.
											If p1 <= 0 OrElse p1 > 10 Then p1 = 1
											.AnzahlDrucke = p1
										End If
										If .ShowDuplex Then
											.Duplex = mData(i).Duplex
										End If
										If .ShowPDFPrint Then
											.PrintPDF = mData(i).Dokumentation
										End If
									End With

								Case assControlType.eMehrzeiligesTextfeld, assControlType.eRTFLabel
									With CType(Ctrl, ExtendedRichTextBox)
										' Result2, the RTF from BuildResult, is preferred. If both
										' values are empty, the control keeps its current content.
										If Len(mData(i).Result2) > 0 Then
											.RTF = mData(i).Result2
										ElseIf Len(mData(i).Result) > 0 Then
											.RTF = mData(i).Result
										End If
									End With

								Case assControlType.eRTF
									With CType(Ctrl, wsRTF)
										' Only the RTF text is written back; Result2, the plain
										' text, is not used here.
										.Inhalt(wsRTF.eTextRueckgabe.RTFText) = mData(i).Result
									End With

								Case assControlType.eKalender
									With CType(Ctrl, wsCalendar)
										.Text = mData(i).Result
									End With

								Case assControlType.ePicture

							End Select
						End If
					End With
				End If
			Next

		End With
		Loading = False

	End Sub

	''' <summary>
	''' Data may be a '|'-joined string, a List(Of String) or a String(). A string without any '|'
	''' leaves the box untouched, as does a Nothing value.
	''' </summary>
	Private Sub FillBox(Ctrl As Control, ByRef Data As Object)

		Dim NewStrings() As String = Nothing
		Dim i As Integer, j As Integer
		Dim maxWidth As Integer
		Dim AutoCompleteStrings As AutoCompleteStringCollection = Nothing
		Dim w As Integer
		Dim s As String
		If Data Is Nothing Then Return
		If VarType(Data) = vbString Then
			If InStr(Data, "|") > 0 Then
				NewStrings = Split(CStr(Data), "|")
			End If
		Else
			If TypeOf (Data) Is List(Of String) Then
				NewStrings = CType(Data, List(Of String)).ToArray
				' An empty list becomes one empty entry, which the trailing-entry rule then drops,
				' so the box is cleared.
				If IsBound(NewStrings) AndAlso UBound(NewStrings) < 0 Then
					ReDim NewStrings(0)
				End If
			Else
				NewStrings = CType(Data, String())
			End If
		End If

		If NewStrings Is Nothing Then Exit Sub
		If IsArray(NewStrings) AndAlso IsBound(NewStrings) Then
			i = UBound(NewStrings)

			' A trailing empty entry is ignored, e.g. "A|B|" gives A and B; an empty array clears the box.
			If i >= 0 AndAlso Len(NewStrings(i)) = 0 Then i -= 1

			If TypeOf (Ctrl) Is ComboBox Then
				With CType(Ctrl, ComboBox)
					.Items.Clear()

					' Only an editable combo gets an autocomplete source. It receives the same
					' item texts, and AutoCompleteStrings stays Nothing otherwise, so the Add
					' below is skipped.
					If .DropDownStyle = ComboBoxStyle.DropDown Then
						.AutoCompleteMode = AutoCompleteMode.SuggestAppend
						AutoCompleteStrings = New AutoCompleteStringCollection()
						.AutoCompleteSource = AutoCompleteSource.CustomSource
						.AutoCompleteCustomSource = AutoCompleteStrings
					End If


					For j = 0 To i
						' checken, ob ein Icon angegeben ist
						s = Nothing
						' Everything from the first '@' on is cut off before the item is added.
						' For example, "A@x" adds "A".
						w = InStr(1, NewStrings(j), "@")
						If w > 0 Then
							s = NewStrings(j).Substring(w)
							NewStrings(j) = Strings.Left(NewStrings(j), w - 1)

						End If
						.Items.Add(NewStrings(j))
						AutoCompleteStrings?.Add(NewStrings(j))
						w = clsRtm.WSMeasureText(NewStrings(j), Font, False).Width
						If w > maxWidth Then maxWidth = w

					Next
					' The dropdown is made as wide as the widest item measured in the form's Font.
					.DropDownWidth = maxWidth
				End With
			ElseIf TypeOf (Ctrl) Is ListBox Then
				' The list box gets the same item handling but no autocomplete and no width
				' change. Other control types are left unchanged.
				With CType(Ctrl, ListBox)
					.Items.Clear()
					For j = 0 To i
						' checken, ob ein Icon angegeben ist
						s = Nothing
						w = InStr(1, NewStrings(j), "@")
						If w > 0 Then
							s = NewStrings(j).Substring(w)
							NewStrings(j) = Strings.Left(NewStrings(j), w - 1)

						End If
						.Items.Add(NewStrings(j))
					Next


				End With


			End If

		End If

	End Sub

#End Region




End Class
