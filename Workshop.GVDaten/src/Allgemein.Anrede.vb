' Helpers that turn raw name, address, bank and path text into normalized parts. FindeAnrede,
' AnredeK and Anrede form a chain: AnredeK sorts a name into a category code ("M", "W", "F" or
' "S"), and Anrede maps that code and a legal-profession marker to German address and greeting
' texts. FindeVornamen splits a full name into first name, surname, birth name and title, and
' reads the gender from the module's first-name table mVornamen. That table is built by
' CreateNames whenever it is empty. The remaining functions look up bank data, replace known
' directories with «macro» names, and split postcode from town and house number from street.
Imports Workshop.WSRtmNet
Imports Workshop.GVDaten.Enums

Partial Public Module Allgemein

   Private r As Double


   ''' <summary>
   ''' Fills the address line and the letter greeting for a name. If Name2 is empty and Name1 has
   ''' exactly one comma, Name1 is reordered first, so "Müller, Hans" becomes "Hans Müller".
   ''' </summary>
   Sub FindeAnrede(ByVal Name1 As String, ByVal Name2 As String, ByRef AnredeAdresse As String, ByRef AnredeBrief As String)

      Dim GA As String
      Dim Geschlecht As String
      Dim GanzerName As String

      GanzerName = Name1
      If Workshop.WSRtmNet.clsRtm.Tally(Name1, ",") = 1 Then
         If Len(Name2) = 0 Then
            Dim K As Integer
            K = InStr(1, Name1, ",")
            Name1 = Trim(Mid$(Name1, K + 1)) & " " & Trim(Left$(Name1, K - 1))
         End If
      End If

      ' Hyphens become spaces so that AnredeK reads only the first part of a double first name
      ' ("Hans-Jürgen" gives "HANS") as the first word.
      GA = AnredeK(Replace(Name1, "-", " "), Name2)

      Geschlecht = "x"
      ' "a" marks a lawyer, "b" marks a legal adviser and "x" marks anything else; Anrede
      ' upper-cases these codes before its Select Case.
      If InStr(1, UCase$(Name1) & " " & UCase$(Name2), "RECHTSAN") > 0 Then Geschlecht = "a" Else If InStr(1, UCase$(Name1) & " " & UCase$(Name2), "RECHTSBEI") > 0 Then Geschlecht = "b"
      AnredeAdresse = Anrede(Geschlecht, GA, Name1, eTypAnrede.anrAnrede)
      ' The greeting uses the name as it was passed in, because Anrede takes the text before a
      ' comma as the surname, so "Müller, Hans" still gives "Herr Müller".
      AnredeBrief = Anrede(Geschlecht, GA, GanzerName, eTypAnrede.anrBrief)

   End Sub

   ''' <summary>
   ''' Splits a free-text name into its parts and takes the gender from mVornamen, but only while
   ''' Geschlecht is still gsNichtBekannt. On the early exits for legal entities, the ByRef outputs
   ''' keep whatever the caller passed in, except on the Rechtsanwälte path, which clears them.
   ''' </summary>
   Public Sub FindeVornamen(GanzerName As String,
                            ByRef Vorname As String,
                            ByRef Nachname As String,
                            ByRef GeburtsName As String,
                            ByRef Titel As String,
                            ByRef Namensvorsatz As String,
                            ByRef Geschlecht As eGeschlecht,
                       Optional ByRef JuristischePerson_Return As Boolean = False)

      ' mVornamen is loaded on first use, unless WSStart.IstIde is set.
      If Len(mVornamen) = 0 Then
         If Not Workshop.WSRtmNet.WSStart.IstIde Then CreateNames()
      End If

      Dim i As Int32
      Dim j As Int32
      Dim Sp As Integer
      Dim Vorn As String
      Dim VornListe() As String
      Dim arNachname() As String
      Dim ZZ As String
      Dim VornameVorhanden As Boolean
      Dim VorhandeneVornamen As Boolean

      Dim GanzerNameUCase As String

      GanzerNameUCase = UCase$(GanzerName)

      'Firmen bzw. juristische Personen sofort aus dem Spiel nehmen ...
      VornListe = Split(GanzerNameUCase, " ")
      ' Only whole space-separated words are compared here, so "Meier GmbH" matches, but a legal
      ' form written onto another word does not; the GMBH substring test further down catches that
      ' case.
      If Workshop.WSRtmNet.clsRtm.IsBound(VornListe) Then
         'Ggf. Rechtsformen aus dem Spiel nehmen:
         arNachname = Split("GMBH|CO|KG|AG|OHG|B.V.|E.V.|E.G.|V.D.D.|VERTR. D.|MBH|INH.|LTD|UG", "|")
         For i = 0 To UBound(VornListe)
            For j = 0 To UBound(arNachname)
               If VornListe(i) = arNachname(j) Then
                  JuristischePerson_Return = True
                  Exit Sub
               End If
            Next
         Next
      End If

      'Keine Optimierung der Schreibweise etc. für Rechtsanwaltsteilungen:

      If InStr(1, GanzerNameUCase, "RECHTSANWÄLTE") > 0 OrElse InStr(1, GanzerNameUCase, "RECHTSANWALTS") > 0 Then
         ' A firm of lawyers is returned as a legal entity with every name part cleared, and an
         ' unknown gender is set to gsUnbekannt.
         If Geschlecht = eGeschlecht.gsNichtBekannt Then Geschlecht = eGeschlecht.gsUnbekannt
         Vorname = Nothing
         Nachname = Nothing
         GeburtsName = Nothing
         Titel = Nothing
         Namensvorsatz = Nothing
         JuristischePerson_Return = True
         Exit Sub
      Else
         ' The 12 or 14 characters are copied from the original-case text at the found position,
         ' so Replace removes exactly that spelling. "RECHTSANWÄLTIN" does not contain
         ' "RECHTSANWALT", so the two searches cannot hit the same word.
         j = InStr(1, GanzerNameUCase, "RECHTSANWALT")
         If j > 0 Then
            ZZ = Mid$(GanzerName, j, 12)
            GanzerName = Trim$(Replace(GanzerName, ZZ, Nothing))
         Else
            j = InStr(1, GanzerNameUCase, "RECHTSANWÄLTIN")
            If j > 0 Then
               ZZ = Mid$(GanzerName, j, 14)
               GanzerName = Trim$(Replace(GanzerName, ZZ, Nothing))
            End If
         End If
      End If

      GanzerNameUCase = UCase$(GanzerName)

      If InStr(1, GanzerNameUCase, "GMBH") > 0 Then
         JuristischePerson_Return = True
         Exit Sub
      End If

      GanzerName = Trim(Replace(Replace(GanzerName, "(", Nothing), ")", Nothing))
      GanzerNameUCase = UCase(GanzerName)

      'Ggf. "Geb. Hans-Jürgen Klein" verarbeiten:

      j = InStr(1, GanzerNameUCase, "GEB.")
      ' The offset skips the keyword plus one space: "GEB." is 4 characters plus 1, and "GEBOREN"
      ' is 7 plus 1.
      If j > 0 Then i = 5 Else j = InStr(1, GanzerNameUCase, "GEBOREN") : i = 8
      If j > 0 Then
         GeburtsName = Mid$(GanzerName, j + i)
         i = InStr(1, GeburtsName, " ")
         If i > 0 Then
            ' The first word after the keyword is the birth name, and the rest goes back behind a
            ' comma. For "Müller geb. Schmidt Anna", j is 8, the text from 13 on is "Schmidt
            ' Anna", the result is "Müller, Anna" and the birth name is "Schmidt".
            GanzerName = Trim$(Left$(GanzerName, j - 1)) & ", " & Trim$(Mid$(GeburtsName, i + 1))
            GeburtsName = Trim$(Left$(GeburtsName, i - 1))
         Else
            GanzerName = Trim$(Left$(GanzerName, j - 1))
         End If
         ' This drops the comma left over from input such as "Müller, geb. Schmidt".
         If Right(GanzerName, 1) = ","c Then GanzerName = Left$(GanzerName, Len(GanzerName) - 1)
         GanzerNameUCase = UCase$(GanzerName)

         ' A numeric birth name is passed through clsCommon.JulianDay and then Kalenderday.
         If Len(GeburtsName) > 0 Then
            'Ggf. konvertieren ...
            If IsNumeric(GeburtsName) Then GeburtsName = clsCommon.Kalenderday(clsCommon.JulianDay(GeburtsName))
         End If
      End If

      ' The longer forms come before "DR." so that "DR. JUR." is removed whole. Only the first
      ' title that matches is taken.
      VornListe = Split("DR. JUR.|DR JUR|DR.|PROF.|DOKTOR|PROFESSOR", "|")
      For i = 0 To UBound(VornListe)
         j = InStr(1, GanzerNameUCase, VornListe(i))
         If j > 0 Then
            ' The first letter stays upper-case and the rest is lower-cased, so "DR. JUR." becomes
            ' "Dr. jur.".
            Titel = Left$(VornListe(i), 1) & LCase$(Mid$(VornListe(i), 2))
            GanzerName = Left$(GanzerName, j - 1) & Mid$(GanzerName, j + Len(VornListe(i)))
            Exit For
         End If
      Next

      GanzerName = Trim$(GanzerName)

      'Ggf. zuerst das "Komma" ...:

      j = InStr(1, GanzerName, ",")
      ' With a comma, the text before it is the surname and the text after it, with any further
      ' commas removed, is the first names.
      If j > 0 Then
         Vorn = Trim$(Replace(Mid$(GanzerName, j + 1), ",", Nothing))
         Nachname = Trim$(Left$(GanzerName, j - 1))
         VornameVorhanden = True
      Else
         ' Without a comma, words are taken from the right. The last word is always the surname,
         ' lower-case words in front of it are put before it, and the scan stops at the next
         ' capitalised word. "Hans von Müller" gives "von Müller" and "Hans"; "Hans Peter Müller"
         ' stops with "Hans Peter" as the first names.
         j = -1 : VorhandeneVornamen = True : Vorn = GanzerName : Nachname = Nothing
         Do While j <> 0
            j = InStrRev(Vorn, " ")
            If j > 0 Then
               Sp = clsRtm.ByteVal(Vorn, j + 1)
               Select Case Sp
                  ' These are the Latin-1 codes of lower-case a–z, ä, ö and ü, which mark name
                  ' particles such as "von" or "de".
                  Case 97 To 122, 228, 246, 252

                     If Not VorhandeneVornamen Then Nachname = Mid(Vorn, j) & Nachname

                  Case Else

                     If VorhandeneVornamen Then
                        VorhandeneVornamen = False : Nachname = Mid(Vorn, j) & Nachname
                     Else
                        If clsRtm.Tally(Vorn, " ") >= 1 Then Exit Do
                     End If

               End Select

               Vorn = Trim$(Left$(Vorn, j))
            End If
         Loop
      End If

      Nachname = Trim$(Nachname)
      ' A name of one word becomes the surname and leaves the first name empty.
      If Len(Nachname) > 0 Then GanzerName = Nachname Else GanzerName = Vorn : Vorn = Nothing

      Vorname = Vorn
      Nachname = GanzerName
      ' Name particles stay in the surname, so this output is always empty on this path.
      Namensvorsatz = Nothing

      If Len(Vorn) > 0 Then
         'Hans-Jürgen's behandeln:
         VorhandeneVornamen = True
         ' First splits at spaces, then at hyphens. The gender is read from the first part of the
         ' first split that finds a known name, so "Hans-Jürgen" takes its gender from "HANS". The
         ' parts are joined again with the same separator.
         For i = 1 To Len(" -")
            ZZ = Mid$(" -", i, 1)
            If InStr(1, Vorn, ZZ) > 0 Then
               VornListe = Nothing
               VornListe = Split(Vorn, ZZ)
               ' mVornamen holds entries of the form NUL, NAME, NUL, code byte. j points at the
               ' opening NUL, so the gender byte is at j + Len(name) + 2.
               j = InStr(1, mVornamen, vbNullChar & UCase$(VornListe(0)) & vbNullChar)
               If j > 0 Then
                  Vorname = VornListe(0)
                  If VorhandeneVornamen Then
                     If Geschlecht = eGeschlecht.gsNichtBekannt Then Geschlecht = clsRtm.ByteVal(mVornamen, j + Len(VornListe(0)) + 2)
                     VorhandeneVornamen = False
                  End If
               Else
                  Vorname = VornListe(0)
               End If

               If UBound(VornListe) > 0 Then
                  If Len(Vorname) > 0 Then
                     For j = 1 To UBound(VornListe)
                        Vorname = Vorname & ZZ & VornListe(j)
                     Next
                  End If
               End If
            End If
         Next

         ' If the whole first-name string is not known, the surname is tried as a first name. When
         ' it is found, the two are swapped, so "Müller Hans" written without a comma gives first
         ' name "Hans" and surname "Müller".
         j = InStr(1, mVornamen, vbNullChar & UCase$(Vorn) & vbNullChar)
         If j > 0 Then
            Vorname = Vorn
            If Geschlecht = eGeschlecht.gsNichtBekannt Then Geschlecht = clsRtm.ByteVal(mVornamen, j + Len(Vorn) + 2)
         Else
            If Not VornameVorhanden Then
               j = InStr(1, mVornamen, vbNullChar & UCase$(Nachname) & vbNullChar)
               If j > 0 Then
                  clsRtm.Swap(Vorn, Nachname)
                  Vorname = Vorn
                  If Geschlecht = eGeschlecht.gsNichtBekannt Then Geschlecht = clsRtm.ByteVal(mVornamen, j + Len(Vorn) + 2)
               End If
            End If
         End If

      End If

      ' Without a name table no gender can be found, so an unknown gender is set to gsUnbekannt.
      If Len(mVornamen) = 0 Then If Geschlecht = eGeschlecht.gsNichtBekannt Then Geschlecht = eGeschlecht.gsUnbekannt

      If Len(Nachname) > 0 Then Nachname = Nachname
      ' An initial written onto the surname is split off after the first dot: "H.Müller" gives
      ' "H." and "Müller". A dot at the end is left alone.
      If Len(Vorname) = 0 Then
         j = InStr(Nachname, ".")
         If j > 0 Then
            If j < Len(Nachname) Then
               Vorname = Left$(Nachname, j)
               Nachname = Mid$(Nachname, j + 1)
            End If
         End If
      End If

   End Sub

   ''' <summary>
   ''' Returns "F" for a firm, "S" for an institution or generic case, and "M" or "W" for a male or
   ''' female first name. The keyword tests run first, in order, and the first one that matches
   ''' decides the result.
   ''' </summary>
   Function AnredeK(ByVal Name1 As String, ByVal Name2 As String) As String

      Dim GA As String
      Dim FirstName As String = String.Empty
      Dim FN As String
      Dim Pos As Integer
      Dim IsMale As Integer
      Dim IsFrau As Integer

      If Len(mVornamen) = 0 Then CreateNames()

      FN = RTrim(UCase$(Name1 & " " & Name2))
      ' Legal-form markers count only after the first position, while the institution keywords
      ' below match anywhere.
      If InStr(FN, "MBH") > 1 Then
         GA = "F"
      ElseIf InStr(FN, "& CO") > 1 OrElse InStr(FN, "&CO") > 1 Then
         GA = "F"
      ElseIf InStr(FN, " KG") > 1 Then
         GA = "F"
      ElseIf InStr(FN, " OHG") > 1 Then
         GA = "F"
      ElseIf InStr(FN, " AG") > 1 Then
         GA = "F"
      ElseIf InStr(FN, "(EF)") > 1 Then
         GA = "F"
      ElseIf InStr(FN, "CREDIT") > 0 Then
         GA = "S"
      ElseIf InStr(FN, "INKASSO") > 0 Then
         GA = "S"
      ElseIf InStr(FN, "ELEKTRIZ") > 0 Then
         GA = "S"
      ElseIf InStr(FN, "ALLGEM") > 0 Then
         GA = "S"
      ElseIf InStr(FN, "VERSICH") > 0 Then
         GA = "S"
      ElseIf InStr(FN, "BERFUSGEN") > 0 Then
         GA = "S"
      ElseIf InStr(FN, "LANDKREIS") > 0 Then
         GA = "S"
      ElseIf InStr(FN, "KASSE") > 0 Then
         GA = "S"
      ElseIf InStr(FN, "BANK") > 0 Then
         GA = "S"
      ElseIf InStr(FN, ",") = Len(FN) Then
         GA = "S"
      Else

         ' The first name is the text after the first comma, or else the first word. The lookup
         ' text then ends with the NUL delimiter and the gender byte.
         Pos = InStr(FN, ",")
         If Pos > 1 Then
            FirstName = LTrim$(Mid$(FN, Pos + 1))
         Else
            Pos = InStr(FN, " ") : If Pos > 1 Then FirstName = Left$(FN, Pos - 1)
         End If

         FirstName = vbNullChar & FirstName & vbNullChar
         Dim FirmaName As String = FirstName
         ' In mVornamen the code byte 1 follows male names and 2 follows female names. If the
         ' first word is not found, Name2 alone is tried.
         Pos = InStr(1, mVornamen, FirstName & Chr(1))
         If Pos > 0 Then
            IsMale = 1 : IsFrau = 0
         ElseIf InStr(1, mVornamen, FirstName & Chr(2)) > 0 Then
            IsFrau = 1 : IsMale = 0
         Else
            FirstName = vbNullChar & UCase$(Name2) & vbNullChar
            Pos = InStr(1, mVornamen, FirstName & Chr(1))
            If Pos > 0 Then
               IsMale = 1 : IsFrau = 0
            ElseIf InStr(1, mVornamen, FirstName & Chr(2)) > 0 Then
               IsFrau = 1 : IsMale = 0
            End If
         End If

         Dim IsFirma As Integer
         ' "FA" or "FA." as the first word, or as Name2, marks a firm. A name found in the table
         ' still takes precedence.
         If FirmaName = vbNullChar & "FA." & vbNullChar OrElse FirmaName = vbNullChar & "FA" & vbNullChar OrElse FirstName = vbNullChar & "FA." & vbNullChar OrElse FirstName = vbNullChar & "FA" & vbNullChar Then IsFirma = 1 Else IsFirma = 0

         If IsMale > 0 Then
            GA = "M"
         ElseIf IsFrau > 0 Then
            GA = "W"
         ElseIf IsFirma = 1 Then
            GA = "F"
         Else
            GA = "S"
         End If

      End If

      AnredeK = GA

   End Function

   ''' <summary>
   ''' Looks up a bank by sort code, or by name if no code is given, in clsRtm.Banken. BLZ and
   ''' Bankname are overwritten only when the function returns True.
   ''' </summary>
   Function GetBankDaten(ByRef BLZ As String, ByRef Bankname As String) As Boolean

      Dim clsBank As clsBank = Nothing
      Dim fld_BLZ As String = String.Empty
      Dim b_Found As Boolean
      Dim Src_Fld As Integer

      Dim Banken As clsBanken = clsRtm.Banken
      With Banken
         GetBankDaten = True
         ' Len is used as a condition here, so any non-empty text counts as given.
         If Len(BLZ) Then
            clsBank = .Record(BLZ) : b_Found = True
         ElseIf Len(Bankname) Then
            clsBank = .Record(Bankname, True)
         Else
            GetBankDaten = False
         End If

         If GetBankDaten Then
            If Not clsBank Is Nothing Then
               ' A record found by code counts only if its field Src_Fld equals the code that was
               ' asked for.
               If b_Found Then GetBankDaten = DirectCast(clsBank, clsWSRecord).Fields(Src_Fld) = BLZ
            Else
               GetBankDaten = False
            End If
         End If
      End With

      If Not GetBankDaten Then clsBank = clsRtm.Banken.SelectRecord(1, BLZ)
      If Not clsBank Is Nothing Then
         If GetBankDaten Then
            BLZ = clsBank.BLZ
            Bankname = clsBank.Name
            Banken = Nothing
         End If
      End If

   End Function

   ''' <summary>
   ''' Builds the German address text from the profession code GR and the category GA. For GR "X",
   ''' GA "M" and "Hans Müller", the space at position 5 gives the surname "Müller" and the greeting
   ''' "Sehr geehrter Herr Müller".
   ''' </summary>
   Public Function Anrede(ByVal GR As String, ByVal GA As String, ByVal Name1 As String, ByVal Typ As eTypAnrede) As String

      Dim AWort As String
      Dim AnredeText As String = String.Empty
      Dim Grussformel As String = String.Empty
      Dim Anschrift As String = String.Empty
      Dim Pos As Integer
      Dim Nachname As String

      GR = UCase$(GR)
      GA = UCase$(GA)

      ' The search starts at position 5. Without a comma, the surname is everything after the
      ' first space from there on, else after the first space before it, or the whole name when
      ' there is no space.
      Pos = InStr(5, Name1, ",")
      If Pos < 1 Then
         Pos = InStr(5, Name1, " ")
         If Pos < 1 Then Pos = InStr(1, Name1, " ")
         Nachname = LTrim$(Mid$(Name1, Pos + 1))
      Else
         Nachname = Left$(Name1, Pos - 1)
      End If

      AWort = "Sehr geehrte"

      ' Combinations not listed, such as lawyer with "F", return an empty string, because the
      ' texts start out empty.
      Select Case GR
         Case "A"
            Select Case GA
               Case "S" : AnredeText = "Rechtsanwälte" : Grussformel = AWort & " Damen und Herren" : Anschrift = "Rechtsanwälte"
               Case "M" : AnredeText = "Herrn Rechtsanwalt" : Grussformel = AWort & "r Herr Rechtsanwalt" : Anschrift = "Rechtsanwalt"
               Case "W" : AnredeText = "Frau Rechtsanwältin" : Grussformel = AWort & " Frau Rechtsanwältin" : Anschrift = "Rechtsanwältin"
            End Select
         Case "B"
            Select Case GA
               Case "S" : AnredeText = "Rechtsbeistände" : Grussformel = AWort & " Damen und Herren" : Anschrift = "Rechtsbeistände"
               Case "M" : AnredeText = "Herrn Rechtsbeistand" : Grussformel = AWort & "r Herr Rechtsbeistand" : Anschrift = "Rechtsbeistand"
               Case "W" : AnredeText = "Frau Rechtsbeiständin" : Grussformel = AWort & " Frau Rechtsbeiständin" : Anschrift = "Rechtsbeiständin"
            End Select
         Case "S"
            AnredeText = "An" : Grussformel = AWort & " Damen und Herren" : Anschrift = " "
         Case Else
            Select Case GA
               Case "S" : AnredeText = "An" : Grussformel = AWort & " Damen und Herren" : Anschrift = " "
               Case "M" : AnredeText = "Herrn" : Grussformel = AWort & "r Herr " & Nachname : Anschrift = " "
               Case "W" : AnredeText = "Frau" : Grussformel = AWort & " Frau " & Nachname : Anschrift = " "
               Case "F" : AnredeText = "Firma" : Grussformel = AWort & " Damen und Herren" : Anschrift = "Firma"
               Case Else : AnredeText = " " : Grussformel = AWort & " Damen und Herren" : Anschrift = " "
            End Select
      End Select

      ' Typ values up to 1 give the address line, anrBrief gives the greeting, and any other value
      ' gives the text used in the address block.
      If Typ <= 1 Then Return AnredeText Else If Typ = eTypAnrede.anrBrief Then Return Grussformel Else Return Anschrift

   End Function

   ''' <summary>
   ''' True if Path starts with Macro (ignoring case) and a separator follows at that point. A
   ''' directory D therefore matches D followed by the separator, but not a sibling such as D2.
   ''' </summary>
   Private Function CheckMacro(ByVal Path As String, ByVal Macro As String) As Boolean

      If Right$(Macro, 1) <> clsCommon.SEP_PATH Then
         CheckMacro = Mid$(Path, Len(Macro) + 1, 1) = clsCommon.SEP_PATH And InStr(1, UCase$(Path), UCase$(Macro)) = 1
      Else
         CheckMacro = Mid$(Path, Len(Macro) + 0, 1) = clsCommon.SEP_PATH And InStr(1, UCase$(Path), UCase$(Macro)) = 1
      End If

   End Function

   ''' <summary>
   ''' Replaces a leading known directory with «Name», so UserDir plus separator plus "Vorlagen"
   ''' gives "«UserDir»Vorlagen".
   ''' </summary>
   Public Function InsertMacros(ByVal Path As String) As String

      Dim Ex As String = String.Empty

      ' The separator is appended so that a path equal to a macro directory also passes
      ' CheckMacro; that path then yields "«UserDir»" with nothing after it.
      If Right(Path, 1) <> clsCommon.SEP_PATH Then Path = Path & clsCommon.SEP_PATH

      Dim i As Int32
      Dim p As Int32
      Dim ExMacros(4, 1) As String

      ExMacros(0, 0) = ADDir
      ExMacros(0, 1) = "ADDir"

      ExMacros(1, 0) = WSStart.App_DataDir
      ExMacros(1, 1) = "AppDataDir"

      ExMacros(2, 0) = clsRtm.SupportDBPath
      ExMacros(2, 1) = "RuntimeDataDir"

      ExMacros(3, 0) = clsCommon.UserDir
      ExMacros(3, 1) = "UserDir"

      ExMacros(4, 0) = clsCommon.RuntimeDataDir
      ExMacros(4, 1) = "AllUsers"

      ' Rows are tested in order and empty directories are skipped. The first match wins, even
      ' when a later directory would match a longer prefix.
      For i = 0 To UBound(ExMacros)
         If Len(ExMacros(i, 0)) Then
            If CheckMacro(Path, ExMacros(i, 0)) Then Ex = ExMacros(i, 1) : p = Len(ExMacros(i, 0)) : Exit For
         End If
      Next

      ' The result never keeps the separator added above, so an unmatched path is returned without
      ' a trailing separator.
      Path = Left$(Path, Len(Path) - 1)
      If Len(Ex) Then
         If Ex <> "." & clsCommon.SEP_PATH Then
            Path = Mid(Path, p + 1)
            If Left(Path, 1) = clsCommon.SEP_PATH Then Path = Mid(Path, 2)
            Return "«" & Ex & "»" & Path
         Else
            Return Ex
         End If
      Else
         Return Path
      End If

   End Function

   ''' <summary>
   ''' Splits a postcode off the front of Ort and returns it, leaving the town in Ort. If neither
   ''' rule applies, an empty string is returned and Ort is only trimmed. With the first rule,
   ''' "D-12345 Berlin" gives "D-12345".
   ''' </summary>
   Function MachPLZOrt(ByRef Ort As String, ByVal Strasse As String, ByRef IDStaatWohnort As Int32) As String

      Dim PLZ As String = String.Empty
      Dim IPos As Int32

      Ort = Trim(Ort)
      IPos = InStr(Ort, " ", vbBinaryCompare) ' VB6 InStr matcht nicht mehr Ä - also kein " DN" !
      ' "12345 Berlin" gives PLZ "12345" and Ort "Berlin". Otherwise, only five leading
      ' digits are split off, so "12345Berlin" gives the same.
      If IPos > 0 AndAlso Left$(Ort, IPos - 1) Like "*#*" Then
         PLZ = Left$(Ort, IPos - 1)
         Ort = LTrim$(Mid$(Ort, IPos + 1))
      Else
         ' A postcode glued to the town name is taken only if the first five characters are
         ' numeric.
         If IsNumeric(Left$(Ort, 5)) Then
            PLZ = Left$(Ort, 5) '--So viel sollten Postleitzahlen mindestens enthalten, absteigende Länge wäre noch denkbar!
            Ort = Mid$(Ort, 6)
         End If
      End If

      Return PLZ

   End Function

   ''' <summary>
   ''' Splits the house number off the end of Strasse and returns it. Strasse is shortened only when
   ''' a split is found; otherwise Nothing is returned.
   ''' </summary>
   Function MachStrasseHsNr(ByRef Strasse As String) As String

      Dim I As Int32, i2 As Int32
      Dim b_FoundHausNr As Boolean
      Dim S As String = String.Empty
      Dim StrasseNeu As String = String.Empty
      Dim Ziffer As String

      If Len(Strasse) > 0 Then
         ' Scans from the right. Digits set the flag, and other characters with codes of 48 or
         ' more, such as letters, are passed over. The first space or dot to the left of a digit
         ' splits the text. "Hauptstr. 12a" gives "Hauptstr." and "12a", "Weg 1-3" gives "1-3",
         ' and "Hauptstr.12" gives "Hauptstr" and "12" with the dot dropped.
         For I = Len(Strasse) To 1 Step -1
            i2 = clsRtm.ByteVal(Strasse, I)
            If i2 >= 48 Then
               If i2 <= 57 Then
                  b_FoundHausNr = True
               End If
            ElseIf b_FoundHausNr AndAlso (i2 = 32 OrElse i2 = Asc("."c)) Then
               StrasseNeu = Trim(Left$(Strasse, I - 1))
               S = Trim(Mid(Strasse, I + 1))
               Exit For
            End If
         Next
      End If

      If Len(StrasseNeu) > 0 Then
         Strasse = StrasseNeu
         Ziffer = S
      Else
         Ziffer = Nothing
      End If

      Return Ziffer

   End Function

End Module
