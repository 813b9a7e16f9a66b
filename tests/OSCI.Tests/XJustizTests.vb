' Calls two non-public parts of the XJustiz assembly by reflection and checks what they return.
' One test builds instance data and checks that the given number becomes the file number. The
' other points the program's shared paths at a temporary folder, writes a settings file there and
' sets the federal state. It then asks for recipient IDs, a code list version and the state lock
' for two message types. A locked type shows a form and waits, so that call runs on its own STA
' thread, where a timer clicks the form's button and records its caption.
Imports System.Reflection
Imports System.Threading
Imports Workshop.WSRtmNet.Declarations

''' <summary>
''' Workshop.XJustiz's XJustizAllgemein (Friend module): the recipient addresses and the federal-state lock, asked
''' in the shapes of Workshop.GVDaten's Gemeinsam.GibSafeID(eTabs) and XMeld.XMeld33's clsEGVP.CheckEGVPLandGesperrt(Typ).
''' </summary>
Public Class XJustizTests

    ''' <summary>
    ''' Finds the type by its full name in the assembly that holds clsRegistrierenKBA, then invokes
    ''' a public shared method of that name with the given arguments. Overloads sharing the name
    ''' would make GetMethod throw, and exceptions thrown inside arrive wrapped in a
    ''' TargetInvocationException.
    ''' </summary>
    Private Shared Function XJustizAllgemein(Name As String, ParamArray Args() As Object) As Object
        Return GetType(Workshop.XJustiz.clsRegistrierenKBA).Assembly.GetType("Workshop.XJustiz.XJustizAllgemein").
            GetMethod(Name, BindingFlags.Public Or BindingFlags.Static).Invoke(Nothing, Args)
    End Function

    <Fact>
    Public Sub Instanzdaten_AktenzeichenOhneAbteilung()
        ' As clsRegistrierenKBA's registration message gives them: no department, the user's number as file number.
        Dim Daten = CType(GetType(Workshop.XJustiz.clsRegistrierenKBA).Assembly.GetType("Workshop.XJustiz.XJustizCreate").
            GetMethod("CreateInstanzdaten").Invoke(Nothing, {Nothing, "4711", Nothing, Nothing, Nothing, Nothing, Nothing, Nothing, Nothing, Nothing}), TypeGDSInstanzdaten())
        Assert.NotNull(Daten(0).aktenzeichen)
        Assert.Equal("4711", Daten(0).aktenzeichen.auswahl_aktenzeichen.Item)
    End Sub

    <Fact>
    Public Sub Empfaenger_Und_LandSperre_AusDenEinstellungen()
        Dim Ordner As String = Path.Combine(Path.GetTempPath(), "XJustiz" & Guid.NewGuid.ToString("N"))
        Try
            ' The settings file below is written to RuntimeDataDir in a folder named after
            ' PROG_ID, which is why that folder is created with the same name.
            clsCommon.PROG_ID = "OSCITEST"
            clsCommon.RuntimeDataDir = Ordner
            WSStart.App_DataDir = Path.Combine(Ordner, "Daten")
            Directory.CreateDirectory(WSStart.App_DataDir)
            Directory.CreateDirectory(Path.Combine(Ordner, "OSCITEST"))
            ' Written to the current user's registry under the test program's key before anything
            ' reads the settings.
            clsRtm.RegSchreiben(clsRtm.HKeys.HKEY_CURRENT_USER, "OSCITEST", "NoInternet", "1")
            ' The settings that the homepage hands out: the recipients and, per message type, the
            ' states that have not joined (5 = eEGVPNachrichtKBA).
            File.WriteAllLines(Path.Combine(Ordner, "OSCITEST", "wssettings.ini"), {
                "[SAFEID]", "LAND4=safe-sp1-zenvg-bremen", "KBA=DE.Justiz.kba-zfzr",
                "[EGVP]", "LandGesperrt5=4,12"})
            ' With this state set, the Zenvg lookup must return the LAND4 entry and the KBA lock
            ' list 4,12 must match. Both asserted results therefore depend on this line.
            GVDaten.Allgemein.Schalter.Bundesland = eBundeslaender.BREMEN

            Assert.Equal("DE.Justiz.kba-zfzr", XJustizAllgemein("GibSafeID", Enums.eTabs.eTabKBA))
            Assert.Equal("safe-sp1-zenvg-bremen", XJustizAllgemein("GibSafeID", Enums.eTabs.eTabZenvg))
            ' The code list version is not among the settings written above.
            Assert.Equal("2.1", XJustizAllgemein("get_CodeListe_Version", Enums.eCodeliste.Sachgebiet))

            ' DRV is open for Bremen: no message.
            Assert.False(CBool(XJustizAllgemein("LandGesperrt", Enums.eEGVPNachrichtenTyp.eEGVPNachrichtDRV)))

            ' KBA is locked: LandGesperrt says so in a message, answered here as a user would.
            Dim Gesperrt As Boolean, Titel As String = Nothing, Fehler As Exception = Nothing
            ' LandGesperrt shows a form and waits for it, so it runs on a separate thread. The
            ' Windows Forms timer created on that thread ticks through the form's message loop
            ' while the form is open.
            Dim UI As New Thread(
                Sub()
                    Try
                        Dim Uhr As New Windows.Forms.Timer With {.Interval = 200}
                        AddHandler Uhr.Tick,
                            Sub()
                                ' Every 200 ms the tick looks for an open form with a button. On
                                ' the first one it stops the timer, records the form's caption and
                                ' clicks the button, so that LandGesperrt can return.
                                For Each F As Form In Application.OpenForms
                                    For Each B As Button In F.Controls.OfType(Of Button)()
                                        Uhr.Stop()
                                        Titel = F.Text
                                        B.PerformClick()
                                        Exit Sub
                                    Next
                                Next
                            End Sub
                        Uhr.Start()
                        ' Gesperrt, Titel and Fehler are locals captured by the lambda. They are
                        ' written on this thread and read only after Join.
                        Gesperrt = CBool(XJustizAllgemein("LandGesperrt", Enums.eEGVPNachrichtenTyp.eEGVPNachrichtKBA))
                        Uhr.Dispose()
                    Catch ex As Exception
                        Fehler = ex
                    End Try
                End Sub)
            ' Windows Forms needs a single-threaded apartment. IsBackground stops a hung thread
            ' from keeping the test process alive.
            UI.SetApartmentState(ApartmentState.STA)
            UI.IsBackground = True
            UI.Start()
            ' Join waits at most 60 seconds. False means the form was never answered and the call
            ' did not return.
            Assert.True(UI.Join(60000), "Die Meldung wurde nicht beantwortet.")
            Assert.Null(Fehler)
            Assert.True(Gesperrt)
            ' The caption recorded by the timer from the form it answered.
            Assert.Equal("EGVP", Titel)
        Finally
            ' Removes the whole temporary tree, settings file included.
            If Directory.Exists(Ordner) Then Directory.Delete(Ordner, True)
        End Try
    End Sub

End Class
