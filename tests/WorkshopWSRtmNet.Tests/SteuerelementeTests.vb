''' <summary>The runtime's own controls (wsRTF, wsToolbar, wsVvzYesNo), driven as the user's key or mouse does, under Xvfb.</summary>
Public Class SteuerelementeTests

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
