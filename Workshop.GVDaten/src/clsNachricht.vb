' Gathers the settings for producing one message for a case: the text and its RTF form, the
' recipient address, printer and copy options, fax and e-mail delivery, and the cost calculation
' with its totals. The constructor sets the defaults, and Init can then load text and scheduling
' fields from the text database by short code before callers fill the remaining properties. The
' cost table passed to SchreibeKostenrechnung and the RTF state saved by SaveOldInfo are kept here
' between calls. Disposal releases the printer and clears the object references.
Imports Workshop.WSRtmNet
Public Class clsNachricht
    Inherits WSDispose

    Private mAktuellerSchuldner As Integer
    Private mDuplex As Druck.eDruckAttribute
    Private mmKostenrechnung As clsKostenrechnung
    Private mPrintGV10 As Boolean
    ''' <summary>
    ''' A negative value is replaced by Druck.eDruckAttribute.Duplex, so an unset negative setting
    ''' falls back to duplex.
    ''' </summary>
    Public Property Duplex() As Druck.eDruckAttribute
        Get
            Return mDuplex
        End Get
        Set(ByVal value As Druck.eDruckAttribute)
            If value < 0 Then
                value = Druck.eDruckAttribute.Duplex
            End If
            mDuplex = value
        End Set
    End Property

    ''' <summary>
    ''' KostenRechnung and mKostenrechnung both read and write the same field mmKostenrechnung, so
    ''' setting either one changes both.
    ''' </summary>
    Public Property KostenRechnung As clsKostenrechnung
        Get
            Return mmKostenrechnung
        End Get
        Set(ByVal value As clsKostenrechnung)
            mmKostenrechnung = value
        End Set
    End Property

    Public Property mKostenrechnung As clsKostenrechnung
        Get
            Return mmKostenrechnung
        End Get
        Set(ByVal value As clsKostenrechnung)
            mmKostenrechnung = value
        End Set
    End Property

    ''' <summary>
    ''' Any value below 1, including the initial 0, is raised to 1 and stored on read, so the first
    ''' debtor is the default.
    ''' </summary>
    Public Property AktuellerSchuldner() As Integer
        Get
            If mAktuellerSchuldner < 1 Then mAktuellerSchuldner = 1
            Return mAktuellerSchuldner
        End Get
        Set(ByVal value As Integer)
            mAktuellerSchuldner = value
        End Set
    End Property

    Public Property PrintGV10 As Boolean
        Get
            Return mPrintGV10
        End Get
        Set(value As Boolean)
            mPrintGV10 = value
        End Set
    End Property

    Public Property Adresse As Adresse
    Public Property Akte As DRAkte

    Public Property AnDenGlaeubiger As Boolean
    Public Property Anrede As String
    Public Property AnredeNichtDrucken As Boolean
    Public Property AnzahlDrucke As Integer
    Public Property AnzahlKopien As Integer
    Public Property BerechnungsDatum As String
    Public Property Copyright As String
    Public Property CopyType As Druck.eCopyTypes
    Public Property Datum As String
    Public Property DRNr As String
    Public Property DruckeKostenrechnung As Boolean
    Public Property Drucker As Druck
    Public Property DruckerName As String
    Public Property DruckerKopie As Druck
    Public Property DruckeZahlungsHinweis As Boolean
    Public Property Gruss As String
    Public Property HinweisKopie As Boolean
    Public Property InsertHistory As Boolean
    Public Property KeineUnterSchrift As Boolean
    Public Property Kosteneinzug As Nachrichten.eKosteneinzug
    Public Property KostenSchuldner As ZahlungswegAdresse
    Public Property KostenVerbuchen As Boolean
    Public Property KostenManuell As Boolean
    Public Property Kurzbezeichnung As String
    Public Property NurKostenSpeichern As Boolean
    Public Property Register As Enums.eSperren
    Public Property RestVorschuss As Double ' Bestimmung des Restvorschusses
    Public Property Papiertyp As Integer
    Public Property PerFax As Boolean
    Public Property NurFax As Boolean
    Public Property NurEMail As Boolean
    Public Property PrintFromHistory As Boolean
    Public Property RTFBox As String
    Public Property RTFObject As System.Windows.Forms.RichTextBox
    Public Property Rubrum As String
    Public Property RubrumAlleSchuldner As Boolean
    Public Property Rubrum_Zeile1 As String
    Public Property Rubrum_Zeile2 As String
    Public Property Rubrum_Zeile3 As String
    Public Property Rubrum_Zeile4 As String
    Public Property RubrumKostenEinzug As String
    Public Property Schacht As Integer
    Public Property SchachtKopie As Integer
    Public Property Speichern As Boolean
    Public Property SummeKR As Double
    Public Property TextLaenge As Integer
    Public Property UnterschriftBox As String
    Public Property Verfuegung As Boolean
    Public Property Vorschau As Boolean
    Public Property Wert As Double
    Public Property ZahlungsHinweis As String
    Public Property Zettel As Boolean

    Public Property FaxNummer As String
    Public Property FaxZeit As String

    Public Property Text As String
    Public Property Kuerzel As String

    Public Property DoNotChangeErg As Boolean

    Public Property AufStapel As Integer
    Public Property AlsTermin As Boolean
    Public Property MitNachfrage As Boolean
    Public Property Zeitraum As Integer
    Public Property MitZustellung As Boolean
    Public Property MitVorblatt As Boolean
    Public Property AlsAbschrift As Boolean
    Public Property ZustellArt As Enums.eNachrZU
    Public Property PerEMail As Boolean
    Public Property MailAdresse As String
    Public Property Subject As String
    Public Property AnzahlAnlagen As Integer
    Public Property EGVPMeldungZusatz As String


    Public Property ZipDatei As String

    Public Property ZipPW As String

    Public Property Zipped As Boolean


    ''' <summary>
    ''' Computed on each read; for example, a Wert of 100 and a SummeKR of 25.50 give 125.50.
    ''' </summary>
    Public ReadOnly Property GesamtSaldo() As Double
        Get
            Return Wert + SummeKR
        End Get
    End Property

    ''' <summary>
    ''' wird gesetzt, wenn der Text für das Drucken bereits aufbereitet wurde (Uebersetzung in RTM-Sprache, ...
    ''' Damit wird ein mehrmaliges Erstellen des Textes verhindert
    ''' </summary>
    Public Property RTFTextAufbereitet() As Boolean
        Get
            Return mRTFTextAufbereitet
        End Get
        Set(ByVal Value As Boolean)
            mRTFTextAufbereitet = Value
        End Set
    End Property

    ''' <summary>
    ''' Stores a reference to the caller's array, not a copy, so later changes on either side are
    ''' seen by both, and LeseKostenrechnung hands back that same array.
    ''' </summary>
    Public Sub SchreibeKostenrechnung(ByRef Feld As String(,))
        mKosten = Feld

    End Sub

    ''' <summary>
    ''' ByRef is needed so the assignment reaches the caller's variable. Before
    ''' SchreibeKostenrechnung has been called, it yields Nothing.
    ''' </summary>
    Public Sub LeseKostenrechnung(ByRef Feld As String(,))
        Feld = mKosten

    End Sub

    ''' <summary>
    ''' Defaults are that costs are booked, history is written, the payment note is printed, one
    ''' print is made and Schacht starts at -1. Adresse and KostenSchuldner start as new objects so
    ''' callers can fill them directly.
    ''' </summary>
    Public Sub New()
        KostenVerbuchen = True
        NurKostenSpeichern = False
        PrintFromHistory = False
        DruckeZahlungsHinweis = True

        InsertHistory = True
        HinweisKopie = False
        Speichern = False
        DoNotChangeErg = False
        AnzahlDrucke = 1

        Adresse = New Adresse
        KostenSchuldner = New ZahlungswegAdresse
        Schacht = -1
        SummeKR = 0
        mPrintGV10 = False

    End Sub

    ''' <summary>
    ''' Looks the short code up in the first index of DBs.Texte and copies Kurzbezeichnung, the
    ''' RTF-converted text, AufStapel, AlsTermin, MitNachfrage, Zeitraum and KeineUnterSchrift from
    ''' fixed field positions. It returns True only when a record is found. If DBs.Texte is Nothing
    ''' or the code is unknown, it returns False and leaves the properties unchanged. The Kuerzel
    ''' property itself is not set here.
    ''' </summary>
    Public Function Init(ByVal Kuerzel As String) As Boolean
        Dim Rec As clsWSRecord

        If Not DBs.Texte Is Nothing Then
            Rec = DBs.Texte.Records.Index(1).FindRecord(Kuerzel)
            If Not Rec Is Nothing Then
                With Rec
                    Kurzbezeichnung = vbNullString
                    Kurzbezeichnung = .Fields(2)
                    RTFBox = clsRtm.ConvertTextToRTF(.Fields(3))
                    AufStapel = clsRtm.IntVal(.Fields(10))
                    ' The integer field values convert to Boolean, so any non-zero value sets the
                    ' flag.
                    AlsTermin = clsRtm.IntVal(.Fields(11))
                    MitNachfrage = clsRtm.IntVal(.Fields(12))
                    Zeitraum = clsRtm.IntVal(.Fields(13))
                    KeineUnterSchrift = Val(.Fields(8)) <> 0
                End With
                ' The record is released right after its fields have been copied into the
                ' properties.
                Rec.Dispose()
                Rec = Nothing
                Return True
            End If
        End If
    End Function
    Private mOldPos() As Integer
    Private mOldContent() As String
    Private mRTFTextAufbereitet As Boolean
    Private mSelStart As Integer

    ''' <summary>
    ''' Keeps the arrays passed in by reference together with the selection start, for later use by
    ''' RestoreOldInfo.
    ''' </summary>
    Public Sub SaveOldInfo(ByRef OldPos() As Integer, ByRef OldContent() As String, ByVal SelStart As Integer)
        mOldPos = OldPos
        mOldContent = OldContent
        mSelStart = SelStart
    End Sub

    ''' <summary>
    ''' Drops the saved position and content arrays and resets RTFTextAufbereitet, so the text is
    ''' prepared again on the next print.
    ''' </summary>
    Public Sub RestoreOldInfo()
        If Not RTFObject Is Nothing Then
            If clsRtm.IsBound(mOldContent) Then
            End If
        End If
        mOldPos = Nothing
        mOldContent = Nothing

        mRTFTextAufbereitet = False
    End Sub

    ''' <summary>
    ''' Disposes the printer held in Drucker before clearing it, then drops the address, payer, RTF
    ''' control, case and cost calculation references.
    ''' </summary>
    Private Sub clsNachricht_DisposeWS() Handles Me.DisposeWS
        Adresse = Nothing
        KostenSchuldner = Nothing
        RTFObject = Nothing
        If Drucker IsNot Nothing Then
            Drucker.Dispose()
        End If
        Drucker = Nothing
        Akte = Nothing

        mmKostenrechnung = Nothing

    End Sub

    ''' <summary>
    ''' Two-dimensional cost table shared with callers through SchreibeKostenrechnung and
    ''' LeseKostenrechnung.
    ''' </summary>
    Private mKosten(,) As String
End Class
