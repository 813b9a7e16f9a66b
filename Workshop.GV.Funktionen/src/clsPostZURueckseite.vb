' Prints the page-2 (back side) layout for Post-ZUs through a one-page wizard, or brings an
' already open wizard with the same caption to the front. The printer name, tray and splitter
' position are read from the current user's registry when the wizard starts and written back when
' it finishes. The wizard events copy the control's values into the m-fields, and PrintRueckseiten
' prints from those fields, either as a preview or for real.
Imports System.Windows.Forms
Imports Workshop.GVDaten
Imports Workshop.WSRtmNet.Declarations
Imports Workshop.WSRtmNet

Public Class clsPostZURueckseite
   Inherits WSClass

   Private Const FRMCAPTION As String = "Drucken von Rückseiten für Post-ZUs"
   Private Const IDRUECKSEITE As Integer = 45

   ''' <summary>
   ''' Per-user registry subkey shared by InitAssi (read) and Assi_AssReady (write).
   ''' </summary>
   Private ReadOnly REGKEY As String = WSRtmNet.clsCommon.PROG_ID & "\PostZU"

#Region " Declarations "
   Private mAnzahlDrucke As Integer
   Private mSchacht As Integer
   Private mDruckername As String


   ''' <summary>
   ''' True only while a preview started from the command button is printing, so the final print in
   ''' Assi_AssReady goes to the printer.
   ''' </summary>
   Private mPreview As Boolean
   Private mSplitterDistance As Integer
   Private WithEvents Assi As frmWSAssistent
   Private Enum eAssCtrls
      ''' <summary>
      ''' ctPrinter and apgEinstellungen both equal 1, so Data(1) in Assi_AssSaveResults reads the
      ''' printer control.
      ''' </summary>
      btnVorschau = 99
      ctPrinter = 1
      apgEinstellungen = 1
   End Enum
#End Region

   Public Overrides Function Go(GoParams As GoParams) As DialogResult
      Dim f As Form = Nothing

      MyBase.Go(GoParams)

      ' Reusing the open form keeps a second wizard with this caption from being created.
      If GibForm(f, "frmWSAssistent", FRMCAPTION) Then
         WSSetFocus(f)
         f = Nothing
      Else
         InitAssi()
      End If

      Return DialogResult.OK
   End Function

   ''' <summary>
   ''' Programm starten
   ''' </summary>
   Private Sub InitAssi()
      Dim s As String

      mSplitterDistance = IntVal(RegLesen(clsRtm.HKeys.HKEY_CURRENT_USER, REGKEY, "SplitterDistance"))
      mDruckername = RegLesen(clsRtm.HKeys.HKEY_CURRENT_USER, REGKEY, "Drucker")
      s = RegLesen(clsRtm.HKeys.HKEY_CURRENT_USER, REGKEY, "Schacht")
      ' An empty value leaves mSchacht at its current value; otherwise only the first five
      ' characters are parsed.
      If Len(s) > 0 Then mSchacht = IntVal(Left(s, 5))
      ' The copy count is not stored in the registry, so each new wizard starts at one.
      mAnzahlDrucke = 1

      Assi = New frmWSAssistent()
      With Assi
         .Owner = Me
         .RegistryName = "AssPostZURueckseite"
         .Symbol = GoParams.Icon
         .AddCommand(eAssCtrls.btnVorschau, StandardText(StringIDs.Preview), "Seitenansicht der Einlieferungsliste")
         .Go(GoParams)
      End With
   End Sub

   Private Sub Assi_AssSaveResults(Page As Integer) Handles Assi.AssSaveResults
      With Assi.Data(1)
         mAnzahlDrucke = .AnzahlDrucke
         mSplitterDistance = .SplitterDistance
         mDruckername = .Druckername
         mSchacht = .Schacht
      End With
   End Sub

   Private Sub Assi_AssLoadPage(Page As Integer, ByRef Titel As String, ByRef Hilfe As String) Handles Assi.AssLoadPage
      With Assi
         Titel = "Einstellungen"
         Hilfe = "Wählen Sie den Drucker und den Papiereinzug sowie die Anzahl der Rückseiten, die Sie jetzt produzieren wollen"
         .Elemente = eAssCtrls.apgEinstellungen
         ' Fills the printer control with the values loaded in InitAssi or saved by the last
         ' preview.
         .CreateWSPrinter(eAssCtrls.ctPrinter, mDruckername, mSchacht, mAnzahlDrucke, SplitterDistance:=mSplitterDistance)
      End With
   End Sub

   Private Sub Assi_AssReady() Handles Assi.AssReady
      ' The copy count is the only setting not persisted here.
      RegSchreiben(clsRtm.HKeys.HKEY_CURRENT_USER, REGKEY, "Drucker", mDruckername)
      RegSchreiben(clsRtm.HKeys.HKEY_CURRENT_USER, REGKEY, "Schacht", mSchacht)
      RegSchreiben(clsRtm.HKeys.HKEY_CURRENT_USER, REGKEY, "SplitterDistance", mSplitterDistance)

      Call PrintRueckseiten()
   End Sub

   ''' <summary>
   ''' A printer with no name fails first; the copy count is checked only when a printer is set.
   ''' </summary>
   Private Sub Assi_AssValidate(Page As Integer, ByRef Cancel As Boolean, ByRef Msg As String, ByRef ErrObjNr As Integer) Handles Assi.AssValidate
      With Assi
         If Len(.Data(eAssCtrls.ctPrinter).Druckername) = 0 Then
            Msg = "Sie müssen einen Drucker wählen"
            ErrObjNr = eAssCtrls.ctPrinter
            Cancel = True
         ElseIf .Data(eAssCtrls.ctPrinter).AnzahlDrucke < 1 Then
            Msg = "Sie haben nicht angegeben, wieviele Drucke Sie benötigen"
            ErrObjNr = eAssCtrls.ctPrinter
            Cancel = True
         End If
      End With
   End Sub

   Private Sub Assi_AssInitialize() Handles Assi.AssInitialize
      With Assi
         .AnzahlSchritte = 1
         .FormCaption = FRMCAPTION
      End With
   End Sub

   Private Sub Assi_CommandClick(ByVal sender As Object, ByVal e As WSCommandClickEventArgs) Handles Assi.CommandClick
      Dim Cancel As Boolean
      Dim Msg As String = ""
      Dim ErrObjNr As Integer

      If e.ID = eAssCtrls.btnVorschau Then
         ' Reuses the wizard validation, so a preview needs a printer and at least one copy, like
         ' the final print.
         Assi_AssValidate(1, Cancel, Msg, ErrObjNr)
         If Not Cancel Then
            ' Copies the control's current values into the fields, because PrintRueckseiten reads
            ' only the fields.
            Assi_AssSaveResults(1)
            mPreview = True
            PrintRueckseiten()
            mPreview = False
         End If
      End If
   End Sub

   Private Sub PrintRueckseiten()
      Dim dr As New Druck(Assi, "Rückseiten PostZU", mAnzahlDrucke, mPreview, mDruckername, mSchacht)

      ' The SQL fragment limits layout IDRUECKSEITE to page 2.
      Call Allgemein.DruckeSeiten(IDRUECKSEITE, mPreview, dr, Nothing, SQLSeitenbereich:=" AND (Seite = 2)", AnzahlDrucke:=mAnzahlDrucke, DruckerSchacht:=mSchacht)

      Call dr.Print(mPreview)
      If Not dr Is Nothing Then Call dr.Dispose()
      dr = Nothing
   End Sub
End Class
