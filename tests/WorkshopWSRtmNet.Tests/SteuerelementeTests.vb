''' <summary>The runtime's own controls (wsRTF, wsToolbar, wsVvzYesNo), driven as the user's key or mouse does, under Xvfb.</summary>
Public Class SteuerelementeTests

    <Fact>
    Public Sub WsRTF_F3NachKuerzelAmTextanfang_SetztDenLangtextEin()
        ' Each run gets its own temp folder from a fresh GUID, so tests running side by side never
        ' share a table file.
        Dim Ordner As String = Path.Combine(Path.GetTempPath(), "TabelleTest" & Guid.NewGuid.ToString("N"))
        Directory.CreateDirectory(Ordner)
        ' The first line holds the short form and the second its long text; the assertion below
        ' expects "mfg" to be replaced by that second line.
        File.WriteAllText(Path.Combine(Ordner, "Tabelle.iom"), "mfg" & vbCrLf & "Mit freundlichen Gruessen" & vbCrLf)
        Try
            ' TablePath is shared state. It is reset in the Finally block before the folder is
            ' deleted, so later tests never look in a folder that no longer exists.
            clsRtm.TablePath = Ordner
            Using Feld As New wsRTF
                ' wsRTF holds an ExtendedRichTextBox. The key goes to that inner box, because that
                ' is where the typed text lives.
                Dim Box As ExtendedRichTextBox = Feld.Controls.OfType(Of ExtendedRichTextBox)().First
                Box.Text = "mfg"
                ' The caret sits right after the three letters, at the end of the short form at
                ' the start of the text.
                Box.SelectionStart = 3
                ' Taste calls OnKeyDown directly, so the test needs neither focus nor a message
                ' loop.
                Taste(Box, Keys.F3)
                Assert.Equal("Mit freundlichen Gruessen", Box.Text)
            End Using
        Finally
            clsRtm.TablePath = String.Empty
            Directory.Delete(Ordner, True)
        End Try
    End Sub

    <Fact>
    Public Sub WsRTF_StrgUmschaltFUeberZweiSchriften_LaeuftOhneFehler()
        Dim Fehler As Exception = Nothing
        ' An exception thrown inside a window message goes to Application.ThreadException and not
        ' to the test. The handler keeps it so the assertion at the end can see it.
        Dim Melden As New Threading.ThreadExceptionEventHandler(Sub(s, e) Fehler = e.Exception)
        AddHandler Application.ThreadException, Melden
        Try
            Using F As New Form, Feld As New wsRTF With {.Dock = DockStyle.Fill}
                F.Controls.Add(Feld)
                F.Show()
                Dim Box As ExtendedRichTextBox = Feld.Controls.OfType(Of ExtendedRichTextBox)().First
                Box.Rtf = "{\rtf1{\fonttbl{\f0 Arial;}{\f1 Courier New;}}\f0 Guten \f1 Tag}"
                ' In "Guten Tag", start 2 and length 7 cover indices 2 to 8. The selection begins
                ' in Arial, where "Guten " ends at index 5, and runs into Courier New.
                Box.Select(2, 7)
                Box.Focus()
                ' Bold for "ten Tag" in two fonts, with the real keys (xdotool; Xvfb has no window manager).
                Process.Start("xdotool", "windowfocus --sync " & F.Handle.ToInt64 & " key ctrl+shift+f").WaitForExit()
                ' The loop pumps messages for two seconds so the keys sent from outside are
                ' handled on this thread; any handler error arrives during DoEvents.
                Dim Ende As Date = Now.AddSeconds(2)
                Do While Now < Ende
                    Application.DoEvents()
                    Threading.Thread.Sleep(10)
                Loop
            End Using
        Finally
            ' The handler is removed even when the test fails, so it cannot catch errors from
            ' later tests.
            RemoveHandler Application.ThreadException, Melden
        End Try
        Assert.Null(Fehler)
    End Sub

    <Fact>
    Public Sub WsToolbar_ZahlUeberDerListe_LaesstDieAuswahlStehen()
        Using Leiste As New wsToolbar
            Leiste.CreateToolbarItem(New WSToolbarItem With {.Style = wsToolbar.eItemStyle.tbrComboBox, .ID = 7})
            Leiste.AddComboBoxItemList(7, {"50%", "75%", "100%"}, "75%")
            ' "150%" is larger than every list entry. The assertion expects the preselected "75%"
            ' to stay.
            Leiste.SelectComboBoxItemByName(7, "150%", True, "", "%")
            Assert.Equal("75%", Leiste.GetComboBoxText(7))
        End Using
    End Sub

    <Fact>
    Public Sub WsToolbar_ZahlMitPrefix_WaehltDenNaechstenEintrag()
        Using Leiste As New wsToolbar
            Leiste.CreateToolbarItem(New WSToolbarItem With {.Style = wsToolbar.eItemStyle.tbrComboBox, .ID = 7})
            Leiste.AddComboBoxItemList(7, {"Zoom 50%", "Zoom 100%"})
            ' The prefix "Zoom " and suffix "%" let the number 30 be compared with the entries.
            ' The assertion expects the closest entry, "Zoom 50%".
            Leiste.SelectComboBoxItemByName(7, "30", True, "Zoom ", "%")
            Assert.Equal("Zoom 50%", Leiste.GetComboBoxText(7))
        End Using
    End Sub

    <Fact>
    Public Sub WsGrid_AlleLoeschenInEinerSchreibgeschuetztenDatenbank_MarkiertKeineZeile()
        Dim Ordner As String = Path.Combine(Path.GetTempPath(), "GridTest" & Guid.NewGuid.ToString("N"))
        Dim DBName As String = Path.Combine(Ordner, "Orte")
        Dim Felder() As WSIO = Nothing, AnzahlDS As Integer, Index As String = Nothing
        ' The mask uses the same layout as in WSDBTests: a name with its field count, one line per
        ' field, then two closing lines.
        CreateIO(String.Join(vbCrLf, "Orte,2", "0,1,1,5,1,""PLZ@@7PLZ""", "0,2,1,30,1,""Ort@@7ORT""", "1,100,1", "1,2,0"), Felder, AnzahlDS, Index)
        Assert.True(clsRtm.DB_Create(DBName, Felder, AnzahlDS, Index))
        Dim DB As clsWSDB = clsRtm.OpenWSDB(DBName)
        For Each Satz As String() In {({"53111", "Bonn"}), ({"50667", "Köln"})}
            Dim Rec As clsWSRecord = DB.Add()
            Rec.Fields(1) = Satz(0)
            Rec.Fields(2) = Satz(1)
            Rec.Update()
        Next
        ' Disposing writes the records before the database is opened again read-only.
        DB.Dispose()
        ' Opened read-only, as clsPlzOrt opens the places for its choice; the user clicks the row header label and says Yes.
        DB = clsRtm.OpenWSDB(DBName, True)
        Try
            Using F As New Form, G As New wsGrid With {.Dock = DockStyle.Fill, .Font = New Drawing.Font("DejaVu Sans", 10)}
                F.Controls.Add(G)
                F.Show()
                G.Init(DB.Records.Index(1))
                ' The click at 106 shows a modal question that blocks the call. The timer's ticks
                ' still run inside that modal loop, and every 200 ms they look for a form with a
                ' "Yes" button and click it.
                Dim Uhr As New Windows.Forms.Timer With {.Interval = 200}
                AddHandler Uhr.Tick,
                    Sub()
                        For Each Frage As Form In Application.OpenForms
                            For Each B As Button In Frage.Controls.OfType(Of Button)().Where(Function(K) K.Text = "Yes")
                                Uhr.Stop()
                                B.PerformClick()
                                Exit Sub
                            Next
                        Next
                    End Sub
                Uhr.Start()
                ' OnClick is protected, so it is called by reflection on the row-header label,
                ' found by its name anywhere below the grid.
                GetType(Control).GetMethod("OnClick", Reflection.BindingFlags.NonPublic Or Reflection.BindingFlags.Instance).Invoke(G.Controls.Find("lblRowHeader", True).First, {EventArgs.Empty})
                Uhr.Dispose()
                Application.DoEvents()
                ' After "delete all" on a read-only database, no row header may carry a mark.
                Assert.All(G.Controls.OfType(Of DataGridView)().First.Rows.Cast(Of DataGridViewRow), Sub(Zeile) Assert.Null(Zeile.HeaderCell.Value))
            End Using
        Finally
            DB.Dispose()
            Directory.Delete(Ordner, True)
        End Try
    End Sub

    <Fact>
    Public Sub WsVvzYesNo_Mausklick_MeldetEinMouseDown()
        Using Frage As New wsVvzYesNo
            Dim Anzahl As Integer
            AddHandler Frage.MouseDown, Sub() Anzahl += 1
            ' OnMouseDown is called directly. The count must be exactly 1, so an event raised
            ' twice would fail the test.
            GetType(Control).GetMethod("OnMouseDown", Reflection.BindingFlags.NonPublic Or Reflection.BindingFlags.Instance).Invoke(Frage, {New MouseEventArgs(MouseButtons.Left, 1, 5, 5, 0)})
            Assert.Equal(1, Anzahl)
        End Using
    End Sub

    ''' <summary>The key as the control's window hands it on.</summary>
    Private Shared Sub Taste(Ziel As Control, Key As Keys)
        ' OnKeyDown is protected on Control and can only be reached by reflection.
        GetType(Control).GetMethod("OnKeyDown", Reflection.BindingFlags.NonPublic Or Reflection.BindingFlags.Instance).Invoke(Ziel, {New KeyEventArgs(Key)})
    End Sub

End Class
