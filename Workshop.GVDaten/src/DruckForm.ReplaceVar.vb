' Resolves variable placeholders in a document text and offers printer helpers for font, colour
' and images. ReplaceVar calls FindVar again and again, each time from just past the last handled
' spot. It resolves each name from the passed collection, then by property lookup, then through
' ReplaceThisVar, and formats the value if an option follows a colon. It then splices the value
' into Text, in plain text or in RTF. The debtor number is module state that ReplaceVar sets on
' every call. The VarErsatz reader lives in static locals and is opened at most once per process
' unless opening fails.
Option Strict Off
Option Explicit On

Imports Workshop.WSRtmNet
Imports Workshop.WSRtmNet.Declarations
Imports Workshop.WSRtmNet.clsRtm
Imports Workshop.WSRtmNet.clsCommon

Partial Public Module DruckForm
    ''' <summary>
    ''' Origin for PrintGrafik: the offsets parsed from an image command are added to these two
    ''' values.
    ''' </summary>
    Private mStartPositionY As Double
    Private mStartPositionX As Double
    ''' <summary>
    ''' Set at the start of each ReplaceVar call and kept between calls.
    ''' </summary>
    Private mSchuldnerNummer As Integer

    ''' <summary>
    ''' Returns a leading «name» that is still in Text after replacement, upper-cased, and strips it
    ''' from Text. Text itself is rewritten in place.
    ''' </summary>
    Public Function ReplaceVar(ByRef Text As String, Optional ByVal Akte As DRAkte = Nothing, Optional ByVal CVars As Collection = Nothing, Optional ByVal AnAdresse As Integer = 0, Optional ByVal Abschluss As Boolean = Nothing, Optional ByVal ZustellAdresse As Adresse = Nothing, Optional ByVal RTFBox As RichTextBox = Nothing, Optional ByVal Na As clsNachricht = Nothing) As String
        Dim TSt As Integer
        Dim MainStart As Integer
        Dim MainLen As Integer

        Dim Target As String
        Dim VarOption As String
        Dim VarPropName As String
        Dim OK As Boolean
        Dim Fehler As Boolean
        Dim IstRTF As Boolean = Nothing
        Dim Verschachtelt As Boolean
        Dim RVB As String
        Dim RVA As String
        ' Static, so the reader and the failed-open flag survive across calls and nested calls.
        Static VarErsatzDB As WSDatareader
        Static NoVarErsatz As Boolean
        Dim ThisVarErsatz As Boolean
        Dim OldPosition() As Integer = Nothing
        Dim OldContent() As String = Nothing
        Dim OldCount As Integer
        Dim Selstart As Integer

100:    If Not RTFBox Is Nothing OrElse Verschachtelt Then
        Else
            ' Only plain calls are checked here: with an RTFBox, IstRTF stays False unless a later
            ' value turns the text into RTF.
            If isRTF(Text) Then
                IstRTF = True
                Text = ConvertRTFChars(Text)
            End If
        End If
        ' The debtor number must be fixed before any variable is resolved.
        getCurrentSchuldnerNummer(Akte, CVars)
120:    If VarErsatzDB Is Nothing Then
            ' Called on every ReplaceVar call while the reader is Nothing; NoVarErsatz inside
            ' stops repeated open attempts.
            GetVarErsatzDB(VarErsatzDB, NoVarErsatz, ThisVarErsatz)
        End If
140:    MainStart = 0
160:    '''********************************
        '''*** Suche die erste Variable ***
        '''********************************
170:    Do Until 1 = 0
            Fehler = False
            ''' Holt die Variable
            Target = FindVar(Text, MainStart + 1, MainLen, MainStart, Verschachtelt, IstRTF)
            ' Nested names are resolved first by a recursive call without RTFBox, so Target then
            ' holds the inner values.
            If Verschachtelt Then
                ReplaceVar(Target, Akte, CVars, AnAdresse, Abschluss, ZustellAdresse, , Na)
            End If
            ''' Ist keine Variable bekannt oder alle Variablen suchten wir gleich einen Feher und brechen ab.
180:        If MainLen <= 0 Then Exit Do
            ' A start was found but no end, so the closing delimiter is missing; the message shows
            ' about 100 characters around the start.
            If MainStart <= 0 Then
                MsgBoxPrint("Bei der Variablenersetzung hat sich ein Tippfehler eingeschlichen." & vbNewLine & vbNewLine _
                & "Bitte prüfen Sie den Text:" & vbNewLine _
                    & vbNewLine & "Fehlende schließende Klammer im Text:" & vbNewLine & _
                    If(MainLen > 5, Mid(Text, MainLen - 5, 100), Left(Text, 100)), WSMsgBoxButtons.OKOnly, wsIcons.eIcons.[ERROR], "Fehler bei der Variablenauflösung", False, False, True)
                Exit Do
            End If

            OK = False
            VarPropName = Nothing
            ''' Replace der anderen (Variblen) Variablen finden
            If Not VarErsatzDB Is Nothing Then
                If InstrAny(Target, """\;'", 1) = 0 Then
                End If
            End If
            ' "Name:Opt" is split at the first colon only, so "Datum:D" gives Target "Datum" and
            ' VarOption "D".
            TSt = InStr(Target, ":")
            If TSt > 0 Then
                VarOption = Trim(Mid(Target, TSt + 1))
                Target = Trim(Left(Target, TSt - 1))
            Else
                VarOption = vbNullString
            End If
            If Not CVars Is Nothing Then
                ' Keys are looked up upper-cased, so the collection is expected to hold upper-case
                ' keys.
                If CVars.Contains(Target) Then
                    VarPropName = CVars.Item(UCase(Target))

                    ' W appends CurrName to the value; D runs the value through DateTo8.
                    Select Case UCase(VarOption)
                        Case "W"
                            VarPropName = VarPropName & " " & CurrName
                        Case "D"
                            VarPropName = DateTo8(VarPropName)
                    End Select
                End If
            End If

            ' The parentheses pass VarPropName as a copy, so this call can only clear Target and
            ' set OK.
            replaceVarErsatz(CVars, Target, (VarPropName), OK, Fehler)
            If Len(VarPropName) = 0 Then
                VarPropName = GetVarByPropertyName(Target, CVars, Akte)
            End If
            ''' Variable hat bereits Inhalt, enthält einen Punkt oder ist eine Variablen-Funktion
            If Len(VarPropName) > 0 OrElse InStr(Target, ".") > 0 OrElse InStr(Target, "(") > 0 Then
                ' Values with a dot or a parenthesis count as handled even when empty, and the
                ' placeholder is replaced by whatever VarPropName holds.
                OK = True
                Target = vbNullString
            End If
            ' ReplaceThisVar decides OK alone whenever Target is still set, overriding what
            ' replaceVarErsatz set.
            If Len(Target) > 0 Then
                OK = ReplaceThisVar(Akte, Target, VarPropName, Abschluss, AnAdresse, ZustellAdresse)
            End If
            ''' Variblen gefunden die mit Inhalt hat, diesen Ersetzen
            If OK Then
                If Len(VarOption) > 0 Then VarPropName = FormatiereVar(VarPropName, VarOption)
                ' An RTF value has its escaped guillemets turned back into « and » so they survive
                ' as text.
                Dim rtf As Boolean = InStr(1, VarPropName, "{\rtf1", vbBinaryCompare) > 0
                If rtf Then
                    VarPropName = Replace(Replace(VarPropName, "\'ab", "«"), "\'bb", "»")
                End If
                ' In RTF text, plain line breaks must become \par or they would vanish.
                If IstRTF Then
                    If Not rtf Then
                        VarPropName = Replace(VarPropName, vbNewLine, "\par ")
                    End If 'Ansonsten werden im VarPropName noch \n angezeigt (siehe BDE Name)
                Else
                    If rtf Then
                        ' Plain text with an RTF value turns the whole text into RTF. The variable
                        ' is then searched again from position 1 because the conversion moves
                        ' every position.
                        ' Variables left unresolved before this one are counted and skipped in
                        ' the converted text.
                        Dim VorAnz As Integer = 0
                        ' Unresolved placeholders stay in Text, so they must be skipped again
                        ' after conversion. Example: «A» left unresolved before the current «B»
                        ' gives VorAnz 1, and one more FindVar reaches «B».
                        Dim SuchPos As Integer = 0
                        Dim SuchStart As Integer
                        Dim SuchEnde As Integer
                        Dim SuchVer As Boolean
                        ' Stops at the current variable, when nothing is found, or when the end
                        ' position no longer advances.
                        Do
                            FindVar(Text, SuchPos + 1, SuchStart, SuchEnde, SuchVer, IstRTF)
                            If SuchStart <= 0 OrElse SuchStart >= MainLen OrElse SuchEnde <= SuchPos Then Exit Do
                            VorAnz += 1
                            SuchPos = SuchEnde
                        Loop
                        Text = Replace(Replace(ConvertTextToRTF(Text), "\'ab", "«"), "\'bb", "»")
                        IstRTF = True
                        ' Positions are searched again from 1 because the conversion moved every
                        ' position.
                        Target = FindVar(Text, 1, MainLen, MainStart, Verschachtelt, IstRTF)
                        For VorNr As Integer = 1 To VorAnz
                            Target = FindVar(Text, MainStart + 1, MainLen, MainStart, Verschachtelt, IstRTF)
                        Next
                    End If
                End If
                ' MainLen holds the variable's start and MainStart its end, so RVB is the text
                ' before the placeholder and RVA is the value plus the text after it.
                RVB = Left(Text, MainLen - 1)
                RVA = VarPropName & Mid(Text, MainStart + 1)
                If IstRTF Then
                    If Len(RVA) > 0 Then
                        ' If the last backslash in RVB comes after its last space, RVB ends in a
                        ' control word. A space is then added so the value is not read as part of
                        ' it, e.g. "\b" plus "Max" would become "\bMax".
                        MainStart = InStrRev(RVB, "\")
                        If MainStart > 0 Then 'zulässig, da RVB immer < VorneText, der mit \ endet!
                            TSt = InStrRev(RVB, " ")
                            If TSt < MainStart Then RVA = " " & RVA
                        End If
                    End If
                End If
                ' With an RTFBox the result is the box's current text; without one it is simply
                ' RVB followed by RVA.
                Text = RTFTextVariablenersetzung(RTFBox, RVA, RVB)
                ' The next search starts one character after where the replaced placeholder began,
                ' so the inserted value is scanned too.
                MainStart = MainLen
            End If
        Loop
154:    makeOldTabStopsInvisible(Text, RTFBox, Na, MainLen, Selstart, OldCount, OldContent, OldPosition)
444:    If Left(LTrim(Text), 1) = "«" Then
            ' Example: "«brief» Hallo" sets MainLen to 7, returns "BRIEF" and leaves Text as
            ' "Hallo".
            Text = LTrim(Text)
            MainLen = InStr(Text, "»")
            If MainLen > 0 Then
                ReplaceVar = UCase(Mid(Text, 2, MainLen - 2))
                Text = Trim(Mid(Text, MainLen + 1))
            End If
        End If
        If ThisVarErsatz Then
        End If
        Exit Function


ErrorHandler:
        ' Error 5 drops the current value and marks Fehler; every handled error resumes at the
        ' next statement.
        Select Case Err().Number
            Case 5
                'Fehler mit getvariblenname
                VarPropName = Nothing
                Fehler = True
        End Select
        Resume Next
    End Function
    ''' <summary>
    ''' Outside the IDE, opens the VarErsatz table once. A failed open sets NoVarErsatz so it is
    ''' never tried again, and ThisVarErsatz marks that this call made the attempt.
    ''' </summary>
    Private Sub GetVarErsatzDB(ByRef VarErsatzDB As WSDatareader, ByRef NoVarErsatz As Boolean, ByRef ThisVarErsatz As Boolean)
        If Not WSStart.IstIde Then
            If VarErsatzDB Is Nothing Then
                If Not NoVarErsatz Then
                    VarErsatzDB = WSAllgemeinCode.OpenWorkshopMDB("Select * From VarErsatz", Nothing, "Variablenersetzung", Nothing, False, 0)
                    If VarErsatzDB Is Nothing Then
                        NoVarErsatz = True
                    End If

                    ThisVarErsatz = True
                End If
            End If
        End If
    End Sub
    ''' <summary>
    ''' An Akte wins. Otherwise SCHULDNERNUMMER from CVars is used, and a still-zero number falls
    ''' back to debtor 1. If the key is missing, the value left from an earlier call is kept.
    ''' </summary>
    Private Sub getCurrentSchuldnerNummer(ByVal Akte As DRAkte, ByVal CVars As Collection)
        If Not Akte Is Nothing Then
            mSchuldnerNummer = Akte.AktuellerSchuldner 'aktuellen Schuldner nehmen !
        Else
            If Not CVars Is Nothing Then
                If CVars.Contains("SCHULDNERNUMMER") Then mSchuldnerNummer = IntVal(CVars.Item("SCHULDNERNUMMER"))
            End If
            If mSchuldnerNummer = 0 Then mSchuldnerNummer = 1 'der erste Schuldner
        End If
    End Sub
    ''' <summary>
    ''' A key holding Nothing clears Var and sets OK. A key with a value copies it and sets OK only
    ''' when cFehler is False. A missing key with a non-null collection still sets OK, and a null
    ''' collection changes nothing.
    ''' </summary>
    Private Sub replaceVarErsatz(ByVal CVars As Collection, ByRef Var As String, ByRef ReplaceText As String, ByRef OK As Boolean, ByVal cFehler As Boolean)
        If CVars IsNot Nothing AndAlso CVars.Contains(Var) Then
            If CVars.Item(UCase(Var)) IsNot Nothing Then
                ReplaceText = CVars.Item(UCase(Var)).ToString
                If Not cFehler Then
                    OK = True
                    Var = vbNullString
                End If
            Else
                Var = vbNullString
                OK = True
            End If
        ElseIf Not CVars Is Nothing Then
            OK = True
        End If
    End Sub
    ''' <summary>
    ''' Walks every "^" in Text with X and leaves X at 0. Saved state goes to Na only when OldCount
    ''' is above zero.
    ''' </summary>
    Private Sub makeOldTabStopsInvisible(ByVal Text As String, ByVal RTFBox As RichTextBox, ByVal Na As clsNachricht, ByRef X As Integer, ByVal SelStart As Integer, ByVal OldCount As Integer,
                                          ByRef OldContent() As String, ByRef OldPosition() As Integer)
        If Not RTFBox Is Nothing Then
            With RTFBox
                X = 0
                Do
                    X = InStr(X + 1, Text, "^")
                    If X > 0 Then
                    End If
                Loop While X > 0
                If OldCount > 0 Then
                    Na?.SaveOldInfo(OldPosition, OldContent, SelStart)
                End If

            End With
        End If
    End Sub
    ''' <summary>
    ''' Hinten and Vorne are used only when no RTFBox is given.
    ''' </summary>
    Private Function RTFTextVariablenersetzung(ByVal RTFBox As RichTextBox, ByVal Hinten As String, ByVal Vorne As String) As String
        If Not RTFBox Is Nothing Then
            With RTFBox
                RTFTextVariablenersetzung = .Text
            End With
        Else
            RTFTextVariablenersetzung = Vorne & Hinten
        End If
    End Function
    ''' <summary>
    ''' Takes the text after the first colon as font name. Any "C:" in that rest goes to
    ''' SetPrintColor first. Both helpers strip one prefix per call, so their mutual calls end.
    ''' </summary>
    Private Sub SetPrintFontName(ByVal Drucker As Druck, ByVal A As String)
        Dim ns As Integer
        Dim F As String = String.Empty

        'Drucker ist nicht leer, also den FontNamen aus dem Formular verwenden
        If Len(A) > 0 Then
            If Not Drucker Is Nothing Then
                ns = InStr(A, ":")
                If ns > 0 Then F = Mid(A, ns + 1)
                'normalen FontName ?
                A = Mid(A, ns + 1)
                '*** Farbe übergeben ***
                If Len(A) > 0 Then
                    ' The colour is applied before the font name is set.
                    If InStr(A, "C:") > 0 Then SetPrintColor(Drucker, A)
                End If
                'Jetzt den FontNamen
                If Len(F) > 0 Then
                    Drucker.FontName = F
                End If
            End If
        End If
    End Sub
    ''' <summary>
    ''' With no colon, Farbe stays 0 and the colour becomes opaque black.
    ''' </summary>
    Private Sub SetPrintColor(ByVal drucker As Druck, ByVal a As String)
        Dim edt As Integer
        Dim Farbe As Integer
        If Len(a) > 0 Then
            If Not drucker Is Nothing Then
                edt = InStr(a, ":")
                If edt > 0 Then
                    ' Example: "C:255" gives 255, which FromArgb reads as blue; alpha is then
                    ' forced to 255 so it prints opaque.
                    Farbe = IntVal(Mid(a, edt + 1))
                    a = Mid(a, edt + 1)
                End If
                '*** Farbe übergeben ***
                drucker.ForeColor = System.Drawing.Color.FromArgb(255, System.Drawing.Color.FromArgb(Farbe))
                If Len(a) > 0 Then 'Gibt es noch was zu erledigen ?
                    If InStr(a, "F:") > 0 Then SetPrintFontName(drucker, a)
                End If
            End If
        End If

    End Sub
    ''' <summary>
    ''' Expects "key:x|y|name" or "key:x|y|dx|dy|name"; the file name is always the last part.
    ''' </summary>
    Private Sub PrintGrafik(ByVal Drucker As Druck, ByRef A As String)
        Dim ef As Double
        Dim GrX As Double
        Dim GrY As Double
        Dim GrDx As Double
        Dim GrDy As Double
        Dim GrName As String
        Dim Gr() As String
        Dim Img As System.Drawing.Image
        If Not Drucker Is Nothing Then
            If Len(A) > 0 Then
                ef = InStr(A, ":")
                If ef > 0 Then
                    Gr = Split(Mid(A, IntVal(ef + 1)), "|")
                    If IsBound(Gr) Then
                        ' Fewer than three parts draws nothing.
                        If UBound(Gr) >= 2 Then
                            GrX = WSVal(Gr(0))
                            GrY = WSVal(Gr(1))
                            GrName = Gr(UBound(Gr))
                            ' Size is read only with exactly five parts; otherwise GrDx and GrDy
                            ' stay 0.
                            If UBound(Gr) = 4 Then
                                GrDx = WSVal(Gr(2))
                                GrDy = WSVal(Gr(3))
                            End If
                            If Exist(GrName) Then
                                ' A file that cannot be loaded leaves Img as Nothing, and nothing
                                ' is printed. The print job draws the image later and keeps it, so it
                                ' is read from memory and the file is not locked.
                                On Error Resume Next
                                Img = Drawing.Image.FromStream(New System.IO.MemoryStream(System.IO.File.ReadAllBytes(GrName)))
                                If Not Img Is Nothing Then
                                End If
                                On Error GoTo 0
                                If Not Img Is Nothing Then
                                    ' Offsets are added to the module's start positions before
                                    ' drawing.
                                    Drucker.PlayGrafik(Img, mStartPositionY + GrX, mStartPositionX + GrY, GrDx, GrDy, 300, 0)
                                End If
                            End If
                        End If
                    End If
                End If
            End If
        End If
    End Sub
End Module
