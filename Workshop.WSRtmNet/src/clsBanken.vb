' Serves a bank directory: it finds banks by name, bank code, BIC or German IBAN, and builds
' German IBANs with check digits. String lookups go through Record(String, Boolean), which picks a
' field index, jumps there with MoveTo, confirms the hit and loads the record number into a new
' clsBank. MachBanken runs as the constructor's argument, so the data file exists and is filled
' before the base opens it.
Imports System
Imports System.Text

<System.Runtime.InteropServices.ComVisible(False)> _
Public Class clsBanken
    Inherits clsWSDB

    ''' <summary>
    ''' Sucht eine Bank nach Namen oder nach BLZ, BIC bzw. IBAN.
    ''' </summary>
    Default Public ReadOnly Property Record(ByVal Suchbegriff As String, ByVal SucheName As Boolean) As clsBank
        Get
            ' Stays 0 when no rule below fits, e.g. for "ABC"; then no search is made and Nothing
            ' is returned.
            Dim IndexIndex As Integer
            Dim mIndex As clsWSIndex
            Dim rec As clsWSRecord
            Dim res As clsBank

            res = Nothing
            If String.IsNullOrEmpty(Suchbegriff) = False Then
                If SucheName Then
                    IndexIndex = FelderBanken.fBANKEN_NAME
                Else

                    ' A term longer than 11 characters that starts with DE counts as an IBAN, and
                    ' its characters 5 to 12 become the bank code to search; the length test keeps
                    ' Substring(4, 8) in range.
                    If Suchbegriff.Length > 11 AndAlso Suchbegriff.Substring(0, 2).ToUpper = "DE" Then
                        'BLZ checken
                        Suchbegriff = Suchbegriff.Substring(4, 8)
                    End If
                    ' Purely numeric terms search the bank code; otherwise a term of 8 or 11
                    ' characters, the two BIC lengths, searches the BIC field.
                    If IsNumeric(Suchbegriff) Then
                        IndexIndex = FelderBanken.fBANKEN_BLZ
                    ElseIf Len(Suchbegriff) = 8 Then
                        IndexIndex = FelderBanken.fBANKEN_BIC
                    ElseIf Len(Suchbegriff) = 11 Then
                        IndexIndex = FelderBanken.fBANKEN_BIC
                    End If
                End If

                If IndexIndex > 0 Then
                    mIndex = Records.Index(IndexIndex)
                    If mIndex Is Nothing = False Then
                        rec = mIndex.MoveTo(Suchbegriff, Nothing, Nothing)
                        If rec Is Nothing = False Then
                            'Im MoveTo kann bei mehreren Treffern irgendein Beleg zurückgegeben werden.
                            'Daher wird geprüft, ob der gefundene Satz mit dem Suchbegriff beginnt.
                            ' Like the index search, this check ignores case.

                            If StrComp(Left(rec.Fields(IndexIndex), Len(Suchbegriff)), Suchbegriff, CompareMethod.Text) <> 0 Then
                                rec = Nothing
                            End If
                            If Not rec Is Nothing Then
                                If SucheName Then
                                    ' A name hit needs the whole name to match, ignoring case, so
                                    ' a term that is only the start of a longer name gives
                                    ' Nothing.
                                    If Suchbegriff.ToUpper = rec.Fields(FelderBanken.fBANKEN_NAME).ToUpper Then
                                        res = MyBase.InternRecord(rec.Satznummer, False, False, New clsBank(Me))
                                    End If

                                Else
                                    ' Bank codes and BICs must match exactly, case included, so a
                                    ' lowercase BIC passes the prefix check above yet is rejected
                                    ' here.
                                    If Suchbegriff = rec.Fields(IndexIndex) Then
                                        res = MyBase.InternRecord(rec.Satznummer, False, False, New clsBank(Me))
                                    End If
                                End If
                            End If
                        End If
                    End If
                End If
            End If
            Record = res
        End Get

    End Property

    Default Public ReadOnly Property Record(ByVal BICorBLZ As String) As clsBank
        Get
            Record = Me.Record(BICorBLZ, False)

        End Get
    End Property


    Public ReadOnly Property Bank(ByVal BankName As String) As clsBank
        Get
            Bank = Me.Record(BankName, True)
        End Get
    End Property

    Default Public ReadOnly Property Record(ByVal SatzNummer As Integer, Optional ByVal Locked As Boolean = False) As clsBank
        Get
            Record = MyBase.InternRecord(SatzNummer, Locked, False, New clsBank(Me))

        End Get
    End Property

    Public ReadOnly Property PLZOrt(ByVal BlzOrBic As String) As String
        Get
            Dim b As clsBank
            PLZOrt = String.Empty
            b = Record(BlzOrBic)
            If b Is Nothing = False Then
                PLZOrt = b.PLZ & " " & b.Ort
            End If

        End Get
    End Property
    Public ReadOnly Property Name(ByVal BlzOrBic As String) As String
        Get
            Dim b As clsBank
            Name = String.Empty
            b = Record(BlzOrBic)
            If b Is Nothing = False Then
                Name = b.Name
            End If

        End Get
    End Property


    ''' <summary>
    ''' Liefert aus einem Satz die IBAN
    ''' </summary>
    ''' <param name="Blz">Die BLZ (8 Ziffern)</param>
    ''' <param name="Konto">Die Kontonummer; nur Ziffern werden übernommen, das Ergebnis wird vorne mit '0'
    ''' auf 10 Stellen gebracht bzw. auf die letzten 10 Stellen gekürzt</param>
    ''' <returns>Die IBAN oder leer, wenn die BLZ nicht genau 8 Stellen hat oder das Konto leer ist.</returns>
    Public ReadOnly Property IBAN(ByVal Blz As String, ByVal Konto As String, Optional ByVal PrintFormat As Boolean = True) As String
        Get
            Dim K As String
            Dim i As Integer
            Dim ret As StringBuilder
            Dim a As Double
            If Len(Blz) = 8 And Len(Konto) > 0 Then
                ' Starts with DE, the placeholder check digits 00 and the bank code; the
                ' placeholders are replaced once PZIBAN has run.
                ret = New StringBuilder("DE00" & Blz, 30)
                K = Nothing
                '1. Konto: numerische Werte übernehmen
                For i = 1 To Len(Konto)
                    If IsNumeric(Mid(Konto, i, 1)) Then
                        K = K & Mid(Konto, i, 1)
                    End If
                Next

                '2. Konto auf Länge prüfen
                a = Val(Mid(Blz, 4, 1))
                ' When the fourth digit of the bank code is 4, 7 or 8 and at most seven digits
                ' were kept, two zeros are appended, e.g. account 12345 becomes 1234500 and then
                ' 0001234500.
                If a = 4 OrElse a = 7 OrElse a = 8 Then

                    If Len(K) <= 7 Then
                        K = K & "00"
                    End If
                End If
                ret.Append(Right(New String("0"c, 10) & K, 10))

                '3. Nun die Prüfziffer
                K = Right(PZIBAN(ret.ToString) + 100, 2) 'bißchen fummelig :-)
                ret(2) = K(0)
                ret(3) = K(1)

                IBAN = ret.ToString
                ' The unformatted result always has 22 characters, so this gives five blocks of
                ' four and one of two; RTrim removes the trailing space.
                If PrintFormat Then
                    ret.Clear()
                    For i = 1 To IBAN.Length Step 4
                        ret.Append(Mid(IBAN, i, 4))
                        ret.Append(" ")
                    Next
                    IBAN = RTrim(ret.ToString)
                End If
            Else
                Return String.Empty
            End If
        End Get
    End Property

    ''' <summary>
    ''' Accepts a bank code or a German IBAN. An input that matches no bank, however short,
    ''' gives an empty string.
    ''' </summary>
    Public ReadOnly Property BIC(ByVal BlzOrIBAN As String) As String
        Get
            Dim b As clsBank
            If String.IsNullOrEmpty(BlzOrIBAN) Then
                Return String.Empty
            Else
                ' A BIC passed here also finds its bank, since Record accepts BICs and then
                ' returns the stored BIC.
                If BlzOrIBAN.Length > 11 AndAlso BlzOrIBAN.Substring(0, 2).ToUpper = "DE" Then
                    BlzOrIBAN = BlzOrIBAN.Substring(4, 8)
                End If
                b = Record(BlzOrIBAN)
                If b Is Nothing = False Then
                    Return b.BIC
                Else
                    Return String.Empty
                End If


            End If
        End Get
    End Property


    Public Function SelectRecord(ByVal IndexFeld As Integer, Optional ByVal StartPos As String = Nothing) As clsBank
        Dim rec As clsWSRecord
        ' Lets clsRtm.DBSelectAt pick from the index of IndexFeld, with the text "Auswahl Bank"
        ' and StartPos; no pick gives Nothing.
        rec = clsRtm.DBSelectAt(Records.Index(IndexFeld), "Auswahl Bank", StartPos, Nothing)
        If Not rec Is Nothing Then
            Return MyBase.InternRecord(rec.Satznummer, False, False, New clsBank(Me))
        Else
            Return Nothing
        End If
    End Function

    ''' <summary>
    ''' Computes IBAN check digits by the ISO 7064 mod 97-10 rule and returns 98 minus the
    ''' remainder, a value from 2 to 98.
    ''' </summary>
    Private Function PZIBAN(ByVal IBAN As String) As Integer

        Dim ret As StringBuilder
        Dim i, c As Integer
        Dim s As String
        Dim cc As Char

        ret = New StringBuilder
        If Not String.IsNullOrEmpty(IBAN) Then

            ' Puts everything after the first four characters first, then the country code and 00,
            ' so whatever stands in places 3 and 4 does not count.
            s = Mid(IBAN, 5) & Left(IBAN, 2) & "00"

            For i = 1 To s.Length
                cc = s.Chars(i - 1)
                If cc >= "0"c And cc <= "9"c Then
                    ret.Append(cc)
                Else
                    ' Letters become two-digit numbers, A as 10 up to Z as 35, so DE becomes 1314;
                    ' only uppercase letters map this way.
                    ret.Append(Asc(cc) - 55)
                End If
            Next
            s = ret.ToString
            ' Reducing after each digit keeps c below 1000, so the long number never has to fit in
            ' an Integer.
            For i = 0 To s.Length - 1
                c = c * 10 + CInt(s.Substring(i, 1))
                If c > 97 Then
                    c = c Mod 97
                End If
            Next
            PZIBAN = 98 - (c Mod 97)
        Else
            PZIBAN = 0
        End If
    End Function

    <System.Runtime.InteropServices.ComVisible(False)> _
    Public Enum FelderBanken
        fBANKEN_BLZ = 1
        fBANKEN_NAME = 2
        fBANKEN_PLZ = 3
        fBANKEN_ORT = 4
        fBANKEN_BIC = 5
        fBANKEN_PZMETHODE = 6
    End Enum


    Public Sub New()
        MyBase.New(MachBanken(clsRtm.MakePath(clsCommon.RuntimeDataDir, "Banken")), True, False)
        Valid = True
    End Sub

    ''' <summary>
    ''' Makes the bank directory where it is missing, from its mask and the rows of table Banken in
    ''' workshop.mdb; returns its name.
    ''' </summary>
    Private Shared Function MachBanken(ByVal DateiName As String) As String
        ' OrElse calls CreateWSDB only when Control.wsd is missing from the .DBD folder; an
        ' existing file or a failed creation returns at once, so rows are imported only into a
        ' freshly created database.
        If clsRtm.Exist(clsRtm.MakePath(DateiName & ".DBD", "Control.wsd")) OrElse Not clsRtm.CreateWSDB("Banken", DateiName) Then Return DateiName
        Dim DB As clsWSDB = clsRtm.OpenWSDB(DateiName)
        Dim Rs As WSDatareader = WSAllgemeinCode.OpenWorkshopMDB("SELECT BLZ, Name, PLZ, Ort, BIC FROM Banken", Nothing, Nothing, Nothing, False, 0)
        If DB IsNot Nothing AndAlso Rs IsNot Nothing AndAlso Rs.HasRows Then
            ' The body runs before the first Read, so this relies on the reader from
            ' OpenWorkshopMDB already standing on its first row; each row becomes one added and
            ' updated record.
            Do
                Dim Rec As clsWSRecord = DB.Add()
                For i As Integer = 1 To 5
                    Rec.Fields(i) = Rs.StringItem(i - 1)
                Next
                Rec.Update()
            Loop While Rs.Read
        End If
        DB?.Dispose()
        Return DateiName
    End Function

End Class
