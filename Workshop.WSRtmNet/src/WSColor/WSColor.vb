' Maps a fixed palette of named colours to System.Drawing.Color values. The eWSColor enum stores
' each colour as a signed 32-bit ARGB integer, and the read-only WSColor property turns any enum
' value into a Color through Color.FromArgb. The module also holds one ready-made Color field per
' enum member, filled through that property when the module is first used. Callers can read a
' field directly or pass an eWSColor value to the property.
Imports System.Runtime.InteropServices
Namespace WSColor
<ComVisible(False)>
Public Module WSColor

    ''' <summary>
    ''' Each value is the Integer form of a packed ARGB colour, so it can go straight into
    ''' Color.FromArgb. Every base name (Blau, Dunkelblau, Hellblau, Akzentblau, Rot, Grau, GV, KJ,
    ''' FM) has 75, 50 and 25 variants.
    ''' </summary>
    Public Enum eWSColor
        Blau = -13084255
        Blau75 = -9796936
        Blau50 = -6509360
        Blau25 = -3287320

        Dunkelblau = -14271122
        Dunkelblau75 = -10719598
        Dunkelblau50 = -7168330
        Dunkelblau25 = -3551525

        Hellblau = -6638355
        Hellblau75 = -4995086
        Hellblau50 = -3351818
        Hellblau25 = -1643270

        Akzentblau = -11303699
        Akzentblau75 = -8477710
        Akzentblau50 = -5651722
        Akzentblau25 = -2825990

        Rot = -3662836
        Rot75 = -2730679
        Rot50 = -1798522
        Rot25 = -932158

        Grau = -9276814
        Grau75 = -6974059
        Grau50 = -4671304
        Grau25 = -2302756

        GV = -16736288
        GV75 = -12535832
        GV50 = -8335376
        GV25 = -4200457

        KJ = -8996822
        KJ75 = -6763937
        KJ50 = -4531052
        KJ25 = -2232886

        FM = -280064
        FM75 = -210112
        FM50 = -140160
        FM25 = -69953

    End Enum

    ''' <summary>
    ''' These fields are set once by the module's static initialisation, in declaration order. They
    ''' are Public and not ReadOnly, so assigning one changes it for every caller and leaves the
    ''' enum untouched.
    ''' </summary>
    Public Blau As Color = WSColor(eWSColor.Blau)
    Public Blau75 As Color = WSColor(eWSColor.Blau75)
    Public Blau50 As Color = WSColor(eWSColor.Blau50)
    Public Blau25 As Color = WSColor(eWSColor.Blau25)
    Public Dunkelblau As Color = WSColor(eWSColor.Dunkelblau)
    Public Dunkelblau75 As Color = WSColor(eWSColor.Dunkelblau75)
    Public Dunkelblau50 As Color = WSColor(eWSColor.Dunkelblau50)
    Public Dunkelblau25 As Color = WSColor(eWSColor.Dunkelblau25)
    Public Hellblau As Color = WSColor(eWSColor.Hellblau)
    Public Hellblau75 As Color = WSColor(eWSColor.Hellblau75)
    Public Hellblau50 As Color = WSColor(eWSColor.Hellblau50)
    Public Hellblau25 As Color = WSColor(eWSColor.Hellblau25)
    Public Akzentblau As Color = WSColor(eWSColor.Akzentblau)
    Public Akzentblau75 As Color = WSColor(eWSColor.Akzentblau75)
    Public Akzentblau50 As Color = WSColor(eWSColor.Akzentblau50)
    Public Akzentblau25 As Color = WSColor(eWSColor.Akzentblau25)
    Public Rot As Color = WSColor(eWSColor.Rot)
    Public Rot75 As Color = WSColor(eWSColor.Rot75)
    Public Rot50 As Color = WSColor(eWSColor.Rot50)
    Public Rot25 As Color = WSColor(eWSColor.Rot25)
    Public Grau As Color = WSColor(eWSColor.Grau)
    Public Grau75 As Color = WSColor(eWSColor.Grau75)
    Public Grau50 As Color = WSColor(eWSColor.Grau50)
    Public Grau25 As Color = WSColor(eWSColor.Grau25)
    Public GV As Color = WSColor(eWSColor.GV)
    Public GV75 As Color = WSColor(eWSColor.GV75)
    Public GV50 As Color = WSColor(eWSColor.GV50)
    Public GV25 As Color = WSColor(eWSColor.GV25)
    Public KJ As Color = WSColor(eWSColor.KJ)
    Public KJ75 As Color = WSColor(eWSColor.KJ75)
    Public KJ50 As Color = WSColor(eWSColor.KJ50)
    Public KJ25 As Color = WSColor(eWSColor.KJ25)
    Public FM As Color = WSColor(eWSColor.FM)
    Public FM75 As Color = WSColor(eWSColor.FM75)
    Public FM50 As Color = WSColor(eWSColor.FM50)
    Public FM25 As Color = WSColor(eWSColor.FM25)

    ''' <summary>
    ''' Color.FromArgb with one Integer reads it as ARGB directly, so any Integer cast to eWSColor
    ''' yields a Color, not only the named members. Inside this module, WSColor(...) binds to this
    ''' property, not to the module or namespace of the same name.
    ''' </summary>
    Public ReadOnly Property WSColor(ByVal newColor As eWSColor) As Color
        Get
            Return Color.FromArgb(newColor)
        End Get
    End Property

End Module
End Namespace
