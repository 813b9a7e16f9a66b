' Moves data between the entry form, the list grid and storage for the payment lists, dispatching
' on mListenTyp. FillData prefills the entry form from an address and the current Akte, using
' FillKR for cost amounts and MachRubrum for the case title. SaveData sends Ueberweisung and
' OffenePosten grids to table objects that are committed, and Lastschrift rows to the
' Lastschriften collection. Scheck, Nachnahme, Zahlschein and Botenliste grids are split by
' BuildArray into "I"-marked and other rows, written to a .dri and a .kb2 file respectively. Each
' write runs MakeSecureCopy first, which moves the old file to a .sik backup through the shared
' mSecureFileName and is then deleted again.
Option Strict Off
Option Explicit On

Imports System.IO
Imports Workshop.GVDaten
Imports Workshop.GVDaten.Enums
Imports Workshop.WSRtmNet
Imports Workshop.WSRtmNet.clsRtm
Imports Workshop.WSRtmNet.clsCommon
Imports Workshop.WSRtmNet.Declarations
Imports Workshop.WSRtmNet.WSStart

Partial Public Class clsZahlungsverkehr
    Inherits WSClass
    Implements iSortHelper
    Implements iFolderChecker



    ''' <summary>
    ''' Fills frmEingabe from Adr; does nothing when Adr or the form is Nothing. ScheckNr is only
    ''' used for the Scheck list.
    ''' </summary>
    Private Sub FillData(ByVal Adr As Adresse, Optional ByVal ScheckNr As String = vbNullString)

        ' Field offset: Ueberweisung layouts start one field earlier than every other list, so i
        ' shifts all relative indices. For a Lastschrift (i = 1), Name1 lands in field 3, IBAN in
        ' 8, costs from 11 and the Rubrum in 18.
        Dim i As Integer
        Dim Feld As Integer
        Select Case mListenTyp
            Case eZahlVerkTyp.zUeberweisung
                i = 0
            Case Else
                i = 1
        End Select
        If Adr IsNot Nothing Then
            If frmEingabe IsNot Nothing Then
                With frmEingabe
                    .Text(2 + i) = Adr.Name1
                    .Text(3 + i) = Adr.Name2
                    .Text(4 + i) = Adr.Strasse
                    .Text(5 + i) = Adr.PLZOrt
                    .Text(6 + i) = Adr.Az
                    Select Case mListenTyp
                        Case eZahlVerkTyp.zUeberweisung, eZahlVerkTyp.zLastSchrift
                            .Text(7 + i) = Adr.IBAN
                            .Text(8 + i) = Adr.Bank
                            .Text(9 + i) = Adr.BIC
                            If mListenTyp = eZahlVerkTyp.zLastSchrift Then
                                ' Lastschrift keeps the Rubrum in a fixed field, while
                                ' Ueberweisung (i = 0) puts it in the form's last field, .Felder.
                                .Text(17 + i) = MachRubrum()
                            Else
                                .Text(.Felder - i) = MachRubrum()
                            End If
                            ' Costs go directly after BIC, e.g. fields 10 to 16 for an
                            ' Ueberweisung.
                            FillKR(10 + i)
                            If mListenTyp = eZahlVerkTyp.zLastSchrift Then
                                ' The mandate date is taken from the debtor payment way of mAkte
                                ' and is only copied when it is numeric. It uses fixed field 19,
                                ' not 19 + i.
                                Dim d As String = mAkte.Zahlungsweg(eZahlungsweg.KSchuldner).Property("DatumEinzugsermaechtigung")
                                If IsNumeric(d) Then
                                    .Text(19) = d
                                End If
                                ' A sequence type is looked up only when the IBAN is not purely
                                ' numeric. The address is matched in the Adressen index by Name1,
                                ' Name2 and Strasse.
                                If Not IsNumeric(Adr.IBAN) Then
                                    ' die Adresse muss initalisiert sein.
                                    Dim a As clsWSRecord = DBs.Adressen.Records.Index(DBs.fAdrName1).FindRecord(Adr.Name1, Adr.Name2, Adr.Strasse, False)
                                    If a IsNot Nothing Then
                                        ' A stored value of 1 is replaced by 2, other positive
                                        ' values are copied, and a zero or non-numeric value also
                                        ' yields "2". If no record is found, the field is left as
                                        ' it was.
                                        If Val(a.Fields(DBs.fAdrSequenceType)) > 0 Then
                                            If IntVal(a.Fields(DBs.fAdrSequenceType)) = 1 Then
                                                .Text(19 + i) = 2
                                            Else
                                                .Text(19 + i) = a.Fields(DBs.fAdrSequenceType)
                                            End If
                                        Else
                                            .Text(19 + i) = "2"
                                        End If
                                    End If
                                End If
                            End If
                            ' With an IBAN present the cursor jumps past the bank data to the
                            ' first cost field (10 + i); otherwise it goes to the IBAN field (7 +
                            ' i).
                            If Len(Adr.IBAN) > 0 Then
                                Feld = 10
                            Else
                                Feld = 7
                            End If
                            .SetFocusField(Feld + i)
                        ' The Scheck layout uses absolute field numbers 15 to 18 for ScheckNr and
                        ' bank data, while its costs start at field 8.
                        Case eZahlVerkTyp.zScheckEinreicher
                            .Text(15) = ScheckNr
                            .Text(16) = Adr.IBAN
                            .Text(17) = Adr.Bank
                            .Text(18) = Adr.BIC
                            FillKR(7 + i)
                            .SetFocusField(7 + i)
                        ' These three lists have no bank fields, so costs start right after Az and
                        ' the Rubrum goes into the last field.
                        Case eZahlVerkTyp.zNachNahmen, eZahlVerkTyp.zZahlschein, eZahlVerkTyp.zBotenListe
                            FillKR(7 + i)
                            .Text(.Felder) = MachRubrum()
                            .SetFocusField(7 + i)
                    End Select
                End With
            End If
        End If

    End Sub

    ''' <summary>
    ''' Writes the seven amounts Kosten5a to Kosten5g into consecutive fields Start to Start + 6,
    ''' only when mRegister is DR2. Amounts of zero or less leave their field untouched, so existing
    ''' input survives.
    ''' </summary>
    Private Sub FillKR(ByVal Start As Integer)
        Dim d As Double
        With frmEingabe
            If mRegister = eSperren.DR2 Then
                d = mAkte.Kosten5a
                If d > 0 Then
                    ' Two decimals with the locale's separator, e.g. 12.5 becomes 12.50.
                    .Text(Start) = Format(d, "##0.00")
                End If
                d = mAkte.Kosten5b
                If d > 0 Then
                    .Text(Start + 1) = Format(d, "##0.00")
                End If
                d = mAkte.Kosten5c
                If d > 0 Then
                    .Text(Start + 2) = Format(d, "##0.00")
                End If
                d = mAkte.Kosten5d
                If d > 0 Then
                    .Text(Start + 3) = Format(d, "##0.00")
                End If
                d = mAkte.Kosten5e
                If d > 0 Then
                    .Text(Start + 4) = Format(d, "##0.00")
                End If
                d = mAkte.Kosten5f
                If d > 0 Then
                    .Text(Start + 5) = Format(d, "##0.00")
                End If
                d = mAkte.Kosten5g
                If d > 0 Then
                    .Text(Start + 6) = Format(d, "##0.00")
                End If
            End If
        End With
    End Sub

    ''' <summary>
    ''' Builds "Glaeubiger ./. Schuldner" from Name1 plus ", Name2" when Name2 is non-empty, using
    ''' the first Schuldner. It returns an empty string without mAkte.
    ''' </summary>
    Private Function MachRubrum() As String
        MachRubrum = String.Empty
        If mAkte IsNot Nothing Then
            With mAkte

                MachRubrum = .Glaeubiger.Name1
                If Len(.Glaeubiger.Name2) > 0 Then MachRubrum &= ", " & .Glaeubiger.Name2
                MachRubrum &= " ./. " & .Schuldner(1).Name1
                If Len(.Schuldner(1).Name2) > 0 Then MachRubrum &= ", " & .Schuldner(1).Name2

            End With
            ' Capped at 52 characters, e.g. a 60-character result keeps only its first 52.
            If Len(MachRubrum) > 52 Then
                MachRubrum = Left$(MachRubrum, 52)
            End If
        End If
    End Function

    ''' <summary>
    ''' Only asks when mDirty is set; the answer can be Yes, No or Cancel.
    ''' </summary>
    Private Function FrageSpeichern() As TaskDialogResult
        If mDirty Then
            Return WSMsgBox("Die Daten wurden verändert." & vbCr &
                            vbCr &
                            "Änderungen jetzt speichern?",
                            OptText(StandardText(StringIDs.Save)),
                            WSMsgBoxButtons.YesNoCancel,
                            TDStandardIcon.Question)
        End If
        ' An unchanged list reports No, so callers proceed as if the user declined saving.
        Return TaskDialogResult.No
    End Function

    ''' <summary>
    ''' Dispatches to the writer for mListenTyp; list types not listed write nothing.
    ''' </summary>
    Private Sub SaveData()

        mSaving = True
        Select Case mListenTyp
            Case eZahlVerkTyp.zUeberweisung
                SaveUeberweisung()
            Case eZahlVerkTyp.zOffenePosten
                SaveOffenPosten()
            Case eZahlVerkTyp.zLastSchrift
                SaveLastschrift()
            Case eZahlVerkTyp.zNachNahmen, eZahlVerkTyp.zZahlschein, eZahlVerkTyp.zBotenListe
                SaveNachNahmeZahlScheinBotenListe()
            Case eZahlVerkTyp.zScheckEinreicher
                SaveScheckEinreicher()

        End Select
        ' Dirty state is cleared and save button 0 disabled after any branch, including when no
        ' writer ran.
        mSaving = False
        mDirty = False
        CType(frmZahlVerk, WSFormUC).ButtonEnabled(0) = False

    End Sub

    ''' <summary>
    ''' Moves an existing FileName to App_DataDir\&lt;base name&gt;.sik and records that path in
    ''' mSecureFileName for the writers. It returns True when the file is absent or renamed. On a
    ''' runtime error it shows a message and returns the Boolean default False, so the caller skips
    ''' writing.
    ''' </summary>
    Private Function MakeSecureCopy(ByVal FileName As String) As Boolean

        On Error GoTo Fehler

        If Exist(FileName) Then
            ' The backup always lives in App_DataDir, whatever folder FileName is in.
            mSecureFileName = MakePath(App_DataDir, BaseName(FileName) & ".sik")
            ' An older backup must be removed first. If SecureKill fails, the original stays in
            ' place and True is still returned.
            If Exist(mSecureFileName) AndAlso Len(mSecureFileName) > 0 Then
                If SecureKill(mSecureFileName) Then
                    Rename(FileName, mSecureFileName)
                End If
            Else
                Rename(FileName, mSecureFileName)
            End If
        End If
        Return True


' Reached only through On Error; Return True above keeps normal flow out of here.
Fehler:
        WSMsgBox("Beim Erstellen der Sicherungskopie ist Fehler " & Err.Number & " (" & Err.Description & ") aufgetreten.", "Fehler")

    End Function

    ''' <summary>
    ''' "I"-marked rows go to Schk.dri and the rest to Schk.kb2. A group with no rows has its file
    ''' deleted so no stale list remains.
    ''' </summary>
    Private Sub SaveScheckEinreicher()

        Dim Counter1 As Integer
        Dim Array1(,) As String = Nothing
        Dim Counter2 As Integer
        Dim Array2(,) As String = Nothing

        ' Counters are the last record index, so -1 means the group is empty.
        BuildArray(Counter1, Array1, Counter2, Array2)

        If Counter1 > -1 Then
            SchreibeScheckEinreicher(True, Array1)
        Else
            KillFile("Schk.dri")
        End If
        If Counter2 > -1 Then
            SchreibeScheckEinreicher(False, Array2)
        Else
            KillFile("Schk.kb2")
        End If

    End Sub

    ''' <summary>
    ''' Writes one record after another: the outer loop walks records (second dimension), the inner
    ''' loop walks fields 0 to 16. Saetze is ByRef and field 0 is rewritten in place, so the caller
    ''' sees the normalised numbers.
    ''' </summary>
    Private Sub SchreibeScheckEinreicher(ByVal DRI As Boolean, ByRef Saetze As String(,))

        Dim FileName As String
        Dim F As StreamWriter = Nothing

        If DRI Then
            FileName = MakePath(App_DataDir, "Schk.dri")
        Else
            FileName = MakePath(App_DataDir, "Schk.kb2")
        End If
        ' Must precede OpenWrite, because it renames the existing file away before a new one is
        ' created.
        If MakeSecureCopy(FileName) Then
            F = OpenWrite(FileName)

            If F IsNot Nothing Then
                Dim Spalte As Integer
                Dim Zeile As Integer

                With frmZahlVerk
                    For Spalte = LBound(Saetze, 2) To UBound(Saetze, 2)

                        For Zeile = LBound(Saetze, 1) To UBound(Saetze, 1)

                            Select Case Zeile

                                ' Field 0 holds the DR number, normalised by MachDRNr6st before
                                ' printing.
                                Case 0
                                    Saetze(Zeile, Spalte) = MachDRNr6st(Saetze(Zeile, Spalte))
                                    WS_Print(F, Saetze(Zeile, Spalte))

                                Case 1 To 5, 13 To 16

                                    WS_Print(F, Saetze(Zeile, Spalte))

                                ' Fields 6 to 12 are amounts: zero, empty or non-numeric text
                                ' prints an empty value, others are reformatted with two decimals.
                                Case 6 To 12

                                    If WSVal(Saetze(Zeile, Spalte)) = 0 Then

                                        WS_Print(F, Nothing)

                                    Else

                                        WS_Print(F, WSStr(WSVal(Saetze(Zeile, Spalte)), 2))

                                    End If

                            End Select

                        Next Zeile
                    Next Spalte

                    WS_Close(F)
                    ' Only a write without a pending error removes the .sik backup, so a failed
                    ' write leaves it in App_DataDir.
                    If Err.Number = 0 Then
                        If Len(mSecureFileName) > 0 AndAlso Exist(MakePath(mSecureFileName)) Then
                            SecureKill(MakePath(App_DataDir, mSecureFileName))
                        End If
                    End If
                End With

            End If
        End If

    End Sub

    ''' <summary>
    ''' Same split as the Scheck list, with file names chosen per list type by SelectFileName.
    ''' </summary>
    Private Sub SaveNachNahmeZahlScheinBotenListe()

        Dim Counter1 As Integer
        Dim Array1(,) As String = Nothing
        Dim Counter2 As Integer
        Dim Array2(,) As String = Nothing

        BuildArray(Counter1, Array1, Counter2, Array2)

        If Counter1 > -1 Then
            SchreibeNachNahmenZahlScheineBotenListe(True, Array1)
        Else
            KillFile(SelectFileName(True))
        End If
        If Counter2 > -1 Then
            SchreibeNachNahmenZahlScheineBotenListe(False, Array2)
        Else
            KillFile(SelectFileName(False))
        End If

    End Sub

    ''' <summary>
    ''' Maps list type and group to Nndr, Zahl or Bodr with .dri (DRI = True) or .kb2 in
    ''' App_DataDir. Other list types get an empty string.
    ''' </summary>
    Private Function SelectFileName(ByVal DRI As Boolean) As String
        SelectFileName = String.Empty
        If DRI Then
            Select Case mListenTyp
                Case eZahlVerkTyp.zNachNahmen
                    SelectFileName = MakePath(App_DataDir, "Nndr.dri")
                Case eZahlVerkTyp.zZahlschein
                    SelectFileName = MakePath(App_DataDir, "Zahl.dri")
                Case eZahlVerkTyp.zBotenListe
                    SelectFileName = MakePath(App_DataDir, "Bodr.dri")
            End Select
        Else
            Select Case mListenTyp
                Case eZahlVerkTyp.zNachNahmen
                    SelectFileName = MakePath(App_DataDir, "Nndr.kb2")
                Case eZahlVerkTyp.zZahlschein
                    SelectFileName = MakePath(App_DataDir, "Zahl.kb2")
                Case eZahlVerkTyp.zBotenListe
                    SelectFileName = MakePath(App_DataDir, "Bodr.kb2")
            End Select
        End If
    End Function

    ''' <summary>
    ''' Same record layout as SchreibeScheckEinreicher, but records only run to field 13, which is
    ''' printed verbatim like fields 1 to 5.
    ''' </summary>
    Private Sub SchreibeNachNahmenZahlScheineBotenListe(ByVal DRI As Boolean, ByRef Saetze As String(,))

        Dim FileName As String
        Dim F As StreamWriter = Nothing

        FileName = SelectFileName(DRI)
        If MakeSecureCopy(FileName) Then
            F = OpenWrite(FileName)

            If F IsNot Nothing Then
                Dim Spalte As Integer
                Dim Zeile As Integer

                With frmZahlVerk

                    For Spalte = LBound(Saetze, 2) To UBound(Saetze, 2)

                        For Zeile = LBound(Saetze, 1) To UBound(Saetze, 1)

                            Select Case Zeile

                                Case 0
                                    Saetze(Zeile, Spalte) = MachDRNr6st(Saetze(Zeile, Spalte))
                                    WS_Print(F, Saetze(Zeile, Spalte))

                                Case 1 To 5, 13

                                    WS_Print(F, Saetze(Zeile, Spalte))

                                Case 6 To 12

                                    If WSVal(Saetze(Zeile, Spalte)) = 0 Then

                                        WS_Print(F, Nothing)

                                    Else

                                        WS_Print(F, WSStr(WSVal(Saetze(Zeile, Spalte)), 2))

                                    End If

                            End Select

                        Next Zeile
                    Next Spalte

                End With
                WS_Close(F)
                If Err.Number = 0 Then
                    If Len(mSecureFileName) > 0 AndAlso Exist(MakePath(App_DataDir, mSecureFileName)) Then
                        SecureKill(MakePath(App_DataDir, mSecureFileName))
                    End If
                End If
            End If
        End If
    End Sub

    ''' <summary>
    ''' Splits the grid into two 2-D arrays indexed (field, record) and returns each group's last
    ''' record index, or -1 when empty.
    ''' </summary>
    Private Sub BuildArray(ByRef CounterDR1 As Integer, ByRef FeldDR1(,) As String, ByRef CounterDR2 As Integer, ByRef FeldDR2(,) As String)

        Dim Z As Integer
        Dim Zeile As Integer
        Dim Spalte As Integer
        Dim DRS() As String
        Dim ArrayDR1(,) As String
        Dim ArrayDR2(,) As String
        Dim SizeDR1 As Integer
        Dim SizeDR2 As Integer
        Dim Max As Integer

        ArrayDR1 = Nothing
        ArrayDR2 = Nothing
        ' Max is the last field index per record: 16 for Lastschrift and Scheck, 13 for the other
        ' three. It stays 0 for any other list type.
        Select Case mListenTyp
            Case eZahlVerkTyp.zLastSchrift, eZahlVerkTyp.zScheckEinreicher
                Max = 16
            Case eZahlVerkTyp.zNachNahmen, eZahlVerkTyp.zZahlschein, eZahlVerkTyp.zBotenListe
                Max = 13
        End Select
        SizeDR1 = -1
        SizeDR2 = -1

        With frmZahlVerk

            Z = .GridRows
            For Zeile = 0 To Z - 1 'alle Zeilen abgrasen

                DRS = .GibDatensatz(Zeile)

                ' Rows for which GibDatensatz returns no bound array are skipped.
                If IsBound(DRS) Then

                    ' The marker in DRS(0) is upper-cased, so "i" and "I" both select group DR1;
                    ' any other Tally result goes to DR2.
                    If Tally(UCase$(DRS(0)), "I") = 1 Then

                        SizeDR1 += 1
                        ' Records are the second dimension because ReDim Preserve can only grow
                        ' the last one.
                        ReDim Preserve ArrayDR1(Max, SizeDR1)

                        For Spalte = LBound(ArrayDR1) To UBound(ArrayDR1)

                            ' Field Spalte takes DRS(Spalte + 1), dropping the marker. Each row
                            ' must therefore supply at least Max + 2 entries.
                            ArrayDR1(Spalte, SizeDR1) = DRS(Spalte + 1)

                        Next Spalte

                    Else

                        SizeDR2 += 1
                        ReDim Preserve ArrayDR2(Max, SizeDR2)

                        For Spalte = LBound(ArrayDR2) To UBound(ArrayDR2)

                            ArrayDR2(Spalte, SizeDR2) = DRS(Spalte + 1)

                        Next Spalte

                    End If

                End If

            Next Zeile

        End With

        ' Example: markers "I", "", "i" give CounterDR1 = 1 (rows 0 and 2) and CounterDR2 = 0.
        CounterDR1 = SizeDR1
        CounterDR2 = SizeDR2
        FeldDR1 = ArrayDR1
        FeldDR2 = ArrayDR2

    End Sub

    ''' <summary>
    ''' Rebuilds Lastschriften from scratch: grid cells 1 to 21 of each row become KB(0) to KB(20),
    ''' and KB(21) stays erased.
    ''' </summary>
    Private Sub SaveLastschrift()
        Dim i As Integer
        Dim KB(21) As String
        Dim s As String
        Dim II As Integer

        If frmZahlVerk IsNot Nothing Then
            With frmZahlVerk
                ' Clearing first means deleted grid rows disappear from the stored list.
                Lastschriften.Clear(True)
                i = .GridRows - 1
                For II = 0 To i
                    WSErase(KB)
                    ' Cell 1 is stored as its Tally count of "I", cell 2 as a normalised DR number
                    ' and cell 19 through DateTo6. Every other cell is copied unchanged.
                    For K As Integer = 1 To 21
                        s = .CellText(II, K)
                        Select Case K
                            Case 1
                                s = CStr(Tally(s, "I"))
                            Case 2
                                s = MachDRNr6st(s)
                            Case 19
                                s = DateTo6(s)
                        End Select
                        KB(K - 1) = s
                    Next
                    ' The same KB array is cleared and refilled for every row before each Add.
                    Lastschriften.Add(KB, True)
                Next
            End With
        End If
    End Sub

    ''' <summary>
    ''' Takes a bare name and deletes it from App_DataDir; any error, such as a locked file, is
    ''' ignored.
    ''' </summary>
    Private Sub KillFile(ByVal FileName As String)
        On Error Resume Next
        FileName = MakePath(App_DataDir, FileName)
        If Exist(FileName) Then
            SecureKill(FileName)
        End If
    End Sub

    ''' <summary>
    ''' Replaces the OffenePosten table with the bound grid rows. Field 0 is normalised as a DR
    ''' number and fields 1 and 13 to 15 pass through DateTo6.
    ''' </summary>
    Private Sub SaveOffenPosten()

        Dim i As Integer
        Dim DRS() As String = Nothing
        Dim II As Integer
        Dim Z As Integer

        BelegTabelle = OffenePosten
        With BelegTabelle
            Z = frmZahlVerk.GridRows - 1
            .Clear()
            ' Grid updates stay locked while rows are read and are released only after Commit and
            ' Signal have run.
            frmZahlVerk.UpdateLocked = True
            For II = 0 To Z

                WSErase(DRS)
                DRS = frmZahlVerk.GibDatensatz(II)
                If IsBound(DRS) Then
                    DRS(0) = MachDRNr6st(DRS(0))
                    DRS(1) = DateTo6(DRS(1))
                    For i = 13 To 15
                        DRS(i) = DateTo6(DRS(i))
                    Next
                    .Add(DRS)
                End If

            Next II

            ' Write table to disk
            .Commit()
            .Signal()

        End With

        frmZahlVerk.UpdateLocked = False
    End Sub


    ''' <summary>
    ''' Like SaveOffenPosten, but only field 0 is rewritten and the grid is not locked.
    ''' </summary>
    Private Sub SaveUeberweisung()

        Dim z As Integer
        Dim A() As String = Nothing
        Dim II As Integer

        BelegTabelle = Ueberweisungen
        With BelegTabelle
            z = frmZahlVerk.GridRows - 1
            .Clear()
            For II = 0 To z

                WSErase(A)
                A = frmZahlVerk.GibDatensatz(II)
                If IsBound(A) Then
                    A(0) = MachDRNr6st(A(0))
                    .Add(A)
                End If

            Next II
            ' Write table to disk
            .Commit()
            .Signal()

        End With
    End Sub

    ''' <summary>
    ''' Builds VolNr from the last four characters of AW(1) padded with zeros, the last two of
    ''' GVDatum, and a four-digit list number.
    ''' </summary>
    Private Sub BuildVolNr()
        Dim i As Integer

        If mListenTyp = eZahlVerkTyp.zLastSchrift Then
            i = 11000
        Else
            i = 10000
        End If

        ' Lastschrift lists add 11000, others 10000. For AW(1) "7" and ListeNummer 5, the result
        ' is "0007", two GVDatum characters and "1005", or "0005" for other lists. The two ranges
        ' stay apart only while ListeNummer is below 1000.
        VolNr = Right$("0000" & AW(1), 4) & Right$(GVDatum, 2) & Right$(CStr(i + ListeNummer), 4)
        ' The log number is the list number, e.g. "0005" for list 5, so each list's file has a name
        ' and message ID of its own.
        LogNr = Right$("0000" & CStr(ListeNummer), 4)

    End Sub

    ''' <summary>
    ''' Zeile is ByRef: it is reset to 15 and returned one step below the rule, so the caller
    ''' continues printing from there.
    ''' </summary>
    Private Sub PrintZettelHeader(ByVal Drucker As Druck, ByRef Zeile As Double)

        If Drucker IsNot Nothing Then
            With Drucker
                Zeile = 15
                .mm(Zeile, 20, Anwender.DienstKurz & " " & Anwender.Name)
                Zeile += 6
                .mm(Zeile, 20, "SEPA Aufträge vom " & GVDatum)
                ' A right-aligned title at x 195 is only written for Ueberweisung and Lastschrift;
                ' other list types get none.
                If mListenTyp = eZahlVerkTyp.zUeberweisung Then
                    .mm(Zeile, 195, "Überweisungen", Druck.eWSDruckKonstantenVB6.wsRechtsbuendig)
                ElseIf mListenTyp = eZahlVerkTyp.zLastSchrift Then
                    .mm(Zeile, 195, "Lastschriften", Druck.eWSDruckKonstantenVB6.wsRechtsbuendig)
                End If
                Zeile += 1
                ' Draws a line across x 20 to 195 at the final Zeile under the header.
                .LinieMM(Zeile, 20, Zeile, 195, False, MAXDIFF)
            End With
        End If
    End Sub


End Class
