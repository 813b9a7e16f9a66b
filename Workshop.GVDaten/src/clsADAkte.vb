' Typed wrappers over the extension sections of a case file (DRAkte). Each BasisErweiterung
' subclass is a collection bound to one Enums.AkteErweiterung section. Each paired BasisErwSatz
' subclass reads and writes one record held as a string array, using a private eFelder enum that
' fixes the field positions. The cost (erwGVKOST) and KVO sections keep one record object, created
' or found in the constructor and returned by Current and Item for any index. The other sections
' are 1-based lists: Add builds a string array in eFelder order, and Item wraps the stored row on
' demand. Getters parse stored text into numbers, enums or booleans, while
' clsStatistikNeu.Aufbereiten derives statistic rows from a case file's order-type letters into
' buffers supplied by the caller.
Imports Workshop.WSRtmNet
Imports Workshop.WSRtmNet.clsRtm
Imports Workshop.WSRtmNet.clsCommon

''' <summary>
''' Diese Klasse stellt die Akten-Erweiterung individuell verwendeter Felder der PP-Datei zur
''' Verfügung. Als Einzelfelder sind das die Eingabefelder für Kosten und Zinsen sowie ein Ordnungs-Flag
''' als Ablage für die Checkbox in Tabpage Saldo. Die Checkboxen sind im GV-Dokument nicht enthalten und
''' existieren nur zwischenzeitlich während der Tool-interaktiven Prozesse.
''' </summary>
Public Class clsADAkte
  Inherits BasisErweiterung

  ''' <summary>
  ''' The single record of this section; it is set once in the constructor and returned alike by
  ''' GVKost, Current and Item.
  ''' </summary>
  Private mGVKost As clsGVKost
  ''' <summary>
  ''' Reuses the record that FindItem finds under number 1 if there is one; otherwise it creates a
  ''' record bound to number 1 over Inhalt and stores it in mGVKost through an implicit narrowing
  ''' conversion.
  ''' </summary>
  Friend Sub New(ByVal Parent As clsAlleErweiterungen)
    MyBase.New(Parent, Enums.AkteErweiterung.erwGVKOST)

    Dim BasisObj As BasisErwSatz = FindItem(1)
    If BasisObj Is Nothing Then
      ' Inhalt is sized from Akte.Erw_Spalten only when the section has no rows yet. ReDim takes
      ' an upper bound, so a value of 11 would give 12 slots, 0 to 11, which is just enough for
      ' KBNummer, the last eFelder position of clsGVKost.
      If Me.Count < 1 Then ReDim Inhalt(Akte.Erw_Spalten(Enums.AkteErweiterung.erwGVKOST))
      BasisObj = New clsGVKost(Me, 1, Inhalt)
    End If
    mGVKost = BasisObj
  End Sub

  ''' <summary>
  ''' Disposes the record before dropping the reference, so GVKost, Current and Item return Nothing
  ''' afterwards.
  ''' </summary>
  Private Sub clsADAkte_DisposeWS(ByVal sender As Object, ByRef Cancel As Boolean) Handles MyBase.DisposeWS
    If mGVKost IsNot Nothing Then mGVKost.Dispose()
    mGVKost = Nothing
  End Sub

  ''' <summary>
  ''' Verweis zum Zugriff auf die Custom-Felder im Forderungskopf
  ''' </summary>
  Public ReadOnly Property GVKost As clsGVKost
    Get
      Return mGVKost
    End Get
  End Property

  ''' <summary>
  ''' In this single-record section, Current and the indexer ignore any position and hand back
  ''' mGVKost.
  ''' </summary>
  Public Overrides ReadOnly Property Current As BasisErwSatz
    Get
      Return mGVKost
    End Get
  End Property

  ''' <summary>
  ''' Index is not checked: 0, 1 or 99 all return the same record, or Nothing after DisposeWS.
  ''' </summary>
  Default Public Overrides ReadOnly Property Item(ByVal Index As Integer) As BasisErwSatz
    Get
      Return mGVKost
    End Get
  End Property

End Class

''' <summary>
''' Klasse für den Zugriff auf die Kosten- und Zinsfelder im Fall
''' </summary>
Public Class clsGVKost
  Inherits BasisErwSatz
  Friend Sub New(ByVal Erweiterung As BasisErweiterung, ByVal Index As Integer, ByRef Inhalt() As String)
    MyBase.New(Erweiterung, Index, Inhalt)
  End Sub

  ''' <summary>
  ''' Zero-based positions inside mInhalt: Forderung is slot 0, Anreden slot 10 and KBNummer slot
  ''' 11. Reordering these members moves where every getter below reads.
  ''' </summary>
  Private Enum eFelder
    Forderung
    Zuverzinsen
    ZinsSatz
    SummeZinsen
    KostenVerzinslich
    KostenUnverzinslich
    SaldoDatum
    ForderungsKZ
    KostenKZ
    Kosten
    Anreden
    KBNummer
  End Enum

  ''' <summary>
  ''' Every record compares equal to any other, so comparisons never distinguish cost records.
  ''' </summary>
  Public Overrides Function CompareTo(ByVal other As BasisErwSatz) As Integer
    Return 0
  End Function

  Public ReadOnly Property Akte As DRAkte
    Get
      Return Parent.Akte
    End Get
  End Property

  Public Sub Clear()
    Call Parent.Clear()
  End Sub

  ''' <summary>
  ''' Default-Property für die Kosten und Zinsangaben + Anlageadresse
  ''' </summary>
  Default Public Overloads ReadOnly Property Item(ByVal Index As Enums.FKFelder) As String
    Get
      ' Enums.FKFelder is taken as 1-based: a member with value 1 reads slot 0 and value 11 reads
      ' slot 10. The private eFelder getters below index their slots directly instead.
      Return mInhalt(Index - 1)
    End Get
  End Property

  ''' <summary>
  ''' Für Anreden in den Beteiligtenfeldern stehen nur die ersten 6 Stellen zur Verfügung
  ''' </summary>
  Public ReadOnly Property Anreden As String
    Get
      Return mInhalt(eFelder.Anreden)
    End Get
  End Property

  ''' <summary>
  ''' The Anreden slot packs six one-character codes read with Mid, which is 1-based. For a stored
  ''' ABCDEF, Kosteneinzug reads A and AnredeSchuldner reads F; with only ABC stored, positions 4 to
  ''' 6 return an empty string instead of failing.
  ''' </summary>
  Public ReadOnly Property Kosteneinzug As String
    Get
      Return Mid(mInhalt(eFelder.Anreden), 1, 1)
    End Get
  End Property

  Public ReadOnly Property KostenParameterSchuldner As String
    Get
      Return Mid(mInhalt(eFelder.Anreden), 2, 1)
    End Get
  End Property

  Public ReadOnly Property AnredeGlaeubiger As String
    Get
      Return Mid(mInhalt(eFelder.Anreden), 3, 1)
    End Get
  End Property

  Public ReadOnly Property AnredeGlVertreter As String
    Get
      Return Mid(mInhalt(eFelder.Anreden), 4, 1)
    End Get
  End Property

  Public ReadOnly Property TypGlVertreter As String
    Get
      Return Mid(mInhalt(eFelder.Anreden), 5, 1)
    End Get
  End Property

  Public ReadOnly Property AnredeSchuldner As String
    Get
      Return Mid(mInhalt(eFelder.Anreden), 6, 1)
    End Get
  End Property


  ''' <summary>
  ''' Converts slot 11 with IntVal; KostenKZ and Kosten below return their slots as raw text.
  ''' </summary>
  Public ReadOnly Property KBNummer As Int32
    Get
      Return IntVal(mInhalt(eFelder.KBNummer))
    End Get
  End Property

  Public ReadOnly Property KostenKZ As String
    Get
      Return mInhalt(eFelder.KostenKZ)
    End Get
  End Property

  Public ReadOnly Property Kosten As String
    Get
      Return mInhalt(eFelder.Kosten)
    End Get
  End Property


End Class

''' <summary>
''' Single-record section for erwKVO that wraps one clsKVO. It is built like clsADAkte, but Inhalt
''' is not resized first.
''' </summary>
Public Class clsKVOs
  Inherits BasisErweiterung

  Private mKVO As clsKVO

  Friend Sub New(ByVal Parent As clsAlleErweiterungen)
    MyBase.New(Parent, Enums.AkteErweiterung.erwKVO)

    Dim BasisObj As BasisErwSatz = FindItem(1)
    ' If() keeps the record FindItem(1) returned, and constructs a new record number 1 over the
    ' current Inhalt only when none was found.
    BasisObj = If(BasisObj, New clsKVO(Me, 1, Inhalt))
    mKVO = BasisObj
  End Sub

  ''' <summary>
  ''' Only drops the reference; afterwards KVO, Current and Item return Nothing.
  ''' </summary>
  Private Sub clsKVOs_DisposeWS(ByVal sender As Object, ByRef Cancel As Boolean) Handles MyBase.DisposeWS
    mKVO = Nothing
  End Sub

  ''' <summary>
  ''' Verweis zum Zugriff auf die Custom-Felder im Forderungskopf
  ''' </summary>
  Public ReadOnly Property KVO As clsKVO
    Get
      Return mKVO
    End Get
  End Property

  Public Overrides ReadOnly Property Current As BasisErwSatz
    Get
      Return mKVO
    End Get
  End Property

  ''' <summary>
  ''' Index is ignored; any value yields the one clsKVO record.
  ''' </summary>
  Default Public Overrides ReadOnly Property Item(ByVal Index As Integer) As BasisErwSatz
    Get
      Return mKVO
    End Get
  End Property

End Class

''' <summary>
''' Single KVO record holding a note, a date, eight amounts and an order number, each as text in its
''' own slot.
''' </summary>
Public Class clsKVO
  Inherits BasisErwSatz

  ''' <summary>
  ''' Slot layout: Vermerk 0, Datum 1, Gebuehren 2 through SonstigeAuslagen 8, Auslagen10B 9 and
  ''' AuftragsNummer 10. Summe depends on slots 2 to 8 staying the seven amounts they are now.
  ''' </summary>
  Private Enum eFelder
    Vermerk
    Datum
    Gebuehren
    Kleinbetraege
    DokuPauschale
    Wegegeld
    Reisekosten
    AuslagenPauschale
    SonstigeAuslagen
    Auslagen10B
    AuftragsNummer
  End Enum

  Friend Sub New(ByVal Erweiterung As BasisErweiterung, ByVal Index As Integer, ByRef Inhalt() As String)
    MyBase.New(Erweiterung, Index, Inhalt)
  End Sub

  Public Overrides Function CompareTo(ByVal other As BasisErwSatz) As Integer
    Return 0
  End Function

  Public ReadOnly Property Akte As DRAkte
    Get
      Return Parent.Akte
    End Get
  End Property

  ''' <summary>
  ''' Passed straight through from the owning Akte; nothing is stored in this record.
  ''' </summary>
  Public ReadOnly Property DRNr As String
    Get
      Return Parent.Akte.DRNr
    End Get
  End Property

  Public Sub Clear()
    Call Parent.Clear()
  End Sub

  Public Property Vermerk As String
    Get
      Dim Wert As String
      Dim Index As Integer
      ' Returns a copy of the note with # markers stripped and leaves the stored slot untouched.
      ' Len guards the loop, so an empty or Nothing note is returned as is.
      Wert = mInhalt(eFelder.Vermerk)
      If Len(Wert) > 0 Then
        Do
          Index = Wert.IndexOf("#")
          If Index >= 0 Then
            ' A # followed by a digit is removed together with that digit; a lone # or a trailing
            ' # is removed alone. The loop repeats until no # remains. Example: A#1B#C becomes
            ' AB#C and then ABC, while #12 loses only #1 and leaves 2.
            If Index + 1 < Wert.Length AndAlso IsNumeric(Wert(Index + 1)) Then
              Wert = Wert.Remove(Index, 2)
            Else
              Wert = Wert.Remove(Index, 1)
            End If
          Else
            Exit Do
          End If
        Loop
      End If
      Return Wert
    End Get
    Set(Value As String)
      ' Writes the text unchanged, so a note read from the getter and written back loses its
      ' markers.
      Me(eFelder.Vermerk) = Value
    End Set
  End Property

  Public Overrides Property Datum As String
    Get
      Return mInhalt(eFelder.Datum)
    End Get
    Set(Value As String)
      Me(eFelder.Datum) = Value
    End Set
  End Property

  ''' <summary>
  ''' Each amount is stored as Double.ToString, which formats with the current culture, and read
  ''' back through WSVal; every setter and getter pair below works the same way.
  ''' </summary>
  Public Property Gebuehren As Double
    Get
      Return WSVal(mInhalt(eFelder.Gebuehren))
    End Get
    Set(Value As Double)
      Me(eFelder.Gebuehren) = Value.ToString
    End Set
  End Property

  Public Property Kleinbetraege As Double
    Get
      Return WSVal(mInhalt(eFelder.Kleinbetraege))
    End Get
    Set(Value As Double)
      Me(eFelder.Kleinbetraege) = Value.ToString
    End Set
  End Property

  Public Property DokuPauschale As Double
    Get
      Return WSVal(mInhalt(eFelder.DokuPauschale))
    End Get
    Set(Value As Double)
      Me(eFelder.DokuPauschale) = Value.ToString
    End Set
  End Property

  Public Property Wegegeld As Double
    Get
      Return WSVal(mInhalt(eFelder.Wegegeld))
    End Get
    Set(Value As Double)
      Me(eFelder.Wegegeld) = Value.ToString
    End Set
  End Property

  Public Property Reisekosten As Double
    Get
      Return WSVal(mInhalt(eFelder.Reisekosten))
    End Get
    Set(Value As Double)
      Me(eFelder.Reisekosten) = Value.ToString
    End Set
  End Property

  Public Property AuslagenPauschale As Double
    Get
      Return WSVal(mInhalt(eFelder.AuslagenPauschale))
    End Get
    Set(Value As Double)
      Me(eFelder.AuslagenPauschale) = Value.ToString
    End Set
  End Property

  Public Property SonstigeAuslagen As Double
    Get
      Return WSVal(mInhalt(eFelder.SonstigeAuslagen))
    End Get
    Set(Value As Double)
      Me(eFelder.SonstigeAuslagen) = Value.ToString
    End Set
  End Property

  Public Property Auslagen10B As Double
    Get
      Return WSVal(mInhalt(eFelder.Auslagen10B))
    End Get
    Set(Value As Double)
      Me(eFelder.Auslagen10B) = Value.ToString
    End Set
  End Property

  Public Property AuftragsNummer As Int32
    Get
      ' Any stored number below 1 is reported as 1, so callers always see an order number of at
      ' least 1.
      Dim Nummer As Int32 = IntVal(mInhalt(eFelder.AuftragsNummer))
      If Nummer < 1 Then Nummer = 1
      Return Nummer
    End Get
    Set(Value As Int32)
      ' Zero and negative values are dropped without notice, leaving the previous slot content in
      ' place.
      If Value > 0 Then Me(eFelder.AuftragsNummer) = Value.ToString
    End Set
  End Property

  Public ReadOnly Property Summe As Double
    Get
      ' Adds slots 2 to 8: Gebuehren, Kleinbetraege, DokuPauschale, Wegegeld, Reisekosten,
      ' AuslagenPauschale and SonstigeAuslagen. Auslagen10B in slot 9 is not part of the total.
      ' Example: Gebuehren 20 and Wegegeld 3.25, with the other five at 0, give 23.25. Without a
      ' content array the sum is 0.
      Dim Ergebnis As Double = 0
      Dim Index As Integer
      If mInhalt IsNot Nothing Then
        For Index = 2 To 8
          Ergebnis += WSVal(mInhalt(Index))
        Next
      End If
      Return Ergebnis
    End Get
  End Property

End Class

''' <summary>
'''Property-Auflistung für extream Change-Attributes
''' </summary>
Public Class clsProperties
  Inherits BasisErweiterung

  ''' <summary>
  ''' Key/value list for the erwPROPERTIES section; each row is a clsProperty with the key in slot 0
  ''' and the value in slot 1.
  ''' </summary>
  Friend Sub New(ByVal Parent As clsAlleErweiterungen)
    MyBase.New(Parent, Enums.AkteErweiterung.erwPROPERTIES)
  End Sub

  Public Overloads Function Add(ByRef Key As String, ByRef Value As String) As clsProperty
    Dim NewObj As clsProperty
    Dim Cont() As String
    ' An empty or Nothing value creates no row, and the function then returns Nothing. Otherwise a
    ' new record numbered 0 holding Key and Value goes to the base Add, and its result is
    ' returned.
    If Len(Value) > 0 Then
      Cont = New String() {Key, Value}
      NewObj = Add(New clsProperty(Me, 0, Cont))
      Add = NewObj
    End If
  End Function

  Default Public Overrides ReadOnly Property Item(ByVal Index As Integer) As BasisErwSatz
    Get
      Dim BasisObj As BasisErwSatz = Nothing
      ' Positions are 1-based: 0, negatives and anything above Count give Nothing. Within range, a
      ' record FindItem already holds is reused; otherwise a new wrapper is built for that number
      ' over Inhalt.
      If Index > 0 AndAlso Index <= Count Then
        BasisObj = FindItem(Index)
        If BasisObj Is Nothing Then BasisObj = New clsProperty(Me, Index, Inhalt)
      End If
      Return BasisObj
    End Get
  End Property

  ''' <summary>
  ''' Narrows the indexer result implicitly; an out-of-range index passes Nothing through.
  ''' </summary>
  Public ReadOnly Property [Property](ByVal index As Int32) As clsProperty
    Get
      Return Me(index)
    End Get
  End Property

  Public ReadOnly Property [Property](ByVal Key As String) As clsProperty
    Get
      Return FindProperty(Key)
    End Get
  End Property

  Public Property PropValue(ByVal Key As String) As String
    Get
      ' Reading an absent key yields Nothing rather than an empty string.
      Dim Prop As clsProperty = [Property](Key)
      PropValue = If(Prop IsNot Nothing, Prop.Value, Nothing)
    End Get
    Set(ByVal value As String)
      Dim Prop As clsProperty = FindProperty(Key)
      If Prop IsNot Nothing Then
        Prop.Value = value
      Else
        ' A missing key is added only when value is not empty, because Add skips empty values. An
        ' existing key is overwritten even with an empty value.
        Add(Key, value)
      End If
    End Set
  End Property

  ''' <summary>
  ''' Linear scan in enumeration order using VB string equality. The first row with a matching key
  ''' wins, so later duplicates cannot be reached through key lookups.
  ''' </summary>
  Private Function FindProperty(ByRef Key As String) As clsProperty
    For Each Neu As clsProperty In Me
      If Key = Neu.Key Then Return Neu
    Next
    Return Nothing
  End Function

  Public Overloads Sub Remove(ByRef Key As String)
    Dim Prop As clsProperty = FindProperty(Key)
    ' Removes only the first row with this key, by its record Index; an unknown key does nothing.
    If Prop IsNot Nothing Then Call Remove(Prop.Index)
  End Sub

  ''' <summary>
  ''' Current follows the position held in EnumIndex through the same 1-based Item lookup.
  ''' </summary>
  Public Overrides ReadOnly Property Current As BasisErwSatz
    Get
      Return Item(EnumIndex)
    End Get
  End Property

End Class

''' <summary>
''' Einzelner PropertyWert
''' </summary>
Public Class clsProperty
  Inherits BasisErwSatz

  Friend Sub New(ByVal Erweiterung As BasisErweiterung, ByVal Nummer As Integer, ByRef Inhalt() As String)
    MyBase.New(Erweiterung, Nummer, Inhalt)
  End Sub

  Public Overrides Function CompareTo(ByVal other As BasisErwSatz) As Integer
    ' The comparison is reversed, with other.Key compared against this Key, so sorting by it
    ' orders keys descending. Example: this A and other B give B.CompareTo(A) = 1, which places A
    ' after B.
    Return (DirectCast(other, clsProperty)).Key.CompareTo(Key)
  End Function

  ''' <summary>
  ''' Key lives in slot 0 and Value in slot 1; both setters go through the base default indexer.
  ''' </summary>
  Public Property Key As String
    Get
      Key = mInhalt(0)
    End Get
    Set(ByVal Value As String)
      Me(0) = Value
    End Set
  End Property

  Public Property Value As String
    Get
      Value = mInhalt(1)
    End Get
    Set(ByVal Value As String)
      Me(1) = Value
    End Set
  End Property

End Class

''' <summary>
''' Erweiterung für nicht angetroffene Schuldner und Liste von Zustellungs-Berichten.
''' Diese Erweiterung wurde zur OKT-Codierung gebaut, wird jedoch inzwischen von GV_PP nicht mehr benötigt. Die PP-Kodierung
''' erfolgt stattdessen durch Aufnahme des Protokollhefts in NComm-Dokumente und den Verweis mit OKT_BEAMTER, OKT_DATUM, OKT_ZEIT auf
''' das Feld Einzelbeschluss.
''' </summary>
Public Class clsNichtAngetroffene
  Inherits BasisErweiterung

  Friend Sub New(ByVal Parent As clsAlleErweiterungen)
    MyBase.New(Parent, Enums.AkteErweiterung.erwNICHTANGETROFFEN)
  End Sub

  ''' <summary>
  ''' Builds a two-slot row, date then time in eFelder order, and gives it number 0 before handing
  ''' it to the base Add. An omitted time is stored as Nothing.
  ''' </summary>
  Public Overloads Function Add(ByRef Datum As String, Optional ByRef Uhrzeit As String = Nothing) As clsNichtAngetroffen
    Dim NewObj As clsNichtAngetroffen
    Dim Cont() As String = New String() {Datum, Uhrzeit}
    NewObj = Add(New clsNichtAngetroffen(Me, 0, Cont))
    Add = NewObj
  End Function

  ''' <summary>
  ''' Same 1-based lookup as the other list sections: out of range gives Nothing, otherwise an
  ''' existing or freshly wrapped clsNichtAngetroffen.
  ''' </summary>
  Default Public Overrides ReadOnly Property Item(ByVal Index As Integer) As BasisErwSatz
    Get
      Dim BasisObj As BasisErwSatz = Nothing
      If Index > 0 AndAlso Index <= Count Then
        BasisObj = FindItem(Index)
        If BasisObj Is Nothing Then BasisObj = New clsNichtAngetroffen(Me, Index, Inhalt)
      End If
      Return BasisObj
    End Get
  End Property

  ''' <summary>
  ''' Auflistung aller Einträge für nicht angetroffene Empfänger in dieser Akte.
  ''' </summary>
  ''' <param name="index">Index der gesuchten Information</param>
  ''' <returns>Satzdaten des Eintrags</returns>
  Public ReadOnly Property Nichtangetroffen(ByVal index As Int32) As clsNichtAngetroffen
    Get
      Return Me(index)
    End Get
  End Property


  Public Overrides ReadOnly Property Current As BasisErwSatz
    Get
      Return Item(EnumIndex)
    End Get
  End Property

End Class

Public Class clsNichtAngetroffen
  Inherits BasisErwSatz
  Friend Sub New(ByVal Erweiterung As BasisErweiterung, ByVal Index As Integer, ByRef Inhalt() As String)
    MyBase.New(Erweiterung, Index, Inhalt)
  End Sub

  Private Enum eFelder
    Datum
    Uhrzeit
  End Enum

  Public Overrides Function CompareTo(ByVal other As BasisErwSatz) As Integer
    ' Orders by date: DifDateC is applied to the other record's date and this one's, and Math.Sign
    ' reduces the difference to -1, 0 or 1. The other dated records below use the same pattern.
    Dim temp As Integer = DifDateC(CType(other, clsNichtAngetroffen).Datum, Datum)
    Return Math.Sign(temp)
  End Function

  Public Overrides Property Datum As String
    Get
      Return mInhalt(eFelder.Datum)
    End Get
    Set(Value As String)
      Me(eFelder.Datum) = Value
    End Set
  End Property
End Class

''' <summary>
''' Neun-A Eintrag. Wird auch von anderen Tools unterstützt:
''' 1.) GVSoft-GBS-Tool
''' 2.) cDVAntrag zur Eingabe von Auftrag oder Fortsetzung
''' </summary>
Public Class clsZUStatistik
  Inherits BasisErweiterung

  Friend Sub New(ByVal Parent As clsAlleErweiterungen)
    MyBase.New(Parent, Enums.AkteErweiterung.erwZUSTATISTIK)
  End Sub

  Public Overloads Function Add(ByRef Datum As String, ByRef Uhrzeit As String, ByVal Empfaenger As Enums.eAdresse, ByVal EmpfIndex As Int32, ByVal Typ As TypZUStatistik, ByVal Erfolglos As Boolean, ByRef Dokument As String, ByVal Pfueb As Boolean, ByVal Vorpfaendung As Boolean) As clsZUStatEintrag
    Dim NewObj As clsZUStatEintrag
    ' Slots follow eFelder, not the parameter list, so Vorpfaendung goes to slot 7 and Pfueb to
    ' slot 8 although Pfueb is passed first. Booleans become CInt values, storing True as -1 and
    ' False as 0; the enum and integer arguments become text implicitly.
    Dim Cont() As String = New String() {Datum, Uhrzeit, Empfaenger, EmpfIndex, Typ, CInt(Erfolglos), Dokument, CInt(Vorpfaendung), CInt(Pfueb)}
    NewObj = Add(New clsZUStatEintrag(Me, 0, Cont))
    Add = NewObj
  End Function

  Default Public Overrides ReadOnly Property Item(ByVal Index As Integer) As BasisErwSatz
    Get
      Dim BasisObj As BasisErwSatz = Nothing
      If Index > 0 AndAlso Index <= Count Then
        BasisObj = FindItem(Index)
        If BasisObj Is Nothing Then BasisObj = New clsZUStatEintrag(Me, Index, Inhalt)
      End If
      Return BasisObj
    End Get
  End Property

  ''' <summary>
  ''' Auflistung aller Einträge der Zustellungs-Statistik in dieser Akte.
  ''' </summary>
  ''' <param name="index">Index der gesuchten Information</param>
  ''' <returns>Satzdaten des Eintrags</returns>
  Public ReadOnly Property StatEintrag(ByVal Index As Int32) As clsZUStatEintrag
    Get
      Return Me(Index)
    End Get
  End Property


  Public Overrides ReadOnly Property Current As BasisErwSatz
    Get
      Return Item(EnumIndex)
    End Get
  End Property

End Class

''' <summary>
''' Einzelner Eintrag der Zustellungs-Statistik (Fomr. 9A_ZV, 9B_SchR, 10A_ZV, 10B_SchR)
''' </summary>
Public Class clsZUStatEintrag
  Inherits BasisErwSatz
  Friend Sub New(ByVal Erweiterung As BasisErweiterung, ByVal Index As Integer, ByRef Inhalt() As String)
    MyBase.New(Erweiterung, Index, Inhalt)
  End Sub

  ''' <summary>
  ''' Nine slots, from Datum at 0 to Pfueb at 8; Add fills them in exactly this order.
  ''' </summary>
  Private Enum eFelder
    Datum
    Uhrzeit
    Empfaenger
    EmpfIndex
    Typ
    Erfolglos
    Dokument
    Vorpfaendung
    Pfueb
  End Enum

  Public Overrides Function CompareTo(ByVal other As BasisErwSatz) As Integer
    Dim temp As Integer = DifDateC(CType(other, clsZUStatEintrag).Datum, Datum)
    Return Math.Sign(temp)
  End Function

  Public Overrides Property Datum As String
    Get
      Return mInhalt(eFelder.Datum)
    End Get
    Set(Value As String)
      Me(eFelder.Datum) = Value
    End Set
  End Property

  Public Property Uhrzeit As String
    Get
      Return mInhalt(eFelder.Uhrzeit)
    End Get
    Set(Value As String)
      Me(eFelder.Uhrzeit) = Value
    End Set
  End Property

  Public Property Empfaenger As Enums.eAdresse
    Get
      ' Val parses the slot into a Double that converts implicitly to the enum; the setter stores
      ' the enum's integer value as text.
      Return Val(mInhalt(eFelder.Empfaenger))
    End Get
    Set(Value As Enums.eAdresse)
      Me(eFelder.Empfaenger) = CInt(Value).ToString
    End Set
  End Property

  Public Property EmpfIndex As Int32
    Get
      Return Val(mInhalt(eFelder.EmpfIndex))
    End Get
    Set(Value As Int32)
      Me(eFelder.EmpfIndex) = Value.ToString
    End Set
  End Property

  Public Shadows Property Typ As TypZUStatistik
    Get
      Return Val(mInhalt(eFelder.Typ))
    End Get
    Set(Value As TypZUStatistik)
      Me(eFelder.Typ) = CInt(Value).ToString
    End Set
  End Property

  Public Property Erfolglos As Boolean
    Get
      Return ToBool(eFelder.Erfolglos)
    End Get
    Set(Value As Boolean)
      ' CInt(True) is -1, so a set flag is stored as -1; ToBool reads any nonzero number as True.
      Me(eFelder.Erfolglos) = CInt(Value).ToString
    End Set
  End Property

  Public Property Dokument As String
    Get
      Return mInhalt(eFelder.Dokument)
    End Get
    Set(Value As String)
      Me(eFelder.Dokument) = Value
    End Set
  End Property


  Public ReadOnly Property Adresse As Adresse
    Get
      ' Looks up the address on the owning Akte from the stored recipient type and index, so it
      ' follows whatever those two slots currently hold.
      Return Parent.Akte.Adresse(Empfaenger, EmpfIndex)
    End Get
  End Property

  Public Property Vorpfaendung As Boolean
    Get
      Return ToBool(eFelder.Vorpfaendung)
    End Get
    Set(Value As Boolean)
      Me(eFelder.Vorpfaendung) = CInt(Value).ToString
    End Set
  End Property

  Public Property PfUeb As Boolean
    Get
      Return ToBool(eFelder.Pfueb)
    End Get
    Set(Value As Boolean)
      Me(eFelder.Pfueb) = CInt(Value).ToString
    End Set
  End Property

  ''' <summary>
  ''' Reads a flag slot tolerantly: a slot past the end of a shorter row, an empty slot and
  ''' unrecognised text all give False. Numbers go through CBool, so 0 is False and both 1 and -1
  ''' are True.
  ''' </summary>
  Private Function ToBool(ByVal Index As eFelder) As Boolean
    If Index <= UBound(mInhalt) Then
      Dim Value As String = mInhalt(Index)
      If Len(Value) > 0 Then
        If IsNumeric(Value) Then
          ToBool = CBool(Value)
        Else
          ' Text forms are matched without regard to case after ToUpper, so wahr, WAHR and true
          ' all give True.
          ToBool = (Value.ToUpper = "WAHR") OrElse (Value.ToUpper = "TRUE")
        End If
      End If
    End If
  End Function

End Class

'''<summary>
'''Liste der Vorkommnisse in verschiedenen  Fällen.
'''Auftraggeber  Termine
'''Frist   100 %
'''Erinnern an  Rücksendung
'''Vorkommnis   andere Fälle
'''Zahlung  ergänzender Rückscheinliste x
'''Ablieferung von Geld  ergänzender Rückscheinliste x
'''Kosten an Dienstkasse Ablieferung x
'''Vollstreckungsportmonnaie / Anfangsbestand  Kostenrechnung
'''Neueröffnung EV   unbenutzte Vordrucke Nachtrag
'''Vermerk 1-3  Verjährungshemmung / - unterbrechnung
'''Aktivlegitimation  exp. Ersatzzustellung
'''Internationale Zustellung  nicht erledigte Vergütungsanträge ab 2019 „OR“, davor „KB“
'''</summary>
Public Class clsVorkommnisse
  Inherits BasisErweiterung

  ''' <summary>
  ''' This list is bound to the erwGEWALT section; each clsVorkommnis row holds a TypVorkommnis code
  ''' and a date.
  ''' </summary>
  Friend Sub New(ByVal Parent As clsAlleErweiterungen)
    MyBase.New(Parent, Enums.AkteErweiterung.erwGEWALT)
  End Sub

  Public Overloads Function Add(ByVal Vorkommnis As TypVorkommnis, ByRef Datum As String) As clsVorkommnis
    Dim Neu As clsVorkommnis
    ' The enum code lands in slot 0 as its numeric text and the date in slot 1, matching
    ' clsVorkommnis.eFelder.
    Dim Cont() As String = New String() {Vorkommnis, Datum}
    Neu = Add(New clsVorkommnis(Me, 0, Cont))
    Add = Neu
  End Function

  Default Public Overrides ReadOnly Property Item(ByVal Index As Integer) As BasisErwSatz
    Get
      Dim BasisObj As BasisErwSatz = Nothing
      If Index > 0 AndAlso Index <= Count Then
        BasisObj = FindItem(Index)
        If BasisObj Is Nothing Then BasisObj = New clsVorkommnis(Me, Index, Inhalt)
      End If
      Return BasisObj
    End Get
  End Property

  ''' <summary>
  ''' Auflistung aller Vorkommnisse einer Akte
  ''' </summary>
  ''' <param name="Index">Index der gesuchten Information</param>
  ''' <returns>Satzdaten des Eintrags</returns>
  Public ReadOnly Property Vorkommnis(ByVal Index As Int32) As clsVorkommnis
    Get
      Return Me(Index)
    End Get
  End Property

  Public Overrides ReadOnly Property Current As BasisErwSatz
    Get
      Return Item(EnumIndex)
    End Get
  End Property


End Class

Public Class clsVorkommnis
  Inherits BasisErwSatz
  Friend Sub New(ByVal Erweiterung As BasisErweiterung, ByVal Index As Integer, ByRef Inhalt() As String)
    MyBase.New(Erweiterung, Index, Inhalt)
  End Sub

  Private Enum eFelder
    KZ
    Datum
  End Enum

  Public Overrides Function CompareTo(ByVal other As BasisErwSatz) As Integer
    Dim temp As Integer = DifDateC(CType(other, clsVorkommnis).Datum, Datum)
    Return Math.Sign(temp)
  End Function

  Public Property Kennzeichen As TypVorkommnis
    Get
      ' Val of the stored text is cast back to TypVorkommnis. The setter writes CType(Value,
      ' String), which for an enum is its numeric text, so the two round-trip.
      Return CType(Val(mInhalt(eFelder.KZ)), TypVorkommnis)
    End Get
    Set(Value As TypVorkommnis)
      ' This setter and the Datum setter write through Inhalt, whereas the other record classes
      ' write through the default indexer.
      Me.Inhalt(eFelder.KZ) = CType(Value, String)
    End Set
  End Property

  Public Overrides Property Datum As String
    Get
      Return mInhalt(eFelder.Datum)
    End Get
    Set(Value As String)
      Me.Inhalt(eFelder.Datum) = Value
    End Set
  End Property

End Class

''' <summary>
''' Löschprotokoll
''' </summary>
Public Class clsHistory
  Inherits BasisErweiterung

  Friend Sub New(ByVal Parent As clsAlleErweiterungen)
    MyBase.New(Parent, Enums.AkteErweiterung.erwHISTORY)
  End Sub

  ''' <summary>
  ''' Appends a history row laid out as date, time, type, action, who, object and reserve. An empty
  ''' or Nothing Datum is replaced by Allgemein.GVDatum, and the time slot is always filled with
  ''' TI_.
  ''' </summary>
  Public Function AddExt(Typ As String, Vorgang As String, Datum As String, Optional Wer As String = Nothing, Optional [Object] As String = Nothing, Optional Reserve As String = Nothing) As clsHistItem
    Dim NewObj As clsHistItem
    If Len(Datum) = 0 Then Datum = Allgemein.GVDatum
    Dim Cont() As String = New String() {Datum, TI_, Typ, Vorgang, Wer, [Object], Reserve}
    NewObj = Add(New clsHistItem(Me, 0, Cont))
    AddExt = NewObj
  End Function

  Public Overloads Function Add(Typ As String, Vorgang As String, Optional Wer As String = Nothing, Optional [Object] As String = Nothing, Optional Reserve As String = Nothing) As clsHistItem
    ' Shortcut for AddExt that always uses Allgemein.GVDatum as the date.
    Return AddExt(Typ, Vorgang, Allgemein.GVDatum, Wer, [Object], Reserve)
  End Function

  Default Public Overrides ReadOnly Property Item(ByVal Index As Integer) As BasisErwSatz
    Get
      Dim BasisObj As BasisErwSatz = Nothing
      If Index > 0 AndAlso Index <= Count Then
        BasisObj = FindItem(Index)
        If BasisObj Is Nothing Then BasisObj = New clsHistItem(Me, Index, Inhalt)
      End If
      Return BasisObj
    End Get
  End Property

  Public ReadOnly Property Eintrag(ByVal Index As Int32) As clsHistItem
    Get
      Return Me(Index)
    End Get
  End Property

  Public Overrides ReadOnly Property Current As BasisErwSatz
    Get
      Return Item(EnumIndex)
    End Get
  End Property

End Class

''' <summary>
''' Einzelner History-Eintrag 
''' </summary>
Public Class clsHistItem
  Inherits BasisErwSatz
  Friend Sub New(ByVal Erweiterung As BasisErweiterung, ByVal Index As Integer, ByRef Inhalt() As String)
    MyBase.New(Erweiterung, Index, Inhalt)
  End Sub

  ''' <summary>
  ''' Seven slots, in the order AddExt writes them.
  ''' </summary>
  Private Enum eFelder
    Datum
    Uhrzeit
    Typ
    Vorgang
    Wer
    [Object]
    Reserve
  End Enum

  Public Overrides Function CompareTo(ByVal other As BasisErwSatz) As Integer
    Dim temp As Integer = DifDateC(CType(other, clsHistItem).Datum, Datum)
    Return Math.Sign(temp)
  End Function

  Public Overrides Property Datum As String
    Get
      Return mInhalt(eFelder.Datum)
    End Get
    Set(Value As String)
      Me(eFelder.Datum) = Value
    End Set
  End Property

  Public Property Uhrzeit As String
    Get
      Return mInhalt(eFelder.Uhrzeit)
    End Get
    Set(Value As String)
      Me(eFelder.Uhrzeit) = Value
    End Set
  End Property

  Public Shadows Property Typ As String
    Get
      Return mInhalt(eFelder.Typ)
    End Get
    Set(Value As String)
      Me(eFelder.Typ) = Value
    End Set
  End Property

  Public Property Vorgang As String
    Get
      Return mInhalt(eFelder.Vorgang)
    End Get
    Set(Value As String)
      Me(eFelder.Vorgang) = Value
    End Set
  End Property

  Public Property Wer As String
    Get
      Return mInhalt(eFelder.Wer)
    End Get
    Set(Value As String)
      Me(eFelder.Wer) = Value
    End Set
  End Property

  Public Property [Object] As String
    Get
      Return mInhalt(eFelder.[Object])
    End Get
    Set(Value As String)
      Me(eFelder.[Object]) = Value
    End Set
  End Property

  Public Property Reserve As String
    Get
      Return mInhalt(eFelder.Reserve)
    End Get
    Set(Value As String)
      Me(eFelder.Reserve) = Value
    End Set
  End Property
End Class

''' <summary>
''' Statistik-Sammlung
''' </summary>
Public Class clsStatistikAlt
  Inherits BasisErweiterung

  ''' <summary>
  ''' Older statistic list: each row holds a numeric KZ and a date, and the EV properties below look
  ''' rows up by KZ.
  ''' </summary>
  Public Sub New(ByVal Parent As clsAlleErweiterungen)
    MyBase.New(Parent, Enums.AkteErweiterung.erwSTATISTIK)
  End Sub

  Public Overloads Function Add(ByRef KZ As Int32, ByRef Datum As String) As clsStatAltEintrag
    Dim NewObj As clsStatAltEintrag
    Dim Cont() As String = New String() {KZ.ToString, Datum}
    NewObj = Add(New clsStatAltEintrag(Me, 0, Cont))
    Add = NewObj
  End Function

  ''' <summary>
  ''' Default indexer of this class; it forwards to Item and narrows the result, so the same 1-based
  ''' range rules apply and out of range gives Nothing.
  ''' </summary>
  Default Public Overloads ReadOnly Property Eintrag(ByVal Index As Integer) As clsStatAltEintrag
    Get
      Return Item(Index)
    End Get
  End Property

  Public Overrides ReadOnly Property Item(ByVal Index As Integer) As BasisErwSatz
    Get
      Dim BasisObj As BasisErwSatz = Nothing
      If Index > 0 AndAlso Index <= Count Then
        BasisObj = FindItem(Index)
        If BasisObj Is Nothing Then BasisObj = New clsStatAltEintrag(Me, Index, Inhalt)
      End If
      Return BasisObj
    End Get
  End Property

  Public Overrides ReadOnly Property Current As BasisErwSatz
    Get
      Return Item(EnumIndex)
    End Get
  End Property

  ''' <summary>
  ''' Walks positions 1 to Count and returns the first row with the requested KZ. The result is
  ''' Nothing when no row matches or the list is empty.
  ''' </summary>
  Private Function FindEintrag(ByVal KZ As Int32) As clsStatAltEintrag
    Dim Index As Int32
    For Index = 1 To Count
      If Eintrag(Index).KZ = KZ Then Return Eintrag(Index)
    Next
    Return Nothing
  End Function

  Public ReadOnly Property EVEroeffnetAm As String
    Get
      Dim Item As clsStatAltEintrag
      ' The first row with KZ 8 supplies the date; without such a row the result is an empty
      ' string. EVEroeffnet tests for the same row, so the two always agree.
      Item = FindEintrag(8)
      If Item IsNot Nothing Then
        EVEroeffnetAm = Item.Datum
      Else
        EVEroeffnetAm = String.Empty
      End If
    End Get
  End Property

  Public ReadOnly Property EVEroeffnet As Boolean
    Get
      EVEroeffnet = (FindEintrag(8) IsNot Nothing)
    End Get
  End Property

  Public ReadOnly Property EVGeleistetAm As String
    Get
      Dim Item As clsStatAltEintrag
      ' Same pattern as EVEroeffnetAm, keyed on KZ 9 and paired with EVGeleistet.
      Item = FindEintrag(9)
      If Item IsNot Nothing Then
        EVGeleistetAm = Item.Datum
      Else
        EVGeleistetAm = String.Empty
      End If
    End Get
  End Property

  Public ReadOnly Property EVGeleistet As Boolean
    Get
      EVGeleistet = (FindEintrag(9) IsNot Nothing)
    End Get
  End Property

End Class

Public Class clsStatAltEintrag
  Inherits BasisErwSatz
  Friend Sub New(ByVal Erweiterung As BasisErweiterung, ByVal Index As Integer, ByRef Inhalt() As String)
    MyBase.New(Erweiterung, Index, Inhalt)
  End Sub

  Public Overrides Function CompareTo(ByVal other As BasisErwSatz) As Integer
    Dim temp As Integer = DifDateC((DirectCast(other, clsStatAltEintrag)).Datum, Datum)
    Return Math.Sign(temp)
  End Function

  Private Enum eFelder
    KZ
    Datum
  End Enum

  Public Overrides Property Datum As String
    Get
      Return mInhalt(eFelder.Datum)
    End Get
    Set(Value As String)
      Me(eFelder.Datum) = Value
    End Set
  End Property

  Public Shadows Property KZ As Int32
    Get
      Return IntVal(mInhalt(eFelder.KZ))
    End Get
    Set(Value As Int32)
      Me(eFelder.KZ) = Value.ToString
    End Set
  End Property

End Class

''' <summary>
''' Newer statistic list for erwSTATISTIKNEU; rows carry an eStatistikNeu code, a completion date, a
''' receipt date and a count.
''' </summary>
Public Class clsStatistikNeu
  Inherits BasisErweiterung

  Public Sub New(ByVal Parent As clsAlleErweiterungen)
    MyBase.New(Parent, Enums.AkteErweiterung.erwSTATISTIKNEU)
  End Sub

  Public Overloads Function Add(ByRef KZ As Enums.eStatistikNeu, ByRef ErledigungsDatum As String, ByRef EingangsDatum As String, ByVal Anzahl As Int32) As clsStatNeuEintrag
    Dim NewObj As clsStatNeuEintrag
    ' Row layout is KZ as integer text, ErledigungsDatum, EingangsDatum and Anzahl, matching
    ' clsStatNeuEintrag.eFelder.
    Dim Cont() As String = New String() {CInt(KZ).ToString, ErledigungsDatum, EingangsDatum, Anzahl.ToString}
    NewObj = Add(New clsStatNeuEintrag(Me, 0, Cont))
    Add = NewObj
  End Function

  ''' <summary>
  ''' Default indexer that narrows Item's result; positions outside 1 to Count give Nothing.
  ''' </summary>
  Default Public Overloads ReadOnly Property Eintrag(ByVal Index As Integer) As clsStatNeuEintrag
    Get
      Return Item(Index)
    End Get
  End Property

  Public Overrides ReadOnly Property Item(ByVal Index As Integer) As BasisErwSatz
    Get
      Dim BasisObj As BasisErwSatz = Nothing
      If Index > 0 AndAlso Index <= Count Then
        BasisObj = FindItem(Index)
        If BasisObj Is Nothing Then BasisObj = New clsStatNeuEintrag(Me, Index, Inhalt)
      End If
      Return BasisObj
    End Get
  End Property

  Public Overrides ReadOnly Property Current As BasisErwSatz
    Get
      Return Item(EnumIndex)
    End Get
  End Property

  ''' <summary>
  ''' Ruft einzelne Fälle einer Akte ab.
  ''' </summary>
  ''' <param name="Akte"></param>
  ''' <param name="Art">Erwartet einen Buffer von 10 * 2 Strings, der die Fälle aufnehmen kann.
  ''' Stattgefundende Termine entsprechen dabei der Kennung aus eStatistikNeu, Zustellungsvorgänge jedoch verwenden negative Zahlen.</param>
  ''' <param name="Anzahl">Buffer, der die Anzahl aufgelaufener Fälle wiedergibt.</param>
  ''' <param name="ZwV">Kennung, ob eine Zwangsvollstreckung erfolgt ist.</param>
  ''' <remarks>Darf nur einmal auf den Akten-Buffer angewendet werden.</remarks>
  Public Sub Aufbereiten(Akte As DRAkte, ByRef Art As String(,), ByRef Anzahl As Int32, ByRef ZwV As Boolean)
    ' Works only on the Akte argument and the caller's buffers; no row of this collection is read
    ' or written. Ctr, Erl and BejahtesEV are locals that start at 0 on every call.
    Dim Ctr As Int32
    Dim Erl As Int32
    Dim BejahtesEV As Int32
    Dim Rest As String
    Dim Ohne As Int32
    Dim Mit As Boolean
    With Akte
      Ohne = 0
      Mit = False
      ' Normalised order type: ArtAuftrag in upper case with all spaces removed, so j v and JV are
      ' treated alike.
      Rest = Replace(UCase(.ArtAuftrag), " ", Nothing)

      'Typischer Fehler bei der "Ü"-Kennung (falsche Häkchen-Position)' also sind wieder die Verhältnisse
      'ab Version 2 entpakt worden

      '18.08.2010 Erweiterung 4 Feb 2015 Weiterpfändung
      Mit = InStr(Rest, "Ü") > 0
      ' Nothing is added when the order type contains Ü, when Allgemein.Schalter.Bundesland is
      ' Brandenburg, or when removing every E and Z leaves nothing, as with EZ or E.
      If Not Mit Then
        'Vorbemerkungen von Absolutionen trennen, damit sie in der statistik nicht noch einmal als
        'Neueingang aufgenommen werden.
        If Allgemein.Schalter.Bundesland <> Declarations.eBundeslaender.Brandenburg Then
          '13.02.2015 nur in Berlin werden weitere Pfändungsanträge auch als neue Pro Auftrag Akte registriert
          'alle anderen Bundesländer erfassen erst mit Übergang auf ZV – andernfalls gehen die Neueröffnungs-Zahlen
          'gegenüber denen auf den Referendaren etwas zu stark
          If Len(Replace(Replace(Rest, "E", Nothing), "Z", Nothing)) > 0 Then
            ' With a J present and Erl at 0, the else branch appends a sTatsaechlichePfaendung row
            ' dated AuftragsEingang and keeps its row number in BejahtesEV. Example: Anzahl 0 and
            ' Rest JV give row 1 and BejahtesEV 1.
            If InStr(Rest, "J") > 0 Then
              'Berliner Pfändungen unter Absolutions-Akte erscheinen
              'in der Pro Auftrags Statistik als pfändung
              If Erl > 0 Then
                If BejahtesEV = 0 Then
                  Art(Erl, 1) = Enums.eStatistikNeu.sTatsaechlichePfaendung
                  BejahtesEV = Erl
                  Erl = 0
                End If
              Else
                'Pfändung führt zur Neuanlage einer Akte
                If BejahtesEV = 0 Then
                  ' Anzahl is both the count of filled rows and the index of the last one, so rows
                  ' start at 1 and the buffer must have room for the next index.
                  Anzahl = Anzahl + 1
                  BejahtesEV = Anzahl
                  Art(Anzahl, 1) = Enums.eStatistikNeu.sTatsaechlichePfaendung
                  Art(Anzahl, 2) = .AuftragsEingang
                End If
              End If
            End If
            ' A ZwV row dated AuftragsEingang is added, and ZwV set, only when no Pfändung row was
            ' created above. Example: Rest EV has no J, so it yields one
            ' sZwangsvollstreckung_Ohne_Raeumung row and the V branch is skipped because it is an
            ' ElseIf.
            If Erl = 0 And BejahtesEV = 0 Then
              Anzahl = Anzahl + 1
              Art(Anzahl, 1) = Enums.eStatistikNeu.sZwangsvollstreckung_Ohne_Raeumung
              Art(Anzahl, 2) = .AuftragsEingang
              ZwV = True
            ElseIf InStr(Rest, "V") > 0 Then
              '02.05.2019 Löschung bei EVIN nach 8-Monaten nur noch bei Vollstreckung (V)
              'Zustellungsbögen haben die Anforderung , dass sie seit 01.07.2013 erst nach 8 jahren gelöscht werden
              If Len(Replace(Replace(Rest, "Z", Nothing), "V", Nothing)) > 0 Then
                ' Reached when BejahtesEV is nonzero and Rest has a V plus some letter other than
                ' Z and V. Example: JV leaves J after stripping and Ctr is 0, so with HBDatum set
                ' a second row is appended.
                If Ctr <= 1 Then
                  'ab 12.05.2011 V – Beisatz wird als Vollstreckung bewertet und löst die Pfändungsbezogenen Löschfristen aus
                  'ab 02.05.2019 jedoch KZ V als Beantragung (z.B. zum Nachteil gem § 882f Abs. 1 Satz 1 Nr. 1 ZPO KZ J gelöscht)
                  If Len(.HBDatum) > 0 Then
                    Anzahl = Anzahl + 1
                    Art(Anzahl, 1) = Enums.eStatistikNeu.sZwangsvollstreckung_Ohne_Raeumung
                    ' EV-Pfändungsantrag wird getrennst befasst
                    With New clsFeiertage
                      ' This row's date is what clsFeiertage.NextWorkday returns for HBDatum and
                      ' 2, not AuftragsEingang; ZwV is not set on this path.
                      Art(Anzahl, 2) = .NextWorkday(Akte.HBDatum, 2)
                    End With
                  End If
                End If
              End If
            End If
          End If
        End If
      End If
      '18.08.2010 Erweiterung 4 Feb 2015 Weiterpfändung
    End With
  End Sub

End Class

Public Class clsStatNeuEintrag
  Inherits BasisErwSatz
  Friend Sub New(ByVal Erweiterung As BasisErweiterung, ByVal Index As Integer, ByRef Inhalt() As String)
    MyBase.New(Erweiterung, Index, Inhalt)
  End Sub

  Private Enum eFelder
    KZ
    ErledigungsDatum
    EingangsDatum
    Anzahl
  End Enum

  ''' <summary>
  ''' Orders by EingangsDatum rather than ErledigungsDatum, with the same DifDateC sign reduction as
  ''' the other dated records.
  ''' </summary>
  Public Overrides Function CompareTo(ByVal other As BasisErwSatz) As Integer
    Dim temp As Integer = DifDateC(CType(other, clsStatNeuEintrag).EingangsDatum, EingangsDatum)
    Return Math.Sign(temp)
  End Function

  Public Property Anzahl As Int32
    Get
      Return IntVal(mInhalt(eFelder.Anzahl))
    End Get
    Set(Value As Int32)
      Me(eFelder.Anzahl) = Value.ToString
    End Set
  End Property

  Public Property ErledigungsDatum As String
    Get
      ErledigungsDatum = mInhalt(eFelder.ErledigungsDatum)
    End Get
    Set(Value As String)
      Me(eFelder.ErledigungsDatum) = Value
    End Set
  End Property

  Public Property EingangsDatum As String
    Get
      EingangsDatum = mInhalt(eFelder.EingangsDatum)
    End Get
    Set(Value As String)
      Me(eFelder.EingangsDatum) = Value
    End Set
  End Property

  ''' <summary>
  ''' KZ overrides the base member and stores the enum's integer value as text; reading back casts
  ''' IntVal of the slot to eStatistikNeu.
  ''' </summary>
  Public Overrides Property KZ As Enums.eStatistikNeu
    Get
      Return CType(IntVal(mInhalt(eFelder.KZ)), Enums.eStatistikNeu)
    End Get
    Set(Value As Enums.eStatistikNeu)
      Me(eFelder.KZ) = CInt(Value).ToString
    End Set
  End Property

End Class
