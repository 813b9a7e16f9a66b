' Validates postal addresses against a remote postal-code web service over WCF, and exposes this
' to COM callers as well as .NET ones. ValidateAdress builds a fresh client through NewPLZClient
' on every call, checks it with a ping, then sends the address with the credentials from SetUser
' and resolves ambiguous answers through the MehrereAdressen event. For HTTPS endpoints
' NewPLZClient needs a client certificate: Reset searches the certificate stores, and if none
' fits, InstallCertificate asks the host for a certificate file through UpdateAdrValidCertificate
' and imports it with certutil. The fields mNoCertificate, mSvcUser and mPLZSVC carry state
' between these steps, so their order of calls matters.
Imports System.IO
Imports System.Security.Cryptography.X509Certificates
Imports System.ServiceModel.Channels
Imports WSAdrValid.VALVINEX_PLZService
Imports Workshop.WSRtmNet

Namespace WSAdrValid

    ''' <summary>
    ''' ClassInterfaceType.None together with a fixed GUID exposes the class to COM only through its
    ''' implemented interfaces, and keeps its COM identity the same across builds.
    ''' </summary>
    <Runtime.InteropServices.ClassInterface(Runtime.InteropServices.ClassInterfaceType.None)>
    <Runtime.InteropServices.Guid("4354B2F5-4458-44C3-8BEA-6CA5ABA6292E")>
    Public Class PLZClient
        Implements IPLZClient, IDisposable

        <Runtime.InteropServices.DllImport("kernel32.dll", SetLastError:=True, CharSet:=Runtime.InteropServices.CharSet.Unicode)>
        Private Shared Function GetPrivateProfileString(ByVal AppName As String, ByVal KeyName As String, ByVal DefaultText As String, ByVal ReturnedString As Text.StringBuilder, ByVal Size As Integer, ByVal FileName As String) As Integer
        End Function

        ''' <summary>
        ''' Name of the PKCS#12 certificate file; CertificateFileName hands it out in lower case.
        ''' </summary>
        Private Const CERTFILE As String = "ZertITNRW_WS.p12"
        Private Const CERTPW As String = "<CERTIFICATE_PASSWORD>"
        ''' <summary>
        ''' Command template for certutil: {0} takes the password and {1} the certificate path.
        ''' -user imports into the current user's store, which is the store Reset searches first,
        ''' and -f forces the import.
        ''' </summary>
        Private Const CERTUTIL As String = "certutil -user -f -p ""{0}"" -importpfx ""{1}"""
        Private Const SERVICETITLE As String = "Adressvalidierung"
        'Produktivsystem
        Private Const SERVICELINK As String = "https://www.valvinex.nrw.de/WcfPLZ.ServicePLZ.svc"

        ''' <summary>
        ''' True while the client being built has no usable client certificate. NewPLZClient sets it
        ''' before the lookup, Reset or plain-http mode clears it, and InstallCertificate and the
        ''' final check in NewPLZClient read it.
        ''' </summary>
        Private mNoCertificate As Boolean
        ''' <summary>
        ''' Credentials sent with every request; they stay Nothing until SetUser runs, and
        ''' ValidateAdress sends nothing while they are Nothing.
        ''' </summary>
        Private mSvcUser As GUser
        ''' <summary>
        ''' Client used by the last ValidateAdress call; it is aborted and replaced on each call,
        ''' and set to Nothing when the ping or the certificate setup fails.
        ''' </summary>
        Private mPLZSVC As ServicePLZClient

        ''' <summary>
        ''' The handler gets the pipe-separated candidate list built in ValidateAdress and sets
        ''' Auswahl to the 1-based index of the chosen address; 0 or less means no choice.
        ''' </summary>
        Public Delegate Sub MehrereAdressenEventHandler(ByVal Adressen As String, ByRef Auswahl As Integer)
        ''' <summary>
        ''' The handler sets CertificatePath to the certificate file to import; an empty path or a
        ''' missing file makes InstallCertificate give up.
        ''' </summary>
        Public Delegate Sub UpdateAdrValidCertificateEventHandler(ByRef CertificatePath As String)
        Public Event UpdateAdrValidCertificate As UpdateAdrValidCertificateEventHandler
        Public Event MehrereAdressen As MehrereAdressenEventHandler

        Public ReadOnly Property CertificateFileName As String
            Get
                Return LCase(CERTFILE)
            End Get
        End Property

        Public ReadOnly Property NoCertificate As Boolean
            Get
                Return mNoCertificate
            End Get
        End Property

        Public ReadOnly Property SvcUser As GUser
            Get
                Return mSvcUser
            End Get
        End Property

        ''' <summary>
        ''' Builds a new service client and makes sure it carries credentials. It returns Nothing
        ''' when no certificate can be found or installed, and throws when the configured URL is
        ''' empty. Each call creates a new client, which callers abort when done, as ValidateAdress
        ''' does.
        ''' </summary>
        Public Function NewPLZClient() As ServicePLZClient Implements IPLZClient.NewPLZClient

            Dim vPLZUrl As String
            Dim vPLZSVC As ServicePLZClient = Nothing

            ' Two-minute send and receive timeouts, and a limit of 131072 bytes (128 KiB) on a
            ' reply; a larger reply fails the call.
            Dim vBind As New ServiceModel.WSHttpBinding With {
                    .Name = "WSHttpBinding_IServicePLZ1",
                    .SendTimeout = TimeSpan.FromMinutes(2),
                    .ReceiveTimeout = TimeSpan.FromMinutes(2),
                    .MaxReceivedMessageSize = 131072
                    }
            ' HTTPS with a client certificate is the default; only a plain http URL switches this
            ' off below.
            With vBind.Security
                .Mode = ServiceModel.SecurityMode.Transport
                .Transport.ClientCredentialType = ServiceModel.HttpClientCredentialType.Certificate
            End With
            ' SERVICELINK is passed as the default for key "AdrValid" in section [URL] of
            ' wssettings.ini; an empty result stops here with an exception.
            vPLZUrl = WSStart.WSSetting("URL", "AdrValid", SERVICELINK)
            If Not String.IsNullOrEmpty(vPLZUrl) Then
                Dim vEPA As New ServiceModel.EndpointAddress(vPLZUrl)
                ' A plain http address (a service on this machine) goes without TLS and client certificate.
                If vEPA.Uri.Scheme = Uri.UriSchemeHttp Then vBind.Security.Mode = ServiceModel.SecurityMode.None
                vPLZSVC = New ServicePLZClient(vBind, vEPA)
                ' Assumes no certificate until Reset finds one; the plain-http branch below clears
                ' this again.
                mNoCertificate = True
            Else
                Throw New Exception("Fehler - bitte die URL des PLZ-Dienstes als Argument angeben oder eine ConsolePLZSampleClient.exe.config erstellen.")
            End If

            ' Without transport security only the user credentials are needed. Otherwise Reset
            ' looks up a certificate in the stores and sets the user when it succeeds.
            If vBind.Security.Mode = ServiceModel.SecurityMode.None Then
                mNoCertificate = False
                Call SetUser()
            Else
                Call Reset(vPLZSVC)
            End If

            ' There is still no certificate here: InstallCertificate may import one and then calls
            ' Reset again, which clears mNoCertificate on success.
            If mNoCertificate Then
                Call InstallCertificate(vPLZSVC)
                ' Without a certificate the client cannot be used: it is closed and none is returned.
                If mNoCertificate Then vPLZSVC.Abort() : Return Nothing
            End If

            Return vPLZSVC

        End Function

        ''' <summary>
        ''' Looks for a currently valid certificate from the expected issuer, first in the user's
        ''' personal store and then in the machine's, and attaches it to svc by thumbprint. It
        ''' returns True only when a certificate was attached; when svc is Nothing it returns False
        ''' and changes no state.
        ''' </summary>
        Public Function Reset(ByVal svc As ServicePLZClient) As Boolean Implements IPLZClient.Reset

            If Not svc Is Nothing Then

                Dim vIssuername As String = "IT.NRW CA"
                Dim vLocation As StoreLocation = StoreLocation.CurrentUser
                Dim vName As StoreName = StoreName.My
                Dim vCert As X509Certificate2Collection = getCertificate(vLocation, vName, vIssuername)
                ' The machine store is searched only when the user store yields nothing. vLocation
                ' keeps the store in which certificates were found, because SetCertificate must
                ' search that same store.
                If vCert Is Nothing OrElse vCert.Count = 0 Then
                    vLocation = StoreLocation.LocalMachine
                    vCert = getCertificate(vLocation, vName, vIssuername)
                End If

                If Not vCert Is Nothing AndAlso vCert.Count > 0 Then

                    Dim vList As X509Certificate2Enumerator = vCert.GetEnumerator
                    Dim vCert2 As X509Certificate2
                    ' Every certificate whose subject contains the service's CN is attached in
                    ' turn, so with several matches the last one enumerated stays on the client.
                    ' Each match also reloads the user credentials.
                    While vList.MoveNext
                        vCert2 = vList.Current
                        If vCert2.Subject.Contains("CN=VALVINEX") Then
                            Dim vThumb As String = vCert2.Thumbprint.ToString
                            svc.ClientCredentials.ClientCertificate.SetCertificate(vLocation, vName, X509FindType.FindByThumbprint, vThumb)
                            mNoCertificate = False
                            Call SetUser()
                        End If
                    End While
                End If
                ' mNoCertificate is only cleared here, never set, so the result depends on
                ' NewPLZClient having set it to True beforehand.
                Return Not mNoCertificate

            Else
                Return False
            End If

        End Function

        ''' <summary>
        ''' Opens the named store read-only; OpenExistingOnly throws if the store does not exist. It
        ''' keeps only certificates valid at this moment and then those matching the issuer name.
        ''' With validOnly True, Find also drops certificates whose chain does not verify, for
        ''' example when the issuer's root certificate is not installed.
        ''' </summary>
        Private Shared Function getCertificate(ByVal location As StoreLocation, ByVal name As StoreName, ByVal IssuerName As String) As X509Certificate2Collection

            Dim vCert As X509Store = New X509Store(name.ToString(), location)
            vCert.Open(OpenFlags.OpenExistingOnly)
            Dim vCD As X509Certificate2Collection = vCert.Certificates
            Dim vCT As X509Certificate2Collection = vCD?.Find(X509FindType.FindByTimeValid, System.DateTime.Now, True)
            Dim vFound As X509Certificate2Collection = vCT?.Find(X509FindType.FindByIssuerName, IssuerName, True)
            vCert.Close()
            Return vFound

        End Function

        ''' <summary>
        ''' These credentials, keys Zugangskennung and Passwort in section [AdrValid] of
        ''' wssettings.ini, go with every ValidateAdress request; the same value serves as both
        ''' access id and authority id.
        ''' </summary>
        Private Sub SetUser()
            mSvcUser = New GUser
            With mSvcUser
                .Zugangskennung = WSStart.WSSetting("AdrValid", "Zugangskennung")
                .Behoerdenkennung = .Zugangskennung
                .Passwort = WSStart.WSSetting("AdrValid", "Passwort")
            End With
        End Sub

        ''' <summary>
        ''' Sends Adresse to the service and returns the address to use: the caller's own object for
        ''' any status other than the two ambiguity codes, or the candidate the user picks. It
        ''' returns Nothing when Adresse is Nothing, when no client or credentials are available,
        ''' when there are too many matches, or when no candidate is picked.
        ''' </summary>
        Public Function ValidateAdress(ByVal Adresse As WSPostanschrift) As WSPostanschrift
            Dim vPing As String
            Dim vI As Integer
            Dim vPLZ() As WSPostanschrift = Nothing
            Dim vChkParam As WSCheckParam
            Dim vRes As WSCheckResult = Nothing
            Dim vAnswer As String
            Dim vOk As Boolean
            Dim vAdr As WSPostanschrift = Nothing
            Dim vSel As Integer

            If Not Adresse Is Nothing Then
                ' Each call drops the previous client and builds a new one, which repeats the
                ' certificate lookup and can prompt again for an installation.
                If Not mPLZSVC Is Nothing Then mPLZSVC.Abort()
                mPLZSVC = NewPLZClient()
                If Not mPLZSVC Is Nothing Then
                    'ValviNex.nrw sagt:
                    'Verbindung zum Demoserver prüfen
                    'Link zum Dienst absetzen mit Abfrage: vPing = PLZSVC.ping()
                    On Error Resume Next
                    ' On Error Resume Next turns a failing ping into a nonzero Err.Number instead
                    ' of an exception; On Error GoTo 0 below restores normal error handling before
                    ' the real request.
                    vPing = mPLZSVC.ping()
                    ' A failed ping or an empty reply discards the client, so no validation request is sent.
                    If Err.Number <> 0 OrElse Len(vPing) = 0 Then
                        mPLZSVC.Abort()
                        mPLZSVC = Nothing
                    End If
                    On Error GoTo 0
                End If

                If Not mSvcUser Is Nothing AndAlso Not mPLZSVC Is Nothing Then
                    ' correctMode is passed as the fixed value 127; vRes and vPLZ receive the
                    ' status and the candidate list from the call.
                    vChkParam = New WSCheckParam With {.correctMode = 127UI}

                    vOk = mPLZSVC.ValidateAdress(mSvcUser, Adresse, vChkParam, vRes, vPLZ)

                    Select Case vRes.statusCode
                        Case WSEnmCheckResult.Mehrdeutig
                            With vRes
                                vAnswer = "Wählen Sie die richtige Adresse"
                                ' Each candidate becomes one segment after the prompt, in the form
                                ' "|PLZ Ort [Ortzusatz] [OT Ortsteil], Strasse Hausnummer [hnrzus]
                                ' (InfoHnrVonBis)". Optional parts are added only when they are
                                ' non-empty, and the house-number suffix is lowercased.
                                For vI = 0 To UBound(vPLZ)
                                    With vPLZ(vI)
                                        vAnswer = vAnswer _
                                        & "|" & .PLZ & " " & .Ort _
                                        & If(Len(.Ortzusatz) > 0, " " & .Ortzusatz, "") _
                                        & If(Len(.Ortsteil) > 0, " OT " & .Ortsteil, "") _
                                        & ", " & .Strasse & " " & .Hausnummer _
                                        & If(Len(.HnrZus) > 0, " " & LCase(.HnrZus), "") _
                                        & " (" & .InfoHnrVonBis & ")"
                                    End With
                                Next

                                RaiseEvent MehrereAdressen(vAnswer, vSel)
                                ' Auswahl is 1-based because segment 0 of the string is the
                                ' prompt: with three candidates, a choice of 2 returns vPLZ(1).
                                ' When vSel stays 0, vAdr stays Nothing.
                                If vSel > 0 Then
                                    vAdr = vPLZ(vSel - 1)
                                End If

                            End With
                        Case WSEnmCheckResult.MehrdeutigMax
                            ' With too many matches the user is asked for more detail and Nothing
                            ' is returned.
                            MsgBox("Zu """ & Adresse.Suchausdruck & """ sind zu viele Ergebnisse vorhanden." & vbCr & "Geben Sie mehr Details an.", vbOKOnly, SERVICETITLE)
                        Case Else
                            ' Every other status, including a successful check, returns the
                            ' caller's own address object.
                            vAdr = Adresse
                    End Select
                End If
            End If

            Return vAdr
        End Function

        ''' <summary>
        ''' Gets a certificate path from the UpdateAdrValidCertificate handler, asks the user for
        ''' consent, imports the file with certutil and then calls Reset to attach it. On every
        ''' failure path it sets mPLZSVC to Nothing and shows a message, and mNoCertificate stays
        ''' True, which makes NewPLZClient abort the client.
        ''' </summary>
        Private Sub InstallCertificate(ByVal svc As ServicePLZClient)
            Dim vCertPath As String = String.Empty

            RaiseEvent UpdateAdrValidCertificate(vCertPath)
            If Len(vCertPath) > 0 AndAlso My.Computer.FileSystem.FileExists(vCertPath) Then
                ' Zertifikat installieren
                ' Cert-Install-Anweisung erzeugen
                If MsgBox("Um den Adress-Validierungsservice der Justiz zu verwenden, muss ein gültiges Zertifikat für unser GV-Programm im Windows-System installiert werden." & vbCr _
                            & "Es ist noch kein Zertifikat installiert oder das bisher installierte Zertifikat ist abgelaufen." _
                            & vbCr _
                            & vbCr _
                            & "Dieses Zertifikat wurde von IT-NRW selber ausgestellt. Daher gibt es dazu möglicherweise in Ihrem System noch kein Stammzertifikat von IT.NRW. Sie werden dann gefragt, ob Sie das Zertifikat von ""IT-NRW CA"" mit dem Fingerabdruck (sha1):B0CBDE1D A6CB7BD5 84478E9A 6DEEA9FB 57FF4A4D installieren möchten." _
                            & vbCr _
                            & vbCr _
                            & "Falls Sie zu diesem Zertifikat Fragen haben, wenden Sie sich bitte nicht an uns, sondern an IT.NRW. Der Adress-Validierungsservice wird von der Justiz selber zur Verfügung gestellt. Wir können zu der Funktion dieses Service keine weitere Auskunft erteilen. Bei Fragen zu den ermittelten Adressen (Korrektheit, Qualität etc.) wenden Sie sich bitte an die zuständigen Behörden." _
                            & vbCr _
                            & vbCr _
                            & "Soll das Zertifikat jetzt installiert werden?",
                            MsgBoxStyle.YesNo,
                            SERVICETITLE) = MsgBoxResult.Yes Then
                    Dim vCmd As String = String.Format(CERTUTIL, CERTPW, vCertPath)
                    ' ExecuteAndWait only reports whether certutil started, not whether the import
                    ' worked, so success is judged by Reset finding the certificate afterwards.
                    If ExecuteAndWait(vCmd, 0) Then
                        Call Reset(svc)
                        If mNoCertificate Then
                            mPLZSVC = Nothing
                            MsgBox("Das Zertifikat konnte nicht installiert werden." & vbCr _
                                   & "Sie können den Adress-Validierungsservice der Justiz nicht verwenden.",
                                   MsgBoxStyle.OkOnly,
                                   SERVICETITLE)
                        End If
                    Else
                        mPLZSVC = Nothing
                        ' Versions below 601 (Windows 7) are treated as systems without certutil;
                        ' 600 is reported as Vista and anything lower as XP or older.
                        If OSVersion < 601 Then
                            MsgBox("Das für den programmgesteuerten Import eines Zertifikats notwendige Programm ""certutil"" gibt es im Betriebssystem Windows " & If(OSVersion = 600, "Vista", "XP und älter") & " nicht." & vbCr _
                                   & "Bitte aktualisieren Sie Ihr Betriebssystem oder schicken Sie eine diesbezügliche E-Mail an die Hotline, damit wir Ihnen per Fernwartung helfen können.",
                                   MsgBoxStyle.OkOnly,
                                   SERVICETITLE)
                        Else
                            MsgBox("Das für den programmgesteuerten Import eines Zertifikats notwendige Programm ""certutil"" konnte nicht aufgerufen werden." & vbCr _
                                       & "Das deutet auf ein Problem mit der Installation Ihres Betriebssystem hin.",
                                       MsgBoxStyle.OkOnly,
                                       SERVICETITLE)
                        End If
                    End If
                Else
                    mPLZSVC = Nothing
                    MsgBox("Sie können den Adress-Validierungsservice der Justiz jetzt nicht verwenden." + vbCr _
                           + "Wenn Sie die Funktion wieder aufrufen, werden Sie wieder gefragt, ob das Zertifikat installiert werden soll.",
                           MsgBoxStyle.OkOnly,
                           SERVICETITLE)
                End If
            Else
                mPLZSVC = Nothing
                MsgBox("Das für den Adress-Validierungsservice notwendige Zertifikat konnte nicht gefunden werden." + vbCr _
                       + "Versuchen Sie das letzte Update erneut zu installieren." + vbCr _
                       + vbCr _
                       + "Sie können den Adress-Validierungsservice der Justiz nicht verwenden.", MsgBoxStyle.OkOnly, SERVICETITLE)
            End If
        End Sub

        ''' <summary>
        ''' Packs major and minor version into one number for the threshold test in
        ''' InstallCertificate: version 6.1 gives 6*100+1 = 601.
        ''' </summary>
        Private ReadOnly Property OSVersion As Integer
            Get
                Return Environment.OSVersion.Version.Major * 100 + Environment.OSVersion.Version.Minor
            End Get
        End Property

        ''' <summary>
        ''' Splits Prog at its first space into program name and arguments, so the program name
        ''' itself must not contain a space; for the certutil command, "certutil" runs with the rest
        ''' as arguments. The result ignores the exit code, and the calling thread blocks until the
        ''' process ends.
        ''' </summary>
        Private Function ExecuteAndWait(ByVal Prog As String, ByVal Modus As Integer, Optional ByVal AKTIV As Boolean = False) As Boolean
            ' führt ein Programm aus, wartet auf Beendigung und liefert True, wenn es gestartet werden konnte
            Dim vPID As Integer
            Dim vPos As Integer
            Dim vArg As String = String.Empty
            Dim vProg As Process

            vPos = Prog.IndexOf(" ")
            If vPos > 0 Then
                vArg = Prog.Substring(vPos + 1)
                Prog = Prog.Substring(0, vPos)
            End If
            Try
                vProg = Process.Start(Prog, vArg)
                Using vProg
                    vPID = vProg.Id
                    vProg.WaitForExit()
                End Using
                ExecuteAndWait = True
            Catch ex As Exception
                ExecuteAndWait = False
            End Try
        End Function

        ''' <summary>
        ''' Works like Path.Combine, except that a first part ending in the volume separator gets a
        ''' directory separator appended, so "C:" and "x" give "C:\x" instead of the drive-relative
        ''' "C:x". Parts(0) is changed in place in the passed array, and no parts give an empty
        ''' string.
        ''' </summary>
        Private Function MakePath(ByVal ParamArray Parts() As String) As String
            Dim vVolumeSeparator As String = Path.VolumeSeparatorChar
            Dim vPath As String = String.Empty
            If Parts.Length > 0 Then
                If Parts(0) IsNot Nothing AndAlso Parts(0).Length > 0 Then
                    If Parts(0).EndsWith(vVolumeSeparator) Then
                        Parts(0) += Path.DirectorySeparatorChar
                    End If
                End If
                vPath = Path.Combine(Parts)
            End If
            Return vPath
        End Function

#Region "IDisposable Support"
        Private disposedValue As Boolean ' So ermitteln Sie überflüssige Aufrufe

        ' IDisposable
        Protected Overridable Sub Dispose(disposing As Boolean)
            ' Cleanup runs only once; the client is aborted only when called through Dispose(),
            ' while both fields are cleared in either case.
            If Not Me.disposedValue Then
                If disposing Then
                    If mPLZSVC IsNot Nothing Then mPLZSVC.Abort()
                End If

                mSvcUser = Nothing
                mPLZSVC = Nothing
            End If
            Me.disposedValue = True
        End Sub

        ' Dieser Code wird von Visual Basic hinzugefügt, um das Dispose-Muster richtig zu implementieren.
        Public Sub Dispose() Implements IDisposable.Dispose
            ' Ändern Sie diesen Code nicht. Fügen Sie den Bereinigungscode in Dispose(disposing As Boolean) weiter oben ein.
            Dispose(True)
            GC.SuppressFinalize(Me)
        End Sub
#End Region

    End Class

End Namespace
