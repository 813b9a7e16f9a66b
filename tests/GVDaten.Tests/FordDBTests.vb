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
End Class
