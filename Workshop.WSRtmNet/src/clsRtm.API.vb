' Shared helper module: design-mode detection, mail hand-off through MapiAPI, positional reads and
' writes on an open FileStream, text conversion (RTF, OEM, placeholders, ordinal comparison),
' key-based byte scrambling, random numbers, file replacement and deletion, and the plumbing for
' the selection dialog. Every FileStream helper seeks to an absolute position before it acts, so
' callers never track the stream position, and CloseAPI releases the handle. SelectBox requests
' all end in the list overload that drives frmSelectBox, and pipe-separated text reaches it
' through SelectboxConvertTextToItemHelper. SecureKill hands each file to SecureKillThis, which
' overwrites it and then deletes it through WSKill. State kept between calls: the default RTF font
' mRTFFont, the key buffer inside Schluessel and the fallback counter inside Zufall.
#Region "Imports"

Imports System.ComponentModel
Imports System.IO
Imports System.Reflection
Imports System.Text
Imports Workshop.WSRtmNet.MS.WindowsAPICodePack.Dialogs

#End Region

Partial Public Module clsRtm
#Region "Deklarations"

#End Region

#Region "Public Functions"

    ''' <summary>
    ''' Tells whether Control runs inside a designer. The control's own DesignMode, the result for
    ''' every parent up to the top and the LicenseManager usage mode are combined with Or, so one
    ''' true source is enough.
    ''' </summary>
    Public Function WSDesignMode(ByVal Control As Control) As Boolean
        Dim PI As PropertyInfo
        Dim Result As Boolean
        Dim VaterMode As Boolean

        ' DesignMode is not public on controls, so it is read through reflection with the
        ' NonPublic instance flags.
        PI = Control.GetType().GetProperty("DesignMode", BindingFlags.Instance Or BindingFlags.NonPublic)
        Result = CType(PI.GetValue(Control, Nothing), Boolean)

        ' Recursing up the Parent chain lets a control nested inside a designed container report
        ' design mode, even when its own flag is false.
        If Not Control.Parent Is Nothing Then
            VaterMode = WSDesignMode(Control.Parent)
            Result = Result Or VaterMode
        End If
        Result = Result Or LicenseManager.UsageMode = LicenseUsageMode.Designtime

        Return Result

    End Function

    ''' <summary>
    ''' Sends without attachments by passing an empty attachment string down the overload chain.
    ''' </summary>
    Public Function SendMail(ByRef SendTo As String, ByRef Text As String, ByVal RecipDisplayName As String, ByVal Subject As String) As Boolean

        Return SendMail(SendTo, Text, RecipDisplayName, Subject, "")

    End Function

    ''' <summary>
    ''' Attachment holds several paths separated by "|". An empty string splits into one empty
    ''' element, which the array overload skips because of its length check.
    ''' </summary>
    Public Function SendMail(ByRef SendTo As String, ByRef Text As String, ByVal RecipDisplayName As String, ByVal Subject As String, ByVal Attachment As String) As Boolean

        Return SendMail(SendTo, Text, RecipDisplayName, Subject, Attachment.Split("|"c))

    End Function

    ''' <summary>
    ''' Adds the whole list in one call. When SendTo is empty the function reaches End Function
    ''' without a Return and gives the default False.
    ''' </summary>
    Public Function SendMail(ByRef SendTo As String, ByRef Text As String, ByVal RecipDisplayName As String, ByVal Subject As String, ByVal Attachments As List(Of String)) As Boolean

        If Len(SendTo) > 0 Then
            Dim X As New MapiAPI()
            X.AddAttachment(Attachments)
            X.AddRecipientTo(SendTo)
            X.SendMailPopup(Subject, Text)
            Return True
        End If
    End Function

    ''' <summary>
    ''' Opens the mail client's send dialog through MapiAPI with the recipient, subject and body.
    ''' Returns True once the dialog has been requested and False when SendTo is empty.
    ''' </summary>
    Public Function SendMail(ByRef SendTo As String, ByRef Text As String, ByVal RecipDisplayName As String, ByVal Subject As String, ByVal Attachments() As String) As Boolean
        Dim I As Integer

        If Len(SendTo) > 0 Then
            Dim X As New MapiAPI()
            ' IsBound only tests for Nothing. An empty array still passes, and the loop then runs
            ' zero times.
            If IsBound(Attachments) Then
                For I = LBound(Attachments) To UBound(Attachments)
                    ' Empty entries are skipped, for example the single empty element produced by
                    ' splitting "".
                    If Len(Attachments(I)) > 0 Then X.AddAttachment(Attachments(I))
                Next
            End If
            X.AddRecipientTo(SendTo)
            X.SendMailPopup(Subject, Text)
            Return True
        Else
            Return False
        End If
    End Function

#End Region 'Public Functions

#Region "Internal logic"

    Friend Sub PutAPI(ByVal Handle As FileStream, ByVal Position As Long, ByVal I As Integer)
        Dim B() As Byte
        If Handle.CanWrite Then
            B = BitConverter.GetBytes(I)
            Handle.Seek(Position, SeekOrigin.Begin)
            Handle.Write(B, 0, 4)
            Handle.Flush()
        End If
    End Sub

    ''' <summary>
    ''' Same as the Integer overload, but writes the two bytes of a Short.
    ''' </summary>
    Friend Sub PutAPI(ByVal Handle As FileStream, ByVal Position As Long, ByVal I As Short)
        Dim B() As Byte
        If Handle.CanWrite Then
            B = BitConverter.GetBytes(I)
            Handle.Seek(Position, SeekOrigin.Begin)
            Handle.Write(B, 0, 2)
            Handle.Flush()
        End If
    End Sub

    ''' <summary>
    ''' An empty string writes nothing and does not move the stream.
    ''' </summary>
    Friend Sub PutAPI(ByVal Handle As FileStream, ByVal Position As Long, ByVal A As String, Optional ByVal Unicode As Boolean = False)
        Dim B() As Byte
        If Handle.CanWrite Then
            If Len(A) > 0 Then
                ' With Unicode, Position counts characters and is doubled into a byte offset.
                ' Without it, Position is a byte offset and the text is written in the ANSI code
                ' page 1252, one byte per character as the fixed-length records need.
                Handle.Seek(If(Unicode, Position * 2, Position), SeekOrigin.Begin)
                B = If(Unicode, System.Text.Encoding.Unicode.GetBytes(A), System.Text.Encoding.GetEncoding(1252).GetBytes(A))
                Handle.Write(B, 0, B.Length)
                Handle.Flush()
            End If
        End If
    End Sub

    ''' <summary>
    ''' Writes the first Count bytes of B at Position. A Count of zero or less, or a stream that is
    ''' not writable, makes it do nothing.
    ''' </summary>
    Friend Sub PutBytesAPI(ByVal Handle As FileStream, ByVal Position As Long, ByRef B() As Byte, ByVal Count As Integer)
        Dim Len_Renamed As Integer

        If Count > 0 Then
            If Handle.CanWrite Then
                ' A negative position is moved to the start of the file, so Seek does not throw.
                If Position < 0 Then
                    Position = 0
                End If
                Handle.Seek(Position, SeekOrigin.Begin)
                Len_Renamed = B.Length
                ' Count is capped at the buffer length. For example, Count 10 with a 4-byte array
                ' writes 4 bytes.
                If Count > Len_Renamed Then
                    Count = Len_Renamed
                End If
                Handle.Write(B, 0, Count)
                Handle.Flush()
            End If
        End If
    End Sub

    ''' <summary>
    ''' Reads Anzahl bytes at Position through GetBytesAPI. Anzahl sets the buffer size, and only
    ''' its first two bytes form the Short. Returns 0 when the stream cannot be read or Anzahl is
    ''' not positive.
    ''' </summary>
    Friend Function GetShortAPI(ByVal Handle As FileStream, ByVal Position As Long, ByVal Anzahl As Integer) As Short
        If Handle.CanRead Then
            If Anzahl > 0 Then
                Dim B(Anzahl - 1) As Byte
                GetBytesAPI(Handle, Position, B, Anzahl)
                Return (BitConverter.ToInt16(B, 0))
            Else
                Return 0
            End If
        Else
            Return 0
        End If

    End Function

    ''' <summary>
    ''' Uses the current length of A as the number of characters to read, then replaces A with the
    ''' text read. An empty A is left unchanged.
    ''' </summary>
    Friend Sub GetAPI(ByVal Handle As FileStream, ByVal Position As Long, ByRef A As String, Optional ByVal Unicode As Boolean = False)
        If Handle.CanRead Then
            If Len(A) > 0 Then
                A = GetAPI(Handle, Position, A.Length, Unicode)
            End If
        End If
    End Sub

    ''' <summary>
    ''' Reads Anzahl characters at the character position Position. With Unicode both values are
    ''' doubled into bytes, so Position 3 and Anzahl 5 read 10 bytes from offset 6.
    ''' </summary>
    Friend Function GetAPI(ByVal Handle As FileStream, ByVal Position As Long, ByVal Anzahl As Integer, Optional ByVal Unicode As Boolean = False) As String
        Dim B() As Byte
        Dim X As Integer

        If Anzahl > 0 Then
            If Handle.CanRead Then
                If Unicode Then
                    Anzahl *= 2
                    Position *= 2
                End If
                Handle.Seek(Position, SeekOrigin.Begin)
                ReDim B(Anzahl - 1)
                X = Handle.Read(B, 0, Anzahl)
                ' All Anzahl bytes are decoded even when Read returned fewer. Bytes that the read
                ' did not fill stay zero and decode as NUL characters.
                Return If(Unicode, System.Text.Encoding.Unicode.GetString(B, 0, Anzahl), System.Text.Encoding.GetEncoding(1252).GetString(B, 0, Anzahl))
            Else
                Return String.Empty
            End If
        Else
            Return String.Empty
        End If
    End Function

    ''' <summary>
    ''' Reads four bytes at Position as an Int32 in the machine's byte order. If the stream cannot
    ''' be read, the function ends without a Return and gives 0.
    ''' </summary>
    Friend Function GetInteger(ByVal Handle As FileStream, ByVal Position As Long) As Integer
        'Integer = 4 Bytes (32 Bit)
        Dim B(3) As Byte

        If Handle.CanRead Then
            Handle.Seek(Position, SeekOrigin.Begin)
            Handle.Read(B, 0, 4)

            Return BitConverter.ToInt32(B, 0)
        End If
    End Function

    ''' <summary>
    ''' Handle is passed ByRef and set to Nothing after closing, so calling it again on the same
    ''' variable does nothing.
    ''' </summary>
    Friend Sub CloseAPI(ByRef Handle As FileStream)
        If Handle IsNot Nothing Then
            Handle.Close()
            Handle = Nothing
        End If
    End Sub

#End Region

#Region "Public splitted Functions..."

#Region "Text Functions"

#Region "RTF"

#Region "Properties"

    ''' <summary>
    ''' Text counts as RTF only when it has more than two characters and starts with "{\", which is
    ''' the opening of every RTF document.
    ''' </summary>
    Public ReadOnly Property IsRTFText(Text As String) As Boolean
        Get
            If Len(Text) > 2 Then
                Return Text.StartsWith("{\")
            Else
                Return False
            End If
        End Get
    End Property

#End Region

    ''' <summary>
    ''' Creates the default font Arial 10 only once in mRTFFont and reuses it on later calls.
    ''' </summary>
    Public Function ConvertTextToRTF(ByVal Text As String) As String
        If mRTFFont Is Nothing Then
            mRTFFont = New Font("Arial", 10, FontStyle.Regular)
        End If
        Return ConvertTextToRTF(Text, mRTFFont)
    End Function

    ''' <summary>
    ''' Text that is empty or already starts with "{\" is returned unchanged. Otherwise it picks one
    ''' of two ways to build RTF.
    ''' </summary>
    Public Function ConvertTextToRTF(ByVal Text As String, ByVal Font As Font) As String
        Dim p, T As Integer
        Dim A As String
        Dim ToConvert As Boolean

        If Len(Text) > 0 Then
            If Not Text.StartsWith("{\") Then
                ' Markup counts as present when the first "~" and the character after it occur
                ' again later. For example, in "a ~bfett~b" the token "~b" at position 3 recurs at
                ' 9, so ConvertToRTF handles the text.
                p = InStr(Text, "~")
                If p > 0 Then
                    A = Mid(Text, p, 2)
                    ' vbTextCompare ignores case, so "~B" also closes "~b".
                    T = InStr(p + 1, Text, A, vbTextCompare)
                    If T > 0 Then
                        ToConvert = True
                    End If
                End If
                If ToConvert Then
                    Return ConvertToRTF(Text, False)
                Else
                    ' Plain text without markup goes through a hidden rich text box with the
                    ' chosen font, which yields valid RTF for that font.
                    Using X As New ExtendedRichTextBox
                        X.Font = Font
                        X.Text = Text
                        Return X.RTF
                    End Using
                End If
            End If
        End If
        Return Text
    End Function

#End Region 'RTF

    ''' <summary>
    ''' Converts OEM text into the Windows character set. The destination is prefilled with spaces
    ''' to the source length so the native call has a buffer of equal size. Any exception gives an
    ''' empty string.
    ''' </summary>
    Public Function OemToChar(ByVal lpszSrc As String) As String
        Dim Dest As String

        Try
            Dest = Space(Len(lpszSrc))
            MS.API.NativeMethods.MyOemToChar(lpszSrc, Dest)
            Return Dest
        Catch ex As Exception
            Return String.Empty
        End Try
    End Function

    ''' <summary>
    ''' Converts OEM text to Windows characters, then, for Typ 5 or 7, swaps the first "." for the
    ''' local decimal or time separator. Example: "12.50" with Typ 5 and Sep_Dec "," becomes
    ''' "12,50". Other Typ values only convert the characters.
    ''' </summary>
    Public Function ConvertToWin(ByVal A As String, ByVal Typ As Integer) As String
        Dim II As Integer

        A = OemToChar(A)
        Select Case Typ
            Case 5
                II = InStr(A, ".")
                If II > 0 Then
                    ' The Mid statement overwrites one character in place, so only the first dot
                    ' changes.
                    Mid(A, II, 1) = clsCommon.Sep_Dec
                End If
            Case 7
                II = InStr(A, ".")
                If II > 0 Then
                    Mid(A, II, 1) = clsCommon.Sep_Time
                End If
        End Select
        Return A
    End Function

    ''' <summary>
    ''' Enum.Parse matches the member name with case sensitivity and also accepts numeric text. An
    ''' unknown name throws.
    ''' </summary>
    Public Function GetEnumInt(Of T)(ByVal enumVal As String) As Integer
        Return CType([Enum].Parse(GetType(T), enumVal), Integer)
    End Function

    ''' <summary>
    ''' Text starting with "{\" is loaded into a hidden rich text box and its plain text is
    ''' returned. Any other text comes back unchanged.
    ''' </summary>
    Public Function ConvertRTFToText(ByVal RtfText As String) As String
        If Left(UCase(RtfText), 2) = "{\" Then
            Using X As New ExtendedRichTextBox()
                X.RTF = RtfText
                ConvertRTFToText = X.Text
            End Using
        Else
            ConvertRTFToText = RtfText
        End If
    End Function

    ''' <summary>
    ''' Compares the two texts by character code, ignoring culture and case. Example: "a" (97)
    ''' against "B" (66) gives Groesser.
    ''' </summary>
    Public Function WSCompare(Text1 As String, Text2 As String) As Declarations.eCompareResults
        Dim I, Len1, Len2, Counter, Wert1, Wert2 As Integer

        If Text1 = Text2 Then
            WSCompare = Declarations.eCompareResults.Gleich
        Else
            Len1 = Len(Text1)
            Len2 = Len(Text2)
            Counter = If(Len1 < Len2, Len1, Len2)

            For I = 1 To Counter
                ' AscW gives the UTF-16 code of each character at position I, which makes the
                ' order strictly ordinal.
                Wert1 = AscW(Mid(Text1, I, 1))
                Wert2 = AscW(Mid(Text2, I, 1))
                If Wert1 < Wert2 Then
                    WSCompare = Declarations.eCompareResults.Kleiner
                    Exit For
                ElseIf Wert1 > Wert2 Then
                    WSCompare = Declarations.eCompareResults.Groesser
                    Exit For
                End If
            Next
            ' If the result is still Gleich here, one text is a prefix of the other. The shorter
            ' one is Kleiner, so "ab" against "abc" gives Kleiner.
            If WSCompare = Declarations.eCompareResults.Gleich Then
                If Len1 < Len2 Then
                    WSCompare = Declarations.eCompareResults.Kleiner
                Else
                    WSCompare = Declarations.eCompareResults.Groesser
                End If
            End If
        End If
    End Function

    ''' <summary>
    ''' Replaces every occurrence of "%" plus Position in Message with Text. Example: "Datei %1
    ''' fehlt" with Position 1 and "a.txt" gives "Datei a.txt fehlt".
    ''' </summary>
    Public Sub InsertMsg(ByRef Message As String, ByVal Position As Integer, Optional ByRef Text As String = Nothing)
        Dim P2 As Integer
        Do
            P2 = InStr(Message, "%" & CStr(Position))
            If P2 > 0 Then
                ' Two characters are cut out, the percent sign and one digit, and the loop
                ' searches again from the start until none is left.
                Message = Left(Message, P2 - 1) & Text & Mid(Message, P2 + 2)
            End If
        Loop Until P2 = 0
    End Sub

    Public Sub InsertMsgNr(ByRef Message As String, ByVal Position As Integer, ByVal Nr As Integer)
        Call InsertMsg(Message, Position, CStr(Nr))
    End Sub

    ''' <summary>
    ''' Shows the standard "not active" message, message number 39 from RtmMsg.
    ''' </summary>
    Public Sub NotAktiv()
        NotAktiv(RtmMsg(39))
    End Sub

    Public Sub NotAktiv(ByRef Message As String)
        WSMsgBox(Message, "Hinweis", Declarations.WSMsgBoxButtons.OKOnly)
    End Sub

    ''' <summary>
    ''' Returns the 1-based position of the first character of Text that appears anywhere in
    ''' Zeichenkette, or 0 when none is found. Example: Text "a,b;c" with ",;" gives 2 to the right
    ''' and 4 to the left from the end.
    ''' </summary>
    Public Function InstrNext(ByVal Text As String, ByVal Zeichenkette As String, Optional ByVal Start As Integer = 0, Optional ByVal NachRechts As Boolean = True) As Integer
        Dim P, L As Integer

        If Len(Zeichenkette) > 0 And Len(Text) > 0 Then
            If NachRechts Then
                ' A Start of zero or less means the first character.
                If Start <= 0 Then
                    Start = 1
                End If
                For P = Start To Len(Text)
                    L = InStr(Zeichenkette, Mid(Text, P, 1))
                    If L > 0 Then
                        InstrNext = P
                        Exit For
                    End If
                Next
            Else
                ' To the left, a Start of zero or less means the last character, and a Start past
                ' the end is moved back to it.
                L = Len(Text)
                If Start <= 0 Then
                    Start = L
                Else
                    If Start > L Then
                        Start = L
                    End If
                End If
                For P = Start To 1 Step -1
                    L = InStr(Zeichenkette, Mid(Text, P, 1))
                    If L > 0 Then
                        InstrNext = P
                        Exit For
                    End If
                Next
            End If
        End If
    End Function

    ''' <summary>
    ''' Reads up to Count bytes at Position into B, with Count capped at the buffer length. Unlike
    ''' the other readers it does not test CanRead, and bytes that Read does not fill keep their
    ''' earlier values.
    ''' </summary>
    Public Sub GetBytesAPI(ByVal Handle As FileStream, ByVal Position As Long, ByRef B() As Byte, ByVal Count As Integer)
        Dim Len_Renamed As Integer

        If Count > 0 Then
            Handle.Seek(Position, SeekOrigin.Begin)
            Len_Renamed = B.Length
            If Count > Len_Renamed Then
                Count = Len_Renamed
            End If
            Handle.Read(B, 0, Count)
        End If
    End Sub

    ''' <summary>
    ''' Tests only for Nothing. An empty array counts as bound.
    ''' </summary>
    Public Function IsBound(ByVal wsArray As Array) As Boolean
        Return wsArray IsNot Nothing
    End Function

#Region "MK"
    ''' <summary>
    ''' Keeps the low 16 bits and packs them into two characters, the low digit first, in base
    ''' SHGSI_ICON.
    ''' </summary>
    Public Function MKI(ByVal Zahl As Integer) As String
        Zahl = Zahl And 65535
        Return Chr(Zahl Mod SHGSI_ICON) & Chr(Zahl \ SHGSI_ICON Mod SHGSI_ICON)
    End Function

    ''' <summary>
    ''' Packs Wert into a four-character string, low digit first, in base SHGSI_ICON.
    ''' </summary>
    Public Function MKL(ByVal Wert As Integer) As String
        Dim A As String
        Dim H As Integer
        Dim X As Integer

        A = New String(vbNullChar, 4)

        ' For negative values the sign bit is cleared before the digits are taken. H carries the
        ' sign into the fourth character instead.
        If Wert < 0 Then
            H = 128
            Wert = Wert And Integer.MaxValue
        End If
        For X = 1 To 3
            Mid(A, X) = Chr(Wert Mod SHGSI_ICON)
            Wert = Wert \ SHGSI_ICON
        Next
        ' Or with 128 marks the cleared sign in the top character.
        Mid(A, 4) = Chr(Wert Or H)
        Return A
    End Function
#End Region

#Region "Temp"
    ''' <summary>
    ''' Path.GetTempFileName also creates an empty file under that name.
    ''' </summary>
    Public Function TempFileName() As String
        Return Path.GetTempFileName()
    End Function

    Public Function TempPathName() As String
        Return Path.GetTempPath()
    End Function
#End Region


    ''' <summary>
    ''' Puts NewFile in place of ReplacedFile and can keep the old content in "&lt;base&gt;.sik" in
    ''' the same folder. Returns False only when the rename fallback fails.
    ''' </summary>
    Public Function WSReplaceFile(ByRef ReplacedFile As String, ByRef NewFile As String, ByVal CreateBackup As Boolean) As Boolean
        Dim BackupFile As String

        If CreateBackup Then
            BackupFile = MakePath(PathName(ReplacedFile), BaseName(ReplacedFile) & ".sik")
        End If

        If Exist(ReplacedFile) AndAlso Exist(NewFile) Then
            ' File.Replace puts the contents of NewFile into ReplacedFile and removes
            ' NewFile. The previous ReplacedFile goes to BackupFile, or is discarded when
            ' BackupFile is Nothing.
            File.Replace(NewFile, ReplacedFile, BackupFile, True)
            WSReplaceFile = True
        Else
            ' If either file is missing, a plain rename is used instead. On Error Resume Next
            ' turns a failed rename into a False result.
            On Error Resume Next
            Call RenameFile(NewFile, ReplacedFile)
            WSReplaceFile = Err.Number = 0
            On Error GoTo 0
        End If

    End Function

    'Verändert in ENCODING gewandelt...
    Public Function Schluessel(ByVal Text As String, ByVal Start As Integer) As String
        ' Scrambles Text by XOR with a 256-byte key from the resources, starting at a key offset
        ' derived from Start. Applying it again with the same Start restores the text. clsCommon.F
        ' is reset to 0 and becomes 53 when the key is missing.
        Dim I, II As Integer
        Static B(255) As Byte
        Dim BB() As Byte
        Dim Ergebnis As String

        Ergebnis = String.Empty
        clsCommon.F = 0

        If Len(Text) > 0 Then
            ' The key is loaded once into the Static array. A first byte of 0 marks it as not yet
            ' loaded.
            If B(0) = 0 Then
                Try
                    B = My.Resources.Keyws()
                    If B(0) = 0 Then
                        MsgBox("KeyWS.dat" & vbCr & "Datei in Ressourcen nicht gefunden", MsgBoxStyle.OkOnly, "Schluessel")
                        clsCommon.F = 53
                    End If
                Catch
                    WSErase(B)
                    B = Nothing
                End Try
            End If

            ' II takes bits 16 to 23 of Start, and the low byte of Start chooses the key entry.
            ' Example: Start = 2*65536+5 gives II 2 and index ((B(5) Xor 5)+2) Mod 256.
            II = Start \ 65536 Mod &H100
            Start = Start Mod &H100
            Start = ((B(Start) Xor Start) + II) Mod &H100

            ' Code page 1252 maps every byte to one character, so the scrambled text survives.
            BB = Encoding.GetEncoding(1252).GetBytes(Text)
            ' Bytes are processed from the last to the first, and the key index moves forward and
            ' wraps at 256.
            For I = UBound(BB) To 0 Step -1
                BB(I) = BB(I) Xor B(Start)
                Start = (Start + 1) Mod &H100
            Next
            Ergebnis = Encoding.GetEncoding(1252).GetString(BB)
        End If
        Return Ergebnis
    End Function


    ''' <summary>
    ''' Returns a random whole number from Von to Bis inclusive, or 0 when Bis is not greater than
    ''' Von.
    ''' </summary>
    Public Function Zufall(ByVal Von As Integer, ByVal Bis As Integer) As Integer
        Static Zufallswert As Integer
        Dim Result As Integer
        Dim Wert As Integer
        Dim BinWurde As Boolean

        If Bis > Von Then
            ' The system generator is tried only while the fallback has never run. Once the
            ' fallback raises Zufallswert above 0, later calls keep using Rnd.
            If Zufallswert <= 0 Then
                On Error Resume Next
                BinWurde = (MS.API.NativeMethods.BCryptGenRandomInt(0, Wert, Len(Wert), 2) = 0)
                On Error GoTo 0
                If BinWurde Then
                    'Zufallszahl ist Int32 oder UInt32
                    Wert = Wert And Integer.MaxValue
                    ' Clearing the sign bit keeps the remainder non-negative. Example: Von 1, Bis
                    ' 6 and Wert 17 give 1 + 17 Mod 6 = 6.
                    Result = Von + Wert Mod (Bis - Von + 1)
                End If
            End If
            If Not BinWurde Then
                ' Rnd is reseeded on first use and again after more than 14121950 fallback calls.
                If Zufallswert > 14121950 OrElse Zufallswert = 0 Then
                    ' Bei Übergabe ohne Parameter wird
                    ' Timer - Funktion aufgerufen
                    Randomize()

                    Zufallswert = 0
                End If
                Zufallswert += 1

                ' Rnd lies in [0,1), so Int of it times the span covers each value from Von to
                ' Bis. Example: 0.5 with 1 to 6 gives 4.
                Result = Von + Int(Rnd() * (Bis - Von + 1))
            End If
        End If

        Return Result
    End Function

    ''' <summary>
    ''' Sends the file to the recycle bin and shows a dialog only on error.
    ''' </summary>
    Public Sub Recycle(ByVal FileName As String)
        FileIO.FileSystem.DeleteFile(FileName, FileIO.UIOption.OnlyErrorDialogs, FileIO.RecycleOption.SendToRecycleBin)
    End Sub

    ''' <summary>
    ''' Löscht die Datei, aber schreibt zuvor die Bytes der Datei um, damit eine wiederherstellung fast ausgeschlossen ist.
    ''' </summary>
    ''' <remarks>Funktioniert nicht auf SSD´s!</remarks>
    Public Function SecureKill(ByVal Datei As String) As Boolean
        ' With "*" or "?" in the name, every matching file in that folder is overwritten and
        ' deleted. The result is True if at least one of them succeeded, and False when nothing
        ' matched.
        Dim DateiList() As String
        Dim I As Integer

        DateiList = Nothing
        SecureKill = False

        If InStr(Datei, "*") + InStr(Datei, "?") > 0 Then
            I = GetAllFiles(PathName(Datei), FileName(Datei, False), DateiList, True, -1, False, False)
            For I = 0 To I - 1
                SecureKill = SecureKill Or SecureKillThis(DateiList(I))
            Next
        Else
            SecureKill = SecureKillThis(Datei)
        End If
    End Function

    ''' <summary>
    ''' Overwrites the file in ten passes and then deletes it. A missing file gives True. A file
    ''' larger than Integer.MaxValue bytes is left in place and the result stays True.
    ''' </summary>
    Friend Function SecureKillThis(ByVal Datei As String) As Boolean
        Dim I, II As Integer
        Dim Size As Long
        Dim Cb() As Char
        Dim CA As Char
        Dim ALine As System.Text.StringBuilder
        Dim FS As StreamWriter

        SecureKillThis = True
        If Exist(Datei) Then
            Size = FileLen(Datei)
            If Size <= Integer.MaxValue Then
                ReDim Cb(CInt(Size) - 1)
                Try
                    I = 0
                    ' Each pass switches the fill character between the two values, so consecutive
                    ' passes write different bit patterns.
                    Do Until I = 10
                        I += 1
                        If CA = ChrW(21845) Then
                            CA = ChrW(43690)
                        Else
                            CA = ChrW(21845)     '&H5555
                        End If

                        ALine = New System.Text.StringBuilder(CInt(FileLen(Datei)))
                        For II = 0 To CInt(Size) - 1
                            Cb(II) = CA
                        Next
                        'Jedes Zeichen wird überschrieben...das geht JEDOCH nicht unbedingt auf einer SSD!
                        FS = New StreamWriter(New FileStream(Datei, FileMode.Open, FileAccess.Write))
                        If FS.BaseStream.CanWrite Then
                            For II = 0 To CInt(Size) - 1
                                ' Only the low byte of the fill character is written, one byte per
                                ' byte of the file, starting at offset 0.
                                FS.BaseStream.WriteByte(CByte(AscW(CA) And &HFF))
                            Next
                            FS.BaseStream.Flush()
                        End If
                        FS.Close()
                    Loop
                    ' The file is deleted only after all ten passes. Any exception is logged and
                    ' turns the result into False.
                    Call WSKill(Datei)
                    SecureKillThis = True
                Catch ex As Exception
                    Call ErrPtnr.ErstelleFehlerprotokoll(ex, "SecureKillThis(" & Datei & ")", Nothing)
                    SecureKillThis = False
                End Try
            End If
        Else
            '''''wenn Datei nicht vorhanden, wird "True" zurueckgegeben
        End If

    End Function

    ''' <summary>
    ''' Deletes permanently, without the recycle bin.
    ''' </summary>
    Public Function WSKill(ByVal Pfad As String) As Boolean
        Return WSKill(Pfad, False)
    End Function

    ''' <summary>
    ''' Deletes a folder with its contents, or else a file. Returns True when the path is gone,
    ''' including when it never existed.
    ''' </summary>
    Public Function WSKill(ByVal Pfad As String, ByVal InPapierkorb As Boolean) As Boolean
        WSKill = False

        ' A folder is tried first. If that fails, or the path is not a folder, the file branch
        ' runs.
        If ExistFolder(Pfad) Then
            Try
                My.Computer.FileSystem.DeleteDirectory(Pfad, FileIO.UIOption.OnlyErrorDialogs, If(InPapierkorb, FileIO.RecycleOption.SendToRecycleBin, FileIO.RecycleOption.DeletePermanently))
                WSKill = True
            Catch ex As Exception
                WSKill = False
            End Try
        End If

        If Not WSKill Then
            If Exist(Pfad) Then
                Try
                    ' Mono's DeleteFile with a UIOption takes the file for a folder and fails, and
                    ' there is no recycle bin here, so the file is deleted through System.IO.
                    IO.File.Delete(Pfad)
                    WSKill = True
                Catch ex As Exception
                    WSKill = False
                End Try
            Else
                ' A path that exists neither as a folder nor as a file counts as deleted.
                WSKill = True
            End If
        End If
    End Function

    ''' <summary>
    ''' Returns the matching Windows system font. Any value not listed falls back to the dialog
    ''' font.
    ''' </summary>
    Public Function GetSystemFont(FontID As eSystemFonts) As Font
        Select Case FontID
            Case eSystemFonts.SF_Icon
                Return SystemFonts.IconTitleFont
            Case eSystemFonts.SF_Caption
                Return SystemFonts.CaptionFont
            Case eSystemFonts.SF_Status
                Return SystemFonts.StatusFont
            Case eSystemFonts.SF_Menu
                Return SystemFonts.MenuFont
            Case eSystemFonts.SF_Message
                Return SystemFonts.MessageBoxFont
            Case eSystemFonts.SF_SmallCaption
                Return SystemFonts.SmallCaptionFont
            Case Else
                Return SystemFonts.DialogFont
        End Select
    End Function

    ''' <summary>
    ''' Lists the icon design DLLs, lets the user pick one, stores its path in the registry and
    ''' reloads the icons. Returns True only when a design was chosen.
    ''' </summary>
    Public Function ChangeDesign() As Boolean
        Dim Files() As String
        Const Filter As String = "wsicons_*.dll"
        Dim Path As String
        Dim idxDesign As Integer
        Dim ItemHelper As New List(Of SelectboxItem)
        Dim I As Integer
        Dim DesignText As String
        Dim Meldung As Boolean
        Dim DesignListe As String
        Dim DLLPath As String

        Files = Nothing

        ' In the IDE the fixed share is used. If it is missing, the folder of the icon DLL
        ' recorded in the registry is used instead.
        If WSStart.IstIde Then
            Path = "\\fileserver.example\ws_programmierer\Ressourcen\GVWinNet\Designs"
            If Not ExistFolder(Path) Then
                DLLPath = RegLesen(HKeys.HKEY_CURRENT_USER, clsCommon.PROG_ID, wsIcons.RegIconsDateiName())
                If Len(DLLPath) > 0 Then Path = PathName(DLLPath)
            End If
        Else
            Path = MakePath(WSStart.App.Path, "Designs")
            If Not ExistFolder(Path) Then
                Path = WSStart.App.Path
            End If
        End If
        If ExistFolder(Path) Then
            If GetAllFiles(Path, Filter, Files, False, -1, False, False) > 0 Then
                For I = LBound(Files) To UBound(Files)
                    ' The display name drops the "wsicons_" prefix and the four-character
                    ' extension, and underscores become spaces. For example,
                    ' "wsicons_Dunkel_Blau.dll" shows as "Dunkel Blau".
                    DesignText = Mid(Files(I), Len("wsicons_") + 1)
                    DesignText = Left(DesignText, Len(DesignText) - 4)
                    DesignText = Replace(DesignText, "_", " ")
                    ItemHelper.Add(New SelectboxItem(DesignText))
                Next
                DesignListe = "F1 = Design - Vorschau"
                idxDesign = SelectBox(ItemHelper, "Design wählen:", 0, DesignListe, 99400, -2, 0, False, Declarations.eSelectboxStyle.Liste)
                If idxDesign > 0 Then
                    ' SelectBox returns a 1-based number, so Files(idxDesign - 1) is the chosen
                    ' DLL. The value name gets "Net" only when VB6AppExeName is empty.
                    RegSchreiben(HKeys.HKEY_CURRENT_USER, clsCommon.PROG_ID, "IconsDatei" & If(Len(rtmMain.VB6AppExeName) = 0, "Net", vbNullString), MakePath(Path, Files(idxDesign - 1)))
                    wsIcons.ReInit()
                    ChangeDesign = True
                End If
            Else
                Meldung = True
            End If
        Else
            Meldung = True
        End If
        If Meldung Then
            WSMsgBox("Es konnten keine Designs gefunden werden.", "Designs", Declarations.WSMsgBoxButtons.OKOnly, Declarations.TDStandardIcon.Information, Nothing)
        End If
    End Function

    ''' <summary>
    ''' Parses "Caption@Help|Item@Help|Item…". The first segment gives the caption and the default
    ''' help, with "^" as a line break, and each later segment gives one item with optional help
    ''' after "@".
    ''' </summary>
    Public Function SelectboxConvertTextToItemHelper(Text As String) As SelectboxItemHelper
        Dim Caption As String
        Dim I As Integer
        Dim P As Integer
        Dim AddOnText As String
        Dim Row As SelectboxItem
        SelectboxConvertTextToItemHelper = New SelectboxItemHelper

        'Letztes Separator-Zeichen anfügen (ist ohnehin besser, weil dann auch unbekannte Elemente gefunden werden Können):
        If Right(Text, 1) <> "|" Then
            Text = Text & "|"
        End If

        I = 0
        Do Until Len(Text) <= 0
            P = InStr(Text, "|")
            Caption = Left(Text, P - 1)
            Text = Mid(Text, P + 1)
            P = InStr(Caption, "@")
            AddOnText = String.Empty
            If P > 0 Then
                AddOnText = Mid(Caption, P + 1)
                Caption = Left(Caption, P - 1)
            End If
            ' Example: "Wählen@Zeile1^Zeile2|Ja@Bestätigt|Nein" gives the caption "Wählen" and the
            ' items "Ja" (help "Bestätigt") and "Nein" (no help).
            If I = 0 Then
                With SelectboxConvertTextToItemHelper
                    .Caption = Caption
                    If AddOnText IsNot Nothing Then
                        .Standardhilfe = Replace(AddOnText, "^", vbCr)
                    End If
                End With
            Else
                Row = New SelectboxItem(Caption, AddOnText)
                ' The item list is created only when the first item arrives, so text holding only
                ' a caption leaves Items as Nothing.
                If SelectboxConvertTextToItemHelper.Items Is Nothing Then
                    SelectboxConvertTextToItemHelper.Items = New List(Of SelectboxItem)
                End If

                SelectboxConvertTextToItemHelper.Items.Add(Row)
            End If
            I += 1
        Loop
    End Function

    ''' <summary>
    ''' Unpacks a SelectboxItemHelper and calls the list overload. A Nothing helper gives 0 without
    ''' showing a dialog.
    ''' </summary>
    Public Function SelectBox(ByVal ItemHelper As SelectboxItemHelper, ByRef Nr As Integer, Optional ByVal HilfeIndex As Integer = -1, Optional ByVal StartPosition As Declarations.eStartPosition = Declarations.eStartPosition.keine, Optional ByRef KeyCode As Integer = 0, Optional ByVal NeuSchaltflaeche As Boolean = False, Optional ByVal Style As Declarations.eSelectboxStyle = Declarations.eSelectboxStyle.Liste) As Integer
        Dim Items As List(Of SelectboxItem)
        Dim Hilfetext As String
        If ItemHelper IsNot Nothing Then
            Items = New List(Of SelectboxItem)
            ' ItemHelper.Items is Nothing when the text held only a caption; the list then stays
            ' empty.
            If ItemHelper.Items IsNot Nothing Then
                For Each R As SelectboxItem In ItemHelper.Items
                    Items.Add(R)
                Next
            End If
            With ItemHelper
                Hilfetext = .Standardhilfe
                ' When a specific Hilfetext is set, it is joined to the default help as
                ' "Hilfetext@Standardhilfe".
                If Len(.Hilfetext) > 0 Then
                    Hilfetext = .Hilfetext & "@" & .Standardhilfe
                End If
            End With
            Return SelectBox(Items, ItemHelper.Caption, Nr, Hilfetext, HilfeIndex, StartPosition, KeyCode, NeuSchaltflaeche, Style)
        Else
            Return 0
        End If
    End Function

    ''' <summary>
    ''' Lets the user pick one of Items in frmSelectBox, whatever the Style. Returns the 1-based
    ''' number of the choice, also in Nr, and 0 for cancel; KeyCode gets the key that chose
    ''' (Insert for "Neu", Delete), else 0. Hilfetext shows above the list, each item's Hilfe in
    ''' the status bar. StartPosition marks the first or last item, else (keine) item Nr.
    ''' </summary>
    Public Function SelectBox(ByVal Items As List(Of SelectboxItem), ByVal Caption As String, ByRef Nr As Integer, ByVal Hilfetext As String, Optional ByVal HilfeIndex As Integer = -1, Optional ByVal StartPosition As Declarations.eStartPosition = Declarations.eStartPosition.keine, Optional ByRef KeyCode As Integer = 0, Optional ByVal NeuSchaltflaeche As Boolean = False, Optional ByVal Style As Declarations.eSelectboxStyle = Declarations.eSelectboxStyle.Liste) As Integer
        Dim I As Integer

        ' With no items the form is not shown, and Nr and KeyCode keep their values.
        If Items Is Nothing OrElse Items.Count = 0 Then Return 0
        Using Frm As New frmSelectBox
            With Frm
                .Text = Caption
                .StandardHilfe = Hilfetext
                .NeuSchaltflaeche = NeuSchaltflaeche
                For I = 0 To Items.Count - 1
                    .ListBox.Items.Add(Items(I).Text)
                    ' The form's default indexed property holds each item's help under the same
                    ' 1-based number that the dialog returns.
                    Frm(I + 1) = Items(I).Hilfe
                Next
                Select Case StartPosition
                    Case Declarations.eStartPosition.Erster
                        .StartPositionListe = 0
                    Case Declarations.eStartPosition.Letzter
                        .StartPositionListe = Items.Count - 1
                    Case Else
                        .StartPositionListe = Nr - 1
                End Select
                .Go(HilfeIndex)
                KeyCode = .Tastendruck
                ' Zahl counts from 0, so adding 1 gives the 1-based number, and 0 means cancel.
                Nr = .Zahl + 1
            End With
        End Using
        Return Nr
    End Function

    ''' <summary>
    ''' Help handler for a TaskDialog: opens the help topic in HelpIndex when it is positive.
    ''' Senders that are not a TaskDialog are ignored.
    ''' </summary>
    Private Sub SelectBoxHilfe(ByVal sender As Object, ByVal e As EventArgs)
        Dim D As TaskDialog

        If TypeOf sender Is TaskDialog Then
            D = CType(sender, TaskDialog)
            If D.HelpIndex > 0 Then
                WSStart.GetHelp(D.HelpIndex)
            End If
            D = Nothing
        End If
    End Sub

#End Region


#End Region

End Module
