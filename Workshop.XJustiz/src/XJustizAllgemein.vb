' Shared helpers for the XJustiz messages: file names of the message files, a check whether the
' user's federal state may use an EGVP procedure, the version of each XJustiz code list, and the
' SAFE ID used for each procedure. Code list versions and SAFE IDs are read first from
' WSStart.WSSetting and fall back to built-in values or user data when the setting is empty. With
' Testumgebung set, the SAFE IDs come from fixed test IDs instead. The module keeps one clsEGVP,
' created on first use and reused by later calls.
Option Strict On
Option Explicit On

Imports Workshop.GVDaten
Imports Workshop.WSRtmNet
Module XJustizAllgemein

  Public Const KBAREGXML As String = "registrierung.xml"

Public Const XMLNAME_XJUSTIZ As String = "xjustiz_nachricht.xml"
Public Const XMLNAME_XMELD_ANFRAGE As String = "xmeld_anfrage.xml"
Public Const XMLNAME_XMELD_ANTWORT As String = "xmeld_antwort.xml"

  Private Const DRV_SAFEID_TEST As String = "DE.Justiztest.d71ef027-eef1-4536-9c13-6e25483b09b7.c5b2"
  Private ReadOnly Testumgebung As Boolean
  Private ReadOnly TestLandZenVG As Declarations.eBundeslaender
  Private Const KBA_SAFEID_TEST As String = "DE.Justiztest.c9cf6131-d905-4847-8a26-737d6c4f8ef0.c14d"
  Private Const MRA_SAFEID_TEST As String = "safe-st1-1424783312363-011404004"

  ''' <summary>
  ''' Created lazily by LandGesperrt and kept for the life of the module.
  ''' </summary>
  Private mEGVP As clsEGVP

  Public Function LandGesperrt(ByVal AktiverTab As Enums.eEGVPNachrichtenTyp) As Boolean
    If mEGVP Is Nothing Then mEGVP = New clsEGVP
    ' ReInit runs on every call, including the first, so the check never uses the instance's state
    ' from an earlier call.
    mEGVP.ReInit()
    LandGesperrt = mEGVP.CheckEGVPLandGesperrt(AktiverTab)
    ' A blocked state shows the message here and returns True, so callers only need to stop.
    If LandGesperrt Then
      clsRtm.WSMsgBox("Funktion gesperrt" & vbNewLine _
                     & "Ihr Bundesland " & Allgemein.LandName(Nothing, False) _
                     & " ist dem gewünschten Verfahren (noch) nicht beigetreten. Sie können diese Funktion daher leider (noch) nicht nutzen.",
                      "EGVP",
                      WSMsgBoxButtons.OKOnly,
                      TDStandardIcon.Exclamation,
                      Nothing)
    End If
  End Function

  Private Function CodeToString(ByVal CL As GVDaten.Enums.eCodeliste, Optional ByVal TypZenVG As Boolean = False) As String
    ' CStr of an enum gives its number as text, so the setting key is the numeric code, not the
    ' member name.
    CodeToString = CStr(CL)
    If CL = GVDaten.Enums.eCodeliste.Gerichte Then
      If TypZenVG Then
        ' Only Gerichte with TypZenVG in a ForumSTAR state gets the key "6F"; every other case
        ' keeps the numeric key.
        If Workshop.GVDaten.Allgemein.ForumSTARLand(Workshop.GVDaten.Allgemein.Schalter.Bundesland) Then
          CodeToString = "6F"
        End If
      End If
    End If
  End Function

  Public ReadOnly Property CodeListe_Version(CL As GVDaten.Enums.eCodeliste) As String
    Get
      Dim code As String = CodeToString(CL)
      CodeListe_Version = WSStart.WSSetting("XJustizCodelisten", code, Nothing)
      ' A non-empty setting always wins over the built-in default. For example, Sachgebiet with no
      ' setting gives "2.1", and a list not named below gives "2.0".
      If Len(CodeListe_Version) = 0 Then
        Select Case CL
          Case Enums.eCodeliste.Instanzbehoerde
            CodeListe_Version = "3.0"
          Case Enums.eCodeliste.Sachgebiet
            CodeListe_Version = "2.1"
          Case Enums.eCodeliste.Telekommunikationsart
            CodeListe_Version = "2.1"
          Case Enums.eCodeliste.Personenstatus
            CodeListe_Version = "2.1"
          Case Enums.eCodeliste.GerichtszweigTyp_1
            CodeListe_Version = "2.1"
          Case Enums.eCodeliste.Bundesland
            CodeListe_Version = "1.0"
          Case Else
            CodeListe_Version = "2.0"
        End Select
      End If
    End Get
  End Property

  Public Function GibSafeID(Verfahren As GVDaten.Enums.eTabs) As String
    ' Starts empty, so an unlisted tab, or a test state without an ID, returns an empty string.
    GibSafeID = String.Empty
    Select Case Verfahren
      Case Enums.eTabs.eTabZenvg
        If Testumgebung Then
          Select Case TestLandZenVG
            ' An empty case: these three states keep the empty result in the test environment.
            Case Declarations.eBundeslaender.BRANDENBURG, Declarations.eBundeslaender.BERLIN, Declarations.eBundeslaender.HAMBURG
            Case Declarations.eBundeslaender.BREMEN
              GibSafeID = "safe-st1-1386241053128-011378392"
            Case Declarations.eBundeslaender.HESSEN
              GibSafeID = "safe-st1-1352296870680-011123285"
            Case Declarations.eBundeslaender.MECKPOMM
              GibSafeID = "safe-st1-1352296926590-011123354"
            Case Declarations.eBundeslaender.NIEDERSACHSEN
              GibSafeID = "safe-st1-1352296990399-011123425"
            Case Declarations.eBundeslaender.NRW
              GibSafeID = "safe-st1-1352297081879-011123516"
            Case Declarations.eBundeslaender.SCHLESWIG
              GibSafeID = "safe-st1-1352297139298-011123564"
            Case Declarations.eBundeslaender.THUERINGEN
              GibSafeID = "safe-st1-1352297174376-011123598"
          End Select
        Else
          ' The key is "LAND" plus the state's number, and an empty setting falls back to the
          ' user's own ZenVG SAFE ID.
          GibSafeID = WSStart.WSSetting("SAFEID", "LAND" & CStr(Workshop.GVDaten.Allgemein.Schalter.Bundesland))
          If Len(GibSafeID) = 0 Then
            GibSafeID = Allgemein.Anwender.ZenVGSafeID
          End If
        End If
      Case Enums.eTabs.eTabDRV
        If Testumgebung Then
          GibSafeID = DRV_SAFEID_TEST
        Else
          GibSafeID = WSStart.WSSetting("SAFEID", "DRV")
          If Len(GibSafeID) = 0 Then
            GibSafeID = Allgemein.Anwender.DRVSafeID
          End If
        End If
      Case Enums.eTabs.eTabKBA
        If Testumgebung Then
          GibSafeID = KBA_SAFEID_TEST
        Else
          ' KBA and MRA have no user fallback, so a missing setting gives an empty ID.
          GibSafeID = WSStart.WSSetting("SAFEID", "KBA")
        End If
      Case Enums.eTabs.eTabMRA
        If Testumgebung Then
          GibSafeID = MRA_SAFEID_TEST
        Else
          GibSafeID = WSStart.WSSetting("SAFEID", "MRA")
        End If
    End Select
  End Function

End Module
