' Prints substitute vouchers for the rows of a transfer or direct-debit list, prepares the shared
' settings the payment wizards read, and deletes rows from the payment grid. InitAssiVars first
' resets the shared fields through ClearVars, then fills printer, tray, duplex, drive and account
' settings for the current list type from registry values and options. ShowAssi and ShowULAssi
' call it before they start a wizard. DruckeErsatzBeleg later reads those fields and the Daten
' array. For each row it places the voucher fields with DruckeUeberwLS, fills Allgemein.CVars with
' per-row values, and then overlays the stored form through PrintErsatzBeleg. mDrucker outlives a
' call only when it is a preview, and Allgemein.CVars is rebuilt per row and set to Nothing at the
' end.
Imports System.IO
Imports Workshop.WSRtmNet
Imports Workshop.WSRtmNet.Declarations
Imports Workshop.GVDaten

Partial Public Class clsZahlungsverkehr
    Inherits WSClass

    ''' <summary>
    ''' Builds one print job holding a voucher for every row of Daten, with one or three vouchers
    ''' per page, and does nothing but cleanup when ErsatzBelegDrucken is off.
    ''' </summary>
    Private Sub DruckeErsatzBeleg(OwnerObject As IWin32Window)
        Dim i As Integer, Zeilensprung As Double
        Dim Zeilen As Integer
        Dim j As Integer
        Dim AuftragsName As String, Infoblock As String
        Dim Exemplare As Integer

        ' With vouchers disabled, the method still resets the cursor and CVars, and it keeps a
        ' previewing printer in mDrucker while releasing any other.
        If Not ErsatzBelegDrucken Then
            WSStart.ChangeMouse(False)
            Allgemein.CVars = Nothing
            If mDrucker Is Nothing Then Exit Sub
            If Not mDrucker.Preview Then mDrucker = Nothing
            Exit Sub
        End If
        Exemplare = 1
        ' Exemplare is the number of vouchers per page, taken from DreiExemplare as set by
        ' InitAssiVars.
        If DreiExemplare Then Exemplare = 3
        WSStart.ChangeMouse(True)
        If mDrucker IsNot Nothing Then
            ' A previous printer that is not previewing is disposed before the field is replaced,
            ' while a previewing one is only released from the field.
            If Not mDrucker.Preview Then mDrucker.Dispose()
        End If
        mDrucker = Nothing
        If mListenTyp = eZahlVerkTyp.zLastSchrift Then
            AuftragsName = "Lastschrift"
        Else
            AuftragsName = "Überweisungs"
        End If
        ' The job title joins the list kind, "ersatzbelege vom " and the GV date as converted by
        ' DateTo6, and the printer name and tray come from InitAssiVars.
        mDrucker = New Druck(OwnerObject, AuftragsName & "ersatzbelege vom " & clsCommon.DateTo6(Allgemein.GVDatum), 1, WSStart.IstIde, Druckername, Schacht)
        If mDrucker IsNot Nothing Then
            With mDrucker
                ' This value reaches PrintErsatzBeleg as its Spalte argument for every voucher.
                Zeilensprung = 17

                Dim hVersatzInDrPos As Integer
                Dim hKtoDrucken As String
                Dim hIBANDrucken As String
                Dim hBICDrucken As String
                Dim hInstitutDrucken As String
                Dim hBetragDrucken As String
                Dim hInfoBlock As String
                Dim hVerwendung1 As String

                Zeilen = 0
                ' Daten holds one row per voucher in its first dimension, and its column layout
                ' differs between transfers and direct debits.
                For i = 0 To UBound(Daten, 1)
                    ' A fresh collection per row keeps keys from the previous row out, because
                    ' Collection.Add raises an error on a key that already exists.
                    Allgemein.CVars = New Collection
                    If mListenTyp = eZahlVerkTyp.zUeberweisung Then
                        Allgemein.CVars.Add("1", "LASTSCHRIFT") ' um bei der Gebühr das Minus beim Druck wegzumachen
                        Allgemein.CVars.Add("2", "DTAZV") ' um bei der Gebühr das Minus bei der Anzeige wegzumachen
                    End If
                    ' A page break comes each time the row index reaches a multiple of Exemplare.
                    ' With three per page, rows 0 to 2 share page one, and row 3 adds a page and
                    ' sets Zeilen back to 0.
                    If i > 0 AndAlso i Mod Exemplare = 0 Then
                        Zeilen = 0
                        .AddPage()
                    End If
                    If mListenTyp = eZahlVerkTyp.zUeberweisung Then
                        ' The offset shifts the IBAN, BIC, institute and DR-number columns by one.
                        ' Transfers read IBAN, institute, BIC and DR number from columns 6, 7, 8
                        ' and 0, and direct debits read them from 7, 8, 9 and 1.
                        hVersatzInDrPos = 0
                        Infoblock = "von Konto " & AuswahlIBAN & " " & AuswahlBankName
                        hKtoDrucken = Daten(i, 1) & " " & Daten(i, 2) & "*" & Daten(i, 4)

                        ' Column 10 is formatted with group separators and two decimals in the
                        ' current culture, so 1234.5 becomes 1,234.50 in an English culture.
                        hBetragDrucken = Format(clsRtm.WSVal(Daten(i, 10)), "#,##0.00")
                        ' The reference ends in the list number and the 1-based row, so row i = 0
                        ' on list 7 gives "L7-1".
                        hInfoBlock = Daten(i, 5) & " " & Daten(i, 0) & " KB " & Daten(i, 9) & " L" & ListeNummer & "-" & i + 1
                        hVerwendung1 = Daten(i, 11)
                    Else
                        hVersatzInDrPos = 1
                        Infoblock = "auf Konto " & AuswahlIBAN & " " & AuswahlBankName & " (" & AuswahlBIC & ")"
                        hKtoDrucken = Daten(i, 2) & " " & Daten(i, 3) & "*" & Daten(i, 5)
                        Dim Gebuehr As Double = 0
                        ' The amount shown is the sum of columns 10 to 16, the same seven columns
                        ' that are stored under named keys further down.
                        For j = 10 To 16
                            Gebuehr += clsRtm.WSVal(Daten(i, j))
                        Next
                        hBetragDrucken = Format(Gebuehr, "#,##0.00")
                        ' One "I" is written per character of column 0, so a four-character value
                        ' there gives "DRIIII".
                        hInfoBlock = "AZ:" & Daten(i, 6) & " DR" & New String("I", Len(Daten(i, 0))) & " " & Daten(i, 1) & "  KB         L" & ListeNummer & "-" & i + 1
                        hVerwendung1 = Daten(i, 17) ' Infofeld

                    End If
                    hIBANDrucken = Daten(i, 6 + hVersatzInDrPos)
                    hBICDrucken = Daten(i, 8 + hVersatzInDrPos)
                    hInstitutDrucken = Daten(i, 7 + hVersatzInDrPos)
                    ' Only a purely numeric account value combined with an 8-character bank value
                    ' is passed to BankenVerzeichnis. The IBAN call runs first, so it still gets
                    ' the original bank value before hBICDrucken is overwritten.
                    If IsNumeric(hIBANDrucken) Then
                        If Len(hBICDrucken) = 8 Then
                            hIBANDrucken = DBs.DBs.BankenVerzeichnis.IBAN(hBICDrucken, hIBANDrucken, True)
                            hBICDrucken = DBs.DBs.BankenVerzeichnis.BIC(hBICDrucken)

                        End If
                    End If

                    ' Each voucher sits 93.5 units below the one before it, after a top margin of
                    ' 12, so the third voucher on a page (Zeilen = 2) starts at 199. The last
                    ' argument moves every field 10 units to the right.
                    DruckeUeberwLS(mDrucker, 12 + Zeilen * 93.5, Infoblock, hKtoDrucken, hIBANDrucken, hBICDrucken, hInstitutDrucken, hBetragDrucken, hInfoBlock, hVerwendung1, 10)

                    With Allgemein.CVars
                        ' Resume Next lets Remove("DRNR") pass on the fresh collection, where the
                        ' key is absent, and also skips any failing Add.
                        On Error Resume Next
                        ' Only direct debits carry the seven fee columns under named keys, while
                        ' transfers carry the two flags added at the top of the loop instead.
                        If mListenTyp = eZahlVerkTyp.zLastSchrift Then
                            For j = 10 To 16
                                Select Case j
                                    Case 10
                                        .Add(Daten(i, j), "GEBUEHR")
                                    Case 11
                                        .Add(Daten(i, j), "KLEINBETRAEGE")
                                    Case 12
                                        .Add(Daten(i, j), "DOKUMENTENPAUSCHALE")
                                    Case 13
                                        .Add(Daten(i, j), "KV711")
                                    Case 14
                                        .Add(Daten(i, j), "KV712")
                                    Case 15
                                        .Add(Daten(i, j), "AUSLAGEN")
                                    Case 16
                                        .Add(Daten(i, j), "PFANDVERWAHR")
                                End Select
                            Next
                        End If
                        .Remove("DRNR")
                        ' DRNR comes from column 0 for transfers and from column 1 for direct
                        ' debits, through the same offset used for the bank fields.
                        .Add(Daten(i, 0 + hVersatzInDrPos), "DRNR")
                        On Error GoTo 0
                    End With

                    ' The form overlay uses the same vertical offset as the fields, but without
                    ' the 12-unit margin.
                    PrintErsatzBeleg(mDrucker, Zeilen * 93.5, Zeilensprung)
                    Zeilen += 1
                Next i
                ' Print is called once, after every row has been placed.
                .Print(-1)
            End With
        End If
        ' The final cleanup matches the early exit: the cursor is reset, CVars is cleared, and
        ' only a previewing printer stays in mDrucker.
        WSStart.ChangeMouse(False)
        Allgemein.CVars = Nothing
        If mDrucker IsNot Nothing Then
            If Not mDrucker.Preview Then mDrucker = Nothing
        End If
    End Sub

    ''' <summary>
    ''' Places one voucher's fields at fixed vertical steps below Zeile. Starting at 12, they fall
    ''' at 12, 16, 26, 34, 42.5, 51, 60, 68 and 76. The caller passes the payee line, IBAN, BIC,
    ''' institute, amount, reference and purpose in this order, and hVersatz moves every column.
    ''' </summary>
    Private Sub DruckeUeberwLS(ByVal Drucker As Druck, ByVal Zeile As Double, ByVal AufKonto As String, ByVal Empfaenger_ZahlungsPflichtiger As String, ByVal KontoEmpfaenger_ZahlungsPflichtiger As String, ByVal BankLeitZahl As String, ByVal Institut As String, ByVal Betrag As String, ByVal VerwendungsZweck1 As String, Optional VerwendungsZweck2 As String = Nothing, Optional ByVal hVersatz As Integer = 0)

        ' Without a printer nothing is placed, and the caller goes on to the overlay anyway.
        If Drucker Is Nothing Then Exit Sub
        With Drucker
            .mm(Zeile, 86 + hVersatz, Allgemein.GVDatum, 10)

            Zeile += 4
            .mm(Zeile, 78 + hVersatz, AufKonto, 6, 0)

            ' The payee line and both purpose lines are cut to 54 characters.
            If Len(Empfaenger_ZahlungsPflichtiger) > 54 Then Empfaenger_ZahlungsPflichtiger = Left(Empfaenger_ZahlungsPflichtiger, 54)
            Zeile += 10
            .mm(Zeile, 7 + hVersatz, Empfaenger_ZahlungsPflichtiger, 10)

            Zeile += 8
            .mm(Zeile, 7 + hVersatz, KontoEmpfaenger_ZahlungsPflichtiger)
            ' The IBAN and the BIC share one line, at columns 7 and 106 plus the offset.
            .mm(Zeile, 106 + hVersatz, BankLeitZahl)

            Zeile += 8.5
            .mm(Zeile, 7 + hVersatz, Institut)

            Zeile += 8.5
            .mm(Zeile, 86 + hVersatz, Betrag)

            Zeile += 9
            If Len(VerwendungsZweck1) > 54 Then VerwendungsZweck1 = Left(VerwendungsZweck1, 54)
            .mm(Zeile, 7 + hVersatz, VerwendungsZweck1)
            Zeile += 8
            ' Len of Nothing is 0 in VB, so an omitted second purpose passes through this check
            ' without error.
            If Len(VerwendungsZweck2) > 54 Then VerwendungsZweck2 = Left(VerwendungsZweck2, 54)
            .mm(Zeile, 7 + hVersatz, VerwendungsZweck2)

            Zeile += 8
            ' The last line of each voucher names the current user and their job title.
            .mm(Zeile, 7 + hVersatz, Allgemein.Anwender.Name & ", " & Allgemein.Anwender.Dienstbezeichnung)
        End With
    End Sub

    ''' <summary>
    ''' Looks up the ID of the protocol named "Ersatzbeleg", reads the overlay text blocks of that
    ''' protocol sorted by page, row and column, and hands the Textbaustein of the reader's current
    ''' record to FormDruck at offsets Zeile and Spalte. If either query returns Nothing, no form is
    ''' drawn for that voucher.
    ''' </summary>
    Private Sub PrintErsatzBeleg(Drucker As Druck, Zeile As Double, Spalte As Double)
        Dim hProtID As Integer
        Dim DR As WSDatareader
        Dim ImpliziteSeite() As Integer = Nothing
        Dim FormName As String
        FormName = "Ersatzbeleg"

        DR = WSAllgemeinCode.OpenWorkshopMDB("SELECT * From Protokoll WHERE Protokollname ='" & FormName & "'", Nothing, Nothing, Nothing, False, 0)
        If DR Is Nothing Then Exit Sub
        hProtID = clsRtm.IntVal(DR.Item("ID").ToString)
        DR = WSAllgemeinCode.OpenWorkshopMDB("SELECT Overlay.ID, Overlay.Seite, Overlay.Zeile, Overlay.Spalte, Overlay.ProtokollID, Textbausteine.Textbaustein" & _
             " FROM Textbausteine INNER JOIN Overlay ON Textbausteine.ID = Overlay.BausteinID" & _
             " WHERE (((Overlay.ProtokollID) = " & hProtID & "))" & _
             " ORDER BY Overlay.Seite, Overlay.Zeile, Overlay.Spalte", Nothing, Nothing, Nothing, False, 0)
        If DR Is Nothing Then Exit Sub
        FormName = DR.Item("Textbaustein").ToString
        DruckForm.FormDruck(Drucker, FormName, Nothing, Zeile, Spalte, ImpliziteSeite, Nothing, 0, 0, False, Nothing, Nothing, False)
    End Sub

    ''' <summary>
    ''' Keeps only the characters whose ByteVal lies between 48 and 57 (ASCII digits), then cuts the
    ''' result to Stellen or pads it on the left with zeros. For example, "DE 12-34" with 6 places
    ''' gives "001234", and "12345678" with 4 places gives "1234".
    ''' </summary>
    Private Function Numerisch(A As String, Stellen As Integer) As String
        Dim L As Integer
        Dim B As Integer, i As Integer


        For i = 1 To Len(A)
            B = clsRtm.ByteVal(A, i)
            If B >= 48 Then
                If B <= 57 Then
                    Numerisch = Numerisch & Mid(A, i, 1)
                End If
            End If
        Next i

        ' The result starts as Nothing, so an input without digits yields L = 0 and a string of
        ' Stellen zeros.
        L = Len(Numerisch)
        If L >= Stellen Then
            Numerisch = Left(Numerisch, Stellen)
        Else
            Numerisch = New String("0", Stellen - L) & Numerisch
        End If
        Return Numerisch
    End Function

    ''' <summary>
    ''' Deletes all rows or the selected grid row after a confirmation whose default button is No.
    ''' It then marks the list dirty, enables saving and writes a logbook entry. Transfers are
    ''' blocked with a beep while Aussendienst.Lormeza is active, and summary lists are never
    ''' deleted.
    ''' </summary>
    Private Sub DeleteRS(Alle As Boolean)

        Dim Satz As Integer, Result As TaskDialogResult, Nachricht As String, DR As String
        Nachricht = ""
        DR = ""
        If mListenTyp = eZahlVerkTyp.zUeberweisung Then
            If Aussendienst.Lormeza = Aussendienst.eAD.adAKTIV Then
                Beep()
                Exit Sub
            End If
        End If
        If mListenTyp = eZahlVerkTyp.zSummen Then Exit Sub
            With frmZahlVerk
                If Alle Then
                    Nachricht = "Möchten Sie alle " & .GridRows & " Datensätze wirklich löschen?"
                Else
                    Satz = 1
                    ' The DR number is read from grid column 1 for open items and transfers, and
                    ' from column 2 for every other list type.
                    If mListenTyp <> eZahlVerkTyp.zOffenePosten AndAlso mListenTyp <> eZahlVerkTyp.zUeberweisung Then
                        Satz = 2
                    End If
                    DR = Allgemein.MachDRNr6st(.CellText(.Row(), Satz), True)
                    Nachricht = "Möchten Sie den Datensatz zu DR-Nr. " & DR & " wirklich löschen?"
                End If
                Result = clsRtm.WSMsgBox(Nachricht, "Löschen von Datensätzen", WSMsgBoxButtons.YesNo, TDStandardIcon.OK_Icon_Green, MessageBoxDefaultButton.Button2, Nothing)

                If Result = TaskDialogResult.Yes Then
                    If Alle Then
                        ' The first row (0) is removed repeatedly because the remaining rows move up after
                        ' each removal.
                        Do Until .GridRows = 0
                            .RemoveItem(0, False)
                        Loop
                        mDirty = True
                        .ButtonEnabled(myButtons.btnSpeichern) = True
                        If mListenTyp = eZahlVerkTyp.zUeberweisung Then
                            WSStart.SchreibeLogBuch("Überweisung", "Alle Datensätze wurden aus der Überweisungsliste Nr. " & Allgemein.KB2.ListNrUeberweisungen & " gelöscht!", 0)
                        Else
                            ' Only the first "&" is removed from the tab caption, which drops the
                            ' access-key marker that WinForms shows as an underline.
                            WSStart.SchreibeLogBuch("Zahlungsverkehr", "Alle Datensätze aus " & Replace(frmZahlVerk.GetActiveTab.Text, "&", "", 1, 1) & " wurden gelöscht!", 0)
                        End If
                    Else
                        .RemoveItem(.Row(), False)
                        mDirty = True
                        .ButtonEnabled(myButtons.btnSpeichern) = True
                        If mListenTyp = eZahlVerkTyp.zUeberweisung Then
                            WSStart.SchreibeLogBuch("Überweisung", "Überweisung zu DR-Nr. " & DR & " wurde gelöscht!", 0)
                        Else
                            WSStart.SchreibeLogBuch("Zahlungsverkehr", "1 Datensatz aus " & Replace(frmZahlVerk.GetActiveTab.Text, "&", "", 1, 1) & " wurde gelöscht!", 0)
                        End If
                    End If
                End If
            End With
    End Sub

    ''' <summary>
    ''' Opens the wizard stored under "assUL" only when InitAssiVars finds a user account with both
    ''' IBAN and BIC. Otherwise it clears mBusy and offers to start program 98001 so that the
    ''' missing data can be entered.
    ''' </summary>
    Private Sub ShowULAssi()
        If InitAssiVars() Then
            ULAssi = New frmWSAssistent
            With ULAssi
                .AutoTitleWidth = True
                .RegistryName = "assUL"
                .Go(GoParams)
            End With
        Else
            mBusy = False
            If clsRtm.WSMsgBox("Es wurden keine Dienstkonten mit IBAN und BIC gefunden." & vbCr & vbCr &
                  "Möchten Sie die fehlenden Informationen nun eingeben?", "Fehlende Kontoinformationen", WSMsgBoxButtons.YesNo, TDStandardIcon.OK_Icon_Green) = TaskDialogResult.Yes Then
                WSStart.CallProgID(98001)
            End If
        End If
    End Sub

    ''' <summary>
    ''' Starts the general wizard whatever InitAssiVars returns, so it opens even when no account is
    ''' set up.
    ''' </summary>
    Private Sub ShowAssi()
        InitAssiVars()
        Assi = New frmWSAssistent
        With Assi
            .RegistryName = "AssZahlungsVerkehr"
            .Go(GoParams)
        End With
    End Sub

    ''' <summary>
    ''' Resets and then reloads the shared wizard settings for mListenTyp. It returns False only
    ''' when neither user account has both IBAN and BIC, and mSpeicherort is always checked for
    ''' existence at the end.
    ''' </summary>
    Private Function InitAssiVars() As Boolean
        Dim z As String
        z = String.Empty
        ClearVars()

        InitAssiVars = True
        ' Konfiguration
        Select Case mListenTyp
            Case eZahlVerkTyp.zUeberweisung, eZahlVerkTyp.zLastSchrift
                UebListenZahl = clsRtm.IntVal(clsRtm.RegLesen(clsRtm.HKeys.HKEY_CURRENT_USER, REGKEY, "UebListenZahl"))
                ' A missing or non-positive registry value means one list.
                If UebListenZahl <= 0 Then
                    UebListenZahl = 1
                End If
                ' The removable-drive list is filled only when DTA files are not kept on disk, and
                ' FindDriveInList then matches the drive stored under "LWDTA" against it.
                If Not mDTAAufPlatte Then
                    DriveList = WSAllgemeinCode.FillDriveList(Nothing, DriveType.Removable, False)
                End If
                mDrive = clsRtm.RegLesen(clsRtm.HKeys.HKEY_CURRENT_USER, REGKEY, "LWDTA")
                FindDriveInList()

                ' With IBAN data the procedure is set to 3, and batch booking and, for direct
                ' debits only, express debits come from the options.
                If mHatIBAN Then
                    mDTAVerfahren = 3
                    If mListenTyp = eZahlVerkTyp.zLastSchrift Then
                        mBatchBooking = Allgemein.Options.Zahlungsverkehr.BatchBookingLastschrift
                    Else
                        mBatchBooking = Allgemein.Options.Zahlungsverkehr.BatchBookingUeberweisung
                    End If
                    If mListenTyp = eZahlVerkTyp.zLastSchrift Then
                        mExpresslastschrift = Allgemein.Options.Zahlungsverkehr.ExpressLastschriften
                    End If
                End If
                If mListenTyp = eZahlVerkTyp.zUeberweisung Then
                    With Allgemein.Options.Zahlungsverkehr
                        ' The Boolean argument chooses the option set, with True for transfers and
                        ' False for direct debits.
                        Druckername = .Drucker(True)
                        Duplex = .Duplex(True)
                        Schacht = .Schacht(True)
                        mSpeicherort = .Speicherort(True)
                    End With
                    ErsatzBelegDrucken = Allgemein.Schalter.ErsatzBelegUeberweisung
                    If mDTAVerfahren = 3 Then   ' SEPA-Überweisung
                        mAusfuehrungsdatum = clsCommon.DateTo6(Allgemein.GVDatum)
                    End If
                ElseIf mListenTyp = eZahlVerkTyp.zLastSchrift Then
                    With Allgemein.Options.Zahlungsverkehr
                        Druckername = .Drucker(False)
                        Duplex = .Duplex(False)
                        Schacht = .Schacht(False)
                        mSpeicherort = .Speicherort(False)
                        mOffsetTage = .OffSetTage
                    End With
                    ErsatzBelegDrucken = Allgemein.Schalter.ErsatzBelegLastschrift
                    ' The reference is "REF" followed by an ISO-8601 stamp made from the GV date
                    ' and the current time.
                    mReferenzID = "REF" & clsCommon.DateTimeIso8601(Allgemein.GVDatum, clsCommon.Time)
                End If
                ' Transfers take continuous paper from the inverted single-sheet switch, while
                ' direct debits take it from a non-zero "EndlosLast" registry value.
                If mListenTyp = eZahlVerkTyp.zUeberweisung Then Endlospapier = Not Allgemein.Schalter.ErsatzBelegEinzelblatt Else Endlospapier = clsRtm.IntVal(clsRtm.RegLesen(clsRtm.HKeys.HKEY_CURRENT_USER, REGKEY, "EndlosLast")) <> 0
                DreiExemplare = Allgemein.Schalter.ErsatzBeleg3ProSeite
                mAnzahlBegleitzettel = clsRtm.IntVal(clsRtm.RegLesen(clsRtm.HKeys.HKEY_CURRENT_USER, REGKEY, "AnzahlBegleitzettel"))
                ' A stored zero, or a missing value read as zero, becomes one companion sheet.
                If mAnzahlBegleitzettel = 0 Then mAnzahlBegleitzettel = 1

                BegleitZettelBeiSeparat = clsRtm.IntVal(clsRtm.RegLesen(clsRtm.HKeys.HKEY_CURRENT_USER, REGKEY, "BegleitZettelSeparat")) <> 0
            Case eZahlVerkTyp.zScheckEinreicher         'Scheck-Einreicher
                AnzahlDruckeScheck = 2
                z = clsRtm.RegLesen(clsRtm.HKeys.HKEY_CURRENT_USER, REGKEY, "DuplexScheck")
                ' Duplex is set to 512 when the registry value is positive and to 0 otherwise, and
                ' the other list types below follow the same pattern.
                If Val(z) > 0 Then
                    Duplex = 512
                Else
                    Duplex = 0
                End If
                Druckername = clsRtm.RegLesen(clsRtm.HKeys.HKEY_CURRENT_USER, REGKEY, "DruckerScheck")
                Schacht = clsRtm.IntVal(clsRtm.RegLesen(clsRtm.HKeys.HKEY_CURRENT_USER, REGKEY, "SchachtScheck"))
            Case eZahlVerkTyp.zBotenListe             ' Boten
                AnzahlDruckeBote = 1
                z = clsRtm.RegLesen(clsRtm.HKeys.HKEY_CURRENT_USER, REGKEY, "DuplexBote")
                If Val(z) > 0 Then
                    Duplex = 512
                Else
                    Duplex = 0
                End If
                Druckername = clsRtm.RegLesen(clsRtm.HKeys.HKEY_CURRENT_USER, REGKEY, "DruckerBote")
                Schacht = clsRtm.IntVal(clsRtm.RegLesen(clsRtm.HKeys.HKEY_CURRENT_USER, REGKEY, "SchachtBote"))
            Case eZahlVerkTyp.zOffenePosten  ' Offene Posten
                AnzahlDruckeOffene = 1
                z = clsRtm.RegLesen(clsRtm.HKeys.HKEY_CURRENT_USER, REGKEY, "DuplexOffene")
                If Val(z) > 0 Then
                    Duplex = 512
                Else
                    Duplex = 0
                End If
                Druckername = clsRtm.RegLesen(clsRtm.HKeys.HKEY_CURRENT_USER, REGKEY, "DruckerOffene")
                Schacht = clsRtm.IntVal(clsRtm.RegLesen(clsRtm.HKeys.HKEY_CURRENT_USER, REGKEY, "SchachtOffene"))
            Case eZahlVerkTyp.zNachNahmen                ' Nachnahmen
                Druckername = clsRtm.RegLesen(clsRtm.HKeys.HKEY_CURRENT_USER, REGKEY, "DruckerNNZahlSchein")
                DruckerName2 = clsRtm.RegLesen(clsRtm.HKeys.HKEY_CURRENT_USER, REGKEY, "DruckerNNListe")
                z = clsRtm.RegLesen(clsRtm.HKeys.HKEY_CURRENT_USER, REGKEY, "DuplexNNListe")
                If Val(z) > 0 Then
                    Duplex = 512
                Else
                    Duplex = 0
                End If
                z = clsRtm.RegLesen(clsRtm.HKeys.HKEY_CURRENT_USER, REGKEY, "NNZahlschein")
                If Val(z) = 0 Then z = "1"
                Schacht = clsRtm.IntVal(clsRtm.RegLesen(clsRtm.HKeys.HKEY_CURRENT_USER, REGKEY, "SchachtNNZahlschein"))
                Schacht2 = clsRtm.IntVal(clsRtm.RegLesen(clsRtm.HKeys.HKEY_CURRENT_USER, REGKEY, "SchachtNNZahlschein2"))
            Case eZahlVerkTyp.zZahlschein              ' Zahlschein
                Druckername = clsRtm.RegLesen(clsRtm.HKeys.HKEY_CURRENT_USER, REGKEY, "DruckerZahlSchein")
                z = clsRtm.RegLesen(clsRtm.HKeys.HKEY_CURRENT_USER, REGKEY, "Zahlschein")
                ' A zero or non-numeric registry value falls back to "1" before it is stored in
                ' Zahlschein.
                If Val(z) = 0 Then z = "1"
                Zahlschein = z
                Schacht = clsRtm.IntVal(clsRtm.RegLesen(clsRtm.HKeys.HKEY_CURRENT_USER, REGKEY, "SchachtZahlschein"))
        End Select
        ' Zahldaten (Konten)
        If InitAssiVars Then
            ' The function result is still True at this point, so the check runs for every list
            ' type. The second account is tested first, and when it is complete AnzahlKonten
            ' becomes 2 while GewaehltesKonto keeps the 0 set by ClearVars.
            If Len(Allgemein.Anwender.IBAN(2)) > 0 AndAlso Len(Allgemein.Anwender.BIC(2)) > 0 Then
                AnzahlKonten = 2
            ElseIf Len(Allgemein.Anwender.IBAN(1)) > 0 AndAlso Len(Allgemein.Anwender.BIC(1)) > 0 Then
                AnzahlKonten = 1
                GewaehltesKonto = 1
            Else
                AnzahlKonten = 0
                GewaehltesKonto = 0
                InitAssiVars = False
            End If
        End If
        ' A storage path that does not exist is cleared so later steps see no path. It is looked
        ' up in its own case, as paths may be case-sensitive.
        If Not clsRtm.PathExists(mSpeicherort, False, Nothing) Then mSpeicherort = Nothing
    End Function

    ''' <summary>
    ''' Sets DriveIndex to the 1-based position of mDrive in DriveList, ignoring case, so "e:\" in
    ''' {"D:\", "E:\"} gives 2. With PerIndex, mDrive is first taken from the current DriveIndex.
    ''' When there is no match the index is left unchanged, and when there is no list it becomes 1.
    ''' </summary>
    Private Sub FindDriveInList(Optional PerIndex As Boolean = False)
        Dim l As Integer

        If clsRtm.IsBound(DriveList) Then
            If PerIndex Then mDrive = DriveList(DriveIndex - 1)
            For l = 0 To UBound(DriveList)
                If UCase(DriveList(l)) = UCase(mDrive) Then
                    DriveIndex = l + 1
                    Exit For
                End If
            Next
        Else
            DriveIndex = 1
        End If
    End Sub

    ''' <summary>
    ''' Resets the shared settings before InitAssiVars fills them. Fields not listed here, such as
    ''' mSpeicherort, mDTAVerfahren, mBatchBooking, Schacht2 and the AnzahlDrucke counters, keep
    ''' their earlier values unless the current branch sets them again.
    ''' </summary>
    Private Sub ClearVars()
        UebListenZahl = 0
        Druckername = Nothing
        Schacht = 0
        mDrive = Nothing
        ErsatzBelegDrucken = False
        Endlospapier = False
        DreiExemplare = False
        Duplex = 0
        AuswahlBankName = Nothing
        AuswahlIBAN = Nothing
        AuswahlBIC = Nothing
        AnzahlKonten = 0
        GewaehltesKonto = 0
        DruckerName2 = Nothing
        Zahlschein = 0
    End Sub

End Class
