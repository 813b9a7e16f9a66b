''' <summary>
''' The logon with its licence check (clsLizenz.SignOn and frmLogon, as the program's start calls them),
''' answered as a user would. No licence is made here: a data area without a licence file and one whose
''' licence file AWTab.tab is garbled. The registry values the logon writes are put back afterwards.
''' </summary>
<Collection("GV")>
Public Class LizenzTests
    Private ReadOnly D As Datenbereich

    Public Sub New(D As Datenbereich)
        Me.D = D
        If WSStart.MyApplication Is Nothing Then WSStart.MyApplication = New Anwendung
    End Sub

    ''' <summary>A data area with its user master, known to the logon as a work area (registry).</summary>
    Private Function Datenbereich(Name As String) As String
        Dim Bereich As String = Path.Combine(D.Ordner, Name)
        Directory.CreateDirectory(Bereich)
        Using AW As New DatenSeq(Path.Combine(Bereich, "AWStammNeu"))
            AW(1) = "Jürgen Müßig"
        End Using
        clsRtm.RegSchreiben(clsRtm.HKeys.HKEY_CURRENT_USER, "GV\Logon", "WorkArea1", Bereich)
        Return Bereich
    End Function

    ''' <summary>
    ''' The logon as the program's start runs it: behind the splash window (WSProgramm.DoInit, then
    ''' App_Init). The program's assembly, whose version the logon shows and checks, is the test's here
    ''' (it carries GV's version): the runtime's PluginModule names it as for a start plug-in.
    ''' </summary>
    Private Shared Function Anmelden(ByRef NoData As Boolean, ByRef NoLicence As Integer) As String
        Dim Programm As Reflection.FieldInfo = GetType(Plugins.PluginModule).GetField("mProgrammAssembly", Reflection.BindingFlags.NonPublic Or Reflection.BindingFlags.Static)
        Dim Vorher As Object = Programm.GetValue(Nothing)
        Programm.SetValue(Nothing, GetType(LizenzTests).Assembly)
        Try
            Using Splash As New frmSplash
                Splash.Show()
                Return New clsLizenz().SignOn(NoData, NoLicence)
            End Using
        Finally
            Programm.SetValue(Nothing, Vorher)
        End Try
    End Function

    ''' <summary>Selects the data area in the logon window's list; True when it is listed.</summary>
    Private Shared Function Waehle(F As Form, Bereich As String) As Boolean
        Dim Liste As ComboBox = CType(F.Controls.Find("cmbDaten", True).Single, ComboBox)
        For i As Integer = 0 To Liste.Items.Count - 1
            If Liste.Items(i).ToString.Contains("[" & Bereich & "]") Then
                Liste.SelectedIndex = i
                Return True
            End If
        Next
        Return False
    End Function

    <Fact>
    Public Sub Anmeldung_VerstuemmelteLizenzWeistJedenCodeAb()
        Using Werte As New Registerwerte("GV"), Bereiche As New Registerwerte("GV\Logon")
            Dim Bereich As String = Datenbereich("Verstuemmelt")
            ' A licence file of the right size that is no licence.
            Dim Zufall As New Random(4711)
            Dim Inhalt(383) As Byte
            Zufall.NextBytes(Inhalt)
            File.WriteAllBytes(Path.Combine(Bereich, "AWTab.tab"), Inhalt)

            Dim Schritt As Integer, Gelistet As Boolean, CodeFeld As Boolean, Abgewiesen As Boolean
            Dim NoData As Boolean, NoLicence As Integer
            Dim Lauf = Dialoge.Ausfuehren(Function() Anmelden(NoData, NoLicence),
                Function(F As Form)
                    If TypeOf F Is frmSplash Then Return True
                    If TypeOf F IsNot frmLogon Then Return False
                    Dim OK As Button = CType(F, frmLogon).CommandButton(WSForm.eButtons.btnOK)
                    Select Case Schritt
                        Case 0
                            ' The user's code typed in and confirmed.
                            Gelistet = Waehle(F, Bereich)
                            Dim Code As Control = F.Controls.Find("txtCode", True).Single
                            CodeFeld = Code.Visible
                            Code.Text = "40000001"
                            OK.PerformClick()
                        Case 1
                            ' Still at the logon: the code was refused. The user gives up.
                            Abgewiesen = True
                            CType(F, frmLogon).CommandButton(WSForm.eButtons.btnSchliessen).PerformClick()
                    End Select
                    Schritt += 1
                    Return True
                End Function)
            Assert.True(Gelistet, "data area not listed")
            Assert.True(CodeFeld, "no code field")
            Assert.True(Abgewiesen, "code not refused")
            Assert.Empty(Lauf.Meldungen)
            ' No data area is opened.
            Assert.Equal("", Lauf.Ergebnis)
        End Using
    End Sub

    <Fact>
    Public Sub Anmeldung_OhneLizenzNurAlsWalterPfiffig()
        Using Werte As New Registerwerte("GV"), Bereiche As New Registerwerte("GV\Logon")
            Dim Bereich As String = Datenbereich("OhneLizenz")
            Dim CodeFeld As Boolean = True, Gelistet As Boolean
            Dim NoData As Boolean, NoLicence As Integer
            Dim Lauf = Dialoge.Ausfuehren(Function() Anmelden(NoData, NoLicence),
                Function(F As Form)
                    If TypeOf F Is frmSplash Then Return True
                    If TypeOf F IsNot frmLogon Then Return False
                    Gelistet = Waehle(F, Bereich)
                    CodeFeld = F.Controls.Find("txtCode", True).Single.Visible
                    CType(F, frmLogon).CommandButton(WSForm.eButtons.btnOK).PerformClick()
                    Return True
                End Function)
            Assert.True(Gelistet, "data area not listed")
            ' Without a licence there is no code to give: the user of the data area is not signed on,
            ' the demo user "Walter Pfiffig" is, and is told so.
            Assert.False(CodeFeld)
            Assert.Equal(Bereich, Lauf.Ergebnis)
            Assert.Equal("WALTER PFIFFIG", WSStart.AW(3))
            Assert.Equal("0000", WSStart.AW(1))
            Dim Meldung As String = Assert.Single(Lauf.Meldungen)
            Assert.Contains("keine Benutzerlizenz", Meldung)
            Assert.Contains("Walter Pfiffig", Meldung)
        End Using
    End Sub

End Class
