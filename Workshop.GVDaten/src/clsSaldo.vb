' Holds one balance snapshot of a claim: a day number, the principal, interest-bearing and
' non-interest-bearing costs, their rates and accrued interest, plus a daily interest amount and a
' monthly surcharge. Every setter is Friend, so only code in this assembly fills a snapshot, and
' outside callers only read it. GesamtForderung derives the total from the stored amounts on each
' call.
Imports Workshop.WSRtmNet

Public Class clsSaldo
    Inherits WSDispose

    ''' <summary>
    ''' Kept as a day number. Datum turns it into a calendar string through clsCommon.Kalenderday,
    ''' and TagesZahl returns it unchanged.
    ''' </summary>
    Private mDatum As Integer
    Private mHauptForderung As Double
    Private mZinssatzHF As Double
    Private mKostenVerzinslich As Double
    Private mZinssatzKosten As Double
    Private mKostenUnverzinslich As Double
    Private mZinsenHF As Double
    Private mZinsenKosten As Double
    Private mTagesZins As Double
    Private mMonatsZuschlag As Double

    ''' <summary>
    ''' All fields start at 0, so a snapshot nobody has filled reports a total of 0, and Datum
    ''' converts day 0.
    ''' </summary>
    Public Sub New()
    End Sub
    Public ReadOnly Property Datum() As String
        Get
            Datum = WSRtmNet.clsCommon.Kalenderday(mDatum)
        End Get
    End Property
    Public Property TagesZahl() As Integer
        Get
            TagesZahl = mDatum
        End Get
        Friend Set(Value As Integer)
            mDatum = Value
        End Set
    End Property
    Public ReadOnly Property GesamtForderung() As Double
        Get
            ' Sums five amounts only; the rates, TagesZins and MonatsZuschlag stay out of the
            ' total. Example: 1000 principal + 50 interest on it + 200 interest-bearing costs + 10
            ' interest on costs + 40 other costs = 1300.
            Return mHauptForderung + mZinsenHF + mKostenVerzinslich + mZinsenKosten + mKostenUnverzinslich
        End Get
    End Property
    Public Property TagesZins() As Double
        Get
            TagesZins = mTagesZins
        End Get
        Friend Set(Value As Double)
            mTagesZins = Value
        End Set
    End Property
    Public Property MonatsZuschlag() As Double
        Get
            MonatsZuschlag = mMonatsZuschlag
        End Get
        Friend Set(Value As Double)
            mMonatsZuschlag = Value
        End Set
    End Property
    Public Property HauptForderung() As Double
        Get
            HauptForderung = mHauptForderung
        End Get
        Friend Set(Value As Double)
            mHauptForderung = Value
        End Set
    End Property
    Public Property ZinsSatzHF() As Double
        Get
            ZinsSatzHF = mZinssatzHF
        End Get
        Friend Set(Value As Double)
            mZinssatzHF = Value
        End Set
    End Property
    Public Property KostenVerzinslich() As Double
        Get
            KostenVerzinslich = mKostenVerzinslich
        End Get
        Friend Set(Value As Double)
            mKostenVerzinslich = Value
        End Set
    End Property
    Public Property ZinsSatzKosten() As Double
        Get
            ZinsSatzKosten = mZinssatzKosten
        End Get
        Friend Set(Value As Double)
            mZinssatzKosten = Value
        End Set
    End Property
    Public Property KostenUnverzinslich() As Double
        Get
            KostenUnverzinslich = mKostenUnverzinslich
        End Get
        Friend Set(Value As Double)
            mKostenUnverzinslich = Value
        End Set
    End Property
    Public Property ZinsenHF() As Double
        Get
            ZinsenHF = mZinsenHF
        End Get
        Friend Set(Value As Double)
            mZinsenHF = Value
        End Set
    End Property
    Public Property ZinsenKosten() As Double
        Get
            ZinsenKosten = mZinsenKosten
        End Get
        Friend Set(Value As Double)
            mZinsenKosten = Value
        End Set
    End Property
End Class
