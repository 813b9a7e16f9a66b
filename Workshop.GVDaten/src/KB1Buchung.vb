' A KB1Buchung is one fixed-length record of a clsKB1 file, held as text fields: an incoming
' amount plus five usage slots of four fields each that record withdrawals and the running rest.
' Lesen loads the fields, properties and Entnehme or Rotbuchen change them, and Commit writes them
' back only when Changed is set. When the fifth slot is filled and money remains, Entnehme opens a
' continuation booking linked through the VonNach field, and UeberTrag and Rest follow that chain
' to find what is left. Bookings and their KB1Verwendung views find live instances by number
' through Hallo events.
Option Explicit On
Imports System.Text
Imports System.IO
Imports Workshop.WSRtmNet
Imports Workshop.WSRtmNet.clsRtm
Imports Workshop.WSRtmNet.Declarations
Public Class KB1Buchung
  Inherits BasisRecord

  ''' <summary>
  ''' Raised by Verwendung so that a live KB1Verwendung for this booking can hand itself back
  ''' through the ByRef argument instead of a new one being made.
  ''' </summary>
  Public Event Hallo(ByVal Nummer As Integer, ByRef Verwendung As KB1Verwendung)

  ''' <summary>
  ''' WithEvents lets this booking answer clsKB1's Hallo when its own number is asked for; Lesen and
  ''' Commit also need it for the file and the record length.
  ''' </summary>
  Private WithEvents mKB1 As clsKB1

  Private Const MAXVERWENDUNGEN As Integer = 5

  ''' <summary>
  ''' Usage slot i (1 to 5) occupies fields 5+4*(i-1) to 8+4*(i-1) as date, amount, KB number and
  ''' rest; the named Verw members are slot 1, so slot 5 ends at 24 and VortragBetrag is pinned to
  ''' 25 right after it.
  ''' </summary>
  Friend Enum eKB1
    Nummer
    Datum
    DRNr
    Betrag
    Vermerk
    VerwDatum
    VerwBetrag
    VerwKBNr
    VerwRest
    VortragBetrag = 25
    VortragKB1Nr
    VonNach
    Gedruckt
    Buchungstyp
    ZusatzInfo
    WiVoDatum
    kb1AnzahlFelder = 31
  End Enum

  Private Const DruckVermerk As String = "¹"

  ''' <summary>
  ''' Only stores the record number and owner; the fields stay empty until Lesen loads them.
  ''' </summary>
  Public Sub New(ByVal KB1 As clsKB1, ByVal Nummer As Integer)
    MyBase.New(eKB1.kb1AnzahlFelder)
    Me.Index = Nummer
    Me.mKB1 = KB1
  End Sub

  Public ReadOnly Property Nummer As Integer
    Get
      Return Index
    End Get
  End Property

  Public Property Eingang As Double
    Get
      Return WSVal(Fields(eKB1.Betrag))
    End Get
    Friend Set(value As Double)
      Fields(eKB1.Betrag) = Str(value)
    End Set
  End Property

  Public Property Datum As String
    Get
      Return Fields(eKB1.Datum)
    End Get
    Friend Set(value As String)
      Fields(eKB1.Datum) = value
    End Set
  End Property

  Public Property Vermerk As String
    Get
      Return Fields(eKB1.Vermerk)
    End Get
    Set(ByVal value As String)
      Fields(eKB1.Vermerk) = value
    End Set
  End Property

  Public Property DRNr As String
    Get
      Return Fields(eKB1.DRNr)
    End Get
    Set(value As String)
      ' The document number can be set once: while the field holds any text, new values are
      ' ignored.
      If Len(Fields(eKB1.DRNr)) > 0 Then
        Return
      End If

      Fields(eKB1.DRNr) = value
    End Set
  End Property

  Public Property Gedruckt As Boolean
    Get
      ' The printed state is the DruckVermerk mark in its own field; any other content reads as
      ' False.
      Return Fields(eKB1.Gedruckt) = DruckVermerk
    End Get
    Set(value As Boolean)
      Fields(eKB1.Gedruckt) = DruckVermerk
    End Set
  End Property

  Public Property VonKB1 As Integer
    Get
      Return clsRtm.IntVal(Left(Fields(eKB1.VonNach), 4))
    End Get
    Set(value As Integer)
      ' VonNach holds both links as "vvvv/nnnn"; this rewrites the first four digits and keeps the
      ' second, e.g. VonKB1 = 12 on "0000/0034" gives "0012/0034". Right(10000 + value, 4) keeps
      ' only the last four digits, so numbers must stay below 10000.
      Fields(eKB1.VonNach) = Right(CStr(10000 + value), 4) & "/" & Right("0000" & Right(Fields(eKB1.VonNach), 4), 4)
    End Set
  End Property

  Public Property NachKB1 As Integer
    Get
      Return clsRtm.IntVal(Right(Fields(eKB1.VonNach), 4))
    End Get
    Set(value As Integer)
      ' Same layout as VonKB1, here replacing the part after the slash.
      Fields(eKB1.VonNach) = Right("0000" & Left(Fields(eKB1.VonNach), 4), 4) & "/" & Right(CStr(10000 + value), 4)
    End Set
  End Property

  Public Property Vortrag As Double
    Get
      Return WSVal(Fields(eKB1.VortragBetrag))
    End Get
    Set(value As Double)
      Fields(eKB1.VortragBetrag) = WSStr(value, 2, False, False)
    End Set
  End Property

  Public Property VortragKB1 As Integer
    Get
      Return IntVal(eKB1.VortragKB1Nr)
    End Get
    Set(value As Integer)
      Fields(eKB1.VortragKB1Nr) = CStr(value)
    End Set
  End Property

  Friend Sub Lesen()
    Dim i As Integer
    Dim TextPos As Integer
    Dim Felder As Integer
    Dim SaetzeGelesen As Integer
    Dim DateiSatz As String
    Dim Satz() As String
    Dim Rest As Double

    If Index <= 0 Then
      Return
    End If

    If mKB1 Is Nothing Then
      Return
    End If

    With mKB1
      DateiSatz = Space(.SatzLaenge)
      ' Records and positions count from 1: record 3 with SatzLaenge 200 starts at 401.
      TextPos = (Index - 1) * .SatzLaenge + 1
      WS_Get(.File, TextPos, DateiSatz)
      DateiSatz = Schluessel(DateiSatz, Index)
      Satz = Split(DateiSatz, vbCr)
      Felder = .Felder
      ' A record with fewer vbCr-separated parts than Felder limits the copy to UBound(Satz)
      ' fields; the other fields keep their previous content.
      If UBound(Satz) < Felder Then
        Felder = UBound(Satz)
      End If

      For SaetzeGelesen = 0 To Felder - 1
        Fields(SaetzeGelesen) = Satz(SaetzeGelesen)
      Next
      ' Cleared after loading so an unchanged record is not written back by Commit.
      Changed = False

      ' Only a booking without continuation is checked: if its slots use more than it holds, the
      ' highest slot with a nonzero amount is logged and emptied, one slot per read. E.g. amount
      ' 100 with slots of 60 and 50 gives rest -10, so slot 2 is cleared.
      If NachKB1 = 0 Then
        Rest = Me.Rest
        If Rest < 0 Then
          For i = 5 To 1 Step -1
            With Verwendung(i)
              If .Betrag <> 0 Then
                WSStart.SchreibeLogBuch("KB-I Nr. " & Index & " repariert (Rest=" & Rest & ", Verw=" & Fields(7 + 4 * i - 4) & "/" & Fields(5 + 4 * i - 4) & "/" & Fields(6 + 4 * i - 4) & ")", Nothing, 0)
                Fields(6 + 4 * i - 4) = Nothing
                Fields(5 + 4 * i - 4) = Nothing
                Fields(7 + 4 * i - 4) = Nothing
                Fields(8 + 4 * i - 4) = Nothing
                Exit For
              End If
            End With
          Next
        End If
      End If
    End With
  End Sub

  Public Sub Commit()
    Dim csb As StringBuilder
    Dim DateiSatz As String
    Dim SaetzeSchreiben As Integer

    If Changed Then
      If mKB1 Is Nothing Then
        Return
      End If

      If mKB1.File Is Nothing Then
        Return
      End If

      With mKB1
        ' The record number is written as the first field, then the fields 1 to Felder - 1 in the
        ' places Lesen reads them from. LSet pads or cuts the text to exactly SatzLaenge.
        csb = New StringBuilder(CStr(Index), .SatzLaenge)
        For SaetzeSchreiben = 1 To .Felder - 1
          csb.Append(vbCr)
          csb.Append(Fields(SaetzeSchreiben))
        Next
        DateiSatz = LSet(csb.ToString, .SatzLaenge)
        DateiSatz = Schluessel(DateiSatz, Index)
        WS_Put(.File, (Index - 1) * .SatzLaenge + 1, DateiSatz)
      End With
      Changed = False
    End If
  End Sub

  ''' <summary>
  ''' Books a withdrawal into the first free slot and returns its number 1 to 5, or 0 when the
  ''' amount exceeds the rest.
  ''' </summary>
  Public Function Entnehme(ByVal Datum As String, ByVal Betrag As Double, ByVal KBNr As Integer) As Integer
    Dim i As Integer
    Dim j As Integer
    Dim sd As String = String.Empty
    Dim Rest As Double

    j = 0
    ' A slot counts as free when its date field is empty, so slots fill in order.
    For i = 1 To 5
      If Len(Fields(5 + 4 * i - 4)) = 0 Then
        j = i
        Exit For
      End If
    Next i

    If j <= 0 Then
      ' All five slots used: raises run-time error 6, which Visual Basic calls Overflow.
      Err.Raise(6)
    Else
      If Betrag > Me.Rest Then
        WSMsgBox("Diese KB-I-Buchung kann nicht verbucht werden." & vbCr & vbCr &
         "Der zu verwendende Betrag von " & Format(Betrag, "##0.00") & " ist größer " &
         "als der Rest (" & Format(Me.Rest, "##0.00") & ")." & vbCr & vbCr &
         "Bitte melden Sie sich bei unserer Hotline (" & WSStart.HOTLINENUMMER & ").",
         "Fehlentnahme", WSMsgBoxButtons.OKOnly, TDStandardIcon.Error_Red, Nothing)
      Else
        '------------------- normale Betragsentnahme
        i = (j * 4) - 4
        ' i now holds the slot's field offset, e.g. slot 3 gives 8 and fields 13 to 16.
        Fields(5 + i) = Datum
        Runden(clsCommon.Curr_Digits, Betrag, sd)
        Fields(6 + i) = sd
        Fields(7 + i) = CStr(KBNr)
        ' Me.Rest already includes the amount just stored, so the slot keeps the rest after this
        ' withdrawal: 100 with 30 taken before and 20 now stores 50.
        Rest = Me.Rest
        Runden(clsCommon.Curr_Digits, Rest, sd)
        Fields(8 + i) = sd

        If j = 5 AndAlso Rest <> 0 Then     ' Rest als Vortrag KB-I neue Buchung
          ' The continuation booking is created from this booking's date, document number,
          ' Buchungstyp, WiVoDatum and ZusatzInfo; the two are then linked both ways, and its Rest
          ' starts from UeberTrag.
          With mKB1.AddNew(Fields(eKB1.Datum), 0, Fields(eKB1.DRNr), Nothing, Fields(eKB1.Buchungstyp), Fields(eKB1.WiVoDatum), Fields(eKB1.ZusatzInfo))
            .VonKB1 = Me.Index
            Me.NachKB1 = .Nummer
          End With
        End If
        Return j
      End If
    End If
    Return 0
  End Function

  ''' <summary>
  ''' Uses the whole incoming amount in slot 1 with KB number "S" and rest "0.00"; raises error 5
  ''' for a continuation booking or when slot 1 is already taken. The returned offset is 0.
  ''' </summary>
  Public Function Rotbuchen(ByVal Datum As String) As Integer
    Dim i As Integer

    If VonKB1 <> 0 OrElse Len(Fields(eKB1.VerwDatum)) > 0 Then
      Err.Raise(5)
    End If

    i = (1 * 4) - 4
    Fields(5 + i) = Datum
    Fields(6 + i) = Fields(eKB1.Betrag)
    Fields(7 + i) = "S"
    Fields(8 + i) = "0.00"

    Me.mKB1.BChanged()
    Return i
  End Function

  ''' <summary>
  ''' Each live KB1Verwendung of this booking handles Hallo and answers only while the argument is
  ''' still Nothing, so an existing view for the slot is reused; otherwise a new one is made.
  ''' Numbers outside 1 to 5 return Nothing.
  ''' </summary>
  Default Public ReadOnly Property Verwendung(ByVal Index As Integer) As KB1Verwendung
    Get
      Dim CollVerwendung As KB1Verwendung
      CollVerwendung = Nothing
      If Index >= 1 AndAlso Index <= MAXVERWENDUNGEN Then
        RaiseEvent Hallo(Index, CollVerwendung)
        If CollVerwendung Is Nothing Then
          CollVerwendung = New KB1Verwendung(Me, Index)
        End If
      End If
      Return CollVerwendung
    End Get
  End Property

  Public Sub ChangeVerwendungKBNr(ByVal Index As Integer, ByVal KBNr As Integer)
    ' No range check: Index must be 1 to 5 for the number to land in a slot's KB number field.
    Fields(7 + 4 * Index - 4) = CStr(KBNr)
  End Sub

  ''' <summary>
  ''' Amount carried into this continuation booking: the first booking's incoming amount minus every
  ''' slot amount of the chain links before this one, rounded. A booking without predecessor returns
  ''' 0.
  ''' </summary>
  Public ReadOnly Property UeberTrag As Double
    Get
      Dim i As Integer
      Dim Vortrag As KB1Buchung = Nothing
      Dim Dummy As String = String.Empty

      UeberTrag = 0

      i = VonKB1
      If i <= 0 Then
        Return 0
      End If

      ' Follows VonKB1 back to the first booking of the chain; the chain must end in 0 or this
      ' loop does not stop.
      Do While i > 0
        Vortrag = mKB1.Buchung(i)
        i = Vortrag.VonKB1
      Loop

      UeberTrag = Vortrag.Eingang
      ' E.g. the first booking holds 500 and its five slots use 450, so its direct continuation
      ' carries 50.
      Do
        For i = 1 To 5
          UeberTrag -= Vortrag.Verwendung(i).Betrag
        Next i
        If Vortrag.NachKB1 <= 0 Then
          Vortrag = Nothing
        Else
          Vortrag = mKB1.Buchung(Vortrag.NachKB1)
          ' Stops at the first link numbered at or above this booking, so only earlier links are
          ' subtracted.
          If Vortrag.Nummer >= Me.Index Then
            Vortrag = Nothing
          End If
        End If
      Loop While Vortrag IsNot Nothing
      Runden(clsCommon.Curr_Digits, UeberTrag, Dummy)
    End Get
  End Property

  ''' <summary>
  ''' A getter that also rewrites each filled slot's rest field with the running balance and clears
  ''' the rest of the first empty slot. E.g. amount 100 with slots of 30 and 20 stores 70 and 50,
  ''' clears slot 3's rest and returns 50, rounded to Curr_Digits.
  ''' </summary>
  Public ReadOnly Property Rest As Double
    Get
      Dim i As Integer
      Dim ts As String = String.Empty

      ' A continuation booking starts from what the chain carries over rather than from its own
      ' amount.
      If VonKB1 > 0 Then
        Rest = UeberTrag
      Else
        Rest = WSVal(Fields(eKB1.Betrag))
      End If
      For i = 1 To 5
        ts = Fields(6 + 4 * i - 4)
        Rest -= WSVal(ts)
        If Len(ts) = 0 Then
          Fields(8 + 4 * i - 4) = Nothing
          Exit For
        End If
        Fields(8 + 4 * i - 4) = Str(Rest)
      Next i
      Runden(clsCommon.Curr_Digits, Rest, ts)
    End Get
  End Property

  ''' <summary>
  ''' Counts as done, among other cases, when a continuation exists or nothing remains; reading Rest
  ''' here also rewrites the slot rest fields.
  ''' </summary>
  Public ReadOnly Property Fertig As Boolean
    Get
      If NachKB1 > 0 Then
        Return True
      End If
      If IntVal(eKB1.VortragKB1Nr) > 0 Then
        Return True
      End If
      If Rest = 0 Then
        Return True
      End If

      Return False
    End Get
  End Property

  Private Sub DisposeWS()
    ' Commit runs first because it does nothing once mKB1 is Nothing; clearing the WithEvents
    ' field then unhooks Hallo.
    Me.Commit()
    Me.mKB1 = Nothing
  End Sub

  ''' <summary>
  ''' Disposing runs DisposeWS first, so a disposed booking no longer answers clsKB1's Hallo.
  ''' </summary>
  Protected Overrides Sub Dispose(disposing As Boolean)
    If disposing AndAlso mKB1 IsNot Nothing Then DisposeWS()
    MyBase.Dispose(disposing)
  End Sub

  ''' <summary>
  ''' Answers clsKB1's lookup by number only if no other booking has answered yet.
  ''' </summary>
  Private Sub mKB1_Hallo(Nummer As Integer, ByRef Buchung As KB1Buchung) Handles mKB1.Hallo
    If Buchung Is Nothing Then
      If Index = Nummer Then Buchung = Me
    End If
  End Sub

#Region "Buchungstyp, ZusatzInfo, WiVoDatum"

  ''' <summary>
  ''' Entnehme copies these three fields into a continuation booking.
  ''' </summary>
  Public Property BuchungsTyp As String
    Get
      Return Fields(eKB1.Buchungstyp)
    End Get
    Set(value As String)
      Fields(eKB1.Buchungstyp) = value
    End Set
  End Property

  Public Property WiVoDatum As String
    Get
      Return Fields(eKB1.WiVoDatum)
    End Get
    Set(value As String)
      Fields(eKB1.WiVoDatum) = value
    End Set
  End Property

  Public Property ZusatzInfo As String
    Get
      Return Fields(eKB1.ZusatzInfo)
    End Get
    Set(value As String)
      Fields(eKB1.ZusatzInfo) = value
    End Set
  End Property

#End Region

End Class
