' Builds and runs a one-page print wizard for cash book 1, then prints or previews a chosen range
' of booking numbers. Go loads printer settings from the current user's "KB1" registry key. It
' takes the booking count from clsKB1 as both the default end and the upper limit, then hands
' control to the wizard, whose events drive the rest. AssLoadPage fills the page from the fields,
' AssValidate checks the entries and AssSaveResults copies them back into the fields. AssReady or
' the preview command then builds a Druck object from those fields and passes the range to
' Kassenbuch.KB1Druck; only a real print writes the settings back to the registry.
Imports System.Drawing
Imports System.Windows.Forms
Imports Workshop.GVDaten
Imports Workshop.WSRtmNet
Imports Workshop.WSRtmNet.clsRtm

''' ----------------------------------------------------------------------------------------------------
''' <summary>Auswahlmaske für den Druck des Kassenbuches</summary>
''' ----------------------------------------------------------------------------------------------------
Public Class KB1DruckAuswahl : Inherits WSRtmNet.WSClass
  Private Const KB1FRMCAPTION As String = "Kassenbuch 1 drucken"

  Private mDruckername As String
  Private mSchacht As Integer
  Private mAnzahlDrucke As Integer
  ''' <summary>
  ''' Range bounds are kept as strings because they are exchanged directly with the wizard's edit
  ''' fields; they are converted with CInt only when printing.
  ''' </summary>
  Private mVonKBNr, mBisKBNr As String
  ''' <summary>
  ''' Booking count read once in Go; the wizard never changes it.
  ''' </summary>
  Private mMaxKBNr As String
  Private mDuplex As Boolean
  Private mPreview As Boolean
  ''' <summary>
  ''' Printer object of the latest print or preview; it is disposed before each new one is built and
  ''' when this object is disposed.
  ''' </summary>
  Private mDrucker As Druck
  Private mSplitterDistance As Integer

  Private WithEvents Assi As frmWSAssistent
  ''' <summary>
  ''' Page numbers and control indices into Data are separate number spaces, so the page and the
  ''' printer control can both be 1; cmdVorschau is the ID of the extra command button.
  ''' </summary>
  Private Enum eAssCtrls
    assPageEinstellungen = 1
    ctPrinter = 1
    ctVonKB = 2
    ctBisKB = 3
    cmdVorschau = 9
  End Enum

#Region " Use WS Disposing "

  Public Sub New()
    MyBase.New()
  End Sub

#End Region

  Public Overrides Function Go(ByVal GoParams As GoParams) As DialogResult
    Dim Preview As Boolean = True

    MyBase.Go(GoParams)

    Kassenbuch.ProgID = GoParams.ProgID.ID

    mDruckername = RegLesen(HKeys.HKEY_CURRENT_USER, "KB1", "Drucker")
    mSchacht = IntVal(RegLesen(HKeys.HKEY_CURRENT_USER, "KB1", "Schacht"))
    mDuplex = IntVal(RegLesen(HKeys.HKEY_CURRENT_USER, "KB1", "Duplex")) <> 0
    mAnzahlDrucke = IntVal(RegLesen(HKeys.HKEY_CURRENT_USER, "KB1", "AnzahlDrucke"))
    mSplitterDistance = IntVal(RegLesen(HKeys.HKEY_CURRENT_USER, "KB1", "SplitterDistance"))

    ' An unset or zero copy count from the registry starts the dialog at one copy.
    If mAnzahlDrucke < 1 Then
      mAnzahlDrucke = 1
    End If
    Using KB1 As New clsKB1
      'Nummer der letzten Buchung ermitteln
      mBisKBNr = KB1.Count.ToString()
      mMaxKBNr = mBisKBNr
    End Using

    Me.Assi = New frmWSAssistent
    With Assi
      .MinimumSize = New Size(450, 340)
      .RegistryName = "ass" & KB1FRMCAPTION
      .SymbolSize = wsIcons.eIconSizes.X32
      .Symbol = wsIcons.eIcons.KASSENBUCH_1
      .FormCaption = KB1FRMCAPTION
      .AnzahlSchritte = 1
      .Schritt(1) = "Einstellungen"

      .AddCommand(eAssCtrls.cmdVorschau, "&Vorschau",
                  "Zeigt eine Seitenansicht des Ausdrucks an", True, True, Nothing, Nothing, 0, False)

      .Go(GoParams)
    End With 'Assi

    ' OK is returned whatever the user did in the wizard.
    Go = DialogResult.OK
  End Function

  Private Sub Assi_AssLoadPage(ByVal Page As Integer, ByRef Titel As String, ByRef Hilfe As String) Handles Assi.AssLoadPage
    With Assi
      Select Case Page
        Case eAssCtrls.assPageEinstellungen
          Titel = "Drucken des Kassenbuches"
          Hilfe = vbNullString
          .Elemente = 3

          .CreateWSPrinter(eAssCtrls.ctPrinter, mDruckername, mSchacht,
                           mAnzahlDrucke, True, mDuplex, False, False, Nothing, Nothing, mSplitterDistance)

          ' mVonKBNr is not assigned before the first save, so the start number comes only from
          ' the user or from the correction in AssValidate.
          With .CreateEditfield(eAssCtrls.ctVonKB, "V&on-KB-Nr", mVonKBNr, Nothing, Nothing, 3, -1)
            .FirstControl = True
          End With

          .CreateEditfield(eAssCtrls.ctBisKB, "&Bis-KB-Nr", mBisKBNr, Nothing, Nothing, 3, -1)
      End Select

    End With 'Assi
  End Sub

  Private Sub Assi_AssValidate(ByVal Page As Integer, ByRef Cancel As Boolean, ByRef Msg As String, ByRef ErrObjNr As Integer) Handles Assi.AssValidate
    Dim lngVonSeiteNr, lngBisSeiteNr As Integer

    With Assi
      Select Case Page
        Case eAssCtrls.assPageEinstellungen
          If Len(.Data(eAssCtrls.ctPrinter).Druckername) = 0 Then
            Cancel = True
            Msg = "Sie müssen einen Drucker auswählen"
            ErrObjNr = eAssCtrls.ctPrinter
            Exit Sub
          End If
          If .Data(eAssCtrls.ctPrinter).AnzahlDrucke < 1 Then
            Cancel = True
            Msg = "Sie müssen die Anzahl der Ausdrucke angeben"
            ErrObjNr = eAssCtrls.ctPrinter
            Exit Sub
          End If

          lngVonSeiteNr = IntVal(.Data(eAssCtrls.ctVonKB).Result)
          lngBisSeiteNr = IntVal(.Data(eAssCtrls.ctBisKB).Result)
          ' A start below 1 is raised to 1 and written back into the field, so the saved range
          ' then begins at booking 1.
          If lngVonSeiteNr < 1 Then
            lngVonSeiteNr = 1
            .Data(eAssCtrls.ctVonKB).Result = lngVonSeiteNr.ToString
          End If
          ' With 120 bookings: start 60 and end 50 fail on the start field, start 1 and end 130
          ' fail on the end field, start 1 and end 120 pass.
          If lngVonSeiteNr > lngBisSeiteNr Then
            Cancel = True
            Msg = "Von-KB-Nr. darf nicht höher als Bis-Kb-Nr. sein"
            ErrObjNr = eAssCtrls.ctVonKB
            Exit Sub
          ElseIf lngBisSeiteNr > IntVal(mMaxKBNr) Then
            Cancel = True
            Msg = "Bis-KB-Nr. darf nicht höher als die Anzahl der Buchungen sein"
            ErrObjNr = eAssCtrls.ctBisKB
            Exit Sub
          End If

      End Select
    End With
  End Sub

  Private Sub Assi_AssSaveResults(ByVal Page As Integer) Handles Assi.AssSaveResults
    With Assi
      Select Case Page
        Case eAssCtrls.assPageEinstellungen
          'Drucker
          With (.Data(eAssCtrls.ctPrinter))
            mDruckername = .Druckername
            mSchacht = .Schacht
            mDuplex = .Duplex
            mAnzahlDrucke = .AnzahlDrucke
            mSplitterDistance = .SplitterDistance
          End With
          'Kassenbuchnummern
          mVonKBNr = .Data(eAssCtrls.ctVonKB).Result
          ' The upper bound that Assi_AssValidate compares against is kept separately.
          mBisKBNr = .Data(eAssCtrls.ctBisKB).Result
      End Select
    End With
  End Sub

  ''' <summary>
  ''' Runs after the page has been validated and saved; persists the printer choices, then prints
  ''' for real with preview off.
  ''' </summary>
  Private Sub Assi_AssReady() Handles Assi.AssReady
    'Der Benutzer hat "Drucken" geklickt
    RegSchreiben(HKeys.HKEY_CURRENT_USER, "KB1", "Drucker", mDruckername)
    RegSchreiben(HKeys.HKEY_CURRENT_USER, "KB1", "Schacht", mSchacht)
    RegSchreiben(HKeys.HKEY_CURRENT_USER, "KB1", "Duplex", mDuplex)
    RegSchreiben(HKeys.HKEY_CURRENT_USER, "KB1", "AnzahlDrucke", mAnzahlDrucke)
    RegSchreiben(HKeys.HKEY_CURRENT_USER, "KB1", "SplitterDistance", mSplitterDistance)

    mPreview = False
    ' A printer object left from an earlier preview is released before a new one replaces it.
    mDrucker?.Dispose()
    mDrucker = New Druck(Assi, "Ausdruck KB-1", mAnzahlDrucke,
                         mPreview, mDruckername, mSchacht)
    With mDrucker
      .PageOrientation = Druck.ePageOrientation.Portrait
      ' Duplex off maps to simplex; duplex on uses the default duplex mode that Druck provides.
      .Duplex = If(mDuplex, Druck.DefaultDuplex, System.Drawing.Printing.Duplex.Simplex)
    End With

    ' After validation the start is at least 1 and the end does not exceed the booking count read
    ' in Go.
    Kassenbuch.KB1Druck(mDrucker, mSchacht, False, CInt(mVonKBNr), CInt(mBisKBNr),
                        mDuplex, mPreview, 0)
  End Sub

  Private Sub clsKB1Druck_DisposeWS() Handles MyBase.DisposeWS
    mDrucker?.Dispose()
    mDrucker = Nothing

    Assi?.Dispose() 'Hier kann 2x disponiert werden, da Assi via WSTempFrame geparentet
    Assi = Nothing
  End Sub

  Private Sub Assi_CommandClick(ByVal sender As Object, ByVal e As WSCommandClickEventArgs) Handles Assi.CommandClick
    Dim Cancel As Boolean = False

    Select Case e.ID
      Case eAssCtrls.cmdVorschau
        mPreview = True
        ' Msg and ErrObjNr are passed as throwaway values, so a failed check just skips the
        ' preview without a message from here.
        Assi_AssValidate(eAssCtrls.assPageEinstellungen, Cancel, Nothing, 0)
        If Cancel = False Then
          ' The current entries are taken as results and copied into the fields so the preview
          ' uses them; nothing is written to the registry for a preview.
          Assi.CreateTempResults()
          Assi_AssSaveResults(eAssCtrls.assPageEinstellungen)

          mDrucker?.Dispose()
          mDrucker = New Druck(Assi, "Ausdruck KB-1", mAnzahlDrucke,
                               mPreview, mDruckername, mSchacht)
          With mDrucker
            .PageOrientation = Druck.ePageOrientation.Portrait
            .Duplex = If(mDuplex, Druck.DefaultDuplex, System.Drawing.Printing.Duplex.Simplex)
          End With
          Kassenbuch.KB1Druck(mDrucker, mSchacht, False, CInt(mVonKBNr), CInt(mBisKBNr),
                              mDuplex, mPreview, 0)
        End If
        ' Reset on both paths, whether the preview ran or the check cancelled it.
        mPreview = False
    End Select
  End Sub

  Private Sub Assi_AssInitialize() Handles Assi.AssInitialize
    Assi.AutoTitleWidth = True
  End Sub

  ''' <summary>
  ''' Disposing the wizard also disposes this selection object.
  ''' </summary>
  Private Sub Assi_DisposeWS(ByVal sender As Object, ByRef Cancel As Boolean) Handles Assi.DisposeWS
    Me.Dispose()
  End Sub

End Class
