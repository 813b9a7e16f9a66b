Imports System.Drawing
Imports System.IO
Imports System.Text
Imports System.Windows.Forms
Imports Workshop.GVDaten
Imports Workshop.WSHelper
Imports Workshop.WSRtmNet
Imports Workshop.WSRtmNet.Declarations

Public Class clsDokuSicherung
    Inherits WSClass

    Private Const FRMCAPTIONBACKUP As String = "Dokumente sichern"
    Private Const FRMCAPTIONRESTORE As String = "Dokumente rückspeichern"
    Private ReadOnly REGKEY As String = clsCommon.PROG_ID & "\" & "DokumenteSichern"

    Private Enum eDokModus As Integer
        DokBackup = 1
        DokRestore = 2
    End Enum

    Private Enum eAssi As Integer
        apgModus = 1
        apgSpeicherort = 2
        apgFertigstellen = 3

        ctInfoModus = 1
        ctModus = 2
        ctInfo = 1
        ctBtnSpeicherort = 2
        ctSpeicherort = 3
        ctRestoreText = 2
    End Enum

    Private Const SICHERUNGSINFO As String = "DokInfo.dat"
    Private Const ZIPDIR As String = "ZIP"
    Private Const THISFRMRELEASE As String = "1.00"
    Private Const THISFRMDATE As String = "25.04.2022"
    Private Const THISFRMERSTELLTVON As String = "Max Mustermann"
    Private Const ZIPFILENAME As String = "DokuSicherung"

    Private mNeededSpace As Long
    Private mFreeSpaceHD As Long
    Private mFreeSpaceTarget As Long
    Private mDokPath As String
    Private mSpeicherort As String
    Private mInfoFileName As String
    Private mNumberOfFiles As Integer
    Private mModus As eDokModus
    Private mRestoreInfo As String


    Private mArgs As Dictionary(Of String, Object)

    Private mTempDir As String
    Private mInfo As clsProgress
    Private WithEvents mZip As Zip
    Private WithEvents Assi As frmWSAssistent


    Public Sub New()
        MyBase.New()
        FRMRELEASE = THISFRMRELEASE
        FRMDATE = THISFRMDATE
        FRMERSTELLTVON = THISFRMERSTELLTVON
    End Sub


    Public Overrides Function Go(GoParams As GoParams) As DialogResult
        Dim Frm As Form = Nothing

        MyBase.Go(GoParams)

        If GoParams IsNot Nothing Then
            mArgs = GoParams.Args
        End If

        ' Check If there is already a form from this type, open
        WSAllgemeinCode.GibForm(Frm, NameOf(frmWSAssistent), "Dokumente")

        If Frm IsNot Nothing Then
            clsRtm.WSSetFocus(Frm)

            Frm = Nothing
        Else
            Allgemein.CloseAll()

            InitAssi()
        End If

        Return DialogResult.OK
    End Function

    Private Function GetFreeSpace(FromHD As Boolean) As Boolean
        Dim result As Boolean = Nothing

        Dim drvName As String

        If FromHD Then
            drvName = clsRtm.DriveName(mDokPath)
        Else
            drvName = clsRtm.DriveName(mSpeicherort)
        End If


        Dim drv As System.IO.DriveInfo
        drv = New DriveInfo(drvName)

        Dim Freespace As Long
        If drv IsNot Nothing Then
            With drv
                Freespace = .AvailableFreeSpace
            End With

            If FromHD Then
                mFreeSpaceHD = Freespace
            Else
                mFreeSpaceTarget = Freespace
            End If

            result = Freespace > 0
        End If

        Return result
    End Function

    Private Sub CalcNeededSpace()
        mNeededSpace = 0L
        WSStart.ChangeMouse(True)

        Dim FSO As Scripting.FileSystemObject = New Scripting.FileSystemObject()

        Dim Fldr As Scripting.Folder

        Fldr = FSO.GetFolder(mDokPath)
        If Fldr IsNot Nothing Then
            mNeededSpace = CLng(Fldr.Size)
        End If

        FSO = Nothing
        WSStart.ChangeMouse(False)
    End Sub

    Private Sub InitAssi()
        ' Programm-ID und Aufruf registrieren
        WSStart.CallProgID(90001)
        mDokPath = clsRtm.MakePath(WSStart.App_DataDir, "Dok")
        mTempDir = clsRtm.MakePath(WSStart.App_DataDir, ZIPDIR)
        If Not clsRtm.CreatePath(mTempDir) Then clsRtm.WSMsgBox("Das temporäre Verzeichnis zur Doku-Sicherung konnte nicht angelegt werden.", "Hinweis", WSMsgBoxButtons.OKOnly, TDStandardIcon.Information, Nothing)

        If mArgs IsNot Nothing Then
            With mArgs
                If .ContainsKey("Modus") Then mModus = CType(CInt(.Item("Modus")), eDokModus)
            End With
        Else
            mModus = CType(CInt(clsRtm.RegLesen(clsRtm.HKeys.HKEY_CURRENT_USER, REGKEY, "Modus")), eDokModus)
        End If

        If mModus < 1 Or mModus > 2 Then
            mModus = eDokModus.DokBackup
        End If


        If mModus = eDokModus.DokBackup Then
            mSpeicherort = clsRtm.RegLesen(clsRtm.HKeys.HKEY_CURRENT_USER, REGKEY, "SpeicherortBackup")
        Else
            mSpeicherort = clsRtm.RegLesen(clsRtm.HKeys.HKEY_CURRENT_USER, REGKEY, "SpeicherortRestore")
        End If

        ' Assistent vorbereiten
        Assi = New frmWSAssistent()
        With Assi
            .Owner = Me
            .MinimumSize = New Size(1200, 600) ' Damit Assi nicht zu klein wird
            If mModus = eDokModus.DokBackup Then
                .RegistryName = "assDokumente sichern"
                .FormCaption = FRMCAPTIONBACKUP ' Überschrift des Assistenten
            Else
                .RegistryName = "assDokumente rückspeichern"
                .FormCaption = FRMCAPTIONRESTORE ' Überschrift des Assistenten
            End If

            .AnzahlSchritte = 3
            .Schritt(1) = "Modus"
            .Schritt(2) = "Speicherort"
            .Schritt(3) = "Fertigstellen"
            .Go(GoParams)
        End With
    End Sub

    Private Sub ClearDirectories(TargetFileToDelete As String)
        ' delete zip files in temp-directory
        On Error Resume Next
        For Each File As String In Directory.GetFiles(mTempDir)
            System.IO.File.Delete(File)
        Next

        ' Delete Backupfile in backup directory
        If clsRtm.Exist(TargetFileToDelete) Then
            System.IO.File.Delete(TargetFileToDelete)
        End If
        On Error GoTo 0
    End Sub

    Private Sub DoTheJob()
        Dim StartTime = Now.TimeOfDay

        mInfo = New clsProgress()
        mInfo.Go(GoParams, clsProgress.ProgressDialogTyp.Info, "Dokumentenmanagement",
            "Vorbereiten der Datensicherung...", 0, True, Nothing)
        WSStart.ChangeMouse(True)
        mNumberOfFiles = 0

        If mModus = eDokModus.DokBackup Then
            Dim DokuZip = clsRtm.MakePath(mTempDir, ZIPFILENAME & ".zip")
            Dim FormerDokuZip = clsRtm.MakePath(mSpeicherort, clsRtm.FileName(DokuZip, False))

            ' delete old backups
            ClearDirectories(FormerDokuZip)
            If CompressDoku(DokuZip) Then
                Dim FSO As Scripting.FileSystemObject = New Scripting.FileSystemObject()
                ' Neues Backup verschieben
                FSO.MoveFile(DokuZip, clsRtm.MakePath(mSpeicherort, clsRtm.FileName(DokuZip, False)))
                FSO = Nothing
            End If

        Else
            ' Zurückspeichern
            RestoreDoku()
        End If

        WSStart.ChangeMouse(False)
        If mInfo IsNot Nothing Then mInfo.Dispose()
        mInfo = Nothing
        ' Start/Endzeit notieren
        Dim time = Now.TimeOfDay.Subtract(StartTime)
        Dim TimeSpend = time.Hours.ToString() & " Stunden, " & time.Minutes.ToString() & " Minuten und " & time.Seconds.ToString() & " Sekunden"

        ' Info-Datei für Sicherung anlegen:
        Dim Msg As String
        If mModus = eDokModus.DokBackup Then
            mInfoFileName = clsRtm.MakePath(mSpeicherort, SICHERUNGSINFO)
            Dim OutF = clsRtm.OpenWrite(mInfoFileName)
            If OutF IsNot Nothing Then
                Msg = "ACHTUNG! Diese Info-Datei bitte nicht löschen!" & vbCrLf & vbCrLf & "Diese Kopie des Dokumentenverzeichnisses wurde am %1 um %2 Uhr erstellt." & vbCrLf & "Computername: %3" & vbCrLf & "Benutzername: %4" & vbCrLf & "Anzahl Dateien: %5" & vbCrLf & "Gesamtgröße: %6 Bytes" & vbCrLf & "Benötigte Zeit: %6"
                clsRtm.InsertMsg(Msg, 1, clsCommon.DA8)
                clsRtm.InsertMsg(Msg, 2, Now.TimeOfDay.Hours.ToString() & clsCommon.Sep_Time & Now.TimeOfDay.Minutes.ToString())
                clsRtm.InsertMsg(Msg, 3, Environment.MachineName)
                clsRtm.InsertMsg(Msg, 4, WSStart.USERNAME)
                clsRtm.InsertMsgNr(Msg, 5, mNumberOfFiles)
                clsRtm.InsertMsg(Msg, 6, Format(mNeededSpace, "0,#"))
                clsRtm.InsertMsg(Msg, 6, TimeSpend)
                clsRtm.WS_Print(OutF, Msg)
                clsRtm.WS_Close(OutF)
            End If

            Msg = FRMCAPTIONBACKUP
        Else
            If clsRtm.Exist(clsRtm.MakePath(mDokPath, SICHERUNGSINFO)) Then Kill(clsRtm.MakePath(mDokPath, SICHERUNGSINFO))

            Msg = FRMCAPTIONRESTORE
        End If

        clsRtm.WSMsgBox("Fertig." & vbCrLf & vbCrLf & "Es wurden insgesamt " & mNumberOfFiles & " Dateien in " & TimeSpend & " bearbeitet.", Msg, WSMsgBoxButtons.OKOnly, TDStandardIcon.Information, Nothing)
    End Sub

    Private Function RestoreDoku() As Boolean
        Dim result As Boolean = True
        Dim SourceFile As String
        SourceFile = clsRtm.MakePath(mSpeicherort, ZIPFILENAME & ".zip")
        If clsRtm.Exist(SourceFile) Then
            Try
                mZip = New Zip()
                With mZip
                    .Init(SourceFile, Nothing)
                    .UnZipAll(mDokPath, True)
                    .Dispose()
                End With
            Catch ex As Exception
                result = False
            End Try
        End If

        mZip = Nothing
        Return result
    End Function

    Private Function CompressDoku(TargetFile As String) As Boolean
        mZip = New Zip()
        With mZip
            .Init(TargetFile, Nothing)
            .AddDirectory(mDokPath, Nothing)
            .Save()
            .Dispose()
        End With
        Return clsRtm.Exist(TargetFile)
    End Function

    Private Sub Assi_AssValidate(Page As Integer, ByRef Cancel As Boolean, ByRef Msg As String, ByRef ErrObjNr As Integer) Handles Assi.AssValidate
        Dim Info As String
        Dim InFile As FileStream
        Dim TrennPos As Integer
        Dim B() As Byte = Nothing
        With Assi
            Select Case Page
                Case 1
                    If clsRtm.IntVal(.Data(2).Result) < 1 Or clsRtm.IntVal(.Data(2).Result) > 2 Then
                        Cancel = True
                        Msg = "Sie müssen einen Modus auswählen"
                        ErrObjNr = 2
                        Return
                    End If

                Case 2
                    If Page < .NextPageNr Then
                        If Len(.Data(3).Result) = 0 Then
                            Cancel = True
                            ErrObjNr = 3
                            If mModus = eDokModus.DokBackup Then
                                Msg = "Sie müssen einen Speicherort angeben"
                            Else
                                Msg = "Sie müssen eine Quelle angeben"
                            End If
                            Return
                        End If

                        mSpeicherort = Trim(.Data(3).Result)

                        If mModus = eDokModus.DokBackup Then ' Backup-Modus
                            ' Evtl. unvollständig eingeben Laufwerk etc.
                            If Mid(mSpeicherort, 2, 1) <> clsCommon.Sep_Drive And Left(mSpeicherort, 2) <> "\\" Then
                                mSpeicherort = clsRtm.MakePath(CurDir(), mSpeicherort)
                            End If

                            ' Speicherort automatisch ergänzen um "Dok"-Verzeichnis??
                            If Right(UCase(mSpeicherort), Len("Dok")) <> UCase("Dok") Then
                                mSpeicherort = clsRtm.MakePath(mSpeicherort, "Dok")
                            End If

                            ' Verzeichnis automatisch anlegen wenn es nicht existiert?
                            On Error Resume Next
                            If Not Directory.Exists(mSpeicherort) Then
                                System.IO.Directory.CreateDirectory(mSpeicherort)
                            End If
                            On Error GoTo 0

                            ' Rechte überprüfen 
                            If Not clsRtm.CheckFileAccess(clsRtm.PathName(mSpeicherort), clsRtm.AccessRights.FILE_ALL_ACCESS) Then
                                Msg = "Sie besitzen nicht die notwendigen Rechte, um Dateien anzulegen"
                                Cancel = True
                                ErrObjNr = 3 ' Sprung zurück zu Eingabe
                                Return
                            End If

                            If Directory.Exists(mSpeicherort) Then
                                ' Platz berechnen nur, wenn auch vorhanden (ansonsten wird er auf übergeordneten Ebenen berechnet)
                                GetFreeSpace(True) ' Vhd
                                If Not GetFreeSpace(False) Then
                                    ' Vtarget
                                    Cancel = True
                                    Msg = "Der freie Speicherplatz auf """ & mSpeicherort & """ konnte nicht ermittelt werden"
                                    ErrObjNr = 3
                                Else
                                    ' Berechnen, ob ausreichend Platz vorhanden ist
                                    clsRtm.WSMsgBox("Nun wird die Größe des Dokumentenverzeichnisses ermittelt um festzustellen, ob " & "auf dem gewählten Speicherort ausreichend freier Speicher zur Verfügung steht." & vbCrLf & vbCrLf & "Bitte haben Sie Geduld, der Vorgang benötigt eine gewisse Zeit...", FRMCAPTIONBACKUP, WSMsgBoxButtons.OKOnly, TDStandardIcon.Information, Nothing)
                                    CalcNeededSpace()
                                    If mNeededSpace > mFreeSpaceTarget Then
                                        Cancel = True
                                        Msg = "Es steht nicht genügend freier Speicher auf """ & mSpeicherort & """ zur Verfügung"
                                        ErrObjNr = 3
                                        Return
                                    End If
                                End If
                            End If
                        Else
                            ' Modus is Restore
                            If clsRtm.Exist(clsRtm.MakePath(mSpeicherort, ZIPFILENAME & ".zip")) Then
                                ' Hier wurde eine Sicherung gefunden, prüfen ob auch die Info-Datei existiert
                                If Right(UCase(mSpeicherort), Len("Dok")) <> UCase("Dok") Then
                                    mSpeicherort = clsRtm.MakePath(mSpeicherort, "Dok")
                                End If

                                Info = clsRtm.MakePath(mSpeicherort, SICHERUNGSINFO)
                                If clsRtm.Exist(Info) Then
                                    InFile = clsRtm.OpenBinary(Info)
                                    If InFile IsNot Nothing Then
                                        mRestoreInfo = Space(CInt(FileLen(Info)))

                                        B = New Byte(CInt(FileLen(Info))) {}
                                        clsRtm.WS_Get(InFile, 1, B)

                                        clsRtm.WS_Close(InFile)
                                    End If

                                    If Len(mRestoreInfo) > 0 Then
                                        mRestoreInfo = Encoding.UTF8.GetString(B).ToString()

                                        ' Brauchbare Infos extrahieren
                                        TrennPos = InStr(1, mRestoreInfo, vbCrLf & vbCrLf)
                                        If TrennPos > 0 Then
                                            mRestoreInfo = Mid(mRestoreInfo, TrennPos + 4)
                                        End If

                                        TrennPos = InStr(1, mRestoreInfo, "Gesamtgröße: ")
                                        If TrennPos > 0 Then
                                            Info = Trim(Replace(Mid(UCase(mRestoreInfo), TrennPos + 13), "BYTES", Nothing))
                                            If Len(Info) > 0 Then
                                                On Error Resume Next
                                                mNeededSpace = CLng(Info)
                                                On Error GoTo 0
                                            End If
                                        End If
                                    Else
                                        mRestoreInfo = "Es konnten keine Informationen zu einer Sicherung des Dokumentenverzeichnisses gefunden werden!" & vbCrLf & vbCrLf & "Die weitere Nutzung dieser Funktion geschieht auf eigene Gefahr!"
                                        WSStart.SchreibeLogBuch("Rückspeicherung des Dokumentenverzeichnisses OHNE Info-Datei, also auf eigene Gefahr!", Nothing, 0)
                                    End If
                                Else
                                    Cancel = True
                                    ErrObjNr = 3
                                    Msg = "Es wurde keine Dokumentensicherung gefunden, die Infodatei """ & SICHERUNGSINFO & """ fehlt !"
                                    Return
                                End If

                            Else
                                Cancel = True
                                ErrObjNr = 3
                                Msg = "Es wurde keine Dokumentensicherung gefunden, die Datei """ & ZIPFILENAME & ".zip"" fehlt !"
                                Return
                            End If
                        End If
                    End If

                Case 3
                    ' Fertigstellen
            End Select
        End With
    End Sub

    Private Sub Assi_AssControlClick(Page As Integer, Index As Integer) Handles Assi.AssControlClick
        Dim DocPath As String
        With Assi
            Select Case Page
                Case 2
                    If Index = 2 Then
                        ' Button Suchen...
                        If mModus = eDokModus.DokBackup Then
                            DocPath = clsStandarddialoge.DirBox("Bitte wählen Sie den Zielort der Datensicherung")
                        Else
                            DocPath = clsStandarddialoge.DirBox("Bitte wählen Sie die Quelle des Dokumentenverzeichnisses")
                        End If

                        If Len(DocPath) > 0 Then
                            If DocPath <> mSpeicherort Then
                                mSpeicherort = DocPath
                                .Data(3).Result = mSpeicherort
                            End If
                        End If
                    End If
            End Select
        End With
    End Sub

    Private Sub Assi_AssLoadPage(Page As Integer, ByRef Titel As String, ByRef Hilfe As String) Handles Assi.AssLoadPage
        Dim Text As String
        Dim FreeSpace As String
        With Assi
            Select Case Page
                Case 1
                    ' Modus auswählen
                    .Elemente = 2
                    Titel = "Modus auswählen"
                    .MainTitle = "Modus"
                    .MainTitleBackcolor = Color.White
                    .MainTitleForecolor = Color.Black
                    .Symbol = wsIcons.eIcons.ANWENDERSTAMM
                    With .Data(1)
                        Text = "Dieser Assistent kann Ihr Dokumentenverzeichnis" & vbCrLf & "sichern und auch zurückspeichern!" & vbCrLf & vbCrLf & "Bitte wählen Sie hier die gewünschte Option aus."
                        .TypeOfControl = assControlType.eLabel
                        .IconID = wsIcons.eIcons.SAFE
                        .Caption = Text
                    End With
                    With .Data(2)
                        .TypeOfControl = assControlType.eOptionButton
                        .Caption = "&1. Dokumentenverzeichnis sichern@" & "Sichert Ihr Dokumentenverzeichnis auf einem wählbaren Speichermedium|" & "&2. Dokumentenverzeichnis zurückspeichern@" & "Kopiert ein Dokumentenverzeichnis von einem wählbaren Sicherungsmedium " & "in den aktuellen Datenbestand"
                        .Result = CStr(CInt(mModus))
                    End With

                Case 2
                    .Elemente = 3
                    With .Data(1)
                        .TypeOfControl = assControlType.eLabel
                        If mModus = eDokModus.DokBackup Then
                            Titel = "Wählen Sie einen Speicherort"
                            .IconID = wsIcons.eIcons.SAFE
                            Text = "Das Doku-Verzeichnis enthält eine unbestimmte Datenmenge," & vbCrLf & "die Sicherung benötigt u.U. viel Zeit." & vbCrLf & vbCrLf
                            Text &= "Ablauf:" & vbCrLf & "1. Berechnung der Datenmenge" & vbCrLf
                            Text &= "2. Ermittlung freier Speicher im Doku-Verzeichnis" & vbCrLf
                            Text &= "3. Ermittlung freier Speicher am Speicherort" & vbCrLf
                            Text &= "4. Speichern der ZIP-Datei im Doku-Verzeichnis" & vbCrLf
                            Text &= "5. Verschieben der fertigen Sicherung zum Speicherort"
                        Else
                            Titel = "Wählen Sie ein Sicherungsmedium"
                            .IconID = wsIcons.eIcons.SAFE
                            Text = "Wenn Sie ein Dokumentenverzeichnis von einer Sicherung wiederherstellen" & vbCrLf & "wollen, werden alle Dateien vom Sicherungsmedium in das Dokumenten-" & vbCrLf
                            Text &= "verzeichnis des aktuellen Datenbereichs kopiert!" & vbCrLf & "Dabei werden die in der Sicherung nicht vorhandenen Dateien im" & vbCrLf
                            Text &= "Dokumentenverzeichnis des aktuellen Datenbereiches NICHT gelöscht! " & vbCrLf & vbCrLf
                            Text &= "Wählen Sie nun bitte das Sicherungsmedium, von dem die Rück-" & vbCrLf
                            Text &= "speicherung erfolgen soll aus."
                        End If

                        .Caption = Text
                    End With
                    With .Data(2)
                        If mModus = eDokModus.DokBackup Then
                            .Hilfe = "Wählen Sie einen Speicherort und klicken Sie auf ""Weiter""."
                            .Caption = "Spei&cherort"
                            .TooltipText = "Wählen Sie einen Speicherort für das Dokumentenverzeichnis aus"
                        Else
                            .Hilfe = "Wählen Sie eine Quelle und klicken Sie auf ""Weiter""."
                            .Caption = "Si&cherung"
                            .TooltipText = "Wählen Sie das Sicherungmedium aus, auf welchem das Dokumentenverzeichnis gespeichert ist."
                        End If

                        .TypeOfControl = assControlType.eCommandButton
                    End With
                    With .Data(3)
                        .FirstControl = True
                        .TypeOfControl = assControlType.eEditField
                        .Extensions = "@630"
                        If mModus = eDokModus.DokBackup Then
                            .Caption = "Speicher&ort"
                        Else
                            .Caption = "Sicherung:"
                        End If
                        .Result = mSpeicherort
                    End With

                Case 3
                    .Elemente = 2
                    If mModus = eDokModus.DokBackup Then
                        Titel = "Erstellen der Sicherung"
                        Text = "Wenn Sie nun auf den Button ""Fertigstellen"" klicken, wird das" & vbCrLf
                        Text &= "Doku-Verzeichnis gezippt. Anschließend wird es auf den gewählten" & vbCrLf
                        Text &= "Speicherort verschoben." & vbCrLf & vbCrLf
                        Text &= "Dieser Vorgang wird eine gewisse Zeit in Anspruch nehmen," & vbCrLf & "bitte haben Sie Geduld und unterbrechen ihn nicht."

                        ' Platzbedarf anzeigen
                        On Error Resume Next
                        FreeSpace = clsRtm.WSStr(mNeededSpace / 1024 / 1024 / 1024, clsCommon.Curr_Digits, True, False)
                        On Error GoTo 0

                        If Len(FreeSpace) > 0 Then

                            Text &= vbCrLf & vbCrLf & "Zu sichernde Datenmenge: etwa " & FreeSpace & " GByte" & vbCrLf
                            Text &= "Freier Speicher Doku-Verzeichnis etwa: " & clsRtm.WSStr(mFreeSpaceHD / 1024 / 1024 / 1024, clsCommon.Curr_Digits, True, False) & " GByte" & vbCrLf
                            Text &= "Freier Speicher am Speicherort etwa: " & clsRtm.WSStr(mFreeSpaceTarget / 1024 / 1024 / 1024, clsCommon.Curr_Digits, True, False) & " GByte"
                        End If
                    Else
                        ' Zurückspeichern
                        Titel = "Rückspeicherung der Dateien"
                        Text = "Unten sehen Sie die bei der Sicherung gefundenen Informationen zum" & vbCrLf
                        Text &= "gespeicherten Dokumentenverzeichnis." & vbCrLf & vbCrLf
                        Text &= "Wenn Sie nun auf den Button ""Fertigstellen"" klicken, werden die" & vbCrLf
                        Text &= "Daten übertragen." & vbCrLf & vbCrLf
                        Text &= "Bitte beachten Sie, dass der Vorgang u.U." & vbCrLf
                        Text &= "geraume Zeit in Anspruch nehmen kann" & vbCrLf & "und unterbrechen Sie den Kopiervorgang bitte nicht!"
                    End If

                    With .Data(1)
                        .TypeOfControl = assControlType.eLabel
                        .IconID = wsIcons.eIcons.SAFE
                        .Caption = Text
                    End With
                    With .Data(2)
                        If mModus = eDokModus.DokRestore Then
                            .TypeOfControl = assControlType.eRTFLabel
                            .FirstControl = True
                            .Locked = True
                            .Hilfe = "Folgende Informationen zur Sicherung wurden gefunden:"
                            .UseHeight = -1
                            .Result = mRestoreInfo
                        End If
                    End With
            End Select
        End With
    End Sub

    Private Sub Assi_AssReady() Handles Assi.AssReady
        clsRtm.RegSchreiben(clsRtm.HKeys.HKEY_CURRENT_USER, REGKEY, "Modus", CStr(CInt(mModus)))
        If mModus = eDokModus.DokBackup Then
            clsRtm.RegSchreiben(clsRtm.HKeys.HKEY_CURRENT_USER, REGKEY, "SpeicherortBackup", clsRtm.PathName(mSpeicherort))
        Else
            clsRtm.RegSchreiben(clsRtm.HKeys.HKEY_CURRENT_USER, REGKEY, "SpeicherortRestore", mSpeicherort)
        End If

        DoTheJob()
    End Sub

    Private Sub Assi_AssSaveResults(Page As Integer) Handles Assi.AssSaveResults
        With Assi
            Select Case Page
                Case 1
                    mModus = CType(CInt(.Data(2).Result), eDokModus)
                    If mModus = eDokModus.DokBackup Then
                        .MainTitle = FRMCAPTIONBACKUP
                        .MainTitleBackcolor = Color.Green
                        .MainTitleForecolor = Color.Black
                    Else
                        .MainTitle = FRMCAPTIONRESTORE
                        .MainTitleBackcolor = Color.Red
                        .MainTitleForecolor = Color.White
                    End If

                Case 2

                Case 3

            End Select
        End With
    End Sub

    Private Sub clsDokuSicherung_DisposeWS(sender As Object, ByRef Cancel As Boolean) Handles MyBase.DisposeWS
        If mInfo IsNot Nothing Then mInfo.Dispose()
        mInfo = Nothing
        If Assi IsNot Nothing Then Assi.Dispose()
        Assi = Nothing
    End Sub

    Private Sub mZip_Error(Filename As String, Meldung As String) Handles mZip.Error
        clsRtm.WSMsgBox("Fehler beim zippen von """ & Filename & """" & vbCrLf & "Meldung: " & Meldung, "Hinweis", WSMsgBoxButtons.OKOnly, TDStandardIcon.Information, Nothing)
    End Sub

    Private Sub mZip_Progress(AnzahlDateien As Integer, Counter As Integer, Prozent As String, FileName As String) Handles mZip.Progress
        If mNumberOfFiles = 0 Then mNumberOfFiles = AnzahlDateien
        If mInfo IsNot Nothing Then mInfo.InfoText = "Es sind " & Prozent & "  Prozent erledigt..."
    End Sub
End Class
