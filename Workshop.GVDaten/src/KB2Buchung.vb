' Wraps one booking line of the KB2 ledger and the ledger's running totals. KB2Buchung keeps every
' column as text in a 21-slot array, loaded from a clsWSRecord or from a string array and written
' back through SaveToRec or Serialize. A record's layout depends on whether it has at least 19
' fields, and an array's layout depends on clsKB2.KB2Neu. Two flags, old booking and 90 percent
' fee, travel as the one-character prefixes "ª" and "®" in front of a text column; they are
' stripped on load and rebuilt on save. Amount setters only take effect while the booking number
' is 0, and KB2Summen exposes the totals kept in a DatenSeq file as named properties, rounding
' each amount it stores.
Option Explicit On

Imports Workshop.WSRtmNet


''' <summary>Datensatz aus KB2.ldb kapseln</summary>
''' <remarks>Vermutlich wird ein KB2 fast immer komplett im Speicher gehalten, nicht nur in der jeweiligen Zeile.
''' Daher gibt dieses Klasse die Daten in und aus einem String-Array heraus</remarks>
Public Class KB2Buchung : Inherits WSDispose

  ''' <summary>
  ''' Held only so it can be released when the object is disposed; nothing else in this class reads
  ''' it.
  ''' </summary>
  Private mKB2 As clsKB2
  ''' <summary>
  ''' Set by the array constructor and by the setters that change data; not read within this class.
  ''' </summary>
  Private mDirty As Boolean
  Private mGebuehr90Prozent As Boolean, mBuchungAlt As Boolean
  Private mNummer As Integer
  Private mZustand As Enums.eZustand
  ''' <summary>
  ''' Slot layout used by all members: 0 number, 1 date, 2 DRNr, 3 to 10 the amounts from Eingezahlt
  ''' to AuslagenSp10A, 11 AuslagenSp10B, 12 Auszuzahlen, 13 EntnahmeSp10B, 14 PKHWegegeld, 15
  ''' PKHAuslagen, 16 carried only by Serialize, 17 Vermerk, 18 the flag prefix in the new array
  ''' format.
  ''' </summary>
  Private mDaten(20) As String

  ''' <summary>
  ''' Assigned only by the record constructor; it stays Nothing for objects built from an array or
  ''' with the parameterless constructor.
  ''' </summary>
  Public ReadOnly Property Record As clsWSRecord

  Public Sub New()

    MyBase.New()
  End Sub

  ''' <summary>
  ''' Loads all columns from a record; a Nothing record leaves every slot empty and the number at 0,
  ''' which keeps the amount setters writable.
  ''' </summary>
  Public Sub New(R As clsWSRecord)

    MyBase.New()
    _Record = R
    If Record Is Nothing Then Exit Sub
    With Record
      Dim sD As String
      ' Records with at least 19 fields keep AuslagenSp10B in field 18, EntnahmeSp10B in field 19,
      ' the Vermerk in field 16 and the flags alone in field 17; shorter records lack those two
      ' amounts and hold flags and Vermerk together in field 16.
      If (.Control.Felder >= 19) Then
        mDaten(0) = .Fields(1)
        mDaten(1) = .Fields(2)
        mDaten(2) = .Fields(3)
        mDaten(3) = .Fields(4)
        mDaten(4) = .Fields(5)
        mDaten(5) = .Fields(6)
        mDaten(6) = .Fields(7)
        mDaten(7) = .Fields(8)
        mDaten(8) = .Fields(9)
        mDaten(9) = .Fields(10)
        mDaten(10) = .Fields(11)
        mDaten(11) = .Fields(18)
        mDaten(12) = .Fields(12)
        mDaten(13) = .Fields(19)
        mDaten(14) = .Fields(13)
        mDaten(15) = .Fields(14)
        mDaten(17) = .Fields(16)
        sD = .Fields(17)
      Else
        mDaten(0) = .Fields(1)
        mDaten(1) = .Fields(2)
        mDaten(2) = .Fields(3)
        mDaten(3) = .Fields(4)
        mDaten(4) = .Fields(5)
        mDaten(5) = .Fields(6)
        mDaten(6) = .Fields(7)
        mDaten(7) = .Fields(8)
        mDaten(8) = .Fields(9)
        mDaten(9) = .Fields(10)
        mDaten(10) = .Fields(11)
        mDaten(12) = .Fields(12)
        mDaten(14) = .Fields(13)
        mDaten(15) = .Fields(14)
        sD = .Fields(16)
      End If
      ' The prefixes are checked in this order because SaveToRec and Serialize write "ª" before
      ' "®"; for "ª®Text" both flags are set and "Text" remains.
      If Left(sD, 1) = "ª" Then
        mBuchungAlt = True
        sD = Mid(sD, 2)
      Else
        mBuchungAlt = False
      End If
      If Left$(sD, 1) = "®" Then
        mGebuehr90Prozent = True
        sD = Mid(sD, 2)
      Else
        mGebuehr90Prozent = False
      End If
      ' In the short layout slot 17 was never filled, so the text after the flags becomes the
      ' Vermerk; in the long layout this only happens when field 16 is empty, taking whatever
      ' followed the flags in field 17.
      If Len(mDaten(17)) = 0 Then mDaten(17) = sD
      ' The number decides whether the amount setters accept changes.
      mNummer = clsRtm.IntVal(mDaten(0))
    End With
  End Sub

  ''' <summary>
  ''' Takes over a caller's array, either in the 21-slot layout with flags in slot 18
  ''' (clsKB2.KB2Neu) or in the 16-entry old layout that Serialize produces, and marks the booking
  ''' as changed.
  ''' </summary>
  Friend Sub New(ByRef Daten() As String)

    MyBase.New()
    mDaten = Daten
    Dim sD As String
    If clsKB2.KB2Neu Then
      ' In the new layout the flags sit alone in slot 18 and slot 17 already holds the Vermerk, so
      ' slot 17 is left as it is.
      sD = mDaten(18)
    Else
      ' Grows the old 16-entry array to 21 slots, keeping its contents, before columns move up to
      ' their new positions.
      ReDim Preserve mDaten(20)
      ' Each slot is read before it is overwritten: 15 moves to 17, 13 to 15, 12 to 14, 11 to 12,
      ' and slots 11 and 13, which the old layout lacks, are emptied. Example: old slot 13 holds
      ' PKHAuslagen and is copied into slot 15 only after slot 15's flags-and-Vermerk text has
      ' been saved into slot 17.
      mDaten(17) = mDaten(15)
      mDaten(15) = mDaten(13)
      mDaten(14) = mDaten(12)
      mDaten(13) = String.Empty
      mDaten(12) = mDaten(11)
      mDaten(11) = String.Empty
      ' In the old layout slot 15 held flags and Vermerk together; that text is now in slot 17.
      sD = mDaten(17)
    End If
    If Left$(sD, 1) = "ª" Then
      mBuchungAlt = True
      sD = Mid(sD, 2)
    Else
      mBuchungAlt = False
    End If
    If Left$(sD, 1) = "®" Then
      mGebuehr90Prozent = True
      sD = Mid(sD, 2)
    Else
      mGebuehr90Prozent = False
    End If
    mNummer = clsRtm.IntVal(mDaten(0))
    ' Writes the Vermerk back without its flag characters, which now live in the two Boolean
    ' fields.
    If Not clsKB2.KB2Neu Then mDaten(17) = sD
    mDirty = True
  End Sub

#Region "Untypischer Zugriff (content) für Sonderbehandlung durch retrofile.dll"

  ''' <summary>
  ''' Builds the array form. In the new format it writes the flag prefix into slot 18 and returns
  ''' the internal array itself, so a caller's changes to it reach this object. In the old format it
  ''' returns a new 16-entry array without slots 11 and 13 and with flags prepended to the Vermerk;
  ''' e.g. both flags and Vermerk "X" give "ª®X" in entry 15, which the array constructor splits
  ''' back into the same state.
  ''' </summary>
  Protected Friend Function Serialize() As String()

    'Strings zusammenzusetzen
    Dim Sconcat As String = String.Empty
    ' "®" is prepended first and "ª" second, so the prefix reads "ª®" when both are set.
    If mGebuehr90Prozent Then Sconcat = "®" & Sconcat
    If mBuchungAlt Then Sconcat = "ª" & Sconcat
    If clsKB2.KB2Neu Then
      mDaten(18) = Sconcat
      Return mDaten
    Else
      Dim result(15) As String
      For i = 0 To 10
        result(i) = mDaten(i)
      Next
      result(11) = mDaten(12)
      result(12) = mDaten(14)
      result(13) = mDaten(15)
      result(14) = mDaten(16)
      result(15) = Sconcat & mDaten(17)
      Return result
    End If

  End Function

#End Region

#Region "Datensatzkennzeichen (gehört eigentlich nicht ins Objekt)"

  ''' <summary>
  ''' Record status marker; it can only be set from within the assembly and no other member here
  ''' uses it.
  ''' </summary>
  Public Property Status() As Enums.eZustand
    Get
      Return mZustand
    End Get
    Friend Set(ByVal value As Enums.eZustand)
      mZustand = value
    End Set
  End Property

#End Region

#Region "Spezifische Properties von KB2"

  ''' <summary>
  ''' Setting the number rewrites slot 0 but does not mark the booking as changed; any non-zero
  ''' number locks the amount setters and the Vermerk.
  ''' </summary>
  Public Property Nummer() As Integer
    Get
      Return mNummer
    End Get
    Set(ByVal value As Integer)
      mNummer = value
      mDaten(0) = mNummer.ToString
    End Set
  End Property

  ''' <summary>Dienstreisenummer</summary>
  ''' <value>Strings mit A_DR</value>
  ''' <returns>A_DR</returns>
  Public Property DRNr() As String
    Get
      Return mDaten(2)
    End Get
    Set(ByVal value As String)
      mDaten(2) = value
      mDirty = True
    End Set
  End Property

  Public Property Datum() As String
    Get
      Return mDaten(1)
    End Get
    Set(ByVal value As String)
      mDaten(1) = value
      mDirty = True
    End Set
  End Property

  Public Property Eingezahlt() As Double
    Get
      Return WSVal(mDaten(3))
    End Get
    Set(ByVal value As Double)
      ' Only unnumbered bookings (number 0) accept new amounts; for any other number the
      ' assignment is silently ignored. The value and the target slot are passed to clsRtm.Runden
      ' with the currency digits; nothing else in the setter writes the slot.
      If mNummer = 0 Then
        clsRtm.Runden(clsCommon.Curr_Digits, value, mDaten(3))
        mDirty = True
      End If
    End Set
  End Property

  Public Property Gebuehren() As Double
    Get
      Return WSVal(mDaten(4))
    End Get
    Set(ByVal value As Double)
      If mNummer = 0 Then
        clsRtm.Runden(clsCommon.Curr_Digits, value, mDaten(4))
        ' The appended marker follows the 90 percent flag at the moment of this call; setting
        ' Gebuehr90Prozent afterwards does not touch slot 4.
        If mGebuehr90Prozent Then
          mDaten(4) &= "|9"
        Else
          mDaten(4) &= "|N"
        End If
        mDirty = True
      End If
    End Set
  End Property

  Public Property Gebuehr90Prozent() As Boolean
    Get
      Return mGebuehr90Prozent
    End Get
    Set(ByVal value As Boolean)
      ' Assigning the current value returns early, so the changed mark follows only a real change;
      ' unlike the amounts, both flags can also be changed on numbered bookings.
      If value = mGebuehr90Prozent Then Exit Property
      mGebuehr90Prozent = value
      mDirty = True
    End Set
  End Property

  Public Property BuchungAlt() As Boolean
    Get
      Return mBuchungAlt
    End Get
    Set(ByVal value As Boolean)
      If value = mBuchungAlt Then Exit Property
      mBuchungAlt = value
      mDirty = True
    End Set
  End Property

  Public Property Kleinbetraege() As Double
    Get
      Return WSVal(mDaten(5))
    End Get
    Set(ByVal value As Double)
      If mNummer = 0 Then
        clsRtm.Runden(clsCommon.Curr_Digits, value, mDaten(5))
        mDirty = True
      End If
    End Set
  End Property

  Public Property DokuPauschale() As Double
    Get
      Return WSVal(mDaten(6))
    End Get
    Set(ByVal value As Double)
      If mNummer = 0 Then
        clsRtm.Runden(clsCommon.Curr_Digits, value, mDaten(6))
        mDirty = True
      End If
    End Set
  End Property

  Public Property Wegegeld() As Double
    Get
      Return WSVal(mDaten(7))
    End Get
    Set(ByVal value As Double)
      If mNummer = 0 Then
        clsRtm.Runden(clsCommon.Curr_Digits, value, mDaten(7))
        mDirty = True
      End If
    End Set
  End Property

  Public Property Reisekosten() As Double
    Get
      Return WSVal(mDaten(8))
    End Get
    Set(ByVal value As Double)
      If mNummer = 0 Then
        clsRtm.Runden(clsCommon.Curr_Digits, value, mDaten(8))
        mDirty = True
      End If
    End Set
  End Property

  Public Property AuslagenPauschale() As Double
    Get
      Return WSVal(mDaten(9))
    End Get
    Set(ByVal value As Double)
      If mNummer = 0 Then
        clsRtm.Runden(clsCommon.Curr_Digits, value, mDaten(9))
        mDirty = True
      End If
    End Set
  End Property

  Public Property AuslagenSp10A() As Double
    Get
      Return WSVal(mDaten(10))
    End Get
    Set(ByVal value As Double)
      If mNummer = 0 Then
        clsRtm.Runden(clsCommon.Curr_Digits, value, mDaten(10))
        mDirty = True
      End If
    End Set
  End Property

  Public Property Auszuzahlen() As Double
    Get
      Return WSVal(mDaten(12))
    End Get
    Set(ByVal value As Double)
      If mNummer = 0 Then
        clsRtm.Runden(clsCommon.Curr_Digits, value, mDaten(12))
        mDirty = True
      End If
    End Set
  End Property

  Public Property EntnahmeSp10B() As Double
    Get
      Return WSVal(mDaten(13))
    End Get
    Set(ByVal value As Double)
      If mNummer = 0 Then
        clsRtm.Runden(clsCommon.Curr_Digits, value, mDaten(13))
      End If
    End Set
  End Property
  ''' <summary>
  ''' Slot 11 is only filled from records with at least 19 fields or from new-format arrays; other
  ''' sources leave it empty.
  ''' </summary>
  Public Property AuslagenSp10B() As Double
    Get
      Return WSVal(mDaten(11))
    End Get
    Set(ByVal value As Double)
      If mNummer = 0 Then
        clsRtm.Runden(clsCommon.Curr_Digits, value, mDaten(11))
        mDirty = True
      End If
    End Set
  End Property

  Public Property PKHWegegeld() As Double
    Get
      Return WSVal(mDaten(14))
    End Get
    Set(ByVal value As Double)
      If mNummer = 0 Then
        clsRtm.Runden(clsCommon.Curr_Digits, value, mDaten(14))
        mDirty = True
      End If
    End Set
  End Property

  Public Property PKHAuslagen() As Double
    Get
      Return WSVal(mDaten(15))
    End Get
    Set(ByVal value As Double)
      If mNummer = 0 Then
        clsRtm.Runden(clsCommon.Curr_Digits, value, mDaten(15))
        mDirty = True
      End If
    End Set
  End Property

  Public Property Vermerk() As String
    Get
      Return mDaten(17)
    End Get
    Set(ByVal value As String)
      ' Like the amounts, the Vermerk can only be changed while the number is 0.
      If mNummer = 0 Then
        mDaten(17) = value
        mDirty = True
      End If
    End Set
  End Property

#End Region

  ''' <summary>
  ''' Releases the ledger reference when the base class raises its dispose event.
  ''' </summary>
  Private Sub KB2Buchung_DisposeWS() Handles Me.DisposeWS

    mKB2 = Nothing
  End Sub

  ''' <summary>
  ''' Writes every column back into the record and calls Update; returns False without touching
  ''' anything when R is Nothing.
  ''' </summary>
  Friend Function SaveToRec(R As clsWSRecord) As Boolean

    Dim sconcat As String = String.Empty
    If R IsNot Nothing Then
      With R
        ' Flags are only written where they have an effect: "®" only with non-zero fees, "ª" only
        ' with non-zero fees or document flat rate. Example: fees 0, DokuPauschale 5 and both
        ' flags set give just "ª", so the 90 percent flag is gone on the next load.
        If Gebuehren <> 0.0 Then If Gebuehr90Prozent Then sconcat = "®" & sconcat
        If DokuPauschale <> 0.0 OrElse Gebuehren <> 0.0 Then If BuchungAlt Then sconcat = "ª" & sconcat
        ' Same layout switch as the record constructor: long records get the flags alone in field
        ' 17 and the Vermerk in field 16; short records get flags and Vermerk joined in field 16
        ' and have no place for AuslagenSp10B or EntnahmeSp10B.
        If (.Control.Felder >= 19) Then
          .Fields(1) = Nummer.ToString
          .Fields(2) = Datum
          .Fields(3) = DRNr
          ' Each amount is read through its property, that is WSVal of the slot, and written with
          ' WSStr using 2 as the digit argument.
          .Fields(4) = WSStr(Eingezahlt, 2, False, False)
          .Fields(5) = WSStr(Gebuehren, 2, False, False)
          .Fields(6) = WSStr(Kleinbetraege, 2, False, False)
          .Fields(7) = WSStr(DokuPauschale, 2, False, False)
          .Fields(8) = WSStr(Wegegeld, 2, False, False)
          .Fields(9) = WSStr(Reisekosten, 2, False, False)
          .Fields(10) = WSStr(AuslagenPauschale, 2, False, False)
          .Fields(11) = WSStr(AuslagenSp10A, 2, False, False)
          .Fields(18) = WSStr(AuslagenSp10B, 2, False, False)
          .Fields(12) = WSStr(Auszuzahlen, 2, False, False)
          .Fields(19) = WSStr(EntnahmeSp10B, 2, False, False)
          .Fields(13) = WSStr(PKHWegegeld, 2, False, False)
          .Fields(14) = WSStr(PKHAuslagen, 2, False, False)
          .Fields(16) = Vermerk
          .Fields(17) = sconcat
        Else
          .Fields(1) = Nummer.ToString
          .Fields(2) = Datum
          .Fields(3) = DRNr
          .Fields(4) = WSStr(Eingezahlt, 2, False, False)
          .Fields(5) = WSStr(Gebuehren, 2, False, False)
          .Fields(6) = WSStr(Kleinbetraege, 2, False, False)
          .Fields(7) = WSStr(DokuPauschale, 2, False, False)
          .Fields(8) = WSStr(Wegegeld, 2, False, False)
          .Fields(9) = WSStr(Reisekosten, 2, False, False)
          .Fields(10) = WSStr(AuslagenPauschale, 2, False, False)
          .Fields(11) = WSStr(AuslagenSp10A, 2, False, False)
          .Fields(12) = WSStr(Auszuzahlen, 2, False, False)
          .Fields(13) = WSStr(PKHWegegeld, 2, False, False)
          .Fields(14) = WSStr(PKHAuslagen, 2, False, False)
          .Fields(16) = sconcat & Vermerk
        End If
        .Update()
        Return True
      End With
    End If
    Return False
  End Function

  ''' <summary>Saldo der Buchung berechnen</summary>
  ''' <returns>Der Saldo</returns>
  Public Function Saldo() As Double
    ' Deposits minus every cost column, including AuslagenSp10B and Auszuzahlen but not
    ' EntnahmeSp10B or the two PKH columns; e.g. Eingezahlt 100, Gebuehren 30, Auszuzahlen 50 and
    ' all others 0 give 20, which is then rounded to the currency digits.
    Dim _s As Double = Eingezahlt - Gebuehren - Kleinbetraege - DokuPauschale - Wegegeld - Reisekosten - AuslagenPauschale - AuslagenSp10A - AuslagenSp10B - Auszuzahlen
    Return clsRtm.Runden(clsCommon.Curr_Digits, _s)
  End Function

End Class

''' <summary>Summen-Datensatz aus KB2.ldb kapseln</summary>
Public Class KB2Summen : Inherits WSDispose

  ''' <summary>
  ''' File name of the totals store, resolved under App_DataDir in the constructor.
  ''' </summary>
  Private Const KB2SUM As String = "KBII.Sum"

  Private mSummen As DatenSeq

  Public Sub New()

    MyBase.New()
    ' Opens the totals store on construction; the named properties below address indexes 1 to 23
    ' of it.
    mSummen = New DatenSeq(MakePath(App_DataDir, KB2SUM), 23)
  End Sub


#Region "Weitergereichte Funktionen aus DatenSeq"


  ''' <summary>
  ''' Commit, Clear and Count forward straight to the store without adding behaviour.
  ''' </summary>
  Public Sub Commit()

    mSummen.Commit()
  End Sub

  Public Sub Clear()

    mSummen.Clear()
  End Sub

  Public ReadOnly Property Count() As Integer
    Get
      Return mSummen.Count
    End Get
  End Property


#End Region     'Weitergereichte Funktionen aus DatenSeq

#Region "Praktische Eigenschaftsnamen"

  ''' <summary>
  ''' The whole-number entries (last booking at 1, page at 17, last printed booking at 21) use
  ''' IntVal and bypass the rounding that Store applies to amounts.
  ''' </summary>
  Public Property LetzteBuchung() As Integer
    Get
      Return mSummen.IntVal(1)
    End Get
    Set(ByVal value As Integer)
      mSummen.IntVal(1) = value
    End Set
  End Property

  Public Property Seite() As Integer
    Get
      Return mSummen.IntVal(17)
    End Get
    Friend Set(ByVal value As Integer)
      mSummen.IntVal(17) = value
    End Set
  End Property

  Public Property LetzteGedruckteBuchung() As Integer
    Get
      Return mSummen.IntVal(21)
    End Get
    Friend Set(ByVal value As Integer)
      mSummen.IntVal(21) = value
    End Set
  End Property

  Public Property Eingezahlt() As Double
    Get
      Return mSummen.DblVal(4)
    End Get
    Set(ByVal value As Double)
      Store(value, 4)
    End Set
  End Property

  Public Property Gebuehren() As Double
    Get
      Return mSummen.DblVal(5)
    End Get
    Set(ByVal value As Double)
      Store(value, 5)
    End Set
  End Property

  ''' <summary>
  ''' The 90 percent fee total and the old-booking totals at 18 to 20 sit after the page number at
  ''' 17, outside the 4 to 15 block of the other amounts.
  ''' </summary>
  Public Property Gebuehren90Prozent() As Double
    Get
      Return mSummen.DblVal(18)
    End Get
    Set(ByVal value As Double)
      Store(value, 18)
    End Set
  End Property

  Public Property GebuehrenAlt() As Double
    Get
      Return mSummen.DblVal(19)
    End Get
    Set(ByVal value As Double)
      Store(value, 19)
    End Set
  End Property

  Public Property Kleinbetraege() As Double
    Get
      Return mSummen.DblVal(6)
    End Get
    Set(ByVal value As Double)
      Store(value, 6)
    End Set
  End Property

  Public Property DokuPauschale() As Double
    Get
      Return mSummen.DblVal(7)
    End Get
    Set(ByVal value As Double)
      Store(value, 7)
    End Set
  End Property

  Public Property DokuPauschaleAlt() As Double
    Get
      Return mSummen.DblVal(20)
    End Get
    Set(ByVal value As Double)
      Store(value, 20)
    End Set
  End Property

  Public Property Wegegeld() As Double
    Get
      Return mSummen.DblVal(8)
    End Get
    Set(ByVal value As Double)
      Store(value, 8)
    End Set
  End Property

  Public Property Reisekosten() As Double
    Get
      Return mSummen.DblVal(9)
    End Get
    Set(ByVal value As Double)
      Store(value, 9)
    End Set
  End Property

  Public Property AuslagenPauschale() As Double
    Get
      Return mSummen.DblVal(10)
    End Get
    Set(ByVal value As Double)
      Store(value, 10)
    End Set
  End Property

  Public Property AuslagenSp10A() As Double
    Get
      Return mSummen.DblVal(11)
    End Get
    Set(ByVal value As Double)
      Store(value, 11)
    End Set
  End Property
  Public Property AuslagenSp10B() As Double
    Get
      Return mSummen.DblVal(22)
    End Get
    Set(ByVal value As Double)
      Store(value, 22)
    End Set
  End Property
  Public Property EntnahmeSp10B() As Double
    Get
      Return mSummen.DblVal(23)
    End Get
    Set(ByVal value As Double)
      Store(value, 23)
    End Set
  End Property

  Public Property Auszuzahlen() As Double
    Get
      Return mSummen.DblVal(12)
    End Get
    Set(ByVal value As Double)
      Store(value, 12)
    End Set
  End Property

  Public Property PKHWegegeld() As Double
    Get
      Return mSummen.DblVal(13)
    End Get
    Set(ByVal value As Double)
      Store(value, 13)
    End Set
  End Property

  Public Property PKHAuslagen() As Double
    Get
      Return mSummen.DblVal(14)
    End Get
    Set(ByVal value As Double)
      Store(value, 14)
    End Set
  End Property

  Public Property PKHSchreibauslagen() As Double
    Get
      Return mSummen.DblVal(15)
    End Get
    Set(ByVal value As Double)
      Store(value, 15)
    End Set
  End Property

#End Region     'Praktische Eigenschaftsnamen 

  ''' <summary>
  ''' Marked obsolete with the error flag, so any use of this indexer fails to compile. Enum values
  ''' in the two listed ranges are read as amounts and written through Store; any other index is
  ''' treated as a whole number.
  ''' </summary>
  <Obsolete("Bitte statt dessen die benannten Properties verwenden", True)>
  Default Public Property Summen(Index As Enums.eKB2Summen) As Double
    Get
      Select Case Index
        Case Enums.eKB2Summen.kbsEingezahlt To Enums.eKB2Summen.kbsPKHSchreibauslagen, Enums.eKB2Summen.kbsGebuehren90Pro To Enums.eKB2Summen.kbsDokuPauschaleAlt
          Return mSummen.DblVal(Index)
        Case Else
          Return mSummen.IntVal(Index)
      End Select
    End Get
    Set(ByVal value As Double)
      Select Case Index
        Case Enums.eKB2Summen.kbsEingezahlt To Enums.eKB2Summen.kbsPKHSchreibauslagen, Enums.eKB2Summen.kbsGebuehren90Pro To Enums.eKB2Summen.kbsDokuPauschaleAlt
          Store(value, Index)
        Case Else
          ' CInt rounds to the nearest integer with halves to even, so 2.5 is stored as 2 and 3.5
          ' as 4.
          mSummen.IntVal(Index) = CInt(value)
      End Select
    End Set
  End Property

  ''' <summary>
  ''' Every amount passes through clsRtm.Runden with clsCommon.Curr_Digits before it reaches the
  ''' store.
  ''' </summary>
  Private Sub Store(Wert As Double, Feld As Integer)

    mSummen.DblVal(Feld) = clsRtm.Runden(clsCommon.Curr_Digits, Wert)
  End Sub

  ''' <summary>
  ''' Disposes the store and drops the reference; any property access after disposal fails on the
  ''' Nothing field.
  ''' </summary>
  Private Sub clsKB2Summen_DisposeWS() Handles Me.DisposeWS

    mSummen.Dispose()
    mSummen = Nothing
  End Sub
End Class
