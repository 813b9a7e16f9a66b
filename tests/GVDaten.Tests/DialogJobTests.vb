''' <summary>
''' Jobs of the data layer that the cash book and the register searches start: the user list of the
''' user administration (clsUsers, as clsUserEdit keeps it), the statistics choice (Allgemein.ChangeStatistik)
''' and the closing of a file (Allgemein.Erledigung), each answered as a user would.
''' </summary>
<Collection("GV")>
Public Class DialogJobTests
    Private ReadOnly D As Datenbereich

    Public Sub New(D As Datenbereich)
        Me.D = D
    End Sub

    Private Shared Function NeueAkte() As DRAkte
        Return Datenbereich.NeueAkte("Jürgen Müßig", "Königsallee 12", "40212 Düsseldorf")
    End Function

    Private Shared Function Finde(Of T As Control)(F As Form, Name As String) As T
        Return CType(F.Controls.Find(Name, True).Single, T)
    End Function

    ''' <summary>
    ''' The user administration checks a new password against the list (Check), which finds the user who
    ''' has it, and saves the list when it closes: every user can still be found by the password afterwards.
    ''' </summary>
    <Fact>
    Public Sub Benutzerliste_NachDerPasswortpruefungGespeichert_BleibtGanz()
        Dim Ordner As String = Path.Combine(D.Ordner, "Benutzer")
        Directory.CreateDirectory(Ordner)
        Const Lizenz As String = "00012345"
        Using U As New clsUsers
            U.Init(Ordner, Lizenz)
            U.Add("Anna", "Sonne#2026a", ".SDK")
            U.Add("Bernd", "Mond#2026b", ".SDKZ")
            Assert.True(U.Save(Lizenz))
        End Using
        Using U As New clsUsers
            U.Init(Ordner, Lizenz)
            Assert.Equal("Anna", U.Check("Sonne#2026a").UserName)
            U.Save(Lizenz)
        End Using
        Using U As New clsUsers
            U.Init(Ordner, Lizenz)
            Assert.Equal(2, U.Count)
            Assert.Equal("Anna", U.Check("Sonne#2026a")?.UserName)
            Assert.Equal("Bernd", U.Check("Mond#2026b")?.UserName)
        End Using
    End Sub

    ''' <summary>The statistics choice: "VAK abgenommen am" with a date typed in is entered in the file with that date.</summary>
    <Fact>
    Public Sub Statistik_VAKAbgenommen_WirdMitDemEingegebenenDatumEingetragen()
        Dim Akte As DRAkte = NeueAkte()
        Akte.ArtAuftrag = "E"
        Assert.True(Akte.Schreiben())
        Dim Datum As String = clsCommon.Kalenderday(clsCommon.JulianDay(Allgemein.GVDatum) - 3)
        Dim Beantwortet As Boolean
        Dim Lauf = Ausfuehren(
            Function()
                Allgemein.ChangeStatistik(Akte)
                Return True
            End Function,
            Function(F)
                If TypeOf F IsNot frmStatistik Then Return False
                If Not Beantwortet Then
                    Beantwortet = True
                    Finde(Of RadioButton)(F, "optStatistik2").PerformClick()
                    Finde(Of Control)(F, "txtDatum1").Text = Datum
                    CType(F, WSForm).CommandButton(WSForm.eButtons.btnOK).PerformClick()
                End If
                Return True
            End Function)
        Assert.True(Beantwortet)
        Assert.Empty(Lauf.Meldungen)
        Dim Gelesen As New DRAkte
        Gelesen.Lesen(eSperren.DR2, Akte.DRNr)
        Dim Eintrag As Integer = Gelesen.HatStatistikNeu(eStatistikNeu.sVAK_abgenommen)
        Assert.True(Eintrag > 0)
        Assert.Equal(clsCommon.DateTo6(Datum), Gelesen.StatistikNeu(Eintrag).ErledigungsDatum)
    End Sub

    ''' <summary>
    ''' Closing a file from the cash book II: the dialog shows the file's notes, and the button "Zeile 1 =
    ''' Erledigt; Erl. = KB-Nr." marks it done with the booking's number; the other notes stay.
    ''' </summary>
    <Fact>
    Public Sub Erledigung_MitKBNummer_VermerkeBleibenUndErledigtWirdEingetragen()
        Dim Akte As DRAkte = NeueAkte()
        Akte.Vermerk(1) = "Ratenzahlung vereinbart"
        Akte.Vermerk(2) = "Schuldner zahlt monatlich"
        Assert.True(Akte.Schreiben())
        Dim Beantwortet As Boolean
        Dim Lauf = Ausfuehren(
            Function()
                Allgemein.Erledigung(Akte, 417)
                Return True
            End Function,
            Function(F)
                If TypeOf F IsNot frmErledigung Then Return False
                If Not Beantwortet Then
                    Beantwortet = True
                    Finde(Of Button)(F, "cmdText5").PerformClick()
                    CType(F, WSForm).CommandButton(WSForm.eButtons.btnOK).PerformClick()
                End If
                Return True
            End Function)
        Assert.True(Beantwortet)
        Assert.Empty(Lauf.Meldungen)
        Dim Gelesen As New DRAkte
        Gelesen.Lesen(eSperren.DR2, Akte.DRNr)
        Assert.Equal("Erledigt; Ratenzahlung vereinbart", Gelesen.Vermerk(1))
        Assert.Equal("Schuldner zahlt monatlich", Gelesen.Vermerk(2))
        Assert.Equal("KB-II-Nr. 417", Gelesen.Erledigung)
    End Sub

End Class
