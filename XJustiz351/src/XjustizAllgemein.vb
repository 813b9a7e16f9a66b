' Holds the module-wide constants for the XJustiz exchange: file names for the message, the
' registration and the XMELD request and response XML, fixed test-environment identifiers, and a
' lookup of the configured version string for each code list.
Imports System.Xml
Imports System.Xml.Serialization
Imports Workshop.GVDaten
Imports Workshop.WSRtmNet.Declarations
Imports Workshop.GVDaten.Enums
Imports System.ComponentModel.Design
Imports System.ComponentModel


Public Module XJustizAllgemein
    Public Const KBAREGXML As String = "registrierung.xml"

    Public Const XMLNAME_XJUSTIZ As String = "xjustiz_nachricht.xml"

    Public Const XMLNAME_XMELD_ANFRAGE As String = "xmeld_anfrage.xml"

    Public Const XMLNAME_XMELD_ANTWORT As String = "xmeld_antwort.xml"

    Private Const DRV_SAFEID_TEST As String = "DE.Justiztest.d71ef027-eef1-4536-9c13-6e25483b09b7.c5b2"

    Private Const KBA_SAFEID_TEST As String = "DE.Justiztest.c9cf6131-d905-4847-8a26-737d6c4f8ef0.c14d"

    Private Const MRA_SAFEID_TEST As String = "safe-st1-1424783312363-011404004"

    Private ReadOnly Testumgebung As Boolean

    Private ReadOnly TestLandZenVG As eBundeslaender


    ''' <summary>
    ''' Each code list's version comes from the XJustizCodelisten settings section, keyed by the
    ''' enum value, so no version is fixed in code.
    ''' </summary>
    Public ReadOnly Property CodeListe_Version(CL As eCodeliste) As String
        Get
            Return CurrentSetting("XJustizCodelisten", CL)
        End Get
    End Property

    Private mEGVP As clsEGVP
End Module
