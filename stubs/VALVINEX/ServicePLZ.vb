' Stands in for the VALVINEX address-validation web service of IT.NRW
' (https://www.valvinex.nrw.de/WcfPLZ.ServicePLZ.svc) that WSAdrValid's PLZClient calls: the two
' operations the client uses, ping and ValidateAdress, on the service's contract (WSAdrValid's message and
' data contracts), hosted with Mono's WCF on WSHttpBinding without transport security (SOAP 1.2 +
' WS-Addressing). The answers come from the postcode/town/street table PLZDaten.csv beside the
' program. Start:  mono VALVINEX.exe [http://127.0.0.1:8733/WcfPLZ.ServicePLZ.svc]
' and point the client at that address: wssettings.ini, section [URL], key AdrValid.
Imports System.IO
Imports System.ServiceModel
Imports WSAdrValid.VALVINEX_PLZService

<ServiceContract(Name:="IServicePLZ", [Namespace]:="http://tempuri.org/")>
Public Interface IServicePLZStandIn

    <OperationContract(Action:="http://tempuri.org/IServicePLZ/ping", ReplyAction:="http://tempuri.org/IServicePLZ/pingResponse")>
    Function ping() As String

    <OperationContract(Action:="http://tempuri.org/IServicePLZ/ValidateAdress", ReplyAction:="http://tempuri.org/IServicePLZ/ValidateAdressResponse")>
    Function ValidateAdress(ByVal request As ValidateAdressRequest) As ValidateAdressResponse

End Interface

<ServiceBehavior(InstanceContextMode:=InstanceContextMode.Single, ConcurrencyMode:=ConcurrencyMode.Multiple)>
Public Class ServicePLZ
    Implements IServicePLZStandIn

    ' More hits than this give MehrdeutigMax instead of a choice list.
    Private Const MAXCHOICES As Integer = 10
    ' PLZ;Ort;Ortsteil;Strasse;HnrVon;HnrBis;AGS, first line the header
    Private ReadOnly mDaten As String()()

    Public Sub New(ByVal Datei As String)
        mDaten = File.ReadAllLines(Datei).Skip(1).Where(Function(Z) Len(Trim(Z)) > 0).Select(Function(Z) Z.Split(";"c)).ToArray
    End Sub

    Public Function ping() As String Implements IServicePLZStandIn.ping
        Return "VALVINEX " & Now.ToString("s")
    End Function

    Public Function ValidateAdress(ByVal request As ValidateAdressRequest) As ValidateAdressResponse Implements IServicePLZStandIn.ValidateAdress
        Dim vAdr As WSPostanschrift = If(request.adr, New WSPostanschrift)
        Dim vRes As New WSCheckResult
        Dim vProblems As WSEnmCheckResultProblem = WSEnmCheckResultProblem.NONE
        Dim vHnr As Integer = CInt(Val(vAdr.Hausnummer & ""))
        Dim vHits As List(Of String())
        Dim vSoft As List(Of String())
        Dim vChoice() As WSPostanschrift = Nothing

        If Len(Norm(vAdr.Strasse)) = 0 Then
            vRes.statusCode = WSEnmCheckResult.Fehler
            vRes.errors = WSEnmCheckResultError.ERR_ZuWenigAngaben
            vProblems = WSEnmCheckResultProblem.Str_Leer
        Else
            vHits = mDaten.Where(Function(R) Norm(R(3)) = Norm(vAdr.Strasse)).ToList
            If vHits.Count = 0 Then
                vRes.statusCode = WSEnmCheckResult.KeineDaten
                vRes.errors = WSEnmCheckResultError.ERR_NoData
                vProblems = WSEnmCheckResultProblem.Str_nichtVerzeichnet
            Else
                ' Town, postcode and house number narrow the hits only where they fit one of them.
                If Len(Norm(vAdr.Ort)) = 0 Then
                    vProblems = vProblems Or WSEnmCheckResultProblem.Ort_Leer
                Else
                    vSoft = vHits.Where(Function(R) Norm(R(1)) = Norm(vAdr.Ort) OrElse Norm(R(2)) = Norm(vAdr.Ort)).ToList
                    If vSoft.Count > 0 Then vHits = vSoft Else vProblems = vProblems Or WSEnmCheckResultProblem.Ort_nichtVerzeichnet
                End If
                If Len(Trim(vAdr.PLZ & "")) = 0 Then
                    vProblems = vProblems Or WSEnmCheckResultProblem.PLZ_Leer
                Else
                    vSoft = vHits.Where(Function(R) R(0) = Trim(vAdr.PLZ)).ToList
                    If vSoft.Count > 0 Then vHits = vSoft Else vProblems = vProblems Or WSEnmCheckResultProblem.PLZ_PLZoderOrtFalsch
                End If
                If vHnr = 0 Then
                    vProblems = vProblems Or WSEnmCheckResultProblem.HausNr_Leer
                Else
                    vSoft = vHits.Where(Function(R) vHnr >= CInt(R(4)) AndAlso vHnr <= CInt(R(5))).ToList
                    If vSoft.Count > 0 Then vHits = vSoft Else vProblems = vProblems Or WSEnmCheckResultProblem.HausNr_nichtVerzeichnet
                End If

                If vHits.Count > MAXCHOICES Then
                    vRes.statusCode = WSEnmCheckResult.MehrdeutigMax
                    vRes.errors = WSEnmCheckResultError.ERR_MehrdeutigMax
                ElseIf vHits.Count > 1 Then
                    vRes.statusCode = WSEnmCheckResult.Mehrdeutig
                    vChoice = vHits.Select(Function(R) Anschrift(R, vAdr, New WSPostanschrift With {.Hausnummer = vAdr.Hausnummer, .HnrZus = vAdr.HnrZus})).ToArray
                Else
                    If vAdr.Strasse <> vHits(0)(3) Then vProblems = vProblems Or WSEnmCheckResultProblem.Str_Schreibweise
                    If Len(Norm(vAdr.Ort)) > 0 AndAlso vAdr.Ort <> vHits(0)(1) AndAlso (vProblems And WSEnmCheckResultProblem.Ort_nichtVerzeichnet) = 0 Then vProblems = vProblems Or WSEnmCheckResultProblem.Ort_Schreibweise
                    vRes.statusCode = If(vProblems = WSEnmCheckResultProblem.NONE, WSEnmCheckResult.OK, WSEnmCheckResult.OKMaengel)
                    vAdr = Anschrift(vHits(0), vAdr, vAdr)
                End If
            End If
        End If

        vRes.problems = vProblems
        vRes.problemsTxt = vProblems.ToString
        vRes.statusCodeTxt = vRes.statusCode.ToString
        Console.WriteLine("{0:T} ValidateAdress {1} {2}, {3} {4}: {5}", Now, vAdr.PLZ, vAdr.Ort, vAdr.Strasse, vAdr.Hausnummer, vRes.statusCodeTxt)
        Return New ValidateAdressResponse(vRes.statusCode = WSEnmCheckResult.OK OrElse vRes.statusCode = WSEnmCheckResult.OKMaengel, vAdr, vRes, vChoice)
    End Function

    ''' <summary>
    ''' Writes the table row R into Ziel and returns it; Suchausdruck comes from the request.
    ''' </summary>
    Private Function Anschrift(ByVal R As String(), ByVal Anfrage As WSPostanschrift, ByVal Ziel As WSPostanschrift) As WSPostanschrift
        With Ziel
            .PLZ = R(0)
            .Ort = R(1)
            .Ortsteil = R(2)
            .Strasse = R(3)
            .InfoHnrVonBis = R(4) & "-" & R(5)
            .AGS = R(6)
            .GEName = R(1)
            .Bundesland = CInt(Left(R(6), 2))
            .Suchausdruck = Anfrage.Suchausdruck
        End With
        Return Ziel
    End Function

    ''' <summary>
    ''' Compares names without case, and "Straße", "Strasse" and "Str." alike.
    ''' </summary>
    Private Shared Function Norm(ByVal S As String) As String
        S = LCase(Trim(S & "")).Replace("-", " ")
        Return S.Replace("straße", "str").Replace("strasse", "str").Replace("str.", "str")
    End Function

End Class

Module StandIn

    Sub Main(ByVal args As String())
        Dim vUrl As String = If(args.Length > 0, args(0), "http://127.0.0.1:8733/WcfPLZ.ServicePLZ.svc")
        Dim vHost As New ServiceHost(New ServicePLZ(Path.Combine(AppDomain.CurrentDomain.BaseDirectory, "PLZDaten.csv")), New Uri(vUrl))
        vHost.AddServiceEndpoint(GetType(IServicePLZStandIn), New WSHttpBinding(SecurityMode.None), "")
        vHost.Open()
        Console.WriteLine("VALVINEX stand-in listening on " & vUrl)
        Threading.Thread.Sleep(Threading.Timeout.Infinite)
    End Sub

End Module
