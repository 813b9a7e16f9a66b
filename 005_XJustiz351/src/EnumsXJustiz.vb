Namespace Global.Workshop.GVDaten.XJustiz

  ''' <summary>
  ''' Code values of the XJustiz code lists that the handover messages 2500001/2500002 carry as
  ''' code strings ("001", "393" …). Each member's value is the code number its name holds, so a code
  ''' string converts straight into the enum (CType("013", Code_GVZ_Buchungsart)).
  ''' </summary>
  Public Module EnumsXJustiz

    ''' <summary>Code.GVZ.Auftragsart: kind of enforcement order of a handed-over case.</summary>
    Public Enum Code_GVZ_Auftragsart
      _2___Pfändung = 2
      _3___Pfändung = 3
      _4___Pfändung = 4
      _5___Pfändung = 5
      _8___Pfändung = 8
      _9___Pfändung = 9
      _10___Pfändung = 10
      _11___Pfändung = 11
      _12___Pfändung = 12
      _13___Pfändung = 13
      _14___Pfändung = 14
      _16___Pfändung = 16
      _17___Pfändung = 17
      _18___Pfändung = 18
      _19___Pfändung = 19
      _20___Pfändung = 20
      _21___Pfändung = 21
      _22___Pfändung = 22
      _23___Pfändung = 23
      _24___Pfändung = 24
      _25___Pfändung = 25
      _26___Pfändung = 26
      _27___Pfändung = 27
    End Enum

    ''' <summary>Code.GVZ.Buchungsart: kind of a booking of the claim; Sonstige follows the numbered codes.</summary>
    Public Enum Code_GVZ_Buchungsart
      _1___Pfändung = 1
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
      _13___Pfändung = 13
      _14___Pfändung = 14
      _15___Pfändung = 15
      _16___Pfändung = 16
      _17___Pfändung = 17
      Sonstige = 18
    End Enum

    ''' <summary>Code.GVZ.Zinsmethode: how the interest of a booking is reckoned.</summary>
    Public Enum Code_GVZ_Zinsmethode
      _1__Zinsmethode = 1
      _2__Zinsmethode = 2
    End Enum

    ''' <summary>Code.GDS.Rollenbezeichnung: the role of a party in the case.</summary>
    Public Enum Code_GDS_Rollenbezeichnung
      _243 = 243
      _244 = 244
      _334 = 334
      _393 = 393
      _395 = 395
      _903 = 903
      _9000 = 9000
      _9001 = 9001
      _9002 = 9002
      _9003 = 9003
    End Enum

    ''' <summary>Code.GDS.Anschriftstyp: kind of an address.</summary>
    Public Enum Code_GDS_Anschriftstyp
      _002 = 2
      _017 = 17
    End Enum

  End Module

End Namespace
