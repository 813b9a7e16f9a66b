' Holds the program's general options and its letterhead options as two classes whose properties
' map straight to stored settings. Most properties read or write a single registry value through
' clsRtm. Rechtsbehelf is the exception: it uses a text file in the application data folder
' instead. Getters usually turn an empty, truncated or out-of-range stored value into a fixed
' default, so callers always get a usable value even before anything has been saved. A few values
' depend on others: the page-2 margins fall back to the page-1 getters, one margin default depends
' on a message setting held elsewhere in Allgemein.Options, and Kosten2013 is derived from the
' current GV date rather than stored.
Option Explicit On
Option Strict On

Imports Workshop.WSRtmNet


' ReSharper disable once CheckNamespace
''' <summary>
''' Every property reads or writes the settings store on each access; nothing is cached. Only some
''' setters raise Changed: the Rechtsbehelf, fax and calendar provider setters do not.
''' </summary>
Public Class clsOptAllgemein : Inherits WSDispose

    ''' <summary>
    ''' Stored as its number. KalenderProvider's getter accepts only 0 to 2 and maps anything else
    ''' to kalWorkshop, so a new member needs that range check widened too.
    ''' </summary>
    Public Enum eKalenderProvider
        kalKeinKalender = 0
        kalWorkshop = 1
        kalOutlook = 2
    End Enum


    ''' <summary>
    ''' Raised after the value has been written, so a handler that reads the property back sees the
    ''' new value.
    ''' </summary>
    Public Event Changed()


    ''' <summary>
    ''' Only the first line of the file is read. A multi-line value passed to the setter therefore
    ''' comes back cut to its first line.
    ''' </summary>
    Public Property Rechtsbehelf As String
        Get
            Dim res As String = String.Empty
            Dim sr As IO.StreamReader = clsRtm.OpenRead(clsRtm.MakePath(WSStart.App_DataDir, "Rechtsbehelf.txt"))
            If (sr IsNot Nothing) Then
                res = sr.ReadLine()
                sr.Close()
            End If
            ' If the file could not be opened, sr is Nothing and res stays empty. ReadLine on an
            ' empty file returns Nothing, and Len gives 0 for that. In every such case, and for a
            ' blank first line, this built-in default text is used.
            If Len(res) = 0 Then res =
                    "Gegen diese Kostenrechnung kann schriftlich oder zu Protokoll der Geschäftsstelle " &
                    "Erinnerung bei dem «Akte.SchoenAG» oder dem Gerichtsvollzieher eingelegt werden."
            Return res
        End Get
        Set(Value As String)
            ' Overwrites the whole file with the value. If OpenWrite returns Nothing, the value is
            ' silently dropped and the getter keeps returning the old text or the default.
            Dim sw As IO.StreamWriter = clsRtm.OpenWrite(clsRtm.MakePath(WSStart.App_DataDir, "Rechtsbehelf.txt"))
            If (sw IsNot Nothing) Then
                sw.WriteLine(Value)
                sw.Flush()
                sw.Close()
            End If
        End Set
    End Property
    ''' <summary>
    ''' Raw string with no default. An unset value comes back as whatever RegLesen returns for a
    ''' missing entry.
    ''' </summary>
    Public Property TextKV701 As String
        Get
            Return clsRtm.RegLesen(clsRtm.HKeys.HKEY_CURRENT_USER, clsCommon.PROG_ID, "TextKV701")
        End Get
        Set(value As String)
            clsRtm.RegSchreiben(clsRtm.HKeys.HKEY_CURRENT_USER, clsCommon.PROG_ID, "TextKV701", value)
            RaiseEvent Changed()
        End Set
    End Property


    ''' <summary>
    ''' Only the first 7 characters of the stored text are parsed by WSVal, so a longer stored
    ''' number is cut before conversion. For example, "12.345678" is read as "12.3456".
    ''' </summary>
    Public Property ZustellEntgelt As Double
        Get
            Return clsRtm.WSVal(Left(clsRtm.RegLesen(clsRtm.HKeys.HKEY_CURRENT_USER, clsCommon.PROG_ID, "Zustellentgelt"), 7))
        End Get
        Set(Value As Double)
            clsRtm.RegSchreiben(clsRtm.HKeys.HKEY_CURRENT_USER, clsCommon.PROG_ID, "Zustellentgelt", CStr(Value))
            RaiseEvent Changed()
        End Set
    End Property
    Public Property ZustellEntgeltReduziert As Double
        Get
            Return clsRtm.WSVal(Left(clsRtm.RegLesen(clsRtm.HKeys.HKEY_CURRENT_USER, clsCommon.PROG_ID, "ZustellentgeltRed"), 7))
        End Get
        Set(Value As Double)
            clsRtm.RegSchreiben(clsRtm.HKeys.HKEY_CURRENT_USER, clsCommon.PROG_ID, "ZustellentgeltRed", CStr(Value))
            RaiseEvent Changed()
        End Set
    End Property

    ''' <summary>
    ''' Kept as strings, not numbers, so leading zeros survive. Nothing here checks that Von is not
    ''' greater than Bis.
    ''' </summary>
    Public Property ZustellPLZVon As String
        Get
            Return clsRtm.RegLesen(clsRtm.HKeys.HKEY_CURRENT_USER, clsCommon.PROG_ID, "ZustellPLZVon")
        End Get
        Set(Value As String)
            clsRtm.RegSchreiben(clsRtm.HKeys.HKEY_CURRENT_USER, clsCommon.PROG_ID, "ZustellPLZVon", Value)
            RaiseEvent Changed()
        End Set
    End Property
    Public Property ZustellPLZBis As String
        Get
            Return clsRtm.RegLesen(clsRtm.HKeys.HKEY_CURRENT_USER, clsCommon.PROG_ID, "ZustellPLZBis")
        End Get
        Set(Value As String)
            clsRtm.RegSchreiben(clsRtm.HKeys.HKEY_CURRENT_USER, clsCommon.PROG_ID, "ZustellPLZBis", Value)
            RaiseEvent Changed()
        End Set
    End Property

    Public Property UseIBAN As Boolean
        Get
            Return clsRtm.BoolOption(clsCommon.PROG_ID, "UseIBAN")
        End Get
        Set(value As Boolean)
            clsRtm.BoolOption(clsCommon.PROG_ID, "UseIBAN") = value
            RaiseEvent Changed()
        End Set
    End Property
    Public Property LogoSW As Boolean
        Get
            Return clsRtm.BoolOption(clsCommon.PROG_ID, "LogoSW")
        End Get
        Set(value As Boolean)
            clsRtm.BoolOption(clsCommon.PROG_ID, "LogoSW") = value
            RaiseEvent Changed()
        End Set
    End Property

    Public Property FaxTreiber As String
        Get
            Return clsRtm.RegLesen(clsRtm.HKeys.HKEY_CURRENT_USER, clsCommon.PROG_ID, "Faxtreiber")
        End Get
        Set(value As String)
            clsRtm.RegSchreiben(clsRtm.HKeys.HKEY_CURRENT_USER, clsCommon.PROG_ID, "Faxtreiber", value)
        End Set
    End Property
    Public Property FaxIstFritz As Boolean
        Get
            Return clsRtm.BoolOption(clsCommon.PROG_ID, "FaxIstFritz")
        End Get
        Set(value As Boolean)
            clsRtm.BoolOption(clsCommon.PROG_ID, "FaxIstFritz") = value
        End Set
    End Property
    Public Property FaxIstGFI As Boolean
        Get
            Return clsRtm.BoolOption(clsCommon.PROG_ID, "FaxIstGFI")
        End Get
        Set(value As Boolean)
            clsRtm.BoolOption(clsCommon.PROG_ID, "FaxIstGFI") = value
        End Set
    End Property
    ''' <summary>
    ''' Not stored itself but derived from the two fax flags: true exactly when neither FaxIstFritz
    ''' nor FaxIstGFI is set.
    ''' </summary>
    Public Property FaxIstAndererTreiber As Boolean
        Get
            Return Not (FaxIstFritz Or FaxIstGFI)
        End Get
        Set(value As Boolean)
            ' Setting True clears both stored flags. Setting False changes nothing, so the getter
            ' keeps returning True until FaxIstFritz or FaxIstGFI is set.
            If value Then
                FaxIstFritz = False
                FaxIstGFI = False
            End If
        End Set
    End Property
    Public Property FaxAutomatisch As Boolean
        Get
            Return clsRtm.BoolOption(clsCommon.PROG_ID, "FaxAutomatisch")
        End Get
        Set(value As Boolean)
            clsRtm.BoolOption(clsCommon.PROG_ID, "FaxAutomatisch") = value
        End Set
    End Property

    ''' <summary>
    ''' Each print area keeps its own flag under its own registry key (messages here, instalment
    ''' payments below), so the two can differ.
    ''' </summary>
    Public Property ShowDruckDlgNachrichten As Boolean
        Get
            Return clsRtm.BoolOption(Allgemein.REGKEY_NACHR, "Druckerdialog")
        End Get
        Set(value As Boolean)
            clsRtm.BoolOption(Allgemein.REGKEY_NACHR, "DruckerDialog") = value
            RaiseEvent Changed()
        End Set
    End Property
    Public Property ShowDruckDlgRatenzahlung As Boolean
        Get
            Return clsRtm.BoolOption(Allgemein.REGKEY_RTZ, "Druckerdialog")
        End Get
        Set(value As Boolean)
            clsRtm.BoolOption(Allgemein.REGKEY_RTZ, "DruckerDialog") = value
            RaiseEvent Changed()
        End Set
    End Property
    ''' <summary>
    ''' Only the first 3 characters are parsed. An empty entry means nothing is stored yet and
    ''' yields kalWorkshop, not kalKeinKalender.
    ''' </summary>
    Public Property KalenderProvider As eKalenderProvider
        Get
            Dim S As String = Left(clsRtm.RegLesen(clsRtm.HKeys.HKEY_CURRENT_USER, Allgemein.REGKEY_KALENDER, "KalenderProvider"), 3)
            Dim RES As eKalenderProvider

            If (Len(S) = 0) Then
                RES = eKalenderProvider.kalWorkshop
            Else
                RES = CType(clsRtm.IntVal(S), eKalenderProvider)
                ' A stored "7" parses to 7, falls outside 0 to 2 and is returned as kalWorkshop.
                ' Text that IntVal cannot turn into a number in range ends up at kalWorkshop as
                ' well.
                If (RES < 0 OrElse RES > 2) Then RES = eKalenderProvider.kalWorkshop
            End If

            Return RES
        End Get
        Set(Value As eKalenderProvider)
            ' Written without a range check; an out-of-range value is stored as is and only
            ' corrected on the next read.
            clsRtm.RegSchreiben(clsRtm.HKeys.HKEY_CURRENT_USER, Allgemein.REGKEY_KALENDER, "KalenderProvider", CStr(Value))
        End Set
    End Property
    ''' <summary>
    ''' No default or clamp: the value is whatever IntVal makes of the first 3 stored characters.
    ''' </summary>
    Public Property KalenderTage As Integer
        Get
            Return clsRtm.IntVal(Left(clsRtm.RegLesen(clsRtm.HKeys.HKEY_CURRENT_USER, Allgemein.REGKEY_KALENDER, "KalenderTage"), 3))
        End Get
        Set(Value As Integer)
            clsRtm.RegSchreiben(clsRtm.HKeys.HKEY_CURRENT_USER, Allgemein.REGKEY_KALENDER, "KalenderTage", CStr(Value))
            RaiseEvent Changed()
        End Set
    End Property
    ''' <summary>
    ''' Stored under the desktop key. A true value means the setting named after "No" is on.
    ''' </summary>
    Public Property NoDesktopSearch As Boolean
        Get
            Return clsRtm.BoolOption(Allgemein.REGKEY_DESKTOP, "NoSearch")
        End Get
        Set(value As Boolean)
            clsRtm.BoolOption(Allgemein.REGKEY_DESKTOP, "NoSearch") = value
            RaiseEvent Changed()
        End Set
    End Property
    Public Property NoDesktopStats As Boolean
        Get
            Return clsRtm.BoolOption(Allgemein.REGKEY_DESKTOP, "NoStats")
        End Get
        Set(value As Boolean)
            clsRtm.BoolOption(Allgemein.REGKEY_DESKTOP, "NoStats") = value
            RaiseEvent Changed()
        End Set
    End Property
    Public Property NoDesktopCalendar As Boolean
        Get
            Return clsRtm.BoolOption(Allgemein.REGKEY_DESKTOP, "NoCalendar")
        End Get
        Set(value As Boolean)
            clsRtm.BoolOption(Allgemein.REGKEY_DESKTOP, "NoCalendar") = value
            RaiseEvent Changed()
        End Set
    End Property

    ''' <summary>
    ''' Accepted range is 0 to 1380, default 480 (8*60). Only 4 characters are parsed, so a stored
    ''' "2000" becomes 2000, fails the check and is returned as 480. A stored "12345" becomes 1234
    ''' and passes.
    ''' </summary>
    Public Property PrimeTimeStart As Integer
        Get
            Dim res As Integer = clsRtm.IntVal(Left(clsRtm.RegLesen(clsRtm.HKeys.HKEY_CURRENT_USER, Allgemein.REGKEY_KALENDER, "PrimeTimeStart"), 4))

            If res < 0 OrElse res > 1380 Then res = 8 * 60
            Return res
        End Get
        Set(Value As Integer)
            ' The setter applies the same check as the getter. Setting 1500 stores and reports
            ' 480, so the caller's value can be silently replaced.
            If Value < 0 OrElse Value > 1380 Then Value = 8 * 60
            clsRtm.RegSchreiben(clsRtm.HKeys.HKEY_CURRENT_USER, Allgemein.REGKEY_KALENDER, "PrimeTimeStart", CStr(Value))
            RaiseEvent Changed()
        End Set
    End Property
    ''' <summary>
    ''' Range 60 to 1440, default 1020 (17*60). It is checked independently of PrimeTimeStart, so
    ''' nothing here keeps End after Start.
    ''' </summary>
    Public Property PrimeTimeEnd As Integer
        Get
            Dim res As Integer = clsRtm.IntVal(Left(clsRtm.RegLesen(clsRtm.HKeys.HKEY_CURRENT_USER, Allgemein.REGKEY_KALENDER, "PrimeTimeEnd"), 4))

            If res < 60 OrElse res > 1440 Then res = 17 * 60
            Return res
        End Get
        Set(Value As Integer)
            If Value < 60 OrElse Value > 1440 Then Value = 17 * 60
            clsRtm.RegSchreiben(clsRtm.HKeys.HKEY_CURRENT_USER, Allgemein.REGKEY_KALENDER, "PrimeTimeEnd", CStr(Value))
            RaiseEvent Changed()
        End Set
    End Property
    ''' <summary>
    ''' Empty and out-of-range values both read as 3. For example, a stored "9" yields 3.
    ''' </summary>
    Public Property TimeLineStyle As Integer
        Get
            Dim S As String = Left(clsRtm.RegLesen(clsRtm.HKeys.HKEY_CURRENT_USER, Allgemein.REGKEY_KALENDER, "TimeLineStyle"), 4)
            Dim res As Integer

            If Len(S) = 0 Then
                res = 3
            Else
                res = clsRtm.IntVal(S)
                If res < 0 OrElse res > 3 Then res = 3
            End If
            Return res
        End Get
        Set(Value As Integer)
            ' Values outside 0 to 3 are ignored completely: nothing is written and Changed is not
            ' raised, unlike the clamping PrimeTime setters.
            If Value >= 0 AndAlso Value <= 3 Then
                clsRtm.RegSchreiben(clsRtm.HKeys.HKEY_CURRENT_USER, Allgemein.REGKEY_KALENDER, "TimeLineStyle", CStr(Value))
                RaiseEvent Changed()
            End If
        End Set
    End Property
    ''' <summary>
    ''' Stored as the signed integer from Color.ToArgb. An empty entry or text that CInt cannot
    ''' convert gives Color.Red.
    ''' </summary>
    Public Property TimeLineColor As Color
        Get
            ' 11 characters is the longest text form of a signed 32-bit integer, "-2147483648", so
            ' any value the setter writes survives the Left cut.
            Dim S As String = Left(clsRtm.RegLesen(clsRtm.HKeys.HKEY_CURRENT_USER, Allgemein.REGKEY_KALENDER, "TimeLineColor"), 11)
            Dim res As Color

            If Len(S) = 0 Then
                res = Color.Red
            Else
                Try
                    res = Color.FromArgb(CInt(S))
                Catch
                    res = Color.Red
                End Try
            End If
            Return res
        End Get
        Set(value As Color)
            clsRtm.RegSchreiben(clsRtm.HKeys.HKEY_CURRENT_USER, Allgemein.REGKEY_KALENDER, "TimeLineColor", CStr(value.ToArgb()))
            RaiseEvent Changed()
        End Set
    End Property

    ''' <summary>
    ''' Not stored: compares the Julian day number of Allgemein.GVDatum with a fixed threshold on
    ''' every access, so the result follows the current GV date.
    ''' </summary>
    Public ReadOnly Property Kosten2013 As Boolean
        Get
            Dim lVal As Integer = 2456506
            Return clsCommon.JulianDay(Allgemein.GVDatum) >= lVal
        End Get
    End Property
End Class



''' <summary>
''' Letterhead options. The margins and LastVar live under this class's own Briefkopf subkey. All
''' other properties here use the shared message key Allgemein.REGKEY_NACHR, so they share storage
''' with message settings read elsewhere under that key.
''' </summary>
Public Class clsOptBriefkopf : Inherits WSDispose

    ''' <summary>
    ''' Built once per instance from PROG_ID with the Briefkopf subkey appended.
    ''' </summary>
    Private ReadOnly REGKEY As String = clsCommon.PROG_ID & "\Briefkopf"

    ''' <summary>
    ''' A stored value of zero or less, or text WSVal cannot read, counts as unset and yields 14.42.
    ''' The same rule gives Seite1RandUnten its 26.07.
    ''' </summary>
    Public Property Seite1RandRechts As Double
        Get
            Dim res As Double = clsRtm.WSVal(clsRtm.RegLesen(clsRtm.HKeys.HKEY_CURRENT_USER, REGKEY, "RandRechts1"))

            If (res <= 0) Then res = 14.42
            Return res
        End Get
        Set(Value As Double)
            clsRtm.RegSchreiben(clsRtm.HKeys.HKEY_CURRENT_USER, REGKEY, "RandRechts1", Value)
        End Set
    End Property
    Public Property Seite1RandUnten As Double
        Get
            Dim res As Double = clsRtm.WSVal(clsRtm.RegLesen(clsRtm.HKeys.HKEY_CURRENT_USER, REGKEY, "RandUnten1"))

            If (res <= 0) Then res = 26.07
            Return res
        End Get
        Set(Value As Double)
            clsRtm.RegSchreiben(clsRtm.HKeys.HKEY_CURRENT_USER, REGKEY, "RandUnten1", Value)
        End Set
    End Property
    ''' <summary>
    ''' The default depends on another option: 15 when the header is printed on page 1 only,
    ''' otherwise 45, leaving room for the repeated header. Reading it therefore requires
    ''' Allgemein.Options to be available.
    ''' </summary>
    Public Property Seite2RandOben As Double
        Get
            Dim res As Double = clsRtm.WSVal(clsRtm.RegLesen(clsRtm.HKeys.HKEY_CURRENT_USER, REGKEY, "RandOben2"))

            If (res <= 0) Then
                If (Allgemein.Options.EinstellungenNachrichten.KopfZeileNurSeite1) Then
                    res = 15
                Else
                    res = 45
                End If
            End If
            Return res
        End Get
        Set(Value As Double)
            clsRtm.RegSchreiben(clsRtm.HKeys.HKEY_CURRENT_USER, REGKEY, "RandOben2", Value)
        End Set
    End Property
    ''' <summary>
    ''' When unset, this follows the page-1 getter, including that getter's own default. With
    ''' nothing stored at all, it returns 14.42, and it tracks later changes to RandRechts1 until a
    ''' page-2 value is saved.
    ''' </summary>
    Public Property Seite2RandRechts As Double
        Get
            Dim res As Double = clsRtm.WSVal(clsRtm.RegLesen(clsRtm.HKeys.HKEY_CURRENT_USER, REGKEY, "RandRechts2"))

            If (res <= 0) Then res = Seite1RandRechts
            Return res
        End Get
        Set(Value As Double)
            clsRtm.RegSchreiben(clsRtm.HKeys.HKEY_CURRENT_USER, REGKEY, "RandRechts2", Value)
        End Set
    End Property

    Public Property Seite2RandUnten As Double
        Get
            Dim res As Double = clsRtm.WSVal(clsRtm.RegLesen(clsRtm.HKeys.HKEY_CURRENT_USER, REGKEY, "RandUnten2"))

            If (res <= 0) Then res = Seite1RandUnten
            Return res
        End Get
        Set(Value As Double)
            clsRtm.RegSchreiben(clsRtm.HKeys.HKEY_CURRENT_USER, REGKEY, "RandUnten2", Value)
        End Set
    End Property

    ''' <summary>
    ''' The flag and the Landeswappen string below are separate values, so the string may be set
    ''' while the flag is off.
    ''' </summary>
    Public Property LandeswappenVerwenden As Boolean
        Get
            Return clsRtm.BoolOption(Allgemein.REGKEY_NACHR, "Landeswappen verwenden")
        End Get
        Set(Value As Boolean)
            clsRtm.BoolOption(Allgemein.REGKEY_NACHR, "Landeswappen verwenden") = Value
        End Set
    End Property

    Public Property Landeswappen As String
        Get
            Return clsRtm.RegLesen(clsRtm.HKeys.HKEY_CURRENT_USER, Allgemein.REGKEY_NACHR, "Landeswappen")
        End Get
        Set(Value As String)
            clsRtm.RegSchreiben(clsRtm.HKeys.HKEY_CURRENT_USER, Allgemein.REGKEY_NACHR, "Landeswappen", Value)
        End Set
    End Property

    ''' <summary>
    ''' The five SprechStd flags are numbered 1 to 5 in storage; each property's name says which
    ''' line of the consultation-hours block it makes bold.
    ''' </summary>
    Public Property SprechStdTagZeitZeile1_FettDruck As Boolean
        Get
            Return clsRtm.BoolOption(Allgemein.REGKEY_NACHR, "SprechStd1")
        End Get
        Set(Value As Boolean)
            clsRtm.BoolOption(Allgemein.REGKEY_NACHR, "SprechStd1") = Value
        End Set
    End Property
    Public Property SprechStdTagZeitZeile2_FettDruck As Boolean
        Get
            Return clsRtm.BoolOption(Allgemein.REGKEY_NACHR, "SprechStd2")
        End Get
        Set(Value As Boolean)
            clsRtm.BoolOption(Allgemein.REGKEY_NACHR, "SprechStd2") = Value
        End Set
    End Property
    Public Property SprechStdStrasse_FettDruck As Boolean
        Get
            Return clsRtm.BoolOption(Allgemein.REGKEY_NACHR, "SprechStd3")
        End Get
        Set(Value As Boolean)
            clsRtm.BoolOption(Allgemein.REGKEY_NACHR, "SprechStd3") = Value
        End Set
    End Property
    Public Property SprechStdPLZOrt_FettDruck As Boolean
        Get
            Return clsRtm.BoolOption(Allgemein.REGKEY_NACHR, "SprechStd4")
        End Get
        Set(Value As Boolean)
            clsRtm.BoolOption(Allgemein.REGKEY_NACHR, "SprechStd4") = Value
        End Set
    End Property
    Public Property SprechStdTelefon_FettDruck As Boolean
        Get
            Return clsRtm.BoolOption(Allgemein.REGKEY_NACHR, "SprechStd5")
        End Get
        Set(Value As Boolean)
            clsRtm.BoolOption(Allgemein.REGKEY_NACHR, "SprechStd5") = Value
        End Set
    End Property

    ''' <summary>
    ''' The minimum is applied only on read: anything below 15, including an unset 0, is returned as
    ''' 15. The setter stores smaller values unchanged.
    ''' </summary>
    Public Property AbstandGVAdresseOben As Integer
        Get
            Dim res As Integer = clsRtm.IntVal(clsRtm.RegLesen(clsRtm.HKeys.HKEY_CURRENT_USER, Allgemein.REGKEY_NACHR, "OffsetTop"))

            If (res < 15) Then res = 15
            Return res
        End Get
        Set(Value As Integer)
            clsRtm.RegSchreiben(clsRtm.HKeys.HKEY_CURRENT_USER, Allgemein.REGKEY_NACHR, "OffsetTop", Value)
        End Set
    End Property
    ''' <summary>
    ''' Same read-only floor as above, here 155. Storing 100 still reads back as 155.
    ''' </summary>
    Public Property AbstandGVAdresseLinks As Integer
        Get
            Dim res As Integer = clsRtm.IntVal(clsRtm.RegLesen(clsRtm.HKeys.HKEY_CURRENT_USER, Allgemein.REGKEY_NACHR, "OffsetLeft"))

            If (res < 155) Then res = 155
            Return res
        End Get
        Set(Value As Integer)
            clsRtm.RegSchreiben(clsRtm.HKeys.HKEY_CURRENT_USER, Allgemein.REGKEY_NACHR, "OffsetLeft", Value)
        End Set
    End Property

    ''' <summary>
    ''' Plain integer with no default or range check; it is stored under the Briefkopf subkey,
    ''' unlike the neighbouring flags.
    ''' </summary>
    Public Property LastVar As Integer
        Get
            Return clsRtm.IntVal(clsRtm.RegLesen(clsRtm.HKeys.HKEY_CURRENT_USER, REGKEY, "LastVar"))
        End Get
        Set(value As Integer)
            clsRtm.RegSchreiben(clsRtm.HKeys.HKEY_CURRENT_USER, REGKEY, "LastVar", value)
        End Set
    End Property

    Public Property MobilfunkNummerDrucken As Boolean
        Get
            Return clsRtm.BoolOption(Allgemein.REGKEY_NACHR, "MobilNummerDrucken")
        End Get
        Set(value As Boolean)
            clsRtm.BoolOption(Allgemein.REGKEY_NACHR, "MobilNummerDrucken") = value
        End Set
    End Property
    Public Property eMailAdresseDrucken As Boolean
        Get
            Return clsRtm.BoolOption(Allgemein.REGKEY_NACHR, "eMailAdresseDrucken")
        End Get
        Set(value As Boolean)
            clsRtm.BoolOption(Allgemein.REGKEY_NACHR, "eMailAdresseDrucken") = value
        End Set
    End Property
    Public Property InternetAdresseDrucken As Boolean
        Get
            Return clsRtm.BoolOption(Allgemein.REGKEY_NACHR, "InternetAdresseDrucken")
        End Get
        Set(value As Boolean)
            clsRtm.BoolOption(Allgemein.REGKEY_NACHR, "InternetAdresseDrucken") = value
        End Set
    End Property

    Public Property DruckeMailAnSchuldner As Boolean
        Get
            Return clsRtm.BoolOption(Allgemein.REGKEY_NACHR, "DruckeMailAnSchuldner")
        End Get
        Set(value As Boolean)
            clsRtm.BoolOption(Allgemein.REGKEY_NACHR, "DruckeMailAnSchuldner") = value
        End Set
    End Property
    Public Property HinweisHandicapVerwenden As Boolean
        Get
            Return clsRtm.BoolOption(Allgemein.REGKEY_NACHR, "HinweisHandicapVerwenden")
        End Get
        Set(value As Boolean)
            clsRtm.BoolOption(Allgemein.REGKEY_NACHR, "HinweisHandicapVerwenden") = value
        End Set
    End Property
    ''' <summary>
    ''' Text paired with HinweisHandicapVerwenden. It is stored and returned regardless of that
    ''' flag; HinweisKonto pairs with HinweisKontoVerwenden the same way.
    ''' </summary>
    Public Property HinweisHandicap As String
        Get
            Return clsRtm.RegLesen(clsRtm.HKeys.HKEY_CURRENT_USER, Allgemein.REGKEY_NACHR, "HinweisHandicap")
        End Get
        Set(value As String)
            clsRtm.RegSchreiben(clsRtm.HKeys.HKEY_CURRENT_USER, Allgemein.REGKEY_NACHR, "HinweisHandicap", value)
        End Set
    End Property

    Public Property HinweisKontoVerwenden As Boolean
        Get
            Return clsRtm.BoolOption(Allgemein.REGKEY_NACHR, "KtoHinweisVerwenden")
        End Get
        Set(value As Boolean)
            clsRtm.BoolOption(Allgemein.REGKEY_NACHR, "KtoHinweisVerwenden") = value
        End Set
    End Property
    Public Property HinweisKonto As String
        Get
            Return clsRtm.RegLesen(clsRtm.HKeys.HKEY_CURRENT_USER, Allgemein.REGKEY_NACHR, "KtoHinweis")
        End Get
        Set(value As String)
            clsRtm.RegSchreiben(clsRtm.HKeys.HKEY_CURRENT_USER, Allgemein.REGKEY_NACHR, "KtoHinweis", value)
        End Set
    End Property

    Public Property DatenschutzhinweisDrucken As Boolean
        Get
            Return clsRtm.BoolOption(Allgemein.REGKEY_NACHR, "Datenschutzhinweis")
        End Get
        Set(value As Boolean)
            clsRtm.BoolOption(Allgemein.REGKEY_NACHR, "Datenschutzhinweis") = value
        End Set
    End Property
    Public Property AmtsgerichtImKopfDrucken As Boolean
        Get
            Return clsRtm.BoolOption(Allgemein.REGKEY_NACHR, "AmtsgerichtKopf")
        End Get
        Set(Value As Boolean)
            clsRtm.BoolOption(Allgemein.REGKEY_NACHR, "AmtsgerichtKopf") = Value
        End Set
    End Property

    ''' <summary>
    ''' Handles the base class's DisposeWS event. It has nothing to release because this class keeps
    ''' no state beyond the constant key string.
    ''' </summary>
    Private Sub clsProgDaten_DisposeWS() Handles Me.DisposeWS
    End Sub
End Class
