''' <summary>
''' Provides per-user settings for placing images (the Landeswappen, Siegel and Unterschrift
''' entries) and for the RTF font, all stored under the path Allgemein.REGKEY_NACHR. Flags go
''' through clsRtm.BoolOption, and text and numbers go through RegLesen and RegSchreiben on
''' HKEY_CURRENT_USER. Nothing is cached, so each read fetches the currently stored value. Position
''' and size values are stored as text and converted back to Double with WSVal on every read. Only
''' RTFFontSize checks its range, replacing sizes of 4 or below with a fixed default on both read
''' and write.
''' </summary>
Public Class clsOptNachrGraf
    Inherits WSRtmNet.WSClass

    ''' <summary>
    ''' Default font size, used when the stored or assigned size is 4 or less. The R suffix makes it
    ''' a Double to match RTFFontSize.
    ''' </summary>
    Const USERTFFONTSIZE = 12R

#Region "NachrichtGraf"

    Public Property LandeswappenVerwenden As Boolean
        Get
            ' Only the on/off flag is stored here. The image entry itself is kept separately in
            ' Landeswappen.
            Return WSRtmNet.clsRtm.BoolOption(Allgemein.REGKEY_NACHR, "Landeswappen verwenden")
        End Get
        Set(value As Boolean)
            WSRtmNet.clsRtm.BoolOption(Allgemein.REGKEY_NACHR, "Landeswappen verwenden") = value
        End Set
    End Property

    Public Property Landeswappen As String
        Get
            Return WSRtmNet.clsRtm.RegLesen(WSRtmNet.clsRtm.HKeys.HKEY_CURRENT_USER, Allgemein.REGKEY_NACHR, "Landeswappen")
        End Get
        Set(value As String)
            WSRtmNet.clsRtm.RegSchreiben(WSRtmNet.clsRtm.HKeys.HKEY_CURRENT_USER, Allgemein.REGKEY_NACHR, "Landeswappen", value)
        End Set
    End Property

    Public Property Siegel As String
        Get
            Return WSRtmNet.clsRtm.RegLesen(WSRtmNet.clsRtm.HKeys.HKEY_CURRENT_USER, Allgemein.REGKEY_NACHR, "Siegel")
        End Get
        Set(value As String)
            WSRtmNet.clsRtm.RegSchreiben(WSRtmNet.clsRtm.HKeys.HKEY_CURRENT_USER, Allgemein.REGKEY_NACHR, "Siegel", value)
        End Set
    End Property

    Public Property UnterschriftVerwenden As Boolean
        Get
            Return WSRtmNet.clsRtm.BoolOption(Allgemein.REGKEY_NACHR, "Unterschrift verwenden")
        End Get
        Set(value As Boolean)
            WSRtmNet.clsRtm.BoolOption(Allgemein.REGKEY_NACHR, "Unterschrift verwenden") = value
        End Set
    End Property

    Public Property Unterschrift As String
        Get
            ' The property is named Unterschrift, but its stored value name is
            ' "Unterschriftdatei".
            Return WSRtmNet.clsRtm.RegLesen(WSRtmNet.clsRtm.HKeys.HKEY_CURRENT_USER, Allgemein.REGKEY_NACHR, "Unterschriftdatei")
        End Get
        Set(value As String)
            WSRtmNet.clsRtm.RegSchreiben(WSRtmNet.clsRtm.HKeys.HKEY_CURRENT_USER, Allgemein.REGKEY_NACHR, "Unterschriftdatei", value)
        End Set
    End Property

    Public Property WappenZeile As Double
        Get
            ' Converted with WSVal on each read. The setter hands the Double to RegSchreiben, so
            ' the text written there is what WSVal must parse back. There is no range check,
            ' unlike RTFFontSize.
            Return WSRtmNet.clsRtm.WSVal(WSRtmNet.clsRtm.RegLesen(WSRtmNet.clsRtm.HKeys.HKEY_CURRENT_USER, Allgemein.REGKEY_NACHR,
                                            "WappenZeile"))
        End Get
        Set(value As Double)
            WSRtmNet.clsRtm.RegSchreiben(WSRtmNet.clsRtm.HKeys.HKEY_CURRENT_USER, Allgemein.REGKEY_NACHR, "WappenZeile", value)
        End Set
    End Property

    Public Property WappenSpalte As Double
        Get
            ' WappenZeile, WappenSpalte, WappenBreite and WappenHoehe are four independent values.
            ' Changing one never adjusts the others.
            Return WSRtmNet.clsRtm.WSVal(WSRtmNet.clsRtm.RegLesen(WSRtmNet.clsRtm.HKeys.HKEY_CURRENT_USER, Allgemein.REGKEY_NACHR,
                                            "WappenSpalte"))
        End Get
        Set(value As Double)
            WSRtmNet.clsRtm.RegSchreiben(WSRtmNet.clsRtm.HKeys.HKEY_CURRENT_USER, Allgemein.REGKEY_NACHR, "WappenSpalte", value)
        End Set
    End Property

    Public Property WappenBreite As Double
        Get
            Return WSRtmNet.clsRtm.WSVal(WSRtmNet.clsRtm.RegLesen(WSRtmNet.clsRtm.HKeys.HKEY_CURRENT_USER, Allgemein.REGKEY_NACHR,
                                            "WappenBreite"))
        End Get
        Set(value As Double)
            WSRtmNet.clsRtm.RegSchreiben(WSRtmNet.clsRtm.HKeys.HKEY_CURRENT_USER, Allgemein.REGKEY_NACHR, "WappenBreite", value)
        End Set
    End Property

    Public Property WappenHoehe As Double
        Get
            Return WSRtmNet.clsRtm.WSVal(WSRtmNet.clsRtm.RegLesen(WSRtmNet.clsRtm.HKeys.HKEY_CURRENT_USER, Allgemein.REGKEY_NACHR,
                                            "WappenHoehe"))
        End Get
        Set(value As Double)
            WSRtmNet.clsRtm.RegSchreiben(WSRtmNet.clsRtm.HKeys.HKEY_CURRENT_USER, Allgemein.REGKEY_NACHR, "WappenHoehe", value)
        End Set
    End Property

    Public Property UnterschriftZeile As Double
        Get
            ' The four Unterschrift values mirror the four Wappen values and are read and written
            ' the same way.
            Return WSRtmNet.clsRtm.WSVal(WSRtmNet.clsRtm.RegLesen(WSRtmNet.clsRtm.HKeys.HKEY_CURRENT_USER, Allgemein.REGKEY_NACHR,
                                            "UnterschriftZeile"))
        End Get
        Set(value As Double)
            WSRtmNet.clsRtm.RegSchreiben(WSRtmNet.clsRtm.HKeys.HKEY_CURRENT_USER, Allgemein.REGKEY_NACHR, "UnterschriftZeile", value)
        End Set
    End Property

    Public Property UnterschriftSpalte As Double
        Get
            Return WSRtmNet.clsRtm.WSVal(WSRtmNet.clsRtm.RegLesen(WSRtmNet.clsRtm.HKeys.HKEY_CURRENT_USER, Allgemein.REGKEY_NACHR,
                                            "UnterschriftSpalte"))
        End Get
        Set(value As Double)
            WSRtmNet.clsRtm.RegSchreiben(WSRtmNet.clsRtm.HKeys.HKEY_CURRENT_USER, Allgemein.REGKEY_NACHR, "UnterschriftSpalte",
                                        value)
        End Set
    End Property

    Public Property UnterschriftBreite As Double
        Get
            Return WSRtmNet.clsRtm.WSVal(WSRtmNet.clsRtm.RegLesen(WSRtmNet.clsRtm.HKeys.HKEY_CURRENT_USER, Allgemein.REGKEY_NACHR,
                                            "UnterschriftBreite"))
        End Get
        Set(value As Double)
            WSRtmNet.clsRtm.RegSchreiben(WSRtmNet.clsRtm.HKeys.HKEY_CURRENT_USER, Allgemein.REGKEY_NACHR, "UnterschriftBreite",
                                        value)
        End Set
    End Property

    Public Property UnterschriftHoehe As Double
        Get
            Return WSRtmNet.clsRtm.WSVal(WSRtmNet.clsRtm.RegLesen(WSRtmNet.clsRtm.HKeys.HKEY_CURRENT_USER, Allgemein.REGKEY_NACHR,
                                            "UnterschriftHoehe"))
        End Get
        Set(value As Double)
            WSRtmNet.clsRtm.RegSchreiben(WSRtmNet.clsRtm.HKeys.HKEY_CURRENT_USER, Allgemein.REGKEY_NACHR, "UnterschriftHoehe",
                                        value)
        End Set
    End Property

    Public Property RTFFont As String
        Get
            Return WSRtmNet.clsRtm.RegLesen(WSRtmNet.clsRtm.HKeys.HKEY_CURRENT_USER, Allgemein.REGKEY_NACHR, "Schriftart")
        End Get
        Set(value As String)
            WSRtmNet.clsRtm.RegSchreiben(WSRtmNet.clsRtm.HKeys.HKEY_CURRENT_USER, Allgemein.REGKEY_NACHR, "Schriftart", value)
        End Set
    End Property

    Public Property RTFFontSize As Double
        Get
            ' A stored size of 4 or less, such as 3, is read as 12, while 4.5 passes through
            ' unchanged.
            Dim x = WSRtmNet.clsRtm.WSVal(WSRtmNet.clsRtm.RegLesen(WSRtmNet.clsRtm.HKeys.HKEY_CURRENT_USER, Allgemein.REGKEY_NACHR,
                                                                   "RTFFontSize"))
            If x <= 4 Then x = USERTFFONTSIZE
            Return x
        End Get
        Set(value As Double)
            ' The same bound is applied before writing, so assigning 2 stores 12 and this setter
            ' never stores a size of 4 or below.
            If value <= 4 Then value = USERTFFONTSIZE
            WSRtmNet.clsRtm.RegSchreiben(WSRtmNet.clsRtm.HKeys.HKEY_CURRENT_USER, Allgemein.REGKEY_NACHR, "RTFFontSize",
                                        value)
        End Set
    End Property

    Public Property KRgrossDrucken As Boolean
        Get
            ' Stored as "KRGross" under the same path as the other settings in this class.
            Return WSRtmNet.clsRtm.BoolOption(Allgemein.REGKEY_NACHR, "KRGross")
        End Get
        Set(value As Boolean)
            WSRtmNet.clsRtm.BoolOption(Allgemein.REGKEY_NACHR, "KRGross") = value
        End Set
    End Property

#End Region

    ''' <summary>
    ''' The instance holds nothing that needs releasing, so the handler is empty.
    ''' </summary>
    Private Sub clsProgDaten_DisposeWS() Handles Me.DisposeWS

    End Sub

End Class
