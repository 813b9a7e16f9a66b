' File and message helpers for the runtime module. DB_Open is the central opener: it builds a
' FileStream for the requested mode and retries or prompts depending on the error code. Open,
' OpenRead, OpenWrite, OpenAppend and OpenBinary are thin presets over it. The WS_ wrappers
' re-raise failures with the file name added. Error handling depends on the shared fields FE_, F
' and FEMsg. A trapped error goes through RtmErrorhandler(-2), which stores the number. The
' follow-up call RtmErrorhandler(-1) moves it into F for the caller to branch on. RtmMsg builds
' user texts from resources with a language offset and flag bits.
Imports System.IO
Imports System.Text
Imports System.Reflection
Imports System.Security.Cryptography
Imports System.Runtime.InteropServices
Imports Workshop.WSRtmNet.MS.API

Partial Public Module clsRtm

#Region "98-Funktionen"


	''' <summary>
	''' A negative Position is negated and measured with SeekOrigin.End, so -10 becomes offset 10
	''' from the end. Any failure is raised again under the same error number, with the file name
	''' put in front of the text.
	''' </summary>
	<CodeAnalysis.SuppressMessage("Microsoft.Usage", "NOT003")>
	Public Function WS_Seek(ByRef File As FileStream, Optional ByVal Position As Long = 0) As Long
		Dim Origin As SeekOrigin
		Try
			If Position < 0 Then
				Position = Position * -1
				Origin = SeekOrigin.End
			Else
				Origin = SeekOrigin.Begin
			End If
			WS_Seek = File.Seek(Position, Origin)
		Catch ex As Exception
			Err().Raise(Err().Number, "clsRtm:WS_Seek", "Datei: " & File.Name & ": " & Err().Description)
		End Try
	End Function

	''' <summary>
	''' Builds a string of NUL characters as long as the file, as a read buffer. A Nothing or closed
	''' stream gives length 0, so the string is empty.
	''' </summary>
	Public Function WS_CreateBuffer(ByVal File As FileStream) As String
		Return New String(ChrW(0), CInt(WS_Lof(File)))
	End Function

	<CodeAnalysis.SuppressMessage("Microsoft.Usage", "NOT003")>
	Public Function WS_Lof(ByRef File As FileStream) As Long
		' A Nothing stream, or one that can neither read nor write (for example after Close),
		' leaves the result at its default of 0 instead of throwing.
		Try
			If File IsNot Nothing AndAlso (File.CanWrite OrElse File.CanRead) Then
				WS_Lof = File.Length
			End If
		Catch ex As Exception
			Err().Raise(Err().Number, "clsRtm:WS_Lof", "Datei: " & File.Name & ": " & Err().Description)
		End Try
	End Function

	Public Function WS_Lof(ByRef File As StreamWriter) As Long
		' The writer must wrap a FileStream, as the writers from OpenWrite and OpenAppend do,
		' otherwise the cast fails.
		Return WS_Lof(CType(File.BaseStream, FileStream))
	End Function

	Public Function WS_Eof(ByRef File As StreamReader) As Boolean
		Return File.EndOfStream()
	End Function

	Public Function WS_Eof(ByRef File As WSStreamReader) As Boolean
		Return File.EndOfStream()
	End Function

	<CodeAnalysis.SuppressMessage("Microsoft.Usage", "NOT003")>
	Public Function WS_Eof(ByRef File As FileStream) As Boolean
		Try
			' End of file means the position has reached the length. Seeking past the end also
			' leaves this False.
			WS_Eof = File.Position = File.Length
		Catch ex As Exception
			Err().Raise(Err().Number, "clsRtm:WS_Eof", "Datei: " & File.Name & ": " & Err().Description)
		End Try
	End Function

	<CodeAnalysis.SuppressMessage("Microsoft.Usage", "NOT003")>
	Public Sub WS_Close(ByRef File As StreamReader)
		Try
			If Not File Is Nothing Then
				File.Close()
				' Clearing the ByRef variable empties the caller's reference, so a second WS_Close
				' call does nothing.
				File = Nothing
			End If
		Catch ex As Exception
			' Reports the underlying file name, which is reached through BaseStream because a
			' StreamReader has no Name.
			Dim stream As FileStream = CType(File.BaseStream, FileStream)
			Err().Raise(Err().Number, "clsRtm:WS_Close", "Datei: " & stream.Name & ": " & Err().Description)
		End Try
	End Sub

	Public Sub WS_Close(ByRef File As WSStreamReader)
		Try
			If Not File Is Nothing Then
				File.Close()
				File = Nothing
			End If
		Catch ex As Exception
			Err().Raise(Err().Number, "clsRtm:WS_Close", "Datei: " & File.Name & ": " & Err().Description)
		End Try
	End Sub

	<CodeAnalysis.SuppressMessage("Microsoft.Usage", "NOT003")>
	Public Sub WS_Close(ByRef File As StreamWriter)
		Try
			If Not File Is Nothing Then
				' Flushes only while the base stream is still writable, because flushing an
				' already closed stream throws.
				If File.BaseStream.CanWrite Then
					File.Flush()
				End If
				File.Close()
				File = Nothing
			End If
		Catch ex As Exception
			Dim stream As FileStream = CType(File.BaseStream, FileStream)
			Err().Raise(Err().Number, "clsRtm:WS_Close", "Datei: " & stream.Name & ": " & Err().Description)
		End Try
	End Sub

	<CodeAnalysis.SuppressMessage("Microsoft.Usage", "NOT003")>
	Public Sub WS_Close(ByRef File As FileStream)
		Try
			If Not File Is Nothing Then
				If File.CanWrite Then
					File.Flush()
				End If
				File.Close()
				File = Nothing
			End If
		Catch ex As Exception
			Err().Raise(Err().Number, "clsRtm:WS_Close", "Datei: " & File.Name & ": " & Err().Description)
		End Try
	End Sub

	''' <summary>
	''' Turns a file name into one made only of ASCII letters, digits, underscore and hyphen. With
	''' FuerEGVP the total length is capped at 90 characters. For example, "Müller &amp; Co.pdf"
	''' becomes "Mueller___Co.pdf".
	''' </summary>
	Public Function DateiOhneUmlaute(ByVal Datei As String, Optional ByVal FuerEGVP As Boolean = True) As String
		Dim Position As Integer, Endung As String, Zeichen As String

		For Position = 1 To Len("äöüÄÖÜß")
			' The n-th umlaut maps to characters 2n-1 and 2n of the replacement string. For
			' example, ü at position 3 takes Mid(...,5,2) = "ue".
			Datei = Replace(Datei, Mid("äöüÄÖÜß", Position, 1), Mid("aeoeueAeOeUess", Position * 2 - 1, 2), , , CompareMethod.Binary)
		Next Position
		Endung = ExtName(Datei)
		If Len(Endung) > 0 Then
			Endung = "." & Endung
		End If
		Datei = BaseName(Datei)
		' For signature and certificate endings, the preceding extension is kept as well, so
		' "Brief.pdf.p7s" keeps ".pdf.p7s" and "Brief" stays as the base. The test is a substring
		' match on the joined list.
		If ".p7s.pkcs7.pem.sig.der.crt".Contains(Endung.ToLower) Then
			Position = Datei.LastIndexOf(".")
			If Position >= 0 Then
				Endung = "." & ExtName(Datei) & Endung
				Datei = BaseName(Datei)
			End If
		End If
		' Shortens only the base name, so the base plus the kept extension fit in 90 characters.
		If FuerEGVP Then
			'EGVP: max. 90 Zeichen
			Datei = Left(Datei, 90 - Len(Endung))
		End If
		'Keine Deutschen Sonderzeichen
		For Position = 1 To Len(Datei)
			Zeichen = UCase(Mid(Datei, Position, 1))
			' UCase lets lowercase letters pass the uppercase whitelist. The extension is not
			' filtered.
			If InStr("ABCDEFGHIJKLMNOPQRSTUVWXYZ0123456789_-", Zeichen) = 0 Then
				Mid(Datei, Position, 1) = "_"
			End If
		Next Position
		DateiOhneUmlaute = Datei & Endung
	End Function

	<CodeAnalysis.SuppressMessage("Microsoft.Usage", "NOT003")>
	Public Function Open(ByRef FileName As String, ByVal Mode As FileModes, ByVal AccessType As Boolean) As FileStream
		Return DB_Open(FileName, Mode, AccessType, 0, -1)
	End Function

	''' <summary>
	''' The outer loop restarts the retry window (Zeit). The inner loop repeats one open attempt. A
	''' trapped error jumps to ErrorHandler and comes back through Resume or Resume Next.
	''' RtmErrorhandler(-1) then turns the error into F and clears FE_. Warten &gt; 0 asks the user
	''' after each window. Warten &lt; 0 gives up after NetWait*|Warten| seconds. Warten 0 starts a
	''' new window each time.
	''' </summary>
	Public Function DB_Open(ByRef FileName As String, ByVal Mode As FileModes, ByVal AccessType As Boolean, Optional ByVal Laenge As Integer = 0, Optional ByVal Warten As Integer = -1) As FileStream
		Dim Zeit As Date
		Dim File As FileStream = Nothing

		On Error GoTo ErrorHandler
Wiederholen:
		Do
			Zeit = Now()
			Do
				Select Case Mode
					Case FileModes.FILEMODE_RANDOM
						If AccessType Then
							File = New FileStream(FileName, FileMode.OpenOrCreate, FileAccess.ReadWrite, FileShare.ReadWrite)
						Else
							File = New FileStream(FileName, FileMode.OpenOrCreate, FileAccess.ReadWrite, FileShare.None)
						End If
					Case FileModes.FILEMODE_BINARY
						If AccessType Then
							File = New FileStream(FileName, FileMode.OpenOrCreate, FileAccess.ReadWrite, FileShare.ReadWrite)
						Else
							File = New FileStream(FileName, FileMode.OpenOrCreate, FileAccess.ReadWrite, FileShare.None)
						End If
					Case FileModes.FILEMODE_BINARY_RO
						If IO.File.Exists(FileName) Then
							File = New FileStream(FileName, FileMode.Open, FileAccess.Read, FileShare.ReadWrite)
						Else
							Throw New FileNotFoundException
						End If
					Case FileModes.FILEMODE_RO
						If IO.File.Exists(FileName) Then
							File = New FileStream(FileName, FileMode.Open, FileAccess.Read, FileShare.ReadWrite)
						Else
							Throw New FileNotFoundException
						End If
					Case FileModes.FILEMODE_INPUT
						If AccessType Then
							File = New FileStream(FileName, FileMode.Open, FileAccess.Read, FileShare.ReadWrite)
						Else
							File = New FileStream(FileName, FileMode.Open, FileAccess.Read, FileShare.None)
						End If
					Case FileModes.FILEMODE_OUTPUT
						File = New FileStream(FileName, FileMode.Create, FileAccess.Write, FileShare.None)
					Case FileModes.FILEMODE_APPEND
						File = New FileStream(FileName, FileMode.Append, FileAccess.Write, FileShare.None)
					Case Else
						' An unknown mode is handled like a failed open, with error 54.
						FE_ = 54
				End Select
				' With Param -1, a stored error 50 or above is copied into F and FE_ is reset, so
				' the Select below sees the code of this attempt. 0 means success.
				RtmErrorhandler(-1, "DB_Open (" & FileName & ")")
				Select Case F
					' These codes end the call right away. File is Nothing if the open failed, and
					' F keeps the code for the caller. For example, a missing file in a read-only
					' mode raises FileNotFoundException, which arrives here as 53.
					Case 0, 53, 55, 64, 67, 75, 76 'OK
						GoTo Ende

					Case 71 'Drive not ready
						' The retry prompt appears only for removable drives. Answering Yes jumps
						' back to the outer label and starts a fresh time window.
						If DriveType((FileName)) = IO.DriveType.Removable Then
							If WSMsgBox(RtmMsg(2079) & Left(FileName, 2) & RtmMsg(1056) & RtmMsg(6), "Frage", Declarations.WSMsgBoxButtons.YesNo) = TaskDialogResult.Yes Then
								GoTo Wiederholen
							Else
								F = 71
							End If
						End If
						GoTo Ende

					Case 57, 70 'Device I/O error
						' Error 57 or 70 on an existing file is treated as a lock held by someone
						' else. DoEvents keeps the UI responsive between attempts until the window
						' runs out.
						If Exist((FileName)) Then
							If DateAndTime.Now.Subtract(Zeit).TotalSeconds < (NetWait * Math.Abs(Warten)) Then
								DoEvents()
							Else
								Exit Do 'Retry limit exceeded
							End If
						Else
							' Copies F back into FE_ so that RtmErrorhandler(0) does not treat it
							' as expected. It ends in the Abbruch report, or in the retry prompt
							' for codes 24 to 27.
							FE_ = F
							If File IsNot Nothing Then
								File.Close()
							End If
							RtmErrorhandler(0, "DB_Open (" & FileName & ")")
							GoTo Ende
						End If

					Case Else
						FE_ = F
						If File IsNot Nothing Then
							File.Close()
						End If
						RtmErrorhandler(0, "DB_Open (" & FileName & ")")
						GoTo Ende

				End Select
			Loop
			If Warten > 0 Then
				If WSMsgBox(RtmMsg(2081) & FileName & RtmMsg(6), "Frage", Declarations.WSMsgBoxButtons.YesNo) <> TaskDialogResult.Yes Then
					Exit Do
				End If
			ElseIf Warten <> 0 Then
				GoTo Ende
			End If
		Loop
		' Reached only when the user declines to keep waiting.
		F = 70

Ende:
		DB_Open = File
		Exit Function
ErrorHandler:
		RtmErrorhandler(-2, "DB_Open (" & FileName & ")")
		' FE_ is 0 only when the user chose to retry in RtmErrorhandler's prompt. Resume then
		' repeats the failed statement. Otherwise Resume Next continues after it, and the error is
		' evaluated with F.
		If FE_ = 0 Then
			Resume
		End If
		Resume Next

	End Function

	Public Sub ClearMsg()
		Nachricht(Nothing)
	End Sub

	Public Function OpenRead(FileName As String) As StreamReader
		Dim FileStream As FileStream = DB_Open(FileName, FileModes.FILEMODE_INPUT, True, 0, -2)
		If FileStream IsNot Nothing Then
			' The file is read with Encoding.Default unless a byte order mark selects another
			' encoding. Warten -2 allows twice NetWait seconds before Nothing is returned.
			Return New StreamReader(FileStream, Encoding.Default, True)
		End If
		Return Nothing
	End Function

	Public Function OpenWrite(FileName As String) As StreamWriter
		Return OpenWrite(FileName, Encoding.UTF8)
	End Function

	Public Function OpenWrite(ByRef FileName As String, Encoding As Encoding) As StreamWriter
		Dim FileStream As FileStream

		FileStream = DB_Open(FileName, FileModes.FILEMODE_OUTPUT, False, 0, -1)
		If FileStream IsNot Nothing Then
			' FILEMODE_OUTPUT creates or truncates the file. AutoFlush writes every call through,
			' so the text is on disk even if the writer is never flushed.
			Return New StreamWriter(FileStream, Encoding) With {.AutoFlush = True}
		Else
			Return Nothing
		End If
	End Function

	Public Function OpenAppend(ByRef FileName As String) As StreamWriter
		Dim FileStream As FileStream
		Dim Encoding As Encoding = System.Text.Encoding.UTF8
		Dim FirstByte(3) As Byte

		' The first pass opens the file read-only, only to sniff the byte order mark, so appended
		' text uses the same encoding. A missing file returns Nothing here, and UTF-8 is used.
		FileStream = DB_Open(FileName, FileModes.FILEMODE_BINARY_RO, True, 0, -1)
		If FileStream IsNot Nothing Then
			' At least 4 bytes are needed for the check. Files of 1 to 3 bytes keep UTF-8.
			If FileStream.Length > 3 Then
				FileStream.Read(FirstByte, 0, 4)
				If FirstByte(0) = &HEF AndAlso FirstByte(1) = &HBB AndAlso FirstByte(2) = &HBF Then
					Encoding = System.Text.Encoding.UTF8
				ElseIf FirstByte(0) = &HFF AndAlso FirstByte(1) = &HFE Then
					' FF FE 00 00 must be tested before plain FF FE. For example, FF FE 41 00 is
					' UTF-16 little endian, but FF FE 00 00 is UTF-32.
					If FirstByte(2) = &H0 AndAlso FirstByte(3) = &H0 Then
						Encoding = System.Text.Encoding.UTF32
					Else
						Encoding = System.Text.Encoding.Unicode
					End If
				ElseIf FirstByte(0) = &HFE AndAlso FirstByte(1) = &HFF Then
					Encoding = System.Text.Encoding.BigEndianUnicode
				ElseIf FirstByte(0) = &H0 AndAlso FirstByte(1) = &H0 AndAlso FirstByte(2) = &HFE AndAlso FirstByte(3) = &HFF Then
					Encoding = New System.Text.UTF32Encoding(True, True)
				Else
					' A file without a byte order mark is assumed to use Encoding.Default.
					Encoding = System.Text.Encoding.Default
				End If
			End If
			FileStream.Close()
		End If
		FileStream = DB_Open(FileName, FileModes.FILEMODE_APPEND, False, 0, -1)
		If FileStream IsNot Nothing Then
			Return New StreamWriter(FileStream, Encoding) With {.AutoFlush = True}
		End If
		Return Nothing
	End Function

	Public Function OpenBinary(FileName As String) As FileStream
		' Opens or creates the file for shared read and write, waiting up to twice NetWait seconds
		' on lock errors.
		Return DB_Open(FileName, FileModes.FILEMODE_BINARY, True, 0, -2)
	End Function

	''' <summary>Vorsicht: Das Objekt enthält _keine_ automatische Speicherverwaltung!</summary>
	Friend Function OpenBinaryAPIStream(FileName As String, Optional NurLesen As Boolean = False, Optional Sharing As Boolean = True) As FileStream
		Dim access As FileAccess = If(NurLesen, FileAccess.Read, FileAccess.ReadWrite)
		Dim share As FileShare = If(Sharing, FileShare.ReadWrite, FileShare.None)
		' Goes around DB_Open, so exceptions reach the caller directly, without retries or
		' prompts, and the caller must close the stream.
		Return New FileStream(FileName, FileMode.OpenOrCreate, access, share)
	End Function

	Public Function OpenWSDB(DBName As String, Optional NurLesen As Boolean = False, Optional SingleUse As Boolean = False) As clsWSDB
		Try

			Dim DB As New clsWSDB(DBName, NurLesen, SingleUse)
			' A database object whose Error is not 0 is thrown away, and Nothing is returned just
			' as for an exception.
			If DB.Error = 0 Then
				Return DB
			End If
			Return Nothing
		Catch ex As Exception
			Return Nothing
		End Try
	End Function

	''' <summary>
	''' Writes the mask's IO text as Control.wsd into the database folder, then writes one file per
	''' chain row of that mask. The result is True only if F is 0 after the last close. It is False
	''' when the mask is missing or has no text.
	''' </summary>
	Public Function CreateWSDB(Maske As String, DatenBankName As String) As Boolean
		Dim Control As StreamWriter
		Dim Inhalt As String = String.Empty
		Dim DBName, MaskenName As String
		Dim Datareader As WSDatareader
		Dim MaskeID As Integer
		Dim Anzahl As Integer

		DBName = DatenBankName
		' The test is case-insensitive and matches ".DBD" anywhere in the name, not only at the
		' end.
		If InStr(1, UCase(DBName), ".DBD") = 0 Then
			DBName = DBName & ".DBD"
		End If

		' Single quotes are doubled so the mask name stays a valid SQL string literal.
		Datareader = WSAllgemeinCode.OpenWorkshopMDB("SELECT ID,IO FROM Masken WHERE Name = '" & Replace(Maske, "'", "''") & "'", Nothing, Nothing, Nothing, False, 0)
		If Datareader IsNot Nothing Then
			With Datareader
				' The first row is read without calling Read, so the reader returned by
				' OpenWorkshopMDB must already be positioned on it.
				If (Datareader.Item("IO") IsNot Nothing) Then
					MaskeID = IntVal(Datareader.Item("ID"))
					Inhalt = Trim(Datareader.Item("IO").ToString)
				End If
			End With
			If Len(Inhalt) > 0 Then
				CreatePath(DBName)
				Control = OpenWrite(MakePath(DBName, "Control.wsd"))
				If Control IsNot Nothing Then
					WS_Print(Control, Inhalt)
					WS_Close(Control)
					CreateWSDB = F = 0
					If F = 0 Then
						Datareader = WSAllgemeinCode.OpenWorkshopMDB("SELECT Name,IO FROM Ketten WHERE MaskenID = " & MaskeID, Nothing, Nothing, Nothing, False, Anzahl)
						If Anzahl > 0 Then
							If Datareader IsNot Nothing Then
								With Datareader
									' Do...Loop While processes the current row before Read moves
									' to the next one, so the first chain row is not skipped. Rows
									' with an empty name or empty content are ignored.
									Do
										MaskenName = Datareader.Item("Name").ToString
										Inhalt = Trim(Datareader.Item("IO").ToString)
										If Len(MaskenName) > 0 AndAlso Len(Inhalt) > 0 Then
											Control = OpenWrite(MakePath(DBName, MaskenName))
											If Control IsNot Nothing Then
												WS_Print(Control, Inhalt)
												WS_Close(Control)
											End If
										End If
									Loop While Datareader.Read
								End With
								CreateWSDB = F = 0
							End If
						End If
					End If
				End If
			End If
			Datareader.Dispose()
			Datareader = Nothing
		End If
	End Function

	Public Function OptText(ByRef Text As String) As String
		' Start 1 and Count 1 remove only the first "&". Any later ones stay.
		OptText = Replace(Text, "&", Nothing, 1, 1)
	End Function

	''' <summary>
	''' Counts non-overlapping occurrences, so Tally("aaaa","aa") is 2. With JedesZeichen, each
	''' character of A is counted separately and the counts are added. Tally("abcab","ab",True) is 2
	''' plus 2, giving 4.
	''' </summary>
	Public Function Tally(ByRef Text As String, ByRef A As String, Optional ByVal JedesZeichen As Boolean = False) As Integer
		Dim Zeichen As Integer, I As Integer, Fundstelle As Integer, Zeichenkette As String

		Tally = 0
		For Zeichen = 1 To If(JedesZeichen, Len(A), 1)
			I = 1
			If JedesZeichen Then
				Zeichenkette = Mid(A, Zeichen, 1)
			Else
				Zeichenkette = A
			End If
			Do
				Fundstelle = InStr(I, Text, Zeichenkette, CompareMethod.Binary)
				If Fundstelle > 0 Then
					Tally = Tally + 1
					I = Fundstelle + Len(Zeichenkette)
				End If
			Loop Until I > Len(Text) OrElse Fundstelle = 0
		Next Zeichen
	End Function

	Public Function Frage(ByRef Message As String, ByRef Answer As Boolean) As Boolean
		' 6 is the Yes result. The answer is both returned and written back through the ByRef
		' argument.
		Answer = WSMsgBox(Message & "?", "Frage", Declarations.WSMsgBoxButtons.YesNo) = 6
		Return Answer
	End Function

	Public Function RtmMsg(ByVal MsgNumber As Integer) As String
		Dim SM As String
		On Error Resume Next
		' The low 9 bits select the message, and LangNr adds the language offset. For example,
		' 2049 is 2048 + 1, so it is message 1 with the trailing-space flag. A missing resource is
		' ignored by On Error and leaves the result empty.
		SM = My.Resources.ResourceManager.GetString("str" & CShort(LangNr(MsgNumber And &H1FF)))
		Err().Clear()
		If Len(SM) > 0 Then
			' Flag bits: &H2000 skips placeholder expansion, &H400 adds a leading space, &H800
			' adds a trailing space, and &H1000 appends "...". So 3079 means message 7 with spaces
			' on both sides.
			If (MsgNumber And &H2000) = 0 Then
				ExpandSpecial(SM)
			End If
			If (MsgNumber And &H400) <> 0 Then
				SM = " " & SM
			End If
			If (MsgNumber And &H800) <> 0 Then
				SM = SM & " "
			End If
			If (MsgNumber And &H1000) <> 0 Then
				SM = SM & "..."
			End If
		End If
		RtmMsg = SM
	End Function

	Public Sub ExpandSpecial(ByRef Text As String)
		Dim Position As Integer, I As Integer, Schalter As Integer
		Position = 1
		Do
			Position = InStr(Position, Text, "#")
			If Position > 0 Then
				I = ByteVal(Text, Position + 1)
				If I >= 48 AndAlso I <= 57 Then
					Schalter = CInt(Text.Substring(Position, 2))
					MsgBox("Keynames ist noch nicht in WSRtmNet umgesetzt")
				End If
				' Moves past the current "#", so the next InStr cannot find the same one again.
				Position = Position + 1
			End If
		Loop While Position > 0
		' «» placeholders are resolved after the # scan.
		ReplaceVar(Text)
	End Sub

	Private Sub ReplaceVar(ByRef Text As String)
		Dim Pos1 As Integer, Pos2 As Integer, VName As String, Wert As String
		Do
			Pos1 = InStr(Pos1 + 1, Text, "«")
			If Pos1 > 0 Then
				Pos2 = InStr(Pos1 + 1, Text, "»")
				' Only names of one or two characters between « and » are replaced. «C» becomes
				' the current user name and «D» the eight-digit date, without regard to case.
				' Unknown names or empty values stay in the text.
				If (Pos2 > Pos1) AndAlso (Pos2 - Pos1 <= 3) Then
					VName = UCase(Mid(Text, Pos1 + 1, Pos2 - Pos1 - 1))
					Wert = Nothing
					Select Case VName
						Case "C" 'Current User Name
							Wert = CurrName
						Case "D" 'Aktuelles Datum in 8-Stelliger Form
							Wert = DA8
					End Select
					If Len(Wert) > 0 Then
						' The next search starts just after the placeholder's start, so an
						' inserted value is scanned as well.
						Text = Left(Text, Pos1 - 1) & Wert & Mid(Text, Pos2 + 1)
					End If
				End If
			End If
		Loop While Pos1 > 0
	End Sub

	Public Function ByteVal(ByRef Text As String, ByVal Position As Integer) As Integer
		' Uses a 1-based position like Mid. Positions outside the text give -1 instead of
		' throwing.
		If Position <= Len(Text) AndAlso Position >= 1 Then
			ByteVal = Asc(CType(Text.Substring(Position - 1, 1), Char))
		Else
			ByteVal = -1
		End If
	End Function

	Public Function LangNr(ByVal Nr As Integer) As Integer
		Dim Offset As Integer
		' Example: a language low byte of 7 with Nr 1 gives resource number 1001. Unlisted
		' languages use offset 30000.
		Select Case LoByte(Language)
			Case 7
				Offset = 1000
			Case 9
				Offset = 2000
			Case Else
				Offset = 30000
		End Select
		Return Nr + Offset
	End Function

	Public Function LoByte(ByVal dwValue As Integer) As Integer
		Return dwValue And &HFF
	End Function

	Public Sub ErrorHandler(ByVal Param As Integer)
		RtmErrorhandler(Param, "ErrorHandler")
	End Sub

	<Obsolete("Bitte 'ErrorMessage' benutzen!", True)>
	Public Function ErrorMsg(ByVal Nummer As Integer) As String
		Return Nothing
	End Function

	Public Function ErrorMessage(Fehler As ErrObject, Optional Zeile As Integer = 0) As String
		Dim Nummer As Integer
		Dim Text As String

		Nummer = Fehler.Number
		Text = Fehler.Description

		' Negative numbers are shown in hex, so -1 appears as "&hFFFFFFFF".
		ErrorMessage = RtmMsg(2049) & If(Nummer < 0, "&h" & Hex(Nummer), CType(Nummer, String)) & ": " & Text
		If Zeile > 0 Then
			ErrorMessage &= " in Zeile " & Zeile
		End If

	End Function

	Public Function SystemMsg(ByVal FehlerNr As Integer) As String
		Dim Length As Integer
		Dim LPMessage As String = New String(ChrW(0), 1024)
		Dim Module1 As IntPtr = IntPtr.Zero
		Dim ArgumentList As IntPtr = IntPtr.Zero

		' Asks Windows for the system text of the code, with inserts ignored. The return value is
		' the number of characters written into the 1024-character buffer, and 0 leads to the
		' fallback text.
		Length = NativeMethods.FormatMessage(FORMAT_MESSAGE_FROM_SYSTEM Or FORMAT_MESSAGE_MAX_WIDTH_MASK Or FORMAT_MESSAGE_IGNORE_INSERTS, Module1, FehlerNr, 0, LPMessage, Len(LPMessage), ArgumentList)
		If Length > 0 Then
			Return Left(LPMessage, Length)
		Else
			Return "Unbekannter Fehler: &h" & Hex(FehlerNr)
		End If

	End Function

	<CodeAnalysis.SuppressMessage("Microsoft.Usage", "NOT003")>
	Public Sub RtmErrorhandler(ByRef Param As Integer, ByRef Source As String)
		If Param = -2 Then
			FE_ = Err().Number
			FEMsg = Err().Description
		End If
		If FE_ > 0 AndAlso FE_ < 50 Then
			' Codes 24 to 27 ask the user whether to retry. Yes clears FE_, which makes DB_Open's
			' handler use Resume.
			If FE_ > 23 AndAlso FE_ < 28 Then
				If WSMsgBox(RtmMsg(1) & Str(FE_) & ": " & Err().Description & RtmMsg(6), "Frage", Declarations.WSMsgBoxButtons.YesNo) = TaskDialogResult.Yes Then
					FE_ = 0
				Else
					Return
				End If
			Else
				GoTo Abbruch
			End If
		ElseIf Param > -2 Then
			F = FE_
			If F = 0 Then
				Param = 0
			ElseIf F = Param OrElse Param < 0 Then
				FE_ = 0
				Param = 0
			Else
				GoTo Abbruch
			End If
		End If
		Return
Abbruch:
		Dim Text As String = Err().Description
		' Shows a message box when there is an Err description or the code is above 19. Otherwise
		' the error is raised again to the caller.
		If Len(Text) > 0 OrElse FE_ > 19 Then
			Text = RtmMsg(2049) & FE_ & ": " & FEMsg & " in Prozedur " & Source & RtmMsg(3079) & APPExename
			WaitForReturn(Text)
		Else
			Err().Raise(FE_, Source, FEMsg)
		End If

	End Sub

	Public Sub Waehrung(ByVal Wert As Double, ByRef SWert As String)
		' The "Standard" format uses thousands separators and two decimals in the current culture,
		' so 1234.5 becomes "1,234.50" in en-US.
		SWert = Format(Wert, "Standard")
	End Sub

	Public Sub WaitForReturn(ByRef Message As String)
		MsgBox(Message, MsgBoxStyle.OkOnly, "Hinweis")
	End Sub

#End Region
#Region "Pfadmanipulationen"
	Private ReadOnly Property AppPath As String
		Get
			Dim Pfad As String = String.Empty
			Dim Prozess_Exe_Path As String

			' Uses the location of the executing assembly. An empty location, as for assemblies
			' loaded from memory, gives an empty path.
			Prozess_Exe_Path = Assembly.GetExecutingAssembly().Location
			If Len(Prozess_Exe_Path) > 0 Then
				Pfad = PathName(Prozess_Exe_Path)
			Else
				Pfad = String.Empty
			End If
			Return Pfad
		End Get

	End Property

	Private ReadOnly Property APPExename As String
		Get
			Dim Prozess_Exe_Path As String

			Prozess_Exe_Path = Assembly.GetExecutingAssembly().Location
			Return System.IO.Path.GetFileName(Prozess_Exe_Path)

		End Get
	End Property

#End Region
	''' <summary>
	''' Joins the parts with Path.Combine. No parts gives an empty string.
	''' </summary>
	Public Function MakeRegkey(ByVal ParamArray Parts() As String) As String
		Dim Key As String = String.Empty

		If Parts.Length > 0 Then
			' A first part ending in Sep_Drive gets a backslash, so the next part comes after a
			' separator. This changes the caller's array when an array is passed in.
			If Parts(0)?.Length > 0 AndAlso Parts(0).EndsWith(Sep_Drive) Then
				Parts(0) &= "\"
			End If
			Key = System.IO.Path.Combine(Parts)
		End If
		Return Key
	End Function

#Region "Menüeinträge"
	Public Property MenuItemVisible(ByVal Item As ToolStripMenuItem) As Boolean
		Get
			Return Item.Visible
		End Get
		Set(ByVal value As Boolean)
			' The getter reads Visible directly, while the setter goes through MenuItem.
			MenuItem(Item) = value
		End Set
	End Property

#End Region

End Module
