''' <summary>Workshop.WSOSCI: an EGVP account's mailbox folders, as the client leaves them, read through wsOSCIKonto.</summary>
Public Class PostfachTests

    <Fact>
    Public Sub Eingang_LiestNachrichtenOrdnerMitPreferencesUndXJustiz()
        ' Each run gets its own folder under the temp path, named with a fresh GUID. The Finally
        ' deletes that GUID folder with everything below it.
        Dim Konto As String = Path.Combine(Path.GetTempPath(), "OSCI" & Guid.NewGuid.ToString("N"), "postfach_mailbox_1")
        ' The message folder's name is also the key that N is looked up by below.
        Dim Nachricht As String = Path.Combine(Konto, "eingang_inbox", "1700000000000_4711")
        Try
            Directory.CreateDirectory(Path.Combine(Nachricht, "attachments"))
            ' A second inbox folder without a message.preferences file. The count of one asserted
            ' below requires that it is not listed as a message.
            Directory.CreateDirectory(Path.Combine(Konto, "eingang_inbox", "kein_nachrichtenordner"))
            File.WriteAllLines(Path.Combine(Nachricht, "message.preferences"), {
                "#Tue Nov 14 23:13:20 CET 2023", "table.date=1700000000000", "table.subject=Vollstreckungsauftrag M\u00FCller",
                "osci.subject=Basisnachricht", "table.originator=AG Bremen", "sender.userid=safe-sp1-1352354626049-011610994",
                "Aktenzeichen_Absender=12 M 34/23", "xjustiz.eigene_Nachrichten_ID=4711", "id=4711", "visited=true"})
            ' The attachment is saved where the message reads it, so that XJustizNachricht can
            ' report the type and the header's own message ID.
            Dim XJ As New nachrichtgdsbasisnachricht0005006 With {.nachrichtenkopf = New TypeGDSNachrichtenkopf With {.eigeneNachrichtenID = "4711"}}
            XJ.SaveToFile(Path.Combine(Nachricht, "attachments", "xjustiz_nachricht.xml"))

            ' The Using disposes the account before the Finally removes its folders. The import
            ' folder given as the second argument is never created here.
            Using K As New wsOSCIKonto(Konto, Path.Combine(Konto, "import"))
                With K.Postfach(wsOSCI.ePostfaecher.pfEingang)
                    ' The preference is written and then read back on the same mailbox object.
                    .Preference("name") = "Posteingang"
                    Assert.Equal("Posteingang", .Preference("name"))
                    Assert.Equal(1, .Nachrichten.Count)
                    Dim N As wsOSCINachricht = .Nachrichten("1700000000000_4711")
                    Assert.Equal("Vollstreckungsauftrag Müller", N.Betreff)
                    Assert.Equal("AG Bremen", N.Absender)
                    Assert.Equal("12 M 34/23", N.AbsenderAZ)
                    Assert.True(N.Visited)
                    ' The expected value is a UTC instant converted to local time, so the
                    ' assertion holds in whatever time zone the test runs.
                    Assert.Equal(New DateTime(2023, 11, 14, 22, 13, 20, DateTimeKind.Utc).ToLocalTime, N.Eingang)
                    Assert.Equal(wsOSCI.XJustiznachrichten.GDSBasisNachricht, N.XJustizNachricht.Typ)
                    Assert.Equal("4711", N.XJustizNachricht.Kopf.eigeneNachrichtenID)
                    ' The flag is set and read back on the same message object.
                    N.WSDeleted = True
                    Assert.True(N.WSDeleted)
                End With
            End Using
        Finally
            ' GetDirectoryName(Konto) is the GUID folder, so the whole tree made above goes with
            ' it.
            Directory.Delete(Path.GetDirectoryName(Konto), True)
        End Try
    End Sub

End Class
