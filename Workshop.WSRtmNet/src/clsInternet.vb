Imports Workshop.WSRtmNet.MS
Imports Workshop.WSRtmNet.MS.API
Imports System.IO
Imports System.Runtime.InteropServices.Marshal
Imports System.Runtime.InteropServices
Imports System.Runtime.ExceptionServices

<ComVisible(False)>
Public Class clsInternet
    Inherits WSClass

    ''' <summary>
    ''' Registry value under HKEY_CURRENT_USER holding the last server reached through a redirect.
    ''' FindHomePage deletes it before searching again and writes it back only after a redirect line
    ''' was actually followed.
    ''' </summary>
    Private Const REGKEY_HOMEPAGE As String = "HomePage"
    ''' <summary>
    ''' A text counts as RTF when this marker occurs in it: CheckMOTD searches the whole message,
    ''' IsUpdateMsgRTF only the first 16 characters of the file.
    ''' </summary>
    Private Const RTF_HEADER As String = "{\rtf1"
    ''' <summary>
    ''' Normalize treats a name containing no colon as one without a protocol and uses the next
    ''' three constants to complete it.
    ''' </summary>
    Private Const SEP_PROTOKOLL As String = ":"
    Private Const URLROOT As String = "//"
    Private Const PROTOKOLL_HTTP As String = "http:"
    Private Const WWWSERVER As String = "www."
    ''' <summary>
    ''' Text file on a server whose first line names the next server; FindHomePage follows this
    ''' chain.
    ''' </summary>
    Private Const REDIRFILE As String = "redirect.txt"
    ''' <summary>
    ''' Default name of the support INI, and also the name of the registry value that can replace it
    ''' with another file name.
    ''' </summary>
    Private Const INIFILE As String = "support.ini"
    ''' <summary>
    ''' Base name of the registry values that store the server time of the last message shown; group
    ''' messages append the group name to it.
    ''' </summary>
    Private Const REGKEY_MOTD As String = "LastMotd"
    Private Const DOWNLOADFOLDER As String = "Downloads"

#Region " INI-Datei Strukturen "

    ''' <summary>
    ''' Section and key names of the support INI. A program's section is named by PROG_ID, and its
    ''' updatefiles key names a further section holding count, file1 to fileN, execute and show.
    ''' </summary>
    Private Const INI_GENERAL As String = "general"
    Private Const INI_KUNDEN As String = "kunden"
    Private Const INI_REDIRECT As String = "redirect"
    Private Const INI_DATA As String = "data"
    Private Const INI_MOTD As String = "motd"
    Private Const INI_MOTDGROUPS As String = "motdgroups"
    Private Const INI_MOTDSYSTEM As String = "os"
    Private Const INI_SETUPVER As String = "setupver"
    Private Const INI_SETUPTIME As String = "setuptime"
    Private Const INI_SETUPMSG As String = "setupmsg"
    Private Const INI_SETUPEXE As String = "setup"
    Private Const INI_SETUPFILES As String = "setupfiles"
    Private Const INI_UPDATEVER As String = "updatever"
    Private Const INI_UPDATEVERFROM As String = "updateverfrom"
    Private Const INI_UPDATETIME As String = "updatetime"
    Private Const INI_UPDATEMSG As String = "updatemsg"
    Private Const INI_UPDATEEXE As String = "update"
    Private Const INI_UPDATEFILES As String = "updatefiles"
    Private Const INI_COUNT As String = "count"
    Private Const INI_FILE As String = "file"
    Private Const INI_SHOW As String = "show"
    Private Const INI_EXECUTE As String = "execute"

#End Region

    ''' <summary>
    ''' %1 is replaced on the first wizard page with "das " followed by App.Title.
    ''' </summary>
    Private Const MSG_FIRST As String = _
       "Willkommen zum Nordwerk-Update-Assistenten für %1." & vbCr & vbCr & _
       "Dieser Assistent hilft Ihnen bei der Durchführung eines Updates unserer Software. " & _
       "Dabei werden KEINE Informationen über das Internet an uns weitergegeben und Downloads " & _
       "oder Updates werden ausschließlich mit Ihrer Zustimmung erfolgen."

    Private Const FIRSTMSG As String = "Willkommen zum Nordwerk-Update-Assistenten für %1." & vbCr & vbCr & _
    "Dieser Assistent hilft Ihnen bei der Durchführung eines Updates unserer Software. " & _
    "Dabei werden KEINE Informationen über das Internet an uns weitergegeben und Downloads " & _
    "oder Updates werden ausschließlich mit Ihrer Zustimmung erfolgen."

    ''' <summary>
    ''' RTF text shown read-only by ShowMsgFirst on the first run.
    ''' </summary>
    Private Const WELCOMEMSG As String = _
    "{\rtf1\ansi\ansicpg1252\deff0\deflang1031{\fonttbl{\f0\fswiss\fcharset0 Arial;}{\f1\fswiss Arial;}{\f2\fnil\fcharset0 Arial;}}" & _
    "{\colortbl ;\red0\green0\blue0;}" & _
    "\viewkind4\uc1\pard\cf1\b\f0\fs28 Willkommen zum Nordwerk-Update-Assistenten f\'fcr Ihr Programm.\par " & _
    "\b0\fs20\par " & _
    "\cf0 Dieser Assistent hilft Ihnen bei der Durchf\'fchrung von Updates unserer Software per Internet. " & _
    "Dabei werden \ul\b\f1 KEINE\ulnone\b0\f0  Informationen \'fcber das Internet an uns weitergegeben und Downloads " & _
    "oder Updates werden ausschlie\'dflich mit Ihrer Zustimmung erfolgen.\f1\par " & _
    "\f0 Je nach Ihrer Einstellung wird bei jedem Programmstart, beim ersten Start eines Tages oder nur auf Ihre " & _
    "Veranlassung hin der Update-Assistent gestartet. Sie finden den manuellen Aufruf im Men\'fc unter """ & _
    "\b ?/Service/Programm-Updates\b0 "".\par \par " & _
    "\cf1\f2 Im \b ersten Schritt\b0  wird \cf0\f0 auf unserem Updateserver nach Informationen \'fcber Programm-Updates und Mitteilungen " & _
    "zum Programm gesucht. Haben wir aktuelle Meldungen f\'fcr Sie, werden Ihnen diese in einem Textfenster angezeigt. Ansonsten erhalten Sie Informationen " & _
    "\'fcber das aktuell vorhandene Update und ob dieses f\'fcr Sie notwendig ist. Au\'dferdem k\'f6nnen Sie angeben, wo die Update-Dateien gespeichert werden sollen. " & _
    "Falls das Update auch f\'fcr weitere Computer genutzt werden soll, k\'f6nnen Sie auch einen externen Speicher wie z. B. einen USB-Stick daf\'fcr " & _
    "verwenden, da das Update von dort auch von Hand aufgerufen werden kann.\cf1\f2\par \par " & _
    "Im \b zweiten Schritt\b0  werden die Update-Dateien von unserem Update-Server \'fcbertragen und an der angebenenen Stelle gespeichert. " & _
    "Falls dieser Vorgang fehlerfrei durchgef\'fchrt werden kann, wird Ihnen im \b dritten Schritt\b0  die M\'f6glichkeit gegeben, das Update sofort zu starten.\par " & _
    "\par " & _
    "Wenn Sie wie von uns empfohlen mit einem eingeschr\'e4nkten Benutzerkonto arbeiten, bekommen Sie statt dessen eine Meldung, " & _
    "wie Sie das Update einspielen k\'f6nnen. Bei Windows Vista und h\'f6her wird das Updateprogramm auf Wunsch gestartet, " & _
    "Sie m\'fcssen dann aber eventuell Ihre Erlaubnis erteilen bzw. die Anmeldedaten f\'fcr das Administratorkonto eingeben.\par \par " & _
    "Falls Sie das Update direkt starten, beendet sich das laufende Programm selber. Eventuell m\'fcssen Sie dazu noch " & _
    "offene Meldungsfenster selber schlie\'dfen.\par " & _
    "\par " & _
    "Falls dieser Rechner nicht \'fcber eine Internet-Verbindung verf\'fcgt, k\'f6nnen Sie den gleich aufgerufenen Assistenten einfach " & _
    "abbrechen. Dann ist das System so eingestellt, dass der Update-Assistent nur von Ihnen wie oben angegeben \'fcber das " & _
    "Men\'fc aufgerufen werden kann.\par " & _
    "\par " & _
    "\b Wenn Sie jetzt dieses Textfenster schlie\'dfen, wird der Assistent automatisch f\'fcr Sie aufgerufen. \par }"

    ''' <summary>
    ''' The %n placeholders are filled in turn by clsRtm.InsertMsg and InsertMsgNr on the download
    ''' page; each appended piece brings fresh placeholders after the earlier ones have been
    ''' replaced.
    ''' </summary>
    Private Const VINFO1 As String = "Folgende Informationen konnten " & _
     "aus dem Internet von %1 abgerufen werden:" & vbCr & vbCr
    Private Const VINFO2 As String = "Es ist %1 Update verfügbar%2."
    Private Const VINFO3 As String = "Versionsnummer %1, die hier eingesetzte " & _
       "Version besitzt die Versionsnummer %2. " & vbCr
    ''' <summary>
    ''' %1 takes the verb and %2 one of the reasons below; MSG_OUTDATED brings its own %3, which can
    ''' only be filled after that reason has been inserted.
    ''' </summary>
    Private Const VINFO4 As String = "Ein Update %1 durchgeführt werden, weil %2."

    Private Const MSG_OLDER As String = "die verfügbare Version älter ist als " & _
       "die hier eingesetzte"
    Private Const MSG_SAME As String = "die Versionen identisch sind"
    Private Const MSG_NEWER As String = "die hier eingesetzte Version älter ist"
    Private Const MSG_OUTDATED As String = "die von Ihnen benutzte Programmversion " & _
         "für dieses Update zu alt ist. Bitte machen Sie erst eine vollständige " & _
         "Installation der Software, deren Versionsnummer mindestens %3 ist"

    Private Const VINFO5 As String = vbCr & "Größe des Downloads ca. %1"
    ''' <summary>
    ''' The counts start at %2 because the %1 of VINFO5 has already been filled when this text is
    ''' appended.
    ''' </summary>
    Private Const VINFO6 As String = vbCr & "Anzahl Neuerungen: %2" & _
      vbCr & "Anzahl Verbesserungen:  %3" & _
      vbCr & "Anzahl Korrekturen: %4"

    Private Const MSG_CONTINUE As String = vbCr & vbCr & "Wenn Sie auf den Button " & _
     """Weiter"" klicken, wird der Download gestartet, bitte folgen Sie den Anweisungen" & _
        " am Bildschirm."


    ''' <summary>
    ''' Passed to InternetCheckConnection so that it really tries to reach the server.
    ''' </summary>
    Const FLAG_ICC_FORCE_CONNECTION As Long = 1&
    Const IE_INVALIDCERTIFICATE As Long = 12037&
    Private Const DIFFTOGMT As Long = 3600&

    ''' <summary>
    ''' Records which kind of progress dialog mInfo currently shows.
    ''' </summary>
    Private Enum eInfoTypen
        itUpdatePruefung = 1
        itDownload
    End Enum
    ''' <summary>
    ''' Wizard pages 1 to 3; cSeiten is the page count handed to the wizard.
    ''' </summary>
    Private Enum eSeite
        SInfo = 1
        sDownload
        sUpdate
        cSeiten = 3
    End Enum
    ''' <summary>
    ''' Field indices restart at 1 on every page, and each cf entry gives that page's field count,
    ''' so equal values such as cfUpdate and fInfo_Strategy only mean different things on different
    ''' pages.
    ''' </summary>
    Private Enum eFelder
        cfInfo = 4
        fInfo_Hinweis = 1
        fInfo_Strategy
        fInfo_Messages
        fInfo_Hinweis2
        cfDownload = 6
        fDownload_Info = 1
        fDownload_ShowChanges
        fDownload_InfoSpeicherort
        fDownload_Verzeichnis
        fDownload_Button
        fDownload_ButtonReset
        cfUpdate = 2
        fUpdate_Hinweis = 1
        fUpdate_StartUpdate
    End Enum

    ''' <summary>
    ''' upNichtVorhanden is 0, the default before any comparison has been made.
    ''' </summary>
    Private Enum eUpdateStatus
        upNichtVorhanden
        upIstNeuer
        upIstGleich
        upIstAelter
        upOutdated
    End Enum

    <ComVisible(False)>
    Public Enum InternetTypes
        ''' <summary>
        ''' NurText makes ReadToString turn HTML answers into Nothing; Bytes is the type Download
        ''' passes.
        ''' </summary>
        NurText
        HTML
        Bytes
    End Enum

    ''' <summary>
    ''' One downloadable update file: the name comes from the INI, and status, length, date and time
    ''' come from GetInternetFileInfo, with date and time split at the first space of ConvertTime's
    ''' text.
    ''' </summary>
    Private Structure UpdateFile
        Public Dateiname As String
        Public Status As MS.API.HTTPStatus
        Public Laenge As Integer
        Public Datum As String
        Public Uhrzeit As String
    End Structure

#Region " private Deklarationen "

    ''' <summary>
    ''' Set once in the constructor: the registry override, or support.ini.
    ''' </summary>
    Private ReadOnly mUseIniFile As String
    ''' <summary>
    ''' WinINet session handle; it stays zero when both InternetOpen attempts failed, and
    ''' ReadURLFile then does nothing and returns 0.
    ''' </summary>
    Private ReadOnly mhOpen As IntPtr
    ''' <summary>
    ''' Home server found by FindHomePage; Normalize puts it in front of relative names, so those
    ''' resolve only after Homepage has been read.
    ''' </summary>
    Private mHome As String
    Private mInternetActive As Boolean
    Private mInternetState As ConnectedState
    ''' <summary>
    ''' Set when opening a URL took more than 10 seconds; while it is True no downloads are
    ''' attempted, and CheckTimeOut clears it once the WSTimer difference from mTimeOutTime exceeds
    ''' 3600.
    ''' </summary>
    Private mTimedOut As Boolean
    Private mTimeOutTime As Double
    ''' <summary>
    ''' Reset at the start of every ReadURLFile; a True value ends the read loop, and Break reports
    ''' it so the wizard can tell a cancelled download from a failed one.
    ''' </summary>
    Private mBreak As Boolean
    ''' <summary>
    ''' Err.LastDllError right after InternetOpenUrl; it has to be read before any other API call
    ''' overwrites it.
    ''' </summary>
    Private mLastError As Integer
    Private mInfoFormTyp As eInfoTypen

    Private WithEvents mInfo As clsProgress
    Private WithEvents UpdateAssi As frmWSAssistent

#Region " Datei- und Pfad-Namen "

    ''' <summary>
    ''' Content of the downloaded support INI as read by FindHomePage; GetSupportFile returns a path
    ''' only while it is not empty.
    ''' </summary>
    Private mIniText As String
    ''' <summary>
    ''' Local path of the support INI; GeneralDatei and ProgSupportDatei start from it and cache
    ''' their results in the two fields that follow.
    ''' </summary>
    Private mIniSupportDatei As String
    Private mGeneralDatei As String
    Private mProgSupportDatei As String
    ''' <summary>
    ''' URL of the PROG_ID.count file on the home server; TouchCountFile requests it.
    ''' </summary>
    Private mCountFile As String

#End Region

#Region " Update-Variablen "

    ''' <summary>
    ''' Set by Go from the presence of the First and Start arguments.
    ''' </summary>
    Private mFirst As Boolean
    Private mStart As Boolean
    ''' <summary>
    ''' Program ID from Go, passed on as the wizard's help context and to the update helper.
    ''' </summary>
    Private mHID As Integer
    Private mIniProgDatei As String
    Private mMessages As Boolean
    ''' <summary>
    ''' Result of GetUpdateInfo: an applicable update of a higher version exists on the server.
    ''' </summary>
    Private mNeedToUpdate As Boolean
    Private mUpdateVer As String
    Private mUpdateVerFrom As String
    ''' <summary>
    ''' Update date in eight-character form, or Nothing when it is missing or cannot be parsed.
    ''' </summary>
    Private mUpdateDate As String
    ''' <summary>
    ''' Holds the change-log URL until it is downloaded, then its local path, and Nothing when the
    ''' download fails.
    ''' </summary>
    Private mUpdateMsgFile As String
    Private mNeuerungen As Integer
    Private mVerbesserungen As Integer
    Private mKorrekturen As Integer
    ''' <summary>
    ''' Number of filled entries in mUpdateFiles; the array can be longer than this.
    ''' </summary>
    Private mUpdateFileCount As Integer
    Private mUpdateExe As String
    Private mShowFile As String
    ''' <summary>
    ''' Content length of mUpdateExe; the download page treats 100000 or less, including 0 from a
    ''' failed query, as no update file on the server.
    ''' </summary>
    Private mUpdateExeLength As Integer
    ''' <summary>
    ''' Parsed from mUpdateVer and mUpdateVerFrom; a part missing from the string keeps its earlier
    ''' value, which is zero on first use.
    ''' </summary>
    Private mMajor As Integer
    Private mMinor As Integer
    Private mRevision As Integer
    Private mFromMajor As Integer
    Private mFromMinor As Integer
    Private mFromRevision As Integer
    Private mUpdateStatus As eUpdateStatus
    ''' <summary>
    ''' Update strategy as an option index plus one.
    ''' </summary>
    Private mStrategy As clsWSOptions.eUpdateStrategy
    Private mSpeicherort As String
    ''' <summary>
    ''' 0 except after a start-up check that found an update, when the wizard opens on the download
    ''' page.
    ''' </summary>
    Private mAssiStartpage As Integer
    ''' <summary>
    ''' Set on leaving the last page with the box ticked; AssReady then launches the update and
    ''' AssTerminate ends the program.
    ''' </summary>
    Private mStartUpdate As Boolean
    Private mUpdateFiles() As UpdateFile

#End Region

#End Region

#Region " Dispose "

    ''' <summary>
    ''' The argument values are ignored; only the presence of the keys counts. CheckIt runs before
    ''' the welcome text, so on a first run the strategy is already stored. The wizard is created
    ''' only when CheckIt returns True, and OK is returned in every case.
    ''' </summary>
    Public Overrides Function Go(GoParams As GoParams) As DialogResult
        Dim params As Dictionary(Of String, Object)
        Dim mustShow As Boolean

        MyBase.Go(GoParams)

        mFirst = False
        mStart = False
        mHID = GoParams.ProgID.ID
        ' With no arguments both flags stay False and CheckIt takes the manual branch.
        If GoParams.Args IsNot Nothing Then
            params = GoParams.Args
            mFirst = params.ContainsKey("First")
            mStart = params.ContainsKey("Start")
        End If

        mustShow = CheckIt()
        If mFirst Then
            ShowMsgFirst()
        End If


        If mustShow Then
            ' Assigning the WithEvents field connects the Ass* handlers below before the wizard's
            ' Go raises any of its events.
            UpdateAssi = New frmWSAssistent

            With UpdateAssi
                .Owner = Me
                .RegistryName = "assInternetUpdate"
                .FormCaption = "Programmupdates per Internet"
                .MinimumSize = New Size(970, 520)
                .MainTitle = "Update per Internet"

                .Go(New GoParams(New ProgItem(mHID), Nothing, MDITypes.MDIChild, Nothing, wsIcons.eIcons.INTERNET, Nothing))

            End With
        End If


        Return DialogResult.OK



    End Function

    ''' <summary>
    ''' True when the last ReadURLFile ended because mBreak was set.
    ''' </summary>
    Public ReadOnly Property Break As Boolean
        Get
            Return mBreak
        End Get
    End Property

#End Region

    ''' <summary>
    ''' Requests the counter file only so that the server sees the access; the text is thrown away.
    ''' Nothing happens before FindHomePage has set mCountFile.
    ''' </summary>
    Public Sub TouchCountFile()
        If Len(mCountFile) > 0 Then
            ReadToString(mCountFile, InternetTypes.NurText)
        End If
    End Sub

    ''' <summary>
    ''' The welcome text is always RTF, so BigEdit gets True for RTF and a line count of 0.
    ''' </summary>
    Private Sub ShowMsgFirst()
        Dim Titel As String
        Dim Message As String
        Dim Zeilen As Integer

        Titel = "Internet-Update"

        Message = WELCOMEMSG


        Zeilen = 0
        BigEdit(Titel, Message, Zeilen, True, eBigEdit.ReadOnly, Nothing)
    End Sub

    ''' <summary>
    ''' Returns whether the wizard opens. A first run always opens it and stores the once-per-day
    ''' strategy. A start-up run checks quietly behind an info dialog and opens it only when an
    ''' update applies, starting on the download page. Any other call clears the timeout flag so a
    ''' slow connection from before does not block the check, and then opens it on its first page.
    ''' </summary>
    Private Function CheckIt() As Boolean
        Dim WithAssi As Boolean


        If mFirst Then
            WithAssi = True
            clsRtm.WSOptions.UpdateStrategy = clsWSOptions.eUpdateStrategy.upOncePerDay
        ElseIf mStart Then

            ' The info dialog is shown before the network calls, which can take long, and is
            ' disposed after them.
            mInfo = New clsProgress()
            With mInfo
                mInfoFormTyp = eInfoTypen.itUpdatePruefung
                .ProgressID = 1
                .Caption = "Programm-Update"
                .InfoText = "Es wird geprüft, ob im Internet eine aktuellere Programm-Version zur Verfügung steht."

                mInfo.Go(Nothing, clsProgress.ProgressDialogTyp.Info, Nothing, Nothing, 0, True, Nothing)
            End With

            mInternetState = Internet.CheckInternetState

            ' InternetActive runs CheckInternetState again and returns its mInternetActive.
            If InternetActive Then
                'Internet-Verbindung ist aktiv
                If Len(GetSupportFile()) > 0 Then

                    ' The quick check reads only versions and messages. When it finds an update,
                    ' CheckUpdate runs the full GetUpdateInfo to fill the file list and sizes for
                    ' the download page.
                    If GetUpdateInfo(True) Then
                        WithAssi = True
                        mAssiStartpage = eSeite.sDownload
                        CheckUpdate()
                    Else
                        ' Without an update the day counts as checked, and the messages of the day
                        ' are shown without forcing repeats.
                        WSOptions.UpdateLastLook = DA8
                        CheckMOTD(False)
                    End If

                Else
                    'Kein Supportserver erreichbar
                End If


            Else
                'kein Internet aktiv
            End If

            mInfo.Dispose()
            mInfo = Nothing

        Else
            Internet.TimedOut = False
            WithAssi = True
        End If

        Return WithAssi


    End Function

    Private Sub CheckGeneralInfo()

    End Sub

    ''' <summary>
    ''' The file's Last-Modified time, or the server's Date where the answer has none; False
    ''' when neither is there.
    ''' </summary>
    Private Function QueryFileDate(ByVal hRequest As IntPtr, ByRef Time As SYSTEMTIME) As Boolean
        ' OrElse asks for the Date header only when Last-Modified could not be read; Len(Time) is
        ' the 16-byte size of the structure.
        Return NativeMethods.HttpQueryInfoDate(hRequest, QueryValue.HTTP_QUERY_LAST_MODIFIED, Time, Len(Time), 0) = Win32.WSBOOL.APITRUE OrElse
            NativeMethods.HttpQueryInfoDate(hRequest, QueryValue.HTTP_QUERY_DATE, Time, Len(Time), 0) = Win32.WSBOOL.APITRUE
    End Function

    ''' <summary>
    ''' Returns the HTTP status, which stays 0 when the URL cannot be opened or the status cannot be
    ''' read. The ByRef outputs are set only for status 200: the length from Content-Length, and the
    ''' date and time from the local form of the file's date, split at the first space.
    ''' </summary>
    Public Function GetInternetFileInfo(URL As String, ByRef Laenge As Integer, ByRef Datum As String, ByRef Zeit As String) As MS.API.HTTPStatus
        Dim hOpenConnection As IntPtr
        Dim Response As MS.API.HTTPStatus
        Dim success As Boolean
        Dim Time As SYSTEMTIME
        Dim sDate As String
        Dim findSpace As Integer

        ' Reload bypasses the cache, so size and date describe the file on the server.
        hOpenConnection = NativeMethods.InternetOpenUrl(mhOpen, URL, Nothing, 0, IOpenFlags.INTERNET_FLAG_RELOAD, Nothing)


        If hOpenConnection <> IntPtr.Zero Then
            If NativeMethods.HttpQueryInfoStatus(hOpenConnection, API.QueryValue.HTTP_QUERY_STATUS_CODE, Response, 4, 0) = Win32.WSBOOL.APITRUE Then
                success = Response = HTTPStatus.HTTP_STATUS_OK
            End If
            If success Then
                NativeMethods.HttpQueryInfoInteger(hOpenConnection, QueryValue.HTTP_QUERY_CONTENT_LENGTH, Laenge, 4, 0)
                QueryFileDate(hOpenConnection, Time)
                sDate = ConvertTime(Time)

                findSpace = InStr(sDate, " ")
                If findSpace > 0 Then
                    Datum = Left(sDate, findSpace - 1)
                    Zeit = Mid(sDate, findSpace + 1)
                Else
                    Datum = sDate
                End If
            End If
            ' The handle is closed on every path once it has been opened.
            NativeMethods.InternetCloseHandle(hOpenConnection)
        End If

        Return Response


    End Function

    ''' <summary>
    ''' Shows up to five kinds of server messages in turn: general, program, operating system, user
    ''' groups and customer. Each is shown only when its time on the server differs from the value
    ''' in the registry, or when ForceShow is set. The registry is written before the text is read,
    ''' so a failed read is not retried until the file changes. Only the time part Zeit is stored
    ''' and compared, not Datum.
    ''' </summary>
    Private Sub CheckMOTD(ForceShow As Boolean)

        Dim URL As String
        Dim Zeilen As Integer
        Dim Message As String

        Dim Laenge As Integer
        Dim Datum As String = String.Empty
        Dim Zeit As String = String.Empty

        Dim Werte() As String
        Dim Nr As Integer
        Dim INISupport As String
        Dim GKunde As String


        ' The general message URL comes from the motd key in the general section of GeneralDatei.
        URL = INIGetValue(Internet.GeneralDatei(), INI_GENERAL, INI_MOTD)

        If Len(URL) > 0 Then
            URL = Internet.Normalize(URL)

            If Internet.GetInternetFileInfo(URL, Laenge, Datum, Zeit) = HTTPStatus.HTTP_STATUS_OK Then
                If ForceShow Or Zeit <> RegLesen(HKeys.HKEY_CURRENT_USER, Nothing, REGKEY_MOTD) Then
                    RegSchreiben(HKeys.HKEY_CURRENT_USER, Nothing, REGKEY_MOTD, Zeit)

                    Message = Internet.ReadToString(URL)

                    If Len(Message) > 0 Then
                        ' Zeilen Titel, Inhalt, Platz in Zeilen, Text als RTF / Edit verwenden, 
                        BigEdit("Aktuelle Informationen von " & App.CompanyName, _
                       Message, CInt(Zeilen), InStr(1, Message, RTF_HEADER) > 0, eBigEdit.ReadOnly, Nothing)
                    End If

                End If
            End If
        End If

        ' Program messages use the PROG_ID section and store their time under RegPath, apart from
        ' the general value at the registry root.
        URL = INIGetValue(Internet.ProgSupportDatei(), clsCommon.PROG_ID, INI_MOTD)

        If Len(URL) > 0 Then
            URL = Internet.Normalize(URL)

            If Internet.GetInternetFileInfo(URL, Laenge, Datum, Zeit) = HTTPStatus.HTTP_STATUS_OK Then
                If ForceShow Or Zeit <> RegLesen(HKeys.HKEY_CURRENT_USER, RegPath, REGKEY_MOTD) Then
                    RegSchreiben(HKeys.HKEY_CURRENT_USER, RegPath, REGKEY_MOTD, Zeit)

                    Message = Internet.ReadToString(URL)

                    If Len(Message) > 0 Then
                        ' Zeilen Titel, Inhalt, Platz in Zeilen, Text als RTF / Edit verwenden, 
                        BigEdit("Aktuelle Informationen für " & App.FileDescription, _
                       Message, CInt(Zeilen), InStr(1, Message, RTF_HEADER) > 0, eBigEdit.ReadOnly, Nothing)
                    End If

                End If
            End If
        End If

        ' The key is "win" followed by OSVersionWin, so a value of 601 looks up win601 in the os
        ' section.
        URL = "win" & CInt(OSVersionWin)
        URL = INIGetValue(Internet.GeneralDatei(), INI_MOTDSYSTEM, URL)

        If Len(URL) > 0 Then
            URL = Internet.Normalize(URL)

            If Internet.GetInternetFileInfo(URL, Laenge, Datum, Zeit) = HTTPStatus.HTTP_STATUS_OK Then
                If ForceShow Or Zeit <> RegLesen(HKeys.HKEY_CURRENT_USER, Nothing, "LastMotdos") Then
                    RegSchreiben(HKeys.HKEY_CURRENT_USER, Nothing, "LastMotdos", Zeit)

                    Message = Internet.ReadToString(URL)

                    If Len(Message) > 0 Then
                        ' Zeilen Titel, Inhalt, Platz in Zeilen, Text als RTF / Edit verwenden, 
                        BigEdit("Aktuelle Informationen zu Ihrem Betriebssystem", _
                       Message, CInt(Zeilen), InStr(1, Message, RTF_HEADER) > 0, eBigEdit.ReadOnly, Nothing)
                    End If

                End If
            End If
        End If


        ' An error while reading MOTDGroups is ignored.
        On Error Resume Next
        URL = MyApplication.MOTDGroups
        On Error GoTo 0


        If Len(URL) > 0 Then
            ' A value such as A|B makes two lookups in the motdgroups section, with times stored
            ' as LastMotdA and LastMotdB.
            Werte = Split(URL, "|")

            For Nr = 0 To UBound(Werte)
                URL = INIGetValue(Internet.GeneralDatei(), INI_MOTDGROUPS, Werte(Nr))

                If Len(URL) > 0 Then
                    URL = Internet.Normalize(URL)

                    If Internet.GetInternetFileInfo(URL, Laenge, Datum, Zeit) = HTTPStatus.HTTP_STATUS_OK Then

                        If ForceShow Or Zeit <> RegLesen(HKeys.HKEY_CURRENT_USER, Nothing, REGKEY_MOTD & Werte(Nr)) Then
                            RegSchreiben(HKeys.HKEY_CURRENT_USER, Nothing, REGKEY_MOTD & Werte(Nr), Zeit)

                            Message = Internet.ReadToString(URL)

                            If Len(Message) > 0 Then
                                ' Zeilen Titel, Inhalt, Platz in Zeilen, Text als RTF / Edit verwenden, 
                                BigEdit("Besondere Gruppen-Informationen", _
                               Message, CInt(Zeilen), InStr(1, Message, RTF_HEADER) > 0, eBigEdit.ReadOnly, Nothing)
                            End If

                        End If
                    End If

                End If
            Next Nr


        End If

        ' Without a customer identification, the customer step is skipped.
        On Error Resume Next
        GKunde = KundenIdentifikation
        On Error GoTo 0

        If Len(GKunde) > 0 Then
            ' The customer section can be moved to another INI through its redirect key; that file
            ' is downloaded into RuntimeDataDir and read instead, and the support file is kept
            ' when the download returns 0 or less.
            INISupport = Internet.GetSupportFile()
            URL = INIGetValue(INISupport, INI_KUNDEN, INI_REDIRECT)

            If Len(URL) > 0 Then
                If Internet.Download(Internet.Normalize(URL), MakePath(RuntimeDataDir, FileName(URL, False))) > 0 Then
                    INISupport = MakePath(RuntimeDataDir, FileName(URL, False))
                End If
            End If

            URL = INIGetValue(INISupport, INI_KUNDEN, GKunde)

            If Len(URL) > 0 Then
                URL = Internet.Normalize(URL)

                If Internet.GetInternetFileInfo(URL, Laenge, Datum, Zeit) = HTTPStatus.HTTP_STATUS_OK Then

                    ' The customer's own ID is the name of the registry value.
                    If ForceShow Or Zeit <> RegLesen(HKeys.HKEY_CURRENT_USER, Nothing, GKunde) Then
                        RegSchreiben(HKeys.HKEY_CURRENT_USER, Nothing, GKunde, Zeit)

                        Message = Internet.ReadToString(URL)

                        If Len(Message) > 0 Then
                            ' Zeilen Titel, Inhalt, Platz in Zeilen, Text als RTF / Edit verwenden, 
                            BigEdit("Persönliche Informationen für Sie", _
                           Message, CInt(Zeilen), InStr(1, Message, RTF_HEADER) > 0, eBigEdit.ReadOnly, Nothing)
                        End If

                    End If
                End If

            End If
        End If

    End Sub

    ''' <summary>
    ''' Resolves the program INI, shows the messages of the day, reads the version, the oldest
    ''' version it updates from, and the date. Without QuickCheck it also fetches the change log,
    ''' builds the file list and asks the server for each file's size. It then compares the versions
    ''' with App.Version and returns mNeedToUpdate.
    ''' </summary>
    Private Function GetUpdateInfo(Optional QuickCheck As Boolean = False) As Boolean
        Dim iniDatei As String
        Dim Section As String
        Dim Anzahl As Integer
        Dim Index As Integer
        Dim Monat As String
        Dim Msg As String()
        Dim Datei As String
        Dim NewBytes() As Byte


        mIniProgDatei = Internet.GetSupportFile()


        ' A redirect key in the PROG_ID section replaces the support file with a downloaded one
        ' for all of the following reads.
        iniDatei = INIGetValue(mIniProgDatei, clsCommon.PROG_ID, INI_REDIRECT)

        If Len(iniDatei) > 0 Then
            If Internet.Download(Internet.Normalize(iniDatei), MakePath(RuntimeDataDir, FileName(iniDatei, False))) > 0 Then
                mIniProgDatei = MakePath(RuntimeDataDir, FileName(iniDatei, False))
            End If
        End If

        ' Zuerst die allgemeinen Infos:
        CheckGeneralInfo()
        ' mMessages comes from the first wizard page and forces messages already seen to be shown
        ' again.
        CheckMOTD(mMessages)

        mNeedToUpdate = False


        ' Suchen, ob Update für die Datei vorhanden ist
        mUpdateVer = INIGetValue(mIniProgDatei, clsCommon.PROG_ID, INI_UPDATEVER)
        mUpdateVerFrom = INIGetValue(mIniProgDatei, clsCommon.PROG_ID, INI_UPDATEVERFROM)
        mUpdateDate = INIGetValue(mIniProgDatei, clsCommon.PROG_ID, INI_UPDATETIME)

        If Len(mUpdateVer) > 0 Then
            ' A value that is not numeric is taken as the URL of a text file holding the version.
            If Not IsNumeric(mUpdateVer) Then
                mUpdateVer = Internet.ReadToString(Internet.Normalize(mUpdateVer))
            End If
        End If

        If Len(mUpdateDate) > 0 Then

            ' A value whose first two characters are not digits is the URL of a text with a
            ' written date. Spaces are removed, the text is upper-cased, and the first month name
            ' found is replaced by its number: for JUNI, Index 6 plus 100 gives 106, whose last
            ' two digits give 06 followed by a dot.
            If Not IsNumeric(Left(mUpdateDate, 2)) Then 'Datum steht im Klartext
                mUpdateDate = Internet.ReadToString(Internet.Normalize(mUpdateDate))

                If Len(mUpdateDate) > 0 Then

                    iniDatei = UCase(Replace(Replace(mUpdateDate, " ", Nothing), "&auml;", "ä"))

                    'ermitteln um welchen Monat es sich handelt
                    Msg = Split("Januar|Februar|März|April|Mai|Juni|Juli|August|September|Oktober|November|Dezember", "|")
                    For Index = 1 To 12
                        Monat = UCase(Msg(Index - 1))

                        If InStr(1, iniDatei, Monat) > 0 Then
                            iniDatei = Replace(iniDatei, Monat, Right(CStr(Index + 100), 2) & ".")

                            Exit For
                        End If
                    Next Index

                    If IsDate(iniDatei) Then
                        mUpdateDate = DateTo8(iniDatei)
                    Else
                        mUpdateDate = Nothing
                    End If
                End If

            Else 'Datum steht in 8-Form
                ' A numeric value is taken as an eight-character date.
                mUpdateDate = DateTo8(Strings.Left(mUpdateDate, 8))
            End If

        Else 'Kein Datum
            mUpdateDate = Nothing
        End If


        If Not QuickCheck Then
            mUpdateMsgFile = Internet.Normalize(INIGetValue(mIniProgDatei, clsCommon.PROG_ID, INI_UPDATEMSG))

            If Len(mUpdateMsgFile) > 0 Then

                ' Type 0 with a file name writes the change log to RuntimeDataDir. An unchanged
                ' local copy also counts as success, because ReadURLFile then returns the server's
                ' length.
                If Internet.ReadURLFile(mUpdateMsgFile, 0, NewBytes, MakePath(RuntimeDataDir, FileName(mUpdateMsgFile, False))) > 0 Then

                    mUpdateMsgFile = MakePath(RuntimeDataDir, FileName(mUpdateMsgFile, False))

                    AnalyseUpdateMsg()
                Else
                    mUpdateMsgFile = Nothing
                End If

            End If

            ' When the program section names a files section, it supplies count, file1 to fileN,
            ' execute and show; otherwise the single update key is used.
            Section = INIGetValue(mIniProgDatei, clsCommon.PROG_ID, INI_UPDATEFILES)

            If Len(Section) > 0 Then
                iniDatei = INIGetValue(mIniProgDatei, Section, INI_COUNT)

                If Len(iniDatei) > 0 Then
                    ' Without a count, up to 99 entries are tried; the loop stops at the first
                    ' missing fileN, so the numbering must have no gaps.
                    Anzahl = IntVal(iniDatei)
                Else
                    Anzahl = 99
                End If

                mUpdateFileCount = 0

                If Anzahl > 0 Then
                    ReDim Preserve mUpdateFiles(Anzahl - 1)

                    For Index = 1 To Anzahl
                        iniDatei = Internet.Normalize(INIGetValue(mIniProgDatei, Section, INI_FILE & CStr(Index)))

                        If Len(iniDatei) > 0 Then

                            mUpdateFiles(mUpdateFileCount).Dateiname = iniDatei
                            mUpdateFileCount += 1

                        Else
                            Exit For
                        End If


                    Next Index

                    mUpdateExe = INIGetValue(mIniProgDatei, Section, INI_EXECUTE)
                    ' FILE followed by a number picks that entry of the list, counting from 1, so
                    ' FILE2 picks the second file; any other value is normalized as a URL.
                    If UCase(Left(mUpdateExe, 4)) = "FILE" Then
                        Index = IntVal(Mid(mUpdateExe, 5))
                        If Index > 0 And Index <= mUpdateFileCount Then
                            mUpdateExe = mUpdateFiles(Index - 1).Dateiname
                        End If
                    Else
                        mUpdateExe = Internet.Normalize(mUpdateExe)
                    End If

                    ' The show value is upper-cased before the test, so a name that is not FILEn
                    ' stays in upper case.
                    mShowFile = UCase(INIGetValue(mIniProgDatei, Section, INI_SHOW))
                    If Left(mShowFile, 4) = "FILE" Then
                        Index = IntVal(Mid(mShowFile, 5))
                        If Index > 0 And Index <= mUpdateFileCount Then
                            mShowFile = mUpdateFiles(Index - 1).Dateiname
                        End If
                    End If

                    ' With no execute entry, the first listed file is run.
                    If Len(mUpdateExe) = 0 Then
                        mUpdateExe = mUpdateFiles(0).Dateiname
                    End If


                End If
            Else
                ' Single-file form: the update key names the one file, which is also the one run.
                iniDatei = Internet.Normalize(INIGetValue(mIniProgDatei, clsCommon.PROG_ID, INI_UPDATEEXE))

                If Len(iniDatei) > 0 Then
                    ReDim mUpdateFiles(0)
                    mUpdateFiles(0).Dateiname = iniDatei
                    mUpdateExe = iniDatei
                    mUpdateFileCount = 1
                End If


            End If

            ' Each file's status and size are fetched from the server; mUpdateExeLength is taken
            ' from the entry whose name equals mUpdateExe.
            If mUpdateFileCount > 0 Then
                For Index = 0 To mUpdateFileCount - 1
                    With mUpdateFiles(Index)
                        .Status = Internet.GetInternetFileInfo(.Dateiname, .Laenge, .Datum, .Uhrzeit)
                        If mUpdateExe = .Dateiname Then
                            mUpdateExeLength = .Laenge
                        End If
                    End With
                Next Index
            End If

        End If

        ' Splits at the dots: 5.2.13 gives Major 5, Minor 2 and Revision 13, while 5.2 sets only
        ' Major and Minor.
        If Len(mUpdateVer) > 0 Then
            Datei = mUpdateVer
            Index = InStr(1, Datei, ".")

            If Index > 0 Then
                mMajor = IntVal(Left(Datei, Index - 1))
                Datei = Mid(Datei, Index + 1)
                Index = InStr(1, Datei, ".")

                If Index > 0 Then
                    mMinor = IntVal(Left(Datei, Index - 1))
                    mRevision = IntVal(Mid(Datei, Index + 1))
                Else
                    mMinor = IntVal(Datei)
                End If
            Else
                mMajor = IntVal(Datei)
            End If
        End If


        If Len(mUpdateVerFrom) > 0 Then
            Datei = mUpdateVerFrom
            Index = InStr(1, Datei, ".")

            If Index > 0 Then
                mFromMajor = IntVal(Left(Datei, Index - 1))
                Datei = Mid(Datei, Index + 1)
                Index = InStr(1, Datei, ".")

                If Index > 0 Then
                    mFromMinor = IntVal(Left(Datei, Index - 1))
                    mFromRevision = IntVal(Mid(Datei, Index + 1))
                Else
                    mFromMinor = IntVal(Datei)
                End If
            Else
                mFromMajor = IntVal(Datei)
            End If
        End If

        ' With a from-version, the running version has to be at least that version (Major, then
        ' Minor, then Build against Revision); otherwise upOutdated stays and no update is
        ' offered. From 5.1.0 with 5.2 running passes at Minor 1 < 2. Without a from-version every
        ' version qualifies.
        mUpdateStatus = eUpdateStatus.upNichtVorhanden

        If Len(mUpdateVerFrom) > 0 Then
            mUpdateStatus = eUpdateStatus.upOutdated

            If mFromMajor < App.Version.Major Then
                mNeedToUpdate = True
                mUpdateStatus = eUpdateStatus.upNichtVorhanden
            ElseIf mFromMajor = App.Version.Major Then
                If mFromMinor < App.Version.Minor Then
                    mNeedToUpdate = True
                    mUpdateStatus = eUpdateStatus.upNichtVorhanden
                ElseIf mFromMinor = App.Version.Minor Then
                    If mFromRevision <= App.Version.Build Then
                        mNeedToUpdate = True
                        mUpdateStatus = eUpdateStatus.upNichtVorhanden
                    End If
                End If
            End If
        Else
            mNeedToUpdate = True
        End If

        ' Compares the running version with the offered one part by part. Running 5.2.10 against
        ' 5.2.13 gives Build 10 < 13, so upIstNeuer and an update is needed; equal parts give
        ' upIstGleich, and a higher running part gives upIstAelter, both without an update.
        If mNeedToUpdate Then

            Select Case App.Version.Major
                Case Is > mMajor
                    mUpdateStatus = eUpdateStatus.upIstAelter
                    mNeedToUpdate = False
                Case Is < mMajor
                    mUpdateStatus = eUpdateStatus.upIstNeuer
                Case Else
                    Select Case App.Version.Minor
                        Case Is > mMinor
                            mUpdateStatus = eUpdateStatus.upIstAelter
                            mNeedToUpdate = False
                        Case Is < mMinor
                            mUpdateStatus = eUpdateStatus.upIstNeuer
                        Case Else
                            Select Case App.Version.Build
                                Case Is > mRevision
                                    mUpdateStatus = eUpdateStatus.upIstAelter
                                    mNeedToUpdate = False
                                Case Is < mRevision
                                    mUpdateStatus = eUpdateStatus.upIstNeuer
                                Case Else
                                    mUpdateStatus = eUpdateStatus.upIstGleich
                                    mNeedToUpdate = False
                            End Select
                    End Select
            End Select
        End If

        Return mNeedToUpdate

    End Function

    ''' <summary>
    ''' Reads only the first 16 characters; a file that cannot be read counts as not RTF.
    ''' </summary>
    Private Function IsUpdateMsgRTF(ByRef MsgFile As String) As Boolean
        Dim fh As FileStream
        Dim Buffer As String
        Dim isRTF As Boolean

        If CheckFileAccess(MsgFile, AccessRights.FILE_GENERIC_READ) Then

            fh = Open(MsgFile, FileModes.FILEMODE_BINARY_RO, True)
            Buffer = New String(Chr(0), 16)
            GetAPI(fh, 0, Buffer, False)
            CloseAPI(fh)

            isRTF = (InStr(1, Buffer, RTF_HEADER) > 0)

        End If

        Return isRTF

    End Function

    ''' <summary>
    ''' A plain-text change log is analysed by UpdateHelper for the counts of new features,
    ''' improvements and corrections; errors are ignored and leave the earlier counts in place.
    ''' </summary>
    Private Sub AnalyseUpdateMsg()

        If Not IsUpdateMsgRTF(mUpdateMsgFile) Then
            On Error Resume Next
            With MyApplication.UpdateHelper
                .Go(mHID, mUpdateMsgFile, False)
                mNeuerungen = .AnzahlNeuerungen
                mVerbesserungen = .AnzahlVerbesserungen
                mKorrekturen = .AnzahlKorrekturen
                .Dispose()
            End With
            On Error GoTo 0
        End If

    End Sub

#Region " private Properties "

    ''' <summary>
    ''' Program-specific registry subkey under HKEY_CURRENT_USER for the message time and the
    ''' download folder.
    ''' </summary>
    Private ReadOnly Property RegPath As String
        Get
            Return (PROG_ID & "\Internet")
        End Get
    End Property

    Private ReadOnly Property WSDownloadCounter As String
        Get
            Return (clsCommon.PROG_ID & ".count")
        End Get
    End Property


#End Region

    ''' <summary>
    ''' The registry value named support.ini can give another INI name. A session through the
    ''' registry proxy is tried first, and a direct session when that is not set or fails; mhOpen
    ''' can still end up zero.
    ''' </summary>
    Public Sub New()
        Dim useProxy As String


        mUseIniFile = RegLesen(HKeys.HKEY_CURRENT_USER, Nothing, INIFILE)

        If Len(mUseIniFile) = 0 Then
            mUseIniFile = INIFILE
        End If


        useProxy = RegLesen(HKeys.HKEY_CURRENT_USER, Nothing, "Proxy")

        If Len(useProxy) > 0 Then
            mhOpen = NativeMethods.InternetOpen(App.ProductName, IOpenMethods.INTERNET_OPEN_TYPE_PROXY, useProxy, Nothing, IOpenFlags.None)
        End If
        If mhOpen = IntPtr.Zero Then
            mhOpen = NativeMethods.InternetOpen(App.ProductName, IOpenMethods.INTERNET_OPEN_TYPE_DIRECT, Nothing, Nothing, IOpenFlags.None)
        End If

    End Sub

    ''' <summary>
    ''' A forced connection test to the home server, or to UpdateServer before the home server is
    ''' known, counts as configured when it succeeds. Otherwise InternetGetConnectedState decides:
    ''' state &amp;H22 counts as online because LAN is set, while &amp;H20 with OFFLINE alone counts
    ''' as not active.
    ''' </summary>
    Public Function CheckInternetState() As ConnectedState
        Dim URL As String

        URL = If(Len(mHome) > 0, mHome, UpdateServer)

        If NativeMethods.InternetCheckConnection(URL, FLAG_ICC_FORCE_CONNECTION, 0) = 1 Then
            mInternetActive = True
            mInternetState = ConnectedState.INTERNET_CONNECTION_CONFIGURED
        Else
            mInternetActive = NativeMethods.InternetGetConnectedState(mInternetState, 0)
            If mInternetActive Then
                If (mInternetState And ConnectedState.INTERNET_CONNECTION_LAN) <> 0 Or (mInternetState And ConnectedState.INTERNET_CONNECTION_OFFLINE) = 0 Then
                    'Sind an IMMER online, denke ich
                    mInternetState = ConnectedState.INTERNET_CONNECTION_CONFIGURED
                Else
                    mInternetState = ConnectedState.INTERNET_CONNECTION_NOT_ACTIVE
                End If
            Else
                mInternetState = ConnectedState.INTERNET_CONNECTION_NOT_ACTIVE
            End If
        End If

        Return mInternetState

    End Function

    ''' <summary>
    ''' Every read runs a fresh connection check.
    ''' </summary>
    Public ReadOnly Property InternetActive As Boolean
        Get
            CheckInternetState()
            Return mInternetActive
        End Get
    End Property

    ''' <summary>
    ''' Der Update-Server: [URL] Update in wssettings.ini, direkt gelesen (WSSetting holt die Datei selbst von hier), sonst der Vorgabewert.
    ''' </summary>
    Private ReadOnly Property UpdateServer As String
        Get
            ' Read from the INI on every access; an empty value falls back to the fixed default.
            UpdateServer = INIGetValue(MakePath(RuntimeDataDir, PROG_ID, "wssettings.ini"), "URL", "Update")
            If Len(UpdateServer) = 0 Then UpdateServer = "https://www.nordwerk-updates.example"
        End Get
    End Property

    ''' <summary>
    ''' An empty result is not cached, so FindHomePage runs again on the next read.
    ''' </summary>
    Public ReadOnly Property Homepage As String
        Get
            If Len(mHome) = 0 Then
                mHome = FindHomePage()
            End If

            Return mHome
        End Get
    End Property

    ''' <summary>
    ''' Releases the timeout once more than 3600 timer units, an hour at the seconds the download
    ''' code measures, have passed since it was set.
    ''' </summary>
    Private Sub CheckTimeOut()

        If mTimedOut Then
            If Math.Abs(WSTimer() - mTimeOutTime) > 3600 Then
                mTimedOut = False
            End If
        End If

    End Sub

    Public Property TimedOut As Boolean
        Get
            Return mTimedOut
        End Get
        Set(value As Boolean)
            mTimedOut = value
        End Set
    End Property

    ''' <summary>
    ''' When Zufall(1, 100) exceeds 5, the remembered server is tried first. If that fails, or was
    ''' skipped, the redirect chain from UpdateServer is followed and the INI is downloaded from the
    ''' last server reached. If that also fails and the remembered server was not tried yet, it is
    ''' tried now. On success the INI text is read into mIniText, and the count file URL is set
    ''' whenever a URL is known.
    ''' </summary>
    Private Function FindHomePage() As String
        Dim URL As String
        Dim Pruef As String
        Dim Retry As Integer
        Dim Erfolg As Integer
        Dim Found As Boolean
        Dim Firstback As String
        Dim fh As System.IO.FileStream
        Dim i As Integer
        ' Eleven slots, 0 to 10, record the servers visited, so the chain is followed at most ten
        ' steps.
        Dim URLS(10) As String
        Dim UrlOK As Boolean
        Dim randomTest As Boolean
        Dim retStr As String

        Firstback = RegLesen(HKeys.HKEY_CURRENT_USER, Nothing, REGKEY_HOMEPAGE)


        CheckTimeOut()


        If Zufall(1, 100) > 5 Then 'Random-Wahrscheinlichkeit - zuerst andere Möglichkeiten suchen
            randomTest = True

            If Len(Firstback) > 0 Then
                Erfolg = Download(MakeURL(Firstback, mUseIniFile), MakePath(RuntimeDataDir, mUseIniFile))

            End If
        End If

        ' Under a timeout no redirect search is made.
        If Erfolg <= 0 And Not mTimedOut Then

            ' Removed before the search so that a server that fails is not kept; it is written
            ' again only after a successful download through a redirect.
            RegLoeschen(HKeys.HKEY_CURRENT_USER, Nothing, REGKEY_HOMEPAGE)
            URL = UpdateServer

            Do
                Found = True

                Pruef = UCase(URL)
                ' Servers are compared upper-cased against the ones visited, so a loop in the
                ' redirect chain ends the search.
                For i = 0 To (Retry - 1)

                    If Pruef = URLS(i) Then
                        Found = False
                    End If


                Next i

                If Found Then
                    URLS(Retry) = Pruef
                    Pruef = MakeURL(URL, REDIRFILE)
                    ' ReadToString returns Nothing for an HTML answer, so an error page from the
                    ' server ends the chain like a missing file.
                    Pruef = FirstLine(ReadToString(Pruef))

                    If Len(Pruef) > 0 Then
                        URL = Normalize(Pruef)
                        UrlOK = True

                        If Retry < UBound(URLS) Then
                            Retry = Retry + 1
                        Else
                            Exit Do
                        End If

                    Else
                        Exit Do
                    End If
                Else
                    Exit Do
                End If


            Loop

            ' nur ohne Timeout

            If Not mTimedOut Then


                ' Without any redirect, URL is still UpdateServer here.
                Erfolg = Download(MakeURL(URL, mUseIniFile), MakePath(RuntimeDataDir, mUseIniFile))

            End If

        Else
            URL = Firstback
        End If


        If Erfolg <= 0 Then

            If Not randomTest Then
                If Len(Firstback) > 0 Then
                    Erfolg = Download(MakeURL(Firstback, mUseIniFile), MakePath(RuntimeDataDir, mUseIniFile))

                End If

            End If

        End If

        If Erfolg > 0 Then
            retStr = URL

            ' UrlOK is True only when at least one redirect line was followed.
            If UrlOK Then
                RegSchreiben(HKeys.HKEY_CURRENT_USER, Nothing, REGKEY_HOMEPAGE, URL)
            End If

            ' The buffer is as long as the byte count the download returned, and WS_Get fills it
            ' from position 1.
            mIniText = New String(Chr(0), Erfolg)

            fh = DB_Open(MakePath(RuntimeDataDir, mUseIniFile), FileModes.FILEMODE_BINARY_RO, True, 0, -2)

            If fh IsNot Nothing Then

                WS_Get(fh, 1, mIniText)
                WS_Close(fh)
            Else
                mIniText = String.Empty
            End If

        Else
            retStr = String.Empty
        End If

        If Len(URL) > 0 Then
            mCountFile = MakeURL(URL, WSDownloadCounter)
        End If


        Return retStr

    End Function

    ''' <summary>
    ''' Cached after the first call. It starts as the support INI and is replaced by a downloaded
    ''' file when the general section has a redirect, so it is valid only after GetSupportFile has
    ''' set mIniSupportDatei.
    ''' </summary>
    Private Function GeneralDatei() As String
        Dim Datei As String

        If Len(mGeneralDatei) = 0 Then
            mGeneralDatei = mIniSupportDatei

            Datei = INIGetValue(mIniSupportDatei, INI_GENERAL, INI_REDIRECT)

            If Len(Datei) > 0 Then
                If Download(Normalize(Datei), MakePath(RuntimeDataDir, FileName(Datei, False))) > 0 Then
                    mGeneralDatei = MakePath(RuntimeDataDir, FileName(Datei, False))
                End If
            End If
        End If

        Return mGeneralDatei

    End Function

    ''' <summary>
    ''' Cached like GeneralDatei, but it starts from GetSupportFile and follows the redirect in the
    ''' PROG_ID section.
    ''' </summary>
    Private Function ProgSupportDatei() As String
        Dim Datei As String

        If Len(mProgSupportDatei) = 0 Then
            mProgSupportDatei = GetSupportFile()

            Datei = INIGetValue(mIniSupportDatei, PROG_ID, INI_REDIRECT)

            If Len(Datei) > 0 Then
                If Download(Normalize(Datei), MakePath(RuntimeDataDir, FileName(Datei, False))) > 0 Then
                    mProgSupportDatei = MakePath(RuntimeDataDir, FileName(Datei, False))
                End If
            End If
        End If

        Return mProgSupportDatei

    End Function

    ''' <summary>
    ''' Reading Homepage runs FindHomePage on first use; a path is returned only when a server was
    ''' found and its INI text was read.
    ''' </summary>
    Private Function GetSupportFile() As String
        Dim Home As String
        Dim FileName As String


        If Not mInternetActive Then

        End If

        Home = Homepage

        If Len(Home) > 0 And Len(mIniText) > 0 Then
            mIniSupportDatei = MakePath(RuntimeDataDir, mUseIniFile)
            FileName = mIniSupportDatei
        Else
            FileName = String.Empty
        End If

        Return FileName

    End Function

    ''' <summary>
    ''' Fetches a data file into Pfad. The data URL comes from the data key of the general section
    ''' (no ProgID) or of the ProgID section, and defaults to Homepage/ProgID/data. Returns True
    ''' when the file was downloaded directly, when its zip was extracted, or when the zip was
    ''' current and the target existed; otherwise CreateDBFromScript is tried.
    ''' </summary>
    Public Function Update(ByRef ProgID As String, ByRef Datei As String, ByRef Pfad As String, Optional ShowProgress As Boolean = False) As Boolean
        Dim Datenverzeichnis As String
        Dim Ext As String
        Dim Gart As Integer
        Dim z As Boolean
        Dim Zip As Boolean


        If UseInternet Then

            If Len(ProgID) = 0 Then 'Standard-Daten-Update
                Datenverzeichnis = INIGetValue(GeneralDatei, INI_GENERAL, INI_DATA)
            Else
                Datenverzeichnis = INIGetValue(ProgSupportDatei, ProgID, INI_DATA)
            End If

            If Len(Datenverzeichnis) > 0 Then
                Datenverzeichnis = Normalize(Datenverzeichnis)
            Else
                Datenverzeichnis = MakeURL(Homepage, ProgID, INI_DATA)
            End If

            ' The extension is upper-cased with a leading dot, so kunden.dbd gives .DBD; DBD and
            ' ZIP names skip the direct download and go straight to the zip.
            Ext = "." & UCase(ExtName(Datei))
            If Ext <> ".DBD" Then
                If Ext <> ".ZIP" Then
                    Gart = Download(MakeURL(Datenverzeichnis, Datei), MakePath(Pfad, Datei), ShowProgress, 0, Zip)
                End If
            End If


            If Gart <= 0 Then
                ' The zip is stored in RuntimeDataDir; Zip receives Changed, which is True only
                ' when the zip was really downloaded again.
                Gart = Download(MakeURL(Datenverzeichnis, BaseName(Datei) & ".zip"), MakePath(RuntimeDataDir, BaseName(Datei) & ".zip"), ShowProgress, 0, Zip)
                If Gart > 0 Then

                    ' Herausfinden ob die Datei/Datenbank überschrieben werden muß:
                    If Not Zip Then
                        Zip = WSStart.InternetDatenabgleichErzwingen
                        ' The forced refresh is used once and then reset.
                        WSStart.InternetDatenabgleichErzwingen = False
                    End If
                    If Not Zip Then

                        If Ext = ".DBD" Then
                            ' An unchanged zip is extracted only when the target is missing; for
                            ' DBD the target is a folder.
                            Zip = Not ExistFolder(MakePath(Pfad, Datei))
                        Else
                            Zip = Not Exist(MakePath(Pfad, Datei))
                        End If
                        z = True

                    End If

                    If Zip Then

                        Datenverzeichnis = MakePath(RuntimeDataDir, BaseName(Datei) & ".zip")
                        Try
                            ' A DBD is extracted into a folder named after it, anything else
                            ' straight into Pfad.
                            If Ext = ".DBD" Then
                                z = WSZipExtractToDirectory(Datenverzeichnis, MakePath(Pfad, Datei), True)
                            Else
                                z = WSZipExtractToDirectory(Datenverzeichnis, Pfad, True)
                            End If
                        Catch ex As Exception
                            WSMsgBox("Das Auspacken der gesicherten Übergabedatei """ & _
                               Datenverzeichnis & """ hat nicht funktioniert." & _
                               vbCr & vbCr & _
                               "Meldung: " & ex.Message & vbCr & vbCr & _
                               "Bitte wenden Sie sich an die Hotline.", "Daten-Update", Declarations.WSMsgBoxButtons.OKOnly, TDStandardIcon.Error_Red, Nothing)
                            z = False
                        End Try
                    End If
                End If
            Else
                z = True
            End If
        End If
        ' Nicht geholte Datenbanken (workshop.mdb, wssql.db3) aus dem mitgelieferten Skript anlegen.
        If Not z Then z = WSAllgemeinCode.CreateDBFromScript(MakePath(Pfad, Datei))

        Return z

    End Function

    Private Function Normalize(FileName As String) As String
        Dim NewName As String = String.Empty

        If Len(FileName) > 0 Then
            If InStr(FileName, SEP_PROTOKOLL) = 0 Then
                'Es ist kein Protokoll angegeben
                If Left(FileName, Len(URLROOT)) = URLROOT Then
                    'es ist eine Adresse ohne Protokoll angegeben
                    NewName = PROTOKOLL_HTTP & FileName
                ElseIf LCase(Left(FileName, Len(WWWSERVER))) = LCase(WWWSERVER) Then
                    NewName = "http://" & FileName
                Else
                    NewName = MakeURL(mHome, FileName)
                End If
            Else
                NewName = FileName
            End If
        End If


        Return NewName

    End Function

    ''' <summary>
    ''' The bytes are decoded with the system ANSI code page. In NurText mode, a text whose first
    ''' ten characters, after leading spaces, begin with &lt;HTML, &lt;HEAD, &lt;BODY or &lt;! gives
    ''' Nothing, so a server error page counts as no text.
    ''' </summary>
    Public Function ReadToString(URL As String, Optional Typ As InternetTypes = InternetTypes.NurText) As String
        Dim bData() As Byte
        Dim sData As String
        Dim Answer As String
        Dim h As String

        sData = String.Empty
        Answer = sData
        ' Without a file name, ReadURLFile returns the data in bData instead of writing a file.
        If ReadURLFile(URL, Typ, bData, Nothing) > 0 Then
            sData = System.Text.Encoding.Default.GetString(bData, 0, bData.Length)
            bData = Nothing
            Answer = sData


            If Typ = InternetTypes.NurText Then
                h = UCase(Left(LTrim(Left(sData, 10)), 5))

                If h = "<HTML" OrElse h = "<HEAD" OrElse h = "<BODY" Then
                    Answer = Nothing
                ElseIf Left(h, 2) = "<!" Then
                    Answer = Nothing
                End If


            End If

        End If

        Return Answer

    End Function

    ''' <summary>
    ''' Cuts at the first CR; only when there is none, at the first LF, then at the first null; "a"
    ''' CR LF "b" gives "a".
    ''' </summary>
    Private Function FirstLine(Text As String) As String
        Dim Pos As Integer

        Pos = InStr(Text, Chr(13))
        If Pos = 0 Then
            Pos = InStr(Text, Chr(10))
            If Pos = 0 Then
                Pos = InStr(Text, Chr(0))
            End If
        End If

        If Pos > 0 Then
            Return Left(Text, Pos - 1)
        Else
            Return Text
        End If
    End Function

    ''' <summary>
    ''' Joins the parts and inserts a slash only where neither side has one, so h and x give h/x and
    ''' h/ and x also give h/x. Empty parts after the first are skipped, and an empty first part
    ''' lets the next part start the URL.
    ''' </summary>
    Public Function MakeURL(ParamArray Parts() As String) As String
        Dim Teil As String
        Dim SepZeichen As String
        Dim Url As String = String.Empty

        For Each Teil In Parts
            SepZeichen = String.Empty

            If Len(Url) = 0 Then
                Url = Teil
            Else
                If Len(Teil) > 0 Then
                    If Right(Url, 1) <> "/" Then
                        If Left(Teil, 1) <> "/" Then
                            SepZeichen = "/"
                        End If
                    End If
                    Url = Url & SepZeichen & Teil
                End If
            End If
        Next Teil

        Return Url

    End Function

    ''' <summary>
    ''' Writes to FileName and returns ReadURLFile's result: bytes written, the server length when
    ''' the local copy is current, a negative HTTP status, -1, or 0.
    ''' </summary>
    Public Function Download(URL As String, FileName As String, Optional ShowProgress As Boolean = False,
                             Optional MaxLen As Integer = 0, Optional ByRef Changed As Boolean = False,
                             Optional ProgressText As String = Nothing) As Integer
        Dim bData() As Byte


        Return ReadURLFile(URL, InternetTypes.Bytes, bData, FileName, ShowProgress, MaxLen, Changed, ProgressText)

    End Function

    ''' <summary>
    ''' Returns 0 when there is no session, a timeout is in force or the URL cannot be opened; -1
    ''' when opening took too long, a read failed or mBreak was set; a negated status for any answer
    ''' other than 200; otherwise the byte count, or the server length for an unchanged local file.
    ''' With a file name, the download goes to a temporary file and replaces the target only when
    ''' complete; without one the data is returned in Buffer.
    ''' </summary>
    Private Function ReadURLFile(URL As String, Typ As InternetTypes, ByRef Buffer() As Byte, DATEINAME As String,
                                 Optional ShowProgress As Boolean = False, Optional MaxLen As Integer = 0,
                                 Optional ByRef Changed As Boolean = False, Optional ProgressText As String = Nothing) As Integer
        Dim hOpenConnection As IntPtr
        Dim CloseIt As Boolean
        Dim fhLocal As FileStream = Nothing
        Dim nReadedBytes As Integer
        Dim mReadedLength As Integer
        Dim nSuccess As Boolean
        Dim nStatus As Integer
        Dim nLen As HTTPStatus
        Dim Buf As Integer
        Dim nTime As SYSTEMTIME
        Dim DTime As DateTime
        Dim LastDate As DateTime
        Dim ProgFloat As Double
        Dim ProgText As String = String.Empty
        Dim TempFile As String = String.Empty
        Dim Start As Double

        CheckTimeOut()

        nStatus = 0
        mBreak = False
        Changed = False

        If mhOpen <> IntPtr.Zero And Not mTimedOut Then
            Start = WSTimer()
            hOpenConnection = NativeMethods.InternetOpenUrl(mhOpen, URL, Nothing, 0, IOpenFlags.INTERNET_FLAG_RELOAD, 0)

            mLastError = Err.LastDllError

            mTimeOutTime = WSTimer()

            Start = Math.Abs(mTimeOutTime - Start)

            'Mehr als zehn Sekunden Verzögerung beim Aufbau der Verbindung -> Zeitüberschreitung
            mTimedOut = Start > 10

            If hOpenConnection <> IntPtr.Zero Then

                If mTimedOut Then
                    nSuccess = False
                    CloseIt = True
                Else
                    If NativeMethods.HttpQueryInfoStatus(hOpenConnection, API.QueryValue.HTTP_QUERY_STATUS_CODE, nLen, 4, 0) = Win32.WSBOOL.APITRUE Then
                        nSuccess = (nLen = HTTPStatus.HTTP_STATUS_OK) ' OK

                        If Not nSuccess Then
                            ' A 404 answer makes the function return -404.
                            nStatus = -CInt(nLen)
                        End If

                    End If
                End If



                If nSuccess Then
                    nSuccess = NativeMethods.HttpQueryInfoInteger(hOpenConnection, QueryValue.HTTP_QUERY_CONTENT_LENGTH, Buf, 4, 0) = Win32.WSBOOL.APITRUE

                    nSuccess = QueryFileDate(hOpenConnection, nTime)

                    If Len(DATEINAME) > 0 Then
                        ' The server time is UTC and is converted to local time to compare it with
                        ' the file's local time stamp.
                        LastDate = ConvertSystemTimeToLocalDate(nTime)

                        If Exist(DATEINAME) Then
                            DTime = FileDateTime(DATEINAME)
                            mReadedLength = CInt(New FileInfo(DATEINAME).Length)

                        Else
                            DTime = Nothing
                            mReadedLength = 0
                        End If

                        ' The download runs when the local copy is older or differs in size; a
                        ' local file of 1000 bytes against 1200 on the server is replaced, while
                        ' equal length and a date not older skip it.
                        If DTime < LastDate Or mReadedLength <> Buf Then ' Datei ist auf dem Server neuer oder abweichend vom Lokalen -> Download fortsetzen

                            If Not Exist(PathName(DATEINAME)) Then
                                CreatePath(PathName(DATEINAME))
                            End If

                            ' The handle is closed before error 70 is raised, because the raise
                            ' leaves the function.
                            If Not CheckFileAccess(PathName(DATEINAME), AccessRights.FILE_WRITE_DATA) Then
                                NativeMethods.InternetCloseHandle(hOpenConnection)
                                Err.Raise(70, "clsInternet.ReadURLFile", "Die notwendigen Rechte zum Hinzufügen und Löschen von Dateien und Verzeichnissen fehlen im Verzeichnis """ & PathName(DATEINAME) & """")
                            End If

                            ' Falls es mehrere Prozesse gleichzeitig machen:
                            On Error Resume Next
                            ' The temporary file lies in the target folder, so the move at the end
                            ' stays within that folder and a broken transfer never leaves a
                            ' partial target.
                            TempFile = MakePath(PathName(DATEINAME), TempFileName())
                            CreatePath(TempFile)
                            WSKill(TempFile)

                            fhLocal = Open(TempFile, FileModes.FILEMODE_BINARY, False)

                            ' This reflects only errors from creating and opening the temporary
                            ' file.
                            nSuccess = Err.Number = 0

                            On Error GoTo 0

                        Else 'Dateien sind identisch und daher kein Download nötig

                            nSuccess = False
                            ' An unchanged file counts as success with the server length, and
                            ' Changed stays False.
                            nStatus = Buf

                        End If
                    Else
                        ' Memory mode starts with a 64 KiB buffer.
                        ReDim Buffer(65535)
                        nSuccess = True
                    End If
                End If

                If nSuccess Then
                    If ShowProgress Then
                        ' When the caller gives no expected size, the progress percentage uses the
                        ' content length.
                        If MaxLen <= 0 Then
                            MaxLen = Buf
                        End If

                    End If

                    Do
                        CloseIt = mBreak

                        If fhLocal IsNot Nothing Then

                            ReDim Buffer(65535)

                            ' Each chunk goes into a fresh 64 KiB buffer, trimmed when short so
                            ' WS_Put writes only the bytes received; nStatus + 1 is the one-based
                            ' write position.
                            If NativeMethods.InternetReadFile(hOpenConnection, Buffer(0), 65536, nReadedBytes) = Win32.WSBOOL.APITRUE Then
                                If nReadedBytes > 0 Then

                                    If nReadedBytes < 65536 Then

                                        ReDim Preserve Buffer(0 To nReadedBytes - 1)

                                    End If

                                    WS_Put(fhLocal, nStatus + 1, Buffer)
                                    nStatus = nStatus + nReadedBytes

                                End If

                            Else
                                CloseIt = True
                            End If
                        Else

                            ' Reading at offset nStatus with 65536 bytes relies on the buffer
                            ' always being nStatus + 65536 long, which the ReDim after each read
                            ' keeps.
                            If NativeMethods.InternetReadFile(hOpenConnection, Buffer(nStatus), 65536, nReadedBytes) = Win32.WSBOOL.APITRUE Then
                                If nReadedBytes > 0 Then
                                    nStatus = nStatus + nReadedBytes
                                    ReDim Preserve Buffer(nStatus + 65536 - 1)
                                End If
                            Else
                                CloseIt = True
                            End If

                        End If


                        If ShowProgress Then
                            If MaxLen > 0 Then

                                ' 327680 of 1310720 bytes gives 25 percent.
                                ProgFloat = nStatus * 100 / MaxLen
                                ' The progress dialog is created on the first chunk and disposed
                                ' after the loop.
                                If mInfo Is Nothing Then
                                    mInfo = New clsProgress()
                                    mInfoFormTyp = eInfoTypen.itDownload
                                    If Len(ProgressText) > 0 Then
                                        ProgText = ProgressText & vbCrLf & vbCrLf & "Wird heruntergeladen..."
                                    Else
                                        ProgText = FileName(DATEINAME, False) & " wird heruntergeladen..."
                                    End If
                                    mInfo.Go(Nothing, clsProgress.ProgressDialogTyp.InfoMitProgressbar, "Download", ProgText, 100, False, Nothing)
                                End If
                                If mInfo IsNot Nothing Then
                                    mInfo.ProgressValue = CInt(ProgFloat)
                                End If

                            End If
                        End If

                    Loop While nReadedBytes <> 0 And Not CloseIt

                    If ShowProgress Then
                        If mInfo IsNot Nothing Then
                            mInfo.Dispose()
                            mInfo = Nothing
                        End If
                    End If

                    If fhLocal IsNot Nothing Then
                        WS_Close(fhLocal)

                        On Error Resume Next

                        ' For an empty or aborted download only the temporary file is deleted and
                        ' the target is left unchanged.
                        If nStatus = 0 Or CloseIt Then
                            WSKill(TempFile)
                        Else
                            WSKill(DATEINAME)
                            Err.Clear()
                            My.Computer.FileSystem.MoveFile(TempFile, DATEINAME)
                            If Err.Number <> 0 Then
                                WSKill(TempFile)
                                nStatus = 0
                            Else
                                Changed = True
                            End If
                        End If

                        On Error GoTo 0
                    Else
                        If nStatus = 0 Or CloseIt Then
                            Buffer = Nothing
                        Else
                            ' Trims the buffer to the bytes actually received.
                            ReDim Preserve Buffer(0 To nStatus - 1)
                            Changed = True
                        End If
                    End If

                End If

                NativeMethods.InternetCloseHandle(hOpenConnection)

            End If

        End If


        ' An abort overrides any count, so the caller sees -1.
        If CloseIt Then
            nStatus = -1
        End If

        Return nStatus

    End Function

    ''' <summary>
    ''' HTTP times are UTC; DateTime's Kind is Unspecified here, and TimeZone.ToLocalTime treats
    ''' such a value as UTC, so 12:00 becomes 13:00 in a zone one hour east of UTC.
    ''' </summary>
    Public Function ConvertSystemTimeToLocalDate(Time As SYSTEMTIME) As DateTime
        Dim Zone As TimeZone = TimeZone.CurrentTimeZone
        Dim TmpDate As DateTime
        Dim LcDate As DateTime

        TmpDate = New DateTime(Time.Year, Time.Month, Time.Day, Time.Hour, Time.Minute, Time.Second, Time.Milliseconds)

        LcDate = Zone.ToLocalTime(TmpDate)

        Return LcDate

    End Function

    Private Function SystemTimeToLocalTime(SystemTime As SYSTEMTIME) As SYSTEMTIME
        Dim Zone As TimeZone = TimeZone.CurrentTimeZone
        Dim LcDate As SYSTEMTIME


        Zone = Nothing
        Return LcDate
    End Function

    ''' <summary>
    ''' Returns the minutes to add to local time to get UTC: Bias plus StandardBias or DaylightBias,
    ''' so -60 with a daylight bias of -60 gives -120 in summer. It stays 0 when
    ''' GetTimeZoneInformation reports neither standard nor daylight time.
    ''' </summary>
    Public Function TimeZoneOffset() As Integer
        Dim Zone As TIME_ZONE_INFORMATION
        Dim tzc As TimeZoneStatus
        Dim Offset As Integer

        tzc = NativeMethods.GetTimeZoneInformation(Zone)
        If tzc > TimeZoneStatus.TIME_ZONE_ID_UNKNOWN Then
            Offset = Zone.Bias

            If tzc = TimeZoneStatus.TIME_ZONE_ID_STANDARD Then
                Offset = Offset + Zone.StandardBias
            Else
                Offset = Offset + Zone.DaylightBias
            End If
        End If

        Return Offset

    End Function

    ''' <summary>
    ''' Date from DToC, a space, then hours, minutes and seconds padded through Right(100 + n, 2),
    ''' so 7 becomes 107 and then 07; GetInternetFileInfo relies on the first space separating the
    ''' date from the time.
    ''' </summary>
    Private Function ConvertTime(ByRef Zeit As SYSTEMTIME) As String
        Dim Wert As String
        Dim GZeit As DateTime

        GZeit = ConvertSystemTimeToLocalDate(Zeit)

        Wert = DToC(GZeit.Day, GZeit.Month, GZeit.Year)
        Wert = Wert & " " & Right(100 + GZeit.Hour, 2) & Sep_Time _
           & Right(100 + GZeit.Minute, 2) & Sep_Time & Right(100 + GZeit.Second, 2)


        Return Wert

    End Function

    ''' <summary>
    ''' Strategy values below 2 are replaced by once-per-day before the first page shows it. Without
    ''' a stored download folder, the default is set and created.
    ''' </summary>
    Private Sub UpdateAssi_AssInitialize() Handles UpdateAssi.AssInitialize
        With UpdateAssi
            mStrategy = clsRtm.WSOptions.UpdateStrategy
            If mStrategy < 2 Then
                mStrategy = clsWSOptions.eUpdateStrategy.upOncePerDay
            End If
            mSpeicherort = RegLesen(HKeys.HKEY_CURRENT_USER, RegPath, "Speicherort")

            If Len(mSpeicherort) = 0 Then
                ResetSpeicherort(False)
            End If

            .AnzahlSchritte = eSeite.cSeiten

            .Schritt(eSeite.SInfo) = "Einleitung"
            .Schritt(eSeite.sDownload) = "Download"
            .Schritt(eSeite.sUpdate) = "Update"

            ' sDownload after a start-up check found an update, otherwise 0.
            .StartPage = mAssiStartpage
            .HelpContextID = mHID
        End With
    End Sub

    ''' <summary>
    ''' The default is a fixed subfolder of Downloads in the user's documents.
    ''' FileSystemObject.CreateFolder does not create missing parent folders, so Downloads is
    ''' created first when it is missing.
    ''' </summary>
    Private Sub ResetSpeicherort(Optional MitFrage As Boolean = False)
        Dim Result As TaskDialogResult
        Dim fso As Scripting.FileSystemObject
        Dim fl As Scripting.Folder

        If Not MitFrage Then
            Result = TaskDialogResult.Yes
        Else
            Result = WSMsgBox("Möchten Sie den Standard-Speicherort wieder herstellen?", "Speicherort zurücksetzen", _
           WSMsgBoxButtons.YesNo, TDStandardIcon.Question, MessageBoxDefaultButton.Button2, Nothing)
        End If

        If Result = TaskDialogResult.Yes Then
            mSpeicherort = MakePath(GetFolderPath(Environment.SpecialFolder.Personal), DOWNLOADFOLDER, "Nordwerk")

            If Not ExistFolder(mSpeicherort) Then

                fso = New Scripting.FileSystemObject

                If Not fso.FolderExists(MakePath(GetFolderPath(Environment.SpecialFolder.Personal), DOWNLOADFOLDER)) Then
                    fl = fso.CreateFolder(MakePath(GetFolderPath(Environment.SpecialFolder.Personal), DOWNLOADFOLDER))

                    If fl IsNot Nothing Then
                        fl = fso.CreateFolder(mSpeicherort)
                    End If
                Else
                    fl = fso.CreateFolder(mSpeicherort)
                End If
                fso = Nothing

            End If

        End If
    End Sub

    ''' <summary>
    ''' The check date is recorded however the wizard ends. When the update was started, the program
    ''' is ended afterwards.
    ''' </summary>
    Private Sub UpdateAssi_AssTerminate() Handles UpdateAssi.AssTerminate

        WSOptions.UpdateLastLook = DA8

        UpdateAssi?.Dispose()
        UpdateAssi = Nothing

        If mStartUpdate Then
            CallProgID(StdProgIDs.FileEndProgNow)
        End If
    End Sub

    ''' <summary>
    ''' Cancel is computed at the end from ErrObjNr, so any message tied to a field keeps the wizard
    ''' on the page, including the no-connection case; only the early exits set Cancel themselves.
    ''' </summary>
    Private Sub UpdateAssi_AssValidate(Page As Integer, ByRef Cancel As Boolean, ByRef Msg As String, ByRef ErrObjNr As Integer) Handles UpdateAssi.AssValidate
        Dim Index As Integer
        Dim param As Integer
        Dim fso As Scripting.FileSystemObject
        Dim fl As Scripting.Folder
        Dim ZielDatei As String

        With UpdateAssi

            Select Case Page
                Case eSeite.SInfo
                    ' A ResultValue of -1 or below means no option is chosen.
                    If .ResultValue(eFelder.fInfo_Strategy) + 1 <= 0 Then
                        Msg = "Sie müssen angeben, wie das Programm auf Updates prüfen soll"
                        Cancel = True
                        ErrObjNr = eFelder.fInfo_Strategy
                        Exit Sub
                    Else
                        clsRtm.WSOptions.UpdateStrategy = CInt(.ResultValue(eFelder.fInfo_Strategy) + 1)
                    End If

                    ' Taken before CheckUpdate, so that CheckMOTD inside GetUpdateInfo already
                    ' uses the choice.
                    mMessages = .ResultBoolean(eFelder.fInfo_Messages)

                    mInternetState = Internet.CheckInternetState

                    If mInternetState = ConnectedState.INTERNET_CONNECTION_NOT_ACTIVE Then
                        ErrObjNr = eFelder.fInfo_Strategy
                        Msg = "Auf diesem Computer scheint keine Internet-Verbindung konfiguriert oder aktiv zu sein."
                    Else

                        ' Runs the full GetUpdateInfo, whose fields fill the download page; False
                        ' only when no support INI could be loaded.
                        If Not CheckUpdate() Then
                            Msg = "Es konnte keine Support-Datei aus dem Internet geladen werden."
                            If (mInternetState And ConnectedState.INTERNET_CONNECTION_OFFLINE) <> 0 Then
                                Msg = Msg & " Die Internet-Verbindung scheint Offline zu sein."
                            End If
                            ErrObjNr = eFelder.fInfo_Strategy
                        End If
                    End If

                Case eSeite.sDownload
                    ' Only moving forward validates the folder and downloads; going back does
                    ' neither.
                    If Page < .NextPageNr Then
                        If Len(.Data(eFelder.fDownload_Verzeichnis).Result) = 0 Then
                            Msg = "Sie müssen einen Speicherort auswählen"
                            ErrObjNr = eFelder.fDownload_Verzeichnis
                            Cancel = True
                            Exit Sub
                        End If
                        mSpeicherort = .Result(eFelder.fDownload_Verzeichnis)
                        If Not ExistFolder(mSpeicherort) Then
                            If WSMsgBox("Der angegebene Ordner existiert nicht, möchten Sie ihn jetzt anlegen?", "Speicherort", Declarations.WSMsgBoxButtons.YesNo, Declarations.TDStandardIcon.Question, Nothing) = TaskDialogResult.Yes Then
                                fso = New Scripting.FileSystemObject
                                On Error Resume Next
                                fl = fso.CreateFolder(mSpeicherort)
                                On Error GoTo 0
                                If fl Is Nothing Then
                                    Cancel = True
                                    Msg = "Anlegen des Ordners fehlgeschlagen"
                                    ErrObjNr = eFelder.fDownload_Verzeichnis
                                    Exit Sub
                                End If
                                fso = Nothing
                            Else
                                Cancel = True
                                Exit Sub
                            End If
                        End If


                        ' A failed check only sets the message and field; the last line of the
                        ' handler turns that into Cancel.
                        If Not CheckFileAccess(.Result(eFelder.fDownload_Verzeichnis), AccessRights.FILE_ALL_ACCESS) Then
                            Msg = "Sie haben nicht die notwendigen Rechte um im angegebenen Speicherort Dateien zu speichern"
                            ErrObjNr = eFelder.fDownload_Verzeichnis
                        End If

                        ' An existing file is deleted first, so Download's test for an unchanged
                        ' file cannot skip it and a fresh copy is fetched. The known length is
                        ' passed as MaxLen for the progress bar.
                        For Index = 0 To mUpdateFileCount - 1
                            ZielDatei = MakePath(mSpeicherort, FileName(mUpdateFiles(Index).Dateiname, False))

                            If Exist(ZielDatei) Then
                                On Error Resume Next
                                WSKill(ZielDatei)
                                On Error GoTo 0
                            End If
                            param = Internet.Download(mUpdateFiles(Index).Dateiname, ZielDatei, True, mUpdateFiles(Index).Laenge)

                            If param <= 0 Then
                                Msg = "Download von " & FileName(mUpdateFiles(Index).Dateiname, False)
                                If Internet.Break Then
                                    Msg = Msg & " wurde abgebrochen"
                                Else
                                    Msg = Msg & " fehlgeschlagen"
                                End If
                                ErrObjNr = eFelder.fDownload_Verzeichnis
                                Exit For
                            Else
                                ' After the first file downloads successfully, the count file is
                                ' requested, and for two customer IDs a PROG_ID.demo file on the
                                ' home server as well; errors there are ignored.
                                If Index = 0 Then
                                    Internet.TouchCountFile()

                                    On Error Resume Next
                                    ' Demo-Anfragen an Produktseite
                                    Select Case KundenIdentifikation
                                        Case "GV0000", "GV4000"

                                            Internet.ReadToString(Internet.MakeURL(Internet.Homepage, PROG_ID & ".demo"))


                                    End Select

                                    On Error GoTo 0

                                End If
                            End If
                        Next Index

                    End If

                Case eSeite.sUpdate

            End Select
        End With


        Cancel = ErrObjNr <> 0

    End Sub

    ''' <summary>
    ''' Shows a wait cursor; the result reports only whether a support INI was found, not whether an
    ''' update exists.
    ''' </summary>
    Private Function CheckUpdate() As Boolean
        Dim erg As Boolean


        ChangeMouse(True)


        If Len(Internet.GetSupportFile()) > 0 Then
            erg = True
            ' Herausfinden ob etwas zu updaten ist:
            GetUpdateInfo(False)
        End If

        ChangeMouse(False)


        Return erg


    End Function

    ''' <summary>
    ''' Handles the download page's buttons: choose a folder, show the change log, and reset to the
    ''' default folder after confirmation.
    ''' </summary>
    Private Sub UpdateAssi_AssControlClick(Page As Integer, Index As Integer) Handles UpdateAssi.AssControlClick
        Dim Msg As String

        With UpdateAssi

            Select Case Page

                Case eSeite.SInfo

                Case eSeite.sDownload
                    Select Case Index
                        Case eFelder.fDownload_Button

                            Msg = clsStandarddialoge.DirBox("Bitte wählen Sie den Speicherort für den Download", UpdateAssi.Handle)

                            If Len(Msg) <> 0 Then

                                mSpeicherort = Msg

                                .Data(eFelder.fDownload_Verzeichnis).Result = mSpeicherort
                            End If

                        Case eFelder.fDownload_ShowChanges
                            ShowUpdateMsg(mUpdateMsgFile)

                        Case eFelder.fDownload_ButtonReset
                            ResetSpeicherort(True)
                            .Data(eFelder.fDownload_Verzeichnis).Result = mSpeicherort

                    End Select

            End Select


        End With

    End Sub

    ''' <summary>
    ''' A plain-text change log is shown through UpdateHelper. When that is skipped or fails (RTF
    ''' file, no helper, error), the whole file is read and shown in BigEdit, as RTF when detected.
    ''' </summary>
    Private Sub ShowUpdateMsg(ByRef MsgFile As String)
        Dim fh As FileStream
        Dim Inhalt As String
        Dim Helper As clsGetVersionInfo
        Dim Shown As Boolean
        Dim ShowInEdit As Boolean

        ShowInEdit = IsUpdateMsgRTF(MsgFile)

        If Not ShowInEdit Then
            On Error Resume Next
            Helper = MyApplication.UpdateHelper
            If Helper IsNot Nothing Then
                With Helper
                    Err.Clear()
                    .Go(mHID, MsgFile, True)
                    Shown = (Err.Number = 0)
                End With
            End If

        End If

        If Not Shown Then

            fh = Open(MsgFile, FileModes.FILEMODE_BINARY_RO, True)
            ' The string is as long as the file, and WS_Get fills it from position 1.
            Inhalt = New String(Chr(0), CInt(WS_Lof(fh)))
            WS_Get(fh, 1, Inhalt)
            WS_Close(fh)

            BigEdit("Update-Informationen", Inhalt, 0, ShowInEdit, eBigEdit.ReadOnly, Nothing)
        Else
            On Error GoTo 0

        End If

    End Sub

    ''' <summary>
    ''' Sets each page's field count from its cf entry and fills every field's type, text and
    ''' starting value from the update fields.
    ''' </summary>
    Private Sub UpdateAssi_AssLoadPage(Page As Integer, ByRef Titel As String, ByRef Hilfe As String) Handles UpdateAssi.AssLoadPage
        Dim UpdateMoeglich As Boolean
        Dim Meldung As String

        With UpdateAssi

            Select Case Page
                Case eSeite.SInfo
                    .Elemente = eFelder.cfInfo

                    With .Data(eFelder.fInfo_Hinweis)
                        .TypeOfControl = assControlType.eLabel
                        Meldung = MSG_FIRST
                        clsRtm.InsertMsg(Meldung, 1, "das " & App.Title)
                        .IconID = wsIcons.eIcons.INFORMATION
                        .Caption = Meldung
                    End With

                    With .Data(eFelder.fInfo_Strategy)
                        .TypeOfControl = assControlType.eOptionButton
                        .IconID = wsIcons.eIcons.QUESTION
                        .Caption = "Updateprüfung beim Programmstart" & _
                           "~&1. Einmal täglich auf Updates prüfen" & _
                           "|&2. Bei jedem Programmstart auf Updates prüfen"
                        ' The option index is the strategy minus one, matching the plus one
                        ' applied when the page is saved.
                        .Result = CStr(mStrategy - 1)
                    End With

                    With .Data(eFelder.fInfo_Messages)
                        .TypeOfControl = assControlType.eChkBox
                        .Caption = "Letzte Meldungen von " & App.CompanyName & " erneut anzeigen"
                        .Result = If(mMessages, "1", "0")
                    End With
                    With .Data(eFelder.fInfo_Hinweis2)
                        .TypeOfControl = assControlType.eLabel
                        .Hilfe = vbCr
                        .Caption = "Wenn Sie die Prüfung auf Updates wünschen und auf """ & OptText(StandardText(StringIDs.Next)) & _
                            """ klicken, werden Informationen zu verfügbaren Updates aus " & _
                        "dem Internet geladen, dies kann ein wenig Zeit in Anspruch nehmen."
                    End With


                Case eSeite.sDownload
                    Titel = "Gefundene Informationen"
                    .Elemente = eFelder.cfDownload
                    Meldung = VINFO2
                    ' 100000 bytes or less, including 0 after a failed size query, is taken to
                    ' mean the update file is not on the server.
                    If mUpdateExeLength > 100000 Then
                        If mUpdateStatus = eUpdateStatus.upIstGleich Or mUpdateStatus = eUpdateStatus.upIstAelter Then
                            clsRtm.InsertMsg(Meldung, 1, "aktuell kein neues")
                        Else
                            clsRtm.InsertMsg(Meldung, 1, "ein")
                        End If
                        ' %2 of VINFO2 is cleared, because the reason is given later in VINFO4.
                        clsRtm.InsertMsg(Meldung, 2, Nothing)
                        Meldung = Meldung & vbCr & VINFO3

                        ' VINFO2's placeholders are already filled, so %1 and %2 now refer to the
                        ' VINFO3 text just appended.
                        clsRtm.InsertMsg(Meldung, 1, mUpdateVer)
                        clsRtm.InsertMsg(Meldung, 2, ProgrammVersion(WSStart.eProgVersion.pvStandard))

                        Meldung = Meldung & vbCr & VINFO4

                        Select Case mUpdateStatus
                            Case eUpdateStatus.upIstAelter
                                clsRtm.InsertMsg(Meldung, 1, "sollte nicht")
                                clsRtm.InsertMsg(Meldung, 2, MSG_OLDER)

                            Case eUpdateStatus.upIstGleich
                                clsRtm.InsertMsg(Meldung, 1, "muss nicht")
                                clsRtm.InsertMsg(Meldung, 2, MSG_SAME)

                            Case eUpdateStatus.upIstNeuer
                                clsRtm.InsertMsg(Meldung, 1, "sollte")
                                clsRtm.InsertMsg(Meldung, 2, MSG_NEWER)

                                Meldung = Meldung & vbCr & VINFO5
                                clsRtm.InsertMsg(Meldung, 1, _
                                   clsRtm.WSStr(mUpdateExeLength / 1024 / 1024, 1, True, False) & " MByte")

                                If mNeuerungen + mVerbesserungen + mKorrekturen > 0 Then
                                    Meldung = Meldung & VINFO6
                                    clsRtm.InsertMsgNr(Meldung, 2, mNeuerungen)
                                    clsRtm.InsertMsgNr(Meldung, 3, mVerbesserungen)
                                    clsRtm.InsertMsgNr(Meldung, 4, mKorrekturen)
                                End If

                                Meldung = Meldung & MSG_CONTINUE

                            Case eUpdateStatus.upOutdated
                                clsRtm.InsertMsg(Meldung, 1, "kann nicht")
                                clsRtm.InsertMsg(Meldung, 2, MSG_OUTDATED)
                                ' %3 exists only after MSG_OUTDATED has been inserted, so this
                                ' call has to come after the previous one.
                                clsRtm.InsertMsg(Meldung, 3, mUpdateVerFrom)
                        End Select
                    Else
                        ' wenn keine Update-Datei vorhanden
                        clsRtm.InsertMsg(Meldung, 1, "zur Zeit kein")
                        clsRtm.InsertMsg(Meldung, 2, ", die Update-Datei liegt (noch) nicht auf dem Server. " & _
                                         "Bitte versuchen Sie es zu einem späteren Zeitpunkt noch einmal.")
                    End If
                    With .Data(eFelder.fDownload_Info)
                        .TypeOfControl = assControlType.eLabel
                        .Caption = Meldung
                        .IconID = wsIcons.eIcons.INFORMATION
                    End With

                    With .Data(eFelder.fDownload_ShowChanges)
                        ' The change-log button appears only when the log was downloaded.
                        If Len(mUpdateMsgFile) > 0 Then
                            .Hilfe = "Klicken Sie hier um die Informationen zum Update anzuzeigen"
                            .TypeOfControl = assControlType.eCommandButton
                            .Caption = "Ä&nderungen"
                        End If
                    End With

                    With .Data(eFelder.fDownload_InfoSpeicherort)
                        .TypeOfControl = assControlType.eLabel
                        .Caption = "Geben Sie an, wo das Update gespeichert werden soll. " & _
                           "So können Sie es jederzeit für die Installation auf anderen Computern kopieren." & vbCr & _
                           "Klicken Sie auf den Button ""Speicherort"" um einen beliebigen Ort auszuwählen, klicken " & _
                           "Sie auf den Button ""Zurücksetzen"" um den Standard-Speicherort wieder einzustellen."
                    End With

                    With .Data(eFelder.fDownload_Verzeichnis)
                        .FirstControl = True
                        .TypeOfControl = assControlType.eEditField
                        .UseWidth = 80
                        .Caption = "Speicher&ort"
                        .Result = mSpeicherort
                    End With

                    With .Data(eFelder.fDownload_Button)
                        .SameLine = True
                        .UseLeft = 80
                        .TypeOfControl = assControlType.eCommandButton
                        .Caption = "S&peicherort"
                    End With

                    With .Data(eFelder.fDownload_ButtonReset)
                        .TypeOfControl = assControlType.eCommandButton
                        .Caption = "Z&urücksetzen"
                        .TooltipText = "Den Speicherort auf die Standard-Vorgabe zurücksetzen"
                    End With

                Case eSeite.sUpdate
                    ' Read once here for both the text and the control type.
                    UpdateMoeglich = CanUpdate
                    .Elemente = eFelder.cfUpdate

                    With .Data(eFelder.fUpdate_Hinweis)
                        .TypeOfControl = assControlType.eLabel
                        .Caption = "Das Update wurde nach """ & mSpeicherort & """ heruntergeladen." & _
                          If(UpdateMoeglich, " Wenn Sie das Update nun installieren möchten, versehen Sie die Checkbox hier " & _
                          " bitte mit einem Häkchen, nach einem Klick auf den Button """ & OptText(StandardText(StringIDs.Apply)) & """ wird das Update ausgeführt, das " & _
                          App.Title & " wird vorher beendet.", "")
                    End With

                    With .Data(eFelder.fUpdate_StartUpdate)
                        If UpdateMoeglich Then
                            .TypeOfControl = assControlType.eChkBox
                            .Caption = "Update """ & FileName(mUpdateExe, False) & """ jetzt starten"
                            .TooltipText = MakePath(mSpeicherort, FileName(mUpdateExe, False))
                        Else
                            .TypeOfControl = assControlType.eLabel
                            ' The text for versions below 600 asks for a new login with rights,
                            ' the other asks the user to run the update with administrative
                            ' rights.
                            If OSVersionWin < 600 Then
                                Meldung = "Sie haben momentan nicht die notwendigen Rechte zur Installation von Software. Bitte beenden Sie das " & _
                                    App.Title & ", melden Sie sich mit entsprechenden Rechten (z. B. als Administrator) an Ihrem Windows-System an und " & _
                                    "starten dann das heruntergeladene Update """ & MakePath(mSpeicherort, FileName(mUpdateExe, False)) & """."

                            Else
                                Meldung = "Das Update benötigt administrative Rechte und kann nicht aus einem anderen Programm " & _
                                    "ohne administrative Rechte heraus gestartet werden! Bitte beenden Sie das " & _
                                     App.Title & " und führen Sie das heruntergeladene Update """ & MakePath(mSpeicherort, FileName(mUpdateExe, False)) & """ " & _
                                     "mit den notwendigen administrativen Rechten aus."

                            End If
                            .Caption = Meldung
                            .UseWidth = -1
                        End If

                        .Extensions = "@8/FontSize:+20% /Bold"
                    End With

            End Select
        End With
    End Sub

#Region " Starte Update, falls gewünscht "
    ''' <summary>
    ''' Waits until LicenceUse is 1 or less, asking again each time, and an answer of No ends
    ''' without starting. The installer is then run with no verb for an administrator with the
    ''' default elevation type, and otherwise with runas so Windows asks for elevation. On failure
    ''' mStartUpdate is cleared, so AssTerminate does not end the program.
    ''' </summary>
    Private Sub UpdateAssi_AssReady() Handles UpdateAssi.AssReady
        Dim Wert As Integer

        If mStartUpdate Then

            Do
                On Error Resume Next
                Wert = MyApplication.LicenceUse
                On Error GoTo 0


                If Wert > 1 Then
                    If WSMsgBox("Um das Update zu starten, beenden Sie bitte auf den anderen Arbeitsplätzen das Programm. " & _
                       "Soll ein neuer Versuch gemacht werden?", "Update", WSMsgBoxButtons.YesNo, Declarations.TDStandardIcon.Warning_Orange, Nothing) = TaskDialogResult.No Then
                        Exit Sub
                    End If
                End If
            Loop Until Wert <= 1


            Dim Command As String

            If IsUserAdmin And ElevationType = TOKEN_ELEVATION_TYPE.TokenElevationTypeDefault Then
                Command = Nothing
            Else
                Command = "runas"
            End If

            If Not ShellExecute(Command, MakePath(mSpeicherort, FileName(mUpdateExe, False)), Nothing) Then
                mStartUpdate = False
                WSMsgBox("Das Starten des Updates ist fehlgeschlagen. Bitte beenden Sie das Programm und starten das Update mit administrativen Rechten selber.", _
                                 "Update", WSMsgBoxButtons.OKOnly, TDStandardIcon.Error_Red, Nothing)
            End If
        End If

    End Sub
#End Region

    ''' <summary>
    ''' The download folder is stored under RegPath; the start choice is taken only when leaving the
    ''' last page forward.
    ''' </summary>
    Private Sub UpdateAssi_AssSaveResults(Page As Integer) Handles UpdateAssi.AssSaveResults

        With UpdateAssi
            Select Case Page
                Case eSeite.SInfo
                    mStrategy = CInt(.ResultValue(eFelder.fInfo_Strategy) + 1)
                    mMessages = .ResultBoolean(eFelder.fInfo_Messages)

                Case eSeite.sDownload
                    mSpeicherort = .Result(eFelder.fDownload_Verzeichnis)
                    RegSchreiben(HKeys.HKEY_CURRENT_USER, RegPath, "Speicherort", mSpeicherort)

                Case eSeite.sUpdate
                    If Page < .NextPageNr Then
                        mStartUpdate = .ResultBoolean(eFelder.fUpdate_StartUpdate)
                    End If
            End Select
        End With

    End Sub

    ''' <summary>
    ''' Releases the file list when the object is disposed.
    ''' </summary>
    Private Sub clsInternet_DisposeWS(sender As Object, ByRef Cancel As Boolean) Handles Me.DisposeWS
        Erase mUpdateFiles
        mUpdateFiles = Nothing
    End Sub


    ''' <summary>
    ''' At version 600 and above this is always True, since starting with runas asks for elevation.
    ''' Below that it needs write rights in Program Files, Common Files and the System folder and
    ''' full access to the HKEY_CLASSES_ROOT root, checked in that order and stopping at the first
    ''' failure.
    ''' </summary>
    Private ReadOnly Property CanUpdate As Boolean
        Get
            Dim Erlaubt As Boolean

            If Not (OSVersionWin < 600) Then
                Erlaubt = True
            Else

                Erlaubt = CheckFileAccess(GetFolderPath(Environment.SpecialFolder.ProgramFiles), AccessRights.FILE_ADD_FILE Or AccessRights.FILE_CREATE_PIPE_INSTANCE Or AccessRights.FILE_DELETE_CHILD)

                If Erlaubt Then
                    Erlaubt = CheckFileAccess(GetFolderPath(Environment.SpecialFolder.CommonProgramFiles), AccessRights.FILE_ADD_FILE Or AccessRights.FILE_CREATE_PIPE_INSTANCE Or AccessRights.FILE_DELETE_CHILD)

                    If Erlaubt Then
                        Erlaubt = CheckFileAccess(GetFolderPath(Environment.SpecialFolder.System), AccessRights.FILE_ADD_FILE Or AccessRights.FILE_CREATE_PIPE_INSTANCE Or AccessRights.FILE_DELETE_CHILD)
                        If Erlaubt Then
                            Erlaubt = CheckRegistryAccess(HKeys.HKEY_CLASSES_ROOT, "\", AccessRights.KEY_ALL_ACCESS)
                        End If
                    End If
                End If

            End If

            Return Erlaubt
        End Get
    End Property

End Class
