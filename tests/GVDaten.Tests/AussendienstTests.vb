''' <summary>The field-service folder of a data area (Aussendienst.CheckAussendienst, which the start calls after the logon).</summary>
<Collection("GV")>
Public Class AussendienstTests

    Public Sub New(D As Datenbereich)
    End Sub

    ''' <summary>The first start sets the folder up from DefAd; a later start reads the state from it (GKSD\ADK.SYS).</summary>
    <Fact>
    Public Sub CheckAussendienst_RichtetDenOrdnerFuerDenNaechstenStartEin()
        Allgemein.ADDir = ""
        Dim R = Dialoge.Ausfuehren(Function() As Boolean
                                       Aussendienst.CheckAussendienst()
                                       Return True
                                   End Function)
        Assert.Empty(R.Meldungen)
        Assert.True(Directory.Exists(Path.Combine(Allgemein.ADDir, Aussendienst.DIR_ADSYSTEM)))
        Assert.True(Directory.Exists(Path.Combine(Allgemein.ADDir, Aussendienst.DIR_ADRESULT)))
        Assert.Empty(Directory.GetFiles(Path.Combine(Allgemein.ADDir, Aussendienst.DIR_VORDRUCKEWIN)))
        Allgemein.ADDir = ""    ' the next start of the program
        Assert.Equal(Aussendienst.eAD.adVORHANDEN, Aussendienst.Lormeza)
    End Sub

End Class
