''' <summary>clsWSDB as the jobs use it: created from a mask, written, found by index, read, deleted.</summary>
Public Class WSDBTests

    <Fact>
    Public Sub DatenbankAusMaske_SchreibenFindenLesenLoeschen()
        ' A fresh GUID keeps the folder apart from other runs; the Finally block removes it with
        ' everything inside.
        Dim Ordner As String = Path.Combine(Path.GetTempPath(), "WSDBTest" & Guid.NewGuid.ToString("N"))
        Dim DBName As String = Path.Combine(Ordner, "Adressen")
        Dim Felder() As WSIO = Nothing, AnzahlDS As Integer, Index As String = Nothing
        ' A mask as the table Masken holds it: fields, then record count and index on Name+Ort.
        Dim Maske As String = String.Join(vbCrLf, "Adressen,3", "0,1,1,30,1,""Name@@7NAME""", "0,2,1,20,1,""Ort@@7ORT""",
                                          "2,3,1,10,5,""Betrag@@7BETRAG""", "1,100,1", "1,2,0")
        Try
            ' CreateIO returns the field count and fills Felder, AnzahlDS and Index through its
            ' ByRef arguments, which DB_Create then takes.
            Assert.Equal(3, CreateIO(Maske, Felder, AnzahlDS, Index))
            Assert.True(clsRtm.DB_Create(DBName, Felder, AnzahlDS, Index))
            Dim DB As clsWSDB = clsRtm.OpenWSDB(DBName)
            ' Amounts are written with a decimal comma. "1234,56" must come back from WSVal as
            ' 1234.56.
            For Each Satz As String() In {({"Schulz", "Bonn", "1,5"}), ({"Müller", "Köln", "1234,56"}), ({"Adam", "Aue", "0"})}
                Dim Rec As clsWSRecord = DB.Add()
                For i As Integer = 1 To 3
                    Rec.Fields(i) = Satz(i - 1)
                Next
                Rec.Update()
            Next
            ' The database is disposed and opened again, so every later check reads what was
            ' written to disk.
            DB.Dispose()

            DB = clsRtm.OpenWSDB(DBName)
            Assert.Equal(3, DB.AnzahlDSaetze)
            ' The index keys on Name then Ort, so FindRecord takes its values in that order.
            Dim Gefunden As clsWSRecord = DB.Records.Index(1).FindRecord("Müller", "Köln")
            Assert.NotNull(Gefunden)
            ' The field is looked up by the upper-case name the mask gives it, and its number 2
            ' would return the same value.
            Assert.Equal("Köln", Gefunden.Fields("ORT"))
            Assert.Equal(1234.56, clsRtm.WSVal(Gefunden.Fields(3)))
            ' The name matches but the place does not. Because the key spans both fields, nothing
            ' is found.
            Assert.Null(DB.Records.Index(1).FindRecord("Müller", "Bonn"))
            ' The record number is saved before closing, so the record can be fetched again by
            ' number after reopening.
            Dim Nr As Integer = Gefunden.Satznummer
            Gefunden.Deleted = True
            DB.Dispose()

            DB = clsRtm.OpenWSDB(DBName)
            ' Deleting only marks the record. After reopening, it can still be read by its number
            ' and carries the mark.
            Assert.True(DB.Record(Nr).Deleted)
            Assert.False(DB.Records.Index(1).FindRecord("Schulz", "Bonn").Deleted)
            DB.Dispose()
        Finally
            ' The Exists check keeps cleanup from throwing when the test failed before the folder
            ' was made.
            If Directory.Exists(Ordner) Then Directory.Delete(Ordner, True)
        End Try
    End Sub

    <Fact>
    Public Sub Pack_EntferntGeloeschteUndDerIndexFindetDieAnderen()
        Dim Ordner As String = Path.Combine(Path.GetTempPath(), "WSDBTest" & Guid.NewGuid.ToString("N"))
        Dim DBName As String = Path.Combine(Ordner, "Adressen")
        Dim Felder() As WSIO = Nothing, AnzahlDS As Integer, Index As String = Nothing
        Try
            CreateIO(String.Join(vbCrLf, "Adressen,2", "0,1,1,30,1,""Name@@7NAME""", "0,2,1,20,1,""Ort@@7ORT""", "1,100,1", "1,2,0"), Felder, AnzahlDS, Index)
            Assert.True(clsRtm.DB_Create(DBName, Felder, AnzahlDS, Index))
            Dim DB As clsWSDB = clsRtm.OpenWSDB(DBName)
            For Each Satz As String() In {({"Schulz", "Bonn"}), ({"Müller", "Köln"}), ({"Adam", "Aue"})}
                Dim Rec As clsWSRecord = DB.Add()
                Rec.Fields(1) = Satz(0)
                Rec.Fields(2) = Satz(1)
                Rec.Update()
            Next
            ' Only the mark is set here. Pack must then drop the record and rebuild the index for
            ' the rest.
            DB.Records.Index(1).FindRecord("Schulz", "Bonn").Deleted = True
            Assert.True(DB.Pack())
            DB.Dispose()

            DB = clsRtm.OpenWSDB(DBName)
            ' Three records minus the one deleted leaves two.
            Assert.Equal(2, DB.AnzahlDSaetze)
            Assert.Equal("Köln", DB.Records.Index(1).FindRecord("Müller", "Köln").Fields("ORT"))
            Assert.Equal("Aue", DB.Records.Index(1).FindRecord("Adam", "Aue").Fields("ORT"))
            ' The packed-away record is no longer found through the index.
            Assert.Null(DB.Records.Index(1).FindRecord("Schulz", "Bonn"))
            DB.Dispose()
        Finally
            If Directory.Exists(Ordner) Then Directory.Delete(Ordner, True)
        End Try
    End Sub

    <Fact>
    Public Sub GetRange_Feld0_WaehltDiePositionenDerGanzenTabelle()
        Dim Ordner As String = Path.Combine(Path.GetTempPath(), "WSDBTest" & Guid.NewGuid.ToString("N"))
        Dim DBName As String = Path.Combine(Ordner, "Adressen")
        Dim Felder() As WSIO = Nothing, AnzahlDS As Integer, Index As String = Nothing
        Try
            ' A single name field; here the index is not what selects.
            CreateIO(String.Join(vbCrLf, "Adressen,1", "0,1,1,30,1,""Name@@7NAME""", "1,100,1", "1,0,0"), Felder, AnzahlDS, Index)
            Assert.True(clsRtm.DB_Create(DBName, Felder, AnzahlDS, Index))
            Dim DB As clsWSDB = clsRtm.OpenWSDB(DBName)
            For Each Name As String In {"Schulz", "Müller", "Adam"}
                Dim Rec As clsWSRecord = DB.Add()
                Rec.Fields(1) = Name
                Rec.Update()
            Next
            ' Field 0 selects by record position, not by a field value. "2" to "3" gives Müller
            ' and Adam in insertion order, so Record(1) of the set is Müller.
            Dim Auswahl As clsWSRecordSet = DB.Records.GetRange(0, "2", "3")
            Assert.Equal(2, Auswahl.Count)
            Assert.Equal("Müller", Auswahl.Record(1).Fields(1))
            DB.Dispose()
        Finally
            If Directory.Exists(Ordner) Then Directory.Delete(Ordner, True)
        End Try
    End Sub

    <Fact>
    Public Sub TerminKalender_TerminIDKommtAusDemIDFeld()
        Dim Ordner As String = Path.Combine(Path.GetTempPath(), "Kalender" & Guid.NewGuid.ToString("N"))
        Dim Kalender As New clsTerminKalender
        Try
            Assert.True(Kalender.Init(Path.Combine(Ordner, "Termine")))
            For Each Text As String In {"Besprechung", "Ortstermin"}
                ' Add returns the appointment, and Update on its record writes it.
                Kalender.Add(Nothing, "15032024", "10:00", "1", Text).Record.Update()
            Next
            ' Once the first is deleted and packed away, the second is record 1 but keeps its ID 2.
            Kalender.DB.Record(1).Deleted = True
            Assert.True(Kalender.DB.Pack())
            ' A new calendar instance is built so the values come from the file and not from
            ' memory.
            Kalender.Dispose()
            Kalender = New clsTerminKalender
            Assert.True(Kalender.Init(Path.Combine(Ordner, "Termine")))
            ' TerminAusSatz takes a record position, while T.ID comes from the ID field. Termin
            ' then finds the same appointment by that ID.
            Dim T As clsTermin = Kalender.TerminAusSatz(1)
            Assert.Equal("Ortstermin", T.Betreff)
            Assert.Equal("2", T.ID)
            Assert.Equal("Ortstermin", Kalender.Termin(T.ID).Betreff)
        Finally
            Kalender.Dispose()
            If Directory.Exists(Ordner) Then Directory.Delete(Ordner, True)
        End Try
    End Sub

    <Fact>
    Public Sub DatenTab_ZeilenOhneSyncKommenMitDerNaechstenSynchronisiertenInDieDatei()
        Dim Datei As String = Path.Combine(Path.GetTempPath(), "DatenTab" & Guid.NewGuid.ToString("N") & ".dat")
        Try
            Using T As New DatenTab(Datei, 2, "SL")
                ' The first row is added with False and the second with the default. Both must be
                ' in the file after reopening, in the order they were added.
                T.Add({"Bonn", "1"}, False)
                T.Add({"Köln", "2"})
            End Using
            Using T As New DatenTab(Datei, 2, "SL")
                Assert.Equal(2, T.Count)
                ' Item takes row then column, both counting from 1.
                Assert.Equal("Bonn", T.Item(1, 1))
                Assert.Equal("Köln", T.Item(2, 1))
            End Using
        Finally
            File.Delete(Datei)
        End Try
    End Sub

    <Fact>
    Public Sub TerminKalender_Termine_GeloeschterTerminFehltBeimNaechstenAbrufAusDemCache()
        Dim Ordner As String = Path.Combine(Path.GetTempPath(), "Kalender" & Guid.NewGuid.ToString("N"))
        Dim Kalender As New clsTerminKalender
        Try
            Assert.True(Kalender.Init(Path.Combine(Ordner, "Termine")))
            Kalender.Add(Nothing, "15032024", "10:00", "1", "Ortstermin").Record.Update()
            Dim Taeglich As clsTermin = Kalender.Add("++++++++", "15032024", "08:00", "1", "Post")
            Taeglich.Record.Update()
            ' This first call fills the list for the date with both appointments.
            Assert.Equal(2, Kalender.Termine("15032024").Count)
            ' The record is marked deleted with no reopen. The next Termine call must not hand
            ' back the earlier list that still holds it.
            Taeglich.Record.Deleted = True
            Dim Termine As clsTermine = Kalender.Termine("15032024")
            Assert.Equal(1, Termine.Count)
            Assert.Equal("Ortstermin", Termine.Item(1).Betreff)
        Finally
            Kalender.Dispose()
            If Directory.Exists(Ordner) Then Directory.Delete(Ordner, True)
        End Try
    End Sub

    <Fact>
    Public Sub TerminKalender_DBChange_TerminBleibtLesbar()
        Dim Ordner As String = Path.Combine(Path.GetTempPath(), "Kalender" & Guid.NewGuid.ToString("N"))
        Dim Kalender As New clsTerminKalender
        Try
            Assert.True(Kalender.Init(Path.Combine(Ordner, "Termine")))
            Dim T As clsTermin = Kalender.Add(Nothing, "15032024", "10:00", "1", "Ortstermin")
            T.Record.Update()
            ' The calendar tells its appointments that its database has changed.
            CType(GetType(clsTerminKalender).GetField("DBChangeEvent", Reflection.BindingFlags.NonPublic Or Reflection.BindingFlags.Instance).GetValue(Kalender), [Delegate]).DynamicInvoke()
            ' After the event the appointment must still be writable, not switched to read-only.
            Assert.False(T.ReadOnly)
        Finally
            Kalender.Dispose()
            If Directory.Exists(Ordner) Then Directory.Delete(Ordner, True)
        End Try
    End Sub

End Class
