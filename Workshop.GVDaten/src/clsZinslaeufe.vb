' Keeps a file's interest runs as extension records. Add parses the type, packs the six values
' into a text array in eFelder order and passes a new clsZinslauf to the base Add. Item and
' Current return records for indexes 1 to Count, taking the one FindItem returns or building a new
' one from Inhalt. Each clsZinslauf reads its fields from mInhalt and writes them as text through
' the base Item setter, and amounts and rates are read back through WSVal.
Imports Workshop.WSRtmNet

Public Class clsZinslaeufe
    Inherits BasisErweiterung

    Public Sub New(ByVal Parent As clsAlleErweiterungen)
        MyBase.New(Parent, Enums.AkteErweiterung.erwZINSLAUF)
    End Sub


    Public Shadows Function Add(ByVal ZinsSatz As Double, ByRef TypText As String, ByVal Betrag As Double,
                                ByRef VonDatum As String, ByRef BisDatum As String, ByVal Kosten As Boolean) As clsZinslauf
        Dim Typ As Enums.eZinstypen
        ' A numeric text is taken directly as the enum value. Otherwise the first two letters
        ' decide, ignoring case. An unknown prefix leaves Typ at its default value 0.
        If IsNumeric(TypText) Then
            ' CType does not check the range, so a numeric text such as "7" is kept as 7 here and
            ' never meets the MAXZINSTYP check that the Typ setter applies.
            Typ = CType(CInt(TypText), Enums.eZinstypen)
        Else
            Select Case UCase(Left(TypText, 2))
                Case "BA"
                    Typ = Enums.eZinstypen.TypBasiszins
                Case "SR"
                    Typ = Enums.eZinstypen.TypSRFSatz
                Case "AL"
                    Typ = Enums.eZinstypen.TypSaeumnisZuschlag
                Case "ZU"
                    Typ = Enums.eZinstypen.TypSaeumnisSGB
            End Select
        End If
        ' Boolean Kosten is stored as CInt, which is -1 for True. The getter accepts any non-zero
        ' value.
        Dim Inhalt() As String = {ZinsSatz.ToString, CType(Typ, Int32).ToString, Betrag.ToString, VonDatum, BisDatum, CInt(Kosten).ToString}
        ' Index 0 is passed for a new record, unlike Item, which passes the requested index.
        Return MyBase.Add(New clsZinslauf(Me, 0, Inhalt))
    End Function

    ''' <summary>
    ''' Narrows the result of Item to clsZinslauf, so it is Nothing for any index outside 1 to
    ''' Count.
    ''' </summary>
    Default Public Overloads ReadOnly Property Zinslauf(ByVal Index As Integer) As clsZinslauf
        Get
            Return Item(Index)
        End Get
    End Property

    Public Overrides ReadOnly Property Item(ByVal Index As Integer) As BasisErwSatz
        Get
            Dim mvarZinslauf As BasisErwSatz = Nothing
            If Index > 0 Then
                If Index <= Count Then
                    ' If with two arguments returns FindItem's result when it is not Nothing.
                    ' Otherwise it builds a new record for this index from Inhalt.
                    mvarZinslauf = If(FindItem(Index), New clsZinslauf(Me, Index, Inhalt))
                End If
            End If
            Return mvarZinslauf
        End Get
    End Property

    Public Overrides ReadOnly Property Current() As BasisErwSatz
        Get
            ' EnumIndex goes through the same range check as Item, so a position outside 1 to
            ' Count gives Nothing.
            Return Item(EnumIndex)
        End Get
    End Property
End Class

Public Class clsZinslauf
    Inherits BasisErwSatz
    Private Enum eFelder
        ZinsSatz = 0
        Typ = 1
        Betrag = 2
        VonDatum = 3
        BisDatum = 4
        Kosten = 5
    End Enum
    ''' <summary>
    ''' TypText uses the numeric enum value directly as the index, so entry 0 is TypKeinTyp and the
    ''' order of this array must match eZinstypen.
    ''' </summary>
    Private ReadOnly ZinsText() As String = {"", "Basiszins", "SRF-Satz", "allg. Säumniszuschlag", "Zuschlag nach SGB IV"}
    Private Const MAXZINSTYP As Integer = 4

    Friend Sub New(ByVal Erweiterung As BasisErweiterung, ByVal Index As Integer, ByRef Inhalt() As String)
        MyBase.New(Erweiterung, Index, Inhalt)
    End Sub

    Public Overrides Function CompareTo(ByVal other As BasisErwSatz) As Integer
        ' Sorts by interest rate, highest first. Equal rates compare as 0.
        Return Math.Sign(CType(other, clsZinslauf).ZinsSatz - ZinsSatz)
    End Function

    Public Overrides Property ZinsSatz() As Double
        Get
            Return clsRtm.WSVal(mInhalt(eFelder.ZinsSatz))
        End Get
        Set(ByVal Value As Double)
            Item(eFelder.ZinsSatz) = CStr(Value)
        End Set
    End Property
    Public Overrides Property Typ() As Enums.eZinstypen
        Get
            ' Val reads only the leading number, so an empty field reads as 0, the first entry of
            ' ZinsText.
            Return CType(Val(mInhalt(eFelder.Typ)), Enums.eZinstypen)
        End Get
        Set(ByVal Value As Enums.eZinstypen)
            ' Values above MAXZINSTYP are silently ignored, and the previous type is kept.
            If Value <= MAXZINSTYP Then
                Item(eFelder.Typ) = CStr(CInt(Value))
            End If
        End Set
    End Property
    Public Overrides ReadOnly Property TypText() As String
        Get
            ' The enum value is used directly as the array index. For example, type 3 gives "allg.
            ' Säumniszuschlag".
            Return ZinsText(Typ)
        End Get
    End Property
    Public Overrides Property Betrag() As Double
        Get
            Return clsRtm.WSVal(mInhalt(eFelder.Betrag))
        End Get
        Set(ByVal Value As Double)
            Item(eFelder.Betrag) = CStr(Value)
        End Set
    End Property
    Public Overrides Property VonDatum() As String
        Get
            Return mInhalt(eFelder.VonDatum)
        End Get
        Set(ByVal Value As String)
            Item(eFelder.VonDatum) = Value
        End Set
    End Property
    Public Overrides Property BisDatum() As String
        Get
            Return mInhalt(eFelder.BisDatum)
        End Get
        Set(ByVal Value As String)
            Item(eFelder.BisDatum) = Value
        End Set
    End Property
    Public Property Kosten() As Boolean
        Get
            ' Both "-1" and "1" read as True, and an empty field reads as False.
            Return Val(mInhalt(eFelder.Kosten)) <> 0
        End Get
        Set(ByVal Value As Boolean)
            Item(eFelder.Kosten) = CStr(CInt(Value))
        End Set
    End Property
End Class
