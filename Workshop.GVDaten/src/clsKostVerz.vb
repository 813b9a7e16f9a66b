' Supplies single fee and expense amounts for a case file. Each read-only property passes one
' fixed fee code to GebuehrenErmittlung.GebuehrNeu together with the Akte set beforehand, so Akte
' should be assigned before any amount is read. Nothing is cached, so every read repeats the
' lookup, and a changed Akte changes later results. Parameterised properties feed their argument
' into the lookup's second or third argument. AuslagenPauschale also subtracts expenses already
' charged and rounds the result, and the DisposeWS handler drops the case reference.
Imports Workshop.WSRtmNet
Public Class clsKostVerz
    Inherits WSClass

    ''' <summary>
    ''' Backing store for Akte, cleared in the DisposeWS handler so the case object is not held
    ''' after disposal.
    ''' </summary>
    Private mAkte As DRAkte
    Public Property Akte As DRAkte
        Get
            Return mAkte
        End Get
        Set(value As DRAkte)
            mAkte = value

        End Set
    End Property

    Public ReadOnly Property Uebermittlung() As Double
        Get
            Return GebuehrenErmittlung.GebuehrNeu("442", 1, 1, Akte)
        End Get
    End Property

    Public ReadOnly Property ZustellungPers() As Double
        Get
            Return GebuehrenErmittlung.GebuehrNeu("100", 1, 1, Akte)
        End Get
    End Property

    Public ReadOnly Property ZustellungSonst() As Double
        Get
            Return GebuehrenErmittlung.GebuehrNeu("101", 1, 1, Akte)
        End Get
    End Property

    ''' <summary>
    ''' This is the default property, so indexing an instance with a page count, as in kv(3),
    ''' returns this amount. The pages go in as the third lookup argument while the second stays 1.
    ''' </summary>
    Default Public ReadOnly Property Beglaubigung(Seiten As Integer) As Double
        Get
            Return GebuehrenErmittlung.GebuehrNeu("102", 1, Seiten, Akte)
        End Get
    End Property

    Public ReadOnly Property Vorpfaendung() As Double
        Get
            Return GebuehrenErmittlung.GebuehrNeu("200", 1, 1, Akte)
        End Get
    End Property

    Public ReadOnly Property Pfaendung() As Double
        Get
            Return GebuehrenErmittlung.GebuehrNeu("205", 1, 1, Akte)
        End Get
    End Property

    Public ReadOnly Property AbschriftVV() As Double
        Get
            Return GebuehrenErmittlung.GebuehrNeu("261", 1, 1, Akte)
        End Get
    End Property

    Public ReadOnly Property GuetlicheErledigung() As Double
        Get
            Return GebuehrenErmittlung.GebuehrNeu("207", 1, 1, Akte)
        End Get
    End Property

    Public ReadOnly Property GuetlichErmaessigt() As Double
        Get
            Return GebuehrenErmittlung.GebuehrNeu("208", 1, 1, Akte)
        End Get
    End Property

    Public ReadOnly Property Duldung() As Double
        Get
            Return GebuehrenErmittlung.GebuehrNeu("250", 1, 1, Akte)
        End Get
    End Property

    Public ReadOnly Property Auskunft() As Double
        Get
            Return GebuehrenErmittlung.GebuehrNeu("440", 1, 1, Akte)
        End Get
    End Property

    Public ReadOnly Property Raeumung() As Double
        Get
            Return GebuehrenErmittlung.GebuehrNeu("240", 1, 1, Akte)
        End Get
    End Property

    Public ReadOnly Property RaeumungBild() As Double
        Get
            Return GebuehrenErmittlung.GebuehrNeu("241", 1, 1, Akte)
        End Get
    End Property

    ''' <summary>
    ''' The parameter shadows the class's Akte property, so this amount uses the passed case and a
    ''' different lookup, FindeGebuehrNeu, and ignores the stored Akte.
    ''' </summary>
    Public ReadOnly Property AbnahmeEV(ByVal Akte As DRAkte) As Double
        Get
            Return GebuehrenErmittlung.FindeGebuehrNeu("260", Akte, False, 1)
        End Get
    End Property

    Public ReadOnly Property AbnahmeEVSonst() As Double
        Get
            Return GebuehrenErmittlung.GebuehrNeu("262", 1, 1, Akte)
        End Get
    End Property

    Public ReadOnly Property Verhaftung() As Double
        Get
            Return GebuehrenErmittlung.GebuehrNeu("270", 1, 1, Akte)
        End Get
    End Property


    Public ReadOnly Property Hebegebuehr() As Double
        Get
            Return GebuehrenErmittlung.GebuehrNeu("430", 1, 1, Akte)
        End Get
    End Property

    ''' <summary>
    ''' Only hours beyond three are charged, and adding 0.999 before truncating rounds the excess up
    ''' to whole hours. For example, 4.2 hours gives Int(2.199) = 2 and 3.5 hours gives 1. Three
    ''' hours or less return 0 without any lookup, and an excess below 0.001 hours yields a count of
    ''' 0.
    ''' </summary>
    Public ReadOnly Property Zeitzuschlag(Stunden As Double) As Double
        Get
            If Stunden > 3 Then
                Return GebuehrenErmittlung.GebuehrNeu("500", Int(Stunden - 3 + 0.999), 1, Akte)
            Else
                Return 0
            End If
        End Get
    End Property

    Public ReadOnly Property NichtErledigteZustellung() As Double
        Get
            Return GebuehrenErmittlung.GebuehrNeu("600", 1, 1, Akte)
        End Get
    End Property

    Public ReadOnly Property NichtErledigteAmtshandlung() As Double
        Get
            Return GebuehrenErmittlung.GebuehrNeu("604", 1, 1, Akte)
        End Get
    End Property

    Public ReadOnly Property NichtErledigteRaeumung() As Double
        Get
            Return GebuehrenErmittlung.GebuehrNeu("602", 1, 1, Akte)
        End Get
    End Property


    Public ReadOnly Property DokuPauschale(Seiten As Integer) As Double
        Get
            Return GebuehrenErmittlung.GebuehrNeu("700", 1, Seiten, Akte)
        End Get
    End Property

    ''' <summary>
    ''' The zone is scaled by ten before it is passed as the lookup's third argument, so zone 2
    ''' passes 20.
    ''' </summary>
    Public ReadOnly Property Wegegeld(Zone As Integer) As Double
        Get
            Return GebuehrenErmittlung.GebuehrNeu("711", 1, Zone * 10, Akte)
        End Get
    End Property

    Public ReadOnly Property ZustellungsEntgelt() As Double
        Get
            Return GebuehrenErmittlung.GebuehrNeu("701", 1, 1, Akte)
        End Get
    End Property


    ''' <summary>
    ''' Without a case the fixed code 716 is used, and with one the case's own KVAPNummer selects
    ''' the code. GebuehrenSumme goes in as the third argument, BisherigeAuslagen is deducted, and
    ''' the difference is rounded to clsCommon.Curr_Digits places. For example, a lookup of 20 with
    ''' 12.5 already charged gives 7.5 before rounding.
    ''' </summary>
    Public ReadOnly Property AuslagenPauschale(ByVal GebuehrenSumme As Double, Optional BisherigeAuslagen As Double = 0) As Double
        Get
            Dim OutVal As Double, Orig As String = Nothing
            If Akte Is Nothing Then
                OutVal = GebuehrenErmittlung.GebuehrNeu("716", 1, GebuehrenSumme, Akte)
            Else
                OutVal = GebuehrenErmittlung.GebuehrNeu(Akte.KVAPNummer, 1, GebuehrenSumme, Akte)
            End If
            OutVal -= BisherigeAuslagen
            OutVal = clsRtm.Runden(clsCommon.Curr_Digits, OutVal, Orig)
            Return OutVal
        End Get
    End Property

    Private Sub clsKostVerz_DisposeWS(ByVal sender As Object, ByRef Cancel As Boolean) Handles Me.DisposeWS
        mAkte = Nothing
    End Sub
End Class
