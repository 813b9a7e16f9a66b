' Runs the data backup and restore wizard. Go picks the mode from the program ID and opens a
' frmWSAssistent, and from then on the wizard's events (initialize, load page, validate, save
' results, control click, ready, terminate) drive all further work through the shared fields of
' this instance. A backup packs every folder of App_DataDir that holds files into Backup.zip in a
' user-chosen folder and writes Backup.dir, Sicher.tim and a copy of the licence file beside it. A
' restore checks such a folder, compares licence data via CheckUser, reads Sicher.tim via
' CheckDate and unzips the archive back into App_DataDir. Choosing the mode closes the program's
' other windows and widens the wizard to five steps, and AssTerminate starts the desktop again and
' can restart the program.
Option Explicit On

Imports System.Drawing
Imports System.IO
Imports Workshop.WSHelper
Imports Workshop.WSRtmNet
Imports Workshop.WSRtmNet.clsRtm
Imports Workshop.WSRtmNet.clsCommon
Imports Workshop.WSRtmNet.WSStart
Imports Workshop.WSRtmNet.clsStandarddialoge
Imports Workshop.WSRtmNet.Declarations
Imports Workshop.WSRtmNet.Plugins
Imports Workshop.GVDaten
Imports Workshop.GVDaten.Allgemein

''' <summary>
''' One instance carries one wizard run. Its fields pass the chosen mode, paths, step results and
''' error texts from one event handler to the next, so the handlers rely on the page order: mode
''' page, hint page, location or source page, pack or unpack page, result page.
''' </summary>
Public Class clsDatensicherung
    Inherits WSClass
    Implements iWSVB6UseablePlugin

#Region "Definitionen"
    ''' <summary>
    ''' Registry subkey under PROG_ID for this wizard's settings in HKEY_CURRENT_USER. The values
    ''' BackupDrive, SaveRegistry, SaveDok and UserBackupPath are read from it, and SaveRegistry and
    ''' UserBackupPath are also written here.
    ''' </summary>
    Private ReadOnly REGKEY As String = PROG_ID & "\Datensicherung"
    ''' <summary>
    ''' Smallest free space in bytes that the backup target must offer: 102400 = 100 * 1024,
    ''' matching the "100 KB" in the validation message. The check only refuses a nearly full drive;
    ''' it does not compare against the size the archive will reach.
    ''' </summary>
    Private Const MINIMAL_SPACE As Integer = 102400
    ''' <summary>
    ''' Bit flags for Backup, each tested with And, so a caller could combine them: smPack Or
    ''' smInspect = 3 would pack and then inspect in one call. The wizard calls the two steps
    ''' separately so that inspection runs only after a successful pack.
    ''' </summary>
    Private Enum SicherungMode
        smPack = 1
        smInspect = 2
        smBackup = 4
    End Enum

    ''' <summary>
    ''' There is a single method; every page and step branches on mMethode, which AssInitialize sets
    ''' to smUser.
    ''' </summary>
    Private Enum SicherungMethode
        smUser = 1
    End Enum

    ''' <summary>
    ''' Mode of the run, fixed by Go from the program ID or chosen on the mode page. The numbers
    ''' double as the option values on that page, so option 1 means backup and option 2 restore.
    ''' </summary>
    Private Enum DatensicherungMode
        dmSicherung = 1
        dmRueckspeicherung = 2
    End Enum

    ''' <summary>
    ''' Steps of Restore; only rmUnpack does any work there, and rmRestore just returns True.
    ''' </summary>
    Private Enum RueckspeicherungMode
        rmUnpack = 1
        rmRestore = 2
    End Enum

    ''' <summary>
    ''' Page numbers and per-page control indices share one enum. Backup and restore pages sit at
    ''' the same positions, so names of the two flows share values: apgSpeicherort and apgQuelle are
    ''' both 3, apgEinpacken and apgAuspacken both 4. Control indices count from 1 within each page,
    ''' which is why ctEingabeSpeicherort and ctEingabeQuelle are both 4 and can stand in for each
    ''' other.
    ''' </summary>
    Private Enum eAssi
        apgModus = 1
        apgHinweis = 2
        apgSpeicherort = 3
        apgQuelle = 3
        apgEinpacken = 4
        apgAuspacken = 4
        apgFertig = 5
        apgFertigWechseldatentraeger = 6

        ''' <summary>
        ''' Controls of the mode page: the info label is element 1 and the backup/restore option
        ''' group is element 2.
        ''' </summary>
        ctInfoModus = 1
        ctOptionModus = 2

        ctInfoHinweis = 1
        ctDokuSicherungHinweis = 2

        ''' <summary>
        ''' Index of the registry option group on the restore hint page; it shares 2 with the
        ''' document checkbox of the backup hint page.
        ''' </summary>
        ctOptionRueckspeicherung = 2

        ''' <summary>
        ''' Controls of the backup location page as AssLoadPage builds them: label 1, browse button
        ''' 2, second label 3, path field 4. ctLWAuswahlSpeicherort carries 2 as well.
        ''' </summary>
        ctInfoSpeicherort = 1
        ctBtnSpeicherort = 2
        ctInfo2Speicherort = 3
        ctEingabeSpeicherort = 4
        ctLWAuswahlSpeicherort = 2


        ctInfoEinpacken = 1

        ctInfoFertig = 1
        ctListFertig = 2

        ''' <summary>
        ''' Controls of the restore source page, laid out like the location page. ctComboQuelle and
        ''' ctBtnQuelle both name slot 2, and AssControlClick answers to it as the browse button.
        ''' </summary>
        ctInfoQuelle = 1
        ctComboQuelle = 2
        ctBtnQuelle = 2
        ctInfo2Quelle = 3
        ctEingabeQuelle = 4

        ctInfoAuspacken = 1

    End Enum

    ''' <summary>
    ''' Whether the user settings saved with a backup survive a restore. The value is stored as
    ''' SaveRegistry, and AssTerminate deletes the .Reg files when it is rDontSaveRegistry.
    ''' </summary>
    Private Enum eRegSaveMode
        rSaveRegistry = 1
        rDontSaveRegistry = 2
    End Enum

#End Region


#Region "Deklarationen"
    ''' <summary>
    ''' Zip component whose Error event feeds mMissingFiles. When New cannot create it, it stays
    ''' Nothing and the instance reports itself as not ready.
    ''' </summary>
    Private WithEvents mZipTool As Zip 'CConvert2Zip
    ''' <summary>
    ''' Wizard form created in Go. All user steps arrive as its events below, and its DisposeWS
    ''' disposes this instance as well.
    ''' </summary>
    Private WithEvents mAssistant As frmWSAssistent
    Private mHelpID As Integer
    ''' <summary>
    ''' File system object used for the folder walk, file sizes and free space on drives. New
    ''' creates it together with setting mReady.
    ''' </summary>
    Private ReadOnly mFileSystem As Scripting.FileSystemObject
    ''' <summary>
    ''' True only when the zip component could be created; CheckRequirements, Ready, Sichern and
    ''' RueckSpeichern all go by it.
    ''' </summary>
    Private ReadOnly mReady As Boolean
    Private mMethode As SicherungMethode
    Private ReadOnly mTempDir As String
    ''' <summary>
    ''' Source folder shown on the restore source page. It is preset from UserBackupPath on the
    ''' restore hint page and replaced by the browse dialog.
    ''' </summary>
    Private mSource As String
    Private ReadOnly mDestination As String
    ''' <summary>
    ''' Working folder of the run. For a backup it is the target folder from the location page or
    ''' the browse dialog; for a restore it is the source taken on the source page. Backup, Restore,
    ''' CheckUser and CheckDate all build their file paths from it.
    ''' </summary>
    Private mTemp As String
    Private ReadOnly mKill As Boolean
    ''' <summary>
    ''' Free bytes on the target drive, read after the location page; it is 0 when the drive could
    ''' not be queried.
    ''' </summary>
    Private mFree As Long
    ''' <summary>
    ''' Byte size of Backup.zip, set by the inspect step; the result page shows it rounded up to
    ''' whole megabytes.
    ''' </summary>
    Private mSize As Long
    Private mDate As String
    Private mTime As String
    ''' <summary>
    ''' True when Sicher.tim delivered a non-empty date, which lets the unpack page say when the
    ''' backup was made.
    ''' </summary>
    Private mValidDate As Boolean
    ''' <summary>
    ''' False when CheckUser returned 1, meaning the backup's licence record differs from the local
    ''' one; the unpack page then adds a warning.
    ''' </summary>
    Private mValidUser As Boolean
    Private mIdent As String
    Private mVersion As String
    ''' <summary>
    ''' Outcome of the latest step: pack and inspect for a backup, or user check and then unpack for
    ''' a restore. The result pages pick their success or failure text by it.
    ''' </summary>
    Private mResult As Boolean
    ''' <summary>
    ''' Name of the step being run, or text of the last error. Error handlers extend it with the
    ''' system message, and the result pages show it.
    ''' </summary>
    Private mLastMessage As String
    Private mMode As DatensicherungMode
    ''' <summary>
    ''' Number of lines in Backup.dir, that is, the number of packed folders; it is set by the
    ''' inspect step.
    ''' </summary>
    Private mFiles As Integer
    Private ReadOnly mVolumes As Integer
    ''' <summary>
    ''' Holds one "file: message" entry per zip tool error or missing backup file. It is erased
    ''' before each pack or unpack. A bound array turns the inspect result into failure and switches
    ''' the restore result page to its warning form with a list.
    ''' </summary>
    Private mMissingFiles() As String
    ''' <summary>
    ''' Loaded from the BackupDrive registry value in AssInitialize.
    ''' </summary>
    Private mDriveIndex As Integer
    ''' <summary>
    ''' Progress dialog shown by ShowInfo and removed by CloseInfo; a new one simply replaces the
    ''' reference.
    ''' </summary>
    Private mInfo As clsProgress
    ''' <summary>
    ''' Set while a restore result page is built after the unpack step succeeded. AssTerminate uses
    ''' it once to restart the program.
    ''' </summary>
    Private DoRestart As Boolean
    Private mSaveRegistry As eRegSaveMode
    ''' <summary>
    ''' Date and time of the last backup, taken from items 1 and 2 of Allgemein.Sicherung in Go and
    ''' shown on both hint pages.
    ''' </summary>
    Private SicherungDatum As String
    Private SicherungZeit As String
    ''' <summary>
    ''' State of the checkbox for also backing up documents, preset from SaveDok in Sichern and read
    ''' back on the hint page.
    ''' </summary>
    Private mSaveDok As Boolean
    Private mBreak As Boolean
    ''' <summary>
    ''' True when the program ID fixes the mode. The mode page then marks only the matching option,
    ''' and AssSaveResults keeps mMode as Go set it.
    ''' </summary>
    Private mNoChoosing As Boolean
    Private ReadOnly mCounterTooLongNames As Integer
    Private mTooLongNames() As String
#End Region


#Region "Constructor und Finalize/Dispose"
    Private Sub clsDatensicherung_DisposeWS() Handles MyBase.DisposeWS

    End Sub

    ''' <summary>
    ''' The menu entry of the backup is set up by Start_Extras.
    ''' </summary>
    Public Sub GUI_Init(ByRef Args As Dictionary(Of String, Object), Optional ByVal GUIInitType As Integer = 0) Implements iWSPlugin.GUI_Init
    End Sub

    ''' <summary>
    ''' The three program IDs that Go knows each get a new backup wizard.
    ''' </summary>
    Public Function GetMenuComponent(ByVal ProgItem As ProgItem, ByVal Args As Dictionary(Of String, Object)) As iWSComponent Implements iWSPlugin.GetMenuComponent
        Select Case ProgItem.ID
            Case 99021, 99010, 99011
                Return New clsDatensicherung
        End Select
        Return Nothing
    End Function

    ''' <summary>
    ''' The backup needs the zip tool (see New).
    ''' </summary>
    Public Function CheckRequirements() As Boolean Implements iWSPlugin.CheckRequirements
        Return mReady
    End Function

    Public Sub New()
        MyBase.New()

        ' Errors from creating Zip are swallowed here, so a missing component leaves mZipTool as
        ' Nothing instead of throwing out of the constructor. Error handling is switched back on
        ' right after.
        On Error Resume Next
        mZipTool = New Zip

        On Error GoTo 0
        ' mTempDir, the file system object and mReady are set only when the zip tool exists. An
        ' instance without it answers False from CheckRequirements and Ready.
        If Not mZipTool Is Nothing Then
            mTempDir = MakePath(RuntimeDataDir, "Backup")
            mFileSystem = New Scripting.FileSystemObject
            mReady = True
            mBreak = False
        End If
    End Sub

    ''' <summary>
    ''' Starts a wizard run: reads the last backup time, fixes mode and choice from the program ID
    ''' and opens the wizard, whose events take over from here. It returns OK without waiting for
    ''' the wizard's outcome.
    ''' </summary>
    Public Overrides Function Go(ByVal GoParams As GoParams) As System.Windows.Forms.DialogResult

        MyBase.Go(GoParams)

        ' Items 1 and 2 hold the date and time that a successful backup stores in AssSaveResults.
        ' An empty date later leaves out the sentence about the last backup.
        SicherungDatum = Allgemein.Sicherung.Item(1)
        SicherungZeit = Allgemein.Sicherung.Item(2)

        ' 99021 lets the user choose, 99010 fixes backup and 99011 fixes restore. Any other ID
        ' leaves mMode at 0 and mNoChoosing False, so the mode page gets 0 as its preset.
        Select Case GoParams.ProgID.ID
            Case 99021
                mNoChoosing = False
                mMode = DatensicherungMode.dmSicherung
            Case 99010
                mNoChoosing = True
                mMode = DatensicherungMode.dmSicherung
            Case 99011
                mNoChoosing = True
                mMode = DatensicherungMode.dmRueckspeicherung
        End Select


        ' The program ID also serves as help context for the first two pages; Sichern and
        ' RueckSpeichern later switch it to 99010 or 99011.
        mHelpID = GoParams.ProgID.ID

        'Mit Assistenten aufbauen:
        mAssistant = New frmWSAssistent
        With mAssistant
            .Owner = Me

            .RegistryName = "AssDatensicherung"
            .FormCaption = "Auswahl des Modus"

            ' Not a window of the main window: Sichern and RueckSpeichern close all of those (75).
            .Go(New GoParams(GoParams.ProgID, GoParams.Args, MDITypes.NoMDICHild, Me, GoParams.Icon, Nothing))
        End With

        Return System.Windows.Forms.DialogResult.OK
    End Function

    ''' <summary>
    ''' Gives the same value as CheckRequirements to callers that hold the instance.
    ''' </summary>
    Public ReadOnly Property Ready() As Boolean
        Get
            Return mReady
        End Get
    End Property


    ''' <summary>
    ''' Shows a marquee progress dialog with Text while a long step runs. It overwrites mInfo
    ''' without closing an earlier dialog, so every call must be paired with CloseInfo.
    ''' </summary>
    Private Sub ShowInfo(ByVal Text As String)

        'Balken einblenden, um dem Benutzer mitzuteilen,
        'dass etwas gemacht wird:
        mInfo = New clsProgress
        With mInfo
            .InfoText = Text

            .Go(Nothing, clsProgress.ProgressDialogTyp.ProgressBarMarquee, Nothing, Text)
        End With

    End Sub

#End Region


#Region "Sonstiges"
    ''' <summary>
    ''' Disposes the progress dialog, if there is one, and resets the mouse pointer, undoing both
    ''' ShowInfo and ChangeMouse(True). Since mInfo is cleared, a second call only resets the mouse.
    ''' </summary>
    Private Sub CloseInfo()

        'Balken entfernen:
        If Not mInfo Is Nothing Then
            mInfo.Dispose()
            mInfo = Nothing
        End If

        ChangeMouse(False)

    End Sub

    ''' <summary>
    ''' Decides whether the backup in mTemp belongs to the local user. It compares the first
    ''' 512-character record of AWTab.tab in App_DataDir with that of Anwend.sik in the backup. It
    ''' returns 0 on a match, when Anwend.sik is missing, or when the user name is empty or equals
    ''' one fixed name; 1 when the records differ; -1 when reading fails, with mLastMessage set.
    ''' </summary>
    Private Function CheckUser() As Integer 'Ergebnis: -1=Fehler, 0=User ok, 1=kein User

        Dim strUserFile As String = String.Empty
        Dim fFile As FileStream
        Dim rvar As Integer = 1

        Dim kiste As String
        Dim strRet As String

        ' The result starts at 1, so an existing Anwend.sik whose record differs ends as 1 without
        ' any further assignment.
        CheckUser = rvar

        ' With smUser, the only method, the user file is looked for in mTemp; any other method
        ' would search an empty path.
        Select Case mMethode
            Case SicherungMethode.smUser
                strUserFile = mTemp
        End Select

        ' Both a fixed user name and an empty name skip the comparison and count as a match.
        If Allgemein.Anwender.Name <> "WALTHER PFIFFIG" And Len(Allgemein.Anwender.Name) <> 0 Then
            If Exist(MakePath(strUserFile, "Anwend.sik")) Then
                On Error GoTo FEHLER
                fFile = DB_Open(MakePath(App_DataDir, "AWTab.tab"), FileModes.FILEMODE_RO, True)
                ' Both buffers are filled with 512 spaces before reading, so WS_Get reads records
                ' of the same length and StrComp compares them whole.
                strRet = Space(512)
                WS_Get(fFile, 1, strRet)
                WS_Close(fFile)

                fFile = DB_Open(MakePath(strUserFile, "Anwend.sik"), FileModes.FILEMODE_RO, True)
                kiste = Space(512)
                WS_Get(fFile, 1, kiste)
                WS_Close(fFile)
                On Error GoTo 0

                If StrComp(strRet, kiste) = 0 Then
                    CheckUser = 0
                End If
            Else
                CheckUser = 0
            End If
        Else
            CheckUser = 0
        End If

        Exit Function
' Reached from an error in either open or read. The message names the file of fFile, which is the
' last file opened.
FEHLER:
        rvar = -1
        mLastMessage = "Vorgang: Einlesen von " & fFile.Name & vbCr & ErrorMessage(Err) & " in " & Err.Source & ":Zeile hier einfügen"
        Return rvar
    End Function

    ''' <summary>
    ''' Reads the backup's date, time, PROG_ID value and program version from Sicher.tim in mTemp,
    ''' the four items Backup writes. Only a non-empty date sets mValidDate.
    ''' </summary>
    Private Sub CheckDate()

        Dim strUserFile As String = mTemp

        Using dsTimeTab As New DatenSeq(MakePath(strUserFile, "Sicher.tim"), 4)
            mDate = dsTimeTab.Item(1)
            mTime = dsTimeTab.Item(2)
            mIdent = dsTimeTab.Item(3)
            mVersion = dsTimeTab.Item(4)

            mValidDate = Len(mDate) > 0
        End Using
    End Sub


    ''' <summary>
    ''' Appends the paths of all subfolders below Directory that hold files. It skips,
    ''' case-insensitively and at any depth, every folder whose name equals an exclude mask, and
    ''' does not enter such a folder either. Each level first lists its direct children and then
    ''' descends into them: for Data\A\X and Data\B, all holding files, the order is A, B, X.
    ''' Folders without files are not listed but are still searched.
    ''' </summary>
    Private Sub GetSubDirs(ByRef Directory As Scripting.Folder, ByRef ExcludeMasks() As String, ByRef Directories() As String)

        Dim counter As Integer

        ' counter is the last used index, or -1 for an unbound array, so new entries follow
        ' whatever earlier calls and sibling recursions already added.
        If IsBound(Directories) Then
            counter = UBound(Directories)
        Else
            counter = -1
        End If

        If Directory.SubFolders.Count > 0 Then
            ' The array is first grown by the number of children, the most this level can add, and
            ' trimmed after the loop.
            ReDim Preserve Directories(counter + Directory.SubFolders.Count)

            Dim i As Integer
            Dim SubFolder As Scripting.Folder
            Dim bExclude As Boolean

            For Each SubFolder In Directory.SubFolders
                'Exclude-Mask?
                bExclude = False
                If IsBound(ExcludeMasks) Then
                    For i = 0 To UBound(ExcludeMasks)
                        If StrComp(UCase(SubFolder.Name), UCase(ExcludeMasks(i))) = 0 Then
                            bExclude = True
                        End If
                    Next
                End If

                If Not bExclude Then
                    'nein, also in Array packen (aber nur, wenn Dateien vorhanden sind):
                    If SubFolder.Files.Count > 0 Then
                        counter = counter + 1
                        Directories(counter) = SubFolder.Path
                    End If
                End If
            Next

            'Uberflüssigen Speicherplatz im Array freigeben
            If counter < UBound(Directories) Then
                ' Drops the slots left by excluded or empty children, so later calls and UBound
                ' see only filled entries.
                ReDim Preserve Directories(counter)
            End If

            ' A second pass over the same children, with the same exclude test, does the
            ' recursion. Running it after the first pass keeps each level's folders together in
            ' the array.
            For Each SubFolder In Directory.SubFolders
                'Exclude-Mask?
                bExclude = False
                If IsBound(ExcludeMasks) Then
                    For i = 0 To UBound(ExcludeMasks)
                        If StrComp(UCase(SubFolder.Name), UCase(ExcludeMasks(i))) = 0 Then
                            bExclude = True
                        End If
                    Next
                End If

                If Not bExclude Then
                    GetSubDirs(SubFolder, ExcludeMasks, Directories)
                End If
            Next
        End If

    End Sub

    ''' <summary>
    ''' Builds the list of folders to pack: each root that holds files, followed by its subfolders
    ''' from GetSubDirs. It returns Nothing when Roots is unbound.
    ''' </summary>
    Private Function GetAllDirs(ByRef Roots() As String, ByRef ExcludeMasks() As String) As String()

        Dim result() As String = Nothing

        Dim RootFolder As Scripting.Folder
        Dim i As Integer
        Dim counter As Integer
        Dim bOnlyRoot As Boolean

        If Not IsBound(Roots) Then
            Exit Function
        End If


        ' A mask of "." leaves the roots themselves out of the list while their subfolders are
        ' still collected; the other masks keep applying below.
        If IsBound(ExcludeMasks) Then
            For i = 0 To UBound(ExcludeMasks)
                If StrComp(".", ExcludeMasks(i)) = 0 Then
                    bOnlyRoot = True
                    Exit For
                End If
            Next
        End If


        For i = 0 To UBound(Roots)
            ' A root that cannot be opened leaves RootFolder as Nothing and is skipped without an
            ' error. The reset to Nothing before each lookup keeps the previous root from being
            ' used again.
            On Error Resume Next

            RootFolder = Nothing
            RootFolder = mFileSystem.GetFolder(Roots(i))

            On Error GoTo 0

            If Not bOnlyRoot Then
                If Not RootFolder Is Nothing Then
                    If RootFolder.Files.Count > 0 Then
                        If IsBound(result) Then
                            counter = UBound(result)
                        Else
                            counter = -1
                        End If
                        ReDim Preserve result(counter + 1)
                        result(counter + 1) = RootFolder.Path
                    End If
                End If
            End If


            If Not RootFolder Is Nothing Then
                GetSubDirs(mFileSystem.GetFolder(Roots(i)), ExcludeMasks, result)
            End If

        Next

        Return result

    End Function

    ''' <summary>
    ''' smPack packs every folder of App_DataDir that holds files (without the document folder Dok
    ''' and the document backup's ZIP folder) into Backup.zip in mTemp, lists the folders in
    ''' Backup.dir, keeps the licence file as Anwend.sik for CheckUser and writes Sicher.tim for
    ''' CheckDate. smInspect checks these files and sets mFiles and mSize. Returns False when the
    ''' access check on mTemp fails or a step fails; the reason is in mLastMessage. The target
    ''' folder is created first if it does not exist.
    ''' </summary>
    Private Function Backup(ByVal Mode As SicherungMode) As Boolean
        Dim result As Boolean
        Dim tmp As String
        ' Only App_DataDir is packed. The masks exclude folders named Dok or ZIP at any depth,
        ' case-insensitively, through GetSubDirs.
        Dim Roots() As String = {App_DataDir}
        Dim Excludes() As String = {"Dok", "ZIP"}
        Dim Dirs() As String
        Dim i As Integer

        If Not Directory.Exists(mTemp) Then
            Directory.CreateDirectory(MakePath(mTemp))
        End If

        ' Without the rights tested here, the user gets a message box and the function returns
        ' False, with result still at its default and mLastMessage unchanged.
        If Not CheckFileAccess(mTemp, CType(-1073741789, AccessRights)) Then
            WSMsgBox("Die Sicherung kann nicht durchgeführt werden, weil im Verzeichnis """ & mTemp & """ nicht die notwendigen Zugriffsrechte bestehen.", "Datensicherung")
            Return result
        End If

        result = True

        ' Packing starts by deleting the previous Backup files, Anwend.sik and Sicher.tim, so
        ' stale files from an earlier run cannot pass the inspect step after a failed pack.
        If (Mode And SicherungMode.smPack) = SicherungMode.smPack Then
            Select Case mMethode
                Case SicherungMethode.smUser
                    ' Errors while deleting, for example for files that do not exist yet, are
                    ' ignored; from the next line on, errors go to Fehler.
                    On Error Resume Next
                    tmp = MakePath(mTemp, "Backup.*")
                    SecureKill(tmp)
                    SecureKill(MakePath(mTemp, "Anwend.sik"))
                    SecureKill(MakePath(mTemp, "Sicher.tim"))
                    On Error GoTo Fehler

                    ' Each step first stores its name in mLastMessage, so the handler at Fehler
                    ' can say which step failed.
                    mLastMessage = "Ermitteln der Verzeichnisse"
                    ' If no folder qualifies, Dirs is Nothing and UBound below raises an error,
                    ' which ends in Fehler.
                    Dirs = GetAllDirs(Roots, Excludes)
                    mZipTool.Init(MakePath(mTemp, "Backup.zip"), Nothing)
                    For i = 0 To UBound(Dirs)
                        ' Folder names in the archive and in Backup.dir are relative to App_DataDir.
                        Dirs(i) = Mid(Dirs(i), Len(mFileSystem.GetFolder(App_DataDir).Path) + 2)
                        For Each Datei As Scripting.File In mFileSystem.GetFolder(MakePath(App_DataDir, Dirs(i))).Files
                            mZipTool.AddFile(Datei.Path, Dirs(i))
                        Next
                    Next
                    mLastMessage = "Einpacken der Dateien"
                    ' The archive is written only at Save, after all files have been added. Files
                    ' the zip tool cannot handle arrive through mZipTool_Error and end up in
                    ' mMissingFiles.
                    mZipTool.Save()
                    ' Backup.dir holds one relative folder per line. Restore validation requires
                    ' this file, and the inspect step counts its lines.
                    File.WriteAllLines(MakePath(mTemp, "Backup.dir"), Dirs)

                    mLastMessage = "Schreiben der Sicherungsinformationen"
                    ' The licence file is copied only if it exists; without it, CheckUser later
                    ' treats the backup as matching.
                    If Exist(MakePath(App_DataDir, LIZENZDATEI)) Then FileCopy(MakePath(App_DataDir, LIZENZDATEI), MakePath(mTemp, "Anwend.sik"))
                    ' The same four values that AssSaveResults stores in Allgemein.Sicherung are
                    ' written to Sicher.tim for CheckDate.
                    Using dsTimeTab As New DatenSeq(MakePath(mTemp, "Sicher.tim"), 4)
                        dsTimeTab.Item(1) = DA8
                        dsTimeTab.Item(2) = TI_
                        dsTimeTab.Item(3) = PROG_ID
                        dsTimeTab.Item(4) = ProgrammVersion()
                        dsTimeTab.Commit()
                    End Using
                    On Error GoTo 0
            End Select
        End If

        ' Inspection reports each missing required file through mZipTool_Error, so it joins the
        ' pack errors in mMissingFiles, and any entry there makes the backup fail.
        If (Mode And SicherungMode.smInspect) = SicherungMode.smInspect Then
            For Each tmp In {"Backup.zip", "Backup.dir", "Sicher.tim"}
                If Not Exist(MakePath(mTemp, tmp)) Then mZipTool_Error(MakePath(mTemp, tmp), "Die Datei fehlt.")
            Next
            If IsBound(mMissingFiles) Then
                result = False
                mLastMessage = "Nicht alle Dateien wurden gesichert."
            Else
                ' Size and folder count are read only when nothing is missing, so both files were
                ' just found to exist.
                mSize = mFileSystem.GetFile(MakePath(mTemp, "Backup.zip")).Size
                mFiles = File.ReadAllLines(MakePath(mTemp, "Backup.dir")).Length
            End If
        End If

        Backup = result

        Exit Function
' The message combines mDestination, mTemp, the failed step from mLastMessage, the system error
' and Erl(); result stays False.
Fehler:
        result = False

        mLastMessage = "Beim Einpacken der Daten für die Sicherung nach " & mDestination & " ist in " & mTemp & " ein Fehler aufgetreten." & vbCrLf & vbCrLf &
                       "Vorgang: " & mLastMessage & vbCr & ErrorMessage(Err) & " in Zeile " & Erl()
    End Function

    ''' <summary>
    ''' rmUnpack unpacks Backup.zip from mTemp into App_DataDir; files there are overwritten, other
    ''' files stay. A file that cannot be written is listed in mMissingFiles. Returns False when the
    ''' backup cannot be read; the reason is in mLastMessage.
    ''' </summary>
    Private Function Restore(ByVal Mode As RueckspeicherungMode) As Boolean
        ' Any error, from opening the archive through unzipping, ends in Fehler with the archive
        ' path in mLastMessage.
        On Error GoTo Fehler
        If Mode = RueckspeicherungMode.rmUnpack Then
            mZipTool.Init(MakePath(mTemp, "Backup.zip"), Nothing)
            ' The own licence seat holds Licence.dat open; it is given back before the files are put back.
            CloseLicence()
            mZipTool.UnZipAll(App_DataDir, True)
        End If
        Return True
Fehler:
        mLastMessage = "Vorgang: Auspacken von " & MakePath(mTemp, "Backup.zip") & vbCr & ErrorMessage(Err)
        Return False
    End Function

    ''' <summary>
    ''' A file that the zip tool could not pack or unpack; the result page lists it.
    ''' </summary>
    Private Sub mZipTool_Error(ByVal Filename As String, ByVal Meldung As String) Handles mZipTool.Error
        Dim n As Integer
        ' n stays 0 for an unbound array, so the first error takes index 0 and each later one
        ' grows the array by one.
        If IsBound(mMissingFiles) Then n = UBound(mMissingFiles) + 1
        ReDim Preserve mMissingFiles(n)
        mMissingFiles(n) = Filename & ": " & Meldung
    End Sub
#End Region


#Region "Mode"
    ''' <summary>
    ''' Prepares the backup run after the mode page. It refuses when not ready, closes the program's
    ''' windows and data areas, blocks new starts until AssTerminate, and rebuilds the wizard to
    ''' five steps with backup titles. A False result keeps AssValidate on the mode page.
    ''' </summary>
    Private Function Sichern() As Boolean

        If Not mReady Then
            Return False
        End If

        CallProgID(75)
        CloseAll()

        ' NoStart stays True until AssTerminate resets it.
        MyApplication.NoStart = True
        ReleaseBereiche()

        'Mit Assistenten aufbauen:
        With mAssistant
            .RegistryName = "AssDatensicherung"
            .LastPageIsReport = True

            .MainTitle = "Sicherung"
            .FormCaption = "Datensicherung"

            ' Five steps (mode, hint, location, pack, results) matching eAssi page numbers 1 to 5.
            .AnzahlSchritte = 5
            .Schritt(eAssi.apgHinweis) = "Hinweis"
            .Schritt(eAssi.apgSpeicherort) = "Speicherort"
            .Schritt(eAssi.apgEinpacken) = "Einpacken"
            .Schritt(eAssi.apgFertig) = "Zusammengefasste Ergebnisse"
            .HelpContextID = 99010
        End With
        ' Presets the document checkbox on the hint page from the stored SaveDok value; any
        ' non-zero number counts as checked.
        mSaveDok = Val(RegLesen(HKeys.HKEY_CURRENT_USER, REGKEY, "SaveDok")) <> 0

        Return True

    End Function

    ''' <summary>
    ''' Prepares a restore the same way as Sichern, but stops the desktop first and gives the wizard
    ''' restore titles and its own registry name. AssTerminate starts the desktop again.
    ''' </summary>
    Private Function RueckSpeichern() As Boolean

        Dim rvar As Boolean

        If Not mReady Then
            Return rvar
        End If

        ' The desktop is stopped before anything else so that no work starts while windows and
        ' data areas are being released.
        MyApplication.StopDesktop()
        CallProgID(75)

        CloseAll()
        ReleaseBereiche()

        MyApplication.NoStart = True

        'Mit Assistenten aufbauen:
        With mAssistant
            .RegistryName = "AssRueckspeicherung"
            .LastPageIsReport = True

            .MainTitle = "Daten rückspeichern"
            .FormCaption = "Rückspeicherung"

            .AnzahlSchritte = 5
            .Schritt(eAssi.apgHinweis) = "Hinweis"
            .Schritt(eAssi.apgQuelle) = "Quelle"
            .Schritt(eAssi.apgAuspacken) = "Auspacken"
            .Schritt(eAssi.apgFertig) = "Zusammengefasste Ergebnisse"
            .HelpContextID = 99011
        End With

        Return True

    End Function
#End Region


#Region "Events"
    ''' <summary>
    ''' Only records that the user cancelled; Cancel is left as it is, so the wizard goes on
    ''' closing.
    ''' </summary>
    Private Sub mAssistant_AssAbbruch(ByVal Page As Integer, ByRef Cancel As Boolean) Handles mAssistant.AssAbbruch
        mBreak = True
    End Sub


    ''' <summary>
    ''' Runs when the wizard ends. It deletes or keeps the registry files, lifts the start block,
    ''' starts the desktop and, when DoRestart is set, restarts the program.
    ''' </summary>
    Private Sub mAssistant_AssTerminate() Handles mAssistant.AssTerminate

        ' After a backup the .Reg files in App_DataDir are deleted. After a restore the choice is
        ' stored as SaveRegistry, and the files are deleted, with a log entry, only when the user
        ' chose to keep the local settings.
        If mMode = DatensicherungMode.dmSicherung Then
            KillRegFiles()
        Else
            RegSchreiben(HKeys.HKEY_CURRENT_USER, REGKEY, "SaveRegistry", CInt(mSaveRegistry))
            If mSaveRegistry = eRegSaveMode.rDontSaveRegistry Then
                'Reg-Dateien löschen
                SchreibeLogBuch("Rückspeicherung OHNE Wiederherstellung der Registry", Nothing, 32)
                KillRegFiles()
            End If
        End If

        ' Other jobs may start again; a restore that put the data back restarts the program, once
        ' (the restart unloads the wizard, which ends it a second time).
        MyApplication.NoStart = False
        MyApplication.StartDesktop()
        If DoRestart Then
            DoRestart = False
            CallProgID(StdProgIDs.FileRestart)
        End If
    End Sub

    ''' <summary>
    ''' Deletes WSLMach.Reg and WSUser.Reg from App_DataDir. A failed delete is logged and shows a
    ''' message box only when IstIde is set. The second file is tried even when the first fails.
    ''' </summary>
    Private Sub KillRegFiles()
        'Sollte die Registry nicht wiederhergestellt werden, kann man auch gleich die Sicherungsdaten löschen,
        'sonst weichen die Einstellungen immer weiter von den Datensicherungsdaten ab

        On Error Resume Next
        Dim tmp As String
        tmp = MakePath(App_DataDir, "WSLMach.Reg")
        If Not SecureKill(tmp) Then
            'Fehlermeldung ausgeben
            SchreibeLogBuch("Löschen der Datei """ & tmp & """ fehlgeschlagen.", Nothing, 32)
            If IstIde Then
                WSMsgBox("Löschen der Datei """ & tmp & """ fehlgeschlagen." & vbCr & vbCr &
                         "Einstellungen der Local-Machine werden beim nächsten Start verändert.", "Löschen von Registry-Daten")
            End If

        End If
        tmp = MakePath(App_DataDir, "WSUser.Reg")
        If Not SecureKill(tmp) Then
            'Fehlermeldung ausgeben
            SchreibeLogBuch("Löschen der Datei """ & tmp & """ fehlgeschlagen.", Nothing, 32)
            If IstIde Then
                WSMsgBox("Löschen der Datei """ & tmp & """ fehlgeschlagen." & vbCr & vbCr &
                         "Benutzerdefinierte Einstellungen werden beim nächsten Start verändert.", "Löschen von Registry-Daten")
            End If
        End If
        On Error GoTo 0
    End Sub

    ''' <summary>
    ''' When the wizard completes, a restore calls ResetRhythm. Then, if mCounterTooLongNames is
    ''' above 0, every folder in mTooLongNames is listed in one printable message.
    ''' </summary>
    Private Sub mAssistant_AssReady() Handles mAssistant.AssReady
        If mMode = DatensicherungMode.dmRueckspeicherung Then
            ResetRhythm()
        End If

        If mCounterTooLongNames > 0 Then
            ' Generiere Meldung mit all den Dateinamen, die zu lang waren um später wiederhergestellt werden zu können
            Dim ErrorMsg As String = "Bei der Rückspeicherung der Datensicherung konnten einige Dateien aufgrund zu langer Dateinamen nicht wiederhergestellt werden." & vbCr
            ErrorMsg &= "Es sind Dateien in folgenden Ordnern betroffen:" & vbCr & vbCr
            Dim i As Integer
            For i = 0 To UBound(mTooLongNames)
                ErrorMsg &= mTooLongNames(i) & vbCr
            Next
            ErrorMsg &= vbCr & "Bitte ändern Sie zu lange Dateinamen in den entsprechenden Ordnern auf dem Computer, auf welchem Sie diese Datensicherung angefertigt haben. "
            ' The example path in the message is built from the current App_DataDir, so the user
            ' sees the real prefix that counts against the 127 characters.
            ErrorMsg &= "Beachten Sie, dass Dateinamen inklusive des kompletten Pfades (z.B. """ & MakePath(App_DataDir, "Adressen.DBD", "Data.wsd") & """) nicht länger als 127 Zeichen lang sein sollten." & vbCr & vbCr
            ErrorMsg &= "TIPP: Verwenden Sie möglichst kurze Namen für die Ordner, so bleiben mehr Zeichen für einen aussagekräftigen Dateinamen übrig."

            MsgBoxPrint(ErrorMsg, , , "Rückspeicherung mit Problemen", , , True)
        End If

    End Sub

    ''' <summary>
    ''' Sets the wizard up in its first, two-step form ("Modus" and "Weiteres") before Sichern or
    ''' RueckSpeichern widen it to five steps, and loads the stored settings.
    ''' </summary>
    Private Sub mAssistant_AssInitialize() Handles mAssistant.AssInitialize
        With mAssistant
            .AnzahlSchritte = 2
            .Schritt(1) = "Modus"
            .Schritt(2) = "Weiteres"
            .Width = 630

            .HelpContextID = mHelpID
        End With
        mMethode = SicherungMethode.smUser
        mDriveIndex = IntVal(RegLesen(HKeys.HKEY_CURRENT_USER, REGKEY, "BackupDrive"))
        ' A missing SaveRegistry reads as 0, which is no member of eRegSaveMode, so it is replaced
        ' by rSaveRegistry; after the first restore the stored value is 1 or 2.
        mSaveRegistry = CType(IntVal(RegLesen(HKeys.HKEY_CURRENT_USER, REGKEY, "SaveRegistry")), eRegSaveMode)
        If mSaveRegistry = 0 Then
            mSaveRegistry = eRegSaveMode.rSaveRegistry
        End If
    End Sub


    ''' <summary>
    ''' Builds the controls of a page from the current fields. The page number is read together with
    ''' mMode, because backup and restore use the same numbers for different pages. Each branch sets
    ''' Elemente first and then fills Data(1) upward; the Result values set here are what
    ''' AssValidate and AssSaveResults read back by the ct indices.
    ''' </summary>
    Private Sub mAssistant_AssLoadPage(ByVal Page As Integer, ByRef Titel As String, ByRef Hilfe As String) Handles mAssistant.AssLoadPage

        Dim tmp As String = String.Empty

        Dim lFreeSpace As Long
        Dim lRequired As Long

        With mAssistant
            ' The sentence about the last backup is prepared for every page, but only the two hint
            ' pages append to it; all other pages overwrite tmp.
            If Len(SicherungDatum) > 0 Then
                tmp = "Die letzte Datensicherung wurde am %1 um %2 Uhr durchgeführt." & vbCr & vbCr
                InsertMsg(tmp, 1, SicherungDatum)
                InsertMsg(tmp, 2, SicherungZeit)
            Else
                tmp = Nothing
            End If

            Select Case Page

                Case eAssi.apgModus
                    Titel = "Modusauswahl"
                    .Elemente = 2

                    .MainTitle = "Modus"
                    .MainTitleBackcolor = Color.White
                    .MainTitleForecolor = Color.Black
                    .Symbol = wsIcons.eIcons.SAFE

                    With .Data(1)
                        .TypeOfControl = assControlType.eLabel
                        .IconID = wsIcons.eIcons.SAFE
                        tmp = "Dieser Assistent wird Sie bei der Datensicherung oder Rückspeicherung unterstützen." & vbCr & vbCr &
                              "Wählen Sie nun bitte, ob Sie eine Datensicherung oder eine Rückspeicherung durchführen möchten." & vbCr
                        tmp = tmp & "Bitte beachten Sie, dass das " & WSStart.App.Title & " auf allen Computern im Netzwerk beendet werden muss, damit eine Datensicherung oder Datenrückspeicherung erfolgreich durchgeführt werden kann." & vbCr
                        .Caption = tmp
                    End With
                    With .Data(2)
                        .TypeOfControl = assControlType.eOptionButton
                        ' The caption holds the group title before ~ and the options split by |,
                        ' each with its label before @ and its description after; %1 and %2 are
                        ' filled by InsertMsg below.
                        tmp = "Modus des Assistenten auswählen~" &
                              "%1" & "&" & "1. Datensicherung starten" & "@" &
                              "Der Assistent wird den aktuellen Datenbereich auf ein wählbares Medium sichern." & "|" &
                              "%2" & "&" & "2. Rückspeicherung starten" & "@" &
                              "Der Assistent wird eine Datensicherung in den aktuellen Datenbereich zurückspeichern."
                        ' When the mode is fixed, the option of the other mode gets "#" in its
                        ' placeholder and the current one gets no value; otherwise both
                        ' placeholders are filled without a value.
                        If Not mNoChoosing Then
                            InsertMsg(tmp, 1)
                            InsertMsg(tmp, 2)
                        Else
                            If mMode = DatensicherungMode.dmSicherung Then
                                InsertMsg(tmp, 1)
                                InsertMsg(tmp, 2, "#")
                            Else
                                InsertMsg(tmp, 1, "#")
                                InsertMsg(tmp, 2)
                            End If
                        End If
                        .Caption = tmp
                        ' Presets the selection with mMode, 1 or 2, the same numbers AssValidate
                        ' reads back.
                        .Result = CStr(mMode)
                    End With

                Case Else

                    Select Case mMode

                        Case DatensicherungMode.dmSicherung

                            Select Case Page
                                Case eAssi.apgHinweis
                                    .Elemente = 2
                                    Titel = "Hinweis zur Datensicherung"

                                    .MainTitle = "Sicherung"
                                    .MainTitleBackcolor = Color.Green
                                    .MainTitleForecolor = Color.Black
                                    .Symbol = wsIcons.eIcons.QUESTION

                                    With .Data(1)
                                        .TypeOfControl = assControlType.eLabel
                                        .IconID = wsIcons.eIcons.INFORMATION
                                        .UseHeight = True
                                        tmp = tmp & vbCr & "ACHTUNG - Wichtiger Bedienerhinweis:" & vbCr & vbCr
                                        tmp = tmp & "Bei der Datensicherung darf auf DIESEM Computer das Außendienstprogramm nicht geöffnet sein." & vbCr & vbCr
                                        tmp = tmp & "Im Netzwerk schließen Sie bitte auf ALLEN anderen Arbeitsplätzen ALLE Programmfenster, "
                                        tmp = tmp & "da sonst die Daten unvollständig gesichert werden und bei einer späteren Rücksicherung "
                                        tmp = tmp & "Datenverluste auftreten können." & vbCr & vbCr
                                        tmp = tmp & "Bitte beachten Sie, dass die Dokumentenmanagement NICHT Bestandteil der Datensicherung ist." & vbCr
                                        tmp = tmp & vbCr & "Wenn Sie das Dokumentenverzeichnis sichern möchten, versehen Sie die Checkbox hier unten mit einem Häkchen, die Sicherung erfolgt im Anschluß an die Datensicherung mit einem separaten Assistenten." & vbCr
                                        .Caption = tmp
                                    End With
                                    With .Data(2)
                                        .TypeOfControl = assControlType.eChkBox
                                        .Caption = "D&okumentenverzeichnis später ebenfalls sichern"
                                        .TooltipText = "Erst nach dem Abschluss der Datensicherung wird ein neuer Assistent gestartet, mit welchem Sie Ihr Dokumentenverzeichnis sichern können."
                                        ' The checkbox result is "1" or "0", which AssSaveResults
                                        ' turns back into mSaveDok with Val.
                                        If mSaveDok Then
                                            .Result = "1"
                                        Else
                                            .Result = "0"
                                        End If
                                    End With

                                Case eAssi.apgSpeicherort
                                    Titel = "Speicherort der Datensicherung"

                                    Select Case mMethode

                                        Case SicherungMethode.smUser
                                            .Elemente = 4

                                            With .Data(1)
                                                .TypeOfControl = assControlType.eLabel
                                                .IconID = wsIcons.eIcons.SAFE
                                                .Caption = vbCr & "Klicken Sie bitte auf DURCHSUCHEN und wählen Sie den Ort aus, an den die zu sichernden Daten kopiert werden sollen." & vbCr
                                            End With
                                            With .Data(2)
                                                .TypeOfControl = assControlType.eCommandButton
                                                .Caption = "&Durchsuchen"
                                            End With
                                            With .Data(3)
                                                .TypeOfControl = assControlType.eLabel
                                                .Caption = vbCr & "Hier können Sie den gewünschten Speicherort angeben oder ergänzen."
                                            End With
                                            With .Data(4)
                                                .TypeOfControl = assControlType.eEditField
                                                .FirstControl = True
                                                .Caption = "Speicherort:"
                                                .UseWidth = True
                                                ' The path field starts with mTemp, which
                                                ' AssSaveResults loaded from UserBackupPath on the
                                                ' hint page, so the last target is offered again.
                                                .Result = mTemp
                                            End With

                                    End Select

                                Case eAssi.apgEinpacken
                                    .Elemente = 1
                                    Select Case mMethode
                                        Case SicherungMethode.smUser
                                            ' mFree is in bytes; integer division by 1048576 gives
                                            ' whole megabytes.
                                            lFreeSpace = mFree \ 1048576
                                            Titel = "Einpacken der Daten"

                                            With .Data(1)
                                                .TypeOfControl = assControlType.eLabel
                                                .IconID = wsIcons.eIcons.SPEICHERN

                                                tmp = vbCr & "Wenn Sie nun auf """ & OptText(StandardText(StringIDs.Apply)) &
                                                  """ klicken, werden die zu sichernden Dateien in den Pfad """ & mTemp & """ eingepackt."
                                                ' Picks the unit: above 4096 MB gigabytes, above
                                                ' 4194304 MB terabytes. Example: 10 GiB free is
                                                ' 10240 MB, above 4096 but not above 4194304, so
                                                ' 10240 \ 1024 = 10 and the text reads "10
                                                ' Gigabyte". 3000 MB stays "3000 Megabyte".
                                                tmp = tmp & " Dort sind ca. " & If(lFreeSpace > 4096,
                                                                                  If(lFreeSpace > 4194304, lFreeSpace \ 1048576 & " Ter", lFreeSpace \ 1024 & " Gig"),
                                                                                  lFreeSpace & " Meg") & "abyte verfügbar." & vbCr & vbCr
                                                tmp = tmp & "Dieser Vorgang wird eine gewisse Zeit in Anspruch nehmen, bitte etwas Geduld..."
                                                .Caption = tmp
                                            End With
                                    End Select

                                Case eAssi.apgFertig
                                    ' Rounds mSize up to whole megabytes: 1 byte gives 1, 1048576
                                    ' gives 1 and 1048577 gives 2.
                                    lRequired = (mSize + 1048576 - 1) \ 1048576
                                    Select Case mMethode
                                        Case SicherungMethode.smUser
                                            If mResult Then
                                                Titel = "Datensicherung fertig"

                                                .Elemente = 1

                                                With .Data(1)
                                                    .TypeOfControl = assControlType.eLabel
                                                    .IconID = wsIcons.eIcons.SPEICHERN

                                                    ' mFiles counts the lines of Backup.dir, which are
                                                    ' folders, which is why the text speaks of
                                                    ' directories.
                                                    tmp = vbCr &
                                                          mFiles & " Verzeichnisse wurden in dem von Ihnen angegebenen Pfad """ &
                                                          mTemp & """ gespeichert. "

                                                    tmp = tmp & "Die Größe der Dateien beträgt ca. " & CStr(lRequired) & " Megabyte."
                                                    .Caption = tmp
                                                End With
                                            Else
                                                Titel = "Datensicherung fehlgeschlagen"
                                                ' A second element, a list of mMissingFiles, is
                                                ' added only when entries exist.
                                                If IsBound(mMissingFiles) Then
                                                    .Elemente = 2
                                                Else
                                                    .Elemente = 1
                                                End If
                                                With .Data(1)
                                                    .TypeOfControl = assControlType.eLabel
                                                    .IconID = wsIcons.eIcons.INFORMATION

                                                    tmp = vbCr & "Bei der Datensicherung ist ein Fehler aufgetreten! "
                                                    tmp = tmp & "Kopieren Sie keine Dateien aus dem von Ihnen angegebenen Verzeichnis, bevor Sie nicht eine erfolgreiche Datensicherung durchgeführt haben."
                                                    tmp = tmp & vbCr & vbCr & "Der folgende Fehler ist aufgetreten:" & vbCr & mLastMessage

                                                    .Caption = tmp
                                                End With
                                                If IsBound(mMissingFiles) Then
                                                    With .Data(2)
                                                        .TypeOfControl = assControlType.eListBox
                                                        .UseWidth = True
                                                        .UseHeight = True
                                                        .Data = mMissingFiles
                                                    End With
                                                End If

                                            End If
                                    End Select

                                ' Result page 6, whose texts report mDestination as the target
                                ' drive.
                                Case eAssi.apgFertigWechseldatentraeger
                                    If mResult Then
                                        Titel = "Datensicherung fertig"

                                        .Elemente = 1

                                        With .Data(1)
                                            .TypeOfControl = assControlType.eLabel
                                            .IconID = wsIcons.eIcons.SPEICHERN

                                            tmp = "Die Dateien wurden auf das von Ihnen angegebene Wechselaufwerk """ & mDestination & """ kopiert."
                                            tmp = tmp & vbCr & vbCr & "Bitte entnehmen Sie den Datenträger erst, wenn die Kontrolllampe des Laufwerks erloschen ist."

                                            .Caption = tmp
                                        End With
                                    Else
                                        Titel = "Datensicherung fehlgeschlagen"

                                        .Elemente = 1

                                        With .Data(1)
                                            .TypeOfControl = assControlType.eLabel
                                            .IconID = wsIcons.eIcons.INFORMATION
                                            tmp = vbCr & "Die Datensicherung konnte nicht korrekt durchgeführt werden." & vbCr & vbCr
                                            tmp = tmp & "Wenn Sie Ihre Daten sichern wollen, müssen Sie den Vorgang wiederholen." & vbCr & vbCr
                                            tmp = tmp & "Der folgende Fehler ist aufgetreten: " & vbCr & mLastMessage
                                            .Caption = tmp
                                        End With
                                    End If
                            End Select

                        ' Every restore page gets the red title bar set here before the page is
                        ' chosen.
                        Case DatensicherungMode.dmRueckspeicherung

                            .MainTitle = "Rückspeichern"
                            .MainTitleBackcolor = Color.Red
                            .MainTitleForecolor = Color.White
                            .Symbol = wsIcons.eIcons.OK

                            Select Case Page

                                Case eAssi.apgHinweis
                                    Titel = "Hinweis zur Rückspeicherung"
                                    .Elemente = 2

                                    With .Data(1)
                                        .TypeOfControl = assControlType.eLabel
                                        .IconID = wsIcons.eIcons.INFORMATION
                                        tmp = tmp & vbCr & "ACHTUNG - Wichtiger Bedienerhinweis:" & vbCr & vbCr
                                        tmp = tmp & "Im Netzwerk schließen Sie bitte auf ALLEN anderen Arbeitsplätzen ALLE Programmfenster, da sonst die Daten unvollständig zurückgespeichert werden und Datenverluste auftreten können."
                                        .Caption = tmp
                                    End With
                                    ' The two options map to eRegSaveMode: the first is 1 (restore
                                    ' the settings) and the second 2 (keep the local settings).
                                    ' Result presets the stored choice.
                                    With .Data(2)
                                        tmp = "Benutzerdefinierte Ein&stellungen rückspeichern" & "@" &
                                               "(Speichert alle benutzerdefinierten Einstellungen des Programms. Dies sind u.a. verwendete Drucker, Fensterpositionen, Expressfunktionen etc. Bei der Rückspeicherung werden diese Einstellungen überschrieben.)"
                                        tmp = tmp & "|" & "Benutzerdefinierte Einstellungen &NICHT rückspeichern" & "@" &
                                               "(Die benutzerdefinierten Einstellungen werden nicht zurückgespeichert. Dies ist sinnvoll, wenn z.B. eine Schreibkraft für Sie einträgt, aber andere Einstellungen verwendet. Damit werden Ihre Einstellungen, z.B. Drucker, Fensterpositionen Expressfunktionen, bei einer Rückspeicherung beibehalten.)"
                                        .TypeOfControl = assControlType.eOptionButton
                                        .Caption = tmp
                                        .Result = CStr(mSaveRegistry)
                                    End With

                                Case eAssi.apgQuelle
                                    Titel = "Datenquelle für die Rückspeicherung"

                                    Select Case mMethode
                                        Case SicherungMethode.smUser
                                            .Elemente = 4
                                            With .Data(1)
                                                .TypeOfControl = assControlType.eLabel
                                                .IconID = wsIcons.eIcons.SAFE
                                                tmp = vbCr & "Klicken Sie bitte auf DURCHSUCHEN und wählen Sie den Ort, von welchem die Daten zurückgespeichert werden sollen." & vbCr
                                                .Caption = tmp
                                            End With
                                            With .Data(2)
                                                .TypeOfControl = assControlType.eCommandButton
                                                .Caption = "&Durchsuchen"
                                            End With
                                            With .Data(3)
                                                .TypeOfControl = assControlType.eLabel
                                                .Caption = vbCr & "Hier können Sie die gewünschte Quelle angeben."
                                            End With
                                            With .Data(4)
                                                .TypeOfControl = assControlType.eEditField
                                                .Caption = "Speicherort:"
                                                .UseWidth = True
                                                ' The field starts with mSource, preset from
                                                ' UserBackupPath on the hint page or replaced by the
                                                ' browse button.
                                                .Result = mSource
                                            End With
                                    End Select

                                Case eAssi.apgAuspacken
                                    Select Case mMethode
                                        Case SicherungMethode.smUser
                                            Titel = "Auspacken der Dateien"

                                            .Elemente = 1

                                            With .Data(1)
                                                .TypeOfControl = assControlType.eLabel
                                                ' mResult here is the outcome of CheckUser from the
                                                ' source page; it is False only for a read error,
                                                ' whose text is shown instead of the warning.
                                                If mResult Then
                                                    .IconID = wsIcons.eIcons.INFORMATION

                                                    tmp = vbCr & "ACHTUNG:" & vbCr & vbCr & "Wenn Sie nun auf ""Fertigstellen"" klicken, werden die Daten von dem von Ihnen angegebenen Pfad """ & mTemp & """ zurückgespeichert." & vbCr
                                                    tmp = tmp & vbCr & vbCr & "Die im aktuellen Datenbreich gespeicherten Daten werden damit durch die Daten aus der Sicherung überschrieben." & vbCr
                                                    .Caption = tmp
                                                    ' The backup date appears only when Sicher.tim had
                                                    ' one, and the foreign-user warning only when
                                                    ' CheckUser returned 1.
                                                    If mValidDate Then
                                                        .Caption = .Caption & vbCr & "Die Datensicherung wurde am " & mDate & " um " & mTime & " Uhr durchgeführt."
                                                    End If
                                                    If Not mValidUser Then
                                                        .Caption = .Caption & vbCr & vbCr & "ACHTUNG:" & vbCr & vbCr & "Diese Sicherung stammt von einem anderen Benutzer oder Bezirk. Setzen Sie den Vorgang bitte nur fort, wenn Sie den gesamten lokalen Datenbestand überschreiben wollen."
                                                    End If

                                                Else
                                                    .Caption = vbCr & "Beim Zugriff auf die Anwenderdaten ist ein Fehler aufgetreten:" & vbCr & vbCr & mLastMessage
                                                End If

                                            End With

                                    End Select

                                Case eAssi.apgFertig
                                    Select Case mMethode
                                        Case SicherungMethode.smUser
                                            ' After unpacking, mResult is the Restore result.
                                            ' Missing files turn the success page into a warning
                                            ' page with their list as second element.
                                            If mResult Then
                                                If IsBound(mMissingFiles) Then
                                                    Titel = "Datenrückspeicherung mit Fehlern beendet"
                                                    .Elemente = 2
                                                Else
                                                    Titel = "Datenrückspeicherung fertig"
                                                    .Elemente = 1
                                                End If
                                                With .Data(1)
                                                    .TypeOfControl = assControlType.eLabel
                                                    .Caption = vbCr & "Die Daten die wurden aus dem von Ihnen angegebenen Pfad """ & mTemp & """ zurückgespeichert."
                                                    If IsBound(mMissingFiles) Then
                                                        .IconID = wsIcons.eIcons.INFORMATION
                                                        .Caption = .Caption & vbCr & vbCr & "ACHTUNG:" & vbCr & "Bei der Rückspeicherung der Daten sind Fehler aufgetreten. Möglicherweise ist der zurückgespeicherte Datenbestand nicht in einwandfreiem Zustand. Sie sollten unbedingt eine Rückspeicherung mit einer anderen Datensicherung durchführen." & vbCr
                                                    Else
                                                        .IconID = wsIcons.eIcons.SPEICHERN
                                                    End If

                                                    .Caption = .Caption & vbCr & vbCr & "Wenn Sie auf """ & OptText(StandardText(StringIDs.Close)) & """ klicken, wird das Programm beendet und neu gestartet, um den wiederhergestellten Datenbestand zu aktivieren."
                                                    If IsBound(mMissingFiles) Then
                                                        .Caption = .Caption & vbCr & vbCr & "Einige Dateien konnten nicht wiederhergestellt werden. Machen Sie nach dem Neustart des Programm die Rückspeicherung bitte erneut. Falls Dateien wseiterhin nicht zurückgespeichert werden können, arbeiten Sie nicht weiter, sondern lassen Sie das Problem zuerst lösen." & vbCr
                                                    End If
                                                End With

                                                If IsBound(mMissingFiles) Then
                                                    With .Data(2)
                                                        .TypeOfControl = assControlType.eListBox
                                                        .UseWidth = True
                                                        .UseHeight = True
                                                        .Data = mMissingFiles
                                                    End With
                                                End If
                                                ' Building this page arms the restart that
                                                ' AssTerminate carries out.
                                                DoRestart = True
                                            Else
                                                Titel = "Datenrückspeicherung fehlgeschlagen"
                                                .Elemente = 1
                                                With .Data(1)
                                                    .TypeOfControl = assControlType.eLabel
                                                    .IconID = wsIcons.eIcons.INFORMATION
                                                    tmp = vbCr & "Die Daten konnten nicht zurückgespeichert werden." & vbCr
                                                    tmp = tmp & "Damit Sie mit dem Programm arbeiten können, ist eine erfolgreiche Datenrückspeicherung nötig. Wiederholen Sie den Vorgang mit einer anderen Sicherung." & vbCr & vbCr &
                                                          "Der folgende Fehler ist aufgetreten: " & vbCr & vbCr & mLastMessage
                                                    .Caption = tmp
                                                End With
                                            End If
                                    End Select

                                Case eAssi.apgFertigWechseldatentraeger
                                    If mResult Then
                                        If IsBound(mMissingFiles) Then
                                            Titel = "Datenrückspeicherung mit Fehlern beendet"
                                            .Elemente = 2
                                        Else
                                            Titel = "Datenrückspeicherung fertig"
                                            .Elemente = 1
                                        End If
                                        With .Data(1)
                                            .TypeOfControl = assControlType.eLabel
                                            .Caption = vbCr & "Die Daten wurden aus dem von Ihnen angegebenen Pfad """ & mSource & """ zurückgespeichert."

                                            If IsBound(mMissingFiles) Then
                                                .Caption = .Caption & vbCr & vbCr & "Achtung:" & vbCr & "Bei der Rückspeicherung der Daten sind Fehler aufgetreten. Möglicherweise ist der zurückgespeicherte Datenbestand nicht in einwandfreiem Zustand. Sie sollten unbedingt eine Rückspeicherung mit einer anderen Datensicherung durchführen." & vbCr
                                                .IconID = wsIcons.eIcons.SPEICHERN
                                            Else
                                                .IconID = wsIcons.eIcons.INFORMATION
                                            End If

                                            .Caption = .Caption & vbCr & vbCr & "Wenn Sie auf """ & OptText(StandardText(StringIDs.Close)) & """ klicken, wird das Programm beendet und neu gestartet, um den wiederhergestellten Datenbestand zu aktivieren."
                                            If IsBound(mMissingFiles) Then
                                                .Caption = .Caption & vbCr & vbCr & "Einige Dateien konnten nicht wiederhergestellt werden. Machen Sie nach dem Neustart des Programm die Rückspeicherung bitte erneut. Falls Dateien wseiterhin nicht zurückgespeichert werden können, arbeiten Sie nicht weiter, sondern lassen Sie das Problem zuerst lösen." & vbCr
                                            End If

                                        End With
                                        If IsBound(mMissingFiles) Then
                                            With .Data(2)
                                                .TypeOfControl = assControlType.eListBox
                                                .UseWidth = True
                                                .UseHeight = True
                                                .Data = mMissingFiles
                                            End With
                                        End If
                                        ' As on page 5, building a successful result page arms the
                                        ' restart in AssTerminate.
                                        DoRestart = True
                                    Else
                                        Titel = "Datenrückspeicherung fehlgeschlagen"

                                        .Elemente = 1

                                        With .Data(1)
                                            .TypeOfControl = assControlType.eLabel
                                            .IconID = wsIcons.eIcons.INFORMATION
                                            tmp = vbCr & "Die Daten konnten nicht zurückgespeichert werden! "
                                            tmp = tmp & "Damit Sie mit dem Programm arbeiten können, ist eine erfolgreiche Datenrückspeicherung nötig. Wiederholen Sie den Vorgang mit einer anderen Sicherung." &
                                            vbCr & vbCr & "Der folgende Fehler ist aufgetreten: " & vbCr & vbCr & mLastMessage
                                            .Caption = tmp
                                        End With
                                    End If
                            End Select

                    End Select
            End Select

        End With
    End Sub

    ''' <summary>
    ''' Checks a page before the wizard leaves it. Setting Cancel keeps the user on the page, with
    ''' Msg shown and ErrObjNr naming the control. On the mode page it also starts the chosen flow
    ''' through Sichern or RueckSpeichern, so closing the program's windows happens during
    ''' validation.
    ''' </summary>
    Private Sub mAssistant_AssValidate(ByVal Page As Integer, ByRef Cancel As Boolean, ByRef Msg As String, ByRef ErrObjNr As Integer) Handles mAssistant.AssValidate
        Dim fFile As FileStream
        Dim bOK As Boolean
        Dim tmp As String

        With mAssistant
            If Page = eAssi.apgModus Then
                ' The mode is read here even when it is fixed, because Sichern or RueckSpeichern
                ' must run before the next page loads; 0 (nothing chosen) or any value above 2 is
                ' refused.
                mMode = CType(IntVal(.Data(eAssi.ctOptionModus).Result), DatensicherungMode)
                If mMode < DatensicherungMode.dmSicherung Or mMode > DatensicherungMode.dmRueckspeicherung Then
                    Cancel = True
                    Msg = "Sie müssen einen Modus auswählen"
                    ErrObjNr = eAssi.ctOptionModus
                    Exit Sub
                Else
                    If mMode = DatensicherungMode.dmSicherung Then
                        Cancel = Not Sichern()
                        If Cancel Then
                            Msg = "Die Sicherung konnte nicht gestartet werden, die 'WorkshopZIP.dll' läuft nicht."
                            ErrObjNr = eAssi.ctOptionModus
                            Exit Sub
                        End If
                    Else
                        Cancel = Not (RueckSpeichern())
                        If Cancel Then
                            Msg = "Die Rückspeicherung konnte nicht gestartet werden, die 'WorkshopZIP.dll' läuft nicht."
                            ErrObjNr = eAssi.ctOptionModus
                            Exit Sub
                        End If
                    End If
                End If
            Else
                Select Case mMode

                    Case DatensicherungMode.dmSicherung
                        Select Case Page
                            Case eAssi.apgSpeicherort
                                ' Checks run only when moving forward, so the user can go back
                                ' from a half-filled page.
                                If Page < .NextPageNr Then
                                    Select Case mMethode
                                        Case SicherungMethode.smUser
                                            If Len(.Data(eAssi.ctEingabeSpeicherort).Result) = 0 Then
                                                Msg = "Sie müssen einen Ort zur Speicherung der Daten angeben"
                                                ErrObjNr = eAssi.ctEingabeSpeicherort
                                                Cancel = True
                                                Exit Sub
                                            Else
                                                ' A path whose second character is not Sep_Drive and
                                                ' that does not start with \\ counts as relative. It
                                                ' is joined onto CurDir() with MakePath, and the
                                                ' field is updated so later steps see the full path.
                                                If Mid(.Data(eAssi.ctEingabeSpeicherort).Result, 2, 1) <> Sep_Drive And Left(.Data(eAssi.ctEingabeSpeicherort).Result, 2) <> "\\" Then
                                                    .Data(eAssi.ctEingabeSpeicherort).Result = MakePath(CurDir(), .Data(eAssi.ctEingabeSpeicherort).Result)
                                                End If
                                            End If
                                            ' A missing folder is created if the user agrees; if
                                            ' it still does not exist afterwards, the page is
                                            ' refused.
                                            If Not Directory.Exists((.Data(eAssi.ctEingabeSpeicherort).Result)) Then
                                                Select Case WSMsgBox("Der Pfad " & .Data(eAssi.ctEingabeSpeicherort).Result & " existiert nicht. Soll er angelegt werden?", "Hinweis",
                                                                     WSMsgBoxButtons.YesNo, TDStandardIcon.Question)
                                                    Case TaskDialogResult.Yes
                                                        Directory.CreateDirectory(MakePath(.Data(eAssi.ctEingabeSpeicherort).Result))
                                                    Case TaskDialogResult.No
                                                End Select
                                                If Not Directory.Exists((.Data(eAssi.ctEingabeSpeicherort).Result)) Then
                                                    Msg = "Der Pfad " & .Data(eAssi.ctEingabeSpeicherort).Result & " existiert nicht"
                                                    ErrObjNr = eAssi.ctEingabeSpeicherort
                                                    Cancel = True
                                                    Exit Sub
                                                End If
                                            End If

                                            ' Write test: create, close and delete a test file.
                                            ' Any error jumps to HINWEIS2FEHLER, which clears bOK
                                            ' and resumes with the next line, so the remaining
                                            ' test steps still run and the outcome is checked once
                                            ' afterwards.
                                            bOK = True
                                            On Error GoTo HINWEIS2FEHLER
                                            fFile = DB_Open(MakePath(.Data(eAssi.ctEingabeSpeicherort).Result, "test.tst"), FileModes.FILEMODE_RANDOM, True)
                                            WS_Close(fFile)
                                            WSKill(MakePath(.Data(eAssi.ctEingabeSpeicherort).Result, "test.tst"))
                                            On Error GoTo 0

                                            If Not bOK Then
                                                Msg = "Auf Pfad " & .Data(eAssi.ctEingabeSpeicherort).Result & " kann nicht geschrieben werden"
                                                ErrObjNr = eAssi.ctEingabeSpeicherort
                                                Cancel = True
                                                Exit Sub
                                            End If
                                            'Prüfen, ob genügend Platz vorhanden ist:
                                            If CLng(mFileSystem.GetFolder(.Data(eAssi.ctEingabeSpeicherort).Result).Drive.AvailableSpace) < MINIMAL_SPACE Then
                                                Msg = "Auf Pfad " & .Data(eAssi.ctEingabeSpeicherort).Result & " können nur weniger als " & 100 & " KB geschrieben werden."
                                                ErrObjNr = eAssi.ctEingabeSpeicherort
                                                Cancel = True
                                                Exit Sub
                                            End If
                                    End Select
                                End If
                        End Select
                    Case DatensicherungMode.dmRueckspeicherung
                        Select Case Page

                            Case eAssi.apgQuelle
                                Select Case mMethode
                                    Case SicherungMethode.smUser
                                        ' Same relative-path handling as on the location page,
                                        ' with the full path written back into the field.
                                        tmp = CStr(.Data(eAssi.ctEingabeQuelle).Result)
                                        If Len(tmp) = 0 Then
                                            Msg = "Sie müssen eine Quelle angeben, aus der die Daten zurückgespeichert werden sollen."
                                            ErrObjNr = eAssi.ctEingabeQuelle
                                            Cancel = True
                                        Else
                                            If Mid(tmp, 2, 1) <> Sep_Drive And Left(tmp, 2) <> "\\" Then
                                                tmp = MakePath(CurDir(), tmp)
                                                .Data(eAssi.ctEingabeQuelle).Result = tmp
                                            End If
                                            If Not Directory.Exists(tmp) Then
                                                Msg = "Der Pfad " & tmp & " existiert nicht"
                                                ErrObjNr = eAssi.ctEingabeQuelle
                                                Cancel = True
                                            Else
                                                ' A folder is accepted only if it contains
                                                ' Backup.dir. A Control.001 there marks a
                                                ' removable-medium backup, which gets its own
                                                ' message.
                                                If Not Exist(MakePath(tmp, "Backup.dir")) Then
                                                    If Exist(MakePath(tmp, "Control.001")) Then
                                                        Msg = "Im Pfad " & tmp & " liegt eine Wechseldatenträger-Sicherung. Bitte gehen Sie zurück und wählen die passende Methode."
                                                    Else
                                                        Msg = "Im Pfad " & tmp & " liegen keine Sicherungsdaten."
                                                    End If
                                                    ErrObjNr = eAssi.ctEingabeQuelle
                                                    Cancel = True
                                                End If

                                            End If
                                        End If

                                End Select 'Modus

                            Case eAssi.apgAuspacken, eAssi.apgFertigWechseldatentraeger
                                If Page < .NextPageNr Then
                                    ' Last confirmation before unpacking. The default button is
                                    ' the second one, No, so pressing Enter refuses. Both answers
                                    ' are logged: the refusal with mSource, the acceptance with
                                    ' the backup date from CheckDate.
                                    If mMethode = SicherungMethode.smUser And Page = eAssi.apgAuspacken Then
                                        Cancel = WSMsgBox("Achtung! Möchten Sie die Rückspeicherung jetzt wirklich machen?" & vbCr & vbCr &
                                                          "Dieser Vorgang kann NICHT rückgängig gemacht werden.", "Rückspeicherung",
                                                          WSMsgBoxButtons.YesNo, TDStandardIcon.Warning, System.Windows.Forms.MessageBoxDefaultButton.Button2) = TaskDialogResult.No
                                        If Cancel Then
                                            Msg = "Klicken Sie auf """ & OptText(StandardText(StringIDs.Cancel)) & """ um den Assistenten nun zu beenden"
                                            SchreibeLogBuch("Rückspeicherung von " & mSource & " vom Benutzer abgebrochen", Nothing, 32)
                                        Else
                                            Msg = Nothing
                                            SchreibeLogBuch("Rückspeicherung einer Datensicherung vom " & mDate, Nothing, 32)
                                        End If
                                    End If
                                End If

                        End Select 'Page

                End Select 'Mode

            End If

        End With

        Exit Sub

HINWEIS2FEHLER:
        bOK = False
        Resume Next
    End Sub


    ''' <summary>
    ''' Takes over a page's inputs after validation and does the page's work: storing paths, reading
    ''' free space, running pack and inspect, or running the user check and the unpacking. The heavy
    ''' steps run only when moving forward.
    ''' </summary>
    Private Sub mAssistant_AssSaveResults(ByVal Page As Integer) Handles mAssistant.AssSaveResults
        With mAssistant

            If Page = eAssi.apgModus Then
                If Not mNoChoosing Then
                    ' With a fixed mode, the value set in Go is kept.
                    mMode = CType(IntVal(.Data(eAssi.ctOptionModus).Result), DatensicherungMode)
                End If
            Else
                Select Case mMode

                    Case DatensicherungMode.dmSicherung
                        Select Case Page
                            Case eAssi.apgHinweis
                                mSaveDok = Val(.Data(eAssi.ctDokuSicherungHinweis).Result) <> 0
                                ' Resets the step count to 5 and loads the last target path into
                                ' mTemp, which the location page then shows.
                                .AnzahlSchritte = eAssi.apgFertig
                                .Schritt(eAssi.apgFertig) = "Zusammengefasste Ergebnisse"
                                If Len(RegLesen(HKeys.HKEY_CURRENT_USER, REGKEY, "UserBackupPath")) <> 0 Then
                                    mTemp = RegLesen(HKeys.HKEY_CURRENT_USER, REGKEY, "UserBackupPath")
                                End If

                            Case eAssi.apgSpeicherort
                                Select Case mMethode
                                    Case SicherungMethode.smUser
                                        ' The chosen target is remembered as UserBackupPath, the
                                        ' same value that presets the restore source.
                                        mTemp = .Data(eAssi.ctEingabeSpeicherort).Result
                                        RegSchreiben(HKeys.HKEY_CURRENT_USER, REGKEY, "UserBackupPath", mTemp)

                                        ' mFree is cleared before the query, so a failing drive
                                        ' lookup leaves 0, shown as 0 Megabyte on the pack page.
                                        On Error Resume Next
                                        mFree = 0
                                        mFree = CLng(mFileSystem.GetFolder(mTemp).Drive.AvailableSpace)
                                        On Error GoTo 0

                                End Select

                            Case eAssi.apgEinpacken
                                ' Order: export the registry copy, clear the error list, pack,
                                ' close the progress bar, and inspect only after a successful
                                ' pack. Date, time, PROG_ID and version go into
                                ' Allgemein.Sicherung only when both steps succeeded, so after a
                                ' failed run the hint pages still show the last good backup.
                                If .NextPageNr > Page Then
                                    ChangeMouse(True)
                                    ShowInfo("Exportiere Registry")
                                    ImportExportRegistry(True) 'Registry als Kopie vorbereiten

                                    Erase mMissingFiles
                                    mResult = Backup(SicherungMode.smPack)
                                    CloseInfo()
                                    If mResult Then
                                        mResult = Backup(SicherungMode.smInspect)
                                    End If

                                    Select Case mMethode
                                        Case SicherungMethode.smUser
                                            'Memory aktuallisieren
                                            If mResult Then
                                                Allgemein.Sicherung.Item(1) = DA8
                                                Allgemein.Sicherung.Item(2) = TI_
                                                Allgemein.Sicherung.Item(3) = PROG_ID
                                                Allgemein.Sicherung.Item(4) = ProgrammVersion()
                                                Allgemein.Sicherung.Commit()
                                            End If
                                    End Select
                                End If
                            Case eAssi.apgFertig
                                If .NextPageNr > Page Then
                                    Select Case mMethode
                                        Case SicherungMethode.smUser

                                    End Select
                                End If
                        End Select

                    Case DatensicherungMode.dmRueckspeicherung
                        Select Case Page
                            Case eAssi.apgHinweis
                                ' Reads the registry option, 1 or 2, that AssTerminate later
                                ' stores and acts on.
                                mSaveRegistry = CType(IntVal(.Data(eAssi.ctOptionRueckspeicherung).Result), eRegSaveMode)
                                Select Case mMethode
                                    Case SicherungMethode.smUser
                                        .AnzahlSchritte = eAssi.apgFertig
                                        .Schritt(eAssi.apgAuspacken) = "Auspacken"
                                        .Schritt(eAssi.apgFertig) = "Zusammengefasste Ergebnisse"

                                        If Len(RegLesen(HKeys.HKEY_CURRENT_USER, REGKEY, "UserBackupPath")) <> 0 Then
                                            mSource = RegLesen(HKeys.HKEY_CURRENT_USER, REGKEY, "UserBackupPath")
                                        End If
                                End Select


                            Case eAssi.apgQuelle
                                Select Case mMethode
                                    Case SicherungMethode.smUser
                                        ' The source is read through ctEingabeSpeicherort, which
                                        ' has the same index 4 as ctEingabeQuelle, and stored as
                                        ' UserBackupPath.
                                        mTemp = CStr(mAssistant.Data(eAssi.ctEingabeSpeicherort).Result)
                                        RegSchreiben(HKeys.HKEY_CURRENT_USER, REGKEY, "UserBackupPath", mTemp)
                                        ' Maps CheckUser: 0 and 1 both allow the restore, 1 with a
                                        ' foreign-user warning; -1 fails and leaves mValidUser as
                                        ' it was.
                                        Select Case CheckUser()
                                            Case 0
                                                mValidUser = True
                                                mResult = True
                                            Case 1
                                                mValidUser = False
                                                mResult = True
                                            Case -1
                                                mResult = False
                                        End Select
                                End Select
                                ' The date is read whatever the check result; the unpack page
                                ' shows it only when mValidDate is set.
                                CheckDate()

                            Case eAssi.apgAuspacken
                                If Page < .NextPageNr Then

                                    Select Case mMethode
                                        Case SicherungMethode.smUser

                                            ' Progress bar and wait cursor wrap the unpacking;
                                            ' CloseInfo below removes both even when nothing was
                                            ' unpacked.
                                            ShowInfo("Auspacken")

                                            ChangeMouse(True)
                                            'Die Daten mit registry-Sicherung von der Quelle in den Temp-Path auspacken, Exportieren der Sicherheitskopie auslassen
                                            If mResult Then
                                                Erase mMissingFiles
                                                mResult = Restore(RueckspeicherungMode.rmUnpack)
                                            End If

                                    End Select
                                    'Progressbar entfernen:
                                    CloseInfo()

                                End If

                            Case eAssi.apgFertig
                                Select Case mMethode
                                    Case SicherungMethode.smUser

                                End Select
                        End Select
                End Select

            End If
        End With
    End Sub


    ''' <summary>
    ''' Handles the browse buttons. A folder picked in the dialog replaces mTemp or mSource and the
    ''' matching path field; an empty result changes nothing.
    ''' </summary>
    Private Sub mAssistant_AssControlClick(ByVal Page As Integer, ByVal Index As Integer) Handles mAssistant.AssControlClick
        Dim tmp As String

        With mAssistant
            Select Case mMode
                Case DatensicherungMode.dmSicherung
                    Select Case Page
                        Case eAssi.apgSpeicherort
                            Select Case mMethode
                                Case SicherungMethode.smUser
                                    Select Case Index
                                        Case eAssi.ctBtnSpeicherort 'kein Index: >0, sondern die ID in den Steuerelementen
                                            tmp = DirBox(mAssistant.Handle, "Bitte wählen Sie den Zielort der Datensicherung")
                                            If Len(tmp) Then
                                                mTemp = tmp
                                                mAssistant.Data(eAssi.ctEingabeSpeicherort).Result = mTemp
                                            End If
                                    End Select

                            End Select
                    End Select

                Case DatensicherungMode.dmRueckspeicherung
                    Select Case Page
                        Case eAssi.apgQuelle
                            Select Case mMethode
                                Case SicherungMethode.smUser

                                    Select Case Index
                                        Case eAssi.ctBtnQuelle
                                            tmp = DirBox(mAssistant.Handle, "Bitte wählen Sie den Quellort der Datenrückspeicherung")
                                            If Len(tmp) Then
                                                mSource = tmp
                                                mAssistant.Data(eAssi.ctEingabeQuelle).Result = mSource
                                            End If
                                    End Select

                            End Select
                    End Select
            End Select
        End With
    End Sub

    Private Sub mAssistant_DisposeWS(ByVal sender As Object, ByRef Cancel As Boolean) Handles mAssistant.DisposeWS
        ' Disposing the wizard disposes this component as well, ending the instance of this run.
        Me.Dispose()
    End Sub

#End Region

End Class
