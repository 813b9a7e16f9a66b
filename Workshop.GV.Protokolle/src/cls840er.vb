' Builds and prints a service record under § 840 ZPO for one third-party debtor of a DR file,
' driven by a three-page wizard. Go passes the parameter dictionary to ExtractArgs, AnalyseAdress
' guesses the recipient type and claim type from the debtor's name, and InitAssi loads the stored
' memo of the matching address record (FindAdress, ReadData) and registry settings. InitAssi then
' either shows the wizard or replays its second page in code. The wizard event handlers fill the
' shared fields and the position-bound mResult array, from which CreateText1 and CreateText2
' compose the two text blocks. Assi_AssReady writes the settings to the registry and the memo via
' SaveData, prints through PrintZU in silent mode, and raises Ready.
Imports Workshop.GVDaten
Imports Workshop.GVDaten.Enums
Imports Workshop.GVDaten.Allgemein
Imports Workshop.GVDaten.DBs.DBs
Imports Workshop.WSRtmNet
Imports Workshop.WSRtmNet.clsRtm
Imports Workshop.WSRtmNet.clsCommon
Imports Workshop.WSRtmNet.Declarations
Imports Workshop.WSRtmNet.WSAllgemeinCode

''' <summary>
''' Holds all state of one run. The wizard form Assi raises the events handled at the end of the
''' class, and each handler reads fields that earlier handlers or InitAssi have set, so the handlers
''' depend on the order of the pages.
''' </summary>
Public Class cls840er 'Class 840er-ZU erstellen
    Inherits WSClass

    ''' <summary>
    ''' One wizard answer. Variable is the element's Name key and Wert its raw result text. Slot i
    ''' of mResult mirrors element i of the current page-2 layout, which is why the text builders
    ''' read answers by position.
    ''' </summary>
    Private Structure tResult
        Dim Variable As String
        Dim Wert As String
    End Structure

    ''' <summary>
    ''' Values match the 1-based option order on page 1, so the option result casts straight to this
    ''' enum. It is stored as its number in the memo and forms the first digit of mLastChoice.
    ''' </summary>
    Private Enum eZustellungsTyp
        zPrivat = 1
        zJuristische = 2
        zEinrichtung = 3
        zBehoerde = 4
    End Enum

    ''' <summary>
    ''' Also 1-based in page-1 option order. It decides which answer spec page 2 shows and whether
    ''' the bank-only questions 4 and 5 are printed.
    ''' </summary>
    Private Enum ePfaendungsTyp
        epfArbeitgeber = 1
        epfSonstige = 2
        epfBank = 3
    End Enum

    ''' <summary>
    ''' Selects which sheets PrintZU prints. ErstelleSQL turns each value into a three-character
    ''' mask, and the value is also stored under "Abschriften" in the registry.
    ''' </summary>
    Private Enum eAbschriften
        eAlles = 1
        eUrschrift = 2
        eAbschrift1 = 3
    End Enum

    ''' <summary>
    ''' Mixes page numbers, element counts and element indices in one enum, so several members share
    ''' a value: cSeiten and pgTexte are both 3, and cTexte, pgAngaben and ctlPrinter are all 2.
    ''' Members without a value continue from the previous one. ctlPrinter is 2,
    ''' ctlZustellungErfolgtAn to ctlZU_Vermerk_Drucken are 6 to 12 (matching cEinstellungen), and
    ''' ctlText2 is 2. Indices 3 and 4 are left free for the two extra printer controls.
    ''' </summary>
    Private Enum assCtrls
        'Seiten-Nummern
        cSeiten = 3

        pgEinstellungen = 1
        pgAngaben = 2
        pgTexte = 3

        'Eigenschaft ....
        cEinstellungen = 12

        ctlAbschrift = 1
        ctlPrinter
        ctlUhrzeit = 5
        ctlZustellungErfolgtAn
        ctlGepfaendeteAnsprueche
        ctlVerzichteteAufUnterzeichnung
        ctlNebstBeglaubterAbschrift
        ctlZurDurchsicht
        ctlZahlungshinweis
        ctlZU_Vermerk_Drucken

        'Eigenschaft ....
        cTexte = 2
        ctlText1 = 1
        ctlText2
    End Enum

    'Programmname/-version
    Private Const FRMCAPTION = "840er Zustellung"
    ''' <summary>
    ''' Highest mResult index. The largest page-2 layout has 20 elements: a private or juristic
    ''' person with a bank claim has 8 delivery entries, then Zusatz and the separator line, then 10
    ''' answer entries. So indices up to 26 cover every layout that CreateVars can fill.
    ''' </summary>
    Private Const MAXRESULTS = 26

    'Kenndaten
    Private REGKEY As String = clsCommon.PROG_ID & "\840er"
    ''' <summary>
    ''' Protocol ID. It selects this form's overlay rows in PrintZU's query and is passed to the
    ''' templates as PRTID.
    ''' </summary>
    Private Const PrtID = 291

    'Standard-Erklaerungen beim PFB = Konstante Bestandteile des Textes
    Private Const ERKLAERUNG1 As String = "Gemäß § 840 ZPO wird hierdurch d. Drittschuldn. auf Verlangen des Gläubigers aufgefordert, mir zwecks Aufnahme in die Zustellungsurkunde oder binnen   zwei Wochen   von der Zustellung dieses Pfändungsbeschlusses an gerechnet   meinem Auftraggeber oder mir   zu erklären:" & vbCr
    Private Const ERKLAERUNG2 As String = "1. ob und inwieweit d. Drittschuldn. die Forderung als begründet anerkennt und Zahlungen zu leisten bereit sei;" & vbCr
    Private Const ERKLAERUNG3 As String = "2. ob und welche Ansprüche andere Personen an die Forderung machen;" & vbCr
    Private Const ERKLAERUNG4 As String = "3. ob und wegen welcher Ansprüche die Forderung bereits für andere Gläubiger vorgepfändet sei." & vbCr
    Private Const ERKLAERUNG5 As String = "4. ob innerhalb der letzten zwölf Monate im Hinblick auf das Konto, dessen Guthaben gepfändet worden ist, a) eine Pfändung nach § 833a Abs. 2 ZPO aufgehoben oder b) die Unpfändbarkeit des Guthabens angeordnet worden ist." & vbCr
    Private Const ERKLAERUNG5_2012 As String = "4. ob innerhalb der letzten zwölf Monate im Hinblick auf das Konto, dessen Guthaben gepfändet worden ist, nach § 850l die Unpfändbarkeit des Guthabens angeordnet worden ist." & vbCr
    Private Const ERKLAERUNG6 As String = "5. ob es sich bei dem Konto, dessen Guthaben gepfändet worden ist, um ein Pfändungsschutzkonto im Sinne von § 850k Abs. 7 ZPO handelt." & vbCr
    Private Const ERKLAERUNG7 As String = "D. Angetroffene erklärte nach Vorlegen der obigen Fragen folgendes:"

    ''' <summary>
    ''' Index 0 holds the printer and tray for the original, 1 for the first copy and 2 for the
    ''' second copy. Slots 1 and 2 are read, shown, stored and used only when
    ''' Schalter.Z840VerschiedeneDrucker is on; otherwise every sheet uses slot 0.
    ''' </summary>
    Private mDevName(2) As String
    Private mSchacht(2) As Integer

    ''' <summary>
    ''' Time of service as typed on page 1. It is written to the memo and the registry and printed
    ''' as UHRZEIT.
    ''' </summary>
    Private mUhrzeit As String
    ''' <summary>
    ''' Service date in the short form from DateTo6. PrintZU widens it with DateTo8, and an empty
    ''' value prints an underscore placeholder instead.
    ''' </summary>
    Private mDatum As String

    Private mZustellungsTyp As eZustellungsTyp                  'Die ZU ist laut Auswahl
    Private mAbschrift As eAbschriften                          'Gewünschter Abschrift-Typ
    Private mVerzichtetUnterschrift As Boolean
    Private mMitPersZUVermerk As Boolean                        'Der Pers.-ZU-Vermerk auf d. Beglaubigung soll gedruckt werden
    Private mOhnePassus As Boolean                              'Der Passus "... nebst einer beglaub. Abschrift der ZU" soll NICHT gedruckt werden
    Private mDurchsicht As Boolean                              'Der Passus "... vorgelesen und genehmigt" soll NICHT gedruckt werden
    Private mMitZahlungsHinweis As Boolean                      'Der Zahlungshinweis unter Kostenrechnung soll gedruckt werden 

    ''' <summary>
    ''' Bounds 0 to MAXRESULTS. CreateVars never writes slot 0. Slots are tied to element positions,
    ''' so the array is recreated whenever the page-2 layout may change or before it is refilled.
    ''' </summary>
    Private mResult() As tResult                                'Dieses Array nimmt die Ergebnisse auf
    Private mGepfaendeteAnsprueche As ePfaendungsTyp
    ''' <summary>
    ''' Two-digit key made of the delivery type and the claim type, e.g. "13" for a juristic person
    ''' with a bank claim. A different key from page 1 clears mResult, because the page-2 positions
    ''' then change.
    ''' </summary>
    Private mLastChoice As String

    ''' <summary>
    ''' Block 1 describes how service was made. It is printed first and shown as the first text on
    ''' page 3.
    ''' </summary>
    Private mText1 As String
    ''' <summary>
    ''' Block 2 holds the third debtor's answers to the § 840 questions. It is printed after the
    ''' fixed declarations.
    ''' </summary>
    Private mText2 As String

    ''' <summary>
    ''' 1-based index into the file's third-debtor list. It is clamped to at least 1 in ExtractArgs.
    ''' </summary>
    Private mDrittSchuldnerNr As Integer
    ''' <summary>
    ''' 1-based index into the file's debtor list. It is clamped in ExtractArgs and PrintZU, and it
    ''' may be replaced by the value stored in the memo.
    ''' </summary>
    Private mSchuldnerNr As Integer

    ''' <summary>
    ''' While True, page-2 elements take their presets from mDaten (the stored memo) instead of
    ''' mResult. It is cleared once page 2 has been built, so later visits show the answers of this
    ''' run.
    ''' </summary>
    Private mReadPropsFromMemo As Boolean
    ''' <summary>
    ''' Runs without showing the wizard. Page 2 is replayed in code and the result is printed
    ''' directly in AssReady.
    ''' </summary>
    Private mSilent As Boolean
    ''' <summary>
    ''' Hides the printer controls, skips printer validation and skips storing printer settings.
    ''' </summary>
    Private mNoPrinter As Boolean
    ''' <summary>
    ''' Memo text as read by ReadData. SaveData compares against it so the field is written only
    ''' when something changed, and so it can report a change in edited-text mode.
    ''' </summary>
    Private mOldData As String
    Private mPreview As Boolean
    Private mAnzahlDrucke As Integer
    ''' <summary>
    ''' Index of the separator line on page 2. The Zusatz field sits just before it and the answer
    ''' entries start right after it; CreateText1 and CreateText2 compute their indices from this
    ''' value.
    ''' </summary>
    Private mTrennPosition As Integer

    ''' <summary>
    ''' The case file. It supplies the debtors, the third debtors, the register, the cost data, the
    ''' history and the file number shown in captions and print titles.
    ''' </summary>
    Private mAkte As DRAkte
    Private mDritt As Adresse
    ''' <summary>
    ''' Address-database record of the third debtor, found or created by FindAdress. Its 840 memo
    ''' field stores the answers between runs.
    ''' </summary>
    Private mRec As clsWSRecord
    Private mDrucker As Druck
    ''' <summary>
    ''' Key/value pairs parsed from the memo by AnalyseString. Values that span several lines are
    ''' already decoded here.
    ''' </summary>
    Private mDaten As Dictionary(Of String, Object)
    Private WithEvents Assi As frmWSAssistent

    ''' <summary>
    ''' mEditMode and mDirty track whether the texts on page 3 were changed by the user.
    ''' mWorkWithEditedText is set when edit mode came with non-empty texts from the caller.
    ''' mPrintEditedText makes a silent run print the caller's texts unchanged.
    ''' </summary>
    Private mEditMode As Boolean
    Private mDirty As Boolean
    Private mPrintEditedText As Boolean
    Private mEditText1 As String
    Private mEditText2 As String
    Private mWorkWithEditedText As Boolean
    Private mOriginal As String

    ''' <summary>
    ''' Text1 and Text2 carry the final texts only when they were edited on page 3 or came from the
    ''' caller; otherwise both are Nothing.
    ''' </summary>
    Public Event Ready(Text1 As String, Text2 As String)
    Public Event Cancel()

    ''' <summary>
    ''' Sets only the release fields inherited from WSClass.
    ''' </summary>
    Public Sub New()
        FRMRELEASE = "1.00"
        FRMDATE = "25.08.2021"
        FRMERSTELLTVON = "Max Beispiel"
    End Sub

    ''' <summary>
    ''' Returns OK on every path, including missing arguments or no valid third debtor. The outcome
    ''' reaches the caller through the Ready and Cancel events raised by the wizard handlers.
    ''' </summary>
    Public Overrides Function Go(GoParams As GoParams) As DialogResult
        MyBase.Go(GoParams)

        If GoParams.Args Is Nothing Then
            WSMsgBox("Es wurde kein Parameter-Dictionary übergeben.", "840er-Zustellung", WSMsgBoxButtons.OKOnly, TDStandardIcon.Warning, Nothing)
            Return System.Windows.Forms.DialogResult.OK
        End If

        ' The edit state is reset before the arguments are parsed, so a reused instance does not
        ' keep the previous run's texts.
        mDirty = False
        mEditMode = False
        mEditText1 = Nothing
        mEditText2 = Nothing
        mWorkWithEditedText = False

        ' AnalyseAdress must run before InitAssi, because ReadData inside InitAssi uses
        ' mReadPropsFromMemo to decide whether the memo may override the guessed types.
        If ExtractArgs(GoParams.Args) Then
            Call AnalyseAdress()
            InitAssi()
        Else
            WSMsgBox("Es wurde keine Drittschuldner-Adresse oder keine Akte übergeben.", "840er-Zustellung", WSMsgBoxButtons.OKOnly, TDStandardIcon.Warning, Nothing)
        End If

        Return System.Windows.Forms.DialogResult.OK
    End Function

    ''' <summary>
    ''' Classifies the third debtor by searching its upper-cased full name for keyword lists in a
    ''' fixed order. Company forms come first (juristic person, other claim), then public-body words
    ''' (institution, other claim), then bank words (juristic person, bank claim). The first hit
    ''' wins. For example, "DEUTSCHE BANK AG" has no company-form keyword but contains "DEUTSCHE",
    ''' so it becomes an institution with another claim and never reaches the bank list. With no hit
    ''' the types stay unset, and InitAssi later defaults them.
    ''' </summary>
    Private Sub AnalyseAdress()
        Dim buffer As String
        Dim Sw As Boolean
        Dim i As Integer
        Dim arr() As String

        Dim FlagStd As Boolean = True

        If Not mDritt Is Nothing Then
            With mDritt
                buffer = .Name1
                If Len(.Name2) > 0 Then
                    buffer = buffer & " " & Trim(.Name2)
                End If
                buffer = UCase(buffer)

                ' The leading spaces make most keywords match only at the start of a word. InStr
                ' is case-sensitive here, which is why the name is upper-cased first.
                arr = Split(" GMBH| CO.| KG| MBH| OHG| KGAA| LTD| GBR|FIRMA ", "|")
                For i = 0 To UBound(arr)
                    Sw = InStr(1, buffer, arr(i)) > 0
                    If Sw Then
                        FlagStd = False
                        Exit For
                    End If
                Next

                If Sw Then
                    mZustellungsTyp = eZustellungsTyp.zJuristische
                    mGepfaendeteAnsprueche = ePfaendungsTyp.epfSonstige

                Else
                    arr = Split("AGENTUR|ARBEIT|GERICHT|FINANZAMT|LANDES|BUNDES|DEUTSCHE", "|")
                    For i = 0 To UBound(arr)
                        Sw = InStr(1, buffer, arr(i)) > 0
                        If Sw Then
                            FlagStd = False
                            Exit For
                        End If
                    Next

                    If Sw Then
                        mZustellungsTyp = eZustellungsTyp.zEinrichtung
                        mGepfaendeteAnsprueche = ePfaendungsTyp.epfSonstige

                    Else
                        arr = Split(" BANK|SPARKASSE|KASSE| EG| E.G|E.G.|VOLKSBANK", "|")
                        For i = 0 To UBound(arr)
                            Sw = InStr(1, buffer, arr(i)) > 0
                            If Sw Then
                                FlagStd = False
                                Exit For
                            End If
                        Next

                        If Sw Then
                            mZustellungsTyp = eZustellungsTyp.zJuristische
                            mGepfaendeteAnsprueche = ePfaendungsTyp.epfBank
                        End If
                    End If
                End If
            End With
        End If

        ' Sw ends True on every path: a keyword hit, no hit (FlagStd is still True), or no debtor
        ' at all. So mReadPropsFromMemo starts True, and ReadData then narrows it to whether a
        ' memo exists.
        If Not Sw Then
            If FlagStd Then
                Sw = True
            End If
        End If

        mReadPropsFromMemo = Sw
    End Sub

    ''' <summary>
    ''' Reads the parameter dictionary and returns True only when an Akte was given and the clamped
    ''' third-debtor number selects an existing third debtor. A DrittschuldnerNr below 1 becomes 1.
    ''' A SchuldnerNr outside 1 to AnzahlSchuldner becomes 1, so SchuldnerNr 5 in a file with two
    ''' debtors uses debtor 1. The edit and print keys are read only after success; keys that are
    ''' missing leave their fields unchanged.
    ''' </summary>
    Private Function ExtractArgs(Args As Dictionary(Of String, Object)) As Boolean
        If Not Args Is Nothing Then
            If Not Adressen Is Nothing Then
                Adressen.SetIndex(1)

                With Args
                    If .ContainsKey("NoPrinter") Then
                        mNoPrinter = IntVal(.Item("NoPrinter")) <> 0
                    End If

                    If .ContainsKey("Silent") Then
                        mSilent = IntVal(.Item("Silent")) <> 0
                    Else
                        mSilent = False
                    End If

                    If .ContainsKey("Datum") Then
                        mDatum = DateTo6(.Item("Datum").ToString)
                    End If

                    If .ContainsKey("Akte") Then
                        mAkte = CType(.Item("Akte"), DRAkte)

                        If Not mAkte Is Nothing Then
                            If .ContainsKey("DrittschuldnerNr") Then
                                mDrittSchuldnerNr = IntVal(.Item("DrittschuldnerNr"))
                            End If

                            If mDrittSchuldnerNr < 1 Then
                                mDrittSchuldnerNr = 1
                            End If

                            If mDrittSchuldnerNr > 0 Then
                                If mDrittSchuldnerNr <= mAkte.AnzahlDrittschuldner Then
                                    mDritt = mAkte.DrittSchuldner(mDrittSchuldnerNr)

                                    If .ContainsKey("SchuldnerNr") Then
                                        mSchuldnerNr = IntVal(.Item("SchuldnerNr"))

                                        If mSchuldnerNr > mAkte.AnzahlSchuldner Or mSchuldnerNr < 1 Then
                                            mSchuldnerNr = 1
                                        End If
                                    Else
                                        mSchuldnerNr = 1
                                    End If

                                    ExtractArgs = Not mDritt Is Nothing
                                End If

                                If ExtractArgs Then
                                    If .ContainsKey("EditMode") Then
                                        mEditMode = IntVal(.Item("EditMode")) <> 0
                                    End If

                                    If .ContainsKey("PrintEditedText") Then
                                        mPrintEditedText = IntVal(.Item("PrintEditedText")) <> 0
                                    End If

                                    If .ContainsKey("EditText1") Then
                                        mEditText1 = .Item("EditText1").ToString
                                    End If

                                    If .ContainsKey("EditText2") Then
                                        mEditText2 = .Item("EditText2").ToString
                                    End If

                                    ' Edited-text mode needs both conditions: EditMode is on and
                                    ' at least one text is non-empty. Len of Nothing is 0, so
                                    ' texts that were not passed count as empty.
                                    If mEditMode Then
                                        mWorkWithEditedText = (Len(mEditText1) + Len(mEditText2)) > 0
                                    End If

                                    If .ContainsKey("Drucker") Then
                                        mDevName(0) = .Item("Drucker").ToString
                                    End If

                                    If .ContainsKey("Schacht") Then
                                        mSchacht(0) = IntVal(.Item("Schacht"))
                                    End If

                                    If .ContainsKey("Preview") Then
                                        mPreview = IntVal(.Item("Preview")) <> 0
                                    End If

                                    If .ContainsKey("AnzahlDrucke") Then
                                        mAnzahlDrucke = IntVal(.Item("AnzahlDrucke"))
                                    End If
                                End If
                            End If
                        End If
                    End If
                End With
            Else
                WSMsgBox("Die Adressdatenbank kann nicht angesprochen werden.", FRMCAPTION, WSMsgBoxButtons.OKOnly, TDStandardIcon.Error, Nothing)
            End If
        End If

        ' This runs on every return path, so mAnzahlDrucke is always at least 1 afterwards.
        If mAnzahlDrucke < 1 Then
            mAnzahlDrucke = 1
        End If

    End Function

    ''' <summary>
    ''' Links mRec to the third debtor's address record via FindAdrRecord. If none exists, a new
    ''' record is added and the debtor's address and bank fields are copied into it, so the memo has
    ''' a record to live in. mRec stays Nothing when the address database is unavailable or adding
    ''' fails; ReadData and SaveData then do nothing.
    ''' </summary>
    Private Sub FindAdress()
        If Adressen Is Nothing Then
            Return
        End If

        If mDritt Is Nothing Then
            Return
        End If

        mRec = FindAdrRecord(mDritt)
        If mRec Is Nothing Then
            mRec = Adressen.Add
            If mRec Is Nothing Then
                Return
            End If

            With mRec
                .Fields(fAdrName1) = mDritt.Name1
                .Fields(fAdrName2) = mDritt.Name2
                .Fields(fAdrStrasse) = mDritt.Strasse
                .Fields(fAdrPLZOrt) = mDritt.PLZOrt
                .Fields(fAdrTelefon) = mDritt.Telefon
                .Fields(fAdrFax) = mDritt.Fax
                .Fields(fAdrBank) = mDritt.Bank
                .Fields(fAdrIBAN) = mDritt.IBAN
                .Fields(fAdrBIC) = mDritt.BIC
            End With
        End If
    End Sub

    ''' <summary>
    ''' The order matters. mDaten and mResult are created before ReadData fills them. ReadData may
    ''' overwrite the types guessed by AnalyseAdress. Only then are the registry defaults applied
    ''' and the types raised to their lowest valid values.
    ''' </summary>
    Private Sub InitAssi()
        If mDritt Is Nothing Then
            Return
        End If

        mDaten = New Dictionary(Of String, Object)
        ReDim mResult(MAXRESULTS)

        Call FindAdress()
        Call ReadData()

        ' Printer and tray are read from the registry and replace any Drucker or Schacht argument.
        ' An empty printer name falls back to the default printer below.
        mDevName(0) = clsRtm.RegLesen(HKeys.HKEY_CURRENT_USER, REGKEY, "Drucker")
        mSchacht(0) = clsRtm.IntVal(clsRtm.RegLesen(HKeys.HKEY_CURRENT_USER, REGKEY, "Schacht"))

        If Schalter.Z840VerschiedeneDrucker Then
            mDevName(1) = clsRtm.RegLesen(HKeys.HKEY_CURRENT_USER, REGKEY, "Drucker1")
            mSchacht(1) = clsRtm.IntVal(clsRtm.RegLesen(HKeys.HKEY_CURRENT_USER, REGKEY, "Schacht1"))
            mDevName(2) = clsRtm.RegLesen(HKeys.HKEY_CURRENT_USER, REGKEY, "Drucker2")
            mSchacht(2) = clsRtm.IntVal(clsRtm.RegLesen(HKeys.HKEY_CURRENT_USER, REGKEY, "Schacht2"))
        End If

        mMitZahlungsHinweis = BoolOption(REGKEY, "Zahlungshinweis")
        mMitPersZUVermerk = BoolOption(REGKEY, "PersZUVermerk")

        If Len(mDevName(0)) = 0 Then
            mDevName(0) = clsRtm.GetDefaultPrinter(mSchacht(0))
        End If

        ' Types still at 0, because there was neither a keyword hit nor a memo, become private
        ' person and employer claim.
        If mZustellungsTyp < eZustellungsTyp.zPrivat Then
            mZustellungsTyp = eZustellungsTyp.zPrivat
        End If

        If mGepfaendeteAnsprueche < ePfaendungsTyp.epfArbeitgeber Then
            mGepfaendeteAnsprueche = ePfaendungsTyp.epfArbeitgeber
        End If

        ' An interactive run without a given date proposes the day after Allgemein.GVDatum,
        ' computed through the Julian day number. A silent run leaves the date empty, so it prints
        ' as a blank placeholder.
        If (Len(mDatum) = 0) And Not mSilent Then
            mDatum = Kalenderday(JulianDay(Allgemein.GVDatum) + 1)
        End If

        ' The stored copy type is raised to eAlles when it is below 1.
        mAbschrift = CType(CInt(clsRtm.RegLesen(HKeys.HKEY_CURRENT_USER, REGKEY, "Abschriften")), eAbschriften)
        If mAbschrift < eAbschriften.eAlles Then
            mAbschrift = eAbschriften.eAlles
        End If

        Assi = New frmWSAssistent
        With Assi
            .Owner = Me
            .RegistryName = "ass840er Zustellung"

            ' Silent mode replays the wizard without showing it. Page 2 is built from the memo
            ' values and saved at once; the save handler accepts this because mSilent is set. Then
            ' the texts are composed or taken from the caller, and AssReady stores everything and
            ' prints. Page 1 is never built, so its settings come only from the memo, the registry
            ' and AnalyseAdress.
            If mSilent Then
                'Öffnet Seite 2 und speichert die Ergebnisse
                Call Assi_AssLoadPage(2, Nothing, Nothing)
                'Setzt die relevanten INTERNEN Variablen
                Call Assi_AssSaveResults(2)
                ' Copies the page-2 answers into mResult once more after the save handler has done
                ' so; slots it does not write keep their values.
                Call CreateVars()

                If Not mPrintEditedText Then
                    CreateText1()
                    CreateText2()
                Else
                    mText1 = mEditText1
                    mText2 = mEditText2
                End If

                Call Assi_AssReady()
                .Schliessen()
            Else
                ' Interactive mode opens the wizard as an MDI child. The rest of the flow runs in
                ' the Assi event handlers.
                .Go(New GoParams(New ProgItem(MyBase.GoParams.ProgID.ID), Nothing, MDITypes.MDIChild))
            End If

        End With
    End Sub

    ''' <summary>
    ''' Turns a pipe-separated spec into 1-based wizard elements and returns their count, or 0 for
    ''' empty text (DataObj is then left untouched). Each entry reads "Caption:Name". A leading "~"
    ''' indents the element and makes it an edit field of up to 200 characters, "~@" makes an
    ''' indented checkbox, and anything else is a plain checkbox. For example, "~&amp;Name d.
    ''' Person:NameEFam" yields an edit field named NameEFam with the caption "&amp;Name d. Person".
    ''' </summary>
    Private Function CreateAssiData(Text As String, ByRef DataObj() As AssDataExt, Start As Integer) As Integer
        Dim arr() As String
        Dim Pos As Integer
        Dim ArrSize As Integer

        If Len(Text) > 0 Then
            arr = Split(Text, "|")
            If IsBound(arr) Then
                ArrSize = UBound(arr) + 1
                ' ReDim to the count leaves index 0 unused, so entry k of the spec lands in
                ' DataObj(k).
                ReDim DataObj(ArrSize)
                CreateAssiData = ArrSize

                For Pos = 0 To UBound(arr)
                    DataObj(Pos + 1) = New AssDataExt
                    With DataObj(Pos + 1)
                        Dim Doppelpunkt As Integer = InStr(1, arr(Pos), ":")
                        ' Entries without a colon get no Name and no preset value, and CreateVars
                        ' later ignores them.
                        If Doppelpunkt > 0 Then
                            .Name = Mid(arr(Pos), Doppelpunkt + 1)
                            arr(Pos) = Left(arr(Pos), Doppelpunkt - 1)

                            ' The preset is mResult at the element's final position on the page
                            ' (Pos + Start). While mReadPropsFromMemo is set, it is replaced by
                            ' the memo value stored under the same Name.
                            .Result = mResult(Pos + Start).Wert
                            If mReadPropsFromMemo Then
                                If Not mDaten Is Nothing Then
                                    If mDaten.ContainsKey(.Name) AndAlso Not mDaten(.Name) Is Nothing Then
                                        .Result = mDaten(.Name).ToString
                                    End If
                                End If
                            End If
                        End If

                        If Left(arr(Pos), 1) = "~" Then
                            .UseLeft = 240
                            If Mid(arr(Pos), 2, 1) = "@" Then
                                .TypeOfControl = assControlType.eChkBox
                            Else
                                .TypeOfControl = assControlType.eEditField
                                .MaxLength = 200
                                .UseWidth = -1
                            End If
                        Else
                            .TypeOfControl = assControlType.eChkBox
                        End If

                        ' This strips every "@" and "~" from the caption, not only the prefix.
                        .Caption = Replace(Replace(arr(Pos), "@", Nothing), "~", Nothing)
                    End With
                Next
            End If
        End If
    End Function

    ''' <summary>
    ''' Copies the answers of all named elements into mResult at the same index, but only positive
    ''' ones: ticked checkboxes or non-empty text. Unticked and empty elements leave their slot
    ''' unchanged, which is why callers recreate mResult first. Nothing is copied when the page has
    ''' more elements than mResult can hold.
    ''' </summary>
    Private Sub CreateVars()
        Dim i As Integer
        Dim Wert As Boolean

        With Assi
            If UBound(mResult) >= .Elemente Then
                For i = 1 To .Elemente
                    If Len(.Data(i).Name) > 0 Then
                        If .Data(i).TypeOfControl = assControlType.eChkBox Then
                            Wert = .ResultBoolean(i)
                        Else
                            Wert = Len(.Result(i)) > 0
                        End If

                        If Wert Then
                            mResult(i).Variable = .Data(i).Name
                            mResult(i).Wert = .Result(i)
                        End If
                    End If
                Next
            End If
        End With
    End Sub

    ''' <summary>
    ''' True converts to -1 in VB, so Abs gives 1. True becomes "1" and False becomes "0", which
    ''' ReadData reads back with IntVal.
    ''' </summary>
    Private Function CBoolToString(Wert As Boolean) As String
        Return CType(Math.Abs(CInt(CType(Wert, Integer))), String)
    End Function

    ''' <summary>
    ''' Parses one memo line "Key=Value" at the first "=", so a value may itself contain "=". A "|"
    ''' in the value becomes a line break again, which undoes SaveData's encoding. An existing key
    ''' is replaced, and lines without "=" are ignored.
    ''' </summary>
    Private Sub AnalyseString(A As String)
        If mDaten Is Nothing Then
            Return
        End If

        Dim Pos As Integer = InStr(1, A, "=")
        If Pos > 0 Then
            Dim K As String = Left(A, Pos - 1)
            On Error Resume Next
            mDaten.Remove(K)
            mDaten.Add(K, Replace(Mid(A, Pos + 1), "|", vbCrLf))
        End If
    End Sub

    ''' <summary>
    ''' Loads the 840 memo of mRec into mDaten and restores the stored choices. The field is read
    ''' only when its type has all bits of 22 set; otherwise mDaten stays empty and the defaults
    ''' remain.
    ''' </summary>
    Private Sub ReadData()
        If mRec Is Nothing Then
            Return
        End If

        Dim arr() As String
        Dim buffer As String

        Dim i As Integer

        With mRec
            If Not .Control Is Nothing Then
                If Not .Control.Feld(fAdr840erMemo) Is Nothing Then
                    If (.Control.Feld(fAdr840erMemo).Typ And 22) = 22 Then
                        buffer = .Fields(fAdr840erMemo)
                        ' Memos that use bare CR line ends are converted to CRLF so the split
                        ' below finds the lines.
                        If InStr(1, buffer, vbLf) = 0 Then
                            buffer = Replace(buffer, vbCr, vbCrLf)
                        End If

                        If mWorkWithEditedText Then
                            mOriginal = buffer
                        Else
                            mOriginal = Nothing
                        End If

                        ' Memo values may override the defaults only if there actually is a memo.
                        If mReadPropsFromMemo Then
                            mReadPropsFromMemo = Len(buffer) > 0
                        End If

                        mOldData = buffer
                        ' A memo without any CRLF is not parsed at all. SaveData always writes
                        ' several lines, so its own output is always parsed.
                        If InStr(1, buffer, vbCrLf) > 0 Then
                            arr = Split(buffer, vbCrLf)
                            If IsBound(arr) Then
                                For i = LBound(arr) To UBound(arr)
                                    AnalyseString(arr(i))
                                Next
                            End If
                        End If

                    End If
                End If
            End If
        End With

        ' The Uhrzeit key is written first by SaveData and marks a memo written by it; the keys
        ' read below are always written together with it. Types and debtor number are taken only
        ' while mReadPropsFromMemo holds. mLastChoice is set to match, so saving page 1 with
        ' unchanged types keeps mResult.
        If Not mDaten Is Nothing AndAlso mDaten.ContainsKey("Uhrzeit") Then
            With mDaten
                mUhrzeit = .Item("Uhrzeit").ToString

                If mReadPropsFromMemo Then
                    mZustellungsTyp = CType(CInt(.Item("Zustellungstyp")), eZustellungsTyp)
                    mGepfaendeteAnsprueche = CType(CInt(.Item("Ansprueche")), ePfaendungsTyp)
                    mLastChoice = CStr(CInt(mZustellungsTyp)) & CStr(CInt(mGepfaendeteAnsprueche))
                    mSchuldnerNr = IntVal(.Item("SchuldnerNr"))
                End If

                mVerzichtetUnterschrift = IntVal(.Item("Unterschrift")) <> 0
                mOhnePassus = IntVal(.Item("OhnePassus")) <> 0
                mDurchsicht = IntVal(.Item("Durchsicht")) <> 0
                mMitPersZUVermerk = IntVal(.Item("PersZUVermerk")) <> 0
            End With
        End If
    End Sub

    ''' <summary>
    ''' Serializes the settings and every non-empty mResult slot into "Key=Value" lines for the
    ''' memo. Values that span lines are encoded by dropping LF and turning CR into "|"; for example
    ''' "a" &amp; vbCrLf &amp; "b" becomes "a|b", which AnalyseString reverses. In edited-text mode
    ''' nothing is written, and the result tells whether the data differs from the memo read.
    ''' Otherwise the field is written only on a change, and the result is False.
    ''' </summary>
    Private Function SaveData() As Boolean
        If mRec Is Nothing Then
            Return Nothing
        End If

        With mRec
            If (.Control.Feld(fAdr840erMemo).Typ And 22) = 22 Then
                Dim buffer As String = "Uhrzeit=" & mUhrzeit & vbCrLf & "Zustellungstyp=" & CStr(CInt(mZustellungsTyp)) & vbCrLf & "Ansprueche=" & CStr(CInt(mGepfaendeteAnsprueche)) & vbCrLf
                buffer &= "Unterschrift=" & CBoolToString(mVerzichtetUnterschrift) & vbCrLf &
                        "OhnePassus=" & CBoolToString(mOhnePassus) & vbCrLf &
                        "Durchsicht=" & CBoolToString(mDurchsicht) & vbCrLf &
                        "SchuldnerNr=" & mSchuldnerNr & vbCrLf &
                        "PersZUVermerk=" & CBoolToString(mMitPersZUVermerk)

                Dim i As Integer
                ' Slot 0 is skipped. Every slot with a value adds one line keyed by the element's
                ' Name.
                For i = 1 To UBound(mResult)
                    If Len(mResult(i).Wert) > 0 Then
                        buffer &= vbCrLf & mResult(i).Variable & "=" & Replace(Replace(mResult(i).Wert, vbLf, Nothing), vbCr, "|")
                    End If
                Next

                If mWorkWithEditedText Then
                    SaveData = buffer <> mOldData
                Else
                    If buffer <> mOldData Then
                        .Fields(fAdr840erMemo) = buffer
                    End If
                End If

            Else
                'Memo 840 hat nicht Typ 22!
                WSMsgBox("Die Drittschuldner-Daten können nicht gespeichert werden, " &
                         "da das erforderliche Datenbankfeld nicht integriert ist." & vbCr & vbCr & "Bitte melden Sie sich bei unserer Hotline." & "@" & WSStart.EMAIL_ADRESSE,
                         "Drittschuldner-Daten", WSMsgBoxButtons.OKOnly, TDStandardIcon.Error, Nothing)
            End If
        End With
    End Function

    ''' <summary>
    ''' Returns a sheet mask rather than a query. Character 1 stands for the original, 2 for the
    ''' first copy and 3 for the second copy, and a "1" means the sheet is printed. So eUrschrift
    ''' gives "100" (original only) and eAbschrift1 gives "110". Any other value gives an empty
    ''' string, and PrintZU's loop then prints no sheet.
    ''' </summary>
    Private Function ErstelleSQL() As String
        ErstelleSQL = String.Empty

        Select Case mAbschrift
            Case eAbschriften.eAlles
                ErstelleSQL = "111"
            Case eAbschriften.eUrschrift
                ErstelleSQL = "100"
            Case eAbschriften.eAbschrift1
                ErstelleSQL = "110"
        End Select
    End Function

    ''' <summary>
    ''' Fills the template variables in CVars. Then, for each sheet enabled in the mask, it loads
    ''' that page's overlay text blocks, prints them via PrintOverlay, and adds the three text
    ''' columns: mText1, the statutory declarations and mText2, each followed by a line. Finally it
    ''' adds a history entry to the file and saves the file if it changed.
    ''' </summary>
    Private Sub PrintZU()
        Dim Rst As WSDatareader = Nothing
        Dim TextID As String

        Dim i As Integer
        Dim SQL As String

        Dim X As Double
        Dim Y As Double

        Dim KostenTyp As eKostenTyp
        Dim DruckerName As String = String.Empty

        SQL = ErstelleSQL()

        CVars = New Collection
        CVars.Add(PrtID, "PRTID")

        If Not mDritt Is Nothing Then
            With CVars
                ' The payment note is set up only for files in register DR2. For normal cost files
                ' NORMALKR is "1". Otherwise NORMALKR is "0", and for fee-exempt and KF files
                ' SUMMEKR is added as the sum of the five stamp amounts with two decimals.
                If mMitZahlungsHinweis Then
                    'Bedingungen erfüllt?
                    If mAkte.Register = eSperren.DR2 Then
                        .Add("1", "MITZAHLUNGSHINWEIS")

                        KostenTyp = mAkte.KostenTyp
                        If KostenTyp = eKostenTyp.afNormal Then
                            .Add("1", "NORMALKR")
                        Else
                            .Add("0", "NORMALKR")

                            Select Case KostenTyp
                                Case eKostenTyp.afGebFreiheit, eKostenTyp.afKF
                                    .Add(WSStr(mAkte.PKHStempelPostentgelt + mAkte.PKHStempelGebuehr + mAkte.PKHStempelSchreibAuslagen + mAkte.PKHStempelSonstigeAuslagen + mAkte.PKHStempelWegegeld, 2), "SUMMEKR")
                                Case eKostenTyp.afKF
                                    .Add(WSStr(mAkte.PKHStempelGebuehr, 2), "SUMMEKR")
                            End Select
                        End If
                    End If
                Else
                    .Add("0", "MITZAHLUNGSHINWEIS")
                End If

                If mMitPersZUVermerk Then
                    .Add("1", "PERSZUVERMERK")
                Else
                    .Add("0", "PERSZUVERMERK")
                End If

                If mVerzichtetUnterschrift Then
                    .Add("1", "VERZICHTET")
                Else
                    .Add("0", "VERZICHTET")
                End If

                ' mDurchsicht means the passage is NOT printed, so the variable is inverted: True
                ' gives "0".
                If mDurchsicht Then
                    .Add("0", "DURCHSICHT")
                Else
                    .Add("1", "DURCHSICHT")
                End If

                If mOhnePassus Then
                    .Add("1", "OHNEPASSUS")
                Else
                    .Add("0", "OHNEPASSUS")
                End If

                ' Debtor numbers out of range are corrected before the debtor is read. Below 1
                ' becomes 1. Above the count becomes the last debtor after a warning, so number 4
                ' in a file with 3 debtors prints debtor 3.
                If mSchuldnerNr < 1 Then
                    mSchuldnerNr = 1
                ElseIf mSchuldnerNr > mAkte.AnzahlSchuldner Then
                    WSMsgBox("Die hier verwendetet Schuldner-Nummer " & CStr(mSchuldnerNr) & " ist in der Akte " & mAkte.SchoenDRNr & " nicht vorhanden." & vbCr & vbCr & "Es wird der letzte gespeicherte Schuldner mit Nummer " & CStr(mAkte.AnzahlSchuldner) & " verwendet.", "840er drucken", WSMsgBoxButtons.OKOnly, TDStandardIcon.Warning, Nothing)
                    mSchuldnerNr = mAkte.AnzahlSchuldner
                End If

                If mSchuldnerNr > mAkte.AnzahlSchuldner Then
                    WSMsgBox("Der hier gewünschte " & CStr(mSchuldnerNr) & ". Schuldner existiert nicht." & vbCr & "Es wird der letzte gespeicherte Schuldner verwendet.", "Falsche Schuldner-Nummer", WSMsgBoxButtons.OKOnly, TDStandardIcon.Warning, Nothing)
                    mSchuldnerNr = mAkte.AnzahlSchuldner
                End If

                ' MITPOST is added only when the debtor's ZU property isn't 1. When it is 1, the
                ' variable is absent rather than "0".
                If IntVal(CType(mAkte.Schuldner(mSchuldnerNr), Adresse).[Property]("ZU")) <> 1 Then
                    .Add("1", "MITPOST")
                End If

                .Add(mUhrzeit, "UHRZEIT")
                If Len(mDatum) > 0 Then
                    .Add(DateTo8(mDatum), "ZUSTDATUM")
                Else
                    .Add("____________", "ZUSTDATUM")
                End If

            End With

            With mDritt
                CVars.Add(.Name1, "ZUSTNAME1")
                CVars.Add(.Name2, "ZUSTNAME2")
                CVars.Add(.Strasse, "ZUSTSTRASSE")
                CVars.Add(.PLZOrt, "ZUSTORT")
            End With

        End If

        If Not mAkte Is Nothing Then
            DruckerName = mAkte.SchoenDRNr & " Blanko-ZU 840 (Blatt " & i & ", " & mAnzahlDrucke & " Schuldner)"
        End If

        Dim LetzerIndex As Integer
        ' The first Druck uses the original's printer. With separate printers enabled, sheets 2
        ' and 3 each get their own Druck with mDevName(1) or mDevName(2); otherwise all sheets
        ' share this one.
        mDrucker = New Druck(Assi, DruckerName, mAnzahlDrucke, mPreview, mDevName(0), mSchacht(0))

        ' When text block 1 is longer than 1500 characters, the last SetzTextMM argument changes
        ' from 8 to 7, and the same value is used for all three columns.
        If Len(mText1) > 1500 Then
            LetzerIndex = 7
        Else
            LetzerIndex = 8
        End If

        For i = 1 To Len(SQL)
            ' Sheet i is printed only if mask character i is a digit above 0; for example, mask
            ' "110" prints sheets 1 and 2.
            If IntVal(Mid(SQL, i, 1)) > 0 Then
                ' The print job title shows the file number, the sheet number and the copy count.
                DruckerName = mAkte.SchoenDRNr & " Blanko-ZU 840 (Blatt " & i & ", " & mAnzahlDrucke & " Schuldner)"

                If Schalter.Z840VerschiedeneDrucker Then
                    If i > 1 Then
                        mDrucker = New Druck(Assi, DruckerName, mAnzahlDrucke, mPreview, mDevName(i - 1), mSchacht(i - 1))
                    End If
                End If

                ' The position restarts for every sheet. Each column is set at the current X and Y
                ' and followed by a line of length 125 from that point; X then moves on by 5 and
                ' by 3.5 for the next columns.
                X = 62
                Y = 72

                TextID = " AND Seite = " & i

                ' Joins the overlay positions with their text modules for this protocol and only
                ' the current page; both values are numbers concatenated into the query.
                Dim SQL2 As String = "SELECT Overlay.ID, Overlay.Seite, Overlay.Zeile, Overlay.Spalte, Overlay.ProtokollID, Textbausteine.Textbaustein FROM Textbausteine " &
                "INNER JOIN Overlay ON Textbausteine.ID = Overlay.BausteinID " &
                "WHERE (((Overlay.ProtokollID) = " & PrtID & ")" & TextID & ") ORDER BY Overlay.Seite;"
                Rst = OpenWorkshopMDB(SQL2, CObj(Assi))

                If Not Rst Is Nothing Then
                    With mDrucker
                        PrintOverlay(mDrucker, Rst, mAkte, False, 0, Nothing, 0, False, False, SQL)

                        .SetzTextMM(mText1, X, Y, 125, LetzerIndex)
                        .LinieMM(X, Y, X, Y + 125)

                        X = X + 5
                        ' Bank claims add questions 4 and 5 to the declaration. Other claim types
                        ' get questions 1 to 3 and the closing line.
                        If mGepfaendeteAnsprueche = ePfaendungsTyp.epfBank Then
                            .SetzTextMM(ERKLAERUNG1 & ERKLAERUNG2 & ERKLAERUNG3 & ERKLAERUNG4 & ERKLAERUNG5_2012 & ERKLAERUNG6 & ERKLAERUNG7, X, Y, 125, LetzerIndex)
                        Else
                            .SetzTextMM(ERKLAERUNG1 & ERKLAERUNG2 & ERKLAERUNG3 & ERKLAERUNG4 & ERKLAERUNG7, X, Y, 125, LetzerIndex)
                        End If
                        .LinieMM(X, Y, X, Y + 125)

                        X = X + 3.5

                        .SetzTextMM(mText2, X, Y, 125, LetzerIndex)
                        .LinieMM(X, Y, X, Y + 125)

                        .Print(mPreview)

                    End With
                End If
            End If
        Next

        ' The history entry and the save happen once per print run, however many sheets were
        ' printed.
        If Not mAkte Is Nothing Then
            mAkte.History.Add("Z", "Zustellung § 840 erstellt")

            If mAkte.Changed Then
                mAkte.Schreiben(False)
            End If
        End If

        CVars = Nothing

    End Sub

    ''' <summary>
    ''' Treats an entry as ticked if its stored value converts to a non-zero number. Empty slots,
    ''' names and indexes above MAXRESULTS count as unticked. Slot 0 is never filled, so
    ''' IsChecked(0) is always False.
    ''' </summary>
    Private Function IsChecked(DataIndex As Integer) As Boolean
        If DataIndex > UBound(mResult) Then
            Return False
        End If

        Return (IntVal(mResult(DataIndex).Wert) <> 0)
    End Function

    ''' <summary>
    ''' Composes text block 1 from the page-2 delivery entries, read by position. The element order
    ''' differs per delivery type, so each case uses its own indices; for a private person they are
    ''' 1 personal, 2 family member, 3 its name, 4 business helper, 5 its name, 6 letterbox, 7
    ''' deposit and 8 refused. Placeholders %1 to %3 are filled with InsertMsg. The letterbox,
    ''' deposit and refusal sections and the Zusatz text are appended afterwards.
    ''' </summary>
    Private Sub CreateText1()
        Dim Mit As String = String.Empty
        Dim Fam As String = String.Empty
        Dim Ger As String = String.Empty

        Dim EndLine As String
        Dim HatFamilie As Integer
        Dim HatGeschaeftslokal As Integer
        Dim CountOfErsatz As Integer
        Dim L As String

        mText1 = Nothing

        'Person selbst
        If IsChecked(1) Then
            ' Template for personal service: %1 is the recipient role, %2 the person or "selbst",
            ' and %3 collects the place additions.
            Mit = "d. betreffenden %1 %2 übergeben." & vbCr & vbCr
        End If

        Select Case mZustellungsTyp
            Case eZustellungsTyp.zPrivat
                HatFamilie = 6
                If IsChecked(1) Then
                    InsertMsg(Mit, 1, "Empfänger")
                End If

                If Not IsChecked(2) And Not IsChecked(4) Then
                    If IsChecked(1) Then
                        InsertMsg(Mit, 2, "selbst")
                    End If
                Else
                    If IsChecked(1) Then
                        ' "selbst%3" keeps a %3 open so the home and business-premises additions
                        ' can be chained. With entries 1, 2 and 4 ticked, the sentence reads
                        ' "selbst / in der Wohnung / in dem Geschäftslokal". The InsertMsg call
                        ' without a value after this block handles any %3 still open.
                        InsertMsg(Mit, 2, "selbst%3")
                    End If

                    'Ersatzzustellung in der Wohnung
                    If IsChecked(2) Then
                        If IsChecked(1) Then
                            InsertMsg(Mit, 3, " / in der Wohnung%3")
                        End If

                        Fam = "Ersatzzustellung in der Wohnung - an Familienangehörige, i. d. Familie Beschäftigte, Mitbewohner:" & vbCr &
                        "Da ich in der Wohnung den %1 nicht angetroffen habe, habe ich das Schriftstück dort d. erwachsenen " &
                        "ständigen Mitbewohner %2übergeben." & vbCr & vbCr
                        InsertMsg(Fam, 1, "Empfänger")
                        ' The typed name is trimmed and followed by a blank line for handwriting.
                        InsertMsg(Fam, 2, Trim(mResult(3).Wert) & " ___________________________________ ")
                    End If

                    If IsChecked(4) Then
                        If IsChecked(1) Then
                            InsertMsg(Mit, 3, " / in dem Geschäftslokal")
                        End If

                        'Nur Geschäftslokal
                        Ger = "Ersatzzustellung im Geschäftslokal - Beschäftigte b. Behörden, Untern., jur. Pers., Vereinen usw.:" & vbCr &
                        "Da ich in dem Geschäftslokal den %1 nicht angetroffen habe, habe ich das Schriftstück dort d. beim Empfänger beschäftigten %2übergeben." & vbCr & vbCr
                        InsertMsg(Ger, 1, "Empfänger")
                        InsertMsg(Ger, 2, Trim(mResult(5).Wert) & " ___________________________________ ")
                    End If

                End If
                InsertMsg(Mit, 3)
                ' For a private person the home part comes before the business-premises part,
                ' matching the page-2 order.
                mText1 = Mit & Fam & Ger

            Case eZustellungsTyp.zJuristische
                ' Juristic layout: 1 managing director, 2 its name, 3 business helper, 4 its name,
                ' 5 family member, 6 its name, 7 letterbox, then deposit (non-bank claims only)
                ' and refusal.
                HatFamilie = 7

                If IsChecked(1) Then
                    InsertMsg(Mit, 1, "gesetzlichen Vertreter")
                    InsertMsg(Mit, 2, Trim(mResult(2).Wert) & " ___________________________________ %3")
                End If

                If Not IsChecked(3) And Not IsChecked(5) Then
                    If IsChecked(1) Then
                        InsertMsg(Mit, 3, "selbst")
                    End If
                Else
                    If IsChecked(1) Then
                        InsertMsg(Mit, 3, "selbst%3")
                    End If

                    'Ersatzzustellung im Geschäftslokal
                    If IsChecked(3) Then
                        If IsChecked(1) Then
                            InsertMsg(Mit, 3, " / in dem Geschäftslokal%3")
                        End If

                        Ger = "Ersatzzustellung im Geschäftslokal - Beschäftigte b. Behörden, Untern., jur. Pers., Vereinen usw.:" & vbCr &
                                "Da ich in dem Geschäftslokal den %1 nicht angetroffen habe, habe ich das Schriftstück dort d. beim Empfänger beschäftigten %2übergeben." & vbCr & vbCr
                        InsertMsg(Ger, 1, "gesetzlichen Vertreter")
                        InsertMsg(Ger, 2, Trim(mResult(4).Wert) & " ___________________________________ ")
                    End If

                    If IsChecked(5) Then
                        If IsChecked(1) Then
                            InsertMsg(Mit, 3, " / in der Wohnung")
                        End If

                        Fam = "Ersatzzustellung in der Wohnung - an Familienangehörige, i. d. Familie Beschäftigte, Mitbewohner:" & vbCr &
                        "Da ich in der Wohnung den %1 nicht angetroffen habe, habe ich das Schriftstück dort d. erwachsenen " &
                        "ständigen Mitbewohner %2übergeben." & vbCr & vbCr
                        InsertMsg(Fam, 1, "gesetzlichen Vertreter")
                        InsertMsg(Fam, 2, Trim(mResult(6).Wert) & " ___________________________________ ")
                    End If

                End If

                InsertMsg(Mit, 3)
                ' The business premises come before the home here, matching the page-2 order for
                ' juristic persons.
                mText1 = Mit & Ger & Fam

            Case eZustellungsTyp.zEinrichtung, eZustellungsTyp.zBehoerde
                ' Institution and authority layout: 1 head, 2 its name, 3 employee, 4 its name, 5
                ' letterbox, 6 deposit, 7 refusal.
                HatFamilie = 5

                If IsChecked(1) Then
                    InsertMsg(Mit, 1, If(mZustellungsTyp = eZustellungsTyp.zEinrichtung, "Leiter der Gemeinschaftseinrichtung", "Leiter der Behörde"))
                    InsertMsg(Mit, 2, mResult(2).Wert & " ___________________________________ ")
                End If

                'Nur Geschäftslokal
                If IsChecked(3) Then
                    Ger = If(mZustellungsTyp = eZustellungsTyp.zEinrichtung, "Ersatzzustellung i. d. Gemeinsch.-Einrichtung:" & vbCr & "Da ich den Leiter in der Gemeinschaftseinrichtung nicht angetroffen habe, habe ich das Schriftstück d. dort beschäftigen %1übergeben.",
                "Ersatzzustellung i. d. Behörde:" & vbCr & "Da ich den Leiter in der Behörde nicht angetroffen habe, habe ich das Schriftstück d. dort beschäftigen %1übergeben.") & vbCr & vbCr
                    InsertMsg(Ger, 1, Trim(mResult(4).Wert) & " ___________________________________ ")
                End If

                InsertMsg(Mit, 2)
                mText1 = Mit & Ger
        End Select

        ' HatFamilie holds the letterbox entry's index, and deposit and refusal follow it. A
        ' juristic person with a bank claim has no deposit entry on page 2, so CountOfErsatz is 0
        ' and refusal moves up by one. That case gives letterbox 7 and refusal 8; a juristic
        ' person with another claim gives 7, 8 and 9.
        If mZustellungsTyp = eZustellungsTyp.zJuristische And mGepfaendeteAnsprueche = ePfaendungsTyp.epfBank Then
            'Keine Niederlegung möglich!
            CountOfErsatz = 0 'Dann gibt es diese Stelle im Formular auch nicht mehr
            HatGeschaeftslokal = HatFamilie + 1
        Else
            CountOfErsatz = HatFamilie + 1
            HatGeschaeftslokal = HatFamilie + 2
        End If

        If IsChecked(HatFamilie) Then

            EndLine = "Ersatzzustellung durch Einlegen:" & vbCr &
                    "Da ich den Adressaten selbst nicht in %1 angetroffen habe und die Zustellung nicht " &
                    "an %2 ausführbar war, habe ich das Schriftstück in einen %3 gehörenden Briefkasten / " &
                    "in eine sichere, vom Adressaten zum Postempfang eingerichtete Vorrichtung, eingelegt." & vbCr
            EndLine &= "[   ] Das Datum der Zustellung habe ich auf dem Umschlag des zuzust. Schriftstücks vermerkt."

            ' The wording depends on entries 3 and 5. Both or neither give the combined
            ' home/business text, only 5 gives the authority or home text, and only 3 gives the
            ' business-premises text.
            If IsChecked(3) And IsChecked(5) Or
            Not IsChecked(3) And Not IsChecked(5) Then
                InsertMsg(EndLine, 1, "der Wohnung / dem Geschäftslokal / der Behörde")
                InsertMsg(EndLine, 2, "einen Familienangehörigen / eine in der Familie beschäftigten Person oder einen erwachsenen ständigen Mitbewohner / eine im Geschäftslokal beschäftigten Person")
                InsertMsg(EndLine, 3, "zur Wohnung / zum Geschäftslokal / zur Behörde")
            ElseIf IsChecked(5) And Not IsChecked(3) Then
                EndLine = "Ersatzzustellung durch Einlegen:" & vbCr &
                        "Da ich den Leiter in der Behörde nicht angetroffen habe und die Zustellung nicht an %2 ausführbar " &
                        "war, habe ich das Schriftstück in einen %3 gehörenden Briefkasten / in eine sichere, vom Adressaten zum " &
                        "Postempfang eingerichtete Vorrichtung, eingelegt." & vbCr
                EndLine &= "[   ] Das Datum der Zustellung habe ich auf dem Umschlag des zuzust. Schriftstücks vermerkt."

                If mZustellungsTyp = eZustellungsTyp.zBehoerde Then
                    InsertMsg(EndLine, 2, "eine in der Behörde beschäftigten Person")
                    InsertMsg(EndLine, 3, "zur Behörde")
                Else
                    InsertMsg(EndLine, 1, "der Wohnung")
                    InsertMsg(EndLine, 2, "einen Familienangehörigen / eine in der Familie beschäftigten Person oder einen erwachsenen ständigen Mitbewohner")
                    InsertMsg(EndLine, 3, "zur Wohnung")
                End If

            ElseIf IsChecked(3) And Not IsChecked(5) Then
                InsertMsg(EndLine, 1, "dem Geschäftslokal")
                InsertMsg(EndLine, 2, "eine im Geschäftslokal beschäftigten Person")
                InsertMsg(EndLine, 3, "zum Geschäftslokal")
            End If

            mText1 &= EndLine & vbCr & vbCr
        End If

        If CountOfErsatz > 0 Then
            If IsChecked(CountOfErsatz) Then

                EndLine = "Ersatzzustellung durch Niederlegung:" & vbCr &
                        "Da kein Briefkasten / keine ähnliche, vom Empfänger für den Postempfang eingerichtete " &
                        "Vorrichtung, vorhanden ist / diese nicht für eine sichere Aufbewahrung geeignet ist, habe " &
                        "ich die Sendung auf der Geschäftsstelle des Amtsgericht %1 niedergelegt." & vbCr
                EndLine &= "[   ] Bei %2 niedergelegt." & vbCr & vbCr
                EndLine &= "Über die Niederlegung habe ich eine an den Empfänger gerichtete schriftliche Mitteilung - in " &
                        "der bei Briefen üblichen Weise - abgegeben - an der Tür %3 befestigt." & vbCr
                EndLine &= "[   ] Das Datum der Zustellung habe ich auf dem Umschlag des zuzust. Schriftstücks vermerkt."

                ' The one-line address that Anwender.AG returns for this file fills %1 of the
                ' deposit text.
                L = Anwender.AG(mAkte).Adr1Zeile()
                InsertMsg(EndLine, 1, L)
                InsertMsg(EndLine, 2, " ___________________________________ ")

                ' Entries 2 and 4 choose the place. Both or neither give a generic place depending
                ' on the delivery type, only 2 gives the home, and only 4 gives the business
                ' premises or institution.
                If IsChecked(2) And IsChecked(4) Or
                  Not IsChecked(2) And Not IsChecked(4) Then

                    If mZustellungsTyp = eZustellungsTyp.zEinrichtung Then
                        InsertMsg(EndLine, 3, "der Gemeinschaftseinrichtung")
                    ElseIf mZustellungsTyp = eZustellungsTyp.zBehoerde Then
                        InsertMsg(EndLine, 3, "der Behörde")
                    Else
                        InsertMsg(EndLine, 3, "der Wohnung / des Geschäftslokals")
                    End If

                ElseIf IsChecked(2) And Not IsChecked(4) Then
                    InsertMsg(EndLine, 3, "der Wohnung")

                ElseIf IsChecked(4) And Not IsChecked(2) Then
                    InsertMsg(EndLine, 3, "des Geschäftslokals / der Gemeinschaftseinrichtung")
                End If

                mText1 &= EndLine & vbCr & vbCr

            End If
        End If

        If IsChecked(HatGeschaeftslokal) Then
            EndLine = "Verweigerte Annahme:" & vbCr & "Da die Annahme der Sendung durch %1 unberechtigt verweigert wurde, habe ich das Schriftstück"
            EndLine &= vbCr & "[   ] In %2 / dem zu %2 gehörenden Briefkasten oder in einer ähnlichen Vorrichtung zurückgelassen."
            EndLine &= vbCr & "[   ] Da %3 n. vorh. war, nach Belehrung an den Absender zurückgesandt."
            EndLine &= vbCr & "[   ] Das Datum der Zustellung habe ich auf dem Umschlag des zuzust. Schriftstücks vermerkt."

            InsertMsg(EndLine, 1, " ___________________________________ ")

            If IsChecked(2) And IsChecked(4) Or
                Not IsChecked(2) And Not IsChecked(4) Then
                InsertMsg(EndLine, 2, "der Wohnung / dem Geschäftslokal")
                ' %2 appears twice in this template, and the call is repeated once per occurrence.
                InsertMsg(EndLine, 2, "der Wohnung / dem Geschäftslokal")
                InsertMsg(EndLine, 3, "eine Wohnung / ein Geschäftslokal")

            ElseIf IsChecked(2) And Not IsChecked(4) Then
                InsertMsg(EndLine, 2, "der Wohnung")
                InsertMsg(EndLine, 2, "der Wohnung")
                InsertMsg(EndLine, 3, "eine Wohnung")

            ElseIf IsChecked(4) And Not IsChecked(2) Then
                InsertMsg(EndLine, 2, "dem Geschäftslokal")
                InsertMsg(EndLine, 2, "dem Geschäftslokal")
                InsertMsg(EndLine, 3, "ein Geschäftslokal")
            End If

            mText1 &= EndLine & vbCr & vbCr
        End If

        ' mTrennPosition - 1 is the Zusatz free-text element, which is appended as the last part
        ' of block 1.
        EndLine = mResult(mTrennPosition - 1).Wert
        If Len(EndLine) > 0 Then
            mText1 &= EndLine & vbCr
        End If
    End Sub

    ''' <summary>
    ''' Composes block 2, the answers to the § 840 questions, from the entries after the separator
    ''' line. pgForder is the first answer entry, and the others follow the claim-type spec in fixed
    ''' order. For a private person with an employer claim: separator 10, pgForder 11 ("anerkannt"),
    ''' 12 its amount passus, F1 13, F14 14, F5 15, F6 16, F11 17, and 18 for the blank-line entry.
    ''' The parts are joined in question order at the end.
    ''' </summary>
    Private Sub CreateText2()
        Dim pgForder As Integer
        Dim F1 As Integer   'Wird nicht anerkannt
        Dim F14 As Integer  'Abtretungen
        Dim F5 As Integer   'Vorpfändungen
        Dim F6 As Integer   'Passus Höhe der Vorpfändungen
        Dim F11 As Integer  'Schriftliche Beantwortung
        Dim F2 As Integer   'Unpfändbarkeit
        Dim F3 As Integer   'Pfändungsschutzkonto

        Dim mForderung As String = String.Empty
        Dim mZU As String
        Dim Forder As String = String.Empty
        Dim mZuAnerkannt As String = String.Empty
        Dim mAnerkennungIm As String = String.Empty
        Dim Schriftlich As String = String.Empty
        Dim mZuFrage4Forder As String = String.Empty
        Dim mZuFrage5Forder As String = String.Empty
        Dim mZUErklaerung As String = String.Empty
        Dim mZU_Forder As String = String.Empty

        pgForder = mTrennPosition + 1
        F1 = pgForder + 2
        F14 = pgForder + 3

        ' Only the bank spec has questions 4 and 5 (F2, F3) before the written-answer entry, so
        ' F11 moves from +6 to +8. The institution spec for other claims has an extra "Erklärung §
        ' 840 ZPO" entry at +6, which puts F11 at +7.
        Select Case mZustellungsTyp
            Case eZustellungsTyp.zPrivat
                If mGepfaendeteAnsprueche = ePfaendungsTyp.epfBank Then
                    F2 = pgForder + 6
                    F3 = pgForder + 7
                    F11 = pgForder + 8
                Else
                    F11 = pgForder + 6
                End If

            Case eZustellungsTyp.zJuristische
                If mGepfaendeteAnsprueche = ePfaendungsTyp.epfBank Then
                    F2 = pgForder + 6
                    F3 = pgForder + 7
                    F11 = pgForder + 8
                Else
                    F11 = pgForder + 6
                End If
            Case eZustellungsTyp.zEinrichtung, eZustellungsTyp.zBehoerde
                If mGepfaendeteAnsprueche = ePfaendungsTyp.epfArbeitgeber Then
                    F11 = pgForder + 6
                Else
                    If mGepfaendeteAnsprueche = ePfaendungsTyp.epfBank Then
                        F11 = pgForder + 8
                    Else
                        F11 = pgForder + 7
                    End If

                    ' For institutions and authorities with a non-employer claim, the entry just
                    ' before F11 adds the conditional recognition sentence at the end of block 2.
                    If IsChecked(F11 - 1) Then
                        mZU_Forder = "Wird anerkannt, sofern hier ein Erstattungsanspruch festgestellt wird."
                    End If
                End If
        End Select

        F5 = F14 + 1
        F6 = F5 + 1

        If F1 > 0 Then
            If IsChecked(F1) Then
                If mGepfaendeteAnsprueche = ePfaendungsTyp.epfArbeitgeber Then
                    Forder = "Zu 1." & vbCr & "Wird nicht anerkannt. D. Schuldn. ist am" &
                            "%1ausgeschieden." & vbCr &
                            "D. Schuldn. ist hier nicht beschäftigt. D. Schuldn. hat keine Lohnforderungen / mehr / zu " &
                            "stellen." & vbCr
                    InsertMsg(Forder, 1, " ____.____.________")
                Else
                    Forder = "Zu 1." & vbCr & "Wird nicht anerkannt. Die Forderung existiert nicht / die Forderung wurde bereits " &
                            "bezahlt / die Geschäftsbeziehung zum Zustellungsgegner wurde aufgelöst." & vbCr & vbCr
                End If
            End If
        End If

        If IsChecked(F14) Then
            mZuAnerkannt = "Zu 2." & vbCr & "Es liegen / keine / Ansprüche anderer Personen%1 vor." & vbCr
            InsertMsg(mZuAnerkannt, 1, " in Höhe von ca. __________ EUR")
        End If
        ' The amount passus for prior seizures fills %1 of the "Zu 3." text. When it is unticked,
        ' Nothing is inserted.
        If IsChecked(F6) Then
            mZU = " in Höhe von ca. __________ EUR"
        Else
            mZU = Nothing
        End If

        If IsChecked(F5) Then
            mAnerkennungIm = "Zu 3." & vbCr & "Es liegen / keine / Vorpfändungen%1 vor." & vbCr
            InsertMsg(mAnerkennungIm, 1, mZU)
        End If

        ' "Zu 1. anerkannt" takes one of three additions: the employer's salary and dependants
        ' passus, a recognised-amount sentence for other claims, or nothing when the passus entry
        ' is unticked.
        If IsChecked(pgForder) Then
            mForderung = "Zu 1." & vbCr & "Wird anerkannt und / zu gegebener Zeit / überwiesen.%1"
            If IsChecked(pgForder + 1) Then
                If mGepfaendeteAnsprueche = ePfaendungsTyp.epfArbeitgeber Then
                    mZU = vbCr & "Schuldner verdient monatlich netto ca.%1EUR." & vbCr & "D. Schuldn. hat%2unterhaltspflichtige Personen."
                    InsertMsg(mZU, 1, " __________ ")
                    InsertMsg(mZU, 2, " __________ ")
                    InsertMsg(mForderung, 1, mZU)
                Else
                    InsertMsg(mForderung, 1, vbCr & "Sie wird in Höhe von / monatlich / __________ EUR anerkannt.")
                End If
            Else
                InsertMsg(mForderung, 1)
            End If
            mForderung &= vbCr
        End If

        ' F2 and F3 are read only for bank claims, because only the bank spec contains these
        ' entries.
        If mGepfaendeteAnsprueche = ePfaendungsTyp.epfBank Then
            If IsChecked(F2) Then
                mZuFrage4Forder = "Zu 4%1." & vbCr & "Trifft / nicht / zu." & vbCr
                InsertMsg(mZuFrage4Forder, 1)
            End If

            If IsChecked(F3) Then
                mZuFrage5Forder = "Zu 5." & vbCr & "Trifft / nicht / zu." & vbCr
            End If
        End If

        ' The written-answer sentence covers questions 1 to 5 for bank claims and 1 to 3
        ' otherwise.
        If IsChecked(F11) Then
            Schriftlich = "Zu 1. - %1." & vbCr & "Die Beantwortung der Fragen gemäß § 840 ZPO wird schriftlich binnen zwei Wochen erfolgen." & vbCr
            If mGepfaendeteAnsprueche = ePfaendungsTyp.epfBank Then
                InsertMsg(Schriftlich, 1, "5")
            Else
                InsertMsg(Schriftlich, 1, "3")
            End If
        End If

        ' The entry after F11 adds an empty "Zu" heading with blank lines for manual additions.
        If IsChecked(F11 + 1) Then
            mZUErklaerung = "Zu" & vbCr & vbCr & vbCr
        End If

        mText2 = mForderung & Forder & mZuAnerkannt & mAnerkennungIm & mZuFrage4Forder & mZuFrage5Forder & Schriftlich & mZUErklaerung & mZU_Forder
    End Sub

    ''' <summary>
    ''' Passes a wizard abort on to the caller; nothing is saved and nothing is printed.
    ''' </summary>
    Private Sub Assi_AssAbbruch(Page As Integer, ByRef Cancel As Boolean) Handles Assi.AssAbbruch
        RaiseEvent Cancel()
    End Sub

    ''' <summary>
    ''' The caption shows the file number and the third debtor's names. The three steps match the
    ''' pages built in Assi_AssLoadPage.
    ''' </summary>
    Private Sub Assi_AssInitialize() Handles Assi.AssInitialize
        With Assi
            .FormCaption = "840er Zustellung [" & mAkte.SchoenDRNr & " für " & mDritt.Name1 & " " & mDritt.Name2 & "]"
            .ZeigTitel = False
            .AnzahlSchritte = 3
            .Schritt(1) = "Einstellungen"
            .Schritt(2) = "zus. Angaben"
            .Schritt(3) = "Texte"
        End With
    End Sub

    ''' <summary>
    ''' Page 1 needs a printer unless mNoPrinter is set. Page 2 is checked only when moving forward.
    ''' R is the letterbox entry for the delivery type and R + 1 the entry after it; if neither is
    ''' ticked, any ticked checkbox among the first EndCount entries satisfies the rule. For
    ''' example, a private person with only the family-member entry (2) ticked passes through the
    ''' loop.
    ''' </summary>
    Private Sub Assi_AssValidate(Page As Integer, ByRef Cancel As Boolean, ByRef Msg As String, ByRef ErrObjNr As Integer) Handles Assi.AssValidate
        Dim R As Integer
        Dim Gefunden As Boolean
        Dim EndCount As Integer

        With Assi
            Select Case Page
                Case 1
                    If Not mNoPrinter Then
                        If Len(.Data(assCtrls.ctlPrinter).Druckername) = 0 Then
                            Msg = "Sie müssen einen Drucker auswählen"
                            ErrObjNr = assCtrls.ctlPrinter
                        End If
                    End If

                Case assCtrls.pgAngaben
                    If Page < .NextPageNr Then
                        Select Case mZustellungsTyp
                            Case eZustellungsTyp.zJuristische
                                EndCount = 5
                                R = 7

                            Case eZustellungsTyp.zPrivat
                                EndCount = 4
                                R = 6

                            Case eZustellungsTyp.zEinrichtung, eZustellungsTyp.zBehoerde
                                EndCount = 4
                                R = 5

                        End Select

                        Gefunden = (IntVal(.Data(R).Result) <> 0) Or (IntVal(.Data(R + 1).Result) <> 0)
                        If Not Gefunden Then
                            For R = 1 To EndCount
                                If .Data(R).TypeOfControl = assControlType.eChkBox Then
                                    Gefunden = IntVal(.Data(R).Result) <> 0
                                    If Gefunden Then
                                        Exit For
                                    End If
                                End If
                            Next
                        End If

                        If Not Gefunden Then
                            Msg = "Sie müssen wenigstens angeben, wie zugestellt werden soll."
                            ErrObjNr = 1
                        End If
                    End If
            End Select
        End With

        ' Moving on is blocked whenever an element was flagged above.
        Cancel = ErrObjNr > 0
    End Sub

    ''' <summary>
    ''' Marks the texts as edited only on the last page, and only after AssGotFocus has cleared
    ''' Busy, so filling the fields on load doesn't count. mDirty changes only in edit mode.
    ''' </summary>
    Private Sub Assi_AssChange(Page As Integer, Index As Integer) Handles Assi.AssChange
        With Assi
            If Page = .AnzahlSchritte And Not .Busy Then
                If mEditMode And Not mDirty Then
                    mDirty = True
                End If
            End If
        End With
    End Sub

    Private Sub Assi_AssGotFocus(Page As Integer, Index As Integer) Handles Assi.AssGotFocus
        With Assi
            If Page = .AnzahlSchritte Then
                .Busy = False
            End If
        End With
    End Sub

    ''' <summary>
    ''' Builds each page's elements from the current fields. Page 1 holds fixed elements at the
    ''' assCtrls indices. Page 2 is assembled from two specs via CreateAssiData: the delivery
    ''' entries, then Zusatz and a separator line, then the answer entries for the claim type. Page
    ''' 3 shows the two composed texts.
    ''' </summary>
    Private Sub Assi_AssLoadPage(Page As Integer, ByRef Titel As String, ByRef Hilfe As String) Handles Assi.AssLoadPage
        Dim AssDaten() As AssDataExt = Nothing
        Dim i As Integer
        Dim Start As Integer
        Dim EndCount As Integer

        With Assi
            Select Case Page
                Case assCtrls.pgEinstellungen
                    Titel = "Zustellung nach § 840"
                    .Elemente = assCtrls.cEinstellungen
                    .SofortFertig = False

                    'Druckoptionen werden erst zusammengestellt
                    .CreateOptions(assCtrls.ctlAbschrift, "Was soll gedruckt werden?", "A&lles|Nur Urs&chrift|Ursc&hr. + 1. Abschr.", 3, mAbschrift)

                    If Not mNoPrinter Then
                        With .Data(assCtrls.ctlPrinter)
                            .TypeOfControl = assControlType.ePrinter
                            .UseWidth = -1
                            .Hilfe = "Druckerauswah&l: Stellen Sie hier den zu verwendenden Drucker " & If(Schalter.Z840VerschiedeneDrucker, "für die Urschrift ", Nothing) & "ein. Ein Ausdruck erfolgt jedoch erst später, wenn Sie im DR-I auf den Button ""Speichern + Druck"" geklickt haben!"
                            .Result = mDevName(0)
                            .Result2 = CStr(mSchacht(0))
                        End With

                        ' With separate printers enabled, elements 3 and 4 show the printers for
                        ' the first and second copy; otherwise these indices stay unused.
                        If Schalter.Z840VerschiedeneDrucker Then
                            With .Data(3)
                                .TypeOfControl = assControlType.ePrinter
                                .UseWidth = -1
                                .Hilfe = "Drucker und Schacht für die 1. Abschrift"
                                .Result = mDevName(1)
                                .Result2 = CStr(mSchacht(1))
                            End With

                            With .Data(4)
                                .TypeOfControl = assControlType.ePrinter
                                .UseWidth = -1
                                .Hilfe = "Drucker und Schacht für die 2. Abschrift"
                                .Result = mDevName(2)
                                .Result2 = CStr(mSchacht(2))
                            End With
                        End If
                    End If

                    With .Data(assCtrls.ctlUhrzeit)
                        .FirstControl = True
                        .TypeOfControl = assControlType.eEditField
                        .Typ = eEditfieldTypen.typDRUCKBAR
                        .Decimals = 2
                        .MaxLength = 5
                        .Caption = "&Uhrzeit d. Zust."
                        .Result = mUhrzeit
                    End With

                    ' RaiseEvents is set on both type options because a change of either one
                    ' changes the page-2 layout.
                    With .CreateOptions(assCtrls.ctlZustellungErfolgtAn, "Zustellung erfolgt an:", "Pri&vatperson|&Juristische Person|&Einrichtung|&Behörde", 1, mZustellungsTyp)
                        .UseWidth = 50
                        .RaiseEvents = True
                    End With

                    With .CreateOptions(assCtrls.ctlGepfaendeteAnsprueche, "Gepfändete Ansprüche", "Arbei&tgeber|&Sonstige Forderung|B&ank/Geldinstitut (P-Konto)", 1, mGepfaendeteAnsprueche, Nothing)
                        .SameLine = True
                        .UseLeft = 50
                        .UseWidth = 50
                        .RaiseEvents = True
                    End With

                    .CreateCheckbox(assCtrls.ctlVerzichteteAufUnterzeichnung, """D. Angetroffene ver&zichtete auf Unterzeichnung"" drucken", mVerzichtetUnterschrift)
                    .CreateCheckbox(assCtrls.ctlNebstBeglaubterAbschrift, "&Passus ""nebst einer beglaub. Abschrift der ZU"" NICHT drucken", mOhnePassus)
                    .CreateCheckbox(assCtrls.ctlZurDurchsicht, "Passus ""Zur Durchs&icht, vorgelesen und genehmigt"" NICHT drucken", mDurchsicht)
                    .CreateCheckbox(assCtrls.ctlZahlungshinweis, "Zahlungshinweis unter der &Kostenrechnung drucken", mMitZahlungsHinweis)
                    .CreateCheckbox(assCtrls.ctlZU_Vermerk_Drucken, "Pers.-ZU-Vermerk auf Beglaubigung drucken", mMitPersZUVermerk)

                Case assCtrls.pgAngaben
                    Select Case mZustellungsTyp
                        Case eZustellungsTyp.zPrivat
                            EndCount = CreateAssiData("&Persönlich:Persoenl|" &
                                                      "&Ersatzzustellung an Familienangehörigen o. Pers. zur Wohnung:EFam|~&Name d. Person:NameEFam|" &
                                                      "Ersatzzustellung an &Gewerbegehilfen:EGew|~Na&me d. Person:NameEGew|" &
                                                      "Einlegung in den Brief&kasten d. Wohnung / d. Geschäftslokals:Einlegung|" &
                                                      "Durch N&iederlegung:Niederlegung|" &
                                                      "Verweige&rte Annahme:Verweigert", AssDaten, 1)

                        Case eZustellungsTyp.zJuristische
                            If mGepfaendeteAnsprueche = ePfaendungsTyp.epfBank Then
                                EndCount = CreateAssiData("Geschä&ftsführer:GF|~&Name d. Person:NameGF|" &
                                                          "Ersatzzustellung an &Gewerbegehilfen im Gesch.-Lokal:EGew|~&Name d. Person:NameEGew|" &
                                                          "&Ersatzzustellung an Familienangehörigen o. Pers. zur Wohnung:EFam|~&Name d. Person:NameEFam|" &
                                                          "Einlegung in den Brief&kasten d. Wohnung / d. Geschäftslokals:Einlegung|" &
                                                          "Verweige&rte Annahme:Verweigert", AssDaten, 1)
                            Else
                                EndCount = CreateAssiData("Geschä&ftsführer:GF|~&Name d. Person:NameGF|" &
                                                          "Ersatzzustellung an &Gewerbegehilfen im Gesch.-Lokal:EGew|~&Name d. Person:NameEGew|" &
                                                          "&Ersatzzustellung an Familienangehörigen o. Pers. zur Wohnung:EFam|~&Name d. Person:NameEFam|" &
                                                          "Einlegung in den Brief&kasten d. Wohnung / d. Geschäftslokals:Einlegung|" &
                                                          "Durch N&iederlegung:Niederlegung|" &
                                                          "Verweige&rte Annahme:Verweigert", AssDaten, 1)
                            End If

                        Case eZustellungsTyp.zEinrichtung
                            EndCount = CreateAssiData("&Leiter der Einrichtung:Leiter|~&Name d. Person:NameLeiter|" &
                                                        "Der dort angestellten &Person:Angestellt|~&Name d. Person:NameAngestellter|" &
                                                        "Einlegung in den Brief&kasten:Einlegung|" &
                                                        "Durch N&iederlegung:Niederlegung|" &
                                                        "Verweige&rte Annahme:Verweigert", AssDaten, 1)

                        Case eZustellungsTyp.zBehoerde
                            EndCount = CreateAssiData("&Leiter der Behörde:Leiter|~&Name d. Person:NameLeiter|" &
                                                        "Der dort angestellten &Person:Angestellt|~&Name d. Person:NameAngestellter|" &
                                                        "Einlegung in den Brief&kasten d. Behörde:Einlegung|" &
                                                        "Durch N&iederlegung:Niederlegung|" &
                                                        "Verweige&rte Annahme:Verweigert", AssDaten, 1)
                    End Select

                    ' Two elements are added after the delivery spec: Zusatz at EndCount + 1 and
                    ' the separator line at EndCount + 2. The separator's index is kept in
                    ' mTrennPosition for the text builders.
                    .Elemente = EndCount + 2
                    If EndCount > 0 Then
                        For i = 1 To EndCount
                            .Data(i) = AssDaten(i)
                        Next

                        With .Data(EndCount + 1)
                            .Caption = "Angaben zur Zustellung"
                            .TypeOfControl = assControlType.eMehrzeiligesTextfeld
                            .UseHeight = 5
                            .Name = "Zusatz"
                            .Result = mResult(EndCount + 1).Wert
                            If mReadPropsFromMemo Then
                                If Not mDaten Is Nothing Then
                                    If mDaten.ContainsKey(.Name) AndAlso Not mDaten(.Name) Is Nothing Then
                                        .Result = mDaten(.Name).ToString
                                    End If
                                End If
                            End If
                        End With

                        mTrennPosition = .Elemente

                        With .Data(.Elemente)
                            .TypeOfControl = assControlType.eLine
                        End With
                    End If

                    ' The answer elements are placed right after the separator. Start is passed to
                    ' CreateAssiData so their presets come from the matching mResult slots.
                    Start = .Elemente + 1
                    EndCount = 0
                    Hilfe = "Art der Beantwortung:"

                    Select Case mGepfaendeteAnsprueche
                        Case ePfaendungsTyp.epfArbeitgeber
                            EndCount = CreateAssiData("Zu &1. Wird anerkannt:Anerkannt|" &
                                            "~@Passus ""Schuldn. hat monatl. Nett&ogehalt i.H. von"" verwenden:PassusAnerkannt|" &
                                            "Zu &1. Wird nicht anerkannt:NichtAnerkannt|" &
                                            "Zu &2. Abtretungen:Abtretung|" &
                                            "Zu &3. Vorpfändungen:Vorpfaendung|" &
                                            "~@Passus ""&Höhe der Vorpfändungen"" verwenden:PassusVorpfaendung|" &
                                            "&Schriftliche Beantwortung:Schriftlich|" &
                                            "&Leerzeile für manuelle Ergänzung:Leerzeile", AssDaten, Start)


                        Case ePfaendungsTyp.epfSonstige
                            If mZustellungsTyp = eZustellungsTyp.zEinrichtung Or
                            mZustellungsTyp = eZustellungsTyp.zBehoerde Then
                                EndCount = CreateAssiData("Zu &1. Wird anerkannt:Anerkannt|" &
                                        "~@Passus ""Höhe der anerkannten F&orderung"" verwenden:PassusAnerkannt|" &
                                        "Zu &1. Wird nicht anerkannt:NichtAnerkannt|" &
                                        "Zu &2. Abtretungen:Abtretung|" &
                                        "Zu &3. Vorpfändungen:Vorpfaendung|" &
                                        "~@Passus ""&Höhe der Vorpfändungen"" verwenden:PassusVorpfaendung|" &
                                        "&Erklärung § 840 ZPO:ZPO|" &
                                        "&Schriftliche Beantwortung:Schriftlich|" &
                                        "&Leerzeile für manuelle Ergänzung:Leerzeile", AssDaten, Start)
                            Else
                                EndCount = CreateAssiData("Zu &1. Wird anerkannt:Anerkannt|" &
                                        "~@Passus ""Höhe der anerkannten F&orderung"" verwenden:PassusAnerkannt|" &
                                        "Zu &1. Wird nicht anerkannt:NichtAnerkannt|" &
                                        "Zu &2. Abtretungen:Abtretung|" &
                                        "Zu &3. Vorpfändungen:Vorpfaendung|" &
                                        "~@Passus ""&Höhe der Vorpfändungen"" verwenden:PassusVorpfaendung|" &
                                        "&Schriftliche Beantwortung verwenden:Schriftlich|" &
                                        "&Leerzeile für manuelle Ergänzung:Leerzeile", AssDaten, Start)
                            End If

                        Case ePfaendungsTyp.epfBank
                            EndCount = CreateAssiData("Zu &1. Wird anerkannt:Anerkannt|" &
                                    "~@Passus ""Höhe der anerkannten F&orderung"" verwenden:PassusAnerkannt|" &
                                    "Zu &1. Wird nicht anerkannt:NichtAnerkannt|" &
                                    "Zu &2. Abtretungen:Abtretung|" &
                                    "Zu &3. Vorpfändungen:Vorpfaendung|" &
                                    "~@Passus ""&Höhe der Vorpfändungen"" verwenden:PassusVorpfaendung|" &
                                    "Zu 4. Unpfändbarkeit des Guthabens:Unpfaendbarkeit|" &
                                    "Zu &5. Das Konto ist ein Pfändungsschutzkonto:PfaendungsschutzKonto|" &
                                    "&Schriftliche Beantwortung verwenden:Schriftlich|" &
                                    "&Leerzeile für manuelle Ergänzung:Leerzeile", AssDaten, Start)

                    End Select

                    .Elemente = .Elemente + EndCount

                    ' AssDaten is 1-based, so element Start receives AssDaten(1).
                    For i = Start To .Elemente
                        .Data(i) = AssDaten(i - Start + 1)
                    Next

                    'Ab jetzt NICHT mehr aus dem Memo lesen
                    mReadPropsFromMemo = False

                Case assCtrls.pgTexte
                    .Elemente = assCtrls.cTexte
                    .Busy = True 'Blockiert das Setzen von mDirty beim Laden

                    ' In edit mode the help text warns that changes made here are printed but not
                    ' stored in the memo.
                    With .Data(assCtrls.ctlText1)
                        .RaiseEvents = True
                        .TypeOfControl = assControlType.eMehrzeiligesTextfeld
                        .Hilfe = "Text Teil&1"
                        If mEditMode Then
                            .Hilfe &= " (Änderungen werden gedruckt, NICHT gespeichert!)"
                        End If

                        .UseWidth = -1
                        .UseHeight = 2700
                        .Result = mText1
                    End With

                    With .Data(assCtrls.ctlText2)
                        .RaiseEvents = True
                        .TypeOfControl = assControlType.eMehrzeiligesTextfeld
                        .Hilfe = "Text Teil &2"
                        If mEditMode Then
                            .Hilfe &= " (Änderungen werden gedruckt, NICHT gespeichert!)"
                        End If

                        .UseWidth = -1
                        .UseHeight = -1
                        .Result = mText2
                    End With

            End Select
        End With
    End Sub

    ''' <summary>
    ''' Stores the page-1 choices in the registry. Unless the caller's edited texts are being
    ''' printed, it also stores the answers in the memo via SaveData. Printer settings are stored
    ''' only in interactive runs with a printer. A silent run prints here; an interactive run prints
    ''' nothing here.
    ''' </summary>
    Private Sub Assi_AssReady() Handles Assi.AssReady
        RegSchreiben(HKeys.HKEY_CURRENT_USER, REGKEY, "Abschriften", CInt(mAbschrift))
        RegSchreiben(HKeys.HKEY_CURRENT_USER, REGKEY, "Uhrzeit", mUhrzeit)
        RegSchreiben(HKeys.HKEY_CURRENT_USER, REGKEY, "Zahlungshinweis", mMitZahlungsHinweis)
        RegSchreiben(HKeys.HKEY_CURRENT_USER, REGKEY, "PersZUVermerk", mMitPersZUVermerk)

        If Not mPrintEditedText Then
            Call SaveData()
        End If

        If Not mNoPrinter And Not mSilent Then
            RegSchreiben(HKeys.HKEY_CURRENT_USER, REGKEY, "Drucker", mDevName(0))
            RegSchreiben(HKeys.HKEY_CURRENT_USER, REGKEY, "Schacht", mSchacht(0))

            If Schalter.Z840VerschiedeneDrucker Then
                RegSchreiben(HKeys.HKEY_CURRENT_USER, REGKEY, "Drucker1", mDevName(1))
                RegSchreiben(HKeys.HKEY_CURRENT_USER, REGKEY, "Schacht1", mSchacht(1))
                RegSchreiben(HKeys.HKEY_CURRENT_USER, REGKEY, "Drucker2", mDevName(2))
                RegSchreiben(HKeys.HKEY_CURRENT_USER, REGKEY, "Schacht2", mSchacht(2))
            End If
        ElseIf mSilent Then
            Call PrintZU()
        End If

        ' The texts are passed to the caller only if they were changed on page 3 in edit mode or
        ' came from the caller. Otherwise Ready carries Nothing, so the caller keeps its own
        ' texts.
        If mEditMode And mDirty Then
            RaiseEvent Ready(mText1, mText2)

        ElseIf mWorkWithEditedText Then
            RaiseEvent Ready(mText1, mText2)

        Else
            RaiseEvent Ready(Nothing, Nothing)

        End If

    End Sub

    ''' <summary>
    ''' Copies each page's results into the fields when the page is left. Page 1 reads the printers,
    ''' time, copy type, types and flags. Page 2 (forward, or in silent mode) rebuilds mResult and
    ''' composes the texts. Page 3 (forward only) takes back the texts as possibly edited.
    ''' </summary>
    Private Sub Assi_AssSaveResults(Page As Integer) Handles Assi.AssSaveResults
        With Assi
            Select Case Page
                Case assCtrls.pgEinstellungen
                    If Not mNoPrinter Then
                        ' ctlPrinter - 2 is 0, the original's slot; controls 3 and 4 fill the two
                        ' copy slots.
                        mDevName(assCtrls.ctlPrinter - 2) = .Data(assCtrls.ctlPrinter).Druckername
                        mSchacht(assCtrls.ctlPrinter - 2) = .Data(assCtrls.ctlPrinter).Schacht

                        If Schalter.Z840VerschiedeneDrucker Then
                            mDevName(1) = .Data(assCtrls.ctlPrinter + 1).Druckername
                            mSchacht(1) = .Data(assCtrls.ctlPrinter + 1).Schacht
                            mDevName(2) = .Data(assCtrls.ctlPrinter + 2).Druckername
                            mSchacht(2) = .Data(assCtrls.ctlPrinter + 2).Schacht
                        End If
                    End If

                    mUhrzeit = .Result(assCtrls.ctlUhrzeit)
                    mAbschrift = CType(CInt(.ResultValue(assCtrls.ctlAbschrift)), eAbschriften)

                    mZustellungsTyp = CType(CInt(.ResultValue(assCtrls.ctlZustellungErfolgtAn)), eZustellungsTyp)
                    mGepfaendeteAnsprueche = CType(CInt(.ResultValue(assCtrls.ctlGepfaendeteAnsprueche)), ePfaendungsTyp)
                    mVerzichtetUnterschrift = .ResultBoolean(assCtrls.ctlVerzichteteAufUnterzeichnung)
                    mOhnePassus = .ResultBoolean(assCtrls.ctlNebstBeglaubterAbschrift)
                    mDurchsicht = .ResultBoolean(assCtrls.ctlZurDurchsicht)
                    mMitZahlungsHinweis = .ResultBoolean(assCtrls.ctlZahlungshinweis)
                    mMitPersZUVermerk = .ResultBoolean(assCtrls.ctlZU_Vermerk_Drucken)

                    ' The mResult slots depend on the page-2 layout for the type combination, so a
                    ' changed combination clears them; switching from "11" to "13" drops the old
                    ' answers. When no previous combination is recorded, mResult is kept.
                    If (CStr(CInt(mZustellungsTyp)) & CStr(CInt(mGepfaendeteAnsprueche))) <> mLastChoice Then
                        If Len(mLastChoice) > 0 Then
                            ReDim mResult(MAXRESULTS)
                        End If
                        mLastChoice = CStr(CInt(mZustellungsTyp)) & CStr(CInt(mGepfaendeteAnsprueche))
                    End If

                Case assCtrls.pgAngaben
                    If Page < .NextPageNr Or mSilent Then
                        ' mResult is recreated before CreateVars because only ticked or filled
                        ' elements are written.
                        ReDim mResult(MAXRESULTS)

                        Call CreateVars()

                        If Not mWorkWithEditedText Then
                            CreateText1()
                            CreateText2()
                        Else
                            ' In edited-text mode the caller's texts are kept unless the answers
                            ' differ from the stored memo; in that case fresh texts are composed.
                            If SaveData() Then
                                CreateText1()
                                CreateText2()
                            Else
                                mText1 = mEditText1
                                mText2 = mEditText2
                            End If
                        End If
                    End If

                Case assCtrls.pgTexte
                    ' The texts are taken from the fields only when moving forward.
                    If Page < .NextPageNr Then
                        mText1 = Assi.Result(assCtrls.ctlText1)
                        mText2 = Assi.Result(assCtrls.ctlText2)

                    End If
            End Select
        End With
    End Sub

End Class
