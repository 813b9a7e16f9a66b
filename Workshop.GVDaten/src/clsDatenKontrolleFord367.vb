' Checks the bookings of each record in a supplied index and lists the records whose bookings lack
' a code or still contain null characters. Go takes the index from the arguments and opens a
' progress dialog. The dialog's Start handler runs the index's action loop, whose ActionStart,
' Action and ActionEnd handlers reset the error count, check one record each and close the dialog.
' The DisposeWS handler then shows either the collected list or a no-problems message.
Option Strict Off
Option Explicit On

Imports Workshop.WSRtmNet

Public Class clsDatenKontrolleFord367
	Inherits WSClass

	''' <summary>
	''' Set only from the "Ford367Index" argument; without it Go opens no dialog and nothing is
	''' checked.
	''' </summary>
	Private WithEvents mIndex As clsWSIndex
	Private WithEvents Fortschritt As clsProgress

	Private ErrorCounter As Integer
	''' <summary>
	''' Collects one "AZ, Überschrift" line per failing record; whether it is empty decides which
	''' summary DisposeWS shows.
	''' </summary>
	Private MELDUNG As String
	Private Counter As Integer
	Private EineAkteInProzent As Single

	Private Abbruch As Boolean

	Public Overrides Function Go(ByVal GoParams As GoParams) As System.Windows.Forms.DialogResult

		MyBase.Go(GoParams)

		ExtractArgs(GoParams.Args)

		If Not mIndex Is Nothing Then
			Counter = 0
			Fortschritt = New clsProgress
			' Progress share of one record: with 4 records each adds 25, so the third record sets
			' the bar to 75.
			EineAkteInProzent = 100 / mIndex.Count
			With Fortschritt
				GoParams.Owner = Me
				.Go(GoParams, clsProgress.ProgressDialogTyp.ProgressBarMarquee, "Daten werden kontrolliert!")
			End With
		End If
		Return Windows.Forms.DialogResult.OK

	End Function

	Private Sub ExtractArgs(ByVal Args As Dictionary(Of String, Object))

		If Args.ContainsKey("Ford367Index") Then mIndex = CType(Args("Ford367Index"), clsWSIndex)

	End Sub

	''' <summary>
	''' Repairs the booking table in place through ByRef, with bookings along the second dimension.
	''' Row 1 holds the code type and row 2 the short code name. Returns False and shows a message
	''' when a code type can't be recovered.
	''' </summary>
	Public Function KetteChecken(ByRef Kette As String(,)) As Boolean

		Dim i As Integer
		Dim j As Integer
		Dim OK As Boolean
		Dim CodeFehler As Boolean

		OK = True
		If IsBound(Kette) Then
			Dim Definitionen As New clsDefinitionen
			With Definitionen
				For i = LBound(Kette, 2) To UBound(Kette, 2)
					CodeFehler = False
					If Len(Kette(1, i)) = 0 Then
						OK = False
						' Code ermitteln
						If Len(Kette(2, i)) > 0 Then
							' CodeNameKurz nach CodeType auflösen (in Kette(1...))
							For j = .UntereGrenzeVorgaenge To .AnzahlVorgaenge
								' For example, a short name equal to VorgangStr(4, CodeNameKurz)
								' writes 4 into row 1 and sets OK back to True.
								If Kette(2, i) = .VorgangStr(j, FordEnums.eCodeName.CodeNameKurz) Then
									Kette(1, i) = j
									OK = True
									Exit For
								End If
							Next j
						End If
						' An empty short name or one with no match ends the scan, so later
						' bookings are neither resolved nor cleaned and cannot set OK again.
						If Not OK Then Exit For
					Else
						' A non-numeric code type raises error 13; the handler sets CodeFehler and
						' resumes at the next line, so the value is replaced by its WSVal. Any
						' other error leaves through the handler, returning False without a
						' message.
						On Error GoTo CodeWertFehler
						Dim CodeType As Integer = CInt(Kette(1, i))
						If CodeFehler Then Kette(1, i) = WSVal(Kette(1, i))
						On Error GoTo 0

						' Nullzeichen
						For j = UBound(Kette, 1) - 1 To UBound(Kette, 1)
							Kette(j, i) = Replace(Kette(j, i), vbNullChar, vbNullString)
						Next j
					End If
				Next i
			End With
			Definitionen = Nothing
		End If
		If Not OK Then
			WSMsgBox("Bitte überprüfen Sie die Buchungen dieser Akte, bei mindestens einer Buchung fehlt der Code." & vbCr & _
							 "Sollte dieses Problem weiterhin bestehen, melden Sie sich bitte bei der Hotline.", "Fehler in Buchungen")
		End If
		KetteChecken = OK
		Exit Function

CodeWertFehler:
		Select Case Err.Number
			Case 13
				CodeFehler = True
				Resume Next
			Case Else
				Exit Function
		End Select

	End Function

	Private Sub Fortschritt_Abbruch(ByRef Cancel As Boolean, ByVal ProgressID As Integer) Handles Fortschritt.Abbruch

		Break = True
		Abbruch = True

	End Sub

	Private Sub Fortschritt_DisposeWS() Handles Fortschritt.DisposeWS

		' Fires when the dialog is disposed after ActionEnd closes it.
		If Len(MELDUNG) > 0 Then
			MELDUNG = "Bitte überprüfen Sie bei diesen Akten insbesondere die Buchungen." & vbCrLf & vbCrLf & MELDUNG
			MsgBoxPrint(MELDUNG, , , "Bei folgenden Akten besteht ein Problem:")
		Else
			WSMsgBox("Bei den Akten konnten keine Probleme gefunden werden.", "Datenkontrolle", , Declarations.TDStandardIcon.Information)
		End If

	End Sub

	Private Sub Fortschritt_Start(ByVal ProgressID As Integer) Handles Fortschritt.Start

		mIndex.ActionLoop(Nothing, Nothing, False, Nothing)

	End Sub

	Private Sub mIndex_Action(ByVal Record As clsWSRecord, ByRef Zusatz As Object) Handles mIndex.Action

		Dim i As Integer
		Dim j As Integer

		Dim Kette As String(,)
		Dim OK As Boolean
		Dim Zeichen As String
		Dim RestlosesZeichen As String

		Dim AZ_U_Ueberschrift As String
		Dim HinweisText As String

		' An unbound booking table skips all checks, and the record is not counted as faulty.
		Kette = Record.Kette(5).Inhalt
		OK = True

		With Record
			AZ_U_Ueberschrift = "AZ: " & .Fields(clsAkteStamm.FIELD_AZ) & ", " & "Überschrift: " & .Fields(clsAkteStamm.FIELD_UEBERSCHRIFT)
			HinweisText = AZ_U_Ueberschrift
		End With

		If ErrorCounter > 0 Then
			' The count shown is of faulty records found before this one.
			HinweisText = HinweisText & vbCrLf & ErrorCounter & " fehlerhafte Akten gefunden"
		End If

		Counter += 1
		Fortschritt.HinweisText = HinweisText
		Fortschritt.ProgressValue = CInt(Counter * EineAkteInProzent)

		If IsBound(Kette) Then

			OK = KetteChecken(Kette)
			If OK Then
				' A booking fails if field 0 is empty or any field still holds a null character,
				' for example one left by KetteChecken in a booking it resolved by short name. The
				' first failure stops the scan, so each record is counted at most once.
				For j = LBound(Kette, 2) To UBound(Kette, 2)
					OK = Len(Kette(0, j)) > 0
					If OK Then
						Zeichen = vbNullString
						For i = LBound(Kette) To UBound(Kette)
							Zeichen &= Kette(i, j)
						Next i
						If Len(Zeichen) > 0 Then
							RestlosesZeichen = Replace(Zeichen, vbNullChar, vbNullString)
							If RestlosesZeichen <> Zeichen Then
								OK = False
							Else
								OK = True
							End If
						Else
							OK = False
						End If
					End If
					If Not OK Then Exit For
				Next j
			End If

			If Not OK Then
				ErrorCounter += 1
				MELDUNG &= AZ_U_Ueberschrift & vbCrLf
			End If
		End If

	End Sub

	Private Sub mIndex_ActionEnd(ByRef Zusatz As Object) Handles mIndex.ActionEnd

		Fortschritt.Close()

	End Sub

	Private Sub mIndex_ActionStart(ByRef Zusatz As Object) Handles mIndex.ActionStart

		ErrorCounter = 0

	End Sub

End Class
