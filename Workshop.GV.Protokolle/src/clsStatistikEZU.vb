' Builds a yearly count of electronic service. A one-page wizard collects printer settings and a
' year. DoTheLoop then scans every file of register DR1 and adds ZustElektronisch into mDaten at
' the row derived from ErlDatum_4a, and PrintData lays that table out on a Druck document.
' Finishing the wizard prints, while its extra button runs the same loop with mPreview set so the
' output is previewed. Printer settings persist under REGKEY in the current user's registry
' between runs, and mDaten is rebuilt on every run.
Imports System.Drawing.Drawing2D
Imports Workshop.WSRtmNet
Imports Workshop.WSRtmNet.clsRtm
Imports Workshop.WSRtmNet.clsCommon
Imports Workshop.GVDaten
Imports Workshop.GVDaten.Enums


Public Class clsStatistikEZU
    Inherits WSClass

    ''' <summary>
    ''' The caption is also what GibForm searches for, so a second Go only focuses the open wizard.
    ''' </summary>
    Const FRMCAPTION As String = "Statistik der EZu's"

    Private ReadOnly REGKEY As String = clsCommon.PROG_ID & "StatistikEZU"

    Private mDrucker As Druck
    Private WithEvents mInfo As clsProgress
    Private WithEvents Assi As frmWSAssistent
    ''' <summary>
    ''' Page numbers, command IDs and control indices share one enum, so pgEinstellungen and ctInfo
    ''' both equal 1; ctInfo matches the label placed in Data(1).
    ''' </summary>
    Private Enum eAssi
        pgEinstellungen = 1
        btnPreview = 100
        ctInfo = 1
        ctPrinter = 2
        ctJahr = 3
    End Enum

    Private mDevName As String
    Private mSchacht As Integer
    Private mAnzahlDrucke As Integer
    Private mPreview As Boolean
    Private mSplitterDistance As Integer
    Private mDuplex As Boolean
    Private mJahr As String
    ''' <summary>
    ''' Counts per row, only column 0 used: rows 1 to 12 are printed as months, row 0 receives
    ''' counts added while MonatErl is still 0 and is printed as "n. zugeordnet".
    ''' </summary>
    Private mDaten(,) As Integer
    Private mTyp As Declarations.eTyp

    '----------------------------------------------------------------Go
    Public Overrides Function Go(GoParams As GoParams) As DialogResult

        Dim Frm As Form = Nothing

        MyBase.Go(GoParams)
        ' When a wizard with this caption is already open it is only brought to the front,
        ' otherwise a new one is built; OK is returned either way.
        If WSAllgemeinCode.GibForm(Frm, "frmWSAssistent", FRMCAPTION) Then
            WSSetFocus(Frm) : Frm = Nothing
        Else
            InitAssi()
        End If

        Return System.Windows.Forms.DialogResult.OK

    End Function

    '-------------------------------------------------------------InitAssi
    Private Sub InitAssi()

        'alle aus der Registry lesen
        mDevName = RegLesen(HKeys.HKey_Current_User, REGKEY, "Drucker")
        mSchacht = IntVal(RegLesen(HKeys.HKey_Current_User, REGKEY, "Schacht"))
        mAnzahlDrucke = IntVal(RegLesen(HKeys.HKey_Current_User, REGKEY, "AnzahlDrucke"))
        mDuplex = CBool(IntVal(RegLesen(HKeys.HKey_Current_User, REGKEY, "Duplex")))
        mSplitterDistance = IntVal(RegLesen(HKeys.HKey_Current_User, REGKEY, "SplitterDistance"))
        ' The default year is the last four characters of DA8, the same upper bound AssValidate
        ' checks against.
        mJahr = Right(DA8, 4)

        ' Defaultdrucker lesen falls keine Registrywertvorhanden
        If Len(mDevName) = 0 Then
            mDevName = GetDefaultPrinter(mSchacht)
        End If
        ' Only negative counts are replaced; 0 stays and is then rejected by AssValidate.
        If mAnzahlDrucke < 0 Then
            mAnzahlDrucke = 1
        End If

        Assi = New frmWSAssistent
        With Assi
            .FormCaption = FRMCAPTION
            .RegistryName = "assStatistik der EZu's"
            .AutoTitleWidth = True
            .SymbolSize = 32
            .Symbol = wsIcons.eIcons.DRUCKER
            .AnzahlSchritte = 1
            .Schritt(1) = "Einstellungen"
            .MinimumSize = New Size(700, 650)
            .AddCommand(eAssi.btnPreview, StandardText(Declarations.StringIDs.Preview), "Zeigt eine Vorschau der Statistik an", True, True, Nothing, Nothing, 0, False)
            ' From here the wizard's events drive the class: AssLoadPage, AssValidate,
            ' AssSaveResults, then AssReady or AssCommand.
            .Go(New GoParams(GoParams.ProgID, Nothing, 0, Nothing, GoParams.Icon, Nothing))
        End With

    End Sub

    '---------------------------------------------------------Assi_Load
    Private Sub Assi_AssLoadPage(Page As Integer, ByRef Titel As String, ByRef Hilfe As String) Handles Assi.AssLoadPage

        Dim Info As String = String.Empty

        With Assi
            Select Case Page

                ' Einstellungen
                Case 1
                    Info = "Der angegebene Zeitraum wird nach Statistik-" & vbNewLine &
                            "eintragungen durchsucht." & vbNewLine

                    Titel = "Treffen Sie Ihre Auswahl"
                    ' Three elements: the info label in Data(1), the printer control at ctPrinter
                    ' (2) and the year field at ctJahr (3).
                    .Elemente = 3

                    With .Data(1)
                        .TypeOfControl = Declarations.assControlType.eLabel
                        .Caption = Info
                    End With

                    .CreateWSPrinter(eAssi.ctPrinter, mDevName, mSchacht, mAnzahlDrucke, True, mDuplex, False, False, "Wählen Sie einen Drucker aus", Nothing, mSplitterDistance)
                    .CreateEditfield(eAssi.ctJahr, "&Jahr", mJahr, Declarations.eEditfieldTypen.typZIFFERN, True,
                                     "Auszuwertender Jahrgang", Nothing, 4, -1)

            End Select
        End With

    End Sub

    '---------------------------------------------------------Assi_SaveRes
    Private Sub Assi_AssSaveResults(Page As Integer) Handles Assi.AssSaveResults

        With Assi
            Select Case Page
                Case 1
                    With .Data(eAssi.ctPrinter)
                        mDevName = .Druckername
                        mSchacht = .Schacht
                        mDuplex = .Duplex
                        mAnzahlDrucke = .AnzahlDrucke
                        mSplitterDistance = .SplitterDistance
                    End With
                    ' The year is kept only in memory; the registry writes below cover printer
                    ' settings alone, so each new wizard starts again from the DA8 year.
                    mJahr = .Result(eAssi.ctJahr)
                    RegSchreiben(HKeys.HKey_Current_User, REGKEY, "Drucker", mDevName)
                    RegSchreiben(HKeys.HKey_Current_User, REGKEY, "Schacht", mSchacht)
                    RegSchreiben(HKeys.HKey_Current_User, REGKEY, "AnzahlDrucke", mAnzahlDrucke)
                    RegSchreiben(HKeys.HKey_Current_User, REGKEY, "Duplex", mDuplex)
                    RegSchreiben(HKeys.HKey_Current_User, REGKEY, "SplitterDistance", mSplitterDistance)
            End Select
        End With

    End Sub

    '---------------------------------------------------------Assi_Validate
    Private Sub Assi_AssValidate(Page As Integer, ByRef Cancel As Boolean, ByRef Msg As String, ByRef ErrObjNr As Integer) Handles Assi.AssValidate

        With Assi
            ' Checks run in order and stop at the first failure, which sets the message, the
            ' control to focus through ErrObjNr, and Cancel.
            If Len(.Data(eAssi.ctPrinter).Druckername) = 0 Then
                Msg = "Sie müssen einen Drucker auswählen"
                ErrObjNr = eAssi.ctPrinter
                Cancel = True
            ElseIf .Data(eAssi.ctPrinter).AnzahlDrucke < 1 Then
                Msg = "Sie müssen die Anzahl der Drucke angeben"
                ErrObjNr = eAssi.ctPrinter
                Cancel = True
            ElseIf IntVal(.Result(eAssi.ctJahr)) > IntVal(Right(DA8, 4)) Then
                Msg = "In die Zukunft kann ich (noch) nicht schauen."
                ErrObjNr = eAssi.ctJahr
                Cancel = True
            End If
        End With

    End Sub

    '----------------------------------------------------------Assi_Command
    Private Sub Assi_AssCommand(Page As Integer, ID As Integer) Handles Assi.AssCommand

        With Assi
            Select Case Page
                ' The only page hosts the preview button; mPreview is raised just for this run so
                ' PrintData previews instead of printing, then reset so AssReady prints.
                Case eAssi.pgEinstellungen
                    mPreview = True
                    DoTheLoop()
                    mPreview = False
            End Select
        End With

    End Sub

    '-------------------------------------------------------------DoTheLoop
    Private Sub DoTheLoop()

        Dim DR As DRAkte = Nothing
        Dim Monat As Integer
        Dim Akte As Integer
        Dim Register As eSperren
        Dim Anzahl As Integer
        Dim MonatErl As Integer
        Dim HatEZU As Boolean

        Dim Fehler As AktenFehler

        Register = eSperren.DR1
        mInfo = New clsProgress
        mInfo.Go(GoParams, clsProgress.ProgressDialogTyp.InfoMitProgressbar, "Analyse", "Ich bearbeite Akte ", 0, True, Nothing)
        ' ReDim discards the previous run's counts, giving rows 0 to 12 and a single column.
        ReDim mDaten(12, 0)

        ' Monat is the last two digits of the chosen year, used both to find the last file and as
        ' the suffix of every file number.
        Monat = IntVal(Right(mJahr, 2))
        Dim LetzteAkte As Integer = Allgemein.Register.LetzteAkte(Register, Monat)
        For Akte = 1 To LetzteAkte
            ' Reset per file so a skipped file adds 0 to whatever row MonatErl points at.
            Anzahl = 0
            If mInfo IsNot Nothing Then
                mInfo.InfoText = "Ich bearbeite Akte " & Akte & " von " & LetzteAkte & "..."
            End If
            ' The file key is the running number followed by Monat as text: for Monat 23, file 5
            ' is requested as 523.
            DR = Allgemein.Register.Akte(Register, Akte & Monat, True, Fehler, True)
            If Fehler = AktenFehler.keinFehler OrElse Fehler = AktenFehler.keinFehler Then
                If DR IsNot Nothing Then
                    With DR
                        If .Register = eSperren.DR1 Then
                            If .ZustElektronisch > 0 Then
                                If Len(.ErlDatum_4a) > 0 Then
                                    ' Files whose ErlDatum_4a ends in two digits below Monat are
                                    ' skipped; for Monat 23 a date ending in 22 is ignored while
                                    ' one ending in 23 is counted.
                                    If IntVal(Right(.ErlDatum_4a, 2)) < Monat Then

                                    Else
                                        ' Characters 3 and 4 of the DateTo6 form of the date
                                        ' become the mDaten row.
                                        MonatErl = IntVal(Mid(DateTo6(.ErlDatum_4a), 3, 2))
                                        Anzahl = .ZustElektronisch
                                        HatEZU = True
                                    End If
                                End If

                                ' Runs for every file with electronic service, counted or not;
                                ' skipped ones add the zeroed Anzahl.
                                mDaten(MonatErl, 0) += Anzahl
                            End If
                        End If
                    End With
                End If
            End If
        Next

        ' Sets a global switch for three federal states after the scan, so the counts gathered
        ' above are not affected by it.
        If Allgemein.Schalter.Bundesland = Declarations.eBundeslaender.BAYERN Or Allgemein.Schalter.Bundesland = Declarations.eBundeslaender.HAMBURG Or Allgemein.Schalter.Bundesland = Declarations.eBundeslaender.Saarland Then
            Allgemein.Schalter.DR1imDR2 = True
        End If

        ' HatEZU is set by any counted file; without one nothing is printed and a notice is shown
        ' instead.
        If HatEZU Then
            PrintData()
        Else
            WSMsgBox("Es wurden keine elektronischen Zustellungen gefunden.", "Hinweis", Declarations.WSMsgBoxButtons.OKOnly, Declarations.TDStandardIcon.Information, Nothing)
        End If

        ' The progress dialog is closed and released on both branches.
        If mInfo IsNot Nothing Then
            With mInfo
                .Close()
                .Dispose()
            End With
        End If
        mInfo = Nothing

    End Sub

    '--------------------------------------------------------------PrintData
    Private Sub PrintData()
        Dim Monat, Summe As Integer

        'Drucker instanzieren falls vorhanden und erforderlich
        If Len(mDevName) > 0 Then

            mDrucker = New Druck(Assi, "Statistik der E-Zustellungen", mAnzahlDrucke,
                                 WSStart.IstIde, mDevName, mSchacht)

            ' Kopf drucken
            With mDrucker

                Dim RandY, RandX As Double

                ' The first argument of mm is the vertical position and the second the horizontal,
                ' as the header's LinieMM calls show: RandX grows per line, RandY 20 is the label
                ' column and RandY+33, i.e. 53, the right-aligned count column.
                RandY = 20
                If IsBound(mDaten) Then

                    ' Printheader returns the next free line: 18 plus 4+4+4+8+4+1+8+1+4 gives 56
                    ' for January, so December lands at 100 and RandX ends at 104.
                    Printheader(RandX)

                    For Monat = 1 To 12
                        .mm(RandX, RandY, clsCommon.MonthName(Monat, False), 10, 0)
                        .mm(RandX, RandY + 33, CStr(mDaten(Monat, 0)), 10, Druck.eWSDruckKonstantenVB6.wsRechtsbuendig)
                        Summe += mDaten(Monat, 0)
                        RandX += 4
                    Next
                    ' The unassigned row is printed only when nonzero, two units lower, moving
                    ' RandX from 104 to 110.
                    If mDaten(0, 0) > 0 Then
                        RandX += 2
                        .mm(RandX, RandY, "n. zugeordnet", 10, 0)
                        .mm(RandX, RandY + 33, CStr(mDaten(0, 0)), 10, Druck.eWSDruckKonstantenVB6.wsRechtsbuendig)
                        Summe += mDaten(0, 0)
                        RandX += 4
                    End If

                    ' The rule sits 3 units above the Summe line across columns 20 to 60; without
                    ' unassigned counts it is at 101 and Summe at 105.
                    .LinieMM(RandX - 3, 20, RandX - 3, 60, False, DashStyle.Solid, 10)
                    RandX += 1
                    .mm(RandX, RandY, "Summe", 10, Druck.eWSDruckKonstantenVB6.wsFett)
                    .mm(RandX, RandY + 33, CStr(Summe), 10, Druck.eWSDruckKonstantenVB6.wsRechtsbuendig Or Druck.eWSDruckKonstantenVB6.wsFett)

                    Allgemein.CopyRightDruck(mDrucker, False, 0, Nothing, False, 13)

                    ' mPreview chooses between screen preview and printing.
                    .Print(mPreview, -1)
                End If

            End With

            ' A fresh Druck is built and disposed on every run, so preview and print never share a
            ' document.
            If mDrucker IsNot Nothing Then
                mDrucker.Dispose()
            End If
            mDrucker = Nothing
        End If


    End Sub

    '-----------------------------------------------------------Printheader
    Private Sub Printheader(ByRef Zeile As Double)

        Dim Titel As String = String.Empty

        ' Without a printer, Zeile is left unchanged.
        If mDrucker Is Nothing Then Exit Sub

        Zeile = 18

        With mDrucker

            .mm(Zeile, 20, Allgemein.Anwender.Dienstbezeichnung & " " & Allgemein.Anwender.Name, 14, Druck.eWSDruckKonstantenVB6.wsFett)
            Zeile += 4
            ' "Amtsgericht" is prepended only when the court name lacks that word, compared in
            ' upper case.
            .mm(Zeile, 20, "Beim " & If(InStr(UCase(Allgemein.Anwender.AG(Nothing).Name1), "AMTSGERICHT") > 0, Allgemein.Anwender.AG(Nothing).Name1,
                                                           " Amtsgericht " & Allgemein.Anwender.AG(Nothing).Name1), 12, 0)
            Zeile += 4
            .mm(Zeile, 20, Allgemein.Anwender.Strasse, 10, 0)
            Zeile += 4
            .mm(Zeile, 20, Allgemein.Anwender.PLZOrt, 10, 0)

            Zeile += 8
            .mm(Zeile, 20, "Statistik der elektronischen Zustellungen", 14, Druck.eWSDruckKonstantenVB6.wsFett)

            ' The range starts at 1 January of the chosen year and ends at GVDatum, whatever year
            ' that falls in.
            Titel = "Auswertungszeitraum 01.01." & mJahr & " - " & DateTo8(Allgemein.GVDatum)
            Zeile += 4
            .mm(Zeile, 20, Titel, 10, 0)

            Zeile += 1
            .LinieMM(Zeile, 20, Zeile, 195, False, DashStyle.Solid, 10)

            'Headline1
            Zeile += 8
            .mm(Zeile, 20, "Monat", 10, Druck.eWSDruckKonstantenVB6.wsFett)
            .mm(Zeile, 45, "Anzahl", 10, Druck.eWSDruckKonstantenVB6.wsFett)

            Zeile += 1
            .LinieMM(Zeile, 20, Zeile, 60, False, DashStyle.Solid, 10)
            Zeile += 4

        End With
    End Sub

    '-----------------------------------------------------------Assi_GoReady
    Private Sub Assi_AssReady() Handles Assi.AssReady

        ' Finishing the wizard runs the loop with mPreview False, so output goes to the printer.
        DoTheLoop()

    End Sub

    '-------------------------------------------------------------DisposeWS
    Private Sub clsStatistikEZU_DisposeWS(sender As Object, ByRef Cancel As Boolean) Handles MyBase.DisposeWS

        ' Releases the counts when the object is disposed.
        mDaten = Nothing
        mDaten = Nothing

    End Sub
End Class
