' Wraps the file-record extensions of Akte as typed rows. clsKosten and clsZahlungen each bind to
' one extension type (erwAPCHECK and erwFORDERUNG). Their Item properties hand out clsAPCheck or
' clsEineZahlung rows for positions 1 to Count, and Current feeds For Each with those rows.
' clsKosten also keeps a few single values as Akte properties and totals matching rows of the
' separate erwKR extension.
Imports Workshop.Enums
Imports Workshop.WSRtmNet.clsCommon
Imports Workshop.WSRtmNet.clsRtm

Public Class clsKosten
    Inherits BasisErweiterung

    Const AUFTRAGNR = "AUFTRAGNR"
    Const VORPF = "VORPFAENDUNG"
    Const ANZAHLVORPF = "ANZAHLVORPF"
    Public Sub New(Parent As clsAlleErweiterungen)
        MyBase.New(Parent, AkteErweiterung.erwAPCHECK)
    End Sub

    ''' <summary>
    ''' The first field holds Count+1 as text and the other three fields start empty. The
    ''' constructor gets index 0, so the new row has no position until the base Add places it.
    ''' </summary>
    Public Overloads Function Add() As clsAPCheck
        Return CType(Add(New clsAPCheck(Me, 0, New String() {(Count + 1).ToString, String.Empty, String.Empty, String.Empty})), clsAPCheck)
    End Function
    Public Overloads Function Add(ByRef Bezeichnung As String, ByVal Gebuehren As Double, ByVal AuslagenPauschale As Double) As clsAPCheck
        Return CType(Add(New clsAPCheck(Me, 0, New String() {(Count + 1).ToString, Bezeichnung, Gebuehren.ToString, AuslagenPauschale.ToString})), clsAPCheck)
    End Function

    Public Overrides ReadOnly Property Item(Index As Integer) As BasisErwSatz
        Get
            Item = Nothing
            ' Positions outside 1..Count give Nothing. Otherwise an existing row object from
            ' FindItem is reused, and only if none exists is a new row built from the base Inhalt.
            If Index > 0 AndAlso Index <= Count Then Item = If(FindItem(Index), New clsAPCheck(Me, Index, Inhalt))
        End Get
    End Property
    Public ReadOnly Property Rechnung(Index As Integer) As clsAPCheck
        Get
            Return CType(Item(Index), clsAPCheck)
        End Get
    End Property
    Public Property AuftragNummer As Integer
        Get
            Dim Ergebnis As Integer
            If Akte IsNot Nothing Then Ergebnis = IntVal(Akte.Property(AUFTRAGNR))
            ' The stored number is kept only while it is below Count, negatives included. Zero or
            ' a missing Akte gives 1. Anything at or above Count is capped to Count, for example
            ' stored 5 with Count 3 gives 3. With no rows at all the result is 1.
            Select Case Ergebnis
                Case 0
                    Ergebnis = 1
                Case < Count
                Case Else
                    If Count > 0 Then Ergebnis = Count Else Ergebnis = 1
            End Select
            Return Ergebnis
        End Get
        Set(value As Integer)
            Akte.Property(AUFTRAGNR) = CStr(value)
        End Set
    End Property
    Public Property KRVersion As Integer
        Get
            Return IntVal(Akte.Property("KRVersion"))
        End Get
        Set(value As Integer)
            Akte.Property("KRVersion") = CStr(value)
            ' Unlike the other setters here, this one writes the Akte back at once through
            ' Schreiben(False).
            Akte.Schreiben(False)
        End Set
    End Property
    Public Property HatVorpfaendung As Boolean
        Get
            Return CBool(IntVal(Akte.Property(VORPF)))
        End Get
        Set(value As Boolean)
            ' CInt(True) is -1 in VB, so the stored text is "-1" or "0". The getter treats any
            ' nonzero number as True.
            Akte.Property(VORPF) = CStr(CInt(value))
        End Set
    End Property
    Public Property AnzahlVorpfaendungen As Integer
        Get
            Return IntVal(Akte.Property(ANZAHLVORPF))
        End Get
        Set(value As Integer)
            Akte.Property(ANZAHLVORPF) = CStr(value)
        End Set
    End Property
    ''' <summary>
    ''' These values are compared with column 7 of each erwKR row in GibSummeAusKR.
    ''' </summary>
    Private Enum eKBSpeicher
        kVorbehalten = 0
        kGebuehren = 1
        kKleinbetraege = 2
        kDokupauschale = 3
        kWegegeld = 4
        kReisekosten = 5
        kAuslagenpauschale = 6
        kSonstigeAuslagen = 7
        kVorschuss = 99
    End Enum
    Public ReadOnly Property KRSummeGebuehren(Optional AuftragsNummer As Integer = 0) As Double
        Get
            Return GibSummeAusKR(eKBSpeicher.kGebuehren, AuftragsNummer)
        End Get
    End Property
    Public ReadOnly Property KRSummeAuslagenPauschale(Optional AuftragsNummer As Integer = 0) As Double
        Get
            Return GibSummeAusKR(eKBSpeicher.kAuslagenpauschale, AuftragsNummer)
        End Get
    End Property
    ''' <summary>
    ''' Returns 0 when there is no Akte. An AuftragsNummer of 0 falls back to the current
    ''' AuftragNummer property.
    ''' </summary>
    Private Function GibSummeAusKR(Typ As eKBSpeicher, Optional AuftragsNummer As Integer = 0) As Double
        Dim I As Integer, Anz As Integer

        If Akte IsNot Nothing Then
            Anz = Akte.Erw_Anzahl(AkteErweiterung.erwKR)
            ' Rows are matched on a key of "Z" plus the order number, for example order 2 gives
            ' "Z2".
            Dim AFNr As String = "Z"
            If AuftragsNummer = 0 Then
                AFNr &= AuftragNummer.ToString
            Else
                AFNr &= AuftragsNummer.ToString
            End If
            ' The array is sized so that column numbers can be used directly as 1-based indexes.
            Dim S(Akte.Erw_Spalten(AkteErweiterung.erwKR)) As String
            For I = 1 To Anz
                Akte.Erw_Holen(AkteErweiterung.erwKR, I, S, 1, 0)
                If S(1) = AFNr Then
                    ' Only rows whose key matches column 1 and whose column 7 equals Typ add their
                    ' column 6 amount. The total is rounded once, after the loop.
                    If IntVal(S(7)) = Typ Then GibSummeAusKR += WSVal(S(6))
                End If
            Next
            GibSummeAusKR = Runden(Curr_Digits, GibSummeAusKR, Nothing)
        End If
    End Function

    ''' <summary>
    ''' For Each loops over the collection read their rows through this property, by way of
    ''' EnumIndex.
    ''' </summary>
    Public Overrides ReadOnly Property Current As BasisErwSatz
        Get
            Return Item(EnumIndex)
        End Get
    End Property

End Class

''' <summary>
''' jede Zeile entspricht einem Element in der Erweiterung "APCHECK"
''' es gibt zwei relevante Felder:
''' - Bezeichnung 
''' - Summe
''' Der Rest ist für die Verarbeitung  im Prgramm erforderlich
''' </summary>
Public Class clsAPCheck
    Inherits BasisErwSatz
    ''' <summary>
    ''' These cache the parsed amounts of fields 2 and 3, so the getters avoid parsing the text
    ''' again.
    ''' </summary>
    Private mGebuehrenSumme As Double, mAPSumme As Double
    Friend Sub New(Erweiterung As BasisErweiterung, Index As Integer, ByRef Inhalt As String())
        MyBase.New(Erweiterung, Index, Inhalt)
        mGebuehrenSumme = WSVal(Inhalt(CInt(eFelder.Gebuehren)))
        mAPSumme = WSVal(Inhalt(CInt(eFelder.AuslagenPauschale)))
    End Sub

    Private Enum eFelder
        Index = 0
        Bezeichnung
        Gebuehren
        AuslagenPauschale
    End Enum

    Public Property Bezeichnung As String
        Get
            Return mInhalt(CInt(eFelder.Bezeichnung))
        End Get
        Set(value As String)
            Me(eFelder.Bezeichnung) = value
        End Set
    End Property
    Public Property GebuehrenSumme As Double
        Get
            Return mGebuehrenSumme
        End Get
        Set(value As Double)
            ' The stored field is rewritten only when the value really changes, which keeps the
            ' cache and the text field in step.
            If value <> mGebuehrenSumme Then
                mGebuehrenSumme = value
                Me(eFelder.Gebuehren) = mGebuehrenSumme.ToString
            End If
        End Set
    End Property
    Public Property APSumme As Double
        Get
            Return mAPSumme
        End Get
        Set(value As Double)
            If value <> mAPSumme Then
                mAPSumme = value
                Me(eFelder.AuslagenPauschale) = mAPSumme.ToString
            End If
        End Set
    End Property
    Public Overrides Function CompareTo(other As BasisErwSatz) As Integer
        ' The sign of the other row's Index minus this one sorts rows by descending index. For
        ' example, this=2 and other=5 gives 1, so index 5 comes first.
        Return Math.Sign(CType(other, clsAPCheck).Index - Index)
    End Function
End Class
''' <summary>
''' jede Zeile entspricht einer Zahlung. 
''' Die Systemfelder stehen aufsteigend. (Zu jeden Index in Settings.clsZahlungen passt der index
''' der Daten im File AKTEN.Fo
''' </summary>
Public Class clsZahlungen
    Inherits BasisErweiterung
    Friend Sub New(ByVal Parent As clsAlleErweiterungen)
        ' legt für alle Zahlungen HErr/Gegner die Verbindung zu der Erweiterung (Parent) und zur Akte fest (geerbt)
        MyBase.New(Parent, AkteErweiterung.erwFORDERUNG)
    End Sub

    Default Public Overloads ReadOnly Property Zahlung(ByVal Index As Integer) As clsEineZahlung
        Get
            Return CType(Item(Index), clsEineZahlung)
        End Get
    End Property
    Public Overrides ReadOnly Property Item(ByVal Index As Integer) As BasisErwSatz
        Get
            Item = Nothing
            If Index > 0 AndAlso Index <= Count Then Item = If(FindItem(Index), New clsEineZahlung(Me, Index, Inhalt))
        End Get
    End Property
    ''' <summary>
    ''' Field 1 is always set to "4", and fields 2 and 3 stay empty. The amount goes into field 4,
    ''' which eFelder names Betrag.
    ''' </summary>
    Public Overloads Function Add(ByVal Datum As String, ByVal Betrag As Double) As clsEineZahlung
        ' neue Zahlung erzeugen. Sie wird in die Listen aufgenommen und 
        ' als Rückgabewert übergeben
        Return CType(Add(New clsEineZahlung(Me, 0, New String() {Datum, "4", String.Empty, String.Empty, Betrag.ToString})), clsEineZahlung)
    End Function
    ''' <summary>
    ''' Rows are deleted from Count down to AbIndex. Going backwards keeps the positions of rows not
    ''' yet deleted from shifting. An AbIndex of 0 or less, or a missing Akte, deletes nothing.
    ''' </summary>
    Public Sub RemoveAll(ByVal AbIndex As Integer)
        Dim i As Integer
        If Akte IsNot Nothing AndAlso AbIndex > 0 Then
            For i = Count To AbIndex Step -1
                Akte.Erw_Loeschen(AkteErweiterung.erwFORDERUNG, i)
            Next
        End If
    End Sub

    ''' <summary>
    ''' Totals Betrag over every row the enumerator yields. An empty collection gives 0.
    ''' </summary>
    Public Overloads Function Summe() As Double
        Dim z As clsEineZahlung
        For Each z In Me
            Summe += z.Betrag
        Next
    End Function

    Public Overrides ReadOnly Property Current As BasisErwSatz
        Get
            Current = Item(EnumIndex)
        End Get
    End Property
End Class

''' <summary>
''' eine Zeile von clsZahlungen werden in einem Objekt dieser Klasse gesichert. 
''' </summary>
Public Class clsEineZahlung
    Inherits BasisErwSatz

    Friend Sub New(ByVal Erweiterung As BasisErweiterung, ByVal Index As Integer, ByRef Inhalt() As String)
        MyBase.New(Erweiterung, Index, Inhalt)
    End Sub
    Public Overrides Function CompareTo(ByVal other As BasisErwSatz) As Integer
        With CType(other, clsEineZahlung)
            ' Takes the sign of DifDateC, passing the other payment's date first and this one's
            ' second.
            CompareTo = Math.Sign(DifDateC(.Datum, Datum))
        End With
    End Function
    Public Overrides Property Datum As String
        Get
            Return mInhalt(CInt(eFelder.Datum))
        End Get
        Set(value As String)
            Me(CInt(eFelder.Datum)) = value
        End Set
    End Property
    Public Overrides Property Betrag As Double
        Get
            ' ermittelt den gezahlten Betrag.
            Return WSVal(mInhalt(CInt(eFelder.Betrag)))
        End Get
        Set(value As Double)
            Me(CInt(eFelder.Betrag)) = CStr(value)
        End Set
    End Property

    ''' <summary>
    ''' Fields 2 and 3 have no names here and are written empty by clsZahlungen.Add.
    ''' </summary>
    Private Enum eFelder
        Datum = 0
        Typ = 1
        Betrag = 4
    End Enum
End Class
