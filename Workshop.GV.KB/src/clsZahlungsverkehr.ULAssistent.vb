' Drives the wizard that writes SEPA payment files for the current list of direct debits or
' transfers, prints the lists and then closes the list. The wizard raises four events handled
' here: loading a page fills its controls from the class fields, validating a page checks the
' input and creates the files, clicking runs side actions, and cancelling or finishing closes the
' run. Pages run in order from settings (1) and printer (2) to file creation (3) and a final page
' (4) that shows the results. mListenTyp, mDTAVerfahren and mHatIBAN decide which controls appear
' and which checks apply, and mResults carries the created file paths to the last page and to
' cleanup. Both closing handlers reset mBusy, except when finishing stops early.
Imports Workshop.GVDaten
Imports Workshop.GV.clsGeschaeftsVerkehr
Imports Workshop.WSRtmNet

Partial Public Class clsZahlungsverkehr
  Inherits WSClass
  Implements iSortHelper, iFolderChecker

  '*************************************************************************************
  ' Funktion: Private Sub ULAssi_AssValidate(Page As Integer, Cancel As Boolean, Msg As String, ErrObjNr As Integer) Handles ULAssi.AssValidate
  '
  ' Beschreibung: Eingaben überprüfen
  '
  Private Sub ULAssi_AssValidate(Page As Integer, ByRef Cancel As Boolean, ByRef Msg As String, ByRef ErrObjNr As Integer) Handles ULAssi.AssValidate
    ' Each block below runs only while ErrObjNr is still zero or less, so the first failed check
    ' sets the message and the index of the Data control it refers to, and later checks are
    ' skipped.
    With ULAssi
      Select Case Page
        Case 1
          With .Data(1)
            If AnzahlKonten = 0 Then
              Msg = "Es ist kein Konto mit IBAN und BIC konfiguriert! Bitte ändern Sie dies unter ""Stammdaten - Anwenderstamm"""
              ErrObjNr = 1
            ElseIf Len(Anwender.IBAN(clsRtm.IntVal(.Result))) < 22 OrElse Len(Anwender.BIC(clsRtm.IntVal(.Result))) < 8 Then
              Msg = "Es sind keine gültigen Kontodaten für dieses Konto gespeichert!"
              ErrObjNr = 1
            End If
          End With

          If ErrObjNr <= 0 Then
            With .Data(3)
              If Len(.Result) = 0 Then
                Msg = "Sie müssen einen Speicherort angeben"
                ErrObjNr = 3
              ElseIf Not clsRtm.PathExists(.Result, False, Nothing) Then
                Msg = "Der angegebene Ordner """ & .Result & """ existiert nicht"
                ErrObjNr = 3
              ElseIf InStr(1, .Result, clsCommon.SEP_PATH) = 0 Then
                Msg = "Dies scheint kein gültiger Pfad / gültiges Laufwerk zu sein!" & vbCr & _
                      "Ein """ & clsCommon.SEP_PATH & """ fehlt."
                ErrObjNr = 3
              ElseIf InStr(.Result, clsCommon.Sep_Drive) = 0 Then
                Msg = "Dies scheint kein gültiger Pfad / gültes Laufwerk zu sein!" & vbCr & _
                      "Ein """ & clsCommon.Sep_Drive & """ fehlt."
                ErrObjNr = 3
              ElseIf Not clsRtm.CheckFileAccess(.Result, clsRtm.AccessRights.FILE_ADD_FILE) Then
                Msg = "Im Verzeichnis """ & .Result & """ fehlt das Recht, eine Datei zu erzeugen. Bitte wählen Sie einen anderen Speicherort."
                ErrObjNr = 3
              End If
            End With
          End If

          If ErrObjNr <= 0 Then
            If mListenTyp = eZahlVerkTyp.zUeberweisung Then
              ' On the transfer page Data(4) is a label whose Result holds mDTAVerfahren, so a
              ' value of 1 means the older procedure, which is refused once IBAN/BIC data exists.
              If Val(.Data(4).Result) = 1 Then ' Starter
                If mNoDTAUS OrElse mHatIBAN Then
                  Msg = "Es sind Bankverbindungen im IBAN/BIC-Format gespeichert! Ausgabe nur per DTAZV oder SEPA!"
                  ErrObjNr = 4
                End If
              End If
            ElseIf mListenTyp = eZahlVerkTyp.zLastSchrift Then
              If mHatIBAN Then
                ' A German creditor identifier has 18 characters and starts with the country code,
                ' and the check ignores case. For example, "de98zzz..." passes the prefix test
                ' after UCase.
                If Len(Anwender.GlaeubigerID) <> 18 Then
                  Msg = "Sie haben keine gültige Gläubiger-ID in den Stammdaten eingetragen"
                  ErrObjNr = 1
                ElseIf UCase(Left$(Anwender.GlaeubigerID, 2)) <> "DE" Then
                  Msg = "Sie haben ungültige Gläubiger-ID in den Stammdaten eingetragen, sie muss mit ""DE"" beginnen"
                  ErrObjNr = 1
                ElseIf Len(.Data(6).Result) = 0 Then
                  Msg = "Für SEPA-Lastschriften ist eine Referenz-ID zwingend erforderlich"
                  ErrObjNr = 4
                End If
              End If
            End If
          End If

          If ErrObjNr <= 0 Then
            If mListenTyp = eZahlVerkTyp.zLastSchrift Then
              ' This repeats the reference check for procedure 3 but points the error at the
              ' reference field (6) and not at the info label (4).
              If clsRtm.IntVal(.Data(4).Result) = 3 Then
                If Len(.Data(6).Result) = 0 Then
                  Msg = "Für eine SEPA-Lastschrift muss eine Referenz-ID angegeben werden."
                  ErrObjNr = 6
                End If
              End If
            End If
          End If

        Case 2
          ' Val of an empty field gives 0, so a blank list count is rejected the same way as zero.
          If Val(.Data(3).Result) <= 0 Then
            Msg = "Geben Sie bitte die Anzahl der zu druckenden Listen an"
            ErrObjNr = 3
          ElseIf clsRtm.IntVal(.Data(11).Result) > 14 OrElse clsRtm.IntVal(.Data(11).Result) < 0 Then
            Msg = "Anzahl der Tage zusätzlich zur Frist muss zwischen 0 und 14 liegen"
            ErrObjNr = 11
          End If

        Case 3
          ' Busy is set for the whole step because creating the files can take a while.
          .Busy = True
          ' Files are created only when moving forward. Going back from page 3 gives a lower
          ' NextPageNr, so nothing is generated.
          If Page < .NextPageNr Then
            Select Case mDTAVerfahren
              Case 3
                CreateDTAZV(Cancel, Msg, ULAssi)
                ' A failure in CreateDTAZV sets ErrObjNr, so the Cancel line below keeps the
                ' wizard on this page with the message from CreateDTAZV.
                If Cancel Then ErrObjNr = 1
            End Select
          End If
          .Busy = False
      End Select

      ' Cancel is worked out again from ErrObjNr, so every page's checks end up setting it the
      ' same way.
      Cancel = (ErrObjNr > 0)
    End With 'ULAssi
  End Sub

  '*************************************************************************************
  ' Funktion: Private Sub ULAssi_AssControlClick(Page As Integer, Index As Integer) Handles ULAssi.AssControlClick
  '
  ' Beschreibung: weitere Aktionen
  '
  Private Sub ULAssi_AssControlClick(Page As Integer, Index As Integer) Handles ULAssi.AssControlClick
    Dim DirName As String

    With ULAssi
      Select Case Page
        Case 1
          ' Index 2 is the folder button next to the path field (Data(3)). The chosen folder is
          ' stored in the field and also in mSpeicherort, so later pages show it even if the field
          ' is not read again.
          If Index = 2 Then 'Verzeichnis wählen
            DirName = clsStandarddialoge.DirBox("Bitte wählen Sie einen Speicherort aus", ULAssi.Handle)
            ' An empty result means the dialog was closed without a choice, and the current path
            ' is kept.
            If Len(DirName) > 0 Then
              mSpeicherort = Trim$(DirName)
              ULAssi.Data(3).Result = mSpeicherort
            End If
          End If

        Case 4
          If Index = 3 Then
            ' The link on page 4 selects the first created file, column 0 of mResults, in a new
            ' Explorer window. If no files exist, nothing happens.
            If clsRtm.IsBound(mResults) Then
              Shell("explorer.exe /n,/e,/select," & mResults(0, 0), AppWinStyle.NormalFocus)
            End If
          End If
      End Select

    End With
  End Sub

  '*************************************************************************************
  ' Funktion: Private Sub ULAssi_AssLoadPage(Page As Integer, Titel As String, Hilfe As String) Handles ULAssi.AssLoadPage
  '
  ' Beschreibung: Initialisierung der Seiten
  '*************************************************************************************
  Private Sub ULAssi_AssLoadPage(Page As Integer, ByRef Titel As String, ByRef Hilfe As String) Handles ULAssi.AssLoadPage
    Dim Text As String = String.Empty
    Dim Bemerkung As String = String.Empty
    Dim x As Integer
    Dim y As Integer

    With ULAssi
      ' Page 1 shows a white banner naming the list type. Later pages switch to a yellow "SEPA"
      ' banner only for IBAN data or procedure 3, and otherwise keep the banner that was set
      ' before.
      If Page = 1 Then
        .MainTitleBackcolor = Color.White
        .MainTitleForecolor = Color.Black
        If mListenTyp = eZahlVerkTyp.zLastSchrift Then
          .MainTitle = "Last-" & vbCr & _
                       "schriften"
        Else
          .MainTitle = "Überwei-" & vbCr & _
                       "sungen"
        End If
      Else
        If mHatIBAN OrElse mDTAVerfahren = 3 Then
          .MainTitleBackcolor = Color.Yellow
          .MainTitleForecolor = Color.Black
          .MainTitle = "SEPA-" & vbCr & _
                       "Format"
        End If
      End If
      .Symbol = wsIcons.eIcons.QUESTION

      Select Case Page
        Case 1
          Titel = "Einstellungen"
          Hilfe = "Hier können Sie Speicherort und Konto auswählen"

          .Elemente = 6
          ' ein Konto auswählen
          With .Data(1)
            ' With no account there is only a warning label, and the check on page 1 stops on the
            ' same AnzahlKonten = 0 condition. Captions joined by "|" after "~" become one option
            ' per account.
            If AnzahlKonten = 0 Then
              .TypeOfControl = assControlType.eLabel
              .IconID = wsIcons.eIcons.WARNING
              .Caption = "Es wurden keine Konten mit IBAN und BIC gefunden!"
            Else
              .TypeOfControl = assControlType.eOptionButton
              If AnzahlKonten = 1 Then
                .Caption = "Gespeicherte Konten~IBAN: " & Anwender.IBAN_Printformat(1) & " - BIC: " & Anwender.BIC(1)
              ElseIf AnzahlKonten = 2 Then
                .Caption = "Gespeicherte Konten~" & Anwender.IBAN_Printformat(1) & " - BIC: " & Anwender.BIC(1) & "|" & Anwender.IBAN_Printformat(2) & " - BIC: " & Anwender.BIC(2)
              End If
            End If
            ' Appending vbNullString turns the account number into a string for the option Result.
            .Result = GewaehltesKonto & vbNullString
            .Hilfe = "Wählen Sie bitte ein Konto aus"
          End With

          ' Speicherort wählen
          With .Data(3)
            .Extensions = "@1PATH"
            .TypeOfControl = assControlType.eEditField
            .Caption = "&Speicherort"
            .Typ = eEditfieldTypen.typALLES
            .UseWidth = 300
            .Result = mSpeicherort
            .Hilfe = "Hier können Sie den Speicherort manuell ändern"
          End With

          If mListenTyp = eZahlVerkTyp.zUeberweisung Then
            ' .Data(4) Info SEPA
            With .Data(4)
              .TypeOfControl = assControlType.eLabel
              .TopDistance = 10
              .Caption = "Überweisungen werden im SEPA-Verfahren ausgeführt."
              ' The label still stores mDTAVerfahren in Result, so the check on page 1 can read
              ' the procedure from Data(4).
              .Result = mDTAVerfahren & vbNullString
            End With
          Else
            ' .Data(4) Info SEPA
            With .Data(4)
              .TypeOfControl = assControlType.eLabel
              .TopDistance = 10
              .Caption = "Lastschriften werden im SEPA-Verfahren ausgeführt."
              .Result = mDTAVerfahren & vbNullString
            End With

            ' Referenz - nur für SEPA-Formular nötig!
            With .Data(6)
              .TypeOfControl = assControlType.eEditField
              .Locked = True
              .TopDistance = 10
              .Hilfe = "Für eine SEPA-Lastschrift erforderlich"
              .Caption = "&Referenz-ID"
              .Result = mReferenzID
            End With
          End If

          ' Data(5) is hidden when IBAN data exists.
          If mHatIBAN Then
            With .Data(5)
              .TypeOfControl = assControlType.eNothing
            End With
          End If

        Case 2
          Titel = "Druckereinstellungen"
          Hilfe = "Hier können Sie einen Drucker auswählen und Einstellungen vornehmen"
          .Elemente = 11

          ' The batch-booking default is loaded from the options for the list type only here,
          ' before the checkbox below is built from mBatchBooking.
          If Not mHatIBAN Then
            If mDTAVerfahren = 3 Then
              If mListenTyp = eZahlVerkTyp.zLastSchrift Then
                mBatchBooking = GVDaten.Allgemein.Options.Zahlungsverkehr.BatchBookingLastschrift
              Else
                mBatchBooking = GVDaten.Allgemein.Options.Zahlungsverkehr.BatchBookingUeberweisung
              End If
            End If
          End If

          If mListenTyp = eZahlVerkTyp.zUeberweisung Then
            ' The execution date, the fixed-date option and batch booking appear only for
            ' transfers under procedure 3.
            If mDTAVerfahren = 3 Then
              With .Data(8)
                .Hilfe = "Tipp: Wenn die Überweisungen mit Starmoney übertragen werden, machen Sie hier den entsprechenden Haken."

                .TypeOfControl = assControlType.eEditField
                .Typ = eEditfieldTypen.typDATUM
                .TitleWidth = -2
                .MaxLength = 8
                .Caption = "Ausf&ührungsdatum"
                .TooltipText = "I.d.R. Heute + 1, tippen Sie dazu einfach einmal auf ""+"""
                .Result = mAusfuehrungsdatum
              End With

              ' CreateCheckbox builds control 9 from its caption, current value and tooltip in one
              ' call.
              .CreateCheckbox(9, "0&1.01.1999 verwenden", mUse01011999, "Den 01.01.1999 als Ausführungsdatum verwenden", Nothing)

              .CreateCheckbox(10, "Überweisungen als Sa&mmelbuchung ausführen (BatchBooking)", mBatchBooking, "Sämtliche Buchungen dieses Vorgangs erscheinen als Gesamtsumme auf dem Kontoauszug (wenn von Ihrem Institut unterstützt).", Nothing)
            End If

          Else
            ' Lastschriften
            If mDTAVerfahren = 3 Then
              .CreateCheckbox(10, "Lastschriften als Sa&mmelbuchung ausführen (BatchBooking)", mBatchBooking, "Sämtliche Buchungen dieses Vorgangs erscheinen als Gesamtsumme auf dem Kontoauszug (wenn von Ihrem Institut unterstützt).", Nothing)

              ' The day offset is limited in the control (0 to 14, two digits) and again by the
              ' check on page 2. A zero offset leaves the field empty.
              With .Data(11)
                .Hilfe = "Wenn Sie beabsichtigen, die Lastschriften erst in einigen Tagen einzureichen, geben Sie hier die Anzahl der Tage ein, damit die Fälligkeit passend berechnet werden können."
                .TooltipText = "Beispiel: Wenn Sie die Datei Freitags erzeugen, aber erst am kommenden Mittwoch einreichen wollen, müssen Sie hier 3 Tage eingeben, damit das Fälligkeitsdatum in der XML-Datei korrekt erzeugt wird. Andernfalls besteht die Möglichkeit, dass Ihre Bank die Ausführung des Auftrags ablehnen wird."

                .TypeOfControl = assControlType.eEditField
                .TitleWidth = -2
                .Caption = "Anzahl Tage zusätzl. zur Fälligkeit"
                .Typ = eEditfieldTypen.typZIFFERN
                .MaxLength = 2
                .Min = 0
                .Max = 14
                If mOffsetTage > 0 Then .Result = mOffsetTage & vbNullString
              End With
            End If
          End If

          ' Drucker auswählen
          With .Data(1)
            .TypeOfControl = assControlType.ePrinter
            .Hilfe = "Wählen Sie den Drucker und den Papiereinzug aus"
            ' Result holds the printer name and Result2 the paper tray.
            .Result = Druckername
            .Result2 = Schacht & vbNullString
          End With

          ' .Data(2) - Duplexdruck
          With .Data(2)
            .TypeOfControl = assControlType.eChkBox
            .Caption = "Duple&xdruck"
            If Duplex > 0 Then
              .Result = "1"
            Else
              .Result = "0"
            End If
          End With

          ' .Data(3) - Listenzahl
          With .Data(3)
            .TypeOfControl = assControlType.eEditField
            .Caption = "An&zahl der Listen"
            .MaxLength = 1
            .Typ = eEditfieldTypen.typZIFFERN
            .Result = UebListenZahl & vbNullString
          End With

          ' .Data(4) - Ersatzbelege drucken
          With .Data(4)
            .TypeOfControl = assControlType.eChkBox
            .Caption = "Ers&atzbelege drucken"
            If ErsatzBelegDrucken Then
              .Result = "1"
            Else
              .Result = "0"
            End If
          End With

          ' .Data(5) - Einzel-/Endlospapier
          With .Data(5)
            .TypeOfControl = assControlType.eOptionButton
            .Columns = 2
            .Caption = "Einzel&blatteinzug|Endlos&papier"
            ' Option 2 is continuous paper and option 1 is single sheets, matching the order in
            ' the caption.
            If Endlospapier Then
              .Result = "2"
            Else
              .Result = "1"
            End If
          End With

          ' .Data(6) - Dreifach-Formular
          With .Data(6)
            .TypeOfControl = assControlType.eChkBox
            .Caption = "&3 Exemplare pro Seite"
            If DreiExemplare Then .Result = "1"
          End With

          ' .Data(7) - Begleitzettel drucken
          With .Data(7)
            .TypeOfControl = assControlType.eChkBox
            .Caption = "Begleitzettel drucken"
            If BegleitZettelBeiSeparat Then
              .Result = "1"
            Else
              .Result = "0"
            End If
          End With

        Case 3
          .Elemente = 1
          Titel = "Erstellen der Datei"
          If mListenTyp = eZahlVerkTyp.zLastSchrift Then
            ' Direct debits with IBAN data are switched to procedure 3 here, so the page 3 check,
            ' the result page and the finishing step all take the SEPA path.
            If mHatIBAN Then mDTAVerfahren = 3
          End If

          Text = "Wenn Sie nun auf WEITER klicken wird die XML-Datei im Ordner """ & mSpeicherort & """ erzeugt." & vbCrLf & vbCrLf
          Text = Text & "Der Ausdruck aller notwendigen Dokumente wird ebenfalls gestartet." & vbCrLf & vbCrLf
          Text = Text & "Beachten Sie bitte, dass dieser Vorgang ein wenig Zeit benötigen kann."
          With .Data(1)
            .TypeOfControl = assControlType.eLabel
            .Caption = Text
          End With

        Case 4
          If mListenTyp = eZahlVerkTyp.zUeberweisung Then
            Text = "Überweisungen"
          ElseIf mListenTyp = eZahlVerkTyp.zLastSchrift Then
            Text = "Lastschriften"
          End If
          Titel = "Löschen der " & Text

          .Elemente = 3

          With .Data(1)
            .TypeOfControl = assControlType.eLabel

            Bemerkung = "Überprüfen Sie bitte die Ausdrucke sowie die DTA-Datei!" & vbCrLf & vbCrLf
            Bemerkung = Bemerkung & "Klicken Sie auf ""Fertigstellen"" um alle " & Text & " zu löschen," & vbCrLf
            Bemerkung = Bemerkung & "ACHTUNG: Sicherungskopien der erstellten DTA-Datei werden NICHT erzeugt!" & vbCrLf & vbCrLf
            Bemerkung = Bemerkung & "klicken Sie auf ""Abbrechen"" um den Vorgang ohne Löschung zu beenden (die Ausdrucke dürfen dann nicht verwendet werden, es werden KEINE Sicherungskopien erzeugt !)."

            .Caption = Bemerkung
          End With

          With .Data(2)
            ' The file summary and the Explorer link exist only for procedure 3.
            If mDTAVerfahren = 3 Then
              .TypeOfControl = assControlType.eLabel

              Text = "Es wurde%1 %2 SEPA-Datei%3 erzeugt:" & vbCr & vbCr
              If clsRtm.IsBound(mResults) Then
                ' The upper bound of the second dimension gives the file count minus one. With y =
                ' 0 the placeholders get no suffix and 1, giving "Es wurde 1 SEPA-Datei". With y =
                ' 1 they get "n", 2 and "en", giving "Es wurden 2 SEPA-Dateien".
                y = UBound(mResults, 2)
                If y = 0 Then
                  clsRtm.InsertMsg(Text, 1, Nothing)
                  clsRtm.InsertMsg(Text, 3, Nothing)
                Else
                  clsRtm.InsertMsg(Text, 1, "n")
                  clsRtm.InsertMsg(Text, 3, "en")
                End If
                clsRtm.InsertMsg(Text, 2, CStr(y + 1))
                For x = 0 To y
                  ' One file name per line is added after the heading, without its folder.
                  Text = Text & clsRtm.FileName(mResults(0, x), False) & vbCr
                Next
              Else
                ' With no results the count placeholder becomes "keine" and the plural suffixes
                ' stay empty.
                clsRtm.InsertMsg(Text, 1, Nothing)
                clsRtm.InsertMsg(Text, 2, "keine")
                clsRtm.InsertMsg(Text, 3, Nothing)
              End If

              .Caption = Text
            End If
          End With

          With .Data(3)
            If mDTAVerfahren = 3 Then
              .TypeOfControl = assControlType.eLink
              .UseWidth = 200
              .Caption = "Datei im E&xplorer anzeigen"
            End If
          End With

      End Select

    End With
  End Sub

  ''' <summary>
  ''' Handles cancelling the wizard at any page. It warns and deletes generated files only after the
  ''' file-creation page, then logs the cancel and clears mBusy.
  ''' </summary>
  Private Sub ULAssi_AssAbbruch(Page As Integer, ByRef Cancel As Boolean) Handles ULAssi.AssAbbruch
    Dim tempBool As Boolean
    Dim Text As String
    Dim SpName As String = String.Empty
    Dim i As Integer

    Text = "Bitte beachten Sie, dass bereits erzeugte Ausdrucke "

    Select Case mListenTyp
      Case eZahlVerkTyp.zLastSchrift, eZahlVerkTyp.zUeberweisung
        If mListenTyp = eZahlVerkTyp.zLastSchrift Then
          SpName = "(Lastschriften, Liste-Nr. " & ListeNummer & ")"
        Else
          SpName = "(Überweisungen, Liste-Nr. " & ListeNummer & ")"
        End If

        ' Files exist only after page 3 has validated, so the warning and deletion apply from page
        ' 4 on. Other list types never set tempBool.
        tempBool = (Page > 3)
        Text = Text & "und DTA-Dateien "
    End Select

    If tempBool Then
      clsRtm.WSMsgBox(Text & "NICHT gültig sind und keinesfalls verwendet werden dürfen.", "Hinweis", WSMsgBoxButtons.OKOnly, TDStandardIcon.Information, Nothing)

      If clsRtm.IsBound(mJobs) Then
        ' Errors are ignored during deletion so that one file that cannot be removed does not stop
        ' the rest. Error handling is restored afterwards.
        On Error Resume Next
        ' The print jobs in mJobs are deleted first. Empty entries are skipped.
        For i = 0 To UBound(mJobs)
          If Len(mJobs(i)) > 0 Then
            clsRtm.SecureKill(mJobs(i))
          End If
        Next i

        ' Created SEPA files are deleted only outside the development environment, so they stay
        ' available there.
        If Not WSStart.IstIde Then
          If clsRtm.IsBound(mResults) Then
            For i = 0 To UBound(mResults, 2)
              If Len(mResults(0, i)) > 0 Then
                clsRtm.SecureKill(mResults(0, i))
              End If
            Next i
          End If
        End If

        On Error GoTo 0
      End If
    End If

    WSStart.SchreibeLogBuch("Zahlungsverkehr: Assistent abgebrochen " & SpName, Nothing, 0)

    mBusy = False
  End Sub

  ''' <summary>
  ''' Completes the run once the user confirms on the last page: it writes the remaining output,
  ''' clears the list, moves the list number on, logs and saves.
  ''' </summary>
  Private Sub ULAssi_AssReady() Handles ULAssi.AssReady
    If mListenTyp = eZahlVerkTyp.zLastSchrift Then
      If mDTAVerfahren = 3 Then
        ' If creating the output files fails, nothing is cleared or saved and mBusy stays set.
        If Not MakeAusgabeFiles() Then Exit Sub
      End If

      frmZahlVerk.Clear(True)

      ' The next list gets the following number, and its print counter starts again at zero.
      GVDaten.Allgemein.KB2.ListNrLastschriften = ListeNummer + 1
      GVDaten.Allgemein.KB2.DruckNrLastschriften = 0
      MachLogbuch()
      EditRecordSet()
    Else
      ' Transfers record a history entry before the list is cleared. Direct debits instead call
      ' EditRecordSet after logging.
      AddHistoryEintrag()

      frmZahlVerk.Clear(True)

      GVDaten.Allgemein.KB2.ListNrUeberweisungen = ListeNummer + 1
      GVDaten.Allgemein.KB2.DruckNrUeberweisungen = 0
      MachLogbuch()
      If mDTAVerfahren = 3 Then WSStart.SchreibeLogBuch("Zahlungsverkehr: SEPA-Überweisungen durchgeführt", Nothing, 0)
    End If

    ' jetzt speichern
    SaveData()
    ' Clearing mBusy last marks the run as finished after the save.
    mBusy = False
  End Sub

End Class
