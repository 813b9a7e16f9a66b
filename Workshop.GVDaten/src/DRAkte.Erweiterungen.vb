' Keeps this object's extension records per type number in the arrays Erw and ErwInfo: a
' NUL-separated field string and a fixed-width index string per type, plus the record count and
' highest column index. LiesErweiterung and LiesAdressen fill those strings value by value from
' incoming data. They keep their position in class fields, so a block may span several calls.
' Erw_Holen reads one record back through its index entry. Saving, inserting and deleting turn all
' records into arrays with Erw_Alle, change the list, rebuild both strings with Erw_Setzen and
' raise a change event. Status goes to F, 0 meaning success.
Imports Workshop.WSRtmNet
Imports Workshop.WSRtmNet.clsCommon
Imports Workshop.WSRtmNet.clsRtm
Imports System.Math
Imports Workshop.WSRtmNet.Declarations

Imports Workshop.GVDaten.Enums

Partial Public Class DRAkte
Inherits WSDispose
Implements iRecordChecker

#Region "Neue Ratenzahlung"

    ''' <summary>
    ''' The error flag makes any code that still reads this property fail to compile, so callers
    ''' must move to the property named in the message.
    ''' </summary>
    <Obsolete("Bitte 'Ratenzahlung.NeueRatenzahlung' benutzen", True)>
    Public ReadOnly Property NeueRatenzahlung As Boolean
        Get
            Return _NeueRatenzahlung
        End Get
    End Property
    Private _NeueRatenzahlung As Boolean

#End Region

#Region "Erweiterungen"

#Region "Defines"

    Public Delegate Sub ChangeEventHandler(ByVal Item As ChangeEvents, ByVal Zusatz As Integer)
    Public Delegate Sub DisposeAllEventHandler()
    ''' <summary>
    ''' Erweiterung is passed ByRef, so a handler can hand an object back to the code that raised
    ''' the event.
    ''' </summary>
    Public Delegate Sub HalloErweiterungEventHandler(ByVal ErwTyp As AkteErweiterung, ByRef Erweiterung As BasisErweiterung)
    Public Delegate Sub HalloTilgungsplanEventHandler(ByRef TilgungsPlan As clsTilgungsplan)

#End Region

#Region "Datenfelder"


    ''' <summary>
    ''' Textfelder 
    ''' </summary>
    ''' <remarks></remarks>
    Friend Enum AkteFelder
        Glaeubiger = 4
        GlVertreter = 9

        DR2SchVertreter = 18
        DR1Gericht = 23
        DR1Aktenzeichen = 24
    End Enum




#End Region

#Region "Hilfsroutinen"

    ''' <summary>
    ''' Returns the stored highest column index of the type, or the type's default when the stored
    ''' value is 0 or less; the default itself can be -1.
    ''' </summary>
    Friend ReadOnly Property Erw_Spalten(ByVal ErwTyp As AkteErweiterung) As Integer
        Get
            If ErwTyp > 0 AndAlso ErwTyp <= UBound(ErwInfo) Then
                Erw_Spalten = ErwInfo(ErwTyp, 1)
                If Erw_Spalten <= 0 Then
                    Erw_Spalten = Me.Erw_SpaltenDefault(ErwTyp)
                End If
            Else
                ' For an unknown type the property returns 0, because nothing is assigned to it on
                ' this path.
                F = 9
            End If
        End Get
    End Property

    Friend ReadOnly Property Erw_Anzahl(ByVal ErwTyp As AkteErweiterung) As Integer
        Get
            Return ErwInfo(ErwTyp, 0)
        End Get
    End Property

    ''' <summary>
    ''' Each type owns a 3-character slice of its table string; type 5 reads characters 13 to 15 of
    ''' ErwSpalten, and type 92 reads characters 4 to 6 of ERWSPALTEN9.
    ''' </summary>
    Friend ReadOnly Property Erw_SpaltenDefault(ByVal ErwTyp As AkteErweiterung) As Integer
        Get
            Select Case ErwTyp
                ' This case is tested first, so types 91 to 100 always use ERWSPALTEN9 even if
                ' MAXERW is larger.
                Case 91 To 100
                    Return IntVal(Mid(ERWSPALTEN9, (ErwTyp - 90) * 3 - 2, 3))
                Case 1 To MAXERW
                    Return IntVal(Mid(ErwSpalten, ErwTyp * 3 - 2, 3))
                Case Else
                    Return -1
            End Select
        End Get
    End Property


#End Region

#Region "Holen"

    ''' <summary>
    ''' Copies fields of record ErwNummer into Feld from index Ab on: all columns plus one, or only
    ''' Anzahl fields when Anzahl is smaller. F is 63 for a record number outside 1..count and 9 for
    ''' a bad type or negative Ab.
    ''' </summary>
    Friend Sub Erw_Holen(ByVal ErwTyp As AkteErweiterung, ByVal ErwNummer As Integer, ByRef Feld() As String, Optional ByVal Ab As Integer = 0, Optional ByVal Anzahl As Integer = 0)
        Dim Max As Integer
        Dim i As Integer
        Dim j As Integer
        Dim k As Integer

        F = 0

        If ErwTyp > 0 AndAlso ErwTyp <= UBound(ErwInfo) Then
            If ErwNummer >= 1 AndAlso ErwNummer <= ErwInfo(ErwTyp, 0) Then
                Max = ErwInfo(ErwTyp, 1)
                If Anzahl > 0 AndAlso Anzahl - 1 < Max Then
                    Max = Anzahl - 1
                End If
                i = UBound(Feld)
                ' When Feld is too short, the read is cut to fit and F becomes 9, but the fields
                ' that fit are still copied.
                If Ab + Max > i Then
                    Max = i - Ab
                    F = 9
                End If
                If Ab >= 0 Then
                    ' Record 2 takes its start from characters 11 to 15 of the index string; the
                    ' length part is not needed, because fields are found by their NULs.
                    j = IntVal(Mid(Erw(ErwTyp, 1), ErwNummer * 10 - 9, 5))
                    For i = 0 To Max
                        ' A field runs from j up to the next NUL; if no NUL is left, the Feld
                        ' entry keeps whatever it held before.
                        k = InStr(j, Erw(ErwTyp, 0), vbNullChar)
                        If k > 0 Then
                            Feld(Ab + i) = Mid(Erw(ErwTyp, 0), j, k - j)
                            j = k + 1
                        End If
                    Next
                Else
                    F = 9
                End If
            Else
                F = 63
            End If
        Else
            F = 9
        End If

    End Sub

#End Region

#Region "Speichern, Einfügen, Löschen"

    ''' <summary>
    ''' Writes Anzahl fields from Feld(Ab) into record ErwNummer (its other fields stay). A number
    ''' outside 1..count, such as -1, appends a new record. Anzahl 0 or less writes column count plus
    ''' one fields, as far as Feld reaches; more fields than columns widen every record. Returns the
    ''' number of the record written, or 0 with F = 9 for a wrong type.
    ''' </summary>
    Friend Function Erw_Speichern(ByVal ErwTyp As AkteErweiterung, ByVal ErwNummer As Integer, ByRef Feld() As String, Optional ByVal Ab As Integer = 0, Optional ByVal Anzahl As Integer = 0) As Integer
        Return Erw_Schreiben(ErwTyp, ErwNummer, Feld, Ab, Anzahl, False)
    End Function

    ''' <summary>
    ''' Like Erw_Speichern, but inserts a new record before record ErwNummer; a number past the
    ''' end appends.
    ''' </summary>
    Friend Function Erw_Einfuegen(ByVal ErwTyp As AkteErweiterung, ByVal ErwNummer As Integer, ByRef Feld() As String, Optional ByVal Ab As Integer = 0, Optional ByVal Anzahl As Integer = 0) As Integer
        Return Erw_Schreiben(ErwTyp, ErwNummer, Feld, Ab, Anzahl, True)
    End Function

    ''' <summary>
    ''' Deletes record ErwNummer (the later ones move up by one), or every record of the type when
    ''' ErwNummer is -1. A number outside the records changes nothing.
    ''' </summary>
    Friend Sub Erw_Loeschen(ByVal ErwTyp As AkteErweiterung, ByVal ErwNummer As Integer)
        Dim Saetze As List(Of String())

        F = 0
        If ErwTyp <= 0 OrElse ErwTyp > UBound(ErwInfo) Then
            F = 9
            Exit Sub
        End If
        ' With no records there is nothing to delete, and no change event is raised.
        If ErwInfo(ErwTyp, 0) = 0 Then Exit Sub
        ' An empty list makes Erw_Setzen write empty strings and a count of 0; the column count is
        ' kept.
        If ErwNummer = -1 Then
            Saetze = New List(Of String())
        ElseIf ErwNummer >= 1 AndAlso ErwNummer <= ErwInfo(ErwTyp, 0) Then
            Saetze = Erw_Alle(ErwTyp)
            Saetze.RemoveAt(ErwNummer - 1)
        Else
            Exit Sub
        End If
        Erw_Setzen(ErwTyp, Saetze, ErwInfo(ErwTyp, 1))
        ' The type number is passed on as the change event item; after deleting everything the
        ' extra value is -1.
        DoChangeEvent(CType(ErwTyp, ChangeEvents), ErwNummer)
    End Sub

    Private Function Erw_Schreiben(ByVal ErwTyp As AkteErweiterung, ByVal ErwNummer As Integer, ByRef Feld() As String, ByVal Ab As Integer, ByVal Anzahl As Integer, ByVal Einfuegen As Boolean) As Integer
        Dim Saetze As List(Of String())
        Dim Satz() As String
        Dim Spalten As Integer
        Dim i As Integer

        F = 0
        If ErwTyp <= 0 OrElse ErwTyp > UBound(ErwInfo) OrElse Feld Is Nothing OrElse Ab < 0 Then
            F = 9
            Return 0
        End If
        ' The default column value can be -1, so it is clamped at 0, which gives records at least
        ' one field.
        Spalten = Math.Max(Erw_Spalten(ErwTyp), 0)
        ' Example: 3 columns and Anzahl 0 ask for 4 fields; with Feld up to index 5 and Ab 3, only
        ' 3 fit. Anzahl 6 with Feld up to 9 raises Spalten to 5, and every record then gets 6
        ' fields.
        If Anzahl <= 0 Then Anzahl = Spalten + 1
        Anzahl = Math.Min(Anzahl, UBound(Feld) - Ab + 1)
        If Anzahl - 1 > Spalten Then Spalten = Anzahl - 1

        Saetze = Erw_Alle(ErwTyp)
        ' ReDim Preserve returns a new array, so the widened record must be put back into the list
        ' before fields are written into Satz.
        If Not Einfuegen AndAlso ErwNummer >= 1 AndAlso ErwNummer <= Saetze.Count Then
            Satz = Saetze(ErwNummer - 1)
            ReDim Preserve Satz(Spalten)
            Saetze(ErwNummer - 1) = Satz
        Else
            ReDim Satz(Spalten)
            ' Any number outside 1..count, such as 0 or -1, becomes the append position; the
            ' returned number is therefore the real position of the record.
            If ErwNummer < 1 OrElse ErwNummer > Saetze.Count Then ErwNummer = Saetze.Count + 1
            Saetze.Insert(ErwNummer - 1, Satz)
        End If
        ' Satz is the same array as the list entry, so these writes change the record that
        ' Erw_Setzen then stores; fields past Anzahl keep their old or empty value.
        For i = 0 To Anzahl - 1
            Satz(i) = Feld(Ab + i)
        Next
        Erw_Setzen(ErwTyp, Saetze, Spalten)
        DoChangeEvent(CType(ErwTyp, ChangeEvents), ErwNummer)
        Return ErwNummer
    End Function

    ''' <summary>
    ''' All records of the type, each as an array of its column count plus one fields.
    ''' </summary>
    Private Function Erw_Alle(ByVal ErwTyp As AkteErweiterung) As List(Of String())
        Dim Saetze As New List(Of String())
        Dim Satz() As String

        For n As Integer = 1 To ErwInfo(ErwTyp, 0)
            ReDim Satz(Math.Max(ErwInfo(ErwTyp, 1), 0))
            Erw_Holen(ErwTyp, n, Satz)
            Saetze.Add(Satz)
        Next
        ' Resets F after the per-record reads, so callers see 0 after reading all records.
        F = 0
        Return Saetze
    End Function

    ''' <summary>
    ''' Stores the records in the scheme that LiesErweiterung builds and Erw_Holen reads: the fields
    ''' of all records, each ended by NUL, in Erw(Typ, 0), and per record a 10-character index entry
    ''' (5-digit start, 5-digit length including the NULs) in Erw(Typ, 1).
    ''' </summary>
    Private Sub Erw_Setzen(ByVal ErwTyp As AkteErweiterung, ByVal Saetze As List(Of String()), ByVal Spalten As Integer)
        Dim Daten As New System.Text.StringBuilder
        Dim Index As New System.Text.StringBuilder
        Dim Start As Integer

        For Each Satz As String() In Saetze
            ' Positions are 1-based to match Mid and InStr in Erw_Holen.
            Start = Daten.Length + 1
            For i As Integer = 0 To Spalten
                ' NULs inside a field are removed because NUL ends a field; a record shorter than
                ' Spalten gets empty fields, so each record has exactly Spalten plus one.
                If i <= UBound(Satz) Then Daten.Append(Replace(Satz(i), vbNullChar, ""))
                Daten.Append(vbNullChar)
            Next
            ' Adding 100000 and keeping the right 5 digits pads with zeros; a record "ab","","c"
            ' starting at 1 takes 6 characters and gets "0000100006".
            Index.Append(Right(CStr(100000 + Start), 5)).Append(Right(CStr(100000 + Daten.Length + 1 - Start), 5))
        Next
        Erw(ErwTyp, 0) = Daten.ToString
        Erw(ErwTyp, 1) = Index.ToString
        ErwInfo(ErwTyp, 0) = Saetze.Count
        ErwInfo(ErwTyp, 1) = Spalten
    End Sub

#End Region

#Region "Lesen und Schreiben"

    ''' <summary>
    ''' Appends the values Daten(Von + 1) to Daten(Von + Anzahl) to Erw(ErwTyp, 0), each ended by
    ''' NUL. Adr_Feld counts the field within an address from 0 to 4, wrapping to 0 and counting
    ''' Adr_Count up after 4. Both are ByRef so the caller keeps them between calls.
    ''' </summary>
    Private Sub LiesAdressen(ByRef Daten() As String, ByRef Adr_Count As Integer, ByRef Adr_Feld As Integer, ByVal Anzahl As Integer, ByVal ErwTyp As Workshop.WSRtmNet.Declarations.eErweiterung, ByVal Von As Integer)
        Dim s As String
        Dim i As Integer ' Feld
        Dim j As Integer

        For i = 1 To Anzahl
            Adr_Feld = Adr_Feld + 1
            If Adr_Feld > 4 Then
                Adr_Feld = 0
                Adr_Count += 1
                ' On the first wrap the start position bo is set to 1, the start of the data
                ' string.
                If Adr_Count = 1 Then bo = 1
            End If
            s = Daten(Von + i)
            Erw(ErwTyp, 0) = Erw(ErwTyp, 0) & s & vbNullChar
            ' After the fifth field (Adr_Feld 4) an index entry covering the text from bo up to
            ' here is written, and bo moves to the next start.
            If Adr_Feld = 4 Then
                j = Len(Erw(ErwTyp, 0)) + 1
                Erw(ErwTyp, 1) = Erw(ErwTyp, 1) & Right(100000 + bo, 5) & Right(100000 + j - bo, 5)
                bo = j
            End If
        Next i
    End Sub

    ''' <summary>
    ''' Reading state kept between calls of LiesErweiterung: bq is the current type and bs tells
    ''' whether its header was read. bv and br are the header's record count and column count, bu is
    ''' the next record number, bp the record start and bt the field counter.
    ''' </summary>
    Private br, bo, bp, bt, bu, bv As Integer
    Private bq As AkteErweiterung
    Private bs As Boolean

    Private Sub LiesErweiterung(ByRef Daten() As String, ByVal Anzahl As Integer, ByVal Von As Integer)
        Dim s As String
        Dim Pos As Integer
        Dim Ende As Integer
        Dim i As Integer

        ' With Pos at -1 the values read are Daten(Von) to Daten(Von + Anzahl - 1).
        Pos = -1

        ' An empty call resets bs, so the next value is taken as a header.
        If Anzahl = 0 Then
            bs = False
            Exit Sub
        End If
        Ende = 0

        ' Each pass takes one value. After a block is complete, bs is False again and the next
        ' value starts a new block, so one call may hold several blocks.
        While (Ende < Anzahl)
            Ende = Ende + 1

            s = Daten(Von + Ende + Pos)

            If Not bs Then
                ' A header has 9 characters: 3-digit type, 3-digit record count, 3-digit column
                ' count; "012003004" gives type 12, 3 records and 4 columns. A status F of 50
                ' stops reading with bq cleared.
                If Len(s) <> 9 OrElse F = 50 Then
                    bq = 0
                    Exit Sub
                End If

                bq = IntVal(Left(s, 3))

                If bq < 1 OrElse bq > MAXERWEITERUNG Then
                    ' F 13 marks a type number outside 1..MAXERWEITERUNG.
                    F = 13
                    bq = 0
                    Exit Sub
                End If

                bp = 1

                ErwInfo(bq, 0) = 0 ' (Einträge)
                bv = IntVal(Mid(s, 4, 3)) ' (Anzahl Einträge)
                br = IntVal(Mid(s, 7, 3)) ' (Spalten)

                ' Minimum Default
                i = Erw_SpaltenDefault(bq)
                ' The stored column count is the larger of the header value and the type default,
                ' so records can be padded to the default width.
                If i > br Then
                    ErwInfo(bq, 1) = i
                Else
                    ErwInfo(bq, 1) = br
                End If
                bs = True
                bu = 1
                bt = 0 ' Feldzähler
            Else
                If F = 50 Then
                    bq = 0
                    Exit Sub
                End If
                bt += 1
                Select Case bq
                    ' Only the first four values of a record of these types pass through
                    ' CheckUTF8.
                    Case AkteErweiterung.erwGESETZLVGL To AkteErweiterung.erwZAHLUNGSWEG, AkteErweiterung.erwORIGINALNAME
                        If bt <= 4 Then
                            s = CheckUTF8(s)
                        End If
                End Select

                Erw(bq, 0) = Erw(bq, 0) & s & vbNullChar
                ' A record is complete after br plus one values.
                If bt > br Then
                    ' ---- Eine vollständige Meldung ist hier bearbeitet
                    If ErwInfo(bq, 1) >= bt Then
                        ' When the stored width exceeds the header's, empty fields are added: br 4
                        ' and default 6 give 5 values plus 2 NULs, which is 7 fields.
                        Erw(bq, 0) = Erw(bq, 0) & New String(vbNullChar, ErwInfo(bq, 1) - br)
                    End If
                    ' bt is reused here as the next start position to compute the record's length
                    ' for the index entry, then reset to 0 for the next record.
                    bt = Len(Erw(bq, 0)) + 1
                    Erw(bq, 1) = Erw(bq, 1) & Right(100000 + bp, 5) & Right(100000 + bt - bp, 5)

                    bp = bt
                    bt = 0
                    ErwInfo(bq, 0) = bu
                    bu = bu + 1

                    ' Once the announced number of records is read, mGelesenBis records the type
                    ' and the next value is read as a header.
                    If bu > bv Then
                        ' ---- alles eingelesen :-)
                        mGelesenBis = bq
                        bs = False
                    End If
                End If
            End If
        End While

    End Sub


#End Region

#Region "Standardwerte"

#End Region

#End Region

End Class
