' Turns placeholder keys from a print template into replacement text, with one function for each
' leading letter of the key. Each getXReplacement returns Nothing when Var does not start with its
' letter. For a key it recognizes, it sets the ByRef isOK flag to True and builds the text from
' the DRAkte case record, user or program data, or the clock. For a key it does not recognize
' under its letter, it returns an empty string and leaves isOK as the caller passed it. The
' functions share module state: mText is scratch space used by the TB key and handed on by the
' PERSZU keys, cy and cz are set by the page-count keys, and RESETOFFSET clears the print offsets.
Imports Workshop.GVDaten.Enums
Imports Workshop.GVDaten.Allgemein
Imports Workshop.GVDaten.DBs
Imports Workshop.WSRtmNet.clsRtm

Partial Public Module DruckForm
    
    ''' <summary>
    ''' Module-level scratch text. The TB branch of getTReplacement overwrites it, and
    ''' getPReplacement passes whatever it holds at that moment to WerteHolen.
    ''' </summary>
    Private mText As String
    ''' <summary>
    ''' Read only through IntVal in the SEITE branch of getSReplacement.
    ''' </summary>
    Private ReadOnly mSeite As String
    ''' <summary>
    ''' Set by the SEITE, SKB1 and SKB2 keys to the number they compute, or to 0 when SKB1 or SKB2
    ''' is asked for outside Abschluss.
    ''' </summary>
    Private cy As Integer
    ''' <summary>
    ''' These functions only ever set this to True, at the same time as a page number is produced
    ''' into cy.
    ''' </summary>
    Private cz As Boolean

    ''' <summary>
    ''' Resolves keys that start with "T", most of them read from the first title in Akte.Titel. Var
    ''' is ByRef because a key containing a colon is shortened in place, so the caller sees the
    ''' truncated key afterwards.
    ''' </summary>
    Private Function getTReplacement(ByVal Akte As DRAkte, _
                                     ByRef Var As String, _
                                     ByRef isOK As Boolean) As String
        Dim Replacement As String = String.Empty
        Dim Parameter As String = String.Empty
        Dim pos As Integer
        
        If Var.StartsWith("T") Then
            ' Splits a parameterised key at its first colon. For "T:ABC", pos is 2, Parameter
            ' becomes "ABC" and Var becomes "T:" with the colon kept, which is exactly the string
            ' the "T:" case matches.
            pos = InStr(Var, ":")
            If pos > 0 Then
                Parameter = Mid(Var, pos + 1)
                Var = Left(Var, pos)
            End If
            ' Select Case takes the first matching branch. Short keys like "TO" or "TZ" sort above
            ' "TITEL", but they are still caught by their own cases before the Is > "TITEL" range
            ' test is reached.
            Select Case Var
                Case "TEXTRHW"
                    If Akte IsNot Nothing Then
                        Replacement = Akte.TextRHW
                    Else
                        Replacement = Nothing
                    End If
                    isOK = True
                Case "T:"
                    ' The text after the colon is the lookup parameter. Akte is passed even when
                    ' it is Nothing.
                    Replacement = GetTextFromDB(Parameter, Akte, Nothing)
                    isOK = True
                Case "T"
                    Replacement = WSRtmNet.clsCommon.TI_
                    isOK = True
                Case "TG"
                    Replacement = ADDatum
                    isOK = True
                Case "TT"
                    If Akte IsNot Nothing Then Replacement = WSRtmNet.clsCommon.DateTo8(Akte.AuftragsEingang)
                    isOK = True
                Case "TI"
                    If Akte IsNot Nothing Then
                        ' Titel is addressed from 1: Item(1) is the first title and the TITEL loop
                        ' runs 1 To Count. Every title key checks Count first so an empty
                        ' collection leaves the result as an empty string.
                        If Akte.Titel.Count > 0 Then
                            Replacement = Akte.Titel(1).Name
                        End If
                    End If
                    isOK = True
                Case "TB"
                    If Akte IsNot Nothing Then
                        If Akte.Titel.Count > 0 Then
                            Replacement = Akte.Titel(1).Gericht
                        End If
                        ' A court name stored with a leading space is used as is, with only that
                        ' space removed. In every other case, including an empty title court where
                        ' Left returns "", the court from Akte.Gericht(1) is put in front.
                        If Left(Replacement, 1) = " " Then
                            Replacement = LTrim(Replacement)
                        Else
                            mText = Akte.Gericht(1)
                            If Len(mText) > 0 Then
                                ' Drops everything up to the first space and the last character.
                                ' Example: "AB Ort." gives pos 3, then "Ort.", then "Ort". With no
                                ' space, pos is 0 and Mid keeps the whole string before the last
                                ' character is cut.
                                pos = InStr(mText, " ")
                                mText = Mid(mText, pos + 1)
                                If Len(mText) > 1 Then
                                    mText = Left(mText, Len(mText) - 1)
                                End If
                            End If
                            ' Joined with a single space, so an empty title court yields the
                            ' prefix followed by a trailing space.
                            Replacement = mText & " " & Replacement
                        End If
                    End If
                    isOK = True
                Case "TD"
                    If Akte IsNot Nothing Then
                        If Akte.Titel.Count > 0 Then
                            Replacement = WSRtmNet.clsCommon.DateTo8(Akte.Titel(1).Datum)
                        End If
                    End If
                    isOK = True
                Case "TA"
                    If Akte IsNot Nothing Then
                        If Akte.Titel.Count > 0 Then
                            Replacement = Akte.Titel(1).AZ
                        End If
                    End If
                    isOK = True
                Case "TZ"
                    If Akte IsNot Nothing Then
                        With Akte.Titel
                            If .Count > 0 Then
                                ' Val returns 0 for empty or non-numeric text, so only a date that
                                ' starts with a positive number is formatted.
                                If Val(.Item(1).Zustelldatum) > 0 Then
                                    Replacement = WSRtmNet.clsCommon.DateTo8(.Item(1).Zustelldatum)
                                End If
                            End If
                        End With
                        ' With a record but no usable delivery date the literal "heute" is
                        ' printed. With no record at all the result stays empty.
                        If Len(Replacement) = 0 Then Replacement = "heute"
                    End If
                    isOK = True
                Case "TO"
                    If Akte IsNot Nothing Then
                        ' "TO" refers to the second title. When there is only one title, or none,
                        ' the further file numbers from WeitereAZ are used instead.
                        If Akte.Titel.Count > 1 Then
                            With Akte.Titel(2)
                                If Len(.Name) < 1 Then
                                    Replacement = Nothing
                                Else
                                    ' Example: a second title named "VB" dated by DateTo8 as
                                    ' "01012020" gives "u.VB v.01012020".
                                    Replacement = "u." & .Name & " v." & WSRtmNet.clsCommon.DateTo8(.Datum)
                                End If
                            End With
                        Else
                            Replacement = Akte.WeitereAZ
                        End If
                    End If
                    isOK = True
                Case "TE"
                    If Akte IsNot Nothing Then
                        Replacement = Akte.HBAG
                        ' Falls back to the user's court when the record has no HBAG value.
                        If Len(Replacement) = 0 Then Replacement = Anwender.Gericht
                    End If
                    isOK = True
                Case "TH"
                    If Akte IsNot Nothing Then Replacement = WSRtmNet.clsCommon.DateTo8(Akte.HBDatum)
                    isOK = True
                Case "TM"
                    If Akte IsNot Nothing Then Replacement = Akte.HBAZ
                    isOK = True
                Case "TITEL"
                    If Akte IsNot Nothing Then
                        Replacement = Nothing
                        With Akte.Titel
                            ' Builds a comma list of all title names. For names "A" and "B" the
                            ' loop gives "A, B, " and the two-character cut below leaves "A, B".
                            ' With no titles the result stays Nothing.
                            For pos = 1 To .Count
                                Replacement &= .Item(pos).Name & ", "
                            Next
                        End With
                        If Len(Replacement) > 0 Then
                            Replacement = Left(Replacement, Len(Replacement) - 2)
                        End If
                    Else
                        Replacement = Nothing
                    End If
                    isOK = True
                ' Catches keys sorting above "TITEL", but only "TITEL" followed by one to three
                ' digits is handled. Any other such key is neither replaced nor marked as
                ' recognised.
                Case Is > "TITEL"
                    If Var Like "TITEL#" OrElse Var Like "TITEL##" OrElse Var Like "TITEL###" Then
                        Replacement = Nothing
                        If Akte IsNot Nothing Then
                            ' The digits after the fifth character select the title. For
                            ' "TITEL12", Mid(Var, 6) is "12", so pos is 12.
                            pos = IntVal(Mid(Var, 6))
                            ' For the DR2 register the text comes from the indexed title entry,
                            ' guarded by Count and a Nothing check. Other registers take the
                            ' numbered entry from SchriftStueck without that guard.
                            If Akte.Register = eSperren.DR2 Then
                                With Akte.Titel
                                    If pos <= .Count Then
                                        If .Item(pos) IsNot Nothing Then Replacement = .Item(pos)(True)
                                    End If
                                End With
                            Else
                                Replacement = Akte.SchriftStueck(pos)
                            End If
                        End If
                        isOK = True
                    End If
            End Select

        Else
            ' Nothing, as opposed to the empty string left for an unmatched T key, tells the
            ' caller the letter did not match.
            Replacement = Nothing
        End If

        Return Replacement
    End Function

    ''' <summary>
    ''' Resolves keys that start with "S": debtor address fields, salutations, page counters, switch
    ''' values and numbered debtor variables. Abschluss controls whether the page-count keys produce
    ''' a number.
    ''' </summary>
    Private Function getSReplacement(ByVal Akte As DRAkte, _
                                     ByVal Var As String, _
                                     ByVal Abschluss As Boolean, _
                                     ByRef isOK As Boolean) As String
        Dim Replacement As String = String.Empty
        Dim pos As Integer

        If Var.StartsWith("S") Then
            Select Case Var
                Case "SA"
                    If Akte IsNot Nothing Then
                        If Akte.FKDaten IsNot Nothing Then
                            Replacement = Akte.FKDaten(FKFelder.fkAnreden)
                            ' The sixth character of the fkAnreden field from FKDaten is passed to
                            ' Anrede together with the name of Schuldner(-1). SA, SB and SC differ
                            ' only in the eTypAnrede value.
                            Replacement = Anrede(Nothing, Mid(Replacement, 6, 1), Akte.Schuldner(-1).Name1, eTypAnrede.anrAnrede)
                        End If
                    End If
                    isOK = True
                Case "SB"
                    If Akte IsNot Nothing Then
                        If Akte.FKDaten IsNot Nothing Then
                            Replacement = Akte.FKDaten(FKFelder.fkAnreden)
                            Replacement = Anrede(Nothing, Mid(Replacement, 6, 1), Akte.Schuldner(-1).Name1, eTypAnrede.anrBrief)
                        End If
                    End If
                    isOK = True
                Case "SC"
                    If Akte IsNot Nothing Then
                        If Akte.FKDaten IsNot Nothing Then
                            Replacement = Akte.FKDaten(FKFelder.fkAnreden)
                            Replacement = Anrede(Nothing, Mid(Replacement, 6, 1), Akte.Schuldner(-1).Name1, eTypAnrede.anrNeutral)
                        End If
                    End If
                    isOK = True
                Case "SN"
                    If Akte IsNot Nothing Then Replacement = Akte.Schuldner(-1).Name1
                    isOK = True
                Case "SZ"
                    If Akte IsNot Nothing Then Replacement = Akte.Schuldner(-1).Name2
                    isOK = True
                Case "SS"
                    If Akte IsNot Nothing Then Replacement = Akte.Schuldner(-1).Strasse
                    isOK = True
                ' "SO" and "SP" are synonyms that both yield the debtor's postcode-and-town line.
                Case "SO", "SP"
                    If Akte IsNot Nothing Then Replacement = Akte.Schuldner(-1).PLZOrt
                    isOK = True
                Case "SEITE"
                    ' The printed text comes from Seite, while cy is filled separately from
                    ' mSeite.
                    Replacement = Seite.ToString
                    cy = IntVal(mSeite)
                    cz = True
                    isOK = True
                Case "SKB1"
                    If Abschluss = True Then
                        ' Integer division plus two. Example: KB1.Count 12 gives 12 \ 5 = 2, then
                        ' 4, which is also returned as text.
                        cy = KB1.Count \ 5 + 1 + 1
                        Replacement = CStr(cy)
                        isOK = True
                        cz = True
                    Else
                        ' Outside Abschluss the key is still recognised, but it prints nothing and
                        ' resets cy to 0.
                        cy = 0
                        Replacement = Nothing
                        isOK = True
                    End If
                Case "SKB2"
                    If Abschluss = True Then
                        cy = KB2.Seiten
                        Replacement = CStr(cy)
                        isOK = True
                        cz = True
                    Else
                        cy = 0
                        Replacement = Nothing
                        isOK = True
                    End If
                Case Else
                    ' Only this prefix test upper-cases the key. Every other S key is matched
                    ' exactly as written.
                    Select Case UCase(Left(Var, 8))
                        Case "SCHALTER"
                            ' The rest of the key after "SCHALTER" is the switch name. For example
                            ' "SCHALTERAB" looks up "AB".
                            Replacement = Schalter.Var(Mid(Var, 9))
                            isOK = True
                        Case Else
                            ' Up to three characters after "S" are read as a number. "S12" gives
                            ' 12, and "SX" gives a non-positive value and falls through to the
                            ' failure branch.
                            pos = IntVal(Mid(Var, 2, 3))
                            If pos > 0 Then
                                If Akte IsNot Nothing Then
                                    ' The variable comes from GetSchuldnerVar with the current
                                    ' mSchuldnerNummer. Without a record the key still counts as
                                    ' recognised but yields Nothing.
                                    Replacement = GetSchuldnerVar("S", pos, Akte, mSchuldnerNummer)
                                    isOK = True
                                Else
                                    Replacement = Nothing
                                    isOK = True
                                End If
                            Else
                                Replacement = Nothing
                                ' The only place in these functions where isOK is set to False,
                                ' marking an S key that is neither named nor numbered.
                                isOK = False
                            End If
                    End Select
            End Select
        Else
            Replacement = Nothing
        End If

        Return Replacement
    End Function

    ''' <summary>
    ''' Resolves keys that start with "R", mainly creditor data. AnAdresse = 0, or a record that has
    ''' a creditor representative, switches every name and address key to GlVertreter instead of
    ''' Glaeubiger.
    ''' </summary>
    Private Function getRReplacement(ByVal Akte As DRAkte, _
                                     ByVal Var As String, _
                                     ByVal AnAdresse As Integer, _
                                     ByRef isOK As Boolean) As String
        Dim Replacement As String = String.Empty

        If Var.StartsWith("R") Then
            Select Case Var
                Case "REGISTER"
                    If Akte IsNot Nothing Then
                        Replacement = Akte.Register.ToString
                    Else
                        Replacement = Nothing
                    End If
                    isOK = True
                Case "REGISTERART"
                    If Akte IsNot Nothing Then
                        If Akte.Schuldner(-1) IsNot Nothing Then
                            Replacement = Akte.Schuldner(-1).RegisterName
                        End If
                    End If
                    isOK = True
                Case "RESETOFFSET"
                    Replacement = Nothing
                    ' Recognised key with no text: its only effect is to zero both print offsets.
                    mOffsetY = 0
                    mOffsetX = 0
                    isOK = True
                Case "RA"
                    If Akte IsNot Nothing Then
                        If Akte.FKDaten IsNot Nothing Then
                            Replacement = Akte.FKDaten(FKFelder.fkAnreden)
                            If Akte.HatGlVertreter = True OrElse AnAdresse = 0 Then
                                ' In the representative branch, characters 4 and 5 of the
                                ' fkAnreden field go to Anrede. The creditor branch passes Nothing
                                ' and character 3 instead. RB and RC repeat this with a different
                                ' eTypAnrede.
                                Replacement = Anrede(Mid(Replacement, 4, 1), Mid(Replacement, 5, 1), Akte.GlVertreter.Name1, eTypAnrede.anrAnrede)
                            Else
                                Replacement = Anrede(Nothing, Mid(Replacement, 3, 1), Akte.Glaeubiger.Name1, eTypAnrede.anrAnrede)
                            End If
                        End If
                    End If
                    isOK = True
                Case "RB"
                    If Akte IsNot Nothing Then
                        If Akte.FKDaten IsNot Nothing Then
                            Replacement = Akte.FKDaten(FKFelder.fkAnreden)
                            If Akte.HatGlVertreter = True OrElse AnAdresse = 0 Then
                                Replacement = Anrede(Mid(Replacement, 4, 1), Mid(Replacement, 5, 1), Akte.GlVertreter.Name1, eTypAnrede.anrBrief)
                            Else
                                Replacement = Anrede(Nothing, Mid(Replacement, 3, 1), Akte.Glaeubiger.Name1, eTypAnrede.anrBrief)
                            End If
                        End If
                    End If
                    isOK = True
                Case "RC"
                    If Akte IsNot Nothing Then
                        If Akte.FKDaten IsNot Nothing Then
                            Replacement = Akte.FKDaten(FKFelder.fkAnreden)
                            If Akte.HatGlVertreter = True OrElse AnAdresse = 0 Then
                                Replacement = Anrede(Mid(Replacement, 4, 1), Mid(Replacement, 5, 1), Akte.GlVertreter.Name1, eTypAnrede.anrNeutral)
                            Else
                                Replacement = Anrede(Nothing, Mid(Replacement, 3, 1), Akte.Glaeubiger.Name1, eTypAnrede.anrNeutral)
                            End If
                        End If
                    End If
                    isOK = True
                Case "RN"
                    If Akte IsNot Nothing Then
                        If Akte.HatGlVertreter OrElse AnAdresse = 0 Then
                            Replacement = Akte.GlVertreter.Name1
                        Else
                            Replacement = Akte.Glaeubiger.Name1
                        End If
                    End If
                    isOK = True
                Case "RZ"
                    If Akte IsNot Nothing Then
                        If Akte.HatGlVertreter OrElse AnAdresse = 0 Then
                            Replacement = Akte.GlVertreter.Name2
                        Else
                            Replacement = Akte.Glaeubiger.Name2
                        End If
                    End If
                    isOK = True
                Case "RS"
                    If Akte IsNot Nothing Then
                        If Akte.HatGlVertreter OrElse AnAdresse = 0 Then
                            Replacement = Akte.GlVertreter.Strasse
                        Else
                            Replacement = Akte.Glaeubiger.Strasse
                        End If
                    End If
                    isOK = True
                Case "RO"
                    If Akte IsNot Nothing Then
                        If Akte.HatGlVertreter OrElse AnAdresse = 0 Then
                            Replacement = Akte.GlVertreter.PLZOrt
                        Else
                            Replacement = Akte.Glaeubiger.PLZOrt
                        End If
                    End If
                    isOK = True
                Case "RR"
                    If Akte IsNot Nothing Then
                        ' Both file numbers are joined with a space and trimmed, so when one of
                        ' them is empty no stray space remains.
                        Replacement = Trim(Akte.GlVertreter.Az & " " & Akte.Glaeubiger.Az)
                    End If
                    isOK = True
                Case "RK"
                    If Akte IsNot Nothing Then
                        ' Bank details of the payee, as returned by bu().
                        Replacement = Akte.Zahlungsempfaenger.Bankverbindung.bu()
                    End If
                    isOK = True
            End Select
        Else
            Replacement = Nothing
        End If

        Return Replacement
    End Function

    ''' <summary>
    ''' Any key starting with "Q" yields the current calendar quarter, whatever follows the "Q".
    ''' </summary>
    Private Function getQReplacement(ByVal Var  As String, _
                                     ByRef isOK As Boolean) As String
        If Var.StartsWith("Q") Then
            isOK = True
            ' Months 1–3 map to 1, 4–6 to 2, and so on. May gives (5 - 1) \ 3 + 1 = 2.
            Return CStr(((Month(Now) - 1) \ 3) + 1)
        Else
            Return Nothing
        End If
    End Function

    ''' <summary>
    ''' Handles the PERSZU keys, which trigger WerteHolen instead of producing text. They report
    ''' this through exitFunction and never touch isOK.
    ''' </summary>
    Private Function getPReplacement(ByVal Var As String, _
                                     ByRef exitFunction As Boolean, _
                                     ByRef isOK As Boolean) As String
        Dim Replacement As String = String.Empty

        ' Reset on every call, so exitFunction is True only when one of the listed P keys matched
        ' this time.
        exitFunction = False
        If Var.StartsWith("P") Then
            Select Case Var
                Case "PERSZUZ1"
                    ' Each of the five keys passes the current value of mText, which is whatever
                    ' the last TB evaluation left there. All five return an empty string.
                    WerteHolen(mText)
                    exitFunction = True
                Case "PERSZUZ2"
                    WerteHolen(mText)
                    exitFunction = True
                Case "PERSZUZ3"
                    WerteHolen(mText)
                    exitFunction = True
                Case "PERSZUZ4"
                    WerteHolen(mText)
                    exitFunction = True
                Case "PERSZUUHR"
                    WerteHolen(mText)
                    exitFunction = True
            End Select
        Else
            Replacement = Nothing
        End If

        Return Replacement
    End Function

    ''' <summary>
    ''' Single key "NEUESKR", returned as the record's flag converted to Integer text.
    ''' </summary>
    Private Function getNReplacement(ByVal Akte As DRAkte, _
                                     ByVal Var As String, _
                                     ByRef isOK As Boolean) As String
        Dim Replacement As String = String.Empty

        If Var.StartsWith("N") Then
            Select Case Var
                Case "NEUESKR"
                    If Akte IsNot Nothing Then
                        Replacement = CStr(CInt(Akte.NeuesKR2022))
                    Else
                        ' Without a record the fixed text "-1" is returned rather than an empty
                        ' result.
                        Replacement = "-1"
                    End If
                    isOK = True
            End Select
        Else
            Replacement = Nothing
        End If

        Return Replacement
    End Function

    ''' <summary>
    ''' "MANINPUT" is only marked as recognised and always produces an empty string.
    ''' </summary>
    Private Function getMReplacement(ByVal Var As String, _
                                     ByRef isOK As Boolean) As String
        Dim Replacement As String = String.Empty

        If Var.StartsWith("M") Then
            Select Case Var
                Case "MANINPUT"
                    isOK = True
            End Select
        Else
            Replacement = Nothing
        End If

        Return Replacement
    End Function

    ''' <summary>
    ''' Handles "KOSTENEINZUG" and "KVAP".
    ''' </summary>
    Private Function getKReplacement(ByVal Akte As DRAkte, _
                                     ByVal Var As String, _
                                     ByRef isOK As Boolean) As String
        Dim Replacement As String = String.Empty

        If Var.StartsWith("K") Then
            Select Case Var
                Case "KOSTENEINZUG"
                    If Akte IsNot Nothing Then
                        ' The debtor payment route's Kosteneinzug value is turned into a number by
                        ' IntVal and used as the first index into ProgrammDaten.Kosteneinzug, with
                        ' 0 as the second index.
                        Replacement = ProgrammDaten.Kosteneinzug(IntVal(Akte.Zahlungsweg(eZahlungsweg.KSchuldner).Kosteneinzug), 0)
                    Else
                        Replacement = Nothing
                    End If
                    isOK = True
                Case "KVAP"
                    If Akte Is Nothing Then
                        ' Without a record the fixed text "716" is returned. Otherwise the
                        ' record's own KVAPNummer is used.
                        Replacement = "716"
                    Else
                        Replacement = Akte.KVAPNummer
                    End If
                    isOK = True
            End Select
        Else
            Replacement = Nothing
        End If

        Return Replacement
    End Function

    ''' <summary>
    ''' "J" returns the last four characters of GVDatum, but only during Abschluss. Otherwise it is
    ''' recognised and yields Nothing.
    ''' </summary>
    Private Function getJReplacement(ByVal Var As String, _
                                     ByVal Abschluss As Boolean, _
                                     ByRef isOK As Boolean) As String
        Dim Replacement As String = String.Empty

        If Var.StartsWith("J") Then
            Select Case Var
                Case "J"
                    If Abschluss = True Then
                        Replacement = Right(GVDatum, 4)
                    Else
                        Replacement = Nothing
                    End If
                    isOK = True
            End Select
        Else
            Replacement = Nothing
        End If

        Return Replacement
    End Function

    ''' <summary>
    ''' "HATZUSTELLUNG" yields "0" without a record, or the record's HatZustellung value converted
    ''' to Integer text.
    ''' </summary>
    Private Function getHReplacement(ByVal Akte As DRAkte, _
                                     ByVal Var As String, _
                                     ByRef isOK As Boolean) As String
        Dim Replacement As String = String.Empty

        If Var.StartsWith("H") Then
            Select Case Var
                Case "HATZUSTELLUNG"
                    If Akte Is Nothing Then
                        Replacement = "0"
                    Else
                        Replacement = CStr(CInt(Akte.HatZustellung))
                    End If
                    isOK = True
            End Select
        Else
            Replacement = Nothing
        End If

        Return Replacement
    End Function

End Module
