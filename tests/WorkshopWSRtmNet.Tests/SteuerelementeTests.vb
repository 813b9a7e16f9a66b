''' <summary>The runtime's own controls (wsRTF, wsToolbar, wsVvzYesNo), driven as the user's key or mouse does, under Xvfb.</summary>
Public Class SteuerelementeTests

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

End Class
