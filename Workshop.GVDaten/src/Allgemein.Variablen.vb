' Formats variable text by a short parameter code and resolves dotted property chains to text.
' FormatiereVar picks a branch from the first letter of its parameter, with an optional signed
' offset, and uses GanzzahlInWorten and BlockInWorten to spell integers as German words.
' GetVarByPropertyName gets the first link's object from CVars or from a clsMyData bound to the
' given Akte. It walks each further link with CallByName, or through GetRecordSet for record and
' database objects, and converts the last value to a string by its variant type. GetArgumentChain
' strips a bracketed argument list from each link before it is used.
Imports System.Runtime.InteropServices
Imports Workshop.WSRtmNet
Imports Workshop.WSRtmNet.clsCommon
Imports Workshop.WSRtmNet.clsRtm
Imports Workshop.WSRtmNet.clsXML
Imports Workshop.WSRtmNet.WSStart
Imports Workshop.WSRtmNet.Declarations

Partial Public Module Allgemein

#Region "Felddefinitionen"
#End Region

    ''' <summary>
    ''' The parameter's first letter selects the format. Everything from the first plus sign, or
    ''' else the first minus sign, is read as an offset and removed, so "D+7" gives offset +7 and
    ''' format "D". Letters without a branch reach Case Else, where only numeric text changes.
    ''' </summary>
    Public Function FormatiereVar(ByVal Text As String, ByVal Params As String) As String
        Dim Pos, p1 As Integer, RVal As String, Offset As Double

        ' Params in Großbuchstaben umwandeln
        Params = UCase$(Params)

        ' Offset ermitteln
        Pos = InStr(Params, "+")
        If Pos = 0 Then Pos = InStr(Params, "-")
        If Pos > 0 Then
            ' Mid$ starts at the sign itself, so the offset keeps its sign; Left$ then leaves only
            ' the format code.
            Offset = WSVal(Mid$(Params, Pos))
            Params = Left$(Params, Pos - 1)
        End If

        ' Formatierung aufgrund Parameter durchführen
        Select Case Left$(Params, 1)
            Case "D"
                ' RVal is the input date shifted by Offset through JulianDay and Kalenderday. DT,
                ' DWT, DM, DJ, DW and the short forms start from it, while DI reformats the
                ' unshifted Text.
                RVal = "0"
                ' Die Differenz Offset ist im Datumsformat
                RVal = Kalenderday(CInt(JulianDay(Text) + Offset))
                ' From here a failing conversion skips its statement instead of raising, so Text
                ' can stay as it was; On Error GoTo 0 after the inner Select restores normal
                ' handling.
                On Error Resume Next
                Select Case Params
                    Case "DI"                             ' JJJJ-MM-TT (ISO)
                        ' The first eight characters of the DateSort result are split 4-2-2 and
                        ' joined with dashes, so DI ignores the offset.
                        Text = DateSort(Text)
                        Text = Left$(Text, 4) & "-" & Mid$(Text, 5, 2) & "-" & Mid$(Text, 7, 2)
                    Case "DT"                             ' Ausschreiben des Datums
                        Text = WordDate(RVal)
                    Case "DWT"                            ' Ausschreiben des Wochentags
                        Text = DayName(RVal)
                    Case "DM", "DJ"                       ' Ausschreiben des Monats
                        Dim mm, jj As Integer
                        ' After CToD, DM returns the month name for mm and DJ the year jj as
                        ' digits.
                        CToD(RVal, 0, mm, jj)
                        Text = If(Params = "DM", clsCommon.MonthName(mm, False), CStr(jj))
                    Case "DW"                             ' Nur Wochentag und Datum, nicht das Enddatum
                        ' For a range "A - B" only A is shifted and spelled out, and the text from
                        ' " - " onward is appended unchanged, giving weekday, comma, written date,
                        ' then " - B". Without the separator Text is cleared and only RVal, the
                        ' shifted whole input, is written.
                        p1 = InStr(1, Text, " - ")
                        If p1 > 0 Then
                            RVal = Kalenderday(CInt(JulianDay(RTrim$(Left$(Text, p1 - 1))) + Offset))
                            Text = Mid(Text, p1)
                        Else
                            Text = vbNullString
                        End If
                        Text = DayName(RVal) & ", " & WordDate(RVal) & Text

                    Case "D", "D8", "D6", "D4"            ' Kurzesform von Standard-Formatierung umwandeln
                        ' D6 keeps all but the last four characters plus the last two, so a text
                        ' in the form TT.MM.JJJJ becomes TT.MM.JJ. D4 drops the last four, giving
                        ' TT.MM.
                        Text = DateTo8(RVal)
                        If Params = "D6" Then
                            Text = Left$(Text, Len(Text) - 4) & Right(Text, 2)
                        Else
                            If Params = "D4" Then
                                Text = Left$(Text, Len(Text) - 4)
                            End If
                        End If

                End Select
                On Error GoTo 0
            Case "Z"                                      ' Uebersetzen der Datumstrennzeichen
                Text = Replace(Replace(Text, ".", Sep_Time), Sep_Dec, Sep_Time)

            Case "W"                                      ' Formatieren des Zahlenstrings mit W2
                ' A digit after W sets the decimals, so "W3+1" formats with 3 decimals after
                ' adding 1. Plain W falls back to Curr_Digits.
                If Len(Params) > 1 Then
                    p1 = IntVal(Mid(Params, 2, 1))
                Else
                    p1 = Curr_Digits
                End If
                Text = WSStr(WSVal(Text) + Offset, p1, True, False)

            Case "J"
                ' IntVal of the text is the condition, so any non-zero value selects the Yes text
                ' and zero selects No.
                Text = OptText(StandardText(If(IntVal(Text), StringIDs.Yes, StringIDs.No)))

            Case "B"
                ' Spaces are removed and the text is regrouped as three, three and the rest, so
                ' "1234567890" becomes "123 456 7890". Shorter texts keep the separating spaces at
                ' the end.
                Text = Replace(Text, " ", vbNullString)
                Text = Left(Text, 3) & " " & Mid(Text, 4, 3) & " " & Mid$(Text, 7)

            Case "I"                                      ' FormatKette in blockweise gruppieren (4-stellig)
                Dim IK As String
                ' Spaces are removed and blocks of four are joined by single spaces, so
                ' "DE12345678" becomes "DE12 3456 78". RTrim$ drops the space after the last
                ' block.
                IK = Replace(Text, " ", vbNullString)
                Text = vbNullString
                For p1 = 1 To Len(IK) Step 4
                    Text = Text & Mid$(IK, p1, 4) & " "
                Next
                Text = RTrim$(Text)

            Case "T"                                      ' Text mit Zahl aus Text erzeugen
                ' Only numeric text is spelled; IntVal plus the offset is narrowed to Integer, and
                ' other text stays as it is.
                If IsNumeric(Text) Then
                    Text = GanzzahlInWorten(CInt(IntVal(Text) + Offset))
                End If

            Case "G"
                Text = UCase$(Text)

            Case "A"
                Text = MachDRNr6st(Text, True)

            Case Else
                If IsNumeric(Text) Then
                    ' The Double sum is assigned to the String Text, so it is written in the
                    ' current culture's number format.
                    Text = WSVal(Text) + Offset
                End If
        End Select

        Return Text
    End Function

    ''' <summary>
    ''' The absolute value is padded to ten digits and cut into blocks of 1, 3, 3 and 3 digits for
    ''' billions, millions, thousands and units. Each block is spelled by BlockInWorten and the
    ''' words are joined without spaces. For 1021 the padded text 0000001021 gives a thousands block
    ''' of 1, spelled "ein" plus "tausend", and a units block of 21, spelled "einundzwanzig". After
    ''' ProperCase this yields "Eintausendeinundzwanzig".
    ''' </summary>
    Public Function GanzzahlInWorten(ByVal Zahl As Integer) As String
        Dim MZahl As String = vbNullString

        If Zahl = 0 Then

            MZahl = MZahl & "Null"
        Else

            ' The sign is a separate word, so -5 becomes "Minus Fünf" after ProperCase.
            If Zahl < 0 Then MZahl = MZahl & "Minus "

            Dim ZahlFeld As String, Block3, Block2, Block1, BlockV As Integer
            ZahlFeld = Format(System.Math.Abs(Zahl), "0000000000")

            If Len(ZahlFeld) > 10 Then
                MZahl = "***"                           ' zu groß
                Return MZahl
            End If

            Block3 = IntVal(Left(ZahlFeld, 1))
            Block2 = IntVal(Mid(ZahlFeld, 2, 3))
            Block1 = IntVal(Mid(ZahlFeld, 5, 3))
            BlockV = IntVal(Right(ZahlFeld, 3))

            ' Plural endings apply only when a block exceeds one: 2000000 gives "zweimillionen",
            ' while 1000000 gives "einemillion" because the Mio level spells one as "eine".
            If Block3 > 0 Then MZahl = MZahl & BlockInWorten(Block3, "Mld") & "milliarde" & If(Block3 > 1, "n", vbNullString)
            If Block2 > 0 Then MZahl = MZahl & BlockInWorten(Block2, "Mio") & "million" & If(Block2 > 1, "en", vbNullString)
            If Block1 > 0 Then MZahl = MZahl & BlockInWorten(Block1, "Tau") & "tausend"
            If BlockV > 0 Then MZahl = MZahl & BlockInWorten(BlockV, "Ein")
        End If

        ' The number words contain no spaces, so only the first word and, for negatives, the word
        ' after "Minus" gain a capital.
        MZahl = StrConv(MZahl, VbStrConv.ProperCase)    ' mache die Anfangsbuchstaben jedes Wortes zu Großbuchstaben

        Return MZahl
    End Function

    ''' <summary>
    ''' Spells one block from 0 to 999. Stufe (Mio, Mld, Tau or Ein) only changes how a remainder of
    ''' exactly one is written: "eine", "ein" or "eins".
    ''' </summary>
    Private Function BlockInWorten(ByVal Block As Integer, ByRef Stufe As String) As String
        ' Index 0 is empty, so zero hundreds or zero units add nothing.
        Dim B(12) As String,
            HT, ZT, EH As Integer '   Hunderter, Zehner, Einer

        B(0) = vbNullString
        B(1) = "ein"
        B(2) = "zwei"
        B(3) = "drei"
        B(4) = "vier"
        B(5) = "fünf"
        B(6) = "sechs"
        B(7) = "sieben"
        B(8) = "acht"
        B(9) = "neun"
        B(10) = "zehn"
        B(11) = "elf"
        B(12) = "zwölf"

        ' For 347 this gives HT 3, ZT 4 and EH 7.
        HT = Block \ 100                                ' Hunderter
        ZT = (Block - (HT * 100)) \ 10                  ' Zehner
        EH = Block - HT * 100 - ZT * 10                 ' Einer

        BlockInWorten = B(HT)
        If HT > 0 Then BlockInWorten = BlockInWorten & "hundert"

        ' The last two digits choose the form: 2 to 12 come from B, and 13 to 19 from Choose,
        ' indexed by the remainder minus 12. From 20 on, the units come first, then "und" unless
        ' they are zero, then the tens from Choose at ZT-1. So 347 becomes
        ' "dreihundertsiebenundvierzig" and 20 becomes "zwanzig". A remainder of 0 matches no
        ' case, leaving 300 as "dreihundert".
        Select Case ZT * 10 + EH
            Case 1
                Select Case Stufe
                    Case "Mio", "Mld"
                        BlockInWorten = BlockInWorten & "eine"
                    Case "Tau"
                        BlockInWorten = BlockInWorten & "ein"
                    Case "Ein"
                        BlockInWorten = BlockInWorten & "eins"
                End Select
            Case 2 To 12
                BlockInWorten = BlockInWorten & B(ZT * 10 + EH)
            Case 13 To 19
                BlockInWorten = BlockInWorten & Choose(ZT * 10 + EH - 12, "dreizehn", "vierzehn",
                                                       "fünfzehn", "sechzehn", "siebzehn", "achtzehn", "neunzehn").ToString
            Case Is > 19
                BlockInWorten = BlockInWorten & B(EH)

                If (ZT * 10 + EH) Mod 10 <> 0 Then
                    BlockInWorten = BlockInWorten & "und"
                End If

                BlockInWorten = BlockInWorten & Choose(ZT - 1, "zwanzig", "dreißig",
                                                       "vierzig", "fünfzig", "sechzig", "siebzig", "achtzig",
                                                       "neunzig").ToString
        End Select

    End Function

    ''' <summary>
    ''' Middle links only yield the next object, and only the last link yields the value turned into
    ''' text. Any error raised while the jump to L3 is active ends the function without a result, so
    ''' it returns Nothing.
    ''' </summary>
    Public Function GetVarByPropertyName(ByRef PropertiesString As String, CVars As Collection, Akte As DRAkte) As String
        Dim DataFactory As New clsMyData,
            RootObj As Object = Nothing,
            MyValue As Object = Nothing,
            MyResult As String = String.Empty,
            ArgCount As Integer,
            MyArgs() As Object = Nothing,
            RootVarValue As Object = Nothing,
            RootPropertyName As String,
            RootPropOldObj As Object = Nothing,
            PropertyChain() As String = Nothing,
            RootFromCVars As Boolean,
            n As Integer,
            MyPropertyName As String = String.Empty

        ' Es werden ausschließlich Properties oder Methoden ausgewertet
        If Len(PropertiesString) > 0 Then
            ' Akte is set before the root lookup because getRootObject may fall back to
            ' DataFactory(name).
            DataFactory.Akte = Akte
            PropertyChain = getPropertyChain(PropertiesString)

            ' Wenn irgendwas im String ist...

            For n = 0 To UBound(PropertyChain)
                ' die Kette aufbauen (Liste abarbeiten)
                RootPropertyName = MyPropertyName
                ' RootPropertyName keeps the previous link's name for the error 438 fallback
                ' below.
                MyPropertyName = PropertyChain(n)

                If Len(MyPropertyName) > 0 Then
                    ' Daten- und Valueobjekt ermitteln
                    ArgCount = 0
                    ' MyPropertyName comes back without its bracket part; with no arguments the
                    ' result is Nothing and ArgCount stays zero.
                    MyArgs = GetArgumentChain(ArgCount, MyPropertyName)

                    ' The root lookup runs under Resume Next, so a failed DataFactory lookup
                    ' leaves RootObj Nothing and the next line uses DataFactory itself as root.
                    On Error Resume Next
                    If n = 0 Then
                        ' das rootObject im Err-behaftetem Status, damit misslungene Fällen erkannt werden
                        getRootObject(CVars, DataFactory, RootObj, RootFromCVars, MyPropertyName)
                    End If
                    On Error GoTo L3
                    If RootObj Is Nothing Then RootObj = DataFactory
                    ' RootVarValue becomes the parent of the previous link and RootPropOldObj the
                    ' current parent, so the last link can repeat the previous step with an
                    ' argument.
                    RootVarValue = RootPropOldObj
                    RootPropOldObj = RootObj
                    MyValue = Nothing
                    ' For a clsAnwender object, a bare AG is called with Akte as its only
                    ' argument.
                    If TypeOf RootObj Is clsAnwender AndAlso ArgCount = 0 AndAlso UCase$(MyPropertyName) = "AG" Then
                        ' aus Paraphenkompatibilitätsgründen soll zwar 'AG' für den Anwender bei Grundbuch benutzt werden, aber
                        ' es kann jetzt auch dafür gehalten werden, dass die AG-Eigenschaft der Akte gemeint ist!
                        ReDim MyArgs(0)
                        MyArgs(0) = Akte
                        ArgCount = 1
                    End If
                    ' The first true case wins: no object does nothing, a CVars root is kept
                    ' uncalled, middle links navigate, and the last link reads the value.
                    Select Case True
                        Case RootObj Is Nothing                                         ' kein Bezug
                        ' With a single link taken from CVars, MyValue stays Nothing.
                        Case n = 0 And RootFromCVars                                    ' Formattypabruf
                        Case n < UBound(PropertyChain)                                  ' Ermittlung des nächsten Objekts im Feldtyp einer Ebene > 1
                            Select Case RootObj.GetType
                                ' Record, database and record-set objects are navigated by
                                ' GetRecordSet instead of a property call.
                                Case GetType(clsWSRecord), GetType(clsWSDB), GetType(clsWSRecordSet)
                                    RootObj = GetRecordSet(PropertiesString, RootObj, MyValue, ArgCount, MyArgs, MyPropertyName)
                                Case Else
                                    If ArgCount = 0 Then
                                        RootObj = CallByName(RootObj, MyPropertyName, CallType.Get)
                                    Else
                                        RootObj = CallByName(RootObj, MyPropertyName, CallType.Get, MyArgs)
                                    End If
                            End Select

                        Case Else
                            ' Bestimmung der Feldinhaltes letztgradig (Property)

                            On Error Resume Next
                            Select Case True
                                Case ArgCount = 0
                                    If TypeOf RootObj Is clsWSRecord Then
                                        ' Feldelement
                                        MyValue = getRecordField(RootObj, MyPropertyName)

                                    Else
                                        ' Under Resume Next a failed call sets Err instead of
                                        ' raising. Error 13 is retried once with L3 active, so a
                                        ' second failure ends the function. For error 438 in
                                        ' "X.Y.Z", where the object from Y has no member Z, Y is
                                        ' called again with argument "Z" on the object it was read
                                        ' from.
                                        MyValue = CallByName(RootObj, MyPropertyName, CallType.Get)
                                        If Err.Number = 13 Then
                                            On Error GoTo L3
                                            MyValue = CallByName(RootObj, MyPropertyName, CallType.Get)
                                        ElseIf Err.Number = 438 Then
                                            If RootVarValue IsNot Nothing Then
                                                MyValue = CallByName(RootVarValue, RootPropertyName, CallType.Get, MyPropertyName)
                                                Select Case Err.Number
                                                    Case 13
                                                        Err.Clear()
                                                        MyValue = CallByName(RootVarValue, RootPropertyName, CallType.Get, MyPropertyName)
                                                End Select
                                            End If

                                        End If
                                    End If

                                Case Else
                                    ' Arguments are passed as the strings parsed from the
                                    ' brackets; error 13 gets one retry with L3 active.
                                    MyValue = CallByName(RootObj, MyPropertyName, CallType.Get, MyArgs)
                                    If Err.Number = 13 Then
                                        On Error GoTo L3
                                        MyValue = CallByName(RootObj, MyPropertyName, CallType.Get, MyArgs)
                                    End If
                            End Select
                    End Select
                    On Error GoTo 0
                End If

                ' Wenn an der untersten Ebene das Datenobjekt nicht mehr existiert (wobei keine weiteren auszuwertenden Prperties
                ' bestehen) tu gar nichts mehr!!!!
                If RootObj Is Nothing Then Exit For
            Next

            ' Was im Linker-String steht, soll prinzipiell als Text wiedergegeben werden!!!
            ' welcher Formatierung unterliegt MyValue?
            Select Case VarType(MyValue)
                ' Empty, Null, Error, Byte, array and similar values give Nothing instead of text.
                Case VariantType.Empty, VariantType.Null, VariantType.Error, VariantType.Variant, VariantType.DataObject,
                     VariantType.Byte, VariantType.Array
                    MyResult = Nothing
                Case VariantType.Object
                    ' Only an Adresse becomes text, as its one-line form. Other objects give a
                    ' warning text, or a message box and a Stop when IstIde is true.
                    If MyValue IsNot Nothing Then
                        On Error Resume Next
                        Select Case True
                            Case TypeOf MyValue Is Adresse
                                ' Aufgrund einer ungefixten Misere hat sich die Möglichkeit ergeben einen Fehler auszulösen...
                                ' MyValue wird trotz verschiedener Abfragen als Adresse gesehen, dann aber falsch interpretiert?!
                                MyResult = DirectCast(MyValue, Adresse).Adr1Zeile()
                            Case IstIde
                                ' Fangroutine für Fehler bei Entwicklungsphase des Programms
                                WSMsgBox("Fehler in GetVarByPropertyName", "Fehler", WSMsgBoxButtons.OKOnly,
                                             TDStandardIcon.Error, Nothing)
                                Stop
                            Case Else
                                MyResult = "ACHTUNG, Fehler in GetVarByPropertyName (Do...Loop)!"
                        End Select
                        On Error GoTo 0
                    End If
                Case VariantType.Boolean
                    ' Booleans become 1 or 0, fractional numbers use BETRAG_NURKOMMA, dates go
                    ' through DateTo8 and strings pass through.
                    MyResult = If(CBool(MyValue), "1", "0")
                Case VariantType.Integer
                    MyResult = Format$(MyValue)
                Case VariantType.Single, VariantType.Double, VariantType.Currency, VariantType.Decimal
                    MyResult = Format$(MyValue, BETRAG_NURKOMMA)
                Case VariantType.Date
                    MyResult = DateTo8(CStr(MyValue))
                Case VariantType.String
                    MyResult = CStr(MyValue)
            End Select

            ' Only a non-empty result is changed. If the loop ended on a link named GESCHLECHT, 1
            ' maps to Männlich, 2 to Weiblich and anything else to Unbekannt.
            If Len(MyResult) > 0 Then
                Select Case UCase$(MyPropertyName)
                    ' Nachformatierung des Ergebnissstrings, falls es sich um numerische Werte handelt
                    Case "GESCHLECHT"
                        Select Case Val(MyResult)
                            Case 1
                                MyResult = "Männlich"
                            Case 2
                                MyResult = "Weiblich"
                            Case Else
                                MyResult = "Unbekannt"
                        End Select
                End Select
            End If
        End If
        ' The normal exit skips L3; an error that jumps to L3 returns the default Nothing.
        GetVarByPropertyName = MyResult
        Exit Function
L3:
    End Function
    ''' <summary>
    ''' A numeric name selects a field by position, for example "3" reads field 3; any other name
    ''' selects by field name.
    ''' </summary>
    Private Function getRecordField(Obj As Object, PropertyName As String) As Object
        With DirectCast(Obj, clsWSRecord)
            If IsNumeric(PropertyName) Then
                Return .Fields(CInt(Val(PropertyName)))
            Else
                Return .Fields(PropertyName)
            End If
        End With
    End Function
    ''' <summary>
    ''' For a record, the link names a field whose Kette set is used: no argument gives record 1,
    ''' one argument the record with that number. For a database or record set, one argument is
    ''' looked up in the index numbered by Control.Index(1, 1). Two to four arguments name an index
    ''' by number or field name, followed by keys for MoveTo. Other counts return Nothing and put
    ''' the message into Result, which stays final because the caller then leaves its loop. When no
    ''' set or index is found, Obj is returned unchanged.
    ''' </summary>
    Private Function GetRecordSet(PropertiesString As String, Obj As Object, ByRef Result As Object, ArgumentCount As Integer,
                                  ArgumentChain() As Object, PropertyName As String) As Object
        Dim xR As clsWSRecord, rst As clsWSRecordSet, idx As clsWSIndex

        Select Case Obj.GetType
            Case GetType(clsWSRecord)
                xR = DirectCast(Obj, clsWSRecord)
                rst = xR.Kette(xR.Control.FeldNummer(PropertyName))
                xR = Nothing
                If rst IsNot Nothing Then
                    Select Case ArgumentCount
                        Case 0
                            Obj = rst.Record(1, False, False)
                        Case 1
                            Obj = rst.Record(CInt(Val(ArgumentChain(0))), False, False)
                        Case Else
                            Obj = Nothing
                            Result = getMsgToManyArguments(PropertiesString, PropertyName)
                    End Select
                    rst = Nothing
                End If

            Case GetType(clsWSDB), GetType(clsWSRecordSet)
                rst = If(TypeOf Obj Is clsWSDB, DirectCast(Obj, clsWSDB).Records, DirectCast(Obj, clsWSRecordSet))
                Select Case ArgumentCount
                    Case 1
                        Obj = rst.Index(rst.Control.Index(1, 1)).MoveTo(ArgumentChain(0), Nothing, Nothing)
                    Case 2, 3, 4
                        If IsNumeric(ArgumentChain(0)) Then
                            idx = rst.Index(CInt(Val(ArgumentChain(0))))
                        Else
                            idx = rst.Index(rst.Control.FeldNummer(ArgumentChain(0)))
                        End If
                        If idx IsNot Nothing Then
                            Select Case ArgumentCount
                                Case 2
                                    Obj = idx.MoveTo(ArgumentChain(1), Nothing, Nothing)
                                Case 3
                                    Obj = idx.MoveTo(ArgumentChain(1), ArgumentChain(2), Nothing)
                                Case 4
                                    Obj = idx.MoveTo(ArgumentChain(1), ArgumentChain(2), ArgumentChain(3))
                            End Select
                            idx = Nothing
                        End If
                    Case Else
                        Obj = Nothing
                        Result = getMsgToManyArguments(PropertiesString, PropertyName)
                End Select
                rst = Nothing
        End Select
        Return Obj
    End Function
    ''' <summary>
    ''' The message text is returned only when IstIde is true; otherwise Nothing, so the resolved
    ''' value is empty.
    ''' </summary>
    Private Function getMsgToManyArguments(PropertiesString As String, PropertyName As String) As Object
        If IstIde Then
            Return PropertiesString & " hat für " & PropertyName & " zuviele Argumente"
        Else
            Return Nothing
        End If
    End Function
    ''' <summary>
    ''' CVars is checked first, and RootFromCVars records whether it supplied the object; otherwise
    ''' DataFactory's default indexer is asked for the name. An entry holding Nothing also falls
    ''' through to DataFactory.
    ''' </summary>
    Private Sub getRootObject(CVars As Collection, DataFactory As clsMyData, ByRef Obj As Object, ByRef RootFromCVars As Boolean, PropertyName As String)
        If CVars IsNot Nothing Then
            If CVars.Contains(PropertyName) Then
                Obj = CVars(PropertyName)
            End If
        End If
        RootFromCVars = Obj IsNot Nothing
        If Obj Is Nothing Then Obj = DataFactory(PropertyName)
    End Sub
    ''' <summary>
    ''' With the bracket positions from GetPosKlammern, "Feld(2, X)" gives PropertyName "Feld",
    ''' ArgumentCount 2 and the arguments "2" and " X". Only the whole argument text is trimmed, not
    ''' each item. Empty brackets or no brackets give Nothing.
    ''' </summary>
    Private Function GetArgumentChain(ByRef ArgumentCount As Integer, ByRef PropertyName As String) As Object()
        Dim MyArgs As Object() = Nothing, n As Integer, ArgChain As String, ArgArray() As String,
            StartKlammer As Integer, EndKlammer As Integer
        GetPosKlammern(StartKlammer, EndKlammer, PropertyName)
        If StartKlammer > 0 Then
            ArgChain = Trim$(Mid$(PropertyName, StartKlammer + 1, EndKlammer - StartKlammer - 1))
            PropertyName = Left$(PropertyName, StartKlammer - 1)
            If Len(ArgChain) > 0 Then
                ArgArray = Split(ArgChain, ",")
                ArgumentCount = UBound(ArgArray) + 1
                If ArgumentCount > 0 Then
                    ReDim MyArgs(ArgumentCount - 1)
                    For n = 0 To ArgumentCount - 1
                        MyArgs(n) = ArgArray(n)
                    Next n
                End If
            End If
        End If
        Return MyArgs
    End Function

End Module
