''' <summary>
''' workshop.mdb on this machine: an SQLite file that the program makes from the shipped script
''' (Data\workshop.sql) where it fetches the file, read through the program's own calls.
''' </summary>
Public Class WorkshopMDBTests
    Implements IClassFixture(Of WorkshopMDBTests.Datenordner)

    ''' <summary>One runtime data folder for the class: OpenWorkshopMDB keeps the path it found.</summary>
    Private Shared ReadOnly Ordner As String = Path.Combine(Path.GetTempPath(), "WorkshopMDB" & Guid.NewGuid.ToString("N"))

    Public Class Datenordner
        Implements IDisposable
        Public Sub New()
            clsCommon.PROG_ID = "GV"
            clsCommon.RuntimeDataDir = Ordner
        End Sub
        Public Sub Dispose() Implements IDisposable.Dispose
            CloseWSDB()
            If Directory.Exists(Ordner) Then Directory.Delete(Ordner, True)
        End Sub
    End Class

    <Fact>
    Public Sub OpenWorkshopMDB_HoltDieDatenbankUndLiestDieDruckvorlage()
        Dim Anzahl As Integer
        ' DruckeSeiten's queries for layout 411 (Workshop.GV.Protokolle Seriendruck E-ZU).
        Dim R As WSDatareader = OpenWorkshopMDB("SELECT * FROM Protokoll WHERE ID = 411", Nothing, Nothing, Nothing, False, Anzahl)
        Assert.True(File.Exists(Path.Combine(Ordner, "GV", "workshop.mdb")))
        Assert.NotNull(R)
        Assert.Equal(1, Anzahl)
        Assert.Equal("Seriendruck E-ZU", R.Item("ProtokollName"))
        Assert.Equal(0, CInt(R.Item("ReferenzID")))
        R = OpenWorkshopMDB("SELECT Overlay.ID, Overlay.Seite, Overlay.Zeile, Overlay.Spalte, Overlay.ProtokollID, Textbausteine.Textbaustein " &
                            "FROM Textbausteine INNER JOIN Overlay ON Textbausteine.ID = Overlay.BausteinID " &
                            "WHERE (((Overlay.ProtokollID) = 411)) ORDER BY Overlay.Seite, Overlay.Zeile, Overlay.Spalte", Nothing, Nothing, Nothing, False, Anzahl)
        Assert.Equal(2, Anzahl)
        Assert.Equal("1", R.StringItem("Seite"))
        Assert.Contains("«PRTNAME»", R.Item("Textbaustein").ToString)
        ' Workshop.AutoAssi clsAssiDefinition: the wizard of the job, found by its Kennung in any case.
        R = OpenWorkshopMDB("SELECT * FROM Assistenten WHERE Kennung = 'SERIENDRUCK E-ZU'", Nothing, Nothing, Nothing, False, Anzahl)
        Assert.Equal(1, Anzahl)
        Assert.Equal("SeriendruckEZU", R.Item("RegKey"))
        Assert.True(CBool(R.Item("ZeigTitel")))
        R = OpenWorkshopMDB("SELECT Count(*) AS Elemente FROM AssiData WHERE AssiData.SeiteID=1;", Nothing, Nothing, Nothing, False, Anzahl)
        Assert.Equal(6, CInt(R.Item("Elemente")))
    End Sub

    <Fact>
    Public Sub OpenWorkshopMDB_LeeresErgebnisStehtAmEnde()
        Dim Anzahl As Integer = -1
        Dim R As WSDatareader = OpenWorkshopMDB("SELECT * FROM Protokoll WHERE ID = -1", Nothing, Nothing, Nothing, False, Anzahl)
        Assert.Equal(0, Anzahl)
        Assert.True(R.EOF)
        Assert.False(R.Read())
        Assert.Null(R.StringItem("ProtokollName"))
    End Sub

    <Fact>
    Public Sub ReadCTLFromDB_MaskeAdrNeuLegtDieAdressdatenbankAn()
        Dim Felder() As WSIO = Nothing, AnzahlDS As Integer, Index As String = Nothing
        Dim DBName As String = Path.Combine(Ordner, "Daten", "Adressen")
        ' As Workshop.GVDaten DBs.Adressen creates a missing address database from the mask "AdrNeu".
        Assert.Equal(84, ReadCTLFromDB("AdrNeu", Felder, AnzahlDS, Index))
        Assert.True(clsRtm.DB_Create(DBName, Felder, AnzahlDS, Index))
        Dim DB As New clsWSDB(DBName)
        Try
            Assert.Equal(84, DB.Control.Felder)
            Assert.Equal(2, DB.Control.FeldNummer("Name1"))
            Assert.Equal(40, DB.Control.Feld(DB.Control.FeldNummer("PLZOrt")).Laenge)
            Dim Rec As clsWSRecord = DB.Add()
            Rec.Fields(1) = "17"
            Rec.Fields(2) = "Amtsgericht Musterstadt"
            Rec.Fields(5) = "12345 Musterstadt"
            Rec.Update()
            Assert.Equal("17", DB.Records.Index(2).FindRecord("Amtsgericht Musterstadt").Fields("NUMMER").Trim)
        Finally
            DB.Dispose()
        End Try
    End Sub

    <Fact>
    Public Sub Kette_EinerArbeitskopie_NimmtDasLoeschkennzeichenAn()
        ' The address database with its EV chain (field 83), made from the mask "AdrNeu" as DBs.Adressen makes it.
        Dim DBName As String = Path.Combine(Ordner, "Arbeitskopie", "Adressen")
        Assert.True(clsRtm.CreateWSDB("AdrNeu", DBName))
        Dim DB As clsWSDB = clsRtm.OpenWSDB(DBName)
        Dim Rec As clsWSRecord = DB.Add()
        Rec.Fields(2) = "Paul Pfandlos"
        Rec.Update()
        Dim EV As clsWSRecord = Rec.Kette(83).Add()
        EV.Fields(2) = "01022025"
        EV.Update()
        Rec.Kette(83).Update()
        Rec.Update()
        DB.Dispose()
        DB = clsRtm.OpenWSDB(DBName)
        Try
            ' In a work copy of the address the chain's entry can be marked deleted.
            Dim Kopie As clsWSRecord = DB.Record(1)
            Kopie.Work = True
            Kopie.Kette(83).Deleted(1) = True
            Assert.True(Kopie.Kette(83).Deleted(1))
        Finally
            DB.Dispose()
        End Try
    End Sub

    <Fact>
    Public Sub Banken_BIC_KurzeEingabeGibtLeer()
        ' clsBanken makes the bank directory from table Banken; a code or DE input too short for a bank finds none.
        Dim Banken As New clsBanken
        Try
            Assert.Equal("PBNKDEFFXXX", Banken.BIC("10010010"))
            Assert.Equal(String.Empty, Banken.BIC("1"))
            Assert.Equal(String.Empty, Banken.BIC("DE12"))
        Finally
            Banken.Dispose()
        End Try
    End Sub

    <Fact>
    Public Sub Banken_Bank_FindetDenNamenInAndererSchreibweise()
        Dim Banken As New clsBanken
        Try
            Assert.Equal("20050550", Banken.Bank("HAMBURGER SPARKASSE").BLZ)
        Finally
            Banken.Dispose()
        End Try
    End Sub

    <Theory>
    <InlineData("Abschluesse", 25)>
    <InlineData("Vorsteuer", 7)>
    <InlineData("Umsatzsteuer", 20)>
    <InlineData("Texte", 16)>
    <InlineData("Kombi", 1)>
    <InlineData("Konfiguration", 23)>
    <InlineData("Kalender", 13)>
    <InlineData("KB2", 21)>
    <InlineData("Lagerbuch", 9)>
    Public Sub ReadCTLFromDB_JedeDatenbankMaskeErgibtEineDatenbank(Maske As String, Felder As Integer)
        Dim IO() As WSIO = Nothing, AnzahlDS As Integer, Index As String = Nothing
        Dim DBName As String = Path.Combine(Ordner, "Daten", Maske)
        Assert.Equal(Felder, ReadCTLFromDB(Maske, IO, AnzahlDS, Index))
        Assert.True(clsRtm.DB_Create(DBName, IO, If(AnzahlDS > 0, AnzahlDS, 1), Index))
        Dim DB As New clsWSDB(DBName)
        Try
            Assert.Equal(Felder, DB.Control.Felder)
            Assert.Equal(0, DB.AnzahlDSaetze)
        Finally
            DB.Dispose()
        End Try
    End Sub

End Class
