' Reads, writes, scans and repairs register files kept per register type and two-digit year. Each
' register has a main file of 2048-byte records, where each record starts with a tDRHeader
' followed by CR-separated fields, and a companion rest file of 2048-byte records that start with
' a tRHeader. OeffneDR switches the two shared FileStreams to the requested file, either directly
' or through Init, and CheckStatus then caches the record count and closed state in mAnzahlAkten,
' mClosed and mClosedDate. Header, Buffer and RestBuffer turn a record number into byte offsets,
' and when a record's Generation is non-zero they pass its payload through Schluessel, trying
' other values when the result does not parse. Errors are left in mFehler rather than thrown, and
' many members save and restore it around their own calls; single records are handed out as DRAkte
' objects through Akte, the enumerator and the Hallo event.
Imports System.Runtime.InteropServices
Imports Workshop.WSRtmNet
Imports Workshop.WSRtmNet.clsRtm
Imports Workshop.WSRtmNet.clsCommon
Imports Workshop.WSRtmNet.WSStart
Imports Workshop

Imports System.IO


Public Class clsRegister : Inherits WSRtmNet.WSDispose
	Implements IEnumerable(Of DRAkte)

	''' <summary>
	''' Initial size and growth step of the result array in GibStatus.
	''' </summary>
	Private Const MAXGRENZE As Integer = 500

	''' <summary>
	''' Main-file record header as stored on disk; RegisterHelper converts it to and from bytes. Its
	''' field sizes add up to 31 bytes, and two-byte packing rounds that to 32, the DRHEADERLENGTH
	''' the constructor sets. Length is both the header size, and so the offset of the payload, and
	''' a marker: 255 means the slot holds no record and 0 a defective one. A negative AnzahlFelder
	''' in the last record marks the register as closed, with Frist then holding the closing day.
	''' </summary>
	<StructLayout(LayoutKind.Sequential, CharSet:=CharSet.Auto, Pack:=2)> Friend Structure tDRHeader
		Public Length As Byte
		Public Register As Byte
		Public Stapel As Byte
		Public IconID As Byte
		Public Frist As Integer
		Public AnzahlFelder As Short
		Public Pointer As Integer
		Public Farbe As Integer
		Public Generation As Short
		Public LastSaved As Integer
		Public Version As Byte
		Public DruckGeneration As Byte
		Public KB2Nummer As Short
		<MarshalAs(UnmanagedType.ByValArray, SizeConst:=3)> Public R() As Byte
	End Structure

	''' <summary>
	''' Rest-file record header; its fields add up to 14 bytes, matching RESTHEADERLENGTH.
	''' AnzahlFelder is the number of CR-separated fields RestBuffer expects in the payload.
	''' </summary>
	<StructLayout(LayoutKind.Sequential, CharSet:=CharSet.Auto, Pack:=2)> Friend Structure tRHeader
		Public Length As Byte
		Public Register As Byte
		Public DRNummer As Integer
		Public FolgeNr As Short
		Public AnzahlFelder As Short
		Public Pointer As Integer
	End Structure

	Friend Const HEADERVERSION As Byte = 1

	''' <summary>
	''' Open main and rest file of the register selected by DRDatei and OpenDR; OeffneDR replaces
	''' both together and CloseFiles releases both.
	''' </summary>
	Private mHauptFile As FileStream
	Private mRestFile As FileStream
	''' <summary>
	''' Base name of the open file (DRI or DRII); together with the two-digit year in OpenDR it
	''' decides in OeffneDR whether the files must be reopened, and CloseFiles empties OpenDR so the
	''' next call always reopens.
	''' </summary>
	Private DRDatei As String
	Private mRegister As Enums.eSperren
	Private mJahr As Integer
	''' <summary>
	''' Cached record count set by CheckStatus; a closed register excludes its closing record.
	''' CheckStatus only rereads the last header when the file's record count differs from this
	''' value, so code that needs a fresh state sets it to 0 first.
	''' </summary>
	Private mAnzahlAkten As Integer
	''' <summary>
	''' Record lengths of main and rest file in bytes; OeffneDR sets both to 2048, and every offset
	''' is computed as (record - 1) * length + 1.
	''' </summary>
	Private DRSatzlang As Integer
	Private DRRestFileLang As Integer

	''' <summary>
	''' Status of the last operation; members report failures here instead of throwing.
	''' </summary>
	Private mFehler As Enums.AktenFehler
	Private CountLang As Integer
	Private MaxFelder As Integer
	Private OpenDR As String
	Private mClosed As Boolean
	''' <summary>
	''' Closed flag and closing date taken from the last header by CheckStatus; CloseFiles resets
	''' both.
	''' </summary>
	Private mClosedDate As String

	Private ReadOnly DRChain() As Integer

	Private Enum eRichtung
		Vorwaerts = 1
		Rueckwaerts = -1
	End Enum

	''' <summary>
	''' Lets a subscriber hand back an existing clsRegisterJahrgang through the ByRef argument
	''' before Jahrgang creates a new one.
	''' </summary>
	Protected Delegate Sub HalloJahrgangEventHandler(RegisterTyp As Enums.eSperren, Jahr As Integer, ByRef Jahrgang As clsRegisterJahrgang)
	Protected Event HalloJahrgang As HalloJahrgangEventHandler
	''' <summary>
	''' Raised by Akte so a subscriber can supply an already loaded DRAkte through the ByRef
	''' argument; Register_DisposeWS raises it with register -2 and no record.
	''' </summary>
	Public Event Hallo(Register As Enums.eSperren, Jahr As Integer, Nummer As Integer, ByRef Akte As DRAkte)
	Public Event DisposeAll()

	Private ReadOnly LebDR As Boolean
	''' <summary>
	''' Control characters 0 to 31, built in the constructor; RestBuffer uses them to judge whether
	''' a trial transformation produced readable fields.
	''' </summary>
	Private ReadOnly Unprintable As String


	Public Function GetEnumerator() As IEnumerator(Of DRAkte) Implements IEnumerable(Of DRAkte).GetEnumerator
		Return New RegisterEnumerator(Me)
	End Function

	Private Function GetEnumerator1() As IEnumerator Implements IEnumerable.GetEnumerator
		Return New RegisterEnumerator(Me)
	End Function

	''' <summary>
	''' Walks record numbers 1 to Count of the current year, loading each as a DR2 record through
	''' Akte; it starts before the first record, so MoveNext must run before Current is read.
	''' </summary>
	Private NotInheritable Class RegisterEnumerator : Implements IEnumerator(Of DRAkte)

		Private ReadOnly mReg As clsRegister
		Private EnumIndex As Integer

		Public Sub New(ByVal Reg As clsRegister)
			mReg = Reg
			EnumIndex = 0
		End Sub

		Public ReadOnly Property Current() As DRAkte Implements IEnumerator(Of DRAkte).Current
			Get
				' The record key is the number followed by the two-digit year, e.g. EnumIndex 7
				' with Jahr 2024 gives Right(2124, 2) = 24 and the key 724.
				Return mReg.Akte(Enums.eSperren.DR2, EnumIndex & Right(mReg.Jahr + 100, 2))
			End Get
		End Property

		Private ReadOnly Property Current1() As Object Implements System.Collections.IEnumerator.Current
			Get
				Return Current
			End Get
		End Property

		Public Sub Reset() Implements System.Collections.IEnumerator.Reset
			EnumIndex = 0
		End Sub

		Public Function MoveNext() As Boolean Implements System.Collections.IEnumerator.MoveNext
			EnumIndex += 1
			' Count is evaluated on every step, so it goes through CheckStatus each time instead
			' of being fixed when enumeration starts.
			Return EnumIndex <= mReg.Count

		End Function

		' IDisposable
		Private disposedValue As Boolean ' Dient zur Ermittlung überflüssiger Aufrufe.
		' Dieser Code wird von Visual Basic hinzugefügt, um das Pattern richtig zu implementieren, das für eine verfügbare Dispose-Methode steht.
		Protected Sub Dispose(disposing As Boolean)
			If Not Me.disposedValue Then
				If disposing Then
				End If
			End If
			Me.disposedValue = True
		End Sub

		' Dieser Code wird von Visual Basic hinzugefügt, um das Pattern richtig zu implementieren, das für eine verfügbare Dispose-Methode steht.
		Public Sub Dispose() Implements IDisposable.Dispose
			' Ändern Sie diesen Code nicht. Fügen Sie Bereinigungscode in Dispose(ByVal disposing As Boolean) weiter oben ein.
			Dispose(True)
		End Sub

	End Class

	''' <summary>
	''' The header lengths are set only while DRHEADERLENGTH is still 0: 32 bytes for the main
	''' header, also taken as the minimum, and 14 for the rest header.
	''' </summary>
	Public Sub New()
		Call MyBase.New
		If DRHEADERLENGTH = 0 Then
			DRHEADERLENGTH = 32
			DRHEADERLENGTH_MIN = DRHEADERLENGTH
			RESTHEADERLENGTH = 14
		End If
		ReDim DRChain(0)
		LebDR = True
		Dim MyChr As Int32
		For MyChr = 0 To 31
			Unprintable &= Chr(MyChr)
		Next

	End Sub

	''' <summary>
	''' Default property: a HalloJahrgang subscriber may first return an existing object for this
	''' register and year, and a new clsRegisterJahrgang is created only when none is supplied.
	''' </summary>
	Default Public ReadOnly Property Jahrgang(RegisterTyp As Enums.eSperren, Jahr As Integer) As clsRegisterJahrgang
		Get
			Jahrgang = Nothing
			RaiseEvent HalloJahrgang(RegisterTyp, Jahr, Jahrgang)
			If Jahrgang Is Nothing Then Jahrgang = New clsRegisterJahrgang(Me, RegisterTyp, Jahr)
		End Get
	End Property


	''' <summary>
	''' Opens the register for the given type and year and converts mClosedDate, which CheckStatus
	''' leaves empty when the register is not closed.
	''' </summary>
	Public ReadOnly Property RegisterAbgeschlossenDatum(RegTyp As Int32, Jahr As Int32) As String
		Get
			OeffneDR(RegTyp, Jahr)
			Return DateTo8(mClosedDate)
		End Get
	End Property

	Public ReadOnly Property RegisterAbgeschlossen(RegTyp As Int32, Jahr As Int32) As Boolean
		Get
			OeffneDR(RegTyp, Jahr)
			Return mClosed
		End Get
	End Property

	Public ReadOnly Property Fehler As Enums.AktenFehler
		Get
			Return mFehler
		End Get
	End Property

	''' <summary>
	''' Returns the number of records in the register of the given type and year, or 0 when it
	''' cannot be opened; a register that is only closed still counts as open. A type of 0 is read
	''' as 2. On success the caller's earlier mFehler is restored, so the lookup does not erase a
	''' pending error, and on failure mFehler is cleared.
	''' </summary>
	Public ReadOnly Property LetzteAkte(RegTyp As Integer, Jahr As Integer) As Integer
		Get
			' Without a data directory no file can be opened; Nothing converts to 0 for an
			' Integer.
			If Len(App_DataDir) = 0 Then Return Nothing
			Dim UrspruenglicherFehler As Enums.AktenFehler = mFehler
			mFehler = Enums.AktenFehler.keinFehler
			If RegTyp = 0 Then RegTyp = 2
			OeffneDR(RegTyp, Jahr)
			If mFehler = Enums.AktenFehler.keinFehler OrElse mFehler = Enums.AktenFehler.RegisterGeschlossen Then
				Dim Last As Integer = mAnzahlAkten
				mFehler = UrspruenglicherFehler
				Return Last
			End If
			mFehler = Enums.AktenFehler.keinFehler
			Return 0
		End Get
	End Property



	''' <summary>
	''' Returns the first record number still present. Record 1 may be a marker whose first byte is
	''' &amp;HFF and which stores that number between its first two CRs; for example, CR 17 CR after
	''' the marker byte gives 17. Without a marker, or without any CR in it, the answer is 1.
	''' </summary>
	Public ReadOnly Property ErsteAkte(RegTyp As Int32, Jahr As Int32) As Integer
		Get
			Dim DRNummer, Posi, First As Integer
			If Len(App_DataDir) = 0 Then Return Nothing
			Dim UrspruenglicherFehler As Enums.AktenFehler = mFehler
			mFehler = Enums.AktenFehler.keinFehler
			OeffneDR(RegTyp, Jahr)
			If mFehler = Enums.AktenFehler.keinFehler OrElse mFehler = Enums.AktenFehler.RegisterGeschlossen Then
				First = 1
				Dim DRBuffer As String = Space(Len(New tDRHeader))
				WS_Get(mHauptFile, 1, DRBuffer)
				If Asc(DRBuffer) = &HFF Then
					Posi = InStr(DRBuffer, vbCr)
					If Posi > 0 Then
						DRBuffer = Mid(DRBuffer, Posi + 1)
						Posi = InStr(DRBuffer, vbCr)
						If Posi > 0 Then
							DRBuffer = Left(DRBuffer, Posi - 1)
							First = IntVal(DRBuffer)
						Else
							First = 0
						End If
						' A missing second CR or a stored number below 1 forces a scan for the
						' first record whose first byte is not &HFF. That number is written back
						' into the marker in the same form so later calls can read it directly,
						' and if every record is empty the result is one past the last record.
						If First < 1 Then
							DRBuffer = Space(1)
							For DRNummer = 2 To mAnzahlAkten
								WS_Get(mHauptFile, (DRNummer - 1) * DRSatzlang + 1, DRBuffer)
								If Asc(DRBuffer) <> &HFF Then
									First = DRNummer
									DRBuffer = FF & vbCr & First & vbCr
									WS_Put(mHauptFile, 1, DRBuffer)
									Exit For
								End If
							Next
							If First = 0 Then First = mAnzahlAkten + 1
						End If
					End If
				End If
				mFehler = UrspruenglicherFehler
			Else
				mFehler = Enums.AktenFehler.keinFehler
			End If
			Return First
		End Get
	End Property

	''' <summary>
	''' Returns a record's payload, the bytes after its header, at most DRSatzlang - Header.Length
	''' characters; a Bytes value of 0 or one that is too large returns all of it. Header does the
	''' range and presence checks and leaves the reason in mFehler, in which case the result is
	''' empty.
	''' </summary>
	Friend ReadOnly Property Buffer(RegTyp As Int32, Jahr As Int32, DRNummer As Int32, Optional Bytes As Int32 = 0) As String
		Get
			Buffer = String.Empty
			Dim Header As tDRHeader = HeaderBytes(RegTyp, Jahr, DRNummer)
			If mFehler = Enums.AktenFehler.keinFehler Then
				Dim moeglicheBytes As Int32 = DRSatzlang - Header.Length
				If Bytes <= 0 OrElse Bytes > moeglicheBytes Then Bytes = moeglicheBytes
				Buffer = Space(Bytes)
				WS_Get(mHauptFile, (DRNummer - 1) * DRSatzlang + Header.Length + 1, Buffer)
				If Err.Number = 0 Then
					' A payload with non-zero Generation that does not already pass RegCheck is
					' transformed with Schluessel. The full payload length is used for this even
					' when fewer bytes were asked for, and the result is cut back to Bytes
					' afterwards.
					If Header.Generation <> 0 AndAlso Not RegCheck(Buffer) Then
						If Bytes < moeglicheBytes Then Buffer &= Space(moeglicheBytes - Bytes)
						Buffer = Schluessel(Buffer, Header.Generation)
						' If the stored Generation gives no readable payload, the second call
						' undoes the first and the values 1 to 256 are tried in turn, each undone
						' again when RegCheck fails. If none fits, the buffer ends up as read from
						' disk.
						If Not RegCheck(Buffer) Then
							Buffer = Schluessel(Buffer, Header.Generation)
							For i As Int32 = 1 To 256
								Buffer = Schluessel(Buffer, i)
								If RegCheck(Buffer) Then Exit For
								Buffer = Schluessel(Buffer, i)
							Next
						End If
						If Bytes < moeglicheBytes Then Buffer = Left(Buffer, Bytes)
					End If
				Else
					mFehler = Enums.AktenFehler.AkteGesperrt
				End If
			End If
		End Get
	End Property


	''' <summary>
	''' Rest-file payload of record FP. For Generation &gt; 0 the getter accepts the raw payload
	''' when it has at least AnzahlFelder - 1 CRs; otherwise it tries Generation and then the values
	''' 1 to 256, undoing each failed trial with a second Schluessel call.
	''' </summary>
	Friend Property RestBuffer(FP As Int32, Generation As Int32) As String
		Get
			Dim RHeader As tRHeader = RestHeader(FP)
			Dim Grenze As Int32
			Grenze = DRRestFileLang - RHeader.Length
			RestBuffer = Space(Grenze)
			WS_Get(mRestFile, (FP - 1) * DRRestFileLang + 1 + RHeader.Length, RestBuffer)
			If Generation > 0 Then
				Dim CRs As Integer
				If Tally(RestBuffer, vbCr, False) < RHeader.AnzahlFelder - 1 Then
					RestBuffer = Schluessel(RestBuffer, Generation)
					If Tally(RestBuffer, vbCr, False) < RHeader.AnzahlFelder - 1 Then
						RestBuffer = Schluessel(RestBuffer, Generation)
						For i As Int32 = 1 To 256
							RestBuffer = Schluessel(RestBuffer, i)
							CRs = Tally(RestBuffer, vbCr, False)
							' A trial is accepted only when the CR count is AnzahlFelder - 1 or
							' AnzahlFelder, which also guarantees that Split yields the
							' AnzahlFelder elements indexed below. In addition, InstrAny must find
							' no Unprintable character before the final character of any field
							' except the last.
							If CRs = RHeader.AnzahlFelder - 1 OrElse CRs = RHeader.AnzahlFelder Then
								Dim Varr() As String = Split(RestBuffer, vbCr)
								Dim Gelesen As Boolean = True
								For dummy As Integer = 0 To RHeader.AnzahlFelder - 1
									If Len(Varr(dummy)) > 0 Then
										CRs = InstrAny(Varr(dummy), Unprintable, 1)
										If CRs > 0 AndAlso CRs < Len(Varr(dummy)) AndAlso dummy < RHeader.AnzahlFelder - 1 Then
											Gelesen = False
											Exit For
										End If
									End If
								Next
								Varr = Nothing
								If Gelesen Then Exit For
								RestBuffer = Schluessel(RestBuffer, i)
							Else
								RestBuffer = Schluessel(RestBuffer, i)
							End If
						Next
					End If
				End If
			End If
		End Get
		Set(value As String)
			' Setter: LSet pads or cuts the value to the payload size, Schluessel is applied for
			' Generation > 0, and the padding is then rewritten as plain spaces, so only the
			' value's own characters are transformed. An FP of 0 or less is ignored.
			If FP <= 0 Then Exit Property

			Dim RHeader As tRHeader
			Dim Grenze As Int32 = DRRestFileLang - Len(RHeader)
			Dim RestBufferNeu As String = LSet(value, Grenze)
			If Generation > 0 Then
				RestBufferNeu = Schluessel(RestBufferNeu, Generation)
				If Grenze > Len(value) Then Mid(RestBufferNeu, Len(value) + 1) = Space(Grenze - Len(value))
			End If
			WS_Put(mRestFile, (FP - 1) * DRRestFileLang + 1 + Len(RHeader), RestBufferNeu)
		End Set
	End Property

	''' <summary>
	''' Number of the record that would follow the end of the rest file, e.g. 6144 bytes \ 2048 + 1
	''' = 4; it is 0 when the rest file is not open.
	''' </summary>
	Friend ReadOnly Property NextRestRecord(RegTyp As Int32, Jahr As Integer) As Int32
		Get
			OeffneDR(RegTyp, Jahr)
			If mRestFile IsNot Nothing Then Return CInt(WS_Lof(mRestFile) \ DRRestFileLang + 1)
		End Get
	End Property

	Friend Property RestHeaderBytes(FP As Int32) As tRHeader
		Get
			Return RestHeader(FP)
		End Get
		Set(value As tRHeader)
			RestHeader(FP) = value
		End Set
	End Property

	''' <summary>
	''' Reads or writes the header at the start of rest record FP; an FP of 0 or less returns an
	''' empty header or writes nothing.
	''' </summary>
	Private Property RestHeader(FP As Int32) As tRHeader
		Get
			RestHeader = New tRHeader
			If FP > 0 Then
				mFehler = Enums.AktenFehler.keinFehler
				Dim RestHeaderBytes(RESTHEADERLENGTH) As Byte
				WS_Get(mRestFile, (FP - 1) * DRRestFileLang + 1, RestHeaderBytes)
				RestHeader = RegisterHelper.BytesToRestHeader(RestHeaderBytes)
			End If
		End Get
		Set(value As tRHeader)
			If FP <= 0 Then Exit Property
			mFehler = Enums.AktenFehler.keinFehler
			' Before writing, the setter opens the register named in the header, taking the year
			' from the last two digits of DRNummer. It then stamps Length and sets Register from
			' the RegTyp property.
			OeffneDR(value.Register, value.DRNummer Mod 100)
			value.Length = CByte(Len(value))
			value.Register = CByte(RegTyp)
			Dim RestHeaderBytes() As Byte = RegisterHelper.RestHeaderToBytes(value)
			WS_Put(mRestFile, (FP - 1) * DRRestFileLang + 1, RestHeaderBytes)
		End Set
	End Property

	Friend Property HeaderBytes(RegTyp As Int32, Jahr As Int32, DRNummer As Int32) As tDRHeader
		Get
			Return Header(RegTyp, Jahr, DRNummer)
		End Get
		Set(value As tDRHeader)
			Header(RegTyp, Jahr, DRNummer) = value
		End Set
	End Property

	<Obsolete("Bitte statt 'AnzahlAkten' zukünftig 'Count' benutzen", False)>
	Public ReadOnly Property AnzahlAkten As Integer
		Get
			Return Count
		End Get
	End Property

	''' <summary>
	''' This property and the next two call CheckStatus first, so their values follow the current
	''' length of the open main file.
	''' </summary>
	Public ReadOnly Property Count As Integer
		Get
			CheckStatus()
			Return mAnzahlAkten
		End Get
	End Property

	Public ReadOnly Property ClosedDate As String
		Get
			CheckStatus()
			Return mClosedDate
		End Get
	End Property

	Public ReadOnly Property Closed As Boolean
		Get
			CheckStatus()
			Return mClosed
		End Get
	End Property
	Public ReadOnly Property Jahr As Integer
		Get
			Return mJahr
		End Get
	End Property
	Public ReadOnly Property RegTyp As Enums.eSperren
		Get
			Return mRegister
		End Get
	End Property

	''' <summary>
	''' Reads the header of record DRNummer after opening the register. Numbers outside 1 to
	''' mAnzahlAkten give AkteNichtVorhanden without reading, a read error gives AkteGesperrt,
	''' Length 255 marks an empty slot and Length 0 a defective record.
	''' </summary>
	Private Property Header(ByVal RegTyp As Integer, ByVal Jahr As Integer, ByVal DRNummer As Integer) As tDRHeader
		Get
			Header = New tDRHeader
			Dim DRHeaderBytes() As Byte = Nothing
			mFehler = Enums.AktenFehler.keinFehler
			OeffneDR(RegTyp, Jahr)
			If mFehler = Enums.AktenFehler.keinFehler Then
				If DRNummer <= 0 OrElse DRNummer > mAnzahlAkten Then
					mFehler = Enums.AktenFehler.AkteNichtVorhanden
				Else
					On Error Resume Next
					ReDim DRHeaderBytes(DRHEADERLENGTH - 1)
					WS_Get(mHauptFile, (DRNummer - 1) * DRSatzlang + 1, DRHeaderBytes)
					Header = RegisterHelper.BytesToDRHeader(DRHeaderBytes)
					If Err.Number = 0 Then
						If Header.Length = 255 Then
							mFehler = Enums.AktenFehler.AkteNichtVorhanden
						ElseIf Header.Length <= 0 Then
							mFehler = Enums.AktenFehler.AkteDefekt
						End If
					Else
						mFehler = Enums.AktenFehler.AkteGesperrt
					End If
				End If
			End If
		End Get
		Set(value As tDRHeader)
			' Setter: because Length is the payload offset, a header with Length 0 is refused with
			' a message. Otherwise the header is written at the start of the record, and
			' mAnzahlAkten is raised when writing past the end.
			mFehler = Enums.AktenFehler.keinFehler
			If value.Length > 0 Then
				OeffneDR(RegTyp, Jahr)
			Else
				mFehler = Enums.AktenFehler.HeaderDefekt
				WSMsgBox("Header.Length ist nicht gesetzt", "Akte speichern", Declarations.WSMsgBoxButtons.OKOnly, Declarations.TDStandardIcon.Error_Red, Nothing)
			End If
			If mFehler = Enums.AktenFehler.keinFehler Then
				Dim DRHD() As Byte = RegisterHelper.DRHeaderToBytes(value)
				WS_Put(mHauptFile, (DRNummer - 1) * DRSatzlang + 1, DRHD)
				If DRNummer > mAnzahlAkten Then mAnzahlAkten = DRNummer

			End If
		End Set
	End Property
	''' <summary>
	''' Writes a whole record. The header from B comes first, which also opens the register and
	''' extends the count, then the payload starting at Header.Length, padded to the record size.
	''' For non-zero Generation the payload is transformed and the padding rewritten as plain
	''' spaces, as RestBuffer does.
	''' </summary>
	Friend Sub SaveRecord(ByRef B() As Byte, Jahr As Integer, DRNummer As Integer, ByRef Daten As String)
		Dim hd As tDRHeader = RegisterHelper.BytesToDRHeader(B)
		Header(hd.Register, Jahr, DRNummer) = hd
		Dim Grenze As Int32, DRBufferNeu As String

		Grenze = DRSatzlang - hd.Length
		DRBufferNeu = LSet(Daten, Grenze)
		If hd.Generation <> 0 Then
			DRBufferNeu = Schluessel(DRBufferNeu, hd.Generation)
			If Grenze > Len(Daten) Then Mid(DRBufferNeu, Len(Daten) + 1) = Space(Grenze - Len(Daten))
		End If
		WS_Put(mHauptFile, (DRNummer - 1) * DRSatzlang + 1 + hd.Length, DRBufferNeu)
	End Sub

	''' <summary>
	''' Opens the main and rest file for a register type and year, reusing the open files when name
	''' and year are unchanged. DR1 goes to DRI unless Schalter.DR1imDR2 puts it in DRII, and every
	''' other type uses DRII.
	''' </summary>
	Private Sub OeffneDR(ByVal RegTyp As Enums.eSperren, ByVal DRJahr As Int32)
		Dim DRDat, DRLetztes2 As String
		Dim UrspruenglicherFehler As Enums.AktenFehler = mFehler
		mFehler = Enums.AktenFehler.keinFehler
		' Two-digit year, e.g. 2024 gives 12024 and 5 gives 10005, hence 24 and 05.
		DRLetztes2 = Right(10000 + DRJahr, 2)
		Select Case RegTyp
			Case Enums.eSperren.DR1
				If Schalter.DR1imDR2 Then
					DRDat = "DRII"
				Else
					DRDat = "DRI"
				End If
			Case Enums.eSperren.DR2
				DRDat = "DRII"
			Case Else
				DRDat = "DRII"
		End Select

		If DRDat <> DRDatei OrElse DRLetztes2 <> OpenDR Then
			CloseFiles()
			On Error GoTo L0
			' Both files have fixed 2048-byte records; these values must be set before any offset
			' is computed.
			DRSatzlang = &H800
			DRRestFileLang = &H800
			CountLang = &H4
			MaxFelder = 10000

			mHauptFile = clsRtm.Open(MakePath(App_DataDir, DRDat & DRLetztes2 & ".GVReg"), 4, True)

			If mFehler = Enums.AktenFehler.keinFehler Then
				DRDatei = DRDat
				' An empty main file is only acceptable for the year of GVDatum; an empty file of
				' another year is reported as not present, although it stays open.
				If WS_Lof(mHauptFile) = 0 Then
					If CInt(DRLetztes2) <> IntVal(Right(GVDatum, 2)) Then
						mFehler = Enums.AktenFehler.AkteNichtVorhanden
					End If
				End If
				OpenDR = DRLetztes2
				' The rest file's own open status is discarded, so a problem with it does not
				' change the result of opening the register.
				UrspruenglicherFehler = mFehler
				mFehler = Enums.AktenFehler.keinFehler
				mRestFile = clsRtm.Open(MakePath(App_DataDir, DRDatei & OpenDR & "R.GVReg"), 4, True)
				mFehler = UrspruenglicherFehler
			End If
		End If
		On Error GoTo 0
		' Refreshes count and closed state, then puts back the caller's earlier error when opening
		' succeeded.
		If mFehler = Enums.AktenFehler.keinFehler Then
			CheckStatus()
			mFehler = UrspruenglicherFehler
		End If
		Exit Sub
L0:
		' Error 70 becomes AkteGesperrt; any other error is raised again.
		Select Case Err.Number
			Case 70 ' Permission denied
				mFehler = Enums.AktenFehler.AkteGesperrt
				Exit Sub
			Case Else
				Err.Raise(Err.Number)
		End Select
		Resume
	End Sub

	''' <summary>
	''' Blanks a record instead of removing it: the slot keeps its number and gets a header with
	''' Generation 0 and 79 fields. The payload is the six-digit number, 77 empty fields and an
	''' optional printed flag, each ended by a CR, and the files are closed afterwards.
	''' </summary>
	Public Sub LoescheAkte(ByVal RegTyp As Enums.eSperren, ByVal DRNr As String, ByVal Jahr As String, Optional ByVal GedrucktVermerkSetzen As Boolean = False)
		Dim Posi As Int32, Grenze As Int32
		Dim DRHd As tDRHeader
		If Init(RegTyp, IntVal(Jahr)) Then
			If mHauptFile IsNot Nothing Then
				Dim Buffer As String

				Buffer = MachDRNr6st(DRNr & Jahr, False) & vbCr & StrDup(77, vbCr)
				If GedrucktVermerkSetzen Then
					Buffer &= "1"
				Else
					Buffer &= String.Empty
				End If
				Buffer &= vbCr
				DRHd.R = New Byte(7) {}
				DRHd.AnzahlFelder = 79
				DRHd.Length = Len(DRHd)
				DRHd.Register = RegTyp
				Header(RegTyp, IntVal(Jahr), IntVal(DRNr)) = DRHd
				Grenze = DRSatzlang - DRHd.Length
				Dim DRBufferNeu As String = LSet(Buffer, Grenze)
				Posi = (IntVal(DRNr) - 1) * DRSatzlang + 1 + DRHd.Length
				WS_Put(mHauptFile, Posi, DRBufferNeu)
				CloseFiles()
			End If
		End If
	End Sub

	''' <summary>
	''' Opens the register for DR1 or DR2 only and makes it current through mRegister and mJahr;
	''' returns False for other types or when the main file could not be opened.
	''' </summary>
	Public Function Init(ByVal RegTyp As Enums.eSperren, ByVal Jahr As Integer) As Boolean
		Dim Gut As Boolean = False
		If RegTyp = Enums.eSperren.DR1 OrElse RegTyp = Enums.eSperren.DR2 Then
			OeffneDR(RegTyp, Jahr)
			If mHauptFile IsNot Nothing Then
				mRegister = RegTyp
				mJahr = Jahr
				CheckStatus()
				Gut = True
			End If
		End If
		Init = Gut
	End Function
	''' <summary>
	''' Closes both files and clears OpenDR so the next OeffneDR reopens them; mAnzahlAkten is left
	''' as it is.
	''' </summary>
	Public Sub CloseFiles()
		On Error Resume Next
		If mRestFile IsNot Nothing Then
			WS_Close(mRestFile)
			mRestFile = Nothing
		End If
		If mHauptFile IsNot Nothing Then
			WS_Close(mHauptFile)
			mHauptFile = Nothing
		End If
		On Error GoTo 0
		OpenDR = String.Empty
		mClosed = False
		mClosedDate = String.Empty
	End Sub

	''' <summary>
	''' Derives the record count from the main file length divided by the record size, and the
	''' closed state from the header of the last record. CInt(True) is -1, so a closed register with
	''' 10 records reports 9 and the closing record is not counted.
	''' </summary>
	Private Sub CheckStatus()
		Dim Test As tDRHeader
		Dim Last As Int32
		Dim Bufer(DRHEADERLENGTH - 1) As Byte

		If mHauptFile Is Nothing Then
			mAnzahlAkten = 0
			Exit Sub
		End If
		Last = CInt(WS_Lof(mHauptFile) \ DRSatzlang)
		If Last = 0 Then
			mAnzahlAkten = 0
			mClosed = False
			mClosedDate = String.Empty
			Exit Sub
		End If
		If Last <> mAnzahlAkten Then
			WS_Get(mHauptFile, (Last - 1) * DRSatzlang + 1, Bufer)
			Test = RegisterHelper.BytesToDRHeader(Bufer)
			mClosed = (Test.AnzahlFelder < 0)
			Dim dat As Int32 = Test.Frist
			If mClosed AndAlso dat > 0 Then mClosedDate = Kalenderday(dat) Else mClosedDate = String.Empty
			mAnzahlAkten = Last + CInt(mClosed)
		End If
	End Sub

	''' <summary>
	''' Closes a register by writing a closing record after the last one through a DRAkte with
	''' Abschliessen set, using placeholder parties named X. Setting mAnzahlAkten to 0 forces
	''' CheckStatus to reread the last header and pick up the closed state. The function always
	''' returns 0.
	''' </summary>
	Public Function Schliessen(ByVal RegTyp As Enums.eSperren, ByVal Jahr As String) As Integer
		Dim DRDat As New DRAkte With {
			.Abschliessen = True,
			.Register = RegTyp,
			.DRNr = Format(Me.LetzteAkte(RegTyp, CInt(Jahr)) + 1, "0000") & Jahr,
			.AuftragsEingang = DateTo6(DA8),
			.ArtAuftrag = "|"
		}
		Dim Dummy As New clsSchuldner With {.Name1 = "X"}
		DRDat.Glaeubiger = Dummy
		DRDat.Schuldner(1) = Dummy
		Dummy = Nothing
		DRDat.Schreiben(False)
		DRDat.Abschliessen = False
		DRDat = Nothing
		mAnzahlAkten = 0
		CheckStatus()
		Return 0

	End Function


	''' <summary>
	''' Counts live DR2 records (Register &gt; 1, AnzahlFelder &gt; 0) of the current year and the
	''' three before it by deadline. Each one with a Frist goes to the first column i from 1 whose
	''' limit Fristen(0, i) is not below it: Fristen(1, i) is incremented and Treffer gets the
	''' record number and F plus i. Treffer is filled from index 1, grows by 100, is trimmed to the
	''' hit count, and that count is returned.
	''' </summary>
	Public Function GibFristen(ByRef Fristen(,) As Integer, ByRef Treffer(,) As String) As Integer
		Dim DRHD As New tDRHeader
		Dim DRNr, DRLetzteFrist, DRFrist, i, AnzahlTreffer As Integer
		Dim DRGen As Integer
		Dim Buffer((DRHEADERLENGTH) - 1) As Byte
		Dim GelesenOK As Boolean

		mRegister = Enums.eSperren.DR2
		' Year from the last four characters of GVDatum; with 2024 the loop runs from 2024 down to
		' 2021.
		DRLetzteFrist = CInt(Right(GVDatum, 4))
		DRFrist = DRLetzteFrist - 3
		AnzahlTreffer = 0
		For DRGen = DRLetzteFrist To DRFrist Step -1
			mAnzahlAkten = 0
			DRNr = 1
			Dim MaxDRNr As Integer = 0
			GelesenOK = Init(RegTyp, DRGen)
			If GelesenOK Then
				MaxDRNr = mAnzahlAkten
				If mHauptFile IsNot Nothing Then

					For DRNr = 1 To MaxDRNr
						WS_Get(mHauptFile, (DRNr - 1) * DRSatzlang + 1, Buffer)
						DRHD = RegisterHelper.BytesToDRHeader(Buffer)
						If DRHD.Register > 1 AndAlso DRHD.AnzahlFelder > 0 Then
							If DRHD.Frist > 0 Then
								For i = 1 To UBound(Fristen, 2) Step 1
									If DRHD.Frist <= Fristen(0, i) Then
										AnzahlTreffer += 1
										Fristen(1, i) = Fristen(1, i) + 1
										If UBound(Treffer, 2) <= AnzahlTreffer Then ReDim Preserve Treffer(1, UBound(Treffer, 2) + 100)
										Treffer(0, AnzahlTreffer) = MachDRNr6st(DRNr & Right(DRGen, 2), False)
										Treffer(1, AnzahlTreffer) = "F" & i
										Exit For
									End If
								Next
							End If
						End If
					Next
				End If
			End If
		Next
		ReDim Preserve Treffer(1, AnzahlTreffer)
		Return AnzahlTreffer
	End Function

	''' <summary>
	''' Counts the records of the given type in one year. With a valid day range each record is
	''' loaded and its entry date compared, and the loop stops at the first record past the range,
	''' so it relies on entry dates rising with the record number.
	''' </summary>
	Public Function ZaehlAkten(Jahr As Int32, RegTyp As Enums.eSperren, Optional VonJulianday As Int32 = 0, Optional BisJulianday As Int32 = Integer.MaxValue) As Int32

		If Init(RegTyp, Jahr) Then
			Dim DRNr, TestJulianday, MaxDRNr As Int32
			Dim Test As tDRHeader
			Dim Buffer(DRHEADERLENGTH - 1) As Byte
			Dim JahrS As String = Right(Jahr + 100, 2)
			MaxDRNr = mAnzahlAkten
			For DRNr = 1 To MaxDRNr
				WS_Get(mHauptFile, (DRNr - 1) * DRSatzlang + 1, Buffer)
				Test = RegisterHelper.BytesToDRHeader(Buffer)
				If Test.Register = CInt(RegTyp) Then
					If VonJulianday > 0 AndAlso BisJulianday >= VonJulianday Then
						Dim A As DRAkte = Register.Akte(RegTyp, DRNr & JahrS)
						If A IsNot Nothing Then
							TestJulianday = JulianDay(A.AuftragsEingang)
							If TestJulianday >= VonJulianday Then
								If TestJulianday <= BisJulianday Then
									ZaehlAkten += 1
								Else
									Exit For
								End If
							End If
						End If
					Else
						ZaehlAkten += 1
					End If
				End If
			Next
		End If

	End Function

	''' <summary>
	''' Counts the DR1 records of the year that are protests, opening the year with the type set by
	''' the last Init.
	''' </summary>
	Public Function ZaehlProteste(ByVal Jahr As Int32) As Int32

		If Init(RegTyp, Jahr) Then
			Dim DRNr, MaxDRNr As Int32
			Dim Test As tDRHeader
			Dim Buffer(DRHEADERLENGTH - 1) As Byte
			Dim JahrS As String = Right(Jahr + 100, 2)
			MaxDRNr = mAnzahlAkten
			For DRNr = 1 To MaxDRNr
				WS_Get(mHauptFile, (DRNr - 1) * DRSatzlang + 1, Buffer)
				Test = RegisterHelper.BytesToDRHeader(Buffer)
				If Test.Register = Enums.eSperren.DR1 Then
					Dim A As DRAkte = Register.Akte(Enums.eSperren.DR1, DRNr & JahrS)
					If A IsNot Nothing Then
						If A.IstProtest Then ZaehlProteste += 1
					End If
				End If
			Next
		End If

	End Function

	''' <summary>
	''' Counts the DR1 and DR2 records among numbers 1 to BisDRNr of one file, plus DR1 protests;
	''' the counts are reset only when the file opens.
	''' </summary>
	Public Sub ZaehlDR1imDR2Akten(ByVal Jahr As Int32, ByVal BisDRNr As Int32, ByRef AnzahlDR1Akten As Int32, ByRef AnzahlDR2Akten As Int32, Optional ByRef AnzahlProteste As Int32 = 0)

		If Init(RegTyp, Jahr) Then
			AnzahlDR1Akten = 0
			AnzahlDR2Akten = 0
			AnzahlProteste = 0
			Dim DRNr As Int32
			Dim Test As tDRHeader
			Dim Buffer(DRHEADERLENGTH - 1) As Byte
			Dim JahrS As String = Right(Jahr + 100, 2)
			For DRNr = 1 To BisDRNr
				WS_Get(mHauptFile, (DRNr - 1) * DRSatzlang + 1, Buffer)
				Test = RegisterHelper.BytesToDRHeader(Buffer)
				Select Case Test.Register
					Case Enums.eSperren.DR1
						AnzahlDR1Akten += 1
						Dim A As DRAkte = Register.Akte(Enums.eSperren.DR1, DRNr & JahrS)
						If A IsNot Nothing Then
							If A.IstProtest Then AnzahlProteste += 1
						End If
					Case Enums.eSperren.DR2
						AnzahlDR2Akten += 1
				End Select
			Next
		End If

	End Sub
	''' <summary>
	''' Counts live DR2 records per Stapel value 0 to 99 over the current year and the three before
	''' it; values above 99 are skipped.
	''' </summary>
	Public Function ZaehlStapel() As Int32()
		Dim Gen As Int32
		Dim DRNr, DRLetzteFrist, Stapel, MaxStapel As Int32
		Dim DRHeader As tDRHeader
		Dim Buffer(DRHEADERLENGTH - 1) As Byte
		Dim Stapel1() As Int32
		Dim jj0 As Integer = 0, m0 As Integer = 0
		CToD(GVDatum, jj0, m0, DRLetzteFrist)
		MaxStapel = DRLetzteFrist - 3
		ReDim Stapel1(99)
		For Gen = DRLetzteFrist To MaxStapel Step -1
			If Init(Enums.eSperren.DR2, Gen) Then
				For DRNr = 1 To mAnzahlAkten
					WS_Get(mHauptFile, (DRNr - 1) * DRSatzlang + 1, Buffer)
					DRHeader = RegisterHelper.BytesToDRHeader(Buffer)
					If DRHeader.Register > 1 AndAlso DRHeader.AnzahlFelder > 0 Then
						Stapel = DRHeader.Stapel
						If Stapel >= 0 AndAlso Stapel <= 99 Then Stapel1(Stapel) += 1
					End If
				Next
			End If
		Next

		Return Stapel1

	End Function

	''' <summary>
	''' Lists the six-digit numbers of live DR2 records whose Stapel equals Status, over the current
	''' year and the three before it or, with FuerJahr, for that year only. Daten grows in steps of
	''' MAXGRENZE and is trimmed to the count, or set to Nothing when there are no hits; the count
	''' is returned.
	''' </summary>
	Public Function GibStatus(Status As Enums.AktenStapel, ByRef Daten() As String, Optional FuerJahr As Int32 = -1) As Int32
		Dim DRNr, FirstDR, FirstFrist As Int32
		Dim Posi, Seite, FirstSeite, LastSeite As Int32
		Dim DRHD As New tDRHeader
		Dim lastAlloc As Int32 = MAXGRENZE
		Dim Buffer() As Byte = Nothing

		' Both fields are cleared here; Init sets them again for each year.
		mRegister = Enums.eSperren.Undefined
		mAnzahlAkten = 0
		If FuerJahr = -1 Then
			CToD(GVDatum, 0, 0, LastSeite)
			FirstSeite = LastSeite - 3
		Else
			LastSeite = FuerJahr
			FirstSeite = LastSeite
		End If
		ReDim Daten(MAXGRENZE)
		For Seite = LastSeite To FirstSeite Step -1
			If Init(Enums.eSperren.DR2, Seite) Then
				FirstDR = mAnzahlAkten
				FirstFrist = 1
				For DRNr = 1 To FirstDR
					WS_Get(mHauptFile, FirstFrist, Buffer)
					DRHD = RegisterHelper.BytesToDRHeader(Buffer)
					FirstFrist = FirstFrist + DRSatzlang
					If DRHD.Register > 1 AndAlso DRHD.AnzahlFelder > 0 Then
						If DRHD.Stapel = Status Then
							If Posi >= lastAlloc Then
								lastAlloc += MAXGRENZE
								ReDim Preserve Daten(lastAlloc)
							End If
							Daten(Posi) = MachDRNr6st(DRNr & Right(Seite, 2), True)
							Posi += 1
						End If
					End If
				Next
			End If
		Next
		If Posi > 0 Then
			ReDim Preserve Daten(Posi - 1)
		Else
			Daten = Nothing
		End If
		Return Posi
	End Function

	''' <summary>
	''' Truncates a file to Lang bytes with exclusive access; returns False for a negative length or
	''' when opening or truncating throws.
	''' </summary>
	Private Function KuerzDatei(Datei As String, Lang As Int64) As Boolean
		If Lang < 0 Then Return False
		Try
			Using fs As New FileStream(Datei, FileMode.Open, FileAccess.ReadWrite, FileShare.None)
				fs.SetLength(Lang)
				Return True
			End Using
		Catch
			Return False
		End Try
	End Function

	''' <summary>
	''' Checks one register file, repairs it and returns a text report. It cuts the file to whole
	''' 2048-byte records and to MaxAktenInRegister, finds the first empty slot, then walks back
	''' from the end. Invalid records after the last valid one are dropped by truncation, while
	''' invalid records below it are rewritten as blank records. Returns Nothing when stopped before
	''' the scan.
	''' </summary>
	Public Function PruefRegister(ByVal Register As String, ByVal Jahr As String, ByVal RegTyp As Enums.eSperren) As String
		Dim Grenze As Int32
		Dim ErstesLoch As Int32
		Dim AnzahlGesamt As Int32
		Dim Fill As String = String.Empty
		Dim Loeschliste As String = String.Empty
		Dim Geloescht As String = String.Empty
		Dim Test As tDRHeader

		Dim LoescheDR As Int32
		Dim IllegalerSatz As Boolean

		Dim Anz, DRJahr, i, J As Int32
		Dim Buffer1 As String = String.Empty
		Dim DateiName As String = String.Empty
		Dim DRHeader1() As Byte = Nothing

		If Init(RegTyp, IntVal(Jahr)) Then
			Grenze = 2048
			DateiName = MakePath(App_DataDir, Register & Jahr & ".GVReg")
			If Exist(DateiName) Then
				Dim DRLng As Long = FileLen(DateiName)
				Loeschliste = "Register " & Register & " aus " & Jahr & " hat Dateilänge " & Format(CStr(DRLng), "##,##0") & " Byte und Blocklänge " & Grenze & "." & vbCrLf

				If DRLng Mod Grenze <> 0 Then
					CloseFiles()
					If KuerzDatei(MakePath(App_DataDir, Register & Jahr & ".GVReg"), (DRLng \ Grenze) * Grenze) Then
						Loeschliste += Register & Jahr & " auf " & (DRLng \ Grenze) * Grenze & " Byte gekürzt." & vbCrLf
					Else
						Loeschliste += Register & Jahr & " konnte nicht auf " & (DRLng \ Grenze) * Grenze & " Byte gekürzt werden." & vbCrLf
					End If
					If Not Init(RegTyp, IntVal(Jahr)) Then Return Loeschliste
				End If

				Anz = CInt(DRLng \ Grenze)

				If Anz > MaxAktenInRegister Then
					CloseFiles()
					If KuerzDatei(DateiName, CLng(MaxAktenInRegister) * Grenze) Then
						Loeschliste += Register & Jahr & " auf " & MaxAktenInRegister & " Akten gekürzt." & vbCrLf
					Else
						Loeschliste += Register & Jahr & " kann nicht auf eine vernünftige Länge gekürzt werden." & vbCrLf
					End If
					Anz = CInt(FileLen(DateiName) \ Grenze)
					If Not Init(RegTyp, IntVal(Jahr)) Then Return Loeschliste
				End If

				If Stopped Then
					CloseFiles()
					Return Nothing
				End If
				AnzahlGesamt = 0
				Geloescht = String.Empty
				ErstesLoch = 1
				DRJahr = 1
				' Finds the first slot whose header Length is 255; if there is none, the backward
				' scan covers the whole file down to record 1.
				For i = 1 To Anz
					If Stopped Then Exit For

					WS_Get(mHauptFile, DRJahr, DRHeader1)
					Test = RegisterHelper.BytesToDRHeader(DRHeader1)
					DRJahr += Grenze

					Fill = Space(Grenze - Len(Test))
					If Test.Length = 255 Then
						ErstesLoch = i
						Exit For
					End If
				Next

				' A record is valid when AnzahlFelder is positive, Length lies between
				' DRHEADERLENGTH_MIN and DRHEADERLENGTH, and its payload after Schluessel has at
				' least AnzahlFelder - 1 CRs. AnzahlGesamt becomes the first valid record met from
				' the end, so with 10 records where 9 and 10 are invalid it is 8.
				For J = Anz To ErstesLoch Step -1
					If Stopped Then Exit For
					DRJahr = (J - 1) * Grenze + 1
					WS_Get(mHauptFile, DRJahr, DRHeader1)
					Test = RegisterHelper.BytesToDRHeader(DRHeader1)
					Fill = Space(Grenze - Len(Test))
					DRJahr += Len(Test)
					WS_Get(mHauptFile, DRJahr, Fill)
					LoescheDR = Test.AnzahlFelder
					If LoescheDR > 0 Then
						If Test.Length < DRHEADERLENGTH_MIN OrElse Test.Length > DRHEADERLENGTH Then
							IllegalerSatz = True
						Else
							IllegalerSatz = False
						End If
					Else
						IllegalerSatz = True
					End If
					If Not IllegalerSatz Then
						If Test.Generation <> 0 Then Fill = Schluessel(Fill, Test.Generation)
						Dim y As Int32 = Tally(Fill, vbCr, False)
						If y < LoescheDR - 1 Then IllegalerSatz = True
					End If

					If Not IllegalerSatz Then
						If AnzahlGesamt = 0 Then AnzahlGesamt = J
					ElseIf AnzahlGesamt > 0 Then

						Test.Length = CByte(DRHEADERLENGTH_MIN)
						Test.Register = CByte(RegTyp)
						Test.AnzahlFelder = 79
						Buffer1 = MachDRNr6st(J & Jahr, False)
						Buffer1 &= StrDup(Test.AnzahlFelder, vbCr)
						Fill = LSet(Buffer1, Grenze - Len(Test))
						DRJahr = (J - 1) * Grenze + 1
						DRHeader1 = RegisterHelper.DRHeaderToBytes(Test)

						WS_Put(mHauptFile, DRJahr, DRHeader1)
						DRJahr += Len(Test)
						WS_Put(mHauptFile, DRJahr, Fill)
						If F <> 0 Then Loeschliste &= "Im " & Register & Jahr & " bei Satz " & J & " Fehler " & F & vbCrLf
						Geloescht &= MKI(J)
					End If
				Next
				CloseFiles()
				If Stopped = False Then

					If AnzahlGesamt < Anz Then
						If KuerzDatei(MakePath(App_DataDir, Register & Jahr & ".GVReg"), CLng(AnzahlGesamt) * Grenze) Then
							Loeschliste += Register & Jahr & " auf " & AnzahlGesamt & " Akten gekürzt." & vbCrLf
						Else
							Loeschliste += Register & Jahr & " konnte nicht auf " & AnzahlGesamt & " Akten gekürzt werden." & vbCrLf
						End If
					End If

					If Len(Geloescht) > 0 Then
						Buffer1 = String.Empty
						' Numbers were collected from high to low, two characters each, so reading
						' from the end lists them in ascending order.
						For i = Len(Geloescht) - 1 To 1 Step -2
							Buffer1 &= " " & WordVal(Geloescht, i)
						Next
						Loeschliste &= "Folgende Akten gelöscht:" & Buffer1 & vbCrLf
					End If

					Loeschliste &= "Nächste Nummer in " & Register & Jahr & " ist " & MachDRNr6st(AnzahlGesamt + 1 & Jahr, True) & "." & vbCrLf
				End If
			End If
		End If
		Return Loeschliste
	End Function

	''' <summary>
	''' Tests whether a payload reads as plain text: the first CR must be at position 4 to 8 with a
	''' number before it, and a second CR must follow, with a non-empty second field also numeric.
	''' For example, 001234 CR 42 CR passes, while a first CR at position 2 fails.
	''' </summary>
	Private Function RegCheck(ByRef Buffer As String) As Boolean
		Dim S1, S2 As Int32
		RegCheck = False
		S1 = InStr(Buffer, vbCr)
		If S1 >= 4 AndAlso S1 <= 8 Then
			RegCheck = IsNumeric(Left(Buffer, S1 - 1))
			If RegCheck Then
				S2 = InStr(S1 + 1, Buffer, vbCr)
				If S2 > S1 Then
					If S2 > S1 + 1 Then
						RegCheck = IsNumeric(Mid(Buffer, S1 + 1, S2 - S1 - 1))
					End If
				Else
					RegCheck = False
				End If
			End If
		End If

	End Function

	''' <summary>
	''' On dispose, subscribers are told through Hallo with register -2, then the files are closed.
	''' </summary>
	Private Sub Register_DisposeWS() Handles Me.DisposeWS
		RaiseEvent Hallo(-2, 0, 0, Nothing)
		CloseFiles()
	End Sub

	''' <summary>
	''' Returns the record for a key made of number plus two-digit year with slashes removed, e.g.
	''' 123/24 becomes 12324, meaning year 24 and number 123. Unless a read-only copy is wanted, a
	''' Hallo subscriber may supply an already loaded object; otherwise a new DRAkte reads itself. A
	''' record of another register is still returned but flagged AnderesDR, and the error is also
	''' stored in mFehler.
	''' </summary>
	Public Function Akte(Register As Enums.eSperren, DRNr As String, Optional ReadOnlyKopie As Boolean = False, Optional ByRef Fehler As Enums.AktenFehler = Enums.AktenFehler.keinFehler, Optional NoRecordSearch As Boolean = False) As DRAkte
		Dim DRDat As DRAkte = Nothing
		Dim AlleRaus As DRAkte = Nothing
		Fehler = Enums.AktenFehler.keinFehler

		DRNr = Replace(DRNr, "/", Nothing)
		If Len(DRNr) > 2 Then
			If Not ReadOnlyKopie Then RaiseEvent Hallo(Register, IntVal(Right(DRNr, 2)), IntVal(Left(DRNr, Len(DRNr) - 2)), DRDat)
			If DRDat Is Nothing Then
				AlleRaus = New DRAkte
				With AlleRaus
					If NoRecordSearch Then .NoRecordSearch = True
					.Parent = Me
					.Lesen(Register, DRNr, True, ReadOnlyKopie)
					If .Fehler Then
						Fehler = .Fehler
						' A failed read whose GelesenBis lies between -16 and 0 returns Nothing;
						' other failures still return the partly read object.
						If AlleRaus.GelesenBis > -17 AndAlso AlleRaus.GelesenBis <= 0 Then AlleRaus = Nothing
					Else
						If .Register <> Register Then Fehler = Enums.AktenFehler.AnderesDR
					End If
					.NoRecordSearch = False
				End With
			Else
				AlleRaus = DRDat
				If AlleRaus.Register <> Register Then Fehler = Enums.AktenFehler.AnderesDR
			End If
		Else
			Fehler = Enums.AktenFehler.AkteNichtVorhanden
		End If
		mFehler = Fehler
		Return AlleRaus
	End Function

	''' <summary>
	''' Moves DRNummer one step backward (the default) or forward. Leaving the year's range moves
	''' Jahr to the previous or next two-digit year, wrapping from 0 to 99, and continues at that
	''' year's last record; e.g. record 1 of 24 going backward becomes the last record of 23.
	''' Returns False with Jahr 0 when that year has no records.
	''' </summary>
	Private Function NaechsteAkte(RegTyp As Int32, ByRef DRNummer As Int32, ByRef Jahr As Int32, Optional Richtung As eRichtung = eRichtung.Rueckwaerts) As Boolean
		Dim OK As Boolean = True

		If Richtung = eRichtung.Rueckwaerts Then
			DRNummer -= 1
			If DRNummer < 0 Then DRNummer = 0
		Else
			DRNummer += 1
		End If
		If DRNummer = 0 OrElse DRNummer > LetzteAkte(RegTyp, Jahr) Then
			If Richtung = eRichtung.Rueckwaerts Then
				Jahr = (Jahr + 99) Mod 100
			Else
				Jahr = (Jahr + 1) Mod 100
			End If
			DRNummer = LetzteAkte(RegTyp, Jahr)
			If DRNummer = 0 Then
				Jahr = 0
				OK = False
			End If
		End If
		Return OK
	End Function
	''' <summary>
	''' Search state kept between Suchen calls: dn counts the years visited, dp holds the previous
	''' year and dm the key of the last hit.
	''' </summary>
	Dim dn As Int32, dp As Int32
	Dim dm As String

	''' <summary>
	''' Walks backward to the next record whose payload contains every word of SuchText and whose
	''' chosen address also matches, storing the hit's key in dm. A repeated call with that key
	''' continues from the record before it. NeuStart clears the state, and AnzahlJahre limits how
	''' many years are visited, with -1 meaning no limit.
	''' </summary>
	Public Function Suchen(ByVal RegTyp As Enums.eSperren, ByVal DRNr As String, ByRef SuchText As String, ByRef Adressart As Enums.eAdresse, Optional ByVal Strasse As Boolean = False, Optional InAkte As Boolean = False, Optional ByVal NeuStart As Boolean = False, Optional AnzahlJahre As Int32 = -1) As Boolean
		Dim SuchVar1 As String
		Dim SuchVar As String
		Dim AkteDatei2 As String
		Dim StrPos, i, DRNummer As Int32, Jahr As Int32
		Dim Wort() As String, Wort2() As String
		Dim Gefunden As Boolean
		Dim ObAdresse As Adresse = Nothing

		If NeuStart Then
			dn = 1 : dp = 0 : NeuStart = False : dm = String.Empty
		End If
		' DRNr carries the year in its last two digits, so 12324 gives record 123 of year 24. A
		' record number of 0 starts at the last record of the previous year.
		DRNummer = IntVal(DRNr)
		DRNr = MachDRNr6st(DRNr, False)
		Jahr = DRNummer Mod 100
		DRNummer \= 100
		If DRNummer = 0 Then
			Dim AlterFehler As Enums.AktenFehler = mFehler
			mFehler = Enums.AktenFehler.keinFehler
			If Not NaechsteAkte(RegTyp, DRNummer, Jahr) Then
				mFehler = AlterFehler
				Suchen = False
				Exit Function
			End If
			mFehler = AlterFehler
		End If
		dp = Jahr
		If DRNummer > 0 Then
			If dm = DRNr Then
				If NaechsteAkte(RegTyp, DRNummer, Jahr) Then
					dm = String.Empty
					If AnzahlJahre > -1 Then
						If Jahr <> dp Then
							dn += 1
							If dn > AnzahlJahre Then Return False
						End If
					End If
				Else
					Suchen = False
					Exit Function
				End If
			End If
			If dm = String.Empty Then
				mFehler = Enums.AktenFehler.keinFehler
				If mFehler Then Exit Function
			End If
			Wort = Split(SuchText)
			ReDim Wort2(UBound(Wort))
			For i = 0 To UBound(Wort)
				SuchVar = Wort(i)
				' Each word is also kept in its AnsiToUTF8 form when that form is longer, so a
				' payload stored either way can match.
				SuchVar1 = AnsiToUTF8(SuchVar)
				If Len(SuchVar1) > Len(SuchVar) Then
					Wort2(i) = UCase(SuchVar1)
				End If
				Wort(i) = UCase(SuchVar)
			Next
			Do
				If DRNummer > 0 Then
					If DRNummer <= LetzteAkte(RegTyp, Jahr) Then
						'========================================
						' Die richtige Akte suchen....
						AkteDatei2 = Buffer(RegTyp, Jahr, DRNummer, 0)
						StrPos = InStr(AkteDatei2, vbCr)
						' Only payloads whose first CR lies within the first nine characters are
						' searched; others count as no match.
						If StrPos > 0 AndAlso StrPos < 10 Then
							AkteDatei2 = UCase(AkteDatei2)
							For i = 0 To UBound(Wort)
								If InStr(AkteDatei2, Wort(i)) > 0 Then
									Gefunden = True
								ElseIf Len(Wort2(i)) > 0 Then
									If InStr(AkteDatei2, Wort2(i)) > 0 Then
										Gefunden = True
									Else
										Gefunden = False : Exit For
									End If
								Else
									Gefunden = False : Exit For
								End If
							Next
							'===========================================
							' Die passende Adresse suchen....
							If Gefunden AndAlso Not Break Then
								' The text match is only a pre-filter; the record is then loaded
								' and checked at address level.
								Gefunden = False
								Dim SuchAkte As DRAkte = Akte(RegTyp, DRNummer & Right(100 + Jahr, 2))
								If SuchAkte IsNot Nothing AndAlso Fehler = Enums.AktenFehler.keinFehler Then
									' Street mode tries four addresses in order and accepts the
									' first where every word is in the street or in PLZOrt and at
									' least one word is in the street; Adressart then reports
									' which address matched.
									If Strasse Then
										For i = 1 To 4 Step 1
											Select Case i
												Case 1
													ObAdresse = SuchAkte.Glaeubiger
													Adressart = Enums.eAdresse.Glbiger
												Case 2
													ObAdresse = SuchAkte.GlVertreter
													Adressart = Enums.eAdresse.GlVertr
												Case 3
													ObAdresse = SuchAkte.Schuldner(1)
													Adressart = Enums.eAdresse.Schldner
												Case 4
													If RegTyp = Enums.eSperren.DR2 Then
														ObAdresse = SuchAkte.SchVertreter
														Adressart = Enums.eAdresse.SchVertr
													ElseIf RegTyp = Enums.eSperren.DR1 Then
														ObAdresse = SuchAkte.DrittSchuldner(1)
														Adressart = Enums.eAdresse.DrittSchldner
													End If
											End Select
											Gefunden = True
											Dim StraßeGefunden As Boolean = False
											For J As Int32 = 0 To UBound(Wort)
												If InStr(UCase(ObAdresse.Strasse), Wort(J)) > 0 Then
													StraßeGefunden = True
												ElseIf InStr(UCase(ObAdresse.PLZOrt), Wort(J)) = 0 Then
													Gefunden = False
													Exit For
												End If
											Next
											If Gefunden Then
												If StraßeGefunden Then Exit For
												Gefunden = False
											End If
										Next
									ElseIf InAkte Then
										Gefunden = True
									Else
										' Otherwise the address type passed in decides which
										' address must contain all words in its first line.
										Select Case Adressart
											Case Enums.eAdresse.Glbiger
												ObAdresse = SuchAkte.Glaeubiger
											Case Enums.eAdresse.GlVertr
												ObAdresse = SuchAkte.GlVertreter
											Case Enums.eAdresse.Schldner, Enums.eAdresse.SchldnerNeu, Enums.eAdresse.Bezogener
												ObAdresse = SuchAkte.Schuldner(1)
											Case Enums.eAdresse.SchVertr, Enums.eAdresse.DrittSchuldnerNeu, Enums.eAdresse.Zahlstell
												ObAdresse = SuchAkte.SchVertreter
											Case Enums.eAdresse.DrittSchldner
												ObAdresse = SuchAkte.DrittSchuldner(1)
										End Select
										If ObAdresse IsNot Nothing Then
											For i = 0 To UBound(Wort)
												If InStr(UCase(ObAdresse.Adr1Zeile), Wort(i)) > 0 Then
													Gefunden = True
												Else
													Gefunden = False : Exit For
												End If
											Next
										Else
											' A missing address of the requested type ends the
											' search with False after a message.
											WSMsgBox("Keine Adresse des Typs " & CInt(Adressart) & " mit diesen Angaben im Register gefunden." & vbCr &
													 "Bitte Eingabe überprüfen.", "Fehler in MODUL: " & NameOf(DRAkte) & " SUB: " & NameOf(Suchen), Declarations.WSMsgBoxButtons.OKOnly, Declarations.TDStandardIcon.Warning_Orange, Nothing)
											Gefunden = False : Exit Function
										End If
									End If
								Else
									Gefunden = False
									mFehler = Enums.AktenFehler.keinFehler
								End If
							End If
						End If
					End If
				End If
				' A hit stores its key in dm; a miss steps to the previous record and counts a
				' year change against AnzahlJahre.
				If Gefunden Then
					DRNr = MachDRNr6st(DRNummer & Right(Jahr + 100, 2), False)
					dm = DRNr
				Else
					dp = Jahr
					If Not NaechsteAkte(RegTyp, DRNummer, Jahr) Then
						Suchen = False
						Exit Function
					End If
					If AnzahlJahre > -1 Then
						If Jahr <> dp Then
							dn += 1
							If dn > AnzahlJahre Then Return False
						End If
					End If
				End If
			Loop Until (Gefunden And Not NeuStart) Or (Gefunden And InAkte) Or Break

			' Break ends the search with False even when the last record examined matched.
			If Break Then
				Return False
			Else
				Return Gefunden
			End If
		Else
			Return Gefunden
		End If

	End Function

End Class
