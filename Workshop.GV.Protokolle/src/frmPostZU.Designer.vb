<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class frmPostZU
    Inherits WSRtmNet.WSFormUC

    'Das Formular überschreibt den Löschvorgang, um die Komponentenliste zu bereinigen.
    <System.Diagnostics.DebuggerNonUserCode()> _
    Protected Overrides Sub Dispose(ByVal disposing As Boolean)
        Try
            If disposing AndAlso components IsNot Nothing Then
                components.Dispose()
            End If
        Finally
            MyBase.Dispose(disposing)
        End Try
    End Sub

    'Wird vom Windows Form-Designer benötigt.
    Private components As System.ComponentModel.IContainer

    Friend WithEvents panOptionen As System.Windows.Forms.Panel
    Friend WithEvents tblOptOben As System.Windows.Forms.TableLayoutPanel
    Friend WithEvents lstFormulare As System.Windows.Forms.ListBox
    Friend WithEvents tabControl As System.Windows.Forms.TabControl
    Friend WithEvents pgPostZU As System.Windows.Forms.TabPage
    Friend WithEvents pgOptionen As System.Windows.Forms.TabPage
    Friend WithEvents prnWeiss As Workshop.WSRtmNet.WsPrinter
    Friend WithEvents grpFormulare As System.Windows.Forms.GroupBox
    Friend WithEvents grpGelb As System.Windows.Forms.GroupBox
    Friend WithEvents grpWeiss As System.Windows.Forms.GroupBox
    Friend WithEvents panPostZU As System.Windows.Forms.Panel
    Friend WithEvents tblOptUnten As System.Windows.Forms.TableLayoutPanel
    Friend WithEvents grpWeitersenden As System.Windows.Forms.GroupBox
    Friend WithEvents grpSchalter As System.Windows.Forms.GroupBox
    Friend WithEvents grpVermerke As System.Windows.Forms.GroupBox
    Friend WithEvents chkInland As System.Windows.Forms.CheckBox
    Friend WithEvents chkBezirkLG As System.Windows.Forms.CheckBox
    Friend WithEvents chkBezirkAG As System.Windows.Forms.CheckBox
    Friend WithEvents chkErsatzzustellungAusgeschlossen As System.Windows.Forms.CheckBox
    Friend WithEvents chkKeineErsatzzustellung As System.Windows.Forms.CheckBox
    Friend WithEvents txtErsatzzustellungAn As System.Windows.Forms.TextBox
    Friend WithEvents chkNiederlegung As System.Windows.Forms.CheckBox
    Friend WithEvents chkAngabeUhrzeit As System.Windows.Forms.CheckBox
    Friend WithEvents txtOrt As WSRtmNet.Editfield
    Friend WithEvents txtStrasse As WSRtmNet.Editfield
    Friend WithEvents chkAbweichendeAnschrift As System.Windows.Forms.CheckBox
    Friend WithEvents chkRueckAG As System.Windows.Forms.CheckBox
    Friend WithEvents chkDruckRuecksendeanschrift As System.Windows.Forms.CheckBox
    Friend WithEvents chkZugestelltVorblatt As System.Windows.Forms.CheckBox
    Friend WithEvents chkDruckTagesdatum As System.Windows.Forms.CheckBox
    Friend WithEvents chkZuzustellendesSchriftstueck As System.Windows.Forms.CheckBox
    Friend WithEvents chk2Urkunden As System.Windows.Forms.CheckBox
    Friend WithEvents tblGelb As System.Windows.Forms.TableLayoutPanel
    Friend WithEvents txtVersatzX As WSRtmNet.Editfield
    Friend WithEvents txtVersatzY As WSRtmNet.Editfield
    Friend WithEvents prnGelb As WSRtmNet.WsPrinter
    Friend WithEvents panDRNr As System.Windows.Forms.Panel
    Friend WithEvents tblPostZU As System.Windows.Forms.TableLayoutPanel
    Friend WithEvents grpSeiten As System.Windows.Forms.GroupBox
    Friend WithEvents tblSeiten As System.Windows.Forms.TableLayoutPanel
    Friend WithEvents chkVorderseite As System.Windows.Forms.CheckBox
    Friend WithEvents chkRueckseite As System.Windows.Forms.CheckBox
    Friend WithEvents chkUebergabe As System.Windows.Forms.CheckBox
    Friend WithEvents chkUebergabeHinweis As System.Windows.Forms.CheckBox
    Friend WithEvents ToolTip As System.Windows.Forms.ToolTip
    Friend WithEvents chkVorblatt As System.Windows.Forms.CheckBox
    Friend WithEvents chkVorblattHinweis As System.Windows.Forms.CheckBox
    Friend WithEvents cmdRueckseiten As System.Windows.Forms.Button
    Friend WithEvents cmdEinlieferung As System.Windows.Forms.Button
    Friend WithEvents grpStreichung As System.Windows.Forms.GroupBox
    Friend WithEvents tblSchriftstuecke As System.Windows.Forms.TableLayoutPanel
    Friend WithEvents chkNurSchriftstueck As System.Windows.Forms.CheckBox
    Friend WithEvents chkUrschrift As System.Windows.Forms.CheckBox
    Friend WithEvents chkAusfertigung As System.Windows.Forms.CheckBox
    Friend WithEvents chkAbschrift As System.Windows.Forms.CheckBox
    Friend WithEvents grpSchriftstuecke As System.Windows.Forms.GroupBox
    Friend WithEvents tblZuzustellende As System.Windows.Forms.TableLayoutPanel
    Friend WithEvents optSonstige As System.Windows.Forms.RadioButton
    Friend WithEvents lstSchriftstuecke As System.Windows.Forms.CheckedListBox
    Friend WithEvents txtSonstige As System.Windows.Forms.TextBox
    Friend WithEvents optLadungEV As System.Windows.Forms.RadioButton
    Friend WithEvents txtDatumEV As WSRtmNet.Editfield
    Friend WithEvents optLadungVAK As System.Windows.Forms.RadioButton
    Friend WithEvents optEintragungsanordnung As System.Windows.Forms.RadioButton
    Friend WithEvents txtUhrzeitVAK As WSRtmNet.Editfield
    Friend WithEvents txtUebergabedatum As WSRtmNet.Editfield
    Friend WithEvents grpPostunternehmen As System.Windows.Forms.GroupBox
    Friend WithEvents tblPost As System.Windows.Forms.TableLayoutPanel
    Friend WithEvents optPost As System.Windows.Forms.RadioButton
    Friend WithEvents optPostAndere As System.Windows.Forms.RadioButton
    Friend WithEvents txtPost As System.Windows.Forms.TextBox
    Friend WithEvents tblDRNr As System.Windows.Forms.TableLayoutPanel
    Friend WithEvents wsDR As wsGVControls.wsDR
    Friend WithEvents optAkte As System.Windows.Forms.RadioButton
    Friend WithEvents lstAdresse As System.Windows.Forms.ListBox
    Friend WithEvents wsAdr As WSRtmNet.wsAdr
    Friend WithEvents chkAVR15 As System.Windows.Forms.CheckBox
    Friend WithEvents txtBarcode As WSRtmNet.Editfield

    Private ReadOnly REGKEY As String
    Private ReadOnly REGKEY_GELB As String
    Private ReadOnly REGKEY_REST As String
    Private Const DEFAULTWIDTH As Integer = 675
    Private Const DEFAULTHEIGHT As Integer = 600
    Private Const WEITERSENDEN0 As String = "BEZIRKAG"
    Private Const WEITERSENDEN1 As String = "BEZIRKLG"
    Private Const WEITERSENDEN2 As String = "NICHTINLANDS"
    Private Const ZUGESTELLTAM As String = "ZUGESTELLTAM"
    Private Const VERMERKE0 As String = "ERSATZAUSGESCHLOSSEN"
    Private Const VERMERKE1 As String = "KEINEERSATZAN"
    Private Const VERMERKE2 As String = "NDNZUZUSTELLEN"
    Private Const VERMERKE3 As String = "MITUHRZEIT"
    Private Const MINFRAMES As Integer = 1
    Private Const MAXFRAMES As Integer = 2
    Private Const GROUPPZU As Integer = 10
    Private Const IDPOSTZUBLANKO As Integer = 45
    Private Const IDPOSTZUBARCODE As Integer = 229
    Private Const IDVORBLATT As Integer = 246
    Private Const IDUEBERGABEURKUNDE As Integer = 247
    Private Const IDVORBLATTPLUSUEBERGABEURKUNDE As Integer = 248
    Private Const IDPOSTZUEAO As Integer = 384
    Private mSplitterGelb As Integer
    Private mSplitterWeiss As Integer
    Private mKalenderHelper As WSRtmNet.clsKalenderHelper
    Private mCurrFrame As Integer
    Private mNichtSchreiben As Boolean
    Private LastCtrl() As System.Windows.Forms.Control
    Private mRegister As GVDaten.Enums.eSperren
    Private RemoteControl As Boolean
    Private Geladen As Boolean
    Private mDRNr As String
    Private mVonDRNr As Integer
    Private mBisDRNr As Integer
    Private mJahr As String
    Private mAnWen As eAnWen
    Private mZustellAdresse As WSRtmNet.Adresse
    Private mStandarddrucker As String
    Private mSilentMode As Boolean
    Private mDictSchriftStueck As String
    Private mDictSchriftStueck2 As String
    Private mDictSchriftStueck3 As String
    Private mSeiten As String
    Private mPostName As String
    Private mPost As Integer
    Private mDruckerGelb As String
    Private mDruckerRest As String
    Private mSchachtGelb As Integer
    Private mSchachtRest As Integer
    Private mDuplexGelb As System.Drawing.Printing.Duplex
    Private mDuplexRest As System.Drawing.Printing.Duplex
    Private mHinweisAufVorblatt As Boolean
    Private mHinweisAufUebergabe As Boolean
    Private mWeiterSenden As String
    Private mVermerke As String
    Private mMitUebergabe As String
    Private mUebergabe As String
    Private mVermerkText As String
    Private mSchriftStueckArt As GVDaten.Enums.eSchriftstuecke
    Private mPreview As Boolean
    Private GoGestartet As Boolean
    Private mDruckZugestelltVorblatt As Boolean
    Private mPrtID As Integer
    Private mSelectedListIndex As Integer
    Private mOffsetX As Double
    Private mOffsetY As Double
    Private mDruckRuecksendeAnschrift As Boolean
    Private mIstVordruck As Boolean
    Private mVonBis As Boolean
    Private mBarcode As String
    Private mAnzahlFormulare As Integer
    Private mNurDRI As Boolean
    Private mZustDatum As String
    Private mVordruckMitBlankoUebergabe As Boolean
    Private mSettingsOnly As Boolean
    Private mGemeinsam As Boolean
    Private mStreicheAbschrift As Boolean
    Private mStreicheUrschrift As Boolean
    Private mStreicheAusfertigung As Boolean
    Private mNurSchriftstueck As Boolean
    Private mBusy As Boolean
    Private mOhneHinweise As Boolean
    Private mUseVAR15 As Boolean
    Private mFormulare() As tFormulare
    Private mShowOptions As Boolean
    Private mFromMainMenu As Boolean
End Class
