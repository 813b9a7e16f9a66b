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
    ''' Passing True makes any use of this property a compile error, so callers must switch to the
    ''' replacement.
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
    ''' A stored column count of 0 or less falls back to the default table. An out-of-range type
    ''' sets F to 9 and returns 0.
    ''' </summary>
    Friend ReadOnly Property Erw_Spalten(ByVal ErwTyp As AkteErweiterung) As Integer
        Get
            If ErwTyp > 0 AndAlso ErwTyp <= UBound(ErwInfo) Then
                Erw_Spalten = ErwInfo(ErwTyp, 1)
                If Erw_Spalten <= 0 Then
                    Erw_Spalten = Me.Erw_SpaltenDefault(ErwTyp)
                End If
            Else
                F = 9
            End If
        End Get
    End Property

    ''' <summary>
    ''' No range check here, so the type must lie within the bounds of ErwInfo.
    ''' </summary>
    Friend ReadOnly Property Erw_Anzahl(ByVal ErwTyp As AkteErweiterung) As Integer
        Get
            Return ErwInfo(ErwTyp, 0)
        End Get
    End Property

    ''' <summary>
    ''' Each table slot is three characters wide, so type 2 reads characters 4 to 6 and type 92
    ''' reads slot 2 of ERWSPALTEN9.
    ''' </summary>
    Friend ReadOnly Property Erw_SpaltenDefault(ByVal ErwTyp As AkteErweiterung) As Integer
        Get
            Select Case ErwTyp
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
    ''' Copies the fields of record ErwNummer into Feld, starting at Feld(Ab). Anzahl limits the
    ''' count; without it, column count plus one fields are copied.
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
                ' The copy is cut to fit Feld and F is set to 9. With UBound 5 and Ab 3, only
                ' Feld(3) to Feld(5) are filled.
                If Ab + Max > i Then
                    Max = i - Ab
                    F = 9
                End If
                If Ab >= 0 Then
                    ' Record n's index entry starts at character n*10-9, so record 3 starts at 21.
                    ' Its first five digits give the start of the record in column 0.
                    j = IntVal(Mid(Erw(ErwTyp, 1), ErwNummer * 10 - 9, 5))
                    For i = 0 To Max
                        k = InStr(j, Erw(ErwTyp, 0), vbNullChar)
                        ' If no NUL follows, the target element is left unchanged.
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

#Region "Lesen und Schreiben"

    ''' <summary>
    ''' The counters are ByRef so that one address can span several calls. Starting Adr_Feld at 4
    ''' makes the first value begin address 1 with bo reset to 1.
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
                If Adr_Count = 1 Then bo = 1
            End If
            s = Daten(Von + i)
            Erw(ErwTyp, 0) = Erw(ErwTyp, 0) & s & vbNullChar
            ' Every five fields close one address. The index stores a 5-digit start and a length,
            ' e.g. start 12 and end 40 give "0001200028".
            If Adr_Feld = 4 Then
                j = Len(Erw(ErwTyp, 0)) + 1
                Erw(ErwTyp, 1) = Erw(ErwTyp, 1) & Right(100000 + bo, 5) & Right(100000 + j - bo, 5)
                bo = j
            End If
        Next i
    End Sub

    Private br, bo, bp, bt, bu, bv As Integer
    Private bq As AkteErweiterung
    Private bs As Boolean

    ''' <summary>
    ''' The parser state lives in fields, so one block may be split across calls. A 9-character
    ''' header (type, entry count, columns) starts each block.
    ''' </summary>
    Private Sub LiesErweiterung(ByRef Daten() As String, ByVal Anzahl As Integer, ByVal Von As Integer)
        Dim s As String
        Dim Pos As Integer
        Dim Ende As Integer
        Dim i As Integer

        Pos = -1

        If Anzahl = 0 Then
            bs = False
            Exit Sub
        End If
        Ende = 0

        While (Ende < Anzahl)
            Ende = Ende + 1

            ' Pos is -1, so the first line read is Daten(Von).
            s = Daten(Von + Ende + Pos)

            If Not bs Then
                If Len(s) <> 9 OrElse F = 50 Then
                    bq = 0
                    Exit Sub
                End If

                bq = IntVal(Left(s, 3))

                If bq < 1 OrElse bq > MAXERWEITERUNG Then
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
                ' The stored column count is the larger of the header value and the default.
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
                    Case AkteErweiterung.erwBETEILIGTE, AkteErweiterung.erwGLAEUBIGER, AkteErweiterung.erwMANDATEN, AkteErweiterung.erwSCHVERTRETER, AkteErweiterung.erwGLVERTRETER, AkteErweiterung.erwORIGINALNAME
                        If bt <= 4 Then
                            s = CheckUTF8(s)
                        End If
                End Select

                Erw(bq, 0) = Erw(bq, 0) & s & vbNullChar
                ' A record holds header columns plus one values. With header 6 and default 9,
                ' seven values plus three NUL pads give ten fields, matching what Erw_Holen
                ' copies.
                If bt > br Then
                    ' ---- Eine vollständige Meldung ist hier bearbeitet
                    If ErwInfo(bq, 1) >= bt Then
                        Erw(bq, 0) = Erw(bq, 0) & New String(vbNullChar, ErwInfo(bq, 1) - br)
                    End If
                    bt = Len(Erw(bq, 0)) + 1
                    ' The length includes the trailing NUL. Right(100000 + x, 5) zero-pads and
                    ' holds only below 100000.
                    Erw(bq, 1) = Erw(bq, 1) & Right(100000 + bp, 5) & Right(100000 + bt - bp, 5)

                    bp = bt
                    bt = 0
                    ' The count is updated per record, so an interrupted block still exposes the
                    ' records read so far.
                    ErwInfo(bq, 0) = bu
                    bu = bu + 1

                    ' After the last entry, the next line is treated as a new header.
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
