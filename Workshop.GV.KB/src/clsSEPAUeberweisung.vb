''' <summary>
''' Holds the data for one SEPA credit transfer as plain get/set properties: recipient address
''' lines, IBAN, BIC, amount and two remark lines. No property checks or changes its value.
''' </summary>
Public Class clsSEPAUeberweisung

   Private mName1 As String
   Private mName2 As String
   Private mStrasse As String
   Private mPLZOrt As String
   Private mIBAN As String
   Private mBIC As String
   ''' <summary>
   ''' Decimal, so two-decimal amounts are stored exactly, unlike the Double amount in
   ''' clsSEPALastschrift.
   ''' </summary>
   Private mBetrag As Decimal
   Private mVermerk1 As String
   Private mVermerk2 As String

   Public Property Name1() As String
      Get
         ' Each getter returns its value by assigning to the property name, which Visual Basic
         ' treats as the return value.
         Name1 = mName1
      End Get
      Set(ByVal Value As String)
         mName1 = Value
      End Set
   End Property

   Public Property Name2() As String
      Get
         Name2 = mName2
      End Get
      Set(ByVal Value As String)
         mName2 = Value
      End Set
   End Property

   Public Property Strasse() As String
      Get
         Strasse = mStrasse
      End Get
      Set(ByVal Value As String)
         mStrasse = Value
      End Set
   End Property

   Public Property PLZOrt() As String
      Get
         PLZOrt = mPLZOrt
      End Get
      Set(ByVal Value As String)
         mPLZOrt = Value
      End Set
   End Property

   Public Property IBAN() As String
      Get
         IBAN = mIBAN
      End Get
      Set(ByVal Value As String)
         mIBAN = Value
      End Set
   End Property

   Public Property BIC() As String
      Get
         BIC = mBIC
      End Get
      Set(ByVal Value As String)
         mBIC = Value
      End Set
   End Property

   Public Property Betrag() As Decimal
      Get
         Betrag = mBetrag
      End Get
      Set(ByVal Value As Decimal)
         mBetrag = Value
      End Set
   End Property

   Public Property Vermerk1() As String
      Get
         Vermerk1 = mVermerk1
      End Get
      Set(ByVal Value As String)
         mVermerk1 = Value
      End Set
   End Property

   Public Property Vermerk2() As String
      Get
         Vermerk2 = mVermerk2
      End Get
      Set(ByVal Value As String)
         mVermerk2 = Value
      End Set
   End Property

End Class
