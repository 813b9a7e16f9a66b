Imports System.Reflection

''' <summary>The head of the GV program (Workshop.GVDaten Anwendung) as frmMain, the logon and the update wizard call it.</summary>
Public Class AnwendungTests

    <Fact>
    Public Sub GetMenuComponent_GibtDieGVDatenKomponenten()
        Dim A As New Anwendung
        Dim Args As New Dictionary(Of String, Object)
        Assert.IsType(Of clsLizenz)(A.GetMenuComponent(New ProgItem(Enums.ProgIDs.HilfeAktivierung), Args))
        Assert.Equal("Aktivieren", Args("Action"))
        Assert.IsType(Of clsUserEdit)(A.GetMenuComponent(New ProgItem(Enums.ProgIDs.idUserEdit), New Dictionary(Of String, Object)))
        Assert.IsType(Of clsAddFiles)(A.GetMenuComponent(New ProgItem(Enums.ProgIDs.AddDocFile), New Dictionary(Of String, Object)))
        Assert.Null(A.GetMenuComponent(New ProgItem(99299), New Dictionary(Of String, Object)))
        Assert.Equal("GV-Anmeldung", WSStart.WINTITLE_LOGON)
    End Sub

    ''' <summary>The logon's check of a licence (clsLizenz.Pruefen, as SignOn and frmLogon call it): a wrong code is refused.</summary>
    <Fact>
    Public Sub Lizenzpruefung_FalscherCodeWirdAbgelehnt()
        Dim Pruefen As MethodInfo = GetType(clsLizenz).GetMethod("Pruefen", BindingFlags.NonPublic Or BindingFlags.Instance)
        Dim Args As Object() = {"12345678", New String() {"", "0001" & New String("X"c, 124)}, True, 0}
        Assert.Equal(1, CInt(Pruefen.Invoke(New clsLizenz, Args)))    ' crBadCode
        Assert.Equal(-1, CInt(Args(3)))                                 ' kein Datenbereich angemeldet
    End Sub

    ''' <summary>The update wizard asks LicenceUse: the seats of Licence.dat in the data area, the own one counted.</summary>
    <Fact>
    Public Sub LicenceUse_ZaehltDenEigenenArbeitsplatz()
        Dim Alt As String = WSStart.App_DataDir
        WSStart.App_DataDir = Path.Combine(Path.GetTempPath(), "GVLizenz" & Guid.NewGuid.ToString("N"))
        Directory.CreateDirectory(WSStart.App_DataDir)
        Try
            Dim A As New Anwendung
            Assert.Equal(0, A.LicenceUse)
            Assert.Equal(1, Allgemein.InitLicence())
            Assert.Equal(1, A.LicenceUse)
            Allgemein.CloseLicence()
        Finally
            WSStart.App_DataDir = Alt
        End Try
    End Sub

End Class
