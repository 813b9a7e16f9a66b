''' <summary>The clsRtm helpers that the jobs lean on most.</summary>
Public Class RtmTests

    <Fact>
    Public Sub Schluessel_ZweimalGibtDenText()
        ' Longer than the 256-byte table, with umlauts: data files hold German text.
        Dim Text As String = String.Concat(Enumerable.Repeat("Gerichtsvollzieherin Müller, Äußere Straße 5 ", 8))
        ' Schluessel must be its own inverse for a given key: the result differs from the input,
        ' and a second call with the same key gives the input back.
        Dim Verschluesselt As String = clsRtm.Schluessel(Text, 3 * 65536 + 77)
        Assert.NotEqual(Text, Verschluesselt)
        Assert.Equal(Text, clsRtm.Schluessel(Verschluesselt, 3 * 65536 + 77))
    End Sub

    <Fact>
    Public Sub MakePath_FuegtTeileZusammenUndUebergehtNothing()
        Assert.Equal(Path.Combine("Daten", "GV", "Akten.DBD"), clsRtm.MakePath("Daten", Nothing, "GV", "Akten.DBD"))
    End Sub

    <Fact>
    Public Sub GetParamFromArgs_LiestSchalterUndWert()
        Dim Arg As String = Nothing
        ' Switch names match without regard to case, so "daten" finds "/Daten:". A quoted switch
        ' yields its value with the quotes removed and its spaces kept.
        Assert.True(clsRtm.GetParamFromArgs("/IDE ""/Daten:C:\Mein Ordner\GV"" /X", "daten", Arg))
        Assert.Equal("C:\Mein Ordner\GV", Arg)
        ' A switch without a colon value returns True and sets Arg to Nothing. A switch that is
        ' not present returns False.
        Assert.True(clsRtm.GetParamFromArgs("/IDE /Daten:C:\GV", "IDE", Arg))
        Assert.Null(Arg)
        Assert.False(clsRtm.GetParamFromArgs("/IDE /Daten:C:\GV", "WS", Arg))
    End Sub

    <Fact>
    Public Sub IntVal_LiestZahlAmAnfangUndNullSonst()
        ' IntVal reads the leading digits, so "12 Stück" gives 12. It gives 0 for an empty string
        ' and for a number too large for an Integer.
        Assert.Equal(12, clsRtm.IntVal("12 Stück"))
        Assert.Equal(0, clsRtm.IntVal(""))
        Assert.Equal(0, clsRtm.IntVal("99999999999"))
    End Sub

    <Fact>
    Public Sub WSStr_WSVal_BetragHinUndZurueck()
        ' Amounts are shown with WSStr (culture's separators) and read back with WSVal.
        Assert.Equal(1234567.89, clsRtm.WSVal(clsRtm.WSStr(1234567.89, 2, True)))
    End Sub

    <Fact>
    Public Sub WSReplaceFile_NeueDateiTrittAnDieStelleDerAlten()
        ' DatenTab.SchreibDaten writes a temporary file and puts it in the table file's place.
        Dim Alt As String = Path.GetTempFileName(), Neu As String = Path.GetTempFileName()
        Try
            File.WriteAllText(Alt, "alt")
            File.WriteAllText(Neu, "neu")
            ' After the call the old path holds the new content and the new file is gone.
            ' File.Delete does not throw for a missing file, so the Finally block still works.
            Assert.True(clsRtm.WSReplaceFile(Alt, Neu, False))
            Assert.Equal("neu", File.ReadAllText(Alt))
            Assert.False(File.Exists(Neu))
        Finally
            File.Delete(Alt)
            File.Delete(Neu)
        End Try
    End Sub

    <Fact>
    Public Sub OpenWSStream_Input_FeldMitVerdoppeltenAnfuehrungszeichen()
        Dim Datei As String = Path.GetTempFileName()
        ' The first field is quoted and contains doubled quotes, the second is unquoted. Each
        ' Input call returns the next field with the doubling undone.
        File.WriteAllText(Datei, """Schulz """"Bau"""" GmbH"",Berlin" & vbCrLf)
        Try
            Using Reader As WSStreamReader = clsRtm.OpenWSStream(Datei)
                Assert.Equal("Schulz ""Bau"" GmbH", Reader.Input())
                Assert.Equal("Berlin", Reader.Input())
            End Using
        Finally
            File.Delete(Datei)
        End Try
    End Sub

    <Fact>
    Public Sub CheckIBAN_DeutscheIBANIstGueltig()
        Assert.True(New clsValidBanking().CheckIBAN("DE89370400440532013000"))
    End Sub

    <Fact>
    Public Sub JulianDay_Kalenderday_DatumHinUndZurueck()
        ' LokalDatum turns the DDMMYYYY digits into local date text. JulianDay and Kalenderday
        ' convert between that text and a day number.
        Dim Datum As String = clsCommon.LokalDatum("29022024")
        Dim Tag As Integer = clsCommon.JulianDay(Datum)
        Assert.Equal(Datum, clsCommon.Kalenderday(Tag))
        ' Day numbers count days (deadlines, fees): the leap day is followed by 1 March.
        Assert.Equal(Tag + 1, clsCommon.JulianDay(clsCommon.LokalDatum("01032024")))
    End Sub

    <Fact>
    Public Sub DayInfoCol_Add_AusgewaehlterTagBehaeltSeinenRahmen()
        ' wsCalendar marks the selected day with a black rectangle, the others with a white one.
        Dim Tage As New clsDayInfoCol
        ' Add with True marks the day as selected. Leaving out the second argument gives an
        ' unselected day.
        Assert.Equal(Drawing.Color.Black, Tage.Add("15032024", True).RectColor)
        Assert.Equal(Drawing.Color.White, Tage.Add("16032024").RectColor)
    End Sub

    <Fact>
    Public Sub SaveToFile_LoadFromFile_LiestDieAusnahmeWiederUndSonstNichts()
        Dim Datei As String = Path.GetTempFileName()
        Try
            Dim Fehler As Exception = Nothing
            Try
                Throw New InvalidOperationException("Satz fehlt", New IOException("Datei gesperrt"))
            Catch ex As Exception
                ex.Data("Akte") = "DR II 12/24"
                Fehler = ex
            End Try
            ' LoadFromFile fills its ByRef target, so Gelesen starts as Nothing and receives the
            ' exception read back, with its inner exception, Data entries and stack trace.
            Fehler.SaveToFile(Datei)
            Dim Gelesen As Exception = Nothing
            Gelesen.LoadFromFile(Datei)
            Assert.IsType(Of InvalidOperationException)(Gelesen)
            Assert.Equal("Satz fehlt", Gelesen.Message)
            Assert.Equal("Datei gesperrt", Gelesen.InnerException.Message)
            Assert.Equal("DR II 12/24", Gelesen.Data("Akte"))
            Assert.Equal(Fehler.StackTrace, Gelesen.StackTrace)
            ' LoadFromFile reads exceptions: a file holding another object gives none.
            Assert.True(clsRtm.SaveObjectToFile(New ArrayList From {"Schulz"}, Datei))
            Assert.Null(clsRtm.LoadObjectFromFile(Datei))
        Finally
            File.Delete(Datei)
        End Try
    End Sub

    <Fact>
    Public Sub Base64_LeererTextGibtLeer()
        Using Crypt As New clsWSCrypt
            ' The flags ask for output without line breaks, so "ab" encodes to exactly "YWI=".
            Assert.Equal(String.Empty, Crypt.Base64(String.Empty))
            Assert.Equal("YWI=", Crypt.Base64("ab", CryptStringFlags.CRYPT_STRING_BASE64 Or CryptStringFlags.CRYPT_STRING_NOCRLF))
        End Using
    End Sub

    <Fact>
    Public Sub FindStringinListControl_SuchtOhneAngabeDenGanzenText()
        ' clsZU840 asks so whether a typed-in person is already in the list.
        Using Liste As New ListBox
            Liste.Items.AddRange({"Meierhof", "Meier"})
            ' Given no start index or match mode, the search compares the whole item text without
            ' regard to case. So "meier" finds index 1, not the prefix match "Meierhof" at 0.
            Assert.Equal(1, clsRtm.FindStringinListControl(Liste, "meier"))
        End Using
    End Sub

    <Fact>
    Public Sub GetErrorNumber_OhneException_MeldetDenFehlerAusErr()
        ' WSErrPtnr passes Nothing when there is no exception, and reports what Err holds.
        Dim Meldung As String = Nothing, Typ As String = Nothing
        Try
            Throw New FileNotFoundException("Akte.dat fehlt")
        Catch
            ' Called with Nothing inside the Catch, while Err still holds the caught exception. A
            ' FileNotFoundException maps to 53, and Meldung and Typ receive the message and the
            ' type name.
            Assert.Equal(53, clsRtm.GetErrorNumber(Nothing, Meldung, Typ))
        End Try
        Assert.Equal("Akte.dat fehlt", Meldung)
        Assert.Equal("FileNotFoundException", Typ)
    End Sub

End Class
