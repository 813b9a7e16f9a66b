' Turns form-layout text into printed output on a Druck object: macros, coded table grids, cost
' statements, included text blocks and a payment QR code. ResolveMakros receives a macro name and
' its "|"-separated parameters and dispatches to the drawing routines, most of which draw at the
' current position held in the module fields mYStart and mXStart. HoleIncludeBaustein loads a
' stored text block from the Textbausteine table and passes it back through FormDruck. DruckeKR
' and DruckeKRNeu share mZeilenAbstand as their row step, and DruckeKR reads mAttr and mDicke for
' spacing and text size.
Imports System.Drawing.Drawing2D
Imports System.IO
Imports QRPrint.CreateQRUeberweisung
Imports Workshop.WSRtmNet

Partial Public Module DruckForm

  ''' <summary>
  ''' Raised by one while a BRIEFBOGEN macro prints the letterhead and footer, then lowered again,
  ''' so it is non-zero only during those two calls.
  ''' </summary>
  Private mIncludeNr As Integer
  ''' <summary>
  ''' Index of the first row parameter in DruckeKR: 2 normally, 3 after a ZEILENABSTAND parameter,
  ''' plus one more after a BELEHRUNG parameter. It is reset on every call.
  ''' </summary>
  Private mprKRZeileStart As Integer

  ' Print attributes of the cost statement: numbers right-aligned at their column, the currency
  ' heading centred, titles bold.
  Private Const RALINKS As Druck.eWSDruckKonstantenVB6 = Druck.eWSDruckKonstantenVB6.wsRechtsbuendig
  Private Const RAZF As Druck.eWSDruckKonstantenVB6 = Druck.eWSDruckKonstantenVB6.wsZentriert
  Private Const RATITLE As Druck.eWSDruckKonstantenVB6 = Druck.eWSDruckKonstantenVB6.wsFett


#Region "Aufruf Helper and Stuff"


  ''' <summary>
  ''' Shows only the first line of A as a message, after removing the word MSGBOX and every double
  ''' quote. For example, the line MSGBOX "Hallo" shows Hallo. A is passed by value, so the caller's
  ''' text is unchanged.
  ''' </summary>
  Private Sub ShowMessageBox(A As String)
    Dim S1 As Integer
    Dim Buf As String
    ' Without a line break nothing is shown.
    S1 = InStr(A, vbCrLf)
    If S1 > 0 Then
      Buf = Left(A, S1 - 1)
      A = Mid(A, S1 + 2)
      Buf = Replace(Buf, "MSGBOX", vbNullString)
      For count = 0 To 1
        Buf = Replace(Buf, """", vbNullString)
      Next
      Buf = Trim(Buf)
      clsRtm.WSMsgBox(Buf)
    End If
  End Sub

#End Region

#Region "Inserts"

  ''' <summary>
  ''' Draws a ruled grid from a fixed-width code line. After a leading character come: start row (4
  ''' digits), start column (4), end row (4), end column (4), line count (3), and then 3-digit row
  ''' numbers to draw thick. An optional "S" part lists the vertical lines. StartZeile and
  ''' StartSpalte offset the horizontal lines. A is left holding the text after the code line.
  ''' </summary>
  Private Sub ErstelleTabellePRT(ByRef A As String, ByVal Drucker As Druck, ByVal StartZeile As Double,
                                 ByVal StartSpalte As Double)
    Dim Count As Integer
    Dim Count2 As Integer
    Dim Cnt As Integer
    Dim S1 As Integer
    Dim ZeilenAbstand As String = String.Empty
    Dim Spalten As String = String.Empty
    Dim Buf As String = String.Empty
    Dim ZBuf As Double
    Dim Zeilen() As tLinienKoordinaten = Nothing
    Dim Spalte() As tLinienKoordinaten = Nothing
    ' Appending a line break guarantees that S1 is found, so the code line is always split off A.
    S1 = InStr(A, vbCrLf)
    If S1 = 0 Then
      A = A + vbCrLf
      S1 = InStr(A, vbCrLf)
    End If
    If S1 > 0 Then
      ' Skips the leading character. Buf ends just before the line break.
      Buf = Mid(A, 2, S1 - 2)
      Cnt = InStr(Buf, "S")
      If Cnt > 0 Then
        Spalten = Mid(Buf, Cnt + 1)
        ' Len(Buf) still covers the whole line including the S part, so Len+4 skips the leading
        ' character, the line itself and the two break characters.
        A = Mid(A, Len(Buf) + 4)
        Buf = Left(Buf, Cnt - 1)
      Else
        A = Mid(A, S1 + 2)
      End If
    Else
      Buf = A
      A = Nothing
    End If
    If Len(Buf) > 0 Then
      ' Characters 17 to 19 hold the number of lines. They are removed so that only the thick-row
      ' list follows the end column.
      Count = CInt(Mid(Buf, 17, 3)) - 1
      Buf = Mid(Buf, 1, 16) & Mid(Buf, 20)
      ReDim Zeilen(Count)
      ' The height is divided by the line count, not count minus one, so the last line sits one
      ' step above the end row. For example, start 10, end 50 and 4 lines give a step of 10 and
      ' lines at 10, 20, 30 and 40.
      ZBuf = (CDbl(Mid(Buf, 9, 4)) - CDbl(Left(Buf, 4))) / (Count + 1)
      clsRtm.Runden(1, ZBuf, ZeilenAbstand)
      Zeilen(0).StartZ = CDbl(Left(Buf, 4)) + StartZeile
      Zeilen(0).StartS = CDbl(Mid(Buf, 5, 4)) + StartSpalte
      Zeilen(0).EndZ = Zeilen(0).StartZ
      Zeilen(0).EndS = CDbl(Mid(Buf, 13, 4)) + StartSpalte
      Buf = Mid(Buf, 17)
      ' Each 3-digit group is a 1-based row number, marked with thickness 30 before the defaults
      ' are filled in, so marks survive. A number above the line count overflows the array.
      Do While Len(Buf) <> 0
        Cnt = CInt(Left(Buf, 3)) - 1
        Zeilen(Cnt).Dicke = 30
        Buf = Mid(Buf, 4)
      Loop
      ' Rows from the second on copy the first row's columns and get thickness 10 unless marked
      ' thick.
      For Cnt = 1 To Count
        Zeilen(Cnt).StartZ = Zeilen(Cnt - 1).StartZ + ZBuf
        Zeilen(Cnt).StartS = Zeilen(0).StartS
        Zeilen(Cnt).EndZ = Zeilen(Cnt).StartZ
        Zeilen(Cnt).EndS = Zeilen(0).EndS
        If Zeilen(Cnt).Dicke = 0 Then
          Zeilen(Cnt).Dicke = 10
        End If
      Next
      With Drucker
        For Cnt = 0 To Count
          .LinieMM(Zeilen(Cnt).StartZ, Zeilen(Cnt).StartS, Zeilen(Cnt).EndZ, Zeilen(Cnt).EndS, False,
                   DashStyle.Solid, Zeilen(Cnt).Dicke)
        Next
      End With
    End If
    ' The column part is a 3-digit column count, that many 4-digit positions, then 3-digit numbers
    ' of thick columns. Every vertical line runs from the first horizontal line to the last one.
    If Len(Spalten) > 0 Then
      Count2 = CInt(Left(Spalten, 3)) - 1
      ReDim Spalte(Count2)
      Spalten = Mid(Spalten, 4)
      For Cnt = 0 To Count2
        Spalte(Cnt).StartZ = Zeilen(0).StartZ
        Spalte(Cnt).EndZ = Zeilen(Count).EndZ
      Next
      For Cnt = 0 To Count2
        ' Column positions are offset by mStartPositionX, not by StartSpalte. For example, "002"
        ' followed by "0020" and "0090" gives two verticals at 20 and 90 past mStartPositionX.
        Spalte(Cnt).StartS = CDbl(Mid(Spalten, Cnt * 4 + 1, 4)) + mStartPositionX
        Spalte(Cnt).EndS = Spalte(Cnt).StartS
        Spalte(Cnt).Dicke = 10
      Next
      ' Drops the position block so that only the thick-column numbers remain.
      Spalten = Mid(Spalten, (Count2 + 1) * 4 + 1)
      If Len(Spalten) > 0 Then
        Do While Len(Spalten) <> 0
          Cnt = CInt(Left(Spalten, 3)) - 1
          Spalte(Cnt).Dicke = 30
          Spalten = Mid(Spalten, 4)
        Loop
      End If
      With Drucker
        For Cnt = 0 To Count2
          .LinieMM(Spalte(Cnt).StartZ, Spalte(Cnt).StartS, Spalte(Cnt).EndZ, Spalte(Cnt).EndS, False,
                   DashStyle.Solid, Spalte(Cnt).Dicke)
        Next
      End With
    End If
  End Sub

  ''' <summary>
  ''' Prints a cost statement described by Struktur, one entry per line. A header line starting with
  ''' ZEILE sets the offsets and column widths, and every other line prints a number, a text and a
  ''' fee or currency cell with a rule under the amount column. The Rechtsbehelf text is then set
  ''' below the last row, as wide as the statement.
  ''' </summary>
  Private Sub DruckeKRNeu(ByVal Drucker As Druck, ByVal Akte As DRAkte, ByVal StartZeile As Double,
                          ByVal StartSpalte As Double, ByVal Struktur As String)
    Dim Z1 As Double
    Dim Z2 As Double
    Dim Z3 As Double
    Dim Z22 As Double
    Dim s22 As Double
    Dim S1 As Integer
    Dim Buffers() As String = Nothing
    Dim Par() As String = Nothing
    Dim Cnt As Integer
    Dim Cnt2 As Integer
    Dim Cnt3 As Boolean
    Dim hKuvKlageSp As Boolean
    Dim KuvBreite As Integer

    If Not Drucker Is Nothing Then
      Z1 = StartZeile
      s22 = StartSpalte
      Buffers = Split(Struktur, vbCrLf)
      With Drucker
        For Cnt = 0 To UBound(Buffers)
          ' Empty lines are skipped, and so are lines starting with ' or / once they have passed
          ' through ReplaceVar.
          If Len(Buffers(Cnt)) Then
            ReplaceVar(Buffers(Cnt), Nothing, Nothing, 0, False, Nothing, Nothing, Nothing)
            ' Lines starting with ' or / are treated as comments.
            If Mid(Buffers(Cnt), 1, 1) <> "'" AndAlso
               Mid(Buffers(Cnt), 1, 1) <> "/" Then
              Par = Split(Buffers(Cnt), "|")
              If IsBound(Par) Then
                ' Header parts in order: row offset, column offset, text size value S1, row step,
                ' number-column width, amount-column width, and optionally a seventh flag. Offsets
                ' add to the running position, so several header lines accumulate.
                If Left(UCase(Par(0)), 5) = "ZEILE" Then
                  Z1 += GibWert(Par(0), "=")
                  s22 += GibWert(Par(1), "=")
                  S1 = CInt(GibWert(Par(2), "="))
                  mZeilenAbstand = CInt(GibWert(Par(3), "="))
                  Z2 = GibWert(Par(4), "=")
                  ' The amount column starts 2 past the fee-number column. For example, s22 = 20
                  ' and Z2 = 110 give Z22 = 132, and an amount width of 25 gives Z3 = 157.
                  Z22 = Z2 + s22 + 2
                  Z3 = Z22 + GibWert(Par(5), "=")
                  If UBound(Par) >= 6 Then hKuvKlageSp = GibWert(Par(6), "=") <> 0
                  ' Width of the whole statement, used later for the Rechtsbehelf text block.
                  KuvBreite = CInt(Z3 - s22)
                Else
                  ' Optional fourth part: an attribute value OR'ed into every print call of the
                  ' row. Optional fifth part: 1 suppresses the rule. A row needs at least three
                  ' parts.
                  If UBound(Par) >= 3 Then
                    Cnt2 = IntVal(Par(3))
                  Else
                    Cnt2 = 0
                  End If
                  If UBound(Par) >= 4 Then
                    Cnt3 = IntVal(Par(4)) = 1
                  Else
                    Cnt3 = False
                  End If
                  If Len(Trim(Par(0))) > 0 Then
                    .mm(Z1, s22, Par(0) + ".", S1, Cnt2 Or RALINKS)
                  End If
                  .mm(Z1, s22 + 1, Par(1), S1, Cnt2 Or 0)
                  ' The currency name is centred over the amount column. A value starting with two
                  ' digits gets a "KV " prefix and is right-aligned at the end of the number
                  ' column.
                  If Par(2) = CurrName Then
                    .mm(Z1, (Z3 - Z22) / 2 + Z22, Par(2), S1, Cnt2 Or RAZF)
                  Else
                    If IsNumeric(Left(Par(2), 2)) Then
                      Par(2) = "KV " & Par(2)
                    End If
                    .mm(Z1, Z2 + s22, Par(2), S1, Cnt2 Or RALINKS)
                  End If

                  ' Rules are drawn under the amount column only, between Z22 and Z3.
                  If Not Cnt3 Then
                    .LinieMM(Z1, Z22, Z1, Z3, 10)
                  End If
                  Z1 += mZeilenAbstand
                End If
              End If
            End If
          End If
        Next
        ' The first buffer is reused to hold the Rechtsbehelf text. It is set at the row after the
        ' last printed one.
        Buffers(0) = Options.Allgemein.Rechtsbehelf
        ReplaceVar(Buffers(0), Akte, Nothing, 0, False, Nothing, Nothing, Nothing)
        .SetzTextMM(Buffers(0), Z1, s22, KuvBreite, 5, 0, 2.2)
      End With
    End If
  End Sub

  ''' <summary>
  ''' Prints a stored text block by its description. Text after a "|" in name is ignored, and every
  ''' «PRTNAME» in the block is replaced by prtname before FormDruck lays it out at the given start.
  ''' </summary>
  Private Sub HoleIncludeBaustein(ByVal drucker As Druck, ByVal startzeile As Double, ByVal startspalte As Double,
                                  ByVal name As String, Optional ByVal akte As DRAkte = Nothing,
                                  Optional ByVal prtname As String = Nothing,
                                  Optional ByVal zustelladresse As Adresse = Nothing)
    Dim PosBreak As Integer
    Dim Reader As WSDatareader = Nothing
    Dim stage() As Integer = Nothing
    On Error GoTo hdlerror
    PosBreak = InStr(name, "|")
    If PosBreak > 0 Then
      name = Left(name, PosBreak - 1)
    End If
    ' Single quotes are doubled so that a name containing ' stays inside the SQL string literal.
    Dim Sql As String = "SELECT * FROM Textbausteine WHERE Beschreibung = '" & Replace(name, "'", "''") & "'"
    Dim Fehler As String = Nothing
    Dim Exklusiv As Boolean = False
    Dim Anzahl As Integer = 0
    Reader = OpenWorkshopMDB(Sql, Nothing, Nothing, Fehler, Exklusiv, Anzahl)
    If Not Reader Is Nothing Then
      With Reader
        ' Only the Textbaustein field of the current record is used.
        FormDruck(drucker, Replace(.Item("Textbaustein").ToString, "«PRTNAME»", prtname), akte, startzeile,
                  startspalte, stage, Nothing, 0, 0, False, zustelladresse, Nothing, False)
      End With
      Reader = Nothing
    End If
    On Error GoTo 0
    Exit Sub

' Only error 3021 produces a message naming the block; any other error ends the sub without a
' message.
hdlerror:
    Select Case Err.Number
      Case 3021
        Err.Clear()
        clsRtm.WSMsgBox(
          "Der Textbaustein '" & name & "' kann nicht gefunden werden." & vbCrLf &
          "Bitte überprüfen Sie Ihre Eingabe.", "Fehler", WSMsgBoxButtons.OKOnly, TDStandardIcon.Error, Nothing)
        On Error GoTo 0
    End Select
  End Sub

  ''' <summary>
  ''' Dispatches one macro by its exact name. Params is split at "|", and each case reads only as
  ''' many parts as AnzTeile shows are present. Unknown names do nothing. Most drawing happens at
  ''' mYStart/mXStart.
  ''' </summary>
  Private Sub ResolveMakros(ByVal Drucker As Druck, ByVal Nachricht As clsNachricht, ByVal Makroname As String,
                            ByVal Params As String, ByVal Akte As DRAkte, ByVal PrtTyp As String,
                            Optional ByVal Zustelladresse As Adresse = Nothing)
    Dim Pos As Integer
    Dim Hoehe As Double
    Dim Breite As Double
    Dim bKGName As Boolean
    Dim bTitelZusatz As Boolean
    Dim Teile() As String = Nothing
    Dim AnzTeile As Integer
    Dim bAuftraggeber As Boolean
    Dim Adr As Adresse = Nothing
    Dim NAdr As Adresse = Nothing
    Dim Bez As String = String.Empty

    ' An empty Params gives AnzTeile = 0, and Teile stays Nothing.
    If Len(Params) > 0 Then
      Teile = Split(Params, "|")
      AnzTeile = UBound(Teile) + 1
    Else
      AnzTeile = 0
    End If

    Select Case Makroname
      Case "BRIEFBOGEN"
        ' Offsets are cleared before the letterhead and footer print.
        mOffsetX = 0
        mOffsetY = 0
        mIncludeNr += 1
        PrintAnwenderKopfzeile(Nachricht, Drucker, 1, Nothing)
        PrintFusszeile(Nachricht, Drucker)
        mIncludeNr -= 1
      Case "UNTERSCHRIFT"
        DruckeUnterschrift(Drucker, mYStart, mXStart)
      Case "SIEGEL"
        ' Nothing prints when no seal graphic path is configured. The default size is 35 by 35,
        ' and two parameters set height, then width.
        Bez = NormPath(Options.GrafikNachrichten.Siegel)
        If Len(Bez) > 0 Then
          Hoehe = 35
          Breite = Hoehe
          If AnzTeile >= 2 Then
            Hoehe = Val(Teile(0))
            Breite = Val(Teile(1))
          End If
          DruckeGrafik(Drucker, Bez, mYStart, mXStart, Breite, Hoehe)
        End If
      Case "KOSTENRECHNUNG", "KR"
        DruckeKR(Drucker, Akte, AnzTeile, Teile)
      Case "KRDR1"
        DruckeKRDR1(Drucker, mYStart, mXStart, Akte, AnzTeile, Teile, -1)
      Case "RUBRUMTITELFORD"
        DruckeRubrumTitelForderung(Drucker, Akte, AnzTeile, Teile)
      Case "ISTEV"
        AktenDeckelAD(Drucker, mYStart, mXStart, Akte)
      Case "FORDERUNG"
        If AnzTeile > 0 Then
          bAuftraggeber = UCase(Teile(0)) = "TRUE"
        Else
          bAuftraggeber = False
        End If
        MacheForderung(Drucker, mYStart, mXStart, Akte, PrtTyp, False, False, False, bAuftraggeber, 0, False, False)
      Case "ERSTELLETITEL"
        ' Default value 32. A second parameter that is not TRUE but contains "HEIGHT" followed by
        ' ":" replaces it. For example, "TRUE|HEIGHT:40" gives bAuftraggeber True, bKGName False
        ' and 40.
        Breite = 32
        If AnzTeile > 0 Then
          bAuftraggeber = UCase(Teile(0)) = "TRUE"
          If AnzTeile > 1 Then
            bKGName = UCase(Teile(1)) = "TRUE"
            If Not bKGName Then
              Pos = InStr(Teile(1), "HEIGHT")
              If Pos > 0 Then
                Pos = InStr(Pos + 1, Teile(1), ":")
                If Pos > 0 Then
                  Breite = Val(Mid(Teile(1), Pos + 1))
                End If
              End If
            End If
            If AnzTeile >= 3 Then
              ' A third parameter must be convertible by CBool, or the conversion throws.
              bTitelZusatz = CBool(Teile(2))
            End If
          End If
        Else
          bAuftraggeber = False
          bKGName = False
        End If
        MacheTitel(Drucker, mYStart, mXStart, Akte, Breite, bAuftraggeber, bKGName, False, bTitelZusatz, False, False)
      Case "ADRESSEKOMPAKT"
        ' Needs name1, name2, street and postal/town parts, with a non-empty first name. A fifth
        ' part is read as a height value.
        If AnzTeile >= 4 Then
          If Len(Teile(0)) > 0 Then
            Adr = New Adresse
            With Adr
              .Name1 = Teile(0)
              .Name2 = Teile(1)
              .Strasse = Teile(2)
              .PLZOrt = Teile(3)
              If AnzTeile >= 5 Then
                Hoehe = WSVal(Teile(4))
              End If
              If AnzTeile >= 6 Then
                Breite = WSVal(Teile(5))
              End If
              ' The value returned by DruckenKompakt is added to mOffsetY.
              mOffsetY += .DruckenKompakt(Drucker, mYStart, mXStart, mAttr, mDicke, Hoehe, False)
            End With
          End If
        End If
      Case "ADRESSE"
        If AnzTeile >= 4 Then
          Adr = New Adresse
          With Adr
            .Name1 = Teile(0)
            .Name2 = Teile(1)
            .Strasse = Teile(2)
            .PLZOrt = Teile(3)
            If AnzTeile >= 5 Then
              ' Only the exact upper-case text TRUE in the fifth part adds the user's own address.
              ' Parts six to eight give a position value, a label and an address addition.
              If Teile(4) = "TRUE" Then
                NAdr = Anwender.Adresse(False)
              End If
            End If
            If AnzTeile >= 6 Then
              Pos = IntVal(Teile(5))
            End If
            If AnzTeile >= 7 Then
              Bez = Teile(6)
            End If
            If AnzTeile >= 8 Then
              .Zusatz = Teile(7)
            End If
            .Drucken(Drucker, mYStart, mXStart, mDicke, Nothing, Nothing, NAdr, Pos, Bez)
          End With
          NAdr = Nothing
          Adr = Nothing
        End If
      Case "PRINTQR"
        ' Default size 20 by 20. Two parameters replace it, the first going to Breite and the
        ' second to Hoehe.
        Breite = 20
        Hoehe = 20
        If AnzTeile >= 2 Then
          Breite = clsRtm.WSVal(Teile(0))
          Hoehe = clsRtm.WSVal(Teile(1))
        End If
        PrintQRCode(Drucker, mYStart, mXStart, Akte, Breite, Hoehe)
    End Select
  End Sub

  ''' <summary>
  ''' Prints a bank-transfer QR code for the user's account, using the file's SUMMEQRCODE amount and
  ''' its formatted file number as the payment reference. An image generated in memory is preferred.
  ''' Otherwise a QR file is loaded, and if neither exists a notice is shown.
  ''' </summary>
  Private Sub PrintQRCode(ByVal Drucker As Druck, ByVal Zeile As Double, ByVal Spalte As Double, ByVal Akte As DRAkte,
                          Optional Hoehe As Double = 20, Optional Breite As Double = 20)
    Dim myCreateQRUeberweisung As CreateQRUeberweisung
    Dim _Image As System.Drawing.Image
    Dim _DateiPath As String
    Dim _Summe As Double
    Dim _Verwendungszweck As String = String.Empty

    ' Without a printer or a file, nothing happens and no message is shown.
    If Drucker Is Nothing OrElse Akte Is Nothing Then Exit Sub
    myCreateQRUeberweisung = New CreateQRUeberweisung()

    With Akte
      ' The amount comes from the file property SUMMEQRCODE through WSVal.
      _Summe = WSVal(Akte.Property("SUMMEQRCODE"))
      _Verwendungszweck = Akte.SchoenDRNr(False)
    End With

    If Not myCreateQRUeberweisung Is Nothing Then
      With myCreateQRUeberweisung
        ' Error-correction level H is tried in memory. The file fallback asks for level Q.
        _Image = .GibQRImage(Anwender.Name, Anwender.IBAN(1), Anwender.BIC(1), _Summe, _Verwendungszweck,
                              ECCLevel.H, 3)

        If _Image Is Nothing Then
          _DateiPath = .GibQRPath(Anwender.Name, Anwender.IBAN(1), Anwender.BIC(1), _Summe, _Verwendungszweck,
                                  ECCLevel.Q, 3)
          If Exist(_DateiPath) Then
            Using MyFileStream As New FileStream(_DateiPath, FileMode.Open, FileAccess.Read)
              ' The stream image is copied into a new Bitmap so it remains usable after both Using
              ' blocks close the file.
              Using _StreamImage As System.Drawing.Image = Image.FromStream(MyFileStream)
                _Image = New System.Drawing.Bitmap(_StreamImage)
              End Using
            End Using
          End If
        End If
        On Error GoTo 0
        ' The graphic is played at the given position and size, with 300 as the sixth argument.
        If Not _Image Is Nothing Then
          Drucker.PlayGrafik(_Image, Zeile, Spalte, Breite, Hoehe, 300, 0)
        Else
          clsRtm.WSMsgBox("Der QRCode konnte nicht erzeugt werden.", "Hinweis", WSMsgBoxButtons.OKOnly,
                          TDStandardIcon.Information, Nothing)
        End If
      End With
      _Image = Nothing
      myCreateQRUeberweisung = Nothing
    Else
      clsRtm.WSMsgBox("Es konnte kein Objekt für den QRCode erzeugt werden.", "Hinweis", WSMsgBoxButtons.OKOnly,
                      TDStandardIcon.Information, Nothing)
    End If
  End Sub

#End Region

#Region "Formulardruck"


  ''' <summary>
  ''' Prints a cost statement from macro parameters. params(0) is the text width, params(1) is the
  ''' amount width, an optional ZEILENABSTAND value follows, then an optional BELEHRUNG[:n] part,
  ''' then the row parameters. Each row is number:text:fee, split at ":". Fewer than two parameters
  ''' print nothing.
  ''' </summary>
  Private Sub DruckeKR(ByVal drucker As Druck, ByVal akte As DRAkte, ByVal paramcount As Integer,
                       ByRef params() As String)
    Dim zeile As Double
    Dim spalte As Double
    Dim z2 As Double
    Dim z3 As Double
    Dim lBreite As Double
    Dim Count1 As Integer
    Dim Unterparm() As String
    Dim texts As String
    Dim keinRB As Boolean = True
    Dim KuvBreite As Integer

    If drucker Is Nothing Then Exit Sub
    zeile = mYStart
    spalte = mXStart
    ' The row step is mAttr when positive, else 5.
    If mAttr > 0 Then
      mZeilenAbstand = mAttr
    Else
      mZeilenAbstand = 5
    End If

    If paramcount > 1 Then
      If IsBound(params) Then
        ' Column layout: with spalte 20, widths 110 and 25 give lBreite 130 (the fee column's
        ' right edge), z2 133, z3 158 and KuvBreite 138. The currency heading is centred at 133 +
        ' 25\2 = 145.
        lBreite = spalte + WSVal(FindLimiter(params(0), vbNullString))
        z2 = lBreite + 3
        z3 = z2 + WSVal(FindLimiter(params(1), vbNullString))
        KuvBreite = CInt(z3 - spalte)
        ' params(2) is read only when a third parameter is given.
        If paramcount > 2 AndAlso InStr(UCase(params(2)), "ZEILENABSTAND") > 0 Then
          ' The value must convert with CInt, or the conversion throws. A value of zero or less
          ' falls back to the default step.
          mZeilenAbstand = CInt(FindLimiter(params(2), vbNullString))
          If mZeilenAbstand <= 0 Then
            If mAttr > 0 Then
              mZeilenAbstand = mAttr
            Else
              mZeilenAbstand = 5
            End If
          End If
          mprKRZeileStart = 3
        Else
          mprKRZeileStart = 2
        End If

        ' When no parameter follows, an empty text is split, so Unterparm(0) is empty and no
        ' BELEHRUNG is found.
        Unterparm = Split(If(mprKRZeileStart < paramcount, params(mprKRZeileStart), vbNullString), ":")
        If UCase(Unterparm(0)) = "BELEHRUNG" Then
          If UBound(Unterparm) > 0 Then
            ' BELEHRUNG without ":n" keeps the Rechtsbehelf text. BELEHRUNG:0 suppresses it. The
            ' row parameters then start one index later.
            keinRB = Val(Unterparm(1)) <> 0
          End If
          mprKRZeileStart += 1
        End If
        With drucker
          .mm(zeile, spalte, "Kostenrechnung", 10, RATITLE, 0)
          .mm(zeile, lBreite, "GVKostG", 10, RALINKS Or RATITLE, 0)
          .mm(zeile, z2 + CInt(z3 - z2) \ 2, CurrName, 10, RAZF Or RATITLE)
          zeile += mZeilenAbstand

          For Count1 = mprKRZeileStart To paramcount - 1
            Unterparm = Split(params(Count1), ":")
            If IsBound(Unterparm) Then
              ' Rows with fewer than three parts are skipped without advancing the row.
              If UBound(Unterparm) >= 2 Then
                texts = FindLimiter(Unterparm(0), "=")
                ' An empty or numeric first part is a numbered row. The number prints only when
                ' above zero, and the rule prints always. A non-numeric first part prints as
                ' "text. text" at the left edge, with a rule only when a fee is given.
                If Len(texts) = 0 OrElse IsNumeric(texts) Then
                  If Len(texts) > 0 Then
                    If Val(texts) > 0 Then
                      .mm(zeile, spalte + 2, texts + ".", mDicke, RALINKS)
                    End If
                  End If
                  .mm(zeile, spalte + 3, FindLimiter(Unterparm(1), "="), mDicke, 0)
                  texts = FindLimiter(Unterparm(2), "=")
                  If Len(texts) > 0 Then
                    If IsNumeric(texts) Then
                      .mm(zeile, lBreite, "KV " & texts, mDicke, RALINKS)
                    Else
                      .mm(zeile, lBreite, texts, mDicke, RALINKS)
                    End If
                  End If
                  .LinieMM(zeile, z2, zeile, z3, False, 10)
                Else
                  .mm(zeile, spalte, texts & ". " & FindLimiter(Unterparm(1), "="), mDicke, 1)
                  texts = FindLimiter(Unterparm(2), "=")
                  If Len(texts) > 0 Then
                    If IsNumeric(texts) Then
                      .mm(zeile, lBreite, "KV " & texts, mDicke, RALINKS)
                    Else
                      .mm(zeile, lBreite, texts, mDicke, RALINKS)
                    End If
                    .LinieMM(zeile, z2, zeile, z3, False, 10)
                  End If
                End If
                zeile += mZeilenAbstand
              End If
            End If
          Next
          ' The Rechtsbehelf text goes below the last row, as wide as the whole statement.
          If keinRB Then
            texts = Options.Allgemein.Rechtsbehelf
            ReplaceVar(texts, akte, Nothing, 0, False, Nothing, Nothing, Nothing)
            .SetzTextMM(texts, zeile, spalte, KuvBreite, 7, 0, 2.4)
          End If
        End With
      End If
    End If
  End Sub

#End Region

End Module
