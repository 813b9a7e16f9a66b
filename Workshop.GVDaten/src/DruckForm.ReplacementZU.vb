' Resolves the placeholder names in print templates to the text that replaces them, and converts
' RTF hex escapes in a string into characters. ReplaceThisVar uppercases the name, picks one
' letter-specific getter from the result of getPruefText, and returns the flag that getter sets
' through its ByRef isOK argument. The Z, Y, W and U getters share one convention: Nothing when
' the name lacks their letter, String.Empty with isOK untouched for an unknown name, and Nothing
' with isOK True for a known name without data. The values come from the DRAkte, the date GVDatum,
' an address selector code and an optional delivery address. The module flag cx carries state
' between calls for ZIB.
Imports Workshop.WSRtmNet
Imports Workshop.WSRtmNet.Declarations
Imports Workshop.WSRtmNet.clsCommon
Imports Workshop.WSRtmNet.clsRtm
Imports Workshop.WSRtmNet.WSStart

Partial Public Module DruckForm
    ''' <summary>
    ''' One-shot switch for the ZIB placeholder: getZReplacement emits text only while this is True
    ''' together with its Abschluss argument, and then resets it to False. The count therefore
    ''' appears at most once until the flag is set True again.
    ''' </summary>
    Private cx As Boolean

    ''' <summary>
    ''' Replaces each RTF escape of the form \'hh (backslash, apostrophe, two hex digits) with the
    ''' character for that code, so "x\'41y" becomes "xAy". Chr maps codes above 127 through the
    ''' current ANSI code page.
    ''' </summary>
    Private Function ConvertRTFChars(text As String) As String
        Dim Pos As Integer

        Pos = 0
        Do
            ' InStr is 1-based, so the search starts just after the previous hit. After a
            ' replacement this lands past the inserted character, and that character is never
            ' rescanned.
            Pos = InStr(Pos + 1, text, "\'")
            If Pos > 0 Then
                Dim rtfChar = Mid$(text, Pos + 2, 2)
                ' An escape at the very end of the text, with fewer than two characters after it,
                ' stays as it is and the loop moves on.
                If Len(rtfChar) = 2 Then
                    Select Case True
                        Case IsNumeric("&H" & rtfChar)
                            ' Keeps the text before the backslash, inserts the character, and
                            ' resumes at Pos + 4. For "x\'41y", Pos = 2 gives "x" & Chr(&H41) &
                            ' Mid$(text, 6) = "xAy". Two characters that are not hex leave the
                            ' text unchanged.
                            text = Left(text, Pos - 1) & Chr(IntVal("&H" & rtfChar)) & Mid$(text, Pos + 4)
                        Case (rtfChar = "ab")
                            text = Replace(text, "\'ab", "«")
                        Case (rtfChar = "bb")
                            text = Replace(text, "\'bb", "»")
                    End Select
                End If
            End If
        Loop While Pos > 0
        Return text
    End Function

    ''' <summary>
    ''' Var is ByRef, and the caller's variable gets the uppercase form, plus any truncation the W
    ''' getter makes. replacetext is assigned only when a getter runs. For a name that matches no
    ''' case, it keeps its old value and the function returns False.
    ''' </summary>
    Private Function ReplaceThisVar(
            Akte As DRAkte,
            ByRef Var As String,
            ByRef replacetext As String,
            abschluss As Boolean,
            anadresse As Integer,
            zustelladresse As Adresse) As Boolean

        ReplaceThisVar = False
        Var = UCase$(Var)
        ' The cases compare strings, so "0" To "9" matches any result that sorts between those two
        ' in string order. Results with no case, such as "I", "L", "O" or "X", take Case Else and
        ' stay unrecognized.
        Select Case getPruefText(Var)
            Case "0" To "9"
                replacetext = getNumericReplacement(Akte, Var, ReplaceThisVar)
            Case "A"
                replacetext = getmTextReplacement(Akte, Var, ReplaceThisVar)
            Case "B"
                replacetext = getBReplacement(Var, ReplaceThisVar)
            Case "C"
                replacetext = getCReplacement(Akte, Var, ReplaceThisVar)
            Case "D"
                replacetext = getDReplacement(Akte, Var, ReplaceThisVar)
            Case "E"
                replacetext = getEReplacement(Akte, Var, ReplaceThisVar)
            Case "F"
                replacetext = getFReplacement(Var, ReplaceThisVar)
            Case "G"
                replacetext = getGReplacement(Akte, Var, ReplaceThisVar)
            Case "H"
                replacetext = getHReplacement(Akte, Var, ReplaceThisVar)
            Case "J"
                replacetext = getJReplacement(Var, abschluss, ReplaceThisVar)
            Case "K"
                replacetext = getKReplacement(Akte, Var, ReplaceThisVar)
            Case "M"
                replacetext = getMReplacement(Var, ReplaceThisVar)
            Case "N"
                replacetext = getNReplacement(Akte, Var, ReplaceThisVar)
            Case "P"
                ' Abbruch is filled by getPReplacement through ByRef. When it is set, the function
                ' returns at once with the flag that getter produced.
                Dim Abbruch = False
                replacetext = getPReplacement(Var, Abbruch, ReplaceThisVar)
                If Abbruch Then
                    Return ReplaceThisVar
                End If
            Case "Q"
                replacetext = getQReplacement(Var, ReplaceThisVar)
            Case "R"
                replacetext = getRReplacement(Akte, Var, anadresse, ReplaceThisVar)
            Case "S"
                replacetext = getSReplacement(Akte, Var, abschluss, ReplaceThisVar)
            Case "T"
                replacetext = getTReplacement(Akte, Var, ReplaceThisVar)
            Case "U"
                replacetext = getUReplacement(Var, ReplaceThisVar)
            Case "V"
                replacetext = getVReplacement(Akte, Var, anadresse, ReplaceThisVar)
            Case "Y"
                replacetext = getYReplacement(Var, ReplaceThisVar)
            Case "W"
                replacetext = getWReplacement(Akte, Var, ReplaceThisVar)
            Case "Z"
                replacetext = getZReplacement(Akte, Var, abschluss, zustelladresse, ReplaceThisVar)
            Case Else
        End Select

        Return ReplaceThisVar
    End Function
    ''' <summary>
    ''' Handles ZENVG, ZAHLKARTGEB, ZIB, the ZUST* fields of the delivery address and ZWEITERTITEL.
    ''' Any other name that starts with Z returns String.Empty and leaves isOK alone.
    ''' </summary>
    Private Function getZReplacement(Akte As DRAkte, Var As String, Abschluss As Boolean, ZustellAdresse As Adresse, ByRef isOK As Boolean) As String

        getZReplacement = String.Empty

        If Var.StartsWith("Z") Then
            Select Case Var
                Case "ZENVG" : getZReplacement = ZenVG(eBundeslaender.KEIN, Enums.eZenVG.ZenVGBezeichnung, False, False) : isOK = True
                Case "ZAHLKARTGEB" : getZReplacement = WSStr(Zahlkarte, Curr_Digits, False, False) : isOK = True
                Case "ZIB"
                    If cx AndAlso Abschluss Then
                        ' Integer division, then two added: for KB1.Count = 12 the result is 12 \
                        ' 5 + 1 + 1 = 4, which is passed to GanzzahlInWorten to get the number as
                        ' words.
                        getZReplacement = GanzzahlInWorten(KB1.Count \ 5 + 1 + 1)
                        cx = False
                    Else
                        ' When cx or Abschluss is False, ZIB still counts as recognized but
                        ' produces Nothing.
                        getZReplacement = Nothing
                    End If
                    isOK = True
                Case "ZUSTNAME1"
                    ' Every ZUST* field gives Nothing when no delivery address was passed, but
                    ' isOK is still set True.
                    If ZustellAdresse IsNot Nothing Then
                        getZReplacement = ZustellAdresse.Name1
                    Else
                        getZReplacement = Nothing
                    End If
                    isOK = True
                Case "ZUSTNAME2"
                    If ZustellAdresse IsNot Nothing Then
                        getZReplacement = ZustellAdresse.Name2
                    Else
                        getZReplacement = Nothing
                    End If
                    isOK = True
                Case "ZUSTSTRASSE"
                    If ZustellAdresse IsNot Nothing Then
                        getZReplacement = ZustellAdresse.Strasse
                    Else
                        getZReplacement = Nothing
                    End If
                    isOK = True
                Case "ZUSTORT"
                    If ZustellAdresse IsNot Nothing Then
                        getZReplacement = ZustellAdresse.PLZOrt
                    Else
                        getZReplacement = Nothing
                    End If
                    isOK = True
                Case "ZUSTAZ"
                    If ZustellAdresse IsNot Nothing Then
                        getZReplacement = ZustellAdresse.Az
                    Else
                        getZReplacement = Nothing
                    End If
                    isOK = True
                Case "ZWEITERTITEL"
                    If Akte IsNot Nothing Then
                        ' A DR2 file takes the second title's name only when at least two titles
                        ' exist. Any other register reads entry 2 of SchriftStueck.
                        If Akte.Register = Enums.eSperren.DR2 Then
                            If Akte.Titel.Count > 1 Then getZReplacement = Akte.Titel(2).Name Else getZReplacement = Nothing
                        Else
                            getZReplacement = Akte.SchriftStueck(2)
                        End If
                    Else
                        getZReplacement = Nothing
                    End If
                    isOK = True
            End Select
        Else
            getZReplacement = Nothing
        End If
    End Function

    ''' <summary>
    ''' Y2 and Y4 are the last two or four characters of GVDatum. Plain Y gives the last four only
    ''' before day 350 of the year, and Nothing from day 350 onward.
    ''' </summary>
    Private Function getYReplacement(Var As String, ByRef isOK As Boolean) As String
        getYReplacement = String.Empty

        If Var.StartsWith("Y") Then
            Select Case Var
                Case "Y2" : getYReplacement = Right$(GVDatum, 2) : isOK = True
                Case "Y4" : getYReplacement = Right$(GVDatum, 4) : isOK = True
                Case "Y"
                    If DayOfYear(GVDatum) < 350 Then
                        getYReplacement = Right$(GVDatum, 4)
                    Else
                        getYReplacement = Nothing
                    End If
                    isOK = True
            End Select
        Else
            getYReplacement = Nothing
        End If
    End Function

    ''' <summary>
    ''' Var is ByRef here as well as in ReplaceThisVar, so cutting "WERT30" to "WERT" reaches the
    ''' original caller.
    ''' </summary>
    Private Function getWReplacement(Akte As DRAkte, ByRef Var As String, ByRef isOK As Boolean) As String
        getWReplacement = String.Empty

        If Var.StartsWith("W") Then
            Dim AddTage As Integer
            ' Any digits after WERT give a day offset: "WERT30" sets AddTage = 30. Plain "WERT"
            ' uses 0.
            If Left$(Var, 4) = "WERT" Then
                AddTage = IntVal(Mid$(Var, 5))
                Var = Left$(Var, 4)
            Else
                AddTage = 0
            End If
            Select Case Var
                Case "WERT"
                    If Akte IsNot Nothing Then
                        ' The claim is recomputed for the Julian day of GVDatum plus the offset
                        ' before GesamtForderung is read. The total shown therefore depends on
                        ' that target day.
                        Akte.AusrechnenForderung(JulianDay(GVDatum) + AddTage)
                        getWReplacement = WSStr(Akte.GesamtForderung, Curr_Digits, False, False)
                    Else
                        getWReplacement = Nothing
                    End If
                    isOK = True
            End Select
        Else
            getWReplacement = Nothing
        End If
    End Function

    ''' <summary>
    ''' Resolves V-placeholders. VERSION needs no file. Every other V name needs an Akte and, once
    ''' one exists, is always reported as recognized, with Nothing when the number has no mapping.
    ''' </summary>
    Private Function getVReplacement(Akte As DRAkte, Var As String, AnAdresse As Integer, ByRef isOK As Boolean) As String

        getVReplacement = String.Empty
        Dim a2 As Adresse = Nothing
        Dim VarNum As Integer
        If Var.StartsWith("V") Then
            Select Case Var
                ' VERSION returns straight away, so it works even when Akte is Nothing.
                Case "VERSION" : getVReplacement = ProgrammVersion(eProgVersion.pvStandard) : isOK = True : Exit Function
            End Select

            If Akte IsNot Nothing Then
                Dim Text As String
                ' Takes up to three characters after the V, so "V014" gives 14 and "V1234" gives
                ' 123.
                VarNum = IntVal(Mid$(Var, 2, 3))
                Text = Nothing
                ' For the rest of the block, a failing statement is skipped and Text keeps its
                ' earlier value. An invalid index or a missing sub-object therefore yields Nothing
                ' or a partial result instead of an exception.
                On Error Resume Next
                ' Numbers 14 to 17 read from the current debtor whatever the register, and they
                ' work the same for DR1 and DR2.
                If VarNum >= 14 AndAlso VarNum <= 17 Then
                    With Akte.Schuldner(Akte.AktuellerSchuldner)
                        Select Case VarNum
                            Case 14 : Text = .Name1
                            Case 15 : Text = .Name2
                            Case 16 : Text = .Strasse
                            Case 17 : Text = .PLZOrt
                        End Select
                    End With
                    ' With VarNum set to 0, the register branches below match nothing that
                    ' overwrites Text. In DR1 and DR2, Case Else skips I(0) because Val(0) is not
                    ' above 0, so the debtor field survives.
                    VarNum = 0
                End If
                ' Only DR1 and DR2 have mappings. For any other register, Text stays Nothing
                ' unless numbers 14 to 17 filled it.
                Select Case Akte.Register
                    Case Enums.eSperren.DR1
                        Select Case VarNum
                            Case 1, 101 : Text = CreateDRNr(Akte)
                            Case 2 : Text = DateTo8(Akte.AuftragsEingang)
                            Case 25 : Text = DateTo8(Akte.ErlDatum_4a)
                            Case 69 : Text = DateTo8(Akte.EingetragenAm)
                            Case 64 : Text = CStr(Akte.AnzahlSeiten)
                            Case 80 : Text = Akte.KostenSchuldner.Name1
                            Case 81 : Text = Akte.KostenSchuldner.Name2
                            Case 82 : Text = Akte.KostenSchuldner.Strasse
                            Case 83 : Text = Akte.KostenSchuldner.PLZOrt
                            Case 84 : Text = Akte.KostenSchuldner.Az
                            Case 85 : Text = Akte.KostenSchuldner.Kosteneinzug
                            Case 87 : Text = Akte.KostenSchuldner.IBAN
                            Case 88 : Text = Akte.KostenSchuldner.Bank
                            Case 89 : Text = Akte.KostenSchuldner.BIC
                            Case 90 : Text = Akte.Zahlungsempfaenger.Name1
                            Case 91 : Text = Akte.Zahlungsempfaenger.Name2
                            Case 92 : Text = Akte.Zahlungsempfaenger.Strasse
                            Case 93 : Text = Akte.Zahlungsempfaenger.PLZOrt
                            Case 94 : Text = Akte.Zahlungsempfaenger.Az
                            Case 97 : Text = Akte.Zahlungsempfaenger.IBAN
                            Case 98 : Text = Akte.Zahlungsempfaenger.Bank
                            Case 99 : Text = Akte.Zahlungsempfaenger.BIC
                            Case 102 To 106
                                ' AnAdresse encodes the address: 1000 is Glaeubiger, 2000 is
                                ' GlVertreter, 4000 is SchVertreter, 3001 to 3999 is Schuldner(n -
                                ' 3000) and 5001 to 5999 is DrittSchuldner(n - 5000). For example,
                                ' 3002 selects Schuldner(2). Values of 0 or below, or values
                                ' outside these ranges, leave a2 Nothing and Text Nothing.
                                If AnAdresse > 0 Then
                                    With Akte
                                        Select Case AnAdresse
                                            Case 1000 : a2 = .Glaeubiger
                                            Case 2000 : a2 = .GlVertreter
                                            Case 3001 To 3999 : a2 = Akte.Schuldner(AnAdresse - 3000)
                                            Case 4000 : a2 = .SchVertreter
                                            Case 5001 To 5999 : a2 = .DrittSchuldner(AnAdresse - 5000)
                                        End Select
                                    End With
                                    If a2 IsNot Nothing Then
                                        With a2
                                            Select Case VarNum
                                                Case 102 : Text = .Name1
                                                Case 103 : Text = .Name2
                                                Case 104 : Text = .Strasse
                                                Case 105 : Text = .PLZOrt
                                                Case 106 : Text = .Az
                                            End Select
                                        End With
                                    End If
                                End If
                            Case Else
                                On Error Resume Next
                                ' Numbers without a dedicated case fall through to the file's
                                ' indexed value I(VarNum), with errors suppressed.
                                If Val(VarNum) > 0 Then
                                    Text = Akte.I(VarNum)
                                End If
                                On Error GoTo 0
                        End Select
                    Case Enums.eSperren.DR2
                        Select Case VarNum
                            Case 1, 101 : Text = CreateDRNr(Akte)
                            Case 27 To 32
                                ' Resets Text so that 28, which has no field, and 32 with no
                                ' delivery date both give Nothing. The same happens when the file
                                ' has no title, since only Titel(1) is read.
                                Text = Nothing
                                If Akte.Titel.Count > 0 Then
                                    With Akte.Titel(1)
                                        Select Case VarNum
                                            Case 27 : Text = .Name
                                            Case 29 : Text = .Gericht
                                            Case 30 : Text = DateTo8(.Datum)
                                            Case 31 : Text = .AZ
                                            Case 32 : If Val(.Zustelldatum) > 0 Then Text = DateTo8(.Zustelldatum)
                                        End Select
                                    End With
                                End If
                            Case 42 To 53
                                ' Four fields per interest entry, starting at 42: the index is
                                ' (VarNum - 38) \ 4 and the field is (VarNum - 42) Mod 4. For V47
                                ' that is 9 \ 4 = 2 and 5 Mod 4 = 1, the Betrag of the second
                                ' entry. 42 to 53 therefore covers entries 1 to 3.
                                Dim Zidx = (VarNum - 38) \ 4
                                With Akte.Zinsen
                                    ' Skips the lookup when the file has fewer interest entries
                                    ' than the index, leaving Text at its earlier value.
                                    If .Count >= Zidx Then
                                        With .Item(Zidx)
                                            VarNum = (VarNum - 42) Mod 4
                                            Select Case VarNum
                                                ' Type code form: the first letter of TypText in
                                                ' upper case, followed directly by the rate.
                                                Case 0 : Text = UCase$(Left$(.TypText, 1)) & .ZinsSatz
                                                Case 1 : Text = WSStr(.Betrag, 2, True, False)
                                                Case 2 : Text = DateTo8(.VonDatum)
                                                Case 3 : Text = DateTo8(.BisDatum)
                                            End Select
                                        End With
                                    End If
                                End With
                            Case 2 : Text = DateTo8(Akte.AuftragsEingang)
                            Case 34 : Text = DateTo8(Akte.Par758Datum)
                            Case 37 : Text = DateTo8(Akte.HBDatum)
                            Case 76 : Text = DateTo8(Akte.ErledigungsDatum)
                            Case 40 : Text = Akte.ForderungsartText
                            Case 80 : Text = Akte.KostenSchuldner.Name1
                            Case 81 : Text = Akte.KostenSchuldner.Name2
                            Case 82 : Text = Akte.KostenSchuldner.Strasse
                            Case 83 : Text = Akte.KostenSchuldner.PLZOrt
                            Case 84 : Text = Akte.KostenSchuldner.Az
                            Case 85 : Text = Akte.KostenSchuldner.Kosteneinzug
                            Case 87 : Text = Akte.KostenSchuldner.IBAN
                            Case 88 : Text = Akte.KostenSchuldner.Bank
                            Case 89 : Text = Akte.KostenSchuldner.BIC
                            Case 90 : Text = Akte.Zahlungsempfaenger.Name1
                            Case 91 : Text = Akte.Zahlungsempfaenger.Name2
                            Case 92 : Text = Akte.Zahlungsempfaenger.Strasse
                            Case 93 : Text = Akte.Zahlungsempfaenger.PLZOrt
                            Case 94 : Text = Akte.Zahlungsempfaenger.Az
                            Case 97 : Text = Akte.Zahlungsempfaenger.IBAN
                            Case 98 : Text = Akte.Zahlungsempfaenger.Bank
                            Case 99 : Text = Akte.Zahlungsempfaenger.BIC
                            Case 102 To 106
                                If AnAdresse > 0 Then
                                    With Akte
                                        Select Case AnAdresse
                                            Case 1000 : a2 = .Glaeubiger
                                            Case 2000 : a2 = .GlVertreter
                                            Case 3001 To 3999 : a2 = Akte.Schuldner(AnAdresse - 3000)
                                            Case 4000 : a2 = .SchVertreter
                                            Case 5001 To 5999 : a2 = .DrittSchuldner(AnAdresse - 5000)
                                        End Select
                                    End With
                                    If a2 IsNot Nothing Then
                                        With a2
                                            Select Case VarNum
                                                Case 102 : Text = .Name1
                                                Case 103 : Text = .Name2
                                                Case 104 : Text = .Strasse
                                                Case 105 : Text = .PLZOrt
                                                Case 106 : Text = .Az
                                            End Select
                                        End With
                                    End If
                                End If
                            Case 115 : Text = WSStr(Akte.GesamtForderung, Curr_Digits, False, False)
                            Case 118 : Text = WSStr(Akte.GesamtForderungEV, Curr_Digits, False, False)
                            Case Else
                                On Error Resume Next
                                If Val(VarNum) > 0 Then
                                    Text = Akte.I(VarNum)
                                End If
                                On Error GoTo 0
                        End Select
                End Select
                On Error GoTo 0
                ' Reached for every V name when an Akte exists, so isOK becomes True even when
                ' Text stayed Nothing.
                getVReplacement = Text
                isOK = True
            Else
                ' With no Akte, every V name other than VERSION counts as recognized and gives
                ' Nothing.
                getVReplacement = Nothing
                isOK = True
            End If
        Else
            getVReplacement = Nothing
        End If
    End Function

    ''' <summary>
    ''' UHRZEIT is the only recognized U name, and it always gives Nothing with isOK True. Other
    ''' names that start with U return String.Empty and stay unrecognized.
    ''' </summary>
    Private Function getUReplacement(Var As String, ByRef isOK As Boolean) As String
        getUReplacement = String.Empty

        If Var.StartsWith("U") Then
            Select Case Var
                Case "UHRZEIT" : getUReplacement = Nothing : isOK = True
            End Select
        Else
            getUReplacement = Nothing
        End If
    End Function

End Module
