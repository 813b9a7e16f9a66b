' Runs a two-page wizard that prints cost-service documentation for a range of DR numbers in one
' year. Go brings an already open wizard with the same caption to the front, or else loads the
' saved settings of the current user from the registry and starts a new wizard. The page events
' move values between the wizard controls and the fields. Page one takes the year, printer and
' print options, and page two takes the from/to range. On finishing, the settings are written back
' and PrintDoku passes each matching file to clsKostenDoku, while the preview command runs the
' same loop for the first file only.
Imports System.Collections.Generic
Imports System.ComponentModel
Imports System.Windows.Forms
Imports Workshop.GVDaten
Imports Workshop.GVDaten.Enums
Imports Workshop.WSRtmNet
Imports Workshop.WSRtmNet.Declarations
Imports Workshop.WSRtmNet.clsCommon
Imports Workshop.WSRtmNet.clsRtm
Imports Workshop.WSRtmNet.WSAllgemeinCode
Imports Workshop.WSRtmNet.wsIcons

Public Class clsDoKostDoku
  Inherits WSClass

  ''' <summary>
  ''' Control numbers start again on each page because each page loads its own set of controls in
  ''' AssLoadPage, and the value 99 keeps the preview command apart from them.
  ''' </summary>
  Private Enum eAssi
    pgEinstellungen = 1
    pgBereichWaehlen = 2

    ctJahrgang = 1
    ctPrinter = 2
    ctNurPDF = 3
    ctUnterschrift = 4
    ctRueckseite = 5
    ctHistory = 6
    ctVonDR = 1
    ctBisDR = 2

    btnVorschau = 99
  End Enum
  Private Const FRMCAPTION As String = "Drucken von Kostenzustellungsdokumentationen"
  ''' <summary>
  ''' Registry subkey under the program ID where the wizard settings are kept between runs.
  ''' </summary>
  Private ReadOnly REGKEY As String = PROG_ID & "\KostenzustellungsDoku"

  Private ReadOnly mHID As Integer
  Private mJahr As String
  Private mSchacht As Integer
  Private mDruckerName As String
  Private mDuplex As Boolean
  ''' <summary>
  ''' Number of entries in the chosen year, set while page one is checked; it is the upper limit for
  ''' the range and the default Bis value.
  ''' </summary>
  Private mLetzte As Integer
  Private mVon As Integer
  Private mBis As Integer
  Private mRegister As eSperren
  Private mDokumentation As Boolean
  Private mAkte As DRAkte
  Private ReadOnly mAnzahlDrucke As Integer
  Private mSplitterDistance As Integer
  Private mDoku As clsKostenDoku
  Private mNurPDF As Boolean
  Private mUnterschriftDrucken As Boolean
  Private mPreview As Boolean
  Private mRueckseite As Boolean
  Private mHistory As Boolean

  Public Sub New()
    MyBase.New()

    FRMRELEASE = "1.03"
    FRMDATE = "11.04.2023"
    FRMERSTELLTVON = "Max Beispiel"
  End Sub

  Public Overrides Function Go(GoParams As GoParams) As DialogResult
    Dim frm As Form = Nothing

    MyBase.Go(GoParams)

    ' A wizard with this caption is already open, so it gets the focus and no second one is
    ' created.
    If GibForm(frm, "frmWSAssistent", FRMCAPTION) Then
      WSSetFocus(frm)
      frm = Nothing
    Else
      InitAssi()
    End If

    Return DialogResult.OK
  End Function

  ''' <summary>
  ''' Returns True only when Args holds an "Akte" whose register is DR1, and a file from another
  ''' register shows a message first. If the key is present but its value is Nothing, no Return runs
  ''' and the function yields the default False.
  ''' </summary>
  Private Function ExtractArgs(Args As Dictionary(Of String, Object)) As Boolean
    If Args.WSContainsKey("Akte") Then
      mAkte = DirectCast(Args.Item("Akte"), DRAkte)
      If mAkte IsNot Nothing Then
        If mAkte.Register <> eSperren.DR1 Then
          WSMsgBox("Dies ist keine Zustellungs-Sache.",
                   "Zustell-Dokumentation")
        End If
        Return mAkte.Register = eSperren.DR1
      End If
    Else
      Return False
    End If
  End Function

  Private Sub InitAssiVars()
    mJahr = GVJahr()
    mDruckerName = RegLesen(HKeys.HKEY_CURRENT_USER, REGKEY, "Drucker")
    mSchacht = IntVal(RegLesen(HKeys.HKEY_CURRENT_USER, REGKEY, "Schacht"))
    mDuplex = IntVal(RegLesen(HKeys.HKEY_CURRENT_USER, REGKEY, "Duplex")) <> 0
    mDokumentation = BoolOption(REGKEY, "Dokumentation")
    mSplitterDistance = IntVal(RegLesen(HKeys.HKEY_CURRENT_USER, REGKEY, "SplitterDistance"))
    mNurPDF = BoolOption(REGKEY, "NurPDF")
    mUnterschriftDrucken = BoolOption(REGKEY, "UnterschriftDrucken")
    mRueckseite = BoolOption(REGKEY, "Rückseite")
    mHistory = BoolOption(REGKEY, "History")
  End Sub

  Private Sub InitAssi()
    InitAssiVars()
    ' With the DR1imDR2 switch, files are looked up in the DR2 register, but PrintDoku still skips
    ' any file whose own Register is not DR1.
    If Allgemein.Schalter.DR1imDR2 Then
      mRegister = eSperren.DR2
    Else
      mRegister = eSperren.DR1
    End If
    Assi = New frmWSAssistent
    With Assi
      .Owner = Me
      .RegistryName = "AssKostenZustellDoku"
      .FormCaption = FRMCAPTION

      .AddCommand(eAssi.btnVorschau, StandardText(StringIDs.Preview),
                  "Erzeugt die Vorschau mit der 1. verfügbaren Akte")

      .Go(GoParams)
    End With
  End Sub

  Private Sub PrintDoku()
    Dim i As Integer
    Dim akte As DRAkte
    ' The fixed printer options are added once, and only Akte and Preview are replaced for each
    ' file.
    Dim druckerargs As New Dictionary(Of String, Object)
    Dim DidPrint As Boolean
    Dim meld As String

    With druckerargs
      .Add("Druckername", mDruckerName)
      .Add("Schacht", mSchacht)
      .Add("Duplex", mDuplex)
      .Add("Dokumentation", mDokumentation)
      .Add("NurPDF", mNurPDF)
      .Add("UnterschriftDrucken", mUnterschriftDrucken)
    End With

    mDoku?.Dispose()
    mDoku = New clsKostenDoku

    ' The lookup key is the number followed by the last two digits of the year, so mVon=5, mBis=7
    ' and mJahr="2023" try "523", "623" and "723".
    For i = mVon To mBis
      akte = Nothing
      akte = Allgemein.Register.Akte(mRegister, i & Right$(mJahr, 2), False, Nothing, False)
      ' Missing files and files outside DR1 are skipped without a message, and only the summary
      ' after the loop reports that nothing was found.
      If akte Is Nothing Then Continue For
      If akte.Register <> eSperren.DR1 Then Continue For
      On Error Resume Next

      ' Akte and Preview are removed and added again for each file because Dictionary.Add throws
      ' on a key that is already present.
      With druckerargs
        .Remove("Akte")
        .Remove("Preview")

        .Add("Akte", akte)
        .Add("Preview", mPreview)
      End With

      On Error GoTo 0

      ' One clsKostenDoku instance, created new for each PrintDoku run, handles every file in the
      ' range.
      mDoku.Go(New GoParams(New ProgItem(91151), druckerargs))

      DidPrint = True

      ' In preview mode only the first file found is processed, as the button's hint text says.
      If mPreview Then Exit For
    Next

    If DidPrint = False Then
      ' A range of one number gives the single-file text, and otherwise the range is shown with a
      ' two-digit year, e.g. "Im Bereich von DR-Nr. 5/23 bis 7/23 …".
      If mVon = mBis Then
        meld = "Diese Akte ist keine Zustellung."
      Else
        meld = "Im Bereich von DR-Nr. " & CStr(mVon) & "/" & Right$(mJahr, 2) &
               " bis " & CStr(mBis) & "/" & Right$(mJahr, 2) &
               " wurden keine Zustellungen gefunden."
      End If
      WSMsgBox(meld, "Hinweis", , TDStandardIcon.Information)
    End If

    druckerargs = Nothing
  End Sub

  Private Sub Assi_AssInitialize() Handles Assi.AssInitialize
    With Assi
      .SymbolSize = eIconSizes.X32
      .Symbol = GoParams.Icon
      .MainTitle = "Kosten-ZU." & vbNewLine & "Dokumentation"

      .AnzahlSchritte = 2
      .Schritt(eAssi.pgEinstellungen) = "Einstellungen"
      .Schritt(eAssi.pgBereichWaehlen) = "Bereich wählen"
    End With
  End Sub

  ''' <summary>
  ''' Each failed check overwrites Msg and ErrObjNr, so when several checks fail, the last one
  ''' decides the message and the control that gets the focus.
  ''' </summary>
  Private Sub Assi_AssValidate(Page As Integer, ByRef Cancel As Boolean, ByRef Msg As String, ByRef ErrObjNr As Integer) Handles Assi.AssValidate
    With Assi
      Select Case Page
        Case eAssi.pgEinstellungen
          If .ResultInteger(eAssi.ctJahrgang) = 0 Then
            Cancel = True
            Msg = "Sie müssen einen Jahrgang wählen"
            ErrObjNr = eAssi.ctJahrgang
          Else
            ' Reset first so that a failed lookup, which the error handler swallows, leaves 0 and
            ' is reported as a year that does not exist.
            mLetzte = 0
            On Error Resume Next
            mLetzte = Allgemein.DR(mRegister, IntVal(.Data(eAssi.ctJahrgang).Result)).Count
            On Error GoTo 0
            If mLetzte <= 0 Then
              Cancel = True
              Msg = "Der Jahrgang existiert nicht"
              ErrObjNr = eAssi.ctJahrgang
            End If
          End If
          If Len(.Data(eAssi.ctPrinter).Druckername) = 0 Then
            Cancel = True
            Msg = "Sie müssen einen Drucker auswählen"
            ErrObjNr = eAssi.ctPrinter
          End If
        Case eAssi.pgBereichWaehlen
          ' Example with mLetzte=120, Von=130 and Bis=125: the Bis check fails and then the
          ' Von>Bis check fails too, so the user sees the Von message.
          If .ResultInteger(eAssi.ctVonDR) = 0 Or .ResultInteger(eAssi.ctBisDR) = 0 Then
            Cancel = True
            Msg = "Sie müssen eine DR-Nr. angeben"
            ErrObjNr = eAssi.ctVonDR
          End If
          If .ResultInteger(eAssi.ctBisDR) > mLetzte Then
            Cancel = True
            Msg = "Die gewählte DR-Nr. existiert nicht. Letzte DR-Nr. = " & CStr(mLetzte)
            ErrObjNr = eAssi.ctBisDR
          End If
          If .ResultInteger(eAssi.ctVonDR) > .ResultInteger(eAssi.ctBisDR) Then
            Cancel = True
            Msg = "Von-DR-Nr. darf nicht größer als Bis-DR-Nr. sein"
            ErrObjNr = eAssi.ctVonDR
          End If
      End Select
    End With
  End Sub

  Private Sub Assi_AssLoadPage(Page As Integer, ByRef Titel As String, ByRef Hilfe As String) Handles Assi.AssLoadPage
    With Assi
      .ButtonEnabled(eAssi.btnVorschau) = (Page = eAssi.pgBereichWaehlen)
      Select Case Page
        Case eAssi.pgEinstellungen
          Titel = "Treffen Sie Ihre Einstellungen"
          ' Six controls, from ctJahrgang to ctHistory.
          .Elemente = 6

          With .Data(eAssi.ctJahrgang)
            .ShowUpDown = True
            .Hilfe = "Wählen Sie den gewünschten Jahrgang"
            .TypeOfControl = assControlType.eEditField
            .Caption = "&Jahrgang"
            .Typ = eEditfieldTypen.typZIFFERN
            .MaxLength = 4
            .AutoSelect = True
            .Result = mJahr
          End With

          ' The printer control starts with the saved printer, tray, duplex, documentation flag
          ' and splitter position.
          .CreateWSPrinter(eAssi.ctPrinter, mDruckerName, mSchacht, mAnzahlDrucke, True, mDuplex, True, mDokumentation,
                           "Wählen Sie einen Drucker aus", , mSplitterDistance)

          .CreateCheckbox(eAssi.ctNurPDF, "&Nur eine PDF-Datei erzeugen", mNurPDF,
                          "Spart Papier und erzeugt nur eine PDF-Datei")
          .CreateCheckbox(eAssi.ctUnterschrift, "&Unterschrift drucken", mUnterschriftDrucken)
          .CreateCheckbox(eAssi.ctRueckseite, "Rückseite drucken", mRueckseite,
                          "Die Rückseite zur weiteren Dokumentation mit einem Raster bedrucken")
          .CreateCheckbox(eAssi.ctHistory, "History drucken", mHistory,
                          "Auf der Rückseite die History drucken").UseLeft = 4 * ABSTAND

        Case eAssi.pgBereichWaehlen
          Titel = "Geben Sie hier den zu druckenden Bereich an"
          .Elemente = 2

          With .Data(eAssi.ctVonDR)
            .TypeOfControl = assControlType.eEditField
            .AutoSelect = True
            .Caption = "&Von DRNr."
            .Typ = eEditfieldTypen.typZIFFERN
            .MaxLength = Allgemein.DrNummerLength
            .ShowUpDown = False

            ' Von keeps its value from an earlier pass only when it is positive, while Bis always
            ' starts at the last number of the year found while page one was checked.
            If IntVal(mVon) > 0 Then
              .Result = CStr(mVon)
            End If
          End With

          With .Data(eAssi.ctBisDR)
            .TypeOfControl = assControlType.eEditField
            .AutoSelect = True
            .Caption = "&Bis DRNr."
            .Typ = eEditfieldTypen.typZIFFERN
            .ShowUpDown = False
            .MaxLength = Allgemein.DrNummerLength
            .Result = CStr(mLetzte)
          End With
      End Select
    End With
  End Sub

  ''' <summary>
  ''' Writes the printer choices back and then prints the whole range; Rückseite, History and
  ''' SplitterDistance were already stored in AssSaveResults.
  ''' </summary>
  Private Sub Assi_AssReady() Handles Assi.AssReady
    RegSchreiben(HKeys.HKEY_CURRENT_USER, REGKEY, "Drucker", mDruckerName)
    RegSchreiben(HKeys.HKEY_CURRENT_USER, REGKEY, "Schacht", mSchacht)
    RegSchreiben(HKeys.HKEY_CURRENT_USER, REGKEY, "Duplex", mDuplex)
    BoolOption(REGKEY, "Dokumentation") = mDokumentation
    BoolOption(REGKEY, "NurPDF") = mNurPDF
    BoolOption(REGKEY, "UnterschriftDrucken") = mUnterschriftDrucken

    PrintDoku()
  End Sub

  ''' <summary>
  ''' Copies the control results into the fields when a page is left, and AssReady and PrintDoku
  ''' read only these fields.
  ''' </summary>
  Private Sub Assi_AssSaveResults(Page As Integer) Handles Assi.AssSaveResults
    With Assi
      Select Case Page
        Case eAssi.pgEinstellungen
          mJahr = .Result(eAssi.ctJahrgang)

          With .Data(eAssi.ctPrinter)
            mDruckerName = .Druckername
            mSchacht = .Schacht
            mDuplex = .Duplex
            mDokumentation = .Dokumentation
            mSplitterDistance = .SplitterDistance
            RegSchreiben(HKeys.HKEY_CURRENT_USER, REGKEY, "SplitterDistance", mSplitterDistance)
          End With
          mNurPDF = .ResultBoolean(eAssi.ctNurPDF)
          mUnterschriftDrucken = .ResultBoolean(eAssi.ctUnterschrift)

          mRueckseite = .ResultBoolean(eAssi.ctRueckseite)
          mHistory = .ResultBoolean(eAssi.ctHistory)
          BoolOption(REGKEY, "Rückseite") = mRueckseite
          BoolOption(REGKEY, "History") = mHistory
        Case eAssi.pgBereichWaehlen
          mVon = .ResultInteger(eAssi.ctVonDR)
          mBis = .ResultInteger(eAssi.ctBisDR)
      End Select
    End With
  End Sub

  ''' <summary>
  ''' Releases the wizard and the documentation printer when this object is disposed.
  ''' </summary>
  Private Sub clsDoKostDoku_DisposeWS(sender As Object, ByRef Cancel As Boolean) Handles MyBase.DisposeWS
    Assi?.Dispose()
    Assi = Nothing
    mDoku?.Dispose()
    mDoku = Nothing
    mAkte = Nothing
  End Sub

  Private WithEvents Assi As frmWSAssistent
  Private Sub Assi_AssCommand(Page As Integer, ID As Integer) Handles Assi.AssCommand
    Select Case CType(ID, eAssi)
      Case eAssi.btnVorschau
        ' Preview mode is switched on only for the duration of this call, so the final run from
        ' AssReady prints the full range.
        mPreview = True
        PrintDoku()
        mPreview = False
    End Select
  End Sub

End Class
