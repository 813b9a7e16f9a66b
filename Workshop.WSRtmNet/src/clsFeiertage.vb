' Computes the German holidays and named days listed in the constructor, the start of each season,
' full and new moon days, and zodiac signs, and adds clsKette, a small holder for a chain field of
' a database record. The constructor parses each rule once into parallel tables. Fixed dates are
' stored as DDMM numbers. Easter-, Advent- and rule-based dates are recomputed by MachFeierTage
' whenever a different year is requested, so the holiday and moon queries call it first.
' IstFeierTag reads that table and in turn drives NextWorkday and AddBankWorkDays. Moon phases are
' derived per month from a reference full moon and cached until the month changes.
Imports System.Math
Imports System.Globalization
Imports Workshop.WSRtmNet.clsRtm
Imports Workshop.WSRtmNet.clsCommon

<System.Runtime.InteropServices.ComVisible(False)> _
Public Class clsFeiertage
    '= Feiertage, Mond_Phasen, Tierkreiszeichen
    Private Const MAXFEIERTAG As Integer = 62
    ''' <summary>
    ''' Mean length of a lunar cycle in days, used both to reduce the reference full moon and to
    ''' step half a cycle from one phase to the next.
    ''' </summary>
    Private Const MONDUMLAUFSYN As Double = 29.53058868
    ''' <summary>
    ''' Observer position and conditions, public so callers can override the defaults set in the
    ''' constructor.
    ''' </summary>
    Public MyLongitude As Double
    Public MyLatitude As Double
    Public MyHeightInMeter As Double
    Public MyPressure As Double
    Public MyTemperature As Double
    ''' <summary>
    ''' Set once in the constructor to the index before the "*" marker (61 with the current table);
    ''' every loop over the rule tables stops here.
    ''' </summary>
    Private ReadOnly mnFeiertage As Integer 'Anzahl Definierte Feiertage
    ''' <summary>
    ''' Reference full moon as a day number, reduced in the constructor to its remainder within one
    ''' cycle.
    ''' </summary>
    Private ReadOnly mdVollMond As Double   'Referenzdatum Vollmond
    ''' <summary>
    ''' Year whose movable dates currently sit in column 0 of mFeiertag; starts at 0.
    ''' </summary>
    Private mLastYear As Integer
    ''' <summary>
    ''' 1 when the first phase stored for the cached month is a full moon, 0 when it is a new moon;
    ''' read by MondPhase.
    ''' </summary>
    Private mVollmond As Integer
    Private mFeiertagName() As String
    ''' <summary>
    ''' Per rule: column 0 the date as a DDMM number (6 January is 601), column 1 the kind (0 named
    ''' day only, 1 nationwide, 2 only in listed states), columns 2 and 3 the first and last year
    ''' the rule applies.
    ''' </summary>
    Private mFeiertag(,) As Integer
    ''' <summary>
    ''' Concatenated two-digit state numbers per rule, matched in IstFeierTag against
    ''' clsCommon.Bundesland.
    ''' </summary>
    Private mLaender() As String
    ''' <summary>
    ''' Holds the full rule text until the constructor parses it, then only the date code: either
    ''' numeric DDMM, or a letter (O, A, M, E, S, W, X, J) followed by an optional day offset.
    ''' </summary>
    Private ReadOnly mDefFeiertage(MAXFEIERTAG) As String
    Private ReadOnly mTierkreiszeichen(11) As String
    Private ReadOnly mMondstatus(2) As String
    ''' <summary>
    ''' Days of the cached month, counted from 1 and rounded, on which three successive half-cycle
    ''' phases fall; the later ones can lie past the month end.
    ''' </summary>
    Private ReadOnly mMondPhase(2) As Integer

    Private Structure tCoor
        Dim Longitude As Double
        Dim Latitude As Double
        Dim Ra As Double
        Dim Dec As Double
        Dim RaGeocentric As Double
        Dim DecGeoCentric As Double
        Dim AZ As Double
        Dim Alt As Double
        Dim X As Double
        Dim Y As Double
        Dim Z As Double
        Dim Radius As Double
        Dim Diameter As Double
        Dim Distance As Double
        Dim DistanceTopocentric As Double
        Dim DecTopocentric As Double
        Dim RaTopocentric As Double
        Dim AnomalyMean As Double
        Dim Parallax As Double
        Dim OrbitLon As Double
        Dim MoonAge As Double
        Dim Phase As Double
        Dim MoonPhaseNr As RiseSet.eMoonPhase
        Dim SignNr As Long
        Dim Sign As String
    End Structure
    <System.Runtime.InteropServices.ComVisible(False)> _
    Public Enum eJahreszeit
        Fruehling
        Sommer
        Herbst
        Winter
    End Enum
    <System.Runtime.InteropServices.ComVisible(False)> _
    Public Enum eMondPhasen
        NullMond
        NeuMond
        Vollmond
    End Enum
    ''' <summary>
    ''' Fills the rule, zodiac and moon name tables, then parses each rule of the form Name|date
    ''' code|kind|from year|to year[|states] into the parallel arrays and sets default observer
    ''' values.
    ''' </summary>
    Sub New()
        mDefFeiertage(1) = "Dreikönige|601|2|801|32000|010215"
        mDefFeiertage(2) = "Valentinstag|1402|0|269|32000"
        mDefFeiertage(3) = "Rosenmontag|O-48|0|325|2199"
        mDefFeiertage(4) = "Fastnacht|O-47|0|325|2199"
        mDefFeiertage(5) = "Aschermittwoch|O-46|0|325|2199"
        mDefFeiertage(6) = "Palmsonntag|O-7|0|325|2199"
        mDefFeiertage(7) = "Gründonnerstag|O-3|0|325|2199"
        mDefFeiertage(8) = "Karfreitag|O-2|1|325|2199"
        mDefFeiertage(9) = "Karsamstag|O-1|0|325|2199"
        mDefFeiertage(10) = "Ostersonntag|O|1|325|2199"
        mDefFeiertage(11) = "Ostermontag|O+1|1|325|2199"
        mDefFeiertage(12) = "Weißer Sonntag|O+7|0|325|2199"
        mDefFeiertage(13) = "Maifeier|105|1|1933|32000"
        mDefFeiertage(14) = "Europatag|505|0|1950|32000"
        mDefFeiertage(15) = "Muttertag|M|0|1933|32000"
        mDefFeiertage(16) = "Himmelfahrt|O+39|1|301|2199"
        mDefFeiertage(17) = "Pfingstsonntag|O+49|1|0|2199"
        mDefFeiertage(18) = "Pfingstmontag|O+50|1|0|2199"
        mDefFeiertage(19) = "Fronleichnam|O+60|2|1264|2199|010206080910"
        mDefFeiertage(20) = "Tag der deutschen Einheit|1706|1|1964|1990"
        mDefFeiertage(21) = "Mariä Himmelfahrt|1508|2|601|32000|0210"
        mDefFeiertage(22) = "Tag der deutschen Einheit|0310|1|1990|32000"
        mDefFeiertage(23) = "Erntedank|E|0|1934|32000"
        mDefFeiertage(24) = "Weltspartag|3010|0|1950|32000"
        mDefFeiertage(25) = "Reformationstag|3110|2|1517|32000|1213141516"
        mDefFeiertage(26) = "Allerheiligen|111|2|835|32000|0102080910"
        mDefFeiertage(27) = "Allerseelen|211|0|998|32000"
        mDefFeiertage(28) = "Maueröffnung|911|0|1989|32000"
        mDefFeiertage(29) = "Martinstag|1111|0|397|32000"
        mDefFeiertage(30) = "Volkstrauertag|A-14|0|1952|32000"
        mDefFeiertage(31) = "Buß- und Bettag|A-11|1|1893|1994"
        mDefFeiertage(32) = "Buß- und Bettag|A-11|2|1995|32000|14"
        mDefFeiertage(33) = "Totensonntag|A-7|0|0|32000"
        mDefFeiertage(34) = "1. Advent|A|1|524|32000"
        mDefFeiertage(35) = "2. Advent|A+7|1|524|32000"
        mDefFeiertage(36) = "3. Advent|A+14|1|524|32000"
        mDefFeiertage(37) = "4. Advent|A+21|1|524|32000"
        mDefFeiertage(38) = "Nikolaus|612|0|301|32000"
        mDefFeiertage(39) = "Heiligabend|2412|0|301|32000"
        mDefFeiertage(40) = "1. Weihnachtstag|2512|1|301|32000"
        mDefFeiertage(41) = "2. Weihnachtstag|2612|1|301|32000"
        mDefFeiertage(42) = "Silvester|3112|0|-32000|32000"
        mDefFeiertage(43) = "Frühlingsanfang|J0|0|0|32000"
        mDefFeiertage(44) = "Sommeranfang|J1|0|0|32000"
        mDefFeiertage(45) = "Herbstanfang|J2|0|0|32000"
        mDefFeiertage(46) = "Winteranfang|J3|0|0|32000"
        mDefFeiertage(47) = "Beginn Sommerzeit|S|0|1981|32000"
        mDefFeiertage(48) = "Ende Sommerzeit|W|0|1980|1995"
        mDefFeiertage(49) = "Ende Sommerzeit|X|0|1996|2021"
        mDefFeiertage(50) = "Neujahr|101|1|1582| 32000"
        mDefFeiertage(51) = "Neujahr|2503|1|-32000|1581"
        mDefFeiertage(52) = "meteorologischer Frühlingsanfang|103|0|0|32000"
        mDefFeiertage(53) = "meteorologischer Sommeranfang|106|0|0|32000"
        mDefFeiertage(54) = "meteorologischer Herbstanfang|109|0|0|32000"
        mDefFeiertage(55) = "meteorologischer Winteranfang|112|0|0|32000"
        mDefFeiertage(56) = "Friedensfest|808|2|1650|32000|02"
        mDefFeiertage(57) = "Reformationstag|3110|1|2017|2017" 'Freier Tag
        mDefFeiertage(58) = "Reformationstag|3110|2|2018|32000|040507111213141516"
        mDefFeiertage(59) = "internationaler Frauentag|0803|2|2019|32000|03"
        mDefFeiertage(60) = "Weltkindertag|2009|2|2019|32000|16"
        mDefFeiertage(61) = "75 Jahre Befreiung|0805|2|2020|2020|03" 'Freier Tag
        mDefFeiertage(MAXFEIERTAG) = "*" 'Ende erreicht

        mTierkreiszeichen(0) = "Widder"
        mTierkreiszeichen(1) = "Stier"
        mTierkreiszeichen(2) = "Zwillinge"
        mTierkreiszeichen(3) = "Krebs"
        mTierkreiszeichen(4) = "Löwe"
        mTierkreiszeichen(5) = "Jungfrau"
        mTierkreiszeichen(6) = "Waage"
        mTierkreiszeichen(7) = "Skorpion"
        mTierkreiszeichen(8) = "Schütze"
        mTierkreiszeichen(9) = "Steinbock"
        mTierkreiszeichen(10) = "Wassermann"
        mTierkreiszeichen(11) = "Fische"

        mMondstatus(0) = Nothing 'Es gibt keine 0
        mMondstatus(1) = "Neumond"
        mMondstatus(2) = "Vollmond"

        ' Only the remainder below one cycle is kept, which is all MachMondPhasen needs because it
        ' reduces day numbers by the same period.
        mdVollMond = 2447696.83125
        mdVollMond -= Int(mdVollMond / MONDUMLAUFSYN) * MONDUMLAUFSYN

        Dim n As Integer
        ReDim mFeiertag(MAXFEIERTAG, 3)
        ReDim mFeiertagName(MAXFEIERTAG)
        ReDim mLaender(MAXFEIERTAG)
        ' Rules are 1-based, so index 0 of every table stays unused; parsing stops at the first
        ' "*" entry.
        For n = 1 To MAXFEIERTAG
            Dim Werte() As String = Split(mDefFeiertage(n), "|")
            If Werte(0) = "*" Then
                mnFeiertage = n - 1
                Exit For
            End If
            mFeiertagName(n) = Werte(0)
            ' Val reads the leading digits: "601" gives 601 and "0310" gives 310, while a letter
            ' code such as "O-48" gives 0, which MachFeierTage treats as movable.
            mFeiertag(n, 0) = Val(Werte(1))
            mFeiertag(n, 1) = Val(Werte(2))
            mFeiertag(n, 2) = Val(Werte(3))
            mFeiertag(n, 3) = Val(Werte(4))
            ' From here on, mDefFeiertage keeps only the date code, which MachFeierTage and
            ' FeierTage read.
            mDefFeiertage(n) = Werte(1)
            ' The state list is optional; without a sixth part mLaender stays Nothing, and Len
            ' then gives 0 in IstFeierTag.
            If UBound(Werte) > 4 Then mLaender(n) = Werte(5)
        Next
        MyLongitude = 6.1384659
        MyLatitude = 51.8129653
        MyHeightInMeter = 12
        MyPressure = 1015
        MyTemperature = 10
    End Sub
    ''' <summary>
    ''' This is the default property, so Me(Datum) in MachFeierTage calls it; it returns the first
    ''' Advent of the year in Datum, going back from 24 December by 22 days plus that day's weekday
    ''' number.
    ''' </summary>
    Default Public ReadOnly Property Advent(Datum As String) As String
        Get
            Dim Tag As String
            Dim Num As Integer
            Dim Jahr As Integer

            CToD(Datum, 0, 0, Jahr)
            Tag = DToC(24, 12, Jahr)
            Num = DayOfWeek(Tag)
            ' Weekday number 0 on 24 December gives 2 December. Number 6 is turned into -1, giving
            ' 3 December, which makes 24 December itself the A+21 date.
            If Num = 6 Then Num = -1
            Advent = AddDayC(Tag, -22 - Num)
        End Get
    End Property
    ''' <summary>
    ''' Recomputes column 0 of mFeiertag for every rule with a non-numeric date code, but only when
    ''' the year differs from mLastYear; fixed DDMM dates are never touched.
    ''' </summary>
    Private Sub MachFeierTage(Datum As String)
        Dim Jahr As Integer
        Dim Tag As String
        Dim Tg As String
        Dim Ostern As String
        Dim Num As Integer
        Dim n As Integer
        Dim Sommerzeit As DaylightTime

        CToD(Datum, 0, 0, Jahr)
        ' Daylight saving start and end come from the time zone of the machine running the code,
        ' so the S and X dates follow its local rules.
        Sommerzeit = System.TimeZone.CurrentTimeZone.GetDaylightChanges(Jahr)
        If Jahr <> mLastYear Then
            Ostern = Me.Ostern(Datum)
            Tg = Me(Datum)
            For n = 1 To mnFeiertage
                Tag = mDefFeiertage(n)
                ' For a letter code Val gives 0, and the digits after the letter become the
                ' offset: "O+39" gives 39 and "A-11" gives -11.
                If Val(Tag) = 0 Then
                    Num = Val(Mid(Tag, 2))
                    Select Case Left(Tag, 1)
                        Case "O"
                            Tag = Ostern
                        Case "A"
                            Tag = Tg
                        Case "M"
                            Tag = DToC(1, 5, Jahr)
                            ' 6 - DayOfWeek is the distance to the next day numbered 6 (0 if 1 May
                            ' is one); adding 7 reaches the second such day.
                            Num = 6 - DayOfWeek(Tag) + 7
                            ' If that day falls on Easter + 49, the Pfingstsonntag offset, it
                            ' moves one week later.
                            If JulianDay(Tag) + Num = JulianDay(Ostern) + 49 Then Num += 7
                        Case "E"
                            Tag = DToC(29, 9, Jahr)
                            ' Gives the first day numbered 6 on or after 29 September.
                            Num = 6 - DayOfWeek(Tag)
                        Case "S" 'Umstellung auf Sommerzeit
                            Tag = Sommerzeit.Start.ToString("d")
                            Num = 0
                        Case "W" 'Umstellung auf Winterzeit 1980 - 1995
                            Tag = DToC(1, 10, Jahr)
                            ' Goes back from 1 October by its weekday number plus one, landing on
                            ' the last day numbered 6 in September; number 0 gives 30 September.
                            Num = -DayOfWeek(Tag) - 1
                        Case "X" 'Umstellung auf Winterzeit 1996 - ?
                            Tag = Sommerzeit.End.ToString("d")
                            Num = 0
                        Case "J"
                            ' Here Num holds the season digit of "J0" to "J3", passed as
                            ' eJahreszeit; the offset is then reset because the computed day is
                            ' already final.
                            Tag = Kalenderday(Jahreszeitbeginn(Jahr, Num))
                            Num = 0
                    End Select
                    ' The first four characters of the normalised date are stored as a DDMM
                    ' number, the same form the fixed dates use.
                    mFeiertag(n, 0) = Val(Left(NormDatum(AddDayC(Tag, Num)), 4))
                End If
            Next
        End If
        ' Set even when nothing was recomputed, so the cache is keyed on the year alone.
        mLastYear = Jahr
    End Sub
    ''' <summary>
    ''' Calls NextWorkday with a step of 1 Tage times, so weekends and holidays are skipped at each
    ''' step; a Tage of 0 or less returns Datum unchanged.
    ''' </summary>
    Public Function AddBankWorkDays(Datum As String, Tage As Integer) As String
        Dim Wert As String = String.Empty
        Dim n As Integer

        AddBankWorkDays = Datum
        For n = 1 To Tage
            Wert = NextWorkday(AddBankWorkDays, 1)
            AddBankWorkDays = Wert
        Next n
    End Function
    ''' <summary>
    ''' Returns the names of rules of any kind whose DDMM and year range match the date; element 0
    ''' stays empty, so an array of length 1 means no match.
    ''' </summary>
    Public ReadOnly Property TagNamen(Datum As String) As String()
        Get
            Dim Tage() As String
            Dim m As Integer
            Dim i As Integer
            Dim Jahr As Integer
            Dim WTag As Integer

            MachFeierTage(Datum)
            ' Jahr takes the first four characters of DateTo6 and is compared with the DDMM
            ' column, while WTag, the rest, is compared with the year range.
            Jahr = Val(Left(DateTo6(Datum), 4))
            WTag = Val(Mid(DateTo6(Datum), 5))
            ReDim Tage(0)
            For i = 1 To mnFeiertage
                If WTag >= mFeiertag(i, 2) And WTag <= mFeiertag(i, 3) Then
                    If mFeiertag(i, 0) = Jahr Then
                        m += 1
                        ReDim Preserve Tage(m)
                        Tage(m) = mFeiertagName(i)
                    End If
                End If
            Next
            TagNamen = Tage
        End Get
    End Property
    ''' <summary>
    ''' Tag is a DDMM number. The month's digit in the string plus 20 is the day that month's sign
    ''' changes, and a True comparison counts as -1, moving earlier days back one sign. 2103 gives
    ''' (3 + 0 + 9) Mod 12 = 0, Widder; 2003 gives (3 - 1 + 9) Mod 12 = 11, Fische.
    ''' </summary>
    Public Function Tierkreis(Tag As Integer) As RiseSet.eZodiacSign
        Return ((((Tag Mod 100) + (Tag \ 100 < Val(Mid("101112344432", Tag Mod 100, 1)) + 20)) + 9) Mod 12)
    End Function
    ''' <summary>
    ''' On the day a sign changes, the result is "Beginn " plus its name; on other days it is the
    ''' name of the sign in force.
    ''' </summary>
    Public ReadOnly Property TierkreisZeichen(Datum As String) As String
        Get
            Dim Jahr As Integer
            Dim Zeichen As String
            Dim Nr As RiseSet.eZodiacSign

            MachFeierTage(Datum)
            Datum = DateTo6(Datum)
            ' Jahr receives the same first four characters, the DDMM-style number that Tierkreis
            ' and FindeTierkreis read.
            Jahr = Val(Left(Datum, 4))
            Zeichen = FindeTierkreis(Jahr, Nr)
            If Zeichen <> String.Empty Then
                TierkreisZeichen = "Beginn " & Zeichen
            Else
                TierkreisZeichen = mTierkreiszeichen(Tierkreis(Jahr))
            End If
        End Get
    End Property
    ''' <summary>
    ''' Returns a name and sets Nr only when the day equals the change day for that month (for
    ''' example 2103); otherwise returns an empty string and leaves Nr as passed.
    ''' </summary>
    Private Function FindeTierkreis(Tag As Integer, ByRef Nr As RiseSet.eZodiacSign) As String
        FindeTierkreis = String.Empty
        If Tag \ 100 = Val(Mid("101112344432", Tag Mod 100, 1)) + 20 Then
            Nr = Tierkreis(Tag)
            FindeTierkreis = mTierkreiszeichen(Nr)
        End If
    End Function
    ''' <summary>
    ''' Returns one row per rule (row 0 unused) holding the name, the date as a four-digit DDMM
    ''' string or Nothing when the year lies outside the rule's range, the kind, and the numeric
    ''' date code (0 for movable rules).
    ''' </summary>
    Public ReadOnly Property FeierTage(Jahr As Integer) As String(,)
        Get
            Dim i As Integer
            Dim Werte(,) As String

            ' Adding 10000 makes Right keep leading zeros: year 5 gives "01010005" and 2024 gives
            ' "01012024".
            MachFeierTage("0101" & Right(1000 * 10 + Jahr, 4))
            ReDim Werte(mnFeiertage, 3)
            For i = 1 To mnFeiertage
                Werte(i, 0) = mFeiertagName(i)
                If Jahr >= mFeiertag(i, 2) And Jahr <= mFeiertag(i, 3) Then
                    ' The same padding turns 310 into "0310".
                    Werte(i, 1) = Right(1000 * 10 + mFeiertag(i, 0), 4)
                Else
                    Werte(i, 1) = Nothing
                End If
                Werte(i, 2) = mFeiertag(i, 1)
                Werte(i, 3) = Val(mDefFeiertage(i))
            Next
            FeierTage = Werte
        End Get
    End Property
    ''' <summary>
    ''' Takes a mean day number from InitCalc and forms T in centuries from day 2451545. It adds the
    ''' Periodic24 sum scaled by 0.00001 and divided by d, converts with FromTDTtoUTC, and adds a
    ''' local offset of 1 or 2 hours from TimeZone.
    ''' </summary>
    Public Function Jahreszeitbeginn(Jahr As Integer, Ereignis As eJahreszeit) As Double
        Dim T0 As Double
        Dim T As Double
        Dim W As Double
        Dim S As Double
        Dim d As Double
        Dim p As Double

        T0 = InitCalc(Jahr, Ereignis)
        T = (T0 - 2451545) / 36525
        W = 35999.373 * T - 2.47
        d = 1 + 0.0334 * Cos(W) + 0.0007 * Cos(2 * W)
        S = Periodic24(T)
        p = T0 + (0.00001 * S) / d
        Jahreszeitbeginn = FromTDTtoUTC(Jahr, p + 0.5)
        ' The hour offset is chosen for the calendar day of the value before the offset is added.
        Jahreszeitbeginn += TimeZone(Kalenderday(Jahreszeitbeginn)) / 24
    End Function
    ''' <summary>
    ''' Returns a base offset of 1 hour, or 2 when the machine's time zone is in daylight saving
    ''' time at 05:00 on the given day.
    ''' </summary>
    Public Function TimeZone(ByRef Datum As String) As Integer
        Dim Tag As Integer
        Dim Monat As Integer
        Dim Jahr As Integer

        CToD(Datum, Tag, Monat, Jahr)
        If System.TimeZone.CurrentTimeZone.IsDaylightSavingTime(New Date(Jahr, Monat, Tag).AddHours(5)) Then
            Return 2
        End If
        Return 1
    End Function
    ''' <summary>
    ''' Adds DeltaT seconds, converted to days, to TDT. Years 1620 to 2002 use the table, years
    ''' below 948 one quadratic in centuries from 2000, and 948 to 1619 and after 2002 another.
    ''' </summary>
    Private Function FromTDTtoUTC(Year As Integer, TDT As Double) As Double 'UTC in GMT Time
        Dim Diff As Integer
        ' The table has 192 values indexed by (Year - 1620) \ 2, so the last one belongs to 2002;
        ' odd years average both neighbours, and 1621 gives (121 + 112) / 2 = 116.5.
        Dim Deviation() As Double = {121, 112, 103, 95, 88, 82, 77, 72, 68, 63, 60, 56, 53, 51, 48, 46,
                                     44, 42, 40, 38, 35, 33, 31, 29, 26, 24, 22, 20, 18, 16, 14, 12, 11, 10,
                                     9, 8, 7, 7, 7, 7, 7, 7, 8, 8, 9, 9, 9, 9, 9, 10, 10, 10, 10, 10, 10, 10,
                                     10, 11, 11, 11, 11, 11, 12, 12, 12, 12, 13, 13, 13, 14, 14, 14, 14, 15,
                                     15, 15, 15, 15, 16, 16, 16, 16, 16, 16, 16, 16, 15, 15, 14, 13, 13.1, 12.5,
                                     12.2, 12, 12, 12, 12, 12, 12, 11.9, 11.6, 11, 10.2, 9.2, 8.2, 7.1, 6.2, 5.6,
                                     5.4, 5.3, 5.4, 5.6, 5.9, 6.2, 6.5, 6.8, 7.1, 7.3, 7.5, 7.6, 7.7, 7.3, 6.2, 5.2,
                                     2.7, 1.4, -1.2, -2.8, -3.8, -4.8, -5.5, -5.3, -5.6, -5.7, -5.9, -6, -6.3, -6.5,
                                     -6.2, -4.7, -2.8, -0.1, 2.6, 5.3, 7.7, 10.4, 13.3, 16, 18.2, 20.2, 21.1, 22.4,
                                     23.5, 23.8, 24.3, 24, 23.9, 23.9, 23.7, 24, 24.3, 25.3, 26.2, 27.3, 28.2, 29.1,
                                     30, 30.7, 31.4, 32.2, 33.1, 34, 35, 36.5, 38.3, 40.2, 42.2, 44.5, 46.5, 48.5,
                                     50.5, 52.5, 53.8, 54.9, 55.8, 56.9, 58.3, 60, 61.6, 63, 63.8, 64.3}
        Dim DeltaT As Double
        Dim Year1 As Double

        Year1 = (Year - 2000) * 0.01
        Diff = (Year - 1620) \ 2
        Select Case Year
            Case 1620 To 2002
                If Year Mod 2 Then
                    DeltaT = (Deviation((Year - 1620 - 1) \ 2) + Deviation((Year - 1620 + 1) \ 2)) / 2
                Else
                    DeltaT = Deviation((Year - 1620) \ 2)
                End If
            Case Is < 948
                DeltaT = 2177 + 497 * Year1 + 44.1 * Year1 * Year1
            Case Is >= 948
                DeltaT = 102 + 102 * Year1 + 25.3 * Year1 * Year1
                ' Applies to 2003 to 2100 here; the added term is -35.89 seconds in 2003 and 0 in
                ' 2100.
                If Year >= 2000 And Year <= 2100 Then DeltaT += 0.37 * (Year - 2100)
        End Select
        FromTDTtoUTC = TDT + DeltaT / 86400
    End Function
    ''' <summary>
    ''' Evaluates a polynomial in millennia from 2000 (dy is 0.024 for 2024), with separate
    ''' coefficients for each season, giving the mean day number of the event.
    ''' </summary>
    Private Function InitCalc(Year As Integer, Ereignis As eJahreszeit) As Double 'Julianischer Tag
        Dim dy As Double
        Dim dy2 As Double

        dy = (Year - 2000) * 0.001
        dy2 = dy * dy
        Select Case Ereignis
            Case eJahreszeit.Fruehling
                InitCalc = 2451623.80984 + 365242.37404 * dy + 0.05169 * dy2 - 0.00411 * dy2 * dy - 0.00057 * dy2 * dy2
            Case eJahreszeit.Sommer
                InitCalc = 2451716.56767 + 365241.62603 * dy + 0.00325 * dy2 + 0.00888 * dy2 * dy - 0.0003 * dy2 * dy2
            Case eJahreszeit.Herbst
                InitCalc = 2451810.21715 + 365242.01767 * dy - 0.11575 * dy2 + 0.00337 * dy2 * dy + 0.00078 * dy2 * dy2
            Case eJahreszeit.Winter
                InitCalc = 2451900.05952 + 365242.74049 * dy - 0.06223 * dy2 - 0.00823 * dy2 * dy + 0.00032 * dy2 * dy2
        End Select
    End Function
    ''' <summary>
    ''' Sums 24 terms Amplitude(n) * Cos(Phase(n) + Speed(n) * T); the three tables must keep the
    ''' length that the loop bound 23 assumes.
    ''' </summary>
    Private Function Periodic24(T As Double) As Double
        Dim n As Integer
        Dim S As Double

        Periodic24 = 0
        Dim Amplitude() As Double = {485, 203, 199, 182, 156, 136, 77, 74, 70, 58, 52, 50, 45, 44, 29, 18, 17, 16, 14, 12, 12, 12, 9, 8}
        Dim Phase() As Double = {324.96, 337.23, 342.08, 27.85, 73.14, 171.52, 222.54, 296.72, 243.58, 119.81, 297.17, 21.02, 247.54, 325.15, 60.93, 155.12, 288.79, 198.04, 199.76, 95.39, 287.11, 320.81, 227.73, 15.45}
        Dim Speed() As Double = {1934.136, 32964.467, 20.186, 445267.112, 45036.886, 22518.443, 65928.934, 3034.906, 9037.513, 33718.147, 150.678, 2281.226, 29929.562, 31555.956, 4443.417, 67555.328, 4562.452, 62894.029, 31436.921, 14577.848, 31931.756, 34777.259, 1222.114, 16859.074}
        For n = 0 To 23
            S = Periodic24 + Amplitude(n) * Cos(Phase(n) + Speed(n) * T)
            Periodic24 = S
        Next
    End Function
    ''' <summary>
    ''' Starts Mindestabstand days from Datum, then moves in the direction of its sign past days
    ''' whose day number Mod 7 is 5 or 6 and past days IstFeierTag reports, until a day passes both
    ''' checks. A step of 0 counts as forward.
    ''' </summary>
    Public Function NextWorkday(Datum As String, Mindestabstand As Integer) As String
        Dim Tag As Integer

        Tag = JulianDay(Datum) + Mindestabstand

        NextWorkday = Kalenderday(Tag)
        Do
            Select Case Tag Mod 7
                Case Is >= 5
                    If Mindestabstand < 0 Then
                        ' Backward, residue 5 goes back 1 day and residue 6 back 2, both landing
                        ' on residue 4; forward, 7 - residue reaches the next residue 0.
                        Tag += 4 - (Tag Mod 7)
                    Else
                        Tag += 7 - (Tag Mod 7)
                    End If
                    NextWorkday = Kalenderday(Tag)
            End Select
            If IstFeierTag(NextWorkday) Then
                ' After a holiday step the weekend test runs again, so a holiday next to a weekend
                ' also skips the weekend.
                Tag += If(Mindestabstand < 0, -1, 1)
                NextWorkday = Kalenderday(Tag)
            Else
                Exit Do
            End If
        Loop
    End Function
    ''' <summary>
    ''' Only rules of kind 1 or 2 count. The first such rule whose DDMM and year range match decides
    ''' the result: kind 1 gives True, and kind 2 gives True when no state is set or the state is in
    ''' its list. Later rules are not examined.
    ''' </summary>
    Public ReadOnly Property IstFeierTag(Datum As String) As Boolean
        Get
            Dim Jahr As Integer
            Dim WTag As Integer
            Dim i As Integer

            MachFeierTage(Datum)
            Jahr = IntVal(Left(DateTo6(Datum), 4))
            WTag = IntVal(Mid(DateTo6(Datum), 5))
            For i = 1 To mnFeiertage
                If mFeiertag(i, 1) > 0 Then
                    If WTag >= mFeiertag(i, 2) And WTag <= mFeiertag(i, 3) Then
                        If mFeiertag(i, 0) = Jahr Then
                            Select Case mFeiertag(i, 1)
                                Case = 1 'Bundesweit
                                    IstFeierTag = True
                                Case Else 'Bundesland
                                    If IntVal(clsCommon.Bundesland) > 0 Then
                                        ' Jahr is no longer needed and serves as the character
                                        ' position; the list is read in two-digit steps, so "0210"
                                        ' tests states 2 and 10.
                                        For Jahr = 1 To Len(mLaender(i)) Step 2
                                            If Val(Mid(mLaender(i), Jahr, 2)) = IntVal(clsCommon.Bundesland) Then
                                                IstFeierTag = True
                                                Exit Property
                                            End If
                                        Next Jahr
                                    Else 'Nicht aktiv
                                        IstFeierTag = True
                                    End If
                            End Select
                            Exit Property
                        End If
                    End If
                End If
            Next
        End Get
    End Property
    ''' <summary>
    ''' Finds, for the month of Datum, the days on which full and new moons fall. The Static
    ''' LetzterMonat keeps the day number of the month last handled, so a repeat call for that month
    ''' returns at once.
    ''' </summary>
    Private Sub MachMondPhasen(Datum As String)
        Static LetzterMonat As Integer
        Dim Jtag As Integer
        Dim nm As Double
        Dim i As Integer

        Datum = NormDatum(Datum)
        Jtag = JulianDay(LokalDatum("01" & Mid(NormDatum(Datum), 3))) 'Erster Tag im Monat
        If Jtag = LetzterMonat Then Exit Sub

        nm = Jtag - mdVollMond
        ' nm becomes the day of the month, counted from 1, of the next full moon. A distance of 10
        ' days past the reference gives -9, which is raised by one cycle to 20.53.
        nm = 1 + Int(nm / MONDUMLAUFSYN) * MONDUMLAUFSYN - nm
        If nm < 0 Then nm += MONDUMLAUFSYN
        ' When the full moon is more than half a cycle away, the new moon comes first. In the
        ' example 20.53 drops to 5.765 with mVollmond 0, and the stored days round to 6, 21 and
        ' 35.
        If nm > (MONDUMLAUFSYN / 2) Then
            mVollmond = 0
            nm -= MONDUMLAUFSYN / 2
        Else
            mVollmond = 1
        End If
        For i = 0 To 2
            mMondPhase(i) = nm + i * 0.5 * MONDUMLAUFSYN
        Next
        LetzterMonat = Jtag
    End Sub
    ''' <summary>
    ''' Compares the day part of the date (the first two characters of DateTo6) with the cached
    ''' phase days. 1 + (2 + i - mVollmond) Mod 2 alternates between NeuMond and Vollmond; mVollmond
    ''' 0 with i 1 gives 2, Vollmond. Days without a phase return NullMond.
    ''' </summary>
    Public ReadOnly Property MondPhase(Datum As String) As eMondPhasen
        Get
            Dim Tag As Integer
            Dim i As Integer

            MondPhase = eMondPhasen.NullMond
            MachFeierTage(Datum)
            Tag = Val(Left(DateTo6(Datum), 2))
            MachMondPhasen(Datum)
            For i = 0 To 2
                If mMondPhase(i) = Tag Then
                    MondPhase = 1 + (2 + i - mVollmond) Mod 2
                    Exit Property
                End If
            Next
        End Get
    End Property
    ''' <summary>
    ''' Only 1 and 2 have a name; any other value gives an empty string.
    ''' </summary>
    Public ReadOnly Property MondPhasenNamen(Phase As eMondPhasen) As String
        Get
            MondPhasenNamen = String.Empty
            If Phase > 0 And Phase <= 2 Then MondPhasenNamen = mMondstatus(Phase)
        End Get
    End Property
    ''' <summary>
    ''' Computes Easter Sunday of the year in Datum by modular arithmetic. d + wTag + 22 is a March
    ''' day, moved to April by subtracting 31 when above 31. For 2024: a 10, b 0, c 1, e 24, s 5, d
    ''' 4 and wTag 5 give 31 March.
    ''' </summary>
    Public ReadOnly Property Ostern(Datum As String) As String
        Get
            Dim a As Integer
            Dim b As Integer
            Dim c As Integer
            Dim d As Integer 'Abstand von Ostermond zum nächsten Frühlingsvollmond
            Dim wTag As Wochentage
            Dim y2y As Integer
            Dim g As Integer
            Dim n As Integer
            Dim m As Integer
            Dim s As Integer
            Dim o As Integer
            Dim e As Integer
            Dim Monat As Integer
            Dim Jahr As Integer

            CToD(Datum, 0, 0, Jahr)
            a = Jahr Mod 19
            b = Jahr Mod 4
            c = Jahr Mod 7
            g = Jahr \ 100
            n = g \ 4
            m = (g - 17) \ 25
            o = (g - m) \ 3
            e = (15 + g - n - o) Mod 30
            s = (4 + g - n) Mod 7
            d = (19 * a + e) Mod 30
            wTag = ((2 * b + 4 * c + 6 * d + s) Mod 7)
            y2y = d + wTag + 22
            If y2y > 31 Then
                y2y -= 31
                Monat = 4
                ' An April 26 becomes 19; 25 becomes 18 only when d is 28, wTag equals
                ' Wochentage.Sonntag and a is above 10.
                If y2y = 26 Then
                    y2y = 19
                ElseIf y2y = 25 Then
                    If d = 28 Then
                        If wTag = Wochentage.Sonntag Then
                            If a > 10 Then y2y = 18
                        End If
                    End If
                End If
            Else
                Monat = 3
            End If
            Ostern = DToC(y2y, Monat, Jahr)
        End Get
    End Property
End Class

''' <summary>
''' Ties a database object to a chain field number (Anker) and remembers the record that was current
''' when the database was assigned.
''' </summary>
<System.Runtime.InteropServices.ComVisible(False)> _
Public Class clsKette
    Private mDB As clsWSDB
    Private mFeld As Integer
    Private mSatz As Integer
    Sub New()
    End Sub
    Friend Property DB() As clsWSDB
        Get
            Return mDB
        End Get
        Set(ByVal value As clsWSDB)
            ' Satz is captured here and not refreshed later; assigning Nothing throws, because
            ' AktSatzNr is then read from it.
            mDB = value
            mSatz = mDB.AktSatzNr
        End Set
    End Property
    Friend Property Anker() As Integer
        Get
            Return mFeld
        End Get
        Set(ByVal value As Integer)
            mFeld = value
        End Set
    End Property
    ''' <summary>
    ''' Returns Nothing unless a database is set and Anker is above 0; otherwise returns the chain
    ''' control with that number.
    ''' </summary>
    Public ReadOnly Property Control() As clsControl
        Get
            Control = Nothing
            If Not mDB Is Nothing Then
                If mFeld > 0 Then Control = mDB.Control.Kette(mFeld)
            End If
        End Get
    End Property
    ''' <summary>
    ''' Returns the field count of the chain control for Anker, or 0 when the database, its control
    ''' or that chain is missing.
    ''' </summary>
    Public ReadOnly Property Cols() As Integer
        Get
            If Not mDB Is Nothing Then
                If Not (mDB.Control Is Nothing) Then
                    If Not (mDB.Control.Kette(mFeld) Is Nothing) Then
                        Cols = mDB.Control.Kette(mFeld).Felder
                    End If
                End If
            End If
        End Get
    End Property
    Public ReadOnly Property Satz() As Integer
        Get
            Satz = mSatz
        End Get
    End Property
End Class
