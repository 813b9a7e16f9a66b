' Resolves print-template placeholder names to text for the module's print routines, with one
' function for each leading letter: G, F, E, D, C and B. Each function returns Nothing when the
' name does not start with its letter. When the letter matches but the name is unknown, it returns
' an empty string and leaves isOK untouched. isOK is only ever set to True here, so it must be
' reset before a lookup. Values come from the passed DRAkte, from Anwender, GVDatum and module
' values such as CVars and BotenLohn.
Imports Workshop.WSRtmNet
Imports Workshop.WSRtmNet.clsRtm
Imports Workshop.WSRtmNet.clsCommon
Imports Workshop.WSRtmNet.clsDatum

Partial Public Module DruckForm


#Region "Variable Replacement"

    ''' <summary>
    ''' Creditor placeholders read from Akte.Glaeubiger and Akte.Zahlungsempfaenger. When Akte is
    ''' Nothing, known codes still set isOK and yield an empty string. Var is ByRef because the
    ''' GIBKV branch strips its prefix and the caller sees the shortened name.
    ''' </summary>
    Private Function getGReplacement(Akte As DRAkte, ByRef Var As String, ByRef isOK As Boolean) As String
        Dim lRet As String = String.Empty

        If Var.StartsWith("G") Then
            Select Case Var
                Case "GA"
                    If Akte IsNot Nothing Then
                        ' The third character of the FKDaten entry is passed to Anrede as a code
                        ' together with Name1. Mid returns an empty string when that entry has
                        ' fewer than three characters. GA, GB and GC differ only in the eTypAnrede
                        ' value passed.
                        lRet = Akte.FKDaten(FKFelder.fkAnreden)
                        lRet = Anrede(Nothing,
                                Mid(lRet, 3, 1),
                                Akte.Glaeubiger.Name1,
                                eTypAnrede.anrAnrede)
                    End If
                    isOK = True
                Case "GB"
                    If Akte IsNot Nothing Then
                        lRet = Akte.FKDaten(FKFelder.fkAnreden)
                        lRet = Anrede(Nothing,
                                Mid(lRet, 3, 1),
                                Akte.Glaeubiger.Name1,
                                eTypAnrede.anrBrief)
                    End If
                    isOK = True
                Case "GC"
                    If Akte IsNot Nothing Then
                        lRet = Akte.FKDaten(FKFelder.fkAnreden)
                        lRet = Anrede(Nothing,
                                Mid(lRet, 3, 1),
                                Akte.Glaeubiger.Name1,
                                eTypAnrede.anrNeutral)
                    End If
                    isOK = True
                Case "GN"
                    If Akte IsNot Nothing Then
                        lRet = Akte.Glaeubiger.Name1
                    End If
                    isOK = True
                Case "GZ"
                    If Akte IsNot Nothing Then lRet = Akte.Glaeubiger.Name2
                    isOK = True
                Case "GS"
                    If Akte IsNot Nothing Then lRet = Akte.Glaeubiger.Strasse
                    isOK = True
                Case "GO"
                    If Akte IsNot Nothing Then lRet = Akte.Glaeubiger.PLZOrt
                    isOK = True
                Case "GR"
                    If Akte IsNot Nothing Then lRet = Akte.Glaeubiger.Az
                    isOK = True
                Case "GK"
                    If Akte IsNot Nothing Then
                        ' The payee can be missing even when Akte exists, so GK then stays an
                        ' empty string.
                        If Akte.Zahlungsempfaenger IsNot Nothing Then
                            lRet = Akte.Zahlungsempfaenger.Name1
                        End If
                    End If
                    isOK = True
                Case Else
                    If Left(UCase(Var), Len("GIBKV")) = "GIBKV" Then
                        Var = Replace(Var, "GIBKV", Nothing)
                        Dim m As Integer
                        Dim Geb As Integer
                        ' The expected form after the prefix is "<number>,<key>". For
                        ' "GIBKV1234,ANZ", Geb becomes 1234 and m becomes the integer value of
                        ' CVars("ANZ"). m is reused for that value. If the name has no comma, isOK
                        ' stays unchanged and the result is empty.
                        m = InStr(Var, ",")
                        If m > 0 Then
                            Geb = IntVal(Left(Var, m - 1))
                            If Not CVars Is Nothing Then
                                m = IntVal(CVars(Mid(Var, m + 1)))
                            Else
                                m = 0
                            End If
                            ' The fee found by FindeGebuehrNeu is formatted by WSStr with
                            ' Curr_Digits decimals.
                            lRet = WSStr(GebuehrenErmittlung.FindeGebuehrNeu(CStr(Geb), Akte, False, m), Curr_Digits, False, False)
                            isOK = True
                        End If
                    End If
            End Select
        Else
            lRet = Nothing
        End If

        Return lRet
    End Function

    ''' <summary>
    ''' Only FP is known; it returns the Gericht of the current Anwender.
    ''' </summary>
    Private Function getFReplacement(Var As String, ByRef isOK As Boolean) As String
        Dim lRet As String = String.Empty

        If Var.StartsWith("F") Then
            Select Case Var
                Case "FP"
                    lRet = Anwender.Gericht
                    isOK = True
                Case Else
            End Select
        Else
            lRet = Nothing
        End If

        Return lRet
    End Function

    ''' <summary>
    ''' With no Akte, ERSTERTITEL returns Nothing while still setting isOK. A caller therefore
    ''' cannot tell it apart from a non-E name by the result alone.
    ''' </summary>
    Private Function getEReplacement(Akte As DRAkte, Var As String, ByRef isOK As Boolean) As String
        Dim lRet As String = String.Empty

        If Var.StartsWith("E") Then
            Select Case Var
                Case "ERSTERTITEL"
                    If Akte IsNot Nothing Then
                        ' For register DR2 the first title's name is used; otherwise the first
                        ' SchriftStueck entry is used.
                        If Akte.Register = eSperren.DR2 Then
                            lRet = Akte.Titel(1).Name
                        Else
                            lRet = Akte.SchriftStueck(1)
                        End If
                    Else
                        lRet = Nothing
                    End If
                    isOK = True
                Case "EVVERFAHREN"
                    If Akte Is Nothing Then
                        lRet = "0"
                    Else
                        lRet = CInt(Akte.HatEV)
                    End If
                    isOK = True
                Case Else
                    ' Any other E name is read as a result index from characters 2 to 4. For
                    ' example, "E12" reads Akte.Erg(12). A non-positive number leaves isOK
                    ' unchanged and the result empty.
                    Dim Nr As Integer = IntVal(Mid(Var, 2, 3))
                    If Nr > 0 Then
                        If Akte IsNot Nothing Then
                            lRet = Akte.Erg(Nr)
                            ' A result of exactly 12 characters that ends in ":X" (any case) and
                            ' starts with a valid 10-character date is rewritten as the day name,
                            ' ", den " and that date, which drops the marker.
                            If Right(UCase(lRet), 2) = ":X" Then
                                If Len(lRet) = 12 Then
                                    If IsDate(Left(lRet, 10)) Then
                                        lRet = DayName(Left(lRet, 10)) & ", den " & Left(lRet, 10)
                                    End If
                                End If
                            End If
                        Else
                            lRet = Nothing
                        End If
                        isOK = True
                    End If
            End Select
        Else
            lRet = Nothing
        End If
        Return lRet
    End Function

    ''' <summary>
    ''' Var is ByRef because an offset suffix is cut off and the caller sees the bare name.
    ''' </summary>
    Private Function getDReplacement(Akte As DRAkte, ByRef Var As String, ByRef isOK As Boolean) As String
        Dim lRet As String = String.Empty

        If Var.StartsWith("D") Then
            Dim DayDiff As Integer = 0
            Dim Seite As Integer
            Dim Jahr As Integer
            ' The offset begins at the first "+", or at the first "-" if there is no "+". Mid
            ' keeps the sign, so "D+14" gives DayDiff 14 and Var "D". It counts days for D, D8,
            ' D6, DT and DW, months for DM and DMJ, and years for DJ.
            Dim p As Integer = InStr(Var, "+")
            If p = 0 Then p = InStr(Var, "-")
            If p > 0 Then DayDiff = IntVal(Mid(Var, p))
            If p > 0 Then Var = Left(Var, p - 1)
            Select Case Var
                Case "D", "D8", "D6"
                    ' The offset is applied to GVDatum as a Julian day number, so month and year
                    ' boundaries roll over correctly.
                    lRet = DateTo8(Kalenderday(JulianDay(GVDatum) + DayDiff))
                    If Var = "D6" Then
                        ' Drops the four characters before the last two. A 10-character date
                        ' ending in a four-digit year keeps its first six characters plus the last
                        ' two digits of the year.
                        lRet = Left(lRet, Len(lRet) - 4) & Right(lRet, 2)
                    End If
                    isOK = True
                Case "DT"
                    '23AN-43192
                    On Error Resume Next
                    lRet = WordDate(Kalenderday(JulianDay(GVDatum) + DayDiff))
                    On Error GoTo 0
                    isOK = True
                Case "DW"
                    On Error Resume Next
                    lRet = Kalenderday(JulianDay(GVDatum) + DayDiff)
                    ' If this line fails, the unformatted calendar day from the previous line is
                    ' returned.
                    lRet = DayName(lRet) & ", " & WordDate(lRet)
                    On Error GoTo 0
                    isOK = True
                Case "DM", "DJ", "DMJ"
                    On Error Resume Next
                    If Var = "DMJ" Then
                        ' Unlike DM, DMJ moves through AddMonth, so the year changes when months
                        ' cross a year boundary.
                        lRet = AddMonth(GVDatum, DayDiff)
                        ' CToD fills Seite and Jahr, which the next line uses as month and year.
                        CToD(lRet, 0, Seite, Jahr)
                        lRet = clsCommon.MonthName(Seite, False) & " " & Jahr
                    Else
                        CToD(GVDatum, 0, Seite, Jahr)
                        If Var = "DM" Then
                            ' Wraps the month inside the year without changing it. Month 11 with
                            ' +3 gives 2, and month 2 with -3 gives 11.
                            lRet = clsCommon.MonthName(((((Seite - 1 + DayDiff) Mod 12) + 12) Mod 12) + 1, False)
                        Else
                            ' The offset is added to the year as an integer, then converted to
                            ' text.
                            lRet = Jahr + DayDiff
                        End If
                    End If
                    On Error GoTo 0
                    isOK = True
                Case "DRNR"
                    If Akte IsNot Nothing Then
                        lRet = CreateDRNr(Akte)
                    Else
                        lRet = "DR-Nr."
                    End If
                    isOK = True
                Case "DRITTERTITEL"
                    If Akte IsNot Nothing Then
                        lRet = Akte.Titel(3).Name
                    Else
                        lRet = Nothing
                    End If
                    isOK = True
                Case "DR1SEITEN"
                    ' The year is the last two characters of GVDatum. Pages hold 8 entries rounded
                    ' up, plus one more page: 17 entries give 24 \ 8 + 1 = 4, and 0 entries give
                    ' 1.
                    Seite = getAnzahlDRAkten(1, CInt(Right(GVDatum, 2)))
                    lRet = (Seite + 7) \ 8 + 1
                    isOK = True
                Case "DR1SEITENZIB"
                    Seite = getAnzahlDRAkten(1, CInt(Right(GVDatum, 2)))
                    ' Same page count as DR1SEITEN, written out in words by GanzzahlInWorten.
                    lRet = GanzzahlInWorten((Seite + 7) \ 8 + 1)
                    isOK = True
                Case "DR2SEITEN"
                    ' Register 2 uses 10 entries per page: 25 entries give 34 \ 10 + 1 = 4.
                    Seite = getAnzahlDRAkten(2, CInt(Right(GVDatum, 2)))
                    lRet = (Seite + 9) \ 10 + 1
                    isOK = True
                Case "DR2SEITENZIB"
                    Seite = getAnzahlDRAkten(2, CInt(Right(GVDatum, 2)))
                    lRet = GanzzahlInWorten((Seite + 9) \ 10 + 1)
                    isOK = True
                Case "DN"
                    lRet = Anwender.Name
                    isOK = True
                Case "DX"
                    lRet = Anwender.NameKurz
                    isOK = True
                Case "DO"
                    lRet = Anwender.PLZOrt
                    isOK = True
                Case "DP"
                    lRet = Amtsbezeichnung
                    ' Removes the leading Dienstbezeichnung and the single character after it. A
                    ' 5-character Dienstbezeichnung makes the text start at character 7.
                    lRet = Mid(lRet, Len(Anwender.Dienstbezeichnung) + 2)
                    isOK = True
                Case "DS"
                    lRet = Anwender.Strasse
                    isOK = True
                Case "DA"
                    lRet = Anwender.Telefon
                    isOK = True
                Case "DF"
                    lRet = Anwender.Fax
                    isOK = True
                Case "DZ"
                    lRet = Anwender.SprechStdZeit1
                    isOK = True
                Case "DY"
                    lRet = Anwender.SprechStdZeit2
                    isOK = True
                Case "DR"
                    lRet = Anwender.SprechStdStrasse
                    isOK = True
                Case "DQ"
                    lRet = Anwender.SprechStdOrt
                    isOK = True
                Case "DV"
                    lRet = Anwender.SprechStdTelefon
                    isOK = True
                Case "DB"
                    ' The banking codes DB, DK, DL, DI and DC all read index 1 of the Anwender
                    ' lists.
                    lRet = Anwender.Bank(1)
                    isOK = True
                Case "DK"
                    lRet = Anwender.Konto(1)
                    isOK = True
                Case "DL"
                    lRet = Anwender.BLZ(1)
                    isOK = True
                Case "DI"
                    lRet = Anwender.IBAN(1)
                    isOK = True
                Case "DC"
                    lRet = Anwender.BIC(1)
                    isOK = True
                Case Else
            End Select
        Else
            lRet = Nothing
        End If
        Return lRet
    End Function

    Private Function getCReplacement(Akte As DRAkte, Var As String, ByRef isOK As Boolean) As String
        Dim lRet As String = String.Empty

        If Var.StartsWith("C") Then
            Select Case Var
                Case "CR"
                    lRet = Copyright
                    isOK = True
                Case "C"
                    If Akte IsNot Nothing Then
                        lRet = Akte.WaehrungsText
                    Else
                        lRet = CurrName
                    End If
                    isOK = True
                Case Else
            End Select
        Else
            lRet = Nothing
        End If
        Return lRet
    End Function

    ''' <summary>
    ''' Only BOTE is known; BotenLohn is formatted by WSStr with Curr_Digits decimals.
    ''' </summary>
    Private Function getBReplacement(Var As String, ByRef isOK As Boolean) As String
        Dim lRet As String = String.Empty

        If Var.StartsWith("B") Then
            Select Case Var
                Case "BOTE"
                    lRet = WSStr(BotenLohn, Curr_Digits, False, False)
                    isOK = True
                Case Else
            End Select
        Else
            lRet = Nothing
        End If
        Return lRet
    End Function

#End Region

End Module
