''' <summary>The runtime's own controls (wsRTF, wsToolbar, wsVvzYesNo), driven as the user's key or mouse does, under Xvfb.</summary>
Public Class SteuerelementeTests

    <Fact>
    Public Sub WsRTF_F3NachKuerzelAmTextanfang_SetztDenLangtextEin()
        Dim Ordner As String = Path.Combine(Path.GetTempPath(), "TabelleTest" & Guid.NewGuid.ToString("N"))
        Directory.CreateDirectory(Ordner)
        File.WriteAllText(Path.Combine(Ordner, "Tabelle.iom"), "mfg" & vbCrLf & "Mit freundlichen Gruessen" & vbCrLf)
        Try
            clsRtm.TablePath = Ordner
            Using Feld As New wsRTF
                Dim Box As ExtendedRichTextBox = Feld.Controls.OfType(Of ExtendedRichTextBox)().First
                Box.Text = "mfg"
                Box.SelectionStart = 3
                Taste(Box, Keys.F3)
                Assert.Equal("Mit freundlichen Gruessen", Box.Text)
            End Using
        Finally
            clsRtm.TablePath = String.Empty
            Directory.Delete(Ordner, True)
        End Try
    End Sub

    <Fact>
    Public Sub WsToolbar_ZahlUeberDerListe_LaesstDieAuswahlStehen()
        Using Leiste As New wsToolbar
            Leiste.CreateToolbarItem(New WSToolbarItem With {.Style = wsToolbar.eItemStyle.tbrComboBox, .ID = 7})
            Leiste.AddComboBoxItemList(7, {"50%", "75%", "100%"}, "75%")
            Leiste.SelectComboBoxItemByName(7, "150%", True, "", "%")
            Assert.Equal("75%", Leiste.GetComboBoxText(7))
        End Using
    End Sub

    <Fact>
    Public Sub WsToolbar_ZahlMitPrefix_WaehltDenNaechstenEintrag()
        Using Leiste As New wsToolbar
            Leiste.CreateToolbarItem(New WSToolbarItem With {.Style = wsToolbar.eItemStyle.tbrComboBox, .ID = 7})
            Leiste.AddComboBoxItemList(7, {"Zoom 50%", "Zoom 100%"})
            Leiste.SelectComboBoxItemByName(7, "30", True, "Zoom ", "%")
            Assert.Equal("Zoom 50%", Leiste.GetComboBoxText(7))
        End Using
    End Sub

    <Fact>
    Public Sub WsVvzYesNo_Mausklick_MeldetEinMouseDown()
        Using Frage As New wsVvzYesNo
            Dim Anzahl As Integer
            AddHandler Frage.MouseDown, Sub() Anzahl += 1
            GetType(Control).GetMethod("OnMouseDown", Reflection.BindingFlags.NonPublic Or Reflection.BindingFlags.Instance).Invoke(Frage, {New MouseEventArgs(MouseButtons.Left, 1, 5, 5, 0)})
            Assert.Equal(1, Anzahl)
        End Using
    End Sub

    ''' <summary>The key as the control's window hands it on.</summary>
    Private Shared Sub Taste(Ziel As Control, Key As Keys)
        GetType(Control).GetMethod("OnKeyDown", Reflection.BindingFlags.NonPublic Or Reflection.BindingFlags.Instance).Invoke(Ziel, {New KeyEventArgs(Key)})
    End Sub

End Class
