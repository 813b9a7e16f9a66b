' Interprets a line-oriented form script and prints it to a WSRtmNet.Druck object, and prints the
' DR1 delivery statistics and a compact cost bill. FormDruck first lifts tagged KOSTENRECHNUNG,
' FONT and VARIABLEN blocks out of the script, applies any FONT block, then dispatches each
' remaining line by its first character to helper routines such as Setzen, Makeform and
' ErstelleTabellePRT. Module fields carry state across these calls and across nested FormDruck
' calls: the include counter, the IF/ELSE/ENDIF skip state, variables in CVars and the start
' position. A KOSTENRECHNUNG block is printed only after all script lines have been handled.
Imports Workshop.WSDatareader
Imports Workshop.WSRtmNet
Imports Workshop.WSRtmNet.WSMDIModule
Imports Workshop.Gemeinsam
Imports Workshop.WSRtmNet.clsCommon
Imports WorkshopMsgId = Workshop.WSRtmNet.Declarations.enWSMSGID
Imports Workshop.GVDaten.Enums
Imports Workshop.GVDaten.Allgemein
Imports Workshop.WSRtmNet.clsRtm
Imports xxxRawPrinterHelper.RawPrinterHelper

Partial Public Module DruckForm
  ''' <summary>
  ''' Abort flag: reset on entry to FormDruck and returned as its result.
  ''' </summary>
  Private mAbbruch As Boolean
  Private mOldFont As System.Drawing.Font
  Private mThisFont As System.Drawing.Font
  ''' <summary>
  ''' Five-element buffer, cleared at the end of every FormDruck pass.
  ''' </summary>
  Private mPersZUFeld(4) As String
  Private mErstelleForderung As Boolean

  ''' <summary>
  ''' Current IF nesting depth. IF raises it and ENDIF lowers it even while lines are skipped, so
  ''' nesting stays balanced.
  ''' </summary>
  Private mWennEbene As Integer
  ''' <summary>
  ''' True while script lines must be suppressed. Only IF, ELSE and ENDIF lines are evaluated in
  ''' that state.
  ''' </summary>
  Private mWennSkip As Boolean
  ''' <summary>
  ''' Nesting depth at which the current skip decision was made. ELSE and ENDIF at deeper levels
  ''' leave mWennSkip alone.
  ''' </summary>
  Private mWennSkipLevel As Integer

#Region "FormDruck"
  Public Function FormDruck(ByVal Drucker As WSRtmNet.Druck, ByVal Text As String, ByVal Akte As DRAkte, ByVal Startzeile As Double, ByVal Startspalte As Double, ByRef Pos As Integer(), ByVal Prttyp As String, _
                Optional ByVal AnAdresse As Integer = Nothing, Optional ByVal Duplexdruck As Integer = Nothing, Optional ByVal Abschluss As Boolean = Nothing, _
                Optional ByVal Zustelladresse As Adresse = Nothing, Optional ByVal PrtName As String = Nothing, Optional ByVal Automatik As Boolean = Nothing) As Boolean
    Dim V As Integer
    Dim Struktur() As tStruktur = Nothing
    Dim Einheitstypen As String()
    Dim X2 As Double, Y2 As Double
    Dim Pos90 As Integer, Perioden As Integer, Zeitraum As Integer
    Dim EndePos As Integer
    Dim FilterPos As String
    Dim VarName As String

    mAbbruch = False
    mErstelleForderung = False
    mErstelleTitel = False

    ' A negative include counter makes FormDruck show a message and return True without printing
    ' anything.
    If mIncludeNr < 0 Then
      clsRtm.WSMsgBox("Rekursiver Aufruf von ""FormDruck"". Bitte warten Sie einen Augenblick bis zum Start des nächsten Druckjobs.", "Drucken", 0, Declarations.TDStandardIcon.Error, Nothing)
      Return True
    End If

    mStartPositionY = Startzeile
    mStartPositionX = Startspalte

    X2 = mStartPositionX
    Y2 = mStartPositionY
    ' AUTOMATIK is replaced rather than added twice, because Collection.Add fails on a duplicate
    ' key. CInt stores True as -1 and False as 0.
    If CVars Is Nothing Then CVars = New Collection
    With CVars
      If .Contains("AUTOMATIK") Then CVars.Remove("AUTOMATIK")
      .Add(CInt(Automatik), "AUTOMATIK")
    End With
    ' IF state is reset only for a top-level call. A nested include call (mIncludeNr > 0) keeps
    ' the enclosing IF/ELSE state.
    If mIncludeNr = 0 Then
      mWennEbene = 0
      mWennSkip = False
    End If

    V = -1

    Einheitstypen = Split("1KOSTENRECHNUNG|2FONT|3VARIABLEN", "|")
    For Perioden = 0 To UBound(Einheitstypen)
      FilterPos = Einheitstypen(Perioden)
      Zeitraum = IntVal(FilterPos)
      If Zeitraum > 0 Then FilterPos = "<" & Mid(FilterPos, 2) & ">"
      Pos90 = InStr(Text, FilterPos, CompareMethod.Binary)
      If Pos90 > 0 Then
        FilterPos = Left(FilterPos, 1) & "/" & Mid(FilterPos, 2)
        ' The opening tag is matched case-sensitively, but the closing tag is searched in an
        ' upper-cased copy from the opening position on. Only the first block of each type is
        ' captured.
        EndePos = InStr(Pos90, UCase(Text), FilterPos, CompareMethod.Binary)
        If EndePos > 0 Then
          V += 1
          ReDim Preserve Struktur(V)
          Struktur(V).Typ = Zeitraum
          Struktur(V).Text = Mid(Text, Pos90, EndePos - Pos90 + Len(FilterPos))
          ' The whole block, including its tags, is removed from Text so that the line loop never
          ' sees it.
          Text = Replace(Text, Struktur(V).Text, Nothing)
        End If
      End If
    Next
    If V >= 0 Then
      For Perioden = 0 To V
        ' Only the first FONT block is applied; the Exit For below ends the search. Stripping "/"
        ' turns the closing tag into "<FONT>", which the next Replace removes as well.
        If Struktur(Perioden).Typ = 2 Then
          Struktur(Perioden).Text = Replace(Replace(Replace(Struktur(Perioden).Text, "/", Nothing), "<FONT>", Nothing), vbTab, Nothing)
          Einheitstypen = Split(Struktur(Perioden).Text, vbNewLine)
          For Pos90 = 0 To UBound(Einheitstypen)
            If Len(Einheitstypen(Pos90)) > 0 Then
              ' Perioden is reused here as the position of "=", so only lines containing "=" are
              ' looked at. RESTORE also needs an "=".
              Perioden = InStr(Einheitstypen(Pos90), "=", CompareMethod.Binary)
              If Perioden > 0 Then
                ' SIZE only changes mFontSize. It affects later NAME lines, so "SIZE=12" must come
                ' before "NAME=…" to take effect.
                If Left(UCase(Einheitstypen(Pos90)), 4) = "SIZE" Then mFontSize = IntVal(Mid(Einheitstypen(Pos90), Perioden + 1))
                If Left(UCase(Trim(Einheitstypen(Pos90))), 4) = "NAME" Then
                  ' The current printer font is saved before switching, so that a later RESTORE
                  ' line can bring it back.
                  mOldFont = New System.Drawing.Font(Drucker.FontName, Drucker.Font.Size)
                  mThisFont = New System.Drawing.Font(Mid(Einheitstypen(Pos90), Perioden + 1), mFontSize)
                  Drucker.Font = mThisFont
                Else
                  If Left(UCase(Trim(Einheitstypen(Pos90))), 7) = "RESTORE" Then
                    If mOldFont IsNot Nothing Then Drucker.Font = mOldFont
                  End If
                End If
              End If
            End If
          Next
          Exit For
        End If
      Next
    End If
    ' Each pass takes one CRLF-delimited line. The code after the Select advances Text unless a
    ' handler set Perioden to -1.
    Do While Len(Text)
      Perioden = InStr(Text, vbNewLine, CompareMethod.Binary)
      If Perioden > 0 OrElse Len(Text) > 0 Then
        If Perioden = 0 Then mText = Text Else mText = Left(Text, Perioden - 1)
        mText = LTrim(mText)
        mText = Replace(mText, vbTab, Nothing)
        If Len(mText) > 0 Then
          mPrtTyp = Prttyp

          ' Commands are chosen by the first character after leading blanks and tabs are removed.
          ' Lines starting with ' or / are comments.
          Select Case Left(mText, 1)
            Case "'", "/"
              ' nix
            Case "C"
              If Not mWennSkip Then SetPrintColor(Drucker, mText)

            Case "F"
              If Not mWennSkip Then SetPrintFontName(Drucker, mText)

            Case "G"
              If Not mWennSkip Then PrintGrafik(Drucker, mText)

            Case "L"
              If Not mWennSkip Then Setzen(Drucker, Nothing, mText, "Linie", Pos, Prttyp, Nothing, 0, False, Nothing, Nothing)

            Case "R"
              If Not mWennSkip Then Setzen(Drucker, Nothing, mText, "Rechteck", Pos, Prttyp, Nothing, 0, False, Nothing, Nothing)

            Case "W"
              If Not mWennSkip Then Setzen(Drucker, Nothing, mText, "Winkel", Pos, Prttyp, Akte, AnAdresse, Abschluss, Zustelladresse, Nothing)

            Case "P"
              If Not mWennSkip Then Setzen(Drucker, Nothing, mText, "Position", Pos, Prttyp, Nothing, 0, False, Nothing, Nothing)

            Case "S"
              If Not mWennSkip Then Setzen(Drucker, Nothing, mText, "Startposition", Pos, Prttyp, Nothing, 0, False, Nothing, Nothing)

            Case "T"
              If Not mWennSkip Then
                ' The handler receives the whole remaining Text. Perioden = -1 means the loop does
                ' not cut this line, so progress depends on what the call leaves in Text.
                ErstelleTabellePRT(Text, Drucker, mStartPositionY, mStartPositionX)
                Perioden = -1
              End If


            Case "M"
              If Not mWennSkip Then
                ' Both branches receive the whole remaining Text and set Perioden = -1. After
                ' MAKEFORM the start position is reset to the values saved on entry.
                If UCase(Left(mText, 8)) = "MAKEFORM" Then
                  Makeform(Text, Akte, Nothing, Automatik)
                  mStartPositionX = X2
                  mStartPositionY = Y2
                  Perioden = -1
                Else
                  ShowMessageBox(Text)
                  Perioden = -1
                End If
              End If

            Case "O"
              If Not mWennSkip Then
                ' "OFFSET X=…" or "OFFSET Y=…"; the value follows the "=". If both letters occur,
                ' X wins. For example, "OFFSET Y=5" sets mOffsetY to 5.
                If InStr(mText, "OFFSET") > 0 Then
                  mText = Replace(mText, "OFFSET", Nothing)
                  Pos90 = InStr(mText, "=")
                  If InStr(mText, "X") > 0 Then
                    If Pos90 > 0 Then mOffsetX = WSVal(Mid(mText, Pos90 + 1))
                  Else
                    If InStr(mText, "Y") > 0 Then
                      If Pos90 > 0 Then mOffsetY = WSVal(Mid(mText, Pos90 + 1))
                    End If
                  End If
                End If
              End If

            Case "#"
              If Not mWennSkip Then
                ' The include counter is raised around the nested Setzen call so that a nested
                ' FormDruck call keeps this IF state. Afterwards the start position is restored.
                mIncludeNr += 1
                Setzen(Drucker, Nothing, mText, "Include", Pos, Prttyp, Akte, AnAdresse, Abschluss, Zustelladresse, PrtName)
                mIncludeNr -= 1
                mStartPositionX = X2
                mStartPositionY = Y2
              End If

            Case "="
              If Not mWennSkip Then
                ' An assignment has the form "=Name=value" or "=«Name»=value". The guillemets are
                ' removed before the name is split off at the next "=".
                mText = Mid(mText, 2)
                If Left(mText, 1) = "«" Then
                  mText = Mid(mText, 2)
                  mText = Mid(mText, 1, InStr(mText, "»") - 1) & Mid(mText, InStr(mText, "»") + 1)
                End If
                ' The value is passed through ReplaceVar together with Akte and the current
                ' variables before it is stored.
                VarName = Trim(Left(mText, InStr(mText, "=") - 1))
                mText = Mid(mText, InStr(mText, "=") + 1)
                ReplaceVar(mText, Akte, CVars, 0, False, Nothing, Nothing, Nothing)
                If CVars Is Nothing Then CVars = New Collection
                On Error Resume Next
                ' An existing key is removed first, so the last assignment to a name wins.
                If CVars.Contains(VarName) Then CVars.Remove(VarName)
                On Error GoTo 0
                CVars.Add(Trim(mText), VarName)
                mText = Nothing
              End If

            Case "I", "E"
              mText = Trim(mText)
              Pos90 = InStr(mText, " ", CompareMethod.Binary)
              If Pos90 > 0 Then
                Pos90 -= 1
              Else
                Pos90 = Len(mText)
              End If
              Select Case UCase(Left(mText, Pos90))
                Case "INC"
                Case "IF"
                  ' A nested IF inside a skipped region only counts depth and is not evaluated.
                  ' Example: for IF a (false), IF b, ELSE, ENDIF, ELSE, ENDIF, the inner ELSE and
                  ' ENDIF at depth 2 leave the skip set at depth 1. The outer ELSE clears it, and
                  ' the last ENDIF returns to depth 0.
                  mWennEbene += 1
                  If Not mWennSkip Then
                    mText = Mid(mText, InStr(mText, " ") + 1)
                    mWennSkip = Not ErstelleBedingung(mText, Akte)
                    mWennSkipLevel = mWennEbene
                  End If
                Case "ELSE"
                  If mWennEbene <= mWennSkipLevel Then
                    mWennSkip = Not mWennSkip
                    mWennSkipLevel = mWennEbene
                  End If

                Case "ENDIF"
                  If mWennEbene <= mWennSkipLevel Then
                    mWennSkip = False
                    mWennSkipLevel = mWennEbene - 1
                  End If
                  mWennEbene -= 1
                  ' Leaving the outermost IF resets the print position to the start position saved
                  ' on entry.
                  If mWennEbene = 0 Then
                    mStartPositionX = X2
                    mStartPositionY = Y2
                  End If
              End Select

            Case "X"
              If Not mWennSkip Then Setzen(Drucker, Nothing, mText, "Setztext", Pos, Prttyp, Akte, AnAdresse, Abschluss, Zustelladresse, Nothing)

            Case Else
              If Not mWennSkip Then Setzen(Drucker, Nothing, mText, "Text", Pos, Prttyp, Akte, AnAdresse, Abschluss, Zustelladresse, Nothing)
          End Select

        End If
        ' The 2 skips CR and LF. Perioden = 0 means the last line was consumed; -1 leaves Text as
        ' the handler left it.
        If Perioden > 0 Then
          Text = Mid(Text, Perioden + 2)
        Else
          If Perioden = 0 Then Text = Nothing
        End If
      End If
    Loop
    ' A KOSTENRECHNUNG block is printed after all lines, at the original Startzeile/Startspalte,
    ' with its tags and tabs removed.
    If V >= 0 Then
      Einheitstypen = Split("1KOSTENRECHNUNG|2FONT|3VARIABLEN", "|")
      For Perioden = 0 To V
        With Struktur(Perioden)
          Select Case .Typ
            Case 1
              DruckeKRNeu(Drucker, Akte, Startzeile, Startspalte, Replace(Replace(Replace(.Text, vbTab, Nothing), "<" & Mid(Einheitstypen(.Typ - 1), 2) & ">", Nothing), "</" & Mid(Einheitstypen(.Typ - 1), 2) & ">", Nothing))
          End Select
        End With
      Next
    End If
    ' Per-pass state is cleared so that the next FormDruck call starts fresh.
    mPersZUFeld = Nothing
    mKeineWerte = False

    Return mAbbruch

  End Function
#End Region
#Region "Statistik"
  ''' <summary>
  ''' Prints up to ten delivery statistics entries of a DR1 file, followed by the copy and file
  ''' counts. It returns the row below the printed output, or Zeile unchanged for any other file
  ''' type.
  ''' </summary>
  Public Function DruckeZUStatistik(ByVal Drucker As WSRtmNet.Druck, ByVal Zeile As Double, ByVal Spalte As Double, _
                                ByVal Akte As DRAkte, _
                                Optional ByVal MaxWidth As Double = -1.0, _
                                Optional ByVal MaxHeight As Double = -1.0, _
                                Optional ByVal Schriftgroesse As Integer = -1, _
                                Optional ByVal Zeilenabstand As Double = 4.0) As Double
    Dim i As Integer
    Dim j As Integer
    Dim FontSize As Integer
    Dim s1 As Double
    Dim Breite As Double
    Dim Hoehe As Double
    Dim hs As String = String.Empty
    Dim hsAdr As String = String.Empty
    Dim Over10 As Boolean

    If Akte Is Nothing Then Return Zeile
    If Akte.Register <> eSperren.DR1 Then Return Zeile

    ' Defaults apply when arguments are not positive: font size 8, width 195, height 100.
    If Schriftgroesse > 0 Then FontSize = Schriftgroesse Else FontSize = 8
    If MaxWidth > 0 Then Breite = MaxWidth Else Breite = 195
    If MaxHeight > 0 Then Hoehe = MaxHeight Else Hoehe = 100

    With Akte.ZUStatistik
      s1 = Zeilenabstand
      j = .Count
      Over10 = (j > 10)
      If Over10 Then j = 10
      ' The font is reduced until the estimate height × entries × 2 + 25 fits within Hoehe, or
      ' size 4 is reached. Example: a height of 4 with 10 entries gives 105 > 100, so the font
      ' drops to 7. A height of 3 gives 85, which fits.
      Do
        Drucker.FontSize = FontSize
        Runden(0, Drucker.TextHeight("A"), hs)
        i = IntVal(hs) * j * 2 + 25
        If i > Hoehe Then
          FontSize -= 1
          ' The line spacing takes the height measured at the size that did not fit. If the first
          ' size fits, Zeilenabstand is kept.
          s1 = WSVal(hs)
        End If
      Loop Until i <= Hoehe Or FontSize = 4

      Zeile += 4
      For i = 1 To j
        With .StatEintrag(i)

          ' Entry text: an optional "Erfolglose " prefix, then delivery type, date, time and the
          ' first address line. The entry number goes in a column to the left.
          hs = Nothing
          If .Erfolglos = True Then
            hs = "Erfolglose "
          End If
          If .Adresse IsNot Nothing Then
            hsAdr = .Adresse.Adr1Zeile
          Else
            hsAdr = Nothing
          End If

          hs &= Gemeinsam.GibZustellTyp(.Typ, True, True) & " vom " & .Datum & " um " & .Uhrzeit & " Uhr an " & hsAdr
          Drucker.mm(Zeile, Spalte + 3, i & ".", FontSize, 128, 0)
          Drucker.SetzTextMM(hs, Zeile, Spalte + 4, Breite - Spalte - 6, FontSize, 0, s1)
          Zeile += 1
        End With
      Next i
      Zeile += 3
      ' When more than ten entries exist, a note says that only the first ten were printed.
      If Over10 Then
        Drucker.SetzTextMM("In der Akte sind mehr als " & 10 & " Statistikeinträge gespeichert, es werden nur die ersten " & 10 & " gedruckt!", Zeile, Spalte, Breite - Spalte, FontSize, 0)
        Zeile += 3
      End If
    End With
    hs = "Anzahl der erforderlichen zu fertigenden beglaubigte Abschriften: %1"
    hsAdr = "Anzahl der erforderlichen zu fertigenden Kopien: %1"
    With Akte
      ' %1 is replaced with the count, or with a blank line of underscores when the count is zero
      ' or less.
      InsertMsg(hs, 1, If(.AnzahlAbschriften > 0, CStr(.AnzahlAbschriften), "_______"))
      Drucker.mm(Zeile, Spalte, hs, FontSize, 0)
      Zeile += s1
      InsertMsg(hsAdr, 1, If(.AnzahlSeitenZU > 0, CStr(.AnzahlSeitenZU), "_______"))
      Drucker.mm(Zeile, Spalte, hsAdr, FontSize, 0)
      Zeile += s1
      Drucker.mm(Zeile, Spalte, "Anzahl der erforderlichen zu erstellenden Dateien: " & If(.AnzahlDateien > 0, CStr(.AnzahlDateien), "_______"), FontSize, 0)
      Zeile += s1
    End With
    Return Zeile
  End Function

#End Region
#Region "KostenrechnungDR1"
  ''' <summary>
  ''' Prints a two-column cost bill (KV number and description, amount) with a total line for a DR1
  ''' file. It returns the row of the total, or Zeile unchanged when there is nothing to print.
  ''' </summary>
  Function DruckeKRDR1(ByVal Drucker As WSRtmNet.Druck, _
          ByVal Zeile As Double, ByVal Spalte As Double, _
          ByVal Akte As DRAkte, _
          ByVal ParamCount As Integer, _
          ByRef Params() As String, _
          Optional ByVal Schriftgroesse As Integer = -1 _
          ) As Double

    Dim i As Integer
    Dim FontSize As Integer
    Dim MaxWidth As Double
    Dim KRSpalte As Double
    Dim s1 As Double
    Dim KostenRechnung As clsKostenrechnung
    Dim KRZeile As clsKostenZeile
    Dim KRBetrag As String

    If Akte Is Nothing Then Return Zeile
    If Akte.Register <> eSperren.DR1 Then Return Zeile
    KostenRechnung = Akte.KostenRechnung
    If KostenRechnung Is Nothing Then Return Zeile
    If KostenRechnung.Count(False, Nothing) = 0 Then Return Zeile

    KostenRechnung.APManuell = True

    If Schriftgroesse > 0 Then FontSize = Schriftgroesse Else FontSize = 8

    ' Params give the column width (first 3 characters), the font size (first 2 characters,
    ' overriding Schriftgroesse) and the line spacing (first 3 characters).
    If ParamCount > 0 Then
      MaxWidth = WSVal(Left(Params(0), 3))
      If ParamCount > 1 Then
        FontSize = CInt(Left(Params(1), 2))
        If ParamCount > 2 Then s1 = WSVal(Left(Params(2), 3))
      End If
    End If
    ' Out-of-range values fall back to defaults. For example, Params "120", "10", "5" give amounts
    ' at Spalte + 120, size 10 and spacing 5, while width "15" falls back to 70.
    If s1 <= 2 Then s1 = 4
    If FontSize <= 4 Then FontSize = 8
    If MaxWidth <= 20 Then MaxWidth = 70
    KRSpalte = Spalte + MaxWidth

    With Drucker
      .mm(Zeile, Spalte, "Kostenrechnung (GVKostG)", FontSize, 0, 0)
      ' The currency heading is printed at size 8 or more, even when the body uses a smaller font.
      .mm(Zeile, KRSpalte, CurrName, If(FontSize < 8, 8, FontSize), 128)
      Zeile += 1.0
      .LinieMM(Zeile, Spalte, Zeile, KRSpalte)

      For i = 1 To KostenRechnung.Count(False, Nothing)
        Zeile += s1
        KRZeile = KostenRechnung.Position(i)
        .mm(Zeile, Spalte, "KV " & KRZeile.KVNr & " " & KRZeile.Bezeichnung, FontSize, 0)
        .mm(Zeile, KRSpalte, WSStr(KRZeile.Betrag, Curr_Digits, True, False), FontSize, Druck.eWSDruckKonstantenVB6.wsRechtsbuendig)
      Next
      ' The closing rule sits 1 mm below the last item, and the total is printed one line spacing
      ' below that rule.
      .LinieMM(Zeile + 1.0, Spalte, Zeile + 1.0, KRSpalte)
      Zeile = Zeile + 1.0 + s1
      .mm(Zeile, Spalte, "Summe", FontSize, 1)
      KRBetrag = WSStr(KostenRechnung.SummeGesamt(Nothing), Curr_Digits, True, False)
      .mm(Zeile, KRSpalte, KRBetrag, FontSize, 1 + 128)

    End With

    Return Zeile
  End Function

#End Region
End Module
