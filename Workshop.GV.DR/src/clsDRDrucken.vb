' Go fills the member fields from the current date, the last case of the register and the saved
' settings, and then opens a one-step wizard. AssLoadPage builds the fields from those members.
' AssValidate reads the entries back and checks them, so the members hold what Drucken later hands
' to clsDRII. The preview button runs the same check and prints to the preview. AssReady saves the
' settings and prints, to the printer or, when the constructor got Vorschau, to the preview. The
' register passed to the constructor picks the registry key, the wizard's registry name and the
' title.
Option Explicit On
Imports Workshop.WSRtmNet
Imports Workshop.GVDaten
Imports Workshop.GVDaten.Enums

''' <summary>
''' Prints pages of a service register: 91202 (DR II) and 91105 (DR I). The wizard asks for the year,
''' the DR numbers from/to and the printer; clsDRII prints the register rows, ten to a page.
''' </summary>
Public Class clsDRDrucken
   Inherits WSClass

   ''' <summary>
   ''' The field numbers 1 to 6 index the wizard elements, and Elemente is set to ctPrinter, the
   ''' highest of them. btnVorschau sits at 101, apart from those field numbers.
   ''' </summary>
   Private Enum eFelder
      btnVorschau = 101

      ctJahr = 1
      ctVonDR
      ctBisDR
      ctOhneJahr
      ctPDFKopie
      ctPrinter
   End Enum

   Private ReadOnly mProgID As ProgIDs
   Private ReadOnly mRegister As eSperren
   ''' <summary>
   ''' This decides only where AssReady sends the print. The preview button always previews.
   ''' </summary>
   Private mPreview As Boolean
   ''' <summary>
   ''' These fields carry the values from Go through the wizard to Drucken.
   ''' </summary>
   Private mJahr As Integer
   Private mVonDR As Integer
   Private mBisDR As Integer
   Private mOhneJahr As Boolean
   Private mPDFKopie As Boolean
   Private mDevName As String
   Private mSchacht As Integer
   Private mAnzahlDrucke As Integer
   Private mDuplex As Boolean

   Private WithEvents Assi As frmWSAssistent

   Public Sub New(ByVal ProgID As ProgIDs, ByVal Register As eSperren, ByVal Vorschau As Boolean)
      MyBase.New()
      mProgID = ProgID
      mRegister = Register
      mPreview = Vorschau
   End Sub

   Private ReadOnly Property RegKey As String
      Get
         Return clsCommon.PROG_ID & "\DR" & CInt(mRegister) & "Drucken"
      End Get
   End Property

   Private ReadOnly Property RegisterName As String
      Get
         ' Any register other than DR1 is named "DR II".
         Return If(mRegister = eSperren.DR1, "DR I", "DR II")
      End Get
   End Property

   Public Overrides Function Go(ByVal GoParams As GoParams) As System.Windows.Forms.DialogResult
      MyBase.Go(GoParams)
      ' The year is the last four characters of GVDatum, read as a number.
      mJahr = clsRtm.IntVal(Right(Allgemein.GVDatum, 4))
      ' The last page of the register is offered: its first number up to the last case.
      mBisDR = Allgemein.Register.LetzteAkte(mRegister, mJahr)
      ' This gives the first number of the page that holds mBisDR. For example, 37 gives (36 \ 10)
      ' * 10 + 1 = 31, and 40 also gives 31. With no case, mBisDR is 0, Max lifts it to 1, and the
      ' result is 1.
      mVonDR = (Math.Max(mBisDR, 1) - 1) \ 10 * 10 + 1
      mDevName = clsRtm.RegLesen(clsRtm.HKeys.HKEY_CURRENT_USER, RegKey, "Drucker")
      mSchacht = clsRtm.IntVal(clsRtm.RegLesen(clsRtm.HKeys.HKEY_CURRENT_USER, RegKey, "Schacht"))
      ' Max keeps at least one copy, even when nothing is stored.
      mAnzahlDrucke = Math.Max(1, clsRtm.IntVal(clsRtm.RegLesen(clsRtm.HKeys.HKEY_CURRENT_USER, RegKey, "AnzahlDrucke")))
      ' AssReady stores the flags as 1 or 0. Any non-zero value counts as set.
      mDuplex = clsRtm.IntVal(clsRtm.RegLesen(clsRtm.HKeys.HKEY_CURRENT_USER, RegKey, "Duplex")) <> 0
      mOhneJahr = clsRtm.IntVal(clsRtm.RegLesen(clsRtm.HKeys.HKEY_CURRENT_USER, RegKey, "OhneJahr")) <> 0
      mPDFKopie = clsRtm.IntVal(clsRtm.RegLesen(clsRtm.HKeys.HKEY_CURRENT_USER, RegKey, "PDFKopie")) <> 0
      ' The default printer is used only when no printer is saved for this register.
      If Len(mDevName) = 0 Then mDevName = clsRtm.GetDefaultPrinter(mSchacht)

      Assi = New frmWSAssistent
      With Assi
         ' The register number in the name keeps the wizard's own saved state apart for each
         ' register.
         .RegistryName = "assDRDrucken" & CInt(mRegister)
         .AutoTitleWidth = True
         .FormCaption = RegisterName & " drucken"
         .AnzahlSchritte = 1
         .Schritt(1) = "Einstellungen"
         .HelpContextID = mProgID
         .AddCommand(CInt(eFelder.btnVorschau), clsRtm.StandardText(Declarations.StringIDs.Preview), "Seitenansicht der Registerseiten")
         ' Go returns OK whatever the user does. The work happens in the wizard's event handlers.
         .Go(New GoParams(New ProgItem(CInt(mProgID)), Nothing, Nothing, Me))
      End With
      Return System.Windows.Forms.DialogResult.OK
   End Function

   Private Sub Assi_AssLoadPage(ByVal Page As Integer, ByRef Titel As String, ByRef Hilfe As String) Handles Assi.AssLoadPage
      Dim tmpData As AssDataExt
      With Assi
         .MainTitle = RegisterName & vbCr & "drucken"
         Titel = "Welche Seiten des " & RegisterName & " sollen gedruckt werden?"
         Hilfe = "Eine Seite fasst zehn Akten, z. B. die DR-Nummern 1 bis 10."
         .Elemente = CInt(eFelder.ctPrinter)
         tmpData = .CreateData(eFelder.ctJahr, Declarations.assControlType.eEditField, CStr(mJahr), Declarations.eEditfieldTypen.typZIFFERN, "&Jahrgang")
         tmpData.MaxLength = 4
         tmpData = .CreateData(eFelder.ctVonDR, Declarations.assControlType.eEditField, CStr(mVonDR), Declarations.eEditfieldTypen.typZIFFERN, "&Von DR-Nr.")
         tmpData.MaxLength = Allgemein.DrNummerLength
         tmpData = .CreateData(eFelder.ctBisDR, Declarations.assControlType.eEditField, CStr(mBisDR), Declarations.eEditfieldTypen.typZIFFERN, "&Bis DR-Nr.")
         tmpData.MaxLength = Allgemein.DrNummerLength
         .CreateCheckbox(eFelder.ctOhneJahr, "DR-Nummern &ohne Jahr", mOhneJahr)
         .CreateCheckbox(eFelder.ctPDFKopie, "&PDF-Kopie in den Dokumenten ablegen", mPDFKopie)
         .CreateWSPrinter(eFelder.ctPrinter, mDevName, mSchacht, mAnzahlDrucke, True, mDuplex, False, False)
      End With
   End Sub

   ''' <summary>
   ''' The checks run in order, and the first one that fails sets Msg and ErrObjNr. For example, a
   ''' year with no case gives Letzte = 0 and a message on the year field. From 35 with Letzte = 30
   ''' gives a message on the from field.
   ''' </summary>
   Private Sub Assi_AssValidate(ByVal Page As Integer, ByRef Cancel As Boolean, ByRef Msg As String, ByRef ErrObjNr As Integer) Handles Assi.AssValidate
      Dim Letzte As Integer
      With Assi
         ' Year, from and to are stored before the checks, so they keep the user's entries even
         ' when a check fails. The checkboxes and the printer change only on success.
         mJahr = .ResultInteger(eFelder.ctJahr)
         Letzte = Allgemein.Register.LetzteAkte(mRegister, mJahr)
         mVonDR = .ResultInteger(eFelder.ctVonDR)
         mBisDR = .ResultInteger(eFelder.ctBisDR)
         If Letzte = 0 Then
            Msg = "Im " & RegisterName & " " & mJahr & " ist keine Akte eingetragen." : ErrObjNr = eFelder.ctJahr
         ElseIf mVonDR < 1 OrElse mVonDR > Letzte Then
            Msg = "Die Von-DR-Nummer muss zwischen 1 und " & Letzte & " liegen." : ErrObjNr = eFelder.ctVonDR
         ElseIf mBisDR < mVonDR Then
            Msg = "Die Bis-DR-Nummer darf nicht kleiner als die Von-DR-Nummer sein." : ErrObjNr = eFelder.ctBisDR
         ElseIf Len(.Data(CInt(eFelder.ctPrinter)).Druckername) = 0 Then
            Msg = "Sie müssen einen Drucker auswählen." : ErrObjNr = eFelder.ctPrinter
         End If
         Cancel = Len(Msg) > 0
         If Cancel Then Exit Sub
         mOhneJahr = .ResultBoolean(eFelder.ctOhneJahr)
         mPDFKopie = .ResultBoolean(eFelder.ctPDFKopie)
         With .Data(CInt(eFelder.ctPrinter))
            ' The number of copies never drops below 1.
            mDevName = .Druckername : mSchacht = .Schacht : mAnzahlDrucke = Math.Max(1, .AnzahlDrucke) : mDuplex = .Duplex
         End With
      End With
   End Sub

   Private Sub Assi_AssCommand(ByVal Page As Integer, ByVal ID As Integer) Handles Assi.AssCommand
      Dim Cancel As Boolean, Msg As String = Nothing, ErrObj As Integer
      If ID = eFelder.btnVorschau Then
         ' The validation handler is called directly, so the preview uses the same checks and the
         ' same member values. A failure is shown in a message box.
         Assi_AssValidate(Page, Cancel, Msg, ErrObj)
         If Cancel Then
            clsRtm.WSMsgBox(Msg, RegisterName & " drucken")
         Else
            Drucken(Assi, True, False)
         End If
      End If
   End Sub

   ''' <summary>
   ''' The settings are kept for the next print; the print itself goes to the printer or, when the
   ''' component was made for the preview, to the preview.
   ''' </summary>
   Private Sub Assi_AssReady() Handles Assi.AssReady
      ' The settings are saved before the print starts. Go reads the 1 or 0 flags back through
      ' IntVal <> 0.
      clsRtm.RegSchreiben(clsRtm.HKeys.HKEY_CURRENT_USER, RegKey, "Drucker", mDevName)
      clsRtm.RegSchreiben(clsRtm.HKeys.HKEY_CURRENT_USER, RegKey, "Schacht", mSchacht)
      clsRtm.RegSchreiben(clsRtm.HKeys.HKEY_CURRENT_USER, RegKey, "AnzahlDrucke", mAnzahlDrucke)
      clsRtm.RegSchreiben(clsRtm.HKeys.HKEY_CURRENT_USER, RegKey, "Duplex", If(mDuplex, 1, 0))
      clsRtm.RegSchreiben(clsRtm.HKeys.HKEY_CURRENT_USER, RegKey, "OhneJahr", If(mOhneJahr, 1, 0))
      clsRtm.RegSchreiben(clsRtm.HKeys.HKEY_CURRENT_USER, RegKey, "PDFKopie", If(mPDFKopie, 1, 0))
      Drucken(Assi, mPreview, False)
   End Sub

   Public Overrides Sub Drucken(ByVal OwnerObject As System.Windows.Forms.IWin32Window, ByVal Preview As Boolean, ByVal NoGUI As Boolean)
      ' A new engine for every print, so a preview never carries pages into the next one.
      Using DRII As New clsDRII
         DRII.DR2Drucken(OwnerObject, mVonDR, mBisDR, Right(CStr(mJahr), 2), mDevName, mSchacht, mAnzahlDrucke, mDuplex, Preview, mPDFKopie, mOhneJahr, mRegister)
      End Using
   End Sub

   ''' <summary>
   ''' The component is disposed together with its wizard.
   ''' </summary>
   Private Sub Assi_DisposeWS(sender As Object, ByRef Cancel As Boolean) Handles Assi.DisposeWS
      Me.Dispose()
   End Sub
End Class
