' Stores an instalment arrangement for an Akte as one extension record of eight string fields:
' sums, average rates, total interest and two payment dates. clsRatenzahlung loads or creates that
' record in its constructor. It exposes the record through Saldo, Item(1) and Current, and passes
' the Aktiv and NeueRatenzahlung checks through to it. clsRTZSaldo converts between the stored
' strings and typed values on every get. Each set writes through the base Item indexer.
Imports Workshop.WSRtmNet

''' <summary>
''' Holds exactly one record, the balance at index 1; Item, Current and Saldo all return that same
''' object.
''' </summary>
Public Class clsRatenzahlung
    Inherits BasisErweiterung

    Private mRTZSaldo As clsRTZSaldo
    Friend Sub New(ByVal Parent As clsAlleErweiterungen)
        MyBase.New(Parent, Enums.AkteErweiterung.erwRATENZAHLUNG)
        ' Uses the stored balance if there is one. Otherwise it builds one from the stored
        ' content, or from eight empty fields where the file has none yet, so Saldo is never
        ' Nothing after construction.
        Dim mvarZahlung As BasisErwSatz = FindItem(1)
        If mvarZahlung Is Nothing AndAlso Inhalt Is Nothing Then ReDim Inhalt(7)
        If mvarZahlung Is Nothing Then mvarZahlung = New clsRTZSaldo(Me, 1, Inhalt)
        ' The cast assumes that any record already stored at index 1 is a clsRTZSaldo.
        mRTZSaldo = CType(mvarZahlung, clsRTZSaldo)
    End Sub

    Public ReadOnly Property Saldo() As clsRTZSaldo
        Get
            Return mRTZSaldo
        End Get
    End Property

    Public Overloads ReadOnly Property Aktiv() As Boolean
        Get
            Return mRTZSaldo.Aktiv
        End Get
    End Property

    ''' <summary>
    ''' Same test as Saldo.NeueRatenzahlung: true once the second payment date holds any text.
    ''' </summary>
    Public Overloads ReadOnly Property NeueRatenzahlung() As Boolean
        Get
            Return Len(mRTZSaldo.ZahlungsDatum2) > 0
        End Get
    End Property

    Default Public Overrides ReadOnly Property Item(ByVal Index As Integer) As BasisErwSatz
        Get
            If Index = 1 Then
                Return mRTZSaldo
            Else
                Return Nothing
            End If
        End Get
    End Property

    Public Overrides ReadOnly Property Current() As BasisErwSatz
        Get
            Return mRTZSaldo
        End Get
    End Property

    ''' <summary>
    ''' Releases the balance record when the base raises DisposeWS. After this, Saldo returns
    ''' Nothing, and Aktiv and NeueRatenzahlung have no record to read.
    ''' </summary>
    Private Sub clsRatenZahlung_DisposeWS(sender As Object, ByRef Cancel As Boolean) Handles MyBase.DisposeWS
        If mRTZSaldo IsNot Nothing Then
            mRTZSaldo.Dispose()
            mRTZSaldo = Nothing
        End If
    End Sub
End Class

Public Class clsRTZSaldo
    Inherits BasisErwSatz
    ''' <summary>
    ''' Positions of the eight values inside the record's string content. The getters and setters
    ''' below index mInhalt and Item with these values.
    ''' </summary>
    Private Enum eFelder
        SummeHF = 0
        DurchschnittZins = 1
        SummeKostenVerzinslich = 2
        DurchschnittZinsKosten = 3
        SummeKostenUnverzinslich = 4
        SummeZinsen = 5
        ZahlungsDatum = 6
        ZahlungsDatum2 = 7
    End Enum

    Friend Sub New(ByVal Erweiterung As BasisErweiterung, ByVal Index As Integer, ByRef Inhalt() As String)
        MyBase.New(Erweiterung, Index, Inhalt)
    End Sub

    Public Overrides Function CompareTo(ByVal other As BasisErwSatz) As Integer
        Return 0
    End Function

    Public ReadOnly Property Akte() As DRAkte
        Get
            Return Parent.Akte
        End Get
    End Property

    ''' <summary>
    ''' Clears the whole parent extension, not just this record's fields.
    ''' </summary>
    Public Shadows Sub Clear()
        Parent.Clear()
    End Sub

    Public Property SummeHF() As Double
        Get
            ' Numbers are kept as strings. Getters parse with clsRtm.WSVal, and setters store CStr
            ' of the value, which follows the current culture's number format.
            Return clsRtm.WSVal(mInhalt(eFelder.SummeHF))
        End Get
        Set(ByVal Value As Double)
            Item(eFelder.SummeHF) = CStr(Value)
        End Set
    End Property

    Public Property DurchschnittZins() As Double
        Get
            Return clsRtm.WSVal(mInhalt(eFelder.DurchschnittZins))
        End Get
        Set(ByVal Value As Double)
            Item(eFelder.DurchschnittZins) = CStr(Value)
        End Set
    End Property

    ''' <summary>
    ''' Betrag der verzinslichen Kosten (Hauptsacheanwaltsgebühren etc.)
    ''' </summary>
    Public Property SummeKostenVerzinslich() As Double
        Get
            Return clsRtm.WSVal(mInhalt(eFelder.SummeKostenVerzinslich))
        End Get
        Set(ByVal Value As Double)
            Item(eFelder.SummeKostenVerzinslich) = CStr(Value)
        End Set
    End Property

    Public Property DurchschnittZinsKosten() As Double
        Get
            Return clsRtm.WSVal(mInhalt(eFelder.DurchschnittZinsKosten))
        End Get
        Set(ByVal Value As Double)
            Item(eFelder.DurchschnittZinsKosten) = CStr(Value)
        End Set
    End Property

    ''' <summary>
    ''' Betrag der nicht verzinslichen Kosten (GV-Kosten etc.)
    ''' </summary>
    Public Property SummeKostenUnverzinslich() As Double
        Get
            Return clsRtm.WSVal(mInhalt(eFelder.SummeKostenUnverzinslich))
        End Get
        Set(ByVal Value As Double)
            Item(eFelder.SummeKostenUnverzinslich) = CStr(Value)
        End Set
    End Property

    Public Property SummeZinsen() As Double
        Get
            Return clsRtm.WSVal(mInhalt(eFelder.SummeZinsen))
        End Get
        Set(ByVal Value As Double)
            Item(eFelder.SummeZinsen) = CStr(Value)
        End Set
    End Property

    ''' <summary>
    ''' Dates stay raw strings without parsing. An empty or Nothing value counts as no date in Aktiv
    ''' and NeueRatenzahlung, because Len returns 0 for both.
    ''' </summary>
    Public Property ZahlungsDatum() As String
        Get
            Return mInhalt(eFelder.ZahlungsDatum)
        End Get
        Set(ByVal Value As String)
            Item(eFelder.ZahlungsDatum) = Value
        End Set
    End Property

    Public Property ZahlungsDatum2() As String
        Get
            Return mInhalt(eFelder.ZahlungsDatum2)
        End Get
        Set(ByVal Value As String)
            Item(eFelder.ZahlungsDatum2) = Value
        End Set
    End Property

    Public ReadOnly Property NeueRatenzahlung() As Boolean
        Get
            Return Len(ZahlungsDatum2) > 0
        End Get
    End Property

    ''' <summary>
    ''' The plan counts as active as soon as the first payment date holds any text.
    ''' </summary>
    Public ReadOnly Property Aktiv() As Boolean
        Get
            Return Len(ZahlungsDatum) > 0
        End Get
    End Property
End Class
