' Builds and prints a one-page note for an incoming EGVP message, using a single-page wizard. Go
' first checks the passed arguments, which must name an existing message folder. InitAssi then
' loads the current user's saved choices from the registry and opens the wizard. The wizard events
' fill the page, require a printer, copy control values back into the m-fields and persist them,
' and on finish PrintNotiz lays out the note. Preview runs the same PrintNotiz with mPreview set
' for the duration, so preview, paper and PDF output share all layout code.
Imports System.IO
Imports Workshop.WSRtmNet
Imports Workshop.GVDaten

''' <summary>
''' Pairs a name with a value of any type, set through the constructor; both properties remain
''' writable afterwards.
''' </summary>
Public Class ExtraValueEntry
    Public Property Name As String
    Public Property Value As Object
    Public Sub New(n As String, v As Object)
        Name = n
        Value = v
    End Sub

End Class


Public Class clsEGVPNotiz
    Inherits WSClass

    Private Const FRMCAPTION As String = "EGVP-Notiz"

    ''' <summary>
    ''' Page and control ids share one enum, so pgEinstellungen and ctPrinter are both 1 because
    ''' page numbers and control numbers are separate ranges for the wizard. Control ids 1 to 8
    ''' match the eight elements created on the page, and the preview button uses 99 to stay outside
    ''' them.
    ''' </summary>
    Private Enum eAssCtrls
        pgEinstellungen = 1

        ctPrinter = 1
        ctNurPDF = 2
        ctAuftragNeu = 3
        ctEingangFuer = 4
        ctIrrlaeufer = 5
        ctNichtZugeordnet = 6
        ctWeiterleiten = 7
        ctDirektWeiter = 8

        btnVorschau = 99


    End Enum

    ''' <summary>
    ''' All settings of this note live under this key in HKEY_CURRENT_USER. Printer, tray and copy
    ''' count are written only when the wizard finishes; the rest are written whenever results are
    ''' saved.
    ''' </summary>
    Private ReadOnly REGKEY As String = clsCommon.PROG_ID + "\EGVP-Notiz"

    Private mAbsender As String
    Private mAnzahlDrucke As Integer
    Private mAuftragNeu As Boolean
    Private mAz As String
    Private mBetreff As String
    Private mDatum As String
    Private mDatumUhrzeit As String
    Private mDevName As String
    Private mDirektWeiter As String
    Private mDrucker As Druck
    Private mEingangFuer As Boolean
    Private mIrrlaeufer As Boolean
    Private mNichtZugeordnet As Boolean
    Private mNurPDF As Boolean
    Private mOrdner As String
    ''' <summary>
    ''' True only while a preview is rendered; PrintNotiz uses it to choose the output device and
    ''' the final print call.
    ''' </summary>
    Private mPreview As Boolean
    Private mSchacht As Integer
    Private mSplitterDistance As Integer
    Private mTyp As String
    Private mVermerk As String
    Private mWeiterleiten As Boolean

    ''' <summary>
    ''' Declared WithEvents so the Handles clauses below receive the wizard's load, validate, save,
    ''' command and ready events.
    ''' </summary>
    Private WithEvents Assi As frmWSAssistent

    Public Overrides Function Go(GoParams As GoParams) As DialogResult
        MyBase.Go(GoParams)
        ' Without a usable message folder the wizard never opens and only a notice is shown; the
        ' function returns OK either way.
        If ExtractArgs() Then
            InitAssi()
        Else
            WSMsgBox("Es wurden unvollständige Daten übergeben.", "Hinweis", 0, TDStandardIcon.Error)
        End If

        Return DialogResult.OK
    End Function

    Private Sub InitAssi()

        mDevName = RegLesen(HKeys.HKEY_CURRENT_USER, REGKEY, "Drucker")
        mSchacht = IntVal(RegLesen(HKeys.HKEY_CURRENT_USER, REGKEY, "Schacht"))

        mSplitterDistance = IntVal(RegLesen(HKeys.HKEY_CURRENT_USER, REGKEY, "Splitterdistance"))
        mNurPDF = BoolOption(HKeys.HKEY_CURRENT_USER, REGKEY, "NurPDF")
        mAuftragNeu = BoolOption(HKeys.HKEY_CURRENT_USER, REGKEY, "AuftragNeu")
        mEingangFuer = BoolOption(HKeys.HKEY_CURRENT_USER, REGKEY, "EingangFuer")
        mIrrlaeufer = BoolOption(HKeys.HKEY_CURRENT_USER, REGKEY, "Irrlaeufer")
        mNichtZugeordnet = BoolOption(HKeys.HKEY_CURRENT_USER, REGKEY, "NichtZugeordnet")
        mWeiterleiten = BoolOption(HKeys.HKEY_CURRENT_USER, REGKEY, "Weiterleiten")
        mDirektWeiter = RegLesen(HKeys.HKEY_CURRENT_USER, REGKEY, "DirektWeiterleiten")
        mAnzahlDrucke = IntVal(RegLesen(HKeys.HKEY_CURRENT_USER, REGKEY, "AnzahlDrucke"))

        ' An empty stored printer name falls back to the default printer, and the tray value read
        ' above is passed to that lookup.
        If Len(mDevName) = 0 Then mDevName = GetDefaultPrinter(mSchacht)
        ' Stored copy counts outside 1..9 reset to 1, including 0 when the entry is missing and
        ' IntVal yields 0.
        If mAnzahlDrucke < 1 OrElse mAnzahlDrucke > 9 Then mAnzahlDrucke = 1

        Assi = New frmWSAssistent

        With Assi
            .RegistryName = "assEGVP-Notiz"
            .MinimumSize = New Size(800, 700)
            ' A single step with no step display makes the wizard act as a plain settings dialog.
            ' The preview command is registered before Go so it appears on the form.
            .AnzahlSchritte = 1
            .ZeigSchritte = False
            .SymbolSize = 32
            .Symbol = GoParams.Icon
            .FormCaption = FRMCAPTION
            .AddCommand(eAssCtrls.btnVorschau, StandardText(100), "Zeigt eine Vorschau an")
            .Go(GoParams)

        End With
    End Sub

    Private Function ExtractArgs() As Boolean
        Dim lArgs As Dictionary(Of String, Object)
        Dim lResult As Boolean

        ' The folder is mandatory: without GoParams, Args, an Ordner key or an existing folder,
        ' the function returns False before any other key is read.
        If GoParams Is Nothing Then Return False
        If GoParams.Args Is Nothing Then Return False

        lArgs = GoParams.Args

        If lArgs.WSContainsKey("Ordner") Then
            mOrdner = CStr(lArgs("Ordner"))
            lResult = ExistFolder(mOrdner)
        End If

        If Not lResult Then Return lResult

        ' The remaining keys are optional; absent ones leave their fields unset.
        If lArgs.WSContainsKey("Absender") Then mAbsender = CStr(lArgs("Absender"))
        If lArgs.WSContainsKey("Az") Then mAz = CStr(lArgs("Az"))
        If lArgs.WSContainsKey("Betreff") Then mBetreff = CStr(lArgs("Betreff"))
        If lArgs.WSContainsKey("Datum") Then mDatum = CStr(lArgs("Datum"))
        If lArgs.WSContainsKey("DatumUhrzeit") Then mDatumUhrzeit = CStr(lArgs("DatumUhrzeit"))
        If lArgs.WSContainsKey("Typ") Then mTyp = CStr(lArgs("Typ"))
        If lArgs.WSContainsKey("Vermerk") Then mVermerk = CStr(lArgs("Vermerk"))

        Return lResult
    End Function

    Private Sub Assi_AssLoadPage(Page As Integer, ByRef Titel As String, ByRef Hilfe As String) Handles Assi.AssLoadPage
        With Assi
            Select Case Page
                Case eAssCtrls.pgEinstellungen
                    Titel = "Treffen Sie Ihre Einstellungen"
                    ' Eight elements: the printer control, six checkboxes and one edit field,
                    ' matching control ids 1 to 8.
                    .Elemente = 8
                    ' Prefills printer, tray, copy count and splitter position from the values
                    ' loaded in InitAssi or saved by an earlier preview.
                    .CreateWSPrinter(eAssCtrls.ctPrinter, mDevName, mSchacht, mAnzahlDrucke, False, False, False, False, Nothing, Nothing, mSplitterDistance)
                    .CreateCheckbox(eAssCtrls.ctNurPDF, "&Nur PDF erzeugen", mNurPDF, "Erzeugt keinen Ausdruck auf Papier")
                    .CreateCheckbox(eAssCtrls.ctAuftragNeu, "Als einen neuen A&uftrag erfassen", mAuftragNeu, "Ankreuzen", vbCrLf + "Bitte auswählen, was auf dem Ausdruck angekreuzt wird")
                    .CreateCheckbox(eAssCtrls.ctEingangFuer, "Eingang &für Sonderakte", mEingangFuer, "Ankreuzen")
                    .CreateCheckbox(eAssCtrls.ctIrrlaeufer, "&Irrläufer", mIrrlaeufer, "Ankreuzen")
                    .CreateCheckbox(eAssCtrls.ctNichtZugeordnet, "V&organg kann nicht zugeordnet werden", mNichtZugeordnet, "Ankreuzen")
                    .CreateCheckbox(eAssCtrls.ctWeiterleiten, "&Weiterleiten an Vertreter", mWeiterleiten, "Ankreuzen")
                    .CreateEditfield(eAssCtrls.ctDirektWeiter, "Weitergeleitet an", mDirektWeiter, eEditfieldTypen.typALLES, False, "Empfänger angeben")

            End Select
        End With
    End Sub

    Private Sub Assi_AssValidate(Page As Integer, ByRef Cancel As Boolean, ByRef Msg As String, ByRef ErrObjNr As Integer) Handles Assi.AssValidate
        With Assi
            Select Case Page
                Case eAssCtrls.pgEinstellungen
                    ' Temporary results are built first so Data reflects the current controls
                    ' before the printer name is checked.
                    .CreateTempResults()
                    ' An empty printer name cancels the step, points the wizard at the printer
                    ' control and supplies the message.
                    If Len(.Data(eAssCtrls.ctPrinter).Druckername) = 0 Then
                        Cancel = True
                        ErrObjNr = eAssCtrls.ctPrinter
                        Msg = "Sie müssen einen Drucker auswählen"
                        Return
                    End If
            End Select
        End With
    End Sub

    Private Sub Assi_AssSaveResults(Page As Integer) Handles Assi.AssSaveResults
        With Assi
            Select Case Page
                Case eAssCtrls.pgEinstellungen
                    ' Copies every control back into the fields PrintNotiz reads. The preview
                    ' command calls this handler too, so a preview already stores these choices.
                    mDevName = .Data(eAssCtrls.ctPrinter).Druckername
                    mSchacht = .Data(eAssCtrls.ctPrinter).Schacht
                    mAnzahlDrucke = .Data(eAssCtrls.ctPrinter).AnzahlDrucke
                    mSplitterDistance = .Data(eAssCtrls.ctPrinter).SplitterDistance
                    ' Only the lower bound is enforced here; the 1..9 range is applied when
                    ' settings are loaded.
                    If mAnzahlDrucke < 1 Then mAnzahlDrucke = 1
                    mNurPDF = .ResultBoolean(eAssCtrls.ctNurPDF)
                    mAuftragNeu = .ResultBoolean(eAssCtrls.ctAuftragNeu)
                    mEingangFuer = .ResultBoolean(eAssCtrls.ctEingangFuer)
                    mIrrlaeufer = .ResultBoolean((eAssCtrls.ctIrrlaeufer))
                    mNichtZugeordnet = .ResultBoolean(eAssCtrls.ctNichtZugeordnet)
                    mWeiterleiten = .ResultBoolean(eAssCtrls.ctWeiterleiten)
                    mDirektWeiter = .Result(eAssCtrls.ctDirektWeiter)

                    ' Printer, tray and copy count are written in AssReady, not here. A preview
                    ' therefore leaves them unsaved, while checkboxes, forwarding target and
                    ' splitter position are stored at once.
                    RegSchreiben(HKeys.HKEY_CURRENT_USER, REGKEY, "Splitterdistance", mSplitterDistance)
                    RegSchreiben(HKeys.HKEY_CURRENT_USER, REGKEY, "DirektWeiterleiten", mDirektWeiter)
                    BoolOption(HKeys.HKEY_CURRENT_USER, REGKEY, "NurPDF") = mNurPDF
                    BoolOption(HKeys.HKEY_CURRENT_USER, REGKEY, "AuftragNeu") = mAuftragNeu
                    BoolOption(HKeys.HKEY_CURRENT_USER, REGKEY, "EingangFuer") = mEingangFuer
                    BoolOption(HKeys.HKEY_CURRENT_USER, REGKEY, "Irrlaeufer") = mIrrlaeufer
                    BoolOption(HKeys.HKEY_CURRENT_USER, REGKEY, "NichtZugeordnet") = mNichtZugeordnet
                    BoolOption(HKeys.HKEY_CURRENT_USER, REGKEY, "Weiterleiten") = mWeiterleiten

            End Select
        End With
    End Sub

    Private Sub Assi_AssReady() Handles Assi.AssReady
        ' Runs when the wizard finishes; the output device settings are persisted before printing,
        ' so they are saved even if printing throws.
        RegSchreiben(HKeys.HKEY_CURRENT_USER, REGKEY, "Drucker", mDevName)
        RegSchreiben(HKeys.HKEY_CURRENT_USER, REGKEY, "Schacht", mSchacht)
        RegSchreiben(HKeys.HKEY_CURRENT_USER, REGKEY, "Anzahldrucke", mAnzahlDrucke)


        PrintNotiz()

    End Sub

    Private Sub PrintNotiz()
        Dim lDruckname As String
        Dim lAttachOrdner As String
        Dim lPos As Integer
        Dim lCol As Double
        Dim lRow As Double
        Dim lAnhang() As String

        ' The document name starts as YYYY-MM-DD: DateSort must return eight characters ordered
        ' year, month, day, which are split 4/2/2 and joined with hyphens.
        lDruckname = clsCommon.DateSort(mDatum)
        lDruckname = Left(lDruckname, 4) & "-" & Mid(lDruckname, 5, 2) & "-" & Right(lDruckname, 2) & " "

        ' The time is whatever follows the first space of DatumUhrzeit, with colons turned into
        ' hyphens so the name stays usable as a Windows file name. For example, 14:05:30 becomes
        ' 14-05-30; with no space, no time is appended.
        lPos = InStr(1, mDatumUhrzeit, " ")
        If lPos > 0 Then lDruckname &= Replace(Mid(mDatumUhrzeit, lPos + 1), ":", "-")


        lDruckname &= " EGVP-Notiz"
        'Drucken
        If mNurPDF AndAlso Not mPreview Then
            mDrucker = New Druck(Assi, lDruckname, mAnzahlDrucke, mPreview, "PDF", 0)
        Else
            mDrucker = New Druck(Assi, lDruckname, mAnzahlDrucke, mPreview, mDevName, mSchacht)
        End If

        'Attachments suchen
        lAttachOrdner = MakePath(mOrdner, "Attachments")
        ' Collects the PDF names in the message's Attachments subfolder into lAnhang, which is
        ' listed at the end of the note.
        GetAllFiles(lAttachOrdner, "*.pdf", lAnhang)

        With mDrucker
            'Pfad der PDF-Datei vorgeben
            ' Datenverwaltung: <Laufwerk>:\<Wsdata>\Dok\Sammelakten\<GV-Datum>\EGVP
            ' Die letzten 2 Stellen des GV.Datums sind das Buchungsjahr
            lAttachOrdner = MakePath(WSStart.App_DataDir, "Dok", "Sammelakten", Right(Allgemein.GVDatum, 2), "EGVP")
            If Not Directory.Exists(lAttachOrdner) Then Directory.CreateDirectory(lAttachOrdner)
            .Copytype = Druck.eCopyTypes.NoCopy
            .DocPath = lAttachOrdner

            ' The first coordinate, lCol, is the vertical position and moves down the page, while
            ' lRow stays at the left margin of 20; rules run from that margin to 195. Trace:
            ' header at 20, rule at 21, message line at 29, first field label at 37.
            lCol = 20
            lRow = lCol
            .mm(lCol, lRow, Allgemein.Anwender.Dienstbezeichnung & " " & Allgemein.Anwender.Name, 14, Druck.eWSDruckKonstantenVB6.wsFett)
            lCol += 1
            .LinieMM(lCol, lRow, lCol, 195, False, Drawing2D.DashStyle.Solid, 30)
            lCol += 8

            .mm(lCol, lRow, "Eingegangene EGVP-Nachricht vom " & mDatumUhrzeit, 12)
            lCol += 8

            ' Labels are right-aligned at 45 and their values start at 46, forming a two-column
            ' block.
            .mm(lCol, 45, "Nachricht:", 12, Druck.eWSDruckKonstantenVB6.wsFett Or Druck.eWSDruckKonstantenVB6.wsRechtsbuendig)
            .mm(lCol, 46, FileName(mOrdner), 12)
            lCol += 5

            ' Ereignis gets a label only, followed by a larger gap of 8.
            .mm(lCol, 45, "Ereignis:", 12, Druck.eWSDruckKonstantenVB6.wsFett Or Druck.eWSDruckKonstantenVB6.wsRechtsbuendig)
            lCol += 8

            .mm(lCol, 45, "Absender:", 12, Druck.eWSDruckKonstantenVB6.wsFett Or Druck.eWSDruckKonstantenVB6.wsRechtsbuendig)
            .mm(lCol, 46, mAbsender, 12)
            lCol += 5

            .mm(lCol, 45, "Az:", 12, Druck.eWSDruckKonstantenVB6.wsFett Or Druck.eWSDruckKonstantenVB6.wsRechtsbuendig)
            .mm(lCol, 46, mAz, 12)
            lCol += 5

            .mm(lCol, 45, "Empfänger:", 12, Druck.eWSDruckKonstantenVB6.wsFett Or Druck.eWSDruckKonstantenVB6.wsRechtsbuendig)
            .mm(lCol, 46, Allgemein.Anwender.Dienstbezeichnung & " " & Allgemein.Anwender.Nachname, 12)
            lCol += 5

            .mm(lCol, 45, "Vermerke:", 12, Druck.eWSDruckKonstantenVB6.wsFett Or Druck.eWSDruckKonstantenVB6.wsRechtsbuendig)
            ' The note text starts at 46 with 149 as its span, ending at 195 like the rules. The
            ' position then advances by a fixed 10, whatever the note's length.
            .SetzTextMMVB6(mVermerk, lCol, 46, 149, 12)
            lCol += 10

            .mm(lCol, lRow, "Diese Nachricht konnte keiner Ausgangsnachricht zugeordnet werden.", 12, Druck.eWSDruckKonstantenVB6.wsFett)
            lCol += 8
            .mm(lCol, lRow, "Weitere Bearbeitung:", 12, Druck.eWSDruckKonstantenVB6.wsFett)
            lCol += 8
            ' Each option text starts 4 right of the margin, and PrintKreuz draws its box at the
            ' margin, then advances lCol by 7 through its ByRef parameter. The five rows are
            ' spaced without explicit increments here.
            .mm(lCol, lRow + 4, "Als neuen Auftrag erfassen, DR-NR.: ______________", 12)
            PrintKreuz(lCol, lRow, mAuftragNeu)
            .mm(lCol, lRow + 4, "Eingang für die Sonderakte DR-NR.: ______________", 12)
            PrintKreuz(lCol, lRow, mEingangFuer)
            .mm(lCol, lRow + 4, "Irrläufer", 12)
            PrintKreuz(lCol, lRow, mIrrlaeufer)
            .mm(lCol, lRow + 4, "Der Vorgang kann nicht zugeordnet werden", 12)
            PrintKreuz(lCol, lRow, mNichtZugeordnet)
            .mm(lCol, lRow + 4, "Vertreterpostfach, Nachricht an den vertretenden weiterleiten.", 12)
            PrintKreuz(lCol, lRow, mWeiterleiten)

            lCol += 2
            .mm(lCol, lRow, "Eingang nicht erfasst, direkt weitergeleitet an:", 12)
            lCol += 5
            ' lDruckname is reused for the forwarding line: the entered recipient, or a blank
            ' underline to fill in by hand.
            If Len(mDirektWeiter) > 0 Then
                lDruckname = mDirektWeiter
            Else
                lDruckname = "_____________________________________________________"
            End If
            .mm(lCol, lRow, lDruckname, 12)
            lCol += 2
            .LinieMM(lCol, lRow, lCol, 195, False, Drawing2D.DashStyle.Solid, 30)
            lCol += 8

            ' Each found PDF gets its own line, 5 apart; an empty or unassigned array prints the
            ' not-found notice instead.
            If IsBound(lAnhang) Then
                .mm(lCol, lRow, "Folgende PDF-Dateien wurden im Ordner ""Attachments"" der Nachricht gefunden:", 12, Druck.eWSDruckKonstantenVB6.wsFett)
                lCol += 8
                For lPos = 0 To UBound(lAnhang)
                    .mm(lCol, lRow, lAnhang(lPos), 12)
                    lCol += 5
                Next
            Else
                .mm(lCol, lRow, "Es wurden keine PDF-Dateien im Ordner ""Attachments"" der Nachricht gefunden:", 12, Druck.eWSDruckKonstantenVB6.wsFett)
                lCol += 5
            End If

            Allgemein.CopyRightDruck(mDrucker, False)

            ' Must match the device choice above: a PDF-only final run writes the PDF, and every
            ' other case prints or previews.
            If mNurPDF AndAlso Not mPreview Then
                .PrintToPDF(False)
            Else
                .Print(mPreview)
            End If

        End With

    End Sub

    ''' <summary>
    ''' Draws a 3 by 3 box with its bottom edge at Zeile and left edge at Spalte, spanning Zeile-3
    ''' to Zeile vertically; a ticked option adds both diagonals with thicker lines. Zeile is ByRef
    ''' and advances by 7 to the next option row. With no printer object nothing is drawn and the
    ''' row does not advance.
    ''' </summary>
    Private Sub PrintKreuz(ByRef Zeile As Double, Spalte As Double, MitKreuz As Boolean)
        If mDrucker Is Nothing Then Exit Sub
        With mDrucker
            .LinieMM(Zeile, Spalte, Zeile, Spalte + 3, False, Drawing2D.DashStyle.Solid, 10)
            .LinieMM(Zeile - 3, Spalte, Zeile - 3, Spalte + 3, False, Drawing2D.DashStyle.Solid, 10)
            .LinieMM(Zeile, Spalte, Zeile - 3, Spalte, False, Drawing2D.DashStyle.Solid, 10)
            .LinieMM(Zeile, Spalte + 3, Zeile - 3, Spalte + 3, False, Drawing2D.DashStyle.Solid, 10)
            If MitKreuz Then
                .LinieMM(Zeile, Spalte, Zeile - 3, Spalte + 3, False, CType(-1, Drawing2D.DashStyle), 20)
                .LinieMM(Zeile - 3, Spalte, Zeile, Spalte + 3, False, CType(-1, Drawing2D.DashStyle), 20)
            End If
            Zeile += 7
        End With
    End Sub

    Private Sub Assi_AssCommand(Page As Integer, ID As Integer) Handles Assi.AssCommand
        If ID = eAssCtrls.btnVorschau Then
            ' As in validation, temporary results are created first so the save handler reads the
            ' controls' current state. Validation is not run, so an empty printer name is not
            ' checked before previewing.
            Assi.CreateTempResults()

            ' Benutzereinstellungen speichern
            Assi_AssSaveResults(eAssCtrls.pgEinstellungen)

            ' mPreview is reset after printing so the final run from AssReady produces real
            ' output.
            mPreview = True
            PrintNotiz()
            mPreview = False
        End If
    End Sub

End Class
