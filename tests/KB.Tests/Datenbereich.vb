''' <summary>
''' The state after the logon: PROG_ID "GV", the application object, a runtime data folder and a data
''' area (App_DataDir) of its own, and the GV date. One for all test classes, as these are globals.
''' </summary>
Public Class Datenbereich
    Implements IDisposable

    Public ReadOnly Ordner As String = Path.Combine(Path.GetTempPath(), "KB" & Guid.NewGuid.ToString("N"))

    Public Sub New()
        Globalization.CultureInfo.DefaultThreadCurrentCulture = New Globalization.CultureInfo("de-DE")
        Threading.Thread.CurrentThread.CurrentCulture = Globalization.CultureInfo.DefaultThreadCurrentCulture
        clsCommon.PROG_ID = "GV"
        clsCommon.RuntimeDataDir = Path.Combine(Ordner, "Runtime")
        WSStart.App_DataDir = Path.Combine(Ordner, "GVDat")
        Directory.CreateDirectory(Path.Combine(clsCommon.RuntimeDataDir, "GV"))
        Directory.CreateDirectory(WSStart.App_DataDir)
        WSStart.MyApplication = New Anwendung
        ' The program assembly, as GV.exe is to the running program (title and version in WSStart.App).
        GetType(Plugins.PluginModule).GetField("mProgrammAssembly", Reflection.BindingFlags.NonPublic Or Reflection.BindingFlags.Static).SetValue(Nothing, GetType(Datenbereich).Assembly)
        Allgemein.GVDatum = clsCommon.DA8                  ' as the logon sets it (Anwendung.App_Init)
    End Sub

    ''' <summary>
    ''' A DR-II case file with creditor and debtor (of this year or JahreZurueck before), written to the register as the
    ''' jobs read it; MitKostenschuldner makes the debtor its cost debtor too, whom the payment lists offer as payee.
    ''' </summary>
    Public Function NeueAkte(Glaeubiger As String, Schuldner As String, Strasse As String, PLZOrt As String, Optional JahreZurueck As Integer = 0, Optional MitKostenschuldner As Boolean = False) As DRAkte
        Dim Jahr As String = Format(CInt(Right(Allgemein.GVDatum, 2)) - JahreZurueck, "00")
        Dim Akte As New DRAkte With {.Register = Enums.eSperren.DR2, .AuftragsEingang = Allgemein.GVDatum,
            .DRNr = Format(Allgemein.Register.LetzteAkte(Enums.eSperren.DR2, CInt(Jahr)) + 1, "0000") & Jahr}
        Akte.Glaeubiger = New clsSchuldner With {.Name1 = Glaeubiger, .Strasse = "Höherweg 100", .PLZOrt = "40233 Düsseldorf"}
        Akte.Schuldner(1) = New clsSchuldner With {.Name1 = Schuldner, .Strasse = Strasse, .PLZOrt = PLZOrt}
        If MitKostenschuldner Then Akte.KostenSchuldner = New ZahlungswegAdresse With {.Name1 = Schuldner, .Strasse = Strasse, .PLZOrt = PLZOrt}
        Assert.True(Akte.Schreiben())
        Return Akte
    End Function

    ''' <summary>
    ''' Books a payment into cash book II through its booking screen (92210): paid in, fees, paid
    ''' out; the payout is not transferred. Returns the booking's KB-II number.
    ''' </summary>
    Public Function BucheKB2(Akte As DRAkte, Eingezahlt As Double, Gebuehren As Double, Auszuzahlen As Double, Optional DokuPauschale As Double = 0) As Integer
        Dim Nummer As Integer = Allgemein.KB2.Nummer
        Bedienung.ImUI(
            Sub(B)
                B.Dialoge("frmUeberweisung") = Sub(U) CType(U, WSForm).CommandButton(2).PerformClick()
                B.Starte(92210)
                Dim F As frmKB2 = B.Fenster(Of frmKB2)()
                Dim DR = B.Feld(Of wsGVControls.wsDR)(F, "wsDRNr")
                DR.DRNr = Akte.DRNr
                DR.ReadData()
                B.Warte()
                B.Feld(Of Editfield)(F, "txtDatum").Text = clsCommon.DateTo8(Allgemein.GVDatum)
                B.Feld(Of Editfield)(F, "txtEingezahlt").Text = clsRtm.WSStr(Eingezahlt, 2)
                B.Feld(Of Editfield)(F, "txtGebuehren").Text = clsRtm.WSStr(Gebuehren, 2)
                If DokuPauschale <> 0 Then B.Feld(Of Editfield)(F, "txtDokuPausch").Text = clsRtm.WSStr(DokuPauschale, 2)
                B.Feld(Of Editfield)(F, "txtAuszuzahlen").Text = clsRtm.WSStr(Auszuzahlen, 2)
                B.Befehl(F, 0)
                Assert.Empty(B.Meldungen)
            End Sub)
        Return Nummer
    End Function

    ''' <summary>Books a payment into cash book I through its screen (92110); returns its KB-I number.</summary>
    Public Function BucheKB1(DRNr As String, Betrag As Double, Vermerk As String) As Integer
        Dim Nummer As Integer = Allgemein.KB1.Count + 1
        Bedienung.ImUI(
            Sub(B)
                B.Starte(92110)
                Dim F As frmKB1 = B.Fenster(Of frmKB1)()
                Dim Nr As Editfield = B.Feld(Of Editfield)(F, "txtNr")
                Assert.Equal(CStr(Nummer), Nr.Text)
                B.Taste(F, Nr, Keys.Return)                     ' the next number: a new booking
                Dim DR = B.Feld(Of wsGVControls.wsDR)(F, "mDRNr")
                DR.DRNr = DRNr
                DR.ReadData()
                B.Warte()
                B.Feld(Of Editfield)(F, "txtBetrag").Text = clsRtm.WSStr(Betrag, 2)
                B.Feld(Of Editfield)(F, "txtVermerke").Text = Vermerk
                B.Befehl(F, 0)
                Assert.Empty(B.Meldungen)
            End Sub)
        Return Nummer
    End Function

    ''' <summary>
    ''' A second workstation of the program: another process holds seat 2 of Licence.dat (the byte
    ''' that Allgemein.InitLicence locks for it), as a second running program does.
    ''' </summary>
    Public Function ZweiterArbeitsplatz() As Process
        Dim P As Process = Process.Start(New ProcessStartInfo("perl", "-e ""use Fcntl; $| = 1; open(my $f, '+<', $ARGV[0]) or die; fcntl($f, F_SETLK, pack('s s x4 q q i x4', F_WRLCK, SEEK_SET, 1, 1, 0)) or die; print qq(belegt\n); sleep 60"" """ & Path.Combine(WSStart.App_DataDir, "Licence.dat") & """") With {.UseShellExecute = False, .RedirectStandardOutput = True})
        Assert.Equal("belegt", P.StandardOutput.ReadLine())
        Return P
    End Function

    ''' <summary>The name of the KB-II info database the bookings went to (KB2yy, the folder KB2yy.DBD).</summary>
    Public ReadOnly Property KBInfoName As String
        Get
            Return Path.GetFileNameWithoutExtension(Directory.GetDirectories(WSStart.App_DataDir, "KB2*.DBD").Single)
        End Get
    End Property

    ''' <summary>The court's cash office with its bank account, as the settlement settings (Abrechnung) hold it.</summary>
    Public Sub GerichtskasseEintragen()
        With Allgemein.Abrechnung
            .Item(eAbrechnung.abrADRESSEGKASSE) = "Landeshauptkasse NRW"
            .Item(eAbrechnung.abrADRESSEGKASSESTRASSE) = "Lindenstraße 2"
            .Item(eAbrechnung.abrADRESSEGKASSEPLZORT) = "40233 Düsseldorf"
            .Item(eAbrechnung.abrADRESSEGKASSEBANK) = "Deutsche Bundesbank"
            .Item(eAbrechnung.abrADRESSEGKASSEKONTO) = "DE86300000000030001500"
            .Item(eAbrechnung.abrADRESSEGKASSEBLZ) = "MARKDEF1300"
            .Item(eAbrechnung.abrKASSENZEICHEN) = "4711"
            .Commit()
        End With
    End Sub

    ''' <summary>The GV's office account in the user master and a folder for the SEPA files, as the settings hold them; returns the folder.</summary>
    Public Function SEPAEinrichten() As String
        Allgemein.Anwender(1) = "Hans Vollstrecker"
        Allgemein.Anwender(13) = "Sparkasse KölnBonn"
        Allgemein.Anwender(15) = "DE37370501980001234567"
        Allgemein.Anwender(16) = "COLSDE33XXX"
        Allgemein.Anwender.Commit()
        Allgemein.Schalter.DTASeparat = True
        Dim Ziel As String = Path.Combine(Ordner, "SEPA")
        Directory.CreateDirectory(Ziel)
        Allgemein.Options.Zahlungsverkehr.Speicherort(True) = Ziel
        Return Ziel
    End Function

    Public Sub Dispose() Implements IDisposable.Dispose
        Allgemein.CloseAll()
        If Directory.Exists(Ordner) Then Directory.Delete(Ordner, True)
    End Sub
End Class

<CollectionDefinition("GV")>
Public Class GVSammlung
    Implements ICollectionFixture(Of Datenbereich)
End Class
