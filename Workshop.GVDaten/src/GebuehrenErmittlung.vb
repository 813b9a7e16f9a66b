' Calculates fees and expense amounts from a fee schedule held in a database. Records are found
' through a number index, and a rate table is read either from a record's linked chain or from a
' ".GEB" text file. The selected record is kept in the module field mRec. LocateKVRecord and
' HolKostenZeile fill mRec, and the public functions read it straight after, so any later lookup
' replaces the earlier record. Every amount goes through GebuehrRest, which picks a tier, applies
' the minimum fee and rounds. Number 701 is always passed through FindeZustellentgelt, which can
' replace the stored amount with configured delivery fees.
Imports Workshop.WSRtmNet
Imports Workshop.WSRtmNet.Declarations
Imports Workshop.GVDaten.Enums
''' <summary>
''' Pairs a display text with an integer value so both can sit in one list entry.
''' </summary>
Public Class WSListItem
    Private mText As String
    Private mItemData As Integer
    Public Sub New(Text As String, ItemData As Integer)
        mText = Text : mItemData = ItemData
    End Sub

    Public Property Text As String
        Get
            Return mText
        End Get
        Set(value As String)
            mText = value
        End Set
    End Property

    Public Property ItemData As Integer
        Get
            Return mItemData
        End Get
        Set(value As Integer)
            mItemData = value
        End Set
    End Property

    ''' <summary>
    ''' Returning the text lets a list that shows entries by ToString display the text rather than
    ''' the type name.
    ''' </summary>
    Public Overrides Function ToString() As String
        Return mText
    End Function
End Class
Public Module GebuehrenErmittlung
    ''' <summary>
    ''' Day numbers in the form returned by clsCommon.JulianDay. They are compared against
    ''' JulianDay(GVDatum) to choose between the old and the new schedule.
    ''' </summary>
    Public Const DATUMKV2022 As Integer = 2459520, xDATUMKV2025 As Integer = 2460828
    ''' <summary>
    ''' Read by HolKVBezeichnung in place of a case file or a date when it chooses the schedule.
    ''' </summary>
    Public IstKV2022 As Boolean

    ''' <summary>
    ''' The current schedule record, shared by all lookups. Each lookup resets it, and callers must
    ''' read it before they start another lookup.
    ''' </summary>
    Private mRec As clsWSRecord
    '---------------------------------------------------------------
    'Automatisches Datum 2025 ermitteln
    Public Function DatumKV2025() As Integer
        Dim tmpDatum As String
        ' Under IstIde or IstWS a separate test setting is read, so the switch date can be moved
        ' without touching the production setting.
        If WSStart.IstIde Or WSStart.IstWS Then
            tmpDatum = WSStart.WSSetting(Nothing, "DateKV2025Test")    'zum Testen
        Else
            tmpDatum = WSStart.WSSetting(Nothing, "DateKV2025")
        End If
        ' A non-empty setting is converted with JulianDay. Otherwise the built-in constant is
        ' used.
        If Len(tmpDatum) > 0 Then
            Return clsCommon.JulianDay(tmpDatum)
        Else
            Return xDATUMKV2025
        End If
    End Function

    'gem. Kostenverzeichnis
    Public Function FindeGebuehrNeu(ByVal KVNr As String, Optional ByVal Akte As DRAkte = Nothing,
                                    Optional ByVal MitFrage As Boolean = True, Optional ByVal Anzahl As Integer = 0) As Double
        Dim xWert As Double
        Dim tmpWert As String = String.Empty
        Dim Kette As clsWSRecordSet
        Dim iAnz As Integer
        Dim Ergebnis As Double
        Dim ok As Boolean, KV2022 As Boolean
        ' A case file decides the schedule through its own flag. Without one, the global GVDatum
        ' is compared to DATUMKV2022.
        If Akte IsNot Nothing Then
            KV2022 = Akte.NeuesKR2022
        Else
            KV2022 = (clsCommon.JulianDay(GVDatum) >= DATUMKV2022)
        End If
        ' True forces the first matching record here, so no selection box appears.
        ok = LocateKVRecord(KV2022, KVNr, True)
        If ok Then
            If mRec IsNot Nothing Then
                ' A non-empty field 8 means the item is charged per unit. Its text becomes the
                ' prompt for a count between 0 and 999. When MitFrage is False the count comes
                ' from Anzahl, and only if that is positive.
                If Len(mRec.Fields(8)) > 0 Then
                    If MitFrage Then
                        'für gewöhnlich muß ein Wert eingegeben werden
                        iAnz = clsRtm.GetNumber(mRec.Fields(8), 0, 999, "Geben Sie den gewünschten Wert an", "1")
                    Else
                        If Anzahl > 0 Then
                            iAnz = Anzahl
                        End If
                    End If
                    ' A count of 0, whether cancelled or not supplied, skips the calculation and
                    ' leaves tmpWert empty.
                    If iAnz > 0 Then
                        ' Chain 6 holds the tier rows. A missing chain points to a damaged
                        ' database, while an empty chain means a flat unit price.
                        Kette = mRec.Kette(6)
                        If Kette Is Nothing Then
                            clsRtm.WSMsgBox("Die Datenbank " & mRec.DB.DBName & " ist nicht in Ordnung." & vbCr &
                   "Versuchen Sie per ""?/Datenabgleich erzwingen"" das Problem zu lösen. Wenden Sie sich sonst bitte an die Hotline.",
                                            "Gebührenermittlung")
                        ElseIf Kette.Count > 0 Then
                            'Übergangsgebühren berechnen
                            xWert = GebuehrNeu(KVNr, 1, clsRtm.WSVal(iAnz), Akte)
                        Else
                            ' Flat case: unit price from field 4, with 701 swapped for the
                            ' delivery fee first, then multiplied by the count. For example, 2.50
                            ' with a count of 4 gives 10.00.
                            xWert = clsRtm.WSVal(mRec.Fields(4))
                            If KVNr = "701" Then xWert = FindeZustellentgelt(xWert, Akte, 1)
                            xWert *= iAnz        'Anzahl überschrieben
                        End If
                        Kette = Nothing
                        ' Rounds to the currency's digits and writes the result as text into
                        ' tmpWert.
                        clsRtm.Runden(clsCommon.Curr_Digits, xWert, tmpWert)
                    End If
                Else
                    ' Items without a count field take the fixed amount from field 4 unchanged.
                    tmpWert = mRec.Fields(4)
                End If
                Ergebnis = clsRtm.WSVal(tmpWert)
                ' For 701 the final figure goes through FindeZustellentgelt again with iAnz. A
                ' count of 0 is treated there as 1.
                If KVNr = "701" Then Ergebnis = FindeZustellentgelt(Ergebnis, Akte, iAnz)
            End If
        End If
        Return Ergebnis
    End Function

    ''' <summary>
    ''' Fills mRec and returns True when exactly one record was chosen. It returns False when
    ''' nothing was found or the selection was cancelled.
    ''' </summary>
    Private Function LocateKVRecord(ByVal KV2022 As Boolean, ByVal KVNr As String, Optional ByVal UseFirstRecord As Boolean = False) As Boolean
        Dim KVIndex As clsWSIndex, tmpText As String
        Dim i As Integer, iSel As Integer
        Dim RetVal As Boolean
        Dim Records As clsWSIndex, SelBox As List(Of SelectboxItem) = Nothing
        ' Cleared first, so a failed lookup never leaves the previous record behind.
        mRec = Nothing
        KVIndex = KVNrIndex(Not KV2022)
        ' Outside Bundesland 6, numbers 702 to 715 always take the first match.
        If Schalter.Bundesland <> 6 Then
            If clsRtm.IntVal(KVNr) > 701 And clsRtm.IntVal(KVNr) <= 715 Then UseFirstRecord = True
        End If
        If KVIndex IsNot Nothing Then
            ' Reads the records on index 1 whose keys lie between KVNr and KVNr followed by "!".
            Records = KVIndex.DB.Records.GetRange(1, KVNr, KVNr & "!", Nothing).Index(1)
            If Records IsNot Nothing Then
                ' With several matches and no forced choice, the user picks one. No matches gives
                ' an error message.
                If Records.Count = 1 Or UseFirstRecord Then
                    'eindeutige KV-Klassifikation
                    mRec = Records.Record(1, False, False)
                    RetVal = True
                Else
                    If Records.Count = 0 Then
                        clsRtm.WSMsgBox("Die KV-Nr. " & KVNr & " wurde nicht gefunden.", "Kostenverzeichnis", , TDStandardIcon.Error)
                    Else
                        SelBox = New List(Of SelectboxItem)
                        With Records
                            For i = 1 To .Count
                                With .Record(i, False, False)
                                    tmpText = Nothing
                                    If Len(.Fields(eKVFelder.fKV_ZUKV)) > 0 Then tmpText = " (zu KV " & .Fields(eKVFelder.fKV_ZUKV) & ")"
                                    If Len(.Fields(eKVFelder.fKV_HINWEIS)) > 0 Then
                                        tmpText &= "@" & .Fields(eKVFelder.fKV_HINWEIS)
                                    Else
                                        tmpText &= "@KB-II Spalte " & .Fields(eKVFelder.fKV_KB2)
                                    End If
                                    ' Entries are labelled "&A. ", "&B. " and so on from Chr(i +
                                    ' 64). The note after "@" is the hint field, or the KB2 column
                                    ' when there is no hint.
                                    SelBox.Add(New SelectboxItem("&" & Chr(i + 64) & ". " & .Fields(eKVFelder.fKV_TEXT) & tmpText))
                                End With
                            Next i
                        End With
                        iSel = clsRtm.SelectBox(SelBox, "Wählen Sie einen Kostentatbestand zu KV-Nr. " & KVNr & " aus", iSel, String.Empty)
                        ' SelectBox returns a 1-based position that maps straight to
                        ' Records.Record. Zero leaves mRec as Nothing.
                        If iSel > 0 Then
                            mRec = Records.Record(iSel, False, False)
                            RetVal = True
                        End If
                    End If
                End If
            End If
        End If
        ' The null-conditional call is needed because SelBox is built only when there are several
        ' matches.
        SelBox?.Clear() : SelBox = Nothing
        Return RetVal
    End Function

    'gem. Kostenverzeichnis
    Public Function GebuehrNeu(ByVal KVNr As String, ByVal Anteil As Double, ByVal Wert As Double, ByVal Akte As DRAkte) As Double
        Dim xVal As Double
        Dim Tab(,) As Double = Nothing
        Dim i As Integer, n As Integer, Anzahl As Integer
        Dim APKVNr As String, KV2022 As Boolean
        ' Without a case file the AP number is "716" and the schedule follows GVDatum.
        If Akte Is Nothing Then
            APKVNr = "716"
            KV2022 = (clsCommon.JulianDay(GVDatum) >= DATUMKV2022)
        Else
            APKVNr = Akte.KVAPNummer
            KV2022 = Akte.NeuesKR2022
        End If
        ' Only the first three characters are used, so for example "716a" is treated as "716".
        KVNr = Left(KVNr, 3)
        ' A zero value for the AP number returns 0 without a lookup. Any other zero value for
        ' another number also ends up as 0, because the block below is skipped.
        If KVNr = APKVNr Then
            If Wert = 0 Then
                xVal = 0
                GoTo Abbruch
            End If
        End If
        ' This call does not force the first record, so the user may be asked to choose between
        ' several matches.
        LocateKVRecord(KV2022, KVNr)

        If Wert > 0 Or KVNr = APKVNr Then
            If mRec IsNot Nothing Then
                With mRec.Kette(6)
                    Anzahl = .Count
                    If Anzahl > 0 Then
                        ' Row 0 stays unused. Rows 1 to Anzahl take chain fields 1 to 4 in columns
                        ' 0 to 3, which is the layout GebuehrRest reads. An empty chain leaves Tab
                        ' as Nothing, and GebuehrRest then sees it as unbound.
                        ReDim Tab(Anzahl, 3)
                        For i = 1 To Anzahl
                            With .Record(i, False, False)
                                For n = 0 To 3
                                    Tab(i, n) = clsRtm.WSVal(.Fields(n + 1))
                                Next n
                            End With
                        Next i
                    End If
                End With
                ' The minimum fee comes from field 4 and the rounding step from field 5. The name
                ' is used only in the error message.
                xVal = GebuehrRest("KV" & KVNr, Anteil, Wert, Tab, clsRtm.WSVal(mRec.Fields(4)), clsRtm.WSVal(mRec.Fields(5)))
            Else
                ' With no record found, 701 still falls back to the configured delivery fee, with
                ' Wert used as the count.
                If KVNr = "701" Then
                    xVal = FindeZustellentgelt(xVal, Akte, Wert)
                Else
                    xVal = 0
                End If
            End If
        End If
Abbruch:
        Return xVal
    End Function

    ''' <summary>
    ''' Returns the configured delivery fee times the count. If neither configured fee gives a
    ''' positive amount, AlterWert is returned unchanged.
    ''' </summary>
    Private Function FindeZustellentgelt(ByVal AlterWert As Double, ByVal Akte As DRAkte, ByVal Anzahl As Double) As Double
        Dim Ergebnis As Double
        With Options.Allgemein
            ' A count of zero or less is treated as 1, so callers can pass 0 without losing the
            ' fee.
            If Anzahl <= 0 Then Anzahl = 1
            If Akte IsNot Nothing Then 'für Dialog "Neue Kostenrechnung Zweitschrift"
                ' The reduced fee applies only when the first five characters of the debtor's
                ' PLZOrt are numeric and fall within ZustellPLZVon to ZustellPLZBis. For example,
                ' with a range of 10000 to 19999, "12345 Ort" and a count of 2, the result is
                ' twice the reduced fee.
                If Akte.Schuldner(-1) IsNot Nothing Then
                    Dim xPLZ As String, xVal As Integer
                    xPLZ = Left(Akte.Schuldner(-1).PLZOrt, 5)
                    If IsNumeric(xPLZ) Then
                        xVal = CInt(clsRtm.WSVal(xPLZ))
                        If xVal >= clsRtm.IntVal(.ZustellPLZVon) And xVal <= clsRtm.IntVal(.ZustellPLZBis) Then
                            Ergebnis = .ZustellEntgeltReduziert * Anzahl
                        End If
                    End If
                End If
            End If
            ' Also reached when the reduced fee is configured as zero.
            If Ergebnis <= 0 Then
                If .ZustellEntgelt > 0 Then
                    Ergebnis = .ZustellEntgelt * Anzahl
                Else
                    Ergebnis = AlterWert
                End If
            End If
            Return Ergebnis
        End With
    End Function

    ''' <summary>
    ''' Sets GebWert to the fee for Wert using a ".GEB" table file, or to -1 when the table's first
    ''' line is empty.
    ''' </summary>
    Public Sub Gebuehr(ByVal TabelleName As String, ByVal Anteil As Double, ByVal Wert As Double, ByRef GebWert As Double)
        ' The static values cache the last table, so the file is read again only when the table
        ' name changes.
        Static mGebStr As String   'Tabellenname
        Static mGebVals As Double(,)
        Static mMindest As Double  'Mindestgebühr
        Static mRund As Double     'Rundung
        Static mAnzahl As Integer
        Dim i As Integer, n As Integer

        Dim StreamInput As WSStreamReader = Nothing
        Dim iPos As Integer

        ' The name is upper-cased first, so ".geb" is found and the cache comparison ignores case.
        TabelleName = UCase(TabelleName)
        iPos = InStr(1, TabelleName, ".GEB")
        If iPos = 0 Then TabelleName = TabelleName & ".GEB"
        ' File layout: a title line, the minimum fee, the rounding step, the row count, and then
        ' four values for each row (lower bound, step, rate, fixed amount).
        If mGebStr <> TabelleName Then
            mGebStr = TabelleName
            StreamInput = New WSStreamReader(clsRtm.MakePath(WSStart.App_DataDir, mGebStr))
            If StreamInput IsNot Nothing Then
                TabelleName = StreamInput.ReadLine()
                mMindest = clsRtm.WSVal(StreamInput.ReadLine())
                mRund = clsRtm.WSVal(StreamInput.ReadLine()) 'auf 100 oder auf 10 runden
                mAnzahl = clsRtm.IntVal(StreamInput.ReadLine())
                ' Row 0 stays unused, which matches the layout GebuehrNeu builds from chains.
                ReDim mGebVals(mAnzahl, 3)

                For i = 1 To mAnzahl
                    For n = 0 To 3
                        'Werte von - bis Gebührsatz und Festbtrag
                        mGebVals(i, n) = clsRtm.WSVal(StreamInput.ReadLine())
                    Next n
                Next i

                clsRtm.WS_Close(StreamInput)
            Else
                ReDim mGebVals(0, 3)
                mAnzahl = 0
            End If
        End If
        ' Right after a reload, TabelleName holds the file's title line. On a cached call it still
        ' holds the normalized file name.
        If Len(TabelleName) > 0 Then
            GebWert = GebuehrRest(mGebStr, Anteil, Wert, mGebVals, mMindest, mRund)
        Else
            GebWert = -1
        End If
    End Sub

    ''' <summary>
    ''' The table is searched from the top row down for the first row whose lower bound is below
    ''' Wert. Whole or partly used steps above that bound are counted, multiplied by the rate, and
    ''' the fixed amount is added. The minimum fee and rounding are applied last.
    ''' </summary>
    Private Function GebuehrRest(ByVal GebName As String, ByVal Anteil As Double, ByVal Wert As Double, ByRef GebTab(,) As Double, ByVal MindestGebuehr As Double, ByVal Rundung As Double) As Double
        Dim Geb As Double
        Dim iGeb As Integer, Index As Integer = 0

        ' Zero or negative values become 0.01, so a row with a lower bound of 0 still matches.
        If Wert <= 0 Then Wert = 0.01
        If clsRtm.IsBound(GebTab) Then
            ' Scanning downward finds the highest matching tier, provided the rows are sorted by
            ' ascending lower bound.
            For iGeb = UBound(GebTab, 1) To 1 Step -1
                If Wert > GebTab(iGeb, 0) Then
                    Index = iGeb
                    Exit For
                End If
            Next iGeb
            Geb = 0
        Else
            Geb = Wert * MindestGebuehr
        End If

        If Index > 0 Then
            If GebTab(Index, 1) <> 0 Then
                ' Example: row (1000, 500, 3, 30) with Wert 1200 gives 200 / 500 = 0.4 steps.
                Geb = (Wert - GebTab(Index, 0)) / GebTab(Index, 1)
                ' Any fractional part counts as a whole step, so 0.4 becomes 1. The result is then
                ' (1 × 3 + 30) × Anteil, which is 33 when Anteil is 1.
                If Geb - Int(Geb) > 0.00001 Then Geb = 1 + Int(Geb)    'IntTrue 
                Geb = (Geb * GebTab(Index, 2) + GebTab(Index, 3)) * Anteil
            Else
                clsRtm.WSMsgBox("Fehlerhafter Eintrag in der Kette zur Kostenrechnung." & vbCr &
              "Der Gebührenwert zu " & GebName & " ist möglicherweise falsch.",
                                 "Gebührenermittlung", , TDStandardIcon.Error)
            End If
        End If

        ' A fee below the minimum is raised to the minimum and is not rounded.
        If Geb < MindestGebuehr Then
            Geb = MindestGebuehr
        ElseIf Rundung > 0 Then
            ' Rounds up to the next multiple of the step. Adding 0.99 lets exact multiples stay
            ' put: with a step of 10, 33 becomes 40 and 30 stays 30.
            Geb = (Int(Geb / Rundung + 0.99)) * Rundung
        End If
        Return Geb
    End Function
    'Beschreibung der Funktion:
    '   erwartet ein Array mit Kostenelement.
    '   Zieht das zweite Element des Arrays aus der Datenbank.
    '   Wenn KVNr leer und die Bezeichnung wäre "701 ..." dann wird die KVNr per dieser Funktion aufgefüllt
    Public Function HolKostenZeile(ByRef Feld() As String, ByVal FeldNummer As Integer, ByRef KVNr As String,
              Optional ByVal Akte As DRAkte = Nothing, _
              Optional ByRef FrageNachAnzahl As Boolean = False, Optional ByVal UseFirstEntry As Boolean = False) As Integer
        ' Both statics persist between calls. An empty field searches again with the last
        ' Bezeichnung and the last chosen search field.
        Static mGebKette As eKVFelder
        Static Bezeichnung As String
        Dim Wert As String, Index As clsWSIndex = Nothing
        Dim ok As Boolean
        Dim Satznummer As Integer, KV2022 As Boolean
        mRec = Nothing
        If Akte IsNot Nothing Then
            KV2022 = Akte.NeuesKR2022
        Else
            KV2022 = (clsCommon.JulianDay(GVDatum) >= DATUMKV2022)
        End If
        Index = KVNrIndex(Not KV2022)
        If Index IsNot Nothing Then
            Wert = Feld(FeldNummer)
            ' Only a three-character value of 100 or more is treated as a number. Anything else
            ' goes straight to the search dialog below.
            If Len(Wert) = 3 And clsRtm.IntVal(Wert) >= 100 Then
                ok = LocateKVRecord(KV2022, Wert, UseFirstEntry)
            Else
                ' A failed or cancelled number lookup sets ok to False, so the field is cleared
                ' without a search dialog.
                ok = True
            End If
            If ok Then
                If mRec Is Nothing Then
                    'bezeichnung nicht gefunden, Default=KV_NR
                    Dim z As Integer
                    ' A leading ASCII digit (48 to 57) searches by number. Any other non-negative
                    ' byte searches by text.
                    z = clsRtm.ByteVal(Wert, 1)
                    Select Case z
                        Case 48 To 57 : mGebKette = eKVFelder.fKV_NR
                        Case Is >= 0 : mGebKette = eKVFelder.fKV_TEXT
                    End Select
                    ' The Bezeichnung from the last call is kept when Wert is empty.
                    If Len(Wert) > 0 Then Bezeichnung = Wert

                    ' Falls back to the number field when no search field has been chosen yet.
                    If mGebKette = 0 Then mGebKette = eKVFelder.fKV_NR  'Kriterium eingeben.
                    Dim KVDB As clsWSDB = Index.Recordset.DB
                    KVDB.SetIndex(KVDB.IndexNr(mGebKette))
                    mRec = clsRtm.DBSelectAt(KVDB, "Kostenverzeichnis", Bezeichnung, Nothing)
                    KVDB = Nothing
                End If
                Index = Nothing
            End If
            If mRec IsNot Nothing Then
                With mRec
                    Satznummer = mRec.Satznummer
                    ' The array must reach at least FeldNummer + 3. Slot +1 gets the KB2 column,
                    ' the slot itself gets the number and the text, and slot +3 gets the amount.
                    Feld(FeldNummer + 1) = .Fields(eKVFelder.fKV_KB2)
                    If mRec.Fields(eKVFelder.fKV_NR) = "701" Then Wert = Options.Allgemein.TextKV701 Else Wert = String.Empty
                    If Len(Wert) = 0 Then Wert = mRec.Fields(eKVFelder.fKV_TEXT)
                    Feld(FeldNummer) = mRec.Fields(eKVFelder.fKV_NR) & " " & Wert
                    Wert = mRec.Fields(eKVFelder.fKV_WERT)
                    If mRec.Fields(eKVFelder.fKV_NR) = "701" Then
                        Wert = clsRtm.WSStr(FindeZustellentgelt(clsRtm.WSVal(Wert), Akte, 1), 2, False, False)
                    End If
                    Feld(FeldNummer + 3) = Wert
                    KVNr = mRec.Fields(eKVFelder.fKV_NR)
                    If Len(.Fields(eKVFelder.fKV_TABTEXT)) > 0 Then
                        ' Changed only when the table text is present. It becomes True when that
                        ' text does not contain "ANZAHL".
                        FrageNachAnzahl = (InStr(1, UCase(.Fields(eKVFelder.fKV_TABTEXT)), "ANZAHL") = 0)
                    End If
                End With
            Else
                Feld(FeldNummer) = Nothing
            End If
        End If
        ' The record number, or 0 when no record was selected.
        Return Satznummer
    End Function
    'gibt bei fehlender/fehlerhafter KVNr ""
    Public Function HolKVBezeichnung(ByVal KVNr As String, Optional ByRef KBSpalte As eKBSpeicher = eKBSpeicher.spVorbehalten,
                                    Optional ByVal UseFirstEntry As Boolean = False) As String
        ' Returns "" for numbers outside 100 to 999, and also when no exact record is found.
        Dim Bezeichnung As String = String.Empty
        If clsRtm.IntVal(KVNr) >= 100 Then
            If clsRtm.IntVal(KVNr) <= 999 Then
                ' A configured 701 text is used without a lookup. If that text is empty, the
                ' record lookup below still runs.
                If KVNr = "701" Then
                    Bezeichnung = Options.Allgemein.TextKV701
                    KBSpalte = eKBSpeicher.spSonstigeAuslagen
                End If
                If Len(Bezeichnung) = 0 Then
                    LocateKVRecord(IstKV2022, KVNr, UseFirstEntry)
                    If mRec IsNot Nothing Then
                        ' The range lookup can return a longer key, so only an exact number match
                        ' is accepted.
                        If mRec.Fields(eKVFelder.fKV_NR) = KVNr Then
                            Bezeichnung = mRec.Fields(eKVFelder.fKV_TEXT)
                            KBSpalte = mRec.Fields(eKVFelder.fKV_KB2)
                        End If
                    End If
                End If
            End If
        End If
        Return Bezeichnung
    End Function
End Module
