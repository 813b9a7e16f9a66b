''' <summary>The name register of a year (Namen&lt;YY&gt;.DBD in the data area), read through clsNamenVerzeichnisse.</summary>
<Collection("GV")>
Public Class NamenverzeichnisTests
    Private ReadOnly D As Datenbereich

    Public Sub New(D As Datenbereich)
        Me.D = D
    End Sub

    <Fact>
    Public Sub Eintrag_LiestDenSatzSeinerNummer()
        Dim Felder() As WSIO = Nothing, AnzahlDS As Integer, Index As String = Nothing
        ' CreateIO turns this definition text (the file name, two fields named Name and DRNr, then
        ' index lines) into the field array, count and index that DB_Create takes.
        CreateIO(String.Join(vbCrLf, "Namen,2", "0,1,1,30,1,""Name@@7NAME""", "0,2,1,10,1,""DRNr@@7DRNR""", "1,100,1", "1,2,0"), Felder, AnzahlDS, Index)
        ' The file is named Namen23 because Verzeichnis(2023) below must find it.
        Assert.True(clsRtm.DB_Create(Path.Combine(WSStart.App_DataDir, "Namen23"), Felder, AnzahlDS, Index))
        Dim DB As clsWSDB = clsRtm.OpenWSDB(Path.Combine(WSStart.App_DataDir, "Namen23"))
        ' Records are added in this order, so Else Müßig becomes record 2.
        For Each Satz As String() In {({"Jürgen Müßig", "1223"}), ({"Else Müßig", "1323"})}
            Dim Rec As clsWSRecord = DB.Add()
            Rec.Fields(1) = Satz(0)
            Rec.Fields(2) = Satz(1)
            Rec.Update()
        Next
        ' The database is closed before clsNamenVerzeichnisse opens the same file.
        DB.Dispose()

        Dim Verzeichnis As clsNamenverzeichnIs = New clsNamenVerzeichnisse().Verzeichnis(2023)
        Dim Eintrag As clsNamenEintrag = Verzeichnis(2)
        Assert.Equal("Else Müßig", Eintrag.Fields(1))
        ' A second read of number 2 must return the same entry object, not a new one.
        Assert.Same(Eintrag, Verzeichnis(2))
        Verzeichnis.Dispose()
    End Sub
End Class
