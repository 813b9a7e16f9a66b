' Groups the program's user options into sections and stores every value in the registry through
' the clsRtm helpers. clsOptions is the entry point: each section property creates its section
' object on first access and keeps it, and the DisposeWS handler releases the sections that were
' created. clsOptNachrEinst keeps its message and print settings under Allgemein.REGKEY_NACHR,
' plus a separate completion key. clsOptDienstregister keeps its settings under three keys built
' from clsCommon.PROG_ID. Getters with a plain registry read return a default or a clamped value
' when the stored entry is empty or below 1, so callers get a usable value even before anything
' has been saved.
Imports Microsoft.VisualBasic.ControlChars
Imports Workshop.WSRtmNet


'===============================================================================
'
'   Klasse  :  clsOptions
'
'===============================================================================
Public Class clsOptions : Inherits WSDispose

#Region " Properties "
#Region " Member "
  ''' <summary>
  ''' Backing fields for the option sections; each stays Nothing until its property is first read,
  ''' so sections that are never used are never created.
  ''' </summary>
  Private mGrafikNachrichten       As clsOptNachrGraf
  Private mEinstellungenNachrichten As clsOptNachrEinst
  Private mRatenzahlung          As clsOptRatenzahlung
  Private mDienstregister        As clsOptDienstregister
  Private mBriefkopf             As clsOptBriefkopf
  Private mAD                    As clsOptAD
  Private mTilgungsplan          As clsOptTilgungsplan
  Private mSachaufklaerung       As clsOptSachaufklaerung
  Private mZahlungsverkehr as clsOptZahlungsverkehr
  Private mAllgemein As clsOptAllgemein
#End Region

  Public ReadOnly Property Allgemein As clsOptAllgemein
    Get
      ' Lazy creation: the first read builds the section and later reads return the same instance,
      ' so state held by a section object lives as long as this clsOptions instance.
      If mAllgemein Is Nothing Then mAllgemein = New clsOptAllgemein
      Return mAllgemein
    End Get
  End Property

#Region "Desktop Ein/Aus"

  ''' <summary>
  ''' Stored as the "Desktop" flag directly under the program key clsCommon.PROG_ID rather than in a
  ''' section subkey; each get or set goes straight to the registry and nothing is cached.
  ''' </summary>
  Public Overloads Property DesktopStatus() As Boolean
    Get
      Return clsRtm.BoolOption(clsCommon.PROG_ID, "Desktop")
    End Get
    Set(setting As Boolean)
      clsRtm.BoolOption(clsCommon.PROG_ID, "Desktop") = setting
    End Set
  End Property
#End Region

#Region "Grafik/Nachrichten"
  Public ReadOnly Property Sachaufklaerung() As clsOptSachaufklaerung
    Get
      ' Same lazy pattern as Allgemein; this section is disposed and reset together with the
      ' others in clsOptions_DisposeWS.
      If mSachaufklaerung Is Nothing Then mSachaufklaerung = New clsOptSachaufklaerung
      Return mSachaufklaerung
    End Get
  End Property

  Public ReadOnly Property GrafikNachrichten() As clsOptNachrGraf
    Get
      If mGrafikNachrichten Is Nothing Then mGrafikNachrichten = New clsOptNachrGraf
      Return mGrafikNachrichten
    End Get
  End Property
#End Region

#Region "Nachrichten Einstellungen"
  Public ReadOnly Property EinstellungenNachrichten() As clsOptNachrEinst
    Get
      If mEinstellungenNachrichten Is Nothing Then mEinstellungenNachrichten = New clsOptNachrEinst
      Return mEinstellungenNachrichten
    End Get
  End Property
#End Region

#Region "Ratenzahlung"
  Public ReadOnly Property Ratenzahlung() As clsOptRatenzahlung
    Get
      If mRatenzahlung Is Nothing Then mRatenzahlung = New clsOptRatenzahlung
      Return mRatenzahlung
    End Get
  End Property
#End Region

#Region "Dienstregister"
  Public ReadOnly Property DienstRegister() As clsOptDienstregister
    Get
      If mDienstregister Is Nothing Then mDienstregister = New clsOptDienstregister
      Return mDienstregister
    End Get
  End Property
#End Region

#Region "Briefkopf"
  Public ReadOnly Property BriefKopf() As clsOptBriefkopf
    Get
      If mBriefkopf Is Nothing Then mBriefkopf = New clsOptBriefkopf
      Return mBriefkopf
    End Get
  End Property
#End Region

#Region "Außendienst"
  ''' <summary>
  ''' The property name differs from its field mAD; the field is the one disposed and cleared in
  ''' clsOptions_DisposeWS.
  ''' </summary>
  Public ReadOnly Property Aussendienst() As clsOptAD
    Get
      If mAD Is Nothing Then mAD = New clsOptAD
      Return mAD
    End Get
  End Property
#End Region

#Region "Tilgungsplan"
  Public ReadOnly Property TilgungsPlan() As clsOptTilgungsplan
    Get
      If mTilgungsplan Is Nothing Then mTilgungsplan = New clsOptTilgungsplan
      Return mTilgungsplan
    End Get
  End Property
#End Region


#Region "Zahlungsverkehr"
  Public ReadOnly Property Zahlungsverkehr() As clsOptZahlungsverkehr
    Get
      If mZahlungsverkehr Is Nothing Then mZahlungsverkehr = New clsOptZahlungsverkehr
      Return mZahlungsverkehr
    End Get
  End Property
#End Region


#End Region

#Region "Constructor / Destrukor"
  Public Sub New()
    MyBase.New()

  End Sub

#End Region

#Region "Methoden (Private) / Functions"

#End Region


  ''' <summary>
  ''' Disposes only sections that were actually created, since uncreated fields are still Nothing
  ''' and calling Dispose on them would throw.
  ''' </summary>
  Private Sub clsOptions_DisposeWS() Handles MyClass.DisposeWS
    If mAllgemein Is Nothing = False Then mAllgemein.Dispose()
    If mGrafikNachrichten Is Nothing = False Then mGrafikNachrichten.Dispose()
    If mEinstellungenNachrichten Is Nothing = False Then mEinstellungenNachrichten.Dispose()
    If mRatenzahlung Is Nothing = False Then mRatenzahlung.Dispose()
    If mDienstregister Is Nothing = False Then mDienstregister.Dispose()
    If mBriefkopf Is Nothing = False Then mBriefkopf.Dispose()
    If mAD Is Nothing = False Then mAD.Dispose()
    If mTilgungsplan Is Nothing = False Then mTilgungsplan.Dispose()
    If mSachaufklaerung Is Nothing = False Then mSachaufklaerung.Dispose()
    If mZahlungsverkehr Is Nothing = False Then mZahlungsverkehr.Dispose()

    ' Clearing the fields after disposing means a section property read later builds a fresh
    ' instance instead of handing out a disposed one.
    mAllgemein = Nothing
    mGrafikNachrichten = Nothing
    mEinstellungenNachrichten = Nothing
    mRatenzahlung = Nothing
    mDienstregister = Nothing
    mBriefkopf = Nothing
    mAD = Nothing
    mTilgungsplan = Nothing
    mSachaufklaerung = Nothing
    mZahlungsverkehr = Nothing

  End Sub

End Class

'===============================================================================
'
'   Klasse  :  clsOptNachrEinst
'
'===============================================================================
Public Class clsOptNachrEinst : Inherits WSDispose

#Region " Registry Keys "
  ''' <summary>
  ''' Completion settings live under their own subkey of the program key, apart from the message key
  ''' that the other properties in this class use.
  ''' </summary>
  Private REGERLEDIGUNG As String = clsCommon.PROG_ID & "\Erledigung"
#End Region

#Region " Properties (Öffentliche ) "
#Region " Allgemein "

#Region " RecipDisplayType "
  Public Property RecipDisplayType() As Enums.eRecipDisplayType
    Get
      ' An empty registry entry selects disName1_2 as the default; any non-empty entry is
      ' converted with IntVal and returned as the enum value. The entry is read a second time for
      ' the conversion.
      If Len(clsRtm.RegLesen(clsRtm.HKeys.HKEY_CURRENT_USER, Allgemein.REGKEY_NACHR, "RecipDisplayType")) = 0 Then
        Return Enums.eRecipDisplayType.disName1_2
      Else
        Return clsRtm.IntVal(clsRtm.RegLesen(clsRtm.HKeys.HKEY_CURRENT_USER, Allgemein.REGKEY_NACHR, "RecipDisplayType"))
      End If
    End Get
    Set(ByVal Setting As Enums.eRecipDisplayType)
      ' Stored as the integer value of the enum, which is the form the getter's IntVal conversion
      ' reads back.
      clsRtm.RegSchreiben(clsRtm.HKeys.HKEY_CURRENT_USER, Allgemein.REGKEY_NACHR, "RecipDisplayType", CInt(Setting))
    End Set
  End Property
#End Region

#Region " OP - Liste - Es wird Endlospapier verwendet "
  ''' <summary>
  ''' Boolean options go through clsRtm.BoolOption with a key and a value name; the same indexed
  ''' property is used for reading and for writing.
  ''' </summary>
  Public Property EndlosPapierVerwenden() As Boolean
    Get
      Return clsRtm.BoolOption(Allgemein.REGKEY_NACHR, "Endlospapier")
    End Get
    Set(ByVal Value As Boolean)
      clsRtm.BoolOption(Allgemein.REGKEY_NACHR, "Endlospapier") = Value
    End Set
  End Property
#End Region

#Region "Anzahl zu druckender Dokumente"
  Public Property AnzahlDrucke() As Integer
    Get
      ' Only the first two characters of the stored text are converted, so a stored "123" gives
      ' 12; any result below 1, such as a stored "0", becomes 1.
      Dim iVal As Integer = clsRtm.IntVal(Left(clsRtm.RegLesen(clsRtm.HKeys.HKEY_CURRENT_USER, Allgemein.REGKEY_NACHR, "AnzahlDrucke"), 2))
      If iVal < 1 Then iVal = 1
      Return iVal
    End Get
    Set(ByVal Setting As Integer)
      ' The same lower bound as the getter is applied before saving, so a stored value of 0 or
      ' below cannot be written through this property.
      If Setting < 1 Then Setting = 1
      clsRtm.RegSchreiben(clsRtm.HKeys.HKEY_CURRENT_USER, Allgemein.REGKEY_NACHR, "AnzahlDrucke", Setting)
    End Set
  End Property
#End Region

#Region " Erledigungsdatum automatisch vorbelegen? "
  Public Property ErledigungsDatumVorbelegen() As Boolean
    Get
      ' Uses the separate completion key REGERLEDIGUNG, not the message key, so this flag sits
      ' apart from the other boolean options.
      Return clsRtm.BoolOption(REGERLEDIGUNG, "MitDatum")
    End Get
    Set(ByVal Value As Boolean)
      clsRtm.BoolOption(REGERLEDIGUNG, "MitDatum") = Value
    End Set
  End Property
#End Region

#Region " Einzugsdatum nicht drucken  "
  Public Property EinzugsdatumNichtDrucken() As Boolean
    Get
      Return clsRtm.BoolOption(Allgemein.REGKEY_NACHR, "EinzugsdatumNichtDrucken")
    End Get
    Set(ByVal Value As Boolean)
      clsRtm.BoolOption(Allgemein.REGKEY_NACHR, "EinzugsdatumNichtDrucken") = Value
    End Set
  End Property
#End Region

#Region " Kopfzeile nur auf Seite 1 verwenden "
  'Beim Ausdruck soll nur auf Seite 1 die Kopfzeile verwendet werden
  Public Property KopfZeileNurSeite1() As Boolean
    Get
      Return clsRtm.BoolOption(Allgemein.REGKEY_NACHR, "KopfZeile")
    End Get
    Set(ByVal Value As Boolean)
      clsRtm.BoolOption(Allgemein.REGKEY_NACHR, "KopfZeile") = Value
    End Set
  End Property
#End Region

#Region " Landeswappen nur auf Seite 1 verwenden "
  'Beim Ausdruck soll nur auf Seite 1 das Wappen verwendet werden
  Public Property LandeswappenNurSeite1() As Boolean
    Get
      Return clsRtm.BoolOption(Allgemein.REGKEY_NACHR, "WappenNurSeite1")
    End Get
    Set(ByVal Value As Boolean)
      clsRtm.BoolOption(Allgemein.REGKEY_NACHR, "WappenNurSeite1") = Value
    End Set
  End Property
#End Region

#Region " Fusszeile nur auf Seite 1 verwenden "
  'Diese Funktion ist mit "Dienstkonto" der Registry umgesetzt !
  Public Property FusszeileNurSeite1() As Boolean
    Get
      ' The property and the "Dienstkonto" value name refer to the same stored flag; renaming the
      ' value name would drop settings that are already stored.
      Return clsRtm.BoolOption(Allgemein.REGKEY_NACHR, "Dienstkonto")
    End Get
    Set(ByVal Value As Boolean)
      clsRtm.BoolOption(Allgemein.REGKEY_NACHR, "Dienstkonto") = Value
    End Set
  End Property
#End Region

#Region " KR automatisch "
   Public Property KRAutomatisch() As Boolean
    Get
      Return clsRtm.BoolOption(Allgemein.REGKEY_NACHR, "AutoKRDRI")
    End Get
    Set(ByVal Value As Boolean)
      clsRtm.BoolOption(Allgemein.REGKEY_NACHR, "AutoKRDRI") = Value
    End Set
  End Property
#End Region

#Region " Grosse Toolbar verwenden "
  Public Property UseBigToolbarButtons() As Boolean
    Get
      Return clsRtm.BoolOption(Allgemein.REGKEY_NACHR, "UseBigToolbar")
    End Get
    Set(ByVal Value As Boolean)
      clsRtm.BoolOption(Allgemein.REGKEY_NACHR, "UseBigToolbar") = Value
    End Set
  End Property
#End Region

#End Region

#Region " Drucker - Einstellungen "
  Public Property Drucker() As String
    Get
      Dim Wert As String = clsRtm.RegLesen(clsRtm.HKeys.HKEY_CURRENT_USER, Allgemein.REGKEY_NACHR, "Drucker")
      ' If the stored printer does not pass Allgemein.ExistPrinter, a new PrinterSettings supplies
      ' its PrinterName, which is the system default printer; the fallback is not written back, so
      ' the stored name stays unchanged.
      If Allgemein.ExistPrinter(Wert) = False Then Wert = New Printing.PrinterSettings().PrinterName
      Return Wert
    End Get
    Set(ByVal Setting As String)
      ' The name is saved without the existence check the getter applies, so a printer that is
      ' later removed is replaced only when the value is read.
      clsRtm.RegSchreiben(clsRtm.HKeys.HKEY_CURRENT_USER, Allgemein.REGKEY_NACHR, "Drucker", Setting)
    End Set
  End Property

  Public Property Schacht() As Integer
    Get
      ' The first four characters of the stored text are converted, so a stored "12345" reads as
      ' 1234; no default or range is applied, unlike AnzahlDrucke.
      Return clsRtm.IntVal(Left(clsRtm.RegLesen(clsRtm.HKeys.HKEY_CURRENT_USER, Allgemein.REGKEY_NACHR, "Schacht"), 4))
    End Get
    Set(ByVal Schacht As Integer)
      clsRtm.RegSchreiben(clsRtm.HKeys.HKEY_CURRENT_USER, Allgemein.REGKEY_NACHR, "Schacht", Schacht)
    End Set
  End Property

  Public Property Duplex() As Boolean
    Get
      Return clsRtm.BoolOption(Allgemein.REGKEY_NACHR, "Duplex")
    End Get
    Set(ByVal Value As Boolean)
      clsRtm.BoolOption(Allgemein.REGKEY_NACHR, "Duplex") = Value
    End Set
  End Property
#End Region

#Region " Bueroadresse verwenden "

  Public Property BueroAdresseVerwenden() As Boolean
    Get
      Return clsRtm.BoolOption(Allgemein.REGKEY_NACHR, "UseOfficeAdress")
    End Get
    Set(ByVal Value As Boolean)
      clsRtm.BoolOption(Allgemein.REGKEY_NACHR, "UseOfficeAdress") = Value
    End Set
  End Property
#End Region

#Region " Rücksendeadressen"

  ''' <summary>
  ''' Each return note text is a separate value from its matching VermerkNVerwenden flag below; the
  ''' text is read and written as is, and the flag decides separately whether it is used.
  ''' </summary>
  Public Property RuecksendeVermerk1 As String
    Get
      Return clsRtm.RegLesen(clsRtm.HKeys.HKEY_CURRENT_USER, Allgemein.REGKEY_NACHR, "Vermerk1")
    End Get
    Set(Setting As String)
      clsRtm.RegSchreiben(clsRtm.HKeys.HKEY_CURRENT_USER, Allgemein.REGKEY_NACHR, "Vermerk1", Setting)
    End Set
  End Property

  Public Property RuecksendeVermerk2 As String
    Get
      Return clsRtm.RegLesen(clsRtm.HKeys.HKEY_CURRENT_USER, Allgemein.REGKEY_NACHR, "Vermerk2")
    End Get
    Set(Setting As String)
      clsRtm.RegSchreiben(clsRtm.HKeys.HKEY_CURRENT_USER, Allgemein.REGKEY_NACHR, "Vermerk2", Setting)
    End Set
  End Property

  Public Property RuecksendeVermerk3 As String
    Get
      Return clsRtm.RegLesen(clsRtm.HKeys.HKEY_CURRENT_USER, Allgemein.REGKEY_NACHR, "Vermerk3")
    End Get
    Set(Setting As String)
      clsRtm.RegSchreiben(clsRtm.HKeys.HKEY_CURRENT_USER, Allgemein.REGKEY_NACHR, "Vermerk3", Setting)
    End Set
  End Property

  ''' <summary>
  ''' On/off switches for the three return notes above, stored as separate flags under the message
  ''' key.
  ''' </summary>
  Public Property Vermerk1Verwenden As Boolean
    Get
      Return clsRtm.BoolOption(Allgemein.REGKEY_NACHR, "Vermerk1Verwenden")
    End Get
    Set(value As Boolean)
      clsRtm.BoolOption(Allgemein.REGKEY_NACHR, "Vermerk1Verwenden") = value
    End Set
  End Property

  Public Property Vermerk2Verwenden As Boolean
    Get
      Return clsRtm.BoolOption(Allgemein.REGKEY_NACHR, "Vermerk2Verwenden")
    End Get
    Set(value As Boolean)
      clsRtm.BoolOption(Allgemein.REGKEY_NACHR, "Vermerk2Verwenden") = value
    End Set
  End Property

  Public Property Vermerk3Verwenden As Boolean
    Get
      Return clsRtm.BoolOption(Allgemein.REGKEY_NACHR, "Vermerk3Verwenden")
    End Get
    Set(value As Boolean)
      clsRtm.BoolOption(Allgemein.REGKEY_NACHR, "Vermerk3Verwenden") = value
    End Set
  End Property

#End Region

#Region " Anhanganrede "

  Public Property AnhangAnrede() As String
    Get
      ' Only the first character of the stored value is returned, so a longer stored text never
      ' reaches callers.
      Return Left(clsRtm.RegLesen(clsRtm.HKeys.HKEY_CURRENT_USER, Allgemein.REGKEY_NACHR, "AnhangAnrede"), 1)
    End Get
    Set(Anrede As String)
      ' The setter also trims to one character before saving, so an input of "Herr" is stored as
      ' "H".
      clsRtm.RegSchreiben(clsRtm.HKeys.HKEY_CURRENT_USER, Allgemein.REGKEY_NACHR, "AnhangAnrede", Left(Anrede, 1))
    End Set
  End Property
#End Region

#Region " Bestätigung über versendete EMails "

  Public Property EMailVersandBestaetigen As Boolean
    Get
      Return clsRtm.BoolOption(Allgemein.REGKEY_NACHR, "eMailVersand")
    End Get
    Set(Setting As Boolean)
      clsRtm.BoolOption(Allgemein.REGKEY_NACHR, "eMailVersand") = Setting
    End Set
  End Property

#End Region

#Region " EMails ohne Rubrum versenden "
  Public Property EMailOhneRubrum As Boolean
    Get
      ' The BoolOption result is additionally passed through clsRtm.BoolVal before it is returned;
      ' the setter writes through BoolOption alone.
      Return clsRtm.BoolVal(clsRtm.BoolOption(Allgemein.REGKEY_NACHR, "eMailOhneRubrum"))
    End Get
    Set(bSetting As Boolean)
      clsRtm.BoolOption(Allgemein.REGKEY_NACHR, "eMailOhneRubrum") = bSetting
    End Set
  End Property
#End Region

#Region " Anschreiben an den Schuldner bei Emailserienversand nicht ausdrucken "
  Public Property EMailAnschuldnerNichtDrucken As Boolean
    Get
      ' Read in the same way as EMailOhneRubrum; the value name "DruckeMailAnSchuldner" is kept as
      ' stored even though the property name reads differently.
      Return clsRtm.BoolVal(clsRtm.BoolOption(Allgemein.REGKEY_NACHR, "DruckeMailAnSchuldner"))
    End Get
    Set(bSetting As Boolean)
      clsRtm.BoolOption(Allgemein.REGKEY_NACHR, "DruckeMailAnSchuldner") = bSetting
    End Set
  End Property
#End Region

#Region "Dokumentation"

  Public Property Dokumentation() As Boolean
    Get
      Return clsRtm.BoolOption(Allgemein.REGKEY_NACHR, "Dokumentation")
    End Get
    Set(ByVal Value As Boolean)
      clsRtm.BoolOption(Allgemein.REGKEY_NACHR, "Dokumentation") = Value
    End Set
  End Property

#End Region

#Region "Dokumentations-Format"

  Public Property DokFormat() As Enums.eDokFormat
    Get
      ' Takes the first two characters of the stored text and converts them to the format enum;
      ' unlike RecipDisplayType there is no special default when the entry is empty.
      Return clsRtm.IntVal(Left(clsRtm.RegLesen(clsRtm.HKeys.HKEY_CURRENT_USER, Allgemein.REGKEY_NACHR, "DokFormat"), 2))
    End Get
    Set(ByVal Setting As Enums.eDokFormat)
      ' Written as the enum's integer value, matching the two-character conversion in the getter
      ' for enum values with at most two digits.
      clsRtm.RegSchreiben(clsRtm.HKeys.HKEY_CURRENT_USER, Allgemein.REGKEY_NACHR, "DokFormat", CInt(Setting))
    End Set
  End Property

#End Region

#Region "Eigene Signatur"

  Public Property EigeneSignatur() As Boolean
    Get
      Return clsRtm.BoolOption(Allgemein.REGKEY_NACHR, "EigeneSignatur")
    End Get
    Set(ByVal Value As Boolean)
      clsRtm.BoolOption(Allgemein.REGKEY_NACHR, "EigeneSignatur") = Value
    End Set
  End Property

#End Region
#End Region

#Region " Constructor / Destructor "
  Public Sub New()
    MyBase.New()

  End Sub

#End Region

#Region " Methoden (Private)  / Functions "

#End Region

#Region " Events (Private) "
  ''' <summary>
  ''' This section holds only key strings and reads the registry on each access, so there is nothing
  ''' to release on dispose.
  ''' </summary>
  Private Sub clsProgDaten_DisposeWS() Handles MyClass.DisposeWS
  End Sub
#End Region

End Class

'===============================================================================
'
'   Klasse  :  clsOptDienstregister
'
'===============================================================================
Public Class clsOptDienstregister : Inherits WSDispose

#Region " Registry-Keys "
  ''' <summary>
  ''' Three registry keys under the program key: direct completion of work orders, the DR-I
  ''' overview, and general DR-I settings; each property below uses one of them.
  ''' </summary>
  Private ReadOnly REGKEY As String = clsCommon.PROG_ID & "\DirekteErledigung"
  Private ReadOnly REGKEYDR1UEBERSICHT As String = clsCommon.PROG_ID & "\Übersicht DR-I"
  Private ReadOnly REGKEYDR1 As String = clsCommon.PROG_ID & "\DR1"
#End Region

#Region " Direkte Erledigung von Arbeitsaufträgen "

#Region " Kürzel 63er im Subregister "
  ''' <summary>
  ''' The Kuerzel properties store plain strings under REGKEY without any default; the value names
  ''' differ from the property names (this one is stored as "KuerzelGLGLV"), so changing a value
  ''' name drops settings that are already stored.
  ''' </summary>
  Public Property Kuerzel63er() As String
    Get
      'Wert liefern
      Return clsRtm.RegLesen(clsRtm.HKeys.HKEY_CURRENT_USER, REGKEY, "KuerzelGLGLV")
    End Get
    Set(ByVal Kuerzel As String)
      clsRtm.RegSchreiben(clsRtm.HKeys.HKEY_CURRENT_USER, REGKEY, "KuerzelGLGLV", Kuerzel)
    End Set
  End Property

#End Region

#Region " Kürzel in Schreiben AG Übersicht"
  Public Property KuerzelSchreibenAG() As String
    Get
      'Wert liefern
      Return clsRtm.RegLesen(clsRtm.HKeys.HKEY_CURRENT_USER, REGKEY, "KuerzelAG")
    End Get
    Set(ByVal Kuerzel As String)
      clsRtm.RegSchreiben(clsRtm.HKeys.HKEY_CURRENT_USER, REGKEY, "KuerzelAG", Kuerzel)
    End Set
  End Property
#End Region

#Region " Kürzel in Zahlungsaufforderung Übersicht "
  Public Property KuerzelZahlungsaufforderung() As String
    Get
      'Wert liefern
      Return clsRtm.RegLesen(clsRtm.HKeys.HKEY_CURRENT_USER, REGKEY, "KuerzelZahlungsTermin")
    End Get
    Set(ByVal Kuerzel As String)
      clsRtm.RegSchreiben(clsRtm.HKeys.HKEY_CURRENT_USER, REGKEY, "KuerzelZahlungsTermin", Kuerzel)
    End Set
  End Property
#End Region

#Region " Kürzel in Saldomitteilung Übersicht "

  Public Property KuerzelSaldoMitteilung() As String
    Get
      'Wert liefern
      Return clsRtm.RegLesen(clsRtm.HKeys.HKEY_CURRENT_USER, REGKEY, "KuerzelSaldoMitteilung")
    End Get
    Set(ByVal Kuerzel As String)
      clsRtm.RegSchreiben(clsRtm.HKeys.HKEY_CURRENT_USER, REGKEY, "KuerzelSaldoMitteilung", Kuerzel)
    End Set
  End Property
#End Region

#Region " Kürzel in Schlosserzettel Übersicht "
  ''' <summary>
  ''' The value name here has no "Kuerzel" prefix, unlike the first three abbreviation entries; the
  ''' same is true of "Vorschuss" and "GeldEmpfang".
  ''' </summary>
  Public Property KuerzelSchlosserzettel() As String
    Get
      'Wert liefern
      Return clsRtm.RegLesen(clsRtm.HKeys.HKEY_CURRENT_USER, REGKEY, "Schlosserzettel")
    End Get
    Set(ByVal Kuerzel As String)
      clsRtm.RegSchreiben(clsRtm.HKeys.HKEY_CURRENT_USER, REGKEY, "Schlosserzettel", Kuerzel)
    End Set
  End Property
#End Region

#Region " Kürzel in Vorschuss anfordern Übersicht "
  Public Property KuerzelVorschussAnfordern() As String
    Get
      'Wert liefern
      Return clsRtm.RegLesen(clsRtm.HKeys.HKEY_CURRENT_USER, REGKEY, "Vorschuss")
    End Get
    Set(ByVal Kuerzel As String)
      clsRtm.RegSchreiben(clsRtm.HKeys.HKEY_CURRENT_USER, REGKEY, "Vorschuss", Kuerzel)
    End Set
  End Property
#End Region

#Region " Kürzel in Geldempfangsvollmacht Übersicht "

  Public Property KuerzelGeldempfangsvollmacht() As String
    Get
      'Wert liefern
      Return clsRtm.RegLesen(clsRtm.HKeys.HKEY_CURRENT_USER, REGKEY, "GeldEmpfang")
    End Get
    Set(ByVal Kuerzel As String)
      clsRtm.RegSchreiben(clsRtm.HKeys.HKEY_CURRENT_USER, REGKEY, "GeldEmpfang", Kuerzel)
    End Set
  End Property
#End Region

#End Region

#Region " Kostenerinnerung "
#Region " Kürzel  in Kostenerinnerung Übersicht "

  ''' <summary>
  ''' Stored under the DR-I overview key, not under REGKEY, as the value "Kürzel" with an umlaut in
  ''' its name.
  ''' </summary>
  Public Property DRI_KuerzelKostenerinnerung() As String
    Get
      'Wert liefern
      Return clsRtm.RegLesen(clsRtm.HKeys.HKEY_CURRENT_USER, REGKEYDR1UEBERSICHT, "Kürzel")
    End Get
    Set(ByVal Kuerzel As String)
      clsRtm.RegSchreiben(clsRtm.HKeys.HKEY_CURRENT_USER, REGKEYDR1UEBERSICHT, "Kürzel", Kuerzel)
    End Set
  End Property
#End Region
#End Region

#Region " Alte Akten von DR-I zu Zahlungserinnerung übertragen"
  ''' <summary>
  ''' Anzahl tage, nach denen eine DR-I Erledigung als alt angesehen wird und bei der Ermittlung für Zahlungserinnerung berücksichtigt wird.
  ''' </summary>
  Public Property DRI_AlterAktenZahlungserinnerung As Integer
    Get
      ' A missing entry or any value below 1 is replaced by 30 days, so a stored "0" reads as 30.
      Dim i As Integer = clsRtm.IntVal(clsRtm.RegLesen(clsRtm.HKeys.HKEY_CURRENT_USER, REGKEYDR1UEBERSICHT, "AnzahlTage"))
      If i < 1 Then i = 30
      Return i
    End Get
    Set(value As Integer)
      ' The same default of 30 is applied before saving, so a value of 0 or a negative value is
      ' never written.
      If value < 1 Then value = 30
      clsRtm.RegSchreiben(clsRtm.HKeys.HKEY_CURRENT_USER, REGKEYDR1UEBERSICHT, "AnzahlTage", value)
    End Set
  End Property

  ''' <summary>
  ''' Welche Regierkarte soll beim Öffnen der DR-I als aktiver Tab eingestellt werden
  ''' </summary>
  ''' <remarks>1 = Übersichtsliste 2 = Akten für Mahnung 3 = Akten für Zahlungserinnerung 4 = Akten für Mahnbescheid 5 = akten für Vorbereitung Vollstreckung 6 = Akten für Vollstreckungsauftrag</remarks>
  Public Property DRI_AktiveRegisterkarteBeiZugriff As String
    Get
      Dim s As String = clsRtm.RegLesen(clsRtm.HKeys.HKEY_CURRENT_USER, REGKEYDR1UEBERSICHT, "ActiveDR1Tab")
      ' The stored text is returned unchanged when its integer value is at least 1; a missing
      ' entry or a value below 1 yields "1". There is no upper bound, so a stored "9" is returned
      ' as "9".
      If clsRtm.IntVal(s) < 1 Then s = "1"
      Return s
    End Get
    Set(value As String)
      ' Written as given, with no check against the tab numbers in the remarks; the getter's check
      ' applies only on read.
      clsRtm.RegSchreiben(clsRtm.HKeys.HKEY_CURRENT_USER, REGKEYDR1UEBERSICHT, "ActiveDR1Tab", value)
    End Set
  End Property
#End Region


#Region " ToggleF10 "
  ''' <summary>
  ''' DR-I flags use REGKEYDR1, the third key, apart from the DR-I overview values above.
  ''' </summary>
  Public Property DRI_F10SpeichernUndDrucken() As Boolean
    Get
      Return clsRtm.BoolOption(REGKEYDR1, "ToggleF10")
    End Get
    Set(ByVal Value As Boolean)
      clsRtm.BoolOption(REGKEYDR1, "ToggleF10") = Value
    End Set
  End Property
#End Region

#Region " Beim Ausdrucken einer Zahlungserinnerung nur Überweisungen berücksichtigen "
  Public Property DRI_NurUeberweisungenBeiZahlungserinnerung() As Boolean
    Get
      Return clsRtm.BoolOption(REGKEYDR1, "NurUeberweisungen")
    End Get
    Set(ByVal Value As Boolean)
      clsRtm.BoolOption(REGKEYDR1, "NurUeberweisungen") = Value
    End Set
  End Property
#End Region

#Region " Nach einem Ausdruck die Anzahl der Seiten für Verwendung in Vermerk anzeigen "
  Public Property DRI_AnzahlSeitenInVermerkeDrucken() As Boolean
    Get
      Return clsRtm.BoolOption(REGKEYDR1, "SeitenDrucken")
    End Get
    Set(ByVal Value As Boolean)
      clsRtm.BoolOption(REGKEYDR1, "SeitenDrucken") = Value
    End Set
  End Property
#End Region

#Region " Bei Aufträgen im Justizauftrag keine automaische Aktualisierung der Wiedervorlagetermine  "
  Public Property KeineAutomatikBeiJustizauftrag() As Boolean
    Get
      ' Unlike the DR-I flags around it, this flag is stored under REGKEY, the direct-completion
      ' key.
      Return clsRtm.BoolOption(REGKEY, "KeineAutomatikBeiJustiz")
    End Get
    Set(ByVal Value As Boolean)
      clsRtm.BoolOption(REGKEY, "KeineAutomatikBeiJustiz") = Value
    End Set
  End Property
#End Region

#Region " Constructor / Destructor "
  Public Sub New()
    MyBase.New()

  End Sub

#End Region

#Region " Events (Private) "
  ''' <summary>
  ''' As in clsOptNachrEinst, this section keeps no objects, so the dispose handler has nothing to
  ''' release.
  ''' </summary>
  Private Sub clsProgDaten_DisposeWS() Handles MyClass.DisposeWS
  End Sub
#End Region


End Class
