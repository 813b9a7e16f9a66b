Imports System.Runtime.ExceptionServices

''' <summary>
''' wsDR, the input of a DR number, on a form under Xvfb: a number typed in is checked against the
''' register and finds its case file; a number that no case file has is refused.
''' </summary>
Public Class wsDRTests
    Implements IClassFixture(Of Datenbereich)

    <Fact>
    Public Sub DRNummer_EingegebenUndBestaetigt_FindetDieAkte()
        Dim DRNr As String = Datenbereich.NeueAkte("Stadtwerke Düsseldorf AG")
        Dim Vorhanden As Boolean, Nummer As String = Nothing, Akte As DRAkte = Nothing
        ImFormular(
            Sub(DR)
                AddHandler DR.Ready, Sub(Register, Nr, Jahr, AkteVorhanden)
                                         Vorhanden = AkteVorhanden
                                         Nummer = Nr
                                     End Sub
                ' Typed as a user does: the number without its leading zeros, then the OK button (F10).
                DR.Controls.Find("txtVonDR", True)(0).Text = CStr(CInt(Left(DRNr, 4)))
                CType(DR.Controls.Find("btnOK", True)(0), Button).PerformClick()
                Akte = DR.Akte
            End Sub)
        Assert.True(Vorhanden)
        Assert.Equal(CInt(Left(DRNr, 4)) & Right(DRNr, 2), Nummer)
        Assert.Equal(DRNr, Akte.DRNr)
        Assert.Equal("Stadtwerke Düsseldorf AG", Akte.Glaeubiger.Name1)
    End Sub

    <Fact>
    Public Sub DRNummer_OhneAkte_WirdAbgewiesen()
        Dim Letzte As Integer = Allgemein.Register.LetzteAkte(eSperren.DR2, CInt(Right(Allgemein.GVDatum, 2)))
        Dim Bereit As Boolean, Fehler As AktenFehler = AktenFehler.keinFehler
        ImFormular(
            Sub(DR)
                AddHandler DR.Ready, Sub() Bereit = True
                AddHandler DR.Fehler, Sub(F) Fehler = F
                DR.Controls.Find("txtVonDR", True)(0).Text = CStr(Letzte + 5)
                CType(DR.Controls.Find("btnOK", True)(0), Button).PerformClick()
            End Sub)
        Assert.False(Bereit)
        Assert.Equal(AktenFehler.AkteNichtVorhanden, Fehler)
    End Sub

    ''' <summary>A form with the control, shown on a UI thread of its own, and the user's actions on it.</summary>
    Friend Shared Sub ImFormular(Aktion As Action(Of wsDR))
        Dim Fehler As ExceptionDispatchInfo = Nothing
        Dim UI As New Thread(
            Sub()
                ' An error inside a window message shows no dialog here: it fails the test, unless Mono's own window code raised it.
                AddHandler Application.ThreadException, Sub(s, e)
                                                            Console.WriteLine(e.Exception.ToString)
                                                            If VomProjekt(e.Exception) Then Fehler = ExceptionDispatchInfo.Capture(e.Exception)
                                                        End Sub
                Try
                    Using F As New Form
                        Dim DR As New wsDR With {.Dock = DockStyle.Top}
                        F.Controls.Add(DR)
                        F.Show()
                        Application.DoEvents()
                        Aktion(DR)
                    End Using
                Catch ex As Exception
                    Fehler = ExceptionDispatchInfo.Capture(ex)
                End Try
            End Sub)
        UI.SetApartmentState(ApartmentState.STA)
        UI.Start()
        Assert.True(UI.Join(60000), "Das Formular hat nicht geantwortet.")
        Fehler?.Throw()
    End Sub

End Class

''' <summary>
''' The state the program has after the logon: PROG_ID "GV", a runtime data folder, a data area
''' (App_DataDir) for the registers, and the GV date.
''' </summary>
Public Class Datenbereich
    Implements IDisposable

    Public ReadOnly Ordner As String = Path.Combine(Path.GetTempPath(), "wsGVControls" & Guid.NewGuid.ToString("N"))

    Public Sub New()
        clsCommon.PROG_ID = "GV"
        clsCommon.RuntimeDataDir = Path.Combine(Ordner, "Runtime")
        WSStart.App_DataDir = Path.Combine(Ordner, "GVDat")
        Directory.CreateDirectory(Path.Combine(clsCommon.RuntimeDataDir, "GV"))
        Directory.CreateDirectory(WSStart.App_DataDir)
        Allgemein.GVDatum = clsCommon.Kalenderday(clsCommon.JulianDay(clsCommon.DA8))
    End Sub

    ''' <summary>A new case file in DR II of this year, written into the register as the program does; its DR number.</summary>
    Public Shared Function NeueAkte(Glaeubiger As String) As String
        Dim Jahr As String = Right(Allgemein.GVDatum, 2)
        Dim DRNr As String = Format(Allgemein.Register.LetzteAkte(eSperren.DR2, CInt(Jahr)) + 1, "0000") & Jahr
        Dim Akte As New DRAkte With {.Register = eSperren.DR2, .DRNr = DRNr, .AuftragsEingang = Allgemein.GVDatum}
        Akte.Glaeubiger = New clsSchuldner With {.Name1 = Glaeubiger, .PLZOrt = "40233 Düsseldorf"}
        Akte.Schuldner(1) = New clsSchuldner With {.Name1 = "Jürgen Müßig", .PLZOrt = "40212 Düsseldorf"}
        Assert.True(Akte.Schreiben())
        Return DRNr
    End Function

    Public Sub Dispose() Implements IDisposable.Dispose
        Allgemein.Register.CloseFiles()
        If Directory.Exists(Ordner) Then Directory.Delete(Ordner, True)
    End Sub
End Class
