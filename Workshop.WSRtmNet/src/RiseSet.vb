''' <summary>
''' Holds one set of sun and moon results as plain settable properties: rise, culmination and set
''' times, twilight, moon age, zodiac signs and moon phase. Nothing here computes these values, and
''' MoonPhase is the only derived one, turning MoonPhaseNr into its German name.
''' </summary>
<System.Runtime.InteropServices.ComVisible(False)> Public Class RiseSet
    ''' <summary>
    ''' The signs run in 30° sectors from 0°, so a whole number of 30° steps gives the member; for
    ''' example, 95° / 30 truncates to 3, which is Krebs.
    ''' </summary>
    <System.Runtime.InteropServices.ComVisible(False)>
    Enum eZodiacSign
        Widder      '0-30°
        Stier       '30-60°
        Zwillinge   '60-90°
        Krebs       '90-120°
        Loewe       '120-150°
        Jungfrau    '150-180°
        Waage       '180-210°
        Skorpion    '210-240°
        Schuetze    '240-270°
        Steinbock   '270-300°
        Wassermann  '300-330°
        Fische      '330-360°
    End Enum
    ''' <summary>
    ''' The member order matches the name list in MoonPhase, so the numeric value indexes that list
    ''' directly.
    ''' </summary>
    <System.Runtime.InteropServices.ComVisible(False)>
    Enum eMoonPhase
        NeuMond         '0       Teil  Neumond
        SichelZunehmend '1/8     Teil  zunehmende Sichel
        ErstesViertel   '1/4     Teil  erstes Viertel
        Zunehmend       '3/8     Teil  zunehmender Mond
        VollMond        '4/8     Teil  Vollmond
        Abnehmend       '5/8     Teil  abnehmender Mond
        LetztesViertel  '6/8     Teil  letztes Viertel
        SichelAbnehmend '7/8     Teil  abnehmende Sichel
    End Enum
    Public ReadOnly Property MoonPhase As String
        Get
            ' Indexes the eight names by MoonPhaseNr; a value outside 0 to 7 throws
            ' IndexOutOfRangeException.
            MoonPhase = Split("Neumond|zunehmende Sichel|erstes Viertel|zunehmender Mond|Vollmond|abnehmender Mond|letztes Viertel|abnehmende Sichel", "|")(MoonPhaseNr)
        End Get
    End Property
    Public Property ZodiacNrMoon As eZodiacSign
    ''' <summary>
    ''' Nothing here keeps this text in step with ZodiacNrMoon.
    ''' </summary>
    Public Property ZodiacSignMoon As String
    Public Property MoonPhaseNr As eMoonPhase
    Public Property MoonAge As Double
    Public Property MoonSet As Double
    Public Property MoonCulmination As Double
    Public Property MoonRise As Double
    Public Property ZodiacNr As eZodiacSign
    Public Property TwilightEvening As Double
    Public Property SunSet As Double
    Public Property SunCulmination As Double
    Public Property Sunrise As Double
    Public Property TwilightMorning As Double
    Public Property JuliandayOfValues As Integer
End Class
