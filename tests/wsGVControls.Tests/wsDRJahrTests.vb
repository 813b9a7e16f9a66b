''' <summary>
''' wsDR after a refused number: the year field keeps the year the user had, so the next number that
''' has a case file is found.
''' </summary>
Public Class wsDRJahrTests
    Implements IClassFixture(Of Datenbereich)

    <Fact>
    Public Sub NachAbgewiesenerNummer_FindetDieNaechsteVorhandeneAkte()
        Dim DRNr As String = Datenbereich.NeueAkte("Stadtwerke Köln GmbH")
        Dim Jahr As String = Nothing, Vorhanden As Boolean, Nummer As String = Nothing
        wsDRTests.ImFormular(
            Sub(DR)
                AddHandler DR.Ready, Sub(Register, Nr, J, AkteVorhanden)
                                         Vorhanden = AkteVorhanden
                                         Nummer = Nr
                                     End Sub
                ' A number above the last one of the year is refused ...
                DR.Controls.Find("txtVonDR", True)(0).Text = CStr(CInt(Left(DRNr, 4)) + 5)
                CType(DR.Controls.Find("btnOK", True)(0), Button).PerformClick()
                Jahr = DR.Controls.Find("txtVonJahr", True)(0).Text
                ' ... and the existing one typed next is found.
                DR.Controls.Find("txtVonDR", True)(0).Text = CStr(CInt(Left(DRNr, 4)))
                CType(DR.Controls.Find("btnOK", True)(0), Button).PerformClick()
            End Sub)
        Assert.Equal(Right(DRNr, 2), Jahr)
        Assert.True(Vorhanden)
        Assert.Equal(CInt(Left(DRNr, 4)) & Right(DRNr, 2), Nummer)
    End Sub

End Class
