' Brings installed data and files up to date at program start. DoDatenUpgrade guards a one-step
' conversion of the data version to 4.02 with a minimum-version check, a user confirmation, a
' marker file and a backup check. DoUpdate compares the date of the command list Update.lst in the
' Update folder with the date stored in Update.ver in the data directory. When the list is newer,
' it runs each four-value command record: copying, replacing or deleting files, copying or
' replacing database folders, and moving records between databases, with «KEY» directory
' placeholders expanded by Konvert and fields matched by name through CreateRelation and
' CopyRecord. A RESTART record saves the remaining records to Update.rst so the next start resumes
' there. SpecialUpdate runs after every DoUpdate call and corrects switch settings by federal
' state and year.
Imports Workshop.WSRtmNet

Public Class clsUpdate
   Inherits WSClass

   ''' <summary>
   ''' Names the folder below App.Path that holds Update.lst and the relative source files; DoUpdate
   ''' also uses it as the caption of its error boxes.
   ''' </summary>
   Private Const UPDATEDIR = "Update"
   Private Const UPDATEMSG = "Daten Update-Verarbeitung"
   Private Const DIR_VORDRUCKE = "GKVO"

   ''' <summary>
   ''' Full path of the update folder, set at the start of DoUpdate and used to resolve command
   ''' records whose source path has no directory part.
   ''' </summary>
   Private UsePath As String

   ''' <summary>
   ''' Returns False only when the data is older than 3.00 or the user denies that every workstation
   ''' runs the current version. The interrupted-conversion case and the missing-backup case both
   ''' return True, and only the path past the backup check changes DatenVer.
   ''' </summary>
   Public Function DoDatenUpgrade() As Boolean
      Dim iVonVer As Integer, iNachVer As Integer
      Dim D As System.IO.StreamWriter
      Dim bSicherungOK As Boolean, bRet As Boolean, bErgebnis As Boolean

      SchreibeLogBuch("Datenupgrade", "Start - alte Version " + DatenVer + " - neue Verision 4.02", 65536)

      ' Val reads the leading number with a dot as decimal separator, so "2.50" gives 2.5 and is
      ' rejected here, while "3.00" passes.
      If Val(DatenVer) < Val("3.00") Then
         SchreibeLogBuch("Datenupgrade", "zu alt, mindestens 3.00", 65536)
         WSMsgBox("Die Datenversion " + DatenVer + " kann nicht mehr konvertiert werden." + vbCr + "Es ist mindestens die Datenversion 3.00 erforderlich. Bitte setzen Sie sich mit der Hotline in Verbindung.", "Datenkonvertierung", WSMsgBoxButtons.OKOnly, TDStandardIcon.Error)
         Return False
      ElseIf WSMsgBox("Vor der Konvertierung der Daten MUSS die aktuelle Programmversion " + ProgrammVersion(WSStart.eProgVersion.pvStandard) + " auf allen Arbeitsplätzen installiert sein." + vbCr + "Bitte bestätigen Sie, dass Sie das gemacht haben, da wir für Datenverluste, die sonst auftreten können, nicht verantwortlich sind." + vbCr + "Wurde das Update überall installiert?", "Datenkonvertierung", WSMsgBoxButtons.YesNo, TDStandardIcon.Warning) = TaskDialogResult.No Then
         SchreibeLogBuch("Datenupgrade", "Abbruch - unterschiedliche Programmversionen.", 65536)
         Return False
      ElseIf Exist(MakePath(App_DataDir, "Daten.Konvert")) Then
         WSMsgBox("Die letzte Datenkonvertierung wurde nicht korrekt durchgeführt." + vbCr + "Bitte stellen Sie einen korrekten Datenbestand her, indem Sie eine Rückspeicherung eines früheren Datenbestandes machen.", "Datenkonvertierung", WSMsgBoxButtons.OKOnly, TDStandardIcon.Error)
         SchreibeLogBuch("Datenupgrade", "Abbruch - letzte Konvertierung unvollständig.", 65536)
         Return True
      Else
         ' Without a backup from today nothing is converted and DatenVer stays unchanged, so this
         ' check comes back on the next start after the user has made a backup and restarted.
         If Not SicherungOK() Then
            bSicherungOK = False
            WSMsgBox("Der Datenbestand muss konvertiert werden." + vbCr + "Sie haben heute noch keine Datensicherung durchgeführt. Zu Ihrer Sicherheit sollten Sie eine aktuelle Datensicherung haben." + vbCr + vbCr + "Das Programm gibt Ihnen jetzt die Möglichkeit, eine Datensicherung zu machen. Danach beenden Sie das Programm und starten es erneut.", "Datenkonvertierung", WSMsgBoxButtons.OKOnly, TDStandardIcon.Warning)
            SchreibeLogBuch("Datenupgrade", "Abbruch - Keine aktuelle Datensicherung vorhanden.", 65536)
         Else
            bSicherungOK = True
         End If

         If bSicherungOK Then
            ' Creating the marker first leaves it behind if anything stops the run before WSKill
            ' below. A Nothing stream means the file could not be created, and the conversion is
            ' then not attempted.
            D = OpenWrite(MakePath(App_DataDir, "Daten.Konvert"))
            If D Is Nothing Then
               WSMsgBox("Die Datenkonvertierung kann nicht gestartet werden.", "Datenkonvertierung", WSMsgBoxButtons.OKOnly, TDStandardIcon.Error)
               SchreibeLogBuch("Datenupgrade", "Abbruch - Exklusiver Datenzugriff kann nicht hergestellt werden.", 65536)
            Else
               WS_Print(D, DA8 + "-" + TI_)
               WS_Close(D)

               iVonVer = IntVal(DatenVer) * 100
               iNachVer = IntVal("4.02") * 100

               If iVonVer < 402 Then
                  WSMsgBox("Die Daten müssen erst im GVWin-Alt konvertiert werden.")
                  ShowSplash(402)
                  SchreibeLogBuch("Datenupgrade", "Erledigt - Upgrade auf 4.02 - " + CStr(bRet), 65536)
               End If

               ' The version is set and the marker removed only after the conversion step, so an
               ' interruption before this point is caught by the marker check on the next run.
               DatenVer = "4.02"
               WSKill(MakePath(App_DataDir, "Daten.Konvert"))
               bErgebnis = True
            End If
         Else
            bErgebnis = True
         End If

         Return bErgebnis
      End If

   End Function

   ''' <summary>
   ''' Only sets the splash text to the target version number; it does no conversion itself.
   ''' </summary>
   Private Sub ShowSplash(Version As Integer)
      WSStart.MyApplication.SplashMessage = "Datenkonvertierung auf Version " + Version.ToString()
   End Sub

   ''' <summary>
   ''' Returns False only when a command flag or a RESTART record has requested a restart. Every
   ''' other path, including a missing Update.lst or a list that is not newer, returns True, and
   ''' SpecialUpdate runs at the end in all cases.
   ''' </summary>
   Public Function DoUpdate() As Boolean
      Dim Meldung As String
      Dim Version As String
      Dim ZielPfad As String
      Dim Datum As String
      Dim MsgText As String
      Dim lVorlagen = String.Empty
      Dim UpdateDatum As String = String.Empty
      Dim D As WSStreamReader
      Dim Datei As System.IO.StreamWriter
      Dim D2 As System.IO.StreamWriter
      Dim FI As System.IO.FileInfo

      Dim DBVon As clsWSDB = Nothing 'WSDB
      Dim DBNach As clsWSDB = Nothing 'WSDB
      Dim DBIndex As clsWSIndex = Nothing
      Dim RecVon As clsWSRecord = Nothing
      Dim RecNach As clsWSRecord = Nothing
      Dim DatenUpdated As Boolean
      Dim DBRelation(,) As Integer
      Dim Z1 As Integer
      Dim IndexV As Integer, IndexN As Integer

      UsePath = MakePath(App.Path, UPDATEDIR)

      DoUpdate = True
      ' Without Update.lst no commands run, and only SpecialUpdate is done.
      If Exist(MakePath(UsePath, "Update.lst")) Then

         D = OpenWSStream(MakePath(UsePath, "Update.lst"))
         If D IsNot Nothing Then
            'Zunächst die für den Inhalt gültige Version aus der ersten Zeile ermitteln

            If Not WS_Eof(D) Then
               ' When the first value is VER, the second is the date the list stands for.
               ' Otherwise the list has no date line, and both values are replaced or ignored
               ' below.
               lVorlagen = WS_Input(D)
               UpdateDatum = WS_Input(D)
            End If
            WS_Close(D)

            FI = New System.IO.FileInfo(MakePath(UsePath, "Update.lst"))
            If FI IsNot Nothing Then
               Dim bUpdate As Boolean

               ' A list without a VER header is dated by its file's last write time, formatted as
               ' ddMMyyyy so that JulianDay can compare it with the stored date.
               If UCase(lVorlagen) <> "VER" Then
                  UpdateDatum = Format(FI.LastWriteTime, "ddMMyyyy")
               End If

               ' This is the default for a missing or unreadable Update.ver, so any list date
               ' compares as newer and the list is run.
               Version = "01011900"

               D = OpenWSStream(MakePath(App_DataDir, "Update.ver"))
               If D IsNot Nothing Then
                  ' Resume Next keeps the default when the read fails, for example on an empty
                  ' file.
                  On Error Resume Next
                  Version = WS_Input(D)
                  On Error GoTo 0
                  WS_Close(D)
               End If

               ' Runs only when the stored date lies strictly before the list date. An equal date
               ' means this list has already been applied.
               bUpdate = (JulianDay(Version) < JulianDay(UpdateDatum))

               If bUpdate Then

                  ' Update.rst holds the records left by an earlier RESTART and takes priority
                  ' over the list. The list's own date still drives the check above, because
                  ' Update.ver is not rewritten while a resume is pending.
                  If Exist(MakePath(App_DataDir, "Update.rst")) Then
                     D = OpenWSStream(MakePath(App_DataDir, "Update.rst"))
                  Else
                     D = OpenWSStream(MakePath(UsePath, "Update.lst"))
                  End If

                  If D IsNot Nothing Then
                     Dim UpdateRecord As String
                     Dim InfoText As String

                     WSStart.MyApplication.SplashMessage = UPDATEMSG

                     ' Datum is the value stored in Update.ver at the end. It starts from
                     ' DateTo6(DA8) and is replaced by the second value of any VER record read
                     ' below.
                     Datum = DateTo6(DA8)
                     DatenUpdated = True

                     If Schalter.Bundesland = eBundeslaender.NIEDERSACHSEN Then Schalter.AbrechnungBKE = True

                     ' Each record is four values: command, source path, target path and flag. The
                     ' VER header of a list or of Update.rst is read as a record of its own and
                     ' only sets Datum.
                     While Not WS_Eof(D)
                        Meldung = WS_Input(D)
                        ZielPfad = WS_Input(D)
                        ' Both paths get their «KEY» placeholders expanded before any further
                        ' handling.
                        Konvert(ZielPfad)
                        InfoText = WS_Input(D)
                        UpdateRecord = WS_Input(D)

                        Konvert(InfoText)

                        ' A target ending in "*" keeps only its directory and takes the source's
                        ' file name. For example, "«USERDIR»\*" with a source file Vorlage ends up
                        ' as that file name inside UserDir.
                        If Right(InfoText, 1) = "*" Then
                           'Feldeditor-Übern. dahin, wo die DB mit dem Filenamen existiert

                           InfoText = MakePath(PathName(InfoText), FileName(ZielPfad, False))

                        End If

                        ' A source whose length equals that of its file name has no directory part
                        ' and is taken relative to UsePath. VER is excluded because its second
                        ' value is a date, not a path.
                        If Len(ZielPfad) = Len(FileName(ZielPfad, False)) And Meldung <> "VER" Then
                           'Relativer Pfad
                           ZielPfad = MakePath(UsePath, ZielPfad)

                        End If

                        Select Case Meldung
                           Case "VER"
                              Datum = ZielPfad
                           ' Adds a source record to the target when its key is not found there,
                           ' or when the found record's key differs ignoring case. Target records
                           ' with a matching key are left untouched.
                           Case "DB"
                              'Nur bei GKVO
                              'Datenbank zuerst in eine Neue übertragen
                              DBVon = OpenWSDB(ZielPfad, True, False)
                              If DBVon IsNot Nothing Then
                                 DBNach = OpenWSDB(InfoText, False, False)
                                 If DBNach IsNot Nothing Then
                                    ' A number from 1 to the target's index count picks the first
                                    ' field of that index in both databases, so "2" uses each
                                    ' database's second index. Any other text is looked up as a
                                    ' field name, and a missing name falls back to the first field
                                    ' of the first index.
                                    IndexN = IntVal(UpdateRecord)
                                    If IndexN > 0 And IndexN <= DBNach.Control.Indizes Then
                                       IndexV = DBVon.Control.Index(IndexN, 1)
                                       IndexN = DBNach.Control.Index(IndexN, 1)
                                    Else
                                       IndexN = DBNach.Control.FeldNummer(UpdateRecord)
                                       If IndexN <= 0 Then IndexN = DBNach.Control.Index(1, 1)
                                       IndexV = DBVon.Control.FeldNummer(UpdateRecord)
                                       If IndexV <= 0 Then IndexV = DBVon.Control.Index(1, 1)
                                    End If
                                    DBRelation = CreateRelation(DBVon.Control, DBNach.Control)
                                    DBIndex = DBNach.Records.Index(IndexN)

                                    MsgText = "Datensätze: %1 -> %2"
                                    InsertMsg(MsgText, 1, FileName(ZielPfad, False))
                                    InsertMsg(MsgText, 2, InfoText)
                                    WSStart.MyApplication.SplashMessage = UPDATEMSG & vbCr & MsgText

                                    For Z1 = 1 To DBVon.Records.Count
                                       RecVon = DBVon.Record(Z1, False)
                                       ' The record returned here counts as a match only if its
                                       ' key equals the source key ignoring case, as checked
                                       ' below.
                                       RecNach = DBIndex.MoveTo(RecVon.Fields(IndexV))
                                       If RecNach Is Nothing Then
                                          CopyRecord(DBRelation, RecVon, DBNach.Add)
                                       Else
                                          If UCase(RecVon.Fields(IndexV)) <> UCase(RecNach.Fields(IndexN)) Then
                                             'Speicheroptimierung: Record nur auf die DB kopieren, wenn nötig
                                             CopyRecord(DBRelation, RecVon, DBNach.Add)
                                          End If
                                       End If
                                    Next Z1
                                    ' The record, index and target objects still held from the
                                    ' loop are released and cleared before the next command reuses
                                    ' these variables.
                                    If RecVon IsNot Nothing Then DirectCast(RecVon, WSDispose).Dispose()
                                    RecVon = Nothing
                                    If RecNach IsNot Nothing Then DirectCast(RecNach, WSDispose).Dispose()
                                    RecNach = Nothing
                                    If DBIndex IsNot Nothing Then DirectCast(DBIndex, WSDispose).Dispose()
                                    DBIndex = Nothing
                                    If DBNach IsNot Nothing Then DirectCast(DBNach, WSDispose).Dispose()
                                    DBNach = Nothing

                                 Else
                                    WSMsgBox("Das Datenbank-Objekt """ + InfoText + """ konnte nicht erzeugt werden.", UPDATEDIR, WSMsgBoxButtons.OKOnly, TDStandardIcon.Error)
                                 End If

                                 ' The source database is released whether or not the target could
                                 ' be opened.
                                 If DBVon IsNot Nothing Then DirectCast(DBVon, WSDispose).Dispose()
                                 DBVon = Nothing

                              Else
                                 WSMsgBox("Das Datenbank-Objekt """ + ZielPfad + """ konnte nicht erzeugt werden.", UPDATEDIR, WSMsgBoxButtons.OKOnly, TDStandardIcon.Error)
                              End If
                           ' Deletes the source path when it exists. Flag "R" requests a restart,
                           ' but only when a file was actually deleted.
                           Case "DEL"
                              MsgText = "Datei löschen: %1"
                              InsertMsg(MsgText, 1, FileName(ZielPfad, False))
                              WSStart.MyApplication.SplashMessage = UPDATEMSG & vbCr & MsgText
                              If Exist(ZielPfad) Then
                                 System.IO.File.Delete(ZielPfad)
                                 If UpdateRecord = "R" Then
                                    WSStart.MyApplication.Restart = True
                                 End If
                              End If
                           ' Copies only when the source exists, the target file does not exist
                           ' yet and the target directory exists. An existing target is kept as it
                           ' is.
                           Case "DAT"
                              'Make Path für zielpfad nur bei nicht '*'!!!!!!
                              MsgText = "Datei: %1 -> %2"
                              InsertMsg(MsgText, 1, FileName(ZielPfad, False))
                              InsertMsg(MsgText, 2, InfoText)
                              WSStart.MyApplication.SplashMessage = UPDATEMSG & vbCr & MsgText
                              If Exist(ZielPfad) Then
                                 If Not Exist(InfoText) Then
                                    If System.IO.Directory.Exists(PathName(InfoText)) Then
                                       System.IO.File.Copy(ZielPfad, InfoText)
                                       If UpdateRecord = "R" Then
                                          WSStart.MyApplication.Restart = True
                                       End If
                                    End If
                                 End If
                              End If
                           ' Replaces the target file. An existing one is removed with SecureKill
                           ' first, because File.Copy without the overwrite option throws on an
                           ' existing file.
                           Case "UPD"

                              MsgText = "Datei: %1 -> %2"
                              InsertMsg(MsgText, 1, FileName(ZielPfad, False))
                              InsertMsg(MsgText, 2, InfoText)
                              WSStart.MyApplication.SplashMessage = UPDATEMSG & vbCr & MsgText

                              If Exist(ZielPfad) Then
                                 If Exist(InfoText) Then SecureKill(InfoText)
                                 If System.IO.Directory.Exists(PathName(InfoText)) Then
                                    System.IO.File.Copy(ZielPfad, InfoText)
                                    If UpdateRecord = "R" Then WSStart.MyApplication.Restart = True
                                 End If
                              End If

                           ' A database is a folder named path + ".DBD" that holds .wsd files. It
                           ' is copied only when the target folder has no such files, but flag "R"
                           ' requests a restart whenever the source exists, even if nothing was
                           ' copied.
                           Case "DBNEU"
                              '--> Nur wenn sie noch nicht existiert
                              MsgText = "Neue Datenbank: %1 -> %2"
                              InsertMsg(MsgText, 1, FileName(ZielPfad, False))
                              InsertMsg(MsgText, 2, InfoText)
                              WSStart.MyApplication.SplashMessage = UPDATEMSG & vbCr & MsgText
                              If Exist(MakePath(ZielPfad + ".DBD", "*.wsd")) Then
                                 If Not Exist(MakePath(InfoText + ".DBD", "*.wsd")) Then
                                    My.Computer.FileSystem.CopyDirectory(MakePath(ZielPfad + ".DBD", "*.*"), InfoText + ".DBD")
                                 End If

                                 If UpdateRecord = "R" Then WSStart.MyApplication.Restart = True

                              End If

                           ' A target folder that holds .wsd files is deleted with all its
                           ' contents before the source folder is copied over it.
                           Case "DBUPD"
                              'Es wird eine Datei dem Ziel zugewiesen.
                              MsgText = "Neue Datenbank: %1 -> %2"
                              InsertMsg(MsgText, 1, FileName(ZielPfad, False))
                              InsertMsg(MsgText, 2, InfoText)
                              WSStart.MyApplication.SplashMessage = UPDATEMSG & vbCr & MsgText

                              If Exist(MakePath(ZielPfad + ".DBD", "*.wsd")) Then
                                 If Exist(MakePath(InfoText + ".DBD", "*.wsd")) Then
                                    System.IO.Directory.Delete(InfoText + ".DBD", True)
                                 End If

                                 My.Computer.FileSystem.CopyDirectory(MakePath(ZielPfad + ".DBD", "*.*"), InfoText + ".DBD")
                                 If UpdateRecord = "R" Then WSStart.MyApplication.Restart = True
                              End If

                           ' Unlike "DB", this command overwrites target records that have a
                           ' matching key and appends a new record for every source record without
                           ' one.
                           Case "DBUPDREC"
                              '++++++++++++++++++++++++++++++++++++++++
                              'Die Daten einer Datenbank in die Zieldatenbank füllen
                              '++++++++++++++++++++++++++++++++++++++++
                              MsgText = "Datensatz-Update in der Datenbank %1"
                              InsertMsg(MsgText, 1, InfoText)
                              WSStart.MyApplication.SplashMessage = UPDATEMSG & vbCr & MsgText
                              DBVon = OpenWSDB(ZielPfad, True, False)
                              If DBVon IsNot Nothing Then
                                 DBNach = OpenWSDB(InfoText, False, False)
                                 If DBNach IsNot Nothing Then
                                    ' The key is the first field of the target's first index. The
                                    ' source uses the field of the same name, or its own first
                                    ' index field when no such field exists.
                                    IndexN = DBNach.Control.Index(1, 1)
                                    IndexV = DBVon.Control.FeldNummer(DBNach.Control.Feld(IndexN).Name)
                                    If IndexV <= 0 Then IndexV = DBVon.Control.Index(1, 1)
                                    DBIndex = DBNach.Records.Index(IndexN)
                                    MsgText = "Datensätze: %1 -> %2"
                                    InsertMsg(MsgText, 1, FileName(ZielPfad, False))
                                    InsertMsg(MsgText, 2, InfoText)
                                    WSStart.MyApplication.SplashMessage = UPDATEMSG & vbCr & MsgText

                                    DBRelation = CreateRelation(DBVon.Control, DBNach.Control)
                                    For Z1 = 1 To DBVon.Records.Count
                                       RecVon = DBVon.Record(Z1, False)
                                       If RecVon IsNot Nothing Then
                                          RecNach = DBNach.Records.Index(IndexN).FindRecord(RecVon.Fields(IndexV))
                                          If RecNach Is Nothing Then
                                             'Neu hinzunehmen
                                             RecNach = DBNach.Records.Add
                                          End If
                                          If RecNach IsNot Nothing Then
                                             CopyRecord(DBRelation, RecVon, RecNach)
                                          End If
                                       End If
                                    Next Z1

                                    If RecVon IsNot Nothing Then DirectCast(RecVon, WSDispose).Dispose()
                                    RecVon = Nothing
                                    If RecNach IsNot Nothing Then DirectCast(RecNach, WSDispose).Dispose()
                                    RecNach = Nothing
                                    If DBIndex IsNot Nothing Then DirectCast(DBIndex, WSDispose).Dispose()
                                    DBIndex = Nothing
                                    If DBNach IsNot Nothing Then DirectCast(DBNach, WSDispose).Dispose()
                                    DBNach = Nothing

                                 Else
                                    WSMsgBox("Das Datenbank-Objekt """ + InfoText + """ konnte nicht erzeugt werden.", UPDATEDIR, WSMsgBoxButtons.OKOnly, TDStandardIcon.Error)
                                 End If

                                 If DBVon IsNot Nothing Then DirectCast(DBVon, WSDispose).Dispose()
                                 DBVon = Nothing
                              Else
                                 WSMsgBox("Das Datenbank-Objekt """ + ZielPfad + """ konnte nicht erzeugt werden.", UPDATEDIR, WSMsgBoxButtons.OKOnly, TDStandardIcon.Error)
                              End If

                           ' Stops processing the list here and sets the restart flag, so DoUpdate
                           ' returns False.
                           Case "RESTART"
                              ErrorHandler(-1)
                              'Das Update soll bei der nächsten Ausführung fortgesetzt werden.
                              'Eine Zeile wird gesucht, in der eine neues Datum vorkommt, dazu muss eine temporäre Datei die Update.lst ersetzen
                              If Not WS_Eof(D) Then
                                 D2 = OpenWrite(MakePath(App_DataDir, "Update.tmp"))
                                 'Update.rst könnte bedeuten, daß der User die Datei kopieren sollte
                                 'Update.Tmp muss nach Update.rst kopiert werden.
                                 WS_Print(D2, "VER," + Datum + ",,")
                                 While Not WS_Eof(D)
                                    ' WS_LineInput copies each remaining line unchanged, so every
                                    ' line keeps its four values for the next run.
                                    Meldung = WS_LineInput(D)
                                    WS_Print(D2, Meldung) 'erfolgreiche Zeile übernehmen
                                 End While
                                 WS_Close(D2)
                                 WS_Close(D)
                                 D = Nothing
                                 'Noch nicht ausgeführte Zeilen in update.rst erfassen
                                 On Error Resume Next
                                 SecureKill(MakePath(App_DataDir, "Update.rst"))
                                 Rename(MakePath(App_DataDir, "Update.tmp"), MakePath(App_DataDir, "Update.rst"))
                                 On Error GoTo 0
                                 ' Leaving DatenUpdated False keeps Update.ver unchanged, so the
                                 ' date check on the next start triggers again and the loop then
                                 ' reads Update.rst.
                                 DatenUpdated = False
                              End If
                              WSStart.MyApplication.Restart = True
                              Exit While

                        End Select
                        ' Clears any error left by a command before the next record is read.
                        Err.Clear()
                     End While

                     ' After RESTART, D has already been closed and set to Nothing, so it is
                     ' closed here only when the loop reached the end of the file.
                     If Not D Is Nothing Then WS_Close(D)

                     ' The date is stored and the resume file deleted only after a run with no
                     ' RESTART, so an interrupted update is repeated on the next start.
                     If DatenUpdated Then
                        'Neue Datümer erst in die Version übernehmen, wenn alle Fileupdates erfolgreich waren
                        '(Sonst wird notwendiges Update nicht gemacht)

                        Datei = OpenWrite(MakePath(App_DataDir, "Update.ver"))
                        If Datei IsNot Nothing Then
                           WS_Print(Datei, Datum)
                           WS_Close(Datei)
                        End If

                        On Error Resume Next
                        SecureKill(MakePath(App_DataDir, "Update.rst"))
                        On Error GoTo 0
                     End If

                     ' A restart requested by any command flag or by RESTART makes the caller see
                     ' False.
                     If WSStart.MyApplication.Restart Then
                        WaitForReturn("Alle Datenergänzungen wurden durchgeführt, Neustart notwendig")
                        DoUpdate = False
                     Else
                        WaitForReturn("Alle Datenergänzungen wurden durchgeführt")
                     End If

                  End If
               End If
            Else
               WSMsgBox("Das File-System-Objekt (ScrRun.dll) konnte nicht erzeugt werden.", UPDATEDIR, WSMsgBoxButtons.OKOnly, TDStandardIcon.Error)
            End If
         End If
      End If

      ' Runs even when no list exists or the list was not newer.
      SpecialUpdate(App_DataDir)

   End Function

   ''' <summary>
   ''' Its parameter shadows the App_DataDir otherwise in scope, and DoUpdate passes that same
   ''' value. The year checks take the last four characters of GVDatum.
   ''' </summary>
   Private Sub SpecialUpdate(App_DataDir As String)
      Dim DBVon As clsWSDB

      WSStart.MyApplication.SplashMessage = "Überprüfung von Abrechnungseinstellungen"

      'Jetzt einen Ordner abhandeln, um ihn später nicht mehr zu haben
      If System.IO.Directory.Exists(MakePath(App.Path, "Default", "Nachr.DBD")) Then
         System.IO.Directory.Delete(MakePath(App.Path, "Default", "Nachr.DBD"), True)
      End If

      On Error GoTo 0
      ' If Control.wsd is missing and the Adress database has an empty name for field fAdrName1,
      ' the database is rebuilt with CreateWSDB. Before that, the reference is dropped and
      ' CloseAll is called.
      If Not Exist(MakePath(App_DataDir, "Adressen.DBD", "Control.wsd")) Then
         'Die Control -Datei wurde immer noch nicht erzeugt. Jetzt erzeugen indem die Datenbank komplett neu erzeugt werden kann.
         DBVon = OpenWSDB(MakePath(App_DataDir, "Adress"), False, False)
         If DBVon IsNot Nothing Then
            If Len(DBVon.Control.Feld(DBs.DBs.fAdrName1).Name) = 0 Then
               Dim DBTemp As String

               DBTemp = DBVon.DBName
               DBVon = Nothing
               CloseAll()
               CreateWSDB("AdressNeu", DBTemp)
            End If
         End If
      End If

      ' Only NRW, Bremen, Thuringia, Saxony and Saxony-Anhalt are changed here.
      ' Mecklenburg-Vorpommern and all other states keep their settings.
      Select Case Schalter.Bundesland
         Case eBundeslaender.NRW
            'DR-I in DR-II

            If Val(Right(GVDatum, 4)) >= 2009 Then
               If Not Schalter.DR1imDR2 Then
                  WSMsgBox("In " + LandName(eBundeslaender.NRW, False) + " wird ab 2009 ein einheitliches Register für Zwangsvollstreckungen und Zustellungen geführt. Der Schalter ""DR-I im DR-II"" wird daher jetzt aktiviert.", App.Title, WSMsgBoxButtons.OKOnly, TDStandardIcon.Information)
                  Schalter.DR1imDR2 = True
               End If
            Else
               If Schalter.DR1imDR2 Then
                  WSMsgBox("In " + LandName(eBundeslaender.NRW, False) + " werden bis 2008 die Zustellungen im separaten DR-I geführt. Der Schalter ""DR-I im DR-II"" wird daher jetzt deaktiviert.", App.Title, WSMsgBoxButtons.OKOnly, TDStandardIcon.Information)
                  Schalter.DR1imDR2 = False
               End If
            End If


         Case eBundeslaender.BREMEN
            ' Bremen always gets BKE accounting switched on, without a notice.
            If Not Schalter.AbrechnungBKE Then
               Schalter.AbrechnungBKE = True
            End If
         Case eBundeslaender.MECKPOMM
         Case eBundeslaender.THUERINGEN, eBundeslaender.SACHSEN, eBundeslaender.SACHSENANHALT
            ' This applies the same year rule as for NRW to AbrechnungBKE: on from 2009, off
            ' before, with a message only when the value changes.
            If Val(Right(GVDatum, 4)) >= 2009 Then
               If Not Schalter.AbrechnungBKE Then
                  Schalter.AbrechnungBKE = True
                  WSMsgBox("Die Abrechnungsmethode wurde auf die neue Bürokosten-Entschädigungs-Verordnung (GVBKEntschVO) umgestellt. (siehe Extras/Schalter/Kassenbücher). Sie können jetzt im Kassenbuch die Geldeingänge zu Kostenrechnungen aus dem Vorjahr entsprechend kennzeichnen.", App.Title, WSMsgBoxButtons.OKOnly, TDStandardIcon.Information)
               End If
            Else
               If Schalter.AbrechnungBKE Then
                  Schalter.AbrechnungBKE = False
                  WSMsgBox("Die Abrechnungsmethode war schon auf die neue Bürokosten-Entschädigungs-Verordnung (GVBKEntschVO) umgestellt. (siehe Extras/Schalter/Kassenbücher). Da das Tagesdatum jedoch vor 2009 liegt, wurde wieder auf die alte Abrechnung zurückgestellt.", App.Title, WSMsgBoxButtons.OKOnly, TDStandardIcon.Information)
               End If
            End If

      End Select
      On Error GoTo 0

   End Sub

   ''' <summary>
   ''' Replaces «KEY» placeholders in the path in place, matching keys regardless of case. For
   ''' example, "«APP»\Update" becomes MakePath("", App.Path, "\Update"). An unknown key passes
   ''' Nothing as the middle part.
   ''' </summary>
   Private Sub Konvert(ByRef Datei As String)
      'In der Datei können Platzhalter für DIRs enthalten sein
      Dim iStart As Integer, iStop As Integer
      Dim sKey As String
      Dim sValue As String


      ' Each pass removes one «, so the loop ends. When the first » comes before the first « or is
      ' missing, InStr gives a smaller value or 0 and the rest of the path stays unexpanded.
      While InStr(Datei, "«") > 0
         iStart = InStr(Datei, "«")
         iStop = InStr(Datei, "»")
         If iStop > iStart Then
            sKey = UCase(Mid(Datei, iStart + 1, iStop - iStart - 1))

            Select Case sKey
               Case "APP"
                  sValue = App.Path
               Case "APPDATADIR"
                  sValue = WSStart.App_DataDir
               Case "ADDIR"
                  sValue = ADDir
               Case "RTMDIR"
                  sValue = clsRtm.SupportDBPath
               Case "RTMDATADIR"
                  sValue = clsCommon.RuntimeDataDir
               Case "USERDIR"
                  sValue = UserDir
               Case Else
                  sValue = Nothing
            End Select

            Datei = MakePath(Left(Datei, iStart - 1), sValue, Mid(Datei, iStop + 1))

         Else
            Exit While
         End If
      End While

   End Sub

   ''' <summary>
   ''' Builds a two-row map of fields that exist by name in both databases. Row 0 holds the source
   ''' field number, negated for chain fields; row 1 holds the target field number; column 0 stays
   ''' unused. Example: source A=1, chain B=2, C=3 and target C=1, B=4 give columns (-2,4) and (3,1)
   ''' with upper bound 2.
   ''' </summary>
   Private Function CreateRelation(DBVon As clsControl, DBNach As clsControl) As Integer(,)
      Dim Start As Integer
      Dim RelationZ As Integer
      Dim Feld As String
      Dim Nummer As Integer
      Dim Relation(,) As Integer


      'Hier werden DBVon und DBNach geprüft, welche Beziehung (Feldnummer-Nummer) besteht
      'Die Möglichkeit besteht nämlich, daß DBVon und DBNach in Vorversionen nicht in der gleichen
      'Reihenfolge entstanden sind.

      ReDim Relation(0 To 1, 0 To DBVon.Felder)

      For Start = 1 To DBVon.Felder
         Feld = DBVon.Feld(Start).Name
         Nummer = DBNach.FeldNummer(Feld)
         'Nummer ist die Nummer in DBNach
         If Nummer > 0 Then
            RelationZ = RelationZ + 1
            If DBVon.Feld(Start).IsKette Then
               Relation(0, RelationZ) = -Start
            Else
               Relation(0, RelationZ) = Start
            End If

            Relation(1, RelationZ) = Nummer
         End If
      Next
      ' Trims the map to the number of matches. With no match the upper bound is 0, and CopyRecord
      ' then copies nothing.
      ReDim Preserve Relation(0 To 1, 0 To RelationZ)
      CreateRelation = Relation

   End Function

   ''' <summary>
   ''' Walks map columns 1 to the upper bound. A negative source number copies the whole chain
   ''' content through Kette, and any other number assigns the single field.
   ''' </summary>
   Private Sub CopyRecord(ByRef DBRelation(,) As Integer, RecVon As clsWSRecord, RecNach As clsWSRecord)
      Dim i As Integer
      Dim KetteV As clsWSRecordSet, KetteN As clsWSRecordSet

      For i = 1 To UBound(DBRelation, 2)
         If DBRelation(0, i) < 0 Then
            KetteV = RecVon.Kette(-DBRelation(0, i))
            If KetteV IsNot Nothing Then
               KetteN = RecNach.Kette(DBRelation(1, i))
               ' A chain is copied only when both records return a chain object, and each chain
               ' object is released after use.
               If KetteN IsNot Nothing Then
                  KetteN.Inhalt = KetteV.Inhalt
                  DirectCast(KetteN, WSDispose).Dispose()
               End If
               DirectCast(KetteV, WSDispose).Dispose()
            End If
         Else
            RecNach.Fields(DBRelation(1, i)) = RecVon.Fields(DBRelation(0, i))
         End If
      Next

   End Sub

End Class
