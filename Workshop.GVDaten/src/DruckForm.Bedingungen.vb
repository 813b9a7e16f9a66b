' Lays out printed court-file pages and resolves the template conditions, sums and «…» variables
' they contain. AktenDeckelAD and the DruckeRubrumTitelForderung / PrintRTFRubrum pair draw text
' at millimetre positions on a Druck object. The rubrum pair first measures parts in a trial pass,
' then prints them stacked or anchored to fit a height limit. ErstelleBedingung and Calc run
' template text through ReplaceVar and FunctionErsetzen, then compare or add it up.
' ErstelleBedingung shares the module flag mUseDouble with those calls and resets it before and
' after each use. FindVar and its small helpers locate variables bounded by «» or by + signs, and
' WerteHolen fills the PERSZU placeholders from mPersZUFeld.
Imports Workshop.WSRtmNet.Declarations
Imports Workshop.WSRtmNet.clsCommon
Imports Workshop.WSRtmNet.clsRtm
Imports Workshop.WSRtmNet.Errorhandling
Imports Workshop.WSRtmNet.clsSocket
Imports Workshop.GVDaten.Declarations
Imports Workshop.GVDaten.Allgemein
Imports Workshop.WSRtmNet


Partial Public Module DruckForm
    ''' <summary>
    ''' When True, WerteHolen skips its message about mPersZUFeld(0) being empty.
    ''' </summary>
    Private mKeineWerte As Boolean
    ''' <summary>
    ''' Print type passed unchanged to every MacheForderung call in DruckeRubrumTitelForderung.
    ''' </summary>
    Private mPrtTyp As String

    ''' <summary>
    ''' Draws a block of checkbox-style rows, nine lines in all, starting at startzeile/startspalte
    ''' in millimetres. It does nothing if either the printer or the file is Nothing.
    ''' </summary>
    Private Sub AktenDeckelAD(drucker As WSRtmNet.Druck, startzeile As Double, startspalte As Double, akte As DRAkte)
        ' z is the current row and moves down 4 mm per text line, so the block spans 32 mm below
        ' the first baseline.
        Dim z As Double = startzeile
        Dim s As Double = startspalte
        If (Not akte Is Nothing) AndAlso (Not drucker Is Nothing) Then
            With drucker
                ' Each option is preceded by a short line from 0.5 mm below to 2.5 mm above the
                ' baseline, 3 mm wide, with its text 4 mm to the right.
                .LinieMM(z + 0.5, s, z - 2.5, s + 3, True, 10)
                .mm(z, s + 4, "D. Schuldn. beantragte eine Protokollabschrift, über d. Mehrkosten", 8)

                z += 4
                .mm(z, s, "wurde d. Schuldn. belehrt.")
                ' The second mark on this row sits 35 mm in, so two options share one line.
                .LinieMM(z, s + 35, z - 2.5, s + 35 + 2.5, True, 10)
                .mm(z, s + 39.5, "Beitreibung war erfolglos.", 8)

                z += 4
                .LinieMM(z + 0.5, s, z - 2.5, s + 3, True, 10)
                .mm(z, s + 4, "D. Protokoll wurde an Ort u. Stelle m. ADV erstellt u. d. Angetroffenen", 8)

                z += 4
                .mm(z, s, "vorgelesen - der Bildschirm zur Durchsicht vorgezeigt.", 8)

                z += 4
                .LinieMM(z + 0.5, s, z - 2.5, s + 3, True, 10)
                .mm(z, s + 4, "insbesondere erfolgte die Belehrung gemäß §§ 156, 161 StGB.", 8)

                z += 4
                .LinieMM(z + 0.5, s, z - 2.5, s + 3, True, 10)
                .mm(z, s + 4, "Genehmigt und unterschrieben.", 8)

                z += 4
                .LinieMM(z + 0.5, s, z - 2.5, s + 3, True, 10)
                .mm(z, s + 4, "Unterschrift unterlassen", 8)

                z += 4
                .LinieMM(z + 0.5, s, z - 2.5, s + 3, True, 10)
                .mm(z, s + 4, "abgelehnt", 8)
                ' Two alternative reasons for the refusal are indented 20 mm under "abgelehnt".
                .LinieMM(z + 0.5, s + 20, z - 2.5, s + 23, True, 10)
                .mm(z, s + 24, "ohne Angaben von Gründen")

                z += 4
                .LinieMM(z + 0.5, s + 20, z - 2.5, s + 23, True, 10)
                .mm(z, s + 24, "weil")
                ' Both y coordinates are equal, so this draws a horizontal line from 29 to 75 mm
                ' after "weil".
                .LinieMM(z + 0.5, s + 29, z + 0.5, s + 75, 10)
            End With
        End If
    End Sub

#Region "Versuch, ein- bzw. mehrzeilige Variablen-Zerteilung"
    ''' <summary>
    ''' Copies the found plus-delimited range into the caller's variable range, so FindVar reports
    ''' the plus signs as the variable bounds.
    ''' </summary>
    Private Sub endPlusVarSearch(ByRef varanfang As Integer, ByRef varende As Integer, ByVal PlusAnfang As Integer, ByVal PlusEnde As Integer)
        varanfang = PlusAnfang
        varende = PlusEnde
    End Sub

    ''' <summary>
    ''' For a short plus-delimited token, maps "DT" to "A.Dienstbezeichnung". A token starting with
    ''' a digit moves PlusAnfang up to PlusEnde, which makes noPlusVarfound False, so FindVar keeps
    ''' scanning.
    ''' </summary>
    Private Sub updateOldADVar(ByRef PlusAnfang As Integer, ByVal PlusEnde As Integer, ByRef RetValue As String)
        If RetValue = "DT" Then
            RetValue = "A.Dienstbezeichnung"
        ElseIf IsNumeric(Left(RetValue, 1)) Then
            PlusAnfang = PlusEnde
        End If
    End Sub

    ''' <summary>
    ''' Replaces one PERSZU placeholder, chosen by the character just before the first "»". For
    ''' example, "«PERSZUZ2»" yields marker "2" and takes mPersZUFeld(1).
    ''' </summary>
    Private Sub WerteHolen(ByRef variable As String)
        If Len(mPersZUFeld(0)) = 0 Then
            If Not mKeineWerte Then WSMsgBox("frmNiederlegung muss noch gemacht werden!")
        End If
        'Ersetzung findet hier statt, da Werte zwischen persZU1 und persZU2 gleich sind
        'bei Suche werden allerdings erst alle PERSZUZ1 gesucht (Prioritäten)
        'Ich habe auch als Marker o. Ä. nicht die gleichens Variable genommen, da bei Suchen von persZU1
        'sonst auch persZU10 bis 19, 100 - 50000 gefunden werden (Anfangsvergleich in InStr), ich habe
        'auch die erste Ersetzung im Hinterkopf,..ersetzen wäre bei vier also viermal zu durchlaufen)
        Dim marker As String
        Dim i As Integer
        ' Only the first closing mark is examined, so a string holding two placeholders gets only
        ' the first replaced per call.
        i = InStr(variable, "»")
        If i > 0 Then
            marker = Mid(variable, i - 1, 1)
            ' "R" is the last letter of «PERSZUUHR», which maps to mPersZUFeld(4). Any other
            ' marker must be a digit for CInt to accept it.
            If marker = "R" Then
                variable = Trim(Replace(variable, "«PERSZUUHR»", mPersZUFeld(4)))
            Else
                variable = Trim(Replace(variable, "«PERSZUZ" & marker & "»", mPersZUFeld(CInt(marker) - 1)))
            End If
        End If
    End Sub

    ''' <summary>
    ''' Derives the short and long court type from the title at Index. Both outputs start as Nothing
    ''' and stay so unless a type is found.
    ''' </summary>
    Private Sub MachGericht(ByVal Akte As DRAkte, ByRef Gerichtsart As String, ByRef Gerichtsartlang As String, ByVal Index As Integer)
        Dim h As String
        Dim az As String
        Gerichtsart = Nothing
        Gerichtsartlang = Nothing
        If Not Akte Is Nothing Then
            With Akte.Titel(Index)
                az = .AZ
                h = UCase(.Gericht)
            End With
            ' A court type is looked up only when a file number and a court name both exist, the
            ' name has no leading space, and the uppercased name lacks the word GERICHT.
            If (Len(az) > 0) AndAlso (Len(h) > 0) AndAlso (Left(h, 1) <> " ") AndAlso (InStr(h, "GERICHT") = 0) Then
                Gerichtsart = getGerichtsart(h, az)
                ' If getGerichtsart returned "Amts", the long form would be "des Amtsgerichts".
                If Len(Gerichtsart) > 0 Then Gerichtsartlang = "des " + Gerichtsart + "gerichts"
            Else
                h = Trim(h)
            End If
        End If
    End Sub
#End Region


    ''' <summary>
    ''' Evaluates the comparison before THEN in a template line, for example «X» = "5" THEN. It
    ''' returns True or False, or False with a message when the operator or the quoted value is
    ''' missing.
    ''' </summary>
    Private Function ErstelleBedingung(A As String, Optional Akte As DRAkte = Nothing) As Boolean
        'IF A>B AND C=D THEN
        Dim marker As Integer
        Dim h As String = String.Empty
        Dim g As String = String.Empty
        Dim ergebnis As Boolean
        Dim sign As eBedingung
        ' ReplaceVar and FunctionErsetzen are the only calls before the comparison. So if
        ' mUseDouble is True there, one of them set it, and the values are compared numerically
        ' via WSVal.
        mUseDouble = False
        ' THEN is found case-insensitively. Without it g stays empty, no operator is found and the
        ' function returns False.
        marker = InStr(UCase(A), "THEN")
        If marker > 0 Then g = Trim(Left(A, marker - 1))
        ' "<" is tested before ">" and "=", so "<>" and "<=" are read as two-character operators.
        ' Replace removes every occurrence of the chosen operator from g.
        marker = InStr(g, "<")
        If marker > 0 Then
            If Mid(g, marker + 1, 1) = ">" Then
                g = Replace(g, "<>", Nothing)
                sign = eBedingung.Ungleich
            Else
                If Mid(g, marker + 1, 1) = "=" Then
                    g = Replace(g, "<=", Nothing)
                    sign = eBedingung.KleinerGleich
                Else
                    g = Replace(g, "<", Nothing)
                    sign = eBedingung.Kleiner
                End If
            End If
        End If

        If marker = 0 Then
            marker = InStr(g, ">")
            If marker > 0 Then
                If Mid(g, marker + 1, 1) = "=" Then
                    g = Replace(g, ">=", Nothing)
                    sign = eBedingung.GroesserGleich
                Else
                    g = Replace(g, ">", Nothing)
                    sign = eBedingung.Groesser
                End If
            End If
        End If

        ' Reached only when neither "<" nor ">" occurred.
        If marker = 0 Then
            marker = InStr(g, "=")
            g = Replace(g, "=", Nothing)
            sign = eBedingung.Gleich
        End If

        If marker = 0 Then
            WSMsgBox("Vergleich fehlt in IF-THEN-ELSE-BEDINGUNG.", "Fehler", Declarations.WSMsgBoxButtons.OKOnly, Declarations.TDStandardIcon.Warning_Orange)
            Return False
        Else
            g = Trim(g)
        End If

        ' All plus and minus signs are removed from both sides, for example "-3" becomes "3" and
        ' "a-b" becomes "ab".
        marker = InStr(g, "+")
        If marker > 0 Then
            g = Replace(g, "+", Nothing)
        End If
        marker = InStr(g, "-")
        If marker > 0 Then
            g = Replace(g, "-", Nothing)
        End If
        g = Trim(g)
        ' The right-hand value is the text between the first two double quotes. The left-hand side
        ' is everything before the first quote.
        marker = InStr(g, """")
        Dim id As Integer
        If marker > 0 Then
            id = InStr(marker + 1, g, """")
            If id > 0 Then
                h = Mid(g, marker + 1, id - marker - 1)
                ' The quoted value gets functions replaced before variables, while the left side
                ' below gets the reverse order.
                FunctionErsetzen(h, Akte)
                ReplaceVar(h, Akte, CVars)
                g = Left(g, marker - 1)
                g = Replace(g, """", Nothing)
            Else
                WSMsgBox("Fehlendes Anführungszeichen in IF-THEN-ELSE.", "Fehler", Declarations.WSMsgBoxButtons.OKOnly, Declarations.TDStandardIcon.Warning_Orange)
            End If
        Else
            WSMsgBox("Kein Vergleichswert in IF-THEN-ELSE.", "Fehler", Declarations.WSMsgBoxButtons.OKOnly, Declarations.TDStandardIcon.Warning_Orange)
            Return False
        End If
        ReplaceVar(g, Akte, CVars)
        FunctionErsetzen(g, Akte)
        g = Trim(g)
        ' Without mUseDouble the comparison is on strings, so "10" > "9" is False. With it the
        ' values are compared as numbers.
        Select Case sign
            Case eBedingung.Gleich
                If Not mUseDouble Then
                    ergebnis = (g = h)
                Else
                    ergebnis = (WSVal(g) = WSVal(h))
                End If
            Case eBedingung.Ungleich
                If Not mUseDouble Then
                    ergebnis = (g <> h)
                Else
                    ergebnis = (WSVal(g) <> WSVal(h))
                End If
            Case eBedingung.Groesser
                If Not mUseDouble Then
                    ergebnis = (g > h)
                Else
                    ergebnis = (WSVal(g) > WSVal(h))
                End If
            Case eBedingung.Kleiner
                If Not mUseDouble Then
                    ergebnis = (g < h)
                Else
                    ergebnis = (WSVal(g) < WSVal(h))
                End If
            Case eBedingung.GroesserGleich
                If Not mUseDouble Then
                    ergebnis = (g >= h)
                Else
                    ergebnis = (WSVal(g) >= WSVal(h))
                End If
            Case eBedingung.KleinerGleich
                If Not mUseDouble Then
                    ergebnis = (g <= h)
                Else
                    ergebnis = (WSVal(g) <= WSVal(h))
                End If
        End Select
        mUseDouble = False
        Return ergebnis
    End Function

    ''' <summary>
    ''' Strips CALC and evaluates the remaining arithmetic. Any runtime error makes the result 0.
    ''' </summary>
    Private Function Calc(ByVal A As String, ByVal Akte As DRAkte) As Double
        Dim ende As Boolean
        Dim nochweiter As Boolean
        Dim feld() As Double = Nothing
        Dim anzahl As Integer
        Dim ergebnis As Double = 0.0
        Dim temp As Double
        Dim nachkomma As Integer

        On Error GoTo L0

        A = Replace(A, "CALC", Nothing)
        ' «C» marks the result as a currency value through mMitWaehrung and is removed before
        ' evaluation.
        If InStr(A, "«C»") > 0 Then
            mMitWaehrung = True
            A = Replace(A, "«C»", Nothing)
        Else
            mMitWaehrung = False
        End If
        ReplaceVar(A, Akte, CVars)
        A = Trim(A)

        anzahl = 0
        ' The number of decimals defaults to Curr_Digits and is passed to Runden at the end.
        nachkomma = Curr_Digits
        If Not Akte Is Nothing Then
            ' With a file whose register is DR1, only sums and differences are allowed. With a
            ' file of any other register, nothing is computed and the result stays 0.
            If Akte.Register = Enums.eSperren.DR1 Then
                If InStr(A, "*") > 0 OrElse InStr(A, "/") > 0 Then
                    WSMsgBox("Keine Multiplikation bzw. Division unterstützt.", "Fehler", Declarations.WSMsgBoxButtons.OKOnly, Declarations.TDStandardIcon.Warning_Orange)
                    Return 0.0
                End If
                Do While Not ende
                    ' Trims trailing operator characters (+, -, * or /) one at a time until the
                    ' last character is none of them or the string is empty.
                    If Not (Right(A, 1) <> "+" AndAlso Right(A, 1) <> "-" AndAlso Right(A, 1) <> "*") OrElse Right(A, 1) = "/" Then
                        A = Left(A, Len(A) - 1)
                        ende = False
                    Else
                        ende = True
                    End If
                Loop
                If Len(A) > 0 Then
                    Dim z As Integer
                    Dim i As Integer
                    z = Len(A)
                    ' Scans right to left and cuts off each term together with its leading sign.
                    ' "10+5-3" gives "-3", then "+5", then "10", and the loop after this sums
                    ' them.
                    For i = z To 1 Step -1
                        If Mid(A, i, 1) = "+" OrElse Mid(A, i, 1) = "-" Then
                            ReDim Preserve feld(anzahl)
                            feld(anzahl) = WSVal(Mid$(A, i))
                            A = Left(A, i - 1)
                            anzahl = anzahl + 1
                        End If
                    Next i
                    If Len(A) > 0 Then
                        ReDim Preserve feld(anzahl)
                        feld(anzahl) = WSVal(A)
                    End If
                    Dim t As Integer
                    t = UBound(feld)
                    For i = 0 To t
                        ergebnis = ergebnis + feld(i)
                    Next i
                Else
                    ergebnis = 0
                End If
            End If
        Else
            ' Without a file only one multiplication or division is evaluated. Text with neither
            ' operator yields 0.
            If InStr(A, "/") > 0 OrElse InStr(A, "*") > 0 Then
                Do While Not ende
                    If Not (Right(A, 1) <> "+" AndAlso Right(A, 1) <> "-" AndAlso Right(A, 1) <> "*") OrElse Right(A, 1) = "/" Then
                        A = Left(A, Len(A) - 1)
                        ende = False
                    Else
                        ende = True
                    End If
                Loop

                If Len(A) > 0 Then
                    ' A suffix such as "@1" sets the decimal count and is removed before parsing,
                    ' so "10/4@1" divides 10 by 4 with one decimal.
                    anzahl = InStr(A, "@")      'ist ein anderer Limiter als im Frontadapter des Clients notwendig
                    If anzahl > 0 Then
                        nachkomma = IntVal(Mid(A, anzahl + 1))
                        A = Left(A, anzahl - 1)
                    End If
                    ' Division is checked first. A divisor of zero or less leaves the result at 0.
                    anzahl = InStr(A, "/")
                    If anzahl > 0 Then
                        temp = WSVal(Mid(A, anzahl + 1))
                        If temp > 0 Then
                            ' WSStr formats to nachkomma decimals, and the resulting string is
                            ' converted back to Double.
                            ergebnis = WSStr(WSVal(Left(A, anzahl - 1)) / temp, nachkomma, False)
                        End If
                    Else
                        anzahl = InStr(A, "*")
                        If anzahl > 0 Then
                            temp = WSVal(Mid(A, anzahl + 1))
                            ergebnis = WSStr(WSVal(Left(A, anzahl - 1)) * temp, nachkomma, False)
                        End If
                    End If
                End If
            End If
        End If
        Runden(nachkomma, ergebnis)
        Return ergebnis
L0:
        Return 0.0
    End Function

    ''' <summary>
    ''' Returns the number after the first Limiter, with all spaces removed first. "Höhe = 12"
    ''' becomes "Höhe=12" and yields WSVal("12"). Without the limiter the result is 0.
    ''' </summary>
    Private Function GibWert(ByVal A As String, Optional Limiter As String = "=") As Double
        Dim marker As Integer
        Dim ergebnis As Double = 0

        A = Replace(A, " ", Nothing)
        If Len(A) > 0 Then
            marker = InStr(A, Limiter)
            If marker > 0 Then
                ergebnis = WSVal(Mid(A, marker + 1))
            End If
        End If
        Return ergebnis
    End Function

    ''' <summary>
    ''' Returns the text after the first ":" in Text, or failing that after the first "=". It
    ''' returns Nothing if Text is empty or has neither.
    ''' </summary>
    Private Function FindLimiter(ByVal Text As String, Optional A As String = Nothing) As String
        Dim marker As Integer
        Dim Limiter As String
        Dim ergebnis As String = Nothing    'versch. Limiter ggf. kombinieren

        If Len(A) > 0 Then Limiter = A
        If Len(Text) > 0 Then
            Limiter = ":"
            marker = InStr(Text, Limiter)
            If marker = 0 Then
                Limiter = "="
                marker = InStr(Text, Limiter)
            End If
            If marker > 0 Then ergebnis = Mid(Text, marker + 1)
        End If
        Return ergebnis

    End Function

#Region "Titel und Forderung drucken"
    ''' <summary>
    ''' Prints rubrum, title and claim from "NAME:value" parameters. Nothing is printed unless
    ''' paramcount &gt; 0 and the array is bound. The return value is always 0.
    ''' </summary>
    Private Function DruckeRubrumTitelForderung(drucker As WSRtmNet.Druck, akte As DRAkte, paramcount As Integer, ByRef parameter() As String) As Double
        If drucker Is Nothing Then Return 0
        Dim width As Double = 100
        Dim height As Double = 175
        Dim mitvertreter As Boolean
        Dim mitaz As Boolean
        Dim mitwaehrung As Boolean

        ' Sets the module-wide line spacing to 3.5, which stays in effect after this call.
        mZeilenAbstand = 3.5
        If paramcount > 0 Then
            If IsBound(parameter) Then
                Dim i As Integer
                Dim marker As Integer
                Dim type As String
                Dim value As Double
                For i = 0 To UBound(parameter)
                    ' Entries without a colon are skipped. Names are matched case-insensitively,
                    ' and unknown names are ignored.
                    marker = InStr(parameter(i), ":")
                    If marker > 0 Then
                        type = UCase$(Left$(parameter(i), marker - 1))
                        value = WSVal(Mid$(parameter(i), marker + 1))
                        Select Case type
                            Case "HEIGHT"
                                height = value
                            Case "WIDTH"
                                width = value
                            Case "ZUSATZ"
                                ' The flags are True for any nonzero value, e.g. "MITAZ:1".
                                mitwaehrung = Val(value)
                            Case "MITVERTRETER"
                                mitvertreter = Val(value)
                            Case "MITAZ"
                                mitaz = Val(value)
                        End Select
                    End If
                Next i
                Dim yy As Double
                Dim xx As Double
                Dim x1 As Double
                Dim x2 As Double
                Dim x3 As Double
                yy = mYStart
                xx = mXStart
                ' This first pass only collects sizes: x1, x2, and x3 plus a 5 mm margin, in
                ' millimetres.
                x1 = PrintRTFRubrum(drucker, akte, yy, xx, width, height, mitvertreter, True, mitaz) 'Adresse einschl. GL oder Vertreter
                x2 = MacheTitel(drucker, yy, xx, akte, height, True, False, False, False, True, True)
                x3 = MacheForderung(drucker, yy, xx, akte, mPrtTyp, False, False, False, mitwaehrung, height, True, True) + 5
                ' If all three parts fit in height, they are printed one below the other.
                ' MacheTitel's return value is taken as the next y position, less 5 mm.
                If x1 + x2 + x3 <= height Then
                    x1 = PrintRTFRubrum(drucker, akte, yy, xx, width, height, mitvertreter, False, mitaz) 'Adresse einschl. GL oder Vertreter
                    yy = yy + x1
                    x2 = MacheTitel(drucker, yy, xx, akte, height, True, False, False, False, True, False)
                    yy = x2 - 5
                    x3 = MacheForderung(drucker, yy, xx, akte, mPrtTyp, False, False, False, mitwaehrung, height, True, False)   'ausgeglichen mit Vertreter
                Else
                    ' Otherwise the claim is anchored at the bottom of the area, the rubrum keeps
                    ' its measured height, and the title gets the height left in between.
                    MacheForderung(drucker, yy + height - x3 + 5, xx, akte, mPrtTyp, False, False, False, mitwaehrung, x3, True, False)
                    PrintRTFRubrum(drucker, akte, yy, xx, width, x1, mitvertreter, False, mitaz) 'Adresse einschl. GL oder Vertreter
                    MacheTitel(drucker, yy + x1, xx, akte, height - x1 - x3 - 5, True, False, False, False, True, False)
                End If
            End If
        End If
        Return 0.0
    End Function
#End Region

    ''' <summary>
    ''' Builds the rubrum text: creditor, optional representative and file numbers, "gegen", then
    ''' debtor and optional representative. It returns hoehe in millimetres after a round trip
    ''' through whole twips.
    ''' </summary>
    Private Function PrintRTFRubrum(drucker As WSRtmNet.Druck, akte As DRAkte, zeile As Double, spalte As Double, breite As Double,
                                    hoehe As Double, mitvertreter As Boolean,
                                    istestdruck As Boolean, Optional mitaktenzeichen As Boolean = False) As Double
        Dim h As Integer
        If (Not drucker Is Nothing) AndAlso (Not akte Is Nothing) Then
            ' FaktorMMTwips is 1440 / 25.4, the number of twips per millimetre. For
            ' example, 10 mm becomes 567 twips.
            Dim xx As Integer = CInt(zeile * FaktorMMTwips)
            Dim yy As Integer = CInt(spalte * FaktorMMTwips)
            Dim bb As Integer = CInt(breite * FaktorMMTwips)
            ' Rounding to whole twips shifts the result slightly, e.g. 175 mm gives 9921 twips and
            ' 174.995 mm back. If the printer or file is Nothing, h stays 0 and the result is 0.
            h = CInt(hoehe * FaktorMMTwips)

            Dim akt As Adresse
            Dim txt As String
            akt = akte.Glaeubiger
            txt = "~p15"
            ' A space is put after the leading ~p15 code when the creditor name begins with a
            ' digit.
            If IsNumeric(Left(akt.Name1, 1)) Then txt &= " "
            txt &= akt.Adr1Zeile
            If mitaktenzeichen AndAlso Len(akt.Az) > 0 Then txt &= ", Az: " & akt.Az
            akt = Nothing
            If mitvertreter AndAlso akte.HatGlVertreter Then
                Dim adr As Adresse
                adr = akte.GlVertreter
                txt &= ", vertr. d. " & adr.Adr1Zeile
                If mitaktenzeichen AndAlso Len(adr.Az) > 0 Then txt &= ", Az: " & adr.Az
                adr = Nothing
            End If
            ' The debtor is taken as Schuldner(-1).
            txt &= vbCrLf & "~fgegen~f" & vbCrLf & akte.Schuldner(-1).Adr1Zeile
            If mitvertreter AndAlso akte.HatSchVertreter Then
                Dim adr As Adresse
                adr = akte.SchVertreter
                txt &= ", vertr. d. " & adr.Adr1Zeile
                If mitaktenzeichen AndAlso Len(adr.Az) > 0 Then txt &= ", Az: " & adr.Az
                adr = Nothing
            End If
            txt &= vbCrLf & vbCrLf & "~p45~p15"

            Dim drucker2 As Druck
            If istestdruck Then
                ' In test mode a separate Druck job named "Testdruck" is created on the same owner
                ' and then released.
                drucker2 = New Druck(drucker.Owner, "Test", 1, False)
                With drucker2
                    .JobName = "Testdruck"
                End With
                drucker2 = Nothing
            Else
            End If
        End If
        Return h / FaktorMMTwips
    End Function

#Region "Variable Suchen"
    ''' <summary>
    ''' Finds the next variable from startpos. It returns its name, String.Empty if none is found,
    ''' or Nothing when a short plus-delimited token stands before it. varanfang and varende receive
    ''' the delimiter positions.
    ''' </summary>
    Private Function FindVar(ByRef text As String, startpos As Integer,
                               ByRef varanfang As Integer, ByRef varende As Integer,
                               ByRef istrekursiv As Boolean, istrtf As Boolean) As String
        Dim p As Integer
        Dim p1 As Integer
        Dim e As Integer
        Dim u As Integer
        Dim PlusAnfang As Integer
        Dim PlusEnde As Integer
        Dim istfertig As Boolean = False
        Dim RetValue As String = String.Empty
        Dim ende As Boolean
        Dim zeilenende As Integer

        ' istrekursiv reports whether another «…» pair was nested inside the found variable.
        istrekursiv = False
        varanfang = getAnfang(text, startpos)
        varende = 0

        'Suche nach mehrzeiligen Variablen
        PlusAnfang = getPlusAnfang(text, startpos)
        ' Plus pairs are only examined if a "+" comes before the first "«", or if there is no "«".
        If foundPlusAnfang(varanfang, PlusAnfang) Then
            Do
                PlusEnde = getNextPlusEnde(text, PlusAnfang)
                If foundPlusEndmark(varanfang, PlusEnde) Then
                    ' Adjacent "++" have nothing between them and are stepped over.
                    If foundPlusVar(PlusAnfang, PlusEnde) Then
                        ' "+DT+ «NAME»" gives plus positions 1 and 4 with "DT" between. After
                        ' mapping, varanfang=1, varende=4, and the function returns Nothing.
                        If isOldADVar(PlusAnfang, PlusEnde) Then
                            RetValue = extractOldADVar(text, PlusAnfang, PlusEnde)
                            updateOldADVar(PlusAnfang, PlusEnde, RetValue)
                            If noPlusVarfound(PlusAnfang, PlusEnde) Then
                                endPlusVarSearch(varanfang, varende, PlusAnfang, PlusEnde)
                                Return Nothing
                            End If
                        Else
                            ' Longer plus-delimited text is not a variable, so the scan moves on
                            ' to the next "+".
                            PlusAnfang = PlusEnde
                        End If
                    ElseIf PlusEnde > 0 Then
                        PlusAnfang = PlusEnde
                    Else
                        istfertig = True
                    End If
                Else
                    istfertig = True
                End If
            Loop Until istfertig
        End If

        If foundMarker(varanfang) Then
            p = varanfang
            p1 = varanfang
            Do
                e = getNextEnde(text, p)
                If foundMarker(e) Then
                    u = getNextAnfang(text, p1)
                    ' A closing mark counts as the end only if no further "«" lies before it. In
                    ' "«A«B»C»" the first "»" at 5 follows the "«" at 3, so the scan goes on to 7
                    ' and returns "A«B»C".
                    If foundEndmark(u, e) Then      'Flag um Endmarker und Startmarker zu unterscheiden
                        varende = e
                        RetValue = extractVar(text, varanfang, varende)
                        If istrtf Then RetValue = ConvertRTFChars(RetValue)
                        istfertig = True
                    Else
                        istfertig = False
                        istrekursiv = True
                        p = e
                        p1 = u
                    End If
                Else
                    ' With no "»" left, RetValue stays String.Empty and varende stays 0.
                    istfertig = True
                End If
            Loop Until istfertig
        End If
        Return RetValue
    End Function

    ''' <summary>
    ''' True whenever the end lies after the start, so FindVar stops there. It is False only after
    ''' updateOldADVar moved the start to the end.
    ''' </summary>
    Private Function noPlusVarfound(PlusAnfang As Integer, PlusEnde As Integer) As Boolean
        Return PlusEnde > PlusAnfang
    End Function

    Private Function foundPlusVar(PlusAnfang As Integer, PlusEnde As Integer) As Boolean
        ' Requires at least one character between the two plus signs.
        Return PlusEnde > PlusAnfang + 1
    End Function

    Private Function foundPlusEndmark(varanfang As Integer, PlusEnde As Integer) As Boolean
        ' True if the closing plus lies before the first "«", or if the text has no "«" at all.
        Return PlusEnde < varanfang Or varanfang <= 0
    End Function

    Private Function extractOldADVar(text As String, PlusAnfang As Integer, PlusEnde As Integer) As String
        Return UCase$(Trim(Mid$(text, PlusAnfang + 1, PlusEnde - PlusAnfang - 1)))
    End Function

    ''' <summary>
    ''' A distance of at most 4 means at most three characters between the plus signs.
    ''' </summary>
    Private Function isOldADVar(plusanfang As Integer, plusende As Integer) As Boolean
        Return plusende - plusanfang <= 4
    End Function

    Private Function getNextPlusEnde(text As String, PlusAnfang As Integer) As Integer
        Return InStr(PlusAnfang + 1, text, "+")
    End Function

    Private Function foundPlusAnfang(varanfang As Integer, plusanfang As Integer) As Boolean
        Return plusanfang > 0 And (plusanfang < varanfang Or varanfang <= 0)
    End Function

    Private Function getPlusAnfang(text As String, startpos As Integer) As Integer
        Return InStr(startpos, text, "+")
    End Function

    Private Function foundMarker(p As Integer) As Boolean
        Return p > 0
    End Function

    Private Function getAnfang(t As String, p As Integer) As Integer
        ' Unlike the getNext functions, this search includes position p itself.
        Return InStr(p, t, "«")
    End Function

    Private Function getNextEnde(t As String, p As Integer) As Integer
        Return InStr(p + 1, t, "»")
    End Function

    Private Function getNextAnfang(t As String, p As Integer) As Integer
        Return InStr(p + 1, t, "«")
    End Function

    Private Function extractVar(t As String, a As Integer, e As Integer) As String
        ' Returns the trimmed text strictly between the two delimiter positions.
        Return Trim(Mid$(t, a + 1, e - a - 1))
    End Function

    Private Function isRTF(text As String) As Boolean
        ' Detects RTF by the "{\rtf1" header anywhere in the text.
        Return InStr(text, "{\rtf1") > 0
    End Function

    Private Function foundEndmark(a As Integer, e As Integer) As Boolean
        ' True when no further "«" exists (a<=0) or it lies after the "»" at e.
        Return a <= 0 Or a > e     'Flag um Endmarker und Startmarker zu unterscheiden
    End Function
#End Region


End Module
