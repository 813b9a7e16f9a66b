' Collects the print settings for a Vvz printout in a one-page assistant form and keeps printer
' choices and several options in the current user's registry between runs. The caller builds the
' object with the parameterized constructor, which sets the initial values and loads the stored
' printer settings. Then it calls Go, and afterwards reads the public properties. Go creates the
' assistant, whose events drive the rest: AssLoadPage builds the controls, AssBeforeEdit locks
' unavailable sheets, AssValidate checks the printer, AssSaveResults copies the values back and
' persists them, and AssReady marks success in Okay.
Imports Workshop.WSRtmNet
Public Class clsVvzPrintAssi
Inherits WSClass

  Private Const FRMCAPTION As String = "Druckeinstellungen"
  ''' <summary>
  ''' Registry path under HKEY_CURRENT_USER, built from clsCommon.PROG_ID in both constructors.
  ''' Every registry read and write in this class uses it.
  ''' </summary>
  Private REGKEY As String
  Private mDrucker As Druck

  ''' <summary>
  ''' Printer, tray, copies, duplex and splitter position are loaded from the registry by the
  ''' parameterized constructor and handed to the printer control. They are read back from it when
  ''' the assistant saves its results.
  ''' </summary>
  Private mDevName As String
  Private mSchacht As Integer
  Private mAnzahlDrucke As Integer
  Private mDuplex As Boolean
  Private mSplitterDistance As Integer
  Private mPreview As Boolean

  Private mVorgelesenVvz As Boolean
  Private mGezeigtVvz As Boolean
  Private mAusdruckSchuldner As Boolean
  Private mNachbesserung As Boolean
  Private mDatumErsteEV As String

  Private mDruckVvz As Boolean
  Private mDruckEB1 As Boolean
  Private mDruckEB2 As Boolean
  Private mDruckEB3 As Boolean
  Private mHinweis802 As Boolean
  Private mBelehrungDrucken As Boolean
  Private mBescheinigungDrucken As Boolean
  Private mMerkblattText As Boolean
  Private mSignieren As Boolean

  ''' <summary>
  ''' Fixed at construction from the DruckEB flags. They decide whether each sheet checkbox can be
  ''' edited. Later changes through the DruckEB properties or the form do not alter them.
  ''' </summary>
  Private mHatEB1 As Boolean
  Private mHatEB2 As Boolean
  Private mHatEB3 As Boolean
  ''' <summary>
  ''' Reset to False by InitAssi and set True only by AssReady. Callers must check it, because Go
  ''' returns OK even when the assistant was not completed.
  ''' </summary>
  Private mOkay As Boolean

  ''' <summary>
  ''' WithEvents binds the Assi_* handlers below to this form instance. Replacing or clearing the
  ''' field detaches them.
  ''' </summary>
  Private WithEvents Assi As frmWSAssistent

  ''' <summary>
  ''' Control ids passed to the assistant. Numbering starts at 1 and runs without gaps, so the last
  ''' member, ctSignieren, equals the control count (15) used for Elemente.
  ''' </summary>
  Private Enum eCtrls
    ctPrinter = 1
    ctVorgelesenVvz
    ctGezeigtVvz
    ctAusdruckSchuldner
    ctNachbesserung
    ctDatumErsteEV
    ctDruckVvz
    ctDruckEB1
    ctDruckEB2
    ctDruckEB3
    ctHinweis802
    ctBelehrung
    ctBescheinigung
    ctMerkblattText
    ctSignieren
  End Enum

  ''' <summary>
  ''' Ignores the assistant's outcome and always returns OK, so success is read from Okay.
  ''' </summary>
  Public Overrides Function Go(GoParams As GoParams) As System.Windows.Forms.DialogResult
    MyBase.Go(GoParams)
    InitAssi()
    Return DialogResult.OK
  End Function

  Public ReadOnly Property DevName As String
    Get
      Return mDevName
    End Get
  End Property

  Public ReadOnly Property Schacht As Integer
    Get
      Return mSchacht
    End Get
  End Property

  Public ReadOnly Property AnzahlDrucke As Integer
    Get
      Return mAnzahlDrucke
    End Get
  End Property

  Public ReadOnly Property Duplex As Boolean
    Get
      Return mDuplex
    End Get
  End Property

  Public ReadOnly Property Okay As Boolean
    Get
      Return mOkay
    End Get
  End Property

  ''' <summary>
  ''' Sets only the registry path. Every other field keeps its default until InitAssi fills in the
  ''' printer and at least one copy.
  ''' </summary>
  Public Sub New()
    REGKEY = clsCommon.PROG_ID & "\Druckeinstellungen-Vvz"
  End Sub

  Public Sub New(DruckVvz As Boolean, DruckEB1 As Boolean, DruckEB2 As Boolean, DruckEB3 As Boolean,
                 VorgelesenVvz As Boolean, GezeigtVvz As Boolean, AusdruckSchuldner As Boolean,
                 Hinweis802 As Boolean, BelehrungDrucken As Boolean, BescheinigungDrucken As Boolean,
                 MerkblattText As Boolean, Signieren As Boolean)
    REGKEY = clsCommon.PROG_ID & "\Druckeinstellungen-Vvz"
    mDruckVvz = DruckVvz
    mDruckEB1 = DruckEB1
    mDruckEB2 = DruckEB2
    mDruckEB3 = DruckEB3

    ' Remembers which supplementary sheets the caller offered. A sheet passed as False stays
    ' disabled in the form (see AssBeforeEdit).
    mHatEB1 = mDruckEB1
    mHatEB2 = mDruckEB2
    mHatEB3 = mDruckEB3

    mVorgelesenVvz = VorgelesenVvz
    mGezeigtVvz = GezeigtVvz
    mAusdruckSchuldner = AusdruckSchuldner

    mHinweis802 = Hinweis802
    mBelehrungDrucken = BelehrungDrucken
    mBescheinigungDrucken = BescheinigungDrucken
    mMerkblattText = MerkblattText
    mSignieren = Signieren

    ' Duplex is read through BoolOption and written back the same way in AssSaveResults. The other
    ' values are read as registry strings, and the numeric ones are converted with IntVal.
    mDuplex = clsRtm.BoolOption(clsRtm.HKeys.HKEY_CURRENT_USER, REGKEY, "Duplex")
    mAnzahlDrucke = clsRtm.IntVal(clsRtm.RegLesen(clsRtm.HKeys.HKEY_CURRENT_USER, REGKEY, "Anzahldrucke"))
    mSplitterDistance = clsRtm.IntVal(clsRtm.RegLesen(clsRtm.HKeys.HKEY_CURRENT_USER, REGKEY, "SplitterDistance"))

    mDevName = clsRtm.RegLesen(clsRtm.HKeys.HKEY_CURRENT_USER, REGKEY, "Drucker")
    mSchacht = clsRtm.IntVal(clsRtm.RegLesen(clsRtm.HKeys.HKEY_CURRENT_USER, REGKEY, "Schacht"))
  End Sub

  Private Sub InitAssi()
    ' With no stored printer, the system default printer is used. The minimum of one copy ensures
    ' the form starts with a value that passes AssValidate.
    If Len(mDevName) = 0 Then mDevName = clsRtm.GetDefaultPrinter(mSchacht)
    If mAnzahlDrucke < 1 Then mAnzahlDrucke = 1
    mOkay = False

    ' A new assistant is created on each call, with a single page and no step display. GoParams is
    ' switched to modal before the assistant is shown.
    Assi = New frmWSAssistent
    With Assi
      .Owner = Me
      .FormCaption = FRMCAPTION
      .RegistryName = "assVvzPrint"
      .AnzahlSchritte = 1
      .ZeigSchritte = False
      .ZeigTitel = True
      .MinimumSize = New System.Drawing.Size(700, 850)
      GoParams.MDIChild = Declarations.MDITypes.Modal
      .Go(GoParams)
    End With
  End Sub

  ''' <summary>
  ''' Closes the assistant if it is still open when this object is disposed, then drops the
  ''' reference.
  ''' </summary>
  Private Sub clsVvzPrintAssi_DisposeWS(sender As Object, ByRef Cancel As Boolean) Handles Me.DisposeWS
    If Assi IsNot Nothing Then Assi.Schliessen()
    Assi = Nothing
  End Sub

  Private Sub Assi_AssLoadPage(Page As Integer, ByRef Titel As String, ByRef Hilfe As String) Handles Assi.AssLoadPage
    With Assi
      Titel = "Treffen Sie Ihre Einstellungen"
      ' Declares how many controls the page holds. This must stay the highest eCtrls value
      ' whenever controls are added.
      .Elemente = eCtrls.ctSignieren
      ' The printer control is initialized with the current printer, tray, copies, duplex and
      ' splitter values. Its results are read back field by field in AssSaveResults.
      .CreateWSPrinter(eCtrls.ctPrinter, mDevName, mSchacht, mAnzahlDrucke, True, mDuplex, False, False, "Wählen Sie einen Drucker aus", Nothing, mSplitterDistance)
      .CreateCheckbox(eCtrls.ctVorgelesenVvz, "VVz wurde v&orgelesen", mVorgelesenVvz, "Anhaken, wenn das VVz d. Sch. vorgelesen wurde.", "Vermerke des GV")
      .CreateCheckbox(eCtrls.ctGezeigtVvz, "VVz wurde a&m Bidlschirm gezeigt", mGezeigtVvz, "Anhaken, wenn das VVz d. Sch. am Bildschirm gezeigt wurde.", Nothing)
      .CreateCheckbox(eCtrls.ctAusdruckSchuldner, "D. Schuldn. &bat um einen Ausdruck", mAusdruckSchuldner, "Anhaken, wenn d. Schuldn. um einen Ausdruck gebeten hat.", Nothing)
      .CreateCheckbox(eCtrls.ctNachbesserung, "Ergänzung / Na&chbesserung", mNachbesserung, "Anhaken, wenn es sich um eine Ergänzung bzw. Nachbesserung handelt.", Nothing)

      ' The date field takes at most 8 characters and starts from mDatumErsteEV, which nothing in
      ' this class loads from the registry.
      .CreateEditfield(eCtrls.ctDatumErsteEV, "Datum &1. EV für VVz am", mDatumErsteEV, Declarations.eEditfieldTypen.typDATUM, False, Nothing, Nothing, -1, -1).MaxLength = 8
      .CreateCheckbox(eCtrls.ctDruckVvz, "Ve&rmögensverzeichnis", mDruckVvz, Nothing, "Ausdrucken von")

      ' The three sheet checkboxes are given UseLeft = 30, which no other checkbox here gets.
      ' Whether they are enabled is set later in AssBeforeEdit.
      .CreateCheckbox(eCtrls.ctDruckEB1, "Ergänz&ungsblatt I", mDruckEB1, Nothing, Nothing).UseLeft = 30
      .CreateCheckbox(eCtrls.ctDruckEB2, "Ergä&nzungsblatt II", mDruckEB2, Nothing, Nothing).UseLeft = 30
      .CreateCheckbox(eCtrls.ctDruckEB3, "Ergänzungs&blatt III", mDruckEB3, Nothing, Nothing).UseLeft = 30
      .CreateCheckbox(eCtrls.ctHinweis802, "Hinweise gemäß § &802 ZPO separat drucken", mHinweis802, "Anhaken, wenn die Hinweise gemäß § 802 ZPO auf einem separateen Blatt gedruckt werden sollen.", Nothing)

      .CreateCheckbox(eCtrls.ctBelehrung, "Bele&hrung drucken", mBelehrungDrucken, "Anhaken, wenn die Belehrung gedruckt werden soll.", Nothing)
      .CreateCheckbox(eCtrls.ctBescheinigung, "Besche&inigung drucken", mBescheinigungDrucken, "Anhaken, wenn die Bescheingung gedruckt werden soll.", Nothing).SameLine = True
      .CreateCheckbox(eCtrls.ctMerkblattText, "Mer&kblatt drucken", mMerkblattText, "Anhaken, wenn das Merkblatt gedruckt werden soll.", Nothing)
      .CreateCheckbox(eCtrls.ctSignieren, "&Signieren", mSignieren, "Anhaken, wenn das Vermögensverzeichnis signiert werden soll.", Nothing).SameLine = True
    End With
  End Sub

  ''' <summary>
  ''' Raised by the assistant on completion. It is the only place that sets Okay to True.
  ''' </summary>
  Private Sub Assi_AssReady() Handles Assi.AssReady
    mOkay = True
  End Sub

  ''' <summary>
  ''' Copies every control value back into the fields, then persists the printer settings and some
  ''' options. Nachbesserung, the first-EV date and the Vvz and sheet print flags are not written,
  ''' so they last only for this instance.
  ''' </summary>
  Private Sub Assi_AssSaveResults(Page As Integer) Handles Assi.AssSaveResults
    With Assi
      mDevName = .Data(eCtrls.ctPrinter).Druckername
      mSchacht = .Data(eCtrls.ctPrinter).Schacht
      mAnzahlDrucke = .Data(eCtrls.ctPrinter).AnzahlDrucke
      mDuplex = .Data(eCtrls.ctPrinter).Duplex
      mSplitterDistance = .Data(eCtrls.ctPrinter).SplitterDistance

      mVorgelesenVvz = .ResultBoolean(eCtrls.ctVorgelesenVvz)
      mGezeigtVvz = .ResultBoolean(eCtrls.ctGezeigtVvz)
      mAusdruckSchuldner = .ResultBoolean(eCtrls.ctAusdruckSchuldner)
      mNachbesserung = .ResultBoolean(eCtrls.ctNachbesserung)
      mDatumErsteEV = .Result(eCtrls.ctDatumErsteEV)

      mDruckVvz = .ResultBoolean(eCtrls.ctDruckVvz)
      mDruckEB1 = .ResultBoolean(eCtrls.ctDruckEB1)
      mDruckEB2 = .ResultBoolean(eCtrls.ctDruckEB2)
      mDruckEB3 = .ResultBoolean(eCtrls.ctDruckEB3)
      mHinweis802 = .ResultBoolean(eCtrls.ctHinweis802)
      mBelehrungDrucken = .ResultBoolean(eCtrls.ctBelehrung)
      mBescheinigungDrucken = .ResultBoolean(eCtrls.ctBescheinigung)
      mMerkblattText = .ResultBoolean(eCtrls.ctMerkblattText)
      mSignieren = .ResultBoolean(eCtrls.ctSignieren)

      ' These writes happen only when results are saved, so cancelling the assistant leaves the
      ' stored registry values unchanged.
      clsRtm.RegSchreiben(clsRtm.HKeys.HKEY_CURRENT_USER, REGKEY, "Drucker", mDevName)
      clsRtm.RegSchreiben(clsRtm.HKeys.HKEY_CURRENT_USER, REGKEY, "Schacht", mSchacht)
      clsRtm.RegSchreiben(clsRtm.HKeys.HKEY_CURRENT_USER, REGKEY, "AnzahlDrucke", mAnzahlDrucke)
      clsRtm.RegSchreiben(clsRtm.HKeys.HKEY_CURRENT_USER, REGKEY, "SplitterDistance", mSplitterDistance)
      clsRtm.RegSchreiben(clsRtm.HKeys.HKEY_CURRENT_USER, REGKEY, "Vorgelesen", mVorgelesenVvz)
      clsRtm.RegSchreiben(clsRtm.HKeys.HKEY_CURRENT_USER, REGKEY, "Gezeigt", mGezeigtVvz)
      clsRtm.RegSchreiben(clsRtm.HKeys.HKEY_CURRENT_USER, REGKEY, "AusdruckSchuldner", mAusdruckSchuldner)

      clsRtm.RegSchreiben(clsRtm.HKeys.HKEY_CURRENT_USER, REGKEY, "Hinweis802", mHinweis802)
      clsRtm.RegSchreiben(clsRtm.HKeys.HKEY_CURRENT_USER, REGKEY, "Belehrung", mBelehrungDrucken)
      clsRtm.RegSchreiben(clsRtm.HKeys.HKEY_CURRENT_USER, REGKEY, "Bescheinigung", mBescheinigungDrucken)
      clsRtm.RegSchreiben(clsRtm.HKeys.HKEY_CURRENT_USER, REGKEY, "MerkblattText", mMerkblattText)
      clsRtm.RegSchreiben(clsRtm.HKeys.HKEY_CURRENT_USER, REGKEY, "Signieren", mSignieren)

      clsRtm.BoolOption(clsRtm.HKeys.HKEY_CURRENT_USER, REGKEY, "Duplex") = mDuplex
    End With
  End Sub

  ''' <summary>
  ''' The printer name is checked before the copy count, so only the first problem is reported.
  ''' ErrObjNr points the assistant at the printer control in both cases. For example, a printer
  ''' that is set with 0 copies cancels with the copies message.
  ''' </summary>
  Private Sub Assi_AssValidate(Page As Integer, ByRef Cancel As Boolean, ByRef Msg As String, ByRef ErrObjNr As Integer) Handles Assi.AssValidate
    With Assi
      If Len(.Data(eCtrls.ctPrinter).Druckername) = 0 Then
        Cancel = True : Msg = "Sie müssen einen Drucker auswählen"
        ErrObjNr = eCtrls.ctPrinter
      ElseIf .Data(eCtrls.ctPrinter).AnzahlDrucke < 1 Then
        Cancel = True : Msg = "Sie müssen die Anzahl der Ausdrucke angeben"
        ErrObjNr = eCtrls.ctPrinter
      End If
    End With
  End Sub

  ''' <summary>
  ''' Runs before editing starts. It disables each sheet checkbox that was not offered at
  ''' construction, so a sheet passed as False cannot be switched on in the form.
  ''' </summary>
  Private Sub Assi_AssBeforeEdit(Page As Integer) Handles Assi.AssBeforeEdit
    With Assi
      .FieldEnabled(eCtrls.ctDruckEB1) = mHatEB1
      .FieldEnabled(eCtrls.ctDruckEB2) = mHatEB2
      .FieldEnabled(eCtrls.ctDruckEB3) = mHatEB3
    End With
  End Sub


  ''' <summary>
  ''' Read/write wrappers over the option fields. Setting them before Go changes what the form shows
  ''' first. After the assistant saves, they return the values the user chose.
  ''' </summary>
  Public Property Signieren As Boolean
    Get
      Return (mSignieren)
    End Get
    Set(value As Boolean)
      mSignieren = value
    End Set
  End Property

  Public Property MerkblattText As Boolean
    Get
      Return (mMerkblattText)
    End Get
    Set(value As Boolean)
      mMerkblattText = value
    End Set
  End Property

  Public Property BescheinigungDrucken As Boolean
    Get
      Return (mBescheinigungDrucken)
    End Get
    Set(value As Boolean)
      mBescheinigungDrucken = value
    End Set
  End Property

  Public Property BelehrungDrucken As Boolean
    Get
      Return (mBelehrungDrucken)
    End Get
    Set(value As Boolean)
      mBelehrungDrucken = value
    End Set
  End Property

  Public Property Hinweis802 As Boolean
    Get
      Return (mHinweis802)
    End Get
    Set(value As Boolean)
      mHinweis802 = value
    End Set
  End Property

  Public Property DruckEB3 As Boolean
    Get
      Return (mDruckEB3)
    End Get
    Set(value As Boolean)
      mDruckEB3 = value
    End Set
  End Property

  Public Property DruckEB2 As Boolean
    Get
      Return (mDruckEB2)
    End Get
    Set(value As Boolean)
      mDruckEB2 = value
    End Set
  End Property

  Public Property DruckEB1 As Boolean
    Get
      Return (mDruckEB1)
    End Get
    Set(value As Boolean)
      mDruckEB1 = value
    End Set
  End Property

  Public Property DruckVvz As Boolean
    Get
      Return (mDruckVvz)
    End Get
    Set(value As Boolean)
      mDruckVvz = value
    End Set
  End Property

  Public Property DatumErsteEV As String
    Get
      Return (mDatumErsteEV)
    End Get
    Set(value As String)
      mDatumErsteEV = value
    End Set
  End Property

  Public Property Nachbesserung As Boolean
    Get
      Return (mNachbesserung)
    End Get
    Set(value As Boolean)
      mNachbesserung = value
    End Set
  End Property

  Public Property AusdruckSchuldner As Boolean
    Get
      Return (mAusdruckSchuldner)
    End Get
    Set(value As Boolean)
      mAusdruckSchuldner = value
    End Set
  End Property

  Public Property GezeigtVvz As Boolean
    Get
      Return (mGezeigtVvz)
    End Get
    Set(value As Boolean)
      mGezeigtVvz = value
    End Set
  End Property

  Public Property VorgelesenVvz As Boolean
    Get
      Return (mVorgelesenVvz)
    End Get
    Set(value As Boolean)
      mVorgelesenVvz = value
    End Set
  End Property
End Class
