' Provides the module's shared helpers for bank data, debtor information, distances, printers,
' statistics lookups and register listings. LeseGanzesRegister walks every file number of one
' register year and splits each stored record at carriage returns. It either lists all entries or
' keeps only rows whose names contain every search word, using FillArray, CheckSchuldner and
' CheckDrittSchuldner. GetExtendedSchuldnerInfo and GetDistances turn an address record into
' display text and a tooltip, relying on FindYoungestRecord and GVDistance. The statistics getters
' share module arrays that are loaded on first use, and the Entfernungen table is loaded and
' de-duplicated on first access.
Imports Workshop.WSRtmNet.Declarations
Imports System.Xml.Serialization
Imports Workshop.WSRtmNet
Imports System.Drawing.Printing

Partial Public Module Allgemein

    ''' <summary>
    ''' Fills IBAN, Bank and BIC from free text and returns True once a bank was identified. Text
    ''' and VHelperStatus are passed by value, so stripping spaces or marking the status valid
    ''' affects only this call. Three kinds of input each have their own branch: a German IBAN,
    ''' three-part text with an 8-digit bank code and an account number, and a bare BIC. Without the
    ''' Banken table nothing is looked up and the result is False.
    ''' </summary>
    Public Function PerformIBANText(VHelperStatus As eValidResult, Text As String, ByRef IBAN As String, ByRef Bank As String, ByRef BIC As String) As Boolean
        If Not Banken Is Nothing Then
            Dim workrecord As clsBank
            If UCase(Left(Text, 2)) = "DE" Then
                ' A space at position 5 means grouped input such as "DE12 1002 ...". The spaces
                ' are removed, and the input counts as valid whatever status the caller passed.
                If Mid(Text, 5, 1) = " " Then
                    Text = Replace(Text, " ", "")
                    VHelperStatus = eValidResult.validOK
                    IBAN = UCase(Text)
                End If
                If VHelperStatus = eValidResult.validOK Then
                    ' Lookups run only while no BIC is known. When the caller already supplies a
                    ' BIC, this branch is skipped and the function returns False.
                    If Len(BIC) = 0 Then
                        IBAN = UCase(Text)
                        ' Any error from the direct lookup by the whole IBAN is ignored. This
                        ' leaves workrecord as Nothing, so the bank-code search below runs
                        ' instead.
                        On Error Resume Next
                        workrecord = Banken.Record(IBAN)
                        On Error GoTo 0
                        If Not workrecord Is Nothing Then
                            BIC = workrecord.BIC
                            Bank = workrecord.Name
                        End If
                        If Len(BIC) > 0 Then Return True
                        ' Characters 5 to 12 of a German IBAN hold the 8-digit bank code, so
                        ' "DE12100200301234567890" searches for "10020030". A record returned by
                        ' SelectRecord is accepted only if its BLZ matches that code exactly.
                        workrecord = Banken.SelectRecord(1, Mid(IBAN, 5, 8))
                        If Not workrecord Is Nothing Then
                            If workrecord.BLZ = IBAN.Substring(4, 8) Then
                                BIC = workrecord.BIC
                                Bank = workrecord.Name
                                Return True
                            End If
                        End If
                    End If
                Else
                    ' Text that does not start with "DE" is split on spaces and handled only when
                    ' it has exactly three parts. Part 0 is ignored; parts 1 and 2 must be a bank
                    ' code and an account number, in either order. Example: "x 12345678 987654321"
                    ' gives Diesedirekt = 1, bank code "12345678" and account "987654321".
                    Dim BICs() As String = Split(Text)
                    If UBound(BICs) = 2 Then
                        Dim Diesedirekt As Integer = 0
                        ' The 8-character part is taken as the bank code, with part 1 preferred.
                        ' The expression 3 - Diesedirekt then addresses the other part, which must
                        ' be numeric and 1 to 10 characters long to count as the account.
                        If Len(BICs(1)) = 8 Then
                            Diesedirekt = 1
                        Else
                            If Len(BICs(2)) = 8 Then Diesedirekt = 2
                        End If
                        If Diesedirekt > 0 Then
                            If IsNumeric(BICs(1)) Then
                                If IsNumeric(BICs(2)) Then
                                    If Len(BICs(3 - Diesedirekt)) > 0 Then
                                        If Not Len(BICs(3 - Diesedirekt)) > 10 Then
                                            ' Lookup errors are ignored until On Error GoTo 0. If
                                            ' the chosen part finds a record whose BLZ differs and
                                            ' the other part is also 8 long, the two parts are
                                            ' swapped and looked up again. This lets two 8-digit
                                            ' parts resolve in either order.
                                            On Error Resume Next
                                            workrecord = Banken.Record(BICs(Diesedirekt))
                                            If Not workrecord Is Nothing Then
                                                If workrecord.BLZ <> BICs(Diesedirekt) Then
                                                    If Len(BICs(3 - Diesedirekt)) = 8 Then
                                                        Diesedirekt = 3 - Diesedirekt
                                                        workrecord = Banken.Record(BICs(Diesedirekt))
                                                    End If
                                                End If
                                            End If
                                            On Error GoTo 0
                                            If Not workrecord Is Nothing Then
                                                If workrecord.BLZ = BICs(Diesedirekt) Then
                                                    BIC = workrecord.BIC
                                                    Bank = workrecord.Name
                                                    ' The Banken table builds the IBAN from the bank
                                                    ' code and account, while BIC and bank name come
                                                    ' from the matched record.
                                                    IBAN = Banken.IBAN(BICs(Diesedirekt), BICs(3 - Diesedirekt))
                                                    Return True
                                                End If
                                            End If
                                        End If
                                    End If
                                End If
                            End If
                        End If
                    Else
                        Text = Replace(Text, " ", "")
                    End If
                End If
            Else
                ' Text that does not start with "DE" resolves only when the caller passed a BIC of
                ' 8 or 11 characters. Success means Banken.Name returned a non-empty bank name.
                If Len(BIC) = 8 OrElse Len(BIC) = 11 Then
                    Bank = Banken.Name(BIC)
                    Return Len(Bank) > 0
                End If
            End If
        End If
        Return False
    End Function

    ''' <summary>
    ''' Builds tooltip text from the newest entry of the record's VAK chain (EV data) and Inso chain
    ''' (insolvency data), and always returns True. Info, InfoTipp and InfoBild are set only when at
    ''' least one text was produced; otherwise the caller's values stay untouched.
    ''' </summary>
    Public Function GetExtendedSchuldnerInfo(Record As clsWSRecord, ByRef Info As String, ByRef InfoTipp As String, ByRef InfoBild As Drawing.Image) As Boolean
        Dim InfoArray() As String
        Dim x As Integer, y As Integer
        Dim EVText As String = String.Empty
        Dim InsoText As String = String.Empty
        Dim EVDatumJulian As Integer
        Dim InsoDatumJulian As Integer
        Dim VAKEV As clsWSRecord = Nothing
        Dim VAKEVTyp As WSIO

        With Record
            If Not .Kette(DBs.fAdrKetteVAK) Is Nothing Then
                ' The EV type labels come from the chain's field definition, not from the record:
                ' Extension(2) holds "|"-separated entries of the form key=text. Without that
                ' field definition no EV text is built at all.
                VAKEVTyp = .Kette(DBs.fAdrKetteVAK).Control.Feld(DBs.fkEVTyp)
                If Not VAKEVTyp Is Nothing Then
                    VAKEV = FindYoungestRecord(.Kette(DBs.fAdrKetteVAK))
                    If Not VAKEV Is Nothing Then
                        With VAKEV
                            InfoArray = Split(VAKEVTyp.Extension(2), "|")
                            If IsBound(InfoArray) Then
                                For x = 0 To UBound(InfoArray)
                                    ' An entry matches when IntVal of the trimmed entry equals
                                    ' IntVal of the record's EV type. The label is everything
                                    ' after the entry's first "=", so "2=Text" yields "Text". With
                                    ' no matching entry, EVText stays empty and the sentence
                                    ' starts with " am".
                                    If IntVal(Trim(InfoArray(x))) = IntVal(.Fields(DBs.fkEVTyp)) Then
                                        y = InStr(1, InfoArray(x), "=")
                                        If y > 0 Then
                                            EVText = Trim(Mid(InfoArray(x), y + 1))
                                            Exit For
                                        End If
                                    End If
                                Next
                                InfoArray = Nothing
                            Else
                                ' The generic label " EV" is used only when splitting gives no
                                ' array.
                                EVText = " EV"
                            End If
                            EVText &= " am " & DateTo8(.Fields(DBs.fkEVDatum)) & " beim AG " & .Fields(DBs.fkEVAmtsgericht) & ", AZ " & .Fields(DBs.fkEVAZ)
                            ' The two Julian-day values decide below which text comes first. Each
                            ' stays 0 when its chain has no dated record.
                            EVDatumJulian = JulianDay(.Fields(DBs.fkEVDatum))
                        End With
                    End If
                    VAKEVTyp = Nothing
                End If
            End If
            Dim VAKInso As clsWSRecord = FindYoungestRecord(.Kette(DBs.fAdrKetteInso))
            If Not VAKInso Is Nothing Then
                With VAKInso
                    ' Status, administrator names and the discharge flag are appended only when
                    ' their fields are filled. The administrator's second name is added only after
                    ' a first one.
                    If IntVal(.Fields(DBs.fkInsoVorlaeufig)) <> 0 Then InsoText = "Vorläufiges "
                    InsoText &= "Inso-Verfahren vom " & DateTo8(.Fields(DBs.fkInsoDatum)) & " beim AG " & .Fields(DBs.fkInsoAmtsgericht) & ", AZ " & .Fields(DBs.fkInsoAZ)
                    InsoDatumJulian = JulianDay(.Fields(DBs.fkInsoDatum))
                    If Len(.Fields(DBs.fkInsoStatus)) > 0 Then InsoText &= ", Status: " & .Fields(DBs.fkInsoStatus)
                    If Len(.Fields(DBs.fkInsoVerwalterN1)) > 0 Then
                        InsoText &= ", Verw.: " & .Fields(DBs.fkInsoVerwalterN1)
                        If Len(.Fields(DBs.fkInsoVerwalterN2)) > 0 Then InsoText &= " " & .Fields(DBs.fkInsoVerwalterN2)
                    End If
                    If IntVal(.Fields(DBs.fkInsoRestschuldbefreiung)) = 1 Then InsoText &= "(Restschuldbefreiung)"
                End With
            End If
        End With
        If Len(InsoText) + Len(EVText) > 0 Then
            ' The newer proceeding is listed first. With Inso on day 2460000 and EV on day 2459000
            ' the Inso line leads; a tie or a later EV puts the EV line first.
            If InsoDatumJulian > EVDatumJulian Then
                Info = InsoText & vbNewLine & EVText
            Else
                If Len(EVText) > 0 Then EVText &= vbNewLine
                EVText &= InsoText
                Info = EVText
            End If
            InfoTipp = "Weitere Informationen zu EV- und Inso-Daten"
            InfoBild = wsIcons.GetImageIcon(wsIcons.eIcons.QUESTION, wsIcons.eIconSizes.X16)
        End If
        Return True
    End Function

    ''' <summary>
    ''' Returns the record of the chain with the latest date in its "Datum" field. It returns
    ''' Nothing for a missing or empty chain, or one with no filled date. The comparison is strict,
    ''' so among equal dates the first in chain order wins, and dates whose Julian day is not above
    ''' 0 are never chosen.
    ''' </summary>
    Private Function FindYoungestRecord(Kette As clsWSRecordSet) As clsWSRecord
        Dim FoundRecord As clsWSRecord = Nothing
        Dim SearchRecord As clsWSRecord = Nothing
        Dim datum As String
        Dim count As Integer
        Dim x As Integer, y As Integer
        Dim MaxDate As Integer

        If Kette Is Nothing Then Return Nothing

        With Kette
            count = .Count
            If count > 0 Then
                MaxDate = 0
                ' The date column is located by name in the chain's field definition, so the same
                ' search serves both the VAK and the Inso chain.
                x = .Control.FeldNummer("Datum")

                For y = 1 To count
                    SearchRecord = .Record(y, False)
                    If Not SearchRecord Is Nothing Then
                        datum = SearchRecord.Fields(x)
                        If Len(datum) > 0 Then
                            If JulianDay(datum) > MaxDate Then
                                FoundRecord = .Record(y, False)
                                MaxDate = JulianDay(datum)
                            End If
                        End If
                    End If
                Next
            End If
        End With

        Return FoundRecord
    End Function

    ''' <summary>
    ''' Writes a distance line "km ab Büro: ... - AG: ..." into Info and the address coordinates
    ''' into InfoTipp. GVDistance scales the geodistance by 1000, and this method multiplies by
    ''' 0.001 to reverse that, so 12345 is passed to WSStr as 12.345.
    ''' </summary>
    Public Sub GetDistances(Record As clsWSRecord, ByRef Info As String, ByRef InfoTipp As String)
        Dim VomBuero As Integer = GVDistance(Record, 1)
        Dim VomGericht As Integer = GVDistance(Record, 2)
        If VomGericht + VomBuero > 0 Then
            Info = "km ab "
            If VomBuero > 0 Then
                ' Values of 10,000,000 or more come from the placeholder distance 100000 that
                ' GVDistance uses when a reference point is missing (100000 × 1000 = 100,000,000),
                ' so they are dropped. Resetting VomBuero to 0 keeps the " - " separator from
                ' being written before the court part.
                If VomBuero < 10000000 Then
                    Info &= "Büro: " & WSStr(VomBuero * 0.001, 3)
                Else
                    VomBuero = 0
                End If
            End If
            If VomGericht > 0 Then
                If VomGericht < 10000000 Then
                    If VomBuero > 0 Then Info &= " - "
                    Info &= "AG: " & WSStr(VomGericht * 0.001, 3)
                End If
            End If
            ' The tooltip gets latitude first, and longitude is added only if the latitude
            ' produced text. When both distances are 0, Info is left as the caller passed it.
            InfoTipp = GeoKoordinate(WSVal(Record.Fields(DBs.fAdrBreitengrad)), False)
            If Len(InfoTipp) > 0 Then
                InfoTipp &= " - " & GeoKoordinate(WSVal(Record.Fields(DBs.fAdrLaengengrad)), True)
            End If
        End If
        ' The fallback tooltip is set whenever no coordinate text exists, including when no
        ' distance was found and the caller passed an empty InfoTipp.
        If Len(InfoTipp) = 0 Then InfoTipp = "Keine Koordinaten zu dieser Adresse zu ermitteln"
    End Sub

    ''' <summary>
    ''' Compares the given name case-insensitively with each installed printer name. Returns False
    ''' if none matches or no printers are installed.
    ''' </summary>
    Public Function ExistPrinter(ByVal TreiberName As String) As Boolean
        For Each Drucker As String In PrinterSettings.InstalledPrinters
            If UCase(TreiberName) = UCase(Drucker) Then Return True
        Next
        Return False
    End Function

    ''' <summary>
    ''' Reads every file number of one register and year into Feld(column, row) and returns the row
    ''' count, or 0 when nothing was kept. Columns 0-2 hold the first three record fields, column 3
    ''' the creditor names, column 4 the debtor names (plus address with GanzeAdresse) and column 5
    ''' the debtor index. Without a search each file number owns row Zaehler - ErsteAkte, and
    ''' skipped entries leave that row empty. With a search only matches are appended.
    ''' </summary>
    Public Function LeseGanzesRegister(RegTyp As Enums.eSperren, Jahr As Integer, ByRef Feld(,) As String, Optional SuchString As String = Nothing, _
                                       Optional SucheIn As Enums.eSearchIn = Enums.eSearchIn.sKein, Optional ByVal GanzeAdresse As Boolean = False, _
                                       Optional JederSchuldner As Boolean = False, Optional Progress As clsProgress = Nothing) As Integer
        Dim inhalt As String = String.Empty
        Dim Akte As DRAkte = Nothing
        Dim FeldX() As String = Nothing
        Dim SuchArray() As String = Nothing
        Dim ErsteAkte As Integer, LetzteAkte As Integer, Zaehler As Integer
        Dim SucheJaNein As Boolean
        Dim aktendr As String = String.Empty
        Dim ZaeComp As Integer

        Feld = Nothing
        ' ErsteAkte starts at 0, so whenever a last file number exists, the first one is fetched
        ' from the register too.
        LetzteAkte = IntVal(Register.LetzteAkte(RegTyp, Jahr))

        If LetzteAkte > 0 Then

            'Ersten DR finden
            If ErsteAkte < LetzteAkte Then ErsteAkte = Register.ErsteAkte(RegTyp, Jahr)

            ChangeMouse(True)

            ' A filtered search needs both a search string and a search field. Searching
            ' third-party debtors counts as unfiltered here, so Feld is pre-sized for it and
            ' trimmed after the loop.
            SucheJaNein = Len(SuchString) > 0 And SucheIn > 0 And SucheIn <> Enums.eSearchIn.sAlleDrittSchuldner
            If SucheJaNein Then
                ZaeComp = 0
            Else
                ' Allocates one row per file number, e.g. files 1 to 250 give Feld(5, 249).
                ReDim Feld(5, LetzteAkte - ErsteAkte)
            End If

            ' Commas become spaces and one pass collapses double spaces before upper-casing, so
            ' "ABC, Bau" gives the words "ABC" and "BAU". Every word must occur in the compared
            ' name for a match. An empty search string leaves one empty word, which InStr finds in
            ' any text.
            SuchString = UCase(Trim(Replace(Replace(SuchString, ",", " "), "  ", " ")))
            SuchArray = Split(SuchString)

            Akte = New DRAkte

            For Zaehler = ErsteAkte To LetzteAkte
                If Not Progress Is Nothing Then Progress.InfoText = "Ich bearbeite Akte " & Zaehler.ToString & " von " & LetzteAkte.ToString
                If SucheIn = Enums.eSearchIn.sAlleDrittSchuldner Then
                    With Akte
                        .NoRecordSearch = True
                        ' The file key is the file number followed by the two-digit year. Adding
                        ' 100 keeps a leading zero and also handles four-digit years: 123 with
                        ' 2024 gives "12324", and 123 with 5 gives "12305".
                        .Lesen(RegTyp, Zaehler & Right(100 + Jahr, 2))
                        If .Fehler = Enums.AktenFehler.keinFehler Then
                            If .AnzahlDrittschuldner > 0 Then
                                CheckDrittSchuldner(Akte, SuchArray, Feld, ZaeComp, GanzeAdresse)
                            End If
                        End If
                        .NoRecordSearch = False
                    End With
                Else
                    inhalt = Register.Buffer(RegTyp, Jahr, Zaehler)

                    ' A buffer that is empty apart from NUL characters is replaced by 17 empty
                    ' fields. These fail the file-number check below and produce no row.
                    If Len(Trim(Replace(inhalt, Chr(0), ""))) <> 0 Then

                        ' Splitting into at most 17 parts leaves everything after the 16th
                        ' carriage return in FeldX(16). FillArray later cuts that element at its
                        ' first CR.
                        FeldX = Split(inhalt, Chr(13), 17)
                        If Len(FeldX(0)) > 0 Then
                            ' A first field starting with character 255 marks an entry that is
                            ' skipped the same way. Otherwise the file object is loaded so that
                            ' CheckSchuldner can read its debtors.
                            If Asc(FeldX(0)) = 255 Then
                                ReDim FeldX(16)
                            Else
                                Akte = Register.Akte(RegTyp, Zaehler & Right(100 + Jahr, 2))
                            End If
                        Else
                            FeldX = Nothing
                        End If
                    Else
                        ReDim FeldX(16)
                    End If
                    If IsBound(FeldX) Then
                        If UBound(FeldX) >= 16 Then
                            ' VB converts True to -1, so the expected length is 7 for file numbers
                            ' above 9999 and 6 otherwise. Dropping the two year digits must give
                            ' the counter, e.g. "012324" for file 123.
                            If Len(FeldX(0)) = 6 - (Zaehler > 9999) AndAlso IsNumeric(FeldX(0)) Then
                                If IntVal(Left(FeldX(0), Len(FeldX(0)) - 2)) = Zaehler Then
                                    ' Only name fields 3, 4, 13 and 14 are converted from the
                                    ' marked UTF-8 form; all other fields are used as stored.
                                    FeldX(3) = CheckUTF8(FeldX(3))
                                    FeldX(4) = CheckUTF8(FeldX(4))
                                    FeldX(13) = CheckUTF8(FeldX(13))
                                    FeldX(14) = CheckUTF8(FeldX(14))
                                    If Not SucheJaNein Then

                                        Feld(0, Zaehler - ErsteAkte) = FeldX(0)
                                        Feld(1, Zaehler - ErsteAkte) = FeldX(1)
                                        Feld(2, Zaehler - ErsteAkte) = FeldX(2)
                                        Feld(3, Zaehler - ErsteAkte) = FeldX(3) & " " & FeldX(4)
                                        Feld(4, Zaehler - ErsteAkte) = FeldX(13) & " " & FeldX(14)
                                        ' Column 5 holds the debtor index, which is 1 for the
                                        ' register's own debtor line.
                                        Feld(5, Zaehler - ErsteAkte) = "1"

                                    Else
                                        Select Case SucheIn
                                            Case Enums.eSearchIn.sGlaeubiger
                                                aktendr = FeldX(3) & " " & FeldX(4)
                                                FillArray(aktendr, SuchArray, Feld, FeldX, ZaeComp, GanzeAdresse, 1)
                                            Case Enums.eSearchIn.sSchuldner
                                                aktendr = FeldX(13) & " " & FeldX(14)
                                                FillArray(aktendr, SuchArray, Feld, FeldX, ZaeComp, GanzeAdresse, 1)
                                            Case Enums.eSearchIn.sAlleSchuldner
                                                ' CheckSchuldner re-reads the file loaded above and
                                                ' may overwrite FeldX(13) and FeldX(14).
                                                CheckSchuldner(Akte, RegTyp, SuchArray, FeldX, Feld, ZaeComp, GanzeAdresse)
                                        End Select
                                    End If
                                End If
                            End If
                        End If
                    End If
                End If
            Next
            ' A search without matches returns Nothing. For third-party debtors, the pre-sized
            ' array is cut down to the ZaeComp rows actually written, or cleared if none were.
            If SucheJaNein AndAlso ZaeComp = 0 Then
                Feld = Nothing
            Else
                If SucheIn = Enums.eSearchIn.sAlleDrittSchuldner Then
                    If ZaeComp > 0 Then
                        ReDim Preserve Feld(UBound(Feld, 1), ZaeComp - 1)
                    Else
                        Feld = Nothing
                    End If
                End If
            End If
            ChangeMouse(False)
        End If
        ' UBound of dimension 2 plus 1 is the row count. When Feld is not bound, the function ends
        ' without Return and yields the Integer default 0.
        If IsBound(Feld) Then Return UBound(Feld, 2) + 1
        Akte = Nothing
    End Function

    ''' <summary>
    ''' Text starting with character 127 is treated as marked UTF-8: the marker is removed and the
    ''' rest is converted with UTF8ToAnsi. Empty input returns Nothing, and other text is returned
    ''' unchanged; the ByRef argument itself is never modified.
    ''' </summary>
    Private Function CheckUTF8(ByRef Text As String) As String
        If Len(Text) > 0 Then
            If AscW(Text) = 127 Then
                Return UTF8ToAnsi(Mid(Text, 2))
            Else
                Return Text
            End If
        Else
            Return Nothing
        End If
    End Function

    ''' <summary>
    ''' Appends a row for each third-party debtor of the file whose upper-cased Name1 and Name2
    ''' contain all search words, advancing Zaehler per row. The array grows only when Zaehler
    ''' passes its last row, which fits the pre-sized array from LeseGanzesRegister. Only columns 0
    ''' to 3 are written, with column 3 as creditor ./. first debtor.
    ''' </summary>
    Private Sub CheckDrittSchuldner(Akte As DRAkte, ByRef SuchWorte() As String, ByRef ZielArray(,) As String, ByRef Zaehler As Integer, GanzeAdresse As Boolean)
        Dim DS As Integer
        Dim x1 As Integer
        Dim Found As Boolean
        Dim test As String

        If Akte Is Nothing Then Exit Sub

        With Akte
            For DS = 1 To .AnzahlDrittschuldner
                With .DrittSchuldner(DS)
                    test = UCase(.Name1 & " " & .Name2)
                    Found = True
                    For x1 = 0 To UBound(SuchWorte)
                        If InStr(1, test, SuchWorte(x1)) <= 0 Then
                            Found = False
                            Exit For
                        End If
                    Next
                End With
                If Found Then
                    If Zaehler > UBound(ZielArray, 2) Then ReDim Preserve ZielArray(UBound(ZielArray, 1), Zaehler)
                    ZielArray(0, Zaehler) = .DRNr
                    ZielArray(1, Zaehler) = .AuftragsEingang
                    ZielArray(2, Zaehler) = .ArtAuftrag
                    ZielArray(3, Zaehler) = .Glaeubiger.Name1 & " ./. " & .Schuldner(1).Name1
                    Zaehler += 1
                End If
            Next
        End With
    End Sub

    ''' <summary>
    ''' Re-reads the file named by SuchArray(0) and passes each existing debtor's names to
    ''' FillArray, with the debtor number as index. For the second and later debtors, SuchArray(13)
    ''' and SuchArray(14) are overwritten so column 4 shows that debtor. Because SuchArray is ByRef,
    ''' the caller's FeldX keeps the last debtor's names afterwards.
    ''' </summary>
    Private Sub CheckSchuldner(Akte As DRAkte, Register As Enums.eSperren, ByRef SuchWorte() As String, ByRef SuchArray() As String, ByRef ZielArray(,) As String, _
                               ByRef Zaehler As Integer, GanzeAdresse As Boolean, Optional JederSchuldner As Boolean = False)
        Dim SchNr As Integer
        Dim test As String

        If Akte Is Nothing Then Exit Sub

        If IsBound(SuchArray) Then
            With Akte
                .NoRecordSearch = True
                .Lesen(Register, SuchArray(0), True)
                For SchNr = 1 To .AnzahlSchuldner
                    If Not .Schuldner(SchNr) Is Nothing Then
                        With .Schuldner(SchNr)
                            test = .Name1 & " " & .Name2
                            If SchNr > 1 Then
                                SuchArray(13) = .Name1
                                SuchArray(14) = .Name2
                            End If
                        End With
                        FillArray(test, SuchWorte, ZielArray, SuchArray, Zaehler, GanzeAdresse, SchNr)
                    End If
                Next
                .NoRecordSearch = False
            End With
        End If

    End Sub

    ''' <summary>
    ''' Adds one row to ZielArray when the upper-cased Vergleich contains every search word. ReDim
    ''' Preserve sets the last row index to Zaehler and also creates the array when it is still
    ''' Nothing, so Zaehler must equal the current row count.
    ''' </summary>
    Private Sub FillArray(Vergleich As String, ByRef SuchWorte() As String, ByRef ZielArray(,) As String, ByRef SuchArray() As String, ByRef Zaehler As Integer, _
                          ByVal GanzeAdresse As Boolean, Index As Integer)
        Dim Found As Boolean
        Dim test As String
        Dim x1 As Integer

        If IsBound(SuchArray) Then

            test = UCase(Vergleich)

            Found = True
            For x1 = 0 To UBound(SuchWorte)
                If InStr(1, test, SuchWorte(x1)) <= 0 Then
                    Found = False
                    Exit For
                End If
            Next

            If Found Then
                ReDim Preserve ZielArray(0 To 5, Zaehler)

                ZielArray(0, Zaehler) = SuchArray(0)
                ZielArray(1, Zaehler) = SuchArray(1)
                ZielArray(2, Zaehler) = SuchArray(2)
                ZielArray(3, Zaehler) = SuchArray(3) & " " & SuchArray(4)
                ZielArray(4, Zaehler) = SuchArray(13) & " " & SuchArray(14)
                ZielArray(5, Zaehler) = Index
                ' With GanzeAdresse, the debtor column gets the address appended after " |, ":
                ' first the BRIEFKOPFOBEN field, then FeldX(16) cut at its first CR, because that
                ' element holds the rest of the split buffer. SuchArray(16) is shortened in place.
                If GanzeAdresse Then
                    x1 = InStr(1, SuchArray(16), vbCr)
                    If x1 > 0 Then SuchArray(16) = Left(SuchArray(16), x1 - 1)
                    ZielArray(4, Zaehler) = Trim(ZielArray(4, Zaehler)) & " |, " & SuchArray(BRIEFKOPFOBEN) & ", " & SuchArray(16)
                End If
                Zaehler += 1
            End If
        End If
    End Sub

    ''' <summary>
    ''' Returns the distance from the debtor's address to the office (VonOrt 1), to the court
    ''' (VonOrt 2), or for any other value the nearer of the two. The result is the geodistance
    ''' times 1000, truncated by Int. It returns 0 when there is no longitude field, the debtor's
    ''' longitude is 0 or -1, or no reference point has a longitude.
    ''' </summary>
    Public Function GVDistance(Schuldner As clsWSRecord, Optional VonOrt As Integer = 0) As Integer
        Dim SchuldnerLaengengrad As Double
        Dim SchuldnerBreitengrad As Double
        Dim Distanz As Integer
        Dim LaengenGrad As Double
        Dim BreitenGrad As Double
        Dim LaengenGradAG As Double
        Dim BreitenGradAG As Double
        Dim VomAGnachSchuldner As Double
        Dim VomOrtNachSchuldner As Double

        If DBs.fAdrLaengengrad > 0 Then
            SchuldnerLaengengrad = WSVal(Schuldner.Fields(DBs.fAdrLaengengrad))
            ' Both 0 and -1 count as missing longitudes. A latitude is read only when its
            ' longitude is present.
            If SchuldnerLaengengrad <> 0 AndAlso SchuldnerLaengengrad <> -1 Then
                With Anwender
                    If VonOrt <> 2 Then
                        LaengenGrad = .LaengenGrad
                        If LaengenGrad <> 0 Then BreitenGrad = .BreitenGrad
                    End If
                    If VonOrt <> 1 Then
                        LaengenGradAG = .LaengenGradAG
                        If LaengenGradAG = -1 Then LaengenGradAG = 0
                        If LaengenGradAG <> 0 Then BreitenGradAG = .BreitenGradAG
                    End If
                    If LaengenGrad <> 0 OrElse LaengenGradAG <> 0 Then
                        SchuldnerBreitengrad = WSVal(Schuldner.Fields(DBs.fAdrBreitengrad))
                        If LaengenGradAG <> 0 Then
                            VomAGnachSchuldner = GeoDistance(LaengenGradAG, BreitenGradAG, SchuldnerLaengengrad, SchuldnerBreitengrad)
                        Else
                            ' A missing reference point gets distance 100000, so in the default
                            ' case the other point is chosen, and GetDistances filters the scaled
                            ' value out.
                            VomAGnachSchuldner = 100000
                        End If
                        If LaengenGrad <> 0 Then
                            VomOrtNachSchuldner = GeoDistance(LaengenGrad, BreitenGrad, SchuldnerLaengengrad, SchuldnerBreitengrad)
                        Else
                            VomOrtNachSchuldner = 100000
                        End If
                        Select Case VonOrt
                            Case 1
                                ' Example: a geodistance of 12.3456 gives Int(12345.6) = 12345.
                                Distanz = Int(VomOrtNachSchuldner * 1000)
                            Case 2
                                Distanz = Int(VomAGnachSchuldner * 1000)
                            Case Else
                                If VomOrtNachSchuldner < VomAGnachSchuldner Then
                                    Distanz = Int(VomOrtNachSchuldner * 1000)
                                Else
                                    Distanz = Int(VomAGnachSchuldner * 1000)
                                End If
                        End Select
                    End If
                End With
            End If
        End If
        Return Distanz
    End Function

    ''' <summary>
    ''' The statistics getters search the module arrays mKeys, mStatistikTitel, mStatistikEingang
    ''' and mKennZiffern linearly, from index 1 to mStatistikCount. The data is loaded on first use,
    ''' so AlleKennziffern only matters for the call that triggers loading, and a load that yields
    ''' no entries is retried on the next call. An unknown type returns Nothing.
    ''' </summary>
    Public Function GibStatistikTitel(StatistikTyp As Enums.eStatistikNeu, Optional AlleKennziffern As Boolean = False) As String
        If mStatistikCount = 0 Then ReadStatistikData(AlleKennziffern)
        If mStatistikCount > 0 Then
            For x As Integer = 1 To mStatistikCount
                If mKeys(x) = StatistikTyp Then Return mStatistikTitel(x)
            Next
        End If
        Return Nothing
    End Function

    ''' <summary>
    ''' Uses the same lazy load and search; an unknown type returns False.
    ''' </summary>
    Public Function GibStatistikAlsEingang(StatistikTyp As Enums.eStatistikNeu, Optional AlleKennziffern As Boolean = False) As Boolean
        If mStatistikCount = 0 Then ReadStatistikData(AlleKennziffern)
        If mStatistikCount > 0 Then
            For x As Integer = 1 To mStatistikCount
                If mKeys(x) = StatistikTyp Then Return mStatistikEingang(x)
            Next
        End If
        Return False
    End Function

    ''' <summary>
    ''' Returns the code stored for the type, or Nothing when the type is unknown.
    ''' </summary>
    Public Function GibStatistikKennziffer(StatistikTyp As Enums.eStatistikNeu, Optional AlleKennziffern As Boolean = False) As String
        If mStatistikCount = 0 Then ReadStatistikData(AlleKennziffern)
        If mStatistikCount > 0 Then
            For x As Integer = 1 To mStatistikCount
                If mKeys(x) = StatistikTyp Then Return mKennZiffern(x)
            Next
        End If
        Return Nothing
    End Function

    ''' <summary>
    ''' Reverse lookup from code to type by exact string comparison. Without a match, the function
    ''' ends without Return and yields the enum's default value 0.
    ''' </summary>
    Public Function GibStatistikKey(Kennziffer As String, Optional AlleKennziffern As Boolean = False) As Enums.eStatistikNeu
        If mStatistikCount = 0 Then ReadStatistikData(AlleKennziffern)
        For x As Integer = 1 To mStatistikCount
            If mKennZiffern(x) = Kennziffer Then Return mKeys(x)
        Next
    End Function

    ''' <summary>
    ''' Loads the distance table from RKKVTab.win in the application data directory on first access
    ''' and caches it in mEntfernungen. Duplicates by column 1 are removed before Commit. Walking x
    ''' downward and comparing with items 1 to x - 1 keeps the first occurrence, and removing item x
    ''' never shifts the items still to be checked. Example: keys A, B, A lose item 3 and keep A, B.
    ''' </summary>
    Public ReadOnly Property Entfernungen As DatenTab
        Get
            If mEntfernungen Is Nothing Then
                mEntfernungen = New DatenTab(MakePath(App_DataDir, "RKKVTab.win"), 2, "SL")
                With mEntfernungen
                    Dim StrA As String
                    For x As Integer = .Count To 1 Step -1
                        StrA = .Item(x, 1)
                        For y As Integer = 1 To x - 1
                            If StrA = .Item(y, 1) Then
                                .Remove(x)
                                Exit For
                            End If
                        Next
                    Next
                    .Commit()
                End With
            End If
            Return mEntfernungen
        End Get
    End Property

    ''' <summary>
    ''' Finds an address record by Name1, Name2 and Strasse through the Name1 index, returning
    ''' Nothing for a missing address or index. Error 6 during the lookup triggers a Repair of that
    ''' index and one retry. Other errors are ignored and leave the result Nothing, because the
    ''' function value is set only by a successful FindRecord.
    ''' </summary>
    Public Function FindAdrRecord(Adr As Adresse) As clsWSRecord
        If Adr Is Nothing Then Return Nothing
        Dim AdrIndex As clsWSIndex
        With Adr
            AdrIndex = AdressenIndex(DBs.fAdrName1)
            If AdrIndex Is Nothing Then Return Nothing
            On Error Resume Next
            FindAdrRecord = AdrIndex.FindRecord(.Name1, .Name2, .Strasse)
            If Err.Number = 6 Then
                Repair(DBs.Adressen, DBs.fAdrName1, "Fehler 6 bei Findrecord über Name1 auf Adressen")
                FindAdrRecord = AdrIndex.FindRecord(.Name1, .Name2, .Strasse)
            End If
            On Error GoTo 0
        End With
    End Function

End Module
