' Runs a one-page wizard in which the user collects file attachments, optionally for a case passed
' in under the key "AKTE". Go stores that case and its document folder, then InitAssi collects the
' case's chain of linked case numbers into mVerbundene before opening the wizard. The wizard's
' events fill mDateien through a file dialog, remove one entry or clear the list, and RefreshLabel
' keeps the list box and info label in step. Finishing with Ready sets mOK, which gates Dateien
' and CountOfFiles, while cancelling clears it.
Imports Workshop.WSRtmNet
Imports Workshop.WSRtmNet.clsRtm
Imports Workshop.WSRtmNet.Declarations
Imports Workshop.WSRtmNet.clsCommon
Imports Workshop.WSRtmNet.clsStandarddialoge

Public Class clsAddFiles
	Inherits WSClass

	Private Const FRMCAPTION As String = "Dateiauswahl"
	''' <summary>
	''' Registry name handed to the wizard, built from the program ID and the caption so the
	''' dialog's settings are stored under their own key.
	''' </summary>
	Private REGKEY As String = WSRtmNet.clsCommon.PROG_ID & "\" & FRMCAPTION

       Private WithEvents Assi As frmWSAssistent
	Private mAkte As DRAkte
	Private mLastPath As String

	Private mOK As Boolean
	Private mDateien As List(Of String)
	Private mCountOfFiles As Integer
	Private mPrintCopy As Boolean
	''' <summary>
	''' Case numbers of the master case and of every case reached from it through NextDRNr, in chain
	''' order; mAnzahlVerbundene counts the used slots because the array grows one element at a
	''' time.
	''' </summary>
	Private mVerbundene As String()
	Private mAnzahlVerbundene As Integer

	Private mZipDatei As String = Nothing
	Private mZipPW As String
	Private mSignieren As Boolean 'Um die "Anlagen signieren" an sich an- oder abwählen zu können.
	Private mZipped As Boolean
	Public ReadOnly Property AnhangSignieren As Boolean
		Get
			Return mSignieren
		End Get
	End Property
	Public ReadOnly Property ZipPW As String
		Get
			Return mZipPW
		End Get
	End Property
	Public ReadOnly Property Zipped As Boolean
		Get
			Return mZipped
		End Get
	End Property
	Public ReadOnly Property OK As Boolean
		Get
			Return mOK
		End Get
	End Property
	''' <summary>
	''' Returns a copy of the list only after the wizard ended with Ready; before that, or after a
	''' cancel, callers get Nothing even if files were picked.
	''' </summary>
	Public ReadOnly Property Dateien As String()
		Get
			If mOK = True Then
				If mDateien IsNot Nothing Then
					Return mDateien.ToArray
				Else
					Return Nothing
				End If
			Else
				Return Nothing
			End If
		End Get
	End Property
	''' <summary>
	''' Gives 0 unless the wizard was confirmed; the value itself is the count last stored by
	''' RefreshLabel.
	''' </summary>
	Public ReadOnly Property CountOfFiles As Integer
		Get
			If mOK = True Then
				Return mCountOfFiles
			Else
				Return 0
			End If
		End Get
	End Property
	Public ReadOnly Property PrintCopy As Boolean
		Get
			Return mPrintCopy
		End Get
	End Property

	Public Sub New(Optional ByVal AnhangSignieren As Boolean = False)
		FRMRELEASE = "1.00"
		FRMDATE = "01.07.2021"
		FRMERSTELLTVON = "Max Beispiel"

		mSignieren = AnhangSignieren
	End Sub

	''' <summary>
	''' A missing "AKTE" key or a Nothing case leaves mLastPath unset, and CheckAkte then builds no
	''' linked list. The result is always OK; whether the user confirmed is read afterwards from OK.
	''' </summary>
	Public Overrides Function Go(ByVal GoParams As GoParams) As Windows.Forms.DialogResult
		MyBase.Go(GoParams)

		If GoParams IsNot Nothing Then
			If GoParams.Args IsNot Nothing Then
				With GoParams.Args
					If .ContainsKey("AKTE") = True Then
						mAkte = .Item("AKTE")
						If mAkte IsNot Nothing Then
							mLastPath = mAkte.DocPath
						End If
					End If
				End With
			End If
		End If

		Call InitAssi()

		Return Windows.Forms.DialogResult.OK
	End Function

	''' <summary>
	''' ReDim Preserve with the current count as upper bound adds exactly one slot: with a count of
	''' 2 the array gets indexes 0 to 2, the number lands in index 2 and the count becomes 3.
	''' </summary>
	Private Sub AddAkte(ByVal Reg As Enums.eSperren, ByVal DRNr As String)
		ReDim Preserve mVerbundene(mAnzahlVerbundene)
		mVerbundene(mAnzahlVerbundene) = Gemeinsam.CreateDRNummer(Reg, DRNr, False, False)
		mAnzahlVerbundene += 1
	End Sub

	''' <summary>
	''' Starts at MasterDRNr rather than the passed case, so the list begins at the head of the
	''' chain. Erasing first keeps repeated calls from adding duplicates. The loop ends when
	''' NextDRNr is empty or a lookup returns Nothing.
	''' </summary>
	Private Sub CheckAkte()
		If mAkte IsNot Nothing Then
			WSErase(mVerbundene)
			mAnzahlVerbundene = 0
			Dim DRNr As String = mAkte.MasterDRNr
			If Len(DRNr) > 0 Then
				If mDateien Is Nothing Then
					mDateien = New List(Of String)
				End If
				Call AddAkte(mAkte.Register, DRNr)

				' This first lookup only supplies NextDRNr; the master number was already added
				' just above.
				Dim DRAkte As DRAkte = Allgemein.Register.Akte(mAkte.Register, DRNr, True, Enums.AktenFehler.keinFehler, False)
				Do While DRAkte IsNot Nothing
					DRNr = DRAkte.NextDRNr
					If Len(DRNr) > 0 Then
						DRAkte = Allgemein.Register.Akte(mAkte.Register, DRNr, True, Enums.AktenFehler.keinFehler, False)
						If DRAkte IsNot Nothing Then
							Call AddAkte(DRAkte.Register, DRNr)
						End If
					Else
						DRAkte = Nothing
					End If
				Loop
			End If
		End If
	End Sub

	Private Sub InitAssi()
		' CheckAkte must run before the wizard opens, because the Hinzufügen button reads
		' mVerbundene.
		Call CheckAkte()
		Assi = New WSRtmNet.frmWSAssistent
		With Assi
			.Symbol = Me.GoParams.Icon

			.AnzahlSchritte = 1

			.FormCaption = FRMCAPTION
			.RegistryName = REGKEY
			.Go(Me.GoParams)
		End With
	End Sub

	Private Sub clsAddFiles_DisposeWS(sender As Object, ByRef Cancel As Boolean) Handles Me.DisposeWS
		mAkte = Nothing

		If Assi IsNot Nothing Then
			Assi.Dispose()
			Assi = Nothing
		End If

		If mDateien IsNot Nothing Then
			mDateien.Clear()
		End If
		mDateien = Nothing

	End Sub

#Region "Assi"
	''' <summary>
	''' Values 1 to 3 address the page's controls through Data and Text; values from 100 up are the
	''' button IDs arriving in CommandClick as e.ID.
	''' </summary>
	Private Enum eAssi
		ctInfo = 1
		ctListbox
		ctKopie
		btnHinzufuegen = 100
		btnEntfernen
		btnLoeschen
	End Enum

	Private Sub Assi_AssLoadPage(ByVal Page As Integer, ByRef Titel As String, ByRef Hilfe As String) Handles Assi.AssLoadPage
		With Assi
			Titel = "Fügen Sie Dateianhänge hinzu"
			Hilfe = "Klicken Sie auf den Button ""Hinzufügen"""

			.Elemente = 3
			.AddCommand(eAssi.btnHinzufuegen, "Hinzufügen", "Dateien suchen und hinzufügen")
			.AddCommand(eAssi.btnEntfernen, "Entfernen", "markierte Datei aus der Liste löschen")
			.AddCommand(eAssi.btnLoeschen, "Löschen", "Komplette Liste löschen")

			With .Data(eAssi.ctInfo)
				.TypeOfControl = WSRtmNet.Declarations.assControlType.eLabel
				.Caption = "Zur Zeit sind keine Dateien ausgewählt"
				.UseWidth = True
			End With

			With .Data(eAssi.ctListbox)
				.TypeOfControl = Declarations.assControlType.eListBox
				.UseWidth = True
				.UseHeight = 300
			End With

			With .Data(eAssi.ctKopie)
				.TypeOfControl = WSRtmNet.Declarations.assControlType.eChkBox
				.Caption = "&Kopie der Nachricht (ohne Anlagen) für die Akte"
				' The checkbox result is the string "1" or "0", preset from the last saved
				' mPrintCopy.
				.Result = IIf(mPrintCopy = True, "1", "0")
			End With
		End With
	End Sub

	Private Sub Assi_CommandClick(ByVal sender As Object, ByVal e As Workshop.WSRtmNet.WSCommandClickEventArgs) Handles Assi.CommandClick
		Dim Auswahl As Integer
		Dim i As Integer
		Dim DRNr As String = String.Empty
		Dim j As Integer
		Dim Verbundene As String
		Dim DRAkte As DRAkte
		Dim Pfeileritem As SelectboxItemHelper
		Dim Dateiliste() As String = Nothing

		Select Case e.ID
			Case eAssi.btnHinzufuegen
				If mAnzahlVerbundene > 0 Then
					'Nummer der Akte aus den Verbundenen Akten ermitteln
					Verbundene = "Wählen Sie eine Akte|"
					For i = 0 To mAnzahlVerbundene - 1
						Verbundene = Verbundene & mVerbundene(i) & "|"
					Next
					If Len(Verbundene) > 0 Then
						' Drops the trailing separator left by the loop.
						Verbundene = Left(Verbundene, Len(Verbundene) - 1)
					End If
					Pfeileritem = clsRtm.SelectboxConvertTextToItemHelper(Verbundene)
					Call clsRtm.SelectBox(Pfeileritem, Auswahl, -1, eStartPosition.keine, 0, False, eSelectboxStyle.Liste)

					If Auswahl > 0 Then
						DRNr = mVerbundene(Auswahl - 1)
						' Only the part after the first "-" is kept for the lookup, so "X-123"
						' becomes "123"; without a "-" the number is used whole.
						j = InStr(DRNr, "-")
						If j > 0 Then
							DRNr = Mid(DRNr, j + 1)
						End If
					End If
				ElseIf mAkte IsNot Nothing Then
					' Without linked cases, files come from the current case's own folder.
					DRNr = mAkte.DRNr
				End If
				If Len(DRNr) > 0 Then
					DRAkte = Allgemein.Register.Akte(Enums.eSperren.DR2, DRNr, True, Enums.AktenFehler.keinFehler, False)
					If DRAkte IsNot Nothing Then
						mLastPath = DRAkte.DocPath
					End If
					' ShowOpen fills Dateiliste and returns how many files were chosen. The dialog
					' opens in mLastPath, which keeps its earlier value when the case lookup
					' fails.
					j = clsStandarddialoge.ShowOpen(Dateiliste, FRMCAPTION, Nothing, Nothing, 0, Nothing, mLastPath, eFileDialogFlags.CheckFileExists Or eFileDialogFlags.CheckPathExists Or eFileDialogFlags.NoFlags Or eFileDialogFlags.AllowMultiselect, Assi)
					If j > 0 Then
						If mDateien Is Nothing Then
							mDateien = New List(Of String)
						End If

						For i = 0 To j - 1
							' Contains compares exact strings, so a path already in the list is
							' skipped.
							If mDateien.Contains(Dateiliste(i)) = False Then
								mDateien.Add(Dateiliste(i))
							End If
						Next

						Call RefreshLabel()
					End If
				End If
			Case eAssi.btnEntfernen
				Call DeleteFile()
			Case eAssi.btnLoeschen
				If mDateien IsNot Nothing AndAlso mDateien.Count > 0 Then
					If WSMsgBox("Möchten Sie alle Dateien aus der Liste löschen?", "Löschen aller Dateien aus der Liste", WSMsgBoxButtons.YesNo, TDStandardIcon.Question, MessageBoxDefaultButton.Button2, Nothing) = TaskDialogResult.Yes Then
						mDateien.Clear()
						Call RefreshLabel()
					End If
				End If
		End Select
	End Sub

	Private Sub DeleteFile()
		If mDateien IsNot Nothing AndAlso mDateien.Count > 0 Then
			If WSMsgBox("Möchten Sie die markierte Datei wirklich aus der Liste löschen?", "Löschen eines Listeneintrags", WSMsgBoxButtons.YesNo, TDStandardIcon.Question, MessageBoxDefaultButton.Button2, Nothing) = TaskDialogResult.Yes Then
				' Removes the entry equal to the list box's marked text; if nothing matches, the
				' list is unchanged, but the label is still refreshed.
				mDateien.Remove(Assi.Data(eAssi.ctListbox).Result2)
				Call RefreshLabel()
			End If
		End If
	End Sub

	Private Sub RefreshLabel()
		With Assi
			If mDateien IsNot Nothing Then
				mCountOfFiles = mDateien.Count
			End If
			.Data(eAssi.ctListbox).Data = mDateien.ToArray
			.RefreshListControl(eAssi.ctListbox)

			If mDateien IsNot Nothing Then
				If mDateien.Count > 0 Then
					' After a refresh the first entry is marked, so Entfernen always has a target
					' while the list is not empty.
					.Text(eAssi.ctListbox) = mDateien(0)
				End If
			End If

			Dim Anzeige As String
			If mCountOfFiles > 0 Then
				Anzeige = "Zur Zeit sind " & CStr(mCountOfFiles) & " Dateien in der Liste enthalten"
			Else
				Anzeige = "Zur Zeit sind keine Dateien ausgewählt."
			End If
			.Text(eAssi.ctInfo) = Anzeige
		End With
	End Sub

	Private Sub Assi_AssSaveResults(ByVal Page As Integer) Handles Assi.AssSaveResults
		With Assi
			' Any result other than "0" counts as checked.
			mPrintCopy = Not (.Data(eAssi.ctKopie).Result = "0")
		End With
	End Sub

	Private Sub Assi_AssReady() Handles Assi.AssReady
		mOK = True
	End Sub

	Private Sub Assi_AssAbbruch(ByVal Page As Integer, ByRef Cancel As Boolean) Handles Assi.AssAbbruch
		' Cancel is left untouched, so the abort goes ahead, and mOK being False hides the chosen
		' files from callers.
		mOK = False
	End Sub

	Private Sub Assi_KeyDown(sender As Object, e As KeyEventArgs) Handles Assi.KeyDown
		Select Case e.KeyCode
			Case Keys.Delete
				' Marked handled so the key goes no further; it then asks and removes like the
				' Entfernen button.
				e.Handled = True

				Call DeleteFile()
		End Select
	End Sub
#End Region
End Class
