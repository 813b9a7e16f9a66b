' Parses positioned print commands from a form's command strings and sends them to a Druck printer
' object: lines, rectangles, text, rotated text, text blocks, tab positions and includes. Setzen
' reads the string field by field into module-level fields, then picks the drawing call by
' procedure name. Text containing ~R, ~L or ~K markers is split into pieces, and Setzen draws them
' by calling itself with Rechteck, Linie and Text strings it builds. Because every recursion level
' writes the same module fields, the caller saves and restores offsets, size and attribute around
' those calls. FunctionErsetzen unwraps a NAME(...) expression and flags BETRAG through
' mUseDouble.
Option Explicit On

Imports System.Math
Imports Workshop.WSRtmNet
Imports Workshop.WSRtmNet.clsRtm
Imports Workshop.WSRtmNet.clsCommon
Imports System.Drawing

Partial Module DruckForm
#Region "Deklaration privater Variablen"

    ''' <summary>
    ''' Fallback text size used when a parsed size or thickness field is 0; it is itself set to 10
    ''' the first time that fallback is needed while it is still 0.
    ''' </summary>
    Private mFontSize As Integer
    ''' <summary>
    ''' Added to every signed (+/-) coordinate after the start position. Setzen sets it to minus
    ''' mStartPositionX around its own recursive calls, so that a signed value it has formatted is
    ''' read back as that absolute value.
    ''' </summary>
    Private mOffsetX As Double
    ''' <summary>
    ''' Y counterpart of mOffsetX, overridden and restored in the same places.
    ''' </summary>
    Private mOffsetY As Double
    ''' <summary>
    ''' Set to True only by FunctionErsetzen when the function name is BETRAG; nothing in this
    ''' module sets it back.
    ''' </summary>
    Private mUseDouble As Boolean
    'für rekursive Funktion:setzen
    Private mPosition As Integer
    ''' <summary>
    ''' Rotation passed to Drucker.mm. It is reset to -1 at the start of every Setzen call and only
    ''' overwritten by the third field of a Winkel string.
    ''' </summary>
    Private mWGrad As Integer
    ''' <summary>
    ''' Parsed start and end coordinates. Linie and Rechteck use all four; Text, Winkel, Setztext
    ''' and Include use only the start pair.
    ''' </summary>
    Private mYStart As Double
    Private mXStart As Double
    Private mYEnd As Double
    Private mXEnd As Double
    ''' <summary>
    ''' Holds the text size for Text, Setztext and Winkel, but the line thickness for Linie and
    ''' Rechteck. This is why the marker code saves and restores it around its recursive Rechteck
    ''' call.
    ''' </summary>
    Private mDicke As Integer
    Private mAttr As Integer
    ''' <summary>
    ''' Working text. It holds the unparsed tail of the command, then any CALC result, then what
    ''' ReplaceVar and the drawing calls receive; recursive calls overwrite it.
    ''' </summary>
    Private mThisText As String
    ''' <summary>
    ''' Index of the last Posi element filled by Position. Startposition resets it to 0, so the next
    ''' Position writes Posi(1), and neither procedure writes Posi(0).
    ''' </summary>
    Private mP As Integer
    Private mTextbreite As Integer
    ''' <summary>
    ''' Line spacing for Setztext; 0 means SetzTextMM is called without a spacing argument.
    ''' </summary>
    Private mZeilenAbstand As Double
    ''' <summary>
    ''' When True, a CALC result gets " «C»" appended, even when the result was cleared because it
    ''' was not positive.
    ''' </summary>
    Private mMitWaehrung As Boolean

#End Region
#Region "Setzen"
    ''' <summary>
    ''' Reads Zeichenfolge in a loop whose counter L runs up to 5, then draws on Drucker unless it
    ''' is Nothing. Field layout by procedure: Linie/Rechteck = one skipped character, Y1, X1, Y2,
    ''' X2, thickness. Text = Y, X, size, attribute, text. Winkel = skipped character, Y, X, angle,
    ''' size, attribute, text. Setztext = skipped character, Y, X, size, attribute, width, line
    ''' spacing, text. Include = skipped character, Y, X, text. Position/Startposition = skipped
    ''' character and one value written into Posi.
    ''' </summary>
    Private Sub Setzen(ByVal Drucker As Druck,
                       ByVal Nachricht As clsNachricht,
                       ByVal Zeichenfolge As String, ByVal Prozedur As String,
                       ByRef Posi() As Integer,
                       ByVal PrtTyp As String,
                       Optional ByVal Akte As DRAkte = Nothing,
                       Optional ByVal AnAdresse As Integer = 0,
                       Optional ByVal Abschluss As Boolean = False,
                       Optional ByVal ZustellAdresse As Adresse = Nothing,
                       Optional ByVal PrtName As String = Nothing)
        Dim Kasten As Double
        Dim ThisNextChar As Integer
        Dim L As Integer
        Dim p As Integer
        Dim Sign As String
        Dim Befehl As String
        Dim ss As Integer
        Dim yTxt As String
        Dim xTxt As String
        Dim Dicke As Integer
        Dim Attr As Integer
        Dim yStart As Double
        Dim xStart As Double
        Dim Texts() As String
        Dim i As Integer
        Dim Breite As Double
        Dim AltOffsetX As Double
        Dim AltOffsetY As Double
        Dim lp As Integer
        Dim Marker() As String
        Dim isRahmen As Boolean
        Dim isK As Boolean

        '---------------------------------------------------------------------------
        ' setzen
        '
        ' Zweck:    Ermittelt die Daten der Zeichenfolge für die verschiedenen
        '           Prozeduren eines Formulars und zeichnet ggf. die Variablen
        '---------------------------------------------------------------------------
        Select Case Prozedur
            ' These procedures' strings start with one command character, so parsing begins at
            ' character 2. Text strings, such as those built by the marker code below, start
            ' directly with the Y field.
            Case "Linie", "Rechteck", "Winkel", "Position", "Startposition", "Include", "Setztext"
                mPosition = 2 'die Lage im Text
            Case Else
                mPosition = 1
        End Select

        'maximal 4 parameter: Start (X | Y) - Ende (X | Y)
        L = 0
        ' p is the number of characters read per field: 3 normally, 5 when the field has a decimal
        ' point. ThisNextChar holds the 2 extra characters to skip in that case and is cleared
        ' after every field.
        p = 3
        mWGrad = -1
        Do
            L = L + 1
            ' Position and Startposition skip the coordinate passes and go straight to the final
            ' pass.
            If Prozedur = "Position" OrElse Prozedur = "Startposition" Then L = 5 ' Sonderfall: nur 1 Durchgang
            If Not L = 5 Then
                ' A leading + makes the field relative: start position plus value plus offset.
                ' Example: "+012.5" gives Mid(..., 4) = "012.", which ends in ".", so p = 5 reads
                ' 12.5 and mPosition moves on by 4 + 2 = 6. "+0123" reads 12 and moves on by 4.
                If Mid(Zeichenfolge, mPosition, 1) = "+" Then ' Koordinaten vermerken und mPosition weitersetzen
                    If Mid(Zeichenfolge, mPosition + 1, 4) Like "*." Then ' falls Kommazahl, soll Anzahl der Stellen aufaddiert werden
                        p = (6 - 1)
                        ThisNextChar = (3 - 1)
                    Else
                        p = 3
                    End If
                    Select Case L
                        Case 1
                            mYStart = mStartPositionY + Val(Mid(Zeichenfolge, mPosition + 1, p)) + mOffsetY
                        Case 2
                            mXStart = mStartPositionX + Val(Mid(Zeichenfolge, mPosition + 1, p)) + mOffsetX
                            ' Include has only a start pair, so setting L to 4 makes the next pass
                            ' the final one.
                            If Prozedur = "Include" Then L = 4
                        Case 3
                            mYEnd = mStartPositionY + Val(Mid(Zeichenfolge, mPosition + 1, p)) + mOffsetY
                        Case 4
                            mXEnd = mStartPositionX + Val(Mid(Zeichenfolge, mPosition + 1, p)) + mOffsetX
                    End Select
                    mPosition = mPosition + (4 + ThisNextChar)
                    ThisNextChar = 0
                    p = 3

                ElseIf Mid(Zeichenfolge, mPosition, 1) = "-" Then            ' Koordinaten vermerken und mPosition weitersetzen
                    If Mid(Zeichenfolge, mPosition + 1, 4) Like "*." Then ' falls Kommazahl, soll Anzahl der Stellen aufaddiert werden
                        p = (6 - 1)
                        ThisNextChar = (3 - 1)
                    Else
                        p = 3
                    End If
                    Select Case L
                        Case 1
                            mYStart = mStartPositionY - Val(Mid(Zeichenfolge, mPosition + 1, p)) + mOffsetY
                        Case 2
                            mXStart = mStartPositionX - Val(Mid(Zeichenfolge, mPosition + 1, p)) + mOffsetX
                            If Prozedur = "Include" Then L = 4
                        Case 3
                            mYEnd = mStartPositionY - Val(Mid(Zeichenfolge, mPosition + 1, p)) + mOffsetY
                        Case 4
                            mXEnd = mStartPositionX - Val(Mid(Zeichenfolge, mPosition + 1, p)) + mOffsetX
                    End Select
                    mPosition = mPosition + (4 + ThisNextChar)
                    ThisNextChar = 0
                    p = 3
                Else

                    ' absolute Werte

                    If (Prozedur <> "Text" And Prozedur <> "Winkel") Or Prozedur = "Setztext" Then
                        ' Reached only for procedures other than Text and Winkel (Setztext
                        ' included). Text and Winkel always read 3 characters per unsigned field.
                        ' The test looks at the four characters after the first one of the field.
                        If Mid(Zeichenfolge, mPosition + 1, 4) Like "*." Then ' falls Kommazahl, soll Anzahl der Stellen aufaddiert werden
                            p = (6 - 1)
                            ThisNextChar = (3 - 1)
                        Else
                            p = 3
                        End If
                    End If

                    Select Case L
                        Case 1
                            ' An absolute Y or X also becomes the new start position, so later
                            ' signed fields in this string and in following strings are measured
                            ' from it.
                            mYStart = Val(Mid(Zeichenfolge, mPosition, p))
                            mStartPositionY = mYStart
                        Case 2
                            mXStart = Val(Mid(Zeichenfolge, mPosition, p))
                            mStartPositionX = mXStart
                        Case 3
                            ' The third field means different things per procedure. For Text and
                            ' Setztext it is the size, and 0 falls back to mFontSize (10 if
                            ' unset). For Winkel it is the angle; for all others it is the end Y.
                            If Prozedur = "Text" OrElse Prozedur = "Setztext" Then
                                mDicke = IntVal(Mid(Zeichenfolge, mPosition, p))
                                If mDicke = 0 Then
                                    If mFontSize = 0 Then
                                        mFontSize = 10
                                    End If
                                    mDicke = mFontSize
                                End If
                            ElseIf Prozedur = "Winkel" Then
                                mWGrad = IntVal(Mid(Zeichenfolge, mPosition, p))
                            Else
                                mYEnd = Val(Mid(Zeichenfolge, mPosition, p))
                            End If
                        Case 4 ' für text
                            ' The fourth field is the attribute for Text and Setztext, the size
                            ' for Winkel (same 0 fallback), and the end X otherwise.
                            If Prozedur = "Text" OrElse Prozedur = "Setztext" Then
                                mAttr = IntVal(Mid(Zeichenfolge, mPosition, p))
                            ElseIf Prozedur = "Winkel" Then
                                mDicke = IntVal(Mid(Zeichenfolge, mPosition, p))
                                If mDicke = 0 Then
                                    If mFontSize = 0 Then
                                        mFontSize = 10
                                    End If
                                    mDicke = mFontSize
                                End If
                            Else
                                mXEnd = Val(Mid(Zeichenfolge, mPosition, p))
                            End If
                    End Select
                    ' Unsigned fields have no sign character, so the step is 3 (or 5 with a
                    ' decimal point) instead of 4.
                    mPosition = mPosition + (3 + ThisNextChar)
                    ThisNextChar = 0
                    p = 3

                End If ' Operatoren + - 
            Else
                ' Final pass (L = 5): what follows the fixed fields depends on the procedure, and
                ' mPosition is not advanced here for Setztext, Linie or Rechteck.
                If Prozedur <> "Text" AndAlso Prozedur <> "Winkel" AndAlso Prozedur <> "Position" AndAlso Prozedur <> "Startposition" AndAlso Prozedur <> "Include" Then
                    If Mid(Zeichenfolge, mPosition + 1, 4) Like "*." Then ' falls Kommazahl, soll Anzahl der Stellen aufaddiert werden
                        p = (6 - 1)
                        ThisNextChar = (3 - 1)
                    Else
                        p = 3
                    End If
                End If

                ' Text and Include keep the rest of the string as text. If it contains box
                ' markers, each piece is laid out left to right through recursive Setzen calls.
                If Prozedur = "Text" OrElse Prozedur = "Include" Then
                    ' Lower-case ~k, ~r and ~l are upper-cased first, so the markers are found in
                    ' either case.
                    mThisText = Mid(Replace(Replace(Replace(Zeichenfolge, "~k", "~K"), "~r", "~R"), "~l", "~L"), mPosition)
                    Marker = Split("~R|~L|~K", "|")
                    ' Each marker type present gets its own pass in the order ~R, ~L, ~K, and each
                    ' pass splits the whole text on that marker.
                    For lp = 0 To UBound(Marker)
                        ss = InStr(mThisText, Marker(lp))
                        If ss > 0 Then
                            ' ~K counts as a frame and also gets the extra lines drawn below; ~R
                            ' gives a frame, ~L a line.
                            isK = UCase(Marker(lp)) = "~K"
                            If isK Then
                                isRahmen = True
                            Else
                                isRahmen = UCase(Marker(lp)) = "~R"
                            End If
                            ' Local copies are needed because the recursive calls overwrite
                            ' mYStart and mXStart; xStart then advances piece by piece.
                            yStart = mYStart
                            xStart = mXStart
                            Texts = Split(mThisText, Marker(lp))
                            If IsBound(Texts) Then
                                For i = 0 To UBound(Texts)
                                    If Len(Texts(i)) > 0 Then
                                        Befehl = Nothing
                                        ' A piece whose first byte is an ASCII digit ("0" to "9")
                                        ' begins with a box size Kasten. Kasten is cut off the
                                        ' front, and the piece gets an R or L command drawn before
                                        ' its text.
                                        ss = ByteVal(Texts(i), 1)
                                        If ss >= 48 AndAlso ss < 58 Then
                                            Kasten = IntVal(Texts(i))
                                            Texts(i) = Mid(Texts(i), Len(CStr(Kasten)) + 1)
                                            Runden(0, Kasten, Nothing)
                                            If isRahmen Then
                                                Befehl = "R"
                                            Else
                                                Befehl = "L"
                                            End If
                                        End If
                                        If isRahmen Then
                                            ' Coordinates are formatted as signed fields: "+#000"
                                            ' turns 62 into "+062", and "#000" keeps the minus of
                                            ' a negative value, e.g. -5 gives "-005". The
                                            ' recursive call therefore parses them through its +
                                            ' or - branch. For frames the first corner is Kasten
                                            ' above yStart.
                                            If yStart >= 0 Then
                                                yTxt = Format(yStart - Kasten, "+#000")
                                            Else
                                                yTxt = Format(yStart - Kasten, "#000")
                                            End If
                                            If xStart >= 0 Then
                                                xTxt = Format(xStart, "+#000")
                                            Else
                                                xTxt = Format(xStart, "#000")
                                            End If
                                        Else
                                            If yStart >= 0 Then
                                                yTxt = Format(yStart, "+#000")
                                            Else
                                                yTxt = Format(yStart, "#000")
                                            End If
                                            If xStart >= 0 Then
                                                xTxt = Format(xStart, "+#000")
                                            Else
                                                xTxt = Format(xStart, "#000")
                                            End If
                                        End If
                                        ' Befehl is set only for pieces with a leading size; other
                                        ' pieces go to the Else branch and are just placed as
                                        ' text.
                                        If Len(Befehl) > 0 Then
                                            Befehl = Befehl & yTxt & xTxt
                                            ' The second corner is added, then thickness "010".
                                            ' Example with yStart 62, xStart 20, Kasten 5: a frame
                                            ' becomes "R+057+020+062+025010" (a Kasten-sized
                                            ' square), while ~L becomes "L+062+020+062+025010"
                                            ' (same Y at both ends).
                                            If isRahmen Then
                                                If yStart - Kasten >= 0 Then
                                                    yTxt = Format(yStart, "+#000")
                                                Else
                                                    yTxt = Format(yStart, "#000")
                                                End If
                                                If xStart + Kasten >= 0 Then
                                                    xTxt = Format(xStart + Kasten, "+#000")
                                                Else
                                                    xTxt = Format(xStart + Kasten, "#000")
                                                End If
                                            Else
                                                yTxt = Format(yStart, "+#000")
                                                xTxt = Format(xStart + Kasten, "#000")
                                            End If
                                            Befehl = Befehl & yTxt & xTxt & "010"
                                            ' Parsing the Rechteck string writes its thickness
                                            ' into mDicke and its corners into the shared fields,
                                            ' so size, attribute and offsets are saved here and
                                            ' restored after the calls.
                                            Dicke = mDicke
                                            Attr = mAttr
                                            AltOffsetX = mOffsetX
                                            AltOffsetY = mOffsetY
                                            ' With the offset set to minus the start position, a
                                            ' field "+062" parses as mStartPositionY + 62 -
                                            ' mStartPositionY = 62, so the formatted values act as
                                            ' absolute coordinates.
                                            mOffsetX = -mStartPositionX
                                            mOffsetY = -mStartPositionY
                                            ' Both R and L commands are drawn through the Rechteck
                                            ' procedure; their leading letter is simply the
                                            ' character Rechteck skips.
                                            Setzen(Drucker, Nachricht, Befehl, "Rechteck", Posi, PrtTyp)
                                            If isK Then
                                                ' For ~K the frame command loses its first character
                                                ' and its last three ("010"), gets a leading L and
                                                ' thickness "030", and is drawn as a line between
                                                ' the frame's two corners. The second Linie call
                                                ' rebuilds a line from (yStart - Kasten, xStart) to
                                                ' (yStart, xStart + Kasten).
                                                Befehl = "L" & Mid(Befehl, 2, Len(Befehl) - 4) & "030"
                                                Setzen(Drucker, Nachricht, Befehl, "Linie", Posi, PrtTyp)
                                                If yStart > 0 Then
                                                    yTxt = Format(yStart - Kasten, "+#000")
                                                Else
                                                    yTxt = Format(yStart - Kasten, "#000")
                                                End If
                                                If xStart > 0 Then
                                                    xTxt = Format(xStart, "+#000")
                                                Else
                                                    xTxt = Format(xStart, "#000")
                                                End If
                                                Befehl = "L" & yTxt & xTxt
                                                If yStart > 0 Then
                                                    yTxt = Format(yStart, "+#000")
                                                Else
                                                    yTxt = Format(yStart, "#000")
                                                End If
                                                If xStart > 0 Then
                                                    xTxt = Format(xStart + Kasten, "+#000")
                                                Else
                                                    xTxt = Format(xStart + Kasten, "#000")
                                                End If
                                                Befehl = Befehl & yTxt & xTxt & "030"
                                                Setzen(Drucker, Nachricht, Befehl, "Linie", Posi, PrtTyp)
                                            End If
                                            mDicke = Dicke
                                            mAttr = Attr
                                            mOffsetX = AltOffsetX
                                            mOffsetY = AltOffsetY
                                            ' The text after a box starts one unit to its right,
                                            ' at xStart + Kasten + 1.
                                            xStart = xStart + Kasten + 1
                                            If yStart >= 0 Then
                                                yTxt = Format(yStart, "+#000")
                                            Else
                                                yTxt = Format(yStart, "#000")
                                            End If
                                            If xStart >= 0 Then
                                                xTxt = Format(xStart, "+#000")
                                            Else
                                                xTxt = Format(xStart, "#000")
                                            End If
                                            AltOffsetX = mOffsetX
                                            AltOffsetY = mOffsetY
                                            mOffsetX = -mStartPositionX
                                            mOffsetY = -mStartPositionY
                                            ' A Text string has no leading command character: Y,
                                            ' X, three-digit size, three-digit attribute, then the
                                            ' piece itself.
                                            mThisText = yTxt & xTxt & Format(mDicke, "#000") & Format(mAttr, "#000") & Texts(i)
                                            Setzen(Drucker, Nachricht, mThisText, "Text", Posi, PrtTyp, Akte, AnAdresse, Abschluss, ZustellAdresse, PrtName)
                                            mOffsetX = AltOffsetX
                                            mOffsetY = AltOffsetY
                                            ReplaceVar(mThisText, Akte, Nothing, 0, False, Nothing, Nothing, Nothing)
                                            ' The drawn piece's width, rounded by Runden, advances
                                            ' xStart so the next piece follows on the same line.
                                            Breite = Drucker.TextWidth(mThisText)
                                            Runden(0, Breite, Nothing)
                                            xStart = xStart + Breite
                                        Else
                                            ' A piece without a leading size is placed at the
                                            ' current anchor the same way, with the same offset
                                            ' override and width advance.
                                            AltOffsetX = mOffsetX
                                            AltOffsetY = mOffsetY
                                            mOffsetX = -mStartPositionX
                                            mOffsetY = -mStartPositionY
                                            mThisText = yTxt & xTxt & Format(mDicke, "#000") & Format(mAttr, "#000") & Texts(i)
                                            Setzen(Drucker, Nachricht, mThisText, "Text", Posi, PrtTyp, Akte, AnAdresse, Abschluss, ZustellAdresse, PrtName)
                                            mOffsetX = AltOffsetX
                                            mOffsetY = AltOffsetY
                                            ReplaceVar(mThisText, Akte, Nothing, 0, False, Nothing, Nothing, Nothing)
                                            Breite = Drucker.TextWidth(mThisText)
                                            Runden(0, Breite, Nothing)
                                            xStart = xStart + Breite
                                        End If
                                    End If
                                Next
                            End If
                        End If
                    Next
                ElseIf Prozedur = "Winkel" Then
                    ' For Winkel the fifth field is the attribute; everything after it is the text
                    ' drawn at angle mWGrad.
                    mAttr = IntVal(Mid(Zeichenfolge, mPosition, p))
                    mPosition = mPosition + (3 + ThisNextChar)
                    ThisNextChar = 0
                    p = 3
                    mThisText = Mid(Zeichenfolge, mPosition)
                ElseIf Prozedur = "Position" Then
                    ' Each Position string adds one X tab stop to Posi, relative to
                    ' mStartPositionX when signed. When Posi is already full, mP wraps to 0 and
                    ' the value is dropped. Unsigned values are read from the character after
                    ' mPosition.
                    If Mid(Zeichenfolge, mPosition, 1) = "+" Then
                        If Mid(Zeichenfolge, mPosition + 1, 4) Like "*." Then
                            p = 5
                        Else
                            p = 3
                        End If
                        mP = mP + 1
                        If Not mP > UBound(Posi) Then
                            Posi(mP) = CInt(mStartPositionX + IntVal(Mid(Zeichenfolge, mPosition + 1, p)))
                        Else
                            mP = 0
                        End If
                    ElseIf Mid(Zeichenfolge, mPosition, 1) = "-" Then
                        If Mid(Zeichenfolge, mPosition + 1, 4) Like "*." Then
                            p = 5
                        Else
                            p = 3
                        End If
                        mP = mP + 1
                        If Not mP > UBound(Posi) Then
                            Posi(mP) = CInt(mStartPositionX - IntVal(Mid(Zeichenfolge, mPosition + 1, p)))
                        Else
                            mP = 0
                        End If
                    Else
                        If Mid(Zeichenfolge, mPosition + 1, 4) Like "*." Then
                            p = 5
                        Else
                            p = 3
                        End If
                        mP = mP + 1
                        If Not mP > UBound(Posi) Then
                            Posi(mP) = IntVal(Mid(Zeichenfolge, mPosition + 1, p))
                        Else
                            mP = 0
                        End If
                    End If
                ElseIf Prozedur = "Startposition" Then
                    ' Startposition stores a Y value in the last element of Posi and resets mP, so
                    ' the next Position fills Posi(1) again.
                    If Mid(Zeichenfolge, mPosition, 1) = "+" Then
                        If Mid(Zeichenfolge, mPosition + 1, 4) Like "*." Then
                            p = 5
                        Else
                            p = 3
                        End If
                        Posi(UBound(Posi)) = CInt(mStartPositionY + IntVal(Mid(Zeichenfolge, mPosition + 1, p)))
                    ElseIf Mid(Zeichenfolge, mPosition, 1) = "-" Then
                        If Mid(Zeichenfolge, mPosition + 1, 4) Like "*." Then
                            p = 5
                        Else
                            p = 3
                        End If
                        Posi(UBound(Posi)) = CInt(mStartPositionY - IntVal(Mid(Zeichenfolge, mPosition + 1, p)))
                    Else
                        If Mid(Zeichenfolge, mPosition + 1, 4) Like "*." Then
                            p = 5
                        Else
                            p = 3
                        End If
                        Posi(UBound(Posi)) = IntVal(Mid(Zeichenfolge, mPosition + 1, p))
                    End If
                    mP = 0
                Else
                    ' For Setztext the fifth field is the block width. Linie and Rechteck read a
                    ' line thickness here, where 0 falls back to mFontSize.
                    If Prozedur = "Setztext" Then
                        mTextbreite = IntVal(Mid(Zeichenfolge, mPosition, p))
                    Else
                        mDicke = IntVal(Mid(Zeichenfolge, mPosition, p))
                        If mDicke = 0 Then
                            If mFontSize = 0 Then
                                mFontSize = 10
                            End If
                            mDicke = mFontSize
                        End If
                    End If
                End If
            End If
        Loop Until L = 5

        '---------------------------------------------------------------------------vorerst mal
        If Not Drucker Is Nothing Then
            ' Nothing is drawn without a printer object, but the fields parsed above are still
            ' set. Procedure names are compared case-insensitively.
            Select Case UCase(Prozedur)

                Case "INCLUDE"
                    ' Include hands the start position and the remaining text to
                    ' HoleIncludeBaustein.
                    HoleIncludeBaustein(Drucker, mYStart, mXStart, mThisText, Akte,
                                        PrtName, ZustellAdresse)

                Case "RECHTECK"
                    ' A thickness below 10 is scaled by ten: "005" draws with 50, while "010" and
                    ' larger stay unchanged. The rectangle call passes True and a cast of -1 as
                    ' dash style.
                    If mDicke \ 10 <= 0 Then mDicke = mDicke * 10
                    Drucker.LinieMM(mYStart, mXStart, mYEnd, mXEnd, True, CType(-1, Drawing2D.DashStyle), mDicke)

                Case "LINIE"
                    If mDicke \ 10 <= 0 Then mDicke = mDicke * 10
                    Drucker.LinieMM(mYStart, mXStart, mYEnd, mXEnd, mDicke)

                Case "SETZTEXT", "TEXT", "WINKEL"
                    If UCase(Prozedur) = "SETZTEXT" Then

                        ' The width field was read in the final pass without advancing mPosition,
                        ' so 3 is added to skip it. Line spacing then takes 3 characters, or 5
                        ' when the fourth is ".": "012.5Text" gives 12.5 and "012Text" gives 12,
                        ' with the text starting right after.
                        mPosition = mPosition + 3
                        ThisNextChar = 3
                        mThisText = Mid(Zeichenfolge, mPosition, ThisNextChar + 1)

                        If Right(mThisText, 1) = "." Then
                            mThisText = Mid(Zeichenfolge, mPosition, (6 - 1))
                            ThisNextChar = (6 - 1)
                        Else
                            mThisText = Mid(Zeichenfolge, mPosition, ThisNextChar)
                        End If

                        mZeilenAbstand = Val(mThisText)	'die Zeilenhöhe ist bei Println wählbar!
                        mPosition = mPosition + ThisNextChar
                        mThisText = Mid(Zeichenfolge, mPosition)
                    End If

                    ' Text starting with CALC is evaluated by Calc and formatted by WSStr with
                    ' Curr_Digits; a result of zero or less prints as empty.
                    If Left(mThisText, 4) = "CALC" Then
                        mThisText = WSStr(Calc(mThisText, Akte), Curr_Digits, False, False)
                        If WSVal(mThisText) <= 0 Then
                            mThisText = Nothing
                        End If
                        If mMitWaehrung = True Then
                            mThisText = mThisText & " «C»"
                        End If
                    End If

                    ' ReplaceVar gets the form variables and the address data. An empty return
                    ' means the text is printed directly; anything else is passed with the text to
                    ' ResolveMakros.
                    Sign = ReplaceVar(mThisText, Akte, Allgemein.CVars, AnAdresse, Abschluss,
                                      ZustellAdresse, Nothing, Nothing)

                    If Len(Sign) = 0 Then 'Sign ist ein errReturn
                        If UCase(Prozedur) = "SETZTEXT" Then
                            If mZeilenAbstand = 0 Then
                                ' The spacing argument is passed only when the string gave a
                                ' nonzero value.
                                Drucker.SetzTextMM(mThisText, mYStart, mXStart, mTextbreite,
                                                   mDicke, mAttr)
                            Else
                                Drucker.SetzTextMM(mThisText, mYStart, mXStart, mTextbreite,
                                                   mDicke, mAttr, mZeilenAbstand)
                            End If
                        Else
                            ' Text and Winkel both draw through Drucker.mm; mWGrad stays -1 unless
                            ' the string was a Winkel.
                            Drucker.mm(mYStart, mXStart, mThisText, mDicke, mAttr, mWGrad)
                        End If
                    Else    'EXECUTE und JUMP werden nicht ausgeführt
                        ResolveMakros(Drucker, Nachricht, Sign, mThisText, Akte, PrtTyp, ZustellAdresse)
                    End If

            End Select
        End If

        ' mPosition is left at 0 after every call, including recursive ones; the next call sets it
        ' again at the top.
        mPosition = 0

    End Sub

#End Region
#Region "Function Ersetzen"
    ''' <summary>
    ''' Replaces Text with what lies between its first "(" and the first ")", when that ")" comes
    ''' later. For example "BETRAG(X)" has "(" at 7 and ")" at 9, so the name is "BETRAG" and Text =
    ''' Mid(Text, 8, 1) = "X". Only BETRAG also runs ReplaceVar on the inner text and sets
    ''' mUseDouble. Without such a pair, the text is only trimmed.
    ''' </summary>
    Private Sub FunctionErsetzen(ByRef Text As String, Optional ByVal Akte As DRAkte = Nothing)
        Dim pBetrag As Integer
        Dim pK As Integer
        Dim Funktion As String

        Text = Trim(Text)
        pBetrag = InStr(Text, "(")
        pK = InStr(Text, ")")
        If pBetrag > 0 AndAlso pK > pBetrag Then
            Funktion = Left(Text, pBetrag - 1)
            Text = Mid(Text, pBetrag + 1, (pK - pBetrag - 1))
            If Funktion = "BETRAG" Then
                ReplaceVar(Text, Akte, Allgemein.CVars, 0, False, Nothing, Nothing, Nothing)
                mUseDouble = True
            End If
        End If

    End Sub
#End Region

End Module
