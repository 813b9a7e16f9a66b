' Exposes per-user program options as properties that keep no value of their own: every getter
' reads the setting when it is asked, and every setter writes it back at once, so nothing is
' cached between calls. Flags go through clsRtm.BoolOption. Text and numbers use RegLesen and
' RegSchreiben on HKEY_CURRENT_USER. Each setting sits either directly under GVKostWin or under
' one of the subpaths held in the REGPATH constants. Numeric getters cut the stored text to a few
' characters before IntVal, and the two font sizes fall back to a default when they are out of
' range.
Option Strict On
Public Class clsOptAD
    Inherits WSRtmNet.WSDispose

    ''' <summary>
    ''' Subpaths below GVKostWin that group related settings. The three printer properties all use
    ''' the same value name "Drucker", so only the path tells them apart.
    ''' </summary>
    Const REGPATH_ERLEDIGUNG As String = "GVKostWin\ADErledigung"
    Const REGPATH_SPEZIAL As String = "GVKostWin\ADSpezial"
    Const REGPATH_TEXTE As String = "GVKostWin\ADTexte"
    Const REGPATH_VORDRUCKE As String = "GVKostWin\ADVordrucke"


    ''' <summary>
    ''' Value names for the two copy flags. Both are kept under REGPATH_SPEZIAL.
    ''' </summary>
    Const REGKEY_MITDATEN As String = "CopyMitDaten"
    Const REGKEY_ALSAD As String = "CopyAlsAD"

    Public Property Check214 As Integer
        Get
            ' Only the first two characters of the stored text reach IntVal, so a stored "123" is
            ' parsed as "12". The setter writes the full number, so a value of 100 or more does
            ' not read back as written.
            Return WSRtmNet.clsRtm.IntVal(Left(WSRtmNet.clsRtm.RegLesen(WSRtmNet.clsRtm.HKeys.HKEY_CURRENT_USER, "GVKostWin",
                                        "Check214"), 2))
        End Get
        Set(value As Integer)
            WSRtmNet.clsRtm.RegSchreiben(WSRtmNet.clsRtm.HKeys.HKEY_CURRENT_USER, "GVKostWin", "Check214", value)
        End Set
    End Property

    ''' <summary>
    ''' This flag and the following ones up to GV10 live directly under GVKostWin rather than under
    ''' a REGPATH subpath.
    ''' </summary>
    Public Property ADSpezialimNetz As Boolean
        Get
            Return WSRtmNet.clsRtm.BoolOption("GVKostWin", "NetSpecial")
        End Get
        Set(value As Boolean)
            WSRtmNet.clsRtm.BoolOption("GVKostWin", "NetSpecial") = value
        End Set
    End Property

    Public Property SyncAdressen As Boolean
        Get
            Return WSRtmNet.clsRtm.BoolOption("GVKostWin", "SyncAdressen")
        End Get
        Set(value As Boolean)
            WSRtmNet.clsRtm.BoolOption("GVKostWin", "SyncAdressen") = value
        End Set
    End Property

    Public Property ComboAutomatik As Boolean
        Get
            Return WSRtmNet.clsRtm.BoolOption("GVKostWin", "ComboAutomatik")
        End Get
        Set(value As Boolean)
            WSRtmNet.clsRtm.BoolOption("GVKostWin", "ComboAutomatik") = value
        End Set
    End Property

    Public Property AbschnittLinien As Boolean
        Get
            Return WSRtmNet.clsRtm.BoolOption("GVKostWin", "AbschnittLinien")
        End Get
        Set(value As Boolean)
            WSRtmNet.clsRtm.BoolOption("GVKostWin", "AbschnittLinien") = value
        End Set
    End Property

    Public Property Randtexte As Boolean
        Get
            Return WSRtmNet.clsRtm.BoolOption("GVKostWin", "Randtexte")
        End Get
        Set(value As Boolean)
            WSRtmNet.clsRtm.BoolOption("GVKostWin", "Randtexte") = value
        End Set
    End Property

    Public Property ProtokollSchriftNormal As Integer
        Get
            ' At most three characters are parsed, and any result below 9 or above 13 becomes 12;
            ' a stored 14 reads as 12. The setter does not clamp, so writing 20 stores 20, but
            ' this getter still returns 12.
            Dim x = WSRtmNet.clsRtm.IntVal(
                Left(WSRtmNet.clsRtm.RegLesen(WSRtmNet.clsRtm.HKeys.HKEY_CURRENT_USER, "GVKostWin", "ProtFontSizeNormal"), 3))
            If x < 9 OrElse x > 13 Then x = 12
            Return x
        End Get
        Set(value As Integer)
            WSRtmNet.clsRtm.RegSchreiben(WSRtmNet.clsRtm.HKeys.HKEY_CURRENT_USER, "GVKostWin", "ProtFontSizeNormal", value)
        End Set
    End Property

    Public Property ProtokollSchriftKlein As Integer
        Get
            ' Same scheme as ProtokollSchriftNormal with its own range: values outside 8 to 12
            ' read as 10, so a stored 7 gives 10, while 8 and 12 pass unchanged.
            Dim x = WSRtmNet.clsRtm.IntVal(
                Left(WSRtmNet.clsRtm.RegLesen(WSRtmNet.clsRtm.HKeys.HKEY_CURRENT_USER, "GVKostWin", "ProtFontSizeSmall"), 3))
            If x < 8 OrElse x > 12 Then x = 10
            Return x
        End Get
        Set(value As Integer)
            WSRtmNet.clsRtm.RegSchreiben(WSRtmNet.clsRtm.HKeys.HKEY_CURRENT_USER, "GVKostWin", "ProtFontSizeSmall", value)
        End Set
    End Property

    Public Property ProtokollMitUhrzeit As Boolean
        Get
            Return WSRtmNet.clsRtm.BoolOption("GVKostWin", "ProtMitUhrzeit")
        End Get
        Set(value As Boolean)
            WSRtmNet.clsRtm.BoolOption("GVKostWin", "ProtMitUhrzeit") = value
        End Set
    End Property

    Public Property GV10 As Boolean
        Get
            Return WSRtmNet.clsRtm.BoolOption("GVKostWin", "GV10")
        End Get
        Set(value As Boolean)
            WSRtmNet.clsRtm.BoolOption("GVKostWin", "GV10") = value
        End Set
    End Property

    ''' <summary>
    ''' CopyMitDaten and CopyAlsAD are the only properties in this class stored under
    ''' REGPATH_SPEZIAL.
    ''' </summary>
    Public Property CopyMitDaten As Boolean
        Get
            Return WSRtmNet.clsRtm.BoolOption(REGPATH_SPEZIAL, REGKEY_MITDATEN)
        End Get
        Set(value As Boolean)
            WSRtmNet.clsRtm.BoolOption(REGPATH_SPEZIAL, REGKEY_MITDATEN) = value
        End Set
    End Property


    Public Property CopyAlsAD As Boolean
        Get
            Return WSRtmNet.clsRtm.BoolOption(REGPATH_SPEZIAL, REGKEY_ALSAD)
        End Get
        Set(value As Boolean)
            WSRtmNet.clsRtm.BoolOption(REGPATH_SPEZIAL, REGKEY_ALSAD) = value
        End Set
    End Property

    Public Property VersteigerungsOrt As String
        Get
            ' Returned exactly as RegLesen delivers it, with no trimming, parsing or default
            ' applied here.
            Return WSRtmNet.clsRtm.RegLesen(WSRtmNet.clsRtm.HKeys.HKEY_CURRENT_USER, "GVKostWin", "VersteigerungsOrt")
        End Get
        Set(value As String)
            WSRtmNet.clsRtm.RegSchreiben(WSRtmNet.clsRtm.HKeys.HKEY_CURRENT_USER, "GVKostWin", "VersteigerungsOrt", value)
        End Set
    End Property

    Public Property VersteigerungsTermin As String
        Get
            Return WSRtmNet.clsRtm.RegLesen(WSRtmNet.clsRtm.HKeys.HKEY_CURRENT_USER, "GVKostWin", "VersteigerungsTermin")
        End Get
        Set(value As String)
            WSRtmNet.clsRtm.RegSchreiben(WSRtmNet.clsRtm.HKeys.HKEY_CURRENT_USER, "GVKostWin", "VersteigerungsTermin", value)
        End Set
    End Property

    Public Property DruckerErledigung As String
        Get
            ' The three printer names differ only in their subpath. Pointing two of them at the
            ' same REGPATH constant would make them share one stored printer.
            Return WSRtmNet.clsRtm.RegLesen(WSRtmNet.clsRtm.HKeys.HKEY_CURRENT_USER, REGPATH_ERLEDIGUNG, "Drucker")
        End Get
        Set(value As String)
            WSRtmNet.clsRtm.RegSchreiben(WSRtmNet.clsRtm.HKeys.HKEY_CURRENT_USER, REGPATH_ERLEDIGUNG, "Drucker", value)
        End Set
    End Property

    Public Property DruckerTexte As String
        Get
            Return WSRtmNet.clsRtm.RegLesen(WSRtmNet.clsRtm.HKeys.HKEY_CURRENT_USER, REGPATH_TEXTE, "Drucker")
        End Get
        Set(value As String)
            WSRtmNet.clsRtm.RegSchreiben(WSRtmNet.clsRtm.HKeys.HKEY_CURRENT_USER, REGPATH_TEXTE, "Drucker", value)
        End Set
    End Property

    Public Property DruckerVordrucke As String
        Get
            Return WSRtmNet.clsRtm.RegLesen(WSRtmNet.clsRtm.HKeys.HKEY_CURRENT_USER, REGPATH_VORDRUCKE, "Drucker")
        End Get
        Set(value As String)
            WSRtmNet.clsRtm.RegSchreiben(WSRtmNet.clsRtm.HKeys.HKEY_CURRENT_USER, REGPATH_VORDRUCKE, "Drucker", value)
        End Set
    End Property

    Public Property Duplex As Boolean
        Get
            ' Duplex, Schacht and Proportional are stored beside DruckerVordrucke under
            ' REGPATH_VORDRUCKE.
            Return WSRtmNet.clsRtm.BoolOption(REGPATH_VORDRUCKE, "Duplex")
        End Get
        Set(value As Boolean)
            WSRtmNet.clsRtm.BoolOption(REGPATH_VORDRUCKE, "Duplex") = value
        End Set
    End Property

    Public Property Schacht As Integer
        Get
            ' At most four characters of the stored text are parsed, so "12345" is handed to
            ' IntVal as "1234". Unlike the font sizes, there is no range check or default.
            Return WSRtmNet.clsRtm.IntVal(Left(WSRtmNet.clsRtm.RegLesen(WSRtmNet.clsRtm.HKeys.HKEY_CURRENT_USER, REGPATH_VORDRUCKE,
                                         "Schacht"), 4))
        End Get
        Set(value As Integer)
            WSRtmNet.clsRtm.RegSchreiben(WSRtmNet.clsRtm.HKeys.HKEY_CURRENT_USER, REGPATH_VORDRUCKE, "Schacht", value)
        End Set
    End Property

    Public Property Proportional As Boolean
        Get
            Return WSRtmNet.clsRtm.BoolOption(REGPATH_VORDRUCKE, "Proportional")
        End Get
        Set(value As Boolean)
            WSRtmNet.clsRtm.BoolOption(REGPATH_VORDRUCKE, "Proportional") = value
        End Set
    End Property

    Public Property HBZustellFrage As Boolean
        Get
            ' This flag and the Zustellung, Auslagen and Anschreiben flags below share
            ' REGPATH_ERLEDIGUNG with DruckerErledigung.
            Return WSRtmNet.clsRtm.BoolOption(REGPATH_ERLEDIGUNG, "HBZustellFrage")
        End Get
        Set(value As Boolean)
            WSRtmNet.clsRtm.BoolOption(REGPATH_ERLEDIGUNG, "HBZustellFrage") = value
        End Set
    End Property

    Public Property ZustellFrage As Boolean
        Get
            Return WSRtmNet.clsRtm.BoolOption(REGPATH_ERLEDIGUNG, "ZustellFrage")
        End Get
        Set(value As Boolean)
            WSRtmNet.clsRtm.BoolOption(REGPATH_ERLEDIGUNG, "ZustellFrage") = value
        End Set
    End Property

    Public Property ZustellungEAOausLK As Boolean
        Get
            Return WSRtmNet.clsRtm.BoolOption(REGPATH_ERLEDIGUNG, "ZustellungEAOausLK")
        End Get
        Set(value As Boolean)
            WSRtmNet.clsRtm.BoolOption(REGPATH_ERLEDIGUNG, "ZustellungEAOausLK") = value
        End Set
    End Property

    Public Property AuslagenEAOausLK As Boolean
        Get
            Return WSRtmNet.clsRtm.BoolOption(REGPATH_ERLEDIGUNG, "AuslagenEAOausLK")
        End Get
        Set(value As Boolean)
            WSRtmNet.clsRtm.BoolOption(REGPATH_ERLEDIGUNG, "AuslagenEAOausLK") = value
        End Set
    End Property

    Public Property AnschreibenBeiRueckgabeHB As Boolean
        Get
            Return WSRtmNet.clsRtm.BoolOption(REGPATH_ERLEDIGUNG, "AnschreibenBeiRueckgabeHB")
        End Get
        Set(value As Boolean)
            WSRtmNet.clsRtm.BoolOption(REGPATH_ERLEDIGUNG, "AnschreibenBeiRueckgabeHB") = value
        End Set
    End Property

    Public Property AnschreibenTitelAnSchuldner As Boolean
        Get
            Return WSRtmNet.clsRtm.BoolOption(REGPATH_ERLEDIGUNG, "AnschreibenTitelAnSchuldner")
        End Get
        Set(value As Boolean)
            WSRtmNet.clsRtm.BoolOption(REGPATH_ERLEDIGUNG, "AnschreibenTitelAnSchuldner") = value
        End Set
    End Property

    Public Property AnschreibenTeilFordAnSchuldner As Boolean
        Get
            Return WSRtmNet.clsRtm.BoolOption(REGPATH_ERLEDIGUNG, "AnschreibenTeilFordAnSchuldner")
        End Get
        Set(value As Boolean)
            WSRtmNet.clsRtm.BoolOption(REGPATH_ERLEDIGUNG, "AnschreibenTeilFordAnSchuldner") = value
        End Set
    End Property

    Public Property SchuldnerdatenAbrufen As Boolean
        Get
            ' The property name and the stored value name differ: SchuldnerdatenAbrufen is kept as
            ' "SchuldnerAbrufen", which matters when looking for the stored entry.
            Return WSRtmNet.clsRtm.BoolOption("GVKostWin", "SchuldnerAbrufen")
        End Get
        Set(value As Boolean)
            WSRtmNet.clsRtm.BoolOption("GVKostWin", "SchuldnerAbrufen") = value
        End Set
    End Property

    Public Property DruckEAO1 As Boolean
        Get
            ' Stored inverted, because the value name records the opposite of this property. A
            ' stored True in KeinEAO1 reads as False here, and setting True writes False.
            Return Not WSRtmNet.clsRtm.BoolOption("GVKostWin", "KeinEAO1")
        End Get
        Set(value As Boolean)
            WSRtmNet.clsRtm.BoolOption("GVKostWin", "KeinEAO1") = Not value
        End Set
    End Property

    Public Property ProtAbschriftFuerHB As Boolean
        Get
            ' Inverted like DruckEAO1: setting ProtAbschriftFuerHB to False stores True in
            ' KeinePAfuerHB.
            Return Not WSRtmNet.clsRtm.BoolOption("GVKostWin", "KeinePAfuerHB")
        End Get
        Set(value As Boolean)
            WSRtmNet.clsRtm.BoolOption("GVKostWin", "KeinePAfuerHB") = Not value
        End Set
    End Property

    ''' <summary>
    ''' The class has no instance fields, so the DisposeWS handler has nothing to release.
    ''' </summary>
    Private Sub clsProgDaten_DisposeWS() Handles Me.DisposeWS

    End Sub

End Class
