' Finds the user's EGVP client configuration under the user profile, picks one mailbox folder in
' it and reads what is needed to hand messages to that client through its import folder. The
' constructor sets the registry key and calls ReInit, which loads two settings keys and then runs
' NachrichtenpfadSuchen. That search fills the shared fields: import path, mailbox folder, safe
' ID, user name, client kind and error text. IsInstalled and SendEGVPNachricht both depend on the
' import path it leaves behind. Client configuration files are key=value text, read and written by
' InhaltausDateilesen and InhaltInDateischreiben, with path values converted by PathFromUnix and
' PathToUnix.
Option Strict On
Option Explicit On

Imports System.ServiceModel
Imports System.Xml
Imports Workshop.GVParteien
Imports Workshop.WSRtmNet
Imports Workshop.WSRtmNet.Allgemein
Imports Workshop.WSRtmNet.Declarations
Imports Workshop.WSRtmNet.clsRtm
Imports Workshop.WSRtmNet.Enums

Public Class clsEGVP
    Inherits Workshop.WSRtmNet.WSClass
    Implements Workshop.WSRtmNet.iSortHelper

    ' Registry-Platzhalter für die Unterregistry
    Private ReadOnly REGKEY As String
    ''' <summary>
    ''' Holds the progress form to be shown; the code here never assigns or reads it.
    ''' </summary>
    Private mInfoForm As clsProgress     ' darzustellendes InfoForm
    Const EGVPJAVACLIENT As String = "http://egvp.bremer-service.de/produktiv/28/egvp/egvpclient28.jnlp"
    Const EGVPJAVACLIENTTESTNRW As String = "EGVPTestClientNRW"
    Const EGVPJAVACLIENTTESTBOS As String = "EGVPTestClientBOS"
    Const EGVPJAVACLIENTTESTNAME As String = "egvpclient-Test"

    Const REGKEYCLASSICFILETYPE As String = "egvpc-gi"
    Const REGKEYCLASSICFILETYPE_GC As String = "gc-gi"

    Const REGKEYCLASSICCLIENT27 As String = "bos KG.EGVP Classic-Client\shell\open\command"
    ''' <summary>
    ''' Each classic-client key joins a vendor prefix, a dot, the file-type constant and the shell
    ''' open-command subpath, so REGKEYCLASSICCLIENT28 ends in ".egvpc-gi\shell\&amp;open\command".
    ''' </summary>
    Const REGKEYCLASSICCLIENT28 As String = "bremen online services.EGVP_Classic-Client" & "." & REGKEYCLASSICFILETYPE & "\shell\&open\command"
    Const REGKEYCLASSICCLIENT29 As String = "bremen online services.EGVPProdClient" & "." & REGKEYCLASSICFILETYPE & "\shell\&open\command"
    Const REGKEYCLASSICCLIENT29_GOVERNIKUS As String = "Governikus KG.EGVPProdClient" & "." & REGKEYCLASSICFILETYPE & "\shell\&open\command"
    Const REGKEYCLASSICCLIENT_GC As String = "Governikus KG.justiz_client" & "." & REGKEYCLASSICFILETYPE_GC & "\shell\&open\command"

    Const PREFIXKENNUNGINTERN As String = "WS"
    Const PREFIXKENNUNGINTERNNEU As String = "1412"
    Const ORDNEREINGANG As String = "eingang_inbox"
    Const ORDNERGESENDET As String = "gesendet_sent"

    Const EGVPPROPERTIES As String = "govello20.properties"
    Const MAILBOXEINSTELLUNGEN As String = "pobox.preferences"
    Const CONTENTPREFERENCES As String = "content.preferences"
    Const MESSAGEPREFERENCES As String = "message.preferences"
    Const MAILBOXVISITCARD As String = "visitenkarte_businesscard"
    Const NACHRICHTORDNERBEZEICHNUNG As String = "Nachricht"
    Const EGVPPRGBEZEICHNUNG As String = "egvp2_client"
    Const EGVPPRGBEZEICHNUNG_GO_JUSTIZEDITION As String = "justiz_client"
    Const EGVPPRGBEZEICHNUNG_VIBILIA As String = "eBO_justiz"

    Const EGVPPRGBEZEICHNUNGTESTNRW As String = "gc_justiz_client_test"
    Const EGVPPRGBEZEICHNUNGTESTREST As String = "egvp_client_test"

    ''' <summary>
    ''' A subfolder of the client folder counts as a mailbox only if its name starts with this
    ''' prefix. The Postfachordner setter also cuts everything in front of it and stores the part
    ''' after it as the mailbox number.
    ''' </summary>
    Const MAILBOXNAMEPREFIX As String = "postfach_mailbox_"
    Const NACHRICHTENVERZEICHNIS As String = "Nachrichten"
    Const NACHRICHTENFEHLERHAFTVERZEICHNIS As String = "FehlerhafteNachricht"
    Const IMPORTGESENDETENACHRICHTENVERZEICHNIS As String = "GesendeteNachrichten"
    Const ANHAENGEVERZEICHNIS As String = "attachments"
    Const ADDITIONALSVERZEICHNIS As String = "additionals"
    Const OSCICONTENTDATAFILE As String = "oscicontentdata.osci"

    ' Konstanten um Properties zu Lesen / Schreiben = für 27 / 28
    Const OSCIFOLDER27 As String = "osci.folder"
    ''' <summary>
    ''' The "27" and "28" keys name the same settings in older and newer client files. Reads try the
    ''' newer key first and fall back to the older one, and a newly created import path is written
    ''' under both.
    ''' </summary>
    Const MAILBOXBEZEICHNUNG27 As String = "pobox.name"
    Const MAILBOXFREMDDATENIMPORTFOLDER27 As String = "foreign.import.folder"
    Const MAILBOXBEZEICHNUNG28 As String = "NAME"
    Const MAILBOXFREMDDATENIMPORTFOLDER28 As String = "IMPORT_OUTBOX_FOLDER"
    Const MAILBOXROLES As String = "SAFE_ROLE_TYPES"

    ' Konstanten für Properties zu Lesen / Schreiben für govello / governikus version > 29 StmsBGoVCom
    Const MAILBOXBEZEICHNUNGGOVCOM As String = "NAME"
    Const AUTODELETE_INBOX_INTERVAL As String = "AUTO_DELETE_INBOX_INTERVAL"
    Const AUTODELETE_INBOX_ENABLED As String = "AUTO_DELETE_INBOX_ENABLED"
    Const AUTOEXPORT_ARCHIVE_INBOX_ENABLED As String = "AUTO_EXPORT_ARCHIVE_INBOX_ENABLED"
    Const AUTOEXPORT_ARCHIVE_INBOX_INTERVAL As String = "AUTO_EXPORT_ARCHIVE_INBOX_INTERVAL"
    Const AUTOEXPORT_ARCHIVE_INBOX_JUST_DELETE As String = "AUTO_EXPORT_ARCHIVE_INBOX_JUST_DELETE"
    Const AUTODELETE_SENTBOX_INTERVAL As String = "AUTO_DELETE_SENTBOX_INTERVAL"
    Const AUTODELETE_SENTBOX_ENABLED As String = "AUTO_DELETE_SENTBOX_ENABLED"
    Const AUTOEXPORT_ARCHIVE_SENTBOX_ENABLED As String = "AUTO_EXPORT_ARCHIVE_SENTBOX_ENABLED"
    Const AUTOEXPORT_ARCHIVE_SENTBOX_INTERVAL As String = "AUTO_EXPORT_ARCHIVE_SENTBOX_INTERVAL"
    Const AUTOEXPORT_ARCHIVE_SENTBOX_JUST_DELETE As String = "AUTO_EXPORT_ARCHIVE_SENTBOX_JUST_DELETE"
    Const AUTODELETE_INTERVAL As String = "42"
    Const AUTOEXPORT_ARCHIVE_INTERVAL As String = "365"

    ' Konstanten für Visitenkarte
    Const MAILBOXVCUSER_ID As String = "USER_ID"
    Const MAILBOXVCVORNAME As String = "CHRISTIANNAME"
    Const MAILBOXVCNACHNAME As String = "NAME"

    Const KENNUNG_CONTENTPREF As String = "message.agencynumber"
    Const KENNUNG_MESSAGEPREF As String = "table.subject"
    Const AZ_ABSENDER As String = "Aktenzeichen_Absender"

    Const NOCH_NICHT_ABGEHOLT As String = "not.fetched"

    Const XMLNAME_XJUSTIZ_ALLG As String = "xjustiz_*.xml"
    Const XMLNAME_XMELD_ALLG As String = "xmeld_*.xml"
    Const XMLNAME_XJUSTIZ_NACHRICHT As String = "xjustiz_nachricht.xml"
    Const XMLNAME_XMELD_ANFRAGE As String = "xmeld_anfrage.xml"
    Const XMLNAME_XMELD_ANTWORT As String = "xmeld_antwort.xml"
    Const XMLNAMEREGKBA As String = "registrierung.xml"
    Const XMLNAMENACHRICHT As String = "nachricht.xml"

    Dim mEGVPFachdatenImportPfad As String
    Dim mEGVPMailBoxFolder As String
    Dim mEGVPRollen As String
    Dim mUser_ID As String
    Dim mUserName As String
    Dim mErrorDescription As String
    Dim mAkte As DRAkte
    Dim mXMLDatei As String     ' Container im Fall der normalen
    Dim mVvzDatei As String     ' Verzeichnis im Fall der VVZ
    ''' <summary>
    ''' Holds mailbox labels from index 1 upward, in the form "&lt;NAME&gt; -
    ''' postfach_mailbox_&lt;n&gt;" or the bare folder name; index 0 stays unused.
    ''' </summary>
    Dim mGefundenePostfaecher() As String
    Dim mPostfachordner As String
    Dim mEGVPNachrichtenTyp As eEGVPNachrichtenTyp
    Dim mLetztesAktualisierungsdatum As Integer
    Dim Nur001Status As Boolean
    Private mEGVPClientTest As eEGVPClient
    Private mKennung_MessagePref As String
    Private mKennung_ContentPref As String

    ReadOnly Property SafeID As String
        Get
            Return mUser_ID
        End Get
    End Property

#Region "Konstanten Allgemein"

    Private mEGVPClient As eEGVPClient

    Public ReadOnly Property OrdnerNachricht As String
        Get
            Return mOrdnerNachricht
        End Get
    End Property

#End Region

    ''' <summary>
    ''' The first index is the column and the second is the record. Column 0 holds a date string
    ''' that Compare converts to a Julian day.
    ''' </summary>
    Private mNachrichten(,) As String
    Private mEmpfaenger As String
    Private mEmpfaengerID As String
    Private mEmpfaengerAZ As String
    Private mOrdnerNachricht As String
    ''' <summary>
    ''' REGKEY must be set before ReInit, because the mailbox search reads the stored mailbox number
    ''' from under this key.
    ''' </summary>
    Public Sub New()

        REGKEY = CStr(clsCommon.PROG_ID & "\EGVP")
        ReInit()
    End Sub

    ''' <summary>
    ''' Clearing the import path and client kind first means a failed search cannot leave a stale
    ''' path that keeps IsInstalled true. The message type is reset to ZenVG after every search.
    ''' </summary>
    Public Sub ReInit()

        mEGVPFachdatenImportPfad = vbNullString
        mEGVPClient = eEGVPClient.Nichtinstalliert

        XMLDefLaden()
        NachrichtenpfadSuchen()

        mEGVPNachrichtenTyp = eEGVPNachrichtenTyp.eEGVPNachrichtZenVG

    End Sub

    ''' <summary>
    ''' Loads the two keys only while mKennung_ContentPref is still empty, so repeated ReInit calls
    ''' keep the first values read. The constants serve as defaults when the settings have no entry.
    ''' </summary>
    Private Sub XMLDefLaden()
        If Len(mKennung_ContentPref) = 0 Then
            mKennung_ContentPref = CStr(Allgemein.CurrentSetting("EGVP", "Kennung_ContentPref", KENNUNG_CONTENTPREF))
            mKennung_MessagePref = CStr(Allgemein.CurrentSetting("EGVP", "Kennung_MessagePre", KENNUNG_MESSAGEPREF))
        End If
    End Sub

    ''' <summary>
    ''' Reads the osci.folder entry from the properties file in the user profile to find the client
    ''' folder, then tries two candidate subfolders in order. In each existing one it lists the
    ''' mailbox folders, selects one (a single match, or a match with the stored number), and reads
    ''' its import path, roles and business card. The loop stops at the first candidate that leaves
    ''' a usable import path, and the client kind is taken from that candidate's second column.
    ''' </summary>
    Private Sub NachrichtenpfadSuchen()

        Dim FoundInstallation As Boolean            ' muss EGVP-Installation auftauchen, wenn Client eingsetzt werden soll
        Dim AktuellesPostfach As String
        Dim ClientConfigOrdner As String = String.Empty
        Dim GesuchtesPostfach As String
        Dim AnzahlOrdner As Integer
        Dim GefundenesPostfach As Integer
        Dim AusgewaehltesPostfach As Integer
        Dim ClientVerzeichnis As String
        Dim AktuellerClient As Integer
        Dim NeuesPostfach As Boolean
        Dim fso As Scripting.FileSystemObject 'Scripting.FileSystemObject
        Dim oFolder As Scripting.Folder
        Dim ClientArray(,) As String
        FoundInstallation = False        ' erst einmal die Klientinstallation ermitteln

        ClientVerzeichnis = clsRtm.GetFolderPath(Environment.SpecialFolder.UserProfile)
        ' ClientConfigOrdner holds the full path of the properties file, not a folder; it stays
        ' empty when the file is missing, which leads to the "not installed" message at the end.
        If clsRtm.Exist(clsRtm.MakePath(ClientVerzeichnis, EGVPPROPERTIES)) Then ClientConfigOrdner = clsRtm.MakePath(ClientVerzeichnis, EGVPPROPERTIES)

        If Len(ClientConfigOrdner) > 0 Then
            ' The stored value uses escaped forward-slash notation, such as "C\:/Users/x/clients",
            ' and comes back as a Windows path through PathFromUnix.
            ClientVerzeichnis = InhaltausDateilesen(ClientConfigOrdner, OSCIFOLDER27)
            If Len(ClientVerzeichnis) > 0 Then
                ' Link zeigt ja schon auf das Mailboxverzeichnis, welches es zu finden gilt. Das Postfachverzeichnis müßte
                ' also eine Ebene ob liegen. Das wäre übrigens in der 2.7 die Lösung gewesen, allerdings hat das damals nur
                ' bei ausgewiesenen Eigentümern der Fall gepasst: MultiuserClients = 1 in EGVP27.INI
                ' 1 Ordner = 1 Mailbox, mehrere gleichzeitige Anwender sind damit ausgeschaltet !!!!!
                ClientArray = New String(1, 1) {}
                ' The first candidate's folder name comes from the setting PostfachDir, defaulting
                ' to the eBO folder name; the second candidate is the fixed egvp2_client folder.
                GesuchtesPostfach = Allgemein.CurrentSetting("EGVP", "PostfachDir", EGVPPRGBEZEICHNUNG_VIBILIA)
                ClientArray(0, 0) = clsRtm.MakePath(ClientVerzeichnis, GesuchtesPostfach)
                ClientArray(0, 1) = CStr(CInt(eEGVPClient.VIB))

                ClientArray(1, 0) = clsRtm.MakePath(ClientVerzeichnis, EGVPPRGBEZEICHNUNG)  ' muss der letzte Eintrag bleiben
                ClientArray(1, 1) = CStr(CInt(eEGVPClient.GC_Justiz_Edition))

                For AktuellerClient = 0 To UBound(ClientArray, 1)

                    ClientVerzeichnis = ClientArray(AktuellerClient, 0)

                    If System.IO.Directory.Exists(ClientVerzeichnis) Then

                        ' This number was written by an earlier Postfachordner assignment. It lets
                        ' a user with several mailboxes keep the previous choice.
                        AktuellesPostfach = clsRtm.RegLesen(clsRtm.HKeys.HKEY_CURRENT_USER, REGKEY, "Postfachnr")

                        fso = New Scripting.FileSystemObject()
                        AnzahlOrdner = fso.GetFolder(ClientVerzeichnis).SubFolders.Count

                        If AnzahlOrdner > 0 Then
                            ' Sized one past the folder count because entries start at index 1.
                            ' The array is trimmed or erased once the real number of mailbox
                            ' folders is known.
                            ReDim mGefundenePostfaecher(AnzahlOrdner)
                            GefundenesPostfach = 0

                            For Each oFolder In fso.GetFolder(ClientVerzeichnis).SubFolders
                                If oFolder.Name Like MAILBOXNAMEPREFIX & "*" Then

                                    GefundenesPostfach = GefundenesPostfach + 1
                                    ' The label prefers the NAME key and falls back to the older
                                    ' pobox.name key. For example, NAME=Kanzlei in folder
                                    ' postfach_mailbox_7 becomes "Kanzlei - postfach_mailbox_7".
                                    GesuchtesPostfach = InhaltausDateilesen(clsRtm.MakePath(ClientVerzeichnis, oFolder.Name, MAILBOXEINSTELLUNGEN), MAILBOXBEZEICHNUNGGOVCOM) ' Govello hat in Version 2.4 zu Name zu NAME geändert

                                    If Len(GesuchtesPostfach) = 0 Then
                                        GesuchtesPostfach = InhaltausDateilesen(clsRtm.MakePath(ClientVerzeichnis, oFolder.Name, MAILBOXEINSTELLUNGEN), MAILBOXBEZEICHNUNG27)
                                    End If

                                    If Len(GesuchtesPostfach) > 0 Then
                                        GesuchtesPostfach = GesuchtesPostfach & " - " & oFolder.Name
                                    Else
                                        GesuchtesPostfach = oFolder.Name
                                    End If

                                    mGefundenePostfaecher(GefundenesPostfach) = GesuchtesPostfach

                                    ' Only the first label containing the stored number as a
                                    ' substring is preselected; later matches do not replace it.
                                    If (AusgewaehltesPostfach = 0 And Len(AktuellesPostfach) > 0) Then
                                        If InStr(mGefundenePostfaecher(GefundenesPostfach), AktuellesPostfach) > 0 Then
                                            AusgewaehltesPostfach = GefundenesPostfach
                                        End If
                                    End If

                                End If

                            Next oFolder

                            If GefundenesPostfach > 0 Then
                                ReDim Preserve mGefundenePostfaecher(GefundenesPostfach)
                            Else
                                Erase mGefundenePostfaecher
                            End If

                        End If
                        fso = Nothing

                        ' With several mailboxes the registry-based preselection stands, and it
                        ' may still be 0. Exactly one mailbox is chosen automatically, and none
                        ' clears the selection.
                        If GefundenesPostfach > 1 Then

                        ElseIf GefundenesPostfach = 1 Then
                            AusgewaehltesPostfach = 1
                        Else
                            AusgewaehltesPostfach = 0
                        End If

                        If AusgewaehltesPostfach > 0 Then
                            ' Assigning through the property also writes the mailbox number back
                            ' to the registry and strips the "<NAME> - " part of the label.
                            Postfachordner = mGefundenePostfaecher(AusgewaehltesPostfach)
                        End If

                        ' Only a non-empty mailbox folder lets the import path, roles and user
                        ' data below be read.
                        NeuesPostfach = Len(mPostfachordner) > 0

                    End If

                    ' der so als Arbeitsort ermittelt ist, kann egal obZenVG oder Vib jetzt abgearbeitet werden
                    If NeuesPostfach Then

                        mEGVPMailBoxFolder = clsRtm.MakePath(ClientVerzeichnis, mPostfachordner)
                        ClientConfigOrdner = clsRtm.MakePath(mEGVPMailBoxFolder, MAILBOXEINSTELLUNGEN)
                        ' The import path is read from pobox.preferences in the chosen mailbox,
                        ' trying the newer key before the older one.
                        mEGVPFachdatenImportPfad = InhaltausDateilesen(ClientConfigOrdner, MAILBOXFREMDDATENIMPORTFOLDER28)
                        If Len(mEGVPFachdatenImportPfad) = 0 Then
                            mEGVPFachdatenImportPfad = InhaltausDateilesen(ClientConfigOrdner, MAILBOXFREMDDATENIMPORTFOLDER27)
                        End If

                        mEGVPRollen = InhaltausDateilesen(ClientConfigOrdner, MAILBOXROLES)

                        ' An import path that names a missing directory is treated as unset. The
                        ' default under App_DataDir\EGVP\Import is then written into the client
                        ' file under both keys and created on disk.
                        If Not System.IO.Directory.Exists(mEGVPFachdatenImportPfad) Then mEGVPFachdatenImportPfad = vbNullString
                        If Len(mEGVPFachdatenImportPfad) = 0 Then

                            ' im Plan ist noch kein Importverzeichnis. WS bietet sich daher an dies anzulegen
                            mEGVPFachdatenImportPfad = clsRtm.MakePath(WSStart.App_DataDir, "EGVP", "Import")
                            InhaltInDateischreiben(ClientConfigOrdner, MAILBOXFREMDDATENIMPORTFOLDER28, mEGVPFachdatenImportPfad)
                            InhaltInDateischreiben(ClientConfigOrdner, MAILBOXFREMDDATENIMPORTFOLDER27, mEGVPFachdatenImportPfad)

                            If Not System.IO.Directory.Exists(mEGVPFachdatenImportPfad) Then
                                clsRtm.CreatePath(clsRtm.MakePath(mEGVPFachdatenImportPfad))
                            End If
                        End If

                        If Len(mEGVPFachdatenImportPfad) = 0 Then
                            mErrorDescription = "Das Fachdatenimport-Verzeichnis wurde nicht eingerichtet!" & "@" & "Klicken Sie im Programm EGVP auf ""Optionen/Importeinstellungen"" und wählen dort ein Importverzeichnis aus."
                        Else
                            ' If the directory still does not exist and is not that default path,
                            ' the path is cleared with a message asking the user to set it in the
                            ' client. IsInstalled is then false.
                            If Not System.IO.Directory.Exists(mEGVPFachdatenImportPfad) Then
                                ' mal prüfen ob in den setting eine Toplevel-Ordner eingetragen ist, 
                                ' dann kann auch nicht sofort ordentlich importiert werden. Gegebenenfalls müßte man den User
                                ' den richtigen EGVP-Importordener eintragen lassen, damit ein ordentlicher Import hinhaut
                                If mEGVPFachdatenImportPfad <> clsRtm.MakePath(WSStart.App_DataDir, "EGVP", "Import") Then

                                    mErrorDescription = "Ihr Fachdatenimport-Verzeichnis: '" & mEGVPFachdatenImportPfad & "' konnte nicht gefunden werden. " &
                                    "Bitte überprüfen Sie den angegebenen Pfad im Programm EGVP." & vbCr &
                                    "Klicken Sie im Programm EGVP auf ""Optionen/Importeinstellungen"" und wählen dort ein Importverzeichnis aus."
                                    mEGVPFachdatenImportPfad = vbNullString
                                End If
                            End If
                        End If

                        ' The business card file provides the safe ID and the user name, built as
                        ' first name, a space and the NAME entry; a missing first name leaves a
                        ' leading space.
                        mUser_ID = InhaltausDateilesen(clsRtm.MakePath(mEGVPMailBoxFolder, MAILBOXVISITCARD), MAILBOXVCUSER_ID)
                        GesuchtesPostfach = InhaltausDateilesen(clsRtm.MakePath(mEGVPMailBoxFolder, MAILBOXVISITCARD), MAILBOXVCVORNAME)
                        mUserName = GesuchtesPostfach & " " & InhaltausDateilesen(clsRtm.MakePath(mEGVPMailBoxFolder, MAILBOXVISITCARD), MAILBOXBEZEICHNUNG28)

                    Else

                        ' The "not selected" text is chosen only when several mailboxes exist and
                        ' none matched the stored number; every other failure reports that no
                        ' mailbox is set up.
                        If GefundenesPostfach > 1 And AusgewaehltesPostfach = 0 Then
                            mErrorDescription = "Es wurde noch kein EGVP-Postfach ausgewählt." & "@" & "Bitte wählen Sie das entsprechende Postfach aus."
                        Else
                            mErrorDescription = "Es wurde (noch) kein EGVP-Postfach eingerichtet." & "@" & "Bitte starten Sie den EGVP-Client und richten Sie sich ein Postfach ein."
                        End If

                    End If

                    ' wenn nun in dieser Instanz der Client installiert ist, kann das Programm weich sein.
                    If IsInstalled Then
                        mEGVPClient = CType(CInt(ClientArray(AktuellerClient, 1)), eEGVPClient)
                        Exit For
                    End If

                Next

            Else
                mErrorDescription = "Der EGVP-Client wurde nicht richtig installiert / eingerichtet." & "@" & "Bitte überprüfen Sie die Einrichtung des Clients."
            End If

        Else
            mErrorDescription = "Der EGVP-Client ist nicht installiert bzw. wurde noch nicht gestartet." & "@" & "Bitte installieren Sie den EGVP-Client auf Ihrem Rechner bzw. starten das Programm." & vbCr & "https://www.governikus.de/produkte-loesungen/governikus-communicator/justiz-edition/"
        End If

        ' Resets the client kind whenever the search ends without an import path, including when a
        ' candidate set it.
        If Not IsInstalled Then mEGVPClient = eEGVPClient.Nichtinstalliert      ' geht nur bei installierten Clients

    End Sub

    ''' <summary>
    ''' Rests only on a non-empty import path. Both NachrichtenpfadSuchen and SendEGVPNachricht use
    ''' it as the sign that a working client exists.
    ''' </summary>
    ReadOnly Property IsInstalled As Boolean
        Get
            IsInstalled = Len(mEGVPFachdatenImportPfad) > 0
        End Get
    End Property

    ''' <summary>
    ''' Replaces or appends a single key=value line in a client text file and writes the file back
    ''' only if the line changed. The value passes through PathToUnix, so "C:\Imp" is stored as
    ''' "C\:\\Imp". An empty file name or a file that cannot be opened leaves everything untouched.
    ''' </summary>
    Private Sub InhaltInDateischreiben(ByVal Datei As String, ByVal Eintrag As String, ByVal Value As String)

        If Len(Datei) > 0 Then

            Dim RamDisk As System.IO.FileStream     'rtmFileHandle
            Dim Buffer As String
            Dim Cols() As String
            Dim Line As System.IO.StreamWriter
            Dim i As Integer
            Dim FundZeile As Integer
            Dim GeaendertAnStelle As Boolean

            RamDisk = OpenBinary(Datei)

            If RamDisk IsNot Nothing Then

                Buffer = WS_CreateBuffer(RamDisk)
                WS_Get(RamDisk, 1, Buffer)
                WS_Close(RamDisk)

                'Buffer normalisieren
                Buffer = Replace(Replace(Buffer, vbCr & vbLf, vbCr), vbLf, vbCr)

                ' Buffer in einzelne Zeilen teilen
                Cols = Split(Buffer, vbCr)

                ' gucken in Zeile enthalten
                FundZeile = -1
                For i = LBound(Cols) To UBound(Cols)
                    ' Matches by a case-insensitive prefix of the line; the first line that
                    ' matches is the one replaced.
                    If UCase(Left$(Cols(i), Len(Eintrag))) = UCase(Eintrag) Then
                        FundZeile = i
                        Exit For
                    End If
                Next

                ' wenn die Zeile nicht vorhanden, so kann hinten noch ein Element angehängt werden
                If FundZeile < 0 Then
                    ' A missing key gets a new element at the end, so the entry is appended after
                    ' the last line.
                    ReDim Preserve Cols(UBound(Cols) + 1)
                    FundZeile = UBound(Cols)
                End If

                GeaendertAnStelle = True
                Buffer = Eintrag & "=" & PathToUnix(Value)
                ' An identical line leaves GeaendertAnStelle false, and the file is not rewritten.
                If Cols(FundZeile) <> Buffer Then
                    Cols(FundZeile) = Buffer
                Else
                    GeaendertAnStelle = False
                End If

                ' wenn geändert wird.
                If GeaendertAnStelle Then

                    ' Lines are rejoined with CRLF, so a rewritten file uses CRLF endings even if
                    ' it was read with LF.
                    Buffer = Join(Cols, vbCrLf)
                    ' Written in the code page it was read in, without a byte-order mark in front.
                    Line = OpenWrite(Datei, System.Text.Encoding.GetEncoding(1252))
                    If Line IsNot Nothing Then
                        WS_Print(Line, Buffer)
                        WS_Close(Line)
                    End If

                End If
            End If
        End If

    End Sub

    ''' <summary>
    ''' The getter returns only the folder part. The setter accepts a full label such as "Kanzlei -
    ''' postfach_mailbox_7", keeps "postfach_mailbox_7" and stores "7" as Postfachnr in the
    ''' registry. A value without the prefix is ignored completely.
    ''' </summary>
    Property Postfachordner As String
        Get
            Postfachordner = mPostfachordner
        End Get
        Set(value As String)

            Dim Position As Integer

            Position = InStr(value, MAILBOXNAMEPREFIX)
            If Position > 0 Then
                mPostfachordner = Mid$(value, Position)
                Dim sPostfachNr As String = Mid(mPostfachordner, InStr(mPostfachordner, MAILBOXNAMEPREFIX) + Len(MAILBOXNAMEPREFIX))

                RegSchreiben(HKeys.HKEY_CURRENT_USER, REGKEY, "Postfachnr", sPostfachNr)

            End If

        End Set
    End Property ' Postfachordner()

    ''' <summary>
    ''' Returns the text after the first line whose case-insensitive prefix equals the key, skipping
    ''' one separator character. For example, "IMPORT_OUTBOX_FOLDER=C\:\\Imp" yields "C\:\\Imp",
    ''' which PathFromUnix turns into "C:\Imp". A missing file or key gives an empty string.
    ''' </summary>
    Private Function InhaltausDateilesen(ByVal Datei As String, ByVal Eintrag As String) As String

        Dim Buffer As String
        Dim Cols() As String
        Dim RamDisk As System.IO.FileStream     'rtmFileHandle
        Dim i As Integer

        InhaltausDateilesen = String.Empty

        If Len(Datei) > 0 Then

            RamDisk = DB_Open(Datei, FileModes.FILEMODE_INPUT, True, 0, -2)
            If RamDisk IsNot Nothing Then

                Buffer = WS_CreateBuffer(RamDisk)
                WS_Get(RamDisk, 1, Buffer)
                WS_Close(RamDisk)

                Buffer = Replace(Replace(Buffer, vbCr & vbLf, vbCr), vbLf, vbCr)
                ' Buffer in einzelne Zeilen teilen
                Cols = Split(Buffer, vbCr)

                ' gucken in Zeile enthalten
                For i = LBound(Cols) To UBound(Cols)
                    If UCase$(Left$(Cols(i), Len(Eintrag))) = UCase$(Eintrag) Then
                        InhaltausDateilesen = Mid$(Cols(i), Len(Eintrag) + 2)
                        Exit For
                    End If
                Next

                ' Pfadeinträge kommen als C:/pfad/pfad/pfad zurück, also Ersetzen
                If Len(InhaltausDateilesen) > 0 Then
                    InhaltausDateilesen = PathFromUnix(InhaltausDateilesen)
                End If

            End If

        End If

    End Function

    ''' <summary>
    ''' Needs the import path found by NachrichtenpfadSuchen. Copies the recipient details into
    ''' fields, fills the message's import path if it has none, and lets Speichern write the message
    ''' and report its target folder through ZielOrdner.
    ''' </summary>
    Function SendEGVPNachricht(ByVal Nachricht As clsEGVPNachricht) As Boolean

        Dim RetValue As Boolean
        Dim ZielOrdner As String = String.Empty

        If Len(mEGVPFachdatenImportPfad) = 0 Then
            clsRtm.WSMsgBox("Das Übergabeverzeichnis für EGVP-Nachrichten wurde nicht gefunden.", "EGVP Nachricht senden")
            RetValue = False

        ElseIf (Nachricht Is Nothing) Then
            RetValue = False

        Else

            With Nachricht

                mEmpfaenger = .Empfaenger
                mEmpfaengerID = .Empfaenger_ID
                mEmpfaengerAZ = .AZEmpfaenger

                If Len(.FachdatenImportPfad) = 0 Then
                    .FachdatenImportPfad = mEGVPFachdatenImportPfad
                End If

                RetValue = .Speichern(ZielOrdner)

            End With
        End If

        If Not RetValue Then

            ' If saving fails after a target folder was named, that folder and its contents are
            ' deleted so no partial message stays behind for import.
            If Len(ZielOrdner) > 0 Then
                If ExistFolder(ZielOrdner) Then
                    System.IO.Directory.Delete(ZielOrdner, True)
                End If
            End If

        End If

        SendEGVPNachricht = RetValue

    End Function ' SendEGVPNachricht() 

    Public Property Akte() As DRAkte
        Get
            Akte = mAkte
        End Get
        Set(ByVal vNewValue As DRAkte)
            mAkte = vNewValue
        End Set
    End Property ' Akte() 

    ReadOnly Property BenutzerName() As String
        Get
            BenutzerName = mUserName
        End Get
    End Property ' BenutzerName() 

    ReadOnly Property EingangsOrdner As String ' Postfächer
        Get
            EingangsOrdner = clsRtm.MakePath(mEGVPMailBoxFolder, ORDNEREINGANG)
        End Get
    End Property ' EingangsOrdner() 

    ReadOnly Property GesendetOrdner As String ' Postfächer
        Get
            GesendetOrdner = clsRtm.MakePath(mEGVPMailBoxFolder, ORDNERGESENDET)
        End Get
    End Property ' GesendetOrdner() 

    Private Function PathToUnix(ByVal DateiPfad As String) As String

        ' Pfade neu zusammenbauen einschl. Unicode Zeichen
        Dim j As Integer
        Dim i As Integer
        Dim Zch As Integer
        Dim t As String = String.Empty

        DateiPfad = Replace(Replace(DateiPfad, "\", "\\"), ":", "\:")

        j = Len(DateiPfad)
        For i = 1 To j
            Zch = AscW(Mid$(DateiPfad, i, 1))

            If Zch < 128 Then
                t = t & ChrW(Zch)
            Else
                t = t & "\u" & Right$(Hex$(65536 + Zch), 4)
            End If

        Next i
        PathToUnix = t

    End Function

    Private Function PathFromUnix(ByVal DateiPfad As String) As String

        ' Pfade aus dem egvp-client umwandeln
        Dim Zch As String
        Dim i As Integer

        i = 1
        Do

            i = InStr(i, DateiPfad, "\")

            If i > 0 Then
                If Mid$(DateiPfad, i + 1, 1) = "u" And Len(DateiPfad) >= i + 5 Then
                    Zch = Mid$(DateiPfad, i + 2, 4)
                    Zch = ChrW(CInt("&h" & Zch))
                    DateiPfad = Left$(DateiPfad, i - 1) & Zch & Mid$(DateiPfad, i + 6)
                    i = i + 1
                Else
                    i = i + 2
                End If
            End If

        Loop While i <> 0

        PathFromUnix = Replace(Replace(DateiPfad, "\\", "\"), "\:", ":")

    End Function

    ''' <summary>
    ''' Releases the file reference when the base class raises DisposeWS.
    ''' </summary>
    Private Sub clsEGVP_DisposeWS() Handles Me.DisposeWS

        mAkte = Nothing

    End Sub

    ''' <summary>
    ''' True when the user's federal state has not (yet) joined the procedure of the message type.
    ''' The settings name those states per type: [EGVP] LandGesperrt&lt;Typ&gt;=&lt;Land&gt;,&lt;Land&gt;
    ''' (numbers as in [SAFEID] LAND&lt;n&gt;; dated as CurrentSetting reads them).
    ''' </summary>
    Public Function CheckEGVPLandGesperrt(ByVal Typ As eEGVPNachrichtenTyp) As Boolean
        ' Spaces are removed before splitting, so " 3, 5" gives "3" and "5". A state number of 5
        ' then returns True.
        Dim Laender() As String = Split(Replace(Allgemein.CurrentSetting("EGVP", "LandGesperrt" & CStr(CInt(Typ)), String.Empty), " ", ""), ",")
        Return Array.IndexOf(Laender, CStr(CInt(Allgemein.Schalter.Bundesland))) >= 0
    End Function

    ReadOnly Property ErrorDescription As String
        Get
            ErrorDescription = mErrorDescription
        End Get
    End Property

    Public WriteOnly Property Suchbegriff As Object Implements iSortHelper.Suchbegriff
        Set(value As Object)

        End Set
    End Property

    ''' <summary>
    ''' Returns the inner text of the first node that matches the XPath in Element. With On Error
    ''' Resume Next, a failed load or a missing node leaves the result as an empty string.
    ''' </summary>
    Private Function InhaltausXML(ByVal XMLDatei As String, ByVal Element As String) As String

        InhaltausXML = vbNullString
        Dim Result As String = String.Empty

        If clsRtm.Exist(XMLDatei) Then

            Dim doc As New XmlDocument
            Dim node As XmlNode

            On Error Resume Next
            doc.Load(XMLDatei)

            If Err.Number = 0 Then

                On Error Resume Next
                node = Nothing
                node = doc.SelectSingleNode(Element)
                Result = node.InnerText
                On Error GoTo 0

                If Len(Result) > 0 Then
                    InhaltausXML = Result
                End If
            End If
        End If

        InhaltausXML = Result

    End Function

    ''' <summary>
    ''' On 32-bit Windows it shows a one-time notice, which is suppressed after the user confirms
    ''' it. It then looks up the shell open command for the gc-gi file type, trying "&amp;open"
    ''' before "open", and starts only the executable part in its own folder.
    ''' </summary>
    Public Sub EGVP_Programm_starten()

        If Not clsCommon.IsWin64 Then

            If Not clsRtm.BoolOption(clsCommon.PROG_ID, "NoComVibiliaCheck64") Then

                If WSMsgBox("Da Sie zukünftig COM Vibilia eBO einsetzen müssen, benötigen Sie eine 64bit-Version von Windows, da es nur noch damit läuft.", "EGVP starten", WSMsgBoxButtons.OKOnly, TDStandardIcon.Information, Nothing) = TaskDialogResult.Ok Then
                    clsRtm.BoolOption(clsCommon.PROG_ID, "NoComVibiliaCheck64") = True
                End If

            End If

        End If

        Dim Punkt As Integer
        Dim Kommando As String = clsRtm.ShellCommand(REGKEYCLASSICFILETYPE_GC, "&open")
        If Len(Kommando) = 0 Then
            Kommando = clsRtm.ShellCommand(REGKEYCLASSICFILETYPE_GC, "open")
        End If

        If Len(Kommando) > 0 Then
            ' A quoted command keeps the text between the first pair of quotes; otherwise it is
            ' cut at the first space. For example, """C:\Prog\client.exe"" ""%1""" gives
            ' C:\Prog\client.exe.
            If Left(Kommando, 1) = """" Then
                Punkt = InStr(2, Kommando, """")
                Kommando = Mid$(Kommando, 2, Punkt - 2)
            Else
                Punkt = InStr(Kommando, " ")
                If Punkt > 0 Then Kommando = Left$(Kommando, Punkt - 1)
            End If
        End If

        If Len(Kommando) > 0 Then
            Try
                Using ExternProg As New System.Diagnostics.Process()
                    ExternProg.StartInfo.FileName = clsRtm.FileName(Kommando, False)
                    ExternProg.StartInfo.WorkingDirectory = clsRtm.PathName(Kommando)
                    ExternProg.StartInfo.WindowStyle = ProcessWindowStyle.Normal
                    ExternProg.Start()
                End Using
            Catch ex As Exception
                WSMsgBox("Beim Starten eines externen Programms ist ein Fehler aufgetreten:" & vbCrLf & ex.Message, "Hinweis")
            End Try
        Else
            ' Reached when no open command is registered; the message shows the numeric client
            ' kind that was detected.
            WSMsgBox("COM Vibilia eBO konnte nicht gestartet werden." & "@" & "EGVP-Version erkannt = " & CStr(CInt(mEGVPClient)))
        End If

    End Sub ' EGVP_Programm_starten()

    ' Function for SortHelper
    Public Function Compare(Vergleich As Integer, Pivot As Integer, PivotNeu As eCompareMethod, ByRef Zusatz As Object) As eCompareResults Implements iSortHelper.Compare

        ' Zwei Datensätze vergleichen, worum es auch immer geht

        Dim Vergleich1 As Integer = clsCommon.JulianDay(mNachrichten(0, Vergleich))
        ' Records are ordered by the date in column 0. The sign of the difference in Julian days
        ' gives the result, so equal dates compare as equal.
        Dim Vergleich2 As Integer = clsCommon.JulianDay(mNachrichten(0, Pivot))

        Compare = CType(Math.Sign(Vergleich1 - Vergleich2), eCompareResults)

    End Function ' Compare()


    ''' <summary>
    ''' Swaps every column of the two records, so each record keeps its fields together while the
    ''' sort reorders by date.
    ''' </summary>
    Public Sub Swap(ByVal v1 As Integer, ByVal v2 As Integer, ByRef Zusatz As Object) Implements iSortHelper.Swap

        Dim Spalte As Integer

        ' Tupel tauschen
        For Spalte = 0 To UBound(mNachrichten, 1)
            clsRtm.Swap(mNachrichten(Spalte, v1), mNachrichten(Spalte, v2))
        Next


    End Sub ' Swap()


End Class
