' Runs a one-page wizard that records an advance delivery of collected fees as a bank transfer. Go
' opens the wizard only if none with this name is already open. InitAssi prefills the recipient
' from the billing settings, reads the saved printer settings and calls Rechne for the amount.
' With no positive amount, it shows a message instead of the wizard. The wizard's events share
' state through the m-fields: AssLoadPage fills the page from them, AssValidate checks the input,
' AssSaveResults writes it back, and AssReady books the transfer and may print a substitute
' voucher. The class disposes itself when the wizard is disposed.
Imports Workshop.WSRtmNet
Imports Workshop.WSRtmNet.clsRtm
Imports Workshop.WSRtmNet.clsCommon
Imports Workshop.WSRtmNet.Declarations
Imports Workshop.WSRtmNet.WSAllgemeinCode
Imports Workshop.GVDaten
Imports Workshop.GVDaten.Allgemein
Imports Workshop.GVDaten.Enums

Public Class clsVorablieferung
   Inherits WSClass

   ''' <summary>
   ''' Serves as the form lookup key, the wizard's registry name and its caption.
   ''' </summary>
   Private Const MYNAME As String = "Vorablieferung"

   ''' <summary>
   ''' Registry path from which InitAssi reads the printer settings and to which AssReady writes
   ''' them.
   ''' </summary>
   Private ReadOnly REGKEYUEBERWEISUNG As String = clsCommon.PROG_ID & "\Ueberweisung"

   ''' <summary>
   ''' Places the address elements on the page. Their count, Elemente, shifts the index of every
   ''' element after the amount.
   ''' </summary>
   Private AdressHelper As Extras.clsAdressAssi

   Private mErsatzBeleg As Boolean
   Private mGebuehrenanteil As Double
   Private mVermerk As String

   Private mDevName As String
   Private mSchacht As Integer

   Private mAdresse As Adresse
   Private mAnzahlDrucke As Integer



   Private WithEvents Assi As frmWSAssistent
   ''' <summary>
   ''' Page numbers for the Page argument of the wizard events; the wizard has only this one page.
   ''' </summary>
   Private Enum eAssCtrls
      pgVorablieferung = 1

   End Enum

   Public Overrides Function Go(ByVal GoParams As GoParams) As DialogResult
      Dim MyForm As Form = Nothing

      Dim ret_Go As System.Windows.Forms.DialogResult = DialogResult.OK

      'zunächst die Standardvariablen belegen:
      MyBase.Go(GoParams)

      ' A wizard already open under MYNAME is brought to the front instead of opening a second
      ' one.
      If GibForm(MyForm, "frmWSAssistent", MYNAME) Then
         WSSetFocus(MyForm)
         MyForm = Nothing
      Else
         FRMRELEASE = "2.00"
         FRMERSTELLTVON = "Max Beispiel"
         FRMDATE = "05.03.2025"
         ret_Go = InitAssi()
      End If

      Return ret_Go

   End Function

   ''' <summary>
   ''' Always returns OK, whether the wizard ran or the "not enough fees" message was shown.
   ''' </summary>
   Private Function InitAssi() As DialogResult

      Assi = New frmWSAssistent

      Dim ÜbergebeneBLZ As String = String.Empty
      Dim ÜbergebenesKonto As String = String.Empty

      AdressHelper = New Extras.clsAdressAssi
      With AdressHelper
         ' The address starts at element 2, so the amount is Data(1) and the address fills 2 to
         ' 1+Elemente.
         .UseWidth = -1
         .Assi = Assi
         .UsePage = eAssCtrls.pgVorablieferung
         .UseElement = 2
         .MitAktenzeichen = True
         .MitBank = True
         .MussBank = True

         With .Adresse
            .Name1 = Abrechnung(eAbrechnung.abrADRESSEGKASSE)
            .Name2 = Abrechnung(eAbrechnung.abrADRESSEGKASSEN2)
            .Strasse = Abrechnung(eAbrechnung.abrADRESSEGKASSESTRASSE)
            .PLZOrt = Abrechnung(eAbrechnung.abrADRESSEGKASSEPLZORT)
            ÜbergebenesKonto = Abrechnung(eAbrechnung.abrADRESSEGKASSEKONTO)
            .Bank = Abrechnung(eAbrechnung.abrADRESSEGKASSEBANK)
            ÜbergebeneBLZ = Abrechnung(eAbrechnung.abrADRESSEGKASSEBLZ)
            ' When both stored values are numeric, they are read as account and bank code, and
            ' IBAN and BIC are derived from them. Otherwise the stored strings are taken as IBAN
            ' and BIC directly.
            If IsNumeric(ÜbergebenesKonto) AndAlso IsNumeric(ÜbergebeneBLZ) Then
               .IBAN = Banken.IBAN(ÜbergebeneBLZ, ÜbergebenesKonto, False)
               .BIC = Banken.BIC(ÜbergebeneBLZ)
            Else
               .IBAN = Abrechnung(eAbrechnung.abrADRESSEGKASSEKONTO)
               .BIC = Abrechnung(eAbrechnung.abrADRESSEGKASSEBLZ)
            End If
            .Az = Abrechnung(eAbrechnung.abrKASSENZEICHEN)
            ' If the case reference is empty, the enforcement district is used instead.
            If Len(.Az) = 0 Then .Az = Abrechnung(eAbrechnung.abrVOLLSTRBEZIRK)
         End With

      End With

      ' Drucker ermitteln und die Anzahl der Drucke!
      mDevName = RegLesen(clsRtm.HKeys.HKey_LOCAL_MACHINE, REGKEYUEBERWEISUNG, "Drucker")
      mSchacht = IntVal(RegLesen(clsRtm.HKeys.HKey_LOCAL_MACHINE, REGKEYUEBERWEISUNG, "Schacht"))
      mAnzahlDrucke = IntVal(RegLesen(clsRtm.HKeys.HKey_LOCAL_MACHINE, REGKEYUEBERWEISUNG, "AnzahlDrucke"))
      ' A missing, zero or negative print count becomes 1, so the printer element never starts
      ' below the minimum that AssValidate demands.
      If mAnzahlDrucke < 1 Then mAnzahlDrucke = 1

      If Rechne() Then
         With Assi
            .MinimumSize = New Size(950, 900)
            .AutoTitleWidth = True
            .Owner = Me
            .RegistryName = MYNAME
            .FormCaption = MYNAME

            .AnzahlSchritte = 1

            .Go(GoParams)

         End With
      Else
         WSMsgBox("Es sind nicht genügend Gebühren eingenommen worden," & vbCr &
                  "um eine Vorablieferung durchführen zu können.",
                  MYNAME,
                  WSMsgBoxButtons.OKOnly,
                  TDStandardIcon.Information,
                  Nothing)
      End If

      Return DialogResult.OK

   End Function

   ''' <summary>
   ''' Sets the amount, remark and voucher default used by the wizard. The remark is
   ''' "Vorablieferung", the month name and the year of GVDatum as split by CToD. The voucher is
   ''' printed unless the option not to print it is set. Returns True only for an amount above zero,
   ''' so zero or a negative balance stops the wizard.
   ''' </summary>
   Private Function Rechne() As Boolean

      mGebuehrenanteil = KB2.Abzuliefern

      Dim Monat As Integer, JAHR As Integer

      CToD(GVDatum, 0, Monat, JAHR)

      mVermerk = "Vorablieferung " & clsCommon.MonthName(Monat, True) & " " & JAHR
      mErsatzBeleg = Not Allgemein.Options.Ratenzahlung.ErsatzbelegNICHTDrucken

      Return (mGebuehrenanteil > 0#)

   End Function

   Private Sub clsVorablieferung_DisposeWS() Handles Me.DisposeWS
      ' The null-conditional call avoids an error when DisposeWS runs before InitAssi has created
      ' the wizard.
      Assi?.Dispose()
      Assi = Nothing
   End Sub

   Private Sub Assi_AssValidate(ByVal Page As Integer, ByRef Cancel As Boolean, ByRef Msg As String, ByRef ErrObjNr As Integer) Handles Assi.AssValidate

      With Assi
         Select Case Page
            Case eAssCtrls.pgVorablieferung
               ' WSVal of an empty or non-numeric entry counts here as not above zero.
               If WSVal(.Data(1).Result) <= 0 Then
                  Msg = "Sie müssen einen Betrag größer als 0 eingeben"
                  ErrObjNr = 1
                  Exit Sub
               End If

               ' The element layout is: 1 amount, then the address, 2+Elemente remark, 3+Elemente
               ' checkbox, 4+Elemente printer. With 5 address elements, for example, the checkbox
               ' is 8 and the printer is 9. The printer checks run only when the voucher box is
               ' ticked.
               If IntVal(.Data(3 + AdressHelper.Elemente).Result) <> 0 Then
                  If Len(.Data(4 + AdressHelper.Elemente).Druckername) = 0 Then
                     Msg = "Sie müssen einen Drucker wählen"

                     Cancel = True
                     ' .Elemente equals 4+Elemente, so the error marker lands on the printer
                     ' element, which is the last one.
                     ErrObjNr = .Elemente
                     Exit Sub
                  End If
                  If .Data(4 + AdressHelper.Elemente).AnzahlDrucke < 1 Then
                     Cancel = True
                     Msg = "Sie müssen die Anzahl der Ausdrucke angeben"

                     ErrObjNr = .Elemente
                     Exit Sub
                  End If

               End If

         End Select
      End With

      Cancel = (ErrObjNr > 0)

   End Sub

   Private Sub Assi_AssLoadPage(ByVal Page As Integer, ByRef Titel As String, ByRef Hilfe As String) Handles Assi.AssLoadPage

      With Assi
         Select Case Page
            Case eAssCtrls.pgVorablieferung
               Titel = "Daten für die Vorablieferung"
               Hilfe = "Geben Sie die notwendigen Daten ein"

               ' The total count must match the highest index used below, or the printer element
               ' would fall outside the page.
               .Elemente = 4 + AdressHelper.Elemente
               With .Data(1)
                  .Hilfe = "Sie können den angezeigten Betrag manuell verändern!"
                  .TypeOfControl = assControlType.eEditField
                  .Caption = "Betrag"
                  .Typ = eEditfieldTypen.typWERT
                  .MaxLength = 9
                  .Decimals = 2
                  ' With no positive amount the field starts empty rather than showing 0,00.
                  If mGebuehrenanteil > 0 Then
                     .Result = WSStr(mGebuehrenanteil, 2, False, False)
                  Else
                     .Result = Nothing
                  End If
               End With

               With .Data(2 + AdressHelper.Elemente)
                  .TypeOfControl = assControlType.eEditField
                  .Caption = "&Vermerk"
                  .Typ = eEditfieldTypen.typALLES
                  .MaxLength = 27
                  .Result = mVermerk
               End With

               With .Data(3 + AdressHelper.Elemente)
                  .TypeOfControl = assControlType.eChkBox
                  .Caption = "Ersatzbeleg drucken"
                  .UseLeft = Assi.EditTitleWidth
                  ' The checkbox works with "1" and "0"; AssSaveResults reads it back with Val.
                  .Result = If(mErsatzBeleg, "1", "0")
               End With

               With .CreateWSPrinter(4 + AdressHelper.Elemente,
                                     mDevName,
                                     mSchacht,
                                     mAnzahlDrucke,
                                     False,
                                     False,
                                     False,
                                     False,
                                     Nothing,
                                     Nothing,
                                     -1)
                  .UseWidth = -1
               End With
         End Select
      End With

   End Sub

   ''' <summary>
   ''' Books the transfer first. Slots 0 and 9 stay Nothing, and the amount and remark go into slots
   ''' 10 and 11. Then slot 0 gets the six-digit date and slot 1 the amount, and the array is added
   ''' to the advance-delivery list, so that entry differs only in those two slots.
   ''' </summary>
   Private Sub Assi_AssReady() Handles Assi.AssReady

      Dim arrNeueÜberweisung(11) As String

      Dim DruckAuftrag As Druck = Nothing

      mAdresse = AdressHelper.Adresse

      arrNeueÜberweisung(0) = Nothing
      arrNeueÜberweisung(1) = mAdresse.Name1
      arrNeueÜberweisung(2) = mAdresse.Name2
      arrNeueÜberweisung(3) = mAdresse.Strasse
      arrNeueÜberweisung(4) = mAdresse.PLZOrt
      arrNeueÜberweisung(5) = mAdresse.Az
      arrNeueÜberweisung(6) = mAdresse.IBAN
      arrNeueÜberweisung(7) = mAdresse.Bank
      arrNeueÜberweisung(8) = mAdresse.BIC
      arrNeueÜberweisung(9) = Nothing

      ' The amount is stored as text with two decimals, as AssSaveResults left it after any user
      ' change.
      arrNeueÜberweisung(10) = WSStr(mGebuehrenanteil, 2, False, False)
      arrNeueÜberweisung(11) = mVermerk

      Allgemein.Ueberweisungen.Add(arrNeueÜberweisung, True)

      arrNeueÜberweisung(0) = DateTo6(GVDatum)
      arrNeueÜberweisung(1) = arrNeueÜberweisung(10)
      Allgemein.KB2.Vorablieferungen.Add(arrNeueÜberweisung, True)

      ' The printer choice is saved only when a voucher is printed, so the next InitAssi offers
      ' the same printer, tray and count.
      If mErsatzBeleg Then
         ' Drucker, Schacht und Anzahl-Drucke in die Registry übertragen
         RegSchreiben(clsRtm.HKeys.HKey_LOCAL_MACHINE, REGKEYUEBERWEISUNG, "Drucker", mDevName)
         RegSchreiben(clsRtm.HKeys.HKey_LOCAL_MACHINE, REGKEYUEBERWEISUNG, "Schacht", CStr(mSchacht))
         RegSchreiben(clsRtm.HKeys.HKey_LOCAL_MACHINE, REGKEYUEBERWEISUNG, "AnzahlDrucke", mAnzahlDrucke)
         ' InitAssi does not read the "Ersatzbeleg" value back; the voucher default comes from the
         ' options in Rechne.
         RegSchreiben(clsRtm.HKeys.HKey_LOCAL_MACHINE, REGKEYUEBERWEISUNG, "Ersatzbeleg", mErsatzBeleg)

         DruckAuftrag = New Druck(Assi,
                           "Ersatzbeleg",
                           mAnzahlDrucke,
                           WSStart.IstIde,
                           mDevName,
                           mSchacht
                           )
         With DruckAuftrag
            ' Ueberweisungen.Count is taken after the Add above, so it already counts the new
            ' transfer.
            Allgemein.DruckeUeberweisung(DruckAuftrag,
                                         mAdresse,
                                         eSperren.Undefined,
                                         Nothing,
                                         30,
                                         20,
                                         mGebuehrenanteil,
                                         0,
                                         Allgemein.Ueberweisungen.Count,
                                         mVermerk,
                                         Nothing,
                                         False,
                                         False,
                                         Nothing
                                         )

            ' Adds the user's name and title in bold at position 20/20.
            .mm(20, 20, Allgemein.Anwender.Name & ", " & Allgemein.Anwender.Dienstbezeichnung,
               12, Druck.eWSDruckKonstantenVB6.wsFett
               )
            .Print(WSStart.IstIde, -1)
         End With
         ' The print job is released right after printing.
         DruckAuftrag.Dispose()
         DruckAuftrag = Nothing
      End If

   End Sub

   ''' <summary>
   ''' Copies the page back into the fields that AssReady uses; an amount edited by the user
   ''' replaces the one Rechne calculated.
   ''' </summary>
   Private Sub Assi_AssSaveResults(ByVal Page As Integer) Handles Assi.AssSaveResults

      With Assi
         Select Case Page
            Case eAssCtrls.pgVorablieferung
               mGebuehrenanteil = WSVal(.Data(1).Result)
               mVermerk = .Data(2 + AdressHelper.Elemente).Result
               mErsatzBeleg = (Val(.Data(3 + AdressHelper.Elemente).Result) <> 0)
               mDevName = .Data(4 + AdressHelper.Elemente).Druckername
               mSchacht = IntVal(.Data(4 + AdressHelper.Elemente).Schacht)
               mAnzahlDrucke = .Data(4 + AdressHelper.Elemente).AnzahlDrucke

         End Select
      End With

   End Sub

   ''' <summary>
   ''' The wizard takes its symbol and 16-pixel icon from the icon named in GoParams.
   ''' </summary>
   Private Sub Assi_AssInitialize() Handles Assi.AssInitialize

      With Assi
         .Symbol = GoParams.Icon
         .Icon = wsIcons.GetIcon(GoParams.Icon, wsIcons.eIconSizes.X16)
      End With

   End Sub

   ''' <summary>
   ''' Disposing the wizard disposes this class too, whose DisposeWS handler then releases the
   ''' wizard reference.
   ''' </summary>
   Private Sub Assi_DisposeWS(sender As Object, ByRef Cancel As Boolean) Handles Assi.DisposeWS
      Me.Dispose()
   End Sub

End Class
