' Checks the main window's plug-in loading end to end. The two plug-in DLLs are copied from the
' test's output folder into Plugins under the application's start folder. The menu entries are
' then looked up in MainForm.ProgItems for their caption and owning plug-in, and the History entry
' is started through WSStart.CallProgID with a case file as its named argument. The Finally block
' removes the copied files whatever the outcome, and removes the folder only when this test
' created it and it is empty.
Imports Workshop.WSRtmNet.Plugins

''' <summary>The main window loads both plug-ins from its Plugins folder and runs their entries through its dispatcher.</summary>
<Collection("GV")>
Public Class ProgrammTests
    Private ReadOnly D As Datenbereich

    Public Sub New(D As Datenbereich)
        Me.D = D
    End Sub

    <Fact>
    Public Sub Hauptfenster_LaedtDiePluginsUndStartetIhreEintraege()
        Dim A As DRAkte = D.NeueAkte("Stadtwerke Köln GmbH", "Petra Plugin")
        A.History.Add("N", "Mitteilung über den Termin")
        Assert.True(A.Schreiben())
        Dim Ordner As String = Path.Combine(Application.StartupPath, "Plugins")
        ' Remembered so that the folder is deleted afterwards only if it did not exist before.
        Dim Neu As Boolean = Not Directory.Exists(Ordner)
        Dim Hier As String = Path.GetDirectoryName(GetType(ProgrammTests).Assembly.Location)
        Dim Dateien As String() = {"WorkshopGVDR.dll", "WorkshopGVAussen.dll"}
        Dim Eintraege As New Dictionary(Of Integer, String), Besitzer As New List(Of String), Zeilen As Integer
        Try
            Directory.CreateDirectory(Ordner)
            For Each Datei As String In Dateien
                ' The True argument overwrites a copy that is already in place.
                File.Copy(Path.Combine(Hier, Datei), Path.Combine(Ordner, Datei), True)
            Next
            Bedienung.ImUI(
                Sub(B)
                    For Each ID As Integer In {91202, 91120, 91007, 91008, 91006, 91010, 97402, 71300}
                        Dim P As ProgItem = WSStart.MainForm.ProgItems(ID)
                        Eintraege(ID) = P.Caption
                        Besitzer.Add(CType(P.Owner, WSPlugin).Name)
                    Next
                    ' The History entry, as its menu entry starts it: frmMain's dispatcher asks the plug-in.
                    WSStart.CallProgID(91120, New Dictionary(Of String, Object) From {{"Akte", A}})
                    B.Warte()
                    Zeilen = B.Fenster(Of frmList)().GridRows
                End Sub)
        Finally
            For Each Datei As String In Dateien
                If File.Exists(Path.Combine(Ordner, Datei)) Then File.Delete(Path.Combine(Ordner, Datei))
            Next
            If Neu AndAlso Directory.Exists(Ordner) AndAlso Not Directory.EnumerateFileSystemEntries(Ordner).Any Then Directory.Delete(Ordner)
        End Try
        ' The & marks the access key in a menu caption.
        Assert.Equal("Histor&y", Eintraege(91120))
        Assert.Equal("Übergabeverhandlung", Eintraege(91006))
        Assert.Equal("Protokolle/Abschriften/Mitteilungen &drucken", Eintraege(71300))
        ' Each DLL must own at least one of the listed entries; Distinct and the sort make the
        ' order of loading irrelevant.
        Assert.Equal({"WorkshopGVAussen.dll", "WorkshopGVDR.dll"}, Besitzer.Distinct.OrderBy(Function(N) N).ToArray)
        ' One history entry was added to the file, so the list shows exactly one row.
        Assert.Equal(1, Zeilen)
    End Sub
End Class
