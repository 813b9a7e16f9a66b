' Signs a file through a signing program on the local machine, which it reaches over HTTP.
' SignLocalhost picks a target name, reads the file and Base64-encodes it into a JSON body built
' line by line with NameValueLine. It posts that body and writes the returned bytes to the target.
' When no copy is requested, a PDF is replaced through a .tmp file. Before any of this,
' CheckLocalhost runs once per instance, guarded by the Mutex field, and may refresh the
' instrument configuration through the SigningCheckInstrument helpers. Anticipated failures are
' shown with WSMsgBox and make the call return False.
Imports System.IO
Imports System.Net
Imports System.Text
Imports System.Threading.Tasks
Imports Workshop.WSRtmNet
''' <summary>
''' Klasse für das Signieren von PDF Dateien
''' </summary>
Public Class wsSigning
    Inherits WSClass
    ''' <summary>
    ''' signiert die angegebene Datei über die lokale Signier-Software.
    ''' Bei Fehlern wird eine entsprechende Fehlermeldung ausgegeben.
    ''' PDF-Dateien werden durch die signierte Version ersetzt bzw. bei Copy als Kopie mit der Endung '-signed' erzeugt,
    ''' andere Dateien erhalten eine Signatur-Datei mit der angehängten Endung '.p7s'.
    ''' </summary>
    ''' <param name="Datei">Der vollständige Dateiname der zu signierenden Datei.</param>
    ''' <returns>Signatur ist erfolgt = true, andernfalls = false</returns>
    Public Function SignLocalhost(
                            ByRef Datei As String,
                            Optional BNotK As Boolean = False,
                            Optional Copy As Boolean = False,
                            Optional ByRef SignedFileName As String = Nothing) As Boolean
        Dim URL As String = WSStart.WSSetting("URL", "SignLifeCC", "http://localhost:8080") & If(BNotK, "/bnotksession/bnotksession", "/smartcardsession/smartcardsession")
        Dim ZielDatei As String
        Dim webRequest As HttpWebRequest = HttpWebRequest.Create(URL)

        Dim ret, ok, p7s As Boolean
        Dim jsonInitSession As String
        Dim base64Doc As String = String.Empty
        Dim response As HttpWebResponse
        Dim stream As IO.Stream
        Dim Buffer() As Byte = Nothing
        Dim Length As Integer
        Dim rd As FileStream
        Dim guard As String = String.Empty

        ' An empty name or a missing file ends the call with False and shows no message.
        If Len(Datei) <= 0 OrElse Exist(Datei) = False Then Return False
        'Infrastruktur der Signier-Software prüfen
        CheckLocalhost()
        ' Every branch below creates a new file next to the original (.p7s, -signed or .tmp), so
        ' the folder needs write, delete and add-file rights.
        If CheckFileAccess(PathName(Datei), AccessRights.FILE_GENERIC_WRITE Or AccessRights.Delete Or AccessRights.FILE_ADD_FILE) = False Then
            WSMsgBox("Im Verzeichnis '" & PathName(Datei) & "' fehlen die nötigen Rechte, um Daten zu schreiben.", "Signieren")
            Return False
        End If
        ' The extension is compared case-insensitively. "Brief.PDF" takes a PDF branch, while
        ' "Brief.docx" gets the detached signature "Brief.docx.p7s".
        If "." & UCase(ExtName(Datei)) <> UCase(".pdf") Then
            ZielDatei = Datei & ".p7s"
            p7s = True
        ElseIf Copy = True Then
            ' Copy mode keeps the original. "Brief.pdf" becomes "Brief-signed.pdf" in the same
            ' folder.
            ZielDatei = MakePath(PathName(Datei), BaseName(Datei) & "-signed." & ExtName(Datei))
        Else
            ' In-place signing later deletes and replaces this very file, so the file itself must
            ' be writable and deletable.
            If CheckFileAccess(Datei, AccessRights.FILE_GENERIC_WRITE Or AccessRights.Delete Or AccessRights.FILE_ADD_FILE) = False Then
                WSMsgBox("Die Datei '" & Datei & "' hat eingeschränkte Zugriffrechte." & vbCr &
                         "Daher kann Sie nicht mit der Signatur versehen werden." & "@Bitte ändern Sie die Eigenschaften der Datei so, dass kein Schreibschnutz oder sonstige Beschränkungen gelten.", "Signieren")
                Return False
            End If
            ZielDatei = Datei & ".tmp"
        End If

        '** Dokument einlesen
        rd = DB_Open(Datei, FileModes.FILEMODE_RO, True, 0, -2)
        If Not rd Is Nothing Then
            ' The string is pre-sized with spaces to the length WS_Lof reports, and WS_Get then
            ' fills it from position 1. If DB_Open returns Nothing, the document and guard both
            ' stay empty.
            base64Doc = New String(" "c, CInt(WS_Lof(rd)))
            WS_Get(rd, 1, base64Doc)
            WS_Close(rd)
            ' The first four characters of the original are kept so that, for PDFs, the start of
            ' the service's reply can be compared with them.
            guard = Left(base64Doc, 4)
        End If

        '*** Session-Initialisierung
        Using WsCrypt As New clsWSCrypt
            ' The raw content is replaced by its Base64 form because it is embedded as a JSON
            ' string value. Using disposes the crypt object right away.
            base64Doc = WsCrypt.Base64(base64Doc)
        End Using
        ' The outer object is opened here together with its first key. Every later value is
        ' written as a quoted string, including "true" and numbers.
        jsonInitSession = "{""digestSigner.args.digestSigner.args.signerIdentifier"": ""Usage:qualified_signature;""," & vbCrLf
        jsonInitSession = jsonInitSession & NameValueLine(1, "_session.id", "ws_signing_session")
        jsonInitSession = jsonInitSession & NameValueLine(1, "_session.lazy", "true")
        ' IsObject writes the key and "{" with no comma. The nested entries follow until a call
        ' with EndObject closes the object.
        jsonInitSession = jsonInitSession & NameValueLine(1, "field", Nothing, True)
        jsonInitSession = jsonInitSession & NameValueLine(2, "create", "true")
        jsonInitSession = jsonInitSession & NameValueLine(2, "position", "5*620")
        jsonInitSession = jsonInitSession & NameValueLine(2, "size", "52*200")
        jsonInitSession = jsonInitSession & NameValueLine(2, "font", Nothing, True)
        jsonInitSession = jsonInitSession & NameValueLine(3, "fontName", "Times New Roman")
        ' EndObject appends a line break, the level-3 indent and "}" plus a comma. This closes the
        ' "font" object; borderWidth below closes "background" the same way.
        jsonInitSession = jsonInitSession & NameValueLine(3, "fontSize", "9", , True)
        jsonInitSession = jsonInitSession & NameValueLine(2, "background", Nothing, True)
        jsonInitSession = jsonInitSession & NameValueLine(3, "backgroundColor", "#f7f7f7")
        jsonInitSession = jsonInitSession & NameValueLine(3, "borderColor", "#cccccc")
        jsonInitSession = jsonInitSession & NameValueLine(3, "borderWidth", "1", , True)
        jsonInitSession = jsonInitSession & NameValueLine(2, "fieldName", "sigField")
        jsonInitSession = jsonInitSession & NameValueLine(2, "rotate", "90")
        jsonInitSession = jsonInitSession & NameValueLine(2, "adjustForRotate", "true")
        ' This line also closes the "field" object opened above.
        jsonInitSession = jsonInitSession & NameValueLine(2, "pageRange", "first", , True)


        jsonInitSession = jsonInitSession & NameValueLine(1, "decorator", Nothing, True)

        jsonInitSession = jsonInitSession & NameValueLine(2, "factory", "com.cabaret.security.method.pdf.signing.decorator.ExtendedDecoratorFactory")
        jsonInitSession = jsonInitSession & NameValueLine(2, "args", Nothing, True)
        ' The text is sent as it stands. The \n sequences are JSON escapes, and the ${...}
        ' placeholders are not filled in here.
        jsonInitSession = jsonInitSession & NameValueLine(3, "text", "Dieses Dokument ist signiert mit ${stage.name} ${stage.version}\nvon: ${digestsigner.subject.CN} \nZeitpunkt: ${system.millis:d(dd.MM.yyyy HH:mm)}")
        jsonInitSession = jsonInitSession & NameValueLine(3, "textScaleWhen", "toobig")
        jsonInitSession = jsonInitSession & NameValueLine(3, "textScaleProportional", "true")
        ' Last together with EndObject closes the "args" object with no trailing comma.
        jsonInitSession = jsonInitSession & NameValueLine(3, "layout", "", , True, True)
        ' With no name this yields only the indent and "},", which closes the "decorator" object.
        jsonInitSession = jsonInitSession & NameValueLine(2, Nothing, Nothing, , True)
        jsonInitSession = jsonInitSession & NameValueLine(1, "document.name", FileName(Datei))
        ' As the last entry this closes the outer object opened by the first line, with no trailing comma.
        jsonInitSession = jsonInitSession & NameValueLine(1, "document.content", base64Doc, , True, True)

        ' The large Base64 string is dropped once the JSON holds it, so only one copy stays
        ' referenced.
        base64Doc = Nothing

        Try
            webRequest = HttpWebRequest.Create(URL)
        Catch webEx As WebException
            If WSStart.IstIde = True Then
                WSMsgBox("Webrequest konnte nicht aufgebaut werden.", "Fehler", , TDStandardIcon.Information)
            End If
        End Try
        ' If no request object exists, the call ends with False before anything is sent.
        If webRequest Is Nothing Then
            WSMsgBox("Die Verbindung zur Signier-Software kann wegen einer nicht vorhandenen oder nicht funktionierenden 'winhttp.dll' nicht hergestellt werden." & vbCr &
                     "Eventuell ist Ihre Windows-Installation nicht in Ordnung. Lassen Sie alle Windows-Updates verarbeiten und starten Sie dann das Betriebssystem neu." & vbCr &
                     "Falls das Problem weiterhin besteht, melden Sie sich bitte bei der Hotline.", "Signieren")
            Return False
        End If
        ' ContentLength must be the UTF-8 byte count, not the character count. Each umlaut in the
        ' decorator text takes two bytes.
        Dim PostData() As Byte = System.Text.Encoding.UTF8.GetBytes(jsonInitSession)
        jsonInitSession = Nothing
        With webRequest
            .Method = "POST"
            .ContentType = "application/json"
            .ContentLength = PostData.Length
            Dim Anzahl, Offset As Integer
            response = Nothing
            Try
                ' The body is written and the request stream closed before GetResponse, which
                ' sends the request and waits for the reply.
                stream = .GetRequestStream()
                stream.Write(PostData, 0, PostData.Length)
                stream.Close()

                '*** Tun
                response = .GetResponse

                ' ContentLength is -1 when the reply carries no length header. For -1 or 0, Buffer
                ' stays Nothing and ret stays False, so the call returns False without a message.
                Length = response.ContentLength

                If Length > 0 Then
                    Buffer = New Byte(Length - 1) {}
                    stream = response.GetResponseStream
                    Offset = 0
                    Do
                        ' Read may return fewer bytes than asked, so the loop advances Offset
                        ' until Length bytes are in. A result of 0 means the connection ended
                        ' early, and the WebException raised then is handled by the Case Else
                        ' branch below.
                        Anzahl = stream.Read(Buffer, Offset, Length - Offset)
                        If Anzahl <= 0 Then Throw New WebException("Die Verbindung zur Signier-Software wurde vorzeitig beendet.")
                        Offset = Anzahl + Offset
                    Loop While Offset < Length
                    stream = Nothing
                    If p7s = True Then
                        ret = True
                    Else
                        'Nur bei PDF prüfen, was ausgegeben wurde. 
                        If System.Text.Encoding.[Default].GetString(Buffer, 0, Len(guard)) <> guard Then
                            WSMsgBox("Der Signier-Server hat eine unerwartete Information zurückgegeben." & vbCr &
                                     "Bitte merken Sie sich, welche Datei Sie signieren wollten und setzen sich mit der Hotline in Verbindung, damit wir das Problem analysieren können.", "Signieren", , TDStandardIcon.Error_Red)
                            ret = False
                        Else
                            ret = True
                        End If
                    End If
                End If

            Catch ex As WebException
                ' WebExceptionStatus.ConnectFailure means nothing answered on the local port, so
                ' the user is asked to start the signature program.
                Anzahl = CType(ex.Status, Integer)
                Dim Msg As String = ex.Message
                Select Case Anzahl
                    Case WebExceptionStatus.ConnectFailure
                        WSMsgBox("Das Programm 'Sign Life! CC' ist vermutlich nicht gestartet." & vbCr &
                                 "Bitte starten Sie das Programm jetzt." & vbCr & vbCr &
                                 "Wenn das Programm gestartet ist, versuchen Sie es bitte erneut.", "Signieren", , TDStandardIcon.Warning)
                    Case Else
                        ' An error message containing "already present" is treated as a document
                        ' that is already signed.
                        If InStr(Msg, "already present") > 0 Then
                            WSMsgBox("Die Datei """ & FileName(Datei) & """ ist bereits durch das GV-Programm signiert.", "Signieren", , TDStandardIcon.Information)
                        Else
                            WSMsgBox("Der Signier-Server hat einen Fehler zurückgemeldet: " & vbCr &
                                     "Fehler " & Anzahl & " - " & Msg, "Signieren", , TDStandardIcon.Error_Red)
                        End If
                End Select
                ret = False
            Finally
                ' The response is closed on success and on every WebException path.
                If response IsNot Nothing Then response.Close()
            End Try
        End With
        webRequest = Nothing
        If ret = True Then
            ' An existing target is removed first. Kill errors are swallowed, and the existence
            ' check below decides whether the removal worked.
            If Exist(ZielDatei) = True Then
                Try
                    Kill(ZielDatei)
                Catch ex As Exception
                End Try
                '** PruefenObGeloescht
                If Exist(ZielDatei) = True Then
                    WSMsgBox("Die Datei '" & FileName(ZielDatei) & "' kann nicht gelöscht werden, um sie durch die neue Version zu ersetzen." & vbCr &
                             "Bitte beheben Sie dieses Problem und starten danach den Signiervorgang erneut.", "Signieren", , TDStandardIcon.Error_Red)
                    ret = False
                End If
            End If
            If ret = True Then
                '** Signierte Datei erzeugen nach ({Datei}.Tmp), ({Datei}-signed) oder ({Datei}.P7s)
                Dim newFile As New FileStream(ZielDatei, FileMode.Create, FileAccess.ReadWrite)
                If Not newFile Is Nothing Then
                    newFile.Write(Buffer, 0, Buffer.Length)
                    With newFile
                        .Flush()
                        .Close()
                    End With
                    newFile.Dispose()
                    ' SignedFileName is set only when the written file can be found. Otherwise the
                    ' caller's value stays unchanged.
                    If Exist(ZielDatei) = True Then
                        SignedFileName = ZielDatei
                    End If
                    ok = True
                End If

                ' Only in-place PDF signing produces a ".tmp" target. The original is deleted
                ' first because Name raises an error when the new name already exists.
                If ExtName(ZielDatei) = "tmp" Then
                    Try
                        Kill(Datei)
                    Catch ex As Exception
                    End Try
                    ' If the original survives Kill, the signed data stays in the .tmp file and
                    ' the original is left as it was.
                    If Exist(Datei) = True Then
                        '** Die Temp-Datei kann nicht in die Originaldatei kopiert werden.
                        WSMsgBox("Die Datei '" & FileName(Datei) & "' kann nicht gelöscht werden, um sie durch die neue Version zu ersetzen." & vbCr &
                                 "Die signierte Datei ist als '" & FileName(ZielDatei) & "' erzeugt worden. Bitte beheben Sie das Problem.", "Signieren", , TDStandardIcon.Warning)
                    Else
                        Name(ZielDatei, Datei)
                        If Exist(Datei) = False Then
                            WSMsgBox("Die Datei '" & FileName(ZielDatei) & "' kann nicht zu '" & FileName(Datei) & "' umbenannt werden, ist jedoch vorhanden.", "Signieren", , TDStandardIcon.Warning)
                        End If
                    End If
                End If

            End If
        End If

        ' The result is ok, which is set once the signed data is written. A later failure to
        ' replace the original still returns True, because the signed version exists under
        ' ZielDatei.
        Return ok

    End Function

    ''' <summary>
    ''' Builds one line of the request JSON, indented by Level * 2 spaces. Name and Value go between
    ''' quotes unchanged, so they must already be valid JSON string content; the decorator's "text" relies
    ''' on this for its \n breaks.
    ''' </summary>
    Private Function NameValueLine(Level As Integer, ByRef Name As String, ByRef Value As String, Optional IsObject As Boolean = False, Optional EndObject As Boolean = False, Optional Last As Boolean = False) As String
        ' Builds one JSON line. NameValueLine(2, "create", "true") returns four spaces, "create":
        ' "true", then a comma and CrLf. With IsObject the result ends after "{" and its line
        ' break, with no comma.
        Dim ret As String = Space(Level * 2)
        If Len(Name) > 0 Then
            ret = ret + """" + Name + """: "
        End If
        If IsObject Then
            ret = ret + "{" + vbCrLf
        Else
            If Len(Name) > 0 Then
                ret = ret + """" + Value + """"
            End If
        End If
        If EndObject Then
            ' With no name, only "}" follows the indent, giving a line that just closes an object.
            ' With a name, the brace moves to a new line at the same indent.
            ret = ret + If(Len(Name) > 0, vbCrLf + Space(Level * 2), Nothing) + "}"
        End If

        ' No comma is added after an object opener or after an entry marked Last. Only the object
        ' opener omits the trailing line break.
        ret = ret + If((Last = True) Or (IsObject = True), Nothing, ",") + If(IsObject = True, Nothing, vbCrLf)

        Return ret
    End Function

    ''' <summary>
    ''' Set after the first CheckLocalhost run, whatever the update result was. Later calls on the
    ''' same instance skip the update check.
    ''' </summary>
    Private Mutex As Boolean
    Private Function CheckLocalhost() As Boolean
        Dim oInternet As clsInternet

        'Bei jedem Aufruf, bei dem nicht alles vollständig ist, wird geprüft, ob die Software erzeugt
        'bzw. aktualisiert werden konnte. Der Aufruf erfolgt jedoch nicht wiederholt.
        If Mutex = False Then
            ' The update copies httpinstrument.xml into RuntimeDataDir\PROG_ID, the same place
            ' SigningCheckInstrumentUpdate reads it from. Only a True result leads on to the
            ' instrument check.
            oInternet = WSStart.Internet()
            'Kopie der XML-Datei aus der Verteiler-Lib in das Verzeichnis
            'der RuntimeData
            If oInternet.Update(PROG_ID, "httpinstrument.xml", MakePath(RuntimeDataDir, PROG_ID)) = True Then
                SigningCheckInstrument()
            End If
            Mutex = True
        End If
        ' After the first call this is always True. SignLocalhost does not use the result.
        Return Mutex

    End Function


    Private Function SigningCheckInstrument() As Boolean
        Dim ret As Boolean
        Dim Base, Path As String
        Base = String.Empty
        If ret = True Then
            ret = False
            ' The instrument counts as present when
            ' Base\instruments\WorkshopHTTP\INSTRUMENT-INF\instrument.xml exists. Otherwise
            ' SigningCreateInstrument prepares the folder, and the update check runs in either
            ' case.
            Path = MakePath(Base, "instruments", "WorkshopHTTP")
            If Directory.Exists(MakePath(Base, "instruments")) AndAlso Directory.Exists(Path) Then
                ret = File.Exists(MakePath(Path, "INSTRUMENT-INF", "instrument.xml"))
            End If
            If ret = False Then
                ret = SigningCreateInstrument(Path)
            End If

            Dim Script As String = Nothing
            SigningCheckInstrumentUpdate(Path, Script)
        End If
        Return ret

    End Function

    '*** Instrumente updaten
    ''********************************************************************************
    ''* BESCHREIBUNG: Prüfung der Datei-Eigenschaften des 'instrument.xml'
    ''*               und Aktualisierung des Files
    ''********************************************************************************
    Private Function SigningCheckInstrumentUpdate(ByRef Path As String, ByRef Script As String) As Boolean
        Dim source As String
        Dim target As String
        Dim doit As Boolean

        ' The source is the copy that CheckLocalhost's update places under RuntimeDataDir\PROG_ID.
        source = clsRtm.MakePath(clsCommon.RuntimeDataDir, clsCommon.PROG_ID, "httpinstrument.xml")
        If (Exist(source) = True) Then
            target = clsRtm.MakePath(Path, "INSTRUMENT-INF", "instrument.xml")
            '** Kontrolle, ob Datei vorhanden
            If Exist(target) = False Then
                doit = True
            ElseIf DateTime.Compare(FileDateTime(source), FileDateTime(target)) > 0 Then
                doit = True
            End If
            If doit = True Then
                'Im Fehlerfall weitermachen
                On Error Resume Next
                ' A failed copy is ignored, and the restart notice below is shown in either case.
                FileCopy(source, target)
                On Error GoTo 0
                WSMsgBox("Die Konfiguration des Signatur-Instruments hat sich geändert." & vbCr &
                         "Sie müssen Sign Life! CC neu starten, damit diese Änderung wirksam wird.", "Signieren", , TDStandardIcon.Warning)
            End If
        End If
    End Function

    '*** Instrumente erzeugen
    Private Function SigningCreateInstrument(Path As String) As Boolean
        Dim ret As Boolean
        Dim Verzeichnis As String
        'Die Erzeugung kann scheitern
        If clsRtm.CheckFileAccess(clsRtm.PathName(clsRtm.PathName(Path)), AccessRights.FILE_ADD_FILE Or AccessRights.FILE_GENERIC_WRITE) = False Then
            WSMsgBox("Die Infrastruktur zum Signieren kann nicht erzeugt werden." & vbCr &
                     "Im Verzeichnis """ & clsRtm.PathName(clsRtm.PathName(Path)) & """ fehlen die notwendigen Rechte.", "Signieren", , TDStandardIcon.Error_Red)
            Return False
        End If
        '*** Hauptverzeichnis
        Verzeichnis = clsRtm.MakePath(Path, "INSTRUMENT-INF")
        ' CreatePath receives the full path of instrument.xml inside INSTRUMENT-INF. True is
        ' returned once it has been called, without checking what it created.
        clsRtm.CreatePath(clsRtm.MakePath(Verzeichnis, "instrument.xml"))
        ret = True
        Return ret

    End Function

    Private Async Sub WarteMitEvents()
        ' As an Async Sub, this returns to its caller at the Await, so a call cannot make the
        ' caller wait the 250 ms.
        Await Task.Delay(250)
    End Sub

End Class
