' Runs a one-step wizard that collects printer settings, a year, a yearly delivery benchmark and a
' per-district flag, then prints a landscape staffing calculation. Go opens the wizard, or focuses
' one already open. AssLoadPage builds the fields, AssSaveResults copies them into fields, and
' AssReady writes them to the current user's registry and prints; the preview command prints with
' mPreview set. Drucken takes monthly and quarterly results from clsBerechneBereinigteAuftraege,
' opens the overlay text records, and lets PrintData write one page per district that has data.
' The printer object mDrucker is shared by InitPrinter, PrintData and DruckBeenden, and is
' disposed before each new print and on DisposeWS.
Option Explicit On

Imports System.Drawing.Printing
Imports Workshop.GV.DR
Imports Workshop.GVDaten.Enums
Imports Workshop.WSRtmNet

''' <summary>
''' Personalbedarfsberechnung für den Gerichtsvollzieherdienst
''' </summary>
''' <remarks></remarks>
Public Class clsPersonalbedarfsberechnung

    Inherits WSClass

    Private Const FRMCAPTION As String = "Personalbedarfsberechnung"

    Private Const MinHeight As Integer = 520

    ''' <summary>
    ''' Page, command and control IDs share one enum, so some values repeat (apgAllgemein and
    ''' ctPrinter are both 1); ctFelder is the number of controls on page 1.
    ''' </summary>
    Private Enum eAssi
        apgAllgemein = 1

        idVorschau = 101

        ctPrinter = 1
        ctJahrgang = 2
        ctZustellungen = 3
        ctAlleBezirke = 4

        ctFelder = 4

    End Enum

    ''' <summary>
    ''' ProtokollID whose overlay text blocks are drawn as the page background.
    ''' </summary>
    Private Const PRTID_BERECHNUNG As Integer = 431

    ''' <summary>
    ''' Registry subkey under the program ID, set in the constructor; every stored setting of this
    ''' wizard lives here.
    ''' </summary>
    Private ReadOnly REGKEY As String

    Private mDevName As String
    Private mSchacht As Integer
    Private mAnzahl As Integer
    Private mBemessungZustellungenProJahr As Integer
    Private mAlleBezirkeSeparatDrucken As Boolean

    Private ReadOnly mInfo As clsProgress

    Private WithEvents Assi As frmWSAssistent

    Private mBerechneAuftraege As clsBerechneBereinigteAuftraege

    Private mDrucker As Druck
    Private mPreview As Boolean

    Private mPrtRS As WSDatareader
    ''' <summary>
    ''' Indexed as district, then period, then column; columns 1 and 2 are printed, and period 0 is
    ''' only checked by DatenVorhanden. The quarter list is read at quarters 1 to 4.
    ''' </summary>
    Private mErgebnisseMonate As List(Of List(Of List(Of Integer)))
    Private mErgebnisseQuartal As List(Of List(Of List(Of Integer)))
    ''' <summary>
    ''' Entry 0 is never printed as a name; PrintData replaces it with a fixed label or nothing.
    ''' </summary>
    Private mBezirke() As String
    Private mVonJahr As Integer

    Private mSplitterDistance As Integer

    Sub New()

        REGKEY = clsCommon.PROG_ID & "\Personalbedarfsberechnung"

    End Sub

    Private Sub clsPersonalbedarfsberechnung_DisposeWS() Handles Me.DisposeWS
        Call DruckerDispose()
    End Sub

    Public Overrides Function Go(GoParams As GoParams) As DialogResult

        Dim frmX As Form = Nothing

        MyBase.Go(GoParams)

        ' A wizard with this caption already open gets the focus instead of a second instance.
        If GibForm(frmX, "frmWSAssistent", FRMCAPTION) Then
            clsRtm.WSSetFocus(frmX)
        Else
            Call InitAssi()
        End If

        Return DialogResult.OK

    End Function

    Private Sub InitAssi()

        mDevName = clsRtm.RegLesen(clsRtm.HKeys.HKEY_CURRENT_USER, REGKEY, "Drucker")
        mSchacht = clsRtm.IntVal(clsRtm.RegLesen(clsRtm.HKeys.HKEY_CURRENT_USER, REGKEY, "Schacht"))
        mAnzahl = clsRtm.IntVal(clsRtm.RegLesen(clsRtm.HKeys.HKEY_CURRENT_USER, REGKEY, "AnzahlDrucke"))
        mAlleBezirkeSeparatDrucken = clsRtm.BoolOption(REGKEY, "AlleBezirke")
        mSplitterDistance = clsRtm.IntVal(clsRtm.RegLesen(clsRtm.HKeys.HKEY_CURRENT_USER, REGKEY, "SplitterDistance"))
        mBemessungZustellungenProJahr = clsRtm.IntVal(clsRtm.RegLesen(clsRtm.HKeys.HKEY_CURRENT_USER, REGKEY, "Zustellungen"))

        ' With no stored printer, the default printer is used.
        If Len(mDevName) = 0 Then
            mDevName = clsRtm.GetDefaultPrinter(mSchacht)
        End If

        Assi = New frmWSAssistent
        With Assi
            .Symbol = GoParams.Icon
            .Owner = Me
            .AutoTitleWidth = True
            .RegistryName = "assPersonalbedarfsberechnung"
            .Height = MinHeight
            .FormCaption = FRMCAPTION
            .HelpContextID = GoParams.ProgID.ID
            .Go(GoParams)
        End With

    End Sub

    Private Sub Assi_AssInitialize() Handles Assi.AssInitialize
        With Assi
            .AnzahlSchritte = 1
            .Schritt(1) = "Berechnung"
            ' The preview button is created disabled; AssLoadPage enables it on the last step.
            .AddCommand(eAssi.idVorschau, "&Vorschau", "Vorschau des Ausdrucks",,,,,, False)
        End With

        ' The default year is taken from the last four characters of GVDatum, so that value must
        ' end with a four-digit year.
        mVonJahr = Right(GVDaten.Allgemein.GVDatum, 4).ToInteger

    End Sub

    Private Sub Assi_AssLoadPage(ByVal Page As Integer, ByRef Titel As String, ByRef Hilfe As String) Handles Assi.AssLoadPage

        With Assi

            .AutoTitleWidth = True
            .MainTitle = "Personalbedarfsberechnung für den Gerichtsvollzieherdienst"

            ' With a single step, preview is enabled whenever page 1 is shown.
            .ButtonEnabled(eAssi.idVorschau) = Page = .AnzahlSchritte

            Select Case Page

                Case 1

                    Titel = "Bitte treffen Sie Ihre Einstellungen"

                    .Elemente = eAssi.ctFelder

                    .CreateWSPrinter(eAssi.ctPrinter, mDevName, mSchacht, mAnzahl, False, False, False, False, Nothing, Nothing, mSplitterDistance)

                    With .Data(eAssi.ctJahrgang)
                        .TypeOfControl = assControlType.eEditField
                        .Typ = eEditfieldTypen.typZIFFERN
                        .MaxLength = 4
                        .Caption = "&Jahrgang"
                        .ShowUpDown = True
                        .Result = CStr(mVonJahr)
                    End With

                    ' The benchmark field gets the initial focus and selects its content.
                    With .CreateEditfield(eAssi.ctZustellungen, "Zu berücksichtigende Zustellungen", CStr(mBemessungZustellungenProJahr), eEditfieldTypen.typZIFFERN, False, , , 4)
                        .FirstControl = True
                        .AutoSelect = True
                    End With

                    .CreateCheckbox(eAssi.ctAlleBezirke, "A&lle Bezirke separat auswerten", mAlleBezirkeSeparatDrucken)

            End Select

        End With

    End Sub

    Private Sub Assi_AssSaveResults(ByVal Page As Integer) Handles Assi.AssSaveResults

        With Assi
            Select Case Page

                Case 1

                    With .Data(eAssi.ctPrinter)
                        mDevName = .Druckername
                        mSchacht = .Schacht
                        mAnzahl = .AnzahlDrucke
                        mSplitterDistance = .SplitterDistance
                    End With

                    ' ResultInteger converts the entries; this value drives the calculator's year
                    ' in Drucken.
                    mVonJahr = .ResultInteger(eAssi.ctJahrgang)

                    mBemessungZustellungenProJahr = .ResultInteger(eAssi.ctZustellungen)
                    mAlleBezirkeSeparatDrucken = .ResultBoolean(eAssi.ctAlleBezirke)


            End Select
        End With

    End Sub

    ''' <summary>
    ''' Settings are saved before printing, so they persist even if printing finds no data.
    ''' </summary>
    Private Sub Assi_AssReady() Handles Assi.AssReady

        Call clsRtm.RegSchreiben(clsRtm.HKeys.HKEY_CURRENT_USER, REGKEY, "Drucker", mDevName)
        Call clsRtm.RegSchreiben(clsRtm.HKeys.HKEY_CURRENT_USER, REGKEY, "AnzahlDrucke", CStr(mAnzahl))
        Call clsRtm.RegSchreiben(clsRtm.HKeys.HKEY_CURRENT_USER, REGKEY, "Schacht", CStr(mSchacht))
        clsRtm.BoolOption(REGKEY, "AlleBezirke") = mAlleBezirkeSeparatDrucken

        Call clsRtm.RegSchreiben(clsRtm.HKeys.HKEY_CURRENT_USER, REGKEY, "Zustellungen", mBemessungZustellungenProJahr)

        Call clsRtm.RegSchreiben(clsRtm.HKeys.HKEY_CURRENT_USER, REGKEY, "SplitterDistance", mSplitterDistance)

        Call AssiDrucken()

    End Sub

    Private Sub AssiDrucken()
        ' Disposing first makes InitPrinter build a fresh Druck with the current printer, tray,
        ' copies and preview flag.
        Call DruckerDispose()
        Call Drucken(Assi, False, False)
        Call DruckBeenden(False)
    End Sub

    ''' <summary>
    ''' Drucker beenden, testet alle Initialisierungen und gibt andere Werte frei.
    ''' </summary>
    ''' <remarks></remarks>
    Private Sub DruckBeenden(Optional ByVal NurPDF As Boolean = False)

        ' The job is sent unless only a PDF is wanted. After a preview the printer stays alive;
        ' otherwise it is disposed. mPreview is reset so the next run prints normally.
        If NurPDF = False Then
            mDrucker?.Print()
        End If

        If mPreview = False Then
            If NurPDF = False Then Call DruckerDispose()
        End If

        mPreview = False

    End Sub

    Private Sub DruckerDispose()
        mDrucker?.Dispose()
        mDrucker = Nothing
    End Sub

    Public Overrides Sub Drucken(ByVal OwnerObject As System.Windows.Forms.IWin32Window, ByVal Preview As Boolean, ByVal NoGUI As Boolean)


        WSStart.ChangeMouse(True)

        ' The results are read out before the calculator is disposed, and only the district list
        ' and the two result lists are kept.
        mBerechneAuftraege = New clsBerechneBereinigteAuftraege(-1, mVonJahr, mAlleBezirkeSeparatDrucken)

        mErgebnisseMonate = mBerechneAuftraege.ErgebnisseMonat
        mErgebnisseQuartal = mBerechneAuftraege.ErgebnisseQuartal

        mBezirke = mBerechneAuftraege.BezirkeListe

        mBerechneAuftraege.Dispose()
        mBerechneAuftraege = Nothing


        Call InitPrinter(OwnerObject, FRMCAPTION)

        With mDrucker

            ' Overlay records of this protocol, sorted by page, row and column, joined with their
            ' text blocks; PrintOverlay draws them on every district page.
            mPrtRS = OpenWorkshopMDB("Select Overlay.ID, Overlay.Seite, Overlay.Zeile, Overlay.Spalte, Overlay.ProtokollID, Textbausteine.Textbaustein FROM Textbausteine INNER JOIN Overlay On Textbausteine.ID = Overlay.BausteinID " &
              "WHERE (((Overlay.ProtokollID) = " & PRTID_BERECHNUNG & ")) ORDER BY Overlay.Seite, Overlay.Zeile, Overlay.Spalte")

            ' PrintData returns True once at least one district was printed. If none was, the
            ' printer is disposed, so the following DruckBeenden has nothing to print.
            If PrintData() Then
                Call .AddPage()
            Else
                clsRtm.WSMsgBox("Es sind keine Daten zum Drucken aus den bereinigten Akten vorhanden.", "Keine Daten vorhanden")
                mDrucker.Dispose()
                mDrucker = Nothing
            End If

            ' The reader is released in both branches.
            TryCast(CObj(mPrtRS), IDisposable)?.Dispose()
            mPrtRS = Nothing

        End With

        WSStart.ChangeMouse(False)

    End Sub

    Private Function DatenVorhanden(ByVal UseBezirk As Integer) As Boolean

        Dim Value As Integer

        'Wenn Daten vorhanden sein sollen
        On Error Resume Next
        ' A missing district or row raises an error that is skipped, leaving Value at 0, so that
        ' district counts as empty. Example: values 0 and 5 give 5, which means there is data.
        Value += mErgebnisseMonate(UseBezirk)(0)(1)
        Value += mErgebnisseMonate(UseBezirk)(0)(2)
        On Error GoTo 0

        Return Value > 0

    End Function

    ''' <summary>
    ''' Writes one landscape page per district with data, with a row per month and a bold row after
    ''' every third month. Returns False when no printer exists or nothing was printed.
    ''' </summary>
    Private Function PrintData() As Boolean

        Dim Ops As Integer
        Dim y As Double

        Dim ert As List(Of Integer)
        Dim erv As Integer
        Dim erv1 As Integer
        Dim erv2 As Double
        Dim erv3 As Integer
        Dim ergGesamt As Double

        Dim ritzeile As Boolean

        Dim Bemessung As Integer
        Dim AlleBez As Integer

        Dim Bezirksbezeichnung As String
        Dim BezirkeSchleife As Integer

        Dim ErgDrucken As Boolean
        Dim F As Druck.eWSDruckKonstantenVB6

        If mDrucker Is Nothing Then Exit Function

        ' In separate mode every district index is printed; otherwise only index 0, the combined
        ' result.
        If mAlleBezirkeSeparatDrucken Then
            AlleBez = mBezirke.Count - 1
        Else
            AlleBez = 0
        End If
        For BezirkeSchleife = 0 To AlleBez
            If DatenVorhanden(BezirkeSchleife) = False Then
                Continue For
            End If

            Call GVDaten.Allgemein.PrintOverlay(mDrucker, mPrtRS)

            'Bei der Bezirksbezeichnung "keinem Bezirk zugeordnet", wenn alle Bezirke separat ausgewertet werden
            If BezirkeSchleife = 0 Then
                ' Index 0 means unassigned files in separate mode and the overall total otherwise,
                ' so it is printed without a district name.
                If mAlleBezirkeSeparatDrucken Then
                    Bezirksbezeichnung = "Keinem Bezirk zugeordnet"
                Else
                    Bezirksbezeichnung = vbNullString
                End If
            Else
                Bezirksbezeichnung = mBezirke(BezirkeSchleife)
            End If

            With mDrucker

                ' The district name is appended in parentheses only when a label exists.
                .mm(20, 17, "Personalbedarfsberechnung für das Jahr " & mVonJahr.ToString & If(Len(Bezirksbezeichnung) > 0, " (" & Bezirksbezeichnung & ")", vbNullString), 10)
                .mm(24, 17, "Zu berücksichtigende Zustellungen: " & mBemessungZustellungenProJahr)

                y = 40

                ' Counts the quarter rows already inserted, so the month rows below shift down.
                Dim quartal As Integer = 0

                'Monat
                For x = 1 To mErgebnisseMonate(BezirkeSchleife).Count - 1

                    ' Rows are 6 mm apart from y = 40, and each earlier quarter row adds one slot.
                    ' Example: month 3 lands at 58 and its quarter row at 64; month 4 then goes to
                    ' 40 + (4 + 1) * 6 = 70.
                    y = 40 + ((x + quartal) * 6)

                    ritzeile = (x Mod 3) = 0  'Nach jedem 3. Monat folgt die Quartalszeile

                    If ritzeile Then
                        quartal += 1
                        Ops = 2
                    Else
                        Ops = 1
                    End If

                    For QM = 1 To Ops
                        ' Pass 1 prints the month row in normal type. Pass 2, only after every
                        ' third month, prints the quarter row 6 mm lower in bold.
                        Select Case QM

                            Case 1
                                ert = mErgebnisseMonate(BezirkeSchleife)(x)
                                ' Integer division sets the benchmark per month or quarter.
                                ' Example: 1000 per year gives 83 per month and 250 per quarter.
                                Bemessung = mBemessungZustellungenProJahr \ 12
                                F = Druck.eWSDruckKonstantenVB6.wsNormal

                            Case 2
                                y += 6
                                ert = mErgebnisseQuartal(BezirkeSchleife)(quartal)
                                Bemessung = mBemessungZustellungenProJahr \ 4
                                F = Druck.eWSDruckKonstantenVB6.wsFett

                        End Select

                        erv1 = ert(1)
                        erv3 = ert(2)

                        .mm(y, 59, erv1.ToString, F)
                        .mm(y, 79, erv3.ToString, F)


                        ' Only quarter rows get the computed columns. Deliveries up to the
                        ' benchmark count fully, and the excess counts one third, rounded down.
                        ' Example: benchmark 250, column 1 = 400, column 2 = 100 gives 250, 50 and
                        ' a total of 400; column 1 = 200 gives 200, 0 and 300.
                        If QM = 2 Then
                            If erv1 > Bemessung Then
                                erv = Bemessung
                                erv2 = (erv1 - Bemessung) \ 3
                            Else
                                erv = erv1
                                erv2 = 0
                            End If

                            ergGesamt = erv3 + erv + erv2

                            ' Columns sit at x = 59, 79, 99, 119 and 139 mm.
                            .mm(y, 99, erv.ToString, F)
                            .mm(y, 119, erv2.ToString, F)
                            .mm(y, 139, ergGesamt.ToString, F)
                        End If

                    Next QM

                Next x

                'hier ins Protokoll drucken und pro bezirk eine Seite
                Call .AddPage()

                ' Each printed district ends with a new page. The flag means at least one district
                ' had data.
                ErgDrucken = True

            End With

        Next BezirkeSchleife

        Return ErgDrucken

    End Function

    ''' <summary>
    ''' Creates the landscape Druck only when none exists. It starts a new page if the job already
    ''' has pages, then resets paper, orientation, copy type, document path and job name on every
    ''' call.
    ''' </summary>
    Private Sub InitPrinter(ByVal OwnerObject As System.Windows.Forms.IWin32Window, ByVal JobName As String)

        Dim PrinterNeu As Boolean

        If mDrucker Is Nothing Then

            mDrucker = New Druck(OwnerObject, JobName, mAnzahl, mPreview, mDevName, mSchacht)

            With mDrucker
                .PageOrientation = Druck.ePageOrientation.Landscape
            End With

            PrinterNeu = True

        End If

        With mDrucker

            If .PrintJobsPageCount > 0 Then Call .AddPage()

            ' The document folder lies under the data directory, in "Dok", then the last two
            ' characters of DA8, then "Register".
            .DocPath = clsRtm.MakePath(WSStart.App_DataDir, "Dok", Right(clsCommon.DA8, 2), "Register")

            .PaperSize = PaperKind.A4
            .PageOrientation = Druck.ePageOrientation.Landscape
            .Copytype = Druck.eCopyTypes.NoCopy

            ' Application name and author are set only on a newly created printer.
            If PrinterNeu Then
                .ApplicationName = WSStart.App.Title
                .Author = GVDaten.Allgemein.Anwender.Name & " " & GVDaten.Allgemein.Amtsbezeichnung
            End If

            .JobName = JobName

        End With

    End Sub

    ''' <summary>
    ''' Preview works only on the last step. mPreview is set before printing, so InitPrinter passes
    ''' it to Druck and DruckBeenden keeps the printer afterwards.
    ''' </summary>
    Private Sub Assi_AssCommand(ByVal Page As Integer, ByVal ID As Integer) Handles Assi.AssCommand

        With Assi

            Select Case Page

                Case .AnzahlSchritte

                    Select Case ID

                        Case eAssi.idVorschau

                            mPreview = True
                            AssiDrucken()

                    End Select

            End Select
        End With

    End Sub

End Class
