''' <summary>
''' wssql.db3, the claim-statement database: an SQLite file with a password, made from the shipped script
''' (Data\wssql.sql) where the program fetches it, and read through FordGemeinsam.OpenFordDB.
''' </summary>
<Collection("GV")>
Public Class FordDBTests
    Private ReadOnly D As Datenbereich

    Public Sub New(D As Datenbereich)
        Me.D = D
    End Sub

    <Fact>
    Public Sub OpenFordDB_LegtDieDatenbankMitKennwortAnUndLiestDieMaske()
        Dim Anzahl As Integer
        ' clsDruckFord opens the claim statements through clsFordOeffnen, which names the database.
        Using New clsFordOeffnen()
        End Using
        ' clsFord367Code.Dateianlegen's query for the mask of FORDCNF.DBD.
        Dim R As WSDatareader = FordGemeinsam.OpenFordDB("SELECT * FROM FordcnfDBD WHERE Dateiname = 'CONTROL.WSD'", Anzahl)
        Dim Datei As String = Path.Combine(clsCommon.RuntimeDataDir, "GV", "wssql.db3")
        Assert.True(File.Exists(Datei))
        Assert.NotNull(R)
        Assert.Equal(1, Anzahl)
        Assert.StartsWith("WS1,23", R.Item("Dateiinhalt").ToString)
    End Sub

    ''' <summary>
    ''' The check of a claim statement's bookings (clsFordAkte.KetteLesen, KetteSchreiben): a booking with
    ''' neither code nor short name fails it, also when a later booking's code is found from its short name.
    ''' </summary>
    <Fact>
    Public Sub KetteChecken_BuchungOhneCodeUndKurznameBleibtEinFehler()
        Using New clsFordOeffnen()
        End Using
        ' The process definitions (label "Vorgaenge"), as an update of the database brings them: short
        ' name, name, two weightings.
        FordGemeinsam.OpenFordDB("INSERT OR IGNORE INTO IDStrings (ID, IDString, Typ) VALUES (9001, 'Vorgaenge', 1)")
        FordGemeinsam.OpenFordDB("INSERT INTO Texte (StringID, Text) VALUES (9001, 'ZA,Zahlung,1,1')")
        ' One column per booking; row 1 holds the code, row 2 the short name.
        Dim Kette(2, 1) As String
        Kette(0, 0) = "15.01.2026" : Kette(1, 0) = "" : Kette(2, 0) = ""
        Kette(0, 1) = "01.02.2026" : Kette(1, 1) = "" : Kette(2, 1) = "ZA"
        Dim Lauf = Dialoge.Ausfuehren(Function() New clsDatenKontrolleFord367().KetteChecken(Kette))
        Assert.False(Lauf.Ergebnis)
        Assert.Contains(Lauf.Meldungen, Function(M) M.StartsWith("Fehler in Buchungen"))
    End Sub

    <Fact>
    Public Sub Go_OeffnetDieForderungsakteDerAkte()
        Dim Akte As DRAkte = Datenbereich.NeueAkte("Jürgen Müßig", "Königsallee 12", "40212 Düsseldorf")
        Dim Geoeffnet As String = Nothing
        ' FORD367.DBD in the data area with the claim record of the file, found by its number with the slash.
        Dim Felder() As WSIO = Nothing, AnzahlDS As Integer, Index As String = Nothing
        CreateIO(String.Join(vbCrLf, "Ford367,2", "0,1,1,7,1,""Aktenzeichen@@7AZ""", "0,2,1,60,1,""Überschrift@@7UEBERSCHRIFT""", "1,100,1", "1,0,0"), Felder, AnzahlDS, Index)
        FordGemeinsam.CloseFordDB()
        Assert.True(clsRtm.DB_Create(Path.Combine(WSStart.App_DataDir, "FORD367"), Felder, AnzahlDS, Index))
        ' Opening the claim database shows a message (clsFord367Code.New), which Dialoge closes.
        Dim Lauf = Dialoge.Ausfuehren(
            Function()
                Using FO As New clsFordOeffnen()
                    ' The claim statement reads the process definitions (label "Vorgaenge").
                    FordGemeinsam.OpenFordDB("INSERT OR IGNORE INTO IDStrings (ID, IDString, Typ) VALUES (9001, 'Vorgaenge', 1)")
                    FordGemeinsam.OpenFordDB("INSERT INTO Texte (StringID, Text) VALUES (9001, 'ZA,Zahlung,1,1')")
                    Dim Rec As clsWSRecord = Allgemein.Ford367DB.Add()
                    Rec.Fields(clsAkteStamm.FIELD_AZ) = MachDRNr6st(Akte.DRNr, True)
                    Rec.Update()
                    AddHandler FO.FordFertig, Sub(A As clsFordAkte) Geoeffnet = A.Record.Fields(clsAkteStamm.FIELD_AZ)
                    Return FO.Go(New GoParams(New ProgItem(1), New Dictionary(Of String, Object) From {{"Akte", Akte}}, Declarations.MDITypes.NoMDICHild))
                End Using
            End Function)
        Assert.Equal(DialogResult.OK, Lauf.Ergebnis)
        Assert.Equal(MachDRNr6st(Akte.DRNr, True), Geoeffnet)
    End Sub
End Class
