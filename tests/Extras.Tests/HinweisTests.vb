''' <summary>The program's RTF notices (wizard hint pages) keep their umlauts under Mono.</summary>
<Collection("GV")>
Public Class HinweisTests
    Private ReadOnly D As Datenbereich

    Public Sub New(D As Datenbereich)
        Me.D = D
    End Sub

    <Fact>
    Public Sub Nummernanpassung_99017_ZeigtDenHinweisMitUmlauten()
        ' Filled on the UI thread inside ImUI and checked only after Join has returned. The
        ' control named "1" in the wizard is its rich text box.
        Dim Hinweis As String = Nothing
        Bedienung.ImUI(
            Sub(B)
                B.Starte(99017)
                Hinweis = Bedienung.Finde(Of ExtendedRichTextBox)(B.Fenster(Of frmWSAssistent)(), "1").Text
                B.Schliesse()
            End Sub)
        Assert.Contains("Wenn das KB-I zurückgesetzt wird, verlieren Sie sämtliche Buchungen im Kassenbuch I.", Hinweis)
        Assert.Contains("Überweisungsliste", Hinweis)
    End Sub

End Class
