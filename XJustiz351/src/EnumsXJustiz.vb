Namespace Global.Workshop.GVDaten.XJustiz

  ''' <summary>
  ''' Code values of the XJustiz code lists that the handover message 2500001 carries as code strings
  ''' ("001", "089" …); a code string converts straight into the enum (CType("001", Code_GVZ_Buchungsart)).
  ''' The member names are those ModXN2500 reads by; their numbers are the older (2.4) lists'
  ''' (gvz.buchungsart, gvz.rollenbezeichnung), which the 3.5.1 classes no longer have. The values are
  ''' the 3.5.1 codes as XJustizNachrichten.CreateAkten/CreateBeteiligten/CreateForderung write them;
  ''' where several old members stand for one kind, they share its code.
  ''' </summary>
  Public Module EnumsXJustiz

    ''' <summary>Code.GVZ.Auftragsart: kind of enforcement order of a handed-over case.</summary>
    Public Enum Code_GVZ_Auftragsart
      _2___Pfändung = 1
      _3___Pfändung = 2
      _4___Pfändung = 3
      _5___Pfändung = 3
      _8___Pfändung = 5
      _9___Pfändung = 5
      _10___Pfändung = 5
      _11___Pfändung = 8
      _12___Pfändung = 8
      _13___Pfändung = 8
      _14___Pfändung = 11
      _16___Pfändung = 13
      _17___Pfändung = 14
      _18___Pfändung = 15
      _19___Pfändung = 15
      _20___Pfändung = 15
      _21___Pfändung = 19
      _22___Pfändung = 19
      _23___Pfändung = 22
      _24___Pfändung = 22
      _25___Pfändung = 22
      _26___Pfändung = 24
      _27___Pfändung = 24
    End Enum

    ''' <summary>
    ''' Kind of a booking of the claim, in 3.5.1 from Code.GDS.Forderungsteil: the writer books the whole
    ''' claim as 001, which the principal members take. The costs and payments members keep their old
    ''' numbers; _1 is moved off 1, the claim's code.
    ''' </summary>
    Public Enum Code_GVZ_Buchungsart
      _1___Pfändung = 1001
      _2___Pfändung = 2
      _3___Pfändung = 3
      _4___Pfändung = 4
      _5___Pfändung = 5
      _6___Pfändung = 6
      _7___Pfändung = 7
      _8___Pfändung = 8
      _9___Pfändung = 9
      _10___Pfändung = 10
      _11___Pfändung = 11
      _12___Pfändung = 12
      _13___Pfändung = 1
      _14___Pfändung = 1
      _15___Pfändung = 1
      _16___Pfändung = 1
      _17___Pfändung = 1
      Sonstige = 1
    End Enum

    ''' <summary>Code.GVZ.Zinsmethode: how the interest of a booking is reckoned.</summary>
    Public Enum Code_GVZ_Zinsmethode
      _1__Zinsmethode = 1
      _2__Zinsmethode = 2
    End Enum

    ''' <summary>
    ''' Code.GDS.Rollenbezeichnung (list version 3.5): the role of a party in the case. 089 creditor,
    ''' 041 creditor's representative, 143 debtor, 088/152 debtor's representative (lawyer/other),
    ''' 052 third-party debtor, 104 cost debtor, 201 payee.
    ''' </summary>
    Public Enum Code_GDS_Rollenbezeichnung
      _243 = 201
      _244 = 201
      _334 = 104
      _393 = 143
      _395 = 89
      _903 = 89
      _9000 = 52
      _9001 = 152
      _9002 = 88
      _9003 = 41
    End Enum

    ''' <summary>Code.GDS.Anschriftstyp: kind of an address.</summary>
    Public Enum Code_GDS_Anschriftstyp
      _002 = 2
      _017 = 17
    End Enum

  End Module

End Namespace
