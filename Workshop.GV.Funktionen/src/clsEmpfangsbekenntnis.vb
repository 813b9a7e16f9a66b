' Builds Eingangsbestätigung PDFs from sent messages, each stored as a subfolder of a mailbox
' folder, and files them in the matching Akte, optionally storing Post-ZU entries and printing the
' results. Go takes the arguments, ExtractArgs checks them and loads saved options, and InitAssi
' opens a two-page assistant whose event handlers drive everything after that. Validating page one
' does the work: SearchFolders lists unprocessed message folders, CreateSuchstring and
' FindeTreffer collect hits in mTreffer, and CreatePDFs converts each hit and marks its folder
' with READYFILE. In serial mode DoTheLoop repeats the search for every open EZU record. Finishing
' the assistant saves the settings and prints.
Imports Workshop.GV.DR.Properties
Imports Workshop.GV.Funktionen.clsEmpfangsbekenntnis.eAssCtrls
Imports Workshop.GVDaten.Enums
Imports Workshop.GVDaten

Imports Workshop.WSRtmNet
Imports Workshop.WSRtmNet.clsRtm
Imports Workshop.WSRtmNet.wsIcons
Imports Workshop.WSRtmNet.Declarations

Imports System.ComponentModel
Imports System.IO


Public Class clsEmpfangsbekenntnis
    Inherits WSClass

    ''' <summary>
    ''' One search hit: the message folder that matched, plus the DR number and register it was
    ''' found for. CreatePDFs later uses these to open the Akte.
    ''' </summary>
    Private Structure sTreffer
        Dim Path As String
        Dim DRNr As String
        Dim Register As eSperren
    End Structure

    ''' <summary>
    ''' Control indices are per assistant page, so values repeat. ctFolders and ctPrinter are both
    ''' 2, but ctFolders is only used on page 1 and ctPrinter only on page 2. The page constants
    ''' share numbers with control constants in the same way.
    ''' </summary>
    Friend Enum eAssCtrls
        pgEinstellungen = 1
        pgFertigStellen = 2
        ctInfo = 1
        ctFolders = 2
        ctPostZUSpeichern = 3
        ctMitVorblatt = 4
        ctMitUebergabe = 5
        ctPrinter = 2
        ctDrucken = 3
    End Enum

#Region "    Felddeklarationen"

    Private Const FRMCAPTION As String = "Eingangsbestätigung"
    ''' <summary>
    ''' Default search limit. It is used when no positive MaxFolders value is saved, and it is the
    ''' threshold above which InitAssi widens the limit to the whole mailbox.
    ''' </summary>
    Private Const MAXIMUMFOLDERS As Integer = 250
    Private Const PDFNAME As String = "Eingangsbestätigung.pdf"
    ''' <summary>
    ''' Marker file written into a message folder once its PDF exists. SearchFolders skips folders
    ''' that contain it, so each message is turned into a PDF only once.
    ''' </summary>
    Private Const READYFILE As String = "Eingangsbestätigung fertig.ws"

    ''' <summary>
    ''' The registry section for every saved option shares its name with the form caption.
    ''' </summary>
    Private ReadOnly REGKEY As String = FRMCAPTION

    ''' <summary>
    ''' Upper bound on how many unmarked message folders SearchFolders collects. It comes from the
    ''' registry or the page 1 edit field.
    ''' </summary>
    Private mMaxFolders As Integer
    ''' <summary>
    ''' Arguments captured from the first Go call that supplied a non-empty set. Later calls do not
    ''' replace them.
    ''' </summary>
    Private mArgs As Dictionary(Of String, Object)
    ''' <summary>
    ''' Unmarked message folders found by the last SearchFolders run. This is the only set
    ''' FindeTreffer scans.
    ''' </summary>
    Private mFoldersList As List(Of String)
    ''' <summary>
    ''' Full paths of every PDF created by CreatePDFs. The list is printed in one batch and drives
    ''' the count on page 2. The same path can appear twice when one Akte gets several hits.
    ''' </summary>
    Private mDestinations As List(Of String)
    ''' <summary>
    ''' Formatted numbers of Akten whose PDF was created but got no Post-ZU because they hold more
    ''' than one Drittschuldner. CreatePDFs recreates the list on each run.
    ''' </summary>
    Private mNoPostZU As List(Of String)

    ''' <summary>
    ''' Accumulated hits. FindeTreffer only appends, so callers clear the list before a new search.
    ''' </summary>
    Private mTreffer As List(Of sTreffer)
    ''' <summary>
    ''' Mailbox root whose direct subfolders are the individual messages.
    ''' </summary>
    Private mPfad As String
    Private mAnzahlOrdner As Integer
    Private mDRNr As String
    ''' <summary>
    ''' Display form of the current DR number, used in captions and messages.
    ''' </summary>
    Private mSchoenDRNr As String
    Private mRegister As eSperren
    ''' <summary>
    ''' Upper-case-compared fragment that FindeTreffer looks for in attachment file paths.
    ''' CreateSuchstring builds it and must run before each search.
    ''' </summary>
    Private mSuchstring As String
    Private mDrucken As Boolean
    Private mDevName As String
    Private mSchacht As Integer
    Private mAnzahldrucke As Integer
    Private mDuplex As Boolean
    Private mSerialUse As Boolean
    Private mPostZUSpeichern As Boolean
    Private mMitVorblatt As Boolean
    Private mMitUebergabe As Boolean

#End Region

    Sub New()
        MyBase.New()
    End Sub

    ''' <summary>
    ''' Adopts the arguments only if none were stored yet and the set is non-empty. The assistant
    ''' starts only when ExtractArgs succeeds. OK is returned in every case; failures are reported
    ''' to the user inside ExtractArgs.
    ''' </summary>
    Public Overrides Function Go(GoParams As WSRtmNet.GoParams) As DialogResult
        MyBase.Go(GoParams)
        If Not GoParams?.Args Is Nothing Then
            If mArgs Is Nothing AndAlso GoParams.Args.Count > 0 Then mArgs = GoParams.Args
        End If
        If ExtractArgs() Then InitAssi()
        Return DialogResult.OK
    End Function

    ''' <summary>
    ''' Checks the inputs in a fixed order: the folder must have subfolders, then either EZU records
    ''' exist (serial mode) or a DR number and valid register were passed. The first failing check
    ''' sets the message and stops the rest. On success it normalises the DR number, builds the
    ''' search string and loads the Post-ZU options. On failure it shows the message and returns
    ''' False.
    ''' </summary>
    Private Function ExtractArgs() As Boolean
        Dim pOK As Boolean
        Dim pAkte As DRAkte = Nothing
        Dim pMsg As String = Nothing
        Dim pIdx As Integer

        If Not mArgs Is Nothing Then
            With mArgs
                ' Without an explicit "Ordner" argument, the sent-items folder reported by clsEGVP
                ' is searched.
                If .WSContainsKey("Ordner") Then
                    mPfad = .Item("Ordner").ToString
                Else
                    Using pEGVP = New clsEGVP
                        mPfad = pEGVP.GesendetOrdner
                    End Using
                End If
                pOK = Not Directory.GetDirectories(mPfad).Length = 0
                If pOK Then
                    ' Only the presence of the "SerialUse" key matters; its value is never read.
                    If .WSContainsKey("SerialUse") Then mSerialUse = True
                    If mSerialUse Then
                        pOK = EZUDaten.Count > 0
                        If Not pOK Then pMsg = "Es sind keine EZUs gespeichert."
                    Else
                        If .WSContainsKey("DRNr") Then
                            mDRNr = .Item("DRNr").ToString
                        End If
                        pOK = Len(mDRNr) > 0
                        If pOK Then
                            If .WSContainsKey("Register") Then
                                mRegister = Val(.Item("Register"))
                            End If
                            ' Register must lie in the DR1..DR2 enum range. When no "Register"
                            ' argument is given, the field keeps its prior value and is checked as
                            ' is.
                            pOK = mRegister >= eSperren.DR1 AndAlso mRegister <= eSperren.DR2
                            If Not pOK Then pMsg = "Das angegebene Register """ & mRegister.ToString & """ ist falsch."
                        Else
                            pMsg = "Es wurde keine DR-Nummer übergeben."
                        End If
                    End If
                Else
                    pMsg = "Es wurden keine Nachrichten im Ordner """ & mPfad & """ gefunden."
                End If
            End With
        Else
            pMsg = "Es wurden keine Argumente übergeben."
        End If

        If pOK Then
            ' The total subfolder count, not limited by mMaxFolders. It feeds the page 1 text and
            ' InitAssi's limit adjustment.
            If Len(mPfad) > 0 Then mAnzahlOrdner = My.Computer.FileSystem.GetDirectories(mPfad).Count
            ' Drops everything from the first hyphen onward. For example, "4711-2" has its hyphen
            ' at position 5, so Left keeps 4 characters and yields "4711".
            pIdx = InStr(mDRNr, "-")
            If pIdx > 0 Then mDRNr = Left(mDRNr, pIdx - 1)
            If Not mSerialUse Then
                ' In single mode the number is padded, looked up in the register, and replaced by
                ' the Akte's formatted number when the Akte exists. The search string is then
                ' built from that formatted text.
                mDRNr = MachDRNr6st(mDRNr, True)
                pAkte = Register.Akte(mRegister, mDRNr, False, Nothing, False)
                If Not pAkte Is Nothing Then mDRNr = pAkte.SchoenDRNr(False)
                CreateSuchstring(mDRNr)
            End If
            mPostZUSpeichern = IntVal(RegLesen(HKeys.HKEY_CURRENT_USER, REGKEY, "PostZUSpeichern"))
            mMitVorblatt = IntVal(RegLesen(HKeys.HKEY_CURRENT_USER, REGKEY, "MitVorblatt"))
            mMitUebergabe = IntVal(RegLesen(HKeys.HKEY_CURRENT_USER, REGKEY, "mitUebergabe"))
        Else
            WSMsgBox(pMsg, TypeName(Me), WSMsgBoxButtons.OKOnly, TDStandardIcon.Error, Nothing)
        End If

        Return pOK
    End Function

    ''' <summary>
    ''' Scans the attachments subfolder of each collected message folder for a file whose upper-case
    ''' path contains mSuchstring; the DRNr parameter itself is not searched for. With EigeneID, the
    ''' xjustiz_nachricht.xml next to the file must also contain that ID. Each matching folder adds
    ''' one sTreffer, so several folders can match. Returns True if at least one hit was added in
    ''' this call.
    ''' </summary>
    Private Function FindeTreffer(DRNr As String, Register As eSperren, Optional EigeneID As String = Nothing) As Boolean
        Dim pMax As Integer
        Dim pIdx As Integer
        Dim pFiles() As String = Nothing

        If mTreffer Is Nothing Then mTreffer = New List(Of sTreffer)
        pMax = mFoldersList.Count - 1
        For pIdx = 0 To pMax
            Try
                ' Any exception while listing or reading one folder is swallowed by the Catch
                ' below. Only that folder is skipped.
                For Each pFile In My.Computer.FileSystem.GetFiles(MakePath(mFoldersList(pIdx), "attachments"), FileIO.SearchOption.SearchTopLevelOnly, "*.*")
                    If InStr(UCase(pFile), mSuchstring) > 0 Then
                        If Len(EigeneID) > 0 Then
                            Dim pFS As FileStream
                            Dim pInhalt As String
                            ' The XML is read from the directory of the matching attachment file,
                            ' and its whole content is searched for the ID.
                            pFS = OpenBinary(MakePath(PathName(pFile), "xjustiz_nachricht.xml"))
                            If Not pFS Is Nothing Then
                                pInhalt = WS_CreateBuffer(pFS)
                                WS_Get(pFS, 1, pInhalt)
                                WS_Close(pFS)
                                If InStr(1, pInhalt, EigeneID) > 0 Then
                                    Dim pItem As sTreffer
                                    pItem.Path = mFoldersList(pIdx)
                                    pItem.DRNr = DRNr
                                    pItem.Register = Register
                                    mTreffer.Add(pItem)
                                    FindeTreffer = True
                                    ' Exit For leaves only the file loop. The folder counts once
                                    ' and scanning moves on to the next folder.
                                    Exit For
                                End If
                            End If
                        Else
                            Dim pItem As sTreffer
                            pItem.Path = mFoldersList(pIdx)
                            pItem.DRNr = DRNr
                            pItem.Register = Register
                            mTreffer.Add(pItem)
                            FindeTreffer = True
                            Exit For
                        End If
                    End If
                Next
            Catch ex As Exception

            End Try
        Next
    End Function

    ''' <summary>
    ''' Derives register, padded number and search string from DR-number text, overwriting
    ''' mRegister, mDRNr and mSuchstring. Text without "I " is treated as register DR2. Otherwise
    ''' the prefix up to and including the first "I" is kept and the rest is formatted. For example,
    ''' in "DR II 5" the first "I " starts at 5, Left gives "DR II", and the result becomes "DR_II_"
    ''' followed by the formatted number, with spaces turned to underscores.
    ''' </summary>
    Private Sub CreateSuchstring(A As String)
        Dim pIdx As Integer

        pIdx = InStr(UCase(A), "I ")
        If pIdx = 0 Then
            mRegister = eSperren.DR2
            mDRNr = MachDRNr6st(A, False)
            mSuchstring = Replace(mDRNr, " ", "_")
        Else
            ' The register comes from Tally applied to the upper-cased text and "I".
            mRegister = Tally(UCase(A), "I", False)
            mDRNr = MachDRNr6st(Mid(A, pIdx + 1), False)
            mSuchstring = Replace(Left(A, pIdx) & "_" & mDRNr, " ", "_")
        End If
    End Sub

    ''' <summary>
    ''' Serial run: finds a message for each EZU record whose Bestaetigung is "NEIN" (in any case),
    ''' matching by DR number and the record's internal ID. Found records are stamped with
    ''' clsCommon.DA8 and the EZU data is saved if any hit exists. PDFs are then created for all
    ''' hits. Misses are appended to Msg line by line. Returns the result of CreatePDFs, or False if
    ''' no folder or hit was found.
    ''' </summary>
    Private Function DoTheLoop(ByRef Msg As String) As Boolean
        Dim pDRNr As String
        Dim pID As String

        If EZUDaten.Count > 0 Then
            DoTheLoop = SearchFolders()
            If DoTheLoop Then
                mTreffer?.Clear()
                mDestinations?.Clear()
                ' Reset after SearchFolders succeeded so that only actual hits make the result
                ' True.
                DoTheLoop = False
                For Each pEZU In EZUDaten.Records(False)
                    If UCase(pEZU.Bestaetigung) = "NEIN" Then
                        pDRNr = pEZU.DRNr
                        pID = pEZU.InterneKennung
                        If Len(pDRNr) > 0 Then
                            CreateSuchstring(pDRNr)
                            ' Records whose register cannot be resolved are skipped silently, with
                            ' no message line.
                            If mRegister > -1 Then
                                ' The raw record text is kept for messages, because
                                ' CreateSuchstring has already replaced mDRNr with the padded
                                ' form.
                                mSchoenDRNr = pDRNr
                                If FindeTreffer(mDRNr, mRegister, pID) Then
                                    pEZU.Bestaetigung = clsCommon.DA8
                                Else
                                    Msg = Msg & "Es wurde keine Nachricht zu " & mSchoenDRNr & " gefunden." & vbCrLf
                                End If
                            End If
                        End If
                    End If
                Next
                If Not mTreffer Is Nothing Then
                    DoTheLoop = mTreffer.Count > 0
                    If DoTheLoop Then EZUDaten.Save()
                End If
            End If
        End If
        If DoTheLoop Then
            DoTheLoop = CreatePDFs(Msg)
            ' mNoPostZU is recreated inside CreatePDFs, so this list reflects only the run just
            ' finished.
            If mNoPostZU.Count > 0 Then
                Dim pMsgText As String =
                    "Post-Zustellungen werden nur automatisiert erzeugt, wenn in einer Akte nur " &
                    "ein Drittschuldner gespeichert ist. Die in der folgenden Liste aufgeführten Akten " &
                    "enthalten mehr als einen Drittschuldner, die Post-Zustellung müssen Sie hier manuell " &
                    "erstellen." & vbCrLf & vbCrLf
                pMsgText &= "Für die folgenden Akten wurde keine Post-ZU gespeichert:" & vbCrLf
                pMsgText &= Join(mNoPostZU.ToArray, vbCrLf)
                MsgBoxPrint(pMsgText, WSMsgBoxButtons.OKOnly, wsIcons.eIcons.Warning, "Akten ohne Post-ZU", False, False, True)
            End If
            ChangeMouse(False)
        End If
    End Function

    ''' <summary>
    ''' Collects direct subfolders of mPfad that lack READYFILE, in the order the file system
    ''' returns them, stopping once mMaxFolders have been taken. Marked folders do not count toward
    ''' the limit. Returns True if at least one folder was collected.
    ''' </summary>
    Private Function SearchFolders() As Boolean
        Dim pCount As Integer

        mFoldersList = New List(Of String)
        For Each pFolder In My.Computer.FileSystem.GetDirectories(mPfad, FileIO.SearchOption.SearchTopLevelOnly, "*.*")
            If Not Exist(MakePath(pFolder, READYFILE)) Then
                mFoldersList.Add(pFolder)
                pCount += 1
                If pCount = mMaxFolders Then Exit For
            End If
        Next
        SearchFolders = mFoldersList.Count > 0
    End Function

    ''' <summary>
    ''' Adds one Post-ZU entry per Schuldner of the Akte, all with the same number, first
    ''' Schriftstück, print date and page string, committing after each entry. The Post-ZU store is
    ''' disposed after the loop. A Nothing Akte is ignored.
    ''' </summary>
    Private Sub SavePostZU(Akte As DRAkte, Druckdatum As String, Seiten As String)
        If Not Akte Is Nothing Then
            Dim pDRNr As String
            Dim pAnz As Integer
            Dim pIdx As Integer
            Dim pSchriftStueck As String
            With Akte
                pDRNr = Akte.DRNr
                ' A trailing "|" is appended to the number in two cases. When DR1imDR2 is on, it
                ' is added only if the print setting is NurDR, whatever the Akte's register.
                ' Otherwise it is added only for register DR1 Akten.
                If Allgemein.Schalter.DR1imDR2 Then
                    Dim pmitI As Boolean = True
                    ' Select Case True pattern: the first Case whose comparison evaluates to True
                    ' is taken. MitDRI leaves the number unchanged.
                    Select Case pmitI
                        Case (Allgemein.Schalter.DR1NrDruck = clsSchalter.eDR1NrDruck.NurDR)
                            pDRNr &= "|"
                        Case (Allgemein.Schalter.DR1NrDruck = clsSchalter.eDR1NrDruck.MitDRI)
                    End Select
                Else
                    If Akte.Register = eSperren.DR1 Then
                        pDRNr &= "|"
                    End If
                End If
                pAnz = .AnzahlSchuldner
                pSchriftStueck = .SchriftStueck(1)
                For pIdx = 1 To pAnz
                    Dim pSchuldner As clsSchuldner = .Schuldner(pIdx)
                    Allgemein.PostZUSpeicher.VarAdd(
                                    pDRNr,
                                    pSchriftStueck,
                                    Nothing,
                                    Druckdatum,
                                    pSchuldner.Name1,
                                    pSchuldner.Name2,
                                    pSchuldner.Strasse,
                                    pSchuldner.PLZOrt,
                                    pSchuldner.Az,
                                    "011",
                                    Seiten
                                )
                    Allgemein.PostZUSpeicher.Commit()
                    pSchuldner = Nothing
                Next
                Allgemein.PostZUSpeicher?.Dispose()
            End With
        End If
    End Sub

    ''' <summary>
    ''' For each hit, opens the Akte and converts the first configured HTML file present in the
    ''' message folder. The list is read from settings and defaults to two file names split at "|".
    ''' The output is PDFNAME in the Akte's document folder. Returns the outcome of the last
    ''' conversion attempted: a success sets pErzeugt, and a later failure resets it after showing
    ''' an error. A run with no attempt returns False.
    ''' </summary>
    Private Function CreatePDFs(ByRef Msg As String) As Boolean
        Dim pSource As String = String.Empty
        Dim pDest As String = String.Empty
        Dim pIdx As Integer
        Dim pMax As Integer
        Dim pAkte As DRAkte
        Dim pError As AktenFehler
        Dim pAnzahl As Integer
        Dim pErzeugt As Boolean
        Dim pSWO As StreamWriter
        Dim pFiles() As String = Split(GetSetting(clsCommon.PROG_ID, "EGVP", "Empfangsbestaetigung", "eingangsbestaetigung.html|acknowledgement.html"), "|")
        Dim pDRNr_raus As String

        If Not mTreffer Is Nothing Then
            pMax = mTreffer.Count - 1
        End If
        pAkte = Register.Akte(mRegister, mDRNr, False, pError, False)
        If mDestinations Is Nothing Then mDestinations = New List(Of String)
        Dim pDatDruck As String
        Dim pFeiertage As New clsFeiertage
        ' Post-ZU entries are dated on the next working day after clsCommon.DA8, as computed by
        ' clsFeiertage.
        pDatDruck = pFeiertage.NextWorkday(clsCommon.DA8, 1)
        pFeiertage = Nothing
        mNoPostZU = New List(Of String)
        Dim pSeiten As String
        ' The page string always starts with "12". "3" is added for Übergabe and "4" for Vorblatt.
        ' For example, Vorblatt only gives "124", and both give "1234".
        pSeiten = "12"
        If mMitVorblatt AndAlso mMitUebergabe Then
            pSeiten &= "34"
        ElseIf mMitVorblatt And Not mMitUebergabe Then
            pSeiten &= "4"
        ElseIf mMitUebergabe And Not mMitVorblatt Then
            pSeiten &= "3"
        End If
        For pChanger = 0 To pMax
            ' Removes "DR" and all spaces from the upper-cased stored number before the lookup.
            ' For example, "DR 12/20" becomes "12/20".
            pDRNr_raus = Replace(Replace(UCase(mTreffer(pChanger).DRNr), "DR", Nothing), " ", Nothing)
            pAkte = Register.Akte(mTreffer(pChanger).Register, pDRNr_raus, False, pError, False)
            If Not pAkte Is Nothing Then
                For pIdx = 0 To UBound(pFiles)
                    pSource = MakePath(mTreffer(pChanger).Path, pFiles(pIdx))
                    If Exist(pSource) Then
                        pDest = MakePath(pAkte.DocPath, PDFNAME)
                        If modPDFHelper.HtmlToPDF(pSource, pDest, True) Then
                            ' Post-ZU is stored only for Akten with exactly one Drittschuldner and
                            ' only when the option is set. Akten with other counts are listed for
                            ' the warning even when the option is off.
                            If pAkte.AnzahlDrittschuldner = 1 Then
                                If mPostZUSpeichern Then
                                    SavePostZU(pAkte, pDatDruck, pSeiten)
                                End If
                            Else
                                If Not mNoPostZU.Contains(pAkte.SchoenDRNr(False)) Then
                                    mNoPostZU.Add(pAkte.SchoenDRNr(False))
                                End If
                            End If
                            mDestinations.Add(pDest)
                            ' The marker holds clsCommon.DA8 and is written only once. Without it,
                            ' SearchFolders would offer the same message again next time.
                            If Not Exist(MakePath(mTreffer(pChanger).Path, READYFILE)) Then
                                pSWO = OpenWrite(MakePath(mTreffer(pChanger).Path, READYFILE))
                                If Not pSWO Is Nothing Then
                                    With pSWO
                                        .Write(clsCommon.DA8)
                                        .Close()
                                    End With
                                End If
                                pSWO?.Dispose()
                                pSWO = Nothing
                            End If
                            pAnzahl += 1
                            pErzeugt = True
                            Msg = Msg & "Eingangsbestätigung zu " & pAkte.SchoenDRNr(False) & " erfolgreich erzeugt." & vbCrLf
                        Else
                            ' The error box appears only when an earlier conversion in this run
                            ' had succeeded. A failure before any success stays silent.
                            If pErzeugt Then
                                WSMsgBox("Fehler beim Erzeugen der PDF-Datei.", "HTMLToPDF", WSMsgBoxButtons.OKOnly, TDStandardIcon.Error, Nothing)
                                pErzeugt = False
                            End If
                        End If
                        ' Leaves the file-name loop after the first existing source, whether or
                        ' not its conversion succeeded.
                        Exit For
                    End If
                Next
            End If
        Next
        pAkte = Nothing
        Return pErzeugt
    End Function

    ''' <summary>
    ''' Sends all created PDFs in one call with the chosen printer, copy count and duplex setting. A
    ''' single notice is shown if any print fails.
    ''' </summary>
    Private Sub PrintPDFFiles()
        If Not mDestinations Is Nothing Then
            If Not WSPrintPDF(mDestinations, mDevName, mAnzahldrucke, mDuplex, True) Then
                WSMsgBox("Mindestens ein Ausdruck hat leider nicht funktioniert.", "Hinweis", WSMsgBoxButtons.OKOnly,
                         TDStandardIcon.Information, Nothing)
            End If
        End If
    End Sub

#Region "    Meine Assistenten"

    ''' <summary>
    ''' Loads saved printing and search settings, then creates and shows the two-step assistant. Its
    ''' events take over from here.
    ''' </summary>
    Private Sub InitAssi()
        mMaxFolders = IntVal(RegLesen(HKeys.HKEY_CURRENT_USER, REGKEY, "MaxFolders"))
        mDevName = RegLesen(HKeys.HKEY_CURRENT_USER, REGKEY, "Drucker")
        mSchacht = IntVal(RegLesen(HKeys.HKEY_CURRENT_USER, REGKEY, "Schacht"))
        mDuplex = IntVal(RegLesen(HKeys.HKEY_CURRENT_USER, REGKEY, "Duplex"))
        mAnzahldrucke = IntVal(RegLesen(HKeys.HKEY_CURRENT_USER, REGKEY, "AnzahlDrucke"))
        mDrucken = IntVal(RegLesen(HKeys.HKEY_CURRENT_USER, REGKEY, "Drucken"))
        If mMaxFolders <= 0 Then mMaxFolders = MAXIMUMFOLDERS
        ' When the mailbox holds more than 250 messages, the limit is raised to the full count so
        ' the first search covers the whole mailbox. This overrides any saved value.
        If mAnzahlOrdner > MAXIMUMFOLDERS Then mMaxFolders = mAnzahlOrdner
        ' The register value sets how many "I" characters appear. For example, a register value of
        ' 2 gives "DR-II-" followed by the padded number.
        mSchoenDRNr = "DR-" & New String("I"c, mRegister) & "-" & MachDRNr6st(mDRNr, True)
        Assi = New frmWSAssistent
        With Assi
            .Owner = Me
            .RegistryName = "assEingangsbestätigung"
            .MinimumSize = New Size(700, 450)
            .SymbolSize = eIconSizes.X32
            .Symbol = eIcons.EGVP
            .Icon = GetIcon(GoParams.Icon, eIconSizes.X16)
            If mSerialUse Then
                .FormCaption = "Eingangsbestätigung (serieller Ablauf)"
            Else
                .FormCaption = "Eingangsbestätigung " & mSchoenDRNr
            End If
            .AnzahlSchritte = 2
            .Schritt(1) = "Einstellungen"
            .Schritt(2) = "Fertigstellen"
            .Go(GoParams)
        End With
    End Sub

    ''' <summary>
    ''' Releases the assistant when the base object is disposed, so its event handlers stop firing.
    ''' </summary>
    Private Sub clsEmpfangsbekenntnis_DisposeWS(sender As Object, ByRef Cancel As Boolean) Handles MyBase.DisposeWS
        Assi?.Dispose()
        Assi = Nothing
    End Sub

    Private WithEvents Assi As frmWSAssistent

    ''' <summary>
    ''' Runs when the assistant finishes. It always saves the search and Post-ZU options. Printer
    ''' settings are saved, and the PDFs printed, only if at least one PDF was created and printing
    ''' was chosen.
    ''' </summary>
    Private Sub Assi_AssReady() Handles Assi.AssReady

        RegSchreiben(HKeys.HKEY_CURRENT_USER, REGKEY, "MaxFolders", mMaxFolders)
        RegSchreiben(HKeys.HKEY_CURRENT_USER, REGKEY, "PostZUSpeichern", mPostZUSpeichern)
        RegSchreiben(HKeys.HKEY_CURRENT_USER, REGKEY, "MitVorblatt", mMitVorblatt)
        RegSchreiben(HKeys.HKEY_CURRENT_USER, REGKEY, "MitUebergabe", mMitUebergabe)
        If Not mDestinations Is Nothing Then
            If mDestinations.Count > 0 Then
                RegSchreiben(HKeys.HKEY_CURRENT_USER, REGKEY, "Drucken", mDrucken)
                If mDrucken Then
                    RegSchreiben(HKeys.HKEY_CURRENT_USER, REGKEY, "Drucker", mDevName)
                    RegSchreiben(HKeys.HKEY_CURRENT_USER, REGKEY, "Schacht", mSchacht)
                    RegSchreiben(HKeys.HKEY_CURRENT_USER, REGKEY, "Anzahldrucke", mAnzahldrucke)
                    RegSchreiben(HKeys.HKEY_CURRENT_USER, REGKEY, "Duplex", mDuplex)
                    PrintPDFFiles()
                End If
            End If
        End If
    End Sub

    ''' <summary>
    ''' Builds the controls of each page. Page 1 shows the mailbox size and the search and Post-ZU
    ''' options. Page 2 reports how many PDFs exist and offers the printer and a print checkbox. The
    ''' page 2 count is read from mDestinations, which page 1 validation has filled by then.
    ''' </summary>
    Private Sub Assi_AssLoadPage(Page As Integer, ByRef Titel As String, ByRef Hilfe As String) Handles Assi.AssLoadPage
        Dim pText As String
        Dim pAnzahl As Integer
        With Assi
            .Symbol = GoParams.Icon
            Select Case Page
                Case 1
                    pText = "Das Postfach enthält " & mAnzahlOrdner.ToString & " gesendete Nachrichten" & vbCrLf
                    pText &= "und wird nun nach Eingängen" & vbCrLf
                    If mSerialUse Then
                        pText &= "für alle gespeicherten e-ZU's durchsucht."
                    Else
                        pText &= "zur Akte " & mSchoenDRNr & " durchsucht."
                    End If
                    pText &= vbCrLf & vbCrLf & "Der Vorgang kann ein wenig Zeit in Anspruch" & vbCrLf
                    pText &= "nehmen, sollten Sie keinen Treffer erhalten," & vbCrLf
                    pText &= "erhöhen Sie die Anzahl der zu durchsuchenden" & vbCrLf
                    pText &= "Nachrichten."
                    ' The hint about automatic deletion appears only above the same threshold that
                    ' made InitAssi widen the search.
                    If mAnzahlOrdner > MAXIMUMFOLDERS Then
                        pText &= vbCrLf & "Sie sollten die gesendeten Nachrichten" & vbCrLf
                        pText &= "automatisiert löschen lassen. In COM Vibilia unter" & vbCrLf
                        pText &= """Optionen - autom. Löschen - Gesendete"" einstellbar."
                    End If
                    Titel = "Treffen Sie Ihre Einstellungen"
                    .Elemente = 5
                    With .Data(ctInfo)
                        .TypeOfControl = assControlType.eLabel
                        .IconID = eIcons.Information
                        .Caption = pText
                    End With
                    With .CreateEditfield(ctFolders, "Anza&hl Nachrichten", mMaxFolders.ToString, eEditfieldTypen.typZIFFERN, False,
                                          "Maximale Anzahl der zu durchsuchenden Nachrichten", vbCrLf, 4, -1)
                        .FirstControl = True
                    End With
                    .CreateCheckbox(ctPostZUSpeichern, "&Post-ZU im Formularspeicher speichern", mPostZUSpeichern,
                                    "Speichert die Post-ZU's an d. Schuld. im Formlarspeicher.",
                                    "Hinweis:" & vbCrLf & "Post-ZU nur, wenn in der Akte nur 1 Drittsch. gespeichert ist!")
                    .CreateCheckbox(ctMitVorblatt, "Mit &Vorblatt", mMitVorblatt,
                                    "Vorblatt der Post-ZU erzeugen?", Nothing)
                    With .CreateCheckbox(ctMitUebergabe, "Mit Ü&bergabe", mMitUebergabe,
                                     "Übergabeurkunde erzeugen?", Nothing)
                        .SameLine = True
                    End With
                Case 2
                    Titel = "Weiteres Vorgehen"
                    ' Placeholders %1 to %3 are filled through InsertMsg so the sentence matches
                    ' the count: one PDF uses "eine" with empty endings, and more use the number
                    ' with plural endings.
                    pText = "Es wurde%1 %2 Eingangsbestätigung%3 erzeugt." & vbCrLf
                    pText &= "Haken Sie die Checkbox an, um einen" & vbCrLf
                    pText &= "Ausdruck vorzunehmen." & vbCrLf & vbCrLf
                    pText &= "Der Ausdruck erfolgt auf dem" & vbCrLf
                    pText &= "dem hier gewählten Drucker."
                    If Not mDestinations Is Nothing Then pAnzahl = mDestinations.Count
                    If pAnzahl = 1 Then
                        InsertMsg(pText, 1, Nothing)
                        InsertMsg(pText, 2, "eine")
                        InsertMsg(pText, 3, Nothing)
                    ElseIf pAnzahl > 1 Then
                        InsertMsg(pText, 1, "n")
                        InsertMsg(pText, 2, pAnzahl.ToString)
                        InsertMsg(pText, 3, "en")
                    Else
                        pText = "Es wurden keine Eingangsbestätigungen gefunden." & vbCrLf &
                            "Ein Ausdruck ist nicht möglich."
                    End If
                    .Elemente = 3
                    With .Data(ctInfo)
                        .TypeOfControl = assControlType.eLabel
                        .IconID = eIcons.Information
                        .Caption = pText
                    End With
                    .CreateWSPrinter(ctPrinter, mDevName, mSchacht, mAnzahldrucke, mDuplex)
                    .CreateCheckbox(ctDrucken, "Dokument(e) &drucken", mDrucken,
                                           "Die PDF-Dokumente werden auf dem dafür vorgesehenen Drucker gedruckt.", vbCrLf)
            End Select
        End With
    End Sub

    ''' <summary>
    ''' Page 1 validation performs the whole search and PDF creation before page 2 is shown.
    ''' Failures cancel the page switch, put the message in Msg and focus the folder-count field. In
    ''' serial mode, finding nothing closes the assistant instead. Page 2 only creates temporary
    ''' results.
    ''' </summary>
    Private Sub Assi_AssValidate(Page As Integer, ByRef Cancel As Boolean, ByRef Msg As String, ByRef ErrObjNr As Integer) Handles Assi.AssValidate
        Dim pTest As Boolean
        Dim pMsg As String = String.Empty
        With Assi
            Select Case Page
                Case 1
                    ' A zero or non-numeric count blocks the search and asks for a value.
                    mMaxFolders = IntVal(.Text(ctFolders))
                    If mMaxFolders > 0 Then
                        ChangeMouse(True)
                        ' The Post-ZU options are read here, before AssSaveResults runs, because
                        ' CreatePDFs needs them during this validation.
                        mPostZUSpeichern = .ResultBoolean(ctPostZUSpeichern)
                        mMitVorblatt = .ResultBoolean(ctMitVorblatt)
                        mMitUebergabe = .ResultBoolean(ctMitUebergabe)
                        If mSerialUse Then
                            pTest = DoTheLoop(pMsg)
                            If Len(pMsg) > 0 Then
                                MsgBoxPrint(pMsg, WSMsgBoxButtons.OKOnly, eIcons.Information, "Ergebnis", False, False, True)
                            End If
                            If Not pTest Then
                                WSMsgBox("Es wurden keine neuen Eingangsbestätigungen gefunden.",
                                     "Hinweis", WSMsgBoxButtons.OKOnly, TDStandardIcon.Error, Nothing)
                                Cancel = True
                                .Schliessen()
                            End If
                        Else
                            pTest = SearchFolders()
                            If pTest Then
                                ' Earlier hits are cleared so that a repeated validation does not
                                ' convert them again.
                                mTreffer?.Clear()
                                pTest = FindeTreffer(mDRNr, mRegister, Nothing)
                                If pTest Then
                                    ' CreatePDFs appends its success lines to the assistant's Msg
                                    ' even when validation passes.
                                    pTest = CreatePDFs(Msg)
                                    ChangeMouse(False)
                                    If Not pTest Then
                                        Msg = "Es konnte keine PDF-Datei zu " & mSchoenDRNr & " erzeugt werden."
                                        Cancel = True
                                        ErrObjNr = ctFolders
                                        Exit Sub
                                    End If
                                Else
                                    Msg = "Es wurde keine Nachricht zu " & mSchoenDRNr & " gefunden."
                                    Cancel = True
                                    ErrObjNr = ctFolders
                                    Exit Sub
                                End If
                            Else
                                Cancel = True
                                Msg = "Es wurde keine unbearbeiteten Nachrichten gefunden."
                                ErrObjNr = ctFolders
                            End If
                        End If
                    Else
                        Cancel = True
                        Msg = "Sie müssen die Anzahl der durchsuchenden Nachrichten angeben"
                        ErrObjNr = ctFolders
                    End If
                Case 2
                    .CreateTempResults()
                    If .Value(ctDrucken) > 0 Then
                    End If
            End Select
        End With
        ChangeMouse(False)
    End Sub

    ''' <summary>
    ''' Copies the confirmed values of each page into the fields that AssReady saves. The printer
    ''' details are read only when printing was chosen, so otherwise the loaded values stay
    ''' unchanged.
    ''' </summary>
    Private Sub Assi_AssSaveResults(Page As Integer) Handles Assi.AssSaveResults
        With Assi
            Select Case Page
                Case 1
                    mMaxFolders = IntVal(.Data(ctFolders).Result)
                    mPostZUSpeichern = .ResultBoolean(ctPostZUSpeichern)
                    mMitVorblatt = .ResultBoolean(ctMitVorblatt)
                    mMitUebergabe = .ResultBoolean(ctMitUebergabe)
                Case 2
                    mDrucken = IntVal(.Data(ctDrucken).Result)
                    If mDrucken Then
                        With .Data(ctPrinter)
                            mDevName = .Druckername
                            mSchacht = .Schacht
                            mDuplex = .Duplex
                            mAnzahldrucke = .AnzahlDrucke
                        End With
                    End If
            End Select
        End With
    End Sub
#End Region

End Class
