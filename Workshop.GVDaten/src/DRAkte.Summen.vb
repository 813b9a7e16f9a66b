' Maps numbered fields of the mAkte record onto typed properties, and mRegister (DR1 or DR2)
' decides which index a property uses and whether it uses one at all. The same index can mean
' different things per register: field 33 is Par758AG under DR2 but Kosten5c under DR1. Calculated
' totals are cached in m-fields, and their getters call AusrechnenForderung(0) while Gerechnet is
' False before returning the cached value. The private Ber_ helpers share parallel arrays indexed
' 0 to HauptForderungen: Ber_HF and Ber_ZAEH set up a claim, Ber_BisDatum accrues interest up to a
' date, Ber_ZA books a payment through Verrechnung367, and Ber_Saldo rebuilds the totals from the
' arrays.
Imports System.Diagnostics.CodeAnalysis
Imports Workshop.WSDb
Imports Workshop.WSHlp
Imports Workshop.WSRtmNet
Imports Workshop.WSSigNet

Partial Public Class DRAkte
   Inherits WSDispose
   Implements iRecordChecker

#Region "Eigene Propertys"
#End Region

   ''' <summary>
   ''' Turns a numeric title code into its label, but only under DR2. Codes 1 to 8 have labels;
   ''' zero, negative or unknown codes, and every code under another register, give an empty string.
   ''' </summary>
   Private ReadOnly Property TitelText(Code As Integer) As String
      Get
         ' The empty default is what the Exit Property below and the non-DR2 path return.
         TitelText = String.Empty
         If Code <= 0 Then Exit Property
         If mRegister = Enums.eSperren.DR2 Then
            Select Case Code
               Case 1 'Vollstreckungsbescheid
                  Return "Vollstreckungsbescheid"
               Case 2 'Zahlungs- u. Vollstreckungsbefehl
                  Return "Zahlungs- u. Vollstreckungsbefehl"
               Case 3 'Urteil
                  Return "Urteil"
               Case 4 'Vergleich
                  Return "Vergleich"
               Case 5 'Kostenfestsetzung
                  Return "Kostenfestsetzungsbeschluss"
               Case 6 'Beitragsbescheid
                  Return "Beitragsbescheid"
               Case 7 'Notarielle Urkunde
                  Return "Notarielle Urkunde"
               Case 8 'Vollstreckungsverfügung
                  Return "Vollstreckungsverfügung"
               Case Else
                  Return String.Empty
            End Select
         End If
      End Get
   End Property
   ''' <summary>
   ''' Builds the debtor's representative address from fields 18 to 22 under DR2, and the setter
   ''' writes the same five fields back. Under any other register the getter starts from an empty
   ''' Adresse and the setter changes nothing.
   ''' </summary>
   Public Property SchVertreter As Adresse
      Get
         ' Z.Zt. nur für DR2 programmiert:
         Dim Adresse As New Adresse
         If mRegister = Enums.eSperren.DR2 Then
            With Adresse
               .Name1 = mAkte(18)
               .Name2 = mAkte(19)
               .Strasse = mAkte(20)
               .PLZOrt = mAkte(21)
               .Az = mAkte(22)
            End With
         End If
         ' FindAdressData runs on the address for every register, whether it was filled or left
         ' empty. Setting mNoRecordSearch to True skips that call, and the getter then returns
         ' only what the record holds.
         If mNoRecordSearch = False Then FindAdressData(Adresse, Nothing)
         SchVertreter = Adresse
      End Get
      Set(value As Adresse)
         ' Z.Zt. nur für DR2 programmiert:
         If mRegister = Enums.eSperren.DR2 Then
            With value
               mAkte(18) = .Name1
               mAkte(19) = .Name2
               mAkte(20) = .Strasse
               mAkte(21) = .PLZOrt
               mAkte(22) = .Az
            End With
         End If
      End Set
   End Property
   ''' <summary>
   ''' Under DR1 this is field 57, which SchriftStueck(1) also reads and writes, so changing one
   ''' changes the other. Under other registers it is field 28.
   ''' </summary>
   Public Property SonstigeTitel As String
      Get
         If mRegister = Enums.eSperren.DR1 Then
            Return mAkte(57)
         Else
            ' Field 28 is returned only when at least one title exists. With no titles the getter
            ' gives an empty string even though the setter may have stored text there.
            Dim Titel As clsTitel = Me.Titel
            If Titel.Count > 0 Then Return mAkte(28)
         End If
         Return String.Empty
      End Get
      Set(value As String)
         If mRegister = Enums.eSperren.DR1 Then
            mAkte(57) = value
         Else
            ' The setter writes field 28 with no title check, so a stored value can stay hidden
            ' until a title is added.
            mAkte(28) = value
         End If
      End Set
   End Property
   ''' <summary>
   ''' Under DR1 this shares field 58 with SchriftStueck(2). Under DR2 it returns Nothing rather
   ''' than an empty string, and writes are dropped.
   ''' </summary>
   Public Property SonstigeTitel2 As String
      Get
         If mRegister = Enums.eSperren.DR1 Then
            Return mAkte(58)
         Else
            Return Nothing
         End If
      End Get
      Set(value As String)
         If mRegister = Enums.eSperren.DR1 Then
            mAkte(58) = value
         End If
      End Set
   End Property

   ''' <summary>
   ''' Index 1 maps to field 57 and index 2 to field 58, using 56 + Index. Any other index, or any
   ''' register other than DR1, reads as an empty string and ignores writes.
   ''' </summary>
   Public Property SchriftStueck(Index As Integer) As String
      Get
         SchriftStueck = String.Empty
         If mRegister = Enums.eSperren.DR1 Then
            If Index >= 1 AndAlso Index <= 2 Then
               Return mAkte(56 + Index)
            End If
         End If
      End Get
      Set(value As String)
         If mRegister = Enums.eSperren.DR1 Then
            If Index >= 1 AndAlso Index <= 2 Then
               mAkte(56 + Index) = value
            End If
         End If
      End Set
   End Property

   ''' <summary>
   ''' Par758AG, Par758Datum, Par758AZ, HBAG, HBDatum, HBAZ and WeitereAZ hold DR2 fields 33 to 39
   ''' in that order. Under DR1, fields 33 to 36 hold Kosten5c to Kosten5f instead, so these
   ''' properties read empty and ignore writes there.
   ''' </summary>
   Public Property Par758AG As String
      Get
         Par758AG = String.Empty
         If mRegister = Enums.eSperren.DR2 Then
            Return mAkte(33)
         End If
      End Get
      Set(value As String)
         If mRegister = Enums.eSperren.DR2 Then
            mAkte(33) = value
         End If
      End Set
   End Property

   Public Property Par758Datum As String
      Get
         Par758Datum = String.Empty
         If mRegister = Enums.eSperren.DR2 Then
            Return mAkte(34)
         End If
      End Get
      Set(value As String)
         If mRegister = Enums.eSperren.DR2 Then
            mAkte(34) = value
         End If
      End Set
   End Property

   Public Property Par758AZ As String
      Get
         Par758AZ = String.Empty
         If mRegister = Enums.eSperren.DR2 Then
            Return mAkte(35)
         End If
      End Get
      Set(value As String)
         If mRegister = Enums.eSperren.DR2 Then
            mAkte(35) = value
         End If
      End Set
   End Property

   Public Property HBAG As String
      Get
         HBAG = String.Empty
         If mRegister = Enums.eSperren.DR2 Then
            Return mAkte(36)
         End If
      End Get
      Set(value As String)
         If mRegister = Enums.eSperren.DR2 Then
            mAkte(36) = value
         End If
      End Set
   End Property

   Public Property HBDatum As String
      Get
         HBDatum = String.Empty
         If mRegister = Enums.eSperren.DR2 Then
            Return mAkte(37)
         End If
      End Get
      Set(value As String)
         If mRegister = Enums.eSperren.DR2 Then
            mAkte(37) = value
         End If
      End Set
   End Property

   Public Property HBAZ As String
      Get
         HBAZ = String.Empty
         If mRegister = Enums.eSperren.DR2 Then
            Return mAkte(38)
         End If
      End Get
      Set(value As String)
         If mRegister = Enums.eSperren.DR2 Then
            mAkte(38) = value
         End If
      End Set
   End Property

   Public Property WeitereAZ As String
      Get
         WeitereAZ = String.Empty
         If mRegister = Enums.eSperren.DR2 Then
            Return mAkte(39)
         End If
      End Get
      Set(value As String)
         If mRegister = Enums.eSperren.DR2 Then
            mAkte(39) = value
         End If
      End Set
   End Property

   ''' <summary>
   ''' Joins the Volltext of every title, in order, separated by "; ". For example, the titles "A"
   ''' and "B" give "A; B", and a case with no titles gives an empty string.
   ''' </summary>
   Public ReadOnly Property AlleTitel As String
      Get
         Dim i As Integer
         AlleTitel = String.Empty
         With Titel
            For i = 1 To .Count
               ' The first title gets no separator in front, so the text never starts with "; ".
               If i > 1 Then
                  AlleTitel = AlleTitel & "; " & .Titel(i).Volltext
               Else
                  AlleTitel = AlleTitel & "" & .Titel(i).Volltext
               End If
            Next
         End With
      End Get
   End Property

   Public ReadOnly Property AnzahlTitel As Integer
      Get
         Return Titel.Count
      End Get
   End Property

   ''' <summary>
   ''' Field 27 is read and written under every register, unlike most fields here.
   ''' </summary>
   Public Property TitelCode As String
      Get
         Return mAkte(27)
      End Get
      Set(value As String)
         mAkte(27) = value
      End Set
   End Property

#Region "Währung"

   ''' <summary>
   ''' Für Rückgabe der Währung in Euro oder DM
   ''' </summary>
   ''' <value>0=DM,1=Euro</value>
   ''' <returns></returns>
   ''' <remarks></remarks>
   Private ReadOnly Property Waehrung As Integer
      Get
         ' Reads the first character of field 40 under DR2. A character code of 64 or above means
         ' Euro (1), and anything lower, an empty field or another register means DM (0).
         Dim AktWert As Integer
         If mRegister = Enums.eSperren.DR2 Then
            If Len(mAkte(40)) > 0 Then
               AktWert = AscW(mAkte(40))
               If AktWert >= 64 Then     ' Euro reicht nicht !!
                  Return 1
               Else
                  Return 0
               End If
            End If
         Else
            Return 0
         End If
         Return 0
      End Get
   End Property
   ''' <summary>
   ''' Under DR2 the text follows the flag in field 40. Other registers decide by the current year:
   ''' up to 2001 gives "DM", and later years give the firm's currency name.
   ''' </summary>
   Public Property WaehrungsText As String
      Get
         If mRegister = Enums.eSperren.DR2 Then
            If Waehrung = 1 Then
               Return Eurotext()
            Else
               Return "DM"
            End If
         Else
            If Year(Now) <= 2001 Then
               Return "DM"
            Else
               Return Eurotext()
            End If
         End If
      End Get
      Set(value As String)
         ' Stores the currency by shifting the first character of field 40 by 16 across the 64
         ' boundary, and this setter acts under every register. For example, code 50 becomes 66
         ' when set to Euro and returns to 50 when set to DM.
         Dim AktWert As Integer
         If value = "DM" Then
            ' Setting "DM" on an empty field, or on a code already below 64, leaves field 40
            ' unchanged.
            If Len(mAkte(40)) > 0 Then
               AktWert = AscW(mAkte(40))
               If AktWert >= 64 Then     ' nur Euro-Zeichen entfernen
                  AktWert = AktWert - 16
                  mAkte(40) = ChrW(AktWert)
               End If
            End If
         Else
            ' Any value other than "DM" counts as Euro. An empty field is started at ChrW(64), and
            ' a code already at 64 or more is written back unchanged, so repeated Euro writes
            ' never add 16 twice.
            If Len(mAkte(40)) > 0 Then
               AktWert = AscW(mAkte(40))
            Else
               AktWert = 64
            End If
            If AktWert < 64 Then
               AktWert = AktWert + 16
            End If
            mAkte(40) = ChrW(AktWert)
         End If
      End Set
   End Property
   ''' <summary>
   ''' Gives CurrName as the Euro text, except that a configured "DM" is replaced by "EUR", so years
   ''' after 2001 never show DM.
   ''' </summary>
   Private Function Eurotext() As String
      ' Übernimmt den Währungstext aus der Kanzleieinstellung 
      If CurrName = "DM" Then
         Return "EUR"
      Else
         Return CurrName
      End If
   End Function
#End Region

   ''' <summary>
   ''' Average interest on the main claims, computed only under DR2; other registers return Nothing.
   ''' The value comes from mDurchschnittzinsHF after a pending calculation has been run.
   ''' </summary>
   Public Property DurchschnittzinsHF As String
      Get
         If mRegister = Enums.eSperren.DR2 Then
            If Gerechnet = False Then
               AusrechnenForderung(0)
            End If
            DurchschnittzinsHF = mDurchschnittzinsHF
         Else
            Return Nothing
         End If
      End Get
      Set(value As String)
      End Set
   End Property

   ''' <summary>
   ''' Average interest on the costs, only under DR2, read from mDurchschnittzinsKosten after a
   ''' pending calculation.
   ''' </summary>
   Public Property DurchschnittZinsKosten As String
      Get
         If mRegister = Enums.eSperren.DR2 Then
            If Gerechnet = False Then
               AusrechnenForderung(0)
            End If
            Return mDurchschnittzinsKosten
         Else
            Return Nothing
         End If
      End Get
      Set(value As String)
      End Set
   End Property

   ''' <summary>
   ''' Under DR1 this adds Kosten5a and Kosten5b and passes the sum through Runden with Curr_Digits.
   ''' Other registers get the Double default of 0.
   ''' </summary>
   Public ReadOnly Property SummeGebuehren As Double
      Get
         If mRegister = Enums.eSperren.DR1 Then
            SummeGebuehren = Kosten5a + Kosten5b
            Runden(Curr_Digits, SummeGebuehren, Nothing)
         End If
      End Get
   End Property

   ''' <summary>
   ''' Kosten5a to Kosten5g, GeldeingangIst and Wegegebuehr parse their DR1 fields with WSVal. They
   ''' return 0 under other registers, and setters store the Double into the string field. Field 62
   ''' holds Kosten5g and field 37 holds GeldeingangIst.
   ''' </summary>
   Public Property Kosten5a As Double
      Get
         If mRegister = Enums.eSperren.DR1 Then
            Kosten5a = WSVal(mAkte(31))
            Runden(Curr_Digits, Kosten5a, Nothing)
         End If
      End Get
      Set(value As Double)
         If mRegister = Enums.eSperren.DR1 Then
            mAkte(31) = value
         End If
      End Set
   End Property

   ''' <summary>
   ''' Field 47 counts only when IstProtest is True. Otherwise the getter returns 0 and the setter
   ''' drops the value, so a stored fee stays hidden until IstProtest becomes True again.
   ''' </summary>
   Public Property Wegegebuehr As Double
      Get
         If mRegister = Enums.eSperren.DR1 Then
            If IstProtest = True Then
               Wegegebuehr = WSVal(mAkte(47))
            Else
               Wegegebuehr = 0
            End If
         End If
      End Get
      Set(value As Double)
         If mRegister = Enums.eSperren.DR1 Then
            If IstProtest = True Then
               mAkte(47) = value
            End If
         End If
      End Set
   End Property

   Public Property Kosten5b As Double
      Get
         If mRegister = Enums.eSperren.DR1 Then
            Kosten5b = WSVal(mAkte(32))
            Runden(Curr_Digits, Kosten5b, Nothing)
         End If
      End Get
      Set(value As Double)
         If mRegister = Enums.eSperren.DR1 Then
            mAkte(32) = value
         End If
      End Set
   End Property
   Public Property Kosten5c As Double
      Get
         If mRegister = Enums.eSperren.DR1 Then
            Kosten5c = WSVal(mAkte(33))
            Runden(Curr_Digits, Kosten5c, Nothing)
         End If
      End Get
      Set(value As Double)
         If mRegister = Enums.eSperren.DR1 Then
            mAkte(33) = value
         End If
      End Set
   End Property
   Public Property Kosten5d As Double
      Get
         If mRegister = Enums.eSperren.DR1 Then
            Kosten5d = WSVal(mAkte(34))
            Runden(Curr_Digits, Kosten5d, Nothing)
         End If
      End Get
      Set(value As Double)
         If mRegister = Enums.eSperren.DR1 Then
            mAkte(34) = value
         End If
      End Set
   End Property
   Public Property Kosten5e As Double
      Get
         If mRegister = Enums.eSperren.DR1 Then
            Kosten5e = WSVal(mAkte(35))
            Runden(Curr_Digits, Kosten5e, Nothing)
         End If
      End Get
      Set(value As Double)
         If mRegister = Enums.eSperren.DR1 Then
            mAkte(35) = value
         End If
      End Set
   End Property
   Public Property Kosten5f As Double
      Get
         If mRegister = Enums.eSperren.DR1 Then
            Kosten5f = WSVal(mAkte(36))
            Runden(Curr_Digits, Kosten5f, Nothing)
         End If
      End Get
      Set(value As Double)
         If mRegister = Enums.eSperren.DR1 Then
            mAkte(36) = value
         End If
      End Set
   End Property

   Public Property Kosten5g As Double
      Get
         If mRegister = Enums.eSperren.DR1 Then
            Kosten5g = WSVal(mAkte(62))
            Runden(Curr_Digits, Kosten5g, Nothing)
         End If
      End Get
      Set(value As Double)
         If mRegister = Enums.eSperren.DR1 Then
            mAkte(62) = value
         End If
      End Set
   End Property

   Public Property GeldeingangIst As Double
      Get
         If mRegister = Enums.eSperren.DR1 Then
            GeldeingangIst = WSVal(mAkte(37))
            Runden(Curr_Digits, GeldeingangIst, Nothing)
         End If
      End Get
      Set(value As Double)
         If mRegister = Enums.eSperren.DR1 Then
            mAkte(37) = value
         End If
      End Set
   End Property
   '-----------------------------------------------------------------------
   Public ReadOnly Property GerechnetBis As String
      Get
         ' GerechnetBis and the other cached getters below call AusrechnenForderung(0) only while
         ' Gerechnet is False. After that they return the stored m-field, which reflects the last
         ' calculation.
         If Gerechnet = False Then
            AusrechnenForderung(0)
         End If
         Return mGerechnetBis
      End Get

   End Property
   '-----------------------------------------------------------------------
   Public ReadOnly Property GeldEingangSoll As Double
      Get
         ' Adds all seven cost fields with no register check. Each one reads 0 outside DR1, so
         ' under DR2 the sum is 0.
         GeldEingangSoll = Kosten5a + Kosten5b + Kosten5c + Kosten5d + Kosten5e + Kosten5f + Kosten5g 'Die Summe der Jahresbeiträge soll nach Meinung des Konsortiums nicht in die Bruttobeträge mit einfließen.
         Runden(Curr_Digits, GeldEingangSoll, Nothing)
      End Get
   End Property
   Public ReadOnly Property Saldo As Double
      Get
         If mRegister = Enums.eSperren.DR1 Then
            ' Balance of expected against received payments, for example 120.00 - 100.00 = 20.00.
            ' A negative value means more was received than expected. Other registers return 0.
            Saldo = GeldEingangSoll - GeldeingangIst
            Runden(Curr_Digits, Saldo, Nothing)
         End If
      End Get
   End Property

   ' 08.11.2012 - Merker BGB § 367 Abs. 1
   Public ReadOnly Property SummeHauptForderung As String
      Get
         If Gerechnet = False Then
            AusrechnenForderung(0)
         End If
         Return mSummeHauptForderung
      End Get
   End Property
   Public ReadOnly Property SummeHauptForderungZinsen As String
      Get
         If Gerechnet = False Then
            AusrechnenForderung(0)
         End If
         Return mSummeHauptForderungZinsen
      End Get
   End Property
   Public ReadOnly Property SummeKostenUnverzinslich As String
      Get
         If Gerechnet = False Then
            AusrechnenForderung(0)
         End If
         Return mSummeKostenUnverzinslich
      End Get
   End Property
   Public ReadOnly Property SummeKostenVerzinslich As String
      Get
         If Gerechnet = False Then
            AusrechnenForderung(0)
         End If
         Return mSummeKostenVerzinslich
      End Get
   End Property
   Public ReadOnly Property SummeKostenZinsen As String
      Get
         If Gerechnet = False Then
            AusrechnenForderung(0)
         End If
         Return mSummeKostenZinsen
      End Get
   End Property
   ''' <summary>
   ''' Gives the same sum as GeldEingangSoll, but only under DR1.
   ''' </summary>
   Public ReadOnly Property SummeKosten As Double
      Get
         If mRegister = Enums.eSperren.DR1 Then
            SummeKosten = Kosten5a + Kosten5b + Kosten5c + Kosten5d + Kosten5e + Kosten5f + Kosten5g
            Runden(Curr_Digits, SummeKosten, Nothing)
         End If
      End Get
   End Property
   ''' <summary>
   ''' Recalculates on every read for the given day value, without checking Gerechnet, and then
   ''' returns mForderungBisDatum.
   ''' </summary>
   Public ReadOnly Property ForderungRechnenBis(ByVal Bis_Datum As Integer) As Double
      Get
         AusrechnenForderung(Bis_Datum)
         Return mForderungBisDatum
      End Get
   End Property
   Public ReadOnly Property GesamtForderung As Double
      Get
         If Gerechnet = False Then
            AusrechnenForderung(0)
         End If
         Return mGesamtForderung
      End Get
   End Property
   Public ReadOnly Property GesamtForderungEV As Double
      Get
         ' Adds the amount parsed from field 68 to the cached total claim.
         Return GesamtForderung + WSVal(mAkte(68))
      End Get
   End Property
   Public ReadOnly Property GesamtTageszins As Double
      Get
         If Gerechnet = False Then
            AusrechnenForderung(0)
         End If
         Return mGesamtTageszins
      End Get
   End Property
   Public ReadOnly Property GesamtSaeumnisZuschlag As Double
      Get
         If Gerechnet = False Then
            AusrechnenForderung(0)
         End If
         Return mGesamtSaeumnisZuschlag
      End Get
   End Property
   Public ReadOnly Property Ueberzahlung As Double
      Get
         If Gerechnet = False Then
            AusrechnenForderung(0)
         End If
         Return mUeberzahlung
      End Get
   End Property
   ''' <summary>
   ''' Accrues interest for every claim slot from LetztesDatum up to BisDatumText. Multiplikator
   ''' first sets Faktor and TagesFaktor for the period. The loop runs 0 to HauptForderungen
   ''' inclusive, so every array needs HauptForderungen + 1 entries.
   ''' </summary>
   Private Sub Ber_BisDatum(ByRef BerechnungsModus As Integer, ByRef LetztesDatum As String, ByRef BisDatumText As String, ByRef Faktor As Double, ByRef TagesFaktor As Double, ByRef Hauptforderungen As Integer, ByRef Monate As Integer, ByRef HauptForderung() As Double, ByRef HFTyp() As Enums.eZinstypen,
                       ByRef ZinsSatzHF() As Double, ByRef TagesZins() As Double, ByRef ZinsDatumHF() As String, ByRef ZinsWert() As Double, ByRef ZinsTag() As Integer)
      Multiplikator(BerechnungsModus, LetztesDatum, BisDatumText, Faktor, TagesFaktor)
      Dim Zins As Double
      Dim I As Integer
      For I = 0 To Hauptforderungen
         ' Wenn keine Hauptforderung vorhanden ist oder der Zinssatz -0.125 ist, keine Zinsen berechnen.
         If HauptForderung(I) <> 0 AndAlso ZinsSatzHF(I) <> -0.125 Then
            ' Late-payment surcharges accrue per month begun, not per day. For these types,
            ' TagesZins receives the monthly surcharge, and Ber_Saldo adds it to
            ' mGesamtSaeumnisZuschlag.
            If HFTyp(I) = Enums.eZinstypen.TypSaeumnisZuschlag OrElse HFTyp(I) = Enums.eZinstypen.TypSaeumnisSGB Then
               Zins = Math.Abs(HauptForderung(I))
               ' For the SGB type the amount is first cut down to a multiple of 50. For example,
               ' 1234.56 becomes 1200, and at a rate of 12 that gives 1200 * 12 * 0.01 / 12 =
               ' 12.00 per month.
               If HFTyp(I) = Enums.eZinstypen.TypSaeumnisSGB Then Zins = (CInt(Int(Zins)) \ 50) * 50
               Zins = Zins * ZinsSatzHF(I) * 0.01 / 12
               Runden(Curr_Digits, Zins, Nothing)
               TagesZins(I) = Zins
               ' ZinsTag minus one is passed as the day within the month. After the surcharge for
               ' Monate months is added, ZinsDatumHF moves forward by the same number of months,
               ' so a later call does not charge those months again.
               Monate = AngefangeneMonate(ZinsDatumHF(I), BisDatumText, False, ZinsTag(I) - 1)
               If Monate > 0 Then
                  ZinsWert(I) = ZinsWert(I) + (Zins * Monate)
                  ZinsDatumHF(I) = AddMonth(ZinsDatumHF(I), Monate)
               End If
            Else
               ' Other types take a yearly amount of |amount| * rate / 100. For example, 1000 at 5
               ' gives 50, and with Faktor 0.5 that adds 25 to ZinsWert. TagesZins gets the yearly
               ' amount times TagesFaktor.
               Zins = Math.Abs(HauptForderung(I)) * ZinsSatzHF(I) * 0.01
               TagesZins(I) = Zins * TagesFaktor
               If Faktor > 0 Then
                  ZinsWert(I) = ZinsWert(I) + (Zins * Faktor)
               End If
            End If
         Else
            TagesZins(I) = 0 ' Weil Tageszins wiederholt addiert
         End If
      Next
   End Sub
   ''' <summary>
   ''' Stores a new claim in slot HauptForderungNr and maps its booking code to an interest type:
   ''' HFD and KVB get the base rate type, HFL gets the SRF type, and any other code gets no type.
   ''' The rate, the interest start date and its day are recorded for Ber_BisDatum.
   ''' </summary>
   Private Sub Ber_HF(ByRef HauptForderung() As Double, ByRef HauptForderungNr As Integer,
                      ByRef Wert As Double, ByRef Code As FordEnums.eCodetypen, ByRef Typ As Enums.eZinstypen,
                      ByRef HFTyp() As Enums.eZinstypen, ByRef ZinsSatzHF() As Double, ByRef ZinsSatz As Double,
                      ByRef ZinsDatumHF() As String, ByRef LetztesDatum As String, ByRef ZinsTag() As Integer)
      HauptForderung(HauptForderungNr) = Wert
      Select Case Code
         Case FordEnums.eCodetypen.HFSZ
            Typ = Enums.eZinstypen.TypSaeumnisZuschlag
         Case FordEnums.eCodetypen.HFSGB
            Typ = Enums.eZinstypen.TypSaeumnisSGB
         Case FordEnums.eCodetypen.HFD, FordEnums.eCodetypen.KVB
            Typ = Enums.eZinstypen.TypBasiszins
         Case FordEnums.eCodetypen.HFL
            Typ = Enums.eZinstypen.TypSRFSatz
         Case Else
            Typ = Enums.eZinstypen.TypKeinTyp
      End Select
      HFTyp(HauptForderungNr) = Typ
      ZinsSatzHF(HauptForderungNr) = ZinsSatz
      ZinsDatumHF(HauptForderungNr) = LetztesDatum
      ' The day is the first two characters of LetztesDatum parsed with IntVal, so a date string
      ' beginning "15" gives 15.
      ZinsTag(HauptForderungNr) = IntVal(Left(LetztesDatum, 2))
   End Sub
   ''' <summary>
   ''' Costs without interest collect in one running total. Verrechnung367 uses this total first
   ''' when it applies a payment.
   ''' </summary>
   Private Sub Ber_KU(ByRef KostenUnverzinslich As Double, ByRef Wert As Double)
      KostenUnverzinslich = KostenUnverzinslich + Wert
   End Sub
   ''' <summary>
   ''' Brings the totals up to date before the payment, then applies it in the order set by
   ''' Verrechnung367. Zahlungswert holds whatever part of the payment is left after that.
   ''' </summary>
   Private Sub Ber_ZA(ByRef Zahlungswert As Double, ByRef Wert As Double, ByRef HauptForderungen As Integer, ByRef HauptForderung() As Double,
                      ByRef ZinsWert() As Double, ByRef HFTyp() As Enums.eZinstypen, ByRef TagesZins() As Double, ByRef KostenUnverzinslich As Double)
      Ber_Saldo(HauptForderungen, HauptForderung, ZinsWert, HFTyp, TagesZins, KostenUnverzinslich)
      Zahlungswert = Wert
      Verrechnung367(KostenUnverzinslich, Zahlungswert, ZinsWert, HauptForderung, HauptForderungen, HFTyp, TagesZins)
   End Sub
   ''' <summary>
   ''' Rebuilds the three totals from nothing. Only positive principal amounts count, but interest
   ''' and unverzinsliche Kosten are added whatever their sign. mUeberzahlung is not reset here, so
   ''' overpayments build up across payments.
   ''' </summary>
   Private Sub Ber_Saldo(ByRef HauptForderungen As Integer, ByRef HauptForderung() As Double,
                         ByRef ZinsWert() As Double, ByRef HFTyp() As Enums.eZinstypen, ByRef TagesZins() As Double, ByRef KostenUnverzinslich As Double)
      ' Zwischensumme - GesamtDaten
      mGesamtForderung = 0
      mGesamtTageszins = 0
      mGesamtSaeumnisZuschlag = 0
      Dim I As Integer
      Dim z As Double
      For I = 0 To HauptForderungen
         ' Each amount and interest value is passed through Runden before it is added, so the
         ' totals are built from values at Curr_Digits precision.
         Runden(Curr_Digits, HauptForderung(I), Nothing)
         Runden(Curr_Digits, ZinsWert(I), Nothing)
         z = HauptForderung(I)
         If z > 0 Then
            mGesamtForderung += z
         End If
         mGesamtForderung += ZinsWert(I)
         If HFTyp(I) = Enums.eZinstypen.TypSaeumnisZuschlag OrElse HFTyp(I) = Enums.eZinstypen.TypSaeumnisSGB Then
            mGesamtSaeumnisZuschlag += TagesZins(I)
         Else
            mGesamtTageszins += TagesZins(I)
         End If
      Next
      mGesamtForderung += KostenUnverzinslich
   End Sub
   ''' <summary>
   ''' Applies a payment in a fixed order. Unverzinsliche Kosten come first, then slot 0 (its
   ''' interest before its principal unless BGB367ZinsMerker is set), then the principal of slots 1
   ''' onward. Interest on slots 1 onward comes before that principal when mPar497 is False and
   ''' after it when mPar497 is True. Anything left over goes to mUeberzahlung.
   ''' </summary>
   Private Sub Verrechnung367(ByRef KostenUnverzinslich As Double, ByRef ZahlungsWert As Double, ByRef ZinsWert() As Double, ByRef HauptForderung() As Double, ByRef HauptForderungen As Integer, ByRef HFTyp() As Enums.eZinstypen, ByRef TagesZins() As Double)
      KostenUnverzinslich = KostenUnverzinslich - ZahlungsWert
      Dim I As Integer
      Dim Z As Double
      ' For example, with costs of 100, a payment of 150, interest of 30 in slot 0 and
      ' BGB367ZinsMerker False: costs go to 0 leaving 50, interest goes to 0 leaving 20, and the
      ' slot 0 principal drops from 500 to 480.
      If KostenUnverzinslich < 0 Then
         ZahlungsWert = -KostenUnverzinslich
         KostenUnverzinslich = 0
         If BGB367ZinsMerker = False Then
            ZinsWert(0) = ZinsWert(0) - ZahlungsWert
            If ZinsWert(0) < 0 Then
               ZahlungsWert = -ZinsWert(0)
               ZinsWert(0) = 0
            Else
               ZahlungsWert = 0
            End If
         End If
         If ZahlungsWert > 0 Then
            ' Pays the slot 0 principal. Only the amount beyond it moves on, to interest or to the
            ' other claims.
            HauptForderung(0) = HauptForderung(0) - ZahlungsWert
            If HauptForderung(0) < 0 Then
               ZahlungsWert = -HauptForderung(0)
               HauptForderung(0) = 0
               If mPar497 = False Then   ' wenn gesetzt, dann Aufrechnung unter Zinsen tätigen
                  If BGB367ZinsMerker = True Then
                     ZinsWert(0) = ZinsWert(0) - ZahlungsWert
                     If ZinsWert(0) < 0 Then
                        ZahlungsWert = -ZinsWert(0)
                        ZinsWert(0) = 0
                     Else
                        ZahlungsWert = 0
                     End If
                  End If
                  If ZahlungsWert > 0 Then
                     ' Pays down interest slot by slot from 1 upward. The loop stops at the first
                     ' slot that absorbs the rest of the payment.
                     For I = 1 To HauptForderungen
                        Z = ZinsWert(I)
                        ZinsWert(I) = ZinsWert(I) - ZahlungsWert
                        If ZinsWert(I) < 0 Then
                           ZahlungsWert = -ZinsWert(I)
                           ZinsWert(I) = 0
                        Else
                           ZahlungsWert = 0
                           Exit For
                        End If
                     Next
                  End If
               End If
            Else
               ZahlungsWert = 0
            End If
         End If
      Else
         ZahlungsWert = 0
      End If
      I = 0
      If ZahlungsWert > 0 Then
         Do While ZahlungsWert > 0 And I < HauptForderungen
            I = I + 1
            If HauptForderung(I) > 0 Then
               HauptForderung(I) = HauptForderung(I) - ZahlungsWert
               If HauptForderung(I) < 0 Then
                  ZahlungsWert = -HauptForderung(I)
                  HauptForderung(I) = 0
               Else
                  ZahlungsWert = 0
               End If
            End If
         Loop
         If ZahlungsWert > 0 Then
            If mPar497 = True Then
               If BGB367ZinsMerker = True Then
                  ZinsWert(0) = ZinsWert(0) - ZahlungsWert
                  If ZinsWert(0) < 0 Then
                     ZahlungsWert = -ZinsWert(0)
                     ZinsWert(0) = 0
                  Else
                     ZahlungsWert = 0
                  End If
               End If
               If ZahlungsWert > 0 Then
                  For I = 1 To HauptForderungen
                     Z = ZinsWert(I)
                     ZinsWert(I) = ZinsWert(I) - ZahlungsWert
                     If ZinsWert(I) < 0 Then
                        ZahlungsWert = -ZinsWert(I)
                        ZinsWert(I) = 0
                     Else
                        ZahlungsWert = 0
                        Exit For
                     End If
                  Next
               End If
            End If
         End If
      End If
      ' A payment larger than everything owed is added to mUeberzahlung rather than lost.
      If ZahlungsWert > 0 Then
         mUeberzahlung += ZahlungsWert
      End If
      ' The totals are rebuilt after the payment so that the cached m-fields show the balances
      ' left over.
      Ber_Saldo(HauptForderungen, HauptForderung, ZinsWert, HFTyp, TagesZins, KostenUnverzinslich)
   End Sub
   ''' <summary>
   ''' Changes the rate of an existing claim and restarts its interest from LetztesDatum. Interest
   ''' already accrued in ZinsWert stays as it is.
   ''' </summary>
   Private Sub Ber_ZAEH(ByRef ZinsSatzHF() As Double, ByRef HauptForderungNr As Integer,
                        ByRef ZinsSatz As Double, ByRef ZinsDatumHF() As String, ByRef LetztesDatum As String, ByRef ZinsTag() As Integer)
      ZinsSatzHF(HauptForderungNr) = ZinsSatz
      ZinsDatumHF(HauptForderungNr) = LetztesDatum
      ZinsTag(HauptForderungNr) = IntVal(Left(LetztesDatum, 2))
   End Sub
   ''' <summary>
   ''' Updates the totals first, so they show the state before the extra interest, then adds Wert
   ''' directly to the accrued interest of one slot.
   ''' </summary>
   Private Sub Ber_ZPlus(ByRef ZinsWert() As Double, ByRef HauptForderungNr As Integer, ByRef Wert As Double, ByRef HauptForderungen As Integer, ByRef HauptForderung() As Double, ByRef HFTyp() As Enums.eZinstypen, ByRef TagesZins() As Double, ByRef KostenUnverzinslich As Double)
      Ber_Saldo(HauptForderungen, HauptForderung, ZinsWert, HFTyp, TagesZins, KostenUnverzinslich)
      ZinsWert(HauptForderungNr) = ZinsWert(HauptForderungNr) + Wert
   End Sub
End Class
