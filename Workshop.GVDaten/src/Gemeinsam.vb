' Shared helpers for register-file handling. They turn numeric codes into display labels, build
' register numbers, print-control lines and coordinates, calculate interest, read letterhead
' texts, print signature images, send EGVP messages and let the user pick a register entry. Most
' routines hold no state of their own: they read global settings objects such as Schalter,
' Anwender, Options and the money-market rate table, and they return strings or numbers to the
' caller. Some routines build on others here: MachZeile formats through MachKoordinate, and
' CreateDRNr forwards to CreateDRNummer.
Imports Workshop.WSRtmNet

Imports System.Text

''' <summary>
''' Members of a VB Module are shared and callable without qualification, so every caller reaches
''' these helpers directly by name.
''' </summary>
Public Module Gemeinsam

#Region "Testmodus mit Bundesland auswählen"
  Private TestLandZenVG As Declarations.eBundeslaender

#End Region

#Region "Zustellungsnachricht an GL"
  ''' <summary>
  ''' Codes 1, 2, 4, 5 and 6 have a short label and a long one, and Schoen picks the long form.
  ''' Codes 3 and 10 ignore Schoen. Every other value is cast to eStatistikNeu and resolved by
  ''' GibStatistikTitel, which is the only place AlleKennziffern is used. Example: Typ 2 with Schoen
  ''' False gives "pers. ZU".
  ''' </summary>
  Public Function GibZustellTyp(ByVal Typ As Integer, ByVal AlleKennziffern As Boolean, Optional ByVal Schoen As Boolean = False) As String

    Select Case Typ
      Case 3
        Return "ZU 840"

      Case 10
        Return "GV 10"

      Case 4
        If Schoen Then
          Return "Kosten-Zustellungsdokumentation"
        Else
          Return "Kost.-Zustell.-Doku"
        End If

      Case 2 'pers_ZU
        If Schoen Then
          Return "persönliche Zustellung"
        Else
          Return "pers. ZU"
        End If

      Case 1 'Post_ZU
        If Schoen Then
          Return "Post-Zustellung"
        Else
          Return "Post-ZU"
        End If

      Case 5 'el._ZU
        If Schoen Then
          Return "elektronische Zustellung"
        Else
          Return "elektr. ZU"
        End If

      Case 6 'Nachr.GL/GL-V
        If Schoen Then
          Return "Nachricht an GL./GL-V"
        Else
          Return "Nachr. GL"
        End If

      Case Else 'alle Statistikeinträge
        Return GibStatistikTitel(CType(Typ, Enums.eStatistikNeu), AlleKennziffern)
    End Select

  End Function
#End Region

#Region "Check auf Existenz eines Eintrags im Dictionary "
  ''' <summary>
  ''' Returns True only when the dictionary exists, holds the key and the stored value is not
  ''' Nothing. Every other path falls out of the function and returns the Boolean default, False.
  ''' </summary>
  Public Function CheckDictItem(ByRef Dict As Dictionary(Of String, Object), ByRef Key As String) As Boolean
    If Dict IsNot Nothing Then
      With Dict
        If .ContainsKey(Key) Then
          Return (.Item(Key) IsNot Nothing)
        End If
      End With
    End If
  End Function
#End Region

#Region "EGVP-Nachrichten erstellen"
  ''' <summary>
  ''' Fills one message from the arguments and hands it to SendEGVPNachricht. The attachment list is
  ''' copied into an array only when one is given. Akte is set to Nothing, so the message is not
  ''' bound to a file record.
  ''' </summary>
  Public Function CreateEGVPNachricht(ByRef SafeID As String, ByRef Empfaenger As String, ByRef Betreff As String,
                                      ByRef AzAbsender As String, ByRef Text As String,
                                      Optional Dateien As List(Of String) = Nothing) As Boolean

    Dim eGVP As New clsEGVP
    Dim Nachricht As New clsEGVPNachricht
    Try
    If eGVP IsNot Nothing Then
      ' Returns False without sending when EGVP is not installed. Both objects are disposed on
      ' every path.
      If eGVP.IsInstalled Then
        If Nachricht IsNot Nothing Then
          With Nachricht
            .Akte = Nothing
            .Empfaenger_ID = SafeID
            .Empfaenger = Empfaenger
            .Betreff = Betreff
            .AZAbsender = AzAbsender
            .Text = Text
            If Dateien IsNot Nothing Then
              .Anhaenge = Dateien.ToArray
            End If
          End With

          ' The send result becomes the return value. If Nachricht were Nothing, the result would
          ' keep its default of False.
          CreateEGVPNachricht = eGVP.SendEGVPNachricht(Nachricht)

        End If
      End If
    End If
    Finally
    ' The Finally block disposes both objects even when the send throws, and the exception still
    ' reaches the caller.
    If eGVP IsNot Nothing Then eGVP.Dispose()
    eGVP = Nothing
    If Nachricht IsNot Nothing Then Nachricht.Dispose()
    Nachricht = Nothing
    End Try

  End Function
#End Region

  ''' <summary>
  ''' Reads the "SAFEID" settings section with a key that depends on the procedure. For ZenVG and
  ''' DRV an empty setting falls back to the user profile. KBA and MRA have no fallback. Any other
  ''' tab returns an empty string.
  ''' </summary>
  Public Function GibSafeID(Verfahren As Enums.eTabs, Optional TestUmgebung As Boolean = False) As String
    GibSafeID = String.Empty
    Select Case Verfahren
      Case Enums.eTabs.eTabZenvg
        ' CStr of the enum yields its numeric value, so a Bundesland value of 9 looks up the key
        ' "LAND9".
        GibSafeID = CurrentSetting("SAFEID", "LAND" & CStr(Schalter.Bundesland))
        If Len(GibSafeID) = 0 Then
          GibSafeID = Anwender.ZenVGSafeID
        End If

      Case Enums.eTabs.eTabDRV
        If TestUmgebung Then
          GibSafeID = CurrentSetting("SAFEID", "DRV-T")
          If Len(GibSafeID) = 0 Then
            GibSafeID = Anwender.DRVTestSafeID
          End If
        Else
          GibSafeID = CurrentSetting("SAFEID", "DRV")
          If Len(GibSafeID) = 0 Then
            GibSafeID = Anwender.DRVSafeID
          End If
        End If

      Case Enums.eTabs.eTabKBA
        If TestUmgebung Then
          GibSafeID = CurrentSetting("SAFEID", "KBA-T")
        Else
          GibSafeID = CurrentSetting("SAFEID", "KBA")
        End If

      Case Enums.eTabs.eTabMRA
        GibSafeID = CurrentSetting("SAFEID", "MRA")

    End Select

  End Function

#Region "Statistik erstellen"
  ''' <summary>
  ''' Unless NurADRet is set, the statistic is added to the file and the file is marked changed.
  ''' Independently of that, in active laptop field mode the code is also stored in ADSpeicher under
  ''' the file number. sEV_abgenommen expands into two entries, sVAK_Abnahme and sEV_Abnahme, both
  ''' without the duplicate check.
  ''' </summary>
  Public Sub ErstelleStatistik(ByVal Akte As DRAkte, ByVal Kennziffer As Enums.eStatistikNeu,
      Optional ByRef Datum As String = Nothing, Optional ByVal KeinDoppelterEintrag As Boolean = False, Optional ByVal NurADRet As Boolean = False)

    If Akte IsNot Nothing Then
      If Not NurADRet Then  'nur die Akte oder auch die AD-Statistik erstellen
        Select Case Kennziffer
          Case Enums.eStatistikNeu.sVAK_Abnahme
            Akte.AddStatistikEntry(Enums.eStatistikNeu.sVAK_Abnahme, Datum, False)

          Case Enums.eStatistikNeu.sEV_abgenommen
            Akte.AddStatistikEntry(Enums.eStatistikNeu.sVAK_Abnahme, Datum, False)
            Akte.AddStatistikEntry(Enums.eStatistikNeu.sEV_Abnahme, Datum, False)

          Case Enums.eStatistikNeu.sEV_Abnahme
            'ist die Akte eine Vollstreckungsakte ?
            If Akte.HatStatistikNeu(Enums.eStatistikNeu.sVollstreckungsauftrag_Justiz) > 0 Then
              Akte.Antragsgebuehrumbuchen(True)
            Else
              Akte.AddStatistikEntry(Kennziffer, Datum, KeinDoppelterEintrag)
            End If

          Case Else
            Akte.AddStatistikEntry(Kennziffer, Datum, KeinDoppelterEintrag)

        End Select
        ' This is set only in the branch that changed the file's statistics, so the caller knows
        ' to save it.
        Akte.Changed = True

      End If

      If Aussendienst.Lormeza = Aussendienst.eAD.adLAPTOPAKTIV Then
        ' The no-duplicate request is ORed into the code as a flag bit, so one number carries
        ' both. The stored value is the caller's original Kennziffer, not the two entries that
        ' sEV_abgenommen expands into.
        ADSpeicher.VarAdd("II", Akte.DRNr, "STATISTIK",
                          CStr(IIf(KeinDoppelterEintrag, Kennziffer Or Enums.eStatistikNeu.sFlagNichtDoppelt, Kennziffer)), Datum)
      End If

    End If

  End Sub

#End Region

  Public Function GVJahr() As Integer

    Dim iTag As Integer, iMonat As Integer, iJahr As Integer
    ' CToD fills day, month and year through ByRef arguments, and only the year of GVDatum is
    ' returned.
    Call CToD(GVDatum, iTag, iMonat, iJahr)
    Return iJahr

  End Function

#Region "Buchungsstring in Ascii-Zahlen packen / unpacken"
  ''' <summary>
  ''' Concatenates the decimal character codes with no separator, so "AB" becomes "6566".
  ''' AscTextToText reverses this only when every code has exactly two digits (10 to 99).
  ''' </summary>
  Public Function TextToASC(ByVal Text As String) As String
    Dim l As Integer
    TextToASC = String.Empty

    If Len(Text) > 0 Then
      For l = 1 To Len(Text)
        TextToASC &= Asc(Mid(Text, l, 1))
      Next
    End If

  End Function

  Public Function AscTextToText(ByRef AscText As String) As String
    Dim l As Integer
    Dim B As New Text.StringBuilder

    If Len(AscText) > 0 Then
      ' Reads two digits at a time: "6566" gives Chr(65) and Chr(66), which is "AB". An odd length
      ' leaves a final one-digit piece.
      For l = 1 To Len(AscText) Step 2
        B.Append(Chr(CInt(Mid(AscText, l, 2))))
      Next
    End If

    Return B.ToString

  End Function

#End Region

#Region "Zinsrechnung"
  ''' <summary>
  ''' For base-rate and SRF types, the period is split at each rate-change date in the money-market
  ''' table, and each segment adds Tage × Betrag × (margin + table rate) / 100. Säumnis types charge
  ''' a rounded monthly amount per started month. All other types use the flat ZinsSatz over the
  ''' whole period. Tage is whatever factor Akte.Multiplikator returns in mode 2.
  ''' </summary>
  Public Function RechneZinsen(ByVal Akte As DRAkte, ByVal Betrag As Double, ByVal ZinsSatz As Double, ByVal ZinsTyp As Enums.eZinstypen, ByRef VonDatum As String, ByRef BisDatum As String) As Double
    Dim Tage As Double
    Dim Zinsen As Double
    Dim A As Integer, Z As Integer, Monate As Integer
    Select Case ZinsTyp
      Case Enums.eZinstypen.TypBasiszins, Enums.eZinstypen.TypSRFSatz
        With DBs.DBs.GeldmarktSaetze
          A = .Count
          If A > 0 Then
            Dim VonIJD As Integer = JulianDay(VonDatum)
            Dim BisIjd As Integer = JulianDay(BisDatum)
            Zinsen = 0.0
            ' The loop assumes ascending dates. It stops at the first change on or after BisDatum,
            ' and only changes strictly after the running start date split a segment.
            For Z = 1 To A
              If .Datum(Z) >= BisIjd Then Exit For
              If .Datum(Z) > VonIJD Then
                Akte.Multiplikator(2, Kalenderday(VonIJD), Kalenderday(.Datum(Z)), Tage)
                Zinsen += Tage * Betrag * (ZinsSatz + .Zinsen(CInt(ZinsTyp), Z - 1)) * 0.01
                ' The next segment starts at this change date, so no stretch of days is counted
                ' twice.
                VonIJD = .Datum(Z)
              End If
            Next
            Akte.Multiplikator(2, Kalenderday(VonIJD), BisDatum, Tage)
            ' After the loop, Z is either the index that triggered Exit For or A + 1 after a full
            ' run, so Z - 1 selects the rate for the final segment. With an empty table the
            ' function returns 0.
            RechneZinsen = Zinsen + Tage * Betrag * (ZinsSatz + .Zinsen(CInt(ZinsTyp), Z - 1)) * 0.01
          End If
        End With
      ' Example for SGB: a Betrag whose IntVal is 1234 gives 1234 \ 50 × 50 = 1200. At 1 %, 1200 ×
      ' 1 × 0.01 / 12 = 1.00 per month, and three started months give 3.00.
      Case Enums.eZinstypen.TypSaeumnisZuschlag, Enums.eZinstypen.TypSaeumnisSGB
        'Integer-Division ! Abrunden auf 50er
        If ZinsTyp = Enums.eZinstypen.TypSaeumnisSGB Then
          A = IntVal(Betrag)
          Betrag = ((A \ 50) * 50)
        End If
        Zinsen = Betrag * ZinsSatz * 0.01 / 12.0
        Zinsen = Math.Round(Zinsen, Curr_Digits)
        ' The last argument is the day of VonDatum minus one, taken from its first two characters,
        ' so the date string must begin with a two-digit day.
        Monate = FordGemeinsam.AngefangeneMonate(VonDatum, BisDatum, False, IntVal(Left(VonDatum, 2)) - 1)
        RechneZinsen = Monate * Zinsen
      Case Else
        'Zinsen für restliche Forderungen
        Akte.Multiplikator(2, VonDatum, BisDatum, Tage)
        RechneZinsen = Tage * Betrag * ZinsSatz * 0.01
    End Select
  End Function

#End Region

#Region "Grafik und Unterschrift drucken"
  ''' <summary>
  ''' Returns whether the file exists, and an empty path returns False. The image is built from
  ''' bytes held in a MemoryStream rather than opened from the file path.
  ''' </summary>
  Public Function DruckeGrafik(ByVal Drucker As Druck, ByRef Grafik As String,
                               ByVal Zeile As Double, ByVal Spalte As Double,
                               ByVal Hoch As Double, ByVal Breit As Double) As Boolean

    Dim GrafikBild As System.Drawing.Image

    If Len(Grafik) > 0 Then
      DruckeGrafik = Exist(Grafik)
      If DruckeGrafik Then
        GrafikBild = System.Drawing.Image.FromStream(New System.IO.MemoryStream(System.IO.File.ReadAllBytes(Grafik)))
        If GrafikBild IsNot Nothing Then
          Drucker.PlayGrafik(GrafikBild, Zeile, Spalte, Hoch, Breit, 300, 0)
        End If
      End If
    End If

  End Function

  ''' <summary>
  ''' The configured offsets are added to the caller's position. The function returns True whether
  ''' or not anything was printed, and a Nothing printer or a missing file simply prints nothing.
  ''' </summary>
  Public Function DruckeUnterschrift(ByVal Drucker As Druck, ByVal Zeile As Double, ByVal Spalte As Double) As Boolean

    Dim UnterschriftsZeile As Double, UnterschriftsSpalte As Double
    Dim Hoch As Double, Breit As Double
    Dim GrafikBild As System.Drawing.Image = Nothing
    If Drucker IsNot Nothing Then
      With Options.GrafikNachrichten
        If Len(.Unterschrift) > 0 Then
          If Exist(.Unterschrift) Then
            GrafikBild = System.Drawing.Image.FromStream(New System.IO.MemoryStream(System.IO.File.ReadAllBytes(.Unterschrift)))
            If GrafikBild IsNot Nothing Then
              UnterschriftsZeile = .UnterschriftZeile
              UnterschriftsSpalte = .UnterschriftSpalte
              Hoch = .UnterschriftHoehe
              Breit = .UnterschriftBreite
              Drucker.PlayGrafik(GrafikBild, Zeile + UnterschriftsZeile, Spalte + UnterschriftsSpalte, Hoch, Breit, 300, 0)
            End If
          End If
        End If
      End With
    End If

    Return True

  End Function
#End Region

#Region "Briefbogentexte einlesen  ( + 0  + 1 (wenn +0=0) + 2 + 4"
  Public Function GibBriefbogen(Seite As Integer) As String
    Dim iStart As Integer = Nothing, iEnde As Integer
    Dim SQLStr As String
    Dim DBs As WSDatareader
    Dim Inhalt As String = Nothing
    Dim GebenDatei As System.IO.StreamReader
    Dim Datei As String = MakePath(WSStart.App_DataDir, "Net.Bogen")

    If Exist(Datei) Then
      GebenDatei = New System.IO.StreamReader(Datei)
      If GebenDatei IsNot Nothing Then
        Inhalt = GebenDatei.ReadToEnd
        GebenDatei.Close()
        ' InStr returns 0 when the marker is missing, so iStart is 2 in that case and anything
        ' above 2 means the marker was found.
        iStart = InStr(Inhalt, ("@" & CStr(Seite) & vbCrLf)) + 2
        If iStart > 2 Then
          Select Case Seite
            Case 0 'Kopftext  bis zur Bogenformmarke oder 3-leerzeilen
              iEnde = InStr(Inhalt, vbCrLf & "@1")
            Case 1 'Standardtext normaler Text  bis zur Bogenformmarke
              iEnde = InStr(Inhalt, vbCrLf & "@2")
              If iEnde = 0 Then iEnde = InStr(Inhalt, vbCrLf & "@4")
            Case 2 'einfacher Footer bis zur nächsten Bogenformmarke
              iEnde = InStr(Inhalt, vbCrLf & "@4")
            Case 4 'Fensterbrief Anschlußtext  bis zum eor
              iEnde = Len(Inhalt) + 1
          End Select
        End If

        ' Example: "@0" CRLF "AB" CRLF "@1". The marker is at 1, so iStart is 3 and the text
        ' starts at 5. iEnde is 7, so the length is 7 - 3 - 2 = 2, giving "AB". A found marker
        ' with no end keeps the whole file text. A missing marker gives Nothing.
        If iStart > 0 AndAlso iEnde > 0 Then
          'Plaintext ohne Bogenform gefunden
          Inhalt = Mid(Inhalt, iStart + 2, iEnde - iStart - 2)
        ElseIf iStart > 2 AndAlso iEnde = 0 Then
          'Plaintext einfach so
        Else
          Inhalt = Nothing
        End If
      End If

    Else
      'Standart-Briefbögen liegen in der GVData, lokale Änderungen in Allgem-GVVB
      SQLStr = "SELECT * FROM Memo WHERE Name = 'BriefbogenGV_S" & Seite & "'"
      ' The text is taken from the Inhalt column of the returned reader. A DBNull value leaves the
      ' result Nothing.
      DBs = OpenUserDB(SQLStr)
      If DBs IsNot Nothing Then
        If Not IsDBNull(DBs.Item("Inhalt")) Then
          Inhalt = CType(DBs.Item("Inhalt"), String)
        End If
      End If
    End If

    Return Inhalt

  End Function
#End Region

#Region "Buchung in Lastschriftenfile übernehmen"
  Public Function LastschriftSpeichern(ByVal Lastschriften As DatenTab,
                                       ByRef Buchung() As String, Optional ByVal Akte As DRAkte = Nothing) As Boolean

    WSMsgBox("LastschriftSpeichern muss noch gemacht werden!")

  End Function
#End Region

#Region "Kontrollstring zur Ausgabe mit Positionskoordinaten zusammenstellen"
  Public Function MachZeile(Zeile As Double, Spalte As Double, SchriftGroesse As Integer, Attribut As Integer, ByRef Text As String) As String
    Dim ZeileKoord As String = MachKoordinate(Zeile, True)
    Dim SpalteKoord As String = MachKoordinate(Spalte, True)
    ' The line is built as row, column, three-digit font size, three-digit attribute, text and
    ' CRLF. Right(1000 + n, 3) pads with zeros: a size of 12 gives "012".
    Return ZeileKoord & SpalteKoord & Right$(CStr(1000 + SchriftGroesse), 3) & Right$(CStr(1000 + Attribut), 3) & Text & vbCrLf

  End Function

  ''' <summary>
  ''' Rounds to one decimal. Whole values give a sign and three digits, such as -5 giving "-005".
  ''' Fractional values give a sign and five characters, such as 12.34 giving "+012.3". Under a
  ''' decimal-comma culture, the Replace turns the comma from CStr into a point. Values of 1000 or
  ''' more lose their leading digits.
  ''' </summary>
  Public Function MachKoordinate(Wert As Double, Optional ByVal MitVorzeichen As Boolean = True) As String

    Dim Vorzeichen As String

    If MitVorzeichen Then
      Vorzeichen = "+"
      If Wert < 0.0 Then Vorzeichen = "-"
    Else
      Vorzeichen = Nothing
    End If
    Wert = Math.Round(Wert, 1)
    Dim Stelle As Integer
    Dim Breite As Integer
    If Int(Wert) <> Wert Then
      Stelle = 1
      Breite = 5
    Else
      Stelle = 0
      Breite = 3
    End If
    Dim Koord As String = WSStr(Wert, Stelle)
    Return Replace(Vorzeichen & Right$(CStr(1000 + Math.Abs(WSVal(Koord))), Breite), ",", ".", 1)

  End Function

#End Region

#Region "ausgabefreundlich"
  ''' <summary>
  ''' Doubling each ampersand makes a WinForms label show it literally instead of as a mnemonic, and
  ''' rAusLabel undoes this. Any other direction returns an empty string.
  ''' </summary>
  Public Function UndInLabel(ByRef Text As String, Optional ByVal Richtung As Enums.eRichtung = Enums.eRichtung.rInLabel) As String
    UndInLabel = String.Empty
    Select Case Richtung
      Case Enums.eRichtung.rInLabel
        UndInLabel = Replace(Text, "&", "&&")
      Case Enums.eRichtung.rAusLabel
        UndInLabel = Replace(Text, "&&", "&")
    End Select
  End Function

#End Region

#Region "Email-Adresse checken"
  ''' <summary>
  ''' An address is accepted if it does not start with a dot and matches one of three patterns. The
  ''' first is a usual name@domain form. The second is an identifier with two numeric groups. The
  ''' third is a "DE." identifier with a UUID-shaped part followed by four hex digits.
  ''' </summary>
  Public Function CheckEmailAdress(ByRef eMailAdr As String) As Boolean

    Dim Ok As Boolean = False
    If Len(eMailAdr) > 0 Then
      If Left$(eMailAdr, 1) <> "." Then
        'eMail-Adresse trägt die übliche Form  " <name><zeichen>@<name>.<ext> "
        Ok = CheckLike(eMailAdr, "[A-Za-z0-9.!#$%&'*+/=?^_{|}~-]+@([A-Za-z0-9-]{2,}\.)+([A-Za-z]{2,})", False)
        If Not Ok Then
          'Der übliche Eintrag eines AD-Users bei Safe
          Ok = CheckLike(eMailAdr, "(safe-(s[pt]1|prod)|govello)-[0-9]+-[0-9]+", False)
          If Not Ok Then
            Ok = CheckLike(eMailAdr, "DE\.[A-Za-z0-9_-]+\.[a-f0-9]{8}-([a-f0-9]{4}-){3}[a-f0-9]{12}\.[a-f0-9]{4}", False)
          End If
        End If
      End If
    End If
    Return Ok
  End Function
#End Region

#Region "Straße normalisieren"
  ''' <summary>
  ''' Cuts the text after "Str.", then at the first comma or semicolon. It then strips a trailing
  ''' house number, including a one- or two-letter suffix, and expands "Str", "Str.", "St.",
  ''' "Strasse", "Pl" and "Pl." endings. Input of one character or less returns an empty string.
  ''' </summary>
  Public Function NurStrasseNorm(ByRef Strasse As String) As String
    Dim NochmalStrasse As String, Figur As String
    Dim S As Integer, I As Integer
    Dim StrName As String = String.Empty
    If Len(Strasse) > 1 Then
      Figur = Trim(Strasse)
      I = InStr(UCase(Figur), "STR.")
      If I > 0 Then Figur = RTrim(Left$(Figur, I + 4))
      I = InstrAny(Figur, ",;", 1)
      If I > 1 Then Figur = RTrim(Left$(Figur, I - 1))

      S = Len(Figur)
      I = ByteVal(Figur, S)
      ' If the last character is not a digit, such as the "b" in "7b", the check looks one or two
      ' characters back for a digit or punctuation mark and drops the suffix together with it.
      If I < 48 OrElse I > 57 Then
        I = ByteVal(Figur, S - 1)
        If I >= 32 AndAlso I <= 64 Then            '@ und alle Satzzeichen
          S = S - 2
        Else
          I = ByteVal(Figur, S - 2)
          If I >= 32 AndAlso I <= 64 Then
            S = S - 3
          End If
        End If
      End If

      ' Trims trailing characters whose codes lie in 32 to 64 (space, digits and punctuation).
      ' Example: "Am Markt 7b" drops to position 9 after the suffix step, the space goes, and "Am
      ' Markt" remains.
      Do
        I = ByteVal(Figur, S)
        If I < 32 OrElse I > 64 Then 'oder @
          Exit Do
        End If
        S -= 1
      Loop While S > 0

      Figur = Left$(Figur, S)
      NochmalStrasse = UCase(Figur)
      I = 0
      ' "Bahnhofstr" ends in "STR", so three characters are cut and "straße" is appended, giving
      ' "Bahnhofstraße". After a space or hyphen, a capitalised "Straße" is appended instead.
      If Right$(NochmalStrasse, 4) = "STR." Then
        I = 4
      ElseIf Right$(NochmalStrasse, 3) = "STR" OrElse Right$(NochmalStrasse, 3) = "ST." Then
        I = 3
      ElseIf Right$(NochmalStrasse, 7) = "STRASSE" Then
        I = 7
      End If

      If I > 0 Then
        Figur = Left$(Figur, Len(Figur) - I)
        If Right$(Figur, 1) = " " OrElse Right$(Figur, 1) = "-" Then
          Figur = Figur & "Straße"
        Else
          Figur = Figur & "straße"
        End If
      End If

      I = 0
      ' NochmalStrasse still holds the upper-cased text from before the street expansion, so
      ' "Goethe Pl." becomes "Goethe Platz".
      If Right$(NochmalStrasse, 2) = "PL" Then
        I = 2
      ElseIf Right$(NochmalStrasse, 3) = "PL." Then
        I = 3
      End If
      If I > 0 Then
        Figur = Left$(Figur, Len(Figur) - I)
        If Right$(Figur, 1) = " " OrElse Right$(Figur, 1) = "-" Then
          Figur = Figur & "Platz"
        Else
          Figur = Figur & "platz"
        End If
      End If

      StrName = Figur

    End If

    Return StrName

  End Function
#End Region

#Region "DR-Nummer als 5-stellige Zahl darstellen"
  Public Function SchoenDR(ByVal DRNr As String) As String
    Return MachDRNr6st(DRNr, True)
  End Function
#End Region

#Region "Suche Akte in Register"
  ''' <summary>
  ''' Opens the search form and returns its DRNr only when the user confirms. A cancel returns
  ''' Nothing, and the form is disposed in both cases.
  ''' </summary>
  Public Function SuchAkteInReg(ByVal RegTyp As Enums.eSperren, ByRef Jahr As String) As String
    Dim DRNr As String = Nothing
    Dim Such As New frmSuchAdrInReg
    With Such
      .RegistryName = "frmAktenSuche"
      .Go(New GoParams(New ProgItem(1)), RegTyp, Jahr, Nothing, "Suche einer Akte", Nothing, Enums.eAdresse.Glbiger, False, True, False)
      If .OK Then DRNr = .DRNr
    End With
    Such.Dispose()

    Return DRNr

  End Function

#End Region

#Region "Auswahl einer Akte aus dem Register"
  Public Function AuswahlDRNr(ByVal RegTyp As Enums.eSperren, ByVal DRNr As String, ByVal Jahr As Integer, Optional ByRef SuchString As String = Nothing, Optional ByVal SucheIn As Enums.eSearchIn = Enums.eSearchIn.sKein) As String
    Dim Suchliste(,) As String = Nothing 'Array für die gesuchte Doublette
    Dim Doublette(5) As String 'Arraybau
    Dim DoublUI As frmList
    Dim DRTyp As String = Nothing
    Dim Auswahl As String = Nothing
    If Len(DRNr) > 0 Then DRNr = Right$(CStr(10000 + CInt(DRNr)), 4)

    'Suche alle DRNr mit den übrigen Daten Eingangsdatum, Name1, Name2, Schuldner, bzo
    Dim anz As Integer = LeseGanzesRegister(RegTyp, Jahr, Suchliste, SuchString, SucheIn) - 1
    ' anz is the last index (count - 1), so the dialog only opens for two or more rows; a
    ' single row is returned directly and no rows take the not-found branch.
    If anz > 0 Then
      'mehrere  DRNrs gefunden, daher Auswahl durch den Nutzer
      DoublUI = New frmList(Nothing, "DR-Nummer|Eingangsdatum|Art des Auftrags|Name des Gläubigers|Name des Schuldners|Sch.-Nr.", String.Empty, "Auswahl aus Dienstregister " & New String("I"c, CInt(RegTyp)), True, False, True)
      Dim i As Integer
      With DoublUI
        .RegistryName = "frmAuswahlDRNr"
        .FormatString = "DR-Nummer|Eingangsdatum|Art des Auftrags|Name des Gläubigers|Name des Schuldners|Sch.-Nr."
        WSStart.ChangeMouse(False)
        ' Suchliste is indexed column first, then row. The six columns of each row fill Doublette,
        ' which is reused for every row before being added to the list.
        For i = 0 To anz
          Doublette(0) = Suchliste(0, i)
          Doublette(1) = Suchliste(1, i)
          Doublette(2) = Suchliste(2, i)
          Doublette(3) = Suchliste(3, i)
          Doublette(4) = Suchliste(4, i)
          Doublette(5) = Suchliste(5, i)
          .EintragHinzufuegen(Doublette, 0)
        Next
        .Go(New GoParams(Nothing, Nothing, , , 97))
        If .OKClicked Then
          ' Returns the text of the selected row's first column, the DR number. A cancel returns
          ' Nothing.
          Auswahl = .SelectedItem.Text
        Else
          Auswahl = Nothing
        End If
      End With
      DoublUI.Dispose()
      DoublUI = Nothing

    ElseIf anz = 0 Then
      WSStart.ChangeMouse(False)
      Auswahl = Suchliste(0, 0)

    Else
      ' Builds the register label for the message, and DR1 shows as "DRII" when DR1imDR2 is set.
      ' The year is shown with two digits: Jahr 5 gives 105, which prints as "05".
      Select Case RegTyp
        Case Enums.eSperren.DR1
          If Schalter.DR1imDR2 Then
            DRTyp = "DRII"
          Else
            DRTyp = "DRI"
          End If
        Case Enums.eSperren.DR2
          DRTyp = "DRII"
      End Select
      WSStart.ChangeMouse(False)
      WSMsgBox(DRTyp & " Jahrgang " & Right$(CStr(100 + Jahr), 2) & " nicht gefunden.", "Fehler", , TDStandardIcon.Warning_Orange)
      DRNr = Nothing
    End If

    Return Auswahl

  End Function

#End Region

  ''' <summary>
  ''' Uses Schalter.BezirkDruck to decide whether the district is included, and always builds the
  ''' plain format, never the XJustiz one. Without a file it returns an empty string.
  ''' </summary>
  Public Function CreateDRNr(Akte As DRAkte) As String
    If Akte IsNot Nothing Then
      Return CreateDRNummer(Akte.Register, Akte.DRNr, Schalter.BezirkDruck, False)
    Else
      Return String.Empty
    End If
  End Function

#Region "DR-Nummernzusammenstellung regelU-bar"
  ''' <summary>
  ''' Numbers of two characters or fewer give an empty string. The XJustiz form repeats "I"
  ''' according to the register value and splits the number into hundreds and a two-digit rest:
  ''' 12345 in register 2 gives "DR II 123/45". Otherwise the result is built from an optional "Z ",
  ''' the district text from Abrechnung(23) and a register label chosen by the switches.
  ''' </summary>
  Public Function CreateDRNummer(Register As Enums.eSperren, DRNr As String, Mitbezirk As Boolean, XjustizFormat As Boolean) As String
    Dim ZusatzDR As String = Nothing
    Dim RegStr As String = Nothing
    Dim BezStr As String = String.Empty
    Dim Nummer As Integer
    CreateDRNummer = String.Empty
    If Len(DRNr) > 2 Then
      If XjustizFormat Then
        Nummer = IntVal(MachDRNr6st(DRNr, False))
        CreateDRNummer = "DR " & New String("I"c, CInt(Register)) & " " & Nummer \ 100 & "/" & Right$(CStr(Nummer Mod 100 + 100), 2)

      Else
        If Mitbezirk Then BezStr = Abrechnung(23) & " "
        If Schalter.DR1imDR2 Then
          If Schalter.Bundesland = Declarations.eBundeslaender.BAYERN Then
            'BY hat keine DRII-Aktenzählung, aber trotzdem die römische II vorgedruckt.
            RegStr = "DR-II "
            If Register = Enums.eSperren.DR1 Then
              If Schalter.DR1NrMitZ Then ZusatzDR = "Z "
            End If

          Else
            If Register = Enums.eSperren.DR2 Then
              If Schalter.DR1NrDruck = clsSchalter.eDR1NrDruck.NurDR Then
                RegStr = "DR "
              Else
                RegStr = "DR-II "
              End If
            Else
              Select Case True
                Case Schalter.DR1NrDruck = clsSchalter.eDR1NrDruck.MitDRI
                  RegStr = "DR-I "
                Case Schalter.DR1NrDruck = clsSchalter.eDR1NrDruck.MitDRII
                  RegStr = "DR-II "
                  If Schalter.DR1NrMitZ Then ZusatzDR = "Z "
                Case Schalter.DR1NrDruck = clsSchalter.eDR1NrDruck.NurDR
                  RegStr = "DR "
                  If Schalter.DR1NrMitZ Then ZusatzDR = "Z "
              End Select
            End If
          End If
        Else
          If Register = Enums.eSperren.DR2 Then
            RegStr = "DR-II "
          Else
            RegStr = "DR-I "
          End If
        End If
        ' A district text that starts with a number goes before the register label, as in "12
        ' DR-II …". Any other district text follows the label.
        If Len(BezStr) > 0 Then
          If Val(BezStr) > 0 Then
            CreateDRNummer = ZusatzDR & BezStr & RegStr & MachDRNr6st(DRNr, True)
          Else
            CreateDRNummer = ZusatzDR & RegStr & BezStr & MachDRNr6st(DRNr, True)
          End If
        Else
          CreateDRNummer = ZusatzDR & RegStr & MachDRNr6st(DRNr, True)
        End If
      End If
    End If

  End Function
#End Region

#Region "Typ für Übertragung der Akteninfo ADR"
  ''' <summary>
  ''' Holds a file's number, year and register as strings so they can be handed over together.
  ''' </summary>
  Public Structure tUebernahmeDR
    Dim DRNummer As String
    Dim DRJahr As String
    Dim DRRegister As String
  End Structure
#End Region

#Region "DB-Verbindungen"
  Private ReadOnly mConnection As Mono.Data.Sqlite.SqliteConnection
#End Region

End Module
