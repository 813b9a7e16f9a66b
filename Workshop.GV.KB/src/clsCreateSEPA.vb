' Turns lists of SEPA credit transfers or direct debits into pain-style XML files built through
' the SEPA document classes, and reports per-file totals and per-entry validation errors. A public
' GoSEPA_* method stores its inputs in fields and calls CreateSEPA. CreateSEPA runs CalcAmount to
' count and sum the entries, then builds one transfer file, or one debit file for each sequence
' type and express pass that has entries. IBAN/BIC checks only add messages to
' FehlerhafteBuchungen and still keep the entry. Every call overwrites the shared fields, so an
' instance handles one run at a time.
Option Strict Off
Option Explicit On

Imports Workshop.GVDaten.Enums
Imports Workshop.GV.KB.SEPA
Imports Workshop.WSRtmNet
''' <summary>
''' Results, FehlerhafteBuchungen, Count and SummeBetrag describe the most recent GoSEPA_* call
''' only, because each run rewrites the same fields.
''' </summary>
Public Class clsCreateSEPA
    Inherits WSClass

    ''' <summary>
    ''' Maximum lengths passed to NormiereDTA: 35 for mandate IDs, 70 for names and 140 for
    ''' remittance text.
    ''' </summary>
    Private Const MAX35 = 35
    Private Const MAX70 = 70
    Private Const MAX140 = 140

    Private ReadOnly mNumberOfErros As Integer
    ''' <summary>
    ''' One-based list of error texts: each error grows the array to mNumberOfErrors and writes that
    ''' index, so index 0 stays empty and the first message sits at index 1.
    ''' </summary>
    Private mFehlerhafte() As String
    ''' <summary>
    ''' Rows 0 to 5 of the first dimension hold file path, count, sum text, message ID, sequence
    ''' label and collection date; the second dimension has one column per written file, because
    ''' ReDim Preserve can only grow the last dimension.
    ''' </summary>
    Private mResults(,) As String

    Private mSummeBetrag As Decimal
    Private mCount As Integer
    ''' <summary>
    ''' Per-sequence counts and sums, kept separately for the normal and express passes, let
    ''' CreateSEPA skip groups with no entries and fill NbOfTxs/CtrlSum for each file.
    ''' </summary>
    Private mCountOOFF As Integer
    Private mCountFNAL As Integer
    Private mCountRCUR As Integer
    Private mCountOOFF_Express As Integer
    Private mCountFNAL_Express As Integer
    Private mCountRCUR_Express As Integer


    Private mSummeOOFF, mSummeFNAL, mSummeRCUR As Decimal
    Private mSummeOOFF_Express, mSummeFNAL_Express As Decimal

    Private mTestLauf As Boolean
    ''' <summary>
    ''' Extra bank work days added to every collection lead time in CreateLastsschriften.
    ''' </summary>
    Private mOffsetTage As Integer
    Private mNumberOfErrors As Integer
    Private mBatchBooking As Boolean

    ''' <summary>
    ''' Decides which input array CalcAmount reads and which branch CreateSEPA runs.
    ''' </summary>
    Public Enum eSEPATyp
        SEPA_Ueberweisungen = 1
        SEPA_Lastschriften = 2
    End Enum

    ''' <summary>
    ''' Execution or base date. The debit path overwrites it with the shifted collection date for
    ''' each file and restores it from a saved copy before the next file.
    ''' </summary>
    Private mDatum As String

    Private mUeberweisungen() As clsSEPAUeberweisung
    Private mLastschriften() As clsSEPALastschrift

    Private mVolNr As String
    Private mLogNr As String
    Private mGlaeubigerID As String
    Private mAdr As Adresse
    Private mPath As String
    Private mTyp As eSEPATyp
    Private mSummeRCUR_Express As Decimal
    Private mExpresslastschrift As Boolean
    Private mReferenz As String
    Private mDateTime As String
    Private mMsgID As String
    Private mDebitor As String

    ''' <summary>
    ''' Holiday calendar, created on the first debit file and reused by later files and runs.
    ''' </summary>
    Private mFeierTage As clsFeiertage

    Public ReadOnly Property NumberOfErrors() As Integer
        Get
            Return mNumberOfErrors
        End Get
    End Property

    Public ReadOnly Property FehlerhafteBuchungen() As String()
        Get
            Return mFehlerhafte
        End Get
    End Property

    Public ReadOnly Property Results As String(,)
        Get
            Return mResults
        End Get
    End Property

    ''' <summary>
    ''' The Decimal total is widened to Double on return (Option Strict Off allows the implicit
    ''' conversion).
    ''' </summary>
    Public ReadOnly Property SummeBetrag() As Double
        Get
            Return mSummeBetrag
        End Get
    End Property

    Public ReadOnly Property Count() As Integer
        Get
            Return mCount
        End Get
    End Property

    ''' <summary>
    ''' Returns False when Auftraggeber is Nothing, and also when the output path is empty or Daten
    ''' is unbound, since the function then ends without an assignment. Unlike the debit entry
    ''' point, an empty Datum is not replaced by a default here.
    ''' </summary>
    Public Function GoSEPA_Ueberweisungen(ByRef Daten() As clsSEPAUeberweisung,
                                          ByVal BatchBooking As Boolean,
                                          ByVal Datum As String,
                                          ByVal Ausgabepfad As String,
                                          ByVal VolumeNr As String,
                                          ByVal LogNr As String,
                                          ByVal Auftraggeber As Adresse,
                                          ByVal Testlauf As Boolean) As Boolean
        If Auftraggeber Is Nothing Then Return False


        If Len(Ausgabepfad) > 0 Then
            If clsRtm.IsBound(Daten) Then

                mTestLauf = Testlauf
                mNumberOfErrors = 0
                clsRtm.WSErase(mFehlerhafte)
                mBatchBooking = BatchBooking
                mDatum = Datum
                ' Arrays are reference types, so the field points to the caller's array rather
                ' than a copy.
                mUeberweisungen = Daten

                mVolNr = VolumeNr
                mLogNr = LogNr
                mAdr = Auftraggeber
                mPath = Ausgabepfad

                mTyp = eSEPATyp.SEPA_Ueberweisungen

                Return CreateSEPA()

            End If
        End If
    End Function

    ''' <summary>
    ''' Needs no output path check of its own: an empty path reaches MakePath and
    ''' CheckThisFileAccess. The debit entries are changed in place during the run (express flag,
    ''' sequence type, generated mandate ID), so the caller's array shows those edits afterwards.
    ''' </summary>
    Public Function GoSEPA_Lastschriften(ByRef Daten() As clsSEPALastschrift,
                                         ByVal BatchBooking As Boolean,
                                         ByVal Expresslastschrift As Boolean,
                                         ByVal Datum As String,
                                         ByVal Ausgabepfad As String,
                                         ByVal VolumeNr As String,
                                         ByVal LogNr As String,
                                         ByVal Auftraggeber As Adresse,
                                         ByVal GlaeubigerID As String,
                                         ByVal ReferenzID As String,
                                         ByVal Testlauf As Boolean,
                                         Optional ByVal OffSetTage As Integer = 0) As Boolean
        If Auftraggeber Is Nothing Then Return False


        If clsRtm.IsBound(Daten) Then
            mTestLauf = Testlauf
            mOffsetTage = OffSetTage
            mNumberOfErrors = 0
            clsRtm.WSErase(mFehlerhafte)

            mDatum = Datum
            ' An empty date falls back to clsCommon.DA8; the bank-day offsets are later counted
            ' from this value.
            If Len(mDatum) = 0 Then mDatum = clsCommon.DA8


            mLastschriften = Daten
            mBatchBooking = BatchBooking
            ' Has to be set before CreateSEPA, because CalcAmount reads it to decide which entries
            ' are counted as express.
            mExpresslastschrift = Expresslastschrift
            mReferenz = ReferenzID
            mVolNr = VolumeNr
            mLogNr = LogNr
            mGlaeubigerID = GlaeubigerID
            mAdr = Auftraggeber
            mPath = Ausgabepfad

            mTyp = eSEPATyp.SEPA_Lastschriften

            Return CreateSEPA()

        End If
    End Function

    ''' <summary>
    ''' Checks write rights on the folder of the target path. The check runs even in a test run,
    ''' where no file is saved. On failure it shows a message box naming file and folder, and the
    ''' function returns False.
    ''' </summary>
    Private Function CheckThisFileAccess(ByVal A As String) As Boolean
        CheckThisFileAccess = clsRtm.CheckFileAccess(clsRtm.PathName(A), clsRtm.AccessRights.FILE_WRITE_DATA)
        If Not CheckThisFileAccess Then
            clsRtm.WSMsgBox("Das Erstellen der XML-Datei """ & clsRtm.FileName(A, False) &
                   """ in """ & clsRtm.PathName(A) & """ ist fehlgeschlagen." & vbCr & vbCr &
                   "Bitte prüfen Sie, ob Sie die nötigen Berechtigungen besitzen.",
                   "Fehler beim Erstellen der XML-Datei",
                   Declarations.WSMsgBoxButtons.OKOnly,
                   Declarations.TDStandardIcon.Error_Red,
                   Nothing)
        End If
    End Function

    ''' <summary>
    ''' Deletes every file listed in row 0 of mResults that exists. On Error Resume Next keeps one
    ''' failed delete from stopping the rest.
    ''' </summary>
    Private Sub DeleteFiles()
        Dim i As Integer
        If clsRtm.IsBound(mResults) Then
            On Error Resume Next
            For i = 0 To UBound(mResults, 2)
                If clsRtm.Exist(mResults(0, i)) Then clsRtm.WSKill(mResults(0, i))
            Next
            On Error GoTo 0
        End If
    End Sub

    ''' <summary>
    ''' Returns True for transfers when the single file was built and passed its checks. For debits
    ''' it returns True when at least one group file was produced, so a failure in one group does
    ''' not stop the others.
    ''' </summary>
    Private Function CreateSEPA() As Boolean
        Dim FileName = String.Empty
        Dim SeqType As String = String.Empty
        If CalcAmount() Then
            ' A batch holding a single entry is never sent as a batch booking.
            If mBatchBooking AndAlso mCount = 1 Then
                mBatchBooking = False
            End If

            With mAdr
                ' FileName is only scratch here. An ordering-party IBAN or BIC that starts with a
                ' digit is taken to be in account or bank-code form and is converted through
                ' clsRtm.Banken. The spaces removed here stay removed only in the converted IBAN.
                FileName = Replace(.IBAN, " ", vbNullString)
                If IsNumeric(Left(FileName, 1)) Then
                    .IBAN = clsRtm.Banken.IBAN(.BIC, FileName, False)
                End If
                FileName = .BIC
                If IsNumeric(Left(FileName, 1)) Then
                    .BIC = clsRtm.Banken.BIC(FileName)
                End If
            End With


            mDateTime = clsCommon.DateTimeIso8601(mDatum, clsCommon.TI_) & "Z"
            ' Transfer message ID, for example volume "3" and log "17" give "WS-SEPA3-17". The
            ' debit branch rebuilds it per file.
            mMsgID = "WS-SEPA" & mVolNr & "-" & mLogNr

            If mTyp = eSEPATyp.SEPA_Ueberweisungen Then
                ' Today's date (not the execution date) and the log number name the file, so two
                ' runs with the same log number on one day write to the same path.
                FileName = clsRtm.MakePath(mPath, "SEPA_U_" & clsCommon.DateSort(clsCommon.DA8) & "_" & mLogNr & ".xml")
                CreateSEPA = CheckThisFileAccess(FileName)

                If CreateSEPA Then
                    CreateSEPA = CreateUeberweisungen(FileName)
                    If CreateSEPA Then
                        ' The transfer path writes only rows 0 to 3 of a single column; rows 4 and
                        ' 5 stay empty.
                        ReDim mResults(5, 0)
                        mResults(0, 0) = FileName
                        mResults(1, 0) = mCount
                        mResults(2, 0) = clsRtm.WSStr(mSummeBetrag, 2, False, False)
                        mResults(3, 0) = mMsgID
                    End If
                End If


            ElseIf mTyp = eSEPATyp.SEPA_Lastschriften Then
                ' Starts one below the log number, because the counter is raised before use in the
                ' file name but after use in the message ID.
                Dim LogOffset = clsRtm.IntVal(mLogNr) - 1
                Dim a As Integer = 0


                Dim DatumIn8 As String = mDatum

                Dim iMax As Integer, i As Integer

                If mExpresslastschrift Then
                    iMax = 2
                Else
                    iMax = 1
                End If
                ' Pass 1 handles normal debits, and pass 2 runs only when express was requested
                ' and handles the express ones. The field is overwritten per pass because
                ' CreateLastsschriften, the transaction builder and the group header all read it.
                For i = 1 To iMax
                    mExpresslastschrift = (i = 2)

                    For SeqTyp As eSEPASequenceType = eSEPASequenceType.seqRCUR To eSEPASequenceType.seqFNAL
                        ' CreateLastsschriften advances mDatum by bank work days. Without this
                        ' reset, each file's offset would stack on the previous file's date.
                        mDatum = DatumIn8

                        ' The calls below fill the template: 3 with "EX_" or nothing, 1 with the
                        ' sequence code, and 2 with a four-digit counter.
                        FileName = clsRtm.MakePath(mPath, "SEPA_L_" & clsCommon.DateSort(clsCommon.DA8) & "_%3%1_%2.xml")
                        If i = 2 Then
                            clsRtm.InsertMsg(FileName, 3, "EX_")
                        Else
                            clsRtm.InsertMsg(FileName, 3, vbNullString)
                        End If
                        Select Case SeqTyp
                            Case eSEPASequenceType.seqFNAL
                                SeqType = "FNAL"
                                If i = 1 Then
                                    CreateSEPA = mCountFNAL > 0
                                Else
                                    CreateSEPA = mCountFNAL_Express > 0
                                End If
                            Case eSEPASequenceType.seqOOFF
                                SeqType = "OOFF"
                                If i = 1 Then
                                    CreateSEPA = mCountOOFF > 0
                                Else
                                    CreateSEPA = mCountOOFF_Express > 0
                                End If
                            Case eSEPASequenceType.seqRCUR
                                SeqType = "RCUR"
                                If i = 1 Then
                                    CreateSEPA = mCountRCUR > 0
                                Else
                                    CreateSEPA = mCountRCUR_Express > 0

                                End If
                        End Select




                        If CreateSEPA Then

                            ' Worked example with log "12": LogOffset starts at 11. The first file
                            ' gets message ID "...-11" and counter "0012", the next "...-12" and
                            ' "0013", so every written group file gets its own ID and name.
                            mMsgID = "WS-SEPA" & mVolNr & "-" & LogOffset
                            LogOffset += 1

                            clsRtm.InsertMsg(FileName, 1, SeqType)
                            clsRtm.InsertMsg(FileName, 2, Right("0000" & LogOffset, 4))
                            CreateSEPA = CheckThisFileAccess(FileName)

                            If CreateSEPA Then
                                CreateSEPA = CreateLastsschriften(FileName, SeqTyp)
                                If CreateSEPA Then
                                    ' Each successful file appends a column, and a counts only
                                    ' files that were really produced.
                                    ReDim Preserve mResults(5, a)
                                    mResults(0, a) = FileName

                                    Select Case SeqTyp
                                        Case eSEPASequenceType.seqFNAL
                                            If mExpresslastschrift Then
                                                mResults(2, a) = clsRtm.WSStr(mSummeFNAL_Express, 2, False, False)
                                                mResults(1, a) = mCountFNAL_Express
                                            Else
                                                mResults(2, a) = clsRtm.WSStr(mSummeFNAL, 2, False, False)
                                                mResults(1, a) = mCountFNAL
                                            End If
                                        Case eSEPASequenceType.seqOOFF
                                            If mExpresslastschrift Then
                                                mResults(2, a) = clsRtm.WSStr(mSummeOOFF_Express, 2, False, False)
                                                mResults(1, a) = mCountOOFF_Express

                                            Else
                                                mResults(2, a) = clsRtm.WSStr(mSummeOOFF, 2, False, False)
                                                mResults(1, a) = mCountOOFF
                                            End If
                                        Case eSEPASequenceType.seqFRST, eSEPASequenceType.seqRCUR
                                            If mExpresslastschrift Then
                                                mResults(2, a) = clsRtm.WSStr(mSummeRCUR_Express, 2, False, False)
                                                mResults(1, a) = mCountRCUR_Express
                                            Else
                                                mResults(2, a) = clsRtm.WSStr(mSummeRCUR, 2, False, False)
                                                mResults(1, a) = mCountRCUR
                                            End If
                                    End Select
                                    ' SeqType is reassigned at the next iteration, so the
                                    ' "-Express" suffix never accumulates.
                                    If mExpresslastschrift Then
                                        SeqType &= "-Express"
                                    End If
                                    mResults(3, a) = mMsgID
                                    mResults(4, a) = SeqType
                                    ' Stores the collection date after CreateLastsschriften has
                                    ' shifted it for this file's sequence type.
                                    mResults(5, a) = clsCommon.DateTo8(mDatum)

                                    a += 1

                                End If
                            End If
                        End If

                    Next

                Next
                ' Overrides the result of the last group processed, so success means at least one
                ' file.
                CreateSEPA = (a > 0)

            End If
        End If
    End Function

    ''' <summary>
    ''' ISO 13616 mod-97 check-digit calculation. Returns the two check digits (2 to 98) that would
    ''' fit the IBAN. NurZiffern reports whether the part after country code and check digits is
    ''' made only of digits.
    ''' </summary>
    Private Function PZIBAN(ByVal IBAN As String, ByRef NurZiffern As Boolean) As Integer
        Dim i, Asc0 As Integer
        Dim C As String
        Dim A, B As String
        B = vbNullString
        NurZiffern = True
        'IBAN verschieben und gleich 00 anfügen
        A = Mid(IBAN, 5) & Left(IBAN, 2) & "00"
        For i = 1 To Len(A)
            'Buchstabe übersetzen und 0 einsetzen
            C = Mid(A, i, 1)
            If C >= "0" AndAlso C <= "9" Then
                B &= C
            Else
                ' Letters become two-digit numbers, A=10 up to Z=35. For example "DE" turns into
                ' "1314". Lowercase input would map wrongly, which is why callers pass IBANs
                ' through Refine first.
                Asc0 = Asc(C) - 55
                B &= Asc0
                ' The last four characters are country code and "00", so only letters before them
                ' clear NurZiffern.
                If NurZiffern AndAlso i <= Len(A) - 4 Then NurZiffern = False
            End If
        Next i
        A = B

        'neue Prüfziffernberechnung

        For i = 1 To Len(A)
            ' Long division one digit at a time keeps the running value below 980, so the long
            ' digit string never has to fit in an Integer.
            PZIBAN = PZIBAN * 10 + clsRtm.IntVal(Mid(A, i, 1))
            If PZIBAN > 97 Then PZIBAN = PZIBAN Mod 97
        Next i
        ' The final Mod also handles a running value of exactly 97, which the > 97 test leaves
        ' unreduced.
        PZIBAN = 98 - PZIBAN Mod 97

    End Function

    ''' <summary>
    ''' Checks IBAN length, known SEPA country, length for that country, check digits and, for
    ''' countries marked "!", digits-only account data. Returns False with a German message in Msg
    ''' at the first failed check, and expects an uppercase IBAN without spaces.
    ''' </summary>
    Private Function CheckIBAN(ByVal IBAN As String,
                               ByRef Msg As String) As Boolean
        Dim Stellen As Integer
        Dim PrZ As Integer
        Dim i As Integer

        Dim BuchstabeOK As Boolean
        Dim A As String

        CheckIBAN = False
        Msg = vbNullString


        ' Four characters or fewer cannot hold country code, check digits and account data.
        If Len(IBAN) <= 4 Then
            Msg = "Eine IBAN muss mindestens des Ländercode, " &
                       "die Prüfziffern und die Kontodaten enthalten."

        Else
            A = "BE!" &   'Belgien
            "BG." &   'Bulgarien
            "DK!" &   'Dänemark
            "DE!" &   'Deutschland
            "EE!" &   'Estland
            "FI!" &   'Finnland
            "FR." &   'Frankreich
            "MC!" &   'Monaco
            "GR!" &   'Griechenland
            "GB." &   'Großbritanien
            "IE." &   'Irland
            "IS!" &   'Island
            "IT." &   'Italien
            "HR!" &   'Kroatien
            "LV." &   'Lettland
            "LI." &   'Liechtenstein
            "LT!" &   'Litauen
            "LU!" &   'Luxembourg
            "MT." &   'Malta
            "NL." &   'Niederlande
            "NO!" &   'Norwegen
            "AT!" &  'Österreich
            "PL!" &  'Polen
            "PT!" &   'Portugal
            "RO." &   'Rumänien
            "SE!" &   'Schweden
            "SK!" &   'Slowakei
            "SI!" &   'Slovenien
            "ES!" &   'Spanien
            "CZ!" &   'Tschechien
            "HU!" &   'Ungarn
            "CY!" &   'Zypern
            "CH!" &   'Schweiz
            "SM?"    'San Marino


            ' Every entry in A is three characters long (code plus marker), so a found code's
            ' position i is 1, 4, 7 and so on. The punctuation markers keep two letters from
            ' matching across entries.
            i = InStr(A, Left(IBAN, 2))
            If i <= 0 Then
                Msg = "Mit dem Ländercode " &
                     Left(IBAN, 2) &
                      " ist kein SEPA-Zahlungsverkehr möglich."
            Else

                ' The length string also uses three characters per entry, in the same order as A,
                ' so Mid at the same position i reads the two digits belonging to that country.
                Stellen = clsRtm.IntVal(Mid("16.22.18.22.20.18.27.27.27.22.22.26.27.21.21.21.20.20.31.18.15.20.28.25.24.24.24.19.24.24.28.28.21.27.", i, 2))
                If Len(IBAN) <> Stellen Then
                    Msg = "Beim Ländercode " & Left(IBAN, 2) &
                            " muss die IBAN " & Stellen &
                            " Stellen lang sein."
                Else

                    PrZ = PZIBAN(IBAN, BuchstabeOK)
                    ' Val reads the two check digits after the country code and compares them with
                    ' the computed ones. Right(100 + PrZ, 2) in the message pads a single digit,
                    ' such as 5 to "05".
                    CheckIBAN = (PrZ = Val(Mid(IBAN, 3, 2)))
                    If Not CheckIBAN Then
                        Msg = "Die Prüfziffern passen nicht zur IBAN, """ &
                        Right(100 + PrZ, 2) & """ wären die passenden Prüfziffern."
                    ElseIf Mid(A, i + 2, 1) = "!" Then
                        CheckIBAN = BuchstabeOK
                        If Not CheckIBAN Then
                            Msg = "Beim Ländercode " & Left(IBAN, 2) &
                            " besteht die IBAN nach dem Ländercode nur aus Ziffern."
                        End If
                    End If
                End If
            End If
        End If
    End Function

    ''' <summary>
    ''' Removes spaces, slashes and hyphens and uppercases the rest. For example "de12 3456-78"
    ''' becomes "DE12345678".
    ''' </summary>
    Private Function Refine(ByVal A As String) As String
        Refine = UCase(Replace(Replace(Replace(A, " ", vbNullString), "/", vbNullString), "-", vbNullString))
    End Function

    ''' <summary>
    ''' Builds the ordering party's name from Name1 and Name2, limited to 70 allowed characters,
    ''' into mDebitor, which both file builders read. Returns False when nothing is left after
    ''' normalising, and the caller then writes no file.
    ''' </summary>
    Private Function CheckDebitor(ByRef AdressZeilen As List(Of String)) As Boolean
        If mAdr Is Nothing Then Return False

        With mAdr
            mDebitor = .Name1
            If Len(.Name2) > 0 Then
                mDebitor &= " " & .Name2
            End If
            mDebitor = NormiereDTA(mDebitor, MAX70)

            AdressZeilen = New List(Of String)
            If Len(.Strasse) > 0 Then AdressZeilen.Add(.Strasse)
            If Len(.PLZOrt) > 0 Then AdressZeilen.Add(.PLZOrt)

            Return (Len(mDebitor) > 0)

        End With



    End Function

    ''' <summary>
    ''' Builds one debit document with a single payment block for one sequence type and the current
    ''' express pass, shifts mDatum to that group's collection date, and saves it unless this is a
    ''' test run. Returns False only when CheckDebitor fails. Transaction errors do not change the
    ''' result.
    ''' </summary>
    Private Function CreateLastsschriften(ByVal FileName As String,
                                          ByVal SeqTyp As eSEPASequenceType) As Boolean

        Dim AddressZeilen As List(Of String) = Nothing
        Dim Document As GV.KB.SEPA.Lastschrift.Document = New GV.KB.SEPA.Lastschrift.Document
        Dim AnzahlInt As String = String.Empty
        Dim Frist As Integer
        Dim SummeBetrag As Decimal
        Dim PmtInfs = New List(Of GV.KB.SEPA.Lastschrift.PaymentInstructionInformationSDD)

        CreateLastsschriften = CheckDebitor(AddressZeilen)

        If CreateLastsschriften Then

            ' The default reference is stored in the field, so later files of the same run also
            ' use it as the EndToEndId prefix.
            If Len(mReferenz) = 0 Then mReferenz = "NOTPROVIDED"


            With Document.CstmrDrctDbtInitn
                If mFeierTage Is Nothing Then mFeierTage = New clsFeiertage
                Dim PmtInf As GV.KB.SEPA.Lastschrift.PaymentInstructionInformationSDD = New GV.KB.SEPA.Lastschrift.PaymentInstructionInformationSDD
                With PmtInf
                    .PmtInfId = mMsgID
                    .PmtMtd = Lastschrift.PaymentMethod2Code.DD
                    ' Batch booking is requested only when this group holds more than one entry.
                    ' The return variable briefly holds that flag and is then reset to True, so it
                    ' does not decide the function's result.
                    If mBatchBooking Then
                        Select Case SeqTyp
                            Case eSEPASequenceType.seqFNAL
                                If mExpresslastschrift Then
                                    CreateLastsschriften = (mCountFNAL_Express > 1)
                                Else
                                    CreateLastsschriften = (mCountFNAL > 1)
                                End If
                            Case eSEPASequenceType.seqOOFF
                                If mExpresslastschrift Then
                                    CreateLastsschriften = (mCountOOFF_Express > 1)
                                Else
                                    CreateLastsschriften = (mCountOOFF > 1)

                                End If
                            Case eSEPASequenceType.seqFRST, eSEPASequenceType.seqRCUR
                                If mExpresslastschrift Then
                                    CreateLastsschriften = (mCountRCUR_Express > 1)
                                Else
                                    CreateLastsschriften = (mCountRCUR > 1)
                                End If
                        End Select

                        .BtchBookg = CreateLastsschriften
                        CreateLastsschriften = True
                    Else
                        .BtchBookg = False
                    End If

                    ' Count and sum come from the same group counters as the group header, so
                    ' NbOfTxs and CtrlSum agree in both places.
                    Select Case SeqTyp
                        Case eSEPASequenceType.seqFNAL
                            If mExpresslastschrift Then
                                AnzahlInt = mCountFNAL_Express
                                SummeBetrag = mSummeFNAL_Express
                            Else
                                AnzahlInt = mCountFNAL
                                SummeBetrag = mSummeFNAL

                            End If
                        Case eSEPASequenceType.seqOOFF
                            If mExpresslastschrift Then
                                AnzahlInt = mCountOOFF_Express
                                SummeBetrag = mSummeOOFF_Express

                            Else
                                AnzahlInt = mCountOOFF
                                SummeBetrag = mSummeOOFF

                            End If
                        Case eSEPASequenceType.seqFRST, eSEPASequenceType.seqRCUR
                            If mExpresslastschrift Then
                                AnzahlInt = mCountRCUR_Express
                                SummeBetrag = mSummeRCUR_Express
                            Else
                                AnzahlInt = mCountRCUR
                                SummeBetrag = mSummeRCUR

                            End If
                    End Select

                    .NbOfTxs = AnzahlInt
                    .CtrlSum = SummeBetrag

                    With .PmtTpInf
                        .SvcLvl.Cd = "SEPA"
                        .LclInstrm.Cd = "CORE"
                        Select Case SeqTyp
                            Case eSEPASequenceType.seqFNAL
                                ' Lead times in bank work days: FNAL 6, OOFF 6, FRST/RCUR 3, each
                                ' plus mOffsetTage. For example, an offset of 1 gives RCUR 4.
                                Frist = 6 + mOffsetTage
                                .SeqTp = Lastschrift.SequenceType1Code.FNAL
                            Case eSEPASequenceType.seqOOFF
                                If mExpresslastschrift Then
                                    Frist = 2 + mOffsetTage
                                Else
                                    Frist = 6 + mOffsetTage
                                End If

                                .SeqTp = Lastschrift.SequenceType1Code.OOFF

                            Case eSEPASequenceType.seqFRST, eSEPASequenceType.seqRCUR
                                Frist = 3 + mOffsetTage
                                .SeqTp = Lastschrift.SequenceType1Code.RCUR
                        End Select
                        ' The express pass overrides every sequence type with 2 plus offset. For
                        ' example, express FNAL with offset 1 gives 3.
                        If mExpresslastschrift Then
                            Frist = 2 + mOffsetTage
                        End If

                        ' Moves mDatum forward by Frist bank work days, using the holiday
                        ' calendar. CreateSEPA reads the shifted value for Results and restores
                        ' the base date before the next group.
                        mDatum = mFeierTage.AddBankWorkDays(mDatum, Frist)

                    End With

                    .ReqdColltnDt = CDate(clsCommon.DateIso8601(mDatum))

                    ' The ordering party from Auftraggeber appears as creditor; its IBAN is
                    ' cleaned and its BIC uppercased below.
                    .Cdtr.Nm = mDebitor


                    With .CdtrAcct
                        .Id.IBAN = Refine(mAdr.IBAN)
                        .Ccy = "EUR"
                    End With

                    With .CdtrAgt.FinInstnId
                        .Item = UCase(mAdr.BIC)
                    End With


                    .ChrgBr = Lastschrift.ChargeBearerTypeSEPACode.SLEV
                    With .CdtrSchmeId.Id.PrvtId.Othr
                        .Id = mGlaeubigerID
                        .SchmeNm.Prtry = Lastschrift.IdentificationSchemeNameSEPA.SEPA
                    End With

                    ' The transactions are built before the group header is filled, and they can
                    ' add entries to mFehlerhafte.
                    .DrctDbtTxInf = CreateXMLSingleTransactionsLastschriften(SeqTyp)

                End With
                PmtInfs.Add(PmtInf)
                .PmtInf = PmtInfs


                .GrpHdr = CreateGroupHeaderLA(SeqTyp)

            End With

            ' A test run builds and checks everything but writes no file, and still returns True.
            If Not mTestLauf Then
                Document.SaveToFile(FileName)
            End If

        End If

    End Function

    ''' <summary>
    ''' Builds the transaction list for the current group from every non-Nothing entry whose
    ''' sequence type and express flag match the current pass. IBAN/BIC checks only add messages to
    ''' mFehlerhafte, so every matching entry is included.
    ''' </summary>
    Private Function CreateXMLSingleTransactionsLastschriften(SeqTyp As eSEPASequenceType) As List(Of GV.KB.SEPA.Lastschrift.DirectDebitTransactionInformationSDD)

        Dim SigDat As String = String.Empty
        Dim BIC2 = String.Empty
        Dim i As Integer
        Dim Name = String.Empty
        Dim AcctIBAN = String.Empty
        Dim AcctBIC = String.Empty
        Dim B As Boolean
        CreateXMLSingleTransactionsLastschriften = New List(Of GV.KB.SEPA.Lastschrift.DirectDebitTransactionInformationSDD)

        Dim DrctDbtTxInf As GV.KB.SEPA.Lastschrift.DirectDebitTransactionInformationSDD = Nothing

        ' Loops over mCount, the count from CalcAmount, so the index i matches the entry's
        ' position in the input array.
        For i = 0 To mCount - 1
            If Not mLastschriften(i) Is Nothing Then

                DrctDbtTxInf = New GV.KB.SEPA.Lastschrift.DirectDebitTransactionInformationSDD
                With DrctDbtTxInf

                    ' CalcAmount has already rewritten unknown sequence types to seqRCUR and set
                    ' each entry's express flag, and this filter relies on both.
                    If mLastschriften(i).SequenceTyp = SeqTyp AndAlso
                           mLastschriften(i).Expresslastschrift = mExpresslastschrift Then

                        SigDat = clsCommon.DateIso8601(mLastschriften(i).DatumEinzugsermaechtigung)

                        ' The suffix comes from the array position, not a per-file counter. For
                        ' example, i = 0 gives "0001" and i = 41 gives "0042". Positions of
                        ' entries in other groups are skipped, and from i = 9999 on the four
                        ' digits start again at "0000".
                        .PmtId.EndToEndId = mReferenz & Right(10000 + i + 1, 4)

                        With .InstdAmt
                            .Ccy = Lastschrift.ActiveOrHistoricCurrencyCodeEUR.EUR
                            .Value = mLastschriften(i).Betrag
                        End With

                        With .DrctDbtTx.MndtRltdInf
                            ' A missing mandate ID is generated from Name1, today's date and the
                            ' index, and written back into the entry.
                            If Len(mLastschriften(i).MandantenID) = 0 Then
                                mLastschriften(i).MandantenID = mLastschriften(i).Name1 & "-" &
                                                                clsCommon.DateIso8601(clsCommon.DA8) & "-" & CStr(i)
                            End If
                            ' The ID is limited to 35 allowed characters and has its spaces
                            ' removed, so it may end up shorter than 35.
                            .MndtId = Replace(NormiereDTA(mLastschriften(i).MandantenID, MAX35), " ", vbNullString)
                            .DtOfSgntr = CDate(SigDat)
                            .AmdmntInd = False
                        End With

                        ' An IBAN that starts with a digit is treated as account data and
                        ' converted with the entry's BIC.
                        AcctIBAN = Refine(mLastschriften(i).IBAN)
                        If IsNumeric(Left(AcctIBAN, 1)) Then

                            AcctIBAN = clsRtm.Banken.IBAN(mLastschriften(i).BIC, AcctIBAN, False)
                        End If

                        AcctBIC = mLastschriften(i).BIC
                        If IsNumeric(Left(AcctBIC, 1)) Then
                            AcctBIC = clsRtm.Banken.BIC(AcctBIC)
                        End If

                        ' SigDat is reused: it now holds the eight characters after country code
                        ' and check digits, the bank code position in a DE IBAN, used to look up
                        ' the expected BIC.
                        SigDat = Mid(AcctIBAN, 5, 8)
                        ' Only DE IBANs are compared with a looked-up BIC, on the first eight
                        ' characters. For other countries the comparison starts as a pass.
                        If Left(AcctIBAN, 2) <> "DE" Then
                            B = True
                        Else

                            BIC2 = clsRtm.Banken.BIC(SigDat)
                            B = (Left(AcctBIC, 8) = Left(BIC2, 8))
                        End If
                        ' After a match, the IBAN country must also equal BIC characters 5 and 6,
                        ' the country part of a BIC.
                        If B Then
                            B = (Left(AcctIBAN, 2) = Mid(AcctBIC, 5, 2))
                        Else
                            If Len(AcctBIC) = 8 Then
                                If Left(BIC2, 8) = AcctBIC Then
                                    If Right(BIC2, 3) = "XXX" Then
                                        B = True
                                    End If
                                End If
                            End If
                        End If

                        ' SigDat now becomes the readable name-and-address label used in error
                        ' messages.
                        SigDat = mLastschriften(i).Name1
                        If Len(mLastschriften(i).Name2) > 0 Then SigDat &= " " & mLastschriften(i).Name2
                        SigDat &= ", " & mLastschriften(i).Strasse & ", " & mLastschriften(i).PLZOrt

                        ' A failed match is listed only for DE IBANs with a BIC longer than eight
                        ' characters. A passed match still goes through the full CheckIBAN, whose
                        ' message then lands in Name.
                        If Not B Then

                            If Left(AcctIBAN, 2) = "DE" Then
                                If Len(AcctBIC) > 8 Then
                                    mNumberOfErrors += 1
                                    ReDim Preserve mFehlerhafte(mNumberOfErrors)
                                    mFehlerhafte(mNumberOfErrors) = "Beleg " & i + 1 & ": IBAN """ & AcctIBAN &
                                    """ und der BIC """ & AcctBIC & """ passen nicht zusammen für " & SigDat
                                End If
                            End If
                        ElseIf Not CheckIBAN(AcctIBAN, Name) Then
                            mNumberOfErrors += 1
                            ReDim Preserve mFehlerhafte(mNumberOfErrors)
                            mFehlerhafte(mNumberOfErrors) = "Beleg " & i + 1 &
                            ": " & Name & " für " & SigDat
                        End If


                        ' The converted BIC is used for the debtor agent even when an error was
                        ' recorded.
                        .DbtrAgt.FinInstnId.Item = AcctBIC

                        Name = mLastschriften(i).Name1
                        If Len(mLastschriften(i).Name2) > 0 Then Name &= " " & mLastschriften(i).Name2

                        .Dbtr.Nm = NormiereDTA(Name, MAX70)

                        .DbtrAcct.Id.IBAN = AcctIBAN

                        Name = mLastschriften(i).Vermerk1
                        If Len(mLastschriften(i).Vermerk2) > 0 Then
                            Name = Trim(Name & " " & mLastschriften(i).Vermerk2)
                        End If
                        Name = NormiereDTA(Name, MAX140)
                        ' The remittance field is never sent empty: without usable text it gets
                        ' "Az".
                        If Len(Name) = 0 Then
                            Name = "Az"
                        End If

                        .RmtInf.Item = Name
                        CreateXMLSingleTransactionsLastschriften.Add(DrctDbtTxInf)

                    End If

                End With
            End If
        Next
    End Function


    ''' <summary>
    ''' Builds the group header for one debit file. Each file holds one payment block, so count and
    ''' control sum repeat that block's group values. The creation time is the current clock time.
    ''' </summary>
    Private Function CreateGroupHeaderLA(ByVal SeqTyp As eSEPASequenceType) As GV.KB.SEPA.Lastschrift.GroupHeaderSDD
        Dim GrpHdr As GV.KB.SEPA.Lastschrift.GroupHeaderSDD = New GV.KB.SEPA.Lastschrift.GroupHeaderSDD
        With GrpHdr
            .MsgId = mMsgID
            .CreDtTm = Now
            .InitgPty.Nm = mDebitor

            Select Case SeqTyp
                Case eSEPASequenceType.seqFNAL
                    If mExpresslastschrift Then

                        .NbOfTxs = mCountFNAL_Express
                        .CtrlSum = mSummeFNAL_Express
                    Else
                        .NbOfTxs = mCountFNAL
                        .CtrlSum = mSummeFNAL
                    End If
                Case eSEPASequenceType.seqOOFF
                    If mExpresslastschrift Then
                        .NbOfTxs = mCountOOFF_Express
                        .CtrlSum = mSummeOOFF_Express
                    Else
                        .NbOfTxs = mCountOOFF
                        .CtrlSum = mSummeOOFF
                    End If
                Case eSEPASequenceType.seqFRST, eSEPASequenceType.seqRCUR
                    If mExpresslastschrift Then
                        .NbOfTxs = mCountRCUR_Express
                        .CtrlSum = mSummeRCUR_Express
                    Else
                        .NbOfTxs = mCountRCUR
                        .CtrlSum = mSummeRCUR
                    End If
            End Select
        End With

        Return GrpHdr
    End Function

    ''' <summary>
    ''' Builds one transfer document with a single payment block holding every entry and saves it
    ''' unless this is a test run. Each entry's BIC and IBAN are converted where needed and checked
    ''' against each other and with CheckIBAN.
    ''' </summary>
    Private Function CreateUeberweisungen(ByVal FileName As String) As Boolean
        Dim i As Integer
        Dim Document As GV.KB.SEPA.Ueberweisung.Document = New GV.KB.SEPA.Ueberweisung.Document
        Dim PmtInfs = New List(Of GV.KB.SEPA.Ueberweisung.PaymentInstructionInformationSCT)
        Dim PmtInf As GV.KB.SEPA.Ueberweisung.PaymentInstructionInformationSCT
        Dim CdtTrfTxInfs = New List(Of GV.KB.SEPA.Ueberweisung.CreditTransferTransactionInformationSCT)
        Dim CdtTrfTxInf As GV.KB.SEPA.Ueberweisung.CreditTransferTransactionInformationSCT

        Dim IBAN = String.Empty
        Dim Namen As String = String.Empty
        Dim Name2 As String
        Dim MessageID As String = String.Empty
        Dim Msg As String = String.Empty
        Dim AddressZeilen As List(Of String) = Nothing

        CreateUeberweisungen = CheckDebitor(AddressZeilen)

        If CreateUeberweisungen Then

            With Document.CstmrCdtTrfInitn
                ' Aufbau der einzelnen CreditTransferTransactionInformationSCT

                PmtInf = New GV.KB.SEPA.Ueberweisung.PaymentInstructionInformationSCT
                With PmtInf

                    For i = 0 To mCount - 1

                        CdtTrfTxInf = New GV.KB.SEPA.Ueberweisung.CreditTransferTransactionInformationSCT
                        With CdtTrfTxInf

                            ' Transfers carry no end-to-end reference, and every entry gets the
                            ' same placeholder.
                            .PmtId.EndToEndId = "NOTPROVIDED"
                            With .Amt.InstdAmt
                                .Ccy = Ueberweisung.ActiveOrHistoricCurrencyCodeEUR.EUR
                                .Value = mUeberweisungen(i).Betrag
                            End With

                            ' The variable IBAN holds the payee's BIC here, converted from a bank
                            ' code when it starts with a digit.
                            IBAN = mUeberweisungen(i).BIC
                            If IsNumeric(Left(IBAN, 1)) Then
                                IBAN = clsRtm.Banken.BIC(IBAN)
                            End If

                            .CdtrAgt.FinInstnId.BIC = IBAN
                            Namen = mUeberweisungen(i).Name1
                            If Len(mUeberweisungen(i).Name2) > 0 Then
                                Namen &= " " & mUeberweisungen(i).Name2
                            End If

                            Namen = NormiereDTA(Namen, MAX70)
                            .Cdtr.Nm = Namen


                            ' MessageID holds the payee's cleaned IBAN, converted from account
                            ' data with the BIC when it starts with a digit.
                            MessageID = Refine(mUeberweisungen(i).IBAN)

                            If IsNumeric(Left(MessageID, 1)) Then

                                MessageID = clsRtm.Banken.IBAN(IBAN, MessageID, False)

                            End If

                            ' Namen is reused for the eight characters after country code and
                            ' check digits, the bank code part of a DE IBAN.
                            Namen = Mid(MessageID, 5, 8)

                            If Left(MessageID, 2) <> "DE" Then
                                CreateUeberweisungen = True
                            Else

                                ' For DE IBANs the given BIC must equal the looked-up BIC exactly,
                                ' all characters included.
                                CreateUeberweisungen = (IBAN = clsRtm.Banken.BIC(Namen))
                            End If

                            If CreateUeberweisungen Then
                                CreateUeberweisungen = (Left(MessageID, 2) = Mid(IBAN, 5, 2))
                            Else
                                ' An eight-character BIC still passes when the looked-up BIC has
                                ' the same first eight characters and ends in "XXX". For example,
                                ' "ABCDEFGH" is accepted against "ABCDEFGHXXX".
                                If Len(IBAN) = 8 Then
                                    If Left(clsRtm.Banken.BIC(Namen), 8) = IBAN Then
                                        If Right(clsRtm.Banken.BIC(Namen), 3) = "XXX" Then

                                            CreateUeberweisungen = True
                                        End If
                                    End If
                                End If
                            End If

                            .CdtrAcct.Id.IBAN = MessageID

                            Name2 = mUeberweisungen(i).Name1
                            If Len(mUeberweisungen(i).Name2) > 0 Then
                                Name2 &= " " & mUeberweisungen(i).Name2
                            End If
                            Name2 &= ", " & mUeberweisungen(i).Strasse & ", " & mUeberweisungen(i).PLZOrt


                            ' Mismatches are listed only for DE IBANs. CreateUeberweisungen is
                            ' reused as the per-entry flag, and once the name check has passed the
                            ' final result depends only on the error count.
                            If Not CreateUeberweisungen Then
                                If Left(MessageID, 2) = "DE" Then
                                    mNumberOfErrors += 1
                                    ReDim Preserve mFehlerhafte(mNumberOfErrors)
                                    mFehlerhafte(mNumberOfErrors) = "Beleg " & i + 1 & ": IBAN """ & MessageID &
                                    """ und der BIC """ & IBAN & """ passen nicht zusammen für " & Name2
                                End If
                            Else
                                If Not CheckIBAN(MessageID, Msg) Then
                                    mNumberOfErrors += 1
                                    ReDim Preserve mFehlerhafte(mNumberOfErrors)
                                    mFehlerhafte(mNumberOfErrors) = "Beleg " & i + 1 & ": " & Msg & " für " & Name2
                                End If
                            End If

                            ' Both remittance lines are joined, trimmed and limited to 140 allowed
                            ' characters, with "Az" when nothing is left.
                            Name2 = NormiereDTA(Trim(mUeberweisungen(i).Vermerk1 & " " & mUeberweisungen(i).Vermerk2), MAX140)
                            If Len(Name2) = 0 Then Name2 = "Az"
                            .RmtInf.Item = Name2
                        End With
                        CdtTrfTxInfs.Add(CdtTrfTxInf)
                    Next

                    ' The execution date is the unshifted mDatum, since only debits add bank-day
                    ' lead times.
                    .PmtInfId = mMsgID
                    .PmtMtd = Ueberweisung.PaymentMethodSCTCode.TRF
                    .BtchBookg = mBatchBooking
                    .NbOfTxs = mCount
                    .CtrlSum = mSummeBetrag
                    .PmtTpInf.SvcLvl.Cd = "SEPA"
                    .ReqdExctnDt = CDate(clsCommon.DateIso8601(mDatum))

                    .Dbtr.Nm = mDebitor


                    .DbtrAcct.Id.IBAN = Refine(mAdr.IBAN)
                    .DbtrAgt.FinInstnId.Item = mAdr.BIC

                    .ChrgBr = Ueberweisung.ChargeBearerTypeSEPACode.SLEV
                    .CdtTrfTxInf = CdtTrfTxInfs

                End With
                PmtInfs.Add(PmtInf)
                .PmtInf = PmtInfs

                With .GrpHdr
                    .MsgId = mMsgID
                    .CreDtTm = Now
                    .NbOfTxs = mCount
                    .CtrlSum = mSummeBetrag
                    .InitgPty.Nm = mDebitor
                End With

            End With


            ' In a test run nothing is written. With errors the function then returns False, so
            ' CreateSEPA records no Results row.
            If Not mTestLauf Then
                Document.SaveToFile(FileName)
            End If

        Else
            Return False
        End If
        ' The checking pass reports errors; a file written despite them is listed in Results.
        Return mNumberOfErrors = 0 OrElse Not mTestLauf
    End Function

    ''' <summary>
    ''' Produces text restricted to the SEPA character set: German umlauts and ß are spelled out,
    ''' "&amp;" becomes "+", other characters outside the allowed list are dropped, and the rest is
    ''' cut to MaxLaenge. A length of 0 means 35.
    ''' </summary>
    Private Function NormiereDTA(ByVal A As String, ByVal MaxLaenge As Integer) As String
        Dim Zeichen As String = String.Empty
        Dim i As Integer

        Dim Max As Integer = MaxLaenge
        If Max = 0 Then Max = MAX35

        ' Spelling out happens before the cut, so every umlaut takes two places. For example,
        ' "Müller & Söhne" becomes "Mueller + Soehne".
        A = Replace(Replace(Replace(Replace(Replace(Replace(Replace(Replace(A, "ä", "ae"), "ö", "oe"), "ü", "ue"),
                         "Ä", "Ae"), "Ö", "Oe"), "Ü", "Ue"), "ß", "ss"), "&", "+")

        For i = 1 To Len(A)
            If InStr("abcdefghijklmnopqrstuvwxyzABCDEFGHIJKLMNOPQRSTUVWXYZ0123456789':?,-(+.)/ ", Mid(A, i, 1)) > 0 Then
                Zeichen &= Mid(A, i, 1)
            End If
        Next
        ' Left cuts without error when the text is shorter than Max.
        Return Left(Zeichen, Max)
    End Function


    ''' <summary>
    ''' Resets all totals, then counts and sums the entries of the current type. For debits it also
    ''' fixes each entry's express flag and sequence type, which the later group filters rely on.
    ''' Returns True when the input array has at least one slot.
    ''' </summary>
    Private Function CalcAmount() As Boolean


        mSummeBetrag = 0.0
        mCount = 0
        mCountOOFF = 0
        mCountFNAL = 0
        mCountRCUR = 0

        mSummeOOFF = 0.0
        mSummeFNAL = 0.0
        mSummeRCUR = 0.0

        mCountOOFF_Express = 0
        mCountFNAL_Express = 0
        mCountRCUR_Express = 0

        mSummeOOFF_Express = 0.0
        mSummeFNAL_Express = 0.0
        mSummeRCUR_Express = 0


        Dim SeqTyp As eSEPASequenceType

        Dim i As Integer

        If mTyp = eSEPATyp.SEPA_Ueberweisungen Then
            ' With Resume Next, an unbound array makes UBound fail so that mCount stays 0. A
            ' Nothing entry only skips its own statements, but it still counts in mCount.
            On Error Resume Next
            mCount = UBound(mUeberweisungen) + 1

            For i = 0 To mCount - 1
                mSummeBetrag += mUeberweisungen(i).Betrag
            Next
            On Error GoTo 0

        ElseIf mTyp = eSEPATyp.SEPA_Lastschriften Then

            On Error Resume Next

            mCount = UBound(mLastschriften) + 1

            For i = 0 To mCount - 1


                With mLastschriften(i)
                    ' Express is set only for DE IBANs when express was requested, so the express
                    ' pass never picks up foreign debits.
                    If mExpresslastschrift Then
                        If Left(.IBAN, 2) = "DE" Then
                            .Expresslastschrift = mExpresslastschrift
                        Else
                            .Expresslastschrift = False
                        End If
                    Else
                        .Expresslastschrift = False
                    End If

                    mSummeBetrag += mLastschriften(i).Betrag


                    SeqTyp = .SequenceTyp
                    Select Case SeqTyp
                        Case eSEPASequenceType.seqOOFF
                            If .Expresslastschrift Then
                                mCountOOFF_Express += 1
                                mSummeOOFF_Express += .Betrag
                            Else
                                mCountOOFF += 1
                                mSummeOOFF += .Betrag
                            End If
                        Case eSEPASequenceType.seqFNAL
                            If .Expresslastschrift Then
                                mCountFNAL_Express += 1
                                mSummeFNAL_Express += .Betrag
                            Else
                                mCountFNAL += 1
                                mSummeFNAL += .Betrag
                            End If

                        Case eSEPASequenceType.seqFRST, eSEPASequenceType.seqRCUR
                            If .Expresslastschrift Then
                                mCountRCUR_Express += 1
                                mSummeRCUR_Express += .Betrag
                            Else
                                mCountRCUR += 1
                                mSummeRCUR += .Betrag
                            End If

                        ' An unknown sequence type is rewritten to seqRCUR on the entry itself, so
                        ' the RCUR counters and the RCUR transaction filter both include it.
                        Case Else
                            .SequenceTyp = eSEPASequenceType.seqRCUR
                            If .Expresslastschrift Then
                                mCountRCUR_Express += 1
                                mSummeRCUR_Express += .Betrag
                            Else
                                mCountRCUR += 1
                                mSummeRCUR += .Betrag
                            End If
                    End Select
                End With
            Next


            On Error GoTo 0

        End If
        ' Counts array slots, not valid entries, so an array of only Nothing entries still returns
        ' True.
        Return (mCount > 0)

    End Function

End Class
