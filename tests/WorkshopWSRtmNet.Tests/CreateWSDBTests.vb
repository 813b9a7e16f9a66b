''' <summary>clsRtm.OpenWSDB as Workshop.GVDaten (DBs, clsUpdate, clsDatenkontrolle) calls it.</summary>
Public Class CreateWSDBTests

    <Fact>
    Public Sub OpenWSDB_OhneDatenbankGibtNothing()
        Assert.Null(clsRtm.OpenWSDB(Path.Combine(Path.GetTempPath(), "FehltWSDB" & Guid.NewGuid.ToString("N"))))
    End Sub

End Class

''' <summary>
''' clsRtm.CreateWSDB as Workshop.GVDaten DBs calls it: a missing database made from its mask in workshop.mdb,
''' then opened with OpenWSDB. In the class of the workshop.mdb tests, whose data folder it uses.
''' </summary>
Partial Public Class WorkshopMDBTests

    <Fact>
    Public Sub CreateWSDB_AusMaskeAnlegenUndMitOpenWSDBBenutzen()
        Dim DBName As String = Path.Combine(Ordner, "Neu", "Texte")
        Assert.True(clsRtm.CreateWSDB("Texte", DBName))
        Assert.True(File.Exists(Path.Combine(DBName & ".DBD", "Control.wsd")))
        Dim DB As clsWSDB = clsRtm.OpenWSDB(DBName)
        Assert.Equal(16, DB.Control.Felder)
        Dim Rec As clsWSRecord = DB.Add()
        Rec.Fields(1) = "MFG"
        Rec.Update()
        DB.Dispose()
        DB = clsRtm.OpenWSDB(DBName, True)
        Assert.Equal(1, DB.AnzahlDSaetze)
        Assert.Equal("MFG", DB.Record(1).Fields(1).Trim)
        DB.Dispose()
        ' A name with ".DBD" (DBs.DBPruefen) gives the same folder; an unknown mask gives none.
        Assert.True(clsRtm.CreateWSDB("Kombi", Path.Combine(Ordner, "Neu", "Kombi.DBD")))
        DB = clsRtm.OpenWSDB(Path.Combine(Ordner, "Neu", "Kombi"), True)
        Assert.Equal(1, DB.Control.Felder)
        DB.Dispose()
        Assert.False(clsRtm.CreateWSDB("GibtEsNicht", Path.Combine(Ordner, "Neu", "Fehlt")))
        Assert.False(Directory.Exists(Path.Combine(Ordner, "Neu", "Fehlt.DBD")))
    End Sub

    <Fact>
    Public Sub Control_Save_LiestFelderUndMemobreiteWieder()
        Dim DBName As String = Path.Combine(Ordner, "Gespeichert", "Texte")
        Assert.True(clsRtm.CreateWSDB("Texte", DBName))
        Dim DB As clsWSDB = clsRtm.OpenWSDB(DBName)
        ' Save writes Control.wsd and reads it back, as the next start does.
        DB.Control.Save()
        Assert.Equal(16, DB.Control.Felder)
        Assert.Equal(78, DB.Control.Memo(3).Breit)
        DB.Dispose()
    End Sub

End Class
