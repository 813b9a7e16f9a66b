''' <summary>
''' Gives names to the numeric codes the program uses: field and column positions in records and
''' list views, status and type codes, statistic codes, program function IDs and code-list numbers.
''' No type here holds state or runs logic, and every member is an Integer constant that other code
''' compares, stores or uses as an index. A member without a value takes the previous member's value
''' plus one, so inserting a member into an unnumbered run shifts every later value. Several enums
''' give two names the same value, and some end with Min, Max or Maximum aliases that bound loops
''' over their fields.
''' </summary>
Public Module Enums

    ''' <summary>
    '''GVGebUebEingang - kEingang
    ''' Neu Gerichtsvollzieher -8888
    '''Neu Gerichtsvollzieher 
    ''' VZV Mobil 20000 - 20009 zv40 
    ''' VZV Mobil 20010 - 20019 zva 40 
    ''' VZV Mobil 20020 - 20029 zvb 40 
    ''' VZV Mobil 20030 - 20039 zv40(Vorläufer) 
    ''' VZV Mobil 20040 - 20049 zva 40(Vorläufer) 
    ''' VZV Mobil 20050 - 20059 zvb 40(Vorläufer)
    '''ZV Mobil 300000 - 400 0000 Windows-Smartphone & Windows-Tablet-PC
    '''Workshop Mobil 100000 - 100 9999 Android-Smartphone & Android-Tablet-PC
    ''' </summary>
    Public Enum eKennungenArray
        ''' <summary>
        ''' -1 lies outside the index range 1 to 9, so it can mark that no identifier slot applies.
        ''' </summary>
        eKgNone = -1
        eKgKennung = 1
        eKgImport_Ausgang_GesendetVerz = 2
        eKgStatus = 3
        eKgVerfahrensnummer = 4
        ''' <summary>
        ''' eKgVerfahrensnummer and eKGBearbeitungsID both equal 4 and address the same slot.
        ''' Converting 4 back to text yields only one of the two names.
        ''' </summary>
        eKGBearbeitungsID = 4
        eKgStatusFile = 5
        eKgEingangVerz = 6
        eKgDatumEAO_VAK = 7
        eKgNachrichtTyp = 8
        eKgOrdnerDatum_Uhrzeit = 9
        ''' <summary>
        ''' This bound repeats the value of eKgOrdnerDatum_Uhrzeit (9). A slot added after it must
        ''' also raise this bound, or loops that end at it will skip the new slot.
        ''' </summary>
        eKgKennungenMax = 9
    End Enum


    ''' <summary>
    ''' These positions are zero-based, from the date at 0 to the status at 5. eElektronischeZU
    ''' below starts at 1 instead.
    ''' </summary>
    Public Enum eBehoerdeData
        fBehoerdeDatum = 0
        fBehoerdeUhrzeit = 1
        fBehoerdeDRNr = 2
        fBehoerdeSchuldnerNr = 3
        fBehoerdeTyp = 4
        fBehoerdeStatus = 5
    End Enum

    ''' <summary>
    ''' Numbered 1 to 12, with two reserve slots at the end. A zero-based array indexed directly by
    ''' these values needs 13 elements, or the caller must subtract one.
    ''' </summary>
    Public Enum eElektronischeZU
        feZUDatum = 1
        feZUUhrzeit = 2
        feZUDRNr = 3
        feZUDrittSchuldner = 4
        feZUSchuldner = 5
        feZUPDFDatei = 6
        feZUNachrichtenOrdner = 7
        feZUInterneKennung = 8
        feZUBestaetigung = 9
        feZUStatus = 10
        feZURes1 = 11
        feZURes2 = 12

    End Enum

    ''' <summary>
    ''' Implicit numbering starts at 0, so the six fields run from 0 to 5 and fGV6MaxFelder is 5. A
    ''' zero-based array that covers every field needs fGV6MaxFelder + 1 = 6 elements.
    ''' </summary>
    Public Enum eGV6Data
        fGV6Eingangsdatum
        fGV6DRNr
        fGV6Betreff
        fGV6Absender
        fGV6Status
        fGV6EingangVerz
        fGV6MaxFelder = fGV6EingangVerz
    End Enum

    ''' <summary>
    ''' crTaeglich is fixed at 1 and the rest follow: weekly 2, monthly 3, quarterly 4, yearly 5. No
    ''' member is 0, so an unset Integer matches no rhythm.
    ''' </summary>
    Public Enum eCheckRhythm
        crTaeglich = 1
        crWoechentlich
        crMonatlich
        crQuartalsweise
        crJaehrlich
    End Enum

    ''' <summary>
    ''' Values run 0 to 3. erpMin and erpMax repeat the first and last member, so a loop from erpMin
    ''' to erpMax visits each step once. A step added after erpVerzGesendeteXML must also move
    ''' erpMax.
    ''' </summary>
    Public Enum eRepair
        erpKennung = 0
        erpVerfahrensnr
        erpVerzEingang
        erpVerzGesendeteXML
        erpMin = erpKennung
        erpMax = erpVerzGesendeteXML
    End Enum

    ''' <summary>
    ''' The first level is fixed at 1 and the others take 2 and 3, so 0 names no signature level.
    ''' </summary>
    Public Enum eSignatur
        eOhneSignatur = 1
        eFortgeschritteneSignatur
        eQualifizierteSignatur
    End Enum

    Public Enum AktenFehler
        ''' <summary>
        ''' keinFehler is 0, so an unset value reads as "no error". The other codes count up
        ''' implicitly, ending with HeaderDefekt at 7.
        ''' </summary>
        keinFehler = 0
        AkteNichtVorhanden
        AkteDefekt
        AkteGesperrt
        ''' <summary>
        ''' RegisterGeschlossen gets 4 only through implicit counting from keinFehler. A member
        ''' inserted above it would change the 4 that the trailing comment relies on.
        ''' </summary>
        RegisterGeschlossen 'AkteId = 4
        AnderesDR
        KeinFremdDRVorhanden
        HeaderDefekt

    End Enum

    ''' <summary>
    ''' Only the values 0 and 99 are defined. These are numerically equal to AktenStapel.asNeueAkte
    ''' and AktenStapel.asWeggelegt; AktenStapel.asErledigt is 98.
    ''' </summary>
    Public Enum eStapel
        'Memo: Enum eAktenStapel ebenfalls anpassen!
        sNeuEingetragen = 0
        sErledigt = 99
    End Enum

    ''' <summary>
    ''' The constant is private to the module, but it can still set public enum members because it
    ''' is a compile-time constant. Both erwGVKOST and erwMAX resolve to 99.
    ''' </summary>
    Private Const MAXERWEITERUNG As Integer = 99
    ''' <summary>
    ''' Alle Akten-Erweiterungen
    ''' </summary>
    Public Enum AkteErweiterung
        ''' <summary>
        ''' Extension numbers run without gaps from 2 to 23, then jump to 99. Many members of
        ''' ChangeEvents carry the same numbers as the extensions with matching names.
        ''' </summary>
        erwGESETZLVGL = 2
        erwSCHULDNER = 3
        erwGESETZLVSCH = 4
        erwDRITTSCHULDNER = 5
        erwZAHLUNGSWEG = 6
        erwTITEL = 7
        erwFORDERUNG = 8
        erwRATENZAHLUNG = 9
        erwSTATISTIK = 10
        erwHISTORY = 11
        erwORIGINALNAME = 12
        erwZINSLAUF = 13 'Achtung zinsdaten.frm
        erwTEXTRHW = 14
        erwKVO = 15
        erwPROPERTIES = 16
        erwKR = 17
        erwTILGUNGSPLAN = 18
        erwNICHTANGETROFFEN = 19
        erwSTATISTIKNEU = 20
        erwGEWALT = 21
        erwAPCHECK = 22
        erwZUSTATISTIK = 23
        erwGVKOST = MAXERWEITERUNG
        ''' <summary>
        ''' erwMAX is an alias of erwGVKOST (99). A loop from the lowest extension up to erwMAX
        ''' therefore also passes through the unused numbers 24 to 98.
        ''' </summary>
        erwMAX = erwGVKOST
    End Enum

    ''' <summary>
    ''' Positions run from 1 for the appointment to 7 for the occasion, with every value after the
    ''' first implied.
    ''' </summary>
    Public Enum eKetteTermin
        fkTerminTermin = 1
        fkTerminTag
        fkTerminUhrzeit
        fkTerminDauer
        fkTerminWer
        fkTerminKennzeichen
        fkTerminAnlass
    End Enum


#Region "Nachrichtenstatistik"

    ''' <summary>
    ''' eergKein is 0, so EB1 to EB3 get 1 to 3, matching the digit in their names.
    ''' </summary>
    Public Enum eErgaenzungsblatt
        eergKein = 0
        eergEB1
        eergEB2
        eergEB3

    End Enum

    ''' <summary>
    ''' The values are not consecutive (1, 20, 21, 30). Use them as indexes or loop bounds only
    ''' through a lookup, never directly.
    ''' </summary>
    Public Enum EBTyp
        eEB1 = 1
        eEB2A = 20
        eEB2B = 21
        eEB3 = 30
    End Enum

    Public Enum eSchriftstuecke
        ''' <summary>
        ''' -1 lies outside the selectable range. esEintragungsanordnung has no explicit value and
        ''' follows esLadungVAK (3), so it is 4.
        ''' </summary>
        esKeineAuswahlVornehmen = -1
        esAusAkte = 0
        esSonstige = 1
        esLadungEV = 2
        esLadungVAK = 3
        esEintragungsanordnung
    End Enum

    ''' <summary>
    ''' The True argument turns every reference to AkteStatistik into a compile error, not just a
    ''' warning. Code that still names it will not build until it uses eStatistikNeu.
    ''' </summary>
    <Obsolete("Wurde durch eStatístikNeu ersetzt.", True)>
    Public Enum AkteStatistik
        sKeine = -1
    End Enum

    ''' <summary>
    ''' Most values repeat the AkteErweiterung number of the matching data: chgSchuldner and
    ''' erwSCHULDNER are both 3, chgTitel and erwTITEL are both 7, and chgFKDaten and erwGVKOST are
    ''' both 99. chgLoaded (-1) and chgSaved (0) lie below that range. chgStapel, chgFrist and
    ''' chgErweiterung (100 to 102) lie above erwMAX.
    ''' </summary>
    Public Enum ChangeEvents
        chgLoaded = -1
        chgSaved = 0 'stständig
        chgGlaeubiger = 1
        chgSchuldner = 3
        chgDrittSchuldner = 5
        chgZahlungswege = 6
        chgTitel = 7
        chgForderung = 8
        chgStatistik = 10
        chgHistory = 11
        chgKVO = 15
        chgKR = 17
        chgNichtAngetroffen = 19
        chgFKDaten = 99
        chgStatistikNeu = 20
        chgAPCheck = 22
        chgZUStatistik = 23
        chgStapel = 100
        chgFrist = 101
        chgErweiterung = 102 'nach Eintrag zur _Akte_Erweiterung-Tabelle
    End Enum

    ''' <summary>
    ''' Statistic codes run from 100 to 9020, grouped in hundreds by area. Declaration order is not
    ''' numeric order: sRaeumung_Sonst (460) comes before sGeraeumtWohnung (451). Duplicate values
    ''' would compile without error, so check any new code against every existing value.
    ''' </summary>
    Public Enum eStatistikNeu
        sKeine = -1  'k.A.
        '--Control-Flags
        sFlagAlsEingangBuchen = 2 ^ 16
        sFlagKonvertierung = 2 ^ 17
        sFlagNichtDoppelt = 2 ^ 18

        ''' <summary>
        ''' These codes (9000, 9010, 9020) lie far above all other statistic codes, which end at
        ''' 560.
        ''' </summary>
        sIrrigerEintrag = 9000
        sAbgegeben = 9010
        sVorgetragen = 9020
        sZUPersoenlich = 410
        sZU840er = 411

        sZUMitWirkungPost = 420
        sProtest = 430
        sZwangsvollstreckung_Ohne_Raeumung = 440
        sVerhaftung = 441
        sWiderstand = 442
        sHerausgabe = 443
        sVorfuehrung = 444
        sDrittauskunft = 445

        sRaeumung_Berliner_Modell = 450
        sRaeumung_Sonst = 460
        sGeraeumtWohnung = 451
        sGeraeumtSonst = 452
        sSonstigerAuftrag = 480
        sGuetlicheErledigung_Isoliert = 470
        sGuetlicheErledigung_Nebengeschaeft = 490
        sGuetlicheErledigung_Nebengeschaeft_RTZ = 491 'Kulanzgebühr
        sVersteigerung_Praesenz = 100
        sVersteigerung_AnzahlAusgebote = 110
        sVersteigerung_Internet = 120
        sVersteigerung_AnzahlAuktionen = 130
        sErmittlung_Einwohnermeldeamt = 140
        sErmittlung_AZR = 150
        sErmittlung_Rentenversicherer = 160
        sErmittlung_KBA = 170
        sAuskunft_Rentenversicherer = 180
        sAuskunft_BZAfSteuern = 190
        sAuskunft_KBA = 200
        sVorpfaendung = 210
        sVollstreckungsauftrag_Justiz = 220
        sVAK_Abnahme = 230
        sVAK_abgenommen = 231
        sVAK_Uebersendung = 240
        sEV_Abnahme = 250
        sEV_abgenommen = 251
        sAnfrageStrafverfolgungsbehoerde = 340
        sZwv_Duldung_Wegnahme = 260
        sJustiz_Versteigerung = 270
        sJustiz_Internetversteigerung = 280
        sJustiz_Duldung_Wegnahme = 290
        sJustiz_Vorpfaendung = 300
        sRatenzahlung_Altes_Recht = 320

        '=== neu ab 2013 ===
        sVersuchteZUPfüb = 211
        sZUElektronisch = 425
        sBeauftragteRaeumungSonstige885a = 455
        sBeauftragteRaeumungSonstige885 = 465
        sKostenGebBefreit = 520 'RTZ Kosten gebührenbefreit
        sUnterstuetzungsersuchen757 = 341 'RTZ FSA Unterstützungsersuchen nach § 757 ZPO
        sAuskunftsersuchenDritter = 205 'RTZ FSA Auskunftsersuchen Dritter nach § 802l Absatz 2 ZPO
        sTatsaechlichePfaendung = 550 'RTZ Tatsächliche Pfändung (nach § 808 ZPO)
        '=== neu ab 20222 ===
        sDurchgefuehrteRaeumungWohnung885a = 453 'RTZ Durchgeführte Räumungen Wohnungen nach § 885a ZPO
        sDurchgefuehrteRaeumungSonstige885a = 454 'RTZ Durchgeführte Räumungen sonstige nach § 885a ZPO
        
        '=== neu ab 20240 ===
        sNichtErledigt = 560 'Nicht erledigt statistik unberührt lassen
    End Enum

#End Region

#Region "Schuldnererfassung"

    ''' <summary>
    ''' Field numbers for the asset-disclosure record run from 1 to 309 with gaps; for example 9 to
    ''' 11, 46 to 48, 64 to 66, 85 and 228 are unused. Do not treat the values as dense array
    ''' positions without allowing for empty slots.
    ''' </summary>
    Public Enum VVFelder
        vvName = 1
        vvVorname = 2
        vvStrasse = 3
        vvPLZOrt = 4
        vvGeburtsDatum = 5
        vvGeburtsOrt = 6
        vvBeruf = 7
        vvTaetigkeit = 8
        'Anlage 
        vvSonstigeAnlagen = 12
        vvAnlagenBezeichnung = 13
        'Par7 
        vvStandLedig = 14
        vvStandVerheiratet = 15
        vvStandGeschieden = 16
        vvStandGetrennt = 17
        vvStandVerwitwet = 18
        vvPartnerEinkommenNein = 19
        vvPartnerEinkommenJa = 20
        vvPartnerEinkommenHoehe = 21
        vvGueterstandNormal = 22
        vvGueterstandTrennung = 23
        vvGueterstandGemeinschaft = 24
        vvGueterstandDatum = 25
        vvGueterstandNotar = 26
        vvGueterstandRegister = 27
        vvGueterstandNummer = 28
        vvKinder = 29
        vvKinderUnterhaltText = 30
        'Par8 
        vvGeldNein = 31
        vvGeldJa = 32
        vvGeldHoehe = 33
        vvGeldWaehrungen = 34
        vvGeldWo = 35
        vvWertpapiereNein = 36
        vvWertpapiereJa = 37
        vvWertpapiereText = 38
        vvHausratBescheiden = 39
        vvHausratJa = 40
        vvHausratKeineMoebel = 41
        vvHausratText = 42
        vvKleidungBescheiden = 43
        vvKleidungWert = 44
        vvKleidungText = 45
        vvKunstNein = 49
        vvKunstJa = 50
        vvKunstText = 51
        vvSchmuckNein = 52
        vvSchmuckJa = 53
        vvSchmuckText = 54
        vvWertvollNurVeralteteGeraete = 55
        vvWertvollJa = 56
        vvWertvollText = 57
        vvFahrzeugeNein = 58
        vvFahrzeugeJa = 59
        vvFahrzeugeText = 60
        vvKFZBriefBeiMir = 61
        vvKFZBriefWoanders = 62
        vvKFZBriefText = 63
        vvWeitereSachenNein = 67
        vvWeitereSachenJa = 68
        vvWeitereSachenText = 69
        vvAbzahlungNein = 70
        vvAbzahlungJa = 71
        vvAbzahlungText = 72
        vvVerpfaendetNein = 73
        vvVerpfaendetJa = 74
        vvVerpfaendetText = 75
        vvGepfaendetNein = 76
        vvGepfaendetJa = 77
        vvGepfaendetText = 78
        'Par9 
        vvArbeitEinkommen = 79
        vvArbeitBrutto = 80
        vvArbeitNetto = 81
        vvArbeitWeihnachtsgeld = 82
        vvArbeitUrlaubsgeld = 83
        vvArbeitZulagen = 84
        vvSozialleistungen = 86
        vvSozialALG1 = 89
        vvSozialALG2 = 90
        vvSozialUnterhalt = 91
        vvSozialKrankengeld = 92
        vvSozialHilfe = 93
        vvRenten = 95
        vvRentenAnw = 96
        vvRentenNummer = 97
        vvRentenHoehe = 98
        vvRentenAlter = 99
        vvRentenHinterblieben = 100
        vvRentenUnfall = 101
        vvRentenStelle = 102
        vvRentenErwerbsmind = 103
        vvRentenBeginn = 104
        vvPension = 105
        vvPensionHoehe = 106
        vvPensionStelle = 107
        vvUnterhalt = 108
        vvUnterhaltHoehe = 109
        vvUnterhaltStelle = 110
        vvUnterhaltTitelNein = 111
        vvUnterhaltTitelJa = 112
        vvUnterhaltTitelText = 113
        vvKindergeld = 114
        vvKindergeldHoehe = 115
        vvKindergeldStelle = 116
        vvWohngeld = 117
        vvWohngeldHoehe = 118
        vvWohngeldStelle = 119
        vvPfaendungNein = 120
        vvPfaendungJa = 121
        vvPfaendungGesamt = 122
        vvPfaendungEinkommen = 123
        vvPfaendungRestschuld = 124
        vvFruehereArbeitNein = 125
        vvFruehereArbeitJa = 126
        vvFruehereArbeitText = 127
        vvVWLNein = 128
        vvVWLJa = 129
        vvVWLArt = 130
        vvVWLKonto = 131
        vvVWLEmpfaenger = 132
        vvVWLHoehe = 133
        vvVWLSaldo = 134
        vvKeinEinkommen = 135
        vvKeinEinkommenText = 136
        vvNebenverdienstNein = 137
        vvNebenverdienstJa = 138
        vvNebenverdienstText = 139
        vvSteuerNein = 140
        vvSteuerJa = 141
        vvSteuerEinkommen = 142
        vvSteuerLohn = 143
        vvSteuerUmsatz = 144
        vvSteuerVermoegen = 145
        vvSteuerSonstige = 146
        vvSteuerArt = 147
        vvSteuerFinanzamt = 148
        vvSteuerNummer = 149
        vvSteuerkarteMir = 150
        vvSteuerkarteArbeitgeber = 151
        vvSteuerkarteFinanzamt = 152
        vvSteuerkarteSonstig = 153
        vvSteuerkarteSonstigText = 154
        vvSteuererstNein = 155
        vvSteuererstJa = 156
        vvSteuererstGezahltNein = 157
        vvSteuererstGezahltJa = 158
        vvKontenNein = 159
        vvKontenJa = 160
        vvKontenTabelle = 161
        vvLebensversNein = 162
        vvLebensversJa = 163
        'Par10 
        vvBeteiligungNein = 164
        vvBeteiligungJa = 165
        vvBeteiligungText = 166
        vvPachtNein = 170
        vvPachtJa = 171
        vvPachtText = 172
        vvGrundstueckNein = 173
        vvGrundstueckJa = 174
        vvGrundstueckText = 175
        vvRechteNein = 176
        vvRechteJa = 177
        vvRechteText = 178
        vvErbeNein = 179
        vvErbeJa = 180
        vvErbeText = 181
        vvSonstFordNein = 182
        vvSonstFordJa = 183
        vvSonstFordText = 184
        vvAbgetretenNein = 185
        vvAbgetretenJa = 186
        vvAbgetretenText = 187
        vvGrundvermoegenNein = 190
        vvGrundvermoegenJa = 191
        vvSchiffeNein = 192
        vvSchiffeJa = 193
        vvSchiffeText = 194
        vvLandwirtschaftNein = 195
        vvLandwirtschaftJa = 196
        vvVerkaufNein = 197
        vvVerkaufJa = 198
        vvVerkaufEhegatte = 199
        vvVerkaufEhegatteText = 200
        vvVerkaufKinder = 201
        vvVerkaufKinderText = 202
        vvVerkaufGeschwister = 203
        vvVerkaufGeschwisterText = 204
        vvVerkaufSchwager = 205
        vvVerkaufSchwagerText = 206
        vvVerschenktNein = 210
        vvVerschenktJa = 211
        vvVerschenktText = 212
        vvAnlageText = 213
        vvArbeitgeberName1 = 214
        vvArbeitgeberName2 = 215
        vvArbeitgeberStrasse = 216
        vvArbeitgeberPLZOrt = 217
        vvArbeitgeberAZ = 218
        vvSozialName1 = 219
        vvSozialName2 = 220
        vvSozialStrasse = 221
        vvSozialPLZOrt = 222
        vvSozialAmtAZ = 223
        vvVerkaufGemeinschaft = 224
        vvVerkaufGemeinschaftText = 225
        vvStandPartner = 226
        vvSozialBedarfsgemeinschaft = 227
        vvAbnahmeDatum = 229
        vvGueterstandVertrag = 230
        vvKFZBriefOhne = 232
        '---------------------------
        vvPar807 = 233 'obsolet
        vvPar903 = 234 'obsolet
        vvPerADVerstellt = 235
        vvSteuerkarteKeine = 236
        vvSozialAZ = 237
        vvSozialHoehe = 238
        vvPartnerName = 239
        vvGueterstandVertragLoeschung_opt = 240
        vvKinderEinkommenNein = 241
        vvKinderEinkommenJa = 242
        vvKinderEinkommen = 243
        vvKinderUnterhaltKein = 244
        vvKinderUnterhaltNatural = 245
        vvKinderUnterhaltMonatlich = 246
        vvKinderUnterhaltHoehe = 247
        vvArbeitSonstig = 249
        vvSozialElterngeld = 250
        vvAltersvorsorge = 251
        vvAltersvorsorgeHoehe = 252
        vvAltersvorsorgeStelle = 253
        vvSachleistung = 254
        vvSachleistungHoehe = 255
        vvSachleistungStelle = 256
        vvUnterhaltNatural = 257
        vvUnterhaltGeld = 258
        vvUnterhaltVorschuss = 259
        vvWohngeldUnterkunft = 260
        vvErwerbsgeschaeftNein = 261
        vvErwerbsgeschaeftJa = 262
        vvErwerbsgeschaeftText = 263
        vvSteuerpflNein = 264
        vvSteuerpflJa = 265
        vvSteuerpflText = 266
        vvLebensversBeguenstigter = 269
        vvTitelNein = 270
        vvTitelJa = 271
        vvTitelText = 272
        vvGesetzlicherVertreter = 273
        vvPar802c = 274
        vvPar802d = 275
        vvMaennlich = 276
        vvWeiblich = 277
        'Par8
        vvHausratMoebliert = 278
        vvPartnerEinkommenUnbekannt = 279
        vvHausratMitbewohner = 280
        vvSchmuckMode = 281
        vvNutzfahrzeugeNein = 282
        vvNutzfahrzeugeJa = 283
        vvNutzfahrzeugeText = 284
        vvSteuerID = 285
        vvLebensversBeguenstigtText = 286
        vvPachtAdresse = 287
        vvPachtLaufzeit = 288
        vvPachtDarlehenNein = 289
        vvPachtDarlehenJa = 290
        vvPachtDarlehensgeber = 291
        vvKontenNichtDritte = 292
        vvGeburtsName = 293
        vvAbnahmeOrt = 294
        vvWertvollNein = 295
        vvSozialBerufsausbildungshilfe = 296
        vvKindergeldAnzahlKinder = 297

        'Neu mit AÄnderungsantrag ab Mai 2013
        vvRufname = 298
        vvWeitereNamen = 299
        vvOrtsteil = 300
        vvLoeschungLebenspartnerschaftsvertrag = 301
        vvDatumLoeschungLebenspartnerschaftsvertrag = 302
        vvPar284AO = 303
        'Par8 
        vvSachenVonWertOrt = 304
        vvSachenAbzahlung = 305
        vvSachenGepfaendet = 306
        'Par10 
        vvVerkaufAnderePersonen = 307
        vvVerkaufAnderePersonenText = 308
        'Par13
        vvWeitereAngabenNr13 = 309


        ''' <summary>
        ''' vvMax equals vvWeitereAngabenNr13 (309). Because the comment forbids changing vvMax, any
        ''' field numbered above 309 lies outside it and is missed by loops or arrays bounded by
        ''' vvMax.
        ''' </summary>
        vvMax = 309 '-------> NICHT VERÄNDERN

    End Enum

    ''' <summary>
    ''' sKein is 0, and the four search scopes follow as 1 to 4.
    ''' </summary>
    Public Enum eSearchIn
        sKein = 0
        sGlaeubiger
        sSchuldner
        sAlleSchuldner
        sAlleDrittSchuldner
    End Enum

#End Region

#Region "Sprechtage"

    ''' <summary>
    ''' These are zero-based, from rhMonatlich (0) to rhSprechtag (5). eCheckRhythm starts at 1 and
    ''' covers other intervals, so values from one must not be stored as the other.
    ''' </summary>
    Public Enum eRhythmus
        rhMonatlich
        rhZweiMonatlich
        rhQuartal
        rh14Taegig
        rhWoechentlich
        rhSprechtag
    End Enum

    ''' <summary>
    ''' Januar = 1 makes each value equal to the month number used by Date.Month and DateSerial, so
    ''' a month number casts directly; for example, 3 becomes Maerz.
    ''' </summary>
    Public Enum eMonat
        Januar = 1
        Februar
        Maerz
        April
        Mai
        Juni
        Juli
        August
        September
        Oktober
        November
        Dezember
    End Enum

#End Region

#Region "History"

    ''' <summary>
    ''' Positions start at 1 and count up implicitly to fSpReserve at 39. The archive group below
    ''' reuses part of this range.
    ''' </summary>
    Public Enum eSeitenSpeicher
        fSpDRNr = 1
        fSpName1
        fSpName2
        fSpStrasse
        fSpPlzOrt
        fSpAZ
        fSpRubrum
        fSpAnrede
        fSpDruckDatum
        fSpTextkuerzel
        fSpKosteneinzug
        fSpWert
        fSpAnzahlDrucke
        fSpGrussformel
        fSpTyp
        fSpRegister
        fSpNachricht
        fSpKostenrechnung
        fSpKostenschuldner
        fSpKSName1
        fSpKSName2
        fSpKSStrasse
        fSpKSPlzOrt
        fSpKSAZ
        fSpKonto
        fSpBank
        fSpBLZ
        fSpIBAN
        fSpBIC
        fSpScheckNr
        fSpKSRubrum '<== geändert von fSpRubrum
        fSpGedruckt
        fSpBerechnetBis
        fSpUnterschrift
        fSpKRDrucken
        fSPDruckeZahlungshinweis
        fSPVersandPer
        fSPVersandAn
        fSpReserve
        'History-Archiv
        fHistUnterschriftDrucken = fSpKostenrechnung + 1
        fHistKRDrucken
        fHistID
        fHistJahr
        fHistReserve

    End Enum

    Public Enum eSpalte
        BeideSpalten
        LinkeSpalte
        RechteSpalte
    End Enum

    ''' <summary>
    ''' Several names share values: fKOMBI_TEXT and fKOMBI_KUERZEL1 are 2; fKOMBI_EMPFAENGER,
    ''' nKOMBI_FELDER and fKOMBI_EMPFAENGER1 are 3; nKOMBI_BRIEFE and nKOMBI_VARIABLE are 20.
    ''' Converting such a value back to text yields only one of its names.
    ''' </summary>
    Public Enum eKombiBriefFelder
        fKOMBI_TEXT = 2
        fKOMBI_EMPFAENGER = 3
        nKOMBI_BRIEFE = 20
        nKOMBI_FELDER = 3
        ''' <summary>
        ''' The positions fit together: starting at 2, 20 blocks of 3 fields fill positions 2 to 61,
        ''' so the variables begin at 62. Adding 20 gives fKOMBI_VARINHALT at 82.
        ''' </summary>
        fKOMBI_VARIABLE = 62
        nKOMBI_VARIABLE = 20
        fKOMBI_VARINHALT = 82
        fKOMBI_NAME = 1
        fKOMBI_KUERZEL1 = 2
        fKOMBI_EMPFAENGER1 = 3
        fKOMBI_VERSAND1 = 4
        fKOMBI_KRDRUCKEN = 62
        fKOMBI_RESERVE1 = 63
        fKOMBI_ID = 64
        ''' <summary>
        ''' From fKOMBI_VAR1 at 65, 20 entries end at 84, so fKOMBI_E21 starts at 85. Another 20 end
        ''' at 104, making fKOMBI_COUNT (105) one past the last position. These are literal numbers,
        ''' so changing nKOMBI_VARIABLE or nKOMBI_BRIEFE does not move them.
        ''' </summary>
        fKOMBI_VAR1 = 65
        fKOMBI_E21 = 85
        fKOMBI_COUNT = 105
    End Enum

    ''' <summary>
    ''' Zero-based: 0 selects the single-directory view and 1 the tree view.
    ''' </summary>
    Public Enum eShowDokuTyp
        typEinzelverzeichnis = 0
        typTreeView
    End Enum

#End Region

#Region "Aktivitätenkontrolle"

    ''' <summary>
    ''' The negative values select several registers at once, and Undefined is 0. The value 3 is
    ''' unused between DR2 (2) and KASSENBUCH1 (4).
    ''' </summary>
    Public Enum eSperren
        KillAll = -2
        Alle = -1
        Undefined = 0
        DR1 = 1
        DR2 = 2
        KASSENBUCH1 = 4
        KASSENBUCH2 = 5
    End Enum

    ''' <summary>
    ''' Positions run from 1 for the date to 4 for the program version.
    ''' </summary>
    Public Enum eSicherung
        siDatum = 1
        siUhrZeit
        siProgID
        siProgVersion
    End Enum

    ''' <summary>
    ''' Each value is a distinct power of two (16, 32, 256, 65536). Several IDs can therefore be
    ''' combined with Or in one number and tested singly with And.
    ''' </summary>
    Public Enum LogIDs
        DatenSicherung = 16
        RueckSpeicherung = 32
        Ratenzahlung = 256
        DatenUpgrade = 65536
    End Enum

    ''' <summary>
    ''' Declaration order is not value order: LizenzOKReadOnly is 4, above LizenzAbgelaufen (3). A
    ''' range test such as "value &lt; LizenzAbgelaufen" would therefore group the read-only OK
    ''' state with the failures. Compare against single members instead.
    ''' </summary>
    Public Enum eLizenzStatus
        LizenzOK = 0
        LizenzOKReadOnly = 4
        LizenzVersion = 1
        LizenzReadOnly = 2
        LizenzAbgelaufen = 3
    End Enum

    ''' <summary>
    ''' GUIInitOK is 0, and the three failure kinds follow as 1 to 3.
    ''' </summary>
    Public Enum eGUIInitType
        GUIInitOK = 0
        GUIInitWrongData
        GUIInitWrongLicence
        GUIInitNoData
    End Enum

#End Region

#Region "GVTelefon"

    ''' <summary>
    ''' rInLabel is 0 and rAusLabel is 1.
    ''' </summary>
    Public Enum eRichtung
        rInLabel = 0
        rAusLabel
    End Enum

#End Region

#Region "Kalender"

    ''' <summary>
    ''' id's der Sendetermin-Listview
    ''' </summary>
    Public Enum eTerminFelder
        ''' <summary>
        ''' Positions run from 1 to 12; fTerminMaxFelder is an alias of fTerminMemo (12).
        ''' </summary>
        fTerminTermin = 1
        fTerminStartDatum
        fTerminEndeDatum
        fTerminID
        fTerminUhrzeitVon
        fTerminUhrzeitBis
        fTerminBetreff
        fTerminOrt
        fTerminPrioritaet
        fTerminDauer
        fTerminDatum
        fTerminMemo
        fTerminMaxFelder = fTerminMemo
    End Enum


#End Region

#Region "EG"

    ''' <summary>
    ''' Positions are zero-based, from the register at 0 to the second reserve at 21.
    ''' fLastSequenceType is 19.
    ''' </summary>
    Public Enum eLastschriftFelder
        fLastRegister = 0
        fLastDRNummer
        fLastName1
        fLastName2
        fLastStrasse
        fLastPLZOrt
        fLastAz
        fLastKontoNr_IBAN
        fLastBank
        fLastBLZ_BIC
        fLastGebuehr
        fLastKleinbetraege
        fLastDokuPauschale
        fLastWegegeld711
        fLastWegegeld712
        fLastAuslagenPauschale
        fLastSonstigeAuslagen
        fLastRubrum
        fLastDatumEinzugsermaechtigung
        'Nach XMLImport ab 02.2016
        fLastSequenceType
        fLastReserve1
        fLastReserve2

        ''' <summary>
        ''' fLastAuslagen10B shares the value 20 with fLastReserve1, so both names address the same
        ''' slot and writing through either overwrites the other.
        ''' </summary>
        fLastAuslagen10B = fLastReserve1
    End Enum

    ''' <summary>
    ''' Zero-based positions from the register number at 0 to the notes at 11.
    ''' </summary>
    Public Enum eUeberweisungsFelder
        fUebDRNummer = 0
        fUebName1
        fUebName2
        fUebStrasse
        fUebPLZOrt
        fUebAZ
        fUebIBAN
        fUebBankName
        fUebBIC
        fUebKBIINr_Vermerke
        fUebBetrag
        fUebVermerke
    End Enum


    ''' <summary>
    ''' spAuslagenSP10B has no explicit value; it follows spSonstigeAuslagen (7) and so is 8.
    ''' </summary>
    Public Enum eKBSpeicher
        spVorbehalten = 0 'unverzinsliche Forderung, die v. Schuldner nicht eingezogen werden kann
        spGebuehren = 1
        spKleinBetraege = 2
        spDokupauschale = 3
        spWegegeld = 4
        spReisekosten = 5
        spAuslagenpauschale = 6
        spSonstigeAuslagen = 7
        spAuslagenSP10B
    End Enum

#End Region


#Region "Statistik"

    ''' <summary>
    ''' Statistikspalten
    ''' </summary>
    Public Enum eStatistik
        ''' <summary>
        ''' Column numbers run from 1 for personal service to 9 for completed affidavits.
        ''' </summary>
        statPersZU = 1
        statZustellung
        statProtest
        statZwV
        statVersteigerung
        statVZV
        statJustiz
        statEV
        statEVAbgenommen
    End Enum

#End Region

#Region "Kassenbuch"

    ''' <summary>
    ''' Field positions run from 1 to 25; fAbsMAX is an alias of the last field, fAbsID.
    ''' </summary>
    Public Enum eAbschluesse
        fAbsJahrMonat = 1 '=Datum (par. Übergabe), 
        fAbsLfdNr
        fAbsEingezahlt
        fAbsGebuehren
        fAbsKleinbetraege
        fAbsDokuPauschale
        fAbsWegegeld '=Pkz.711 + 713
        fAbsReisekosten
        fAbsKV713
        fAbsKV701_710
        fAbsAusgezahlt
        fAbsPKHWegegeld '=PKZ.712+713
        fAbsPKHAuslagen
        fAbsVerguetung
        fAbsAbgeliefert
        fAbsSummeGebDoku
        fAbsSummeVorab
        fAbsJahresSummeGebDoku
        fAbsAbzuliefernderRestbetrag
        fAbsZusaetzlicheVerguetung
        fAbsAuslagen10B
        fAbsEntnahmen10B
        fAbsKontoFuehrungsgebuehr
        fAbsReserve1
        fAbsID
        fAbsMAX = fAbsID

    End Enum

    Public Enum eKB2Summen
        ''' <summary>
        ''' Values jump from 1 to 4, leaving 2 and 3 unused, then run without gaps to 23, which
        ''' Maximum repeats.
        ''' </summary>
        kbsLetzteBuchung = 1    'S. 14   Feld 1
        kbsEingezahlt = 4       'S. 14  
        kbsGebuehren = 5        'S. 15  
        kbsKleinbetraege = 6    'S. 15
        kbsDokuPauschale = 7    'S. 15
        kbsWegegeld = 8         'S. 15
        kbsReisekosten = 9      'S. 15
        kbsAuslagenPauschale = 10   'S. 15
        kbsAuslagenSp10A = 11   'S. 15
        kbsAuszuzahlen = 12     'S. 15
        kbsPKHWegegeld = 13     'S. 16
        kbsPKHAuslagen = 14     'S. 16
        kbsPKHSchreibauslagen = 15 'S. 16
        kbsVermerke = 16
        kbsLetzteSeite = 17
        kbsGebuehren90Pro = 18
        kbsGebuehrenAlt = 19
        kbsDokuPauschaleAlt = 20
        kbsLetzteDruckbuchung = 21
        kbsAuslagenSp10B = 22
        kbsEntnahmeSp10B = 23
        Maximum = kbsEntnahmeSp10B
    End Enum

    ''' <summary>
    ''' Numbering runs from 1 to 15, skips 16, and resumes at 17 with SonstigeAuslagen. It ends with
    ''' Auszahlen10B at 22, which Maximum repeats.
    ''' </summary>
    Public Enum eJahreswert
        KBNummer = 1
        Eingezahlt
        Gebuehren
        Kleinbetraege
        DokuPauschale
        Wegegeld
        Reisekosten
        AuslagenPauschale
        Ausgezahlt
        '----
        WegegeldPKH
        AuslagenPKH
        '----
        EinbehalteneEntschaedigung
        EinbehalteneVerguetung
        AbgelieferteGebuehrenanteile
        AbgelieferteKleinbetraege
        '----ab 2. Seite----
        SonstigeAuslagen = 17
        Gebuehren90Prozent
        GebuehrenVorBKEntschVO
        DokuPauschaleVorBKEntschVO
        Auslagen10B
        Auszahlen10B

        Maximum = Auszahlen10B
    End Enum

    ''' <summary>
    ''' The working states take 0 to 4 by implicit counting. KB1Leer is set apart at 99, so it
    ''' cannot clash with a state added at 5.
    ''' </summary>
    Public Enum eKB1Status
        KB1unvollstaendig        'buchung wird derzeit erstellt
        KB1voll              'Buchung ist Erstellt, wartet auf überprüfung
        KB1erledigt           'normaler Zustand, wurde in KB2 übertragen
        KB1abgeschlossen          'Akte wurde als abgenommen registriert
        KB1Gedruckt            'Akte ist gedruckt, aber noch nicht abgeschlossen
        KB1Leer = 99        'default Rückgabewert
    End Enum



    ''' <summary>
    ''' Zero-based, 0 to 20, with Maximum repeating the last value. Column order differs from
    ''' eKBInfoDB, which starts at 1 and puts the 10B columns last. A number from one enum does not
    ''' index the other.
    ''' </summary>
    Public Enum eKB2
        kb2Nummer
        kb2Datum
        kb2DRNr
        kb2Eingezahlt
        kb2Gebuehren
        kb2Kleinbetraege
        kb2DokuPauschale
        kb2Wegegeld
        kb2Reisekosten
        kb2AuslagenPauschale
        kb2AuslagenSp10A
        kb2AuslagenSp10B
        kb2Auszuzahlen
        kb2EntnahmeSp10B
        kb2PKHWegegeld
        kb2PKHAuslagen
        kb2PKHDokuPauschale
        kb2Vermerke
        kb2Merkmale
        kb2Reserve1
        kb2Reserve2
        Maximum = kb2Reserve2

    End Enum


    ''' <summary>
    ''' eKBInfoAlt and eKBInfoDB give the same names the same numbers, 1 to 16. eKBInfoDB adds 17 to
    ''' 19, so its Maximum is 19, while this one stops at 16.
    ''' </summary>
    Public Enum eKBInfoAlt
        fKB_NR = 1
        fKB_DATUM
        fKB_DRNR
        fKB_EINGEZAHLT
        fKB_GEBUEHREN
        fKB_KLEINBETRAEGE
        fKB_DOKU
        fKB_WEGEGELD
        fKB_REISEKOSTEN
        fKB_AUSLAGENPAUSCHALE
        fKB_AUSLAGEN_10A
        fKB_AUSZAHLEN
        fKB_PKH_WEGEGELD
        fKB_PKH_AUSLAGEN
        fKB_PKH_DOKU
        fKB_VERMERKE
        Maximum = fKB_VERMERKE
    End Enum


    Public Enum eKBInfoDB
        fKB_NR = 1
        fKB_DATUM
        fKB_DRNR
        fKB_EINGEZAHLT
        fKB_GEBUEHREN
        fKB_KLEINBETRAEGE
        fKB_DOKU
        fKB_WEGEGELD
        fKB_REISEKOSTEN
        fKB_AUSLAGENPAUSCHALE
        fKB_AUSLAGEN_10A
        fKB_AUSZAHLEN
        fKB_PKH_WEGEGELD
        fKB_PKH_AUSLAGEN
        fKB_PKH_DOKU
        fKB_VERMERKE
        fKB_MERKMALE
        fKB_AUSLAGEN_10B
        fKB_ENTNAHME_SP10B
        Maximum = fKB_ENTNAHME_SP10B
    End Enum


    'Ausgabedateien für Erzeugung des Kassenbuches:

    Public Enum eKBAAuskunftListe
        alKeine
        alFahrzeug
        alPerson
    End Enum

    ''' <summary>
    ''' InOrdnung is 0, and the four defect kinds are 1 to 4.
    ''' </summary>
    Public Enum eKBStatus
        InOrdnung
        KBNummerFalsch
        DruckDateiDefekt
        SpoolDateiDefekt
        NummernfolgeDefekt
    End Enum

    ''' <summary>
    ''' Storage stages are zero-based: spool 0, print 1, info database 2.
    ''' </summary>
    Public Enum eZustand
        inSpool = 0
        inDruck
        inInfoDB
    End Enum

    Public Enum eDR1NrDruck
        MitDRI = 0
        MitDRII
        NurDR
    End Enum

#End Region

#Region "OP-Tabelle"

    ''' <summary>
    ''' Zero-based name/date layouts, 0 to 2.
    ''' </summary>
    Public Enum eDokFormat
        dokNameTMJ = 0
        dokTMJName
        dokNurName
    End Enum

    ''' <summary>
    ''' Positions are zero-based, from the register number at 0 to the second reserve at 17.
    ''' </summary>
    Public Enum eOffenePosten
        fopDRNr = 0
        fopDatum
        fopSumme
        fopGebuehr
        fopDokuPauschale
        fopWegegeld711
        fopWegegeld712
        fopAuslagenPauschale
        fopSonstigeAuslagen
        fopWegegeldPKHSP12
        fopSonstigeAuslagenSP13
        fopVermerke
        fopKosteneinzug
        fopDatumFuerMahnung
        '------
        fopDatumWiedervorlageGV9
        fopDatumGV9Gedruckt
        '---
        '----bis hier ungenutzt ----
        fopReserve1
        fopReserve2
        ''' <summary>
        ''' fopAuslagen10B shares the value 16 with fopReserve1, so the first reserve slot holds
        ''' those expenses.
        ''' </summary>
        fopAuslagen10B = fopReserve1


    End Enum

#End Region

#Region "ZeitBuchungen"

    ''' <summary>
    ''' Zero-based fields, from the registration ID at 0 to the time of change at 8.
    ''' </summary>
    Public Enum eFahrzeug
        eFahrzeugZulassungsAbschnitt_ID = 0
        eFahrzeugErstzulassung
        eFahrzeugKennzeichen
        eFahrzeugFahrzeugklasse
        eFahrzeugHersteller
        eFahrzeugMarke
        eFahrzeugTyp
        eFahrzeugArbeitsgang
        eFahrzeugZeitpunktAenderung
    End Enum

#End Region

#Region "Adressen-Änderungen"

    Public Enum ePerson
        ePersonVorname = 1
        ePersonNachname
        ePersonGeburtsdatum
        ePersonGeburtsort
        ePersonGeburtsstaat
        ePersonGeschlecht
        ePersonFamilienstand
        ePersonStrasse
        ePersonHausnummer
        ePersonPostleitzahl
        ePersonOrt
        ePersonStaat
        ePersonBeruf
        ePersonBezeichnungAktuell
        ePersonKurzbezeichnung
        ePersonRechtsform
        ePersonSitz_Ort
        ePersonSitz_Staat
        ePersonNamensvorsatz
        ePersonRufname
        ePersonGeburtsname
        ePersonWeitererName
        ePersonSterbedatum
        ePersonSterbeort
        ''' <summary>
        ''' ePersonSterbestaat is an alias of ePersonSterbeort (24). Implicit counting continues
        ''' from that value, so ePersonAnschriftstyp is 25 and ePersonSitz_PLZ is 28. A member
        ''' inserted above the alias shifts all of them.
        ''' </summary>
        ePersonSterbestaat = ePersonSterbeort
        ePersonAnschriftstyp
        ePersonErfassungsdatum
        ePersonRechtsformBezeichnung
        ePersonSitz_PLZ
    End Enum

    ''' <summary>
    ''' Fields are numbered 1 to 19 by implicit counting from ePersonNachnameMRA.
    ''' </summary>
    Public Enum ePersonMRA
        ePersonNachnameMRA = 1
        ePersonVornameMRA
        ePersonGeburtsnameMRA
        ePersonGeburtsdatumMRA
        ePersonIdentifikationsmerkmalMRA
        ePersonAnschriftMRA
        ePersonOrdensnameMRA
        ePersonKuenstlernameMRA
        ePersonPLZMRA
        ePersonOrtMRA
        ePersonFruehereFamiliennamenMRA
        ePersonFruehereVornamenMRA
        ePersonDoktorgradMRA
        ePersonGeburtsortStaatMRA
        ePersonRufnameMRA
        ePersonGeburtsortMRA
        ePersonSterbeortMRA
        ePersonSterbetagMRA
        ePersonVerstorbenMRA
    End Enum

    ''' <summary>
    ''' Every role number from 0 to 15 is explicit, so reordering the members keeps the stored
    ''' values unchanged.
    ''' </summary>
    Public Enum eAdresse
        Kein = 0
        Glbiger = 1
        GlVertr = 2
        Schldner = 3
        SchVertr = 4
        DrittSchldner = 5
        SchldnerNeu = 6
        DrittSchuldnerNeu = 7
        Kostenschldner = 8
        Zahlungsempfnger = 9
        SchldnerErweiterung = 10
        Bezogener = 11
        Zahlstell = 12
        Weiterleitung = 13
        GesetzlVertrGL = 14
        GesetzlVertrSch = 15
    End Enum

    ''' <summary>
    ''' Zero-based: fsLedig is 0 and fsVerpartnert is 5.
    ''' </summary>
    Public Enum FamilienStand
        fsLedig = 0
        fsVerheiratet
        fsGetrennt
        fsGeschieden
        fsVerwitwed
        fsVerpartnert
    End Enum

    ''' <summary>
    ''' gsUnbekannt and gsDivers both equal 3, so a stored 3 cannot tell them apart, and converting
    ''' 3 to text yields only one name. gsNichtBekannt is a separate value, 0.
    ''' </summary>
    Public Enum eGeschlecht
        gsNichtBekannt = 0
        gsMaennlich = 1
        gsWeiblich = 2
        gsUnbekannt = 3
        gsDivers = 3
        gsSaechlich = 4
    End Enum

#End Region

#Region "ZV-Formulare"

    ''' <summary>
    ''' Entry kinds: new 1, correction 2, deletion 3.
    ''' </summary>
    Public Enum eArtEintragung
        eNeu = 1
        eKorrektur = 2
        eLoeschung = 3
    End Enum

    ''' <summary>
    ''' The reasons for entry are numbered 1 to 3 explicitly.
    ''' </summary>
    Public Enum eIDGrundEintragung
        NichtabgabeVAK = 1
        GlbefrAusgeschlossen = 2
        GlbefrNichtNachgewiesen = 3
    End Enum

#End Region

#Region "Anreden"

    ''' <summary>
    ''' Salutation kinds 1 to 3; 0 matches none.
    ''' </summary>
    Public Enum eTypAnrede
        anrAnrede = 1
        anrBrief = 2
        anrNeutral = 3

    End Enum

#End Region

#Region "Telefonliste"

    ''' <summary>
    ''' List numbers 1 to 25 are explicit. They do not follow eCodeliste for lists with similar
    ''' names; for example, eWL_STAATEN is 1 but eCodeliste.Staaten is 6.
    ''' </summary>
    Public Enum eWL_Liste
        eWL_STAATEN = 1
        eWL_EREIGNIS_ZENVG = 2
        eWL_EREIGNIS_ZPO_FREMDAUSKUNFT = 3
        eWL_SACHGEBIET = 4
        eWL_ROLLENBEZEICHNUNG_ZENVG = 5
        eWL_ROLLENBEZEICHNUNG_DRV = 6
        eWL_ANREDE_PARTEI = 7
        eWL_GESCHLECHT = 8
        eWL_FAMILIENSTAND = 9
        eWL_ANSCHRIFT = 10
        eWL_DIENSTBEZEICHNUNG = 11
        eWL_EINTRAGUNGSGRUENDE = 12
        eWL_KORREKTUR_LOESCHUNG = 13
        eWL_ART_DES_VVZ = 14
        eWL_RECHTSFORM = 15
        eWL_REGISTERART = 16
        eWL_ANFRAGETYP_ZPO_FREMDAUSKUNFT = 17
        eWL_GERICHTE = 18
        eWL_BEHOERDENAUSKUNFT_WOHNUNGSART = 19
        eWL_BEHOERDENAUSKUNFT_WOHNUNGSSTATUS = 20
        eWL_BEHOERDENAUSKUNFT_RUECKWEISUNG = 21
        eWL_BEHOERDENAUSKUNFT_ERGEBNISSTATUS = 22
        eWL_FEHLERCODE_ZPO_FREMDAUSKUNFT = 23
        eWL_KBA_ARBEITSGANG = 24
        eWL_EREIGNIS_DRV = 25
    End Enum

    ''' <summary>
    ''' eT_LeererDummy occupies 0, which puts the address parts at 1 to 8.
    ''' </summary>
    Public Enum eT_Anschrift
        eT_LeererDummy = 0
        eT_AnschriftTyp
        eT_AnschriftStrasse
        eT_AnschriftHausnr
        eT_AnschriftZusatz
        eT_AnschriftPLZ
        eT_AnschriftOrt
        eT_AnschriftOrtsteil
        eT_AnschriftStaat
    End Enum

    Public Enum eT_Anfragetyp_ZPO
        ''' <summary>
        ''' The only member has value 0 and shares the enum's name, so references read
        ''' eT_Anfragetyp_ZPO.eT_Anfragetyp_ZPO.
        ''' </summary>
        eT_Anfragetyp_ZPO 'placeholder!!!
    End Enum

    ''' <summary>
    ''' Codes 2 and 22 to 29 are unused. DokumentKlasse to Bestandteil take 30 to 32, and the lists
    ''' after them take 33 to 37.
    ''' </summary>
    Public Enum eCodeliste
        Gerichte = 1
        Sachgebiet = 3
        Rollenbezeichnung = 4
        Anrede = 5
        Staaten = 6
        Geschlecht = 7
        Rechtsform = 8
        Registerart = 9
        Anschriftstyp = 10
        Dienstbezeichnung = 11
        Eintragungsgruende = 12
        KorrekturLoeschung = 13
        ArtVVZ = 14
        EreignisZPO = 15
        EreignisDRV = 16
        Rollenbezeichnung_DRV = 17
        Familienstand = 18
        AnfragetypZPO = 19
        FehlercodeZPO = 20
        KBAArbeitsgang = 21
        DokumentKlasse = 30
        DokumentTyp = 31
        Bestandteil = 32
        ' the lists that Workshop.XJustiz's CodeListe_Version knows with a default version
        Instanzbehoerde = 33
        Telekommunikationsart = 34
        Personenstatus = 35
        GerichtszweigTyp_1 = 36
        Bundesland = 37
    End Enum

#End Region

#Region "EGVP"

    ''' <summary>
    ''' The four names are the SEPA direct-debit sequence types: first, recurring, one-off and final
    ''' collection, numbered 1 to 4.
    ''' </summary>
    Public Enum eSEPASequenceType
        seqFRST = 1
        seqRCUR = 2
        seqOOFF = 3
        seqFNAL = 4
    End Enum

    ''' <summary>
    ''' Zero-based columns 0 to 4, with Min and Max repeating the first and last column so loops can
    ''' be bounded by them.
    ''' </summary>
    Public Enum eEGVPSpaltenPosteingang
        eEGVPSpPE_Eingang = 0
        eEGVPSpPE_Betreff
        eEGVPSpPE_Absender
        eEGVPSpPE_Status
        eEGVPSpPE_Ordner
        eEGVPSpPE_Min = eEGVPSpPE_Eingang
        eEGVPSpPE_Max = eEGVPSpPE_Ordner
    End Enum

    ''' <summary>
    ''' Tab numbers run 1 to 6. eTabGV6 to eTabMRA (2 to 6) equal the members of the same names in
    ''' eXMLTyp and eEGVPNachrichtenTyp.
    ''' </summary>
    Public Enum eTabs
        eTabPosteingang = 1
        eTabGV6
        eTabZenvg
        eTabDRV
        eTabKBA
        eTabMRA
        eTabErster = eTabPosteingang
    End Enum

#End Region '-############################################################################

#Region "Formulare"

    ''' <summary>
    ''' asVernichtet is Byte.MaxValue (255) and lies above asMAXSTATUS. asMAXSTATUS is an alias of
    ''' asWeggelegt (99), so a range check up to asMAXSTATUS leaves out destroyed files.
    ''' </summary>
    Public Enum AktenStapel
        asNeueAkte = 0
        asErledigt = 98
        asWeggelegt = 99
        asVernichtet = Byte.MaxValue
        asMAXSTATUS = asWeggelegt
    End Enum

    ''' <summary>
    ''' Codes 0 to 6 are followed by 11 and 12; 7 to 10 are unused.
    ''' </summary>
    Enum eAuftragTyp
        atypUNDEFINED = 0
        atypPFUEB = 1
        atypPFUEBWEITER = 2
        atypVORPF = 3
        atypSONSTIGE = 4
        atypPROTEST = 5
        atypPFUEBBEGLAUBIGT = 6
        atypZvW = 11
        atypEV = 12
    End Enum

    ''' <summary>
    ''' Zero-based corner styles, from no corners at 0 to a full frame at 4.
    ''' </summary>
    Public Enum eEckTyp
        eKeineEcken = 0
        eStrichEcken
        eKreuz
        ePunktEcken
        eGanzerRahmen
    End Enum

#End Region

#Region "KRTabelle"

    ''' <summary>
    ''' Zero-based table selectors: krTab2013 is 0, krTab2022 is 1, krTab2025 is 2. A table inserted
    ''' between them would renumber the later ones.
    ''' </summary>
    Public Enum eKRTabelle
        krTab2013
        krTab2022
        krTab2025
    End Enum

    ''' <summary>
    ''' Cost states 1 to 4; 0 is not a state.
    ''' </summary>
    Public Enum eKostenStatus
        kstVirtuell = 1
        kstBerechnet = 2
        kstEntstanden = 3   'r.e.
        kstVorbehalten = 4  'wird nicht mehr verwendet!! RT am 20.8.2019
    End Enum

    ''' <summary>
    ''' afNormal is 0, so an unset value means normal costs.
    ''' </summary>
    Public Enum eKostenTyp
        afNormal = 0
        afPKH = 1
        afKF = 2
        afGebFreiheit = 3   'Enum deckt nicht die Low-Level - Akten - Programmierung ab!!
        afAuftragGericht = 4
    End Enum

    Public Enum eKostenermittlung
        Automatisch = 0
        Manuell
    End Enum

    ''' <summary>
    ''' Zero-based field positions, from the order type at 0 to the reserve at 9.
    ''' </summary>
    Public Enum eKRField
        krAuftragsTyp
        krDatum
        krKVNr
        krBezeichnung
        krAnzahl
        krWert
        krKBSpeicher
        krState
        krZuKVNr
        krReserve
    End Enum

#End Region

#Region "FKTextdaten"

    ''' <summary>
    ''' Positions 1 to 12, ending with fkKBNummer.
    ''' </summary>
    Public Enum FKFelder
        fkForderung = 1
        fkZuverzinsen
        fkZinsSatz
        fkSummeZinsen
        fkKostenVerzinslich
        fkKostenUnverzinslich
        fkSaldoDatum
        fkForderungsKZ
        fkKostenKZ
        fkKosten
        fkAnreden
        fkKBNummer
    End Enum

    ''' <summary>
    ''' Claim kinds 0 to 3, then Forderung367 at 9, which leaves 4 to 8 free.
    ''' </summary>
    Public Enum eForderungsArt
        GesForderung = 0
        HauptForderung = 1
        TeilForderung = 2
        RestForderung = 3
        Forderung367 = 9
    End Enum

#End Region

#Region "Auftragskodierung"

    ''' <summary>
    ''' Field numbers 1 to 11, from the cost number to the hint.
    ''' </summary>
    Public Enum eKVFelder
        fKV_NR = 1
        fKV_TEXT
        fKV_MEMO
        fKV_WERT
        fKV_RUNDUNG
        fKV_KETTE
        fKV_ZUSCHLAG
        fKV_TABTEXT
        fKV_KB2
        fKV_ZUKV
        fKV_HINWEIS
    End Enum

#End Region

    ''' <summary>
    ''' Zero-based dispatch channels: printing 0, fax 1, e-mail 2, EGVP 3.
    ''' </summary>
    Public Enum eNachrichtenVersand
        nvDrucken
        nvFax
        nveMail
        nvEGVP
    End Enum


    ''' <summary>
    ''' 0 is the default when no calendar provider is chosen.
    ''' </summary>
    Public Enum eKalenderProvider
        kalKeinKalender = 0 'Default-Kalender
        kalWorkshop = 1     'Provider GVTerminBuchung (OBSOLETE)
        kalOutlook = 2      'Provider OutlookTerminBuchung
    End Enum

#Region "ZU/PZU"

    ''' <summary>
    ''' After zuKEINE (0), the kinds take 1 to 5 implicitly. zuGV10 and zuNurVorblatt are fixed at
    ''' 10 and 20.
    ''' </summary>
    Public Enum eZustellart
        zuKEINE = 0
        ZUPost
        ZUPers
        zu840ER
        zuKostZustellDoku
        zuElektronisch
        zuGV10 = 10 'Vorläufiger Ersatz für 10er Zustellungen per Post
        zuNurVorblatt = 20 'Kostenkorrektur
    End Enum

    ''' <summary>
    ''' All five values, 0 to 4, are explicit.
    ''' </summary>
    Public Enum eNachrZU
        eKeineZU = 0 ' Es gibt für das Schriftstück keine Schriftstückzustellung
        emitPostZU = 1 ' Es gibt ein Schriftstück, das darf nicht per Post zugestellt werden, sondern muss persönlich zugestellt werden
        emitPersZU = 2 ' Es gibt ein Schriftstück, das darf nicht persönlich zugestellt werden, sondern muss per Post zugestellt werden
        eElektronisch = 3
        emitPostZU_Uebergabe = 4
    End Enum

#End Region '-############################################################################ 

    ''' <summary>
    ''' The two file kinds are 1 and 2.
    ''' </summary>
    Public Enum ePreferencesFiles
        ePrefContent = 1
        ePrefMessage
    End Enum

    ''' <summary>
    ''' Opened is 1 and taken is 2.
    ''' </summary>
    Public Enum eEVVorgang
        Eroeffnet = 1
        Abgenommen
    End Enum

    ''' <summary>
    ''' Natural person is 1 and legal person is 2.
    ''' </summary>
    Public Enum eBeteiligter
        NatuerlichePerson = 1
        JuristischePerson = 2
    End Enum

    ''' <summary>
    ''' 0 turns the automatic file note off; the two output modes are 1 and 2.
    ''' </summary>
    Public Enum eAktenvermerkAutomatik
        avKeineAutomatik = 0
        avDruckenPDF
        avNurPDF
    End Enum

    ''' <summary>
    ''' Payment methods 1 to 4, with cash first.
    ''' </summary>
    Public Enum eZahlungsweise
        zwBar = 1
        zwUeberweisung
        zwDauerauftrag
        zwLastschrift
    End Enum

    ''' <summary>
    ''' The two payment-route roles are 1 and 2.
    ''' </summary>
    Public Enum eZahlungsweg
        KSchuldner = 1
        ZEmpfaenger = 2
    End Enum

    ''' <summary>
    ''' The full rate is 0 and the reduced rate is 1.
    ''' </summary>
    Public Enum MWStSaetze
        Voll = 0
        Ermaessigt = 1
    End Enum

    ''' <summary>
    ''' gKein (-1) lies below gAlle (0); the five court kinds take 1 to 5 implicitly.
    ''' </summary>
    Public Enum GerichtsTyp
        gKein = -1
        gAlle = 0
        gAmtsGericht
        gLandGericht
        gOberLandesGericht
        gMahnGericht
        gFamilienGericht
    End Enum

    ''' <summary>
    ''' IDs are grouped by leading digits per menu area. A member without a value continues from the
    ''' one before it; for example, idCloseAll is 90001 and DRBearbeitenAkte is 91001.
    ''' </summary>
    Public Enum ProgIDs

        idLogon = 90000
        idCloseAll
        idNetMsg = 111111 '<Reserve
        idUserEdit = 90502

        '--KöhlerModul----------Anfang
        '--DR-----------
        DRMenu = 91000
        DRBearbeitenAkte
        'Neu
        DR2Menu = 91002
        DR1Menu = 91003
        'bis hier
        DRLoeschen = 91004
        ''' <summary>
        ''' Counting from DRLoeschen (91004) gives Namenverzeichnis 91005 to AnfrageStaatsanwalt
        ''' 91008. AssiAnfrageStA breaks out at 910080, and ListeLoeschungen returns to 91009, with
        ''' SammelEintragung following at 91010.
        ''' </summary>
        Namenverzeichnis
        UeberGabeVerhandlung
        SaldenListeSchuldner
        AnfrageStaatsanwalt
        AssiAnfrageStA = 910080
        ListeLoeschungen = 91009
        SammelEintragung

        DR2Bearbeiten = 91201
        DR2BearbeitenAkte = 91221
        DR2Druck = 91202
        DRGV6 = 91203
        DR2Loeschen = 91204
        DR2PersDatenLoeschen = 91205
        DR2Abschluss = 91207
        DR2Uebersicht = 91208

        AddDocFile = 91209
        DR2EVEroeffnen = 91210
        EGVPNachricht = 91212
        EGVPListe = 91213
        VAKDrucken = 91214
        BZStPerInternet = 91215
        EGVP_DRV = 91216
        EGVP_KBA = 91217
        EGVP_MRA = 91218
        EGVP_POSTEINGANG = 91219
        EGVP_GV6 = 91220
        EGVP_Aufraeumen = 91230
        DR2Justizauktion = 91250
        DRStapelBearbeiten = 91260
        DR2BZStErgebnis = 91270

        DR1Bearbeiten = 91101
        DR1BearbeitenAkte = 91121

        DR1Druck = 91105
        DR1Vortrag = 91104
        DR1Uebersicht = 91103
        DR1AbzuschliessendeSeiten = 91114
        DR1UebersichtNurOffene = 91115
        DR1UeberzahlungPruefen = 91116 'xxxx noch nicht funktionsfähig

        DR1Eingang = 91102

        DR1Loeschen = 91106
        DR1PersDatenLoeschen = 91107
        DR1Abschluss = 91108
        DR1Gebuehrenspalten = 91109

        DR1KostenDoku = 91151
        DR1TransferToDR2 = 91117 'testzwecke

        DRHistory = 91120
        DRDokumente = 91130

        DRShowKR = 91140 'DRUebersichtKR.frm


        '-----Express-Konfiguration-----------------------------
        Express = 91110
        ExpressKonfigurationsAssistent = 91111
        '-----Express-----------------------------
        DRUebergabe = 91112
        DRUebernahme = 91113
        ''' <summary>
        ''' The XJustiz variants append a digit to the base ID: DRUebergabe 91112 becomes 911121,
        ''' and DRUebernahme 91113 becomes 911131.
        ''' </summary>
        DRUebergabeXJustiz = 911121
        DRUebernahmeXJustiz = 911131
        DRUebernahmeCreateBestaetigung = 911141
        DRUebernahmeReadBestaetigung = 911151
        EGVPWeiterleiten = 911161
        EGVPNotiz = 911162
        'Neuanfänge
        QuickStart = 91118
        QuickStatistik = 91119

        '-----KB2------------------------------------------------
        KassenbuchMenu = 92000
        Kassenbuch2Menu = 92001
        Kassenbuch1Menu = 92002
        KassenbuchAbschluesseMenu = 92003
        KB2Erfassen = 92210
        KB2Ausdrucken = 92220
        KB2SucheInInfoDB = 92245
        KB2InfoStatistik = 92246
        KB2DokuPauschaleBayern = 92247
        '----KB1-------------------------------------------------
        KB1Erfassen = 92110
        KB1Ausdrucken = 92120
        KB1JahresAbschluss = 92130

        KBIIAbschlussMonat = 82101
        KBIIAbschlussJahr = 82102
        KB2AbschlussTabelle = 92103
        KB2AbschlussVorablieferung = 92104
        KB2KorrekturAbrechnungen = 92106

        KB2LoescheInfoDB = 92235
        KB2AbschluesseDrucken = 92237
        AbschluesseMeldeListeMwSt = 92238
        KB2InfoDB = 92240

        '---RTZ--------------------------------------------------
        RTZBearbeiten = 92410
        RTZListe = 92420
        '---Strichliste------------------------------------------
        KBStrich1 = 110000
        KBStrich2 = 110001
        KBStrich3 = 110002
        KBStrich4 = 110003
        KBStrich5 = 110004
        KBZahlVerk = 92500
        TilgungsPlan = 92415    'im Workshop-Addin/ FKTextdaten
        TGPListe = 92416        'im Workshop-Addin/ FKTextdaten
        DauerAuftrag = 92417    'im Workshop-Addin/ FKTextdaten
        Quotelung = 92105
        KBKassensturz = 92600

        '--FormularErstellen-------------------------------------
        FormulareProtNeu = 83110
        FormularZeigeVordrucke = 93009
        FormularErstellen = 93010
        FormularDruck = 93020
        FormularDruckZU = 93021
        DR1KostDokuVonBis = 93022
        FormularVAKTermin = 93029 '--Änderung am 19.06.2008  von 93028 nach 93029
        FormularEVTermin = 93030
        FormularSerieZU840 = 93040
        FormularSerieZahlungsVerbot = 93045
        FormularWechselProtest = 93050
        FormularPersZU = 93060
        FormularPostZU = 93070
        FormularTour = 93075
        FormularHaftbefehl = 93080
        FormularDruckPostZU = 93090
        FormularDruckPersZU = 93089
        FormularDruckZU840 = 93088
        FormularDruckVersteigerung = 93091
        FormularKostDokuVonBis = 93092
        FormularGV10 = 93101
        FormularConfig = 93900
        FormularGeldEmpfang = 93102
        FormularZahlungsAuff = 93103
        FormularVorschuss = 93104
        FormularForderungDrucken = 93105
        Formular63er = 93106
        FormularVorpfBenachr = 93107
        FormularSchlosserZettel = 93108
        FormularFordTitelDruck = 93109
        FormularProtZustConfig = 93111

        FormularGV9 = 93110
        Formular840 = 93112
        FormularSavePrint = 93113
        FormularOeffZU = 93115
        FormularEZU = 93116
        FormularEGVPVetrag = 93117
        FormularEmpfangsbekenntnis = 93118
        FormularSammelEmpfangsbekenntnis = 93119
        FormularEmpfangsbekenntnisZU = 93120

        FormularAddPDFKeyword = 93121
        FormularReadPDFKeyword = 93122
        '--FormulareBehandeln------------------------------------
        EVMenu = 95000
        EVVermoegen = 95100

        EVVermoegenPrivat = 95111 '- 95199
        EVVermoegenGmbH = 95300 '- 95399

        '--Nachrichten ab aug 2005-------------------------------------
        NachrStandard = 94010
        NachrProgramm = 94011
        NachrKombiBriefe = 94020
        NachrRundschreiben = 94030
        NachrSerie = 94031
        NachrBriefPers = 94032
        NachrVerfuegung = 94040
        NachrZettel = 94050
        NachrSeitenSpeicher = 94060
        NachrAnfrageBehoerde = 94100
        NachrTextBearbeiten = 94601

        '--Rechnen-----------------------------------------------
        RechnenMenu = 96000
        Taschenrechner = 96100
        RechnenDatum = 96200
        RechnenEuro = 96300
        RechnenGebTab = 96400
        RechnenFord367 = 96500
        RechnenKVAP = 96600
        RechnenTeilSichLeist = 96610
        RechnenForderungBerechnen = 96620
        RechnenIBAN = 96630

        StatistikGeleistetEV = 96701
        StatistikEroeffnetVerfahren = 96702
        StatistikBelastung = 96711
        StatistikBezirke = 96712
        StatistikBezirksliste = 96713
        StatistikTage = 96714
        StatistikStrassen = 96715
        StatistikUnerledigte = 96716 '- 96799
        StatistikErledigteZVs = 96723
        StatistikEZUs = 96724
        StatistikAnzahlElektronisch = 96725
        SeriendruckEZustellungen = 96726
        StatistikUnerledigteEVs = 96717
        RechnenDienstregisterInfo = 96722
        ZaehllisteAnfrageStA = 96718
        Geschaeftsbelastung2025 = 96730
        Personalbedarfsberechnung = 96740

        '--Drucken-----------------------------------------------
        DruckenMenu = 97000
        DruckAufkleber = 97100
        DruckKBIISerie = 97104
        DruckAdressenSerien = 97202
        DruckUmschlag = 97500
        DruckPostZU2 = 97300
        DruckGV13 = 97400
        DruckGV20 = 97402

        DruckTitelblatt = 97600

        DruckAbgleichSchuVerzAG = 97700
        DruckKopierer = 97800
        DruckVerbundeneAkten = 97900
        DruckEinlieferungsliste = 97901

        '--Stammdaten--------------------------------------------
        StammdatenMenu = 98000
        StammAnwender = 98001
        StammAdressen = 98016
        StammAdressenInfo = 98019

        '--Aussendienst-------------------------------------------
        AussendienstMenu = 71000
        ADDrucken = 71300

        '--GVExtras----------------------------------------------
        ExtrasMenu = 99000
        ExtrasOptionen = 99006
        ExtrasGerichte = 99007

        ExtrasChangeDate = 99009
        ExtrasSicherung = 99010
        ExtrasRueckSpeicherung = 99011
        ExtrasEditPDF = 99012
        ExtrasDokuSicherung = 99020
        ExtrasBackupRestore = 99021
        ExtrasStartkontrolle = 99099
        ExtrasAdressenHinzu = 99106
        ExtrasDatenkontrolle = 99100
        ExtrasSucheEVInso = 99110
        ExtrasAufraeumen = 99114
        ExtrasLagerbuch = 99016
        ExtrasNummernAnpassung = 99017
        ExtrasMapAdress = 99200
        ExtrasFindTelephone = 99201
        ExtrasGerichtsAZBearbeiten = 99202
        ExtrasGeoPosition = 99203
        ExtrasDesignAendern = 99400
        ExtrasTest = 99299

        '--Support------------------------------------------------
        SupportMenu = 99500

        SupportMitteilungen = 99501             ' Newsticker Modul

        SupportUpdateMenu = 99510               ' Update Module
        SupportUpdateMeldungen = 99511          ' Update Modul Module
        SupportUpdates = 99512                  ' Gibts noch 
        SupportUpdateChangelog = 99513          ' ChangeLogs

        SupportHilfeMenu = 99520
        SupportHilfeOnlinehilfe = 99521
        ''' <summary>
        ''' Seven help members share 99522. Converting 99522 to text yields only one of the names,
        ''' and a Select Case on the value cannot tell them apart.
        ''' </summary>
        SupportHilfeWebserien = 99522
        SupportHilfeAngebote = 99522
        SupportHilfeSchulungen = 99522
        SupportHilfeDownloads = 99522
        SupportHilfeServiceleistungen = 99522
        SupportHilfeVideo = 99522
        SupportHilfeExtern = 99522

        SupportKontaktMenu = 99530              ' Modul im Programm Nummer Datenbank
        SupportKontaktDaten = 99531             ' Modul Kontaktdaten für Wartung

        SupportKontaktEMail = 99532             ' Modul zur Mail-Welt
        SupportKontaktRueckruf = 99533          ' Modul zum Rueck-Ruf erbitten
        SupportKontaktWebsite = 99534           ' Modul mit direkten Links auf die Webseite
        SupportKontaktFernwartung = 99535       ' Modul zur Fernwartung

        HilfeAktivierung = 90011
        HilfeLernvideos = 90099

        ''' <summary>
        ''' This ID has six digits and lies above the 9xxxx menu ranges.
        ''' </summary>
        XJustizKBARegistrieren = 100011

        '--Testmodul----------------------------------------
        idTest = 10010

        '--TEA_2008----------------------------------------
        idSonstRoutKVO = 74400

    End Enum

#Region "XML-Interface"

    ''' <summary>
    ''' Buttons are numbered 1 to 3 by implicit counting.
    ''' </summary>
    Public Enum eXML 'Buttons zum Holen von XJustizID/SafeId 
        eXMLXJustiz = 1
        eXMLXMeld_Anfrage
        eXMLXMeld_Antwort
    End Enum

    Public Enum eRecipDisplayType
        disNone
        disName1
        disName1_2
    End Enum

    ''' <summary>
    ''' Only GV is fixed at 3; GC_Justiz_Edition to VIB follow implicitly as 4 to 7.
    ''' </summary>
    Public Enum eEGVPClient '(absteigende Ziffer=absteigende Priorität)
        Nichtinstalliert = 0
        TestBayern = 1
        TestNRW = 2
        GV = 3
        GC_Justiz_Edition
        TestGovCom_JE
        TestBackend
        VIB
    End Enum

    ''' <summary>
    ''' eXMLTyp_GV6 is fixed at 2, so the list runs 2 to 6, matching eEGVPNachrichtenTyp from
    ''' eEGVPNachrichtGV6 on. Value 1 is eEGVPNachrichtEingang there and has no member here.
    ''' </summary>
    Public Enum eXMLTyp
        eXMLTyp_GV6 = 2
        eXMLTyp_ZenVG
        eXMLTyp_DRV
        eXMLTyp_KBA
        eXMLTyp_MRA
    End Enum

    Public Enum eEGVPNachrichtenTyp
        eEGVPNachrichtEingang = 1
        eEGVPNachrichtGV6
        eEGVPNachrichtZenVG
        eEGVPNachrichtDRV
        eEGVPNachrichtKBA
        eEGVPNachrichtMRA
    End Enum

    ''' <summary>
    ''' Zero-based: XJustiz ID 0, SAFE ID 1, name 2.
    ''' </summary>
    Public Enum eZenVG
        ZenVGXJustizID = 0
        ZenVGSafeID
        ZenVGBezeichnung
    End Enum


    Public Enum eXMLNachrichttyp 'unbedingt synchronisieren mit eXMLNachrichttyp aus DR2.ChangeEvents!!
        ''' <summary>
        ''' The negative codes -1 to -7 stand apart from the positive message types. Min is an alias
        ''' of ntVermoegensverzeichnis (1), and the members after it count up implicitly.
        ''' </summary>
        ntUnbekannt = -1
        ntZVG = -2
        ntDRV = -3
        ntZVGAntwort = -4
        ntKBA = -5
        ntMRA = -6
        ntZVSTR = -7
        Min = 1
        ntVermoegensverzeichnis = 1
        ntEintragungsanordnung
        ntVVAntwort
        ntEAOAntwort
        ntDRV_Auskunftsersuchen
        ntDRV_Auskunft_Anschrift
        ntDRV_Auskunft_Arbeitgeber
        ntDRV_Fehler
        ntDRV_Prueffall
        ntDRV_Rechnung
        ntKBA_Auskunftsersuchen
        ntKBA_Auskunft_Fahrzeug
        ntKBA_Fehler
        ntFehler
        ntAuskunftsersuchen
        ntKBA_Kopfstelle_Registrieren
        ntKBA_Kopfstelle_Antwort
        ntMRA_Antwort
        ntMRA_Anfrage
        ntMRA_Fehler
        ntZVSTR_GV6
        ntDRV_Auskunft_Unfallversicherungstraeger
        ntDRV_Versicherungsverhaeltnis
        ntDRV_Pflicht_eines_Versicherungsverhaeltnisses
        ntDRV_Sozialversicherungspflicht_eines_Beschaeftigungsverhaeltnisses
        ntDRV_Eingangsbestaetigung
        ntKBA_Auskunft
        ntKBA_Auskunft_Brief
        ntKBA_Eingangsbestaetigung
        ntKBA_Pruefziffermitteilung
        ntKBA_Gesamtbestand
        ntKBA_Zulassungsbescheinigung
        ''' <summary>
        ''' Max is fixed at 20, the value of ntMRA_Fehler. The members from ntZVSTR_GV6 (21) to
        ''' ntKBA_Zulassungsbescheinigung (32) lie above it, so a loop from Min to Max visits only 1
        ''' to 20.
        ''' </summary>
        Max = 20 'wichtig! immer den letzten unveränderlich eintragen!!!
    End Enum

    ''' <summary>
    ''' Child elements are numbered 1 to 12; eChildNothing takes the last value.
    ''' </summary>
    Public Enum eChilds
        echildNachrichtenkopf = 1
        echildGrunddaten
        echildFachdatenSchuldnerverzeichnis_Eintragung
        echildFachdatenVermoegensverzeichnis_Uebermittlung
        echildFachdatenAuskunftsersuchen
        echilddatenAbrufendeStelle
        echildsuchprofil
        echildsteuerungsinformation
        echildrtscontainer
        echildantwortSuchanfrage
        echildsuchprofilzitiert
        eChildNothing
    End Enum

    ''' <summary>
    ''' Zero-based: normal 0, not needed 1, nillable 2.
    ''' </summary>
    Public Enum eBenoetigt
        eBenoetigtNormal = 0
        eBenoetigtNein
        eBenoetigtNillable
    End Enum


    ''' <summary>
    ''' eZinstypen and Zinstypen have the same names and values but are separate types. Passing one
    ''' where the other is expected needs a conversion, and the two lists must be kept in step by
    ''' hand.
    ''' </summary>
    Public Enum eZinstypen
        TypKeinTyp = 0
        TypBasiszins = 1
        TypSRFSatz = 2
        TypSaeumnisZuschlag = 3
        TypSaeumnisSGB = 4
    End Enum

    Public Enum Zinstypen
        TypKeinTyp = 0
        TypBasiszins = 1
        TypSRFSatz = 2
        TypSaeumnisZuschlag = 3
        TypSaeumnisSGB = 4
    End Enum

#End Region

#Region "zu XML ASTA "
    ''' <summary>
    ''' Address kinds: domestic 1, foreign 2, unknown 3.
    ''' </summary>
    Public Enum eXMeldAnschriftTyp
        eXMeldAnschrTypInland = 1
        eXMeldAnschrTypAusland = 2
        eXMeldAnschrTypUnbekannt = 3
    End Enum

    ''' <summary>
    ''' Field numbers 1 to 19 are all explicit, so reordering the members does not change them.
    ''' </summary>
    Public Enum eXMeldAnschrift
        eXMeldAnschr_Hausnummer = 1
        eXMeldAnschr_PLZ = 2
        eXMeldAnschr_Strasse = 3
        eXMeldAnschr_Wohnort = 4
        eXMeldAnschr_WohnortFruehererGemeindename = 5
        eXMeldAnschr_Wohnungsstatus = 6
        eXMeldAnschr_ArtderWohnung = 7
        eXMeldAnschr_AGS = 8
        eXMeldAnschr_Staat = 9
        eXMeldAnschr_Typ = 10
        eXMeldAnschr_Unbekannt_Sachverhalt = 11
        eXMeldAnschr_HausnummerBuchstabeZusatzziffer = 12
        eXMeldAnschr_HausnummerTeilnummer = 13
        eXMeldAnschr_Stockwerkswohnungsnummer = 14
        eXMeldAnschr_Zusatzangaben = 15
        eXMeldAnschr_Wohnungsinhaber = 16
        eXMeldAnschr_DatumEinzug = 17
        eXMeldAnschr_DatumAuszug = 18
        eXMeldAnschr_WohnungAktuell = 19
    End Enum

#End Region '-############################################################################


End Module
