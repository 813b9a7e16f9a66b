' Exposes a debtor's address record as typed properties on top of AdresseMitDB. Most properties
' read or write a named field of the inherited AdressSatz record. When no record is loaded, those
' getters return Nothing and their setters do nothing. Field positions that vary by database come
' from DBs, where an index of zero or less means the field is not in use. EingestelltAm lives only
' in this object. Insolvenz, EV, Arbeitgeber, Betreuer and DrittSchuldner reach into linked record
' chains of the address.
Imports Workshop.WSRtmNet

Public Class clsSchuldner : Inherits AdresseMitDB
   ''' <summary>
   ''' Held only in this object and never written to AdressSatz; it keeps the value as produced by
   ''' clsCommon.DateTo6.
   ''' </summary>
   Private mEingestelltAm As String
   ''' <summary>
   ''' Cache for WegegeldZone, and the only storage when there is no record or DBs.fAdrWegegeldZone
   ''' is not positive.
   ''' </summary>
   Private mZone As Int32

   Public Sub New()
      MyBase.New()
   End Sub

   ''' <summary>
   ''' The value set goes through clsCommon.DateTo6 before storing and comes back through
   ''' clsCommon.DateTo8, so a caller reads the converted form, not the exact string it wrote.
   ''' </summary>
   Public Property EingestelltAm As String
      Get
         Return clsCommon.DateTo8(mEingestelltAm)
      End Get
      Set(value As String)
         mEingestelltAm = clsCommon.DateTo6(value)
      End Set
   End Property

   ''' <summary>
   ''' The getter refreshes the cache from the record on every read when a record exists and the
   ''' zone field index is positive; otherwise it returns whatever was last set.
   ''' </summary>
   Public Property WegegeldZone As Int32
      Get
         If AdressSatz Is Nothing = False Then
            If DBs.fAdrWegegeldZone > 0 Then mZone = clsRtm.IntVal(AdressSatz.Fields(DBs.fAdrWegegeldZone))
         End If
         Return mZone
      End Get
      Set(value As Int32)
         ' Comparing through the getter rather than mZone re-reads the record first, so assigning
         ' the value already stored causes no write to the record field.
         If WegegeldZone <> value Then
            mZone = value
            If AdressSatz Is Nothing = False Then
               If DBs.fAdrWegegeldZone > 0 Then AdressSatz.Fields(DBs.fAdrWegegeldZone) = mZone
            End If
         End If
      End Set
   End Property
   ''' <summary>
   ''' This and the following string properties share one pattern: the field name is taken
   ''' literally, the getter gives Nothing without a record, and assignments are dropped in that
   ''' case.
   ''' </summary>
   Public Property Familienstand As String
      Get
         If AdressSatz Is Nothing = False Then Return AdressSatz.Fields("Familienstand")
         Return Nothing
      End Get
      Set(value As String)
         If AdressSatz Is Nothing = False Then AdressSatz.Fields("Familienstand") = value
      End Set
   End Property
   Public Property Personen As String
      Get
         If AdressSatz Is Nothing = False Then Return AdressSatz.Fields("Personen")
         Return Nothing
      End Get
      Set(value As String)
         If AdressSatz Is Nothing = False Then AdressSatz.Fields("Personen") = value
      End Set
   End Property
   Public Property Zimmer As String
      Get
         If AdressSatz Is Nothing = False Then Return AdressSatz.Fields("Zimmer")
         Return Nothing
      End Get
      Set(value As String)
         If AdressSatz Is Nothing = False Then AdressSatz.Fields("Zimmer") = value
      End Set
   End Property
   Public Property Hausrat As String
      Get
         If AdressSatz Is Nothing = False Then Return AdressSatz.Fields("Hausrat")
         Return Nothing
      End Get
      Set(value As String)
         If AdressSatz Is Nothing = False Then AdressSatz.Fields("Hausrat") = value
      End Set
   End Property
   Public Property Beruf As String
      Get
         If AdressSatz Is Nothing = False Then Return AdressSatz.Fields("Beruf")
         Return Nothing
      End Get
      Set(value As String)
         If AdressSatz Is Nothing = False Then AdressSatz.Fields("Beruf") = value
      End Set
   End Property
   Public Property Wertlos As String
      Get
         If AdressSatz Is Nothing = False Then Return AdressSatz.Fields("Wertlos")
         Return Nothing
      End Get
      Set(value As String)
         If AdressSatz Is Nothing = False Then AdressSatz.Fields("Wertlos") = value
      End Set
   End Property
   Public Property ProtokollVermerk As String
      Get
         If AdressSatz Is Nothing = False Then Return AdressSatz.Fields("ProtokollVermerk")
         Return Nothing
      End Get
      Set(value As String)
         If AdressSatz Is Nothing = False Then AdressSatz.Fields("ProtokollVermerk") = value
      End Set
   End Property
   Public Property Text806a As String
      Get
         If AdressSatz Is Nothing = False Then Return AdressSatz.Fields("Text806a")
         Return Nothing
      End Get
      Set(value As String)
         If AdressSatz Is Nothing = False Then AdressSatz.Fields("Text806a") = value
      End Set
   End Property
   ''' <summary>
   ''' Translates the register type code in the DBs.fAdrRegisterArt field into its full register
   ''' name; the code is upper-cased first, so "hrb" and "HRB" both give the Kapitalgesellschaften
   ''' entry.
   ''' </summary>
   Public ReadOnly Property RegisterName As String
      Get
         Dim R As String = Nothing

         If AdressSatz Is Nothing = False Then
            Select Case UCase(AdressSatz.Fields(DBs.fAdrRegisterArt))
               Case "GNR" : R = "Genossenschaftsregister"
               Case "HRA" : R = "Handelsregister (Personengesellschaften)"
               Case "HRB" : R = "Handelsregister (Kapitalgesellschaften)"
               Case "PR" : R = "Partnerschaftsregister"
               Case "VR" : R = "Vereinsregister"
            End Select
         End If

         ' Any other code, an empty one included, and a missing record leave R as Nothing.
         Return R
      End Get
   End Property

   ''' <summary>
   ''' The AD properties pass values through unchanged, so dates such as ADEinstDat are stored in
   ''' whatever form the caller supplies, unlike EingestelltAm.
   ''' </summary>
   Public Property ADEinstNr As String
      Get
         If AdressSatz Is Nothing = False Then Return AdressSatz.Fields("ADEinstNr")
         Return Nothing
      End Get
      Set(value As String)
         If AdressSatz Is Nothing = False Then AdressSatz.Fields("ADEinstNr") = value
      End Set
   End Property
   Public Property ADEinstDat As String
      Get
         If AdressSatz Is Nothing = False Then Return AdressSatz.Fields("ADEinstDat")
         Return Nothing
      End Get
      Set(value As String)
         If AdressSatz Is Nothing = False Then AdressSatz.Fields("ADEinstDat") = value
      End Set
   End Property
   Public Property ADEinstSach As String
      Get
         If AdressSatz Is Nothing = False Then Return AdressSatz.Fields("ADEinstSach")
         Return Nothing
      End Get
      Set(value As String)
         If AdressSatz Is Nothing = False Then AdressSatz.Fields("ADEinstSach") = value
      End Set
   End Property
   Public Property ADErfolglosNr As String
      Get
         If AdressSatz Is Nothing = False Then Return AdressSatz.Fields("ADErfolglosNr")
         Return Nothing
      End Get
      Set(value As String)
         If AdressSatz Is Nothing = False Then AdressSatz.Fields("ADErfolglosNr") = value
      End Set
   End Property
   Public Property ADErfolglosDat As String
      Get
         If AdressSatz Is Nothing = False Then Return AdressSatz.Fields("ADErfolglosDat")
         Return Nothing
      End Get
      Set(value As String)
         If AdressSatz Is Nothing = False Then AdressSatz.Fields("ADErfolglosDat") = value
      End Set
   End Property
   Public Property ADVakNr As String
      Get
         If AdressSatz Is Nothing = False Then Return AdressSatz.Fields("ADVakNr")
         Return Nothing
      End Get
      Set(value As String)
         If AdressSatz Is Nothing = False Then AdressSatz.Fields("ADVakNr") = value
      End Set
   End Property
   Public Property ADVakDat As String
      Get
         If AdressSatz Is Nothing = False Then Return AdressSatz.Fields("ADVakDat")
         Return Nothing
      End Get
      Set(value As String)
         If AdressSatz Is Nothing = False Then AdressSatz.Fields("ADVakDat") = value
      End Set
   End Property
   Public Property ADVakAG As String
      Get
         If AdressSatz Is Nothing = False Then Return AdressSatz.Fields("ADVakAG")
         Return Nothing
      End Get
      Set(value As String)
         If AdressSatz Is Nothing = False Then AdressSatz.Fields("ADVakAG") = value
      End Set
   End Property

   ''' <summary>
   ''' Returns the Index-th record, 1 by default, of the insolvency chain through the inherited
   ''' KetteRecord; if DBs.fAdrKetteInso is zero or less, Nothing comes back without touching the
   ''' record.
   ''' </summary>
   Public ReadOnly Property Insolvenz(Optional ByVal Index As Integer = 1) As clsWSRecord
      Get
         If DBs.fAdrKetteInso > 0 Then Return KetteRecord(DBs.fAdrKetteInso, Index)
         Return Nothing
      End Get
   End Property
   ''' <summary>
   ''' Same lookup as Insolvenz, on the chain at DBs.fAdrKetteVAK.
   ''' </summary>
   Public ReadOnly Property EV(Optional ByVal Index As Integer = 1) As clsWSRecord
      Get
         If DBs.fAdrKetteVAK > 0 Then Return KetteRecord(DBs.fAdrKetteVAK, Index)
         Return Nothing
      End Get
   End Property
   ''' <summary>
   ''' Uses the same chain field as DrittSchuldner, but returns a single entry through KetteRecord
   ''' rather than the whole record set.
   ''' </summary>
   Public ReadOnly Property Arbeitgeber(Optional ByVal Index As Integer = 1) As clsWSRecord
      Get
         If DBs.fAdrKetteDrittansprueche > 0 Then Return KetteRecord(DBs.fAdrKetteDrittansprueche, Index)
         Return Nothing
      End Get
   End Property

   ''' <summary>
   ''' Returns the complete chain record set; unlike the single-record properties it checks
   ''' AdressSatz itself and gives Nothing when no record is loaded.
   ''' </summary>
   Public ReadOnly Property DrittSchuldner As clsWSRecordSet
      Get
         If DBs.fAdrKetteDrittansprueche > 0 Then
            If AdressSatz Is Nothing = False Then Return AdressSatz.Kette(DBs.fAdrKetteDrittansprueche)
         End If

         Return Nothing
      End Get
   End Property
   ''' <summary>
   ''' Single-record lookup on the chain at DBs.fAdrKetteVertreter, or Nothing when that field index
   ''' is not positive.
   ''' </summary>
   Public ReadOnly Property Betreuer(Optional ByVal Index As Integer = 1) As clsWSRecord
      Get
         If DBs.fAdrKetteVertreter > 0 Then Return KetteRecord(DBs.fAdrKetteVertreter, Index)
         Return Nothing
      End Get
   End Property
End Class
