' Reads the "Vorgaenge" label list once at construction and splits each entry into two code-name
' strings and two weighting strings, kept in tables with rows 1 to 31. The read-only properties
' expose these tables with fixed bounds, and OK reports whether the list could be read.
Imports Workshop.WSRtmNet

Public Class clsDefinitionen
	Inherits WSDispose

	''' <summary>
	''' Row 0 is never filled. Rows past the list's upper bound stay Nothing, and so does every row
	''' when GetLabel fails.
	''' </summary>
	Private mVorgangStr(31, 1) As String
	Private mWichtung(31, 1) As String
	Private mOK As Boolean


	Public Sub New()

		MyBase.New()

		Dim i As Integer
		Dim j As Integer
		Dim k As Integer
		Dim Def As String

		Dim Liste() As String = Nothing

		With New clsFord367Code
			mOK = .GetLabel("Vorgaenge", Liste)
		End With

		If mOK Then
			' Trennzeichen: "," in Liste und Wichtung aufteilen
			For i = 1 To 31
				If Not i > UBound(Liste, 1) Then
					' CodeName trennen
					Def = Liste(i)
					' Each entry needs at least three commas: for "A,B,C,D", k is 2 and j is 4,
					' giving A and B. Searching from j finds that same comma and leaves "C,D",
					' which splits into the weightings C and D.
					k = InStr(Def, ",")
					j = InStr(k + 1, Def, ",")
					mVorgangStr(i, 0) = Left(Def, k - 1)
					mVorgangStr(i, 1) = Mid(Def, k + 1, j - k - 1)

					' Wichtung trennen
					k = InStr(j, Def, ",")
					Def = Mid(Def, k + 1)
					k = InStr(Def, ",")
					mWichtung(i, 0) = Left(Def, k - 1)
					mWichtung(i, 1) = Mid(Def, k + 1)
				End If
			Next i
		End If

	End Sub

	Public ReadOnly Property AnzahlVorgaenge() As Integer
		Get
			' Always 31, the declared bound, however many entries the list had.
			AnzahlVorgaenge = UBound(mVorgangStr, 1)
		End Get
	End Property

	Public ReadOnly Property UntereGrenzeVorgaenge() As Integer
		Get
			UntereGrenzeVorgaenge = 1
		End Get
	End Property

	Default Public ReadOnly Property VorgangStr(ByVal CodeTyp As FordEnums.eCodetypen, ByVal CodeName As FordEnums.eCodeName) As String
		Get
			VorgangStr = mVorgangStr(CodeTyp, CodeName)
		End Get
	End Property

	Public ReadOnly Property AnzahlWichtungen() As Integer
		Get
			AnzahlWichtungen = UBound(mWichtung, 1)
		End Get
	End Property

	Public ReadOnly Property Wichtung(ByVal Index As Integer, ByVal Wert As FordEnums.eWichtung) As String
		Get
			Wichtung = mWichtung(Index, Wert)
		End Get
	End Property

	Public ReadOnly Property OK() As Boolean
		Get
			OK = mOK
		End Get
	End Property


End Class
