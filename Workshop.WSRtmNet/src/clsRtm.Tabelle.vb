' Collects general runtime helpers: version and message dialogs, a modal grid picker for database
' indexes, a calculator dialog, text conversions, and a shortcut table that expands abbreviations
' and "#" codes in user input. The shortcut table lives in mKuerzel and mTableLength. TablePath
' chooses the folder for the table file, TableInit loads it, and Table reads it, reloading when
' the count is zero or it is passed vbNullChar. A count of -1 means no file could be opened, and
' Table then stops trying to load it. The remaining helpers for colors, radio buttons, swaps and
' folder lookup stand alone and share no state.
Option Compare Binary
Option Explicit On
Option Strict On
Imports System.Runtime.InteropServices

Partial Public Module clsRtm


    ''' <summary>
    ''' Versionstext is a "|"-separated list whose first three fields are labelled as version
    ''' number, date and author; any further fields follow as tab-indented lines. For example,
    ''' "3.1|A|B|C" gives three labelled lines and then a tab line "C". Errors are ignored.
    ''' </summary>
    Public Sub Formularversion(Versionstext As String, Caption As String)

        On Error Resume Next
        Dim Meldung As String, A As Integer = 0
        Dim LenDA As Int32
        Meldung = "Versionsinformation zum Dialog" & Chr(13) & """" & Caption & """" & ": " & Chr(13) & Chr(13)
        ' The trailing "|" makes sure InStr finds a separator on every pass, so the last field is
        ' read too. An empty text becomes "|" and shows one empty version number.
        If Microsoft.VisualBasic.Right(Versionstext, 1) <> "|" Then
            Versionstext = Versionstext & "|"
        End If
        Do While Len(Versionstext) <> 0
            LenDA = InStr(1, Versionstext, "|")
            If LenDA > 0 Then
                A = A + 1
                Select Case A
                    Case 1
                        Meldung = Meldung & "Versionsnummer: " & Microsoft.VisualBasic.Left(Versionstext, LenDA - 1) & Chr(13)
                    Case 2
                        Meldung = Meldung & "Datum: " & Microsoft.VisualBasic.Left(Versionstext, LenDA - 1) & Chr(13)
                    Case 3
                        Meldung = Meldung & "Erstellt von: " & Microsoft.VisualBasic.Left(Versionstext, LenDA - 1) & Chr(13)
                    Case Else
                        Meldung = Meldung & Chr(9) & Microsoft.VisualBasic.Left(Versionstext, LenDA - 1) & Chr(13)
                End Select
            End If
            ' This cuts off the field just read together with its "|"; the loop ends once nothing
            ' is left.
            Versionstext = Microsoft.VisualBasic.Mid(Versionstext, LenDA + 1)
        Loop
        WSMsgBox(Meldung, Caption, Declarations.WSMsgBoxButtons.OKOnly, Declarations.TDStandardIcon.Information, Nothing)
    End Sub
    ''' <summary>
    ''' Gridview in einem Modal geöffneten Index aufrufen
    ''' </summary>
    ''' <param name="Index">WSIndex, für den das Gridview angezeigt werden soll.</param>
    ''' <param name="FrmCaption">Fenstertitel, leer = Datenbankname</param>
    ''' <param name="Suchbegriff">Wert, auf den das Indexverzeichnis einstellt</param>
    ''' <param name="Args">Dictionary mit zusätzlichen Argumenten<br/>
    ''' "GridMaske": String (Grid-Maske), leer = Maske aus dgf<br/>
    ''' "RecordMaske": String (Record-Maske), leer = Maske aus dgf<br/>
    ''' "ReadOnly": Boolean: true = Zeilen nicht editierbar, leer = true<br/>
    ''' </param>
    ''' <returns>Die Selektierte Zeile als WSRecord oder Nothing.</returns>
    Public Function DBSelectAt(Index As clsWSIndex, FrmCaption As String,
                               Suchbegriff As String, Optional Args As Dictionary(Of String, Object) = Nothing) As clsWSRecord
        ' Nothing is returned when no index is given or when the grid closes without OK.
        Dim selected As clsWSRecord = Nothing
        If Index IsNot Nothing Then
            Dim ReadOnlyFlag As Boolean = True
            Dim gridMaske As String = String.Empty
            Dim recordMaske As String = String.Empty
            If Args IsNot Nothing Then
                With Args
                    If .WSContainsKey("GridMaske") Then gridMaske = CStr(Args("GridMaske"))
                    If .WSContainsKey("RecordMaske") Then recordMaske = CStr(Args("RecordMaske"))
                End With
            End If
            ' The index is moved to the search term before the form is built, so the grid opens at
            ' that record.
            If Len(Suchbegriff) > 0 Then Index.MoveTo(Suchbegriff, Nothing, Nothing)
            Dim GridFrm As New frmDatengrid(Index, gridMaske, recordMaske)
            With GridFrm
                .RegistryName = BaseName(Index.DB.DBName)
                If Len(FrmCaption) > 0 Then .Caption = FrmCaption Else .Caption = Index.DB.DBName
                ' ReadOnly defaults to True and is only cleared if Args holds "ReadOnly" = False.
                If Args IsNot Nothing AndAlso Args.WSContainsKey("ReadOnly") Then ReadOnlyFlag = CBool(Args("ReadOnly"))
                .ReadOnly = ReadOnlyFlag
                .Go(New GoParams(Nothing, Nothing, Declarations.MDITypes.Modal, Nothing, wsIcons.eIcons.NOICON, Nothing))
                ' The record is taken while the form is still open and before Schliessen is
                ' called.
                If .OKClicked Then selected = .Record
            End With
            GridFrm.Schliessen()
        Else
            MsgBox("Es wurde kein Datenbank-Objekt übergeben.", MsgBoxStyle.Critical, "Fehler beim Öffnen der Datenbank")
        End If
        Return selected
    End Function

    ''' <summary>
    ''' This overload passes on the database's active index, so Datenbank must not be Nothing.
    ''' </summary>
    Public Function DBSelectAt(Datenbank As clsWSDB, FrmCaption As String, Suchbegriff As String, Optional Args As Dictionary(Of String, Object) = Nothing) As clsWSRecord
        Return DBSelectAt(Datenbank.Records.Index(Datenbank.ActiveIndex), FrmCaption, Suchbegriff, Args)
    End Function

    Public ReadOnly Property Banken As clsBanken
        Get
            ' The bank object is created on first access and reused after that.
            If mBanken Is Nothing Then
                mBanken = New clsBanken
            End If
            Return mBanken
        End Get
    End Property


    ''' <summary>
    ''' Result is passed into the dialog and always overwritten with the dialog's value when it
    ''' closes. The return value is the dialog's Okay flag, which tells the caller whether that
    ''' value was confirmed.
    ''' </summary>
    Public Function Calculator(ByRef Result As String, Optional ThisOperator As String = Nothing, Optional NachKomma As Integer = 2) As Boolean
        Dim F As New frmSpeziNeu
        With F
            .Op = ThisOperator
            .Result = Result
            .Nachkomma = NachKomma
            .Go(New GoParams(Nothing, Nothing, Declarations.MDITypes.Modal, Nothing, wsIcons.eIcons.NOICON, Nothing))
            Result = .Result
            Calculator = .Okay
        End With
        F.Close()
    End Function
    ''' <summary>
    ''' Macht aus einem Text mit Acceleratoren einen Text ohne Accelerator
    ''' </summary>
    ''' <param name="Text">Zu behandelnder Text, i.A. Labeltext oder Controltext</param>
    ''' <returns>Text ohne Accelerator</returns>
    Public Function RemoveAcceleratorKey(Text As String) As String
        ' A single "&" is removed and "&&" becomes "&", so "A&&B" becomes "A&B".
        If Len(Text) > 0 Then
            'Accelerator entfernen ("&")
            Dim Teile() As String = Split(Text, "&&")
            ' Splitting on "&&" first keeps doubled ampersands out of the stripping. Join then
            ' puts one literal "&" back between the parts.
            For i As Integer = 0 To UBound(Teile)
                Teile(i) = Teile(i).Replace("&", "")
            Next
            Text = Join(Teile, "&")
        End If
        Return Text
    End Function
    ''' <summary>
    ''' Turns plain text with the dot-command lines and "~" codes listed below into RTF. Text that
    ''' already starts with "{\" is treated as RTF and returned unchanged.
    ''' </summary>
    Private Function ConvertToRTF(OriginalText As String, Optional OhneHeader As Boolean = False) As String
        Dim Txt As String, Pos As Integer, Teile() As String, Vorher As String
        Dim Neu As String = String.Empty, Steuer As String
        Dim xUL As Boolean, xFett As Boolean, xKursiv As Boolean, U As Integer, Breite As Integer
        Dim Wert As Double, Geändert As Integer
        Txt = OriginalText
        If Microsoft.VisualBasic.Left(UCase(Txt), 2) = "{\" Then
            ConvertToRTF = Txt
            Exit Function
        End If
        'Unterstützte Textformatierungen
        'Steuerzeilen (beginnen mit "."):
        '.LRn Linker Einzug (n * 144 Twips)
        '.RRn Rechter Einzug (n * 144 Twips)
        '.RAn Negativer Einzug der ersten Zeile (n * 144 Twips)
        '.ZE  Zentriert
        '.LB  Linksbündig
        '.RB  Rechtsbündig
        '.BS  Blocksatz
        '.TLn Tabulator bei n * 144 Twips
        '.PD  Absatzformat zurücksetzen
        'Steuerzeichen im Text:
        '~F Fett, ~U Unterstrichen, ~K oder ~I Kursiv (jeweils umschalten)
        '~B Schriftgröße umschalten
        '~S, ~E Grundschriftgröße wechseln
        '~Pn Schriftgröße aus n (240 / n)
        '~Cn Farbe n aus der Farbtabelle
        Txt = Replace(Txt, "\", "\\")
        ' Backslashes are escaped before braces. Otherwise the backslash added in "\{" would
        ' itself be doubled.
        Txt = Replace(Txt, "{", "\{")
        Txt = Replace(Txt, "}", "\}")
        Txt = Replace(Txt, Chr(9), "\tab ")
        ' The ~h and ~d codes are dropped before parsing, so they never reach the switch below.
        Txt = Replace(Txt, "~h", "")
        Txt = Replace(Txt, "~H", "")
        Txt = Replace(Txt, "~d", "")
        Txt = Replace(Txt, "~D", "")
        ' On an error, a message box is shown and Resume Next carries on with the next statement,
        ' so a partial result can still be returned.
        On Error GoTo L25
        Pos = 0
        Dim E As Double 'Einzug
        Dim p As Integer, P2 As Integer 'Position der Steuerzeichen (~), Länge der Zahl
        Dim b As Integer
        ' Breite is the base font size used for \fs. U is the multiplier, which is 1 or 2.
        Breite = 20
        U = 1
        Do While Len(Txt) > 0
            ' Each line ends at a CR, and an LF straight after it is skipped too. Pos stays 0 for
            ' the last line, which also decides below whether \par is written.
            Pos = InStr(Txt, vbCr) 'Zeilenumbruch prüfen
            If Pos > 0 Then
                Vorher = Left(Txt, Pos - 1) 'Zeile abtrennen
                Txt = Mid(Txt, Pos + 1)
                If Left(Txt, 1) = vbLf Then Txt = Mid(Txt, 2)
            Else
                Vorher = Txt
                Txt = ""
            End If
            'Steuerzeilen abfangen
            If Left(LTrim(Vorher), 1) = "." Then
                ' Element 0 is the text before the first dot and is skipped. One line can hold
                ' several commands, e.g. ".LR2.ZE" gives "\li288 \qc ". Control lines never add
                ' \par.
                Teile = Split(Vorher, ".")
                For b = 1 To UBound(Teile)
                    Teile(b) = UCase(Trim(Teile(b)))
                    Select Case Left(Teile(b), 2)
                        Case "LR"
                            E = Val(Mid(Teile(b), 3))
                            Neu = Neu & "\li" & CInt(E * 144).ToString & " "
                        Case "RR"
                            E = Val(Mid(Teile(b), 3))
                            Neu = Neu & "\ri" & CInt(E * 144).ToString & " "
                        Case "RA"
                            E = -Val(Mid(Teile(b), 3))
                            Neu = Neu & "\fi" & CInt(E * 144).ToString & " "
                        Case "ZE"
                            Neu = Neu & "\qc "
                        Case "LB"
                            Neu = Neu & "\ql "
                        Case "RB"
                            Neu = Neu & "\qr "
                        Case "BS"
                            Neu = Neu & "\ql\qj "
                        Case "TL"
                            ' The tab position must be a whole number, e.g. ".TL5" gives \tx720.
                            ' Other text raises an error, which goes to the handler.
                            p = CInt(Mid(Teile(b), 3))
                            Neu = Neu & "\tx" & CInt(p * 144).ToString & " "
                        Case "PD"
                            Neu = Neu & "\pard\plain\fs20 "
                    End Select
                Next
            Else
                'Steuerzeichen erkennen, umsetzen und weglassen
                p = 0
                Do
                    ' Each pass copies the text before the next "~" and drops the "~" with its
                    ' code letter. Unknown letters are removed without output.
                    p = InStr(Vorher, "~")
                    If p > 0 Then
                        Neu = Neu & Left(Vorher, p - 1)
                        Steuer = UCase(Mid(Vorher, p + 1, 1))
                        Vorher = Mid(Vorher, p + 2)
                        Select Case Steuer
                            Case "F"
                                xFett = Not xFett
                                If xFett Then Neu = Neu & "\b " Else Neu = Neu & "\b0 "
                            Case "U"
                                xUL = Not xUL
                                If xUL Then Neu = Neu & "\ul " Else Neu = Neu & "\ul0 "
                            Case "K", "I"
                                xKursiv = Not xKursiv
                                If xKursiv Then Neu = Neu & "\i " Else Neu = Neu & "\i0 "
                            Case "B"
                                ' This toggles U between 1 and 2. With Breite 20, the output
                                ' alternates between \fs40 and \fs20.
                                U = 3 - U
                                Neu = Neu & "\fs" & CStr(Breite * U) & " "
                            Case "S"
                                ' ~S and ~E only change Breite for the next \fs written. Used
                                ' twice in a row, they fall back to 24.
                                If Breite <> 14 Then Breite = 14 Else Breite = 24
                            Case "E"
                                If Breite <> 20 Then Breite = 20 Else Breite = 24
                            Case "P"
                                ' At most two characters are read as the number. For example,
                                ' "~P12" gives Breite = 240 / 12 = 20. Values of 1 or less, or 60
                                ' or more, leave Breite as it was, but \fs is still written.
                                Wert = HolZahlExt(Vorher, 1, P2, 2)
                                Vorher = Mid(Vorher, P2 + 1)
                                If Wert > 1 AndAlso Wert < 60 Then
                                    Breite = CInt(240.0R / Wert)
                                End If
                                Neu = Neu & "\fs" & CStr(Breite * U) & " "
                            Case "C"
                                ' Only one character after ~C is read as the color index into the
                                ' table in the header.
                                Geändert = IntVal(Left(Vorher, 1))
                                Vorher = Mid(Vorher, 2)
                                Neu = Neu & "\cf" & Geändert & " "
                        End Select
                    End If
                Loop While p > 0
                ' The rest of the line after the last "~" code is appended as it is.
                Neu = Neu & Vorher
                If Pos > 0 Then
                    Neu = Neu & "\par "
                End If
            End If
            If Pos = 0 Then Exit Do
        Loop
        If OhneHeader Then
            ' Without a header, only a paragraph group is returned, for inserting into existing
            ' RTF.
            Txt = "{\pard\plain\fs20 " & Neu & "}"
        Else
            Txt = "{\rtf1\ansi\deff0\deftab720\deflang1031{\fonttbl{\f0\fswiss Arial;}" &
                      "{\f1\fswiss MS Sans Serif;}{\f2\froman\fcharset2 Symbol;}" &
                      "{\f3\fmodern Courier New;}{\f4\froman Times New Roman;}}" &
                      "{\colortbl\red0\green0\blue0;\red255\green0\blue255;\red0\green255\blue255;\red128\green0\blue128;" &
                      "\red255\green255\blue0;\red255\green0\blue0;\red0\green255\blue0;}\pard\plain\fs20 " & Neu & "}"
        End If
        ConvertToRTF = Txt
        Exit Function
' Error handler for the whole conversion; see the On Error statement above.
L25:
        MsgBox("Fehler " & Err.Number & ": " & Err.Description, MsgBoxStyle.Critical, "ConvertToRTF")
        Resume Next
    End Function
    ''' <summary>
    ''' Reads a number starting at Position and returns its length in Laenge. It accepts digits
    ''' (codes 48 to 57), one "." or "," (46, 44), and a "-" (45) only as the first character. It
    ''' stops at any other character, at a second separator, or once MaxLaenge characters have been
    ''' read. For example, "12ab" gives Laenge 2 and 12.
    ''' </summary>
    Private Function HolZahlExt(ByRef Text As String, ByVal Position As Integer, ByRef Laenge As Integer, Optional MaxLaenge As Integer = Integer.MaxValue) As Double
        Dim Asc As Integer, Punkt As Boolean
        Laenge = 0
        Do While Position + Laenge <= Len(Text) AndAlso Laenge < MaxLaenge
            Asc = AscW(Mid(Text, Position + Laenge, 1))
            Select Case Asc
                Case 48 To 57
                    Laenge = Laenge + 1
                Case 46, 44
                    If Punkt Then
                        Exit Do
                    Else
                        Laenge = Laenge + 1
                        Punkt = True
                    End If
                Case 45
                    If Laenge = 0 Then
                        Laenge = Laenge + 1
                    Else
                        Exit Do
                    End If
                Case Else
                    Exit Do
            End Select
        Loop
        ' If nothing was read, Laenge is 0 and the function returns 0.
        If Laenge > 0 Then
            HolZahlExt = WSVal(Mid(Text, Position, Laenge))
        End If
    End Function

    Public Property TablePath As String
        Get
            ' An explicitly set path comes first. Next is the user folder, if it holds
            ' Tabelle.iom. Otherwise RuntimeDataDir is used.
            If Len(mTablePath) > 0 Then
                Return mTablePath
            ElseIf Exist(MakePath(clsCommon.UserDir, "Tabelle.iom")) Then
                Return clsCommon.UserDir
            Else
                Return RuntimeDataDir
            End If
        End Get
        Set(value As String)
            mTablePath = value
            ' Setting the path reloads the table from the new folder straight away.
            TableInit()
        End Set
    End Property

    Public Property TableStopped As Boolean
        Get
            ' While this is True, Table expands nothing and returns False, but the loaded entries
            ' stay in memory.
            Return mTableStopped
        End Get
        Set(value As Boolean)
            mTableStopped = value
        End Set
    End Property

    Public ReadOnly Property TableKuerzelLength As Integer
        Get
            ' Table and TableInit apply the same limit to inputs and keys.
            Return 4
        End Get
    End Property

#Region "Tabellen"

    ''' <summary>
    ''' Expands Eingabe in place and returns True if anything was replaced. First a shortcut of up
    ''' to TableKuerzelLength characters is looked up, with an exact, case-sensitive match. Then the
    ''' value, which may itself be the result of that lookup, is checked for a "#" code.
    ''' </summary>
    Public Function Table(ByRef Eingabe As String, Param As Integer) As Boolean
        Dim Found As Boolean = False, I As Integer, P As Integer
        Dim Datum As String
        ' A count of 0 or a vbNullChar input triggers a reload. A count of -1, meaning the file
        ' could not be opened, is left as it is, so the file is not searched for again.
        If Eingabe = vbNullChar OrElse mTableLength = 0 Then
            If mTableLength <> -1 Then
                mTableLength = 0
                TableInit()
            End If
        End If
        If mTableLength > 0 AndAlso Not mTableStopped Then
            If Len(Eingabe) = 0 Then
                Found = False
            Else
                If mTableLength > 0 AndAlso Len(Eingabe) <= TableKuerzelLength Then
                    For I = 1 To mTableLength
                        If mKuerzel(0, I) = Eingabe Then
                            Eingabe = mKuerzel(1, I)
                            Found = True
                            Exit For
                        End If
                    Next
                End If
                If ByteVal(Eingabe, 1) = 35 Then '"#": Datum/Zeit
                    Select Case ByteVal(Eingabe, 2)
                        Case 68, 100 '"D": Datum
                            ' The offset sign is found by adding the positions of "+" and "-".
                            ' With only one sign, the sum is that sign's position. For example,
                            ' "#D+3" gives P = 3, Mid returns "+3", and IntVal turns that into a
                            ' 3-day offset on the date derived from DA8.
                            P = InStr(Eingabe, "+") + InStr(Eingabe, "-")
                            If P > 0 Then
                                P = IntVal(Mid(Eingabe, P, 5))
                            End If
                            Datum = Kalenderday(JulianDay(DateTo6(DA8)) + P)
                            ' The third character picks the output form. A missing character, "8",
                            ' "+" or "-" all give the DateTo8 form.
                            Select Case ByteVal(Eingabe, 3)
                                Case 90, 122 '"Z": Datum mit Uhrzeit
                                    Eingabe = DateTo8(Datum) & " " & TI_
                                Case Is < 1, 56, 43, 45 'leer, "8", "+", "-"
                                    Eingabe = DateTo8(Datum)
                                Case 48 '"0"
                                    Eingabe = Datum
                                Case 54 '"6"
                                    Eingabe = DateTo8(Left(Datum, 4) & Right(Datum, 2))
                                Case 84, 116 '"T": Datum in Worten
                                    Eingabe = WordDate(Datum)
                                Case 87, 119 '"W": Wochentag und Datum in Worten
                                    Eingabe = DayName(Datum) & ", " & WordDate(Datum)
                            End Select
                        Case 90, 122 '"Z": Uhrzeit
                            Select Case ByteVal(Eingabe, 3)
                                Case Is < 1, 53
                                    Eingabe = TI_
                                Case 48
                                    Eingabe = Replace(TI_, Sep_Time, "")
                                Case 56
                                    Eingabe = TI_ & Sep_Time & Right(Now.ToString, 2)
                            End Select
                        Case 85, 117 '"U": UserName
                            Eingabe = gUserName
                    End Select
                    ' A "#" code counts as found only if the result no longer starts with "#".
                    ' Unknown codes are left as they are and return False.
                    If Found = False Then Found = ByteVal(Eingabe, 1) <> 35
                End If
            End If
        End If
        Return Found
    End Function
    ''' <summary>
    ''' Reads Tabelle.iom in pairs of lines, a key and then its replacement. Keys longer than
    ''' TableKuerzelLength are skipped, and an empty key line ends the loading.
    ''' </summary>
    Public Sub TableInit()
        Dim F As System.IO.StreamReader
        Dim K As String, W As String
        F = OpenRead(MakePath(TablePath, "Tabelle.iom"))
        ' -1 marks a missing or unreadable file, and Table then stops trying to reload.
        If F Is Nothing Then
            mTableLength = -1
        Else
            mTableLength = 0
            mKuerzel = Nothing
            ' Row 0 holds keys and row 1 holds values. Entries start at index 1, and the array
            ' grows by 25 slots whenever it is full.
            ReDim mKuerzel(1, 50)
            Dim KLen As Integer = 1
            Do While Not (KLen = 0 OrElse F.EndOfStream)
                K = F.ReadLine
                W = F.ReadLine
                KLen = Len(K)
                If KLen >= 1 AndAlso KLen <= TableKuerzelLength Then
                    Dim P As Integer = InStr(W, "^"), pp As Integer
                    Do While P > 0
                        pp = ByteVal(W, P + 1)
                        '"^" und folgendes Zeichen werden zum Steuerzeichen (Code - 64)
                        Select Case pp
                            Case 64 To 95     '"@" bis "_":
                                ' Caret notation: "^M" becomes Chr(77 - 64) = Chr(13). Characters
                                ' outside "@" to "_" after "^" are kept as they are.
                                W = Left(W, P - 1) & Chr(pp - 64) & Mid(W, P + 2)
                        End Select
                        P = InStr(P + 1, W, "^")
                    Loop
                    P = InStr(W, "~")
                    Do While P > 0
                        pp = ByteVal(W, P + 1)
                        Select Case pp
                            Case 48 To 57 '"0" bis "9":
                                '"~nnn" wird zu Chr(0) & Chr(nnn)
                                pp = IntVal(Mid(W, P + 1, 3))
                                Select Case pp
                                    Case 1 To FORMAT_MESSAGE_MAX_WIDTH_MASK
                                        W = Left(W, P - 1) & Chr(0) & Chr(pp) & Mid(W, P + 4)
                                End Select
                        End Select
                        P = InStr(P + 1, W, "~")
                    Loop
                    mTableLength = mTableLength + 1
                    If mTableLength > UBound(mKuerzel, 2) Then
                        ReDim Preserve mKuerzel(1, mTableLength + 25)
                    End If
                    ' Keys and values are trimmed when stored. Spaces around a key in the file
                    ' therefore do not stop it from matching.
                    mKuerzel(0, mTableLength) = Trim(K)
                    mKuerzel(1, mTableLength) = Trim(W)
                End If
            Loop
            F.Close()
        End If
    End Sub
#End Region

#Region "Farben & GUI"
    Public Function ColorFromOLE(Farbe As Integer) As Drawing.Color
        Return Drawing.ColorTranslator.FromOle(Farbe)
    End Function

    Public Function ColorToOLE(Farbe As Drawing.Color) As Integer
        Return Drawing.ColorTranslator.ToOle(Farbe)
    End Function

    ''' <summary>
    ''' Divides by the factor 1.95583 when ToEuro is True and multiplies by it otherwise, so the two
    ''' directions cancel each other out.
    ''' </summary>
    Public Function ConvertEuro(Wert As Double, ToEuro As Boolean) As Double
        If ToEuro Then
            Return Wert / 1.95583
        Else
            Return Wert * 1.95583
        End If
    End Function

    ''' <summary>
    ''' Only TextBox and ComboBox get the message, each with its own message code and wParam 1.
    ''' Other control types are ignored. Reading Ctl.Handle creates the window handle if it does not
    ''' exist yet.
    ''' </summary>
    Public Sub SetCuebanner(Ctl As Control, CueBannerText As String)
        Dim wParam As System.UIntPtr = New UIntPtr(&H1)
        Dim lParam As UInteger = &H1501
        If TypeOf Ctl Is TextBox OrElse TypeOf Ctl Is ComboBox Then
            If TypeOf Ctl Is ComboBox Then lParam = &H1703
            MS.API.NativeMethods.SendMessage(New HandleRef(Ctl, Ctl.Handle), lParam, wParam, CueBannerText)
        End If
    End Sub

    Public Sub FindReplace(Textbox As TextBoxBase)
        Dim FR As New FindReplaceDialog
        ' The dialog is only opened for a non-empty text box. Otherwise a message is shown and
        ' focus returns to the box.
        If Textbox.TextLength > 0 Then
            With FR
                .AutoReset = True
                .Show(Textbox)
            End With
        Else
            MsgBox("Es ist kein Text zum Durchsuchen vorhanden.", MsgBoxStyle.Information, "Suche")
            Textbox.Focus()
        End If
    End Sub

    ''' <summary>
    ''' Counts only the RadioButtons among the direct children, starting at 1, in the order of the
    ''' Controls collection. For example, with a Label followed by two RadioButtons, OptNummer 2
    ''' returns the third control. Zero, a negative number, or a number past the last button returns
    ''' Nothing.
    ''' </summary>
    Public Function FindOptBtnInGroup(OptParentCtrl As Control, OptNummer As Integer) As RadioButton
        Dim A As Integer, On_First As RadioButton = Nothing
        If OptParentCtrl IsNot Nothing AndAlso OptNummer > 0 Then
            If OptParentCtrl.Controls.Count > 0 Then
                For Each ctrl As Control In OptParentCtrl.Controls
                    If TypeOf (ctrl) Is RadioButton Then
                        A = A + 1
                        If A = OptNummer Then
                            On_First = DirectCast(ctrl, RadioButton)
                            Exit For
                        End If
                    End If
                Next
            End If
        End If
        Return On_First
    End Function

    ''' <summary>
    ''' Returns the first checked RadioButton among the direct children. Nested containers are not
    ''' searched, and Nothing is returned if none is checked.
    ''' </summary>
    Public Function FindOptionBtnCheckedInGroup(OptParentCtrl As Control) As RadioButton
        Dim A As RadioButton = Nothing
        If OptParentCtrl IsNot Nothing Then
            If OptParentCtrl.Controls.Count > 0 Then
                For Each ctrl As Control In OptParentCtrl.Controls
                    If TypeOf (ctrl) Is RadioButton Then
                        If DirectCast(ctrl, RadioButton).Checked Then
                            A = DirectCast(ctrl, RadioButton)
                            Exit For
                        End If
                    End If
                Next
            End If
        End If
        Return A
    End Function

    Public Function FindColor(ColorName As String) As Color
        Return Color.FromName(ColorName)
    End Function
#End Region

#Region "Swaps"
    ''' <summary>
    ''' The four overloads swap two variables by reference through a temporary copy.
    ''' </summary>
    Public Sub Swap(ByRef A As Double, ByRef B As Double)
        Dim C As Double = A
        A = B
        B = C
    End Sub
    Public Sub Swap(ByRef A As Integer, ByRef B As Integer)
        Dim C As Integer = A
        A = B
        B = C
    End Sub
    Public Sub Swap(ByRef A As String, ByRef B As String)
        Dim C As String = A
        A = B
        B = C
    End Sub
    Public Sub Swap(ByRef A As Boolean, ByRef B As Boolean)
        Dim C As Boolean = A
        A = B
        B = C
    End Sub

#End Region

    ''' <summary>
    ''' Caches the support folder once SupportDBPath has worked it out.
    ''' </summary>
    Private co As String
    Public ReadOnly Property SupportDBPath As String
        Get
            If Len(co) = 0 Then
                ' If ExistFolder finds the "*.DBD" pattern in the application folder, that folder
                ' is used. Otherwise the "Workshop" folder under Common Program Files is used.
                Dim Fix As String = MakePath(AppPath, "*.DBD")
                If ExistFolder(Fix) Then
                    co = AppPath
                Else
                    co = MakePath(GetFolderPath(Environment.SpecialFolder.CommonProgramFiles), "Workshop")
                    ' Only when running in the IDE, and only if that folder is missing, does the
                    ' lookup fall back to the x86 Common Program Files folder.
                    If WSStart.IstIde Then
                        If Not ExistFolder(co) Then co = MakePath(GetFolderPath(Environment.SpecialFolder.CommonProgramFilesX86), "Workshop")
                    End If
                End If
            End If
            Return co
        End Get
    End Property

End Module
