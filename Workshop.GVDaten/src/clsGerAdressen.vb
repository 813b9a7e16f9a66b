' Finds the courts and public prosecutors responsible for a postcode or place name and turns their
' database records into Adresse objects. FindDBs picks the data folder once, possibly after a
' monthly download, and every lookup opens the Gericht1 to Gericht4 databases there, reads them
' and closes them again. WahlGerichte fills the shared Gerichte table (name and type letter per
' row) and the parallel GerichtSatz record numbers. GerichtsAdressenHolen then reads one row of
' that table back into up to three addresses, so it must follow WahlGerichte. The XJustizID
' properties search Gericht2 first, then Gericht4, and map the hit to an Adresse.
Imports System.IO
Imports System.Windows.Forms
Imports Workshop.WSRtmNet
Imports Workshop.WSRtmNet.Declarations
Imports Workshop.GVDaten.Allgemein
Imports Workshop.GVDaten.DBs
Imports Workshop.GVDaten.Enums
Imports Workshop.WSRtmNet.clsCommon

''' <summary>
'''Klasse für den Zugriff ouf die Gerichtsadressen
''' </summary>
Public Class clsGerAdressen
  Inherits WSClass


#Region "Declarations"

  'DB für Suche nach PLZ
  Const DB_PLZ As String = "Gericht1"

  'DB für Gerichte
  Const DB_GERICHTE As String = "Gericht2"

  'DB für Straßen
  Const DB_STRASSEN As String = "Gericht3"

  'DB für Staatsanwaltschaften
  Const DB_STAATSANW As String = "Gericht4"

  ''' <summary>
  ''' Subtracting 4 from a Gericht2 field position gives the matching Gericht4 position for the
  ''' columns both layouts share, e.g. fG2_PLZ_ZB 9 becomes 5 = fG4_PLZ_ZB and fG2_XJUSTIZ 25
  ''' becomes 21 = fG4_XJUSTIZID; GName and GerichtsAdressenHolen rely on this to read both
  ''' databases with Gericht2 positions.
  ''' </summary>
  Private Const OFFSETG4 As Integer = -4

  ''' <summary>
  ''' Field positions in the Gericht1 records searched by postcode or place; skipped numbers are
  ''' columns this class does not read, and ShowGerAdrGrid reads position 9 directly as
  ''' fG1_SOZIALGERICHT.
  ''' </summary>
  Private Enum Gericht1
    fG1_PLZ = 1
    fG1_ORT
    fG1_ORT2
    fG1_GERICHT = 5
    fG1_STRASSEN = 7
    fG1_GEBTAB
    fG1_SOZIALGERICHT
  End Enum

  ''' <summary>
  ''' Field positions in the Gericht2 court records; the columns named FAMGERICHT, MAHNGERICHT,
  ''' AKSCHL and AKZWGST hold keys of other Gericht2 records, which are looked up through the
  ''' fG2_SCHLUESSEL index.
  ''' </summary>
  Private Enum Gericht2
    fG2_SCHLUESSEL = 1
    fG2_FAMGERICHT = 3
    fG2_MAHNGERICHT
    fG2_AKSCHL
    fG2_AKZWGST
    fG2_MAHNKZ = 7
    fG2_PLZ_ZB = 9
    fG2_PLZ_PF
    fG2_PLZ_GE
    fG2_ORT
    fG2_ORTVOLL
    fG2_STRASSE
    fG2_POSTFACH
    fG2_BEZ
    fG2_BEZ2 = 18
    fG2_TEL
    fG2_FAX
    fG2_EMAIL
    fG2_EGVP
    fG2_URL
    fG2_XJUSTIZ = 25
    fG2_XMLMERKMAL
    fG2_ERV_MAHN ' XJustizID des zugehörigen Mahngerichts
    fG2_ERV_GRUND = 32
  End Enum

  ''' <summary>
  ''' Field positions in the Gericht3 street records; MERKMAL, VON, BIS and SCHLUESSEL form one
  ''' section of four fields, and later sections repeat with a stride of 4, up to the count in
  ''' ABSCHNITTE.
  ''' </summary>
  Private Enum Gericht3
    fG3_PLZ = 1
    fG3_STRASSE
    fG3_ABSCHNITTE
    fG3_MERKMAL
    fG3_VON
    fG3_BIS
    fG3_SCHLUESSEL
  End Enum

  ''' <summary>
  ''' Field positions in the Gericht4 prosecutor records; most sit 4 below their Gericht2
  ''' counterparts, see OFFSETG4.
  ''' </summary>
  Private Enum Gericht4
    fG4_SCHLUESSEL = 1
    fG4_PLZ_ZB = 5 'Zentrales Buero
    fG4_PLZ_GE = 7
    fG4_ORT
    fG4_ORTLANG
    fG4_STRASSE
    fG4_Bez = 12
    fG4_BEZ2 = 14
    fG4_FaxNr = 16
    fG4_EMail
    fG4_EGVP
    fG4_XJUSTIZID = 21
  End Enum

  ''' <summary>
  ''' Folder holding the four databases; once it is non-empty FindDBs returns at once, so it is set
  ''' only once per instance.
  ''' </summary>
  Private mUseDir As String
  Private ReadOnly mGerichtsAdresse As Adresse
  ''' <summary>
  ''' Result of GerichtsAdressenHolen, replaced by three fresh Adresse objects on each call with a
  ''' non-negative pointer.
  ''' </summary>
  Private mGerichtsAdressen() As Adresse


#End Region


#Region "Events"

  Public Event Fertig(ByVal Gericht As Adresse)

#End Region


#Region "Eigenschaften"

  ''' <summary>
  ''' Setting a folder here makes FindDBs skip both its update check and its folder choice.
  ''' </summary>
  Public WriteOnly Property UseDir() As String
    Set(ByVal value As String)
      mUseDir = value
    End Set
  End Property

#End Region


#Region "Funktionen"

  ''' <summary>
  ''' Only passes the parameters to the base class and reports OK in every case.
  ''' </summary>
  Public Overrides Function Go(GoParams As GoParams) As DialogResult
    MyBase.Go(GoParams)
    Return DialogResult.OK
  End Function


  ''' <summary>
  ''' Chooses mUseDir: if the monthly check reports True for any of Gericht1 to Gericht4 in the
  ''' update folder, all four are downloaded there and the check is marked done; then the update
  ''' folder wins if its Gericht1.DBD folder exists, otherwise SupportDBPath is used.
  ''' </summary>
  Private Sub FindDBs()
    If Len(mUseDir) Then Exit Sub
    Dim UpdateDir As String = MakePath(RuntimeDataDir, PROG_ID)
    Dim i As Integer
    Dim NotHere As Boolean = False
    ' The loop stops at the first database that needs a check, since one hit already triggers the
    ' download of all four.
    For i = 1 To 4
      If DBs.CheckRhythm("Gerichte", eCheckRhythm.crMonatlich, MakePath(UpdateDir, "Gericht" & i & ".DBD", "Data.wsd")) Then
        NotHere = True
        Exit For
      End If
    Next

    If NotHere Then
      Call WSStart.Internet.Update(PROG_ID.ToLower, LCase$("Gericht1.DBD"), UpdateDir, True)
      Call WSStart.Internet.Update(PROG_ID.ToLower, LCase$("Gericht2.DBD"), UpdateDir, True)
      Call WSStart.Internet.Update(PROG_ID.ToLower, LCase$("Gericht3.DBD"), UpdateDir, True)
      Call WSStart.Internet.Update(PROG_ID.ToLower, LCase$("Gericht4.DBD"), UpdateDir, True)
      Call CheckRhythmDone("Gerichte")
    End If

    ' Directory.Exists is used because each .DBD is a folder that holds a Data.wsd file, as the
    ' path built for CheckRhythm shows.
    If Directory.Exists(MakePath(UpdateDir, "Gericht1.DBD")) Then
      mUseDir = UpdateDir
    Else
      mUseDir = SupportDBPath
    End If

  End Sub


  ''' <summary>
  ''' Returns the courts for a postcode or place as a pipe-separated list of names (AG, FamG, Mahn,
  ''' LG, OLG), limited to one kind when Typ is not gAlle; returns Nothing when the input is shorter
  ''' than 5 characters or Gericht1 cannot be opened.
  ''' </summary>
  Private Function LeseGerichtDB(ByVal PLZOrt As String, Optional ByVal Typ As GerichtsTyp = GerichtsTyp.gAlle) As String
    Dim AmtsGericht As String = Nothing
    Dim FamGericht As String = Nothing
    Dim GerichtDB As clsWSDB = Nothing
    Dim Schluessel As String = Nothing
    Dim Suchbegriff As String = Nothing
    Dim AkKzGericht As String = Nothing

    FindDBs()

    '16.05.2007: DB fehlt bei einigen Versionen, und darf dann nicht genutzt werden.
    If Len(PLZOrt) >= 5 Then
      GerichtDB = OpenWSDB(MakePath(mUseDir, DB_PLZ), True, False)
      If Not GerichtDB Is Nothing Then
        With GerichtDB
          Suchbegriff = PLZOrt
          ' A first character from 0 to 9 means a postcode, cut to 5 digits and searched on index
          ' 1; anything else is treated as a place name, normalised and searched on index 2.
          If Asc(Suchbegriff) >= 48 AndAlso Asc(Suchbegriff) <= 57 Then 'Ziffer: PLZ
            If Len(Suchbegriff) > 5 Then Suchbegriff = Left$(Suchbegriff, 5)
            .SetIndex(1)
          Else 'Buchstabe: Ortsname
            Suchbegriff = Normieren(UCase(Suchbegriff))
            .SetIndex(2)
          End If

          .Gehezu(Suchbegriff)
          ' Gehezu positions on the nearest entry, so only a non-empty PLZ field counts as a hit;
          ' without one the court key stays empty.
          If Len(.Fields(Gericht1.fG1_PLZ)) Then
            Suchbegriff = .Fields(Gericht1.fG1_PLZ)
            AkKzGericht = .Fields(Gericht1.fG1_GERICHT)
            AmtsGericht = .Fields(Gericht1.fG1_STRASSEN)
          End If
        End With
        GerichtDB.CloseAll()
        GerichtDB = Nothing

        ' Court keys are 7 characters long; the Gericht1 field may carry more.
        AkKzGericht = Left$(AkKzGericht, 7)
        GerichtDB = OpenWSDB(MakePath(mUseDir, DB_GERICHTE), True, False)
        If Not GerichtDB Is Nothing Then
          With GerichtDB
            Schluessel = Nothing
            .SetIndex(1)
            .Gehezu(AkKzGericht)
            If Len(.Fields(Gericht2.fG2_SCHLUESSEL)) Then
              ' The AG name is only added when the key exists in Gericht2; the record's FAMGERICHT
              ' and MAHNGERICHT fields then give the keys of the related courts, kept in
              ' AmtsGericht and FamGericht.
              If Typ = GerichtsTyp.gAlle OrElse Typ = GerichtsTyp.gAmtsGericht Then Schluessel &= GName("AG", 0, GerichtDB.Record(0, False, False)) & "|"
              AmtsGericht = .Fields(Gericht2.fG2_FAMGERICHT)
              FamGericht = .Fields(Gericht2.fG2_MAHNGERICHT)

              If Typ = GerichtsTyp.gAlle OrElse Typ = GerichtsTyp.gFamilienGericht Then
                If Len(AmtsGericht) Then
                  .Gehezu(AmtsGericht)
                  If Len(.Fields(Gericht2.fG2_SCHLUESSEL)) Then
                    Schluessel &= GName("FamG", 0, GerichtDB.Record(0, False, False)) & "|"
                  End If
                End If
              End If

              If Typ = GerichtsTyp.gAlle OrElse Typ = GerichtsTyp.gMahnGericht Then
                If Len(FamGericht) Then
                  .Gehezu(FamGericht)
                  If Len(.Fields(Gericht2.fG2_SCHLUESSEL)) Then
                    AmtsGericht = GName("AG", 0, GerichtDB.Record(0, False, False))
                    ' A name without MAHN in it, in any case, gets ", Mahnabt." appended, so e.g.
                    ' "AG Musterstadt" becomes "AG Musterstadt, Mahnabt.".
                    If InStr(UCase(AmtsGericht), "MAHN") = 0 Then AmtsGericht &= ", Mahnabt."
                    Schluessel &= AmtsGericht & "|"
                  End If
                End If
              End If
            End If

            If Typ = GerichtsTyp.gAlle OrElse Typ = GerichtsTyp.gLandGericht Then
              ' The Landgericht key keeps the first 5 characters of the court key and ends in 00,
              ' e.g. 1234567 gives 1234500; the Oberlandesgericht key below keeps 3 and ends in
              ' 0000, giving 1230000.
              .Gehezu(Left$(AkKzGericht, 5) & "00")
              If Len(.Fields(Gericht2.fG2_SCHLUESSEL)) Then
                Schluessel &= GName("LG", 0, GerichtDB.Record(0, False, False)) & "|"
              End If
            End If

            If Typ = GerichtsTyp.gAlle OrElse Typ = GerichtsTyp.gOberLandesGericht Then
              .Gehezu(Left$(AkKzGericht, 3) & "0000")
              If Len(.Fields(Gericht2.fG2_SCHLUESSEL)) Then
                Schluessel &= GName("OLG", 0, GerichtDB.Record(0, False, False)) & "|"
              End If
            End If
          End With
          GerichtDB.CloseAll()
          GerichtDB = Nothing
          ' With gAlle the trailing pipe stays, so WahlGericht's Split yields an empty last
          ' element; a single kind is returned without the separator.
          If Typ <> GerichtsTyp.gAlle Then
            If Len(Schluessel) Then Schluessel = Left$(Schluessel, Len(Schluessel) - 1)
          End If
        End If
      End If
    End If

    Return Schluessel
  End Function


  ''' <summary>
  ''' Shows the interactive grid positioned at PLZ and returns the chosen record, or Nothing; when
  ''' the record has at least 9 fields, field 9 (the Sozialgericht column of Gericht1) is handed
  ''' back through SchlSoz.
  ''' </summary>
  Private Function ShowGerAdrGrid(ByVal DB As clsWSDB, ByVal PLZ As String, ByRef SchlSoz As String) As clsWSRecord
    Dim GerRec As clsWSRecord = Nothing
    If Not DB Is Nothing Then
      GerRec = DBSelectAt(DB, "Gerichtsdatenbank", PLZ, Nothing)
      If Not GerRec Is Nothing Then
        If Not (GerRec.DB.Control.Felder < 9) Then SchlSoz = GerRec.Fields(9)
      End If
    End If

    Return GerRec
  End Function


  ''' <summary>
  ''' Grows the shared Gerichte table to rows 0 to Bis and keeps its contents; nothing happens when
  ''' it is already that large.
  ''' </summary>
  Private Sub GerichteErweitern(ByVal Bis As Integer)
    If UBound(Gerichte, 1) >= Bis Then Exit Sub
    Dim Alt As Array = Gerichte
    ReDim Gerichte(Bis, 1)
    ' Array.Copy copies the 2-D array in flat row order; since the second dimension stays 2, every
    ' old row lands in the same row, e.g. 20 rows give 40 elements copied into the first 40 slots.
    Array.Copy(Alt, Gerichte, Alt.Length)
  End Sub


  ''' <summary>
  ''' Stellt fest, welche Gerichte größenmäßig für die eingegebene Adresse zuständig sind
  ''' </summary>
  Public Function WahlGerichte(ByVal PLZOrt As String, Optional ByVal InterAktiv As Boolean = True) As Integer
    ' Resolves a postcode (optionally followed by a space and the place) or a place name to one
    ' Gericht1 entry, lets the user pick a street section when that entry asks for it, and then
    ' fills Gerichte and GerichtSatz row by row starting at row 0; the return value is the last
    ' row filled, so 0 means no court or only one.
    Dim Index As Integer, Auswahl As Integer
    Dim i As Integer, j As Integer, n As Integer

    Dim GerichtDB As clsWSDB = Nothing
    Dim Records As clsWSRecordSet = Nothing
    Dim GerRec As clsWSRecord = Nothing
    Dim LieferRec As clsWSRecord = Nothing
    Dim Suchbeg As String = String.Empty
    Dim UnterGericht As String = String.Empty
    Dim AmtsGericht As String = String.Empty
    Dim Bezirksgericht As String = String.Empty
    Dim Kammergericht As String = String.Empty
    Dim KfHGericht As String = String.Empty
    Dim Likestring As String = String.Empty
    Dim AkKzGericht As String = String.Empty
    Dim GerichtsName As String = String.Empty
    Dim Merkmale As String = String.Empty
    Dim GerichtsMerkmale As String() = Nothing

    FindDBs()

    ' Both shared arrays are cleared first so rows from an earlier search never mix with this one.
    GerichtSatz = Nothing
    Gerichte = Nothing

    GerichtDB = OpenWSDB(MakePath(mUseDir, DB_PLZ), True, False)
    If Not GerichtDB Is Nothing Then
      If Len(PLZOrt) >= 5 AndAlso Asc(PLZOrt) >= 48 AndAlso Asc(PLZOrt) <= 57 Then
        Suchbeg = Left$(PLZOrt, 5)
        ' The range from the 5 digits to the same digits plus 9 takes in every key that starts
        ' with them, e.g. 12345 to 123459.
        Records = GerichtDB.Records.GetRange(Gericht1.fG1_PLZ, Suchbeg, Suchbeg & "9", Nothing)

        If Records.Count < 1 Then
          If InterAktiv Then
            GerichtDB.SetIndex(GerichtDB.IndexNr(1))
            LieferRec = ShowGerAdrGrid(GerichtDB, Suchbeg, Merkmale)
          Else
            LieferRec = Nothing
          End If
        ElseIf Records.Count = 1 Then
          LieferRec = Records.Record(1, False, False)
        Else
          ' With several entries for one postcode, characters 7 to 10 of the input are compared
          ' with the first 4 of fG1_ORT2, ignoring case, e.g. "12345 Musterstadt" compares "MUST";
          ' without a match the first entry is used.
          For i = 1 To Records.Count
            LieferRec = Records.Record(i, False, False)
            If UCase$(Mid$(PLZOrt, 7, 4)) = UCase$(Left$(LieferRec.Fields(Gericht1.fG1_ORT2), 4)) Then Exit For
            LieferRec = Nothing
          Next
          If LieferRec Is Nothing Then LieferRec = Records.Record(1, False, False)
        End If
        Records = Nothing
      Else
        ' A place name can only be resolved through the grid, so in non-interactive mode LieferRec
        ' stays Nothing and the function returns 0.
        PLZOrt = Normieren(UCase$(PLZOrt))
        If InterAktiv Then
          GerichtDB.SetIndex(GerichtDB.IndexNr(2))
          LieferRec = ShowGerAdrGrid(GerichtDB, PLZOrt, Merkmale)
        End If
      End If
      ' Index still holds 0 here, so the early exit returns 0.
      If LieferRec Is Nothing Then GerichtDB.CloseAll() : Exit Function
      With LieferRec
        If Len(.Fields(Gericht1.fG1_PLZ)) Then
          Suchbeg = .Fields(Gericht1.fG1_PLZ)
          GerichtsName = .Fields(Gericht1.fG1_GERICHT)
          UnterGericht = .Fields(Gericht1.fG1_STRASSEN)
          Merkmale = .Fields(Gericht1.fG1_SOZIALGERICHT)
        End If
      End With
      GerichtDB.CloseAll()
      GerichtDB = Nothing

      '-----Straßen für Gericht3-----

      If InterAktiv Then
        ' A non-zero fG1_STRASSEN value means the responsible court depends on the street, so the
        ' user has to pick a street section from Gericht3.
        If IntVal(UnterGericht) Then
          GerichtDB = OpenWSDB(MakePath(mUseDir, DB_STRASSEN), True, False)
          If Not GerichtDB Is Nothing Then
            Likestring = "Straßenauswahl|alle anderen Straßen|"
            GerichtsMerkmale = Nothing
            n = 0
            ' Every Gericht3 record for the postcode adds one list line per section;
            ' GerichtsMerkmale(n) keeps that section's court key, so list line k after the two
            ' fixed lines belongs to GerichtsMerkmale(k - 2).
            Records = GerichtDB.Records.GetRange(Gericht3.fG3_PLZ, Suchbeg, Suchbeg & "9", Nothing)
            If Records.Count > 0 Then
              For j = 1 To Records.Count
                LieferRec = Records.Record(j, False, False)
                With LieferRec
                  For i = 1 To IntVal(.Fields(Gericht3.fG3_ABSCHNITTE))
                    Likestring &= .Fields(Gericht3.fG3_STRASSE)
                    Bezirksgericht = .Fields(Gericht3.fG3_VON + (i - 1) * 4)
                    Kammergericht = .Fields(Gericht3.fG3_BIS + (i - 1) * 4)
                    ' Section marks: U lists odd house numbers, G even ones, anything else a plain
                    ' number range; the range is left out when it spans everything (001-999, or
                    ' 002-998 for even), e.g. "Hauptstr ungerade Nummern 001-049".
                    Select Case .Fields(Gericht3.fG3_MERKMAL + (i - 1) * 4)
                      Case "U" : Likestring &= " ungerade Nummern"
                        If Bezirksgericht <> "001" OrElse Kammergericht <> "999" Then Likestring &= " " & Bezirksgericht & "-" & Kammergericht
                      Case "G" : Likestring &= " gerade Nummern"
                        If Bezirksgericht <> "002" OrElse Kammergericht <> "998" Then Likestring &= " " & Bezirksgericht & "-" & Kammergericht
                      Case Else
                        If Bezirksgericht <> "001" OrElse Kammergericht <> "999" Then Likestring &= " Nummern " & Bezirksgericht & "-" & Kammergericht
                    End Select
                    Likestring &= "|"
                    ReDim Preserve GerichtsMerkmale(n)
                    GerichtsMerkmale(n) = CStr(IntVal(.Fields(Gericht3.fG3_SCHLUESSEL + (i - 1) * 4)))
                    n += 1
                  Next
                End With
              Next
            End If

            LieferRec = Nothing
            Records = Nothing

            GerichtDB.CloseAll()
            GerichtDB = Nothing
          End If

          Dim StraßenWahl As SelectboxItemHelper = SelectboxConvertTextToItemHelper(Likestring)

          SelectBox(StraßenWahl, Auswahl, -1, eStartPosition.Erster, 0, False, eSelectboxStyle.Liste)

          ' Auswahl 1 is "alle anderen Straßen" and keeps the court key from Gericht1; higher
          ' values take the key of the chosen section.
          If Auswahl > 1 Then
            ' The key is padded to 7 characters: 1234 becomes "100000001234", whose last 7
            ' characters are 0001234.
            GerichtsName = Right$(10000000 & GerichtsMerkmale(Auswahl - 2), 7)
          End If
        End If
      End If

      ' Rows 0 to 19 are available at first and more are added when needed, and every court added
      ' below takes the next row through Index.
      If Gerichte Is Nothing Then ReDim Gerichte(19, 1)

      '-----Jetzt alle Gerichte herausfinden-----
      If Len(GerichtsName) Then
        GerichtDB = OpenWSDB(MakePath(mUseDir, DB_GERICHTE), True, False)
        If Not GerichtDB Is Nothing Then
          ' All court lookups below use the fG2_SCHLUESSEL index, so FindRecord matches whole
          ' 7-character keys.
          With GerichtDB.Records.Index(Gericht2.fG2_SCHLUESSEL)

            GerRec = .FindRecord(Left$(GerichtsName, 7), Nothing, Nothing, False)
            If Not GerRec Is Nothing Then
              With GerRec
                ReDim Preserve GerichtSatz(Index)
                GerichtSatz(Index) = .Satznummer

                Gerichte(Index, 0) = GName("AG", 0, GerRec)
                Gerichte(Index, 1) = "A"
                ' A key whose 6th and 7th characters are 90 is listed with type M and the
                ' "(Mahnabteilung)" suffix instead of type A.
                If Mid$(GerichtsName, 6, 2) = "90" Then
                  Gerichte(Index, 0) = Gerichte(0, Index) & " (Mahnabteilung)"
                  Gerichte(Index, 1) = "M"
                End If

                UnterGericht = .Fields(Gericht2.fG2_FAMGERICHT)
                AmtsGericht = .Fields(Gericht2.fG2_MAHNGERICHT)
                KfHGericht = .Fields(Gericht2.fG2_AKZWGST)
                AkKzGericht = .Fields(Gericht2.fG2_AKSCHL)
              End With

              ' With an AKZWGST key, that record is listed as the KfH court.
              If Len(KfHGericht) Then
                GerRec = .FindRecord(KfHGericht, Nothing, Nothing, False)
                If Not GerRec Is Nothing Then
                  Index += 1
                  ReDim Preserve GerichtSatz(Index)
                  GerichtSatz(Index) = GerRec.Satznummer

                  Gerichte(Index, 0) = GName("KfH", 0, GerRec)
                  Gerichte(Index, 1) = "H"
                End If

              ElseIf Len(AkKzGericht) Then
                ' Without an AKZWGST key but with an AKSCHL value, GerRec is still the Amtsgericht
                ' record, so the same court is added again under the KfH label.
                Index += 1
                ReDim Preserve GerichtSatz(Index)
                GerichtSatz(Index) = GerRec.Satznummer

                Gerichte(Index, 0) = GName("KfH", 0, GerRec)
                Gerichte(Index, 1) = "H"
              End If

              If Len(UnterGericht) Then 'Familiengericht
                GerRec = .FindRecord(UnterGericht, Nothing, Nothing, False)
                If Not GerRec Is Nothing Then
                  Index += 1
                  ReDim Preserve GerichtSatz(Index)
                  GerichtSatz(Index) = GerRec.Satznummer

                  Gerichte(Index, 0) = GName("FamG", 0, GerRec)
                  Gerichte(Index, 1) = "F"
                End If
              End If

              If Len(AmtsGericht) Then
                GerRec = .FindRecord(AmtsGericht, Nothing, Nothing, False)
                If Not GerRec Is Nothing Then
                  ' The Mahn court is only listed when the found record names itself in its own
                  ' MAHNGERICHT field.
                  If GerRec.Fields(Gericht2.fG2_MAHNGERICHT) = AmtsGericht Then
                    Index += 1
                    ReDim Preserve GerichtSatz(Index)
                    GerichtSatz(Index) = GerRec.Satznummer

                    Gerichte(Index, 0) = GName("AG", 0, GerRec) & " (Mahnabteilung)"
                    Gerichte(Index, 1) = "M"
                  End If
                End If
              End If

              'Landgericht
              GerRec = .FindRecord(Left$(GerichtsName, 5) & "00", Nothing, Nothing, False)
              ' The Landgericht key searched above is built like the one in LeseGerichtDB, the
              ' first 5 key characters plus 00; the OLG key that follows uses 3 characters plus
              ' 0000, and 0000000 is the key used for the federal court.
              If Not GerRec Is Nothing Then
                Index += 1
                ReDim Preserve GerichtSatz(Index)
                GerichtSatz(Index) = GerRec.Satznummer

                Gerichte(Index, 0) = GName("LG", 0, GerRec)
                Gerichte(Index, 1) = "L"
              End If

              'OberlandesGericht
              GerRec = .FindRecord(Left$(GerichtsName, 3) & "0000", Nothing, Nothing, False)
              If Not GerRec Is Nothing Then
                Index += 1
                ReDim Preserve GerichtSatz(Index)
                GerichtSatz(Index) = GerRec.Satznummer

                Gerichte(Index, 0) = GName("OLG", 0, GerRec)
                Gerichte(Index, 1) = "O"
              End If

              'Bundesgericht
              GerRec = .FindRecord("0000000", Nothing, Nothing, False)
              If Not GerRec Is Nothing Then
                Index += 1
                ReDim Preserve GerichtSatz(Index)
                GerichtSatz(Index) = GerRec.Satznummer

                Gerichte(Index, 0) = GName(vbNullString, 0, GerRec)
                Gerichte(Index, 1) = "B"
              End If
            End If
          End With
          GerichtDB.CloseAll()
          GerichtDB = Nothing


          ' The prosecutor offices come from Gericht4 with the same key scheme and are named
          ' through GName with OFFSETG4.
          GerichtDB = OpenWSDB(MakePath(mUseDir, DB_STAATSANW), True, False)
          If Not GerichtDB Is Nothing Then
            With GerichtDB.Records.Index(Gericht4.fG4_SCHLUESSEL)
              'Hauptstaatsanwaltschaft
              GerRec = .FindRecord(Left$(GerichtsName, 5) & "00", Nothing, Nothing, False)
              If Not GerRec Is Nothing Then
                Index += 1
                ReDim Preserve GerichtSatz(Index)
                GerichtSatz(Index) = GerRec.Satznummer

                Gerichte(Index, 0) = GName("Staatsanwaltschaft", OFFSETG4, GerRec)
                Gerichte(Index, 1) = "S"
              End If

              'Zweigstelle
              Records = GerichtDB.Records.GetRange(Gericht4.fG4_SCHLUESSEL, Left$(GerichtsName, 5) & "60", Left$(GerichtsName, 5) & "699", Nothing)
              ' Branch offices have keys from the 5-character prefix plus 60 up to prefix plus
              ' 699, e.g. 1234560 to 12345699; the table is grown by their count plus 2, which
              ' leaves room for the two single entries added after the loop.
              GerichteErweitern(Index + Records.Count + 2)
              If Records.Count > 0 Then
                For i = 1 To Records.Count
                  GerRec = Records.Record(i, False, False)
                  Index += 1
                  ReDim Preserve GerichtSatz(Index)
                  GerichtSatz(Index) = GerRec.Satznummer

                  Gerichte(Index, 0) = GName("Zweigstelle", OFFSETG4, GerRec)
                  Gerichte(Index, 1) = "Z"
                Next
                GerRec = Nothing
              End If
              Records = Nothing


              'Generalstaatsanwaltschaft
              GerRec = .FindRecord(Left$(GerichtsName, 3) & "0000", Nothing, Nothing, False)
              If Not GerRec Is Nothing Then
                Index += 1
                ReDim Preserve GerichtSatz(Index)
                GerichtSatz(Index) = GerRec.Satznummer

                Gerichte(Index, 0) = GName("Generalstaatsanwaltschaft", OFFSETG4, GerRec)
                Gerichte(Index, 1) = "G"
              End If

              'Bundesstaatsanwaltschaft
              GerRec = .FindRecord("0000000", Nothing, Nothing, False)
              If Not GerRec Is Nothing Then
                Index += 1
                ReDim Preserve GerichtSatz(Index)
                GerichtSatz(Index) = GerRec.Satznummer

                Gerichte(Index, 0) = GName(vbNullString, OFFSETG4, GerRec)
                Gerichte(Index, 1) = "C"
              End If

              'Zweigstelle des Generalstaatsanwalt
              Records = GerichtDB.Records.GetRange(Gericht4.fG4_SCHLUESSEL, "0000060", "00000699", Nothing)
              GerichteErweitern(Index + Records.Count)
              If Records.Count > 0 Then
                For i = 1 To Records.Count
                  GerRec = Records.Record(i, False, False)
                  Index += 1
                  ReDim Preserve GerichtSatz(Index)
                  GerichtSatz(Index) = GerRec.Satznummer

                  Gerichte(Index, 0) = GName("Zweigstelle", OFFSETG4, GerRec)
                  Gerichte(Index, 1) = "Z"
                Next
                GerRec = Nothing
              End If
              Records = Nothing

            End With
          End If
          If Not GerichtDB Is Nothing Then GerichtDB.CloseAll()
          GerichtDB = Nothing


          '-----Sozialgericht-----

          GerichtDB = OpenWSDB(MakePath(mUseDir, DB_GERICHTE), True, False)
          If Not GerichtDB Is Nothing Then
            With GerichtDB.Records
              ' Sozialgericht keys are the first 2 characters of the court key plus S up to plus
              ' SZ; rows are reserved for all hits plus the one extra court from Merkmale.
              Records = .GetRange(Gericht2.fG2_SCHLUESSEL, Left$(GerichtsName, 2) & "S", Left$(GerichtsName, 2) & "SZ", Nothing)
              If Not Records Is Nothing Then
                If Records.Count > 0 Then
                  GerichteErweitern(Index + Records.Count + 1)
                  ' Without a Sozialgericht value from Gericht1 every hit in the range is listed;
                  ' with one, only the first hit is listed and the court named by that value is
                  ' added after it, all marked with a leading asterisk.
                  If Len(Merkmale) = 0 Then
                    For i = 1 To Records.Count
                      GerRec = Records.Record(i, False, False)
                      Index += 1
                      ReDim Preserve GerichtSatz(Index)
                      GerichtSatz(Index) = GerRec.Satznummer
                      Gerichte(Index, 0) = "*" & GName("Sozialgericht", 0, GerRec)
                      Gerichte(Index, 1) = "SO"
                    Next
                  Else
                    GerRec = Records.Record(1, False, False)
                    Index += 1
                    ReDim Preserve GerichtSatz(Index)
                    GerichtSatz(Index) = GerRec.Satznummer
                    Gerichte(Index, 0) = "*" & GName("Sozialgericht", 0, GerRec)
                    Gerichte(Index, 1) = "SO"
                  End If

                  If IntVal(Merkmale) > 0 Then
                    GerRec = .Index(Gericht2.fG2_SCHLUESSEL).FindRecord(Merkmale, Nothing, Nothing, False)
                    If Not GerRec Is Nothing Then
                      Index += 1
                      ReDim Preserve GerichtSatz(Index)
                      GerichtSatz(Index) = GerRec.Satznummer

                      Gerichte(Index, 0) = "*" & GName("Sozialgericht", 0, GerRec)
                      Gerichte(Index, 1) = "SO"
                    End If
                  End If
                End If
              End If
            End With
          End If
          If Not GerichtDB Is Nothing Then GerichtDB.CloseAll()
          GerichtDB = Nothing
        End If
      End If
    End If

    ' Index is the highest row filled in Gerichte and GerichtSatz.
    Return Index
  End Function


  'Holt die Adressen für das gewählte Gericht
  Public Function GerichtsAdressenHolen(ByVal Pointer As Integer) As Adresse()
    ' Reads row Pointer of the table filled by WahlGerichte and returns three addresses: 0 with
    ' street and the PLZ_ZB code, 1 with the post box and the PLZ_PF code, 2 with the PLZ_GE code
    ' and no street; each one stays empty when its postcode field is empty.
    Dim Gerichtstyp As String = String.Empty
    Dim i As Integer, j As Integer
    Dim GerichtDB As clsWSDB = Nothing
    Dim Offset As Integer
    Dim GerichtDBNam As String = String.Empty


    ' A pointer of -1 returns the previous mGerichtsAdressen unchanged, which is Nothing before
    ' the first real call.
    If Gerichte Is Nothing Then ReDim Gerichte(19, 1)
    If Pointer > -1 Then
      FindDBs()

      ReDim mGerichtsAdressen(2)
      GerichtDBNam = DB_GERICHTE
      Offset = 0
      Dim Staat As Boolean = False

      For i = 0 To UBound(mGerichtsAdressen)
        mGerichtsAdressen(i) = New Adresse
      Next

      ' The type letter from column 1 selects the label and the database; the letters S, G, Z and
      ' C switch to Gericht4 with OFFSETG4, and an unknown letter keeps the Gericht2 database and
      ' an empty label.
      Select Case Gerichte(Pointer, 1)
        Case "A" : Gerichtstyp = "Amtsgericht"
        Case "L" : Gerichtstyp = "Landgericht"
        Case "O" : Gerichtstyp = "Oberlandesgericht"
        Case "B" : Gerichtstyp = "Bundesgerichtshof"
        Case "M" : Gerichtstyp = "Amtgericht Mahnstelle"
        Case "F" : Gerichtstyp = "Familiengericht"
        Case "H" : Gerichtstyp = "Kammer für Handelssachen beim AG"
        Case "S", "G", "Z", "C"
          Gerichtstyp = "Staatsanwaltschaft"
          GerichtDBNam = DB_STAATSANW
          Offset = OFFSETG4
          Staat = True
        Case "SO" : Gerichtstyp = "Sozialgericht"
      End Select

      GerichtDB = New clsWSDB(MakePath(mUseDir, GerichtDBNam), True, False)
      If Not GerichtDB Is Nothing Then
        With GerichtDB
          ' GetSatz loads the record number stored by WahlGerichte; a number of 0 or less leaves
          ' all three addresses empty.
          If GerichtSatz(Pointer) > 0 Then
            .SetIndex(1)
            .GetSatz(GerichtSatz(Pointer), False)
            ' For prosecutor offices the label is taken from fG4_Bez (12) and, when present,
            ' fG4_BEZ2 (14) instead of the generic "Staatsanwaltschaft".
            If Staat Then
              If Len(.Record(0, False, False).Fields(12)) Then
                Gerichtstyp = .Record(0, False, False).Fields(12)
                If Len(.Record(0, False, False).Fields(14)) Then Gerichtstyp &= " " & .Record(0, False, False).Fields(14)
              End If
            End If
            ' j ends up as the split point for Name1 and Name2: a name that fits gets j = length +
            ' 1, so Name2 is empty; a longer name is split at the last space at or before
            ' AdressLength + 1, e.g. "Landgericht Musterstadt" with a limit of 15 gives
            ' "Landgericht" and "Musterstadt".
            Gerichtstyp = GName(Gerichtstyp, Offset, GerichtDB.Record(0, False, False))
            j = Len(Gerichtstyp) + 1
            If j > AdressLength Then
              i = InStr(1, Gerichtstyp, " ")
              Do While i > 0 And i <= AdressLength + 1
                j = i
                i = InStr(j + 1, Gerichtstyp, " ")
              Loop
            End If

            If Len(.Record(0, False, False).Fields(Offset + Gericht2.fG2_PLZ_ZB)) Then
              mGerichtsAdressen(0).Name1 = Left$(Gerichtstyp, j - 1)
              mGerichtsAdressen(0).Name2 = Mid$(Gerichtstyp, j + 1)
              ' The full place field (position 13 after the offset) is used only when it is
              ' non-empty and starts with a character code above 0; otherwise the short place
              ' field at 12 is used.
              If Len(.Record(0, False, False).Fields(Offset + Gericht2.fG2_ORTVOLL)) Then
                If Asc(.Record(0, False, False).Fields(Offset + Gericht2.fG2_ORTVOLL)) > 0 Then
                  i = 13
                Else
                  i = 12
                End If
              Else
                i = 12
              End If

              mGerichtsAdressen(0).PLZOrt = .Record(0, False, False).Fields(Offset + Gericht2.fG2_PLZ_ZB) & " " & .Record(0, False, False).Fields(Offset + i)
              mGerichtsAdressen(0).Strasse = .Record(0, False, False).Fields(Offset + Gericht2.fG2_STRASSE)
              mGerichtsAdressen(0).Telefon = .Record(0, False, False).Fields(Offset + Gericht2.fG2_TEL)
              mGerichtsAdressen(0).Fax = .Record(0, False, False).Fields(Offset + Gericht2.fG2_FAX)
              mGerichtsAdressen(0).Email = .Record(0, False, False).Fields(Offset + Gericht2.fG2_EMAIL)
              mGerichtsAdressen(0).OSCI = .Record(0, False, False).Fields(Offset + Gericht2.fG2_EGVP)
              If Len(.Record(0, False, False).Fields(Offset + Gericht2.fG2_URL)) Then mGerichtsAdressen(0).Property("Homepage") = .Record(0, False, False).Fields(Offset + Gericht2.fG2_URL)
              If Len(.Record(0, False, False).Fields(Offset + Gericht2.fG2_XJUSTIZ)) Then mGerichtsAdressen(0).Property("XJustiz") = .Record(0, False, False).Fields(Offset + Gericht2.fG2_XJUSTIZ)
            End If

            ' The post-box address shares the name lines of address 0 even when address 0 itself
            ' was left empty.
            If Len(.Record(0, False, False).Fields(Offset + Gericht2.fG2_PLZ_PF)) Then
              mGerichtsAdressen(1).Name1 = mGerichtsAdressen(0).Name1
              mGerichtsAdressen(1).Name2 = mGerichtsAdressen(0).Name2
              mGerichtsAdressen(1).Strasse = "Postfach " & .Record(0, False, False).Fields(Offset + Gericht2.fG2_POSTFACH)
              If Len(.Record(0, False, False).Fields(Offset + Gericht2.fG2_ORTVOLL)) Then
                If Asc(.Record(0, False, False).Fields(Offset + Gericht2.fG2_ORTVOLL)) > 0 Then
                  i = 13
                Else
                  i = 12
                End If
              Else
                i = 12
              End If

              mGerichtsAdressen(1).PLZOrt = .Record(0, False, False).Fields(Offset + Gericht2.fG2_PLZ_PF) & " " & .Record(0, False, False).Fields(Offset + i)
            End If

            If Len(.Record(0, False, False).Fields(Offset + Gericht2.fG2_PLZ_GE)) Then
              mGerichtsAdressen(2).Name1 = mGerichtsAdressen(0).Name1
              mGerichtsAdressen(2).Name2 = mGerichtsAdressen(0).Name2
              mGerichtsAdressen(2).Strasse = Nothing
              If Len(.Record(0, False, False).Fields(Offset + Gericht2.fG2_ORTVOLL)) Then
                If Asc(.Record(0, False, False).Fields(Offset + Gericht2.fG2_ORTVOLL)) > 0 Then
                  i = 13
                Else
                  i = 12
                End If
              Else
                i = 12
              End If

              mGerichtsAdressen(2).PLZOrt = .Record(0, False, False).Fields(Offset + Gericht2.fG2_PLZ_GE) & " " & .Record(0, False, False).Fields(Offset + i)
            End If
          End If
        End With
        GerichtDB.CloseAll()
      End If
    End If

    Return mGerichtsAdressen
  End Function


  ''' <summary>
  ''' Builds a display name: when the record has a name at Offset + 16 (plus the second part at
  ''' Offset + 18), that name is returned alone and Typ is ignored; otherwise Typ, a space and the
  ''' place are joined, e.g. "AG" and "Musterstadt" give "AG Musterstadt".
  ''' </summary>
  Private Function GName(ByRef Typ As String, ByVal Offset As Integer, ByVal Rec As clsWSRecord) As String
    Dim Index As Integer = -1

    Dim Ergebnis As String = String.Empty
    With Rec
      If Len(.Fields(Offset + 16)) Then
        Ergebnis = .Fields(Offset + 16)
        If Len(.Fields(Offset + 18)) Then Ergebnis &= " " & .Fields(Offset + 18)
      Else
        ' The full place field at Offset + 13 is preferred when it is non-empty and its first
        ' character code is above 0; else the short one at Offset + 12 is used.
        If Len(.Fields(Offset + 13)) Then
          If Asc(.Fields(Offset + 13)) > 0 Then
            Index = Offset + 13
          Else
            Index = Offset + 12
          End If
        Else
          Index = Offset + 12
        End If
      End If

      If Index > -1 Then Ergebnis = Typ & " " & .Fields(Index)
    End With
    Return Ergebnis
  End Function


  ''' <summary>
  ''' Takes the postcode from the first 5 characters of PLZOrt, or else of Name1, asks for one when
  ''' neither is numeric, runs the interactive court search and returns the addresses of row Typ -
  ''' 1; returns Nothing when the dialog gives no postcode or the search fills fewer than 2 rows.
  ''' </summary>
  Public Function Adressen(ByVal Adr As Adresse, ByVal Typ As GerichtsTyp) As Adresse()
    Dim PLZ As String = String.Empty

    If Adr IsNot Nothing Then
      If IsNumeric(Left$(Adr.PLZOrt, 5)) Then
        PLZ = Left$(Adr.PLZOrt, 5)
      Else
        PLZ = Left$(Adr.Name1, 5)
      End If
    End If

    If Len(PLZ) = 0 OrElse Not IsNumeric(PLZ) Then PLZ = WSInputBox(eEditfieldTypen.typZIFFERN, "Gerichtsadresse", "Bitte geben Sie die PLZ für die gewünschte Gerichtsadresse an.", Nothing, True, 1, 99999, Nothing, 0, 0)

    If Len(PLZ) Then
      If WahlGerichte(PLZ, True) > 0 Then Return GerichtsAdressenHolen(Typ - 1)
    End If

    Return Nothing
  End Function


  ''' <summary>
  ''' Returns one court name for the postcode at the start of POrt; Strasse is not read.
  ''' </summary>
  Public Function WahlGericht(ByVal POrt As String, ByVal Strasse As String, Optional ByVal Typ As GerichtsTyp = GerichtsTyp.gAlle) As String
    Dim PLZ As String, Antw As String
    Dim Index As Integer

    Dim Gericht As String = String.Empty

    PLZ = RTrim(Left$(POrt, 5))
    If Len(PLZ) = 0 Then Return Gericht
    ' A postcode field that is not numeric gives the fixed name "Amtsgericht Berlin-Wedding"
    ' without any database lookup.
    If Not IsNumeric(PLZ) Then
      Gericht = "Amtsgericht Berlin-Wedding"
    Else
      Antw = LeseGerichtDB(PLZ, Typ)
      If Len(Antw) Then
        If Typ = GerichtsTyp.gAlle Then
          ' With gAlle the user picks from the list headed "Welches Gericht"; choice Index maps to
          ' element Index - 1 of the pipe-separated answer, e.g. 2 in "AG X|LG Y|" gives "LG Y",
          ' and 0 leaves the result empty.
          Dim GerichtsWahl As SelectboxItemHelper = SelectboxConvertTextToItemHelper("Welches Gericht|" & Antw)
          SelectBox(GerichtsWahl, Index, -1, eStartPosition.Erster, 0, False, eSelectboxStyle.Liste)
          If Index > 0 Then Gericht = Split(Antw, "|")(Index - 1)
        Else
          Gericht = Antw
        End If
      End If
    End If

    Return Gericht
  End Function


  ''' <summary>
  ''' Looks up an XJustizID first in Gericht2 (fG2_XJUSTIZ) and then in Gericht4 (fG4_XJUSTIZID),
  ''' returning the first record whose field equals the ID exactly, or Nothing for an empty ID or no
  ''' match.
  ''' </summary>
  Default Public ReadOnly Property Gerichtssatz(ByVal XJustizID As String) As clsWSRecord
    Get
      Dim Pointer As Integer
      Dim DB As clsWSDB = Nothing
      Dim Index As clsWSIndex
      Dim Rec As clsWSRecord
      Dim Datenbank As String = String.Empty
      Dim Feld As Integer

      If Len(XJustizID) Then
        FindDBs()

        Pointer = 1
        Do
          Select Case Pointer
            Case 1 : Datenbank = DB_GERICHTE : Feld = Gericht2.fG2_XJUSTIZ
            Case 2 : Datenbank = DB_STAATSANW : Feld = Gericht4.fG4_XJUSTIZID
          End Select

          If Not DB Is Nothing Then DB.CloseAll()
          DB = OpenWSDB(MakePath(mUseDir, Datenbank), True, False)
          If Not DB Is Nothing Then
            Index = DB.Records.Index(Feld)
            If Not Index Is Nothing Then
              ' MoveTo can land on the nearest entry, so the field is compared with the ID before
              ' the record is returned; the return happens before CloseAll runs on its database.
              Rec = Index.MoveTo(XJustizID, vbNullChar, Nothing)
              If Not Rec Is Nothing Then If Rec.Fields(Feld) = XJustizID Then Return Rec
            End If
          End If
          Pointer += 1
        Loop Until Pointer > 2

        If Not DB Is Nothing Then DB.CloseAll()
      End If

      Return Nothing
    End Get
  End Property


  ''' <summary>
  ''' Maps the record found by Gerichtssatz to an Adresse, choosing the field layout from the last
  ''' digit of its database name (2 for courts, 4 for prosecutors); only the court layout carries a
  ''' homepage.
  ''' </summary>
  Public ReadOnly Property Gericht(ByVal XJustizID As String) As Adresse
    Get
      Dim Gerichtsatz As clsWSRecord
      Dim Adr As Adresse = Nothing

      If Len(XJustizID) Then
        Gerichtsatz = Me.Gerichtssatz(XJustizID)
        If Not Gerichtsatz Is Nothing Then
          Dim Name1 As Integer
          Dim Name2 As Integer
          Dim Strasse As Integer
          Dim PLZ As Integer
          Dim Ort As Integer
          Dim plzort As Integer
          Dim Tel As Integer
          Dim Fax As Integer
          Dim Mail As Integer
          Dim egvp As Integer
          Dim Homepage As Integer = -1

          ' A database name ending in another digit leaves every field position at 0.
          Select Case IntVal(Right$(Gerichtsatz.Control.DBName, 1))
            Case 2
              Name1 = Gericht2.fG2_BEZ
              Name2 = Gericht2.fG2_BEZ2
              Strasse = Gericht2.fG2_STRASSE
              PLZ = Gericht2.fG2_PLZ_ZB
              Ort = Gericht2.fG2_ORT
              plzort = Gericht2.fG2_ORTVOLL
              Tel = Gericht2.fG2_TEL
              Fax = Gericht2.fG2_FAX
              Mail = Gericht2.fG2_EMAIL
              egvp = Gericht2.fG2_EGVP
              Homepage = Gericht2.fG2_URL
            Case 4
              Name1 = Gericht4.fG4_Bez
              Name2 = Gericht4.fG4_BEZ2
              Strasse = Gericht4.fG4_STRASSE
              PLZ = Gericht4.fG4_PLZ_ZB
              Ort = Gericht4.fG4_ORT
              plzort = Gericht4.fG4_ORTLANG
              Tel = -1
              Fax = Gericht4.fG4_FaxNr
              Mail = Gericht4.fG4_EMail
              egvp = Gericht4.fG4_EGVP
          End Select

          Adr = New Adresse
          With Adr
            .Name1 = Gerichtsatz.Fields(Name1)
            .Name2 = Gerichtsatz.Fields(Name2)
            .Strasse = Gerichtsatz.Fields(Strasse)
            .PLZ = Gerichtsatz.Fields(PLZ)
            .Ort = Gerichtsatz.Fields(Ort)
            ' The short place is used when present, otherwise the long one, so PLZOrt is always
            ' the postcode, a space and one place field.
            If Len(Gerichtsatz.Fields(Ort)) Then
              .PLZOrt = .PLZ & " " & Gerichtsatz.Fields(Ort)
            Else
              .PLZOrt = .PLZ & " " & Gerichtsatz.Fields(plzort)
            End If
            .Telefon = Gerichtsatz.Fields(Tel)
            .Fax = Gerichtsatz.Fields(Fax)

            .Email = Gerichtsatz.Fields(Mail)
            .OSCI = Gerichtsatz.Fields(egvp)
            If Homepage > -1 Then .Property("Homepage") = Gerichtsatz.Fields(Homepage)
          End With
        End If
      End If

      Return Adr
    End Get
  End Property


  ''' <summary>
  ''' Homepage of the court with this XJustizID, or an empty string when none is found.
  ''' </summary>
  Public ReadOnly Property URL(ByVal XJustizID As String) As String
    Get
      Dim Gericht As Adresse
      Dim Ergebnis As String = String.Empty

      Gericht = Me.Gericht(XJustizID)
      If Not Gericht Is Nothing Then Ergebnis = Gericht.Property("Homepage")

      Return Ergebnis
    End Get
  End Property


  ''' <summary>
  ''' Both name lines joined by a space with trailing blanks removed, or Nothing when no record
  ''' matches.
  ''' </summary>
  Public ReadOnly Property GerichtsName(ByVal XJustizID As String) As String
    Get
      Dim Gericht As Adresse = Me.Gericht(XJustizID)
      If Not Gericht Is Nothing Then
        Return RTrim(Gericht.Name1 & " " & Gericht.Name2)
      End If
      Return Nothing
    End Get
  End Property


  ''' <summary>
  ''' Makes an upper-case place name comparable with the index: umlauts and ß become two letters,
  ''' dots become spaces, and a leading word such as BAD, ST or NEU is dropped, e.g. "ST.
  ''' MUSTERDORF" becomes "MUSTERDORF".
  ''' </summary>
  Private Function Normieren(ByVal Text As String) As String
    Dim NewText As String, Substitut As String, TheItem As String

    NewText = Text

    'Probleme mit Übersetzungen...
    NewText = Replace(NewText, "Ü", "UE")
    NewText = Replace(NewText, "Ä", "AE")
    NewText = Replace(NewText, "Ö", "OE")
    NewText = Replace(NewText, "ß", "SS")
    ' After the dot becomes a space "ST. X" holds two spaces, which is why the remainder is
    ' trimmed with LTrim further down.
    NewText = Replace(NewText, ".", " ")

    If InStr(1, NewText, " ") > 0 Then
      Substitut = Left$(NewText, InStr(NewText, " ") - 1)

      ' The first letter is checked against the starting letters of all listed prefixes, so names
      ' that cannot start with one skip the list scan.
      If InStr(1, "ABGHIKLMNOSUVZ", Left$(NewText, 1)) > 0 Then
        For Each TheItem In Split("GAU,G,GROSS,GR,SANKT,S,SKT,ST,STADT,SIEDLUNG,SEEHEILBAD,SCHW,SCHWAEB,SCHWAEBISCH," _
                                & "BAD,BD,BKLEIN,KL,K,KURORT,NEU,N,NIEDER,ALT,A,AM,OBER,O,OB,OSTSEEBAD,HINTER,H,HANN,HOHEN," _
                                & "HEILB,HEILBD,HEILBAD,VORDER,V,VORDERERMARKT,M,UNTER,UT,U,ZWGST,ZWEIGST,ZWEIGSTELLE,LUFTKURORT,LUTHERSTADT,INSEL,*", ",")
          If TheItem = Substitut Or TheItem = "*" Then Exit For
        Next
        ' The scan ends on a match or on the "*" sentinel, so any value other than "*" means the
        ' first word was a known prefix and is cut off together with the space after it.
        If TheItem <> "*" Then NewText = LTrim$(Mid$(NewText, Len(Substitut) + 2))
      End If
    End If
    Normieren = NewText
  End Function

#End Region


End Class
