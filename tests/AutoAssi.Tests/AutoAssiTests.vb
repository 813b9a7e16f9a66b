' Tests the wizard code against the tables of workshop.mdb. clsAssiDefinition reads a definition
' by name and AutoSubs.ShowAutoAssi shows it modally. A WinForms timer on the same thread then
' finds the open frmWSAssistent, fills it and clicks its first command so the call can return.
' ImUIThread runs such code on a fresh STA thread and rethrows any captured error on the test
' thread. The Datenbereich fixture points the shared program settings at a new temporary folder
' once per class and deletes that folder afterwards.
Imports System.Runtime.ExceptionServices

''' <summary>
''' Wizards from the tables of workshop.mdb: the definition "Seriendruck E-ZU" (Workshop.GV.Protokolle, menu 96726),
''' built by clsAssiDefinition as Workshop.GV.Protokolle builds it, shown by AutoSubs under Xvfb, filled and finished.
''' </summary>
Public Class AutoAssiTests
    Implements IClassFixture(Of Datenbereich)

    <Fact>
    Public Sub SeriendruckEZU_AusgefuelltUndFertiggestellt_GibtDieAntwortenZurueck()
        Dim Def As New clsAssiDefinition("Seriendruck E-ZU")
        Dim Subs As New AutoSubs
        Dim Titel As String = Nothing
        ImUIThread(
            Sub()
                ' Filled in and finished once the wizard is open, as a user would.
                Dim Uhr As New Windows.Forms.Timer With {.Interval = 200}
                AddHandler Uhr.Tick,
                    Sub()
                        For Each F As Form In Application.OpenForms
                            ' The wizard is a control inside its form, so each open form's
                            ' controls are searched.
                            For Each A As frmWSAssistent In F.Controls.OfType(Of frmWSAssistent)()
                                Uhr.Stop()
                                Titel = F.Text
                                A.Text(2) = "2025"
                                A.Text(3) = "3"
                                A.Text(4) = "17"
                                A.Text(6) = "1"
                                ' The test relies on this click closing the wizard; otherwise
                                ' ShowAutoAssi would not return and ImUIThread would fail after 60
                                ' s.
                                A.Command(0).PerformClick()
                                Exit Sub
                            Next
                        Next
                    End Sub
                Uhr.Start()
                Subs.ShowAutoAssi(New GoParams(New ProgItem(96726), Nothing), Def, "clsSeriendruckEZU")
                Uhr.Dispose()
            End Sub)
        Assert.Equal("Seriendruck für E-Zustellungsurkunden", Titel)
        Assert.True(Subs.Okay)
        Dim Seite As List(Of AssDataExt) = Subs.GetResult.AssiSteps(0).AssiData
        ' Skip(1) passes over element 1, the printer; element 5 is never set and is expected to
        ' come back as "0".
        Assert.Equal({"2025", "3", "17", "0", "1"}, Seite.Skip(1).Select(Function(D) D.Result))
        Assert.Equal("Jahr", Seite(1).InputFrom)
    End Sub

    <Fact>
    Public Sub SeriendruckEZU_DerDruckerLaesstDieEingabefelderFrei()
        Dim Def As New clsAssiDefinition("Seriendruck E-ZU")
        Dim Drucker As Control = Nothing, Jahrgang As Control = Nothing
        ImUIThread(
            Sub()
                Dim Uhr As New Windows.Forms.Timer With {.Interval = 200}
                AddHandler Uhr.Tick,
                    Sub()
                        For Each F As Form In Application.OpenForms
                            For Each A As frmWSAssistent In F.Controls.OfType(Of frmWSAssistent)()
                                Uhr.Stop()
                                ' The wizard's elements are named by their index: 1 the printer, 2 the year.
                                Drucker = A.Controls.Find("1", True).First
                                Jahrgang = A.Controls.Find("2", True).First
                                A.Text(3) = "3"
                                A.Text(4) = "17"
                                A.Command(0).PerformClick()
                                Exit Sub
                            Next
                        Next
                    End Sub
                Uhr.Start()
                Call New AutoSubs().ShowAutoAssi(New GoParams(New ProgItem(96726), Nothing), Def, "clsSeriendruckEZU")
                Uhr.Dispose()
            End Sub)
        ' The printer's lower edge must be at or above the year field's upper edge: Bottom 60 with
        ' Top 64 passes, Bottom 70 fails.
        Assert.True(Drucker.Bottom <= Jahrgang.Top, "Der Drucker verdeckt die Eingabefelder.")
    End Sub

    <Fact>
    Public Sub Definition_LiestAssistentSchritteUndElementeAusDenTabellen()
        ' The name is written in upper case here, unlike in the other tests, so the lookup is
        ' expected to ignore case.
        Dim Def As New clsAssiDefinition("SERIENDRUCK E-ZU")
        Assert.Equal("SeriendruckEZU", Def.RegKey)
        Assert.Equal(1, Def.AnzahlSchritte)
        Assert.Equal("clsSeriendruckEZU:PrintZUs", Def.Commands(0).Prozedur)
        With Def.AssiSteps(0)
            Assert.Equal("Auswahl", .SchrittName)
            ' Six elements numbered 1 to 6, so AssiData(n) holds Index n+1: AssiData(1) is the
            ' year field and AssiData(5) is element 6.
            Assert.Equal(6, .Elemente)
            Assert.True(.MustValidate)
            Assert.Equal({1, 2, 3, 4, 5, 6}, .AssiData.Select(Function(D) D.Index))
            Assert.Equal(assControlType.ePrinter, .AssiData(0).TypeOfControl)
            Assert.Equal(assControlType.eEditField, .AssiData(1).TypeOfControl)
            Assert.Equal(eEditfieldTypen.typZIFFERN, CType(.AssiData(1).Typ, eEditfieldTypen))
            Assert.Equal(4, .AssiData(1).Target)
            Assert.Equal(assControlType.eChkBox, .AssiData(5).TypeOfControl)
        End With
    End Sub

    <Fact>
    Public Sub UnbekannterAssistent_WirdNichtGezeigt()
        Dim Subs As New AutoSubs
        Dim Def As New clsAssiDefinition("Gibt es nicht")
        Assert.Equal(0, Def.AnzahlSchritte)
        ' With no steps the call must return without showing a window; a modal wizard here would
        ' block the test thread, which has no timer to close it.
        Subs.ShowAutoAssi(Nothing, Def, Nothing)
        Assert.False(Subs.Okay)
    End Sub

    <Fact>
    Public Sub AnkreuzFrageOhneTrenner_GibtDasElementMitDerFrage()
        ' A Yes/No element whose question names no own answers (no "|"), on a page of its own.
        WSAllgemeinCode.OpenWorkshopMDB("INSERT INTO AssiData (ID, SeiteID, [Index], TypeOfControl, Caption, AnkreuzFrage, Enabled) VALUES (9001, 9001, 1, 21, 'Zahlung', 'Zahlt der Schuldner?', 1)")
        ' clsAssiData reads the elements of page 9001, the row just inserted into the workshop.mdb
        ' of the fixture's temporary folder.
        Dim Elemente As List(Of AssDataExt) = New clsAssiData(9001, False).AssData
        Assert.Equal("Zahlt der Schuldner?", Elemente(0).Ankreuzfrage)
        Assert.Null(Elemente(0).VvzJaText)
    End Sub

    <Theory>
    <InlineData("AssiEB5", "frmEB5")>
    <InlineData("VVzKind", "VVzKind")>
    Public Sub GetFormName_EingebetteteEBAssistentenHeissenWieIhrFormular(Kennung As String, FormName As String)
        Assert.Equal(FormName, AssiCreating.GetFormName(New AssDataExt With {.EmbeddedAssi = Kennung}))
    End Sub

    <Fact>
    Public Sub ReadPopupMenu_OhneWorkshopMDB_GibtEineLeereListe()
        Dim Pfad As String = Nothing
        ' The query only finds out where workshop.mdb lives: the call fills Pfad, and its result
        ' is disposed at once so the file can be moved.
        WSAllgemeinCode.OpenWorkshopMDB("SELECT * FROM AssiContextMenus", Nothing, Nothing, Pfad).Dispose()
        Dim Mdb As String = Path.Combine(Pfad, WSStart.WORKSHOPMDB)
        Dim Menue As List(Of frmWSAssistent.tContextMenu) = Nothing
        ' The rename makes the file missing for ReadPopupMenu; Finally puts it back even if the
        ' call fails, because the other tests of this class read the same file.
        File.Move(Mdb, Mdb & ".weg")
        Try
            ImUIThread(
                Sub()
                    ' The message that the file is missing is answered with OK.
                    Dim Uhr As New Windows.Forms.Timer With {.Interval = 200}
                    AddHandler Uhr.Tick,
                        Sub()
                            For Each F As Form In Application.OpenForms
                                ' Any button of any open form is taken as the OK of the
                                ' missing-file message.
                                For Each B As Button In F.Controls.OfType(Of Button)()
                                    Uhr.Stop()
                                    B.PerformClick()
                                    Exit Sub
                                Next
                            Next
                        End Sub
                    Uhr.Start()
                    Menue = AssiCreating.ReadPopupMenu(1)
                    Uhr.Dispose()
                End Sub)
        Finally
            File.Move(Mdb & ".weg", Mdb)
        End Try
        Assert.Empty(Menue)
    End Sub

    ''' <summary>
    ''' Runs Aktion on a new thread in a single-threaded apartment, as WinForms windows need, and
    ''' waits for it. ExceptionDispatchInfo keeps the original stack trace when Throw raises the
    ''' error on the test thread; an error from Aktion itself replaces one kept from a window
    ''' message.
    ''' </summary>
    Private Shared Sub ImUIThread(Aktion As Action)
        Dim Fehler As ExceptionDispatchInfo = Nothing
        Dim UI As New Thread(
            Sub()
                ' An error inside a window message shows no dialog here: it fails the test, unless Mono's own window code raised it.
                AddHandler Application.ThreadException, Sub(s, e)
                                                            Console.WriteLine(e.Exception.ToString)
                                                            If VomProjekt(e.Exception) Then Fehler = ExceptionDispatchInfo.Capture(e.Exception)
                                                        End Sub
                Try
                    Aktion()
                Catch ex As Exception
                    Fehler = ExceptionDispatchInfo.Capture(ex)
                End Try
            End Sub)
        UI.SetApartmentState(ApartmentState.STA)
        UI.Start()
        ' If the thread still runs after 60 s, this assertion fails and the thread is left behind.
        Assert.True(UI.Join(60000), "Der Assistent hat nicht geantwortet.")
        Fehler?.Throw()
    End Sub

End Class

''' <summary>The state the program has after the logon: PROG_ID "GV", its runtime data folder (workshop.mdb) and a data area.</summary>
Public Class Datenbereich
    Implements IDisposable

    ''' <summary>
    ''' A new GUID in "N" format, 32 hex digits without hyphens, gives each fixture instance a
    ''' folder of its own.
    ''' </summary>
    Public ReadOnly Ordner As String = Path.Combine(Path.GetTempPath(), "AutoAssi" & Guid.NewGuid.ToString("N"))

    ''' <summary>
    ''' Sets shared state read by the code under test: the program ID, then the runtime and data
    ''' folders under Ordner, of which only the data folder is created here. GVDatum is set from
    ''' clsCommon.DA8 passed through JulianDay and Kalenderday.
    ''' </summary>
    Public Sub New()
        clsCommon.PROG_ID = "GV"
        clsCommon.RuntimeDataDir = Path.Combine(Ordner, "Runtime")
        WSStart.App_DataDir = Path.Combine(Ordner, "GVDat")
        Directory.CreateDirectory(WSStart.App_DataDir)
        GVDaten.Allgemein.GVDatum = clsCommon.Kalenderday(clsCommon.JulianDay(clsCommon.DA8))
    End Sub

    ''' <summary>
    ''' The database is closed first, because an open workshop.mdb would keep Directory.Delete from
    ''' removing the folder on Windows.
    ''' </summary>
    Public Sub Dispose() Implements IDisposable.Dispose
        CloseWSDB()
        If Directory.Exists(Ordner) Then Directory.Delete(Ordner, True)
    End Sub
End Class
