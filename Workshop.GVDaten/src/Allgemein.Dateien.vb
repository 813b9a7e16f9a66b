' Helpers for address and postal code parsing, date-dependent settings, a synchronising folder
' copy with progress output, per-state court data, document naming and statistics loading. The
' court functions depend on one another: ZenVGAusVerfNr turns a code prefix into a state, and
' ZenVG builds the name, an id or a code for that state using LandName and CurrentSetting. The
' statistics path runs ReadStatistikData, then GibStatistikRecord, then CreateSQLFilter, with
' mStatistikCount setting the sizes of the module arrays. WS_CopyFile calls itself for subfolders
' and keeps its progress totals in Static variables across those nested calls.
Option Explicit On 
Option Strict On

Imports System.IO
Imports Workshop.WSRtmNet
Imports Workshop.WSRtmNet.clsCommon
Imports Workshop.WSRtmNet.clsRtm
Imports Workshop.WSRtmNet.Declarations

Partial Public Module Allgemein

    '   2003-03-28 : Vorbereitung GroßschreibungA-Z
    Public Function MachHausnrZusatz(ByRef Hausnummer As String) As String
        '++++++++++++++++++++++++++++++++++
        Dim Hnr As String
        Dim I As Integer
        Dim B As Integer
        Dim Buchstabe As Boolean
        Dim Zusatz As String

        Hnr = String.Empty : Zusatz = String.Empty
        If Len(Hausnummer) > 0 Then
            ' Scans from the last character leftwards. The first non-digit sets Buchstabe, and the
            ' next digit found to its left splits the text there. For "12 a": 'a' sets the flag,
            ' the space does not split, and '2' splits into Hnr "12" and Zusatz "a".
            For I = Len(Hausnummer) To 1 Step -1
                B = ByteVal(Hausnummer, I)
                If Not IsNumeric(Mid(Hausnummer, I, 1)) Then
                    Buchstabe = True
                ElseIf Buchstabe AndAlso IsNumeric(Mid(Hausnummer, I, 1)) Then
                    Hnr = Trim(Left(Hausnummer, I))
                    Zusatz = Trim(Mid(Hausnummer, I + 1))

                    ' The suffix is only accepted if its upper-case form sorts between "A" and
                    ' "ZZ" as a string. "ZZZ" or "-" fail, which clears Hnr, and the scan then
                    ' continues further left for another split.
                    If UCase(Zusatz) < "A" OrElse UCase(Zusatz) > "ZZ" Then
                        Hnr = vbNullString
                    Else
                        Exit For
                    End If
                End If
            Next I
        End If

        ' Hausnummer is only rewritten when a split was accepted. Otherwise it stays as given and
        ' the function returns Nothing; this also happens for a plain number with no letters.
        If Len(Hnr) > 0 Then
            Hausnummer = Hnr
            MachHausnrZusatz = Zusatz
        Else
            MachHausnrZusatz = Nothing
        End If
    End Function

    ''' <summary>
    ''' Copies the files in Von that match its name pattern into NachDir. Unless Zwang is set, it
    ''' skips files whose size matches and whose time matches within a tolerance. When Sync is set,
    ''' it deletes target files that have no source counterpart. It returns False only if the user
    ''' chooses to stop in the error dialog, or if a recursive subfolder call returned False.
    ''' </summary>
    Public Function WS_CopyFile(ByVal Von As String, ByVal NachDir As String, Zwang As Boolean, Optional ByVal InfoFrm As clsProgress = Nothing, Optional Rekursiv As Boolean = True, Optional Sync As Boolean = True, Optional ByVal MsgStart As String = Nothing, Optional ByVal GesamtGroesseInBytes As Integer = 0, Optional ByRef NumberOfFiles As Integer = 0) As Boolean
        'einfacher ohne FSO ??
        '++++++++++++++++++++++++++++++++
        Static FileSize As Integer
        ' BytesKopiert and FileSize are Static so that nested calls for subfolders add to the same
        ' progress total. NumberOfFiles is ByRef for the same reason.
        Static BytesKopiert As Long
        ' Recursing counts the nesting depth. The totals are reset only when the outermost call
        ' starts, so every exit path, including the abort in the error handler, must decrement it.
        Static Recursing As Integer
        Dim Akt As String
        Dim List() As String = Nothing
        Dim DirList() As String = Nothing
        Dim ListLen As Integer
        Dim i As Integer
        Dim j As Integer
        Dim prozent As Double
        Dim NeueAttr As Scripting.FileAttribute
        Dim Pfad As String, Datei As String, DateiName As String
        Dim Files As Scripting.FileSystemObject
        Dim Verzeichnis As Scripting.Folder
        Dim Unterordner As Scripting.Folder
        Dim f As Scripting.File = Nothing
        Dim MF As Scripting.File = Nothing
        Dim NeueDatei As String = ""
        Dim UnterH As Boolean
        '--
        If Recursing <= 0 Then
            FileSize = 0
            BytesKopiert = 0
            Recursing = 0
        End If
        Recursing += 1

        ' A total size given to the outermost call becomes the denominator for the percentage.
        ' Nested calls pass 0, so they never overwrite it.
        If GesamtGroesseInBytes > 0 Then
            If FileSize = 0 Then
                FileSize = GesamtGroesseInBytes
                GesamtGroesseInBytes = 0
                BytesKopiert = 0
                NumberOfFiles = 0
            End If
        End If

        WS_CopyFile = True
        Pfad = PathName(Von)
        Datei = FileName(Von, False)
        Files = New Scripting.FileSystemObject
        If Files.FolderExists(Pfad) Then
            ' Turns a trailing "*.*" into "*" ("abc*.*" becomes "abc*"). This lets the same
            ' pattern match names without an extension and match subfolder names through Like
            ' further down.
            If Right(Datei, 3) = "*.*" Then Datei = Left(Datei, Len(Datei) - 2)
            Verzeichnis = Files.GetFolder(Pfad)
            CreatePath(NachDir)

            ' From here on, runtime errors go to FehlerBeimKopieren. Error 53 is skipped silently
            ' there, and any other error asks the user what to do.
            On Error GoTo FehlerBeimKopieren
            'erst die vorhandenen Dateien in NachDir löschen, die in Von nicht da sind
            'aber nur, wenn Sync
            GetAllFiles(NachDir, Datei, List, False, -1, False, False)
            ' List holds the target's matching entries and DirList the source's. Entries in List
            ' are blanked as source names are processed, so only target-only files remain for the
            ' Sync deletion.
            GetAllFiles(Pfad, Datei, DirList, False, -1, False, False)
            If IsBound(DirList) Then
                ListLen = UBound(DirList)
                For i = 0 To ListLen
                    DateiName = FileName(DirList(i), False)
                    If Len(DateiName) > 0 Then
                        NeueDatei = MakePath(Pfad, DateiName)
                        ' Zwang copies every file without checking. Otherwise the existing target
                        ' file is compared with the source file.
                        If Zwang Then
                            UnterH = True
                        Else
                            ' If the target file does not exist, GetFile raises error 53. The
                            ' handler resumes at the next line, so MF stays Nothing and the file
                            ' is marked for copying.
                            MF = Files.GetFile(MakePath(NachDir, DateiName))
                            If MF Is Nothing Then
                                UnterH = True
                            Else
                                f = Files.GetFile(MakePath(Pfad, DateiName))
                                If CLng(f.Size) <> CLng(MF.Size) Then
                                    UnterH = True
                                Else
                                    ' The difference is in hours and is positive when the source
                                    ' is newer. Anything below 0.0005 h (1.8 seconds), including
                                    ' any case where the source is older, skips the copy. A
                                    ' difference within 1.8 seconds of exactly one hour also skips
                                    ' it.
                                    prozent = (f.DateLastModified - MF.DateLastModified).TotalHours
                                    If prozent < 0.0005 Then
                                        UnterH = False
                                    ElseIf Math.Abs(prozent - 1) < 0.0005 Then
                                        UnterH = False
                                    Else
                                        UnterH = True
                                    End If
                                End If
                                ' A read-only target is made writable before CopyFile tries to
                                ' overwrite it.
                                If UnterH Then
                                    NeueAttr = MF.Attributes
                                    If (NeueAttr And Scripting.FileAttribute.ReadOnly) <> 0 Then MF.Attributes = (NeueAttr And Not Scripting.FileAttribute.ReadOnly)
                                End If
                                'Zeitsschätzung machen
                                If Not UnterH OrElse FileSize = 0 Then
                                    ' Files that are skipped are still counted as done so the
                                    ' percentage reaches the total. When no total was given, every
                                    ' existing target counts.
                                    BytesKopiert += CLng(f.Size)
                                    NumberOfFiles += 1
                                End If
                                MF = Nothing
                            End If
                        End If
                    End If

                    ' For new targets, the source size is added before copying, but only when a
                    ' total exists to measure against.
                    If UnterH Then
                        If MF Is Nothing Then
                            If FileSize > 0 Then
                                If Exist(NeueDatei) Then
                                    BytesKopiert += FileLen(NeueDatei)
                                    NumberOfFiles += 1
                                End If
                            End If
                        End If
                        If Len(DateiName) > 0 Then
                            Files.CopyFile(NeueDatei, MakePath(NachDir, DateiName), True)
                        End If
                    End If

                    ' Errors while updating the progress display are ignored so they cannot
                    ' interrupt the copy. Error handling is restored afterwards.
                    If Not InfoFrm Is Nothing Then
                        On Error Resume Next
                        InfoFrm.InfoText = "Ich kopiere " & MakePath(MsgStart, DateiName)
                        If FileSize > 0 Then
                            If BytesKopiert > 0 Then
                                ' The percentage is bytes done over the total. For example,
                                ' 250,000 of 1,000,000 bytes shows "25.0% fertig...".
                                Akt = Format((BytesKopiert * 100) / FileSize, "0.0##") & "% fertig..." & vbCr & "Ich kopiere: " & DateiName
                            Else
                                Akt = "Ich kopiere: " & DateiName
                            End If
                        Else
                            Akt = "Ich kopiere: " & DateiName
                        End If
                        InfoFrm.InfoText = Akt
                        ' Messages are processed only every DR2AKTENJESEITE files to keep the UI
                        ' responsive without slowing the loop.
                        If i Mod DR2AKTENJESEITE = 0 Then DoEvents()
                        On Error GoTo FehlerBeimKopieren
                    End If
                    'Verhindern, dass immer neu gelöscht und kopiert wird,
                    'wenn zwei ähnliche Muster gegeben sind
                    DateiName = UCase(DateiName)
                    ' The comparison is case-insensitive. Only the first matching entry is
                    ' blanked.
                    If IsBound(List) Then
                        For j = 0 To UBound(List)
                            If UCase(List(j)) = DateiName Then
                                List(j) = vbNullString
                                Exit For
                            End If
                        Next j
                    End If
                Next i
            End If

            ' Every List entry not blanked above has no source file. Such entries are made
            ' writable and deleted, but only when Sync is set.
            If Sync AndAlso IsBound(List) Then
                ListLen = UBound(List)
                For j = 0 To ListLen
                    If Len(List(j)) > 0 Then
                        NeueDatei = MakePath(NachDir, List(j))
                        On Error Resume Next
                        ' A failure to reset the attributes is ignored, so SecureKill is still
                        ' attempted.
                        File.SetAttributes(NeueDatei, FileAttributes.Normal)
                        On Error GoTo FehlerBeimKopieren
                        SecureKill(NeueDatei)
                    End If
                Next j
                List = Nothing
            End If

            ' Subfolders are matched with the same pattern, created in the target if missing, and
            ' copied with "*.*". A total of 0 keeps the shared totals, and NumberOfFiles keeps
            ' accumulating through ByRef.
            If Rekursiv Then
                For Each Unterordner In Verzeichnis.SubFolders
                    If Unterordner.Name Like Datei Then
                        If Not Files.FolderExists(MakePath(NachDir, Unterordner.Name)) Then
                            CreatePath(MakePath(NachDir, Unterordner.Name))
                        End If
                        If Not WS_CopyFile(MakePath(Unterordner.Path, "*.*"), MakePath(NachDir, Unterordner.Name), Zwang, InfoFrm, Rekursiv, Sync, MakePath(MsgStart, Unterordner.Name), 0, NumberOfFiles) Then
                            WS_CopyFile = False
                            Exit For
                        End If
                    End If
                Next
            End If
            'korrekte Schließung von Objekten
            Verzeichnis = Nothing : Files = Nothing

        End If
        ' Balances the increment made on entry, so the next top-level call starts its totals from
        ' zero again.
        Recursing -= 1

        Exit Function

FehlerBeimKopieren:
        ' A missing file (error 53) just continues with the next statement.
        If Err.Number = 53 Then Resume Next
        Select Case WSMsgBox("Beim Kopieren von """ & NeueDatei & """ nach """ & NachDir & """ ist in Zeile " & GetErrorLine(Err.GetException) & " folgender Fehler aufgetreten: " & vbCr & vbCr _
                          & ErrorMessage(Err, 0) & vbCr & vbCr _
                          & "Möchten Sie den Vorgang abbrechen?", "Fehler beim Kopieren", WSMsgBoxButtons.YesNo, TDStandardIcon.Exclamation, MessageBoxDefaultButton.Button2, Nothing)
            ' Yes aborts. The result becomes False and the depth counter is decremented here
            ' because the normal exit is bypassed.
            Case TaskDialogResult.Yes
                WS_CopyFile = False
                Recursing -= 1
                Exit Function
            ' No skips only the failing statement and continues copying.
            Case TaskDialogResult.No
                Resume Next
            ' Cancel retries the failing statement.
            Case TaskDialogResult.Cancel
                Resume
        End Select

    End Function
    ''' <summary>
    ''' Splits a trailing " OT " part off Ort, case-insensitively. "Neustadt OT Süd" gives Ort
    ''' "Neustadt" and Ortsteil "Süd". Without the marker, both arguments stay unchanged.
    ''' </summary>
    Public Sub SucheOrtsteil(ByRef Ort As String, ByRef Ortsteil As String)
        '++++++++++++++++++++++++++++++++++
        Dim A As Integer

        A = InStr(UCase(Ort), " OT ")
        If A > 0 Then
            Ortsteil = Mid(Ort, A + Len(" OT "))
            Ort = Left(Ort, A - 1)
        End If
    End Sub
    ''' <summary>
    ''' Returns True when there is no hyphen in the first five characters. For text where IntVal is
    ''' non-zero and the first space comes after position 5, the result stays False. Errors, such as
    ''' from IntVal, are ignored, and the result then keeps its default of False.
    ''' </summary>
    Public Function IsInvalidPLZ(ByVal A As String) As Boolean
        On Error Resume Next
        If IntVal(A) = 0 Then
            IsInvalidPLZ = (InStr(1, Left(A, 5), "-") = 0)
        Else
            If InStr(1, A, " ") < 6 Then IsInvalidPLZ = (InStr(1, Left(Trim(A), 5), "-") = 0)
        End If
    End Function
    ''' <summary>
    ''' A setting may hold several values separated by "|", each written as "date:value". The value
    ''' chosen is the one with the latest date that is not after GVDatum. An entry without a colon
    ''' is only a fallback, used while nothing has been chosen yet.
    ''' </summary>
    Public ReadOnly Property CurrentSetting(ByVal Section As String, ByVal Key As String, Optional ByVal [Default] As String = Nothing) As String
        Get
            Dim FN As String = Nothing
            Dim FA As String
            Dim FS() As String
            Dim I As Integer
            Dim J As Integer
            Dim JD As Integer, CurrDate As Integer = 0
            '--
            FA = WSStart.WSSetting(Section, Key, [Default])
            If Len(Key) > 0 Then
                ' If the key is empty or the value has no "|", the raw value is returned as it is.
                If InStr(FA, "|") > 0 Then
                    FS = Split(FA, "|")
                    JD = JulianDay(GVDatum)
                    For I = 0 To UBound(FS)
                        FA = FS(I)
                        If Len(FA) > 0 Then
                            J = InStr(FA, ":")
                            If J > 0 Then
                                Dim dt As Integer = JulianDay(Left(FA, J - 1))
                                ' Example: if the prefixes convert to days 100 and 200 and GVDatum
                                ' converts to 150, only the first entry qualifies and its value is
                                ' returned. A later dated match replaces an earlier fallback
                                ' because CurrDate starts at 0.
                                If dt <= JD AndAlso dt > CurrDate Then
                                    CurrDate = dt
                                    FN = Mid(FA, J + 1)
                                End If
                            ElseIf Len(FN) = 0 Then
                                FN = FA
                            End If
                        End If
                    Next I
                Else
                    FN = FA
                End If
            Else
                FN = FA
            End If
            CurrentSetting = FN
        End Get
    End Property
#Region "Statistik"
    ''' <summary>
    ''' Builds the query on the statistics table, ordered by Reihenfolge. The newer table is used
    ''' from the program year tested here on; it is filtered by the DRI flag unless all entries are
    ''' wanted. The older table is filtered by state.
    ''' </summary>
    Private Function CreateSQLFilter(ByVal Land As Declarations.eBundeslaender, Optional ByVal StatistikTyp As Enums.eStatistikNeu = Enums.eStatistikNeu.sKeine, Optional ByVal FuerDRI As Boolean = False, Optional AlleKennziffern As Boolean = False) As String
        '++++++++++++++++++++++++++++++++++
        Dim SQL As String
        ' One hex digit per state in the older table's Laender column. State 11 becomes "A", and
        ' states 1 to 16 map to "0" through "F".
        Dim BL3 As String = Hex(Land - 1)
        Dim aTXT As String

        If Gemeinsam.GVJahr() >= 2025 Then
            aTXT = "Statistik2025"
            If AlleKennziffern Then
                SQL = "SELECT * FROM " & aTXT
            Else
                SQL = "SELECT * FROM " & aTXT & " WHERE " & aTXT & ".[DRI]="
                If FuerDRI Then
                    SQL = SQL & "True"
                Else
                    SQL = SQL & "False"
                End If
            End If
            ' Non-negative types also require the low 16 bits of the type, as decimal text, to
            ' appear in Key. With AlleKennziffern there is no WHERE clause yet, so this one starts
            ' it.
            If StatistikTyp > -1 Then SQL = SQL & If(AlleKennziffern, " WHERE", " AND") & " (Instr([" & aTXT & "].[Key], '" & CStr(CInt(StatistikTyp) And &HFFFF) & "')>0)"
        Else
            aTXT = "Statistik2013"
            ' Example with type 3 in the older branch: "... WHERE
            ' (InStr([Statistik2013].[Laender], 'A') > 0) AND (Instr([Statistik2013].[Key],
            ' '3')>0) ORDER BY Statistik2013.Reihenfolge".
            SQL = "Select * FROM " & aTXT & " WHERE (InStr( [" & aTXT & "].[Laender], '" & BL3 & "') > 0)"
            If StatistikTyp > -1 Then SQL = SQL & " AND (Instr([" & aTXT & "].[Key], '" & CStr(CInt(StatistikTyp) And &HFFFF) & "')>0)"
        End If

        SQL = SQL & " ORDER BY " & aTXT & ".Reihenfolge"
        CreateSQLFilter = SQL

    End Function

    ''' <summary>
    ''' Maps the first six characters of a procedure number, case-insensitively, to a state and
    ''' returns that state's default ZenVG name. It returns Nothing for shorter input or an unknown
    ''' prefix.
    ''' </summary>
    Public Function ZenVGAusVerfNr(ByVal VerfNr As String) As String
        '++++++++++++++++++++++++++++++++++
        Dim Bl As Declarations.eBundeslaender
        If Len(VerfNr) < 6 Then Return Nothing
        ' These prefixes are the same codes ZenVG returns as XJustiz ids, so the two tables must
        ' be kept in step.
        Select Case UCase$(Left$(VerfNr, 6))
            Case "B1404R" : Bl = Declarations.eBundeslaender.BADENW
            Case "U1222R" : Bl = Declarations.eBundeslaender.Sachsen
            Case "X1119R" : Bl = Declarations.eBundeslaender.SCHLESWIG
            Case "K1101V" : Bl = Declarations.eBundeslaender.Hamburg
            Case "R2602R" : Bl = Declarations.eBundeslaender.NRW
            Case "N1105R" : Bl = Declarations.eBundeslaender.MECKPOMM
            Case "Y1304R" : Bl = Declarations.eBundeslaender.Thueringen
            Case "W1104R" : Bl = Declarations.eBundeslaender.SACHSENANHALT
            Case "M1307R" : Bl = Declarations.eBundeslaender.Hessen
            Case "D4501R" : Bl = Declarations.eBundeslaender.Bayern
            Case "V1109R" : Bl = Declarations.eBundeslaender.Saarland
            Case "P1104R" : Bl = Declarations.eBundeslaender.Niedersachsen
            Case "H1102V" : Bl = Declarations.eBundeslaender.Bremen
            Case "T3201R" : Bl = Declarations.eBundeslaender.RheinlandPfalz
            Case "G1308R" : Bl = Declarations.eBundeslaender.Brandenburg
            Case "F1112R" : Bl = Declarations.eBundeslaender.Berlin
        End Select
        ' Bl keeps its default of 0 when no case matched.
        If Bl > 0 Then Return ZenVG(Bl)
        Return Nothing
    End Function

    ''' <summary>
    ''' Gives the court name, the Safe id or the XJustiz code for a state, chosen by ID. Unknown
    ''' states get the place "nicht bekannt", and Nothing for both codes.
    ''' </summary>
    Public Function ZenVG(Optional ByVal Land As Declarations.eBundeslaender = Declarations.eBundeslaender.KEIN, Optional ByVal ID As Enums.eZenVG = Enums.eZenVG.ZenVGBezeichnung, Optional OhneAG As Boolean = False, Optional OhneZenVGZusatz As Boolean = False) As String
        '++++++++++++++++++++++++++++++++++
        Dim Ort As String
        Dim XJustiz As String = Nothing
        Dim SafeID As String = Nothing
        Dim ZenVGName As String = Nothing
        '--
        If Land = Declarations.eBundeslaender.KEIN Then Land = Schalter.Bundesland
        Select Case Land
            Case Declarations.eBundeslaender.BADENW
                Ort = "Karlsruhe"
                XJustiz = _
                    "B1404R"
                SafeID =
                    "safe-sp1-1349091703992-011537542"
            Case Declarations.eBundeslaender.Bayern
                Ort = "Hof"
                XJustiz = _
                    "D4501R"
                SafeID =
                    "safe-prod-1499420814363-016508463"
            Case Declarations.eBundeslaender.Berlin
                Ort = "Berlin-Mitte"
                XJustiz = _
                    "F1112R"
                SafeID =
                    "safe-sp1-1352902037466-011626874"
            Case Declarations.eBundeslaender.Bremen
                Ort = "Bremerhaven"
                XJustiz = _
                "H1102V"
                SafeID =
                "safe-sp1-1352354331295-011610874"
            Case Declarations.eBundeslaender.Hamburg
                Ort = "Hamburg"
                XJustiz = _
                "K1101V"
                SafeID =
                     "safe-sp1-1351172575448-011585669"
            Case Declarations.eBundeslaender.Hessen
                Ort = "Hünfeld"
                XJustiz = _
                    "M1307R"
                SafeID =
                     "safe-sp1-1352354433505-011610898"
            Case Declarations.eBundeslaender.Niedersachsen
                Ort = "Goslar"
                XJustiz = _
                    "P1104R"
                SafeID =
                    "safe-sp1-1352354482604-011610922"
            Case Declarations.eBundeslaender.NRW
                Ort = "Hagen"
                XJustiz = _
                    "R2602R"
                SafeID =
                    "safe-sp1-1352354524389-011610946"
            Case Declarations.eBundeslaender.RheinlandPfalz
                Ort = "Kaiserslautern"
                XJustiz = _
                    "T3201R"
                SafeID =
                    "safe-sp1-1445506900861-015941081"
            Case Declarations.eBundeslaender.Saarland
                Ort = "Saarbrücken"
                XJustiz = _
                    "V1109R"
                SafeID =
                     "safe-sp1-1352354581038-011610970"
            Case Declarations.eBundeslaender.SCHLESWIG
                Ort = "Schleswig"
                XJustiz = _
                    "X1119R"
                SafeID =
                    "safe-sp1-1353942130802-011662098"
            Case Declarations.eBundeslaender.Brandenburg
                Ort = "Nauen"
                XJustiz = _
                   "G1308R"
                SafeID =
                    "safe-sp1-1352791146908-011622392"
            Case Declarations.eBundeslaender.MECKPOMM
                Ort = "Neubrandenburg"
                XJustiz = _
                    "N1105R"
                SafeID =
                    "safe-sp1-1355144100991-011720040"
            Case Declarations.eBundeslaender.Sachsen
                Ort = "Zwickau"
                XJustiz = _
                    "U1222R"
                SafeID =
                    "safe-sp1-1353332652638-011639076"
            Case Declarations.eBundeslaender.SACHSENANHALT
                Ort = "Dessau-Roßlau"
                XJustiz = _
                    "W1104R"
                SafeID =
                  "safe-sp1-1352354626049-011610994"
            Case Declarations.eBundeslaender.Thueringen
                Ort = "Meiningen"
                XJustiz = _
                    "Y1304R"
                SafeID =
                     "safe-sp1-1353919056256-011659160"
            Case Else
                Ort = "nicht bekannt"
        End Select
        Select Case ID
            Case Enums.eZenVG.ZenVGBezeichnung
                ZenVGName = Ort
                ' Default name: "AG " & Ort & " - ZenVG " & LandName(Land). The "AG " prefix is
                ' left off for unknown states or when OhneAG is set.
                If Not OhneZenVGZusatz Then ZenVGName = ZenVGName & " - ZenVG " & LandName(Land)
                If Not OhneAG Then If Ort <> "nicht bekannt" Then ZenVGName = "AG " & ZenVGName
            Case Enums.eZenVG.ZenVGSafeID
                ' A configured SAFEID/LAND<n> value, which can vary by date through
                ' CurrentSetting, takes precedence over the built-in id.
                ZenVGName = CurrentSetting("SAFEID", "LAND" & CStr(CInt(Land)))
                If Len(ZenVGName) = 0 Then ZenVGName = SafeID
            Case Enums.eZenVG.ZenVGXJustizID
                ZenVGName = XJustiz
        End Select
        Return ZenVGName
    End Function


    ''' <summary>
    ''' Combines the job name and date according to the configured format. An empty Datum falls back
    ''' to GVDatum. JobName is passed ByRef but is not changed.
    ''' </summary>
    Public Function DokumentName(ByRef JobName As String, Optional ByVal Datum As String = Nothing) As String
        '++++++++++++++++++++++++++++++++++
        Dim Tmp As String
        If Len(Datum) = 0 Then Datum = GVDatum
        Select Case Options.EinstellungenNachrichten.DokFormat
            Case Enums.eDokFormat.dokNameTMJ : Tmp = JobName & " " & Datum
            ' This reads the sortable date as eight characters and inserts hyphens after the
            ' fourth and sixth: "AAAABBCC" becomes "AAAA-BB-CC".
            Case Enums.eDokFormat.dokTMJName : Tmp = DateSort(DateTo6(Datum))
                Tmp = Left$(Tmp, 4) & "-" & Mid$(Tmp, 5, 2) & "-" & Right$(Tmp, 2) & " " & JobName
            Case Else : Tmp = JobName
        End Select
        Return Tmp
    End Function
    ''' <summary>
    ''' Gives the full state name, or with Short a two-letter code for states 1 to 16 and Nothing
    ''' outside that range. KEIN means the configured state.
    ''' </summary>
    Public Function LandName(Optional ByVal Land As Declarations.eBundeslaender = Declarations.eBundeslaender.KEIN, Optional ByVal [Short] As Boolean = False) As String
        '++++++++++++++++++++++++++
        Dim Tmp As String = Nothing
        If Land = Declarations.eBundeslaender.KEIN Then Land = Schalter.Bundesland
        If [Short] Then
            ' Each state takes two characters: state n starts at position 2n-1, so state 1 reads
            ' characters 1–2 and state 16 reads characters 31–32.
            If Land > 0 AndAlso Not Land > 16 Then Tmp = Mid("BWBYBEHBHHHENINWRPSLSHBBMVSNSTTH", Land * 2 - 1, 2)
        Else
            Tmp = clsPlzOrt.BundeslandName(Land)
        End If
        LandName = Tmp
    End Function
    ''' <summary>
    ''' True for the ten states listed below and False for all others. Zero or negative values are
    ''' replaced by the configured state first.
    ''' </summary>
    Public ReadOnly Property ForumSTARLand(Optional ByVal Land As Declarations.eBundeslaender = Declarations.eBundeslaender.KEIN) As Boolean
        Get
            '++++++++++++++++++++++++++
            If Not Land > 0 Then Land = Schalter.Bundesland
            Select Case Land
                Case Declarations.eBundeslaender.BADENW _
                    , Declarations.eBundeslaender.Bayern _
                    , Declarations.eBundeslaender.Berlin _
                    , Declarations.eBundeslaender.Hamburg _
                    , Declarations.eBundeslaender.RheinlandPfalz _
                    , Declarations.eBundeslaender.SCHLESWIG _
                    , Declarations.eBundeslaender.Brandenburg _
                    , Declarations.eBundeslaender.MECKPOMM _
                    , Declarations.eBundeslaender.Sachsen _
                    , Declarations.eBundeslaender.Thueringen
                    Return True

                Case Else
                    Return False
            End Select
        End Get
    End Property
    ''' <summary>
    ''' Opens the statistics query for the configured state, with FuerDRI left at False.
    ''' ReadStatistikData sizes its arrays from mStatistikCount after this call.
    ''' </summary>
    Public Function GibStatistikRecord(Optional ByVal StatistikTyp As Enums.eStatistikNeu = Enums.eStatistikNeu.sKeine, Optional AlleKennziffern As Boolean = False) As WSDatareader
        '++++++++++++++++++++++++++
        Dim SQL As String
        SQL = CreateSQLFilter(Schalter.Bundesland, StatistikTyp, , AlleKennziffern)
        If Len(SQL) > 0 Then
            GibStatistikRecord = WSAllgemeinCode.OpenWorkshopMDB(SQL, Nothing, Nothing, Nothing, False, mStatistikCount)
        Else
            GibStatistikRecord = Nothing
        End If
    End Function
    ''' <summary>
    ''' Fills the module's parallel arrays from the statistics query, one row per index starting at
    ''' 1. Index 0 stays unused.
    ''' </summary>
    Private Sub ReadStatistikData(Optional AlleKennziffern As Boolean = False)
        '++++++++++++++++++++++++++
        Dim I As Integer = 1
        Dim Record As WSDatareader = GibStatistikRecord(, AlleKennziffern)
        If Not Record Is Nothing Then
            With Record

                ' ReDim to mStatistikCount gives the upper bound mStatistikCount, which leaves
                ' room for indices 1 to mStatistikCount.
                ReDim mKennZiffern(mStatistikCount)
                ReDim mStatistikTitel(mStatistikCount)
                ReDim mKeys(mStatistikCount)
                ReDim mStatistikEingang(mStatistikCount)
                ' The body runs once before .Read is first called, so the reader must already be
                ' positioned on a row when it is returned.
                Do
                    mKennZiffern(I) = .Item("Nr").ToString
                    mKeys(I) = CType(IntVal(.Item("Key").ToString), Enums.eStatistikNeu)
                    mStatistikTitel(I) = .Item("Titel").ToString
                    mStatistikEingang(I) = CBool(.Item("AlsEingang"))
                    I = I + 1
                Loop While .Read
            End With
        End If

    End Sub

#End Region

End Module
