' Drives the print dialog for cash book 2. Go first checks through
' Kassenbuch.CheckKB2BuchungenVorhanden that there are bookings, opens the wizard only then and
' returns OK either way. Settings come from the current user's registry under PROG_ID\KB2, and the
' booking count gives a page and line figure at 26 bookings per page. The page offers printer,
' display of zero amounts, all bookings or full pages only, separator lines and, inside the IDE, a
' triple print. AssSaveResults copies the entries into the fields, and AssReady or the preview
' command passes them to Kassenbuch.KB2Druck; only a real print persists settings.
Imports System.Drawing
Imports System.Windows.Forms
Imports Workshop.GVDaten
Imports Workshop.GVDaten.Allgemein
Imports Workshop.WSRtmNet
Imports Workshop.WSRtmNet.clsRtm

''' ----------------------------------------------------------------------------------------------------
''' <summary>Auswahlmaske für den Druck des Kassenbuches KB2</summary>
''' ----------------------------------------------------------------------------------------------------
Public Class KB2Druckauswahl : Inherits WSRtmNet.WSClass

  Private Const FRMCAPTION As String = "Kassenbuch 2 drucken"

  Private WithEvents Assi As frmWSAssistent
  ''' <summary>
  ''' Page 1 and control 1 share a value because page numbers and control indices into Data are
  ''' separate; cmdVorschau is the ID of the extra command button.
  ''' </summary>
  Private Enum eAssCtrls
    assPageEinstellungen = 1
    ctInfo = 1
    ctPrinter = 2
    ctNullDarstellung = 3
    ctVolleSeiten = 4
    ctLinien = 5
    ctDreifachdruck = 6
    cmdVorschau = 9
  End Enum

  ''' <summary>
  ''' Every setting of this dialog is read from and written to this key below the program ID.
  ''' </summary>
  Private ReadOnly REGKEY As String = clsCommon.PROG_ID & "\KB2"

  Private mDruckername As String
  Private mSchacht As Integer
  ''' <summary>
  ''' Held one-based to match the option index of the zero display choice; the registry stores it
  ''' zero-based.
  ''' </summary>
  Private mNulldarstellung As clsRtm.eNullDarstellung
  Private mLinien As Boolean
  Private mSeiten As Integer
  Private mZeilen As Integer
  Private mDuplex As Boolean
  Private mDreifachdruck As Boolean
  ''' <summary>
  ''' Not persisted; Go recomputes its default on each run.
  ''' </summary>
  Private mNurVolleSeiten As Boolean  'Buchung VORTRAG ist in letzter Seite enthalten
  Private mPreview As Boolean
  Private mAnzahlDrucke As Integer
  Private ReadOnly mAusKBForm As Boolean
  Private ReadOnly mSilentMode As Boolean
  Private mSplitterDistance As Integer

  Private ReadOnly m10BEntnahme As Boolean = False
  Private ReadOnly mSumme10B As Double

  ''' <summary>
  ''' SilentMode is passed on to the booking check in Go.
  ''' </summary>
  Public Sub New(Optional ByVal AusKBForm As Boolean = False,
                 Optional ByVal SilentMode As Boolean = False)
    mAusKBForm = AusKBForm
    mSilentMode = SilentMode
  End Sub

  Public Overrides Function Go(ByVal GoParams As GoParams) As DialogResult
    Dim AnzahlBuchungen As Integer
    Dim intNulldarstellung As Integer

    MyBase.Go(GoParams)

    If Kassenbuch.CheckKB2BuchungenVorhanden(mSilentMode) Then
      Kassenbuch.ProgID = GoParams.ProgID.ID

      'Anzahl der Buchungen ermitteln
      Using KB2 As New clsKB2
        ' Only the count is needed; the object is disposed right after.
        AnzahlBuchungen = KB2.DruckBuchungen.Count()
      End Using

      mDruckername = RegLesen(HKeys.HKEY_CURRENT_USER, REGKEY, "Drucker")
      mSchacht = IntVal(RegLesen(HKeys.HKEY_CURRENT_USER, REGKEY, "Schacht"))
      mAnzahlDrucke = IntVal(RegLesen(HKeys.HKEY_CURRENT_USER, REGKEY, "AnzahlDrucke"))
      mSplitterDistance = IntVal(RegLesen(HKeys.HKEY_CURRENT_USER, REGKEY, "SplitterDistance"))

      'Defaulteinstellungen
      intNulldarstellung = IntVal(RegLesen(HKeys.HKEY_CURRENT_USER, REGKEY, "Nulldarstellung")) + 1
      ' The registry value is zero-based: "0" becomes option 1 and "2" becomes option 3; anything
      ' yielding less than 1 falls back to option 1.
      If intNulldarstellung < 1 Then intNulldarstellung = 1
      mNulldarstellung = CType(intNulldarstellung, clsRtm.eNullDarstellung)
      mLinien = BoolOption(REGKEY, "Linien")
      mDuplex = BoolOption(REGKEY, "Duplex")
      ' At 26 bookings per page, 60 bookings give 2 full pages and 8 lines on a further page.
      mSeiten = AnzahlBuchungen \ 26
      mZeilen = AnzahlBuchungen Mod 26

      ' Triple print defaults to on only inside the IDE, the only case where its checkbox is
      ' shown.
      mDreifachdruck = WSStart.IstIde 'bei Ausdruck Gekürzte Fassung
      ' CInt(True) is -1, so an active second copy asks for at least 1 - (-1) = 2 copies.
      mAnzahlDrucke = Math.Max(mAnzahlDrucke, 1 - CInt(Schalter.KB2Zweitschrift)) 'Hinweis auf 2fach-Kassenbuch

      mPreview = WSStart.IstIde
#If D_OL <> 1 Then
      ' Unless D_OL is 1, Bayern and Thüringen default to all bookings and every other state to
      ' full pages only; with D_OL set to 1 only the False assignment remains.
      If Schalter.Bundesland = Declarations.eBundeslaender.Bayern _
      Or Schalter.Bundesland = Declarations.eBundeslaender.THUERINGEN Then
#End If
      mNurVolleSeiten = False
#If D_OL <> 1 Then
      Else
        mNurVolleSeiten = True
      End If
#End If

      ' Without a stored printer the system default printer is used.
      If Len(mDruckername) = 0 Then mDruckername = clsRtm.GetDefaultPrinter(mSchacht)

      InitAssi()
    End If

    Go = DialogResult.OK
  End Function

  Private Sub InitAssi()
    Me.Assi = New frmWSAssistent
    With Assi
      .RegistryName = "ass" & FRMCAPTION
      .SymbolSize = wsIcons.eIconSizes.X32
      .Symbol = wsIcons.eIcons.KASSENBUCH_2
      .FormCaption = FRMCAPTION
      .AnzahlSchritte = 1
      .MinimumSize = New Size(600, 480)
      .Schritt(1) = "Einstellungen"

      .AddCommand(eAssCtrls.cmdVorschau, "&Vorschau",
                  "Zeigt eine Seitenansicht des Ausdrucks an", True, True, Nothing, Nothing, 0, False)

      .Go(GoParams)
    End With 'Assi
  End Sub

  Private Sub Assi_AssLoadPage(ByVal Page As Integer, ByRef Titel As String, ByRef Hilfe As String) Handles Assi.AssLoadPage
    Dim strInfo As String = String.Empty
    Dim blVollDrucken As Boolean

    With Assi
      Select Case Page
        Case eAssCtrls.assPageEinstellungen
          Titel = "Einstellungen für den Druck"
          .Elemente = 6

          strInfo = "Anzahl Seiten: %1 - Anzahl Zeilen: %2"
          ' With 60 bookings the label reads "Anzahl Seiten: 2 - Anzahl Zeilen: 8".
          InsertMsgNr(strInfo, 1, mSeiten)
          InsertMsgNr(strInfo, 2, mZeilen)

          With .Data(eAssCtrls.ctInfo)
            .TypeOfControl = Declarations.assControlType.eLabel
            .Caption = strInfo
          End With
          'Printer
          .CreateWSPrinter(eAssCtrls.ctPrinter, mDruckername, mSchacht,
                           mAnzahlDrucke, True, mDuplex, False, False, Nothing, Nothing, mSplitterDistance)

          With .Data(eAssCtrls.ctNullDarstellung)
            .TypeOfControl = Declarations.assControlType.eOptionButton
            .Columns = 3
            ' Text before "~" is the question, options are separated by "|", and Result holds the
            ' one-based index of the chosen option as a string.
            .Caption = "Darstellung der 0 (Null)?~&keine Darstellung|- (S&trich)|&0,00"
            .Result = IntVal(mNulldarstellung).ToString
          End With

          With .Data(eAssCtrls.ctVolleSeiten)
            .TypeOfControl = Declarations.assControlType.eOptionButton
            .Columns = 2

#If D_OL <> 1 Then
            ' The full-pages option is withheld for Bayern and otherwise offered only with at
            ' least one complete page, i.e. 26 or more bookings; when withheld, its text gets a
            ' leading "#" and all bookings is preselected.
            If Schalter.Bundesland = Declarations.eBundeslaender.Bayern Then
              blVollDrucken = False
            Else
              blVollDrucken = (mSeiten > 0)
            End If
#Else
            blVollDrucken = (mSeiten > 0)
#End If
            .Caption = "Was soll gedruckt werden?~Alle &Buchungen|" &
              If(blVollDrucken, "", "#") &
              "V&olle Seiten"
            If blVollDrucken Then
              .Result = If(mNurVolleSeiten, "2", "1")
            Else
              .Result = "1"
            End If

          End With

          .CreateCheckbox(eAssCtrls.ctLinien,
                          "&Linien zwischen Buchungen", mLinien,
                          "Sollen Linien zwischen den Buchungen gedruckt werden?", Nothing)
          'Checkbox für die Zweitschrift
          If WSStart.IstIde Then
            ' Outside the IDE the element is set to eNothing instead of a checkbox.
            .CreateCheckbox(eAssCtrls.ctDreifachdruck, "&3-fach-Druck", mDreifachdruck, Nothing, Nothing)
          Else
            With .Data(eAssCtrls.ctDreifachdruck)
              .TypeOfControl = Declarations.assControlType.eNothing
            End With
          End If

      End Select

    End With 'Assi

  End Sub


  ''' <summary>
  ''' Only the printer name and copy count are checked; the option entries need no check.
  ''' </summary>
  Private Sub Assi_AssValidate(ByVal Page As Integer, ByRef Cancel As Boolean, ByRef Msg As String, ByRef ErrObjNr As Integer) Handles Assi.AssValidate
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
      End Select
    End With
  End Sub

  ''' <summary>
  ''' Option results are one-based: the zero display index maps straight onto the enum, and option 2
  ''' of the page choice means full pages only.
  ''' </summary>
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
          'Nulldarstellung
          mNulldarstellung = CType(CInt(.Data(eAssCtrls.ctNullDarstellung).Result), clsRtm.eNullDarstellung)
          'Nur volle Seiten drucken
          mNurVolleSeiten = (IntVal(.Data(eAssCtrls.ctVolleSeiten).Result) = 2)
          'Linien
          mLinien = IntVal(.Data(eAssCtrls.ctLinien).Result) <> 0
          'Dreifachdruck
          mDreifachdruck = IntVal(.Data(eAssCtrls.ctDreifachdruck).Result) <> 0
      End Select
    End With
  End Sub

  ''' <summary>
  ''' Persists printer, zero display, lines and layout; the page choice and triple print are not
  ''' saved and are set again on the next Go.
  ''' </summary>
  Private Sub Assi_AssReady() Handles Assi.AssReady
    RegSchreiben(HKeys.HKEY_CURRENT_USER, REGKEY, "Drucker", mDruckername)
    RegSchreiben(HKeys.HKEY_CURRENT_USER, REGKEY, "Schacht", mSchacht)
    RegSchreiben(HKeys.HKEY_CURRENT_USER, REGKEY, "Duplex", mDuplex)
    RegSchreiben(HKeys.HKEY_CURRENT_USER, REGKEY, "AnzahlDrucke", mAnzahlDrucke)
    ' Stored minus one, matching the plus one applied when Go reads it.
    RegSchreiben(HKeys.HKEY_CURRENT_USER, REGKEY, "Nulldarstellung", mNulldarstellung - 1)
    RegSchreiben(HKeys.HKEY_CURRENT_USER, REGKEY, "Linien", mLinien)
    RegSchreiben(HKeys.HKEY_CURRENT_USER, REGKEY, "SplitterDistance", mSplitterDistance)

    mPreview = False

    'Der Benutzer hat "Drucken" geklickt
    If mDreifachdruck Then mAnzahlDrucke = 3
    ' The copy count was written to the registry before triple print raised it to 3, so the
    ' registry keeps the user's own count.
    Kassenbuch.KB2Druck(mDruckername, mSchacht, mAnzahlDrucke, mPreview, mDuplex,
                        mNulldarstellung, mNurVolleSeiten, mLinien, Assi, False, False)
  End Sub

  Private Sub Assi_CommandClick(ByVal sender As Object, ByVal e As WSCommandClickEventArgs) Handles Assi.CommandClick
    Select Case e.ID
      Case eAssCtrls.cmdVorschau
        mPreview = True
        Assi.CreateTempResults()
        Dim Cancel As Boolean
        ' The check runs after the current entries are taken as temporary results; on failure the
        ' preview is skipped and no message is passed back.
        Assi_AssValidate(eAssCtrls.assPageEinstellungen, Cancel, Nothing, 0)
        If Cancel Then mPreview = False : Exit Sub
        Assi_AssSaveResults(eAssCtrls.assPageEinstellungen)

        ' The preview uses the chosen copy count, since the triple print override in AssReady does
        ' not apply here, and no settings are written.
        Kassenbuch.KB2Druck(mDruckername, mSchacht, mAnzahlDrucke, mPreview, mDuplex,
                            mNulldarstellung, mNurVolleSeiten, mLinien, Assi, False, False)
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
