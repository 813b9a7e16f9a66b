Imports System.ComponentModel
Imports Workshop.WSRtmNet.clsCommon
Imports Workshop.WSRtmNet.clsGlobal
Imports Workshop.WSRtmNet.clsRtm
Imports Workshop.WSRtmNet.Declarations

Partial Public Class frmWSAssistent
	Inherits WSFormUC


#Region "Properties"

	Private mPicCount As Integer = 5
	Private mSymbolSize As wsIcons.eIconSizes = wsIcons.eIconSizes.X32
	Private Loading As Boolean = False

	''' <summary>
	''' Gibt an, ob der Assistent sofort fertiggestellt wird
	''' </summary>
	''' <value>True, wenn die Schrittliste ausgeblendet werden soll</value>
	''' <remarks></remarks>
	Public Property SofortFertig() As Boolean
		Get
			Return mSofortFertig
		End Get
		Set(ByVal value As Boolean)
			' Nothing happens unless the value changes. Before loading it is only stored.
			If value <> mSofortFertig Then
				mSofortFertig = value
				If mLoaded Then
					frSteps.Visible = Not mSofortFertig
					' Layout is redone so the space of the hidden step list is reused.
					If value Then frmWSAssistent_Resize(Nothing, New System.EventArgs)
				End If
			End If
		End Set
	End Property

	''' <summary>
	''' Gibt an, ob ein Fortschritt angezeigt wird
	''' </summary>
	''' <remarks></remarks>
	Public Property ShowProgress() As Boolean
		Get
			Return mShowProgress
		End Get
		Set(ByVal value As Boolean)
			mShowProgress = value
		End Set
	End Property

	''' <summary>
	''' Gibt an, ob die Schrittliste angezeigt wird
	''' </summary>
	''' <value>True, wenn die Schrittliste angezeigt werden soll</value>
	''' <remarks></remarks>
	Public Property ZeigSchritte() As Boolean
		Get
			Return mZeigSchritte
		End Get
		Set(ByVal value As Boolean)
			mZeigSchritte = value
		End Set
	End Property
	Private mZeigSchritte As Boolean = True

	''' <summary>
	''' Liefert die aktuelle Anzahl der Schritte, oder legt sie fest
	''' </summary>
	''' <value>Anzahl der Schritt</value>
	''' <returns>Anzahl der Schritte, wird keine Anzahl angezeigt, liefert die Funktion Null</returns>
	''' <remarks></remarks>
	Public Property AnzahlSchritte() As Integer
		Get
			Return mAnzahlSchritte
		End Get
		Set(ByVal value As Integer)
			mAnzahlSchritte = value
			' Steps are rebuilt only for 1 to 99 steps and only after loading; before that the
			' count is just stored. ZeigSchritte is recalculated on every assignment, so set
			' AnzahlSchritte before ZeigSchritte or that setting is lost.
			If mAnzahlSchritte > 0 AndAlso mAnzahlSchritte <= 99 Then
				If mLoaded Then CreateSteps()
			End If
			mZeigSchritte = mAnzahlSchritte > 1

		End Set
	End Property

	''' <summary>
	''' Liefert den Text eines Schrittes oder legt ihn fest
	''' </summary>
	''' <param name="Index">Nummer des Schrittes</param>
	''' <value>Text, nach einem @ folgt der Tooltip</value>
	''' <remarks></remarks>
	Public Property Schritt(ByVal Index As Integer) As String
		Get
			Dim StepText As String = String.Empty
			If Index > 0 AndAlso Index <= mAnzahlSchritte Then StepText = mSteps(Index - 1).Text
			Return StepText
		End Get
		Set(ByVal value As String)
			Dim SepPos As Integer
			Dim Hinweis As String = String.Empty

			' Step texts are ignored when there are fewer than two steps. Indexes are 1-based and
			' map to the 0-based labels or tab pages.
			If mAnzahlSchritte > 1 Then
				If Not IsBound(mSteps) Then CreateSteps()
				If Index > 0 AndAlso Index <= mAnzahlSchritte Then
					' Only the first "@" splits: "Daten@Hilfe" shows "Daten" with tooltip "Hilfe",
					' and any later "@" stays in the tooltip. Label text goes through OptText; tab
					' text is used as is.
					SepPos = InStr(value, "@")
					If SepPos > 0 Then
						Hinweis = Mid(value, SepPos + 1)
						value = Strings.Left(value, SepPos - 1)
					End If
					If Not mUseTabstrip Then
						With mSteps(Index - 1)
							.Text = OptText(value)
							ToolTip.SetToolTip(mSteps(Index - 1), Hinweis)
						End With
					Else
						With tabSteps.TabPages(Index - 1)
							.Text = value
							.ToolTipText = Hinweis
						End With
					End If
				End If
			End If
		End Set
	End Property

	''' <summary>
	''' Liefert das Ergebnis eines Feldes als Integer
	''' </summary>
	''' <param name="Index">Nummer des Feldes</param>
	''' <remarks></remarks>
	Public ReadOnly Property ResultInteger(ByVal Index As Integer) As Integer
		Get
			Dim Wert As Integer
			' mData is 1-based and slot 0 is unused. Indexes outside 1..mElemente return 0, an
			' empty string or False.
			If Index >= 1 AndAlso Index <= mElemente Then Wert = IntVal(mData(Index).Result)
			Return Wert
		End Get
	End Property

	''' <summary>
	''' Liefert das Ergebnis eines Feldes als Zahl oder legt es fest
	''' </summary>
	''' <param name="Index">Nummer des Feldes</param>
	''' <remarks>Ohne Nachkommastellen wird ganzzahlig gewertet</remarks>
	Public Property ResultValue(ByVal Index As Integer) As Double
		Get
			Dim Wert As Double
			If Index >= 1 AndAlso Index <= mElemente Then
				' Fields with no decimals are read as integers.
				If mData(Index).Decimals = 0 Then
					Wert = IntVal(mData(Index).Result)
				Else
					Wert = WSVal(mData(Index).Result)
				End If
			End If
			Return Wert
		End Get
		Set(ByVal value As Double)
			If Index >= 1 AndAlso Index <= mElemente Then
				With mData(Index)
					If .Decimals = 0 Then
						' CStr keeps any fractional part and uses the current culture; the getter
						' reads this text back with IntVal.
						.Result = CStr(value)
					Else
						.Result = WSStr(value, .Decimals, False, False)
					End If
				End With
			End If
		End Set
	End Property

	''' <summary>
	''' Liefert das Ergebnis eines Feldes als Boolean
	''' </summary>
	''' <param name="Index">Nummer des Feldes</param>
	''' <remarks></remarks>
	Public ReadOnly Property ResultBoolean(ByVal Index As Integer) As Boolean
		Get
			Dim Wert As Boolean
			' Any nonzero integer result counts as True.
			If Index >= 1 AndAlso Index <= mElemente Then Wert = IntVal(mData(Index).Result) <> 0
			Return Wert
		End Get
	End Property

	''' <summary>
	''' Liefert das zweite Ergebnis eines Feldes oder legt es fest
	''' </summary>
	''' <param name="Index">Nummer des Feldes</param>
	''' <remarks></remarks>
	Public Property Result2(ByVal Index As Integer) As String
		Get
			Dim Wert As String = String.Empty
			If Index >= 1 AndAlso Index <= mElemente Then Wert = mData(Index).Result2
			Return Wert
		End Get
		Set(ByVal value As String)
			If Index >= 1 AndAlso Index <= mElemente Then mData(Index).Result2 = value
		End Set
	End Property

	''' <summary>
	''' Liefert das Ergebnis eines Feldes oder legt es fest
	''' </summary>
	''' <param name="Index">Nummer des Feldes</param>
	''' <remarks></remarks>
	Public Property Result(ByVal Index As Integer) As String
		Get
			Dim Wert As String = String.Empty
			If Index >= 1 AndAlso Index <= mElemente Then Wert = mData(Index).Result
			Return Wert
		End Get
		Set(ByVal value As String)
			If Index >= 1 AndAlso Index <= mElemente Then mData(Index).Result = value
		End Set
	End Property

	''' <summary>
	''' Seite, mit der neu gestartet wird
	''' </summary>
	''' <remarks></remarks>
	Public Property RestartPage() As Integer
		Get
			Return mRestartPage
		End Get
		Set(ByVal value As Integer)
			mRestartPage = value
		End Set
	End Property

	''' <summary>
	''' Setzt oder liefert den Text des Fertigstellen-Buttons
	''' </summary>
	''' <value>Gewünschter Text</value>
	''' <remarks>#Num holt einen Standard-RessourcenText, nach einem @ folgt der Tooltip</remarks>
	Public Property ReadyText() As String
		Get
			Return mReadyText
		End Get
		Set(ByVal value As String)
			' A "#" prefix is resolved to a resource text first. The "@" split happens after that,
			' so resource texts may carry a tooltip too.
			If Strings.Left(value, 1) = "#" Then
				mReadyText = CreateDefaultText(value)
			Else
				mReadyText = value
			End If

			If mLoaded Then
				Dim SepPos As Integer = InStr(mReadyText, "@")
				If SepPos > 0 Then
					ChangeButton(WSButtons.ReadyButton,
								 Strings.Left(mReadyText, SepPos - 1), Mid$(mReadyText, SepPos + 1))
				Else
					' Without "@", the default finish tooltip is used.
					ChangeButton(WSButtons.ReadyButton, mReadyText, TOOLTIPFERTIGSTELLEN)
				End If
			End If
		End Set
	End Property

	''' <summary>
	''' Legt fest, ob der Fertigstellen-Button als Schließen-Button beschriftet wird
	''' </summary>
	''' <remarks></remarks>
	Public Property ReadyIsClose() As Boolean
		Get
			Return mReadyIsClose
		End Get
		Set(ByVal value As Boolean)
			mReadyIsClose = value

			Dim StringID As StringIDs
			If mReadyIsClose Then
				StringID = StringIDs.Close
			Else
				StringID = StringIDs.Apply
			End If

			' The standard text applies only when no explicit ReadyText is set, and only once
			' loaded.
			If mLoaded AndAlso Len(mReadyText) = 0 Then CommandButton(WSButtons.ReadyButton).Text = StandardText(StringID)
		End Set
	End Property

	Public Property ProgressValue() As Integer
		Get
			Return mProgressValue
		End Get
		Set(ByVal value As Integer)
			mProgressValue = value
		End Set
	End Property

	Public Property ProgressTitle() As String
		Get
			Return mProgressTitle
		End Get
		Set(ByVal value As String)
			mProgressTitle = value
		End Set
	End Property

	Public Property ProgressMin() As Integer
		Get
			Return mProgressMin
		End Get
		Set(ByVal value As Integer)
			mProgressMin = value
		End Set
	End Property

	Public Property ProgressMessage() As String
		Get
			Return mProgressMessage
		End Get
		Set(ByVal value As String)
			mProgressMessage = value
		End Set
	End Property

	Public Property ProgressMax() As Integer
		Get
			Return mProgressMax
		End Get
		Set(ByVal value As Integer)
			mProgressMax = value
		End Set
	End Property

	''' <summary>
	''' Liefert die aktuelle Seite
	''' </summary>
	''' <returns>Nummer der Seite</returns>
	''' <remarks></remarks>
	Public ReadOnly Property PageNr() As Integer
		Get
			Return mAktuelleSeite
		End Get
	End Property

	''' <summary>
	''' Liefert die nächste Seite
	''' </summary>
	''' <returns>Nummer der Seite</returns>
	''' <remarks></remarks>
	Public ReadOnly Property NextPageNr() As Integer
		Get
			Return mNaechsteSeite
		End Get
	End Property

	''' <summary>
	''' Setzt oder liefert den Text des OK-Buttons
	''' </summary>
	''' <value>Gewünschter Text</value>
	''' <remarks>#Num holt einen Standard-RessourcenText, nach einem @ folgt der Tooltip</remarks>
	Public Property OkayText() As String
		Get
			Return mOkayText
		End Get
		Set(ByVal value As String)
			If Strings.Left(value, 1) = "#" Then
				mOkayText = CreateDefaultText(value)
			Else
				mOkayText = value
			End If

			If mLoaded Then
				Dim SepPos As Integer = InStr(mOkayText, "@")
				If SepPos > 0 Then
					ChangeButton(WSButtons.ReadyButton,
								 Strings.Left(mOkayText, SepPos - 1), Mid$(mOkayText, SepPos + 1))
				Else
					CommandButton(WSButtons.ReadyButton).Text = mOkayText
				End If
			End If
		End Set
	End Property

	''' <summary>
	''' Zeigt an, ob der letzte Kommandobutton aktiviert werden kann
	''' </summary>
	''' <value>True, wenn das letzte Kommando aktiviert werden kann</value>
	''' <returns>aktueller Wert</returns>
	''' <remarks></remarks>
	Public Property CanReady() As Boolean
		Get
			Return mCanReady
		End Get
		Set(ByVal value As Boolean)
			mCanReady = value
		End Set
	End Property

	''' <summary>
	''' Liefert die Daten des betreffenden Elementes zurück oder legt sie fest
	''' </summary>
	''' <value>neue Daten</value>
	''' <returns>aktuelle Daten</returns>
	''' <remarks></remarks>
	Public Property Data(ByVal Index As Integer) As AssDataExt
		Get
			If Index > 0 AndAlso Index <= mElemente Then
				Return mData(Index)
			End If
		End Get
		Set(ByVal value As AssDataExt)
			If Index > 0 AndAlso Index <= mElemente Then
				mData(Index) = value
			End If
		End Set
	End Property

	''' <summary>
	''' Liefert die Anzahl der Felder oder legt sie fest
	''' </summary>
	''' <value>Anzahl der Felder</value>
	''' <remarks>Diese Anzahl gibt die Felder auf der Assistentenseite an, es beinhaltet keine Felder als Ergebnis auf einer Ergebnisseite</remarks>
	Public Property Elemente() As Integer
		Get
			Return mElemente
		End Get
		Set(ByVal value As Integer)
			Dim Lp As Integer

			' Existing entries survive resizing, and only new slots get fresh objects. A value of
			' 0 or less sets the count to 0 but leaves the arrays untouched, so every index then
			' counts as out of range.
			If value > 0 Then
				mElemente = value
				ReDim Preserve mElementInfo(mElemente)
				ReDim Preserve mMaxWidth(mElemente)
				ReDim Preserve mMinWidth(mElemente)
				ReDim Preserve mData(mElemente)
				For Lp = 1 To mElemente
					If mData(Lp) Is Nothing Then mData(Lp) = New AssDataExt
					If mElementInfo(Lp) Is Nothing Then mElementInfo(Lp) = New AssElement
				Next Lp
			Else
				mElemente = 0
			End If
		End Set
	End Property

	''' <summary>
	''' Liefert oder setzt, ob ein Feld samt Hilfe, Funktion und Beschriftung aktiviert ist
	''' </summary>
	''' <param name="Index">Nummer des Feldes</param>
	''' <remarks></remarks>
	Public Property FieldEnabled(ByVal Index As Integer) As Boolean
		Get
			Dim Wert As Boolean
			If Index > 0 AndAlso Index <= mElemente Then Wert = mData(Index).Enabled
			Return Wert
		End Get
		Set(ByVal value As Boolean)
			If Index >= 1 AndAlso Index <= mElemente Then
				Dim Lp As Integer
				Dim Ctrl As Control

				With mData(Index)
					' The control is looked up before Enabled changes. Errors are ignored from
					' here on so that a missing control does not stop the help, function and
					' caption updates below.
					Ctrl = FindControl(.HashCode, False)
					.Enabled = value
					On Error Resume Next
					Select Case .TypeOfControl
						Case assControlType.eOptionButton
							If .OptVon >= 0 Then
								' An option group fills consecutive entries in mControls starting
								' at the field's control. OptVon 0 and OptBis 2 give three
								' buttons. An OptVon below 0 means no group.
								For Lp = 1 To .OptBis + 1 - .OptVon
									If mControls(mControls.IndexOf(Ctrl) + Lp - 1) IsNot Nothing Then
										mControls(mControls.IndexOf(Ctrl) + Lp - 1).Enabled = value
									End If
								Next Lp
							End If
						Case assControlType.eLabel
							With Ctrl
								.Enabled = value
								If value Then
									' Labels are greyed out through their colour as well as
									' Enabled.
									.ForeColor = SystemColors.MenuText
								Else
									.ForeColor = SystemColors.GrayText
								End If
							End With
						Case Else
							Ctrl.Enabled = value
					End Select

					If .HelpHashCode > 0 Then
						Ctrl = FindControl(.HelpHashCode, False)
						If Ctrl IsNot Nothing Then
							With Ctrl
								.Enabled = value
								If value Then
									.ForeColor = SystemColors.MenuText
								Else
									.ForeColor = SystemColors.GrayText
								End If
							End With
						End If
					End If

					If .FunktionHashCode > 0 Then
						Ctrl = FindControl(.FunktionHashCode, True)
						If Ctrl IsNot Nothing Then
							Ctrl.Enabled = value
						End If
					End If

					' The caption label is found by its Tag, not through mData.
					CaptionState(Index, value)
					On Error GoTo 0
				End With
			End If
		End Set
	End Property

	''' <summary>
	''' Liefert die Informationen einer Gruppe von Controls zurück
	''' </summary>
	''' <param name="Index">Nummer der Gruppe</param>
	''' <returns>Daten der Gruppe oder Nothing</returns>
	''' <remarks></remarks>
	Public ReadOnly Property Gruppe(Index As Integer) As AssGruppe
		Get
			Dim DataExt As AssGruppe = Nothing
			If Index > 0 AndAlso Index <= mGruppen Then
				DataExt = mGruppenInfo(Index)
			End If
			Return DataExt
		End Get
	End Property

	''' <summary>
	''' Setzt oder liefert die Anzahl der Gruppen von Controls, die hintereinander angelegt werden
	''' </summary>
	''' <value>Anzahl der Elemente</value>
	''' <remarks>Eine Gruppe sind alle Label, Control, Help etc., die zusammengehören. Für automatisches Disablen bei setzen einer Eigenschaft</remarks>
	Public Property Gruppen() As Integer
		Get
			Return mGruppen
		End Get
		Set(ByVal value As Integer)
			Dim Lp As Integer
			If value > 0 Then
				mGruppen = value
				ReDim Preserve mGruppenInfo(mGruppen)
				For Lp = 1 To mGruppen
					If mGruppenInfo(Lp) Is Nothing Then mGruppenInfo(Lp) = New AssGruppe
				Next Lp
			End If
		End Set
	End Property

	Private mStepsBackcolor As Color = Color.CornflowerBlue

	Private mStepWidth As Integer = STEPWIDTH

	Private mLeftPosition As Integer = ABSTAND

	''' <summary>
	''' Breite der Feldbeschriftungen
	''' </summary>
	''' <remarks></remarks>
	Public Property EditTitleWidth() As Integer
		Get
			Return mEditTitleWidth
		End Get
		Set(ByVal value As Integer)
			mEditTitleWidth = value
		End Set
	End Property
	Private mEditTitleWidth As Integer = 80

	''' <summary>
	''' Legt die Breite der Feldbeschriftungen anhand eines Textes fest
	''' </summary>
	''' <param name="Caption">Maßgebender Text</param>
	''' <returns>neue Breite</returns>
	''' <remarks></remarks>
	Public Function SetTitleWidth(ByRef Caption As String) As Integer
		mEditTitleWidth = TextWidth(Caption, False)
		Return mEditTitleWidth
	End Function

	Public Property DefaultFontSize() As Integer
		Get
			Return mDefFontSize
		End Get
		Set(ByVal value As Integer)
			mDefFontSize = value
		End Set
	End Property

	''' <summary>
	''' Liefert den Haupt-Button mit der angegebenen ID
	''' </summary>
	''' <param name="ID">ID des Buttons</param>
	''' <returns>Button oder Nothing</returns>
	''' <remarks></remarks>
	Public ReadOnly Property Command_Click(ByVal ID As Integer) As Button
		Get
			Dim Found As Button = Nothing
			Dim Ctrl As Control
			Dim Btn As Button
			Dim BtnName As String

			For Each Ctrl In Controls
				If TypeOf Ctrl Is Button Then
					Btn = DirectCast(Ctrl, Button)
					BtnName = UCase(Btn.Name)
					' Only direct children of the form whose name contains "MAIN" (any case) and
					' whose Tag is numeric are checked. Just the low 16 bits of the Tag are
					' compared with ID, so higher bits may carry other data: a Tag of 65538
					' matches ID 2. The first match wins.
					If BtnName.Contains("MAIN") AndAlso IsNumeric(Btn.Tag) AndAlso (IntVal(CStr(Btn.Tag)) And 65535L) = ID Then
						Found = Btn
						Exit For
					End If
				End If
			Next
			Return Found
		End Get
	End Property

	''' <summary>
	''' Vordergrundfarbe der Controls
	''' </summary>
	''' <remarks>Controls mit UNDELMARKER im Tag bleiben unverändert</remarks>
	Public Property ControlForeColor() As Color
		Get
			mControlForeColor = picControls.ForeColor
			Return mControlForeColor
		End Get
		Set(ByVal value As Color)
			mControlForeColor = value
			picControls.ForeColor = mControlForeColor
			' Only direct children of the form are recoloured, and controls that reject the colour
			' are skipped. The getter reads picControls, so it reports that control's colour
			' rather than the value last set.
			On Error Resume Next
			Dim Ctrl As Control
			For Each Ctrl In Controls
				If CStr(Ctrl.Tag) <> UNDELMARKER Then
					Ctrl.ForeColor = mControlForeColor
				End If
			Next
		End Set
	End Property
	Private mControlForeColor As Color = SystemColors.ControlText

	''' <summary>
	''' Hintergrundfarbe der Controls
	''' </summary>
	''' <remarks>Controls mit UNDELMARKER im Tag bleiben unverändert</remarks>
	Public Property ControlBackcolor() As Color
		Get
			mControlBackColor = picControls.BackColor
			Return mControlBackColor
		End Get
		Set(ByVal value As Color)
			mControlBackColor = value
			picControls.BackColor = mControlBackColor
			Dim Ctrl As Control
			For Each Ctrl In Controls
				' Errors are ignored per control, so one control that refuses the colour does not
				' stop the loop.
				On Error Resume Next
				If CStr(Ctrl.Tag) <> UNDELMARKER Then
					Ctrl.BackColor = mControlBackColor
				End If
				On Error GoTo 0
			Next
		End Set
	End Property
	Private mControlBackColor As Color = SystemColors.Control


#Region "Local properties and Events"

#End Region

	''' <summary>
	''' Liefert ein Objekt vom Besitzer oder über das Ereignis GetObject
	''' </summary>
	''' <value>ObjType für das gewünschte Objekt</value>
	''' <returns>Gewünschtes Objekt oder Nothing</returns>
	''' <remarks></remarks>
	<Description("Liefert Objekte, die hier nicht verfügbar sind, z.B. vom Programm")> Public Overrides ReadOnly Property [Object](ByVal ObjType As String) As Object
		Get
			Dim ReturnObj As Object = Nothing

			' Without an Owner, event handlers supply the object through the ByRef argument; with
			' no handler the result is Nothing. With an Owner, its Object property is read by
			' reflection, and any error gives Nothing.
			If Owner Is Nothing Then
				RaiseEvent GetObject(ObjType, ReturnObj)
			Else
				On Error Resume Next
				ReturnObj = ReflectionValue(Owner, "Object", ObjType)
			End If
			Return ReturnObj
		End Get
	End Property

	Private mZeigTitel As Boolean = True

	''' <summary>
	''' Zeigt an, ob die Überschrift in der Kopffläche angezeigt wird
	''' </summary>
	''' <value>True, wenn die überschrift angezeigt werden soll</value>
	''' <returns>aktueller Wert</returns>
	''' <remarks></remarks>
	Public Property ZeigTitel() As Boolean
		Get
			Return mZeigTitel
		End Get
		Set(ByVal value As Boolean)
			If value <> mZeigTitel Then
				mZeigTitel = value
				' Layout is redone only when loaded and visible; otherwise the value is just
				' stored.
				If mLoaded AndAlso Visible Then
					frmWSAssistent_Resize(Nothing, New System.EventArgs)
				End If
			End If
		End Set
	End Property

	''' <summary>
	''' Gibt an, ob der OK-Button ausgeblendet wird
	''' </summary>
	''' <value>True, wenn der Button nicht angezeigt werden soll</value>
	''' <remarks></remarks>
	Public Property NoOKFertigstellen() As Boolean
		Get
			Return mNoOKFertigstellen
		End Get
		Set(ByVal value As Boolean)
			mNoOKFertigstellen = value
			If mNoOKFertigstellen Then
				HideButton(WSButtons.ReadyButton)
			Else
				ShowButton(WSButtons.ReadyButton)
			End If
		End Set
	End Property

	''' <summary>
	''' Gibt an, ob der Cancel-Button angezeigt wird
	''' </summary>
	''' <value>True, wenn der Button nicht angezeigt werden soll</value>
	''' <returns>aktueller Wert</returns>
	''' <remarks></remarks>
	Public Property NoCancel() As Boolean
		Get
			Return mNoCancel
		End Get
		Set(ByVal value As Boolean)
			mNoCancel = value
			If mNoCancel Then
				HideButton(WSButtons.CancelButton)
			Else
				ShowButton(WSButtons.CancelButton)
			End If
		End Set
	End Property

	Public Property MainTitleForecolor() As Color
		Get
			Return mMainTitleForecolor
		End Get
		Set(ByVal value As Color)
			mMainTitleForecolor = value
			If mLoaded Then lblMainTitle.ForeColor = mMainTitleForecolor
		End Set
	End Property
	Private mMainTitleForecolor As Color = SystemColors.ControlText

	Public Property MainTitleBackcolor() As Color
		Get
			Return mMainTitleBackcolor
		End Get
		Set(ByVal value As Color)
			mMainTitleBackcolor = value
			If mLoaded Then lblMainTitle.BackColor = mMainTitleBackcolor
		End Set
	End Property
	Private mMainTitleBackcolor As Color = Color.White

	''' <summary>
	''' Setzt oder liefert die Hauptüberschrift
	''' </summary>
	''' <remarks>nach einem @ folgt der Tooltip</remarks>
	Public Property MainTitle() As String
		Get
			Return mMainTitle
		End Get
		Set(ByVal value As String)
			mMainTitle = value
			If mLoaded Then
				Dim SepPos As Integer = InStr(mMainTitle, "@")
				If SepPos > 0 Then
					lblMainTitle.Text = Strings.Left(mMainTitle, SepPos - 1)
					ToolTip.SetToolTip(lblMainTitle, Mid$(mMainTitle, SepPos + 1))
				Else
					lblMainTitle.Text = mMainTitle
				End If
			End If
		End Set
	End Property

	Public Property InfoText() As String
		Get
			Return lblHilfe.Text
		End Get
		Set(ByVal value As String)
			lblHilfe.Text = value
		End Set
	End Property

	Public Property FormHelpContextID() As Integer
		Get
			Return mHelpContextID
		End Get
		Set(ByVal value As Integer)
			mHelpContextID = value
		End Set
	End Property

	''' <summary>
	''' Setzt oder liefert den Text des Close-Buttons
	''' </summary>
	''' <value>Gewünschter Text</value>
	''' <remarks>#Num holt einen Standard-RessourcenText, nach einem @ folgt der Tooltip</remarks>
	Public Property CancelText() As String
		Get
			Return mCancelText
		End Get
		Set(ByVal value As String)
			If Strings.Left(value, 1) = "#" Then
				mCancelText = CreateDefaultText(value)
			Else
				mCancelText = value
			End If

			If mLoaded Then
				Dim SepPos As Integer = InStr(mCancelText, "@")
				If SepPos > 0 Then
					ChangeButton(WSButtons.CancelButton,
								 Strings.Left(mCancelText, SepPos - 1), Mid$(mCancelText, SepPos + 1))
				Else
					CommandButton(WSButtons.CancelButton).Text = mCancelText
				End If
			End If
		End Set
	End Property

	''' <summary>
	''' Legt fest, ob der Cancel-Button als Schließen-Button beschriftet wird
	''' </summary>
	''' <value>True für Schließen</value>
	''' <returns>aktueller Wert</returns>
	''' <remarks></remarks>
	Public Property CancelIsClose() As Boolean
		Get
			Return mCancelIsClose
		End Get
		Set(ByVal value As Boolean)
			mCancelIsClose = value

			Dim StringID As StringIDs
			If mCancelIsClose Then
				StringID = StringIDs.Close
			Else
				StringID = StringIDs.Cancel
			End If

			' The standard text applies only when no explicit CancelText is set.
			If mLoaded AndAlso Len(mCancelText) = 0 Then CommandButton(WSButtons.CancelButton).Text = StandardText(StringID)
		End Set
	End Property


	''' <summary>
	''' Setzt oder liefert, ob der Cancel-Button gedrückt werden kann
	''' </summary>
	''' <value>Gewünschter Wert, True, wenn er gedrückt werden kann</value>
	''' <returns>True, wenn er gedrückt werden kann</returns>
	''' <remarks></remarks>
	Public Property CanCancel() As Boolean
		Get
			' The getter reads the button state back, so direct changes to the button are
			' reported.
			mCanCancel = CommandButton(WSButtons.CancelButton).Enabled
			Return mCanCancel
		End Get
		Set(ByVal value As Boolean)
			mCanCancel = value
			CommandButton(WSButtons.CancelButton).Enabled = mCanCancel
		End Set
	End Property

	''' <summary>
	''' Setzt oder liefert, ob das Programm sich mit der Arbeit beschäftigt
	''' </summary>
	''' <value>Gewünschter Zustand</value>
	''' <returns>aktueller Zustand</returns>
	''' <remarks>Setzt den Mouse-Cursor</remarks>
	Public Property Busy() As Boolean
		Get
			Return mBusy
		End Get
		Set(ByVal value As Boolean)
			mBusy = value
			If mBusy Then
				' This sets only this form's cursor.
				Cursor = Cursors.WaitCursor
			Else
				Cursor = Cursors.Default
			End If
		End Set
	End Property


	''' <summary>
	''' Nimmt die anzuzeigenden Feldtexte auf
	''' </summary>
	''' <remarks></remarks>
	Public Property AddAssData() As AssDataExt()
		Get
			Return mAssiData
		End Get
		Set(ByVal value As AssDataExt())
			mAssiData = value
		End Set
	End Property

#End Region

#Region "Constructors, Initializer"
	Public Sub New()
		Me.New(Nothing, String.Empty, String.Empty)
	End Sub

	Public Sub New(Caption As String, RegName As String)
		Me.New(Nothing, Caption, RegName)
	End Sub

	Public Sub New(Owner As Object, Caption As String, RegName As String)
		' Dieser Aufruf ist für den Designer erforderlich.
		InitializeComponent()

		' Fügen Sie nach dem InitializeComponent()-Aufruf Initialisierungen hinzu.
		FRMRELEASE = "1.01"
		FRMDATE = "20.06.2017"
		FRMERSTELLTVON = "Max Mustermann"


		' Button IDs: 0 finish, 1 cancel, 2 forward, 3 back. "#n" loads a standard resource text.
		ChangeButton(WSButtons.ReadyButton, "#110", TOOLTIPFERTIGSTELLEN)
		ChangeButton(WSButtons.CancelButton, "#2", "Bearbeitung abbrechen")


		AddCommand(WSButtons.WeiterKnopf, "#112", TOOLTIPWEITER)
		AddCommand(WSButtons.ZurueckKnopf, "#111", TOOLTIPZURUECK)

		' The inner integer division must not give 0, so ABSTAND * 24 may be at most 1440. For
		' example, with ABSTAND * 24 = 96: 1440 \ 96 = 15 and 2040 \ 15 = 136.
		mEditTitleWidth = 2040 \ (1440 \ (ABSTAND * 24))
		FormCaption = Caption
		RegistryName = RegName
		Me.Owner = Owner

	End Sub

#End Region
#Region "Methods"


#Region "Global Methods"

	Public Overrides Function Go(ByVal GoParams As GoParams) As DialogResult
		Return MyBase.Go(GoParams)
	End Function

	<Obsolete("Bitte nicht mehr benutzen, nur über Go.", True)>
	Public Overloads Sub Show(ByVal ProgID As Integer, ByVal Owner As Object)
	End Sub

	Public Overrides Function FileCaps() As WSStart.FileCapabilities
		Dim Caps As WSStart.FileCapabilities = WSStart.FileCapabilities.CanNothing

		If Owner IsNot Nothing Then
			Try
				' An Owner that is not a WSForm makes the cast throw, which yields CanNothing.
				Caps = DirectCast(Owner, WSForm).FileCaps()
			Catch ex As Exception
			End Try
		End If
		Return Caps
	End Function

	Public Shadows Sub FileOperation(ByVal Prog_ID As WSStart.FileOp)
		If Owner IsNot Nothing Then
			Try
				' An Owner that is not a WSForm makes the cast throw, so the operation is silently
				' dropped.
				DirectCast(Owner, WSForm).FileOperation(Prog_ID)
			Catch ex As Exception
			End Try
		End If
	End Sub

	Public Sub CreateTempResults()
		BuildResult()
	End Sub


	Public Sub SetTabPageIcon(Page As Integer, IconID As wsIcons.eIcons)
		' Page is zero-based. The call is ignored in list mode and for pages out of range.
		If mUseTabstrip AndAlso Page >= 0 AndAlso Page <= tabSteps.TabCount - 1 Then
			If mIconImageList Is Nothing Then InitIconImages()

			' The shared icon list is attached only once.
			If tabSteps.ImageList Is Nothing Then tabSteps.ImageList = mIconImageList
			If IconID > 0 Then
				' The enum value is used directly as the image position. Images are added in enum
				' order starting at DEFAULT, so the two agree only if DEFAULT is 0 and the values
				' have no gaps. A value of 0 or less clears the icon.
				tabSteps.TabPages(Page).ImageIndex = IconID
			Else
				tabSteps.TabPages(Page).ImageIndex = -1
			End If
			tabSteps.Refresh()
		End If
	End Sub

	Private Sub InitIconImages()
		Dim Icon As wsIcons.eIcons

		If mIconImageList Is Nothing Then mIconImageList = New ImageList
		' Set before adding images, because changing ImageSize on a filled ImageList discards its
		' images.
		mIconImageList.ImageSize = New Size(16, 16)
		With mIconImageList.Images
			For Icon = wsIcons.eIcons.DEFAULT To [Enum].GetValues(GetType(wsIcons.eIcons)).Cast(Of wsIcons.eIcons).Max()
				.Add(CStr(Icon), wsIcons.GetImageIcon(Icon))
			Next Icon
		End With
	End Sub

	Private Sub CaptionState(ByVal Index As Integer, ByVal State As Boolean)
		Dim TagText As String
		Dim Pos As Integer
		Dim Ctrl As Control
		Dim Lbl As wsLabel

		For Each Ctrl In Controls
			If TypeOf Ctrl Is wsLabel Then
				Lbl = DirectCast(Ctrl, wsLabel)
				TagText = CStr(Lbl.Tag)
				If Len(TagText) > 0 Then
					Pos = InStr(TagText, "|")
					If Pos > 0 Then
						' A caption label's Tag carries its field number in up to three characters
						' after the first "|", so "Titel|12" belongs to field 12 and field numbers
						' above 999 cannot be matched. Only the first matching label is changed.
						Pos = IntVal(Mid$(TagText, Pos + 1, 3))
						If Pos = Index Then
							Lbl.Enabled = State
							Exit For
						End If
					End If
				End If
			End If
		Next
	End Sub


	''' <summary>
	''' Liefert oder legt fest, ob Events ausgelöst werden sollen, darf nur bei Databinding-Situationen auf False
	''' </summary>
	''' <value>Gewünscher Wert</value>
	''' <returns>Aktueller Wert</returns>
	''' <remarks></remarks>
	Public Property RaiseEvents() As Boolean
		Get
			Return mRaiseEvents
		End Get
		Set(ByVal value As Boolean)
			mRaiseEvents = value
		End Set
	End Property

#End Region

#Region "Designer"

	Private Sub CreateSteps()
		Dim Lp As Integer
		Dim Number As Integer
		Dim Text As String

		Number = 0

		' With a single step, the whole step area and the main title are hidden.
		If mAnzahlSchritte = 1 Then
			tblSteps.Visible = False
			lblMainTitle.Visible = False
			frSteps.Visible = False
		Else
			If mSteps IsNot Nothing Then
				' Removing old Steps
				For Lp = mSteps.Count() - 1 To mAnzahlSchritte Step -1
					' When shrinking, labels at index mAnzahlSchritte and above are removed from
					' the table. When growing, this loop runs zero times.
					tblSteps.Controls.Remove(mSteps(Lp))
				Next Lp
				' New labels are created from the old count on, so existing labels keep their text
				' and Click handler. Each label gets exactly one handler.
				Number = mSteps.Count()
				ReDim Preserve mSteps(mAnzahlSchritte - 1)
				tblSteps.RowCount = mAnzahlSchritte
			Else
				' In tab mode mSteps is never allocated, so every call takes this path. Existing
				' pages are reused and only missing ones are added.
				tabSteps.Visible = False

				' Insert new Steps
				If Not mUseTabstrip Then
					Number = 0
					ReDim mSteps(mAnzahlSchritte - 1)
					With tblSteps
						.Dock = DockStyle.Fill
						.RowCount = mAnzahlSchritte
						For Lp = 1 To mAnzahlSchritte
							.RowStyles.Add(New RowStyle(SizeType.AutoSize))
						Next Lp
					End With
				End If
			End If

			For Lp = Number To mAnzahlSchritte - 1
				Text = "Schritt " & CStr(Lp + 1)

				If Not mUseTabstrip Then
					If mSteps(Lp) Is Nothing Then mSteps(Lp) = New wsLabel
					With mSteps(Lp)
						.AutoSize = True
						If Lp = mAnzahlSchritte - 1 Then
							.TextAlign = ContentAlignment.TopCenter
						Else
							.TextAlign = ContentAlignment.MiddleCenter
						End If
						.Dock = System.Windows.Forms.DockStyle.Fill
						' Step labels go in column 1. The arrow labels sit in columns 0 and 2 of
						' row 0 only.
						tblSteps.Controls.Add(mSteps(Lp), 1, Lp)
						.Name = "lblSchritt" & CStr(Lp)
						.TabStop = False
						.Text = Text
						.Font = Font
						.Visible = True

						If Lp = 0 Then
							tblSteps.Controls.Add(lblArrowLeft, 0, 0)
							tblSteps.Controls.Add(lblArrowRight, 2, 0)
							lblArrowLeft.Visible = True
							lblArrowRight.Visible = True
						End If
						AddHandler .Click, AddressOf LabelClick
					End With
				Else
					If mUseTabstrip AndAlso Lp >= (tabSteps.TabPages.Count) Then
						tabSteps.Controls.Add(New TabPage With {.Dock = DockStyle.Fill})
						If mTabsRightSized Then
							tabSteps.SizeMode = TabSizeMode.FillToRight
						Else
							tabSteps.SizeMode = TabSizeMode.Normal
						End If
					End If
					If Lp = mAnzahlSchritte - 1 Then tabSteps.Visible = True
				End If
			Next Lp
		End If
	End Sub


	Private fl As Boolean
	Private Sub SetSize()
		If fl = False Then
			mStepWidth = 1
			mSizeFaktor = WSMeasureText("Ja, und zwar ", Font, False).Width
			' MulDiv(32, x, 32) returns x, so the step width equals the measured width of the
			' sample text. A width of 70 gives 70.
			mStepWidth = MS.API.NativeMethods.MulDiv(32, mSizeFaktor, 32)
		End If
	End Sub


	Private Sub ShowAndHideSteps()

		' Title elements are only switched on here. With ZeigTitel False they keep their current
		' visibility in this branch.
		If mZeigSchritte AndAlso mAnzahlSchritte > 1 Then
			tblSteps.Visible = True
			frSteps.Visible = True

			tblPanel.ColumnStyles(0).SizeType = SizeType.AutoSize
			If mZeigTitel Then
				lblMainTitle.Visible = True
				lblPageTitle.Visible = True
				lblHilfe.Visible = True
				picBox.Visible = True
			End If
		Else
			tblSteps.Visible = False
			lblMainTitle.Visible = False
			frSteps.Visible = False

		End If
	End Sub

	Private Sub ShowAndHidePageTitle()
		' The main title is shown only together with the step list.
		If mZeigSchritte Then
			lblMainTitle.Visible = mZeigTitel
		Else
			lblMainTitle.Visible = False
		End If
		lblPageTitle.Visible = mZeigTitel
		lblHilfe.Visible = mZeigTitel
		picBox.Visible = mZeigTitel
		tblPageTitle.Visible = mZeigTitel
	End Sub

#End Region

#End Region


End Class
