' Runs a three-step wizard that collects how an EGVP usage contract is to be sent, the user's
' e-mail address, bank details, start quarter and printer, then prints the contract form. Go sets
' defaults from the user profile, the registry and the date, and builds the wizard through
' InitAssi. The wizard then calls back into the Assi_* handlers: AssLoadPage builds each page from
' the module fields, AssValidate checks page 2, and AssSaveResults writes the entries back into
' those same fields. FuelleVars and PrintContract turn the fields into named form variables and
' print them, either as a preview or, from AssReady, as the final run. The final run then either
' signs and mails a PDF, or prints the contract plus, for unsigned e-mail, an instruction sheet.
Imports Workshop.GVDaten
Imports Workshop.GVDaten.Akte
Imports Workshop.GVDaten.Allgemein
Imports Workshop.GVDaten.BGAkte
Imports Workshop.GVDaten.FBAkte
Imports Workshop.GVDaten.Gemeinsam
Imports Workshop.GVDaten.Nachrichten
Imports Workshop.GVDaten.StMtgSV
Imports Workshop.WSRtmNet
Imports Workshop.WSRtmNet.clsCommon
Imports Workshop.WSRtmNet.clsRtm
Imports Workshop.WSRtmNet.Declarations
Imports Workshop.WSRtmNet.Druck
Imports Workshop.WSRtmNet.WSVersion
Imports Workshop.WSRtmNet.WSStart

Public Class clsPrintEGVPVertrag
   Inherits WSRtmNet.WSClass
   ''' <summary>
   ''' Used both as the wizard caption and as the name of the registry subkey under PROG_ID that
   ''' holds the printer settings.
   ''' </summary>
   Private Const FRMCAPTION As String = "EGVP-Vertrag"
   ''' <summary>
   ''' Form ID handed to Allgemein.DruckeSeiten to select the pages that are printed.
   ''' </summary>
   Private Const PrtID As Integer = 408
   Private ReadOnly REGKEY As String = PROG_ID & "\" & FRMCAPTION
   ''' <summary>
   ''' Printer name and tray are loaded from the registry in Go and written back in AssReady, so the
   ''' last choice is offered again next time.
   ''' </summary>
   Private mDevName As String
   Private mSchacht As Integer
   Private mDuplex As Boolean
   Private mAnzahlDrucke As Integer
   ''' <summary>
   ''' Month taken from GVDatum; Go derives the default start quarter from it.
   ''' </summary>
   Private mAbMonat As Integer
   Private ReadOnly mBisMonat As Integer
   Private mJahr As String
   Private mIBAN As String
   Private mBIC As String
   Private mInstitut As String
   Private mBarCode As String
   ''' <summary>
   ''' Start quarter, 1 to 4. It first holds the earliest quarter offered, and is then overwritten
   ''' by the quarter picked on page 2.
   ''' </summary>
   Private mQuartal As Integer
   Private mVersand As eVersand
   Private mNettoPreis As String
   Private ReadOnly mSignieren As Boolean
   Private mBundesLand As String
   Private ReadOnly mCheckland As Boolean
   Private ReadOnly mCheckEMail As Boolean
   Private mEmpfaengerEMail As String
   Private mAnwenderEMail As String
   ''' <summary>
   ''' Kept between calls so a preview's Druck object can be disposed when the next print starts.
   ''' </summary>
   Private mDrucker As Druck

   ''' <summary>
   ''' Page numbers, the preview command ID and control slot indexes share this enum, so several
   ''' members have the same value. On page 3 the pg* members are used as the slot indexes 1 to 3.
   ''' </summary>
   Private Enum eAssCtrls
      pgEinstellungen = 1
      pgAngaben = 2
      pgFertigStellen = 3
      btnVorschau = 99
      ctInfo = 1
      ctVersand = 2
      ctBundesland = 3
      ctAnwenderEMail = 4
      ctIBAN = 5
      ctBIC = 6
      ctInstitut = 7
      ctNettopreis = 8
      ctQuartal = 9
      ctHinweis = 10
      ctZusammenfassung = 2
      ctDrucker = 3
   End Enum

   ''' <summary>
   ''' Values start at 1 and follow the order of the options on page 1, so the option index returned
   ''' by the wizard converts straight to this enum.
   ''' </summary>
   Private Enum eVersand
      vEMailMitSignatur = 1
      vEMailOhneSignatur
      vPost
   End Enum

   Public Overrides Function Go(GoParams As WSRtmNet.GoParams) As DialogResult
      MyBase.Go(GoParams)
      mEmpfaengerEMail = "buchhaltung@musterfirma.example"
      mAnwenderEMail = Allgemein.Anwender.eMail
      ' One copy when IstIde is true, otherwise two.
      mAnzahlDrucke = If(IstIde, 1, 2)
      mDuplex = False
      mVersand = eVersand.vEMailMitSignatur
      mBundesLand = WSRtmNet.clsPlzOrt.BundeslandName(Allgemein.Schalter.Bundesland)
      mDevName = RegLesen(HKeys.HKEY_CURRENT_USER, REGKEY, "Drucker")
      mSchacht = IntVal(RegLesen(HKeys.HKEY_CURRENT_USER, REGKEY, "Schacht"))
      ' GVDatum is read as dd.mm.yyyy: characters 4 and 5 give the month, the last four give the
      ' year.
      mAbMonat = IntVal(Mid(GVDatum, 4, 2))
      mJahr = Right(GVDatum, 4)
      mIBAN = Allgemein.Anwender.IBAN(1)
      mBIC = Allgemein.Anwender.BIC(1)
      mInstitut = Allgemein.Anwender.Bank(1)
      ' Before a fixed cutoff date the start quarter is always 3. After it, the quarter is the
      ' month divided by 3, rounded up. Example: month 5 gives 5 \ 3 = 1, and the remainder 2 adds
      ' one, so quarter 2. Month 6 gives 2 with no remainder, so also quarter 2.
      If JulianDay(Allgemein.GVDatum) < JulianDay("01.07.2022") Then
         mQuartal = 3
      Else
         mQuartal = mAbMonat \ 3
         If mAbMonat Mod 3 > 0 Then mQuartal += 1
      End If
      ' Falls back to the default printer when no printer name was stored in the registry.
      If Len(mDevName) = 0 Then mDevName = GetDefaultPrinter(mSchacht)
      ' Price text comes from the "EGVP" setting group, with a fallback string when the setting is
      ' missing.
      mNettoPreis = Allgemein.CurrentSetting("EGVP", "NettoPreis", "25,17")
      InitAssi()
      Return DialogResult.OK
   End Function

   Private WithEvents Assi As frmWSAssistent

   Private Sub InitAssi()
      Assi = New frmWSAssistent
      With Assi
         .MinimumSize = New Size(1260, 750)
         .RegistryName = "assEGVP-Vertrag"
         .FormCaption = FRMCAPTION
         .Owner = Me
         .Symbol = GoParams.Icon
         ' The three step names below correspond to the pg* values used in the event handlers.
         .AnzahlSchritte = 3
         .Schritt(1) = "Einstellungen"
         .Schritt(2) = "Weitere Angaben"
         .Schritt(3) = "Fertigstellen"
         ' ID 99 matches eAssCtrls.btnVorschau, which AssLoadPage enables and CommandClick
         ' handles.
         .AddCommand(99, StandardText(StringIDs.Preview), "Zeigt eine Vorschau an", True, False, Nothing, Nothing, 0, False)
         .Go(GoParams)
      End With
   End Sub

   Private Sub Assi_AssLoadPage(Page As Integer, ByRef Titel As String, ByRef Hilfe As String) Handles Assi.AssLoadPage
      Dim A As String
      Dim I As Integer

      With Assi
         ' The preview button is only usable on the summary page, once all entries are known.
         .ButtonEnabled(eAssCtrls.btnVorschau) = (Page = 3)
         .MainTitle = "Musterfirma" & vbNewLine & "Vertragsassistent"
         Select Case Page
            Case eAssCtrls.pgEinstellungen
               Titel = "Dieser Assistent hilft Ihnen beim Erzeugen des Nutzungs-"
               Hilfe = "vertrags zur Governikus-Software."
               .Elemente = 2
               With .Data(eAssCtrls.ctInfo)
                  .TypeOfControl = assControlType.eUserDefined
                  .IconID = wsIcons.eIcons.INFORMATION
                  .Caption = "Wenn der Vertrag qualifiziert signiert und per E-Mail an uns versendet" & vbNewLine &
                     "wird, ist KEINE Unterschrift notwendig." & vbNewLine & vbNewLine &
                     "Wenn der Vertrag NICHT qualifiziert signiert wird ist, eine handschriftliche" & vbNewLine &
                     "Unterzeichnung notwendig. Sie können den ausgedruckten Vertrag unterzeichnen" & vbNewLine &
                     "und dann entweder per Post an Musterfirma senden, oder den unterzeichneten" & vbNewLine &
                     "Vertrag einscannen und per E-Mail an Musterfirma senden." & vbNewLine & vbNewLine &
                     "Weitere Informationen auf der nächsten Seite."
               End With
               ' The current mVersand preselects the option, so going back to page 1 keeps the
               ' earlier choice.
               .CreateOptions(eAssCtrls.ctVersand, "Wie soll der Vertrag an Musterfirma versendet werden?",
                            "&1. per E-Mail mit qualifizierter Signatur (keine Unterschrift notwendig)|" &
                              "&2. per E-Mail ohne Signatur (Unterschrift notwendig)|" &
                              "&3. per Post (Unterschrift notwendig)", 1, mVersand, vbNewLine)
            Case eAssCtrls.pgAngaben
               Titel = "Vertragsnehmer: " & Allgemein.Anwender.Name
               Hilfe = "Sie sind tätig im Bundesland " & mBundesLand
               ' Ten slots are reserved. The ctBundesland slot is set to eNothing below, so it
               ' stays empty while the slot numbering stays fixed.
               .Elemente = 10
               A = "Der Nutzungsvertrag wird %1"
               ' The info text depends on the delivery method chosen on page 1, which
               ' AssSaveResults has already stored in mVersand.
               Select Case mVersand
                  Case eVersand.vEMailMitSignatur
                     InsertMsg(A, 1, "qualifiziert signiert per E-Mail an Musterfirma versendet.")
                  Case eVersand.vEMailOhneSignatur
                     InsertMsg(A, 1, "gedruckt, unterschrieben, eingescannt und per" & vbNewLine &
                               "E-Mail an Musterfirma versendet (siehe ebenfalls gedrucktes Merkblatt).")
                  Case eVersand.vPost
                     InsertMsg(A, 1, "gedruckt, unterschrieben und per Post an" & vbNewLine &
                               "Musterfirma versendet.")
               End Select

               With .Data(eAssCtrls.ctInfo)
                  .TypeOfControl = assControlType.eUserDefined
                  .IconID = wsIcons.eIcons.INFORMATION
                  .Caption = A
               End With
               With .Data(eAssCtrls.ctBundesland)
                  .TypeOfControl = assControlType.eNothing
               End With
               .CreateEditfield(eAssCtrls.ctAnwenderEMail, "&E-Mail:", mAnwenderEMail, "Ist das Ihre E-Mail-Adresse?", Nothing, -1, -1)
               ' Placeholders %1 to %4 precede each quarter label and %5 to %8 follow it. Quarters
               ' before mQuartal get "#" and the rest get nothing; every label gets the year.
               ' Example with mQuartal = 3: quarters 1 and 2 carry "#", quarters 3 and 4 do not.
               A = "%1&1. Quartal@%5|%2&2. Quartal@%6|%3&3. Quartal@%7|%4&4. Quartal@%8"
               For I = 1 To mQuartal - 1
                  InsertMsg(A, I, "#")
               Next
               For I = mQuartal To 4
                  InsertMsg(A, I, Nothing)
               Next
               For I = 5 To 8
                  InsertMsg(A, I, mJahr)
               Next
               With .Data(eAssCtrls.ctNettopreis)
                  .TypeOfControl = assControlType.eUserDefined
                  .Hilfe = vbNewLine
                  .IconID = wsIcons.eIcons.INFORMATION
                  .Caption = "Die monatliche Nutzungsgebühr beträgt " & mNettoPreis & " " & CurrName & " zzgl. der gesetzl. Mehrwertsteuer."
               End With
               ' The fourth argument is the number of options, and mQuartal preselects the
               ' earliest quarter offered.
               .CreateOptions(eAssCtrls.ctQuartal, "Vertragsbeginn ab", A, 4, mQuartal, vbNewLine & "Wählen Sie hier den Vertragsbeginn")
               ' The 22 here matches the IBAN length checked in AssValidate.
               .CreateEditfield(eAssCtrls.ctIBAN, "&IBAN", mIBAN, "Geben Sie eine gültige IBAN an", Nothing, 22, -1)
               .CreateEditfield(eAssCtrls.ctBIC, "&BIC", mBIC, "Geben Sie eine gültige BIC an", Nothing, 11, -1)
               .CreateEditfield(eAssCtrls.ctInstitut, "I&nstitut", mInstitut, "Name des Geldinstituts", Nothing, -1, -1)
               With .Data(eAssCtrls.ctHinweis)
                  .TypeOfControl = assControlType.eUserDefined
                  .IconID = wsIcons.eIcons.INFORMATION
                  .Caption = "Wenn der Vertrag erst in einem späteren als dem aktuellen Quartal beginnen soll," & vbNewLine &
                             "wird die gesicherte Kommunikation per Governikus-Software bis zu dem gewählten" & vbNewLine &
                             "Quartal NICHT funktionieren."
               End With
            Case eAssCtrls.pgFertigStellen
               Titel = "Zusammenfassung"
               .Elemente = 3
               A = "Klicken Sie auf den Button """ & StandardText(StringIDs.Preview) & """ um eine Vorschau des" & vbNewLine &
                   "erzeugten Nutzungsvertrages zu sehen."
               A &= vbNewLine & "Wenn alles korrekt ist klicken Sie bitte den Button ""Fertigstellen"" um den" & vbNewLine &
                   "Assistenten abzuschließen."
               If mVersand = eVersand.vEMailOhneSignatur Then
                  A &= vbNewLine & vbNewLine & "Hinweise zum Versandt des Vertrages per E-Mail an Musterfirma entnehmen" & vbNewLine &
                  "sie bitte dem ebenfalls ausgedruckten Merkblatt."
               End If
               ' Slot 1 of page 3 holds the instructions. Here pgEinstellungen only serves as the
               ' index 1.
               With .Data(eAssCtrls.pgEinstellungen)
                  .IconID = wsIcons.eIcons.INFORMATION
                  .TypeOfControl = assControlType.eUserDefined
                  .Caption = A
               End With
               A = "Vertragsnehmer: " & Allgemein.Anwender.Name & vbNewLine &
                   "Vertragsbeginn: " & mQuartal & ". Quartal " & mJahr
               A &= vbNewLine & "Bundesland: " & mBundesLand & vbNewLine & "E-Mail-Adresse: " & mAnwenderEMail
               ' Slot 2 (pgAngaben's value) shows a summary built from the fields saved on earlier
               ' pages.
               With .Data(eAssCtrls.pgAngaben)
                  .TypeOfControl = assControlType.eUserDefined
                  .Caption = A
               End With
               ' A signed e-mail needs no paper copy, so slot 3 is left empty. Otherwise slot 3
               ' becomes the printer picker, seeded with the stored device, tray, copy count and
               ' duplex setting.
               If mVersand = eVersand.vEMailMitSignatur Then
                  With .Data(eAssCtrls.pgFertigStellen)
                     .TypeOfControl = assControlType.eNothing
                  End With
               Else
                  .CreateWSPrinter(eAssCtrls.pgFertigStellen, mDevName, mSchacht, mAnzahlDrucke, True, mDuplex,
                                   False, False, vbNullString, vbNewLine & "Wählen Sie einen Drucker aus", -1)
               End If
         End Select
      End With
   End Sub

   Private Sub Assi_AssSaveResults(Page As Integer) Handles Assi.AssSaveResults
      With Assi
         Select Case Page
            Case eAssCtrls.pgEinstellungen
               ' The option index is cast directly to eVersand, which relies on the 1-based enum
               ' order.
               mVersand = CInt(.Data(eAssCtrls.ctVersand).Result)
            Case eAssCtrls.pgAngaben
               mAnwenderEMail = .Data(eAssCtrls.ctAnwenderEMail).Result
               mIBAN = .Data(eAssCtrls.ctIBAN).Result
               mBIC = .Data(eAssCtrls.ctBIC).Result
               mInstitut = .Data(eAssCtrls.ctInstitut).Result
               ' Overwrites the default quarter. From here on, FuelleVars and the page 3 summary
               ' use the chosen quarter.
               mQuartal = IntVal(.Data(eAssCtrls.ctQuartal).Result)
            Case eAssCtrls.pgFertigStellen
               ' Printer data is only read when AssLoadPage actually created the printer control.
               ' In signature mode slot 3 is empty and the stored values are kept.
               If mVersand <> eVersand.vEMailMitSignatur Then
                  mDevName = .Data(eAssCtrls.pgFertigStellen).Druckername
                  mSchacht = .Data(eAssCtrls.pgFertigStellen).Schacht
                  mAnzahlDrucke = .Data(eAssCtrls.pgFertigStellen).AnzahlDrucke
                  mDuplex = .Data(eAssCtrls.pgFertigStellen).Duplex
               End If
         End Select
      End With
   End Sub

   ''' <summary>
   ''' Only page 2 is checked. The first failing rule sets Msg, Cancel and the slot to focus, and
   ''' the later rules are skipped.
   ''' </summary>
   Private Sub Assi_AssValidate(Page As Integer, ByRef Cancel As Boolean, ByRef Msg As String, ByRef ErrObjNr As Integer) Handles Assi.AssValidate
      With Assi
         Select Case Page
            Case eAssCtrls.pgAngaben
               If Len(.Data(eAssCtrls.ctAnwenderEMail).Result) = 0 Then
                  Msg = "Sie müssen eine E-Mail-Adresse angeben"
                  Cancel = True
                  ErrObjNr = eAssCtrls.ctAnwenderEMail
               ElseIf Not CheckEmailAdress(.Data(eAssCtrls.ctAnwenderEMail).Result) Then
                  Msg = "Dies scheint keine gültige E-Mail-Adresse zu sein"
                  Cancel = True
                  ErrObjNr = eAssCtrls.ctAnwenderEMail
               ElseIf Len(.Data(eAssCtrls.ctIBAN).Result) > 0 AndAlso Len(.Data(eAssCtrls.ctIBAN).Result) < 22 Then
                  Msg = "Sie müssen eine gültige IBAN angeben"
                  Cancel = True
                  ErrObjNr = eAssCtrls.ctIBAN
               ElseIf IntVal(.Data(eAssCtrls.ctQuartal).Result) > mQuartal Then
                  Cancel = WSMsgBox("Sind Sie sicher, dass der Vertrag erst im " & .Data(eAssCtrls.ctQuartal).Result & ". Quartal beginnen soll", "Frage",
                                    WSMsgBoxButtons.YesNo, TDStandardIcon.Question, MessageBoxDefaultButton.Button2, Nothing) = TaskDialogResult.No
                  If Cancel Then Msg = "Wählen Sie ein Quartal aus"
               End If
         End Select
      End With
   End Sub

   Private Sub Assi_CommandClick(sender As Object, e As WSCommandClickEventArgs) Handles Assi.CommandClick
      If e.ID = eAssCtrls.btnVorschau Then
         ' Temporary results are created before PrintContract(True) builds its form variables from
         ' the module fields.
         Assi.CreateTempResults()
         PrintContract(True)
      End If
   End Sub

   Private Sub FuelleVars()
      ' First month of the quarter. Example: quarter 3 gives 3 * 3 - 2 = 7.
      Dim N As Integer = mQuartal * 3 - 2
      mBarCode = "*" & AW(2) & "%1*"
      ' 100 + N keeps a leading zero: month 7 becomes "107", and its last two characters give
      ' "07". %1 thus becomes the four-digit year followed by "07".
      InsertMsg(mBarCode, 1, mJahr & Right(CStr(100 + N), 2))
      ' A new Collection on each call avoids duplicate-key errors from Collection.Add when the
      ' preview is run several times.
      CVars = New Collection
      With CVars
         .Add(mJahr, "ABJAHR")
         .Add(clsCommon.MonthName(IntVal(N), False), "ABMONAT")
         .Add(mBundesLand, "BUNDESLAND")
         .Add(Allgemein.Anwender.PLZOrt(), "ORT")
         .Add(Allgemein.GVDatum, "DATUM")
         .Add(mBarCode, "BARCODE")
         .Add(PrintFriendlyIBAN(mIBAN), "IBAN")
         .Add(mAnwenderEMail, "EMAIL")
         .Add(mBIC, "BIC")
         .Add(mInstitut, "INSTITUT")
         ' The IBAN from its third character, without the two-letter country code, wrapped in
         ' asterisks.
         .Add("*" & Mid(mIBAN, 3) & "*", "BARCODEIBAN")
         .Add(mNettoPreis, "NETTOPREIS")
      End With
   End Sub

   Private Sub PrintContract(Preview As Boolean)
      FuelleVars()
      If Len(mDevName) = 0 Then mDevName = GetDefaultPrinter(mSchacht)
      ' A previous Druck object is disposed first, because the preview branch leaves mDrucker
      ' alive.
      If mDrucker IsNot Nothing Then mDrucker.Dispose()
      mDrucker = New Druck(Assi, FRMCAPTION, mAnzahlDrucke, Preview, mDevName, mSchacht, eWSDruckKonstantenVB6.wsDUPLEX)
      Dim Datei As String = MakePath(App.Path, "Grafiken", "WSLogo.jpg")
      ' The logo is only drawn when the file exists; without it the pages print with no graphic.
      If Exist(Datei) Then mDrucker.PlayGrafik(Datei, 0, 0, 297, 210, 300, 0)
      ' The duplex argument passed here comes from the user's choice, while the Druck object
      ' itself was created with wsDUPLEX.
      Allgemein.DruckeSeiten(PrtID, Preview, mDrucker, "", Nothing, False, 0, Nothing,
                        CInt(If(mDuplex, eWSDruckKonstantenVB6.wsDUPLEX, eWSDruckKonstantenVB6.wsNormal)),
                        False, False, Nothing, 1, False, mSchacht, Nothing, App_DataDir, Nothing, eCopyTypes.NoCopy, -1,
                        False, False, Nothing, Nothing)
      If Preview Then
         mDrucker.Print(True, -1)
      Else
         ' With a signature, the document goes to a PDF in App_DataDir instead of a printer, and
         ' that file is then signed.
         If mVersand = eVersand.vEMailMitSignatur Then
            mDrucker.PrintToPDF(App_DataDir, True)

            Dim N As String
            Dim D As String = mDrucker.DocFile, Signiert As String = Nothing
            ' The mail is only sent when SignThis returns 0 and the resulting file exists.
            ' Otherwise the PDF is left unsent with no message.
            If Allgemein.SignThis(D, Nothing, False, Signiert) = 0 Then
               ' When the signer hands back a signed file, D becomes its path.
               If Len(Signiert) > 0 Then D = Signiert
               If Exist(D) Then
                  N = "Sehr geehrtes Musterfirma-Team," & vbNewLine & vbNewLine &
                      "hiermit sende ich Ihnen den von mir signierten Vertrag zur Nutzung der Governikus-Software zu." & vbNewLine & vbNewLine &
                      Allgemein.Anreden.StandardGruss() & vbNewLine & Allgemein.Anwender.Name()
                  SendMail(mEmpfaengerEMail, N, "Musterfirma GmbH", FRMCAPTION, D)
               End If
            End If
            mDrucker.Dispose()
            mDrucker = Nothing
         Else
            ' The contract is printed on paper for a handwritten signature, both for post and for
            ' unsigned e-mail.
            With mDrucker
               .DocPath = App_DataDir
               .Print(-1)
            End With
            mDrucker.Dispose()
            mDrucker = Nothing

            If mVersand = eVersand.vEMailOhneSignatur Then
               ' Unsigned e-mail also needs a one-copy instruction sheet. It is printed with a
               ' fresh Druck object on the same printer and tray.
               mDrucker = New Druck(Assi, FRMCAPTION, 1, False, mDevName, mSchacht, eWSDruckKonstantenVB6.wsDUPLEX)
               With mDrucker
                  .mm(30, 20, "Hinweise zur weiteren Vorgehensweise", 16, eWSDruckKonstantenVB6.wsZentriert)
                  .mm(40, 23, "1.", 10, eWSDruckKonstantenVB6.wsNormal)
                  .mm(40, 25, "Der Vertrag zur Nutzung der Governikus-Software wurde soeben ausgedruckt.", 10, eWSDruckKonstantenVB6.wsNormal)
                  .mm(45, 23, "2.", 10, eWSDruckKonstantenVB6.wsNormal)
                  .mm(45, 25, "Unterzeichnen Sie den gedruckten Vertrag auf der Seite 8 im Feld ""Unterschrift des Lizenznehmers"".", 10, eWSDruckKonstantenVB6.wsNormal)
                  .mm(50, 30, "2a.", 10, eWSDruckKonstantenVB6.wsNormal)
                  .mm(50, 32, "Sollten Sie bisher noch nicht am Lastschriftverfahren teilgenommen haben, unterzeichnen Sie bitte auch")
                  .mm(55, 32, "das SEPA-Lastschriftmandat auf der Seite 9.", 10, eWSDruckKonstantenVB6.wsNormal)
                  .mm(60, 30, "2b.", 10, eWSDruckKonstantenVB6.wsNormal)
                  .mm(60, 32, "Stellen Sie in diesem Fall sicher, dass die korrekte Bankverbindung verwendet wird.", 10, eWSDruckKonstantenVB6.wsNormal)
                  .mm(65, 23, "3.", 10, eWSDruckKonstantenVB6.wsNormal)
                  .mm(65, 25, "Scannen Sie den unterzeichneten Vertrag ein und speichern Sie ihn als PDF-Datei an einem beliebigen Ort.", 10, eWSDruckKonstantenVB6.wsNormal)
                  .mm(70, 23, "4.", 10, eWSDruckKonstantenVB6.wsNormal)
                  .mm(70, 25, "Senden Sie diese gespeicherte PDF-Datei bitte per E-Mail an folgende E-Mail-Adresse:", 10, eWSDruckKonstantenVB6.wsNormal)
                  .mm(80, 105, "buchhaltung@musterfirma.example", 10, eWSDruckKonstantenVB6.wsLinksbuendig Or eWSDruckKonstantenVB6.wsUnterstrichen)
                  .mm(100, 20, "Mit freundlichen Grüßen, Ihr Musterfirma-Team", 10, eWSDruckKonstantenVB6.wsNormal)
                  .Print(-1)
               End With
            End If
         End If
      End If
   End Sub

   Private Sub Assi_AssReady() Handles Assi.AssReady
      ' Printer and tray are saved before printing, including values that only came from the
      ' default-printer fallback.
      RegSchreiben(HKeys.HKEY_CURRENT_USER, REGKEY, "Drucker", mDevName)
      RegSchreiben(HKeys.HKEY_CURRENT_USER, REGKEY, "Schacht", mSchacht)
      PrintContract(False)
      ' Written after the final print has run.
      RegSchreiben(HKeys.HKEY_CURRENT_USER, Nothing, "Vibilia", "- 1")
   End Sub
End Class
