' Runs a two-page wizard that counts how many files in one register came in electronically, for a
' chosen year and number range, then shows and prints the result. Go either brings an already open
' wizard with the same caption to the front or calls InitAssi. InitAssi restores printer, tray,
' copies, splitter position and register choice from the per-user registry key. Validating page 1
' stores year, range and register in fields and runs DoTheLoop, which fills the counters; loading
' page 2 turns those into the result text. AssReady writes the settings back and calls
' PrintResult, which the preview button also calls with mPreview set.
Option Explicit On
Option Strict On

Imports Workshop.WSRtmNet
Imports Workshop.WSRtmNet.clsCommon
Imports Workshop.GVDaten
Imports Workshop.GVDaten.Enums

Public Class clsEingangsstatistik
    Inherits WSClass

    'Für die Messagebox
    Const FRMCAPTION As String = "Eingangsstatistik"
    ''' <summary>
    ''' Registry subkey under the program ID; InitAssi reads every setting from it and AssReady
    ''' writes them back, so both must use the same value names.
    ''' </summary>
    Private REGKEY As String = clsCommon.PROG_ID & "\" & "Eingangsstatistik"

    '******************************************************************************************************************************

    Private Enum eAssCtrls As Integer
        'Seiten: *
        '*******
        pgEinstellungen = 1
        ''' <summary>
        ''' Page numbers and control IDs share this enum and overlap in value, e.g. pgFertigstellen
        ''' and ctVonJahr are both 2; a control ID only has to be unique within its page, because
        ''' AssLoadPage sets the element count and builds the elements anew for each page.
        ''' </summary>
        pgFertigstellen = 2

        ''' <summary>
        ''' Command ID for the preview button, set to 99 so it stays apart from the page and control
        ''' numbers.
        ''' </summary>
        btnVorschau = 99

        'Steuerelemente
        'Seite 1
        ctInfo = 1
        ctVonJahr = 2
        ctVonNr = 3
        ctBisNr = 4
        ctOptDR = 5
        'Seite 2
        ctErgebnis = 2
        ctDrucker = 3
    End Enum

    '1. Seite
    Const OPTSTRING As String = "&1 = %1|&2 = %2"
    ''' <summary>
    ''' The values 1 and 2 are the option numbers of the option group, the value stored in the
    ''' registry and the range InitAssi accepts; OPTSTRING has one pipe-separated entry per value,
    ''' whose placeholders InsertMsg fills on page 1.
    ''' </summary>
    Private Enum eOptDR As Integer
        eNurDR1 = 1
        eNurDR2 = 2
    End Enum

    '2. Seite
    Const LR As Double = 20
    ''' <summary>
    ''' Print positions passed to mm, LinieMM and mmExt: text starts at 20 and rules and wrapped
    ''' text end at 195; LR is also the first line's vertical position.
    ''' </summary>
    Const RR As Double = 195

    ''' <summary>
    ''' Built when page 2 loads and printed by PrintResult, so every print shows the text of the
    ''' last page-2 load.
    ''' </summary>
    Private mErgebnis As String

    ''' <summary>
    ''' Exists only while PrintResult builds and prints a page, and is disposed and cleared there.
    ''' </summary>
    Private mDrucker As Druck
    Private mDevName As String
    Private mSchacht As Integer
    Private mAnzahlDrucke As Integer
    ''' <summary>
    ''' Passed to Druck and to Print to choose a preview over real printing.
    ''' </summary>
    Private mPreview As Boolean
    Private mSplitterDistance As Integer

    Private mJahr As Integer, mVonNr As Integer, mBisNr As Integer       'Welches Jahr, von Nr. bis Nr.
    Private mOptDR As eOptDR          'Welches Register?
    ''' <summary>
    ''' Filled by DoTheLoop; each run resets both counters and raises only the one for the chosen
    ''' register, so the other stays 0.
    ''' </summary>
    Private mAnzahlElektronischDR1 As Integer
    Private mAnzahlElektronischDR2 As Integer

    ''' <summary>
    ''' WithEvents connects the Assi_* handlers below to the wizard that InitAssi creates.
    ''' </summary>
    Private WithEvents Assi As frmWSAssistent

    ''' <summary>
    ''' Returns OK in both paths; when a wizard with this caption is already open it only gets the
    ''' focus, and no registry read or new wizard happens.
    ''' </summary>
    Public Overrides Function Go(ByVal GoParams As GoParams) As System.Windows.Forms.DialogResult
        Dim frm As Windows.Forms.Form = Nothing
        MyBase.Go(GoParams)

        If WSAllgemeinCode.GibForm(frm, "frmWSAssistent", FRMCAPTION) Then
            clsRtm.WSSetFocus(frm)
            frm = Nothing
            Return DialogResult.OK
        End If

        InitAssi()
        Return DialogResult.OK
    End Function

    Private Sub InitAssi()

        ' An empty stored printer name falls back to the system default printer.
        mDevName = clsRtm.RegLesen(clsRtm.HKeys.HKEY_CURRENT_USER, REGKEY, "Drucker")
        mSchacht = clsRtm.IntVal(clsRtm.RegLesen(clsRtm.HKeys.HKEY_CURRENT_USER, REGKEY, "Schacht"))

        If Len(mDevName) = 0 Then mDevName = clsRtm.GetDefaultPrinter(mSchacht)

        mSplitterDistance = clsRtm.IntVal(clsRtm.RegLesen(clsRtm.HKeys.HKEY_CURRENT_USER, REGKEY, "SplitterDistance"))

        mAnzahlDrucke = clsRtm.IntVal(clsRtm.RegLesen(clsRtm.HKeys.HKEY_CURRENT_USER, REGKEY, "AnzahlDrucke"))

        ' Anything other than a stored 1 or 2, including a missing value, selects option 2.
        Dim OptStr As String = clsRtm.RegLesen(clsRtm.HKeys.HKEY_CURRENT_USER, REGKEY, "OptDR")
        If Len(OptStr) > 0 Then
            If clsRtm.IntVal(OptStr) > 0 AndAlso clsRtm.IntVal(OptStr) <= 2 Then
                mOptDR = CType(OptStr, eOptDR)
            Else
                mOptDR = eOptDR.eNurDR2
            End If
        Else
            mOptDR = eOptDR.eNurDR2
        End If

        ' A copy count outside 1 to 9 is reset to 1.
        If mAnzahlDrucke < 1 OrElse mAnzahlDrucke > 9 Then mAnzahlDrucke = 1

        ' The year is taken from the last four characters of the program date, e.g. a date ending
        ' in 2025 gives 2025.
        mJahr = clsRtm.IntVal(Right(Allgemein.GVDatum, 4))      'Das aktuelle Jahr
        ' The upper bound defaults to LetzteAkte(eSperren.DR2, year), whichever register is chosen later.
        ' The lower bound starts at 0 and is shown as an empty field.
        mBisNr = Allgemein.Register.LetzteAkte(eSperren.DR2, mJahr)

        ' From here on the wizard drives the flow through its events; Go passes on the original
        ' parameters.
        Assi = New frmWSAssistent(Me, FRMCAPTION, "regEingangsstatistik")
        With Assi
            .MinimumSize = New Size(800, 580)

            .AnzahlSchritte = 2

            .Schritt(1) = "Einstellungen"
            .Schritt(2) = "Fertigstellen"

            ' Preview is an extra command button that AssLoadPage enables only on page 2, where a
            ' result exists.
            .AddCommand(eAssCtrls.btnVorschau, clsRtm.StandardText(Declarations.StringIDs.Preview), "Zeigt eine Vorschau an", True)

            .Go(MyBase.GoParams)
        End With
    End Sub

    Private Sub Assi_AssLoadPage(ByVal Page As Integer, ByRef Titel As String, ByRef Hilfe As String) Handles Assi.AssLoadPage
        With Assi
            ' Page 1 has no result yet, so the preview button is disabled there.
            .ButtonEnabled(eAssCtrls.btnVorschau) = (Page > 1)
            Select Case Page
                Case eAssCtrls.pgEinstellungen
                    Titel = "Treffen Sie Ihre Einstellungen"
                    ' Five elements: info label, year, from and to numbers, and the register
                    ' option group.
                    .Elemente = 5
                    'Info:
                    Dim strTemp As String = "Hier können Sie die Anzahl der elektronisch" &
                                            vbNewLine &
                                            "eingegangenen Akten ermitteln." &
                                            vbNewLine &
                                            vbNewLine &
                                            "Bitte beachten Sie dass nur Jahrgänge ab 2024" &
                                            vbNewLine &
                                            "ausgewertet werden."
                    With .Data(eAssCtrls.ctInfo)
                        .TypeOfControl = Declarations.assControlType.eLabel
                        .Caption = strTemp
                    End With
                    With .CreateEditfield(eAssCtrls.ctVonJahr, "&Jahr", mJahr.ToString, "Auswertungsjahr",,,)
                        .Typ = Declarations.eEditfieldTypen.typZIFFERN
                        .MaxLength = 4
                        .ShowUpDown = True
                    End With

                    'von Nr.
                    With .CreateEditfield(eAssCtrls.ctVonNr, "&Von Nr.", If(mVonNr > 0, mVonNr.ToString, Nothing), , , Allgemein.DrNummerLength, )
                        .Typ = Declarations.eEditfieldTypen.typZIFFERN
                        .FirstControl = True
                    End With
                    'bis Nr.
                    With .CreateEditfield(eAssCtrls.ctBisNr, "&Bis Nr.", If(mBisNr > 0, mBisNr.ToString, Nothing), , , Allgemein.DrNummerLength, )
                        .Typ = Declarations.eEditfieldTypen.typZIFFERN
                    End With
                    'Welches Register
                    'Auswertungsgrundlage
                    strTemp = OPTSTRING
                    If Allgemein.Schalter.DR1imDR2 Then
                        clsRtm.InsertMsg(strTemp, eOptDR.eNurDR1, "nur Zustellungen auswerten")
                        clsRtm.InsertMsg(strTemp, eOptDR.eNurDR2, "nur Zwangsvollstreckungen auswerten")
                    Else
                        clsRtm.InsertMsg(strTemp, eOptDR.eNurDR1, "Dienstregister I auswerten")
                        clsRtm.InsertMsg(strTemp, eOptDR.eNurDR2, "Dienstregister II auswerten")
                    End If
                    .CreateOptions(eAssCtrls.ctOptDR, "Welches Register",
                                       strTemp, 1, CInt(mOptDR))
                Case eAssCtrls.pgFertigstellen
                    Titel = "Ergebnis"
                    .Elemente = 3
                    ' Uses the values validated on page 1 and the counts DoTheLoop has just
                    ' produced; the number of files checked is BisNr - VonNr + 1, e.g. 1 to 150
                    ' gives 150.
                    mErgebnis = "Ergebnis des Suchlaufs:" & vbNewLine &
                            vbNewLine &
                            "Ausgewerteter Jahrgang: " & mJahr & vbNewLine

                    mErgebnis &= "Nummernbereich von " & mVonNr & " bis " & mBisNr & "." & vbNewLine &
                        mBisNr - mVonNr + 1 & " "

                    Dim strTemp2 As String = "davon elektronisch eingegangen: "
                    ' The stem is completed by "ungen" below to Zustellungen or
                    ' Zwangsvollstreckungen, and only the counter of the chosen register is shown.
                    Select Case mOptDR
                        Case eOptDR.eNurDR1
                            mErgebnis &= "Zustell"
                            strTemp2 &= mAnzahlElektronischDR1
                        Case eOptDR.eNurDR2
                            mErgebnis &= "Zwangsvollstreck"
                            strTemp2 &= mAnzahlElektronischDR2
                    End Select
                    mErgebnis &= "ungen ausgewertet," & vbNewLine &
                                 strTemp2 & "." & vbNewLine

                    With .Data(eAssCtrls.ctErgebnis)
                        .TypeOfControl = Declarations.assControlType.eLabel
                        .Caption = mErgebnis
                    End With

                    'Drucker
                    .CreateWSPrinter(eAssCtrls.ctDrucker, mDevName, mSchacht, mAnzahlDrucke, False, False, False, False, , , mSplitterDistance)

            End Select
        End With
    End Sub

    Private Sub Assi_AssValidate(ByVal Page As Integer, ByRef Cancel As Boolean, ByRef Msg As String, ByRef ErrObjNr As Integer) Handles Assi.AssValidate
        With Assi
            Select Case Page
                Case eAssCtrls.pgEinstellungen
                    .CreateTempResults()

                    ' Keeps the previous year so a change can be detected below.
                    Dim AltJahr As Integer = mJahr
                    ' All four inputs are stored before any check, so a cancelled page still
                    ' leaves the typed values in the fields.
                    mJahr = clsRtm.IntVal(.Value(eAssCtrls.ctVonJahr))
                    mVonNr = clsRtm.IntVal(.Value(eAssCtrls.ctVonNr))
                    mBisNr = clsRtm.IntVal(.Value(eAssCtrls.ctBisNr))
                    mOptDR = CType(.Value(eAssCtrls.ctOptDR), eOptDR)

                    ' The year check comes first, so a rejected year never resets the to-number.
                    If mJahr < 2024 Then
                        Cancel = True
                        Msg = "Jahrgänge vor 2024 können nicht ausgewertet werden."
                        ErrObjNr = eAssCtrls.ctVonJahr
                        Exit Sub
                    End If

                    ' A changed year replaces the to-number with that year's last file number,
                    ' overriding any number typed, and writes it into the field. Validation then
                    ' continues with it, e.g. switching to 2025 takes LetzteAkte for 2025 as the
                    ' upper bound.
                    If mJahr <> AltJahr Then
                        mBisNr = Allgemein.Register.LetzteAkte(eSperren.DR2, clsRtm.IntVal(.Value(eAssCtrls.ctVonJahr)))
                        .Text(eAssCtrls.ctBisNr) = CStr(mBisNr)
                    End If

                    'von Nr. gültig?
                    If mVonNr < 1 Then
                        Cancel = True
                        Msg = "Hier muss wenigstens eine 1 eingetragen werden."
                        ErrObjNr = eAssCtrls.ctVonNr
                        Exit Sub
                    End If

                    'von Nr. größer als bis Nr.?
                    If mVonNr > mBisNr Then
                        Cancel = True
                        Msg = "Von-Nr. ist größer als Bis-Nr."
                        ErrObjNr = eAssCtrls.ctVonNr
                        Exit Sub
                    End If

                    ' Counting runs only after every check has passed, so the counters match the
                    ' range just validated.
                    DoTheLoop()

                Case eAssCtrls.pgFertigstellen
                    'Drucker angegeben?
                    If Len(.Data(eAssCtrls.ctDrucker).Druckername) = 0 Then
                        Msg = "Sie müssen einen Drucker auswählen"
                        Cancel = True
                        ErrObjNr = eAssCtrls.ctDrucker
                        Exit Sub
                    End If

                    ' Copies below 1 are refused here; counts above 9 are only reset when InitAssi
                    ' reads them back.
                    If .Data(eAssCtrls.ctDrucker).AnzahlDrucke < 1 Then
                        Msg = "Sie müssen die Anzahl der Ausdrucke angeben"
                        Cancel = True
                        ErrObjNr = eAssCtrls.ctDrucker
                        Exit Sub
                    End If

            End Select
        End With
    End Sub

    ''' <summary>
    ''' Printer, tray, copies and splitter position are taken over only from page 2. These are the values AssReady
    ''' and PrintResult use.
    ''' </summary>
    Private Sub Assi_AssSaveResults(ByVal Page As Integer) Handles Assi.AssSaveResults
        With Assi
            Select Case Page
                Case eAssCtrls.pgFertigstellen
                    Dim tmpData As AssDataExt
                    ' The printer element's data holds the printer, tray, copies and splitter
                    ' position the user chose.
                    tmpData = .Data(eAssCtrls.ctDrucker)

                    mDevName = tmpData.Druckername
                    mSchacht = tmpData.Schacht
                    mAnzahlDrucke = tmpData.AnzahlDrucke
                    mSplitterDistance = tmpData.SplitterDistance
            End Select
        End With
    End Sub

    ''' <summary>
    ''' Visits each number from mVonNr to mBisNr in the chosen year and counts the files that belong
    ''' to the selected register and came in electronically.
    ''' </summary>
    Private Sub DoTheLoop()
        Dim Akt As DRAkte = Nothing

        ' DR2 is the default lock, and DR1 is used only when DR1imDR2 is off and option 1 is
        ' chosen; with the switch on, both options read through DR2 and are told apart by each
        ' file's Register.
        Dim Nr As Integer, AktNr As String, Lock As eSperren = eSperren.DR2, jj As String

        mAnzahlElektronischDR1 = 0
        mAnzahlElektronischDR2 = 0

        If Not Allgemein.Schalter.DR1imDR2 Then
            If mOptDR = eOptDR.eNurDR1 Then Lock = eSperren.DR1      'legt fest, welche Sperre genommen wird
        End If

        ' A file number is the running number followed by the two-digit year, e.g. 17 in 2024
        ' gives 1724.
        jj = Right$(CStr(mJahr), 2)

        Dim Fehler As AktenFehler
        Dim Elektronisch As Boolean

        For Nr = mVonNr To mBisNr
            AktNr = CStr(Nr) & jj

            ' Numbers with no file return Nothing and are skipped; Fehler is not examined.
            Akt = Allgemein.Register.Akte(Lock, AktNr, True, Fehler, False)
            If Not Akt Is Nothing Then

                With Akt
                    ' A file counts only if its own register matches the chosen option.
                    If mOptDR = eOptDR.eNurDR1 Then
                        Elektronisch = (.Register = eSperren.DR1)
                    Else
                        Elektronisch = (.Register = eSperren.DR2)
                    End If

                    ' Electronic means an @ in ArtAuftrag or, failing that, the
                    ' EingangElektronisch flag.
                    If Elektronisch Then
                        Elektronisch = InStr(1, .ArtAuftrag, "@") > 0
                        If Not Elektronisch Then Elektronisch = .EingangElektronisch
                    End If

                    If Elektronisch Then
                        If mOptDR = eOptDR.eNurDR1 Then
                            mAnzahlElektronischDR1 += 1
                        Else
                            mAnzahlElektronischDR2 += 1
                        End If
                    End If
                End With

                Akt = Nothing
            End If
        Next Nr
    End Sub

    ''' <summary>
    ''' Printer, tray, copies, register and splitter position are written back for the next run before printing.
    ''' </summary>
    Private Sub Assi_AssReady() Handles Assi.AssReady
        ' Values are written in the same form InitAssi reads them; the register option is stored
        ' as its integer, so the 1 to 2 check there accepts it.
        clsRtm.RegSchreiben(clsRtm.HKeys.HKEY_CURRENT_USER, REGKEY, "Drucker", mDevName)
        clsRtm.RegSchreiben(clsRtm.HKeys.HKEY_CURRENT_USER, REGKEY, "Schacht", mSchacht)
        clsRtm.RegSchreiben(clsRtm.HKeys.HKEY_CURRENT_USER, REGKEY, "AnzahlDrucke", mAnzahlDrucke)
        clsRtm.RegSchreiben(clsRtm.HKeys.HKEY_CURRENT_USER, REGKEY, "OptDR", CInt(mOptDR))
        clsRtm.RegSchreiben(clsRtm.HKeys.HKEY_CURRENT_USER, REGKEY, "SplitterDistance", mSplitterDistance)

        PrintResult()
    End Sub

    Private Sub PrintResult()

        ' With no electronic files nothing is printed or previewed, and only a notice appears.
        If mAnzahlElektronischDR1 + mAnzahlElektronischDR2 > 0 Then
            mDrucker = New Druck(Assi, FRMCAPTION, mAnzahlDrucke, mPreview, mDevName, mSchacht)
            ' Vertical position, moved down after each line; it starts at the value of LR.
            Dim lngZeile As Double = LR            ' y-wert

            'Überschrift
            With mDrucker
                ' Underline and bold are combined with Or for the heading.
                .mm(lngZeile, LR, "Statistik elektronisch eingegangener Aufträge", 14, Druck.eWSDruckKonstantenVB6.wsUnterstrichen Or Druck.eWSDruckKonstantenVB6.wsFett)
                lngZeile += 1
                .LinieMM(lngZeile, LR, lngZeile, RR, 2)
                lngZeile += 6
                'Name
                .mm(lngZeile, LR, Allgemein.Anwender.Name & " " & Allgemein.Anwender.Nachname, 12, Druck.eWSDruckKonstantenVB6.wsNormal)      'Name
                lngZeile += 5
                'Dienstbezeichnung und Amtsgericht
                .mm(lngZeile, LR, Allgemein.Anwender.Dienstbezeichnung & "  beim " & Allgemein.Anwender.AG.Name1)
                lngZeile += 1
                .LinieMM(lngZeile, LR, lngZeile, RR, 2)
                lngZeile += 8
                'Ort und Datum
                .mm(lngZeile, LR, Allgemein.Anwender.PLZOrt & ", den " & clsCommon.DateTo8(Allgemein.GVDatum))
                lngZeile += 8
                'Körpertext
                .mmExt(lngZeile, LR, mErgebnis, 12, Druck.eWSDruckKonstantenVB6.wsNormal, RR)
            End With

                GVDaten.Allgemein.CopyRightDruck(mDrucker, False, 0, Nothing, False, 13)

            ' Print shows a preview or prints, depending on mPreview; the printer object is
            ' disposed afterwards, so every preview and every print builds a fresh one.
            mDrucker.Print(mPreview)
            mDrucker.Dispose()
            mDrucker = Nothing
        Else
            clsRtm.WSMsgBox("Im gewählten Nummernbereich wurden keine elektronisch eingegangen Akten gefunden.", "Hinweis", Declarations.WSMsgBoxButtons.OKOnly)
        End If
    End Sub

    ''' <summary>
    ''' Preview runs the same print path with mPreview set and resets the flag afterwards, so the
    ''' final print from AssReady is not a preview.
    ''' </summary>
    Private Sub Assi_AssCommand(ByVal Page As Integer, ByVal ID As Integer) Handles Assi.AssCommand
        Select Case ID
            Case eAssCtrls.btnVorschau
                mPreview = True
                PrintResult()
                mPreview = False
        End Select
    End Sub
End Class
