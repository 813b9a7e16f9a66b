''' <summary>
''' Holds the data for one SEPA direct debit as plain get/set properties with no checks or logic:
''' the payer's address lines, IBAN and BIC, amount, two remark lines, mandate date and ID, a record
''' number, a sequence type and an express flag. Every field can be read back exactly as it was set.
''' Strings start as Nothing, numbers as zero, the express flag as False, and the sequence type
''' starts as seqFNAL unless a caller sets it. The amount is a Double here, unlike the Decimal
''' amount in clsSEPAUeberweisung.
''' </summary>
Public Class clsSEPALastschrift

   Private mName1 As String
   Private mName2 As String
   Private mStrasse As String
   Private mPLZOrt As String
   Private mIBAN As String
   Private mBIC As String
   ''' <summary>
   ''' Double, so amounts can carry binary rounding error; format to two decimals before writing or
   ''' comparing them.
   ''' </summary>
   Private mBetrag As Double
   Private mVermerk1 As String
   Private mVermerk2 As String
   ''' <summary>
   ''' The mandate date is kept as free text and is neither parsed nor checked here.
   ''' </summary>
   Private mDatumEinzugsermaechtigung As String
   Private mMandantenID As String
   Private mRecordID As Integer
   Private mProperty As String
   ''' <summary>
   ''' Every new debit is seqFNAL until a caller sets SequenceTyp; a caller that never sets it sends
   ''' that sequence type.
   ''' </summary>
   Private mSequenceTyp As GVDaten.Enums.eSEPASequenceType = GVDaten.Enums.eSEPASequenceType.seqFNAL
   Private mExpresslastschrift As Boolean

   ''' <summary>
   ''' The brackets are needed because Property is a Visual Basic keyword; the name is used as it
   ''' stands.
   ''' </summary>
   Public Property [Property]() As String
      Get
         Return mProperty
      End Get
      Set(ByVal Value As String)
         mProperty = Value
      End Set
   End Property

   Public Property Expresslastschrift() As Boolean
      Get
         Return mExpresslastschrift
      End Get
      Set(ByVal Value As Boolean)
         mExpresslastschrift = Value
      End Set
   End Property

   Public Property RecordID() As Integer
      Get
         Return mRecordID
      End Get
      Set(ByVal Value As Integer)
         mRecordID = Value
      End Set
   End Property

   Public Property SequenceTyp() As GVDaten.Enums.eSEPASequenceType
      Get
         Return mSequenceTyp
      End Get
      Set(ByVal Value As GVDaten.Enums.eSEPASequenceType)
         mSequenceTyp = Value
      End Set
   End Property

   Public Property Name1() As String
      Get
         Return mName1
      End Get
      Set(ByVal Value As String)
         mName1 = Value
      End Set
   End Property

   Public Property Name2() As String
      Get
         Return mName2
      End Get
      Set(ByVal Value As String)
         mName2 = Value
      End Set
   End Property

   Public Property Strasse() As String
      Get
         Return mStrasse
      End Get
      Set(ByVal Value As String)
         mStrasse = Value
      End Set
   End Property

   Public Property PLZOrt() As String
      Get
         Return mPLZOrt
      End Get
      Set(ByVal Value As String)
         mPLZOrt = Value
      End Set
   End Property

   Public Property IBAN() As String
      Get
         Return mIBAN
      End Get
      Set(ByVal Value As String)
         mIBAN = Value
      End Set
   End Property

   Public Property BIC() As String
      Get
         Return mBIC
      End Get
      Set(ByVal Value As String)
         mBIC = Value
      End Set
   End Property

   Public Property Betrag() As Double
      Get
         Return mBetrag
      End Get
      Set(ByVal Value As Double)
         mBetrag = Value
      End Set
   End Property

   Public Property Vermerk1() As String
      Get
         Return mVermerk1
      End Get
      Set(ByVal Value As String)
         mVermerk1 = Value
      End Set
   End Property

   Public Property Vermerk2() As String
      Get
         Return mVermerk2
      End Get
      Set(ByVal Value As String)
         mVermerk2 = Value
      End Set
   End Property

   Public Property DatumEinzugsermaechtigung() As String
      Get
         Return mDatumEinzugsermaechtigung
      End Get
      Set(ByVal Value As String)
         mDatumEinzugsermaechtigung = Value
      End Set
   End Property

   Public Property MandantenID() As String
      Get
         Return mMandantenID
      End Get
      Set(ByVal Value As String)
         mMandantenID = Value
      End Set
   End Property

End Class
