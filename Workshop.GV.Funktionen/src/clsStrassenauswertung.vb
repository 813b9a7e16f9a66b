' Counts enforcement files per place and street over a chosen date range, shows the counts in a
' list window and prints them, optionally as a PDF sent by e-mail or EGVP. A one-page wizard
' collects search type, dates, printer and delivery settings. Its save event fills the fields, and
' its ready event stores them in the registry and starts the scan. The scan loads each file number
' of the year from one or two registers and counts matching addresses into parallel name and count
' arrays. It then sorts them through this class's own Compare and Swap, and the list window's
' buttons drive printing in millimetres with page breaks and column lines.
Option Explicit On

Imports Workshop.WSRtmNet
Imports Workshop.WSRtmNet.clsRtm
Imports Workshop.WSRtmNet.Declarations
Imports Workshop.GVDaten
Imports Workshop.GVDaten.Enums
Imports Workshop.GVDaten.Gemeinsam

#Region "beachten"
#End Region

Public Class clsStrassenauswertung
	Inherits WSClass
	Implements iSortHelper

	'Registrystring
	Private REGKEY As String = clsCommon.PROG_ID & "\Straßenauswertung"
	'Captions
	Private Const FRMCAPTION As String = "Straßenauswertung"

	'Editfelder
	Private Enum eAssi
		''' <summary>
		''' Page number of the wizard's single page; the ct values below are control indices on that
		''' page, so sharing the value 1 with ctAdressAuswahl is no clash. The seven controls match
		''' Elemente = 7 in Assi_AssLoadPage.
		''' </summary>
		apgAngaben = 1
		ctAdressAuswahl = 1
		ctTyp = 2
		ctVon = 3
		ctBis = 4
		ctPrinter = 5
		ctPerEMail = 6
		ctEMailAdresse = 7
	End Enum
	''' <summary>
	''' Values double as the option-button result: AssLoadPage writes CStr(mSearchType), "1" or "2",
	''' and AssSaveResults reads it back with CInt.
	''' </summary>
	Private Enum eSearchType
		sNurSchuldner = 1
		sBeideAdressen = 2
	End Enum
	'Buttons im Userformat
	Private Enum eButtons
		''' <summary>
		''' Command IDs from the list window: 0 is the standard button relabelled as Print in
		''' ShowTabelle, 99 is the preview command added there, and -1 triggers the list search.
		''' </summary>
		btnDrucken = 0
		btnSuchen = -1
		btnVorschau = 99
	End Enum

	''' <summary>
	''' Column layout of the list window; DatenEintragen fills its three columns with the name, the
	''' first-register count and the second-register count.
	''' </summary>
	Private Const FORMATSTRINGDR As String = "Ort, Straße|Zust.|Zwv."
	''' <summary>
	''' Print geometry in millimetres: RR is the right edge, MAXZEILEMM the page depth, PLATZVERST
	''' the base spacing (the row step is half of it, 4 mm) and MaxAnzahl the row limit per page.
	''' ALLEXZEILENLEERZEILE serves both as rows per block before an extra gap and as a 5 mm offset
	''' below each header.
	''' </summary>
	Private Const RR As Double = 195
	Private Const MAXZEILEMM As Double = 285 'Risiko Fußzeile
	Private Const MaxAnzahl As Integer = 50
	Private Const ALLEXZEILENLEERZEILE As Integer = 5

	Private Const PLATZVERST As Double = 8

	Private WithEvents Assi As WSRtmNet.frmWSAssistent
	Private WithEvents frmTabelle As frmList
	Private WithEvents mInfo As clsProgress

	''' <summary>
	''' Dates as returned by the wizard's date fields; only the last two characters of mVonDatum are
	''' used as the year of the files scanned.
	''' </summary>
	Private mVonDatum, mBisDatum As String
	Private mAkte As DRAkte
	Private mBezirkNamen() As String
	''' <summary>
	''' Counts per register and street: the first index is the register value minus one (0 or 1),
	''' the second is the position in mBezirkNamen. Column 0 holds the totals per register, and
	''' names start at index 1.
	''' </summary>
	Private mBezirkSum(,) As Integer
	''' <summary>
	''' Number of used entries in mBezirkNamen and mBezirkSum, which are allocated larger than
	''' needed.
	''' </summary>
	Private mAnzahlBezirke As Integer
	''' <summary>
	''' Upper-cased pivot name, set through Suchbegriff during sorting.
	''' </summary>
	Private mSuchBegriff As String
	'Für Druck
	Private mDevName As String
	Private mSchacht As Integer
	Private mDuplex As Boolean
	Private mAnzahlDrucke, mSeite As Integer
	Private mSpalten() As Double
	''' <summary>
	''' mAnzahlAufSeite counts rows on the current page and mAktuelleZeile rows in the current
	''' five-row block; both drive spacing and page breaks in PrintList.
	''' </summary>
	Private mAnzahlAufSeite As Int32
	Private mAktuelleZeile As Integer
	''' <summary>
	''' Set by the progress dialog's cancel event and polled by the scan loops.
	''' </summary>
	Private mAbbruch As Boolean
	Private mCaption As String
	Private mSearchType As eSearchType
	Private mPerEMail As Boolean
	Private meMailAdresse As String
	Private mPreView As Boolean
	Private mSplitterDistance As Integer
	Public Sub New()
		FRMRELEASE = "2.01"
		FRMDATE = "14.02.2025"
		FRMERSTELLTVON = "Max Mustermann"
	End Sub
	''' <summary>
	''' Opens the wizard only when GibForm finds no open wizard with this caption; otherwise it
	''' brings the existing one to the front. Returns OK in both cases.
	''' </summary>
	Public Overrides Function Go(ByVal GoParams As GoParams) As DialogResult
		Dim RufForm As Form = Nothing

		MyBase.Go(GoParams)
		If WSAllgemeinCode.GibForm(RufForm, "frmWSAssistent", FRMCAPTION) Then  'Form ist schon aufgemacht)
			WSSetFocus(RufForm)
		Else
			InitAssi()
		End If
		Return DialogResult.OK

	End Function

	''' <summary>
	''' Builds the single-step wizard; its page content comes from Assi_AssLoadPage and its results
	''' from the validate, save and ready events.
	''' </summary>
	Private Sub InitAssi()

		BezirkeLesen()
		InitAssiVars()

		Assi = New frmWSAssistent()
		With Assi
			.AutoTitleWidth = True
			.Symbol = [GoParams].Icon
			.Owner = Me
			.RegistryName = "assStraßenauswertung"
			.RegistryName = "AssStrassenAuswertung"
			.FormCaption = FRMCAPTION
			.AnzahlSchritte = 1
			.Schritt(1) = "Einstellungen"
			.Go(GoParams)
		End With
	End Sub
	''' <summary>
	''' Defaults: debtor addresses only, a from-date of 1 January of the year in the last four
	''' characters of clsCommon.DA8, and an empty to-date that AssSaveResults fills with the current
	''' date if left empty. Printer, tray, duplex, splitter and delivery settings come from the
	''' registry; without a stored printer the default printer is used.
	''' </summary>
	Private Sub InitAssiVars()
		mSearchType = eSearchType.sNurSchuldner
		mVonDatum = clsCommon.DateTo6("0101" & Right(clsCommon.DA8, 4))
		mBisDatum = Nothing

		mDevName = clsRtm.RegLesen(clsRtm.HKeys.HKEY_CURRENT_USER, REGKEY, "Drucker")
		mSchacht = clsRtm.IntVal(clsRtm.RegLesen(clsRtm.HKeys.HKEY_CURRENT_USER, REGKEY, "Schacht"))
		mDuplex = clsRtm.BoolOption(REGKEY, "Duplex")

		mSplitterDistance = clsRtm.IntVal(clsRtm.RegLesen(clsRtm.HKeys.HKEY_CURRENT_USER, REGKEY, "SplitterDistance"))
		mPerEMail = clsRtm.BoolOption(REGKEY, "PerEMail")
		meMailAdresse = clsRtm.RegLesen(clsRtm.HKeys.HKEY_CURRENT_USER, REGKEY, "eMail")

		If Len(mDevName) = 0 Then
			mDevName = clsRtm.GetDefaultPrinter(mSchacht)
		End If

	End Sub
	''' <summary>
	''' Scans the files and builds the counts. The counting arrays are recreated with 500 slots on
	''' each run, so results from a previous run do not add up.
	''' </summary>
	Private Sub AuswertungStarten()
		Dim szJahr As String
		Dim lJulVonDatum, lJulBisDatum As Integer
		Dim e As Integer
		Dim tmpNo As Integer
		Dim sp As eSperren
		Dim VonSperre, BisSperre As eSperren

		WSStart.ChangeMouse(True)

		mAbbruch = False
		mAnzahlBezirke = 0
		mAkte = New DRAkte
		ReDim mBezirkNamen(500)
		ReDim mBezirkSum(1, 500)

		' File numbers are the running number followed by this two-digit year, e.g. number 17 with
		' szJahr "25" gives "1725"; this is why the wizard insists on a single year.
		szJahr = Right(mVonDatum, 2)
		If mInfo Is Nothing Then
			mInfo = New clsProgress
			mInfo.Go(Nothing, clsProgress.ProgressDialogTyp.Info, Nothing, "Ich bearbeite...", 0, True, Nothing)
		End If

		lJulVonDatum = clsCommon.JulianDay(mVonDatum)
		lJulBisDatum = clsCommon.JulianDay(mBisDatum)
		' The outer loop runs from VonSperre up to DR2, so debtor-only searches cover just the DR2
		' register and the other type starts at DR1.
		BisSperre = eSperren.DR2
		If mSearchType = eSearchType.sNurSchuldner Then
			VonSperre = eSperren.DR2
		Else
			VonSperre = eSperren.DR1
		End If
		For sp = VonSperre To BisSperre
			' Highest file number of this register and year; each number from 1 up to it is
			' loaded.
			tmpNo = Allgemein.Register.LetzteAkte(sp, clsRtm.IntVal(szJahr))
			For e = 1 To tmpNo
				' Cancel is checked per file here and again after the inner loop, so a cancel
				' stops both loops.
				If mAbbruch Then Exit For

				If mInfo Is Nothing = False Then
					mInfo.InfoText = "Bearbeite mAkte " & SchoenDR(e & szJahr)
				End If

				mAkte = Allgemein.Register.Akte(sp, e & szJahr, True, AktenFehler.keinFehler, False)

				With mAkte
					' Files whose register differs from the requested one are skipped.
					If .Register = sp Then
						.NoRecordSearch = True
						' Only error-free files are counted: always the first debtor's address,
						' and for DR1 files in the both-addresses mode also the first third-party
						' debtor's address when there is one.
						If .Fehler = AktenFehler.keinFehler Then
							'jetzt die Strasse auszählen
							ZaehlStrasse(.Schuldner(1).Strasse, .Schuldner(1).PLZOrt, lJulVonDatum, lJulBisDatum)

							If mSearchType = eSearchType.sBeideAdressen Then
								If .Register = eSperren.DR1 Then
									If .AnzahlDrittschuldner > 0 Then
										ZaehlStrasse(.Drittschuldner(1).Strasse, .Drittschuldner(1).PLZOrt, lJulVonDatum, lJulBisDatum)

									End If
								End If
							End If

						End If
						.NoRecordSearch = False

					End If
				End With
			Next e
			If mAbbruch Then Exit For
		Next sp
		' The progress dialog is closed and released after every run, including a cancelled one;
		' the next run creates a new one.
		WSStart.ChangeMouse(False)
		With mInfo
			.Close()
			.Dispose()
		End With
		mInfo = Nothing

		' Sorts the used range 1..mAnzahlBezirke through Compare and Swap below, which keep names
		' and counts aligned; the table only opens when at least one address was counted.
		If mAnzahlBezirke > 0 Then
			Quicksort(1, mAnzahlBezirke, Me, Nothing)
			ShowTabelle()
		End If

	End Sub
	''' <summary>
	''' Copies the district names into mBezirkNamen from index 1, leaving index 0 unused as
	''' elsewhere.
	''' </summary>
	Private Sub BezirkeLesen()
		Dim i As Integer
		Dim Seq As DatenSeq
		Seq = Allgemein.Bezirke()
		ReDim mBezirkNamen(Seq.Count)
		For i = 1 To Seq.Count
			mBezirkNamen(i) = Seq(i)
		Next i
		Seq = Nothing
	End Sub
	''' <summary>
	''' Adds one to the count of the given address for the current file's register, provided the
	''' file's order receipt date lies in the range, bounds included. VonDatum and BisDatum are
	''' values from clsCommon.JulianDay.
	''' </summary>
	Private Sub ZaehlStrasse(ByVal Strasse As String, ByVal Ort As String, ByVal VonDatum As Integer, ByVal BisDatum As Integer)
		Dim Stra, BezirkName As String
		Dim lp, i As Integer
		Dim LoescheStrAuftrag As Integer
		Dim DatumInBereich As Boolean
		Dim AuftragsEingang As Integer

		AuftragsEingang = clsCommon.JulianDay(mAkte.AuftragsEingang)
		DatumInBereich = (AuftragsEingang <= BisDatum And AuftragsEingang >= VonDatum)

		If DatumInBereich = False Then Exit Sub

		'Das wichtige!! Zählt die Straße für einen 'gefundenen' Beschluss
		Stra = NurStrasseNorm(Strasse)
		' The key is upper case, so spellings that differ only in case count together; the stored
		' display name keeps the original case of the first occurrence.
		BezirkName = UCase(NurStrasseNorm(Ort)) & ", " & UCase(Stra)
		' With both parts empty the key is just ", " with length 2, so such addresses are not
		' counted.
		If Len(BezirkName) > 2 Then 'Das Minimum

			LoescheStrAuftrag = 0
            ' Linear search over the used entries, so the cost grows with the number of streets
            ' already found.
            For lp = 1 To mAnzahlBezirke
                If BezirkName = UCase(mBezirkNamen(lp)) Then
                    LoescheStrAuftrag = lp
                    Exit For
                End If
            Next lp

            If LoescheStrAuftrag = 0 Then
                mAnzahlBezirke += 1
                ' ReDim Preserve can only change the last dimension, which is why the street index
                ' is the second dimension of mBezirkSum. Growth adds 100 spare slots, e.g. entry
                ' 501 makes both arrays end at index 601.
                If mAnzahlBezirke > UBound(mBezirkNamen) Then
                    ReDim Preserve mBezirkNamen(mAnzahlBezirke + 100)
                    ReDim Preserve mBezirkSum(1, mAnzahlBezirke + 100)
                End If
                LoescheStrAuftrag = mAnzahlBezirke
                mBezirkNamen(LoescheStrAuftrag) = NurStrasseNorm(Ort) & ", " & Stra
            End If

			If LoescheStrAuftrag > 0 Then
				' The register value minus one selects the row, and column 0 keeps the running
				' total for that register.
				i = mAkte.Register - 1
				mBezirkSum(i, LoescheStrAuftrag) = mBezirkSum(i, LoescheStrAuftrag) + 1
				mBezirkSum(i, 0) = mBezirkSum(i, 0) + 1
			End If
		End If

	End Sub
	''' <summary>
	''' Prints or previews the sorted table. With e-mail delivery the job is also copied to a PDF
	''' under the application data folder, which is then sent by mail or EGVP.
	''' </summary>
	Private Sub PrintList()
		Dim dr As New Druck(frmTabelle, FRMCAPTION, mAnzahlDrucke, mPreView, mDevName, mSchacht, If(mDuplex, Printing.Duplex.Horizontal, Printing.Duplex.Simplex))
		Dim Zeile As Double = 0
		Dim Spalte As Double = 0
		Dim MaxZeile As Double
		Dim i, k, ColAnz As Integer
		Dim Txt, Txt2 As String

        mSeite = 0
        mAktuelleZeile = 0
        mAnzahlAufSeite = 0
        ColAnz = 3
        With dr
            .JobName = "Straßenauswertung vom " & clsCommon.DateTo6(clsCommon.DA8)

            If mPerEMail Then
                .Copytype = Druck.eCopyTypes.CopyToPDF
                ' The folder path is App_DataDir\Dok\<last two characters of DA8>\Register.
                .DocPath = clsRtm.MakePath(WSStart.App_DataDir, "Dok", Right$(clsCommon.DA8, 2), "Register")
            End If

            DruckSeitenkopf(dr, Zeile, Spalte)

            Zeile += ALLEXZEILENLEERZEILE
            ' Usable depth is 285 - 1.5 * 8 = 273 mm; from there on a new page starts.
            MaxZeile = MAXZEILEMM
            MaxZeile -= 1.5 * PLATZVERST

            'Namen eintragen
            For i = 1 To mAnzahlBezirke
                Spalte = 22
                ' A page break comes at 273 mm or after 50 rows, whichever is first; SeiteVoll
                ' resets Zeile and the counters.
                If Zeile >= MaxZeile Or mAnzahlAufSeite = MaxAnzahl Then SeiteVoll(dr, Zeile, Spalte)

                mAktuelleZeile += 1
                ' After every five rows an extra 4 mm gap is added, so the sixth row sits 8 mm
                ' below the fifth instead of 4 mm.
                If mAktuelleZeile > ALLEXZEILENLEERZEILE Then
                    Zeile += PLATZVERST / 2
                    mAktuelleZeile = 1
                End If
                ' Two right-aligned count columns: with Spalte at 22 the first ends at x 21, then
                ' Spalte 29 puts the second at 28, and Spalte finishes at 36.
                For k = 0 To ColAnz - 2
                    .mm(Zeile, Spalte - 1, CStr(mBezirkSum(k, i)), 8, Druck.eWSDruckKonstantenVB6.wsRechtsbuendig)
                    Spalte += PLATZVERST - 1
                Next
                ' The name column starts at 36 - 4 = 32 mm and may be 195 - 8 - 32 = 155 mm wide.
                Spalte -= PLATZVERST / 2
                .mmExt(Zeile, Spalte, mBezirkNamen(i), PLATZVERST, Druck.eWSDruckKonstantenVB6.wsLinksbuendig, 0, RR - PLATZVERST - Spalte)

                mAnzahlAufSeite += 1
                Zeile += PLATZVERST / 2
            Next i
			' The totals row prints column 0 of each register row in bold under the counts,
			' followed by the word Summe at 32 mm.
			Spalte = 22
			.mm(Zeile, Spalte - 1, CStr(mBezirkSum(0, 0)), 8, Druck.eWSDruckKonstantenVB6.wsRechtsbuendig Or Druck.eWSDruckKonstantenVB6.wsFett)
            Spalte += PLATZVERST - 1
            .mm(Zeile, Spalte, CStr(mBezirkSum(1, 0)), 8, Druck.eWSDruckKonstantenVB6.wsRechtsbuendig Or Druck.eWSDruckKonstantenVB6.wsFett)
            Spalte += PLATZVERST / 2 - 1
            .mm(Zeile, Spalte, "Summe", 8, Druck.eWSDruckKonstantenVB6.wsFett)

			' Spalte is 32 here, the y of the header's lower underline (31 + 1), so the column
			' lines run from below the header to just above the totals row.
			Spaltenziehen(dr, Spalte, Zeile - PLATZVERST / 2)
            Spalte = 14

            Allgemein.CopyRightDruck(dr, False, 290, Nothing, False, 13)
            .Print(mPreView, -1)
            ' Delivery happens only when the document file exists and the address passes
            ' CheckEmailAdress. An address containing @ goes by mail, and any other is used as an
            ' EGVP SafeID.
            If clsRtm.Exist(.DocFile) Then
                If CheckEmailAdress(meMailAdresse) Then
                    If InStr(meMailAdresse, "@") > 0 Then
                        'email

                        If clsRtm.SendMail(meMailAdresse,
                       "Sehr geehrter Empfänger," & vbNewLine & vbNewLine &
                       "anbei die Straßenauswertung von " & Allgemein.Anwender.Dienstbezeichnung & " " & Allgemein.Anwender.Name & vbNewLine & vbNewLine &
                       "Mit freundlichen Grüßen," & vbNewLine & vbNewLine &
                       Allgemein.Anwender.DienstKurz & " " & Allgemein.Anwender.NameKurz,
                       "Empfänger Straßenauswertung",
                       "Straßenauswertung " & Allgemein.Anwender.DienstKurz & " " & Allgemein.Anwender.NameKurz, .DocFile) = False Then
                            ' Only a failed mail send is reported; a successful one shows no
                            ' message.
                            clsRtm.WSMsgBox("Der Versand der Straßenauswertung an """ & meMailAdresse & """ ist gescheitert.", "Versand Straßenauswertung", WSMsgBoxButtons.OKOnly, TDStandardIcon.Error, Nothing)
                        End If
                    Else


                        Txt = "Straßenauswertung von " & Allgemein.Anwender.Dienstbezeichnung & " " & Allgemein.Anwender.Vorname & " " & Allgemein.Anwender.Nachname
                        Txt2 = "Hiermit übersende ich meine Straßenauswertung." & vbCr &
                                    vbCr &
                                    Allgemein.Anreden.StandardGruss & vbCr &
                                    vbCr &
                                    Allgemein.Anwender.Dienstbezeichnung & " " & Allgemein.Anwender.Name

                        ' Only success is reported here; a failed EGVP creation shows no message
                        ' from this method.
                        If Allgemein.ErzeugeEGVPNachricht(meMailAdresse, Txt, Txt2, .DocFile) Then
                            clsRtm.WSMsgBox("Die Straßenauswertung wurde erfolgreich für EGVP bereitgestellt.", "Hinweis", 0, TDStandardIcon.Information, Nothing)
                        End If
                    End If
                End If
            End If
        End With

    End Sub
    ''' <summary>
    ''' Closes the current page. It draws the column lines from 32 mm, the header underline, to
    ''' above the last row, prints the footer and starts a new page with a fresh header. Zeile is
    ''' left 5 mm below that header.
    ''' </summary>
    Private Sub SeiteVoll(ByRef Drucker As Druck, ByRef Zeile As Double, ByRef Spalte As Double)
		Spaltenziehen(Drucker, 4 * PLATZVERST, Zeile - PLATZVERST / 2)
		mAktuelleZeile = 0
		Allgemein.CopyRightDruck(Drucker, False, 290, Nothing, False, 13)
		Drucker.AddPage()
		Zeile = 0
		Spalte = 0
		mAnzahlAufSeite = 0
		DruckSeitenkopf(Drucker, Zeile, Spalte)
		Spalte = 22
		Zeile += ALLEXZEILENLEERZEILE
	End Sub
	''' <summary>
	''' Prints the page header and returns Zeile at the column-title line (3.875 * 8 = 31 mm). Each
	''' call increments mSeite, which PrintList resets to 0 before the first page.
	''' </summary>
	Private Sub DruckSeitenkopf(ByRef Drucker As Druck, ByRef Zeile As Double, ByRef Spalte As Double)
		Dim i As Integer
		Dim FontSize As Integer
		Dim xsp, YY As Double
		Dim xx() As String

        ReDim xx(2)
        xx(1) = "Zust."
        xx(2) = "Zwv."

        Zeile = 1.5 * PLATZVERST
        Spalte = 15

        xsp = Spalte
        mSeite += 1
        FontSize = PLATZVERST
        With Drucker
            .mm(Zeile, Spalte, Allgemein.Anwender.Dienstbezeichnung & " " & Allgemein.Anwender.Name, CInt(1.5 * PLATZVERST), Druck.eWSDruckKonstantenVB6.wsLinksbuendig)
            .mm(Zeile, RR, "Seite " & mSeite, CInt(1.5 * PLATZVERST), Druck.eWSDruckKonstantenVB6.wsRechtsbuendig)
            Zeile = 18

            .SetzTextMM(mCaption & " vom " & clsCommon.DateTo8(mVonDatum) & " bis " & clsCommon.DateTo8(mBisDatum), Zeile, Spalte, RR - Spalte, 1.5 * PLATZVERST, Druck.eWSDruckKonstantenVB6.wsFett, 5)

            ' Column titles sit at x 15, 24 and 33 mm, so each starts just left of or right of the
            ' vertical lines at 23 and 31 mm drawn by Spaltenziehen.
            Zeile = 3.875 * PLATZVERST
            .mm(Zeile, Spalte, xx(1), FontSize, Druck.eWSDruckKonstantenVB6.wsFett)
            Spalte += PLATZVERST + 1
			.mm(Zeile, Spalte, xx(2), FontSize, Druck.eWSDruckKonstantenVB6.wsFett)
			Spalte += PLATZVERST + 1
			.mm(Zeile, Spalte, "PLZ/Ort und Straße", FontSize, Druck.eWSDruckKonstantenVB6.wsFett)
			i += 1
			' Two horizontal rules frame the titles, 1 mm below (32 mm) and 5 mm above (26 mm) the
			' text line, from the left margin to RR.
			YY = Zeile + PLATZVERST / 8 'Unterstreichung
			.LinieMM(YY, xsp, YY, RR, False, 10)
			YY = Zeile - 5 * PLATZVERST / 8 'Unterstreichung
			.LinieMM(YY, xsp, YY, RR, False, 10)
		End With
		' Draws the short column separators within the header, between the two rules.
		Spaltenziehen(Drucker, Zeile - 5 * PLATZVERST / 8, Zeile + PLATZVERST / 8)
	End Sub
	''' <summary>
	''' Draws the two vertical column separators at 23 mm and 31 mm between VonZeile and BisZeile;
	''' the positions fall between the count and name columns laid out in PrintList.
	''' </summary>
	Private Sub Spaltenziehen(ByRef Drucker As Druck, ByVal VonZeile As Double, ByVal BisZeile As Double)

		If Drucker Is Nothing = False Then
			With Drucker
				' Vertikale Linien
				.LinieMM(VonZeile, 3 * PLATZVERST - 1, BisZeile, 3 * PLATZVERST - 1, False, 10)
				.LinieMM(VonZeile, 3 * PLATZVERST - 1 + PLATZVERST, BisZeile, 3 * PLATZVERST - 1 + PLATZVERST, False, 10)
			End With
		End If
	End Sub
	''' <summary>
	''' Sets the caption used both as the list hint and as the printed title, then opens the list
	''' window with the print, preview and search commands and fills it.
	''' </summary>
	Private Sub ShowTabelle()
		mCaption = "Straßenauswertung des Dienstregisters "
		Select Case mSearchType
			Case eSearchType.sNurSchuldner
				mCaption &= "II"
			Case eSearchType.sBeideAdressen
				mCaption &= " (Schuldner- und Drittschuldner-Adressen)"
		End Select
		frmTabelle = New frmList(Me, FORMATSTRINGDR, FRMCAPTION, True, False, True)
		With frmTabelle
			.HinweisText = mCaption
			.RegistryName = "frmStrassenstatistik"
			.FullRowSelect = True
			.ChangeButton(0, StandardText(StringIDs.Print))
			.AddCommand(eButtons.btnVorschau, StandardText(StringIDs.Preview), False)
			.MitSuchen = True
			.Go(GoParams)

			DatenEintragen()
		End With

	End Sub
	Private Sub DatenEintragen()
		Dim sz(2) As String
		Dim lp, j As Integer

		' Display updates are suspended while all rows are added and resumed afterwards.
		frmTabelle.UpdateLocked = True
		For lp = 1 To mAnzahlBezirke
			sz(0) = mBezirkNamen(lp)

			' The UBound of the first dimension is 1, so j covers both registers and fills columns
			' 1 and 2; the integers are converted to text on assignment.
			For j = 0 To UBound(mBezirkSum)
				sz(j + 1) = mBezirkSum(j, lp)
			Next j

			frmTabelle.EintragHinzufuegen(sz, 0)
		Next lp
		frmTabelle.UpdateLocked = False
	End Sub
	Private Sub Assi_AssTerminate() Handles Assi.AssTerminate
		Assi = Nothing
	End Sub
	''' <summary>
	''' Releases the progress dialog and closes the wizard when this object is disposed; the
	''' null-conditional calls cover the case that neither was created.
	''' </summary>
	Private Sub clsStrassenauswertung_DisposeWS(ByVal sender As Object, ByRef Cancel As Boolean) Handles Me.DisposeWS
		mInfo?.Close()
		mInfo?.Dispose()
		mInfo = Nothing
		mAkte = Nothing
		Assi?.Schliessen()
		Assi = Nothing


	End Sub
	''' <summary>
	''' Checks the single page. Each failing check overwrites Msg and ErrObjNr, so when several fail
	''' the last one (printer) is reported, and any set ErrObjNr cancels the step.
	''' </summary>
	Private Sub Assi_AssValidate(ByVal Page As Integer, ByRef Cancel As Boolean, ByRef Msg As String, ByRef ErrObjNr As Integer) Handles Assi.AssValidate
		With Assi

			Select Case Page
				Case eAssi.apgAngaben
					Dim jahrvon, jahrbis As Integer
					Dim ra As TaskDialogResult

					mVonDatum = .Result(eAssi.ctVon)
					mBisDatum = .Result(eAssi.ctBis)

					' An empty from-date may be replaced by 1 January of GVJahr after
					' confirmation; if the user declines, the check below rejects the page.
					If Len(mVonDatum) = 0 Then
						ra = WSMsgBox("Möchten Sie den 1. Januar " & GVJahr() & " als Von-Datum verwenden?", "Von-Datum setzen", WSMsgBoxButtons.YesNo, TDStandardIcon.Question, Nothing)
						If ra = TaskDialogResult.Yes Then
							mVonDatum = clsCommon.DToC(1, 1, GVJahr)
							.Result(eAssi.ctVon) = mVonDatum
						End If
					End If

					' Both dates must lie in the same year because the scan only reads files of
					' the from-date's year; an empty to-date is accepted here and defaulted later.
					If Len(mVonDatum) > 0 And Len(mBisDatum) > 0 Then  'Check Datumsbereich
                        clsCommon.CToD(mVonDatum, 0, 0, jahrvon)
						clsCommon.CToD(mBisDatum, 0, 0, jahrbis)

						If jahrvon <> jahrbis Then
							Msg = "Auswertung nur aus einem Jahr"
							ErrObjNr = eAssi.ctBis
						End If

					ElseIf Len(mVonDatum) = 0 Then
						Msg = "Es muss ein Von-Datum eingetragen werden"
						ErrObjNr = eAssi.ctVon


					End If

					If .ResultBoolean(eAssi.ctPerEMail) Then
						If Len(.Result(eAssi.ctEMailAdresse)) = 0 Then
							Msg = "Für den Versand per E-Mail oder EGVP müssen Sie die Adresse des Empfängers eingeben"
							ErrObjNr = eAssi.ctEMailAdresse
						End If

					End If

					If Len(.Data(eAssi.ctPrinter).Druckername) = 0 Then
						Msg = "Sie müssen einen Drucker auswählen"
						ErrObjNr = eAssi.ctPrinter
					End If

			End Select
		End With
		Cancel = ErrObjNr > 0
	End Sub
	''' <summary>
	''' Lays out the seven controls of the page from the current fields. The option result is the
	''' search type as text, and the e-mail checkbox result is "1" or "0".
	''' </summary>
	Private Sub Assi_AssLoadPage(ByVal Page As Integer, ByRef Titel As String, ByRef Hilfe As String) Handles Assi.AssLoadPage
		With Assi
			.Symbol = GoParams.Icon
			Select Case Page
				Case eAssi.apgAngaben
					Titel = "Wählen Sie hier den Zeitraum der Auswertung sowie den Drucker aus"
					.Elemente = 7
					With .Data(eAssi.ctAdressAuswahl)

						.TypeOfControl = assControlType.eLabel
						.Caption = "Adress-Auswahl"
					End With
					With .Data(eAssi.ctTyp)
						.TypeOfControl = assControlType.eOptionButton
						.Caption = "&1. Nur Schuldner-Adressen aus dem DR-II|&2. zusätzl. Drittschuldner-Adressen aus DR-I"
                        .Result = CStr(mSearchType)
					End With
					With .Data(eAssi.ctVon)
						.FirstControl = True
						.TypeOfControl = assControlType.eEditField
						.Caption = "&von Datum"
						.MaxLength = 8
						.Typ = eEditfieldTypen.typDATUM
						.AutoSelect = True
						.Result = mVonDatum
					End With
					With .Data(eAssi.ctBis)
						.TypeOfControl = assControlType.eEditField
						.Caption = "&bis Datum"
						.MaxLength = 8
						.Typ = eEditfieldTypen.typDATUM
						.Result = mBisDatum
						.AutoSelect = True
					End With

					' The printer control is built from the device, tray, copies, duplex and
					' splitter fields, which AssSaveResults reads back from it.
					.CreateWSPrinter(eAssi.ctPrinter, mDevName, mSchacht, mAnzahlDrucke, True, mDuplex, False, False, Nothing, Nothing, mSplitterDistance)

					With .Data(eAssi.ctPerEMail)
						.TypeOfControl = assControlType.eChkBox
						.Caption = "&per E-Mail"
						.TooltipText = "Soll die Auswertung per E-Mail/EGVP verschickt werden?"
                        .Result = If(mPerEMail, "1", "0")

                    End With

					With .Data(eAssi.ctEMailAdresse)
						.TypeOfControl = assControlType.eEditField
						.Cuebanner = "Geben Sie hier eine E-Mail-Adresse oder SafeID an"
						.Caption = "E-&Mail/SafeID"
						.Extensions = "@0ME"
						.UseWidth = -3
						.Result = meMailAdresse

					End With
			End Select
		End With
	End Sub
	''' <summary>
	''' Stores printer and delivery settings in the registry and starts the scan, using the fields
	''' filled by Assi_AssSaveResults.
	''' </summary>
	Private Sub Assi_AssReady() Handles Assi.AssReady
		clsRtm.RegSchreiben(clsRtm.HKeys.HKEY_CURRENT_USER, REGKEY, "Drucker", mDevName)
		clsRtm.RegSchreiben(clsRtm.HKeys.HKEY_CURRENT_USER, REGKEY, "Schacht", mSchacht)
		clsRtm.RegSchreiben(clsRtm.HKeys.HKEY_CURRENT_USER, REGKEY, "Duplex", mDuplex)

		clsRtm.BoolOption(REGKEY, "PerEMail") = mPerEMail
		clsRtm.RegSchreiben(clsRtm.HKeys.HKEY_CURRENT_USER, REGKEY, "eMail", meMailAdresse)
		AuswertungStarten()
	End Sub
	Private Sub mInfo_Abbruch(ByRef Cancel As Boolean, ByVal ProgressID As Integer) Handles mInfo.Abbruch
		mAbbruch = True
	End Sub
	''' <summary>
	''' Copies the page results into the fields; an empty to-date becomes the current date as a
	''' six-character date. The splitter position is stored in the registry right away.
	''' </summary>
	Private Sub Assi_AssSaveResults(ByVal Page As Integer) Handles Assi.AssSaveResults

		With Assi

			Select Case Page
				Case eAssi.apgAngaben
					mSearchType = CInt(.Data(eAssi.ctTyp).Result)
					mVonDatum = .Data(eAssi.ctVon).Result
					mBisDatum = .Data(eAssi.ctBis).Result

					If Len(mBisDatum) = 0 Then
						mBisDatum = clsCommon.DateTo6(Allgemein.GVDatum)
					End If
					With .Data(eAssi.ctPrinter)
						mDevName = .Druckername
						mSchacht = .Schacht
						mDuplex = .Duplex
						mAnzahlDrucke = .AnzahlDrucke
						mSplitterDistance = .SplitterDistance
					End With
					clsRtm.RegSchreiben(clsRtm.HKeys.HKEY_CURRENT_USER, REGKEY, "SplitterDistance", mSplitterDistance)

					mPerEMail = .ResultBoolean(eAssi.ctPerEMail)
					meMailAdresse = .Data(eAssi.ctEMailAdresse).Result
			End Select
		End With
	End Sub
	''' <summary>
	''' Print and preview share PrintList and differ only in mPreView.
	''' </summary>
	Private Sub frmTabelle_CommandClick(ByVal sender As Object, ByVal e As WSCommandClickEventArgs) Handles frmTabelle.CommandClick
		Select Case e.ID
			Case eButtons.btnDrucken, eButtons.btnVorschau

				With frmTabelle
					mPreView = (e.ID = eButtons.btnVorschau)
					PrintList()
				End With
			Case eButtons.btnSuchen
				frmTabelle.Suchen(True, Nothing)
		End Select
	End Sub

	''' <summary>
	''' Sort callback. On a new pivot the pivot's name is stored upper-cased in mSuchBegriff; each
	''' element is then compared upper-cased against it via StrComp. Its -1, 0 or 1 becomes the
	''' result, so the order ignores case.
	''' </summary>
	Public Function Compare(ByVal Vergleich As Integer, ByVal Pivot As Integer, ByVal PivotNeu As eCompareMethod, ByRef Zusatz As Object) As eCompareResults Implements iSortHelper.Compare

		Dim str As String

		str = UCase(mBezirkNamen(Vergleich))
		Select Case PivotNeu
			Case eCompareMethod.NewPivot
				Suchbegriff = UCase(mBezirkNamen(Pivot))
		End Select

		Compare = StrComp(str, mSuchBegriff)

	End Function
	Public WriteOnly Property Suchbegriff As Object Implements iSortHelper.Suchbegriff
		Set(ByVal Value As Object)
			mSuchBegriff = Value.ToString()
		End Set
	End Property
	''' <summary>
	''' Swaps a name together with its counts in both register rows, so counts stay with their
	''' street while sorting. Column 0 with the totals is not touched because the sort range starts
	''' at 1.
	''' </summary>
	Public Sub Swap(ByVal v1 As Integer, ByVal v2 As Integer, ByRef Zusatz As Object) Implements iSortHelper.Swap
		Dim i As Integer

		clsRtm.Swap(mBezirkNamen(v1), mBezirkNamen(v2))
		'UBound(mBezirkSum) ist 1, Lbound ist 0
		For i = LBound(mBezirkSum) To UBound(mBezirkSum)
			clsRtm.Swap(mBezirkSum(i, v1), mBezirkSum(i, v2))
		Next i

	End Sub
End Class
