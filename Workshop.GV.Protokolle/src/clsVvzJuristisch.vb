Option Explicit On
Option Strict On

Imports Workshop.GV.Funktionen
Imports Workshop.GVDaten
Imports Workshop.GVDaten.Enums
Imports Workshop.WSRtmNet
Imports Workshop.WSRtmNet.Declarations

''' <summary>
''' Inherits WSClass. Go runs the base Go first, and the base class's DisposeWS event is where this
''' class releases its arrays, windows and address record.
''' </summary>
Public Class clsVvzJuristisch : Inherits WSClass


   ''' <summary>
   ''' One enum holds several numbering groups whose values overlap: in* numbers for the page-one
   ''' inputs, apg* wizard page numbers and ct* control indexes within a page. Equal values such as
   ''' ctSchuldner and ctRTFInfo (both 1) differ in meaning only by the page being handled, so a ct*
   ''' value must be used with the page it was defined for.
   ''' </summary>
   Private Enum eJur
      inSchuldner = 1
      inSitz = 2
      inAGEintragung = 3
      inHRNr = 4
      inLage = 5
      inStammeinlage = 6
      inNachschusspflicht = 7
      inZhpflGesellschafter = 8
      inGesellschafter = 9
      inGeschaeftsfuehrer = 11
      inVertretungsberechtigt = 12
      inBetriebEingestellt = 13
      inInsoAntrag = 14
      inAGInso = 15
      inAmtsLoeschung = 16

      ''' <summary>
      ''' apgSeite1 to apgSeite3 are the three fixed opening pages, handled by name in the wizard
      ''' handlers. Question pages from 4 on are selected by literal numbers, and the final page by
      ''' mLastPage.
      ''' </summary>
      apgSeite1 = 1
      apgSeite2 = 2
      apgSeite3 = 3
      apg1_2 = 4
      apg3_4 = 5
      apg5_6a = 6
      apg6b_7 = 7
      apg8a_8b = 8
      apg8c_9 = 9
      apg10_11 = 10
      apg12_13 = 11
      apg14_15 = 12
      apg16_17 = 13
      apg18_19 = 14
      apg20_21 = 15
      apg22_23 = 16
      apg23bb_23cc = 17
      apg23b_Anmerkungen = 18
      apg_Drucken = 19

      ''' <summary>
      ''' Control indexes restart on each page: 1 to 8 on page one, 1 and 2 on page two, and 1 to 6
      ''' on page three. On every question page, 1 is the info text and 2 and 3 are the two
      ''' questions.
      ''' </summary>
      ctSchuldner = 1
      ctSitz = 2
      ctAGEintragung = 3
      ctHRNr = 4
      ctLage = 5
      ctStammEinlage = 6
      ctNachschusspflicht = 7
      ctZhpflGesellschafter = 8
      ctRTFInfo = 1
      ctGesellschafter = 2
      ctGeschaeftsfuehrer = 1
      ctVertretungsberechtigt = 2
      ctBetriebEingestellt = 3
      ctInsoAntrag = 4
      ctAGInso = 5
      ctAmtsloeschung = 6
      ctAntwort = 2
      ctAntwort2 = 3

      ''' <summary>
      ''' Controls of the print page, which is the last page or, in print-only mode, page one.
      ''' CreateWSPrinter builds control 1, so ctPrinter is 1 and the buttons, place, date and check
      ''' boxes follow from 2 to 8, matching Elemente = 8.
      ''' </summary>
      ctPrinter = 1
      ctSpeichern = 2
      ctPDF = 3
      ctOrtAbnahme = 4
      ctDatumAbnahme = 5
      ctBescheinigung = 6
      ctHinweis802 = 7
      ctHinweisVermVV = 8


   End Enum

   ''' <summary>
   ''' Command ids for the list window and the wizard. The list buttons use -1 to 4 and the wizard's
   ''' extra commands use 100 and up. Drucken, FileOperation and the key handler call the click
   ''' handlers with these ids directly.
   ''' </summary>
   Private Enum myButtons
      btnSuchen = -1
      btnDrucken = 0
      btnBearbeiten = 2
      btnNeu = 3
      btnLoeschen = 4

      idSpiegel = 100
      idEB2 = 101

      idVorschau = 103
   End Enum


   ''' <summary>
   ''' Registry key under HKEY_CURRENT_USER that keeps printer, tray, copies, duplex, place of
   ''' taking and the three print options between sessions. InitAssi reads it and Assi_AssReady
   ''' writes it.
   ''' </summary>
   Private ReadOnly REGKEY As String = clsCommon.PROG_ID & "\Vvz juristisch"

   ''' <summary>
   ''' Prefix of the saved draft files. SaveVvz writes vvj plus the file ordinal, an optional
   ''' -debtor suffix and .xml; CheckForFiles searches for vvj*.xml; MachVVZDrNr strips the prefix
   ''' again.
   ''' </summary>
   Private Const EXTVVJ As String = "vvj"
   Private Const FRMHEIGHT As Integer = 540
   ''' <summary>
   ''' Protocol id that selects this form's overlay rows in PrintVVZ.
   ''' </summary>
   Private Const PRTID As Integer = 376
   ''' <summary>
   ''' Horizontal positions in millimetres. LR and RR are the left and right border rules, and
   ''' SP_YESNO is the middle rule and the default check-box column. SP1 is the question column and
   ''' also the gap between the two check boxes.
   ''' </summary>
   Private Const SP_YESNO As Double = 85
   Private Const LR As Double = 18
   Private Const RR As Double = 203
   Private Const SP1 As Double = 25

   ''' <summary>
   ''' Vertical limits in millimetres. Text resumes at StartZeile on a new page, and MAXZEILE minus
   ''' one text line is the lowest y that content may use before PrintQuestion breaks the page.
   ''' </summary>
   Private Const StartZeile As Double = 15
   Private Const MAXZEILE As Double = 283
   ''' <summary>
   ''' Layout multiplier for wizard controls: page three uses MAXDATA * 3 = 6 as a height and
   ''' MAXDATA * 25 = 50 as a width.
   ''' </summary>
   Private Const MAXDATA As Integer = 2

   Private Const RTFLABELHEIGHT As Integer = 9

   Private Const FRMCAPTION As String = "Vvz. juristische Personen"

   ''' <summary>
   ''' Three list columns. The third holds the full path, which Liste_Shown hides and GibDateinamen
   ''' reads back through SubItems(2).
   ''' </summary>
   Private Const FORMATSTRING As String = "DR-Nr.|Schuldner|Pfad"

   ''' <summary>
   ''' Marker that Assi_AssChange appends to the wizard caption and SaveVvz removes after a
   ''' successful save. Its presence is tested with InStr, so the text must be identical in both
   ''' places.
   ''' </summary>
   Private Const NOTSAVED As String = " (noch nicht gespeichert)"

   Private mDrucker As Druck
   Private mDevName As String
   Private mSchacht As Integer
   Private mAnzahlDrucke As Integer
   Private mDuplex As Boolean
   ''' <summary>
   ''' Parallel arrays filled by ReadDB, one slot per row of the VvzJuristisch table in Sortierung
   ''' order. Slot 0 is unused, so row n sits at index n. CreateQPage and Assi_AssGotFocus address
   ''' them as (page - 4) * 2 + 1 and + 2.
   ''' </summary>
   Private mNr() As String
   Private mIndex() As Integer
   Private mQuestions() As String
   Private mCaptions() As String
   Private mAnswers() As String
   Private mMinHoehe() As Integer
   Private mDetails() As String
   Private mAnkreuzfrage() As String

   ''' <summary>
   ''' Number of the last wizard page, set in Assi_AssInitialize: 1 in print-only mode, otherwise
   ''' derived from mRecCount. Drucken and FileOperation act only when the wizard shows this page.
   ''' </summary>
   Private mLastPage As Integer
   ''' <summary>
   ''' Count of table rows that have both Caption and Nummer, counted by ReadDB and used for the
   ''' page count. PrintVVZ also hands it to OpenWorkshopMDB as the row-count argument.
   ''' </summary>
   Private mRecCount As Integer
   ''' <summary>
   ''' Height of one text line, measured from the letter A on the first PrintQuestion call. Zero
   ''' means it has not been measured yet.
   ''' </summary>
   Private mTextHeight As Double
   ''' <summary>
   ''' Vertical space left on the current page below the last printed box. Zero tells the next
   ''' PrintQuestion call to compute it from its start row. PrintVVZ sets it to zero before the
   ''' first question, and PrintQuestion updates it after each box and each page break.
   ''' </summary>
   Private mRestPlatz As Double

   ''' <summary>
   ''' Base font size (set to 10 in PrintVVZ; page labels use mSize - 3) and the running page number
   ''' shown in the page labels.
   ''' </summary>
   Private mSize As Integer
   Private mSeite As Integer

   ''' <summary>
   ''' Reader over the question table. ReadDB and PrintVVZ each open it anew and close or dispose it
   ''' when done.
   ''' </summary>
   Private mRec As WSDatareader

   ''' <summary>
   ''' Space-separated list of linked file numbers other than the current one. It is shown as help
   ''' text on page one and passed as WEITEREDR by CreateVars.
   ''' </summary>
   Private mWeitereDR As String

   Private ReadOnly mPfad As String
   Private ReadOnly mAktenzeichen As String

   ''' <summary>
   ''' 1-based debtor index within mAkte. A value above 1 adds -n to the saved file name and the
   ''' print title. ReadXML and ImportOldFile read it back from the file name.
   ''' </summary>
   Private mSchuldnerNr As Integer
   Private mDRNr As String
   Private mDRNummern() As String
   Private mJahr As String

   ''' <summary>
   ''' True when mVvzData came from a saved draft. ReadXML resets it on entry and sets it on
   ''' success. While it is set, InitAssi keeps the stored place and date, and FillData leaves the
   ''' names alone.
   ''' </summary>
   Private mWithSavedData As Boolean

   Private ReadOnly mImportData As Boolean
   Private ReadOnly mXMLLesen As Boolean

   Private mGespeichert As Boolean
   Private mVerlinkteAkten() As String

   Private mPreview As Boolean
   Private mPrinting As Boolean
   Private mDocPath As String
   Private mFileFound As Boolean
   Private ReadOnly mOldFileLoaded As Boolean

   ''' <summary>
   ''' The opened file record from Register.Akte for register DR2. The print title, page labels,
   ''' save name, EB2 overview and the Object property all depend on it.
   ''' </summary>
   Private mAkte As DRAkte

   Private mSpiegel As clsSpiegel
   ''' <summary>
   ''' Address record of the current debtor, set in InitAssi. SaveVvz writes the HR number back to
   ''' it, and PrintVVZ takes the certificate's name and street from it.
   ''' </summary>
   Private mSchRec As clsWSRecord
   Private mEB2Data As clsEB2Data

   ''' <summary>
   ''' The draft being edited, printed and serialized. ReadXML, ImportOldFile and NewData each
   ''' replace it with a new object.
   ''' </summary>
   Private mVvzData As clsDataVvzJuristisch

   Private WithEvents mEB2 As clsEB2
   Private WithEvents mOverviewEB2 As frmEB2Overview
   Private WithEvents Assi As frmWSAssistent
   Private WithEvents Liste As frmList

   Private mDataOK As Boolean

   Private mDateien() As String
   ''' <summary>
   ''' One list row, reused for every file: 0 is the formatted number, 1 the debtor name and 2 the
   ''' full path.
   ''' </summary>
   Private mDaten(2) As String
   Private mNew As Boolean
   Private mEdit As Boolean
   ''' <summary>
   ''' NewData sets mAssiBusy when it opens a wizard, and the wizard's Ready, Terminate and Abbruch
   ''' handlers clear it; while it is set, NewData opens no second wizard. mDirty marks unsaved
   ''' changes and makes Assi_AssAbbruch offer to save.
   ''' </summary>
   Private mAssiBusy As Boolean
   Private mDirty As Boolean
   Private ReadOnly mNoChangeDirty As Boolean

   ''' <summary>
   ''' Starts with an empty draft, so handlers that read mVvzData have an object before any draft is
   ''' loaded.
   ''' </summary>
   Sub New()
      MyBase.New()

      mVvzData = New clsDataVvzJuristisch()

   End Sub

   ''' <summary>
   ''' Returns mAkte for the key AKTE in any letter case, because the key is upper-cased first.
   ''' Every other key yields Nothing.
   ''' </summary>
   Default Public Overrides ReadOnly Property [Object](ObjType As String) As Object
      Get
         [Object] = Nothing

         Select Case UCase(ObjType)
            Case "AKTE"
               [Object] = mAkte
         End Select

      End Get
   End Property

   ''' <summary>
   ''' Acts only on preview requests, and only while the wizard exists and shows its last page. The
   ''' page's current values are first stored in mVvzData so the preview reflects them, then the
   ''' wizard's preview command runs. Other requests and NoGUI are not used here.
   ''' </summary>
   Public Overrides Sub Drucken(OwnerObject As Windows.Forms.IWin32Window, Preview As Boolean, NoGUI As Boolean)

      If Preview Then
         If Assi IsNot Nothing Then
            If mLastPage > 0 Then
               If Assi.PageNr = mLastPage Then
                  Assi_AssSaveResults(mLastPage)
                  Assi_CommandClick(Nothing, New WSCommandClickEventArgs(myButtons.idVorschau))

               End If

            End If

         End If

      End If

   End Sub

   ''' <summary>
   ''' Reports preview and print as supported operations.
   ''' </summary>
   Public ReadOnly Property FileCaps() As WSStart.FileCapabilities
      Get
         FileCaps = WSStart.FileCapabilities.CanPreview Or WSStart.FileCapabilities.CanPrint
      End Get
   End Property

   ''' <summary>
   ''' Only opSave is handled, and only when the wizard shows its last page. It is routed as a click
   ''' on the save button (ctSpeichern), which stores that page's values and calls SaveVvz.
   ''' </summary>
   Public Sub FileOperation(ByVal Op As WSStart.FileOp)
      Select Case Op
         Case WSStart.FileOp.opSave
            If Assi IsNot Nothing Then
               If mLastPage > 0 Then
                  If Assi.PageNr = mLastPage Then
                     Assi_AssControlClick(mLastPage, eJur.ctSpeichern)

                  End If

               End If

            End If

      End Select

   End Sub

   ''' <summary>
   ''' Opens at most one list window per caption. An existing frmList titled FRMCAPTION is focused;
   ''' otherwise the draft files are searched and a new list is shown. Returns OK in both cases, and
   ''' the list's Shown event then fills its rows.
   ''' </summary>
   Public Overrides Function Go(GoParams As GoParams) As Windows.Forms.DialogResult
      Dim lWinObject As Windows.Forms.Form = Nothing

      MyBase.Go(GoParams)

      mFileFound = False

      If WSAllgemeinCode.GibForm(lWinObject, "frmList", FRMCAPTION) Then
         clsRtm.WSSetFocus(lWinObject)
         lWinObject = Nothing
      Else

         mDataOK = CheckForFiles()
         InitGrid()

      End If

      Return Windows.Forms.DialogResult.OK

   End Function

   ''' <summary>
   ''' Rebuilds all rows from mDateien. An XML path whose file no longer exists adds no row in
   ''' ExtractData, which is why deletion can call this without searching again.
   ''' </summary>
   Private Sub AddFiles()
      Dim lcount As Integer

      Liste.Clear(True)
      If clsRtm.IsBound(mDateien) Then
         For lcount = 0 To CInt(UBound(mDateien))
            ExtractData(mDateien(lcount))
         Next
      End If

   End Sub

   ''' <summary>
   ''' Adds one list row for a draft file. A .VVG file is read as text: with the header WS 1.0, the
   ''' name comes from the second |-field after S1=, so WS 1.0|S1=Name|rest gives Name. Any other
   ''' file is read as XML in name-only mode. A row is added only when lok is set, and each added
   ''' number is also appended to mDRNummern.
   ''' </summary>
   Private Sub ExtractData(FullFileName As String)

      Dim ldat As Boolean
      Dim lFile As IO.FileStream = Nothing
      Dim LStr As String = String.Empty
      Dim lText() As String
      Dim lpos As Integer
      Dim lok As Boolean

      If clsRtm.IsBound(mDateien) Then
         ldat = InStr(UCase(FullFileName), ".VVG") > 0

         If ldat Then
            lFile = clsRtm.OpenBinary(FullFileName)
            If lFile IsNot Nothing Then
               LStr = Space(CInt(clsRtm.WS_Lof(lFile)))
               clsRtm.WS_Get(lFile, 1, LStr)
               clsRtm.WS_Close(lFile)
               ' For content that contains a NUL character, the text before it and a number from
               ' the file name are computed, but lok stays False, so such a file gets no row.
               lpos = InStr(1, LStr, vbNullChar)
               If lpos > 0 Then
                  mDaten(1) = Left(LStr, lpos - 1)
                  LStr = clsRtm.FileName(FullFileName, False)
                  LStr = Replace(UCase(LStr), ".VVG", "")

                  lpos = InStr(1, LStr, "-")
                  If lpos > 0 Then
                     LStr = Left(LStr, lpos - 1)
                  End If

               ElseIf Len(LStr) > 0 Then
                  lText = Split(LStr, "|", 3)
                  If Left(UCase(lText(0)), Len("WS 1.0")) = "WS 1.0" Then
                     If (IO.File.GetAttributes(FullFileName) And IO.FileAttributes.Temporary) = IO.FileAttributes.Temporary Then
                     End If

                     lpos = InStr(1, lText(1), "S1=")
                     If lpos > 0 Then
                        mDaten(1) = Replace(Mid(lText(1), lpos + 3), "|", "")
                        mDaten(2) = FullFileName

                        LStr = Replace(UCase(clsRtm.FileName(FullFileName, False)), ".VVG", "")

                        lok = True
                     End If
                  End If
               End If
            End If
         Else
            ' XML draft: ReadXML with ReturnData True returns only the debtor name and leaves
            ' mVvzData untouched. An empty name, from a missing or unreadable file, means no row.
            mDaten(1) = ReadXML(FullFileName, True)
            mDaten(2) = FullFileName
            LStr = MachVVZDrNr(FullFileName)
            lok = Len(mDaten(1)) > 0
         End If

         If lok Then
            ' Grows mDRNummern by one. ReDim Preserve keeps the earlier numbers, and when the
            ' array is not yet bound it starts at index 0.
            If clsRtm.IsBound(mDRNummern) Then
               ReDim Preserve mDRNummern(UBound(mDRNummern) + 1)
            Else
               ReDim mDRNummern(0)
            End If

            mDRNummern(UBound(mDRNummern)) = LStr
            mDaten(0) = MachDRNr6st(LStr, True)

            Liste.EintragHinzufuegen(mDaten)

         End If

      End If

   End Sub

   ''' <summary>
   ''' Turns a draft file name back into a file number. The vvj prefix and .xml are removed, the
   ''' first remaining character is dropped, and a -suffix is split off. Then the first two
   ''' characters move to the end and the suffix is re-attached. Example: vvj0123419-2.xml gives
   ''' 0123419-2, then 123419-2, then 123419 with suffix -2, then 3419 &amp; 12 &amp; -2 = 341912-2.
   ''' </summary>
   Private Function MachVVZDrNr(Dateiname As String) As String
      Dim lstr As String = String.Empty
      Dim ldposn As Integer
      Dim lad As String = String.Empty

      lstr = Mid(Replace(Replace(UCase(clsRtm.FileName(Dateiname, False)), UCase(EXTVVJ), ""), UCase(".xml"), ""), 2)
      ldposn = InStr(lstr, "-")
      If ldposn > 0 Then
         lad = Mid(lstr, ldposn)
         lstr = Left(lstr, ldposn - 1)
      End If
      lstr = Mid(lstr, 3) & Left(lstr, 2) & lad

      Return lstr

   End Function

   ''' <summary>
   ''' Refills mDateien with every vvj*.xml path under the program data folder and reports whether
   ''' any was found. .VVG files are not part of this search.
   ''' </summary>
   Private Function CheckForFiles() As Boolean
      Dim lsearch As String

      clsRtm.WSErase(mDateien)

      lsearch = String.Concat(EXTVVJ, "*.xml")

      clsRtm.GetAllFiles(WSStart.App_DataDir, lsearch, mDateien, True)

      Return clsRtm.IsBound(mDateien)

   End Function

   ''' <summary>
   ''' Creates the list window with its Edit, New and Delete commands and a relabelled print button,
   ''' and shows it. Liste is declared WithEvents, so its clicks, keys and closing reach the
   ''' handlers of this class.
   ''' </summary>
   Private Sub InitGrid()

      Liste = New frmList(FORMATSTRING, FRMCAPTION, True, True, True)

      With Liste
         GoParams.Owner = Me
         .RegistryName = "frm" & FRMCAPTION
         .HinweisText = "Gespeicherte Vermögensverzeichnisse"
         .ChangeButton(myButtons.btnDrucken, clsRtm.StandardText(StringIDs.[Print]), "Vvz. drucken")
         .AddCommand(myButtons.btnBearbeiten, clsRtm.StandardText(StringIDs.Edit), "Das gewählte Vvz bearbeiten")
         .AddCommand(myButtons.btnNeu, clsRtm.StandardText(StringIDs.[New]), "Ein neues Vvz erstellen")
         .AddCommand(myButtons.btnLoeschen, clsRtm.StandardText(StringIDs.[Delete]), "Das gewählte Vvz löschen")

         .Go(GoParams)

      End With

   End Sub

   ''' <summary>
   ''' Loads the question table into the parallel arrays. The arrays get lCount + 1 slots, and the
   ''' do-while loop fills slots 1 to lCount. It handles the current row before calling Read, so
   ''' OpenWorkshopMDB must return the reader already positioned on the first row. mRecCount counts
   ''' only rows that have both Caption and Nummer; it sets the wizard's page count.
   ''' </summary>
   Private Overloads Sub ReadDB()

      Dim lsql As String
      Dim lCount As Integer

      mRecCount = 0

      lsql = "SELECT * From VvzJuristisch ORDER BY VvzJuristisch.Sortierung"

      mRec = WSAllgemeinCode.OpenWorkshopMDB(lsql, , , , , lCount)

      If mRec IsNot Nothing Then
         With mRec
            ReDim mQuestions(lCount)
            ReDim mCaptions(lCount)
            ReDim mAnswers(lCount)
            ReDim mNr(lCount)
            ReDim mIndex(lCount)
            ReDim mMinHoehe(lCount)
            ReDim mDetails(lCount)
            ReDim mAnkreuzfrage(lCount)
            lCount = 0

            Do
               lCount += 1

               mIndex(lCount) = clsRtm.IntVal(.Item("ID").ToString)
               mMinHoehe(lCount) = clsRtm.IntVal(.Item("Mindesthoehe".ToString))

               If Not IsDBNull(.Item("Ankreuzfrage".ToString)) Then
                  ' The thirtieth row's check-box text goes into slot 29, replacing row 29's text
                  ' there. CreateQPage reads slot 29 for the first question of page 18.
                  If lCount = 30 Then
                     mAnkreuzfrage(lCount - 1) = .Item("Ankreuzfrage").ToString
                  Else
                     mAnkreuzfrage(lCount) = .Item("Ankreuzfrage").ToString
                  End If
               End If

               ' The detail text falls back to the question text when the row has no Detail.
               ' Assi_AssGotFocus shows it in the info control.
               If Not IsDBNull(.Item("Detail".ToString)) Then
                  mDetails(lCount) = .Item("Detail").ToString
               Else
                  If Not IsDBNull(.Item("Frage").ToString) Then
                     mDetails(lCount) = .Item("Frage").ToString
                  End If
               End If

               ' Captioned rows keep Nummer without dots in mNr and with dots in mCaptions. For
               ' example, Nummer 23.b and Caption X give mNr 23b and the caption 23.b X. mNr
               ' builds the step titles in Assi_AssInitialize.
               If Not IsDBNull(.Item("Caption")) AndAlso Not IsDBNull(.Item("Nummer")) Then
                  mNr(lCount) = Replace(.Item("Nummer").ToString, ".", "")
                  mCaptions(lCount) = .Item("Nummer").ToString & " " & .Item("Caption").ToString
                  mQuestions(lCount) = .Item("Frage").ToString
                  mRecCount += 1
               Else
                  mQuestions(lCount) = .Item("Frage").ToString
                  If Not IsDBNull(.Item("Nummer").ToString) Then
                     mNr(lCount) = .Item("Nummer").ToString
                  End If
               End If

            Loop While mRec.Read()

         End With

         mRec.Close()

      End If

   End Sub

   ''' <summary>
   ''' True when a wizard window titled FRMCAPTION is already open.
   ''' </summary>
   Private Function CheckAssiWindow() As Boolean

      Dim lDlgObject As Windows.Forms.Form = Nothing
      If WSAllgemeinCode.GibForm(lDlgObject, "frmWSAssistent", FRMCAPTION) Then
         CheckAssiWindow = True
      End If

      lDlgObject = Nothing

   End Function

   ''' <summary>
   ''' Builds the whole printout in one Druck document: the overlay, the fixed company questions,
   ''' one box per question-table row, the place and signature block, and the optional creditor
   ''' notes and EB2 appendix. It then prints or writes a PDF and, if chosen, runs the certificate
   ''' and the 802 notice as separate jobs. Layout state lives in mSeite, mRestPlatz and
   ''' mTextHeight, which it shares with PrintQuestion and NeueSeite.
   ''' </summary>
   Private Sub PrintVVZ(AlsPDF As Boolean)
      Dim lSeite As String
      Dim lZahlung As String
      Dim lPrintDevice As String
      Dim ldaten As WSDatareader
      Dim lhoehe As Double
      Dim lyhoehe As Double
      Dim lcount As Integer
      Dim lerrcount As Integer
      Dim lpath As String = String.Empty
      Dim lDateiname As String = String.Empty
      Dim lZeile As String = String.Empty
      Dim lAntwort As String = String.Empty
      Dim lYESNO As wsVvzYesNo.eVvzOption = CType(0, wsVvzYesNo.eVvzOption)
      Dim lanzahlDrucke As Integer

      WSStart.ChangeMouse(True)

      lerrcount = 0
      ' Overlay rows for protocol PRTID with their text blocks, ordered by page, row and column
      ' for PrintOverlay. Without a reader, nothing at all is printed.
      ldaten = WSAllgemeinCode.OpenWorkshopMDB("SELECT Overlay.ID, Overlay.Seite, Overlay.Zeile, Overlay.Spalte, Overlay.ProtokollID, Textbausteine.Textbaustein FROM Textbausteine INNER JOIN Overlay ON Textbausteine.ID = Overlay.BausteinID WHERE (((Overlay.ProtokollID) = " & PRTID & ")) ORDER BY Overlay.Seite, Overlay.Zeile, Overlay.Spalte")

      If ldaten IsNot Nothing Then

         mSize = 10
         mSeite = 1

         ' The output folder is the file's document folder, or the user's Personal folder when no
         ' file is open.
         If mAkte IsNot Nothing Then
            mDocPath = mAkte.DocPath
         Else
            mDocPath = clsRtm.GetFolderPath(Environment.SpecialFolder.Personal)
         End If

         ' Title and document name: the file number plus -n for a debtor n above 1, because
         ' CStr(-n) yields the minus sign, so debtor 3 gives the suffix -3. Without a file, the
         ' blank-form title is used.
         If mAkte IsNot Nothing Then
            If mAkte.AktuellerSchuldner > 1 Then
               lZeile = CStr(-mAkte.AktuellerSchuldner)
            Else
               lZeile = Nothing
            End If
            lPrintDevice = String.Concat("Vermögensverzeichnis zu DRII-", MachDRNr6st(mAkte.DRNr), lZeile)
         Else
            lPrintDevice = "Vermögensverzeichnis Blankodruck"
         End If

         mDrucker = New Druck(Assi, lPrintDevice, mAnzahlDrucke, mPreview, mDevName, mSchacht)

         With mDrucker
            .Duplex = If(mDuplex, Printing.Duplex.Vertical, Printing.Duplex.Simplex)

            ' A PDF run always makes one copy; a paper run uses the stored copy count.
            If AlsPDF Then
               .Copytype = Druck.eCopyTypes.CopyToPDF
               lanzahlDrucke = 1
            Else
               .Copytype = Druck.eCopyTypes.CopyToPrinter
               lanzahlDrucke = mAnzahlDrucke
            End If

            .DocPath = mDocPath
            .Author = String.Concat(Anwender.Name, " ", Amtsbezeichnung)
            .ApplicationName = WSStart.App.Title

            ' Before a real run, an existing PDF with this title is renamed to -Sicherung.pdf,
            ' after any older backup is deleted, so it can be restored if no new PDF appears.
            ' Rename errors are ignored. The check after printing decides whether this backup is
            ' deleted or restored.
            If Not mPreview Then
               lpath = clsRtm.MakePath({mDocPath, lPrintDevice})
               If clsRtm.Exist(lpath & ".pdf") Then
                  If clsRtm.Exist(lpath & "-Sicherung.pdf") Then
                     clsRtm.SecureKill(lpath & "-Sicherung.pdf")
                  End If
                  If Not clsRtm.Exist(lpath & "-Sicherung.pdf") Then
                     On Error Resume Next
                     Rename(lpath & ".pdf", lpath & "-Sicherung.pdf")
                     On Error GoTo 0
                  End If
               End If
            End If

            Call PrintOverlay(mDrucker, ldaten)

            ' Forces the first PrintQuestion call to compute the free space from its own start
            ' row.
            mRestPlatz = 0

            ' The question boxes start 98 mm down the first page.
            lhoehe = 98

            ' Company questions are printed as full-width boxes (x 19, width 183), with the answer
            ' below the heading and no middle rule.
            lhoehe = PrintQuestion(lhoehe, vbNullString, "~fZahlungspflichtige Gesellschafter~f", mVvzData.ZahlungspflichtigeGesellschafter, vbNullString, Nothing, 19, 183, 19, 183, 86, False, True, True, 0)

            lhoehe = PrintQuestion(lhoehe, vbNullString, "~fGesellschafter, deren Geschäftsanteile. Wurden Einlagen erbracht? Wurde etwas verpfändet, gepfändet oder abgetreten~f", mVvzData.Gesellschafter_Anteile, vbNullString, Nothing, 19, 183, 19, 183, 86, False, True, True, 0)

            lhoehe = PrintQuestion(lhoehe, vbNullString, "~fDerzeitige Geschäftsführer/Vorstandsmitglieder~f", mVvzData.DerzeitigeGeschaeftsfuehrer, vbNullString, Nothing, 19, 183, 19, 183, 86, False, True, True, 0)

            lhoehe = PrintQuestion(lhoehe, vbNullString, "~fVertretungsberechtigt (wie im Handelsregister angegeben)~f", mVvzData.VertretungsBerechtigt, vbNullString, Nothing, 19, 183, 19, 183, 86, False, True, True, 0)

            ' Yes/no rows pass 2 when the flag is set and 1 otherwise, the same values
            ' Assi_AssSaveResults compares with 2. The check boxes sit at SP_YESNO, which is not
            ' left of SP_YESNO, so PrintQuestion draws them on the question's first line.
            lhoehe = PrintQuestion(lhoehe, vbNullString, "Geschäftsbetrieb eingestellt", vbNullString, "nein|ja", CType(If(mVvzData.GeschaeftsbetriebEingestellt, 2, 1), wsVvzYesNo.eVvzOption), 19, 50, 75, 130, SP_YESNO, False, False, False, 0)

            lhoehe = PrintQuestion(lhoehe, vbNullString, "Insolvenzantrag gestellt", vbNullString, "nein|ja", CType(If(mVvzData.InsoAntragGestellt, 2, 1), wsVvzYesNo.eVvzOption), 19, 50, 75, 130, SP_YESNO, False, False, False, 0)

            lhoehe = PrintQuestion(lhoehe, vbNullString, "Amtsgericht, Aktenzeichen, Verfahrensstand", mVvzData.InsoAGAzStand, vbNullString, Nothing, 19, 183, 19, 183, 86, False, True, True, 0)

            ' A longer question gets a 140 mm question column, with the check boxes at 85 * 2 - 10
            ' = 160 mm.
            lhoehe = PrintQuestion(lhoehe, vbNullString, "Läuft gegen die Gesellschaft ein Amtslöschungsverfahren wegen Vermögenslosigkeit?", vbNullString, "nein|ja", CType(If(mVvzData.Amtsloeschungsverfahren, 2, 1), wsVvzYesNo.eVvzOption), 19, 140, 75, 130, SP_YESNO * 2 - 10, False)
            ' Reads the question table again in the same Sortierung order as ReadDB; the loop
            ' counter below relies on that order.
            mRec = WSAllgemeinCode.OpenWorkshopMDB("SELECT * From VvzJuristisch ORDER BY VvzJuristisch.Sortierung", , , , , mRecCount)

            If mRec IsNot Nothing Then

               With mRec
                  lcount = 0

                  Do
                     ' lcount is the 1-based row position, and the Select maps each position to
                     ' one mVvzData field, so inserting or reordering table rows shifts every
                     ' later answer. Rows without a yes/no field (6, 7, 12, 13, 27, 28 and 30)
                     ' keep the reset value 0.
                     lYESNO = CType(0, wsVvzYesNo.eVvzOption)

                     lcount += 1
                     lSeite = Nothing
                     lZeile = lSeite

                     ' lSeite carries the printed number and lZeile the Ankreuzfrage text, which
                     ' PrintQuestion splits at |. Both start each row as Nothing.
                     If Not IsDBNull(.Item("Nummer").ToString) Then
                        lSeite = .Item("Nummer").ToString
                     End If

                     If Not IsDBNull(.Item("Ankreuzfrage")) Then
                        lZeile = .Item("Ankreuzfrage").ToString
                     End If
                     lAntwort = .Item("Frage").ToString

                     With mVvzData

                        Select Case lcount
                           Case 1
                              lZahlung = mVvzData.BueroEinrichtung
                              lYESNO = mVvzData.YesNoBueroeinrichtung

                           Case 2
                              lZahlung = mVvzData.LadenEinrichtung
                              lYESNO = mVvzData.YesNoLadeneinrichtung

                           Case 3
                              lZahlung = .Werkstaetten
                              lYESNO = mVvzData.YesNoWerkstaetten

                           Case 4
                              lZahlung = .WarenVorraete
                              lYESNO = mVvzData.YesNoWarenvorraete

                           Case 5
                              lZahlung = .RohstoffVorraete
                              lYESNO = mVvzData.YesNoRohstoffVorraete

                           Case 6
                              lZahlung = .Kraftfahrzeuge

                           Case 7
                              lZahlung = .SonstigeFahrzeuge

                           Case 8
                              lZahlung = .SachenVonWert
                              lYESNO = mVvzData.YesNoSachenvonWert

                           Case 9
                              lZahlung = .SachenAbzahlung
                              lYESNO = mVvzData.YesNoSachenAbzahlung

                           Case 10
                              lZahlung = .SachenFreiwilligVerpfaendet
                              lYESNO = mVvzData.YesNoSachenFreiwilligVerpfaendet

                           Case 11
                              lZahlung = .SachenBereitsGepfaendet
                              lYESNO = mVvzData.YesNoSachenBereitsGepfaendet

                           Case 12
                              lZahlung = .Kassenbestand

                           Case 13
                              lZahlung = .GiroKonten

                           Case 14
                              lZahlung = .Wertpapiere
                              lYESNO = mVvzData.YesNoWertpapiere

                           Case 15
                              lZahlung = .GrundVermoegen
                              lYESNO = mVvzData.YesNoGrundVermoegen

                           Case 16
                              lZahlung = .BautenFremd
                              lYESNO = mVvzData.YesNoBautenFremd

                           Case 17
                              lZahlung = .RechteDerGesellschaft
                              lYESNO = mVvzData.YesNoRechteDerGesellschaft

                           Case 18
                              lZahlung = .RechteAnGrundstuecken
                              lYESNO = mVvzData.YesNoRechteAnGrundstuecken

                           Case 19
                              lZahlung = .Beteiligungen
                              lYESNO = mVvzData.YesNoBeteiligungen

                           Case 20
                              lZahlung = .SteuerErstattungen
                              lYESNO = mVvzData.YesNoSteuerErstattungen

                           Case 21
                              lZahlung = .AnspruecheGesellschafter
                              lYESNO = mVvzData.YesNoAnspruecheGesellschafter

                           Case 22
                              lZahlung = .Auftraege
                              lYESNO = mVvzData.YesNoAuftraege

                           Case 23
                              lZahlung = .Aussenstaende
                              lYESNO = mVvzData.YesNoAussenstaende

                           Case 24
                              lZahlung = .WeitereForderungen
                              lYESNO = mVvzData.YesNoWeitereForderungen

                           Case 25
                              lZahlung = .ForderungenGepfaendet
                              lYESNO = mVvzData.YesNoForderungenGepfaendet

                           Case 26
                              lZahlung = .Veraeusserungen
                              lYESNO = .YesNoVeraeusserungen

                           Case 27
                              lZahlung = .BB_23

                           Case 28
                              lZahlung = .CC_23

                           Case 29
                              lZahlung = .B_23
                              lYESNO = .YesNoB_23

                           Case 30
                              lZahlung = .WeitereAnmerkungen

                        End Select

                        ' Rows 1 to 25 and 27 to 29 use the two-column layout (question at x 25
                        ' with width 59, answer at x 86 with width 116). Row 26 spans the page
                        ' with its answer below the question. Row 30 and any later rows are not
                        ' printed here; the closing remarks follow after the loop under their own
                        ' heading.
                        Select Case lcount
                           Case Is < 26, 27 To 29
                              lhoehe = PrintQuestion(lhoehe, lSeite, lAntwort, lZahlung, lZeile, lYESNO, SP1, 59, 86, 116, 86)
                           Case 26
                              lhoehe = PrintQuestion(lhoehe, lSeite, lAntwort, lZahlung, lZeile, lYESNO, SP1, 183, SP1, 176, SP1, False, True, True, 0)

                        End Select
                     End With

                  Loop While mRec.Read()


                  lYESNO = CType(0, wsVvzYesNo.eVvzOption)
                  lhoehe = PrintQuestion(lhoehe, vbNullString, "~fWeitere Anmerkungen~f", mVvzData.WeitereAnmerkungen, vbNullString, lYESNO, 19, 183, 19, 183, 86, False, True, True, 0)

               End With

               If mRec IsNot Nothing Then
                  mRec.Dispose()
                  mRec = Nothing
               End If
            End If

            ' The label of the last page is placed at the top margin (y 14.5), whereas NeueSeite
            ' puts page one's label at the bottom (y 286).
            Call CopyRightDruck(mDrucker, False, 268, , , 13)
            lDateiname = If(mAkte Is Nothing, Nothing, mAkte.SchoenDRNr)

            .mm(14.5, RR, String.Concat(lDateiname, " - Seite ", CStr(mSeite)), mSize - 3, Druck.eWSDruckKonstantenVB6.wsZentriert)

            ' The closing block needs SP1 (25 mm). For example, at y 265, 265 + 25 = 290 exceeds
            ' 283, so a new page starts at y 15. This break calls AddPage directly, so no top rule
            ' is drawn and the new page's label shows only the page number.
            If lhoehe + SP1 > MAXZEILE Then

               lhoehe = StartZeile
               mSeite += 1

               Call CopyRightDruck(mDrucker, False, 268, , , 13)
               .AddPage(.CurrentPage.PaperSize)

               .mm(14.5, RR, String.Concat("Seite ", CStr(mSeite)), mSize - 3, Druck.eWSDruckKonstantenVB6.wsZentriert)

            End If

            ' Place line: the place, followed by ', den ' and the date in DateTo8 form when a date
            ' exists. Without a place, nothing is written on that line.
            lhoehe += 8
            lDateiname = mVvzData.OrtAbnahme
            If Len(lDateiname) > 0 Then


               If Len(mVvzData.DatumAbnahme) > 0 Then
                  lDateiname = String.Concat(lDateiname, ", den ", clsCommon.DateTo8(mVvzData.DatumAbnahme))
               End If

               lyhoehe = lhoehe

               .SetzTextMM(lDateiname, lhoehe, LR, 82, 10)

            Else
               lyhoehe = lhoehe
            End If

            If lhoehe > lyhoehe Then
               lhoehe = lyhoehe
               lyhoehe = 0
            End If

            .SetzTextMM("Die Vermögensauskunft wird seit 2013 elektronisch erfasst. Das Dokument ist dann generell nicht unterschrieben!", lhoehe, 100, 103, 10, Druck.eWSDruckKonstantenVB6.wsLinksbuendig)

            ' Signature rule 4 mm below, from LR to 80 mm, with its caption another 4 mm below
            ' that.
            lhoehe += 4
            .LinieMM(lhoehe, LR, lhoehe, 80, False, Drawing.Drawing2D.DashStyle.Solid, 10)

            lhoehe += 4
            .mm(lhoehe, LR, "Ort, Datum", 10, Druck.eWSDruckKonstantenVB6.wsLinksbuendig)

            lhoehe += 5

            ' Creditor notes: the standard text VAKHinweisGl with one word replaced, printed full
            ' width without rules.
            If mVvzData.HinweiseGlaeubiger Then
               lDateiname = DBs.DBs.ProgrammDaten.StandardText("VAKHinweisGl", , mAkte)
               If Len(lDateiname) > 0 Then
                  lDateiname = Replace(lDateiname, "beigefügte", "vorstehende")
                  lhoehe = PrintQuestion(lhoehe, vbNullString, vbNullString, lDateiname, vbNullString, Nothing, SP1, 59, 19, 183, 86, False, False, False, 0, False, True)
               End If
            End If

            ' The EB2 appendix is printed only when there is at least one A section or a B
            ' section. It reads mAkte.SchoenDRNr, so mAkte must be set on this path.
            If mVvzData.EB2Data IsNot Nothing Then

               If mVvzData.EB2Data.AbschnitteA.Count > 0 OrElse mVvzData.EB2Data.AbschnittB IsNot Nothing Then
                  With New clsVermoegenEB
                     .DruckDRNr = mAkte.SchoenDRNr
                     .DruckeStrich = True
                     .JuristischePerson = True
                     .DruckEB2(mVvzData.EB2Data, mDrucker, mVvzData.Schuldner)

                  End With
               End If
            End If

            If AlsPDF Then
               .PrintToPDF()
            Else
               .Print()
            End If

            ' The certificate is printed as its own job. In a PDF run the device is PDF and
            ' mSchacht is set to 0, which is also the tray that Assi_AssReady later stores. Both
            ' constructor calls pass CopyToPDF as the copy type.
            If mVvzData.BescheinigungDrucken Then
               If mAkte IsNot Nothing Then
                  lDateiname = mAkte.SchoenDRNr
               Else
                  lDateiname = Nothing
               End If

               If AlsPDF Then
                  lPrintDevice = "PDF"
                  mSchacht = 0
               Else
                  lPrintDevice = mDevName
               End If

               ' Name and street come from the debtor's address record when there is one,
               ' otherwise from the draft's name and Sitz.
               If mSchRec IsNot Nothing Then
                  With New clsBescheinigungEV(lPrintDevice, mSchacht, mVvzData.OrtAbnahme, lDateiname, mSchRec.Fields(DBs.DBs.fAdrName1), mSchRec.Fields(DBs.DBs.fAdrName2),
                                                         mSchRec.Fields(DBs.DBs.fAdrStrasse), mVvzData.Sitz, "", "", "Bescheinigung Vvz",
                                                         mDocPath, Druck.eCopyTypes.CopyToPDF, mPreview, clsCommon.DateTo8(mVvzData.DatumAbnahme))
                     .Go(GoParams)


                  End With
               Else
                  With New clsBescheinigungEV(lPrintDevice, mSchacht, mVvzData.OrtAbnahme, lDateiname, mVvzData.Schuldner, "", "", mVvzData.Sitz, "", "", "Bescheinigung Vvz",
                                                         mDocPath, Druck.eCopyTypes.CopyToPDF, mPreview, clsCommon.DateTo8(mVvzData.DatumAbnahme))
                     .Go(GoParams)

                  End With
               End If
            End If

            If mVvzData.Hinweis802 Then

               If AlsPDF Then
                  lPrintDevice = "PDF"
               Else
                  lPrintDevice = mDevName
               End If
               Call DruckeArtikel15Infoschreiben(Assi, lPrintDevice, mSchacht, mDocPath, mPreview)

            End If

            WSStart.ChangeMouse(False)

            ' After a real run, a new PDF at the title path means the backup can be deleted.
            ' Otherwise the user is told, and the backup, if any, is renamed back.
            If Not mPreview Then
               If clsRtm.Exist(lpath & ".pdf") Then
                  clsRtm.SecureKill(lpath & "-Sicherung.pdf")
               Else
                  lDateiname = "Die Erstellung der PDF-Datei hat nicht funktioniert."

                  If clsRtm.Exist(lpath & "-Sicherung.pdf") Then
                     Rename(lpath & "-Sicherung.pdf", lpath & ".pdf")
                     lDateiname = lDateiname & vbCr & "Die vorherige PDF-Datei wurde wiederhergestellt."
                  End If

                  clsRtm.WSMsgBox(lDateiname, "Dokumentation", WSMsgBoxButtons.OKOnly, TDStandardIcon.Information)

               End If
            End If

            ' The success note appears only when the Druck object reports an existing document
            ' file.
            If AlsPDF Then
               If clsRtm.Exist(mDrucker.DocFile) Then
                  clsRtm.WSMsgBox("Hinweis:" & vbCr & "Das Vermögensverzeichnis wurde erfolgreich im Dokumentenordner der " &
                                  "Akte erstellt.", "PDF-Datei erstellt", WSMsgBoxButtons.OKOnly, TDStandardIcon.Information)
               End If
            End If

         End With
         WSStart.ChangeMouse(False)

      End If

      ' After a preview the Druck object stays in mDrucker; the next PrintVVZ call replaces it.
      If Not mPreview Then
         If mDrucker IsNot Nothing Then
            mDrucker.Dispose()
            mDrucker = Nothing
         End If

      End If

   End Sub

   ''' <summary>
   ''' Draws up to three vertical rules between two y values, at LR, SP_YESNO and RR; each can be
   ''' switched off. Does nothing without a printer object.
   ''' </summary>
   Private Sub PrintVLines(StartZeile As Double, EndZeile As Double, Optional Links As Boolean = True, Optional MITTE As Boolean = True, Optional Rechts As Boolean = True)

      If mDrucker IsNot Nothing Then
         With mDrucker
            If Links Then
               .LinieMM(StartZeile, LR, EndZeile, LR, False, Drawing.Drawing2D.DashStyle.Solid, 10)
            End If

            If MITTE = True Then
               .LinieMM(StartZeile, SP_YESNO, EndZeile, SP_YESNO, False, Drawing.Drawing2D.DashStyle.Solid, 10)
            End If

            If Rechts Then
               .LinieMM(StartZeile, RR, EndZeile, RR, False, Drawing.Drawing2D.DashStyle.Solid, 10)
            End If

         End With
      End If

   End Sub

   ''' <summary>
   ''' Draws a horizontal rule at one y value, by default across the full box width from LR to RR.
   ''' </summary>
   Private Sub PrintHLine(Zeile As Double, Optional Links As Double = LR, Optional Rechts As Double = RR)

      If mDrucker IsNot Nothing Then
         With mDrucker
            .LinieMM(Zeile, Links, Zeile, Rechts, False, Drawing.Drawing2D.DashStyle.Solid, 10)

         End With
      End If

   End Sub

   ''' <summary>
   ''' Prints one question box starting at Zeile and returns the y just below it, which the caller
   ''' passes as Zeile for the next box. Question text, number and check boxes go on the current
   ''' page, or on a new one if the question doesn't fit, and the answer may continue over several
   ''' pages. Each page part is closed with side rules and a bottom rule, and mRestPlatz is left at
   ''' the free space under the box. Without mDrucker it returns 0.
   ''' </summary>
   Private Function PrintQuestion(Zeile As Double, Nummer As String, Question As String,
                                   Answer As String, AnkreuzText As String,
                                   Kreuzchen As wsVvzYesNo.eVvzOption, Optional LeftPosQuestion As Double = 25,
                                   Optional BreiteQuestion As Double = 59, Optional LeftPosAnswer As Double = 86,
                                   Optional BreiteAnswer As Double = 116, Optional LeftPosAnkreuz As Double = 86,
                                   Optional VerticalMiddleLine As Boolean = True,
                                   Optional HorLine As Boolean = True,
                                   Optional AnswerBelowQuestion As Boolean = False,
                                   Optional MinHeight As Integer = 0,
                                   Optional YesNo_Answer_Sameline As Boolean = False,
                                   Optional NoVerticalLines As Boolean = False,
                                   Optional OffsetVLine As Integer = 0) As Double

      ' Kept across calls: the height budget for printing the number, set together with
      ' mTextHeight.
      Static lNrHeight As Double
      Dim lDocLength As Double
      Dim lDocLength1 As Double
      Dim ltotal As Double
      Dim lHeight As Double
      Dim lHoehe As Double
      Dim lAnswerPage As Integer
      Dim lPage As Integer
      Dim lcount As Integer
      Dim lAntwort As String
      Dim lvraster As Integer
      Dim lAnkreuz As String()

      If mDrucker IsNot Nothing Then

         lAnkreuz = Split(AnkreuzText, "|")

         lAntwort = clsRtm.ConvertTextToRTF(Question)

         With mDrucker

            ' First call only: one text line is measured, and the number budget is the page height
            ' minus one line.
            If mTextHeight = 0 Then
               mTextHeight = .TextHeight("A")
               lNrHeight = MAXZEILE - mTextHeight

            End If

            ' ltotal is the top of the box, used for the side rules; the text starts 1 mm lower.
            ltotal = Zeile
            Zeile += 1
            lPage = 0

            ' Example: a start at y 98 gives Zeile 99, and with a 4 mm line height the free space
            ' becomes 283 - 4 - 99 = 180.
            If mRestPlatz = 0 Then
               mRestPlatz = MAXZEILE - mTextHeight - Zeile
            End If

            lDocLength = mRestPlatz

            ' Fit test. This call, with a 2 mm narrower width and False as its last argument,
            ' returns a page count and puts the question height in lDocLength. A positive page
            ' count or a height above mRestPlatz moves the box to a new page before anything else
            ' is printed.
            lPage = mDrucker.PrintRTF(lAntwort, LeftPosQuestion, Zeile, BreiteQuestion - 2, lDocLength, lPage, False)
            If lPage > 0 OrElse lDocLength > mRestPlatz Then
               NeueSeite(Zeile)
               mRestPlatz = MAXZEILE - mTextHeight - Zeile
               ltotal = Zeile
               Zeile += 1

            End If

            ' The number goes in its own column at x 19, width 12, wrapped in ~f markers.
            If Len(Nummer) > 0 Then
               mDrucker.PrintRTF(clsRtm.ConvertTextToRTF("~f" & Nummer & "~f"), 19, Zeile, 12, lNrHeight, lAnswerPage)

            End If

            lDocLength = mRestPlatz
            ' Prints the question. lDocLength returns its height, which sets the check-box and
            ' answer offsets below.
            mDrucker.PrintRTF(lAntwort, LeftPosQuestion, Zeile, BreiteQuestion, lDocLength, 0, True, False)

            ' Two |-separated texts produce check boxes. Left of SP_YESNO they go under the
            ' question text, offset by its height; at or right of SP_YESNO they share the
            ' question's first line.
            If lAnkreuz IsNot Nothing Then
               If UBound(lAnkreuz) >= 1 Then
                  If LeftPosAnkreuz < SP_YESNO Then
                     lvraster = CInt(lDocLength)
                  Else
                     lvraster = 0
                  End If

                  PrintNein_Ja_und_zwar(Zeile + lvraster, lAnkreuz(0), lAnkreuz(1), LeftPosAnkreuz, Kreuzchen)
               End If
            End If

            ' lHoehe is the answer's offset from Zeile. When the answer goes below the question it
            ' is the question height, plus one line if check boxes sit under the question.
            ' YesNo_Answer_Sameline overrides this with the question height minus 2.
            If AnswerBelowQuestion Then
               lHoehe = lDocLength
               If lvraster > 0 Then
                  lHoehe += mTextHeight
               End If

            End If

            If YesNo_Answer_Sameline Then
               lHoehe = lDocLength - 2
            End If

            If Len(Answer) > 0 Then
               lAntwort = clsRtm.ConvertTextToRTF(Answer)

               ' With check boxes, the answer starts one line plus 1 mm lower, below the boxes.
               If Len(AnkreuzText) > 0 Then
                  Zeile = Zeile + mTextHeight + 1
               End If


               If Len(Answer) > 0 Then
                  lAnswerPage = 0

                  ' Prints the answer page by page. A positive return means text is left over, so
                  ' the current part is closed with side rules and, if wanted, a bottom rule.
                  ' NeueSeite then resets Zeile, and printing continues at the top of the new page
                  ' with offset 0 and the number repeated. The returned value is passed back in as
                  ' the page argument.
                  Do
                     lHeight = mRestPlatz

                     lAnswerPage = mDrucker.PrintRTF(lAntwort, LeftPosAnswer, Zeile + lHoehe, BreiteAnswer, lHeight, lAnswerPage, True)

                     If lAnswerPage > 0 Then

                        PrintVLines(ltotal + OffsetVLine, Zeile + lHoehe + lHeight,, VerticalMiddleLine)

                        If HorLine Then
                           PrintHLine(Zeile + lHoehe + lHeight)
                        End If

                        NeueSeite(Zeile)
                        ltotal = Zeile
                        Zeile += 1
                        lDocLength = 0
                        mRestPlatz = MAXZEILE - mTextHeight - Zeile
                        lHeight = mRestPlatz
                        lHoehe = 0

                        If Len(Nummer) > 0 Then
                           mDrucker.PrintRTF(clsRtm.ConvertTextToRTF("~f" & Nummer & "~f"), 19, Zeile, 12, lNrHeight, lAnswerPage)

                        End If

                     End If
                  Loop While lAnswerPage > 0

               End If
            End If

            ' The box height is the taller of answer and question plus 1, raised to MinHeight -
            ' lHoehe if that is more. Example: an answer of 12, a question of 8, MinHeight 0 and
            ' lHoehe 0 give 13. With HorLine it becomes 14, and the call returns Zeile + 14.
            lDocLength1 = If(lHeight > lDocLength, lHeight, lDocLength) + 1

            If MinHeight - lHoehe > lDocLength1 Then
               lDocLength1 = MinHeight - lHoehe
            End If

            ' For same-line answers, the final offset is the answer height if that exceeds one
            ' line (compared as an integer), else 0.
            If YesNo_Answer_Sameline Then

               If lHeight > clsRtm.IntVal(mTextHeight) Then
                  lHoehe = lHeight

               Else
                  lHoehe = 0
               End If
            End If

            If HorLine Then
               lDocLength1 += 1
               PrintHLine(Zeile + lHoehe + lDocLength1)
            End If

            ' Free space left below this box for the next call.
            mRestPlatz = MAXZEILE - Zeile - lHoehe - lDocLength1 - mTextHeight

            If Not NoVerticalLines Then

               PrintVLines(ltotal + OffsetVLine, Zeile + lHoehe + lDocLength1,, VerticalMiddleLine)
            End If

            PrintQuestion = Zeile + lHoehe + lDocLength1
         End With

      End If

   End Function

   ''' <summary>
   ''' Ends the current page and starts a new one. The footer and page label are drawn, mSeite
   ''' advances, and a page of the same paper size is added. Zeile, passed ByRef, is reset to
   ''' StartZeile with a top rule so that a continued box has an upper edge. Page one's label goes
   ''' at the bottom (y 286); later labels go at the top (y 14.5).
   ''' </summary>
   Private Sub NeueSeite(ByRef Zeile As Double)
      Dim ldateiname As String = String.Empty

      If mDrucker IsNot Nothing Then
         If mAkte IsNot Nothing Then
            ldateiname = mAkte.SchoenDRNr
         End If

         With mDrucker

            Call CopyRightDruck(mDrucker, False, 268, , , 13)

            If mSeite = 1 Then
               .mm(286, RR, String.Concat(ldateiname, " - Seite ", CStr(mSeite)), mSize - 3, Druck.eWSDruckKonstantenVB6.wsZentriert)

            Else
               .mm(14.5, RR, String.Concat(ldateiname, " - Seite ", CStr(mSeite)), mSize - 3, Druck.eWSDruckKonstantenVB6.wsZentriert)

            End If

            mSeite += 1

            .AddPage(.CurrentPage.PaperSize)

            Zeile = StartZeile

            PrintHLine(Zeile)

         End With

      End If
   End Sub

   ''' <summary>
   ''' Draws the two check boxes of a yes/no question on the line one text height below Zeile. A 3
   ''' mm square sits at Links with NeinText 4 mm to its right, and a second square sits SP1 (25 mm)
   ''' further right with JaText beside it. The chosen square gets a cross of two lines at width 30;
   ''' any other option leaves both squares empty.
   ''' </summary>
   Private Sub PrintNein_Ja_und_zwar(ByVal Zeile As Double, NeinText As String, JaText As String, Links As Double, Kreuzchen As wsVvzYesNo.eVvzOption)
        Dim ltext As String = String.Empty

        Zeile += clsRtm.IntVal(mTextHeight)

        If mDrucker IsNot Nothing Then

            With mDrucker

                .LinieMM(Zeile - 3, Links, Zeile, Links + 3, True, CType(-1, Drawing.Drawing2D.DashStyle), 10)
                .mm(Zeile, Links + 4, NeinText, mSize)

                .LinieMM(Zeile - 3, Links + SP1, Zeile, Links + 28, True, CType(-1, Drawing.Drawing2D.DashStyle), 10)
                .mm(Zeile, Links + 29, JaText, mSize)

                If Kreuzchen = wsVvzYesNo.eVvzOption.optJa Then
                    .LinieMM(Zeile, Links + SP1, Zeile - 3, Links + 28, False, Drawing.Drawing2D.DashStyle.Solid, 30)
                    .LinieMM(Zeile - 3, Links + SP1, Zeile, Links + 28, False, Drawing.Drawing2D.DashStyle.Solid, 30)

                ElseIf Kreuzchen = wsVvzYesNo.eVvzOption.optNein Then
                    .LinieMM(Zeile, Links, Zeile - 3, Links + 3, False, Drawing.Drawing2D.DashStyle.Solid, 30)
                    .LinieMM(Zeile - 3, Links, Zeile, Links + 3, False, Drawing.Drawing2D.DashStyle.Solid, 30)

                End If

            End With

        End If

    End Sub

    ''' <summary>
    ''' Splits a key=value field of the old file format into the text after the first =. A leading *
    ''' in that text means optNein and is removed; otherwise the result is optJa. Example: S17=*Desk
    ''' gives Desk and optNein, while S17=Desk gives Desk and optJa. An empty field returns an empty
    ''' string and leaves YesNo unchanged.
    ''' </summary>
    Private Function GibVar(Var As String, Optional ByRef YesNo As wsVvzYesNo.eVvzOption = Nothing) As String

        Dim lpos As Integer
        Dim lstr As String = String.Empty
        If Len(Var) > 0 Then
            lpos = InStr(Var, "=")
            If lpos > 0 Then
                lstr = Mid(Var, lpos + 1)
            End If

            If Left(lstr, 1) = "*" Then
                YesNo = wsVvzYesNo.eVvzOption.optNein
                lstr = Mid(lstr, 2)
            Else
                YesNo = wsVvzYesNo.eVvzOption.optJa
            End If
        End If

        GibVar = lstr

    End Function

    ''' <summary>
    ''' Converts an old .VVG file into an XML draft. The part before Chr(26) holds |-fields at fixed
    ''' positions 1 to 48; position 9 is not read, and at least 49 fields are expected. The part
    ''' after it holds CR-separated EB2 lines. Debtor and file number come from the file name, mAkte
    ''' is opened, and SaveVvz(True) writes the XML. Only on success is the old file deleted and the
    ''' list rebuilt, and that success is returned.
    ''' </summary>
    Private Function ImportOldFile(Dateiname As String) As Boolean
        Dim lok As Boolean
        Dim lFile As IO.FileStream = Nothing
        Dim lstr As String
        Dim lposn As Integer
        Dim lDaten() As String = Nothing
        Dim li As Integer
        Dim lp As Integer
        Dim lAbschnitt As clsEB2AbschnittA = Nothing
        Dim lVVzDaten() As String = Nothing
        If Len(Dateiname) > 0 Then
            lFile = clsRtm.OpenBinary(Dateiname)
            If lFile IsNot Nothing Then
                lstr = Space(CInt(FileLen(Dateiname)))
                clsRtm.WS_Get(lFile, 1, lstr)
                clsRtm.WS_Close(lFile)
                lposn = InStr(1, lstr, Chr(26))
                If lposn > 0 Then
                    lVVzDaten = Split(Left(lstr, lposn - 1), "|")
                    lDaten = Split(Mid(lstr, lposn + 1), vbCr)

                    If clsRtm.IsBound(lVVzDaten) Then
                        mVvzData = New clsDataVvzJuristisch
                        With mVvzData
                            .Schuldner = GibVar(lVVzDaten(1))
                            .Sitz = GibVar(lVVzDaten(2))
                            .AGEintragung = GibVar(lVVzDaten(3))
                            .HRPR = GibVar(lVVzDaten(4))
                            .Anschrift = GibVar(lVVzDaten(5))

                            ' For the two check-box fields any nonzero number means set; for the
                            ' three combo fields only 2 means set.
                            .StammeinlageErbracht = clsRtm.IntVal(GibVar(lVVzDaten(6))) <> 0
                            .NachschlussPflicht = clsRtm.IntVal(GibVar(lVVzDaten(7))) <> 0
                            .ZahlungspflichtigeGesellschafter = GibVar(lVVzDaten(8))
                            .Gesellschafter_Anteile = GibVar(lVVzDaten(10))
                            .DerzeitigeGeschaeftsfuehrer = GibVar(lVVzDaten(11))
                            .VertretungsBerechtigt = GibVar(lVVzDaten(12))
                            .GeschaeftsbetriebEingestellt = clsRtm.IntVal(GibVar(lVVzDaten(13))) = 2
                            .InsoAntragGestellt = clsRtm.IntVal(GibVar(lVVzDaten(14))) = 2
                            .InsoAGAzStand = GibVar(lVVzDaten(15))

                            .Amtsloeschungsverfahren = clsRtm.IntVal(GibVar(lVVzDaten(16))) = 2
                            ' Fields with a yes/no choice fill the matching YesNo property through
                            ' GibVar's ByRef argument.
                            .BueroEinrichtung = GibVar(lVVzDaten(17), .YesNoBueroeinrichtung)
                            .LadenEinrichtung = GibVar(lVVzDaten(18), .YesNoLadeneinrichtung)

                            .Werkstaetten = GibVar(lVVzDaten(19), .YesNoWerkstaetten)

                            .WarenVorraete = GibVar(lVVzDaten(20), .YesNoWarenvorraete)
                            .RohstoffVorraete = GibVar(lVVzDaten(21), .YesNoRohstoffVorraete)

                            .Kraftfahrzeuge = GibVar(lVVzDaten(22))
                            .SonstigeFahrzeuge = GibVar(lVVzDaten(23))
                            .SachenVonWert = GibVar(lVVzDaten(24), .YesNoSachenvonWert)

                            .SachenAbzahlung = GibVar(lVVzDaten(25), .YesNoSachenAbzahlung)
                            .SachenFreiwilligVerpfaendet = GibVar(lVVzDaten(26), .YesNoSachenFreiwilligVerpfaendet)
                            .SachenBereitsGepfaendet = GibVar(lVVzDaten(27), .YesNoSachenBereitsGepfaendet)

                            .Kassenbestand = GibVar(lVVzDaten(28))
                            .GiroKonten = GibVar(lVVzDaten(29))
                            .Wertpapiere = GibVar(lVVzDaten(30), .YesNoWertpapiere)

                            .GrundVermoegen = GibVar(lVVzDaten(31), .YesNoGrundVermoegen)
                            .BautenFremd = GibVar(lVVzDaten(32), .YesNoBautenFremd)

                            .RechteDerGesellschaft = GibVar(lVVzDaten(33), .YesNoRechteDerGesellschaft)
                            .RechteAnGrundstuecken = GibVar(lVVzDaten(34), .YesNoRechteAnGrundstuecken)

                            .Beteiligungen = GibVar(lVVzDaten(35), .YesNoBeteiligungen)
                            .SteuerErstattungen = GibVar(lVVzDaten(36), .YesNoSteuerErstattungen)

                            .AnspruecheGesellschafter = GibVar(lVVzDaten(37), .YesNoAnspruecheGesellschafter)
                            .Auftraege = GibVar(lVVzDaten(38), .YesNoAuftraege)

                            .Aussenstaende = GibVar(lVVzDaten(39), .YesNoAussenstaende)
                            .WeitereForderungen = GibVar(lVVzDaten(40), .YesNoWeitereForderungen)

                            .ForderungenGepfaendet = GibVar(lVVzDaten(41), .YesNoForderungenGepfaendet)
                            .Veraeusserungen = GibVar(lVVzDaten(42))

                            .BB_23 = GibVar(lVVzDaten(43))
                            .CC_23 = GibVar(lVVzDaten(44))

                            .B_23 = GibVar(lVVzDaten(45), .YesNoB_23)

                            .WeitereAnmerkungen = GibVar(lVVzDaten(46))

                            .OrtAbnahme = GibVar(lVVzDaten(47))
                            .DatumAbnahme = GibVar(lVVzDaten(48))

                        End With
                    End If

                    If clsRtm.IsBound(lDaten) Then
                        If UCase(lDaten(0)) = "EB2" Then
                            Dim lanz As Integer

                            If UBound(lDaten) > 1 Then
                                lanz = clsRtm.IntVal(lDaten(1))
                                If lanz > 0 AndAlso lanz < UBound(lDaten) Then
                                    mEB2Data = New clsEB2Data

                                    For li = 1 To 3
                                        lp = li + 1
                                        lanz = 57 + li + 2

                                        If Len(lDaten(lp) & lDaten(lp + 3) & lDaten(lp + 6)) > 0 Then

                                            lAbschnitt = New clsEB2AbschnittA
                                            With lAbschnitt
                                                .GrundStueck = lDaten(lp)
                                                .Flur = lDaten(lp + 3)
                                                .Gemarkung = lDaten(lp + 6)
                                                .NutzungsArt = lDaten(lp + 9)
                                                .Lage = lDaten(lp + 12)
                                                .Groesse = lDaten(lp + 15)
                                                .GrundbuchAG = lDaten(lp + 18)

                                                .GrundbuchBezirk = lDaten(lp + 21)
                                                .BlattNummer = lDaten(lp + 24)

                                                ' Old check-box values become the new string codes:
                                                ' 0 gives 2, and anything else gives 1.
                                                .AlleinEigentum = If(clsRtm.IntVal(lDaten(lp + 30)) = 0, "2", "1")
                                                .MitEigentum = lDaten(lp + 33)
                                                .GemeinschaftsVerhaeltnis = lDaten(lp + 36)
                                                .ZwangsVersteigerung = If(clsRtm.IntVal(lDaten(lp + 39)) = 0, "2", "1")

                                                .AGZwangsversteigerung = lDaten(lp + 45)
                                                .Az = lDaten(lp + 48)

                                                .YesNoBelastung = If(clsRtm.IntVal(lDaten(lp + 51)) = 0, "2", "1")
                                                .Belastung = lDaten(lp + 57)
                                            End With

                                            mEB2Data.AbschnitteA.Add(lAbschnitt)
                                            lAbschnitt = Nothing
                                        End If

                                    Next

                                    If mEB2Data IsNot Nothing Then
                                        lp = 62

                                        If UBound(lDaten) > lp + 10 Then

                                            mEB2Data.AbschnittB = New clsEB2AbschnittB
                                            With mEB2Data.AbschnittB
                                                .YesNoLandwirtschaft = If(clsRtm.IntVal(lDaten(lp)) = 0, "2", "1")
                                                .LandwirtSchaft = lDaten(lp + 2)
                                                .YesNoViehbestaende = If(clsRtm.IntVal(lDaten(lp + 3)) = 0, "2", "1")
                                                .Viehbestaende = lDaten(lp + 5)
                                                .YesNoVorraete = If(clsRtm.IntVal(lDaten(lp + 6)) = 0, "2", "1")
                                                .Vorraete = lDaten(lp + 8)
                                                .YesNoGeschlagenesHolz = If(clsRtm.IntVal(lDaten(lp + 9)) = 0, "2", "1")
                                                .GeschlagenesHolz = lDaten(lp + 11)
                                                .YesNoEinrichtungNebenbetriebe = If(clsRtm.IntVal(lDaten(lp + 12)) = 0, "2", "1")
                                                .EinrichtungNebenbetriebe = lDaten(lp + 14)

                                            End With
                                        End If
                                    End If
                                End If
                            End If

                        End If
                    End If

                    ' File number and debtor come from the file name: NAME-2.VVG gives debtor 2
                    ' and number NAME, and a name without a dash gives debtor 1. The last two
                    ' characters of the number become mJahr.
                    If mVvzData IsNot Nothing Then
                        mDRNr = Replace(clsRtm.FileName(Dateiname, False), ".VVG", "")

                        lposn = InStr(mDRNr, "-")

                        If lposn > 0 Then
                            mSchuldnerNr = clsRtm.IntVal(Mid(mDRNr, lposn + 1))
                            mDRNr = Left(mDRNr, lposn - 1)
                        Else
                            mSchuldnerNr = 1
                        End If
                        mJahr = Right(mDRNr, 2)
                        mAkte = Register.Akte(eSperren.DR2, mDRNr, , , False)
                        If mEB2Data IsNot Nothing Then
                            mVvzData.EB2Data = mEB2Data

                        End If
                        ' SaveVvz skips its own list refresh here; the list is rebuilt below once
                        ' the old file has been deleted.
                        lok = SaveVvz(True)
                    End If
                End If
                clsRtm.WS_Close(lFile)
                If lok Then
                    clsRtm.WSKill(Dateiname)
                    CheckForFiles()
                    AddFiles()
                End If
            End If

        End If

        Return lok

    End Function

    ''' <summary>
    ''' Reads a saved XML draft. With ReturnData, only the debtor name is returned and mVvzData is
    ''' left alone. Otherwise the draft becomes mVvzData, mAkte is opened, and mWithSavedData is
    ''' set; LoadData uses that flag to detect success. For an existing file, this mode sets
    ''' mSchuldnerNr to 1. For names longer than two characters, it also takes mDRNr, mJahr and the
    ''' debtor number from the file name.
    ''' </summary>
    Private Function ReadXML(Dateiname As String, ReturnData As Boolean) As String
        Dim lEB2Data As New clsEB2Data
        Dim lfrage As String = String.Empty
        Dim vvvz As clsDataVvzJuristisch = Nothing
        Dim lSchuldnerNr As String
        Dim lpos As Integer
        mWithSavedData = False

        If Len(Dateiname) > 0 Then
            If clsRtm.Exist(Dateiname) Then
                lSchuldnerNr = MachVVZDrNr(Dateiname)

                If Not ReturnData Then mSchuldnerNr = 1

                If Len(lSchuldnerNr) > 2 AndAlso Not ReturnData Then

                    lpos = InStr(lSchuldnerNr, "-")

                    If lpos > 0 Then
                        mSchuldnerNr = clsRtm.IntVal(Mid(lSchuldnerNr, lpos + 1))
                        lSchuldnerNr = Left(lSchuldnerNr, lpos - 1)
                    End If

                    mJahr = Right(lSchuldnerNr, 2)
                    mDRNr = lSchuldnerNr

                End If

                ' A failed deserialization leaves mVvzData as it was and mWithSavedData False.
                vvvz = CType(clsRtm.WSXMLDeserialize(Dateiname, GetType(clsDataVvzJuristisch)), clsDataVvzJuristisch)

                If vvvz IsNot Nothing Then

                    If ReturnData Then
                        lfrage = vvvz.Schuldner
                    Else
                        mWithSavedData = True
                        mAkte = Register.Akte(eSperren.DR2, mDRNr, , , False)
                        mVvzData = vvvz

                    End If

                End If

            End If

        End If

        ' The object is disposed only in name-only mode; in the other mode it has become mVvzData.
        If vvvz IsNot Nothing AndAlso ReturnData Then
            vvvz.Dispose()
            vvvz = Nothing
        End If

        Return lfrage

    End Function

    ''' <summary>
    ''' Collects the numbers of the files linked to mAkte other than its own, each formatted by
    ''' SchoenDR and joined with spaces. mWeitereDR stays empty when there is no file or no link.
    ''' </summary>
    Private Sub ErstelleWeitereDRNummern()
        Dim lcount As Integer
        Dim ldrnr As String

        mWeitereDR = ""

        If mAkte IsNot Nothing Then
            ldrnr = Nothing

            mAkte.GetLinked(mVerlinkteAkten)
            If clsRtm.IsBound(mVerlinkteAkten) Then
                For lcount = LBound(mVerlinkteAkten) To UBound(mVerlinkteAkten)
                    If mVerlinkteAkten(lcount) <> mAkte.DRNr Then
                        ldrnr = ldrnr & Gemeinsam.SchoenDR(mVerlinkteAkten(lcount)) & " "
                    End If
                Next

                ldrnr = Trim(ldrnr)

            End If

            If Len(ldrnr) > 0 Then
                mWeitereDR = ldrnr

            End If
        End If

    End Sub

    ''' <summary>
    ''' Prepares and opens the edit or print wizard. Printer, tray, copies, duplex and the three
    ''' print options are read from the registry each time, replacing those in a loaded draft. Place
    ''' and date of taking come from the registry and GVDatum only for new data. The copy count is
    ''' at least 1, and a missing printer falls back to the default printer and its tray.
    ''' </summary>
    Private Sub InitAssi()
        Dim ltext As String
        If mVvzData Is Nothing Then
            mVvzData = New clsDataVvzJuristisch()
        End If

        mDevName = clsRtm.RegLesen(clsRtm.HKeys.HKEY_CURRENT_USER, REGKEY, "Drucker")
        mSchacht = clsRtm.IntVal(clsRtm.RegLesen(clsRtm.HKeys.HKEY_CURRENT_USER, REGKEY, "Schacht"))

        mVvzData.BescheinigungDrucken = clsRtm.BoolOption(REGKEY, "Bescheinigung")
        mVvzData.Hinweis802 = clsRtm.BoolOption(REGKEY, "Hinweis802")
        mVvzData.HinweiseGlaeubiger = clsRtm.BoolOption(REGKEY, "HinweisVermVV")

        If Not mWithSavedData Then
            mVvzData.OrtAbnahme = clsRtm.RegLesen(clsRtm.HKeys.HKEY_CURRENT_USER, REGKEY, "OrtAbnahme")
            mVvzData.DatumAbnahme = clsCommon.DateTo6(GVDatum)

        End If

        mAnzahlDrucke = clsRtm.IntVal(clsRtm.RegLesen(clsRtm.HKeys.HKEY_CURRENT_USER, REGKEY, "AnzahlDrucke"))
        mDuplex = clsRtm.BoolOption(REGKEY, "Duplex")

        If Len(mDevName) = 0 Then
            mDevName = clsRtm.GetDefaultPrinter(mSchacht)
        End If

        If mAnzahlDrucke <= 0 Then mAnzahlDrucke = 1

        ltext = FRMCAPTION

        If mAkte IsNot Nothing Then
            ' PrintVVZ reads AktuellerSchuldner for the title suffix. The caption gets the number
            ' and the debtor name, and mSchRec gets the debtor's address record.
            mAkte.AktuellerSchuldner = mSchuldnerNr

            ltext = String.Concat(ltext, " (", mAkte.SchoenDRNr, " - ", mAkte.Schuldner(mSchuldnerNr).Name1, ")")
            mSchRec = CType(mAkte.Schuldner(mSchuldnerNr), AdresseMitDB).AdressSatz

        End If

        Assi = New frmWSAssistent()

        With Assi
            .FormCaption = ltext
            .RegistryName = "ass" & FRMCAPTION
            .MinimumSize = New Size(810, FRMHEIGHT)
            ' The wizard's AssInitialize and AssLoadPage handlers use mRecCount and the ReadDB
            ' arrays, so ReadDB has to run before this.
            .Go(New GoParams(GoParams.ProgID, Nothing, MDITypes.NoMDICHild, Nothing, GoParams.Icon))
        End With

    End Sub

    ''' <summary>
    ''' Rebuilds CVars before each print; a fresh Collection avoids duplicate-key errors on Add.
    ''' VVZDATUM, STAMMEINLAGE and NACHSCHUSSPFLICHT are added only when there is a date or the flag
    ''' is set, so their absence marks an empty or unset value.
    ''' </summary>
    Private Sub CreateVars()

        ErstelleWeitereDRNummern()

        CVars = New Collection

        With CVars
            .Add("0", "BLANKO")

            If Len(mVvzData.DatumAbnahme) > 0 Then
                .Add(clsCommon.DateTo8(mVvzData.DatumAbnahme), "VVZDATUM")
            End If

            .Add(MachDRNr6st(mDRNr, True), "DRNR")
            .Add(mWeitereDR, "WEITEREDR")

            .Add(mVvzData.Schuldner, "SCHULDNER")
            .Add(mVvzData.Sitz, "SITZ")
            .Add(mVvzData.AGEintragung, "AMTSGERICHTGEINTRAGUNG")
            .Add(mVvzData.HRPR, "HRNR")
            .Add(mVvzData.Anschrift, "LAGE")

            If mVvzData.StammeinlageErbracht Then
                .Add("1", "STAMMEINLAGE")
            End If

            If mVvzData.NachschlussPflicht Then
                .Add("1", "NACHSCHUSSPFLICHT")
            End If

        End With

    End Sub

    ''' <summary>
    ''' Writes mVvzData as indented XML to the data folder; for example, ordinal 4711 and debtor 2
    ''' give vvj4711-2.xml, and an existing file is deleted first. Without mAkte nothing is written
    ''' and False is returned. The HR number is also written back to the debtor's address record.
    ''' Unless NoActualize is set, the list is searched and rebuilt and the previous selection is
    ''' restored by index. Success clears mDirty and the caption marker.
    ''' </summary>
    Private Function SaveVvz(Optional NoActualize As Boolean = False) As Boolean

        Dim lSTR As String
        Dim liSelect As Integer = -1

        If Liste IsNot Nothing Then
            If Liste.ItemsCount > 0 Then
                liSelect = Liste.SelectedItem.Index

            End If
        End If

        If mAkte IsNot Nothing Then
            WSStart.ChangeMouse(True)
            lSTR = CStr(mAkte.Ordinal)

            If mSchuldnerNr > 1 Then
                lSTR = String.Concat(lSTR, "-", CStr(mSchuldnerNr))
            End If

            lSTR = clsRtm.MakePath({WSStart.App_DataDir, String.Concat(EXTVVJ, lSTR, ".xml")})

            If clsRtm.Exist(lSTR) Then
                clsRtm.SecureKill(lSTR)
            End If
            SaveVvz = clsRtm.WSXMLSerialize(lSTR, mVvzData, GetType(clsDataVvzJuristisch), New Xml.XmlWriterSettings With {.Indent = True})

        End If

        If mSchRec IsNot Nothing Then
            If mVvzData IsNot Nothing Then
                With mSchRec
                    If .Fields(DBs.DBs.fAdrHandelsregisterNr) <> mVvzData.HRPR Then
                        .Fields(DBs.DBs.fAdrHandelsregisterNr) = mVvzData.HRPR
                    End If
                    .Update()
                End With
            End If
        End If

        If Not NoActualize Then

            CheckForFiles()
            AddFiles()

            If liSelect > -1 Then
                If Liste IsNot Nothing Then
                    Liste.SelectListItem(liSelect)
                End If
            End If
        End If

        WSStart.ChangeMouse(False)

        mFileFound = False

        If SaveVvz Then
            mDirty = False

            If Assi IsNot Nothing Then
                Assi.Text = Replace(Assi.Text, NOTSAVED, "")
            End If

        End If

    End Function

    ''' <summary>
    ''' Sets up the wizard steps; in print-only mode there is a single printer page. Otherwise
    ''' mLastPage is (4 + mRecCount) / 2 + 4, rounded by CInt: 26 captioned rows give 19, and 27
    ''' give 19.5, which CInt rounds to 20. The three fixed pages come first, pages from 4 to
    ''' mLastPage - 1 hold two questions each, and the last page is the print page.
    ''' </summary>
    Private Sub Assi_AssInitialize() Handles Assi.AssInitialize

        Dim lanzahl As Integer
        With Assi

            If Not mPrinting Then
                .RaiseEvents = True
            End If

            .AutoTitleWidth = True
            .ZeigTitel = False

            If mPrinting Then
                mLastPage = eJur.apgSeite1
                .UseTabstrip = False
                .SofortFertig = False

            Else

                mLastPage = CInt((4 + mRecCount) / 2 + 4)
                .SofortFertig = True
                .UseTabstrip = True
            End If

            .AnzahlSchritte = mLastPage

            .ZeigSchritte = False

            .Schritt(eJur.apgSeite1) = "Schuldner@Allgemeine Informationen zum Schuldner"
            .Schritt(eJur.apgSeite2) = "Gesellschafter@Informationen zu Gesellschaftern und Vorstandsmitgliedern"
            .Schritt(eJur.apgSeite3) = "Gesch.-Betrieb@Informationen zu Geschäftsführer(n) und Betrieb"

            ' Step titles join the two mNr values of each page, so page 4 gets mNr(1) + mNr(2).
            ' The last title the loop sets, at mLastPage - 2, is replaced below.
            For lanzahl = 4 To mLastPage
                If lanzahl < mLastPage - 1 Then
                    .Schritt(lanzahl) = mNr((lanzahl - 4) * 2 + 1) & " + " & mNr((lanzahl - 4) * 2 + 2)
                End If
            Next

            .Schritt(mLastPage - 2) = "23. bb + cc"
            .Schritt(mLastPage - 1) = "23b. + Anmerkungen"

            .Schritt(mLastPage) = "Drucken"

            If .AnzahlSchritte > 1 Then
                ' The mirror command appears only with more than one monitor, or when
                ' WSStart.IstIde is true.
                If Windows.Forms.SystemInformation.MonitorCount > 1 OrElse WSStart.IstIde Then
                    .AddCommand(myButtons.idSpiegel, "Spiegel", "Schaltet die Ansicht auf dem Zweitmonitor ein und aus")
                End If

                .AddCommand(myButtons.idEB2, "EB II", "Ergänzungsblatt II (Grundverm., Land- u. Forstwitsch.)")
            End If

            .AddCommand(myButtons.idVorschau, clsRtm.StandardText(StringIDs.Preview), "Vorschau des Vermögensverzeichnisses", True)

        End With

    End Sub

    ''' <summary>
    ''' Clears the busy and mode flags when the wizard ends. The mirror reference is dropped without
    ''' calling Dispose.
    ''' </summary>
    Private Sub Assi_AssTerminate() Handles Assi.AssTerminate
        mAssiBusy = False
        mEdit = False
        mNew = False

        If mSpiegel IsNot Nothing Then
            mSpiegel = Nothing

        End If

    End Sub

    ''' <summary>
    ''' Preview prints with mPreview set, so PrintVVZ skips the PDF backup steps and keeps the Druck
    ''' object. The mirror command toggles a second view of the wizard. EB2 opens the overview with
    ''' the current EB2 data, and its Ready and Cancel events come back here; it reads mAkte.DRNr,
    ''' so a file must be open.
    ''' </summary>
    Private Sub Assi_CommandClick(sender As Object, e As WSCommandClickEventArgs) Handles Assi.CommandClick
        Select Case e.ID

            Case myButtons.idVorschau
                mPreview = True
                CreateVars()
                PrintVVZ(False)
                mPreview = False

            Case myButtons.idSpiegel
                If mSpiegel Is Nothing Then

                    mSpiegel = New clsSpiegel With {.Original = Assi, .AnzeigeProzent = If(WSStart.IstIde, 100, 200)}
                    mSpiegel.Show()
                    clsRtm.WSSetFocus(Assi)

                Else
                    mSpiegel.Dispose()
                    mSpiegel = Nothing

                End If

            Case myButtons.idEB2

                mOverviewEB2 = New frmEB2Overview(mAkte.DRNr, mVvzData.EB2Data, mSpiegel)

                mOverviewEB2.Go(New GoParams(GoParams.ProgID, , , , GoParams.Icon))

        End Select

    End Sub

    ''' <summary>
    ''' On the last page, control 2 (save) stores the page's values and calls SaveVvz. Control 3
    ''' (PDF) stores them, rebuilds CVars and prints as a PDF without preview.
    ''' </summary>
    Private Sub Assi_AssControlClick(Page As Integer, Index As Integer) Handles Assi.AssControlClick

        With Assi
            Select Case Page

                Case mLastPage
                    Select Case Index

                        Case 2
                            Assi_AssSaveResults(Page)
                            SaveVvz()

                        Case 3
                            mPreview = False
                            Assi_AssSaveResults(Page)
                            CreateVars()
                            PrintVVZ(True)

                    End Select

            End Select

        End With

    End Sub

    Private Sub Assi_AssGotFocus(Page As Integer, Index As Integer) Handles Assi.AssGotFocus
        With Assi
            Select Case Page
                Case 4 To mLastPage
                    If Index > 1 Then
                        If Page >= mLastPage - 1 Then
                        Else
                            ' Control 2 or 3 shows its question's detail text in control 1 and its
                            ' caption as the title. Example: on page 5, control 3 uses slot (5 -
                            ' 4) * 2 + 3 - 1 = 4. Page mLastPage - 1 and the print page are left out.
                            .Text(1) = clsRtm.ConvertTextToRTF(mDetails((Page - 4) * 2 + Index - 1))
                            .ChangeTitel(mCaptions((Page - 4) * 2 + Index - 1))
                        End If
                    End If
            End Select

        End With
    End Sub

    ''' <summary>
    ''' Finishing the wizard stores the printer settings, the place and the three options in the
    ''' registry, then prints on paper and saves the draft, in that order.
    ''' </summary>
    Private Sub Assi_AssReady() Handles Assi.AssReady
        mPrinting = False
        mAssiBusy = False


        mNew = False
        mEdit = False

        clsRtm.RegSchreiben(clsRtm.HKeys.HKEY_CURRENT_USER, REGKEY, "Drucker", mDevName)
        clsRtm.RegSchreiben(clsRtm.HKeys.HKEY_CURRENT_USER, REGKEY, "Schacht", mSchacht)
        clsRtm.RegSchreiben(clsRtm.HKeys.HKEY_CURRENT_USER, REGKEY, "OrtAbnahme", mVvzData.OrtAbnahme)
        clsRtm.RegSchreiben(clsRtm.HKeys.HKEY_CURRENT_USER, REGKEY, "AnzahlDrucke", mAnzahlDrucke)

        clsRtm.BoolOption(REGKEY, "Duplex") = mDuplex
        clsRtm.BoolOption(REGKEY, "Bescheinigung") = mVvzData.BescheinigungDrucken
        clsRtm.BoolOption(REGKEY, "Hinweis802") = mVvzData.Hinweis802
        clsRtm.BoolOption(REGKEY, "HinweisVermVV") = mVvzData.HinweiseGlaeubiger

        CreateVars()
        PrintVVZ(False)
        SaveVvz()

    End Sub

    ''' <summary>
    ''' Releases the question arrays, closes the wizard and the list, and disposes the debtor's
    ''' address record.
    ''' </summary>
    Private Sub clsVvzJuristisch_DisposeWS() Handles MyBase.DisposeWS
        mNr = Nothing

        mNr = Nothing
        mIndex = Nothing
        mIndex = Nothing
        mQuestions = Nothing
        mQuestions = Nothing
        mAnswers = Nothing
        mAnswers = Nothing
        mCaptions = Nothing
        mCaptions = Nothing
        mDetails = Nothing
        mDetails = Nothing
        mMinHoehe = Nothing
        mMinHoehe = Nothing
        mAnkreuzfrage = Nothing
        mAnkreuzfrage = Nothing
        mDRNummern = Nothing
        mDRNummern = Nothing

        If Assi IsNot Nothing Then
            Assi.Schliessen()
            Assi = Nothing
        End If

        If Liste IsNot Nothing Then
            Liste.Schliessen()
            Liste = Nothing

        End If

        If mSchRec IsNot Nothing Then
            mSchRec.Dispose()
            mSchRec = Nothing
        End If

    End Sub

    ''' <summary>
    ''' Builds the controls of a page from mVvzData, and in edit mode enables Finish only on the
    ''' last page. In print-only mode, page one is the printer page. Combo boxes get 2 when their
    ''' flag is set and 1 otherwise, and check boxes get 1 or 0, the same values Assi_AssSaveResults
    ''' reads back. Select Case takes the first match, so mLastPage must be above 18; otherwise a
    ''' numbered case builds a question page in its place.
    ''' </summary>
    Private Sub Assi_AssLoadPage(Page As Integer, ByRef Titel As String, ByRef Hilfe As String) Handles Assi.AssLoadPage

        Dim lcount As Integer
        Dim lData As String = String.Empty
        Dim ldata1 As String = String.Empty

        With Assi
            If Not mPrinting Then .CanReady = (Page = mLastPage)
            Select Case Page
                Case eJur.apgSeite1
                    If mPrinting Then
                        Titel = "Drucken"
                        .Elemente = 8

                        ' In print-only mode, page one offers the printer together with the
                        ' certificate and 802 notice options.
                        .CreateWSPrinter(1, mDevName, mSchacht, mAnzahlDrucke, True, mDuplex)

                        With .Data(eJur.ctBescheinigung)
                            .TypeOfControl = Declarations.assControlType.eChkBox
                            .Caption = "&Bescheinigung drucken"
                            .TooltipText = "Bescheinigung über die Abgabe der Vermögensauskunft"
                            .Result = If(mVvzData.BescheinigungDrucken, "1", "0")

                        End With

                        With .Data(eJur.ctHinweis802)
                            .TypeOfControl = Declarations.assControlType.eChkBox
                            .Caption = "Hinweis gemäß §&802 d ZPO drucken"
                            .TooltipText = "Hinweise zum Auskunftsrecht nach Artikel 15 Datenschutz-Grundverordnung"
                            .Result = If(mVvzData.Hinweis802, "1", "0")

                        End With

                    Else
                        .Elemente = 8

                        lcount = 0

                        Titel = "Allgemeine Angaben"

                        With .Data(eJur.ctSchuldner)
                            .Typ = Declarations.eEditfieldTypen.typALLES
                            .TypeOfControl = Declarations.assControlType.eEditField
                            .Caption = "&Schuldner:"
                            ' Linked file numbers appear as help text above the name.
                            If Len(mWeitereDR) > 0 Then
                                .Hilfe = "weitere DR-Nummern: " & mWeitereDR & vbCr
                            End If

                            .MaxLength = 120
                            .UseWidth = -1

                            .Result = mVvzData.Schuldner

                        End With

                        With .Data(eJur.ctSitz)
                            .TypeOfControl = Declarations.assControlType.eEditField
                            .Typ = Declarations.eEditfieldTypen.typALLES
                            .MaxLength = 120
                            .Caption = "S&itz:"
                            .UseWidth = -1
                            .Result = mVvzData.Sitz
                        End With

                        With .Data(eJur.ctAGEintragung)
                            .TypeOfControl = Declarations.assControlType.eEditField
                            .Typ = Declarations.eEditfieldTypen.typALLES
                            .Caption = "A&mtsgericht:"
                            .Hilfe = "Eintragung beim"
                            .MaxLength = 120
                            .UseWidth = -1
                            .Result = mVvzData.AGEintragung
                        End With

                        With .Data(eJur.ctHRNr)
                            .TypeOfControl = Declarations.assControlType.eEditField
                            .MaxLength = 30
                            .Caption = "&HR/PR:"
                            .Typ = Declarations.eEditfieldTypen.typALLES
                            .Result = mVvzData.HRPR
                        End With

                        With .Data(eJur.ctLage)
                            .Hilfe = vbCr & "Lage der Räumlichkeiten (vollst. Anschrift)"
                            .TypeOfControl = Declarations.assControlType.eEditField
                            .MaxLength = 120
                            .Caption = "A&dresse:"
                            .Typ = Declarations.eEditfieldTypen.typALLES
                            .TooltipText = "Lage der Geschäfts- und Lagerräume (vollständige Anschrift)"
                            .UseWidth = -1
                            .Result = mVvzData.Anschrift

                        End With

                        With .Data(eJur.ctStammEinlage)
                            .TypeOfControl = Declarations.assControlType.eChkBox
                            .Caption = "Sta&mmeinlage wurde vollständig erbracht"
                            .Result = If(mVvzData.StammeinlageErbracht, "1", "0")

                        End With

                        With .Data(eJur.ctNachschusspflicht)
                            .TypeOfControl = Declarations.assControlType.eChkBox
                            .Caption = "&Nachschusspflicht beschlossen"
                            .Result = If(mVvzData.NachschlussPflicht, "1", "0")

                        End With

                        With .Data(eJur.ctZhpflGesellschafter)
                            .TypeOfControl = Declarations.assControlType.eLabel
                            .Hilfe = "Za&hlungspflichtige Gesellschafter"
                            .UseWidth = -1
                            .UseHeight = -1
                            .Result = mVvzData.ZahlungspflichtigeGesellschafter

                        End With

                    End If

                Case eJur.apgSeite2
                    lcount = 10
                    Titel = "Gesellschafter, Vorstandsmitglieder usw."
                    .Elemente = 2

                    With .Data(eJur.ctRTFInfo)
                        .TypeOfControl = Declarations.assControlType.eRTF
                        .Caption = vbNullString
                        .Result = clsRtm.ConvertTextToRTF("Geben Sie hier die Gesellschafter und deren Geschäftsanteile ein. Bitte geben Sie auch an, ober die Einlagen erbracht wurden und ob Dinge verpfändet, gepfändet oder abgetreten worden sind." & vbCr & vbCr & "~u~fBeispiel~f~u: Walter Pfiffig, Geschäftsanteile 20%, Einlagen wurden erbracht, nichts verpfändet, gepfändet oder abgetreten.")
                        .UseHeight = RTFLABELHEIGHT
                    End With

                    With .Data(eJur.ctGesellschafter)
                        .FirstControl = True

                        .TypeOfControl = Declarations.assControlType.eLabel
                        .Typ = Declarations.eEditfieldTypen.typALLES
                        .Hilfe = "&Gesellschafter, Geschäftsanteile etc."
                        .UseHeight = -1
                        .Result = mVvzData.Gesellschafter_Anteile

                    End With

                Case eJur.apgSeite3
                    lcount = 10
                    .Elemente = 6

                    Titel = "Angaben zum Geschäftsbetrieb"

                    With .Data(eJur.ctGeschaeftsfuehrer)
                        .TypeOfControl = Declarations.assControlType.eLabel
                        .UseHeight = MAXDATA * 3
                        .Caption = "Derz. Geschäfts-" & vbCrLf & "führer und" & vbCrLf & "V&orstands-" & vbCrLf & "mitglieder"
                        .UseWidth = -1
                        .Result = mVvzData.DerzeitigeGeschaeftsfuehrer

                    End With

                    With .Data(eJur.ctVertretungsberechtigt)
                        .TypeOfControl = Declarations.assControlType.eLabel
                        .UseHeight = MAXDATA * 3
                        .Caption = "Vertretungs-" & vbCrLf & "berechtigt" & vbCrLf & "(wie im HR" & vbCrLf & "angegeben)"
                        .UseWidth = -1
                        .Result = mVvzData.VertretungsBerechtigt

                    End With

                    With .Data(eJur.ctBetriebEingestellt)
                        .TypeOfControl = Declarations.assControlType.eComboBox
                        .UseWidth = MAXDATA * 25
                        .Caption = "Geschäftsbetrieb eingestellt~&Nein|&Ja"
                        .Hilfe = "Wurde der Geschäftsbetrieb eingestellt?"

                        .Result = If(mVvzData.GeschaeftsbetriebEingestellt, "2", "1")

                    End With

                    With .Data(eJur.ctInsoAntrag)
                        .TypeOfControl = Declarations.assControlType.eComboBox
                        .SameLine = True
                        .UseLeft = 51
                        .UseWidth = MAXDATA * 25
                        .Caption = "Insolvenzantrag~&Nein|&Ja"
                        .Hilfe = "Wurde ein Insolvenzantrag gestellt?"

                        .Result = If(mVvzData.InsoAntragGestellt, "2", "1")

                    End With

                    With .Data(eJur.ctAGInso)
                        .TypeOfControl = Declarations.assControlType.eEditField
                        .Typ = Declarations.eEditfieldTypen.typALLES
                        .MaxLength = 120
                        .Caption = "AG, AZ, Stan&d:"
                        .Hilfe = "Amtsgericht, Aktenzeichen, Verfahrensstand"
                        .UseWidth = -1
                        .Result = mVvzData.InsoAGAzStand
                    End With

                    With .Data(eJur.ctAmtsloeschung)
                        .TypeOfControl = Declarations.assControlType.eComboBox
                        .Caption = "Amtslöschungsverfahren~&Nein|&Ja"
                        .Columns = 2
                        .Hilfe = vbCr & "Läuft gegen die Gesellschaft ein Amtslöschungsverfahren wegen Vermögenslosigkeit?"
                        .Result = If(mVvzData.Amtsloeschungsverfahren, "2", "1")

                    End With

                ' Question pages: each call passes the yes/no value and the text of the page's two
                ' table rows, with Nothing for a row that has no yes/no. The pairs must match
                ' Assi_AssSaveResults and the row order in PrintVVZ.
                Case 4
                    CreateQPage(Page, mVvzData.YesNoBueroeinrichtung, mVvzData.BueroEinrichtung, mVvzData.YesNoLadeneinrichtung, mVvzData.LadenEinrichtung)

                Case 5
                    CreateQPage(Page, mVvzData.YesNoWerkstaetten, mVvzData.Werkstaetten, mVvzData.YesNoWarenvorraete, mVvzData.WarenVorraete)

                Case 6
                    CreateQPage(Page, mVvzData.YesNoRohstoffVorraete, mVvzData.RohstoffVorraete, Nothing, mVvzData.Kraftfahrzeuge)

                Case 7
                    CreateQPage(Page, Nothing, mVvzData.SonstigeFahrzeuge, mVvzData.YesNoSachenvonWert, mVvzData.SachenVonWert)

                Case 8
                    CreateQPage(Page, mVvzData.YesNoSachenAbzahlung, mVvzData.SachenAbzahlung, mVvzData.YesNoSachenFreiwilligVerpfaendet, mVvzData.SachenFreiwilligVerpfaendet)

                Case 9
                    CreateQPage(Page, mVvzData.YesNoSachenBereitsGepfaendet, mVvzData.SachenBereitsGepfaendet, Nothing, mVvzData.Kassenbestand)

                Case 10
                    CreateQPage(Page, Nothing, mVvzData.GiroKonten, mVvzData.YesNoWertpapiere, mVvzData.Wertpapiere)

                Case 11
                    CreateQPage(Page, mVvzData.YesNoGrundVermoegen, mVvzData.GrundVermoegen, mVvzData.YesNoBautenFremd, mVvzData.BautenFremd)

                Case 12
                    CreateQPage(Page, mVvzData.YesNoRechteDerGesellschaft, mVvzData.RechteDerGesellschaft, mVvzData.YesNoRechteAnGrundstuecken, mVvzData.RechteAnGrundstuecken)

                Case 13
                    CreateQPage(Page, mVvzData.YesNoBeteiligungen, mVvzData.Beteiligungen, mVvzData.YesNoSteuerErstattungen, mVvzData.SteuerErstattungen)

                Case 14
                    CreateQPage(Page, mVvzData.YesNoAnspruecheGesellschafter, mVvzData.AnspruecheGesellschafter, mVvzData.YesNoAuftraege, mVvzData.Auftraege)

                Case 15
                    CreateQPage(Page, mVvzData.YesNoAussenstaende, mVvzData.Aussenstaende, mVvzData.YesNoWeitereForderungen, mVvzData.WeitereForderungen)

                Case 16
                    CreateQPage(Page, mVvzData.YesNoForderungenGepfaendet, mVvzData.ForderungenGepfaendet, mVvzData.YesNoVeraeusserungen, mVvzData.Veraeusserungen)

                Case 17
                    CreateQPage(Page, Nothing, mVvzData.BB_23, Nothing, mVvzData.CC_23)

                Case 18
                    CreateQPage(Page, mVvzData.YesNoB_23, mVvzData.B_23, Nothing, mVvzData.WeitereAnmerkungen)

                Case mLastPage
                    Titel = "Speichern und Drucken"

                    .ButtonEnabled(myButtons.idVorschau) = True
                    .Elemente = 8

                    ' The printer control is control 1, filled with the stored printer, tray,
                    ' copies and duplex.
                    .CreateWSPrinter(1, mDevName, mSchacht, mAnzahlDrucke, True, mDuplex)

                    With .Data(eJur.ctSpeichern)
                        .TypeOfControl = Declarations.assControlType.eCommandButton
                        .Caption = "Entwurf s&peichern"
                        .UseWidth = 2
                        .TooltipText = "Speichert dieses Vermögensverzeichnis"
                    End With

                    With .Data(eJur.ctPDF)
                        .TypeOfControl = Declarations.assControlType.eCommandButton
                        .Caption = "PD&F-Datei erzeugen"
                        .UseWidth = 2
                        .TooltipText = "Erzeugt eine PDF-Datei dieses Vermögensverzeichnisses"
                    End With

                    With .Data(eJur.ctOrtAbnahme)
                        .TypeOfControl = Declarations.assControlType.eEditField
                        .Caption = "&Ort der Abnahme"
                        .UseWidth = -1
                        .Result = mVvzData.OrtAbnahme

                    End With

                    With .Data(eJur.ctDatumAbnahme)
                        .TypeOfControl = Declarations.assControlType.eEditField
                        .Typ = Declarations.eEditfieldTypen.typDATUM
                        .MaxLength = 8
                        .Caption = "Datu&m der Abnahme"
                        .Result = mVvzData.DatumAbnahme
                    End With

                    With .Data(eJur.ctBescheinigung)
                        .TypeOfControl = Declarations.assControlType.eChkBox
                        .Caption = "&Bescheinigung drucken"
                        .TooltipText = "Bescheinigung über die Abgabe der Vermögensauskunft"
                        .Result = If(mVvzData.BescheinigungDrucken, "1", "0")

                    End With

                    With .Data(eJur.ctHinweis802)
                        .TypeOfControl = Declarations.assControlType.eChkBox
                        .Caption = "Hinweis gemäß § &802d ZPO drucken"
                        .TooltipText = "Hinweise zum Auskunftsrecht nach Artikel 15 Datenschutz-Grundverordnung"
                        .Result = If(mVvzData.Hinweis802, "1", "0")

                    End With

                    With .Data(eJur.ctHinweisVermVV)
                        .TypeOfControl = Declarations.assControlType.eChkBox
                        .Caption = "Hinweise für den Gläubiger gemäß § &5 Abs. 4 VermVV drucken"
                        .TooltipText = "Hinweise für den Gläubiger gemäß § &5 Abs. 4 VermVV und § 802d Abs. 1 Satz 3 ZPO"
                        .Result = If(mVvzData.HinweiseGlaeubiger, "1", "0")

                    End With

            End Select
        End With

    End Sub

    ''' <summary>
    ''' Builds a question page. Control 1 is the info text that Assi_AssGotFocus fills, and controls
    ''' 2 and 3 are the questions of rows lCount and lCount + 1; for example, page 6 uses rows 5 and
    ''' 6. If row lCount + 1 lies beyond the arrays, only one question is shown. Option labels come
    ''' from the row's Ankreuzfrage; with an empty text, the question is created with False as its
    ''' last argument.
    ''' </summary>
    Private Sub CreateQPage(Page As Integer, OptFrage1 As wsVvzYesNo.eVvzOption, ResultFrage1 As String, OptFrage2 As wsVvzYesNo.eVvzOption, ResultFrage2 As String)
        Dim lCount As Integer
        Dim lJa As String = String.Empty
        Dim lNein As String = String.Empty
        Dim lElemente As Integer = 3

        lCount = (Page - 4) * 2 + 1

        If lCount + 1 > UBound(mAnkreuzfrage) Then
            lElemente = 2
        End If

        With Assi
            .Elemente = lElemente

            With .Data(eJur.ctRTFInfo)
                .TypeOfControl = Declarations.assControlType.eRTF
                .Caption = vbNullString
                .UseHeight = 30

            End With

            CreateOptionText(mAnkreuzfrage(lCount), lJa, lNein)

            With .CreateVVzYesNo(eJur.ctAntwort, mCaptions(lCount), OptFrage1, ResultFrage1, -1, lJa, lNein, Len(lJa) > 0)
                .FirstControl = True
                .UseHeight = 30 + 3

            End With

            If lElemente > 2 Then

                CreateOptionText(mAnkreuzfrage(lCount + 1), lJa, lNein)

                With .CreateVVzYesNo(eJur.ctAntwort2, mCaptions(lCount + 1), OptFrage2, ResultFrage2, -1, lJa, lNein, Len(lJa) > 0)
                    .UseHeight = 30 + 3

                End With

            End If

        End With

    End Sub

    ''' <summary>
    ''' Splits check-box text at | into Nein (the first part) and Ja (the second). Empty text clears
    ''' both. Non-empty text with fewer than two parts leaves both as they were, so a second call
    ''' keeps the labels of the previous question.
    ''' </summary>
    Private Sub CreateOptionText(Text As String, ByRef Ja As String, ByRef Nein As String)
        Dim lantwort() As String = Nothing

        If Len(Text) > 0 Then
            lantwort = Split(Text, "|")

            If clsRtm.IsBound(lantwort) Then
                If UBound(lantwort) >= 1 Then

                    Nein = lantwort(0)
                    Ja = lantwort(1)
                End If
            End If
        Else
            Ja = Nothing
            Nein = Nothing
        End If

    End Sub

    ''' <summary>
    ''' Checks only the print-only printer page: a printer and at least one copy are required, and
    ''' ErrObjNr 1 points at the printer control.
    ''' </summary>
    Private Sub Assi_AssValidate(Page As Integer, ByRef Cancel As Boolean, ByRef Msg As String, ByRef ErrObjNr As Integer) Handles Assi.AssValidate
        With Assi
            Select Case Page
                Case eJur.apgSeite1
                    If mPrinting Then
                        If Len(.Data(eJur.ctPrinter).Result) = 0 Then
                            Msg = "Sie müssen einen Drucker auswählen"
                            Cancel = True
                            ErrObjNr = 1

                        Else
                            If clsRtm.IntVal(.Data(eJur.ctPrinter).Property("ANZAHLDRUCKE")) < 1 Then
                                Msg = "Sie müssen die Anzahl der Ausdrucke angeben"
                                Cancel = True
                                ErrObjNr = 1
                            End If
                        End If

                    End If

            End Select

        End With

    End Sub

    ''' <summary>
    ''' Copies a page's controls into mVvzData. On question pages, Result is the option value and
    ''' Result2 the text, and each case must use the same fields, in the same order, as that page's
    ''' CreateQPage call. The final page stores the printer settings, place, date and the three
    ''' options.
    ''' </summary>
    Private Sub Assi_AssSaveResults(Page As Integer) Handles Assi.AssSaveResults
        Dim lPos As Integer
        With Assi
            Select Case Page
                Case eJur.apgSeite1
                    If mPrinting Then
                        mDevName = .Data(eJur.ctPrinter).Result
                        mSchacht = clsRtm.IntVal(.Data(eJur.ctPrinter).Result2)
                        mAnzahlDrucke = clsRtm.IntVal(.Data(eJur.ctPrinter).Property("Anzahldrucke"))
                        mDuplex = clsRtm.IntVal(.Data(eJur.ctPrinter).Property("DUPLEX")) <> 0

                        mVvzData.BescheinigungDrucken = clsRtm.IntVal(.Data(eJur.ctBescheinigung).Result) <> 0
                        mVvzData.Hinweis802 = clsRtm.IntVal(.Data(eJur.ctHinweis802).Result) <> 0
                        mVvzData.HinweiseGlaeubiger = clsRtm.IntVal(.Data(eJur.ctHinweisVermVV).Result) <> 0

                    Else
                        mVvzData.Schuldner = .Data(eJur.ctSchuldner).Result
                        mVvzData.Sitz = .Data(eJur.ctSitz).Result
                        mVvzData.AGEintragung = .Data(eJur.ctAGEintragung).Result
                        mVvzData.HRPR = .Data(eJur.ctHRNr).Result
                        mVvzData.Anschrift = .Data(eJur.ctLage).Result

                        mVvzData.StammeinlageErbracht = clsRtm.IntVal(.Data(eJur.ctStammEinlage).Result) <> 0
                        mVvzData.NachschlussPflicht = clsRtm.IntVal(.Data(eJur.ctNachschusspflicht).Result) <> 0
                        mVvzData.ZahlungspflichtigeGesellschafter = .Data(eJur.ctZhpflGesellschafter).Result
                    End If

                Case eJur.apgSeite2
                    mVvzData.Gesellschafter_Anteile = .Data(eJur.ctGesellschafter).Result

                Case eJur.apgSeite3
                    mVvzData.DerzeitigeGeschaeftsfuehrer = .Data(eJur.ctGeschaeftsfuehrer).Result
                    mVvzData.VertretungsBerechtigt = .Data(eJur.ctVertretungsberechtigt).Result
                    mVvzData.GeschaeftsbetriebEingestellt = clsRtm.IntVal(.Data(eJur.ctBetriebEingestellt).Result) = 2
                    mVvzData.InsoAntragGestellt = clsRtm.IntVal(.Data(eJur.ctInsoAntrag).Result) = 2
                    mVvzData.InsoAGAzStand = .Data(eJur.ctAGInso).Result
                    mVvzData.Amtsloeschungsverfahren = clsRtm.IntVal(.Data(eJur.ctAmtsloeschung).Result) = 2

                Case 4
                    mVvzData.YesNoBueroeinrichtung = CType(CInt(.Data(eJur.ctAntwort).Result), wsVvzYesNo.eVvzOption)
                    mVvzData.BueroEinrichtung = .Data(eJur.ctAntwort).Result2
                    mVvzData.YesNoLadeneinrichtung = CType(CInt(.Data(eJur.ctAntwort2).Result), wsVvzYesNo.eVvzOption)
                    mVvzData.LadenEinrichtung = .Data(eJur.ctAntwort2).Result2

                Case 5
                    mVvzData.YesNoWerkstaetten = CType(CInt(.Data(eJur.ctAntwort).Result), wsVvzYesNo.eVvzOption)
                    mVvzData.Werkstaetten = .Data(eJur.ctAntwort).Result2
                    mVvzData.YesNoWarenvorraete = CType(CInt(.Data(eJur.ctAntwort2).Result), wsVvzYesNo.eVvzOption)
                    mVvzData.WarenVorraete = .Data(eJur.ctAntwort2).Result2

                Case 6
                    mVvzData.YesNoRohstoffVorraete = CType(CInt(.Data(eJur.ctAntwort).Result), wsVvzYesNo.eVvzOption)
                    mVvzData.RohstoffVorraete = .Data(eJur.ctAntwort).Result2
                    mVvzData.Kraftfahrzeuge = .Data(eJur.ctAntwort2).Result2

                Case 7
                    mVvzData.SonstigeFahrzeuge = .Data(eJur.ctAntwort).Result2
                    mVvzData.YesNoSachenvonWert = CType(CInt(.Data(eJur.ctAntwort2).Result), wsVvzYesNo.eVvzOption)
                    mVvzData.SachenVonWert = .Data(eJur.ctAntwort2).Result2

                Case 8
                    mVvzData.YesNoSachenAbzahlung = CType(CInt(.Data(eJur.ctAntwort).Result), wsVvzYesNo.eVvzOption)
                    mVvzData.SachenAbzahlung = .Data(eJur.ctAntwort).Result2
                    mVvzData.YesNoSachenFreiwilligVerpfaendet = CType(CInt(.Data(eJur.ctAntwort2).Result), wsVvzYesNo.eVvzOption)
                    mVvzData.SachenFreiwilligVerpfaendet = .Data(eJur.ctAntwort2).Result2

                Case 9
                    mVvzData.YesNoSachenBereitsGepfaendet = CType(CInt(.Data(eJur.ctAntwort).Result), wsVvzYesNo.eVvzOption)
                    mVvzData.SachenBereitsGepfaendet = .Data(eJur.ctAntwort).Result2
                    mVvzData.Kassenbestand = .Data(eJur.ctAntwort2).Result2

                Case 10
                    mVvzData.GiroKonten = .Data(eJur.ctAntwort).Result2
                    mVvzData.YesNoWertpapiere = CType(CInt(.Data(eJur.ctAntwort2).Result), wsVvzYesNo.eVvzOption)
                    mVvzData.Wertpapiere = .Data(eJur.ctAntwort2).Result2

                Case 11
                    mVvzData.YesNoGrundVermoegen = CType(CInt(.Data(eJur.ctAntwort).Result), wsVvzYesNo.eVvzOption)
                    mVvzData.GrundVermoegen = .Data(eJur.ctAntwort).Result2
                    mVvzData.YesNoBautenFremd = CType(CInt(.Data(eJur.ctAntwort2).Result), wsVvzYesNo.eVvzOption)
                    mVvzData.BautenFremd = .Data(eJur.ctAntwort2).Result2

                Case 12
                    mVvzData.YesNoRechteDerGesellschaft = CType(CInt(.Data(eJur.ctAntwort).Result), wsVvzYesNo.eVvzOption)
                    mVvzData.RechteDerGesellschaft = .Data(eJur.ctAntwort).Result2
                    mVvzData.YesNoRechteAnGrundstuecken = CType(CInt(.Data(eJur.ctAntwort2).Result), wsVvzYesNo.eVvzOption)
                    mVvzData.RechteAnGrundstuecken = .Data(eJur.ctAntwort2).Result2

                Case 13
                    mVvzData.YesNoBeteiligungen = CType(CInt(.Data(eJur.ctAntwort).Result), wsVvzYesNo.eVvzOption)
                    mVvzData.Beteiligungen = .Data(eJur.ctAntwort).Result2
                    mVvzData.YesNoSteuerErstattungen = CType(CInt(.Data(eJur.ctAntwort2).Result), wsVvzYesNo.eVvzOption)
                    mVvzData.SteuerErstattungen = .Data(eJur.ctAntwort2).Result2

                Case 14
                    mVvzData.YesNoAnspruecheGesellschafter = CType(CInt(.Data(eJur.ctAntwort).Result), wsVvzYesNo.eVvzOption)
                    mVvzData.AnspruecheGesellschafter = .Data(eJur.ctAntwort).Result2
                    mVvzData.YesNoAuftraege = CType(CInt(.Data(eJur.ctAntwort2).Result), wsVvzYesNo.eVvzOption)
                    mVvzData.Auftraege = .Data(eJur.ctAntwort2).Result2

                Case 15
                    mVvzData.YesNoAussenstaende = CType(CInt(.Data(eJur.ctAntwort).Result), wsVvzYesNo.eVvzOption)
                    mVvzData.Aussenstaende = .Data(eJur.ctAntwort).Result2
                    mVvzData.YesNoWeitereForderungen = CType(CInt(.Data(eJur.ctAntwort2).Result), wsVvzYesNo.eVvzOption)
                    mVvzData.WeitereForderungen = .Data(eJur.ctAntwort2).Result2

                Case 16
                    mVvzData.YesNoForderungenGepfaendet = CType(CInt(.Data(eJur.ctAntwort).Result), wsVvzYesNo.eVvzOption)
                    mVvzData.ForderungenGepfaendet = .Data(eJur.ctAntwort).Result2
                    mVvzData.YesNoVeraeusserungen = CType(CInt(.Data(eJur.ctAntwort2).Result), wsVvzYesNo.eVvzOption)
                    mVvzData.Veraeusserungen = .Data(eJur.ctAntwort2).Result2

                Case 17
                    mVvzData.BB_23 = .Data(eJur.ctAntwort).Result2
                    mVvzData.CC_23 = .Data(eJur.ctAntwort2).Result2

                Case 18
                    mVvzData.YesNoB_23 = CType(CInt(.Data(eJur.ctAntwort).Result), wsVvzYesNo.eVvzOption)
                    mVvzData.B_23 = .Data(eJur.ctAntwort).Result2
                    mVvzData.WeitereAnmerkungen = .Data(eJur.ctAntwort2).Result2

                Case mLastPage

                    lPos = CInt((Page - 4) * 2 + 1)

                    mDevName = .Data(eJur.ctPrinter).Result
                    mSchacht = clsRtm.IntVal(.Data(eJur.ctPrinter).Result2)
                    mAnzahlDrucke = clsRtm.IntVal(.Data(eJur.ctPrinter).Property("ANZAHLDRUCKE"))
                    mDuplex = clsRtm.IntVal(.Data(eJur.ctPrinter).Property("DUPLEX")) <> 0

                    mVvzData.OrtAbnahme = .Data(eJur.ctOrtAbnahme).Result
                    mVvzData.DatumAbnahme = .Data(eJur.ctDatumAbnahme).Result

                    mVvzData.BescheinigungDrucken = clsRtm.IntVal(.Data(eJur.ctBescheinigung).Result) <> 0
                    mVvzData.Hinweis802 = clsRtm.IntVal(.Data(eJur.ctHinweis802).Result) <> 0
                    mVvzData.HinweiseGlaeubiger = clsRtm.IntVal(.Data(eJur.ctHinweisVermVV).Result) <> 0

            End Select

        End With

    End Sub

    ''' <summary>
    ''' Hands the mirror back to the wizard when the EB2 editor closes.
    ''' </summary>
    Private Sub mEB2_Closing(sender As Object, e As EB2EventArgs) Handles mEB2.Closing
        If mSpiegel IsNot Nothing Then
            mSpiegel.Original = Assi
        End If
    End Sub

    ''' <summary>
    ''' Takes the edited EB2 data, marks the draft as changed and closes the overview.
    ''' </summary>
    Private Sub mOverviewEB2_Ready(sender As Object, e As EB2EventArgs) Handles mOverviewEB2.Ready
        mDirty = True
        mVvzData.EB2Data = e.EB2Data
        mOverviewEB2.Schliessen()
    End Sub

    ''' <summary>
    ''' A cancelled overview may return the mirror it used; if so, it is reattached to the wizard.
    ''' </summary>
    Private Sub mOverviewEB2_Cancel(sender As Object, e As EB2EventArgs) Handles mOverviewEB2.Cancel
        If e.Spiegel IsNot Nothing Then
            mSpiegel = e.Spiegel
            mSpiegel.Original = Assi
        End If
    End Sub

    ''' <summary>
    ''' Path of the selected row, read from the hidden third column. Returns Nothing when no row is
    ''' selected or the file is gone.
    ''' </summary>
    Private Function GibDateinamen() As String
        Dim lstr As String = String.Empty
        If Liste.SelectedItem IsNot Nothing Then
            lstr = Liste.SelectedItem.SubItems(2).Text
            If Not clsRtm.Exist(lstr) Then
                lstr = Nothing
            End If
        End If

        Return lstr

    End Function

    ''' <summary>
    ''' Print and Edit both load the selected draft, with debtor 1 as the default; Print sets
    ''' mPrinting first so the wizard shows only the printer page. Delete asks first, removes the
    ''' file and rebuilds the rows. The deleted path stays in mDateien but adds no row, because its
    ''' file is missing.
    ''' </summary>
    Private Sub Liste_CommandClick(ByVal sender As System.Object, ByVal e As WSCommandClickEventArgs) Handles Liste.CommandClick
        Dim lstr As String
        Select Case e.ID

            Case myButtons.btnDrucken, myButtons.btnBearbeiten
                mSchuldnerNr = 1
                lstr = GibDateinamen()
                If Len(lstr) > 0 Then

                    If e.ID = myButtons.btnDrucken Then
                        mPrinting = True
                    End If

                    LoadData(lstr)

                End If

            Case myButtons.btnLoeschen
                If Liste.ItemsCount > 0 Then
                    If Liste.SelectedItem IsNot Nothing Then
                        lstr = GibDateinamen()
                        If Len(lstr) > 0 Then
                            If clsRtm.WSMsgBox("Möchten Sie das Vermögensverzeichnis zur für " & Liste.SelectedItem.Text & " wirklich löschen?",
                                   "Löschen eines Vermögensverzeichnisses", WSMsgBoxButtons.YesNo, TDStandardIcon.Question) = TaskDialogResult.Yes Then

                                clsRtm.WSKill(lstr)
                                AddFiles()

                            End If

                        End If

                    End If

                End If

            Case myButtons.btnNeu
                NewData()

            Case myButtons.btnSuchen
                Liste.Suchen(True)

        End Select

    End Sub


    ''' <summary>
    ''' Reads a draft into mVvzData. .VVG files are converted by ImportOldFile; other files are read
    ''' by ReadXML, whose success shows in mWithSavedData. On success, ReadDB runs before InitAssi
    ''' because the wizard pages need the question arrays and mRecCount.
    ''' </summary>
    Private Sub LoadData(FileName As String)
        Dim lok As Boolean
        If InStr(UCase(FileName), ".VVG") > 0 Then
            lok = ImportOldFile(FileName)
        Else
            ReadXML(FileName, False)
            lok = mWithSavedData
        End If

        If lok Then
            mWithSavedData = True
            ReadDB()
            InitAssi()
        End If

    End Sub

    ''' <summary>
    ''' Starts a new draft for a file chosen in frmDRNr. The file must belong to register DR2. If
    ''' the debtor is not marked as a legal person, the user can mark it, keep it as is, or cancel.
    ''' mAkte, mDRNr and mSchuldnerNr are set before the mAssiBusy check, so a second New while a
    ''' wizard runs replaces them without opening another wizard. The debtor number is at least 1.
    ''' </summary>
    Private Sub NewData()
        Dim lDRNrForm As New frmDRNr(True, True, eSperren.DR2, True)

        With lDRNrForm

            .Go(New GoParams(GoParams.ProgID))

            If .OK Then
                mDirty = True
                mDRNr = MachDRNr6st(.DRNr)
                mSchuldnerNr = .SchuldnerNr

                mAkte = Register.Akte(eSperren.DR2, mDRNr, , , False)

                If mAkte IsNot Nothing Then
                    If mAkte.Register = eSperren.DR2 Then

                        If Not mAssiBusy Then
                            If Not mAkte.Juristisch Then
                                Select Case clsRtm.WSMsgBox("Der Schuldner in dieser Akte ist nicht als juristische Person gekennzeichnet. Soll dieses Merkmal jetzt gesetzt werden?", "Aufruf VV", WSMsgBoxButtons.YesNoCancel, TDStandardIcon.Question)
                                    Case TaskDialogResult.Yes
                                        mAkte.Juristisch = True
                                    Case TaskDialogResult.Cancel
                                        mAkte = Nothing
                                        Exit Sub
                                End Select
                            End If

                            If mAkte IsNot Nothing Then
                                mNew = True
                                mEdit = False
                                mWeitereDR = FormatiereWeitere(lDRNrForm.WeitereDR)
                            End If

                            If mSchuldnerNr < 1 Then mSchuldnerNr = 1

                            ReadDB()

                            mVvzData = New clsDataVvzJuristisch()

                            mDocPath = mAkte.DocPath

                            Application.DoEvents()

                            If Not mFileFound Then
                                mWithSavedData = False

                            End If

                            FillData()

                            mGespeichert = False

                            mAssiBusy = True

                        End If

                    Else
                        clsRtm.WSMsgBox("Die Akte " & mAkte.SchoenDRNr & " ist kein Zwangsvollstreckungsauftrag.", "Aufruf VV", WSMsgBoxButtons.OKOnly, TDStandardIcon.Information)
                    End If
                Else
                    clsRtm.WSMsgBox("Die Akte " & .DRNr & " kann nicht geöffnet werden.", "Aufruf VV", WSMsgBoxButtons.OKOnly, TDStandardIcon.Warning)
                End If
            End If
        End With

        lDRNrForm?.Schliessen()
        lDRNrForm = Nothing

    End Sub

    ''' <summary>
    ''' Prefills a new draft from the debtor record and opens the wizard. Names are joined as Name1,
    ''' Name2, and the register court comes from the XJustiz id via clsGerAdressen with the word
    ''' Amtsgericht removed. HR number, Sitz, and street with postcode and town come from the
    ''' address record; without one, Sitz gets street and town. A debtor number above the debtor
    ''' count only produces a warning. Saved data is left untouched.
    ''' </summary>
    Private Sub FillData()
        Dim lSchrec As clsWSRecord
        Dim lGeschRec As clsWSRecord
        Dim lstr As String = String.Empty
        If mAkte IsNot Nothing Then
            With mAkte
                If .AnzahlSchuldner >= mSchuldnerNr Then
                    ErstelleWeitereDRNummern()
                Else
                    clsRtm.WSMsgBox("Es sind nur " & .AnzahlSchuldner & " Schuldner in der Akte gespeichert." & vbCr & vbCr & "Schuldner Nr. " & CStr(mSchuldnerNr) & " existiert nicht.", "Vermögensverzeichnis", WSMsgBoxButtons.OKOnly, TDStandardIcon.Warning)
                End If

                If Not mWithSavedData Then

                    With .Schuldner(mSchuldnerNr)

                        mVvzData.Schuldner = .Name1
                        If Len(.Name2) > 0 Then
                            mVvzData.Schuldner = String.Concat(mVvzData.Schuldner, ", ", .Name2)
                        End If

                        If .AdressSatz IsNot Nothing Then
                            lstr = .AdressSatz.Fields(DBs.DBs.fAdrXJustizID)

                            If Len(lstr) > 0 Then

                                Dim lges As New clsGerAdressen

                                lstr = lges.GerichtsName(lstr)

                                mVvzData.AGEintragung = Trim(Replace(lstr, "Amtsgericht", ""))
                                lges = Nothing

                            End If

                            mVvzData.HRPR = .AdressSatz.Fields(DBs.DBs.fAdrHandelsregisterNr)
                            mVvzData.Sitz = .AdressSatz.Fields(DBs.DBs.fAdrSitz)
                            mVvzData.Anschrift = .AdressSatz.Fields(DBs.DBs.fAdrStrasse) & ", " & .AdressSatz.Fields(DBs.DBs.fAdrPLZOrt)
                        Else
                            mVvzData.Sitz = .Strasse & ", " & .PLZOrt
                        End If

                    End With

                End If

            End With

            InitAssi()

        Else
            clsRtm.WSMsgBox("Die Akte " & MachDRNr6st(mDRNr & mJahr, True) & " konnte nicht geöffnet werden.", "Vermögensverzeichnis", WSMsgBoxButtons.OKOnly, TDStandardIcon.Information)
        End If

    End Sub

    ''' <summary>
    ''' Normalizes typed file numbers. Slashes are removed; semicolon, colon, space, hyphen and
    ''' comma act as separators, and each non-empty part goes through MachDRNr6st. The results are
    ''' joined with spaces. Example: 12/21, 13/21 becomes 1221, an empty part and 1321, so two
    ''' numbers are formatted.
    ''' </summary>
    Private Function FormatiereWeitere(DRNummern As String) As String
        Dim ri As Integer
        Dim lnummern() As String
        Dim lstr As String = ""

        If Len(DRNummern) > 0 Then

            DRNummern = Replace(DRNummern, "/", "")
            DRNummern = Replace(DRNummern, ";", vbNullChar)
            DRNummern = Replace(DRNummern, ":", vbNullChar)
            DRNummern = Replace(DRNummern, " ", vbNullChar)
            DRNummern = Replace(DRNummern, "-", vbNullChar)
            DRNummern = Replace(DRNummern, ",", vbNullChar)

            lnummern = Split(DRNummern, vbNullChar)

            If clsRtm.IsBound(lnummern) Then
                For ri = LBound(lnummern) To UBound(lnummern)
                    If Len(lnummern(ri)) > 0 Then
                        lstr = lstr & MachDRNr6st(lnummern(ri), True) & " "
                    End If
                Next
                lstr = Trim(lstr)

            End If

        End If

        Return lstr

    End Function


    ''' <summary>
    ''' Delete and Insert act like the list's Delete and New buttons.
    ''' </summary>
    Private Sub Liste_KeyDownWS(sender As Object, e As KeyEventArgs) Handles Liste.KeyDownWS
        Select Case e.KeyCode
            Case Keys.Delete
                Liste_CommandClick(Nothing, New WSCommandClickEventArgs(myButtons.btnLoeschen))
            Case Keys.Insert
                Liste_CommandClick(Nothing, New WSCommandClickEventArgs(myButtons.btnNeu))
        End Select

    End Sub

    ''' <summary>
    ''' When the wizard is cancelled with unsaved changes, the user can save: the open page's values
    ''' are stored and SaveVvz runs. All mode flags are reset either way.
    ''' </summary>
    Private Sub Assi_AssAbbruch(Page As Integer, ByRef Cancel As Boolean) Handles Assi.AssAbbruch
        If mDirty Then
            If clsRtm.WSMsgBox("Das Vermögensverzeichnis wurde noch nicht gespeichert." & vbCr & "Möchten Sie es jetzt speichern?",
                               "Veränderte Daten",
                               WSMsgBoxButtons.YesNo, TDStandardIcon.Question) = TaskDialogResult.Yes Then

                Assi.CreateTempResults()

                Assi_AssSaveResults(Page)

                SaveVvz()
            End If

        End If

        mDirty = False

        mPrinting = False
        mNew = False
        mEdit = False
        mAssiBusy = False


    End Sub

    Private Sub Liste_GridDblClick(ByVal Row As Integer) Handles Liste.GridDblClick
        Liste.PerformButtonClick(myButtons.btnBearbeiten)

    End Sub

    ''' <summary>
    ''' Changes to control 2 or higher mark the draft as unsaved; on question pages, control 1 is
    ''' the info text. The marker is appended only while the draft is not yet marked dirty.
    ''' </summary>
    Private Sub Assi_AssChange(Page As Integer, Index As Integer) Handles Assi.AssChange
        If Index > 1 Then
            If InStr(Assi.Text, NOTSAVED) = 0 Then
                If Not mDirty Then
                    Assi.Text &= NOTSAVED

                End If
            End If
            mDirty = True
        End If
    End Sub

    ''' <summary>
    ''' Hides the path column before filling the rows.
    ''' </summary>
    Private Sub Liste_Shown(sender As Object, e As EventArgs) Handles Liste.Shown
        Liste.HideColumn(2)
        AddFiles()
    End Sub

    ''' <summary>
    ''' Closing the list closes the wizard and disposes this object, so the list window's lifetime
    ''' bounds the whole class.
    ''' </summary>
    Private Sub Liste_DisposeWS(sender As Object, ByRef Cancel As Boolean) Handles Liste.DisposeWS
        If Assi IsNot Nothing Then
            Assi.Schliessen()
        End If

        Me.Dispose()

    End Sub

    Private Sub Assi_GiveFeedback(sender As Object, e As Windows.Forms.GiveFeedbackEventArgs) Handles Assi.GiveFeedback

    End Sub

End Class
