' Maps numbered text slots of the record array mAkte to typed properties for the claim, interest,
' cost, custom-text, print-status, court and creditor data of a file. Nearly every member first
' checks mRegister, so claim, interest and court data exist only under DR2, while booking and
' bill-value data exist only under DR1. Outside the matching register, reads return empty or zero
' and writes are ignored. Forderung setters store the value and then raise DoChangeEvent with
' chgForderung. Print and booking status come from legacy slot 79 while mDRHeader.Version is below
' 1, and from header fields afterwards; the setters move a record to version 1. Creditor addresses
' combine slots with a looked-up address record.
Imports System.Data.OleDb
Imports Workshop.WSRtmNet
Imports Workshop.GVDaten.Enums
Imports Workshop.GVDaten.DBs

Partial Public Class DRAkte
       Inherits WSDispose
       Implements iRecordChecker

#Region "Forderung"
       ''' <summary>
       ''' The claim kind is packed into the low four bits of the single character in slot 40.
       ''' Reading "C" (code 67) gives 67 And 15 = 3; an empty slot or a non-DR2 record yields the
       ''' enum's default.
       ''' </summary>
       Public Property Forderungsart As eForderungsArt
           Get
               If mRegister = eSperren.DR2 Then
                   If Len(mAkte(40)) > 0 Then
                       Forderungsart = AscW(mAkte(40)) And &HF
                   End If
               End If
           End Get
           Set(value As eForderungsArt)
               ' The setter keeps the character range already in use: a stored code below 64 gets
               ' bits 48 (digits), otherwise bits 64. Value 3 over "1" becomes 51 ("3"), over "A"
               ' it becomes 67 ("C"), and over an empty slot it also becomes "C".
               If mRegister = eSperren.DR2 Then
                   If Len(mAkte(40)) > 0 Then
                       If AscW(mAkte(40)) < 64 Then
                           value = value Or 48
                       Else
                           value = value Or 64
                       End If
                   Else
                       value = value Or 64
                   End If
                   mAkte(40) = ChrW(value)
                   DoChangeEvent(ChangeEvents.chgForderung, 0)
               End If
           End Set
       End Property

       ''' <summary>
       ''' Slot 41 holds the amount as text, parsed with WSVal and written with WSStr using two
       ''' decimals. Non-DR2 records read 0 and ignore writes, which is the pattern for every Double
       ''' property below.
       ''' </summary>
       Public Property Forderung_Betrag As Double
           Get
               Forderung_Betrag = 0
               If mRegister = eSperren.DR2 Then
                   Forderung_Betrag = WSVal(mAkte(41))
               End If
           End Get
           Set(value As Double)
               If mRegister = eSperren.DR2 Then
                   mAkte(41) = WSStr(value, 2, False, False)
                   DoChangeEvent(ChangeEvents.chgForderung, 0)
               End If
           End Set
       End Property

       ''' <summary>
       ''' Turns the leading type letter of an interest field into its label; a first character with
       ''' code 64 or lower (digits, empty text) or an unknown letter gives an empty string.
       ''' </summary>
       Private ReadOnly Property TypText(Text As String) As String
           Get
               Dim B As String = String.Empty
               Dim S As String = Text

               If Len(S) > 0 AndAlso AscW(UCase(Left(S, 1))) > 64 Then
                   S = Left(S, 1)
                   Select Case UCase(S)
                       Case "B" : B = "Basiszins"
                       Case "S" : B = "SRF-Satz"
                       Case "Z" : B = "allg. Säumniszuschlag"
                       Case "G" : B = "Zuschlag nach SGB IV"
                       Case Else
                   End Select
               End If
               Return B
           End Get
       End Property
       ''' <summary>
       ''' Same letter test as TypText, but returns the Zinstypen value; for a digit, an empty text
       ''' or an unknown letter the enum's default is returned.
       ''' </summary>
       Private ReadOnly Property Typ(Text As String) As Zinstypen
           Get
               Dim s As String = Text
               If Len(s) > 0 AndAlso AscW(UCase(Left(s, 1))) > 64 Then
                   s = Left(s, 1)
                   Select Case UCase(s)
                       Case "B" : Typ = Zinstypen.TypBasiszins
                       Case "S" : Typ = Zinstypen.TypSRFSatz
                       Case "Z" : Typ = Zinstypen.TypSaeumnisZuschlag
                       Case "G" : Typ = Zinstypen.TypSaeumnisSGB
                       Case Else
                   End Select
               End If
           End Get
       End Property
#Region "Zinsen"
       ''' <summary>
       ''' Interest amounts and pre-court costs live in slots 54 to 57; the two interest date texts
       ''' follow in 58 and 59.
       ''' </summary>
       Public Property TitulierteZinsen As Double
           Get
               TitulierteZinsen = 0
               If mRegister = eSperren.DR2 Then
                   TitulierteZinsen = WSVal(mAkte(54))
               End If
           End Get
           Set(value As Double)
               If mRegister = eSperren.DR2 Then
                   mAkte(54) = WSStr(value, 2, False, False)
                   DoChangeEvent(ChangeEvents.chgForderung, 0)
               End If
           End Set
       End Property
       Public Property VorgerMahnkosten As Double
           Get
               VorgerMahnkosten = 0
               If mRegister = eSperren.DR2 Then
                   VorgerMahnkosten = WSVal(mAkte(55))
               End If
           End Get
           Set(value As Double)
               If mRegister = eSperren.DR2 Then
                   mAkte(55) = WSStr(value, 2, False, False)
                   DoChangeEvent(ChangeEvents.chgForderung, 0)
               End If
           End Set
       End Property
       Public Property KostenMahnverfahren As Double
           Get
               KostenMahnverfahren = 0
               If mRegister = eSperren.DR2 Then
                   KostenMahnverfahren = WSVal(mAkte(56))
               End If
           End Get
           Set(value As Double)
               If mRegister = eSperren.DR2 Then
                   mAkte(56) = WSStr(value, 2, False, False)
                   DoChangeEvent(ChangeEvents.chgForderung, 0)
               End If
           End Set
       End Property
       Public Property FestgesetzteKosten As Double
           Get
               FestgesetzteKosten = 0
               If mRegister = eSperren.DR2 Then
                   FestgesetzteKosten = WSVal(mAkte(57))
               End If
           End Get
           Set(value As Double)
               If mRegister = eSperren.DR2 Then
                   mAkte(57) = WSStr(value, 2, False, False)
                   DoChangeEvent(ChangeEvents.chgForderung, 0)
               End If
           End Set
       End Property
       ''' <summary>
       ''' Start date of the percentage interest, kept as raw text without validation; the end date
       ''' in slot 59 works the same way.
       ''' </summary>
       Public Property nebstProzentZinsenVom As String
           Get
               nebstProzentZinsenVom = String.Empty
               If mRegister = eSperren.DR2 Then
                   nebstProzentZinsenVom = mAkte(58)
               End If
           End Get
           Set(value As String)
               If mRegister = eSperren.DR2 Then
                   mAkte(58) = value
                   DoChangeEvent(ChangeEvents.chgForderung, 0)
               End If
           End Set
       End Property
       Public Property nebstProzentZinsenBis As String
           Get
               nebstProzentZinsenBis = String.Empty
               If mRegister = eSperren.DR2 Then
                   nebstProzentZinsenBis = mAkte(59)
               End If
           End Get
           Set(value As String)
               If mRegister = eSperren.DR2 Then
                   mAkte(59) = value
                   DoChangeEvent(ChangeEvents.chgForderung, 0)
               End If
           End Set
       End Property
       ''' <summary>
       ''' Slot 67 holds an optional type letter followed by the rate. The letter is stripped before
       ''' parsing, so "B5" reads as 5 and "7.5" reads unchanged.
       ''' </summary>
       Public Property nebstProzentZinsen As Double
           Get
               Dim S As String = String.Empty
               If mRegister = eSperren.DR2 Then
                   S = mAkte(67)
                   If Len(S) > 0 AndAlso AscW(UCase(Left(S, 1))) > 64 Then S = Mid(S, 2)
               End If
               nebstProzentZinsen = WSVal(S)
           End Get
           Set(value As Double)
               If mRegister = eSperren.DR2 Then
                   ' If a type letter is present it is kept and the value appended with the
                   ' default Double-to-String conversion; otherwise the whole slot is replaced by
                   ' WSStr output.
                   If ByteVal(mAkte(67), 1) > 64 Then
                       mAkte(67) = Left(mAkte(67), 1) & value
                   Else
                       mAkte(67) = WSStr(value, 2, False, False)
                   End If
                   DoChangeEvent(ChangeEvents.chgForderung, 0)
               End If
           End Set
       End Property

       Public Property nebstProzentZinsenTypText As String
           Get
               nebstProzentZinsenTypText = String.Empty
               If mRegister = eSperren.DR2 Then
                   nebstProzentZinsenTypText = TypText(mAkte(67))
               End If
           End Get
           Set(value As String)
               ' Only the type letter of the text is stored. "Basiszins" on "5" gives "B5", and
               ' "SRF-Satz" on "B5" gives "S5". An empty value removes the letter and leaves the
               ' rate.
               If mRegister = eSperren.DR2 Then
                   Dim S As String = mAkte(67)
                   If ByteVal(S, 1) > 64 Then S = Mid(S, 2)
                   ' The stored letter is normally the first character of the label, upper-cased;
                   ' the two surcharge labels begin with letters that would clash or mismatch, so
                   ' they are mapped to "Z" and "G" to match TypText.
                   Dim L As String = UCase(Left(value, 1))
                   Select Case value
                       Case "allg. Säumniszuschlag" : L = "Z"
                       Case "Zuschlag nach SGB IV" : L = "G"
                   End Select
                   ' Any non-empty text adds its first letter, even one TypText does not know;
                   ' such a letter is still stripped by nebstProzentZinsen but reads back as an
                   ' empty label.
                   If Len(value) > 0 Then S = L & S
                   mAkte(67) = S
                   DoChangeEvent(ChangeEvents.chgForderung, 0)
               End If
           End Set
       End Property

       Public Property nebstProzentZinsenTyp As String
           Get
               nebstProzentZinsenTyp = String.Empty
               If mRegister = eSperren.DR2 Then
                   ' Returns the Zinstypen value from Typ converted to this property's String
                   ' type.
                   nebstProzentZinsenTyp = Typ(mAkte(67))
               End If
           End Get
           Set(value As String)
               If mRegister = eSperren.DR2 Then
                   Dim S As String
                   ' A numeric value indexes a list whose first entry is empty: 0 clears the type
                   ' letter, 1 to 4 pick Basiszins, SRF-Satz, allg. Säumniszuschlag or Zuschlag
                   ' nach SGB IV, and any other index makes the array access throw.
                   If IsNumeric(value) Then
                       S = Split("|Basiszins|SRF-Satz|allg. Säumniszuschlag|Zuschlag nach SGB IV", "|", -1)(IntVal(value))
                   Else
                       S = value
                   End If

                   ' Writing goes through the TypText setter, so the letter encoding and the
                   ' change event happen there and not here.
                   nebstProzentZinsenTypText = S
               End If
           End Set
       End Property

#End Region
#Region "Kostenfeststellung"
       ''' <summary>
       ''' Enforcement cost fields use slots 60 to 62, while the VAK variant of the application
       ''' costs sits in slot 68.
       ''' </summary>
       Public Property KostenFruehererZV As Double
           Get
               KostenFruehererZV = 0
               If mRegister = eSperren.DR2 Then
                   KostenFruehererZV = WSVal(mAkte(60))
               End If
           End Get
           Set(value As Double)
               If mRegister = eSperren.DR2 Then
                   mAkte(60) = WSStr(value, 2, False, False)
                   DoChangeEvent(ChangeEvents.chgForderung, 0)
               End If
           End Set
       End Property
       Public Property SonstZVKosten As Double
           Get
               SonstZVKosten = 0
               If mRegister = eSperren.DR2 Then
                   SonstZVKosten = WSVal(mAkte(61))
               End If
           End Get
           Set(value As Double)
               If mRegister = eSperren.DR2 Then
                   mAkte(61) = WSStr(value, 2, False, False)
                   DoChangeEvent(ChangeEvents.chgForderung, 0)
               End If
           End Set
       End Property
       Public Property AntragsKosten As Double
           Get
               AntragsKosten = 0
               If mRegister = eSperren.DR2 Then
                   AntragsKosten = WSVal(mAkte(62))
               End If
           End Get
           Set(value As Double)
               If mRegister = eSperren.DR2 Then
                   mAkte(62) = WSStr(value, 2, False, False)
                   DoChangeEvent(ChangeEvents.chgForderung, 0)
               End If
           End Set
       End Property
       Public Property AntragsKostenVAK As Double
           Get
               AntragsKostenVAK = 0
               If mRegister = eSperren.DR2 Then
                   AntragsKostenVAK = WSVal(mAkte(68))
               End If
           End Get
           Set(value As Double)
               If mRegister = eSperren.DR2 Then
                   mAkte(68) = WSStr(value, 2, False, False)
                   DoChangeEvent(ChangeEvents.chgForderung, 0)
               End If
           End Set
       End Property
#End Region
#Region "Benutzerdefiniert"
       ''' <summary>
       ''' Caption and text of the user-defined claim line are stored as raw text in slots 63 and
       ''' 64.
       ''' </summary>
       Public Property BenutzerdefinierteCaption As String
           Get
               BenutzerdefinierteCaption = String.Empty
               If mRegister = eSperren.DR2 Then
                   BenutzerdefinierteCaption = mAkte(63)
               End If
           End Get
           Set(value As String)
               If mRegister = eSperren.DR2 Then
                   mAkte(63) = value
                   DoChangeEvent(ChangeEvents.chgForderung, 0)
               End If
           End Set
       End Property
       Public Property BenutzerdefinierterText As String
           Get
               BenutzerdefinierterText = String.Empty
               If mRegister = eSperren.DR2 Then
                   BenutzerdefinierterText = mAkte(64)
               End If
           End Get
           Set(value As String)
               If mRegister = eSperren.DR2 Then
                   mAkte(64) = value
                   DoChangeEvent(ChangeEvents.chgForderung, 0)
               End If
           End Set
       End Property
#End Region
#End Region
#Region "Schon gedruckt?"
	''' <summary>
	''' Wird von der Druckroutine gesetzt, um zu sehen, ob der Auftrag bereits verbucht wurde
	''' </summary>
       Public ReadOnly Property SchonVerbucht As String    'Nur Display
           Get
               ' Display form of the booking state: -1 shows "X", a positive number shows that
               ' number, and zero, other negatives or a non-DR1 record show nothing.
               If mRegister = eSperren.DR1 Then
                   Select Case BereitsVerbuchtKBII
                       Case -1 : SchonVerbucht = "X"
                       Case Is > 0 : SchonVerbucht = BereitsVerbuchtKBII
                       Case Else : SchonVerbucht = String.Empty
                   End Select
               Else
                   SchonVerbucht = String.Empty
               End If
           End Get
       End Property
	''' <summary>
	''' Before header version 1 the booking number is parsed from slot 79; from version 1 on it
	''' comes from the header's KB2Nummer. Non-DR1 records read 0.
	''' </summary>
	Public Property BereitsVerbuchtKBII As Integer
		Get
               If mRegister = eSperren.DR1 Then
                   If mDRHeader.Version < 1 Then
                       BereitsVerbuchtKBII = IntVal(mAkte(79))
                   Else
                       BereitsVerbuchtKBII = mDRHeader.KB2Nummer
                   End If
               End If
		End Get
		Set(value As Integer)
               If mRegister = eSperren.DR1 Then
                   ' Writing moves the record to header version 1 and stores the number only in
                   ' the header; slot 79 is left as it is, and later reads use the header.
                   If mDRHeader.Version < 1 Then mDRHeader.Version = 1
                   mDRHeader.KB2Nummer = value
               End If
		End Set
	End Property

	''' <summary>
	''' This check does not depend on the register. In a legacy record any text in slot 79 counts as
	''' printed; from version 1 on the print generation must be above zero.
	''' </summary>
	Public Property SchonGedruckt As Boolean
		Get
               If mDRHeader.Version < 1 Then
                   Return Len(mAkte(79)) > 0
               Else
                   Return mDRHeader.DruckGeneration > 0
               End If
		End Get
		Set(value As Boolean)
               Dim G As Byte
               ' On the first write of a legacy record, the numeric content of slot 79 is taken
               ' over as the starting generation when it fits a Byte, otherwise it restarts at 0.
               If mDRHeader.Version < 1 Then
                   mDRHeader.Version = 1
                   If IntVal(mAkte(79)) > 255 Then
                       G = 0
                   Else
                       G = IntVal(mAkte(79)) ' Alten Wert übertragen
                   End If
               Else
                   G = mDRHeader.DruckGeneration
               End If
               ' True counts one more print and False resets to unprinted. Example: a legacy slot
               ' 79 of "3" set to True gives version 1 with generation 4.
               If value Then
                   mDRHeader.DruckGeneration = G + 1
               Else
                   mDRHeader.DruckGeneration = CByte(0)
               End If
		End Set
	End Property

       ''' <summary>
       ''' Kennzeichen,welche Version derAkte
       ''' </summary>
       Public ReadOnly Property DruckVersion As Byte
           Get
               ' Only version exactly 0 counts as legacy here. DR2 then reads slot 79 as the
               ' number, DR1 always reports 0, and newer records report the header's generation.
               If mDRHeader.Version = 0 Then
                   If mRegister = eSperren.DR2 Then
                       DruckVersion = IntVal(mAkte(79))
                   Else
                       DruckVersion = 0 'DR1 mit 0 versionieren
                   End If
               Else
                   DruckVersion = mDRHeader.DruckGeneration
               End If
           End Get
       End Property

#End Region
#Region "Gerichte"
       ''' <summary>
       ''' Derives the genitive court or prosecutor name, prefixed with "d. ", from the register
       ''' letters of a title's file number. It returns empty if the title's court text is blank,
       ''' starts with a space or already contains "GERICHT", or if the letters are not recognised.
       ''' </summary>
       Public ReadOnly Property Gericht(TitelIndex As Integer) As String
           Get
               Dim S As String
               Dim G As String
               Dim i As Integer
               Dim x As Integer
               Dim V As String

               S = String.Empty
               Gericht = String.Empty
               If mRegister = eSperren.DR2 Then
                   If TitelIndex <= Titel.Count Then
                       With Titel(TitelIndex)
                           G = .Gericht
                           V = .Az
                       End With
                       If Len(V) > 0 AndAlso Len(G) > 0 AndAlso Left(G, 1) <> " " AndAlso InStr(UCase(G), "GERICHT") = 0 Then
                           ' Spaces are removed so letters are read as one run. When the number
                           ' does not start with a digit, the first character is skipped before
                           ' scanning.
                           V = Replace(V, " ", vbNullString)
                           If IsNumeric(Left(V, 1)) Then
                               x = 1
                           Else
                               x = 2
                           End If
                           ' Characters with code 64 or lower are skipped until the first letter;
                           ' after that the first such character ends the run. "12 O 345/20" gives
                           ' "O", so the result is "d. Landgerichts".
                           For i = x To Len(V)
                               If AscW(Mid(V, i, 1)) > 64 Then
                                   S = S & Mid(V, i, 1)
                               ElseIf Len(S) > 0 Then
                                   Exit For
                               End If
                           Next i
                           ' If no letter run is found, the whole space-free number is compared
                           ' and usually matches no case, so the result is empty.
                           If Len(S) > 0 Then V = UCase(S)
                           S = String.Empty
                           Select Case V
                               Case "B", "C", "CS", "DS", "F", "HRA", "HRB", "IK", "IN", "K", "LS", "M", "VR"
                                   S = "Amtsgerichts"
                               Case "BV", "CA", "BA"
                                   S = "Arbeitsgerichts"
                               Case "KLS", "KS", "NS", "O", "S", "T"
                                   S = "Landgerichts"
                               Case "JS", "UJS"
                                   S = "Staatsanwaltschaft"
                               Case "OJS"
                                   S = "Staatsanwaltschaft/OLG"
                               Case "PLS"
                                   S = "Amtsanwaltschaft"
                               Case "SS", "U", "UF", "VERG", "W"
                                   ' The same appeal letters are named for the Berlin
                                   ' Kammergericht when the court text contains BERLIN, and for an
                                   ' Oberlandesgericht everywhere else.
                                   If InStr(UCase(G), "BERLIN") > 0 Then
                                       S = "Kammergerichts"
                                   Else
                                       S = "Oberlandesgerichts"
                                   End If
                               Case "STR", "ZB", "ZR"
                                   S = "Bundesgerichtshofes"
                               Case "UR", "U.R."
                                   S = String.Empty
                               Case Else
                           End Select
                           If Len(S) > 0 Then Gericht = "d. " & S
                       End If
                   End If
               End If
           End Get
       End Property

#End Region

#Region "Glaeubiger"
       ''' <summary>
       ''' Adds communication and personal fields from an address record to an address already
       ''' filled from the file. Without a given record one is looked up with FindAdrRecord; if none
       ''' is found or Adr is Nothing, Adr stays unchanged.
       ''' </summary>
       Private Sub FindAdressData(Adr As Adresse, Optional R As clsWSRecord = Nothing)
           If R Is Nothing Then R = FindAdrRecord(Adr)
           If R IsNot Nothing Then
               If Adr IsNot Nothing Then
                   With Adr
                       .Anrede = R.Fields(fAdrAnredeBrief)
                       .Telefon = R.Fields(fAdrTelefon)
                       .Fax = R.Fields(fAdrFax)
                       .Email = R.Fields(fAdrEMail)
                       .Mobil = R.Fields(fAdrMobil)
                       .[Property](fAdrEingestelltAm) = R.Fields(fAdrEingestelltAm)
                       .[Property](fAdrBevorzKommunikation) = R.Fields(fAdrBevorzKommunikation)
                       .[Property]("Geburtsdatum") = R.Fields(fAdrGebDatum)
                       .[Property]("GeburtsOrt") = R.Fields(fAdrGeburtsOrt)
                       .[Property]("Telefon1") = R.Fields(fAdrTelefon1)
                       .[Property]("ZustellArt") = R.Fields(fAdrZustellArt)
                       .[Property]("Internet") = R.Fields(fAdrInternet)
                       .OSCI = R.Fields(fAdrOSCI)
                   End With
               End If
           End If
       End Sub

       ''' <summary>
       ''' Builds a new Adresse from slots 4 to 8 on each read, so changes to the returned object
       ''' persist only when it is assigned back.
       ''' </summary>
       Public Property Glaeubiger As Adresse
           Get
               Dim Adr As New Adresse
               With Adr
                   .Name1 = mAkte(4)
                   .Name2 = mAkte(5)
                   .Strasse = mAkte(6)
                   .PLZOrt = mAkte(7)
                   If mRegister = eSperren.DR1 Then
                       ' In a DR1 protest file, slot 8 holds the bill value read by WechselWert,
                       ' so the creditor reference is shown empty and the setter leaves that slot
                       ' alone.
                       If Not IstProtest Then .Az = mAkte(8) Else .Az = String.Empty
                   Else
                       .Az = mAkte(8)
                   End If
               End With
               ' The record lookup is skipped while mNoRecordSearch is set, which leaves only the
               ' address data from the file.
               If Not mNoRecordSearch Then FindAdressData(Adr) 'GL Daten holen
               Glaeubiger = Adr
           End Get
           Set(Adr As Adresse)
               ' Unlike the claim properties, writing the address raises no change event.
               With Adr
                   mAkte(4) = .Name1
                   mAkte(5) = .Name2
                   mAkte(6) = .Strasse
                   mAkte(7) = .PLZOrt
                   If mRegister = eSperren.DR1 Then
                       If Not IstProtest Then mAkte(8) = .Az
                   Else
                       mAkte(8) = .Az
                   End If
               End With
           End Set
       End Property
       Public ReadOnly Property Gl As Adresse
           Get
               Gl = Glaeubiger
           End Get
       End Property

       ''' <summary>
       ''' The bill value exists only for DR1 protest files; it reads as empty and ignores writes
       ''' for all other files.
       ''' </summary>
       Public Property WechselWert As String
           Get
               Dim W As String = ""
               If mRegister = eSperren.DR1 Then 'Nur beim WMB
                   If IstProtest Then W = mAkte(8) Else W = String.Empty
               End If
               WechselWert = W
           End Get

           Set(value As String)
               If mRegister = eSperren.DR1 Then 'Nur beim WMB
                   If IstProtest Then mAkte(8) = value 'Sonst gesperrt
               End If
           End Set
       End Property

       ''' <summary>
       ''' Without HatGlVertreter an empty Adresse is returned; otherwise slots 9 to 13 are read and
       ''' enriched like the creditor address.
       ''' </summary>
       Public Property GlVertreter As Adresse
           Get
               Dim Adr As New Adresse
               If HatGlVertreter Then
                   With Adr
                       .Name1 = mAkte(9)
                       .Name2 = mAkte(10)
                       .Strasse = mAkte(11)
                       .PLZOrt = mAkte(12)
                       .Az = mAkte(13)
                   End With
                   If Not mNoRecordSearch Then FindAdressData(Adr)
               End If
               GlVertreter = Adr
           End Get
           Set(Adr As Adresse)
               ' The setter writes slots 9 to 13 without checking HatGlVertreter or the register.
               With Adr
                   mAkte(9) = .Name1
                   mAkte(10) = .Name2
                   mAkte(11) = .Strasse
                   mAkte(12) = .PLZOrt
                   mAkte(13) = .Az
               End With
           End Set
       End Property
       ''' <summary>
       ''' GlV and GlaeubigerVertreter both return the same value as GlVertreter.
       ''' </summary>
       Public ReadOnly Property GlV As Adresse
           Get
               Return GlVertreter
           End Get
       End Property
       Public ReadOnly Property GlaeubigerVertreter As Adresse
           Get
               Return GlVertreter
           End Get
       End Property
#End Region
   End Class
