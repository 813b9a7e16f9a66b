' Go collects the DRAkte of both registers into mAkten. When none is found it shows a message and
' returns Cancel without opening the wizard. Otherwise it loads the saved bailiff and printer
' settings and opens a one-step wizard. AssValidate copies the entries into the members, and the
' preview button prints a preview after the same check. AssReady saves the settings, prints,
' writes a log entry and then raises Ready. Drucken lays out the record page by page, with a
' shared line counter that the column-header lambda also moves forward.
Option Explicit On
Imports Workshop.WSRtmNet
Imports Workshop.GVDaten
Imports Workshop.GVDaten.Enums

''' <summary>
''' The "Übergeben" step of the handover list (frmDRList, 91006): Args "DR1" and "DR2" hold the case
''' numbers of both registers as arrays (slot 0 unused). A wizard asks for the taking-over bailiff and
''' the date and prints the record of the handover with the list of cases. Ready tells the list
''' whether it may be cleared.
''' </summary>
Public Class clsUebergabe
   Inherits WSClass

   ''' <summary>
   ''' Loeschen carries the checkbox value. The event is raised only in AssReady, after the print
   ''' and the log entry.
   ''' </summary>
   Public Event Ready(ByVal Loeschen As Boolean)

   ''' <summary>
   ''' The field numbers 1 to 5 index the wizard elements, and btnVorschau at 101 is kept apart from
   ''' them.
   ''' </summary>
   Private Enum eFelder
      btnVorschau = 101

      ctInfo = 1
      ctUebernehmer
      ctDatum
      ctLoeschen
      ctPrinter
   End Enum

   ''' <summary>
   ''' A single key serves all handovers, whatever the register.
   ''' </summary>
   Private ReadOnly REGKEY As String = clsCommon.PROG_ID & "\Uebergabeverhandlung"

   ''' <summary>
   ''' DR1 cases come first, then DR2 cases, each in the order of the Args array.
   ''' </summary>
   Private mAkten As New List(Of DRAkte)
   Private mUebernehmer As String
   Private mDatum As String
   ''' <summary>
   ''' This value is not written to the registry, so each new instance offers the box ticked.
   ''' </summary>
   Private mLoeschen As Boolean = True
   Private mDevName As String
   Private mSchacht As Integer
   Private mAnzahlDrucke As Integer
   Private mDuplex As Boolean

   Private WithEvents Assi As frmWSAssistent

   Public Overrides Function Go(ByVal GoParams As GoParams) As System.Windows.Forms.DialogResult
      MyBase.Go(GoParams)
      ' Clearing first keeps a second Go from adding the same cases twice.
      mAkten.Clear()
      If GoParams.Args IsNot Nothing Then
         For Each Reg As eSperren In {eSperren.DR1, eSperren.DR2}
            Dim Nummern As String() = Nothing
            If GoParams.Args.ContainsKey(If(Reg = eSperren.DR1, "DR1", "DR2")) Then Nummern = GoParams.Args(If(Reg = eSperren.DR1, "DR1", "DR2"))
            If Nummern IsNot Nothing Then
               For Each Nr As String In Nummern
                  ' Empty entries, such as the unused slot 0, are skipped. A number that gives no
                  ' DRAkte is dropped without a message.
                  If Len(Nr) > 0 Then
                     Dim Akte As DRAkte = Allgemein.Register.Akte(Reg, Nr, True)
                     If Akte IsNot Nothing Then mAkten.Add(Akte)
                  End If
               Next
            End If
         Next
      End If
      ' The message and Cancel come when no Args were given, when both arrays are empty, or when
      ' no number was found.
      If mAkten.Count = 0 Then
         clsRtm.WSMsgBox("Es sind keine Akten zur Übergabe ausgewählt.", "Übergabeverhandlung")
         Return System.Windows.Forms.DialogResult.Cancel
      End If

      mUebernehmer = clsRtm.RegLesen(clsRtm.HKeys.HKEY_CURRENT_USER, REGKEY, "Uebernehmer")
      ' The date always starts from GVDatum and is not stored.
      mDatum = Allgemein.GVDatum
      mDevName = clsRtm.RegLesen(clsRtm.HKeys.HKEY_CURRENT_USER, REGKEY, "Drucker")
      mSchacht = clsRtm.IntVal(clsRtm.RegLesen(clsRtm.HKeys.HKEY_CURRENT_USER, REGKEY, "Schacht"))
      mAnzahlDrucke = Math.Max(1, clsRtm.IntVal(clsRtm.RegLesen(clsRtm.HKeys.HKEY_CURRENT_USER, REGKEY, "AnzahlDrucke")))
      If Len(mDevName) = 0 Then mDevName = clsRtm.GetDefaultPrinter(mSchacht)

      Assi = New frmWSAssistent
      With Assi
         .RegistryName = "assUebergabe"
         .AutoTitleWidth = True
         .FormCaption = "Übergabeverhandlung"
         .AnzahlSchritte = 1
         .Schritt(1) = "Übergabe"
         .HelpContextID = GoParams.ProgID.ID
         .AddCommand(CInt(eFelder.btnVorschau), clsRtm.StandardText(Declarations.StringIDs.Preview), "Seitenansicht der Übergabeverhandlung")
         ' The caller's MDIChild is passed on to the wizard.
         .Go(New GoParams(New ProgItem(GoParams.ProgID.ID), Nothing, GoParams.MDIChild, Me))
      End With
      Return System.Windows.Forms.DialogResult.OK
   End Function

   Private Sub Assi_AssLoadPage(ByVal Page As Integer, ByRef Titel As String, ByRef Hilfe As String) Handles Assi.AssLoadPage
      Dim tmpData As AssDataExt
      With Assi
         .MainTitle = "Übergabe-" & vbCr & "verhandlung"
         Titel = "An wen werden die Akten übergeben?"
         .Elemente = CInt(eFelder.ctPrinter)
         .CreateData(eFelder.ctInfo, Declarations.assControlType.eLabel, , Declarations.eEditfieldTypen.typALLES,
                     mAkten.Count & " Akte(n) werden übergeben.")
         tmpData = .CreateData(eFelder.ctUebernehmer, Declarations.assControlType.eEditField, mUebernehmer, Declarations.eEditfieldTypen.typALLES, "Übernehmender &Gerichtsvollzieher")
         ' A date field of ten characters fits a date written as DD.MM.YYYY.
         tmpData.MaxLength = 60
         tmpData = .CreateData(eFelder.ctDatum, Declarations.assControlType.eEditField, mDatum, Declarations.eEditfieldTypen.typDATUM, "&Datum der Übergabe")
         tmpData.MaxLength = 10
         .CreateCheckbox(eFelder.ctLoeschen, "Übergebene Akten nach dem Druck aus der &Liste entfernen", mLoeschen)
         .CreateWSPrinter(eFelder.ctPrinter, mDevName, mSchacht, mAnzahlDrucke, True, mDuplex, False, False)
      End With
   End Sub

   Private Sub Assi_AssValidate(ByVal Page As Integer, ByRef Cancel As Boolean, ByRef Msg As String, ByRef ErrObjNr As Integer) Handles Assi.AssValidate
      With Assi
         ' Trim makes an entry of only blanks fail the first check. The checks then run in order,
         ' and the first failure wins.
         mUebernehmer = Trim(.Result(eFelder.ctUebernehmer))
         mDatum = .Result(eFelder.ctDatum)
         If Len(mUebernehmer) = 0 Then
            Msg = "Geben Sie den übernehmenden Gerichtsvollzieher an." : ErrObjNr = eFelder.ctUebernehmer
         ElseIf Not clsDatum.DateOK(mDatum) Then
            Msg = "Geben Sie ein gültiges Datum der Übergabe an." : ErrObjNr = eFelder.ctDatum
         ElseIf Len(.Data(CInt(eFelder.ctPrinter)).Druckername) = 0 Then
            Msg = "Sie müssen einen Drucker auswählen." : ErrObjNr = eFelder.ctPrinter
         End If
         ' The checkbox and the printer are taken over only when every check passed.
         Cancel = Len(Msg) > 0
         If Cancel Then Exit Sub
         mLoeschen = .ResultBoolean(eFelder.ctLoeschen)
         With .Data(CInt(eFelder.ctPrinter))
            ' The number of copies never drops below 1.
            mDevName = .Druckername : mSchacht = .Schacht : mAnzahlDrucke = Math.Max(1, .AnzahlDrucke) : mDuplex = .Duplex
         End With
      End With
   End Sub

   Private Sub Assi_AssCommand(ByVal Page As Integer, ByVal ID As Integer) Handles Assi.AssCommand
      Dim Cancel As Boolean, Msg As String = Nothing, ErrObj As Integer
      If ID = eFelder.btnVorschau Then
         ' The preview goes through the same validation as the final print. A failure is shown in
         ' a message box.
         Assi_AssValidate(Page, Cancel, Msg, ErrObj)
         If Cancel Then
            clsRtm.WSMsgBox(Msg, "Übergabeverhandlung")
         Else
            Drucken(Assi, True, False)
         End If
      End If
   End Sub

   ''' <summary>
   ''' The taking-over bailiff is stored, so he is offered again next time.
   ''' </summary>
   Private Sub Assi_AssReady() Handles Assi.AssReady
      clsRtm.RegSchreiben(clsRtm.HKeys.HKEY_CURRENT_USER, REGKEY, "Uebernehmer", mUebernehmer)
      clsRtm.RegSchreiben(clsRtm.HKeys.HKEY_CURRENT_USER, REGKEY, "Drucker", mDevName)
      clsRtm.RegSchreiben(clsRtm.HKeys.HKEY_CURRENT_USER, REGKEY, "Schacht", mSchacht)
      clsRtm.RegSchreiben(clsRtm.HKeys.HKEY_CURRENT_USER, REGKEY, "AnzahlDrucke", mAnzahlDrucke)
      ' The order is print, then log entry, then Ready, so the list is told whether to clear
      ' itself only after the print call.
      Drucken(Assi, False, False)
      WSStart.SchreibeLogBuch("Übergabeverhandlung: " & mAkten.Count & " Akte(n) an " & mUebernehmer & " übergeben.")
      RaiseEvent Ready(mLoeschen)
   End Sub

   ''' <summary>
   ''' The record: who hands over to whom and when, the cases (DR number, creditor, debtor) and the two
   ''' signatures.
   ''' </summary>
   Public Overrides Sub Drucken(ByVal OwnerObject As System.Windows.Forms.IWin32Window, ByVal Preview As Boolean, ByVal NoGUI As Boolean)
      ' Positions are in millimetres, as the MM methods take them. Text runs from 20 to 190, and a
      ' new page starts once the line passes 265.
      Const LINKS As Double = 20, RECHTS As Double = 190, UNTEN As Double = 265
      Dim Zeile As Double = 20
      Dim Drucker As New Druck(OwnerObject, "Übergabeverhandlung", mAnzahlDrucke, Preview, mDevName, mSchacht)
      With Drucker
         ' Duplex is printed as Vertical, otherwise as Simplex.
         .Duplex = If(mDuplex, System.Drawing.Printing.Duplex.Vertical, System.Drawing.Printing.Duplex.Simplex)
         .JobName = "Übergabeverhandlung"
         .mm(Zeile, LINKS, "Übergabeverhandlung", 16, Druck.eWSDruckKonstantenVB6.wsFett)
         ' Place and date are right-aligned at the right edge, on the same line as the title.
         .mm(Zeile, RECHTS, Allgemein.Anwender.PLZOrt & ", " & clsCommon.DateTo8(mDatum), 10, Druck.eWSDruckKonstantenVB6.wsRechtsbuendig)
         Zeile += 2 : .LinieMM(Zeile, LINKS, Zeile, RECHTS, 10)
         Zeile += 8
         .SetzTextMM(Allgemein.Anwender.Dienstbezeichnung & " " & Allgemein.Anwender.Name & " übergibt heute an " & mUebernehmer &
                     " die folgenden " & mAkten.Count & " Akten mit allen Unterlagen:", Zeile, LINKS, RECHTS - LINKS, 10, Druck.eWSDruckKonstantenVB6.wsNormal)
         Zeile += 8
         ' The lambda writes to the shared Zeile, so each call moves the line counter 6 down. It
         ' runs on the first page and on each new page.
         Dim Spaltenkopf = Sub()
                              Drucker.mm(Zeile, LINKS, "DR-Nr.", 10, Druck.eWSDruckKonstantenVB6.wsFett)
                              Drucker.mm(Zeile, 55, "Gläubiger", 10, Druck.eWSDruckKonstantenVB6.wsFett)
                              Drucker.mm(Zeile, 125, "Schuldner", 10, Druck.eWSDruckKonstantenVB6.wsFett)
                              Zeile += 1 : Drucker.LinieMM(Zeile, LINKS, Zeile, RECHTS, 5)
                              Zeile += 5
                           End Sub
         Spaltenkopf()
         For Each Akte As DRAkte In mAkten
            ' A row is printed while Zeile is at most 265. On the first page rows start at 44 (20
            ' + 2 + 8 + 8 + 6), so 45 rows fit (44 to 264). On later pages rows start at 26, so 48
            ' rows fit.
            If Zeile > UNTEN Then
               ' The footer is printed on the finished page before the next page is added.
               Allgemein.CopyRightDruck(Drucker, False, 0, Nothing, False, 13)
               .AddPage()
               Zeile = 20
               Spaltenkopf()
            End If
            .mm(Zeile, LINKS, Akte.SchoenDRNr, 10, Druck.eWSDruckKonstantenVB6.wsNormal)
            ' The widths 68 and 65 end the creditor column at 123, before the debtor column at
            ' 125, and the debtor column at 190, the right edge. Only the first debtor of each
            ' case is printed.
            .mmExt(Zeile, 55, Trim(Akte.Glaeubiger.Name1 & " " & Akte.Glaeubiger.Name2), 10, Druck.eWSDruckKonstantenVB6.wsNormal, 68)
            .mmExt(Zeile, 125, Trim(Akte.Schuldner(1).Name1 & " " & Akte.Schuldner(1).Name2), 10, Druck.eWSDruckKonstantenVB6.wsNormal, 65)
            Zeile += 5
         Next
         ' The signature block needs 30 below the last row. Past 235 it moves to a new page,
         ' without a column header.
         If Zeile > UNTEN - 30 Then
            Allgemein.CopyRightDruck(Drucker, False, 0, Nothing, False, 13)
            .AddPage()
            Zeile = 20
         End If
         Zeile += 25
         ' The two signature lines, each 70 wide, sit 25 below the list, one at each edge.
         .LinieMM(Zeile, LINKS, Zeile, LINKS + 70, 5) : .LinieMM(Zeile, RECHTS - 70, Zeile, RECHTS, 5)
         Zeile += 4
         .mm(Zeile, LINKS, "Übergeben: " & Allgemein.Anwender.Name, 9)
         .mm(Zeile, RECHTS - 70, "Übernommen: " & mUebernehmer, 9)
         Allgemein.CopyRightDruck(Drucker, False, 0, Nothing, False, 13)
         .Print(Preview)
      End With
      ' Only a real print disposes the Druck object here. After a preview it is left as it is.
      If Not Preview Then Drucker.Dispose()
   End Sub

   Private Sub Assi_DisposeWS(sender As Object, ByRef Cancel As Boolean) Handles Assi.DisposeWS
      ' Only the wizard reference is dropped when the wizard is disposed.
      Assi = Nothing
   End Sub
End Class
