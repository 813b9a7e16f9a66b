Imports Workshop.WSRtmNet
Imports Workshop.GVDaten
Imports Workshop.GV.KB.Kassenbuch
Public Class clsKB1Abschluss
    Inherits WSClass
    ''' <summary>
    ''' Page numbers and control indices share this enum; control indices count per page, so
    ''' ctHinweis, ctPrinter and ctInfo all equal 1 and also equal assPageHinweise.
    ''' </summary>
    Private Enum eAssCtrls
        assPageHinweise = 1
        assPageEinstellungen = 2
        assPageFertigstellen = 3
        ctHinweis = 1
        ctPrinter = 1
        ctTyp = 2
        ctInfo = 1
    End Enum
    Private WithEvents Assi As frmWSAssistent
    ''' <summary>
    ''' Registry key for the printer settings: InitAssiVars reads them and Assi_AssSaveResults
    ''' writes them under the same value names.
    ''' </summary>
    Private ReadOnly REGKEY As String = clsCommon.PROG_ID & "\KB-I-Abschluss"
    Private mSchacht As Integer
    Private mDuplex As Boolean
    Private mCaption As String
    Private mAnzahlDrucke As Integer
    Private mDruckerName As String
    ''' <summary>
    ''' Carried-over bookings, indexed (field, booking) with bookings from 1; DoAbschluss fills
    ''' fields 2 to 8 and Assi_AssReady reads them back.
    ''' </summary>
    Private mNeuesKB1 As String(,)
    ''' <summary>
    ''' Number of bookings when Go ran; used as the last booking to print and in the notice text.
    ''' </summary>
    Private mLetzteNummer As Integer
    ''' <summary>
    ''' Count of carried-over bookings found by DoAbschluss, also the upper bound of mNeuesKB1.
    ''' </summary>
    Private mNeueNummer As Integer
    ''' <summary>
    ''' Year being closed; set only when the notice page loads, and later used for the archive file
    ''' name and the next booking year.
    ''' </summary>
    Private mJahr As Integer
    Private mAllesDrucken As Boolean
    Private mDrucker As Druck
    Private mDateiname As String
    ''' <summary>
    ''' Backup copy of the data file, made by DoAbschluss and restored by RestoreKB1.
    ''' </summary>
    Private mDateiSik As String
    Private mKB1 As clsKB1
    Public Sub New()
        FRMRELEASE = "1.00"
        FRMDATE = "02.10.2018"
        FRMERSTELLTVON = "Max Beispiel"
    End Sub

    Private Sub clsKB1Abschluss_DisposeWS() Handles MyBase.DisposeWS
        ' Disposes the wizard when this class is disposed; the wizard's own DisposeWS event
        ' disposes this class in turn.
        Assi?.Dispose() : Assi = Nothing
    End Sub

    ''' <inheritdoc />
    Public Overrides Function Go(ByVal GoParams As GoParams) As DialogResult
        Dim mFrm As Form = Nothing
        MyBase.Go(GoParams)
        mCaption = "KB-I Abschluss"
        ' If a wizard with this caption is already open, it only gets the focus and no second one
        ' is started.
        If GibForm(mFrm, "frmWSAssistent", mCaption) Then
            WSSetFocus(mFrm) : mFrm = Nothing
        Else
            mKB1 = Allgemein.KB1
            ' With no bookings there is nothing to carry over, so the wizard is not opened; Go
            ' returns OK either way.
            If mKB1.Count > 0 Then
                mDateiname = MakePath(WSStart.App_DataDir, mKB1.FileName)
                mDateiSik = MakePath(WSStart.App_DataDir, "KBISik.dat")
                mLetzteNummer = Allgemein.KB1.Count
                InitAssi()
            Else
                WSMsgBox("Im Kassenbuch I sind keine Buchungen gespeichert.", "Jahresabschluss")
            End If
        End If
        Return DialogResult.OK
    End Function
    Private Sub InitAssiVars()
        mDruckerName = RegLesen(HKeys.HKEY_CURRENT_USER, REGKEY, "mDrucker")
        mSchacht = IntVal(RegLesen(HKeys.HKEY_CURRENT_USER, REGKEY, "Schacht"))
        mDuplex = IntVal(RegLesen(HKeys.HKEY_CURRENT_USER, REGKEY, "Duplex"))
        mAnzahlDrucke = IntVal(RegLesen(HKeys.HKEY_CURRENT_USER, REGKEY, "AnzahlDrucke"))
        ' A missing or zero copy count becomes one copy.
        If mAnzahlDrucke < 1 Then mAnzahlDrucke = 1
        ' Without a stored printer, the system default printer and its first paper source are
        ' used.
        If Len(mDruckerName) = 0 Then
            Dim objDr As New Printing.PrinterSettings
            mDruckerName = objDr.PrinterName
            If objDr.PaperSources.Count > 0 Then
                mSchacht = objDr.PaperSources.Item(0).Kind.GetHashCode()
            End If
            objDr = Nothing
        End If
    End Sub
    Private Sub InitAssi()
        InitAssiVars()
        Assi = New frmWSAssistent

        With Assi
            .Owner = Me
            .RegistryName = "assKBIAbschluss"
            .MinimumSize = New Size(600, 450)
            .Go(GoParams)
        End With
    End Sub
    Private Sub Assi_AssAbbruch(ByVal Page As Integer, ByRef Cancel As Boolean) Handles Assi.AssAbbruch
        RestoreKB1()
    End Sub

    Private Sub Assi_AssValidate(ByVal Page As Integer, ByRef Cancel As Boolean, ByRef Msg As String, ByRef ErrObjNr As Integer) Handles Assi.AssValidate
        ' More than one workstation in use blocks every page; the two-space Msg and a nonzero
        ' ErrObjNr make Cancel true below.
        If Allgemein.LicenceUse > 1 Then
            WSMsgBox("Für den Jahresabschluss darf nur ein Arbeitsplatz das Programm benutzen. Bitte beenden Sie das Programm auf den anderen Arbeitsplätzen.", "Fehler", WSMsgBoxButtons.OKOnly, TDStandardIcon.Error_Red)
            Msg = "  "
            ErrObjNr = eAssCtrls.ctPrinter
        Else
            With Assi
                Select Case Page
                    Case eAssCtrls.assPageEinstellungen
                        ' The closing runs only when moving forward from the settings page, not
                        ' when going back.
                        If Page < .NextPageNr Then
                            If Len(.Data(eAssCtrls.ctPrinter).Druckername) = 0 Then
                                Msg = "Sie müssen einen Drucker auswählen"
                                ErrObjNr = eAssCtrls.ctPrinter
                            Else
                                With .Data(eAssCtrls.ctPrinter)
                                    mDruckerName = .Druckername
                                    mSchacht = .Schacht
                                    mDuplex = .Duplex
                                    mAnzahlDrucke = .AnzahlDrucke
                                End With
                                ' Option "2" is the second choice, printing the whole cash book.
                                mAllesDrucken = (IntVal(.Data(eAssCtrls.ctTyp).Result) = 2)
                                If Not DoAbschluss() Then
                                    ' The print error message is set only outside the IDE, so a
                                    ' failed print blocks the page only there.
                                    If Not WSStart.IstIde Then Msg = "Beim Drucken ist ein Fehler aufgetreten " : ErrObjNr = eAssCtrls.ctPrinter
                                End If
                            End If
                        End If
                End Select
            End With
        End If
        ' Every branch that found a problem sets ErrObjNr, so it alone decides whether the page
        ' change is cancelled.
        Cancel = (ErrObjNr > 0)
    End Sub

    Private Sub Assi_AssLoadPage(ByVal Page As Integer, ByRef Titel As String, ByRef Hilfe As String) Handles Assi.AssLoadPage
        Dim mText As String
        With Assi
            Select Case Page
                Case eAssCtrls.assPageHinweise
                    .Elemente = 1
                    Titel = "Hinweise"
                    mText = "Alle Rest-Daten aus %1 Buchungen des Kassenbuch I" & vbCrLf & _
                        "aus dem Jahr %2 werden in das neue Jahr übernommen." & vbCrLf & vbCrLf
                    mText += "Bitte überprüfen Sie, ob Sie die Daten tatsächlich" & vbCrLf & "übernehmen wollen." & vbCrLf & vbCrLf
                    InsertMsgNr(mText, 1, mLetzteNummer)
                    mJahr = Allgemein.BuchungsJahr(Enums.eSperren.KASSENBUCH1)
                    ' In the first four weeks of the year the closing still belongs to the year
                    ' before, so the booking year is reduced by one.
                    If WeekNr(Allgemein.GVDatum) <= 4 Then mJahr -= 1
                    InsertMsgNr(mText, 2, mJahr)
                    With .Data(eAssCtrls.ctHinweis)
                        .TypeOfControl = Declarations.assControlType.eLabel
                        .Caption = vbCrLf & mText
                        .FirstControl = True
                    End With
                Case eAssCtrls.assPageEinstellungen
                    Titel = "Einstellungen"
                    Hilfe = "Wählen Sie einen Drucker und einen Schacht aus"
                    .Elemente = 2
                    ' The printer control starts from the values read by InitAssiVars or entered
                    ' earlier.
                    .CreateWSPrinter(eAssCtrls.ctPrinter, mDruckerName, mSchacht, mAnzahlDrucke, True, mDuplex, False, False, Nothing, Nothing, -1)
                    With .Data(eAssCtrls.ctTyp)
                        .TypeOfControl = Declarations.assControlType.eOptionButton
                        .Caption = "Was soll gedruckt werden?~Nur noch nicht abgeschlossene Seiten|Kassenbuch komplett drucken"
                        ' Keeps the choice made before when the page is shown again after going
                        ' back.
                        .Result = If(mAllesDrucken, "2", "1")
                    End With
                Case eAssCtrls.assPageFertigstellen
                    Titel = OptText(StandardText(StringIDs.OK))
                    .Elemente = 1
                    With .Data(eAssCtrls.ctHinweis)
                        .TypeOfControl = Declarations.assControlType.eLabel
                        ' Builds singular or plural text: for 3 bookings "Es wurden insgesamt 3
                        ' Buchungen", while for 1 booking Nothing goes into %1 and %3.
                        If mNeueNummer > 0 Then
                            mText = "Es wurde%1 insgesamt %2 Buchung%3"
                            If mNeueNummer > 1 Then InsertMsg(mText, 1, "n") : InsertMsg(mText, 3, "en") Else InsertMsg(mText, 1, Nothing) : InsertMsg(mText, 3, Nothing)
                        Else
                            mText = "Es wurden keine Buchungen"
                        End If
                        mText += " in das neue Jahr übernommen!" & vbCrLf & vbCrLf
                        mText += "Bitte überprüfen Sie den Ausdruck des Kassenbuchs!" & vbCrLf & vbCrLf
                        mText += "Wenn Sie jetzt auf """ & OptText(StandardText(StringIDs.OK)) & """ klicken, wird das neue Kassenbuch erzeugt."
                        InsertMsgNr(mText, 2, mNeueNummer)
                        .Caption = mText
                    End With
            End Select
        End With
    End Sub

    Private Sub Assi_AssSaveResults(ByVal Page As Integer) Handles Assi.AssSaveResults
        ' Stores the settings taken over in Assi_AssValidate so that the next run of InitAssiVars
        ' starts with them.
        RegSchreiben(HKeys.HKEY_CURRENT_USER, REGKEY, "mDrucker", mDruckerName)
        RegSchreiben(HKeys.HKEY_CURRENT_USER, REGKEY, "Schacht", mSchacht)
        RegSchreiben(HKeys.HKEY_CURRENT_USER, REGKEY, "Duplex", mDuplex)
        RegSchreiben(HKeys.HKEY_CURRENT_USER, REGKEY, "AnzahlDrucke", mAnzahlDrucke)
    End Sub

    Private Sub Assi_AssReady() Handles Assi.AssReady
        ' Errors are ignored while the file is archived; success is judged only by whether the
        ' data file is still there afterwards.
        On Error Resume Next
        mKB1.CloseFile() : mKB1.Dispose()

        ' Removes an older archive of the same year so the move can take its name.
        SecureKill(MakePath(WSStart.App_DataDir, "KBI" & mJahr & ".dat"))
        Err.Clear()
        IO.File.Move(mDateiname, MakePath(WSStart.App_DataDir, "KBI" & mJahr & ".dat"))
        If Exist(mDateiname) Then SecureKill(mDateiname)
        On Error GoTo 0
        ' A data file that is still present means the move failed; the book is then restored from
        ' the backup.
        If Exist(mDateiname) Then
            WSMsgBox("Das KB-I für das neue Jahr konnte nicht vorbereitet werden." & vbCrLf & _
                     "Bitte beenden Sie auf allen anderen Computern im Netzwerk das GV-Programm und rufen den Jahresabschluss erneut auf.", _
                     "KB-I Jahresabschluss", WSMsgBoxButtons.OKOnly, TDStandardIcon.Error_Red)
            RestoreKB1()
        Else
            Dim i As Integer
            With mKB1
                For i = 1 To mNeueNummer
                    ' Six-character dates are converted to the calendar form before the booking is
                    ' added.
                    If Len(mNeuesKB1(2, i)) = 6 Then mNeuesKB1(2, i) = Kalenderday(JulianDay(mNeuesKB1(2, i)))
                    .Add(mNeuesKB1(2, i), WSVal(mNeuesKB1(4, i)), mNeuesKB1(3, i), mNeuesKB1(5, i), mNeuesKB1(6, i), mNeuesKB1(7, i), mNeuesKB1(8, i))
                Next
            End With
            ' The next booking year follows the closed year, not the one stored before.
            Allgemein.BuchungsJahr(Enums.eSperren.KASSENBUCH1) = mJahr + 1
            On Error Resume Next
            ' Deletes the backup and every other file that has its base name.
            SecureKill(MakePath(WSStart.App_DataDir, BaseName(mDateiSik) & ".*"))
        End If
    End Sub

    ''' <summary>
    ''' Undoes a closing: commits the open book, puts the backup back in place and deletes the print
    ''' files and the backup. Errors are ignored throughout.
    ''' </summary>
    Private Sub RestoreKB1()
        On Error Resume Next
        mKB1.Commit()
        If Exist(mDateiSik) Then
            ' The backup replaces the data file only when both have the same length.
            If FileLen(mDateiSik) = FileLen(mDateiname) Then
                SecureKill(mDateiname)
                IO.File.Move(mDateiSik, mDateiname)
            End If
            ' A print object exists only after DoAbschluss has printed, so only then are its
            ' document and cover page removed.
            If mDrucker IsNot Nothing Then
                WSMsgBox("DocFiles des Drucker-Objekts löschen")
                If Exist(mDrucker.DocFile) Then SecureKill(mDrucker.DocFile)
                If Exist(MakePath(PathName(mDrucker.DocFile), "Deckblatt Kassenbuch I.pdf")) Then SecureKill(MakePath(PathName(mDrucker.DocFile), "Deckblatt Kassenbuch I.pdf"))
            End If

            SecureKill(MakePath(WSStart.App_DataDir, BaseName(mDateiSik) & ".*"))
        End If
    End Sub
    Private Function DoAbschluss() As Boolean
        Dim ret As Boolean = True
        Dim mErsteNummer As Integer
        Dim i As Integer
        ' Restoring first means a second run, after going back to the settings page, starts from
        ' the unchanged book rather than one with rests already marked.
        RestoreKB1()
        On Error Resume Next
        IO.File.Copy(mDateiname, mDateiSik, True)
        If Err.Number <> 0 Then
            WSMsgBox("Die Sicherungskopie der Datei kann nicht angelegt werden." & vbCrLf & ErrorMessage(Err, 0), "Jahresabschluss", _
                     WSMsgBoxButtons.OKOnly, TDStandardIcon.Error_Red)
            ret = False
        Else
            ' After a successful backup, errors are no longer ignored and reach the caller.
            On Error GoTo 0
            mNeueNummer = 0
            With mKB1
                For i = 1 To .Count
                    With .Buchung(i)
                        ' A booking is carried over only when it has no carry-over number yet, no
                        ' NachKB1 mark and a positive rest.
                        If .VortragKB1 = 0 Then
                            If .NachKB1 = 0 Then
                                If .Rest > 0 Then
                                    ' Example: of bookings 1 to 5, if only 2 and 5 qualify,
                                    ' mErsteNummer is 2, mNeueNummer ends at 2 and booking 5 gets
                                    ' VortragKB1 = 2.
                                    If mErsteNummer = 0 Then mErsteNummer = i
                                    mNeueNummer += 1
                                    ReDim Preserve mNeuesKB1(8, mNeueNummer)
                                    mNeuesKB1(2, mNeueNummer) = .Datum
                                    mNeuesKB1(3, mNeueNummer) = .DRNr
                                    mNeuesKB1(4, mNeueNummer) = WSStr(.Rest, 2, False, False)
                                    mNeuesKB1(5, mNeueNummer) = "aus Nr. " & CStr(i) & " Vorjahr"
                                    mNeuesKB1(6, mNeueNummer) = .BuchungsTyp
                                    mNeuesKB1(7, mNeueNummer) = .WiVoDatum
                                    mNeuesKB1(8, mNeueNummer) = .ZusatzInfo
                                    ' Marks the old booking as carried over and links it to its
                                    ' position in the new book.
                                    .Vortrag = .Rest
                                    .VortragKB1 = mNeueNummer
                                End If
                            End If
                        End If
                    End With
                Next
            End With
            mDrucker = New Druck(Assi, "KB-1-Druck", mAnzahlDrucke, WSStart.IstIde, mDruckerName, mSchacht)
            ' The whole book prints from -1 to 0; otherwise printing runs from the first
            ' carried-over booking to the last booking.
            If mAllesDrucken Then
                Return KB1Druck(mDrucker, mSchacht, True, -1, 0, mDuplex, WSStart.IstIde, mJahr)
            Else
                Return KB1Druck(mDrucker, mSchacht, True, mErsteNummer, mLetzteNummer, mDuplex, WSStart.IstIde, mJahr)
            End If

        End If
        ' Reached only when the backup could not be made, so it returns False.
        Return ret
    End Function
    Private Sub Assi_AssInitialize() Handles Assi.AssInitialize

        With Assi
            .MainTitle = "KB-I" & vbCrLf & "Abschluss"
            .AutoTitleWidth = True
            ' Three steps, one for each page in eAssCtrls.
            .AnzahlSchritte = 3
            .FormCaption = mCaption
            .Schritt(eAssCtrls.assPageHinweise) = "Hinweise"
            .Schritt(eAssCtrls.assPageEinstellungen) = "Einstellungen"
            .Schritt(eAssCtrls.assPageFertigstellen) = StandardText(StringIDs.OK)
            .Symbol = GoParams.Icon
            .Icon = wsIcons.GetIcon(GoParams.Icon, wsIcons.eIconSizes.SMALL)
        End With
    End Sub

    Private Sub Assi_DisposeWS(ByVal sender As Object, ByRef Cancel As Boolean) Handles Assi.DisposeWS
        ' Closing the wizard disposes this class as well.
        Dispose()
    End Sub
End Class
