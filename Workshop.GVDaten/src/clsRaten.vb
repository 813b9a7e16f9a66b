''' <summary>
''' Keeps an instalment plan for a DRAkte whose Register is DR2, stored as an extension collection
''' of five-field string records. clsTilgungsplan is the entry point: it binds to the Akte, answers
''' the Akte's HalloTilgungsplan query with itself, and obtains a clsRaten holding the records.
''' Record 1 of that collection is a clsRatenHeader that reuses the five fields for plan settings, a
''' packed flag string and serialised cost positions. Records 2 onward are clsEineRate instalments,
''' which clsRaten exposes as 1-based indexes that skip the header. Most plan settings on
''' clsTilgungsplan read or write through that header.
''' </summary>
Public Class clsTilgungsplan
	Inherits WSRtmNet.WSDispose
    Delegate Sub HalloEventHandler(ByRef Raten As clsRaten)
    Public Event Hallo As HalloEventHandler

    Private WithEvents mAkte As DRAkte
    Private mRaten As clsRaten
    Private mHeader As clsRatenHeader
    Public ReadOnly Property Valid As Boolean

    Public Sub New(Akte As DRAkte)
        MyBase.New()
        ' Without an Akte, or for any register other than DR2, the object stays invalid and mRaten
        ' stays Nothing, so later member calls that use mRaten will fail.
        If Akte Is Nothing Then Exit Sub
        If Akte.Register <> Enums.eSperren.DR2 Then Exit Sub
        mAkte = Akte
        ' If any handler assigns the ByRef argument, that clsRaten is used; otherwise a new
        ' collection bound to this plan is created below.
        RaiseEvent Hallo(mRaten)
        If mRaten Is Nothing Then mRaten = New clsRaten(Akte.Erweiterungen, Me)
        _Valid = True
    End Sub

    ''' <summary>
    ''' Answers the Akte's query by handing this plan back through the ByRef argument.
    ''' </summary>
    Private Sub mAkte_HalloTilgungsplan(ByRef TilgungsPlan As clsTilgungsplan) Handles mAkte.HalloTilgungsplan
        TilgungsPlan = Me
    End Sub

    Private ReadOnly Property Header As clsRatenHeader
        Get
            If mHeader Is Nothing Then
                ' The cast to BasisErweiterung calls the unshadowed Count, which includes the
                ' header record; zero means the collection has no header yet. Because this creates
                ' and adds a header, even the getters below can add a record to an empty plan.
                If DirectCast(mRaten, BasisErweiterung).Count = 0 Then
                    mHeader = CreateHeader()
                Else
                    mHeader = mRaten.Header
                End If
            End If
            Return mHeader
        End Get
    End Property
    Private Function CreateHeader() As clsRatenHeader
        ' Returns Nothing when any record already exists, so only one header is ever created here.
        If DirectCast(mRaten, BasisErweiterung).Count <> 0 Then Exit Function
        ' Five empty fields, one for each eFelder slot.
        Dim mInhalt(4) As String
        Dim myHdr As New clsRatenHeader(mRaten, mInhalt)
        With myHdr
            .Datum = Allgemein.GVDatum
            .KontoIndex = 1
        End With
        mRaten.Add(myHdr)
        Return myHdr
    End Function
    Public ReadOnly Property Raten As clsRaten
        Get
            Return mRaten
        End Get
    End Property
    Default ReadOnly Property Rate(Index As Integer) As clsEineRate
        Get
            Return mRaten.Rate(Index)
        End Get
    End Property

    Public Function NaechsteRate() As clsEineRate
        Return mRaten.NaechsteRate
    End Function

    Public ReadOnly Property Akte As DRAkte
        Get
            Return mAkte
        End Get
    End Property

    Public Sub Clear()
        mRaten.Clear()
    End Sub
    Public Function Add(Datum As String, Betrag As Double, StandardKosten As Double, IstBezahlt As Boolean) As clsEineRate
        If mAkte Is Nothing Then Exit Function
        If mAkte.Register <> Enums.eSperren.DR2 Then Exit Function
        ' Like the constructor, it returns Nothing for a missing Akte or a non-DR2 register.
        Return mRaten.Add(Datum, Betrag, StandardKosten, IstBezahlt)
    End Function

    Public ReadOnly Property TGPZahlungsweise As String
        Get
            Dim Zahlweise As String = String.Empty
            ' A value not listed below yields an empty string.
            Select Case Me.Zahlungsweise
                Case Enums.eZahlungsweise.zwBar
                    Zahlweise = "Bar"
                Case Enums.eZahlungsweise.zwDauerauftrag
                    Zahlweise = "Dauerauftrag"
                Case Enums.eZahlungsweise.zwLastschrift
                    Zahlweise = "Lastschrift"
                Case Enums.eZahlungsweise.zwUeberweisung
                    Zahlweise = "Überweisung"
            End Select
            Return Zahlweise
        End Get
    End Property

    Public ReadOnly Property ZahlungsRhythmus As String
        Get
            Dim Rhy As String = String.Empty
            ' An unlisted rhythm yields an empty string.
            Select Case Me.Rhythmus
                Case Enums.eRhythmus.rhQuartal
                    Rhy = "einmal im Quartal"
                Case Enums.eRhythmus.rhMonatlich
                    Rhy = "monatlich"
                Case Enums.eRhythmus.rhZweiMonatlich
                    Rhy = "alle 2 Monate"
                Case Enums.eRhythmus.rh14Taegig
                    Rhy = "zweimal im Monat"
                Case Enums.eRhythmus.rhWoechentlich
                    Rhy = "wöchentlich"
                Case Enums.eRhythmus.rhSprechtag
                    Rhy = "am Tag der Sprechstunde"
            End Select
            Return Rhy
        End Get
    End Property
    Public Property MitWegegeld As Boolean
        Get
            Return Header.MitWegegeld
        End Get
        Set(value As Boolean)
            Header.MitWegegeld = value
        End Set
    End Property
    Public Property MitVersteigerungsTermin As Boolean
        Get
            Return Header.MitVersteigerungsTermin
        End Get
        Set(value As Boolean)
            Header.MitVersteigerungsTermin = value
        End Set
    End Property
    Public Property Zahlungsweise As Enums.eZahlungsweise
        Get
            Return Header.Zahlungsweise
        End Get
        Set(value As Enums.eZahlungsweise)
            Header.Zahlungsweise = value
        End Set
    End Property
    Public Property KostenKV707 As Double
        Get
            Return Header.KV707
        End Get
        Set(value As Double)
            Header.KV707 = value
        End Set
    End Property
    Public Property KontoIndex As Integer
        Get
            Return Header.KontoIndex
        End Get
        Set(value As Integer)
            Header.KontoIndex = value
        End Set
    End Property
    Public Property Datum As String
        Get
            ' Normalises the stored header date through DateTo8 on every read; the setter stores
            ' the value as given.
            Return WSRtmNet.clsCommon.DateTo8(Header.Datum)
        End Get
        Set(value As String)
            Header.Datum = value
        End Set
    End Property
    Public Property ManuellVeraendert As Boolean
        Get
            Return Header.ManuellVeraendert
        End Get
        Set(value As Boolean)
            Header.ManuellVeraendert = value
        End Set
    End Property
    Public Property Rhythmus As Enums.eRhythmus
        Get
            Return Header.Rhythmus
        End Get
        Set(value As Enums.eRhythmus)
            Header.Rhythmus = value
        End Set
    End Property
    Public Property SchuldnerNr As Integer
        Get
            Return Header.SchuldnerNummer
        End Get
        Set(value As Integer)
            Header.SchuldnerNummer = value
        End Set
    End Property

    Public Property KRObject As clsKostenrechnung
        Get
            Return Header.KostenRechnung
        End Get
        Set(value As clsKostenrechnung)
            Header.KostenRechnung = value
        End Set
    End Property
    ''' <summary>
    ''' Releases the header and the records; the properties that go through Header or mRaten cannot
    ''' be used afterwards.
    ''' </summary>
    Private Sub clsTilgungsplan_DisposeWS(sender As Object, ByRef Cancel As Boolean) Handles MyBase.DisposeWS
        mAkte = Nothing
        mHeader?.Dispose()
        mHeader = Nothing
        mRaten?.Dispose()
        mRaten = Nothing
    End Sub
End Class

Public Class clsRaten
    Inherits BasisErweiterung
    Private WithEvents mTilgungsplan As clsTilgungsplan
    Private ReadOnly mAkte As DRAkte
    Public Sub New(Parent As clsAlleErweiterungen)
        MyBase.New(Parent, Enums.AkteErweiterung.erwTILGUNGSPLAN)
    End Sub
    Public Sub New(Parent As clsAlleErweiterungen, TGP As clsTilgungsplan)
        MyBase.New(Parent, Enums.AkteErweiterung.erwTILGUNGSPLAN)
        mTilgungsplan = TGP
        Me.mAkte = TGP.Akte
        ' A collection holding at most the header record is reset through Clear.
        If MyBase.Count <= 1 Then Clear()
    End Sub

    ''' <summary>
    ''' Supplies this collection to the owning plan when the plan raises Hallo.
    ''' </summary>
    Private Sub mTilgungsplan_Hallo(ByRef Raten As clsRaten) Handles mTilgungsplan.Hallo
        Raten = Me
    End Sub
    Public Shadows ReadOnly Property Count As Integer
        Get
            ' Excludes the header record, so this is the number of instalments; an empty
            ' collection gives -1.
            Return MyBase.Count - 1
        End Get
    End Property
    Public Overloads Function Add(Datum As String, Betrag As Double, StandardKosten As Double, IstBezahlt As Boolean) As clsEineRate
        If mAkte Is Nothing Then Exit Function
        If mAkte.Register <> Enums.eSperren.DR2 Then Exit Function
        ' Fields follow eFelder order; CInt(True) is -1, so a paid instalment is stored as "-1"
        ' and an unpaid one as "0". The Reserve field starts empty.
        Dim myInhalt() As String = {Datum, Betrag.ToString, StandardKosten.ToString, CInt(IstBezahlt).ToString, String.Empty}
        Return DirectCast(Add(New clsEineRate(Me, 0, myInhalt)), clsEineRate)
    End Function
    Default Public Overrides ReadOnly Property Item(Index As Integer) As BasisErwSatz
        Get
            Dim myBasis As BasisErwSatz = Nothing
            ' Valid indexes run 1 to Count; anything else returns Nothing. Index 1 maps to stored
            ' record 2 because record 1 is the header.
            If Index <= 0 OrElse Index > Count Then Return myBasis
            myBasis = FindItem(Index + 1)
            If myBasis Is Nothing Then myBasis = New clsEineRate(Me, Index + 1, Inhalt)
            Return myBasis
        End Get
    End Property
    Friend ReadOnly Property Header As clsRatenHeader
        Get
            ' The result of FindItem is discarded; a new clsRatenHeader is built from Inhalt on
            ' each access, so callers should keep the returned object. clsTilgungsplan does this
            ' in mHeader.
            FindItem(1)
            Return New clsRatenHeader(Me, Inhalt)
        End Get
    End Property
    Public ReadOnly Property Rate(Index As Integer) As clsEineRate
        Get
            Return DirectCast(Me(Index), clsEineRate)
        End Get
    End Property
    Public ReadOnly Property NaechsteRate As clsEineRate
        Get
            Dim X As Integer
            Dim myEineRate As clsEineRate
            ' Scans in index order. For example, if instalments 1 and 2 are paid and 3 is not,
            ' instalment 3 is returned; Nothing is returned when all are paid or none exist.
            For X = 1 To Count
                myEineRate = Rate(X)
                If Not myEineRate.IstBezahlt Then Return myEineRate
            Next
            Return Nothing
        End Get
    End Property
    Public Overrides ReadOnly Property Current As BasisErwSatz
        Get
            ' Enumeration goes through Item, so it applies the same header-skipping offset.
            Return Item(EnumIndex)
        End Get
    End Property
End Class

Public Class clsEineRate
    Inherits BasisErwSatz
    ''' <summary>
    ''' Positions of the five string fields in mInhalt; clsRatenHeader gives the same slots other
    ''' meanings.
    ''' </summary>
    Friend Enum eFelder
        Datum
        Rate
        Kosten
        IstBezahlt
        Reserve
    End Enum
    ''' <summary>
    ''' These public fields are never written to mInhalt here, so they are not part of the stored
    ''' record.
    ''' </summary>
    Public SaldoAmZahlungsTermin As Double
    Public NeuerSaldo As Double
    Public Bemerkung As String
    Public Zinsen As Double
    Public AuslagenPauschale As Double
    Friend Sub New(Erweiterung As clsRaten, Index As Integer, ByRef Inhalt() As String)
        MyBase.New(Erweiterung, Index, Inhalt)
    End Sub
    Public Overrides Function CompareTo(other As BasisErwSatz) As Integer
        Dim myRate As clsEineRate = CType(other, clsEineRate)
        ' Math.Sign reduces the date difference to -1, 0 or 1.
        Return Math.Sign(WSRtmNet.clsCommon.DifDateC(myRate.Datum, Datum))
    End Function
    Public Overrides Property Datum As String
        Get
            Return mInhalt(eFelder.Datum)
        End Get
        Set(value As String)
            Me(eFelder.Datum) = value
        End Set
    End Property
    Public Overrides Property Betrag As Double
        Get
            Return WSRtmNet.clsRtm.WSVal(mInhalt(eFelder.Rate))
        End Get
        Set(value As Double)
            Me(eFelder.Rate) = value.ToString
        End Set
    End Property
    Public Property GVKosten As Double
        Get
            Return WSRtmNet.clsRtm.WSVal(mInhalt(eFelder.Kosten))
        End Get
        Set(value As Double)
            Me(eFelder.Kosten) = value.ToString
        End Set

    End Property
    Public Property IstBezahlt As Boolean
        Get
            ' Any non-zero text counts as paid, so both "-1" and "1" read as True.
            Return Not Val(mInhalt(eFelder.IstBezahlt)) = 0
        End Get
        Set(value As Boolean)
            Me(eFelder.IstBezahlt) = CInt(value).ToString
        End Set
    End Property
End Class

''' <summary>
''' Gives record 1 of the collection a header meaning: the Rate, Kosten and IstBezahlt slots hold
''' MitWegegeld, MitVersteigerungsTermin and KV707. Reserve holds one digit each for Rhythmus,
''' ManuellVeraendert, SchuldnerNummer, Zahlungsweise and KontoIndex, then "&amp;", then cost
''' positions.
''' </summary>
Friend Class clsRatenHeader
	Inherits clsEineRate
	Private mKR As clsKostenrechnung
    Friend Sub New(Erweiterung As clsRaten, Optional ByRef Inhalt() As String = Nothing)
        MyBase.New(Erweiterung, 1, Inhalt)
        CreateKR()
    End Sub
	Private Sub CreateKR()
		Dim mHilf As String = Reserve
		' Searches for "&" from the fifth character, past the five digit flags. With
		' "00101&711|1|5|0", X is 6, and Substring(6) leaves "711|1|5|0".
		Dim X As Integer = InStr(5, mHilf, "&")
		If X <= 0 Then Exit Sub
		mHilf = mHilf.Substring(X)
		If Len(mHilf) <= 0 Then Exit Sub
		' Positions are separated by "@". Within each position the fields are KVNr, Anzahl, Betrag
		' and KBSpeicher, separated by "|", which is the format SaveKR writes.
		Dim mPos() As String = Split(mHilf, "@")
		If WSRtmNet.clsRtm.IsBound(mPos) = False Then Exit Sub
		Dim mEinPos() As String
		Dim S As String
		With Parent.Akte
			mKR = New clsKostenrechnung(.Erweiterungen)
			Dim mSchu As clsSchuldner
			For X = 0 To UBound(mPos)
				S = vbNullString
				If Len(mPos(X)) > 0 Then
					mEinPos = Split(mPos(X), "|")
					If WSRtmNet.clsRtm.IsBound(mEinPos) Then
						' Position "711" gets a description that includes the zone computed from
						' the first debtor's address; other positions get an empty description.
						If mEinPos(0) = "711" Then
							mSchu = .Schuldner(-1)
                            Dim wg = New clsWegeGeld()
                            S = "Wegegeld (Zone " & wg.Zone(False, mSchu.PLZOrt, mSchu.AdressSatz) & ")"
                            wg = Nothing
						End If
						mKR.Add(Nothing, Allgemein.GVDatum, mEinPos(0), S, WSRtmNet.clsRtm.IntVal(mEinPos(1)), WSRtmNet.clsRtm.WSVal(mEinPos(2)), 0, CType(WSRtmNet.clsRtm.IntVal(mEinPos(3)), Enums.eKBSpeicher), Enums.eKostenStatus.kstBerechnet, Nothing, Nothing)
					End If
				End If
			Next
		End With
	End Sub
	Private Sub SaveKR()
		' Keeps the five flag digits and "&", then appends each position, joining them with "@".
		' An empty or missing cost calculation leaves just that six-character prefix.
		Dim mHilf As String = Left(Reserve, 6)
		Dim mPos As String
		Dim X As Integer
		If mKR IsNot Nothing Then
			For X = 1 To mKR.Count(False, Nothing)
				With mKR.Position(X)
					mPos = .KVNr & "|" & .Anzahl.ToString & "|" & .Betrag.ToString & "|" & CInt(.KBSpeicher).ToString()
				End With
				If X > 1 Then mHilf &= "@"
				mHilf &= mPos
			Next
		End If
		Me(eFelder.Reserve) = mHilf
	End Sub
	Public Property MitWegegeld() As Boolean
		Get
			Return Not Val(mInhalt(eFelder.Rate)) = 0
		End Get
		Set(ByVal Value As Boolean)
			' Only the header at index 1 accepts the flag; on any other record the write is
			' ignored.
			If Index <> 1 Then Exit Property
			Me(eFelder.Rate) = CInt(Value).ToString
		End Set
	End Property
	Public Property MitVersteigerungsTermin() As Boolean
		Get
			Return Not Val(mInhalt(eFelder.Kosten)) = 0
		End Get
		Set(ByVal Value As Boolean)
			If Index <> 1 Then Exit Property
			Me(eFelder.Kosten) = CInt(Value).ToString
		End Set
	End Property
	Public Property KV707() As Double
		Get
			' On a record other than the header, this returns the default 0.
			If Index <> 1 Then Exit Property
			Return WSRtmNet.clsRtm.WSVal(mInhalt(eFelder.IstBezahlt))
		End Get
		Set(ByVal Value As Double)
			If Index <> 1 Then Exit Property
			Me(eFelder.IstBezahlt) = Value.ToString
		End Set
	End Property
	Private ReadOnly Property Reserve() As String
		Get
			Dim mHilf As String = mInhalt(eFelder.Reserve)
			' An empty field falls back to "00101&": Rhythmus 0, not manually changed, debtor 1,
			' Zahlungsweise 0 and KontoIndex 1. This keeps the fixed positions that the setters
			' overwrite.
			If Len(mHilf) = 0 Then mHilf = "00101&"
			Return mHilf
		End Get
	End Property
	Property Rhythmus() As Enums.eRhythmus
		Get
			' The getters read the raw field, not the Reserve default; the setters start from
			' Reserve, so the first write to an empty field fills in the default flags too.
			Return CType(WSRtmNet.clsRtm.IntVal(Left(Inhalt(eFelder.Reserve), 1)), Enums.eRhythmus)
		End Get
		Set(ByVal Value As Enums.eRhythmus)
			Dim mHilf As String = Reserve
			' The Mid statement replaces exactly one character, so only the first digit of the
			' value is stored. For example, setting 2 on an empty field gives "20101&".
			Mid(mHilf, 1, 1) = CInt(Value).ToString
			Me(eFelder.Reserve) = mHilf
		End Set
	End Property
	Property Zahlungsweise() As Enums.eZahlungsweise
		Get
			Dim X As Enums.eZahlungsweise = CType(WSRtmNet.clsRtm.IntVal(Mid(Inhalt(eFelder.Reserve), 4, 1)), Enums.eZahlungsweise)
			' A stored 0 is read as zwBar.
			If X < 1 Then X = Enums.eZahlungsweise.zwBar
			Return X
		End Get
		Set(ByVal Value As Enums.eZahlungsweise)
			Dim mHilf As String = Reserve
			Mid(mHilf, 4, 1) = CInt(Value).ToString
			Me(eFelder.Reserve) = mHilf
		End Set
	End Property
	Property ManuellVeraendert() As Boolean
		Get
			Return WSRtmNet.clsRtm.IntVal(Mid(Inhalt(eFelder.Reserve), 2, 1)) <> 0
		End Get
		Set(ByVal Value As Boolean)
			Dim mHilf As String = Reserve
			Mid(mHilf, 2, 1) = If(Value, "1", "0")
			Me(eFelder.Reserve) = mHilf
		End Set
	End Property
	Property SchuldnerNummer() As Integer
		Get
			Dim X As Integer = WSRtmNet.clsRtm.IntVal(Mid(Inhalt(eFelder.Reserve), 3, 1))
			If X < 1 Then X = 1
			Return X
		End Get
		Set(ByVal Value As Integer)
			' The setter accepts only 1 to 9 because the number is stored as a single digit; the
			' getter reads 0 as debtor 1.
			If Value <= 0 OrElse Value > 9 Then Exit Property
			Dim mHilf As String = Reserve
			Mid(mHilf, 3, 1) = Value.ToString
			Me(eFelder.Reserve) = mHilf
		End Set
	End Property
	Property KontoIndex() As Integer
		Get
			Dim X As Integer = WSRtmNet.clsRtm.IntVal(Mid(Inhalt(eFelder.Reserve), 5, 1))
			If X < 1 OrElse X > 2 Then X = 1
			Return X
		End Get
		Set(ByVal Value As Integer)
			' Only account indexes 1 and 2 are stored; the getter maps any other digit to 1.
			If Value <> 1 AndAlso Value <> 2 Then Exit Property
			Dim mHilf As String = Reserve
			Mid(mHilf, 5, 1) = Value.ToString
			Me(eFelder.Reserve) = mHilf
		End Set
	End Property
	Public Property KostenRechnung() As clsKostenrechnung
		Get
			Return mKR
		End Get
		Set(ByVal Value As clsKostenrechnung)
			mKR = Value
			' Assigning a cost calculation serialises it into Reserve immediately, so later
			' changes to the same object are stored only when it is assigned again.
			SaveKR()
		End Set
	End Property

End Class
