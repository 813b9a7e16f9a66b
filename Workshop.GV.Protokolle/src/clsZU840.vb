' Runs a two-page print wizard that prints a delivery form for each selected third-party debtor
' across a range of files for one year. Options live in the current-user registry under two keys:
' InitAssi reads them before the wizard opens and Assi_AssReady writes them back before printing.
' Between those, AssLoadPage fills the controls from the fields, AssValidate checks the input,
' AssSaveResults copies it back to the fields, and AssLostFocus loads the debtor list from the
' start file. Drucken walks the range, prints and records history, and collects file numbers for
' DoPostZU to print or store. Preview runs the same path through AssCommand.
Imports Workshop.WSRtmNet
Imports Workshop.WSRtmNet.Declarations
Imports Workshop.GVDaten
Imports Workshop.GVDaten.Enums

''' <summary>
''' Go is the entry point; everything after it runs from InitAssi and from the wizard's events.
''' </summary>
Public Class clsZU840
    Inherits WSClass

    ''' <summary>
    ''' Serves as the wizard caption, as the caption GibForm searches for to find an already open
    ''' wizard, and as the title of message boxes.
    ''' </summary>
    Private Const FRMCAPTION As String = "Seriendruck ZU 122"
    ''' <summary>
    ''' Form identifier handed to Allgemein.DruckeSeiten with every print job.
    ''' </summary>
    Private Const PRTID As Int32 = 39

    ''' <summary>
    ''' Holds the wizard options such as date, time, person and page choices; printer settings go
    ''' under REGKEY840 instead.
    ''' </summary>
    Private ReadOnly REGKEY As String = clsCommon.PROG_ID & "\Seriendruck 840"
    ''' <summary>
    ''' Holds printer, tray and splitter settings, with suffix 1 and 2 for the two copies.
    ''' </summary>
    Private ReadOnly REGKEY840 As String = clsCommon.PROG_ID & "\840er"
    ''' <summary>
    ''' Index 0 is the printer for the original, 1 and 2 for the first and second copy; 1 and 2 are
    ''' only read, shown and used when Z840VerschiedeneDrucker is set.
    ''' </summary>
    Private mDevice(2) As String
    ''' <summary>
    ''' Trays paired index for index with mDevice.
    ''' </summary>
    Private mSchacht(2) As Int32
    ''' <summary>
    ''' mDatum is kept in the short form from DateTo6 and widened with DateTo8 for printing; mJahr
    ''' is a four-digit year whose last two digits are appended to a file number to build the file
    ''' key.
    ''' </summary>
    Private mDatum, mUhrzeit, mJahr As String
    ''' <summary>
    ''' mVon..mBis is the file number range to print; mLetzte is the highest file number of the
    ''' chosen year and caps mBis.
    ''' </summary>
    Private mVon, mBis, mLetzte As Int32
    ''' <summary>
    ''' Always DR1, set in InitAssi before any lookup.
    ''' </summary>
    Private mRegister As eSperren
    ''' <summary>
    ''' Values 1 to 3 follow the order of the option buttons on page 1, so the selected option index
    ''' can be stored directly.
    ''' </summary>
    Private Enum eDruckPostZU
        pzuKeine = 1
        pzuSofortDruck = 2
        pzuFormularSpeicher = 3
    End Enum
    ''' <summary>
    ''' A value of 0 from an empty registry entry is mapped to pzuKeine in InitAssi.
    ''' </summary>
    Private mDruckPZU As eDruckPostZU
    Private mGleicheDrittSchuldner As Boolean
    ''' <summary>
    ''' mListOfPersons is a pipe-separated list feeding the combo on page 1, without a trailing
    ''' pipe.
    ''' </summary>
    Private mPerson, mListOfPersons As String
    Private mOhneUnterschrift As Boolean
    Private mNebstNichtDrucken As Boolean
    Private mAntwortenDrucken As Boolean
    Private mPostUebergabeNichtDrucken As Boolean
    Private mErledigungsdatumEintragen As Boolean
    ''' <summary>
    ''' Three digits, one each for original, copy 1 and copy 2, where "1" means print; "101" prints
    ''' the original and the second copy.
    ''' </summary>
    Private mSeiten As String
    Private mMitKostenDoku As Boolean

    ''' <summary>
    ''' Names of the start file's third-party debtors, debtor i stored at index i-1; the page 2
    ''' checked list shows them, and the selected indices refer into this array.
    ''' </summary>
    Private mDrittschuldner() As String
    ''' <summary>
    ''' Set when the start file has no third-party debtors; Drucken then ignores the same-debtor
    ''' option.
    ''' </summary>
    Private mKeineDrittschuldner As Boolean
    ''' <summary>
    ''' Pipe-separated indices into mDrittschuldner as returned by the checked list.
    ''' </summary>
    Private mGewaehlteDrittschuldner As String
    ''' <summary>
    ''' Upper bound of Drucken's outer pass loop, so one less than the number of passes.
    ''' </summary>
    Private mAnzahlGewaehlteDrittschuldner As Int32

#Region "Assi"
    Private WithEvents Assi As frmWSAssistent

    ''' <summary>
    ''' Splitter positions of the printer controls, restored from and saved to REGKEY840.
    ''' </summary>
    Private mSplitterDistance1 As Int32
    Private mSplitterDistance2 As Int32
    Private mSplitterDistance3 As Int32

    ''' <summary>
    ''' Values overlap on purpose: page numbers and control indexes of each page are separate
    ''' spaces, so ctJahrgang and ctVonDR are both 1 but live on different pages. Preview is 99, the
    ''' command ID added in InitAssi. The extra printer controls use the literal indexes 8 and 9.
    ''' </summary>
    Private Enum eassCtrls
        Preview = 99

        pgEinstellungen = 1
        pgEingaben = 2

        ctJahrgang = 1
        ctDrittschWie1Akte = 2
        ctOptPostZU = 3
        ctButtonListe = 4
        ctUebergabePerson = 5

        ctVonDR = 1
        ctBisDR = 2
        ctDrittschuldner = 3
        ctOriginalZUDrucken = 4
        ctAbschrift1 = 5
        ctAbschrift2 = 6
        ctDrucker = 7
        ctDatumZust = 10
        ctUhrzeitZust = 11
        ctAngetroffeneVerzichtet = 12
        ctAntwortAufFragenDrucken = 13
        ctNebstBeglAbschrift = 14
        ctPostUebergabeVermerk = 15
        ctKostZustDokuDrucken = 16
        ctErledigungsdatumEintragen = 17

    End Enum
#End Region

    ''' <summary>
    ''' Sets the release metadata fields inherited from WSClass.
    ''' </summary>
    Public Sub New()
        FRMRELEASE = "1.00"
        FRMDATE = "31.10.2020"
        FRMERSTELLTVON = "Max Mustermann"
    End Sub
    ''' <summary>
    ''' If a wizard with this caption is already open it is only focused, so a second call never
    ''' starts a second wizard. The result is always OK because the work happens in the wizard's
    ''' events.
    ''' </summary>
    Public Overrides Function Go(GoParams As GoParams) As DialogResult
        Dim frm As Form = Nothing

        MyBase.Go(GoParams)
        If GibForm(frm, "frmWSAssistent", FRMCAPTION) Then
            clsRtm.WSSetFocus(frm)
            frm = Nothing
        Else
            InitAssi()
        End If
        Return DialogResult.OK
    End Function

    ''' <summary>
    ''' Loads all saved settings and applies defaults. It then finds the last file of the year and
    ''' opens the wizard only if that year has files.
    ''' </summary>
    Private Sub InitAssi()

        mDevice(0) = clsRtm.RegLesen(clsRtm.HKeys.HKEY_CURRENT_USER, REGKEY840, "Drucker")
        mSchacht(0) = clsRtm.IntVal(clsRtm.RegLesen(clsRtm.HKeys.HKEY_CURRENT_USER, REGKEY840, "Schacht"))
        mSplitterDistance1 = clsRtm.IntVal(clsRtm.RegLesen(clsRtm.HKeys.HKEY_CURRENT_USER, REGKEY840, "SplitterDistance1"))
        ' The copy printers are only loaded when separate printers per page are switched on,
        ' leaving indexes 1 and 2 empty otherwise.
        If Allgemein.Schalter.Z840VerschiedeneDrucker Then
            mDevice(1) = clsRtm.RegLesen(clsRtm.HKeys.HKEY_CURRENT_USER, REGKEY840, "Drucker1")
            mSchacht(1) = clsRtm.IntVal(clsRtm.RegLesen(clsRtm.HKeys.HKEY_CURRENT_USER, REGKEY840, "Schacht1"))
            mSplitterDistance2 = clsRtm.IntVal(clsRtm.RegLesen(clsRtm.HKeys.HKEY_CURRENT_USER, REGKEY840, "SplitterDistance2"))
            mDevice(2) = clsRtm.RegLesen(clsRtm.HKeys.HKEY_CURRENT_USER, REGKEY840, "Drucker2")
            mSchacht(2) = clsRtm.IntVal(clsRtm.RegLesen(clsRtm.HKeys.HKEY_CURRENT_USER, REGKEY840, "Schacht2"))
            mSplitterDistance3 = clsRtm.IntVal(clsRtm.RegLesen(clsRtm.HKeys.HKEY_CURRENT_USER, REGKEY840, "SplitterDistance3"))
        End If

        mUhrzeit = clsRtm.RegLesen(clsRtm.HKeys.HKEY_CURRENT_USER, REGKEY, "Uhrzeit")
        mDatum = clsRtm.RegLesen(clsRtm.HKeys.HKEY_CURRENT_USER, REGKEY, "Datum")

        mDruckPZU = clsRtm.IntVal(clsRtm.RegLesen(clsRtm.HKeys.HKEY_CURRENT_USER, REGKEY, "PostZU"))
        mGleicheDrittSchuldner = clsRtm.BoolOption(REGKEY, "GleicheDrittSchuldner")
        mOhneUnterschrift = clsRtm.BoolOption(REGKEY, "Unterschrift")
        mAntwortenDrucken = clsRtm.BoolOption(REGKEY, "AntwortenDrucken")

        mPerson = clsRtm.RegLesen(clsRtm.HKeys.HKEY_CURRENT_USER, REGKEY, "Person")
        mListOfPersons = clsRtm.RegLesen(clsRtm.HKeys.HKEY_CURRENT_USER, REGKEY, "ListOfPersons")
        mSeiten = clsRtm.RegLesen(clsRtm.HKeys.HKEY_CURRENT_USER, REGKEY, "Seiten")
        mNebstNichtDrucken = clsRtm.BoolOption(REGKEY, "NebstNichtDrucken")
        mPostUebergabeNichtDrucken = clsRtm.BoolOption(REGKEY, "OhnePostuebergabeDrucken")
        mErledigungsdatumEintragen = clsRtm.BoolOption(REGKEY, "ErledigungsdatumEintragen")
        ' A trailing pipe is removed so Split does not yield an empty last entry; an empty list is
        ' then seeded with the last used person.
        If Right(mListOfPersons, 1) = "|" Then mListOfPersons = Left(mListOfPersons, Len(mListOfPersons) - 1)
        If Len(mListOfPersons) = 0 Then mListOfPersons = mPerson

        ' The cost documentation option only exists together with the same-debtor option, so it is
        ' forced off otherwise, matching AssReady, which only saves it in that case.
        If mGleicheDrittSchuldner Then
            mMitKostenDoku = clsRtm.BoolOption(REGKEY, "MitKostenDoku")
        Else
            mMitKostenDoku = False
        End If

        ' Falls back to all three pages when the stored value is not three characters long or is
        ' all zeros: "11" and "000" both become "111", while "010" is kept.
        If Not Len(mSeiten) = 3 Or clsRtm.IntVal(mSeiten) = 0 Then mSeiten = "111"
        If mDruckPZU = 0 Then mDruckPZU = eDruckPostZU.pzuKeine
        ' Default delivery date is the program date in short form.
        If Len(mDatum) = 0 Then mDatum = clsCommon.DateTo6(Allgemein.GVDatum)
        ' The year starts as the last four characters of GVDatum; ReadLast may lower it by one.
        mJahr = Right(Allgemein.GVDatum, 4)
        mRegister = eSperren.DR1
        ' ReadLast may ask about the previous year; if mLetzte is still 0 no wizard is created and
        ' nothing happens.
        ReadLast()
        If mLetzte > 0 Then
            Assi = New frmWSAssistent
            With Assi
                .RegistryName = "assZU840"
                .SymbolSize = wsIcons.eIconSizes.X32
                .Symbol = wsIcons.eIcons.UMSCHLAEGE_BESCHRIFTEN
                .FormCaption = FRMCAPTION
                .MinimumSize = New Size(660, 500)
                ' The preview command with ID 99 is only added when running in the IDE; AssCommand
                ' handles it.
                If WSStart.IstIde Then .AddCommand(99, clsRtm.StandardText(StringIDs.[Print]), False)
                .Go(GoParams)
            End With

        End If

    End Sub
    ''' <summary>
    ''' Asks the register for the highest file number of mJahr, keyed by its two-digit year. If
    ''' there is none, it offers to switch to the year before GVDatum's year: for a GVDatum ending
    ''' in 2021 mJahr becomes 2020 and the lookup uses 20. mLetzte stays 0 when the user declines or
    ''' the previous year is empty too.
    ''' </summary>
    Private Sub ReadLast()

        mLetzte = Allgemein.Register.LetzteAkte(mRegister, clsRtm.IntVal(Right(mJahr, 2)))
        If mLetzte = 0 Then
            If clsRtm.WSMsgBox("Es existieren noch keine Akten für das laufende Jahr." & vbCr & vbCr & "Möchten Sie Akten aus dem Vorjahr bearbeiten?", FRMCAPTION, WSMsgBoxButtons.YesNo, TDStandardIcon.Question, Nothing) = TaskDialogResult.Yes Then
                mJahr = CInt(Right(Allgemein.GVDatum, 4)) - 1
                mLetzte = Allgemein.Register.LetzteAkte(mRegister, CInt(Right(mJahr, 2)))
            End If
        End If

    End Sub

    ''' <summary>
    ''' Prints, or previews when Preview is True, one form job per matching third-party debtor for
    ''' every file from mVon to mBis. Template variables go through Allgemein.CVars. Each printed
    ''' file gets a history entry and is saved. File numbers are collected for the Post-ZU step at
    ''' the end.
    ''' </summary>
    Private Sub Drucken(Preview As Boolean)
        Dim prt As Druck
        Dim zaehl, Zaehl1, index, Seiten, Drittschuldner As Int32
        Dim da As DRAkte
        Dim DS As Adresse
        Dim DrittschuldnerName As String = String.Empty
        Dim NurDrittschuldner As Boolean
        Dim anzPlZU As Int32
        Dim PostZUDaten() As String = Nothing
        Dim SeitenFilter, bs, sText As String
        Dim copySavedValues As Boolean
        Dim dicSupplData As Dictionary(Of String, Object)
        Dim gewDS() As String = Nothing
        ' mGleicheDrittSchuldner is changed for the duration of this run and restored at the end,
        ' so the user's choice survives for saving and later runs.
        Dim gleicheDSVorher As Boolean = mGleicheDrittSchuldner

        If mKeineDrittschuldner Then mGleicheDrittSchuldner = False
        ' Variablen
        Allgemein.CVars = New Collection
        With Allgemein.CVars
            .Clear()
            .Add(mPerson, "PERSON")
            .Add(mUhrzeit, "UHRZEIT")
            .Add(clsCommon.DateTo8(mDatum), "DATUM")
            .Add("1", "NOMAKEFORM")
            ' The flags are passed as text: KEINEUNTERSCHRIFT is "0" when mOhneUnterschrift is set
            ' and "1" otherwise; MITSCHRIFTBEANTWORTUNG is "0" when answers are printed.
            If mOhneUnterschrift Then sText = "0" Else sText = "1"
            .Add(sText, "KEINEUNTERSCHRIFT")
            If mAntwortenDrucken Then sText = "0" Else sText = "1"
            .Add(sText, "MITSCHRIFTBEANTWORTUNG")
            If mNebstNichtDrucken Then sText = "1" Else sText = "0"
            .Add(sText, "NEBSTNICHTDRUCKEN")
            ' OHNEPOST is only added when set, so the template sees it as present or absent rather
            ' than as 0/1.
            If mPostUebergabeNichtDrucken Then
                .Add("1", "OHNEPOST")
            End If
        End With

        ' Builds the page clause for DruckeSeiten from mSeiten: "111" yields " AND (Seite = 1 OR
        ' Seite = 2 OR Seite = 3)" and "101" yields " AND (Seite = 1 OR Seite = 3)". The
        ' validation on page 2 ensures at least one digit is 1.
        If Not Len(mSeiten) = 3 Then mSeiten = "111"
        SeitenFilter = " AND ("
        For index = 1 To Len(mSeiten)
            If clsRtm.IntVal(Mid(mSeiten, index, 1)) = 1 Then
                SeitenFilter = SeitenFilter & "Seite = " & index & " OR "
            End If
        Next
        ' Cuts the trailing " OR " (4 characters) left by the loop before closing the bracket.
        SeitenFilter = Left(SeitenFilter, Len(SeitenFilter) - 4)  ' " OR " enfernen
        SeitenFilter = SeitenFilter & ")"

        WSStart.ChangeMouse(True)

        ' The collection array starts with 51 slots and grows in steps of 50 below.
        If Not mDruckPZU = eDruckPostZU.pzuKeine Then
            ReDim PostZUDaten(50)
        End If

        ' With a single-file range there is nothing to compare against, so the same-debtor option
        ' is dropped for this run.
        If (mBis - mVon) = 0 Then mGleicheDrittSchuldner = False
        If mGleicheDrittSchuldner Then
            If Len(mGewaehlteDrittschuldner) > 0 Then
                gewDS = Split(mGewaehlteDrittschuldner, "|")
            End If
        End If

        ' A negative count, such as -1 when nothing was selected, is raised to 0 so the pass loop
        ' still runs once.
        If mAnzahlGewaehlteDrittschuldner <= 0 Then
            If mGleicheDrittSchuldner Then _
              mAnzahlGewaehlteDrittschuldner = 0

        End If

        ' With the same-debtor option there is one pass over the whole range per selected debtor;
        ' two selections give Zaehl1 = 0 and 1. Without it there is a single pass.
        For Zaehl1 = 0 To If(mGleicheDrittSchuldner, mAnzahlGewaehlteDrittschuldner, 0)
            For zaehl = mVon To mBis
                With Allgemein.Register
                    ' The file key is the number followed by the two-digit year, so file 17 of
                    ' 2021 is "1721".
                    da = .Akte(mRegister, zaehl & Right(mJahr, 2), , Nothing)
                    If Not da Is Nothing Then
                        With da
                            If .AnzahlDrittschuldner > 0 Then

                                ' The name is chosen anew for each file because it is cleared
                                ' after that file's debtors are done. With the option it is the
                                ' start file's debtor at selected index gewDS(Zaehl1); without it,
                                ' the file's first debtor.
                                If Len(DrittschuldnerName) = 0 Then
                                    ' Der erste zu druckende Drittschuldner
                                    If mGleicheDrittSchuldner Then
                                        If clsRtm.IsBound(gewDS) Then
                                            If UBound(gewDS) >= Zaehl1 Then _
                                               DrittschuldnerName = UCase(mDrittschuldner(gewDS(Zaehl1)))
                                        End If
                                    Else
                                        DrittschuldnerName = UCase(.DrittSchuldner(1).Name1)
                                    End If
                                End If
                                ' Ensures a file number is added to the Post-ZU list only once,
                                ' even if several of its debtors are printed.
                                copySavedValues = True
                                For Drittschuldner = 1 To .AnzahlDrittschuldner
                                    ' Only third-party debtors whose ZU property is "3" are
                                    ' printed.
                                    If .DrittSchuldner(Drittschuldner).Property("ZU") = "3" Then
                                        If mGleicheDrittSchuldner Then
                                            ' Matching is a case-insensitive substring test: a
                                            ' chosen "SPARKASSE" matches a debtor named "Sparkasse
                                            ' Nord".
                                            NurDrittschuldner = (InStr(1, UCase(.DrittSchuldner(Drittschuldner).Name1), DrittschuldnerName) > 0)
                                        Else
                                            NurDrittschuldner = True
                                        End If
                                        If NurDrittschuldner Then

                                            ' The completion date is only filled in when empty and
                                            ' is persisted by Schreiben further down.
                                            If mErledigungsdatumEintragen Then
                                                If Len(.ErlDatum_4a) = 0 Then
                                                    .ErlDatum_4a = clsCommon.DateTo6(Allgemein.GVDatum)

                                                End If
                                            End If

                                            DS = .DrittSchuldner(Drittschuldner)
                                            ' With separate printers each selected page is its own
                                            ' job on its own printer and tray, filtered to that
                                            ' page; otherwise all selected pages go in one job on
                                            ' the original's printer with the combined filter.
                                            If Allgemein.Schalter.Z840VerschiedeneDrucker Then
                                                For Seiten = 1 To 3
                                                    If clsRtm.IntVal(Mid(mSeiten, Seiten, 1)) > 0 Then
                                                        prt = New Druck(Assi, "ZU 840 zu " & da.DRNr & " an " & DS.Name1, 1, Preview, mDevice(Seiten - 1), mSchacht(Seiten - 1))
                                                        With prt
                                                            .Collate = True
                                                        End With
                                                        Allgemein.DruckeSeiten(PRTID, Preview, prt, "Z", da, , , DS, , , , "AND (Seite = " & Seiten & ")", , , mSchacht(Seiten - 1))
                                                        prt.Print(Preview)
                                                    End If
                                                Next
                                            Else
                                                prt = New Druck(Assi, "ZU 840 zu " & da.DRNr & " an " & DS.Name1, 1, Preview, mDevice(0), mSchacht(0))
                                                With prt
                                                    .Collate = True
                                                End With
                                                Allgemein.DruckeSeiten(PRTID, Preview, prt, "Z", da, , , DS, , , , SeitenFilter, , , mSchacht(0))
                                                prt.Print(Preview)
                                            End If
                                            If Not mDruckPZU = eDruckPostZU.pzuKeine Then
                                                If copySavedValues Then
                                                    ' Grows the array when the count reaches its upper
                                                    ' bound: after 50 entries the upper bound goes from
                                                    ' 50 to 100.
                                                    If UBound(PostZUDaten) = anzPlZU Then
                                                        ReDim Preserve PostZUDaten(anzPlZU + 50)
                                                    End If
                                                    PostZUDaten(anzPlZU) = da.DRNr
                                                    anzPlZU += 1
                                                    copySavedValues = False
                                                End If
                                            End If

                                            ' Builds the recipient part of the history text, such
                                            ' as " an Name1 Name2, PLZOrt", skipping empty parts.
                                            If Not DS Is Nothing Then
                                                With DS
                                                    bs = " an " & .Name1
                                                    If Len(.Name2) > 0 Then bs = bs & " " & .Name2
                                                    If Len(.PLZOrt) > 0 Then bs = bs & ", " & .PLZOrt
                                                End With
                                            End If
                                            .History.Add("Z", "Druck ZU 122" & bs)
                                            ' Saves the file with the new history entry and any
                                            ' completion date.
                                            .Schreiben()
                                            ' Passes the file, delivery date, time and the
                                            ' original's printer and tray as named values to
                                            ' WSStart.CallProgID.
                                            If mMitKostenDoku Then
                                                dicSupplData = New Dictionary(Of String, Object)
                                                With dicSupplData
                                                    .Add("Akte", da)
                                                    .Add("ZUSTDatum", clsCommon.DateTo8(mDatum))
                                                    .Add("Uhrzeit", mUhrzeit)
                                                    .Add("Druckername", mDevice(0))
                                                    .Add("Schacht", mSchacht(0))
                                                End With
                                                WSStart.CallProgID(91151, dicSupplData)
                                            End If
                                        End If
                                    End If
                                Next
                                DrittschuldnerName = Nothing
                            End If
                        End With
                    End If
                    ' Each print job is dropped after its file; a new one is created per page or
                    ' debtor.
                    prt = Nothing
                End With
            Next
        Next
        WSStart.ChangeMouse(False)

        ' The array is trimmed to the entries actually used before the handoff; nothing happens
        ' when no file was printed.
        If Not mDruckPZU = eDruckPostZU.pzuKeine And anzPlZU > 0 Then
            ReDim Preserve PostZUDaten(anzPlZU - 1)
            DoPostZU(PostZUDaten)
        End If
        ' Restores the user's option and clears the template variables so they do not leak into
        ' other printing.
        mGleicheDrittSchuldner = gleicheDSVorher
        Allgemein.CVars = Nothing
        PostZUDaten = Nothing
        da = Nothing

    End Sub

    ''' <summary>
    ''' Dispatches the collected file numbers: pzuSofortDruck prints them, any other value stores
    ''' them. Drucken never calls this with pzuKeine.
    ''' </summary>
    Private Sub DoPostZU(ByRef Daten() As String)

        If mDruckPZU = eDruckPostZU.pzuSofortDruck Then
            PrintPostZU(Daten)
        Else
            SavePostZU(Daten)
        End If

    End Sub

    Private Sub PrintPostZU(ByRef Daten() As String)
        Dim lDone As Boolean

        WSStart.ChangeMouse(True)

        Dim n As Int32
        Dim DS As Adresse
        Dim sendData As Dictionary(Of String, Object)
        lDone = True
        n = UBound(Daten)
        DS = Nothing
        sendData = Nothing

        WSStart.ChangeMouse(False)

    End Sub

    ''' <summary>
    ''' For each collected file number it reloads the file. For every debtor whose ZU property is 1
    ''' it adds one Post-ZU store entry per title, holding the title name, program date and the
    ''' debtor's name and address. A file with 2 such debtors and 3 titles yields 6 entries, all
    ''' keyed with the file number plus "|".
    ''' </summary>
    Private Sub SavePostZU(ByRef Daten() As String)
        Dim da As DRAkte
        Dim Title As String
        Dim Schuldner As Int32
        Dim index As Int32
        Dim zb As Int32

        If clsRtm.IsBound(Daten) Then
            For index = 0 To UBound(Daten)
                With Allgemein.Register
                    da = .Akte(mRegister, Daten(index), , Nothing)
                    If Not da Is Nothing Then
                        With da
                            For Schuldner = 1 To .AnzahlSchuldner
                                If clsRtm.IntVal(.Schuldner(Schuldner).Property("ZU")) = 1 Then
                                    For zb = 1 To .Titel.Count
                                        Title = .Titel.Titel(zb).Name
                                        Allgemein.PostZUSpeicher.VarAdd(Daten(index) & "|", Title, Nothing, Allgemein.GVDatum, .Schuldner(Schuldner).Name1, .Schuldner(Schuldner).Name2, .Schuldner(Schuldner).Strasse, .Schuldner(Schuldner).PLZOrt)
                                    Next
                                End If
                            Next
                        End With
                    End If
                End With
            Next
        End If

    End Sub
#Region "Assi-Ereignisse"
    ''' <summary>
    ''' Sets up the wizard frame with two steps: settings and printing.
    ''' </summary>
    Private Sub Assi_AssInitialize() Handles Assi.AssInitialize
        With Assi
            .MainTitle = "Drucken der 840er"
            .FormCaption = FRMCAPTION
            .AutoTitleWidth = True
            .AnzahlSchritte = 2
            .Schritt(1) = "Einstellungen"
            .Schritt(2) = clsRtm.OptText(clsRtm.StandardText(StringIDs.[Print]))
        End With
    End Sub

    ''' <summary>
    ''' Cancel, Msg and ErrObjNr are set by each failing check, and on page 1 the later checks do
    ''' not exit early. When several fail, the message of the last one is shown.
    ''' </summary>
    Private Sub Assi_AssValidate(Page As Int32, ByRef Cancel As Boolean, ByRef Msg As String, ByRef ErrObjNr As Int32) Handles Assi.AssValidate
        Dim i As Int32

        With Assi

            Select Case Page
                Case 1
                    If Len(.Result(eassCtrls.ctJahrgang)) = 0 Then
                        Cancel = True
                        Msg = "Sie müssen einen Jahrgang eingeben" : ErrObjNr = 1
                    Else
                        ' ReadLast may switch to the previous year after asking, so the result is
                        ' written back into the year field to show the year actually used.
                        mJahr = .Data(1).Result
                        ReadLast()
                        .Data(1).Result = mJahr
                        If mLetzte = 0 Then
                            Cancel = True
                            Msg = "Für diesen Jahrgang sind (noch) keine Akten gespeichert"
                            ErrObjNr = 1
                        Else
                            ' Presets the end of the range to the last file of the year, which
                            ' page 2 shows as its default.
                            mBis = mLetzte
                            If .ResultValue(eassCtrls.ctOptPostZU) <= 0 Then
                                Cancel = True
                                Msg = "Sie müssen angeben, ob eine Post-ZU gedruckt oder gespeichert werden soll"
                                ErrObjNr = eassCtrls.ctOptPostZU
                            End If
                            If Len(.Result2(eassCtrls.ctUebergabePerson)) = 0 Then
                                Cancel = True
                                Msg = "Sie müssen eine Übergabeperson angeben"
                                ErrObjNr = eassCtrls.ctUebergabePerson
                            End If
                        End If
                    End If

                Case 2
                    ' The checks only run when moving on past page 2, not when going back.
                    If Page < .NextPageNr Then
                        If .ResultValue(eassCtrls.ctVonDR) = 0 Then
                            Cancel = True
                            Msg = "Sie müssen eine Von-DRNr. angeben"
                            ErrObjNr = eassCtrls.ctVonDR
                            Exit Sub
                        Else
                            ' Enforces 0 < Bis <= mLetzte and Von <= Bis; with mLetzte = 120, a
                            ' Bis of 130 is rejected.
                            i = .ResultValue(eassCtrls.ctBisDR)
                            If Not i > 0 Then
                                Cancel = True
                                Msg = "Sie müssen eine Bis-DRNr. angeben"
                                ErrObjNr = eassCtrls.ctBisDR
                                Exit Sub
                            ElseIf i > mLetzte Then
                                Cancel = True
                                Msg = "Die Bis-DRNr. ist zu gross, es sind nur " & mLetzte & " Akten gespeichert"
                                ErrObjNr = eassCtrls.ctBisDR
                                Exit Sub
                            ElseIf .ResultValue(eassCtrls.ctVonDR) > i Then
                                Cancel = True
                                Msg = "Die Von-DRNr. ist größer als die Bis-DRNr."
                                ErrObjNr = eassCtrls.ctVonDR
                            End If
                        End If

                        If mGleicheDrittSchuldner Then
                            If Len(.Data(eassCtrls.ctDrittschuldner).Result) = 0 Then
                                Cancel = True
                                Msg = "Sie müssen einen Drittschuldner auswählen"
                                ErrObjNr = eassCtrls.ctDrittschuldner
                                Exit Sub
                            End If
                        End If

                        ' Rebuilds mSeiten from the three page checkboxes 4 to 6: ticking the
                        ' original and copy 2 gives "101", and "000" is rejected.
                        mSeiten = Nothing
                        For i = 4 To 6
                            mSeiten &= .ResultValue(i)
                        Next
                        If clsRtm.IntVal(mSeiten) = 0 Then
                            Msg = "Sie müssen mindestens 1 Seite drucken"
                            Cancel = True
                            ErrObjNr = 4
                        End If

                        If .ResultValue(eassCtrls.ctAntwortAufFragenDrucken) <= 0 Then
                            Msg = "Sie müssen wählen, wie die Beantwortung zu drucken ist"
                            Cancel = True
                            ErrObjNr = eassCtrls.ctAntwortAufFragenDrucken
                        End If
                    End If
            End Select
        End With

    End Sub

    ''' <summary>
    ''' On page 1 the button deletes one entry from the handover person list. This is only offered
    ''' when the list has at least two entries. The new list is written to the registry at once, so
    ''' the deletion survives even if the wizard is cancelled.
    ''' </summary>
    Private Sub Assi_AssControlClick(Page As Int32, Index As Int32) Handles Assi.AssControlClick
        Dim i, n, del As Int32

        If Page = 1 Then
            Select Case Index
                Case 4
                    If Len(mListOfPersons) > 0 Then
                        Dim arr() As String = Split(mListOfPersons, "|")

                        n = UBound(arr)
                        If n > 0 Then
                            Dim al As New List(Of SelectboxItem)
                            For i = 0 To n
                                al.Add(New SelectboxItem(arr(i)))
                            Next
                            ' The return value is the 1-based position of the chosen entry; 0 or
                            ' less means nothing was chosen.
                            del = clsRtm.SelectBox(al, "Übergabeperson löschen", i, Nothing, -1, eStartPosition.keine, 0)
                            If del > 0 Then
                                mListOfPersons = Nothing
                                ' Rebuilds the list without the chosen entry: "A|B|C" with del = 2
                                ' becomes "A|C".
                                For i = 0 To n
                                    If Not i = del - 1 Then
                                        mListOfPersons &= arr(i) & "|"
                                    End If
                                Next
                                If Len(mListOfPersons) > 0 Then
                                    mListOfPersons = Left(mListOfPersons, Len(mListOfPersons) - 1)
                                End If
                                clsRtm.RegSchreiben(clsRtm.HKeys.HKEY_CURRENT_USER, REGKEY, "ListOfPersons", mListOfPersons)
                                Assi.Data(5).Data = mListOfPersons
                            End If
                        End If
                    End If

            End Select
        End If
    End Sub

    ''' <summary>
    ''' Builds the controls of each page from the current field values, so settings loaded in
    ''' InitAssi or saved from an earlier visit reappear.
    ''' </summary>
    Private Sub Assi_AssLoadPage(Page As Int32, ByRef Titel As String, ByRef Hilfe As String) Handles Assi.AssLoadPage
        Dim i As Int32
        Dim opts(2) As String

        With Assi
            Select Case Page
                Case 1
                    ' Preview needs the range and printer from page 2, so it is only enabled
                    ' there.
                    .ButtonEnabled(eassCtrls.Preview) = False

                    Titel = "Treffen Sie hier Ihre Einstellungen"
                    .Elemente = 5
                    With .Data(eassCtrls.ctJahrgang)
                        .ShowUpDown = True
                        .Hilfe = "Wählen Sie einen Jahrgang aus"
                        .Caption = "&Jahrgang"
                        .TypeOfControl = assControlType.eEditField
                        .Typ = eEditfieldTypen.typZIFFERN
                        .MaxLength = 4
                        .Result = mJahr
                    End With

                    With .Data(eassCtrls.ctDrittschWie1Akte)
                        .Hilfe = vbCr & "Wenn diese Option gewählt wird, wird sichergestellt, dass alle Drittschuldner mit dem aus der ersten gewählten Sache identisch sind."
                        .TypeOfControl = assControlType.eChkBox
                        .Caption = "&Drittschuldner wie in der ersten gewählten Akte"
                        If mGleicheDrittSchuldner Then
                            .Result = "1"
                        Else
                            .Result = "0"
                        End If
                    End With

                    ' OPBar
                    With .Data(eassCtrls.ctOptPostZU)
                        .Hilfe = vbCr & "Anmerkung: Eine Post-ZU wird nur erzeugt, wenn in der jeweiligen Akte in Spalte 4b ein Wert größer als Null eingetragen worden ist."
                        .TypeOfControl = assControlType.eOptionButton
                        ' The pipe-separated caption creates three option buttons whose 1-based
                        ' index equals the eDruckPostZU value.
                        .Caption = "&Keine Post-ZU drucken|&Post-ZU sofort drucken|P&ost-ZU in den Formularspeicher"
                        .Result = mDruckPZU
                    End With

                    ' ButtonList
                    With .Data(eassCtrls.ctButtonListe)
                        .TypeOfControl = assControlType.eCommandButton
                        .Caption = "&Übergabepersonen löschen"
                        .TitleWidth = -2
                    End With

                    ' TBFill
                    With .Data(eassCtrls.ctUebergabePerson)
                        .TypeOfControl = assControlType.eComboEdit
                        .Caption = "Übergabeperson"
                        .Data = mListOfPersons
                        .Result = mPerson
                        .TitleWidth = -2
                    End With

                Case 2
                    opts(0) = "&Original der ZU drucken"
                    opts(1) = "Abschrift &1 der ZU drucken"
                    opts(2) = "Abschrift &2 der ZU drucken"
                    Titel = "Geben Sie den zu druckenden Bereich ein"
                    .ButtonEnabled(eassCtrls.Preview) = True
                    .Elemente = 17
                    With .Data(eassCtrls.ctVonDR)
                        .TypeOfControl = assControlType.eEditField
                        .Typ = eEditfieldTypen.typZIFFERN
                        .MaxLength = Allgemein.DrNummerLength
                        .ShowUpDown = False
                        ' Lets the start-number field raise events; AssLostFocus reacts to this
                        ' field to load the debtor list.
                        .RaiseEvents = True
                        .Caption = "&Von DR.-Nr."
                        If mVon > 0 Then
                            .Result = mVon
                        End If
                    End With
                    With .Data(eassCtrls.ctBisDR)
                        .SameLine = True
                        .TypeOfControl = assControlType.eEditField
                        .Typ = eEditfieldTypen.typZIFFERN
                        .MaxLength = Allgemein.DrNummerLength
                        .ShowUpDown = False
                        .Caption = "&Bis DR.-Nr."
                        .Result = mBis
                    End With

                    ' The debtor list is only a real checked list with the same-debtor option;
                    ' otherwise the slot is created without a control.
                    With .Data(eassCtrls.ctDrittschuldner)
                        If mGleicheDrittSchuldner Then
                            .TypeOfControl = assControlType.eListChecked
                            .Hilfe = "Für welche(n) Drittschuldner"
                            .Data = mDrittschuldner
                        Else
                            .TypeOfControl = assControlType.eNothing
                        End If
                    End With

                    ' Control 7 is always the original's printer; the two copy printers use
                    ' indexes 8 and 9 and only exist with separate printers.
                    .CreateWSPrinter(eassCtrls.ctDrucker, mDevice(0), mSchacht(0), 1, False, False, False, False, "Drucker und Schacht für Urschrift", If(Allgemein.Schalter.Z840VerschiedeneDrucker, "Druckerauswahl", "Wählen Sie einen Drucker aus"), mSplitterDistance1)
                    If Allgemein.Schalter.Z840VerschiedeneDrucker Then
                        .CreateWSPrinter(8, mDevice(1), mSchacht(1), 1, False, False, False, False, "Druckerauswahl", "Drucker und Schacht für 1. Abschrift", mSplitterDistance2)
                        .CreateWSPrinter(9, mDevice(2), mSchacht(2), 1, False, False, False, False, "Druckerauswahl", "Drucker und Schacht für 2. Abschrift", mSplitterDistance3)
                    End If

                    With .Data(eassCtrls.ctDatumZust)
                        .TypeOfControl = assControlType.eEditField
                        .Typ = eEditfieldTypen.typDATUM
                        .MaxLength = 8
                        .Caption = "&Datum d. Zust."
                        .Result = mDatum
                    End With
                    With .Data(eassCtrls.ctUhrzeitZust)
                        .SameLine = True
                        .TypeOfControl = assControlType.eEditField
                        .MaxLength = 10
                        .Caption = "&Uhrzeit d. Zust."
                        .Result = mUhrzeit
                    End With

                    .CreateCheckbox(eassCtrls.ctAngetroffeneVerzichtet, """D. Angetroffene verzichtete auf die Unterzeichnung"" drucken", mOhneUnterschrift, "@Den Passus ""D. Angetroffene verzichtete auf die Unterzeichnung"" drucken")
                    ' Creates checkboxes 4 to 6 from the digits of mSeiten: "110" ticks the
                    ' original and copy 1.
                    For i = 1 To Len(mSeiten)
                        .CreateCheckbox(i - 1 + 4, opts(i - 1), clsRtm.IntVal(Mid(mSeiten, i, 1)) <> 0)
                    Next

                    ' Option 1 prints answers, option 2 the written reply; AssSaveResults maps
                    ' option 1 back to mAntwortenDrucken.
                    .CreateOptions(eassCtrls.ctAntwortAufFragenDrucken, Nothing, "A&ntworten zu Fragen 1-5 drucken|&Schriftliche Beantwortung drucken", 1, If(mAntwortenDrucken, 1, 2))
                    .CreateCheckbox(eassCtrls.ctNebstBeglAbschrift, "Passus ""nebst einer beglaub. Abschrift d. ZU"" &NICHT drucken", mNebstNichtDrucken)
                    .CreateCheckbox(eassCtrls.ctPostUebergabeVermerk, "Ohne Post&übergabevermerk drucken", mPostUebergabeNichtDrucken)
                    ' The cost documentation box only exists with the same-debtor option, matching
                    ' how AssSaveResults reads it.
                    If mGleicheDrittSchuldner Then _
                        .CreateCheckbox(eassCtrls.ctKostZustDokuDrucken, "&Kosten- und Zustellungsdokumentation drucken", mMitKostenDoku)
                    .CreateCheckbox(eassCtrls.ctErledigungsdatumEintragen, "Druckdatum als Erledigungsdt. in Akte eintragen, falls nicht vorhanden", mErledigungsdatumEintragen)

            End Select
        End With

    End Sub

    ''' <summary>
    ''' On finish, all settings are saved first and then the real print run starts. Settings are
    ''' therefore kept even if printing fails.
    ''' </summary>
    Private Sub Assi_AssReady() Handles Assi.AssReady
        clsRtm.RegSchreiben(clsRtm.HKeys.HKEY_CURRENT_USER, REGKEY840, "Drucker", mDevice(0))
        clsRtm.RegSchreiben(clsRtm.HKeys.HKEY_CURRENT_USER, REGKEY840, "Schacht", mSchacht(0))
        clsRtm.RegSchreiben(clsRtm.HKeys.HKEY_CURRENT_USER, REGKEY840, "SplitterDistance1", mSplitterDistance1)
        If Allgemein.Schalter.Z840VerschiedeneDrucker Then
            clsRtm.RegSchreiben(clsRtm.HKeys.HKEY_CURRENT_USER, REGKEY840, "Drucker1", mDevice(1))
            clsRtm.RegSchreiben(clsRtm.HKeys.HKEY_CURRENT_USER, REGKEY840, "Schacht1", mSchacht(1))
            clsRtm.RegSchreiben(clsRtm.HKeys.HKEY_CURRENT_USER, REGKEY840, "Drucker2", mDevice(2))
            clsRtm.RegSchreiben(clsRtm.HKeys.HKEY_CURRENT_USER, REGKEY840, "Schacht2", mSchacht(2))
            clsRtm.RegSchreiben(clsRtm.HKeys.HKEY_CURRENT_USER, REGKEY840, "SplitterDistance2", mSplitterDistance2)
            clsRtm.RegSchreiben(clsRtm.HKeys.HKEY_CURRENT_USER, REGKEY840, "SplitterDistance3", mSplitterDistance3)
        End If

        clsRtm.RegSchreiben(clsRtm.HKeys.HKEY_CURRENT_USER, REGKEY, "Person", mPerson)
        clsRtm.RegSchreiben(clsRtm.HKeys.HKEY_CURRENT_USER, REGKEY, "Uhrzeit", mUhrzeit)
        clsRtm.RegSchreiben(clsRtm.HKeys.HKEY_CURRENT_USER, REGKEY, "Datum", mDatum)
        clsRtm.RegSchreiben(clsRtm.HKeys.HKEY_CURRENT_USER, REGKEY, "PostZU", mDruckPZU)
        clsRtm.BoolOption(REGKEY, "GleicheDrittschuldner") = mGleicheDrittSchuldner
        clsRtm.BoolOption(REGKEY, "Unterschrift") = mOhneUnterschrift
        clsRtm.RegSchreiben(clsRtm.HKeys.HKEY_CURRENT_USER, REGKEY, "Seiten", mSeiten)
        clsRtm.BoolOption(REGKEY, "NebstNichtDrucken") = mNebstNichtDrucken
        clsRtm.BoolOption(REGKEY, "AntwortenDrucken") = mAntwortenDrucken
        clsRtm.BoolOption(REGKEY, "OhnePostuebergabeDrucken") = mPostUebergabeNichtDrucken
        clsRtm.BoolOption(REGKEY, "ErledigungsdatumEintragen") = mErledigungsdatumEintragen
        clsRtm.RegSchreiben(clsRtm.HKeys.HKEY_CURRENT_USER, REGKEY, "ListOfPersons", mListOfPersons)
        ' Saved only with the same-debtor option, so an off value forced by that option does not
        ' overwrite the stored choice.
        If mGleicheDrittSchuldner Then _
            clsRtm.BoolOption(REGKEY, "MitKostenDoku") = mMitKostenDoku

        Drucken(False)

    End Sub

    ''' <summary>
    ''' Copies each page's controls into the fields that Drucken and AssReady use.
    ''' </summary>
    Private Sub Assi_AssSaveResults(Page As Int32) Handles Assi.AssSaveResults
        Dim i As Int32

        With Assi
            Select Case Page
                Case 1
                    mJahr = .Data(eassCtrls.ctJahrgang).Result
                    mGleicheDrittSchuldner = clsRtm.IntVal(.Data(eassCtrls.ctDrittschWie1Akte).Result) = 1
                    mDruckPZU = .Data(eassCtrls.ctOptPostZU).Result
                    mPerson = Trim(.Data(eassCtrls.ctUebergabePerson).Result2)
                    mListOfPersons = .Data(eassCtrls.ctUebergabePerson).Data
                    ' A newly typed handover person not yet in the combo is appended to the list:
                    ' "A|B" plus "C" gives "A|B|C".
                    If Len(mPerson) > 0 Then
                        i = clsRtm.FindStringinListControl(.Data(eassCtrls.ctUebergabePerson).Ctrl, mPerson)
                        If i < 0 Then
                            If Len(mListOfPersons) = 0 Then
                                mListOfPersons = mPerson
                            Else
                                mListOfPersons = mListOfPersons & "|" & mPerson
                            End If
                            .Data(eassCtrls.ctUebergabePerson).Data = mListOfPersons
                        End If
                    End If

                Case 2
                    mVon = .ResultValue(eassCtrls.ctVonDR)
                    mBis = .ResultValue(eassCtrls.ctBisDR)
                    If mGleicheDrittSchuldner Then
                        mGewaehlteDrittschuldner = .Data(eassCtrls.ctDrittschuldner).Result
                        ' Stores one less than the numeric Result2 as the last zero-based pass
                        ' index for Drucken.
                        mAnzahlGewaehlteDrittschuldner = clsRtm.IntVal(.Data(eassCtrls.ctDrittschuldner).Result2) - 1
                    End If

                    mDevice(0) = .Data(eassCtrls.ctDrucker).Druckername
                    mSchacht(0) = .Data(eassCtrls.ctDrucker).Schacht
                    If Allgemein.Schalter.Z840VerschiedeneDrucker Then
                        mDevice(1) = .Data(8).Druckername
                        mSchacht(1) = .Data(8).Schacht
                        mDevice(2) = .Data(9).Druckername
                        mSchacht(2) = .Data(9).Schacht

                    End If

                    mDatum = .Result(eassCtrls.ctDatumZust)
                    mUhrzeit = .Result(eassCtrls.ctUhrzeitZust)
                    mOhneUnterschrift = .ResultBoolean(eassCtrls.ctAngetroffeneVerzichtet)
                    mSeiten = Nothing
                    ' Rebuilds the three-digit page string from checkboxes 4 to 6, one digit each
                    ' in that order.
                    For i = eassCtrls.ctOriginalZUDrucken To eassCtrls.ctAbschrift2
                        mSeiten &= .ResultValue(i)
                    Next
                    mAntwortenDrucken = .ResultValue(eassCtrls.ctAntwortAufFragenDrucken) = 1
                    mNebstNichtDrucken = .ResultBoolean(eassCtrls.ctNebstBeglAbschrift)
                    mPostUebergabeNichtDrucken = .ResultBoolean(eassCtrls.ctPostUebergabeVermerk)
                    mErledigungsdatumEintragen = .ResultBoolean(eassCtrls.ctErledigungsdatumEintragen)
                    If mGleicheDrittSchuldner Then
                        mMitKostenDoku = .ResultBoolean(eassCtrls.ctKostZustDokuDrucken)
                    Else
                        mMitKostenDoku = False
                    End If
            End Select
        End With

    End Sub

    ''' <summary>
    ''' On page 2 any command, in practice the preview, first takes over the page's current input
    ''' and then previews without the finish validation.
    ''' </summary>
    Private Sub Assi_AssCommand(Page As Int32, ID As Int32) Handles Assi.AssCommand

        Select Case Page
            Case 2
                Assi_AssSaveResults(Page)
                Drucken(True)
        End Select

    End Sub

    ''' <summary>
    ''' The flag is reset when the start file control on page 2 loses focus. It is only set again when the start file of the range
    ''' has no third-party debtors.
    ''' </summary>
    Private Sub Assi_AssLostFocus(Page As Int32, Index As Int32) Handles Assi.AssLostFocus
        Dim i, Nr As Int32
        Dim da As DRAkte
        Dim ds As String = String.Empty
        Dim key As String = String.Empty

        ' Clearing the flag first means a start file with no third-party debtors must set it again
        ' further down.
        If Page = eassCtrls.pgEingaben AndAlso Index = eassCtrls.ctVonDR Then mKeineDrittschuldner = False
        With Assi
            Select Case Page
                Case 2
                    If mGleicheDrittSchuldner Then
                        If Index = eassCtrls.ctVonDR Then
                            ' Uses the field's raw text, since its result is not saved yet when
                            ' focus leaves.
                            ds = Assi.Text(Index)
                            If clsRtm.IntVal(ds) > 0 Then
                                ds = ds & Right(mJahr, 2)
                                da = Allgemein.Register.Akte(mRegister, ds, , Nothing)
                                If Not da Is Nothing Then
                                    ' Only files loaded without error replace the debtor list;
                                    ' otherwise the previous list stays.
                                    If da.Fehler = AktenFehler.keinFehler Then
                                        Nr = da.AnzahlDrittschuldner
                                        If Nr > 0 Then
                                            With da
                                                ' Fills the names and a key listing every index, so
                                                ' all debtors start selected: three debtors give key
                                                ' "0|1|2".
                                                ReDim mDrittschuldner(Nr - 1)
                                                For i = 1 To Nr
                                                    ds = .DrittSchuldner(i).Name1
                                                    mDrittschuldner(i - 1) = ds
                                                    key = key & i - 1 & "|"

                                                Next
                                            End With
                                            If Len(key) >= 1 Then key = Left(key, Len(key) - 1)
                                            .Data(eassCtrls.ctDrittschuldner).Data = mDrittschuldner
                                            .Data(eassCtrls.ctDrittschuldner).Result = key
                                            .RefreshListControl(eassCtrls.ctDrittschuldner)
                                        Else
                                            ' A placeholder entry is shown and
                                            ' mKeineDrittschuldner makes Drucken ignore the
                                            ' same-debtor option.
                                            ReDim mDrittschuldner(0)
                                            mKeineDrittschuldner = True
                                            mDrittschuldner(0) = "keine Drittschuldner 1. Akte"
                                        End If
                                    End If
                                End If

                            End If
                        End If
                    End If

            End Select
        End With

    End Sub

    ''' <summary>
    ''' Disposing the wizard also disposes this class instance.
    ''' </summary>
    Private Sub Assi_DisposeWS(sender As Object, ByRef Cancel As Boolean) Handles Assi.DisposeWS
        Me.Dispose()
    End Sub
#End Region


End Class
