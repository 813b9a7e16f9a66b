' Keeps per-user settings for authority inquiries in the Windows registry, in a subkey whose name
' is built once in the constructor from PROG_ID. The object caches nothing: every getter reads the
' registry afresh and every setter writes straight through, so two instances share the same values
' at once. String settings use RegLesen and RegSchreiben under HKEY_CURRENT_USER, while flags go
' through BoolOption with the same subkey name. The integer and enum properties convert between
' stored text and numbers. The constructor has to run before any property is touched, because
' REGKEY is assigned only there.
Imports Workshop.WSRtmNet
Imports Workshop.WSRtmNet.clsCommon
Imports Workshop.WSRtmNet.clsRtm
Public Class clsOptSachaufklaerung
    Inherits WSDispose
    ''' <summary>
    ''' Relative subkey path shared by every property in the class. Being ReadOnly, only the
    ''' constructor can set it.
    ''' </summary>
    Private ReadOnly REGKEY As String
    Public Sub New()
        ' The backslash places these settings one level below the program's own key, so a PROG_ID
        ' of "X" yields the subkey "X\Anfrage Behoerden".
        REGKEY = PROG_ID & "\Anfrage Behoerden"
    End Sub
    ''' <summary>
    ''' Each property names its registry value with a literal string, not with the property name.
    ''' Renaming a property leaves stored data where it is, but changing the string makes existing
    ''' users' values unreachable.
    ''' </summary>
    Public Property LetzterAutowertEMA As String
        Get
            Return RegLesen(HKeys.HKEY_CURRENT_USER, REGKEY, "LetzterAutowertEMA")
        End Get
        Set(value As String)
            RegSchreiben(HKeys.HKEY_CURRENT_USER, REGKEY, "LetzterAutowertEMA", value)
        End Set
    End Property
    Public Property LetzteEMAAdresse As String
        Get
            Return RegLesen(HKeys.HKEY_CURRENT_USER, REGKEY, "LetzteEMAAdresse")
        End Get
        Set(value As String)
            RegSchreiben(HKeys.HKEY_CURRENT_USER, REGKEY, "LetzteEMAAdresse", value)
        End Set
    End Property
    Public Property LetzteHandelsregisterAdresse As String
        Get
            Return RegLesen(HKeys.HKEY_CURRENT_USER, REGKEY, "LetzteHandelsregisterAdresse")
        End Get
        Set(value As String)
            RegSchreiben(HKeys.HKEY_CURRENT_USER, REGKEY, "LetzteHandelsregisterAdresse", value)
        End Set
    End Property
    Public Property LetzteGewerbeamtAdresse As String
        Get
            Return RegLesen(HKeys.HKEY_CURRENT_USER, REGKEY, "LetzteGewerbeamtAdresse")
        End Get
        Set(value As String)
            RegSchreiben(HKeys.HKEY_CURRENT_USER, REGKEY, "LetzteGewerbeamtAdresse", value)
        End Set
    End Property
    Public Property LetzteNummerPolizeiAdresse As Integer
        Get
            ' The stored value name is "LetztePolizeiNummer", which differs from the property
            ' name. The text read from the registry is turned into a number by IntVal.
            Return IntVal(RegLesen(HKeys.HKEY_CURRENT_USER, REGKEY, "LetztePolizeiNummer"))
        End Get
        Set(value As Integer)
            ' CStr writes the decimal text of the number, which the getter parses back, so 7 is
            ' stored as "7" and read back as 7.
            RegSchreiben(HKeys.HKEY_CURRENT_USER, REGKEY, "LetztePolizeiNummer", CStr(value))
        End Set
    End Property
    Public Property LetztePolizeiAdresse As String
        Get
            Return RegLesen(HKeys.HKEY_CURRENT_USER, REGKEY, "LetztePolizeiAdresse")
        End Get
        Set(value As String)
            RegSchreiben(HKeys.HKEY_CURRENT_USER, REGKEY, "LetztePolizeiAdresse", value)
        End Set
    End Property

    ''' <summary>
    ''' The Kuerzel properties each keep one free-text string. Nothing here checks their format or
    ''' length, so whatever the setter receives is what a later get returns.
    ''' </summary>
    Public Property Kuerzel_PolizeiAnfrage As String
        Get
            Return RegLesen(HKeys.HKEY_CURRENT_USER, REGKEY, "Kuerzel_PolizeiAnfrage")
        End Get
        Set(value As String)
            RegSchreiben(HKeys.HKEY_CURRENT_USER, REGKEY, "Kuerzel_PolizeiAnfrage", value)
        End Set
    End Property
    Public Property Kuerzel_SCH_GL_Befried_ausgeschlossen As String
        Get
            Return RegLesen(HKeys.HKEY_CURRENT_USER, REGKEY, "Kuerzel_SCH_GL_Befried_ausgeschlossen")
        End Get
        Set(value As String)
            RegSchreiben(HKeys.HKEY_CURRENT_USER, REGKEY, "Kuerzel_SCH_GL_Befried_ausgeschlossen", value)
        End Set
    End Property
    Public Property Kuerzel_SCH_GL_Befried_Nicht_nachgewiesen As String
        Get
            Return RegLesen(HKeys.HKEY_CURRENT_USER, REGKEY, "Kuerzel_SCH_GL_Befried_Nicht_nachgewiesen")
        End Get
        Set(value As String)
            RegSchreiben(HKeys.HKEY_CURRENT_USER, REGKEY, "Kuerzel_SCH_GL_Befried_Nicht_nachgewiesen", value)
        End Set
    End Property
    Public Property Kuerzel_SCH_Nichtabgabe_VA As String
        Get
            Return RegLesen(HKeys.HKEY_CURRENT_USER, REGKEY, "Kuerzel_SCH_Nichtabgabe_VA")
        End Get
        Set(value As String)
            RegSchreiben(HKeys.HKEY_CURRENT_USER, REGKEY, "Kuerzel_SCH_Nichtabgabe_VA", value)
        End Set
    End Property
    'Versicherung
    Public Property Kuerzel_GL_Befried_ausgeschlossen As String
        Get
            Return RegLesen(HKeys.HKEY_CURRENT_USER, REGKEY, "Kuerzel_GL_Befried_ausgeschlossen")
        End Get
        Set(value As String)
            RegSchreiben(HKeys.HKEY_CURRENT_USER, REGKEY, "Kuerzel_GL_Befried_ausgeschlossen", value)
        End Set
    End Property
    Public Property Kuerzel_GL_Befried_Nicht_Nachgewiesen As String
        Get
            Return RegLesen(HKeys.HKEY_CURRENT_USER, REGKEY, "Kuerzel_GL_Befried_Nicht_Nachgewiesen")
        End Get
        Set(value As String)
            RegSchreiben(HKeys.HKEY_CURRENT_USER, REGKEY, "Kuerzel_GL_Befried_Nicht_Nachgewiesen", value)
        End Set
    End Property

    Public Property Kuerzel_Nichtabgabe_VA As String
        Get
            Return RegLesen(HKeys.HKEY_CURRENT_USER, REGKEY, "Kuerzel_Nichtabgabe_VA")
        End Get
        Set(value As String)
            RegSchreiben(HKeys.HKEY_CURRENT_USER, REGKEY, "Kuerzel_Nichtabgabe_VA", value)
        End Set
    End Property
    'KBA-------------------------------------------------------
    Public Property Kuerzel_KBAjur755 As String
        Get
            ' For the KBA-style properties the underscore after "Kuerzel" is dropped in the value
            ' name, so Kuerzel_KBAjur755 is stored as "KuerzelKBAjur755". New properties in this
            ' group must copy the exact spelling of the existing value names.
            Return RegLesen(HKeys.HKEY_CURRENT_USER, REGKEY, "KuerzelKBAjur755")
        End Get
        Set(value As String)
            RegSchreiben(HKeys.HKEY_CURRENT_USER, REGKEY, "KuerzelKBAjur755", value)
        End Set
    End Property
    Public Property Kuerzel_KBAjur802 As String
        Get
            Return RegLesen(HKeys.HKEY_CURRENT_USER, REGKEY, "KuerzelKBAjur802")
        End Get
        Set(value As String)
            RegSchreiben(HKeys.HKEY_CURRENT_USER, REGKEY, "KuerzelKBAjur802", value)
        End Set
    End Property
    Public Property Kuerzel_KBA755 As String
        Get
            Return RegLesen(HKeys.HKEY_CURRENT_USER, REGKEY, "KuerzelKBA755")
        End Get
        Set(value As String)
            RegSchreiben(HKeys.HKEY_CURRENT_USER, REGKEY, "KuerzelKBA755", value)
        End Set
    End Property
    Public Property Kuerzel_KBA882 As String
        Get
            Return RegLesen(HKeys.HKEY_CURRENT_USER, REGKEY, "KuerzelKBA882")
        End Get
        Set(value As String)
            RegSchreiben(HKeys.HKEY_CURRENT_USER, REGKEY, "KuerzelKBA882", value)
        End Set
    End Property
    Public Property Kuerzel_RV755 As String
        Get
            Return RegLesen(HKeys.HKEY_CURRENT_USER, REGKEY, "KuerzelRV755")
        End Get
        Set(value As String)
            RegSchreiben(HKeys.HKEY_CURRENT_USER, REGKEY, "KuerzelRV755", value)
        End Set
    End Property
    Public Property Kuerzel_HRG755 As String
        Get
            Return RegLesen(HKeys.HKEY_CURRENT_USER, REGKEY, "KuerzelHRG755")
        End Get
        Set(value As String)
            RegSchreiben(HKeys.HKEY_CURRENT_USER, REGKEY, "KuerzelHRG755", value)
        End Set
    End Property
    Public Property Kuerzel_Gewerbeamt755 As String
        Get
            Return RegLesen(HKeys.HKEY_CURRENT_USER, REGKEY, "KuerzelGewerbeamt755")
        End Get
        Set(value As String)
            RegSchreiben(HKeys.HKEY_CURRENT_USER, REGKEY, "KuerzelGewerbeamt755", value)
        End Set
    End Property
    Public Property Kuerzel_RV882 As String
        Get
            Return RegLesen(HKeys.HKEY_CURRENT_USER, REGKEY, "KuerzelRV882")
        End Get
        Set(value As String)
            RegSchreiben(HKeys.HKEY_CURRENT_USER, REGKEY, "KuerzelRV882", value)
        End Set
    End Property
    Public Property Kuerzel_Meldebehoerde755 As String
        Get
            Return RegLesen(HKeys.HKEY_CURRENT_USER, REGKEY, "KuerzelMeldebehoerde755")
        End Get
        Set(value As String)
            RegSchreiben(HKeys.HKEY_CURRENT_USER, REGKEY, "KuerzelMeldebehoerde755", value)
        End Set
    End Property
    Public Property Kuerzel_AZR_882 As String
        Get
            ' Unlike its neighbours, this value name keeps its underscores exactly as in the
            ' property name.
            Return RegLesen(HKeys.HKEY_CURRENT_USER, REGKEY, "Kuerzel_AZR_882")
        End Get
        Set(value As String)
            RegSchreiben(HKeys.HKEY_CURRENT_USER, REGKEY, "Kuerzel_AZR_882", value)
        End Set
    End Property
    Public Property Kuerzel_Meldebehoerde882 As String
        Get
            Return RegLesen(HKeys.HKEY_CURRENT_USER, REGKEY, "KuerzelMeldebehoerde882")
        End Get
        Set(value As String)
            RegSchreiben(HKeys.HKEY_CURRENT_USER, REGKEY, "KuerzelMeldebehoerde882", value)
        End Set
    End Property
    Public Property Kuerzel_BST802 As String
        Get
            Return RegLesen(HKeys.HKEY_CURRENT_USER, REGKEY, "KuerzelBST802")
        End Get
        Set(value As String)
            RegSchreiben(HKeys.HKEY_CURRENT_USER, REGKEY, "KuerzelBST802", value)
        End Set
    End Property
    ''' <summary>
    ''' Stored and returned as a plain string without any format check, although it sits among the
    ''' Kuerzel values.
    ''' </summary>
    Public Property BehoerdenKennziffer As String
        Get
            Return RegLesen(HKeys.HKEY_CURRENT_USER, REGKEY, "BehoerdenKennziffer")
        End Get
        Set(value As String)
            RegSchreiben(HKeys.HKEY_CURRENT_USER, REGKEY, "BehoerdenKennziffer", value)
        End Set
    End Property
    Public Property Kuerzel_RV802 As String
        Get
            Return RegLesen(HKeys.HKEY_CURRENT_USER, REGKEY, "KuerzelRV802")
        End Get
        Set(value As String)
            RegSchreiben(HKeys.HKEY_CURRENT_USER, REGKEY, "KuerzelRV802", value)
        End Set
    End Property
    Public Property Kuerzel_KBA802 As String
        Get
            Return RegLesen(HKeys.HKEY_CURRENT_USER, REGKEY, "KuerzelKBA802")
        End Get
        Set(value As String)
            RegSchreiben(HKeys.HKEY_CURRENT_USER, REGKEY, "KuerzelKBA802", value)
        End Set
    End Property
    Public Property LetzteRVAdresse As String
        Get
            Return RegLesen(HKeys.HKEY_CURRENT_USER, REGKEY, "LetzteRVAdresse")
        End Get
        Set(value As String)
            RegSchreiben(HKeys.HKEY_CURRENT_USER, REGKEY, "LetzteRVAdresse", value)
        End Set
    End Property
    Public Property LetzteBSTAdresse As String
        Get
            Return RegLesen(HKeys.HKEY_CURRENT_USER, REGKEY, "LetzteBSTAdresse")
        End Get
        Set(value As String)
            RegSchreiben(HKeys.HKEY_CURRENT_USER, REGKEY, "LetzteBSTAdresse", value)
        End Set
    End Property
    ''' <summary>
    ''' The flags pass only the subkey and the value name to BoolOption. The hive and the text used
    ''' to represent true and false are decided inside BoolOption, not here.
    ''' </summary>
    Public Property MitKopie As Boolean
        Get
            Return BoolOption(REGKEY, "MitKopie")
        End Get
        Set(value As Boolean)
            ' BoolOption is used as a parameterized property, so the assignment writes the flag
            ' through its setter.
            BoolOption(REGKEY, "MitKopie") = value
        End Set
    End Property
    Public Property SuchePortalAuto As Boolean
        Get
            Return BoolOption(REGKEY, "SuchePortalAuto")
        End Get
        Set(value As Boolean)
            BoolOption(REGKEY, "SuchePortalAuto") = value
        End Set
    End Property
    ''' <summary>
    ''' The transport flags are independent registry values, and nothing here stops several of them
    ''' from being true together.
    ''' </summary>
    Public Property DRVperEGVP As Boolean
        Get
            Return BoolOption(REGKEY, "DRVperEGVP")
        End Get
        Set(value As Boolean)
            BoolOption(REGKEY, "DRVperEGVP") = value
        End Set
    End Property
    Public Property KBAperEGVP As Boolean
        Get
            Return BoolOption(REGKEY, "KBAperEGVP")
        End Get
        Set(value As Boolean)
            BoolOption(REGKEY, "KBAperEGVP") = value
        End Set
    End Property
    Public Property MRAperEGVP As Boolean
        Get
            Return BoolOption(REGKEY, "MRAperEGVP")
        End Get
        Set(value As Boolean)
            BoolOption(REGKEY, "MRAperEGVP") = value
        End Set
    End Property
    Public Property BZStPerInternet As Boolean
        Get
            Return BoolOption(REGKEY, "BZStPerInternet")
        End Get
        Set(value As Boolean)
            BoolOption(REGKEY, "BZStPerInternet") = value
        End Set
    End Property
    Public Property ZertifikatStattStick As Boolean
        Get
            Return BoolOption(REGKEY, "ZertifikatStattStick")
        End Get
        Set(value As Boolean)
            BoolOption(REGKEY, "ZertifikatStattStick") = value
        End Set
    End Property

    ''' <summary>
    ''' Stored as given, with no check against any list of states.
    ''' </summary>
    Public Property StandardGeburtsstaat As String
        Get
            Return RegLesen(HKeys.HKEY_CURRENT_USER, REGKEY, "StandardGeburtsstaat")
        End Get
        Set(value As String)
            RegSchreiben(HKeys.HKEY_CURRENT_USER, REGKEY, "StandardGeburtsstaat", value)
        End Set
    End Property
    ''' <summary>
    ''' Stores the enum as its integer value in text form under "Aktenvermerk001Auto", a value name
    ''' unrelated to the property name.
    ''' </summary>
    Public Property AktenvermerkAutomatik As Enums.eAktenvermerkAutomatik
        Get
            Dim s As String = RegLesen(HKeys.HKEY_CURRENT_USER, REGKEY, "Aktenvermerk001Auto")
            ' Leer-String ist kein Aktenvermerk.
            If Len(s) = 0 Then Return Enums.eAktenvermerkAutomatik.avKeineAutomatik
            ' Math.Abs folds a negative stored number into a positive one before the cast, so a
            ' stored "-2" is treated the same as "2".
            Dim a As Enums.eAktenvermerkAutomatik = CType(Math.Abs(IntVal(s)), Enums.eAktenvermerkAutomatik)
            ' Only the numbers 0 through 2 are accepted, and anything else falls back to
            ' avKeineAutomatik. For example, a stored "7" becomes 7, fails the upper bound and
            ' returns avKeineAutomatik, while "1" becomes 1 and is returned as that enum member.
            If a < 0 OrElse a > 2 Then Return Enums.eAktenvermerkAutomatik.avKeineAutomatik
            Return a
        End Get
        Set(value As Enums.eAktenvermerkAutomatik)
            ' CInt then CStr writes the enum's number as decimal text, which the getter reads back
            ' through the same IntVal path. A value outside 0 through 2 is still written as given
            ' but reads back as avKeineAutomatik.
            RegSchreiben(HKeys.HKEY_CURRENT_USER, REGKEY, "Aktenvermerk001Auto", CStr(CInt(value)))
        End Set
    End Property

#Region "Dispose"
    ''' <summary>
    ''' Runs when the base class raises DisposeWS. The body stays empty because the instance holds
    ''' only the subkey string and keeps every setting in the registry, so nothing needs releasing
    ''' here.
    ''' </summary>
    Private Sub clsProgDaten_DisposeWS() Handles MyBase.DisposeWS

    End Sub

#End Region

End Class
