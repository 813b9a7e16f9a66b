''' <summary>What the cash-book masks and wizards show and how they close: the KB-II booking, the Quotelung print options, the cash count, the payment wizard's last page and the year table.</summary>
<Collection("GV")>
Public Class MaskenTests
    ''' <summary>
    ''' Supplied by xUnit from the "GV" collection fixture, so every test in this class and in
    ''' RegelTests works on the same data area; a test's case files and bookings stay in place for
    ''' the tests that run after it.
    ''' </summary>
    Private ReadOnly D As Datenbereich

    Public Sub New(D As Datenbereich)
        Me.D = D
    End Sub

    <Fact>
    Public Sub KB2InfoDatenbank_BuchungSchliessen_92240()
        Dim Akte As DRAkte = D.NeueAkte("Bauhaus GmbH", "Otto Schliess", "Apostelnstraße 3", "50667 Köln")
        ' 61 paid in equals 21 fees plus 40 paid out, which keeps the KB-II book balanced. The
        ' booking gives the info database a record for the grid's Anzeigen to open in the mask.
        D.BucheKB2(Akte, 61, 21, 40)
        Bedienung.ImUI(
            Sub(B)
                B.Starte(92240)
                B.Befehl(B.Fenster(Of frmDatengrid)(), 2)       ' Anzeigen
                Dim Maske As frmIOM = B.Fenster(Of frmIOM)()
                ' The mask is closed directly rather than through a button. The assert below
                ' accepts either a disposed or a merely hidden form, so both ways of closing pass.
                Maske.Close()
                B.Warte()
                Assert.True(Maske.IsDisposed OrElse Not Maske.Visible)
                Assert.Empty(B.Meldungen)
            End Sub)
    End Sub

    <Fact>
    Public Sub Quotelung_Vorschau_92105()
        Dim Akte As DRAkte = D.NeueAkte("Kaufhof AG", "Vera Vorschau", "Hohe Straße 41", "50667 Köln")
        Dim Seiten As List(Of String) = Nothing
        clsRtm.RegSchreiben(clsRtm.HKeys.HKEY_CURRENT_USER, clsCommon.PROG_ID & "\Quotelung", "Duplex", "")    ' first use
        Bedienung.ImUI(
            Sub(B)
                B.Starte(92105)
                Dim F As frmQuotelung = B.Fenster(Of frmQuotelung)()
                Dim DR = B.Feld(Of wsGVControls.wsDR)(F, "wsDR")
                DR.DRNr = Akte.DRNr
                ' The number set on the control takes effect only through ReadData. B.Warte lets
                ' the form finish loading the case file before the preview is asked for.
                DR.ReadData()
                B.Warte()
                B.Befehl(F, 2)                                  ' Vorschau
                Dim A As frmWSAssistent = B.Fenster(Of frmWSAssistent)()
                Assert.Equal(Declarations.assControlType.ePrinter, A.Data(1).TypeOfControl)
                Assert.All({2, 3, 4}, Sub(i) Assert.Equal(Declarations.assControlType.eChkBox, A.Data(i).TypeOfControl))
                B.Klick(frmWSAssistent.WSButtons.ReadyButton)
                ' Seiten is filled inside the UI lambda but checked only after ImUI returns,
                ' against the six-digit form of the file's number produced by MachDRNr6st.
                Seiten = B.Vorschauseiten()
                Assert.True(B.Meldungen.Count = 0, String.Join(" / ", B.Meldungen))
            End Sub)
        Assert.Contains(Allgemein.MachDRNr6st(Akte.DRNr, True), String.Join("|", Seiten))
    End Sub

    <Fact>
    Public Sub Kassensturz_Zaehlen_92600()
        ' The switch is global. The old value is saved here and put back in the Finally block, so
        ' the tests that follow see it unchanged even when an assert fails.
        Dim BKE As Boolean = Allgemein.Schalter.AbrechnungBKE
        Allgemein.Schalter.AbrechnungBKE = True
        Try
            Bedienung.ImUI(
                Sub(B)
                    Dim Box As TextBox = Nothing, Breite As Integer
                    ' The handler is registered before Starte because frmBetrag opens only during
                    ' Rechnen. Its values are copied into Box and Breite so they can be checked
                    ' after the dialog has closed.
                    B.Dialoge("frmBetrag") =
                        Sub(C)
                            Dim Feld As Editfield = Alle(Of Editfield)(C).First      ' 500-€-Scheine
                            Feld.Text = "3"
                            ' Single requires the edit field to contain exactly one TextBox. A
                            ' second or a missing inner box fails here, inside the dialog.
                            Box = Alle(Of TextBox)(Feld).Single
                            Breite = Feld.Width
                            CType(C, WSForm).CommandButton(0).PerformClick()
                        End Sub
                    B.Starte(92600)
                    Dim F As frmIOM = B.Fenster(Of frmIOM)()
                    F.CommandButton(101).PerformClick()                             ' Rechnen
                    B.Warte(1000)
                    ' The typed count shows in the field's box, inside the field, and the sum reaches the mask.
                    Assert.Equal("3", Box.Text)
                    ' The inner box's Left and Right are in the edit field's own coordinates, so
                    ' staying inside the field means 0 ≤ Left and Right ≤ Width.
                    Assert.True(Box.Left >= 0 AndAlso Box.Right <= Breite, Box.Left & "-" & Box.Right & " / " & Breite)
                    Assert.Equal(1500.0, clsRtm.WSVal(F.IO(1).Text))
                End Sub)
        Finally
            Allgemein.Schalter.AbrechnungBKE = BKE
        End Try
    End Sub

    <Fact>
    Public Sub KorrekturJahrestabelle_WerteSichtbar_92103()
        Bedienung.ImUI(
            Sub(B)
                B.Starte(92103)
                Dim F As frmIOM = B.Fenster(Of frmIOM)()
                ' The year values stand on the page the mask shows.
                Dim Seite As TabPage = Alle(Of TabControl)(F).Single.SelectedTab
                Assert.Same(Seite, F.IO(2).Parent)
                Assert.True(F.IO(2).Visible)
            End Sub)
    End Sub
    <Fact>
    Public Sub KB2_Ueberweisung_Bankverzeichnis_92210()
        Dim Akte As DRAkte = D.NeueAkte("Ruhr Logistik AG", "Greta Anzeige", "Neumarkt 2", "50667 Köln")
        ' Offen gets one entry for each Anzeigen on the list. An entry is True if any visible form
        ' still hosts a frmIOM after the Escape handler has run.
        Dim Offen As New List(Of Boolean), Banken As Integer
        Bedienung.ImUI(
            Sub(B)
                ' The Bank button of the transfer form lists the banks of the directory. The bank's record screen closes with a real Escape key (xdotool; Xvfb has no window manager), and the list goes on working: the next Anzeigen opens it again.
                B.Dialoge("frmIOM") = Sub(M) Process.Start("xdotool", "windowfocus --sync " & M.FindForm.Handle.ToInt64 & " key Escape").WaitForExit()
                B.Dialoge("frmDatengrid") = Sub(L)
                                                Banken = CType(L, frmDatengrid).IndexObj.Count
                                                ' The second pass shows that the list still opens a
                                                ' record after the first record screen was closed,
                                                ' giving the expected {False, False}.
                                                For i As Integer = 1 To 2
                                                    B.Befehl(CType(L, frmDatengrid), 0)     ' Anzeigen
                                                    Offen.Add(Application.OpenForms.Cast(Of Form).Any(Function(H) H.Visible AndAlso H.Controls.OfType(Of frmIOM).Any))
                                                Next
                                                CType(L, frmDatengrid).PerformButtonClick(1)
                                            End Sub
                B.Dialoge("frmUeberweisung") = Sub(U)
                                                   B.Feld(Of Button)(U, "btnBank").PerformClick()
                                                   CType(U, WSForm).CommandButton(2).PerformClick()     ' nicht überweisen
                                               End Sub
                B.Starte(92210)
                Dim F As frmKB2 = B.Fenster(Of frmKB2)()
                Dim DR = B.Feld(Of wsGVControls.wsDR)(F, "wsDRNr")
                DR.DRNr = Akte.DRNr
                DR.ReadData()
                B.Warte()
                ' Thirty is both paid in and to be paid out. Banken > 0 after ImUI can pass only
                ' if the transfer form's handler ran during the booking started by Befehl(F, 0).
                B.Feld(Of Editfield)(F, "txtEingezahlt").Text = clsRtm.WSStr(30, 2)
                B.Feld(Of Editfield)(F, "txtAuszuzahlen").Text = clsRtm.WSStr(30, 2)
                B.Befehl(F, 0)
                Assert.Empty(B.Meldungen)
            End Sub)
        Assert.True(Banken > 0)
        Assert.Equal({False, False}, Offen)
    End Sub

    <Fact>
    Public Sub KB2_Ueberweisung_BankWaehlen_92210()
        Dim Akte As DRAkte = D.NeueAkte("Rhein Spedition GmbH", "Bruno Wahl", "Neumarkt 4", "50667 Köln")
        Dim Gewaehlt As New List(Of String), Steht As New List(Of String)
        Bedienung.ImUI(
            Sub(B)
                ' A typed name or BIC opens the list on that bank, the first one too; Anzeigen, a double-click or Return takes the bank the list stands on (also with no match) into BIC and Bank.
                B.Dialoge("frmUeberweisung") = Sub(U)
                                                   Dim BIC = B.Feld(Of Editfield)(U, "txtBic"), Bank = B.Feld(Of Editfield)(U, "txtBank")
                                                   ' Waehle empties whichever field it does not search
                                                   ' with, so each search uses only one text. It
                                                   ' re-registers the frmIOM and frmDatengrid handlers
                                                   ' on each call so the list handler knows that call's
                                                   ' way of choosing.
                                                   Dim Waehle = Sub(Knopf As String, Text As String, Wahl As String)
                                                                    BIC.Text = If(Knopf = "btnBIC", Text, "") : Bank.Text = If(Knopf = "btnBank", Text, "")
                                                                    B.Dialoge("frmIOM") = Sub(M) CType(M, WSFormUC).PerformButtonClick(1)     ' Schließen
                                                                    B.Dialoge("frmDatengrid") = Sub(L)
                                                                                                    B.Warte()     ' the list draws its rows
                                                                                                    Dim G = Alle(Of DataGridView)(L).First
                                                                                                    ' Records the row the list stands on before the
                                                                                                    ' choice is made: cell 4 is the BIC and cell 1 is
                                                                                                    ' the name.
                                                                                                    Steht.Add(G.CurrentRow.Cells(4).Value & " " & G.CurrentRow.Cells(1).Value)     ' BIC, Name
                                                                                                    If Wahl = "Anzeigen" Then B.Befehl(CType(L, WSFormUC), 0)
                                                                                                    ' The protected OnDoubleClick and OnKeyDown are
                                                                                                    ' called by reflection to raise the grid's own
                                                                                                    ' double-click and Enter handling without real
                                                                                                    ' input.
                                                                                                    If Wahl = "Doppelklick" Then GetType(Control).GetMethod("OnDoubleClick", Reflection.BindingFlags.NonPublic Or Reflection.BindingFlags.Instance).Invoke(G, {EventArgs.Empty})
                                                                                                    If Wahl = "Return" Then GetType(Control).GetMethod("OnKeyDown", Reflection.BindingFlags.NonPublic Or Reflection.BindingFlags.Instance).Invoke(G, {New KeyEventArgs(Keys.Enter)})
                                                                                                End Sub
                                                                    B.Feld(Of Button)(U, Knopf).PerformClick()
                                                                    Gewaehlt.Add(BIC.Text & " " & Bank.Text)
                                                                End Sub
                                                   Waehle("btnBank", "Hamburger", "Anzeigen")
                                                   Waehle("btnBIC", "DUSS", "Doppelklick")
                                                   Waehle("btnBank", "Commerzbank", "Return")
                                                   Waehle("btnBIC", "BYLADEM1001", "Anzeigen")
                                                   Waehle("btnBank", "Xyzbank", "Anzeigen")
                                                   Waehle("btnBank", "Xyzbank", "Return")
                                                   CType(U, WSForm).CommandButton(2).PerformClick()     ' nicht überweisen
                                               End Sub
                B.Starte(92210)
                Dim F As frmKB2 = B.Fenster(Of frmKB2)()
                Dim DR = B.Feld(Of wsGVControls.wsDR)(F, "wsDRNr")
                DR.DRNr = Akte.DRNr
                DR.ReadData()
                B.Warte()
                B.Feld(Of Editfield)(F, "txtEingezahlt").Text = clsRtm.WSStr(30, 2)
                B.Feld(Of Editfield)(F, "txtAuszuzahlen").Text = clsRtm.WSStr(30, 2)
                B.Befehl(F, 0)
                Assert.Empty(B.Meldungen)
            End Sub)
        ' For example, "Hamburger" typed as a bank name opens the list on HASPDEHHXXX Hamburger
        ' Sparkasse, and the BIC prefix "DUSS" opens it on the Düsseldorf savings bank.
        Assert.Equal({"HASPDEHHXXX Hamburger Sparkasse", "DUSSDEDDXXX Stadtsparkasse Düsseldorf", "COBADEFFXXX Commerzbank", "BYLADEM1001 Deutsche Kreditbank Berlin"}, Steht.Take(4))
        Assert.Equal(Steht, Gewaehlt)
    End Sub

    <Fact>
    Public Sub Zahlungsverkehr_LetzteSeite_92500()
        D.SEPAEinrichten()
        Allgemein.Ueberweisungen.Add({Nothing, "Karl Letzter", "", "Zeppelinstraße 1", "50667 Köln", "DR II 14/26", "DE02120300000000202051", "DKB", "COLSDE33XXX", Nothing, "12,00", "Auszahlung 14/26"}, True)
        Dim Seite As String = Nothing
        Bedienung.ImUI(
            Sub(B)
                B.Starte(92500)
                B.Fenster(Of frmList)().PerformButtonClick(2)   ' Ausgabe
                B.Warte(800)
                Dim A As frmWSAssistent = B.Fenster(Of frmWSAssistent)()
                ' IBAN and BIC don't fit: the file is to be made all the same.
                B.Dialoge("frmWSAssistent") = Sub(C) If C IsNot A Then Alle(Of Button)(C).First(Function(K) K.Text = "&Ja").PerformClick()
                For i As Integer = 1 To 3                       ' Konto und Speicherort, Drucker, Datei erstellen
                    B.Klick(frmWSAssistent.WSButtons.WeiterKnopf)
                Next
                B.Warte(1000)
                Seite = String.Join("|", Alle(Of Control)(A).Select(Function(C) C.Text))
                B.Klick(frmWSAssistent.WSButtons.ReadyButton)
                B.Warte(500)
            End Sub)
        Assert.Contains("SEPA_U_", Seite)                   ' the file written, though the pair was flagged
        Assert.DoesNotContain("%", Seite)
    End Sub

    ''' <summary>
    ''' Walks the control tree depth-first: each match is yielded before its children, and
    ''' descendants of non-matching controls are searched as well. C itself is never yielded, and
    ''' the walk is lazy, so First stops it early.
    ''' </summary>
    Private Shared Iterator Function Alle(Of T As Control)(C As Control) As IEnumerable(Of T)
        For Each K As Control In C.Controls
            If TypeOf K Is T Then Yield CType(K, T)
            For Each U As T In Alle(Of T)(K)
                Yield U
            Next
        Next
    End Function
End Class
