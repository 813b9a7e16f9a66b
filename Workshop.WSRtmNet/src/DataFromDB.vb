' Reads one record from a WS database described by a colon-separated connect string and copies
' selected field values into a caller-supplied string array. A second routine expands «NAME» path
' placeholders. GetDataFromDB parses the string from left to right: the database name (with an
' optional >mask folder), the index, the search field, the field mapping list and a trailing
' offset. ReplaceString is applied to the database name before that name is resolved. The
' database's active index is switched only for the lookup and restored afterwards, and the result
' is True only when a record was found and the whole mapping was copied without a runtime error.
Option Explicit On
Option Strict On

Imports System.Runtime.InteropServices

<ComVisible(False)>
Public Module DataFromDB
    ''' <summary>
    ''' DBConnect has the form Name[&gt;Mask]:Index[,…]:SearchField:Mapping[:Offset]. FeldNummer is
    ''' added to every target slot in Felder, and FeldVersatz receives the number read from the
    ''' Offset segment.
    ''' </summary>
    Public Function GetDataFromDB(ByVal DBConnect As String, ByVal FeldNummer As Integer, _
                                  ByVal SuchText As String, ByRef Felder() As String, _
                                  ByRef FeldVersatz As Integer) As Boolean

        Dim FoundPos As Integer, AllText As Boolean, DBName As String
        Dim stp As Integer, EndPos As Integer, HeaderName As String
        Dim FeldX As String, FeldC As String
        Dim VonF As Integer, BisF As Integer
        Dim MaskenDir As String = String.Empty, LineFeld As Integer
        Dim HeaderFeld As String, MaskenPos As Integer
        Dim DB As clsWSDB, Rec As clsWSRecord, DBIndex As Integer
        Dim Dict As Generic.Dictionary(Of String, Object) = Nothing

        ' An unallocated array cannot take results. Answering No returns False; answering Yes
        ' halts only when running in the IDE and otherwise carries on.
        If Not IsBound(Felder) Then
            If WSMsgBox("Das Rückgabearray MUSS entsprechend groß definiert sein." & vbCr & _
                  "Soll das Programm jetzt abgebrochen werden?", _
                  "Fehler mit GetDataFromDB", WSMsgBoxButtons.YesNo, _
                  TDStandardIcon.Error_Red, MessageBoxDefaultButton.Button1, Nothing) = TaskDialogResult.Yes Then
                If WSStart.IstIde Then Stop
            Else
                Return False
            End If
        End If

        AllText = False
        ' The first separator is searched for from position 3 on, so a colon in the first two
        ' characters stays part of the database name.
        EndPos = InStr(3, DBConnect, ":")
        DBName = Left$(DBConnect, EndPos - 1)
        ReplaceString(DBName)
        ' A leading ".." plus one further character (three characters, dropped by Mid starting at
        ' position 4) is resolved against SupportDBPath. The message appears only under the IDE.
        If Left(DBName, 2) = ".." Then
            DBName = MakePath(SupportDBPath, Mid(DBName, 4))
            If WSStart.IstIde Then WSMsgBox("Unzulässige Verwendung von "".."" in DBConnect", "GetDataFromDB", WSMsgBoxButtons.OKOnly, TDStandardIcon.Error_Red, Nothing)
        End If
        ' Text after ">" names a mask folder relative to the database directory. It is passed to
        ' DBSelectAt as "GridMaske" only if that path exists.
        MaskenPos = InStr(DBName, ">")
        If MaskenPos > 0 Then
            MaskenDir = Mid(DBName, MaskenPos + 1)
            DBName = Left$(DBName, MaskenPos - 1)
        End If
        ' Wildcards, an empty name, or a database that neither the application's cache nor
        ' OpenWSDB can provide all end with False.
        If InStr(DBName, "*") > 0 Or InStr(DBName, "?") > 0 Then
            '       Filebox
            WSMsgBox("Hier müßte Filebox noch rein!")
            GoTo Ende
        End If
        If Len(DBName) = 0 Then GoTo Ende
        DB = WSStart.MyApplication.GetDBObject(DBName)
        If DB Is Nothing Then
            DB = OpenWSDB(DBName, False, False)
            If DB Is Nothing Then GoTo Ende
        End If
        If Len(MaskenDir) > 0 Then
            MaskenDir = MakePath(DB.DBDir, MaskenDir)
            If Exist(MaskenDir) Then
                Dict = New Generic.Dictionary(Of String, Object)
                Dict.Add("GridMaske", MaskenDir)
            End If
        End If
        ' In the second segment, a number is used directly as the index number; otherwise it is a
        ' field name that is mapped to that field's index number. Anything from a comma onward is
        ' ignored.
        EndPos = EndPos + 1
        stp = InStr(EndPos, DBConnect, ":")
        HeaderName = Mid$(DBConnect, EndPos, stp - EndPos)
        LineFeld = InStr(HeaderName, ",")
        If LineFeld > 0 Then HeaderName = Left(HeaderName, LineFeld - 1)
        If IsNumeric(HeaderName) Then
            DBIndex = IntVal(HeaderName)
        Else
            DBIndex = DB.Control.IndexNr(DB.Control.FeldNummer(HeaderName))
        End If
        ' SuchText gesetzt?
        EndPos = stp + 1
        stp = InStr(EndPos, DBConnect, ":")
        FeldC = Mid$(DBConnect, EndPos, stp - EndPos)
        ' With index 0, a non-numeric search text is discarded, so DBSelectAt receives an empty
        ' string.
        If DBIndex = 0 And Not IsNumeric(SuchText) Then
            SuchText = vbNullString
        End If
        ' The caller's active index is restored right after the lookup, so this call leaves the
        ' database's index as it found it.
        Dim OldIndex As Integer = DB.IndexNr(DB.ActiveIndex)
        DB.SetIndex(DBIndex)
        Rec = DBSelectAt(DB, FeldC, SuchText, Dict)
        DB.SetIndex(OldIndex)
        If Rec Is Nothing Then GoTo Ende
        With Rec
            EndPos = stp + 1
            stp = InStr(EndPos, DBConnect, ":")
            ' Without a fourth colon the mapping runs to the end of the string, and the offset
            ' segment is then empty.
            If stp = 0 Then stp = Len(DBConnect) + 1
            ' A mapping that starts with "#U" copies nothing but still reports success.
            If Mid$(DBConnect, EndPos, 2) = "#U" Then
                ' wenn kein Feldname angegeben werden soll
            Else
                ' Each comma-separated entry has the form Range=Source. For example, "3.5=10"
                ' gives VonF 3, BisF 5 and LineFeld 10, which is later shifted to 7, so
                ' Felder(FeldNummer+3) through Felder(FeldNummer+5) receive Fields 10, 11 and 12.
                Do While EndPos < stp
                    FoundPos = InStr(EndPos, DBConnect, ",") ' auf ",".
                    If FoundPos = 0 Then FoundPos = stp
                    FeldC = Mid$(DBConnect, EndPos, FoundPos - EndPos)
                    EndPos = FoundPos + 1
                    FoundPos = InStr(FeldC, "=") ' auf "=".
                    HeaderFeld = Mid$(FeldC, FoundPos + 1)
                    FeldC = Left$(FeldC, FoundPos - 1)
                    FoundPos = InStr(FeldC, ".") ' auf ".".
                    If FoundPos > 0 Then
                        VonF = IntVal(Left$(FeldC, FoundPos - 1))
                        BisF = IntVal(Mid$(FeldC, FoundPos + 1))
                        If IsNumeric(HeaderFeld) Then
                            LineFeld = IntVal(HeaderFeld)
                        Else
                            LineFeld = DB.Control.FeldNummer(HeaderFeld)
                        End If
                    Else
                        ' A single slot takes one or more sources joined by "+". The appended "+"
                        ' terminates the last name, so the split loop below consumes every part.
                        VonF = IntVal(FeldC)
                        BisF = VonF
                        HeaderFeld = HeaderFeld & "+"
                    End If

                    ' Any runtime error while copying jumps to StepOn, which returns AllText while
                    ' it is still False.
                    On Error GoTo StepOn
                    If VonF = BisF Then
                        FeldC = vbNullString
                        ' For example, "2=Name+Ort" reads both fields (each by number or by name)
                        ' and joins the non-empty values with a space. Mid then drops the leading
                        ' space, and the result is stored in Felder(FeldNummer+2).
                        Do While Len(HeaderFeld) > 0
                            FoundPos = InStr(HeaderFeld, "+")
                            HeaderName = Left$(HeaderFeld, FoundPos - 1)
                            HeaderFeld = Mid$(HeaderFeld, FoundPos + 1)
                            If IsNumeric(HeaderName) Then
                                LineFeld = IntVal(HeaderName)
                            Else
                                LineFeld = DB.Control.FeldNummer(HeaderName)
                            End If
                            FeldX = .Fields(LineFeld)
                            If Len(FeldX) > 0 Then FeldC = FeldC & " " & FeldX
                        Loop
                        Felder(FeldNummer + VonF) = Mid$(FeldC, 2)
                    Else
                        LineFeld = LineFeld - VonF
                        For FoundPos = VonF To BisF
                            Felder(FeldNummer + FoundPos) = .Fields(LineFeld + FoundPos)
                        Next

                    End If
                    On Error GoTo 0
                Loop
            End If
            ' Up to three characters after the fourth colon give the offset returned to the
            ' caller.
            FeldVersatz = IntVal(Mid$(DBConnect, stp + 1, 3))
            AllText = True
        End With
        Rec = Nothing
        Ende:
        Return AllText
StepOn:
        ' For error 9, the slot index is recomputed (VonF for a single slot, the loop counter for
        ' a range). If that slot lies outside the bounds of Felder, the problem is reported, and
        ' execution halts unless running as an EXE.
        If Not Rec Is Nothing Then
            Select Case Err.Number
                Case 9  'Index außerhalb des Bereichs. Feld wird ignoriert
                    If VonF = BisF Then FoundPos = VonF
                    If FeldNummer + FoundPos < LBound(Felder) Or FeldNummer + FoundPos > UBound(Felder) Then
                        'mit dem Schiebewert geht''s über das Array hinaus. Nicht erlaubte Zuweisung
                        WSMsgBox("Feld " & CStr(LineFeld + VonF) & " ist nicht im Felderarray vorhanden." & vbCr & _
                                "Felderarray ist von " & LBound(Felder, 1) & " bis " & UBound(Felder, 1) & " dimensioniert.", _
                                "Fehler in GetDataFromDB", WSMsgBoxButtons.OKOnly, TDStandardIcon.Error_Red, Nothing)
                        If Not WSStart.IstExe Then Stop
                    End If
            End Select
        End If
        Return AllText
    End Function
    ''' <summary>
    ''' Expands each «NAME» token in place. RTMDIR, RTMDATADIR, APPDATADIR and APPPARAMS (matched
    ''' case-insensitively) become their directories with a trailing path separator; unknown names
    ''' stay untouched. For "«RtmDir»a", EndPos is 1, FoundPos is 8 and the key is "RTMDIR".
    ''' </summary>
    Public Sub ReplaceString(ByRef Text As String)
        Dim EndPos As Integer
        Dim FoundPos As Integer = 1
Analyse:
        EndPos = InStr(FoundPos, Text, "«")
        If EndPos > 0 Then
            FoundPos = InStr(EndPos + 1, Text, "»")
            ' A missing closing » makes the token run to the end of the text.
            If FoundPos = 0 Then FoundPos = Len(Text) + 1
            Dim Ersatz As String = UCase(Mid$(Text, EndPos + 1, FoundPos - EndPos - 1))
            Select Case Ersatz
                Case "RTMDIR"
                    Ersatz = SupportDBPath
                Case "RTMDATADIR"
                    Ersatz = clsCommon.RuntimeDataDir
                Case "APPDATADIR"
                    ' An empty App_DataDir falls back to "Daten".
                    Ersatz = If(Len(WSStart.App_DataDir) > 0, WSStart.App_DataDir, "Daten")
                Case "APPPARAMS"
                    Ersatz = WSProgramm.App_Params
                Case Else
                    ' EndPos -1 marks an unknown key. Scanning resumes at its », so the token
                    ' stays in the text.
                    EndPos = -1
            End Select
            If EndPos > 0 Then
                If Right$(Ersatz, 1) <> clsCommon.SEP_PATH Then Ersatz = Ersatz & clsCommon.SEP_PATH
                Text = Left$(Text, EndPos - 1) & Ersatz & Mid$(Text, FoundPos + 1)
                ' Scanning continues from the last inserted character, so the inserted path text
                ' is not searched again for tokens.
                FoundPos = EndPos + Len(Ersatz) - 1
            End If
            GoTo Analyse
        End If
    End Sub
End Module
