' Holds shared EGVP file names and test addresses, and resolves code list versions from the
' program settings for the XJustiz builders.
#Region "Option(s)"
Option Explicit On
Option Strict On

#End Region

Imports Workshop

Friend Module XJustizAllgemein

#Region "Declaration - EGVP"
    Private Const DRV_SAFEID_TEST As String = "DE.Justiztest.d71ef027-eef1-4536-9c13-6e25483b09b7.c5b2"
    Private Const KBA_SAFEID_TEST As String = "DE.Justiztest.c9cf6131-d905-4847-8a26-737d6c4f8ef0.c14d"
    Private Const MRA_SAFEID_TEST As String = "safe-st1-1424783312363-011404004"
    Public Const KBAREGXML As String = "registrierung.xml"
    Public Const XMLNAME_XJUSTIZ As String = "xjustiz_nachricht.xml"
    Public Const XMLNAME_XMELD_ANFRAGE As String = "xmeld_anfrage.xml"
    Public Const XMLNAME_XMELD_ANTWORT As String = "xmeld_antwort.xml"

    Private ReadOnly Testumgebung As Boolean
    Private ReadOnly TestLandZenVG As WSRtmNet.Declarations.eBundeslaender

    Private mEGVP As GVDaten.clsEGVP
#End Region

    ''' <summary>
    ''' Reads the version from the settings section "XJustizCodelisten", keyed by the enum's numeric
    ''' value as text; a member with value 3 uses key "3". The result goes into listVersionID.
    ''' </summary>
    Public ReadOnly Property CodeListe_Version(CL As GVDaten.Enums.eCodeliste) As String
        Get
            Return GVDaten.Allgemein.CurrentSetting("XJustizCodelisten",
                                                 CStr(CL), Nothing)
        End Get
    End Property


End Module
