' Reads program texts and tables from the Workshop database. TabString and TabExists look up an
' entry of TabFiles by its upper-cased key, and TabArray splits such an entry into lines.
' StandardText fetches a named text and normally passes it through DruckForm.ReplaceVar.
' StatistikText and Kosteneinzug load their whole table into an array on first use and serve later
' calls from it, while MaxKosteneinzug reads the upper bound of the Kosteneinzug array. Keys
' containing an apostrophe raise error 5 before any query is built.
Imports Workshop.WSRtmNet

Public Class clsProgDaten
    Inherits WSDispose
    Private Const FRMRELEASE As String = "1.00"
    Private Const FRMDATE As String = "14.03.2018"
    Private Const FRMERSTELLTVON As String = "Max Mustermann"

    Private mKostenEinzug(,) As String
    Private mStatistikText() As String

    Public Function Version() As String
        ' Release, date and author, joined with a vertical bar.
        Return FRMRELEASE & "|" & FRMDATE & "|" & FRMERSTELLTVON
    End Function

    Public Sub Release()

    End Sub

    Default Public ReadOnly Property TabArray(ByVal Kennung As String) As String()
        Get
            Dim Tabelle As String = TabString(Kennung)
            ' Line breaks are unified first: CRLF becomes LF, then every LF becomes CR. So "a"
            ' CRLF "b" LF "c" ends as the three elements a, b and c. An empty TabString gives a
            ' one-element array holding an empty string.
            Tabelle = Replace(Tabelle, vbNewLine, vbLf)
            Tabelle = Replace(Tabelle, vbLf, vbCr)
            Return Split(Tabelle, vbCr)
        End Get
    End Property

    Public ReadOnly Property TabString(ByVal Kennung As String) As String
        Get
            Dim RS As WSDatareader
            TabString = ""
            Dim maxrec As Integer = 0
            ' An apostrophe would end the quoted key in the SQL text, so such keys raise error 5
            ' instead of being queried.
            If InStr(Kennung, "'") > 0 Then
                Err.Raise(5, "clsProgDaten", "In einem Datenbankschlüssel darf kein Hochkomma angegeben werden, da dies zu einem Sicherheitsproblem im SQL-Statement führt")
            Else
                ' The key is upper-cased before it is compared with Kennung.
                Dim SQL As String = "SELECT * FROM TabFiles WHERE Kennung = '" & UCase(Kennung) & "'"
                RS = OpenWorkshopMDB(SQL, , , , , maxrec)
                If RS IsNot Nothing Then
                    ' No matching row shows a notice and returns an empty string. A Nothing reader
                    ' returns an empty string without a notice.
                    If RS.Count > 0 Then
                        TabString = RS.Item("Inhalt").ToString
                        RS = Nothing
                    Else
                        clsRtm.WSMsgBox("Ein Record mit der Kennung """ & Kennung & """ wurde nicht in der Datenbank gefunden.", "Hinweis")
                    End If
                End If
            End If
        End Get
    End Property

    ''' <summary>
    ''' True only when the query returns a reader with at least one row, as checked by RS.Count.
    ''' </summary>
    Public ReadOnly Property TabExists(ByVal Kennung As String) As Boolean
        Get
            TabExists = False
            If InStr(Kennung, "'") > 0 Then
                Err.Raise(5, "clsProgDaten", "In einem Datenbankschlüssel darf kein Hochkomma angegeben werden, da dies zu einem Sicherheitsproblem im SQL-Statement führt")
            Else
                Dim SQL As String = "SELECT * FROM TabFiles WHERE Kennung = '" & UCase(Kennung) & "'"
                Dim RS As WSDatareader = OpenWorkshopMDB(SQL)
                ' Unlike TabString, a missing entry shows no message.
                TabExists = (RS IsNot Nothing) AndAlso (RS.Count > 0)
                RS = Nothing
            End If
        End Get
    End Property

    Public ReadOnly Property StandardText(ByVal TEXTID As String,
                                          Optional ByVal NoReplace As Boolean = False,
                                          Optional ByVal Akte As DRAkte = Nothing) As String
        Get
            Dim RS As WSDatareader = Nothing
            StandardText = ""
            If InStr(TEXTID, "'") > 0 Then
                Err.Raise(5, "clsProgDaten", "In einem Datenbankschlüssel darf kein Hochkomma angegeben werden, da dies zu einem Sicherheitsproblem im SQL-Statement führt")
            Else
                ' Unlike the TabFiles lookups, the name is used without upper-casing.
                Dim SQL As String = "SELECT * FROM Standardtexte WHERE Name = '" & TEXTID & "'"
                RS = OpenWorkshopMDB(SQL)
                If RS IsNot Nothing AndAlso RS.Count > 0 Then
                    StandardText = RS.Item("Text").ToString
                    RS = Nothing
                    ' Unless NoReplace is set, the found text is handed to DruckForm.ReplaceVar
                    ' together with Akte. A missing text stays empty and is not passed on.
                    If Not NoReplace Then DruckForm.ReplaceVar(StandardText, Akte)
                End If
            End If
        End Get
    End Property

    Public ReadOnly Property MaxKosteneinzug() As Integer
        Get
            ' Calling Kosteneinzug loads the cache. The result is the highest index, not the
            ' count: five rows give 4, while a single row or an empty first text gives 0.
            If Len(Kosteneinzug(0, 0)) > 0 Then
                Return UBound(mKostenEinzug, 2)
            Else
                Return 0
            End If
        End Get
    End Property

    Public ReadOnly Property StatistikText(ByVal Index As Integer) As String
        Get
            Dim RS As WSDatareader = Nothing
            Dim maxrec As Integer = 0
            ' A negative index returns Nothing without touching the database.
            If Index < 0 Then Return Nothing
            ' The table is loaded only once. If the query returns no reader, the array stays
            ' unbound and the next call queries again.
            If Not clsRtm.IsBound(mStatistikText) Then
                Dim SQL As String = "Statistik"
                RS = OpenWorkshopMDB(SQL, , , , , maxrec)
                If RS IsNot Nothing Then
                    ' maxrec comes back from OpenWorkshopMDB as the row count that sizes the
                    ' array, and is then reused as the write index.
                    ReDim mStatistikText(maxrec - 1)
                    maxrec = 0
                    Do
                        mStatistikText(maxrec) = RS.Item("StatistikText").ToString
                        maxrec += 1
                    Loop While RS.Read
                    RS = Nothing
                End If
            End If
            If clsRtm.IsBound(mStatistikText) Then
                ' An index past the end returns Nothing.
                If Index > UBound(mStatistikText, 1) Then Return Nothing
                Return mStatistikText(Index)
            End If
            Return Nothing
        End Get
    End Property

    Public ReadOnly Property Kosteneinzug(ByVal Index As Integer,
                                          ByVal Feld As Integer) As String
        Get
            Dim RS As WSDatareader = Nothing
            Dim maxrec As Integer = 0
            If Not clsRtm.IsBound(mKostenEinzug) Then
                ' This placeholder makes the array bound even when the query returns no reader.
                ' The table is therefore queried at most once, and entry (0, 0) then stays
                ' Nothing.
                ReDim mKostenEinzug(2, 0)
                Dim SQL As String = "SELECT * FROM Kosteneinzug"
                RS = OpenWorkshopMDB(SQL, , , , , maxrec)
                If RS IsNot Nothing Then
                    With RS
                        ReDim mKostenEinzug(2, maxrec - 1)
                        maxrec = 0
                        Do
                            mKostenEinzug(0, maxrec) = .Item("Text").ToString
                            ' Columns 3 and 4 are checked for NULL. A NULL leaves Beschreibung or
                            ' Hinweis as Nothing.
                            If Not .IsDBNull(3) Then mKostenEinzug(1, maxrec) = .Item("Beschreibung").ToString
                            If Not .IsDBNull(4) Then mKostenEinzug(2, maxrec) = .Item("Hinweis").ToString
                            maxrec += 1
                        Loop While RS.Read
                    End With
                    RS = Nothing
                End If
            End If
            ' The range checks run after loading, so even a call with an invalid index fills the
            ' cache. Feld selects 0 for Text, 1 for Beschreibung and 2 for Hinweis.
            If Index < 0 Then Return Nothing
            If Index > UBound(mKostenEinzug, 2) Then Return Nothing
            If (Feld < 0) OrElse (Feld > 2) Then Return Nothing
            Return mKostenEinzug(Feld, Index)
        End Get
    End Property

    Private Sub clsProgDaten_DisposeWS() Handles Me.DisposeWS

    End Sub
End Class
