' Keeps a cash-book file of fixed-length records of 256 characters, one per booking, numbered from
' 1. The file is opened on first use by CheckOpen and closed by CloseFile, Commit or disposal.
' Count divides the file length by the record length, and every five records form one page. The
' lookups, totals and page checks all read bookings through Buchung, which first lets Hallo
' listeners hand back an object they already hold.
Option Explicit On
Option Strict On

Imports Workshop.WSRtmNet.clsRtm
Imports Workshop.WSRtmNet.WSStart

Public Class clsKB1
	Inherits WSRtmNet.WSDispose
	Private Const KB1NAME As String = "KBIDat.dat"
    Private Const KB1FELDER As Integer = 32
    Private Const KB1LANG As Integer = 256
    Private Const DRUCKSTARTZEILE As Integer = 18
	Private Const DRUCKSTARTSPALTE As Integer = 10
	Private Const SSTARTZEILE As Integer = 58
	Private Const SSTARTSPALTE As Integer = 23
	Private Const ZELLENHOEHE As Integer = 25
	''' <summary>
	''' Last record count seen by Count; a different value raises Change.
	''' </summary>
	Private mCount As Integer
	''' <summary>
	''' Opened on first use by CheckOpen and set back to Nothing when closed.
	''' </summary>
	Private mFile As IO.FileStream
	Private Drucker As WSRtmNet.Druck
	Public Event Change()
	''' <summary>
	''' A listener may set Buchung to an object it already holds, and Buchung then returns that
	''' object instead of reading the record.
	''' </summary>
	Public Event Hallo(ByVal Nummer As Integer, ByRef Buchung As KB1Buchung)

	Public Sub CloseFile()
		If mFile IsNot Nothing Then
			' Errors while closing are ignored so the field is still cleared and the next access
			' reopens the file.
			On Error Resume Next
            WS_Close(mFile)
            mFile = Nothing
            On Error GoTo 0
		End If
	End Sub

	Public ReadOnly Property FileName As String
		Get
			Return KB1NAME
		End Get
	End Property
	''' <summary>
	''' Reading this opens the file if needed, so callers need no check of their own.
	''' </summary>
	Friend ReadOnly Property File As IO.FileStream
		Get
			CheckOpen()
			Return mFile
		End Get
	End Property
	Friend ReadOnly Property Felder As Integer
		Get
			Return KB1FELDER
		End Get
	End Property
	Friend ReadOnly Property SatzLaenge As Integer
		Get
			Return KB1LANG
		End Get
	End Property
	Public Sub Commit()
		CloseFile()
	End Sub
	''' <summary>Anzahl Buchungen</summary>
	Public ReadOnly Property Count() As Integer
		Get
			CheckOpen()
			Dim i As Integer
			If mFile IsNot Nothing Then
				' Integer division drops a partial trailing record, so a length of 1300 gives 5.
				i = CInt(WS_Lof(mFile) \ KB1LANG)
				If i <> mCount Then
					mCount = i
					RaiseEvent Change()
				End If
			End If
			Return i
		End Get
	End Property
	Public ReadOnly Property Seiten() As Integer
		Get
			' Rounds up to whole pages of five: 11 bookings give (11 + 4) \ 5 = 3 pages, and 0
			' bookings give 0.
			Return (Count + 5 - 1) \ 5
		End Get
	End Property

	''' <summary>
	''' Matches DRNr exactly and keys the result by record number. An empty Typ matches every type,
	''' and Offen keeps only bookings with NachKB1 = 0 and Rest above zero.
	''' </summary>
	Default Public ReadOnly Property Buchungen(ByVal DRNr As String, Optional ByVal Offen As Boolean = False, Optional ByVal Typ As String = Nothing) As Dictionary(Of Integer, KB1Buchung)
		Get
			Dim c As New Dictionary(Of Integer, KB1Buchung)
			Dim o As Boolean
			Dim i As Integer
			For i = 1 To Me.Count
				With Me.Buchung(i)
					If .DRNr = DRNr Then
						If Len(Typ) = 0 OrElse Typ = .BuchungsTyp Then
							If Offen Then
								o = .NachKB1 = 0
								If o Then o = .Rest > 0
							Else
								o = True
							End If
							If o Then
								' Buchung is called again here, so the dictionary gets a second
								' object, not the one tested above.
								c.Add(i, Me.Buchung(i))
							End If
						End If
					End If
				End With
			Next
			Return c
		End Get
	End Property
	''' <summary>Gibt eine Buchung zurück</summary>
	Public ReadOnly Property Buchung(ByVal KBNummer As Integer) As KB1Buchung
		Get
			Dim b As KB1Buchung = Nothing
			Dim n As KB1Buchung = Nothing
			' The range check against Count also opens the file.
			If KBNummer < 1 OrElse KBNummer > Count Then Err.Raise(63)
			RaiseEvent Hallo(KBNummer, n)
			If n Is Nothing Then
				b = New KB1Buchung(Me, KBNummer)
				With b
					.Lesen()
				End With
			Else
				b = n
			End If
			Return b
		End Get
	End Property
	''' <summary>Fügt eine neue Buchung an</summary>
	Public Function Add(ByVal Datum As String, ByVal Eingang As Double, ByVal DRNr As String,
						ByVal Vermerk As String, Optional ByVal BuchungsTyp As String = Nothing, Optional ByVal WiVoDatum As String = Nothing, Optional ByVal ZusatzInfo As String = Nothing) As KB1Buchung
		' Rejects amounts of zero or less and dates not exactly eight characters long.
		If Eingang <= 0 Then
			Err.Raise(380)
		Else
			If Len(Datum) <> 8 Then
				Err.Raise(380)
			Else
				Return _
					AddNew(Datum, Eingang, DRNr, Vermerk, BuchungsTyp, WiVoDatum, ZusatzInfo)
			End If
		End If
		Return Nothing
	End Function
	Friend Function AddNew(ByVal Datum As String, ByVal Eingang As Double, ByVal DRNr As String,
						ByVal Vermerk As String, Optional ByVal BuchungsTyp As String = Nothing, Optional ByVal WiVoDatum As String = Nothing, Optional ByVal ZusatzInfo As String = Nothing) As KB1Buchung
		' The new booking takes the next number, Count + 1. Its Commit is called only after all
		' fields are set.
		Dim b As New KB1Buchung(Me, Count + 1)
		With b
			.Datum = Datum
			.Eingang = Eingang
			.DRNr = DRNr
			.Vermerk = Vermerk
			.BuchungsTyp = BuchungsTyp
			.WiVoDatum = WiVoDatum
			.ZusatzInfo = ZusatzInfo
			.Commit()
		End With
		Return b
	End Function
	Public ReadOnly Property Eingezahlt(Optional ByVal DRNr As String = Nothing) As Double
		Get
			Dim Summe As Double
			Dim i As Integer
			Dim b As KB1Buchung
			For i = 1 To Count
				b = Buchung(i)
				With b
					' Bookings whose first Verwendung has KBNr -1 are left out of the total.
					If .Verwendung(1).KBNr <> -1 Then
						If Len(DRNr) > 0 Then
							If .DRNr = DRNr Then
								Summe += .Eingang
							End If
						Else
							Summe += .Eingang
						End If
					End If
				End With
			Next
			Return Summe
		End Get
	End Property
	Public ReadOnly Property Rest(Optional ByVal DRNr As String = Nothing) As Double
		Get
			Dim Summe As Double
			Dim i As Integer
			Dim b As KB1Buchung
			For i = 1 To Count
				b = Buchung(i)
				With b
					If .NachKB1 = 0 Then
						If Len(DRNr) > 0 Then
							If .DRNr = DRNr Then
								Summe += .Rest
							End If
						Else
							Summe += .Rest
						End If
					End If
				End With
			Next
			Return Summe
		End Get
	End Property
	''' <summary>Gibt Status einer Kassenblattseite zurück</summary>
	''' <param name="Seite">Die zu prüfende Blattseite</param>
	Public ReadOnly Property Status(ByVal Seite As Integer) As Enums.eKB1Status
        Get
            If Seite <= 0 OrElse Seite > Seiten Then
                Err.Raise(9, "KB1.Status", "KB1 enthält keine Seite " & CStr(Seite))
                Return Enums.eKB1Status.KB1Leer
            End If
            Dim i As Integer
            Dim v As Integer
            Dim b As Integer
            ' For page 2, v = 6 and b = 10.
            v = (Seite - 1) * 5 + 1
            b = v + 5 - 1
            ' A page with fewer than five bookings is unvollstaendig, whatever else holds.
            If b > Me.Count Then
                Return Enums.eKB1Status.KB1unvollstaendig
            End If
            ' Only the last booking of the page decides whether the page counts as printed.
            If Buchung(b).Gedruckt Then
                Return Enums.eKB1Status.KB1Gedruckt
            Else
                ' Assigning to the property name sets the result that is tested further down.
                Status = Enums.eKB1Status.KB1erledigt
            End If
            ' Any booking with NachKB1 = 0 and Rest above zero makes the page voll.
            For i = v To b
                With Buchung(i)
                    If .NachKB1 = 0 Then
                        If .Rest > 0 Then
                            Return Enums.eKB1Status.KB1voll
                        End If
                    End If
                End With
            Next
            If Status = Enums.eKB1Status.KB1erledigt Then
                ' A settled page is abgeschlossen if it is the first page, if the previous page's
                ' last booking is printed, or if the previous page is itself abgeschlossen. The
                ' last case recurses page by page toward page 1.
                If v <> 1 Then
                    If Not Buchung(v - 1).Gedruckt Then
                        If Status(Seite - 1) = Enums.eKB1Status.KB1abgeschlossen Then
                            Return Enums.eKB1Status.KB1abgeschlossen
                        End If
                    Else
                        Return Enums.eKB1Status.KB1abgeschlossen
                    End If
                Else
                    Return Enums.eKB1Status.KB1abgeschlossen
                End If
            End If
        End Get
    End Property
    ''' <summary>Restbeträge</summary>
    ''' <param name="DRNr">leer=alle</param>
    Public Function Reste(Optional ByVal DRNr As String = Nothing) As String(,)
		' Stays Nothing when no booking has a remaining amount.
		Dim f(,) As String = Nothing
		Dim x As Integer
		Dim i As Integer
		Dim b As KB1Buchung
		Dim Betrag As Double
		x = 0
		For i = 1 To Count
			b = Buchung(i)
			With b
				If .NachKB1 = 0 Then
					' Val treats "007" and "7" as equal, unlike the exact matches in Buchungen and
					' Rest.
					If Len(DRNr) = 0 OrElse Val(.DRNr) = Val(DRNr) Then
						Betrag = .Rest
						If Betrag > 0 Then
							' ReDim Preserve can grow only the last dimension, so each column x
							' holds one booking: number, DRNr, formatted amount and Vermerk.
							ReDim Preserve f(3, x)
							f(0, x) = CStr(.Nummer)
							f(1, x) = .DRNr
							f(2, x) = Format(Betrag, "#,##0.00")
							f(3, x) = .Vermerk
							x += 1
						End If
					End If
				End If
			End With
		Next
		Return f
	End Function
	Friend Sub BChanged()
		RaiseEvent Change()
	End Sub
	Private Sub CheckOpen()
		Dim i As Integer
		Dim txt As String
		Dim c As String
		Dim s As String
		Dim x As Integer
		If mFile Is Nothing Then
			On Error Resume Next
			' Errors from opening are caught, the field is reset, and the error is re-raised with
			' this class as source.
			mFile = Open(MakePath(New String() {App_DataDir, KB1NAME}), FileModes.FILEMODE_BINARY, True)
			If Err.Number <> 0 Then
				i = Err.Number
				txt = Err.Description
				mFile = Nothing
				On Error GoTo 0
				Err.Raise(i, TypeName(Me), txt)
			Else
				On Error GoTo 0
				s = Space(KB1LANG)
				WS_Get(mFile, 1, s)
				' If the first record has a carriage return at position 2 and starts with "1",
				' every record is rewritten in place after passing through Schluessel with its
				' record number.
				i = InStr(s, vbCr)
				If i = 2 Then
					c = Left(s, 1)
					If c = "1" Then
						For x = 1 To Count
							WS_Get(mFile, (x - 1) * KB1LANG + 1, s)
							s = Schluessel(s, x)
							WS_Put(mFile, (x - 1) * KB1LANG + 1, s)
						Next
					End If
				End If
			End If
		End If
	End Sub
	Private Sub SetzeDruckVermerk(ByRef KBNummern() As Integer)
		Dim i As Integer
		' Starts at index 1, so element 0 is not read.
		For i = 1 To UBound(KBNummern)
			With Buchung(KBNummern(i))
				.Gedruckt = True
			End With
		Next
	End Sub
	Private Sub DruckeUebertrag(ByVal Kopf As Boolean, ByVal Zeile1 As Integer, ByRef UeberTrag As Double())
	End Sub
	Private Sub DruckLinien(ByVal AnzahlBuchungen As Integer)
		' Counts outside 1 to 5 are treated as a full page of five.
		If AnzahlBuchungen > 5 OrElse AnzahlBuchungen < 1 Then AnzahlBuchungen = 5
		If Drucker IsNot Nothing Then
			With Drucker
				WSMsgBox("Drucken noch nicht fertig")
			End With
		End If
	End Sub
	''' <summary>
	''' Summe must reach index 6. Index 0 takes the intake minus amounts with negative KBNr, the
	''' index from Quartal takes the other amounts, and index 6 takes Vortrag.
	''' </summary>
	Private Sub SummenAddieren(ByVal Buchung As KB1Buchung, ByRef Summe() As Double)
		Dim i As Integer
		Dim v As KB1Verwendung
		Dim q As Integer
		With Buchung
			Summe(0) += .Eingang
			For i = 1 To 5
				v = .Verwendung(i)
				With v
					' Verwendung entries with an empty date are skipped.
					If Len(.Datum) > 0 Then
						If .KBNr < 0 Then
							Summe(0) -= .Betrag
						Else
							q = .Quartal
							Summe(q) += .Betrag
						End If
					End If
				End With
			Next
			Summe(6) += .Vortrag
		End With
	End Sub

	Private Sub KB1_DisposeWS() Handles MyBase.DisposeWS
		CloseFile()
		' The bookings read so far no longer stand for this book (after the year closing the
		' file is a new one), so they stop answering Hallo.
		HalloEvent = Nothing
	End Sub
End Class
