''' <summary>
''' Interface zum Erstellen und Auslesen von XJustiz-Nachrichten.
''' </summary>
Public Interface IXJustizNachrichten

	''' <summary>
	''' Es wird die Nachricht 0005005 aus der XML-Datei erstellt.
	''' </summary>
	''' <param name="Parameter"></param>
	''' <param name="Args"></param>
	''' <returns></returns>
	Function CreateNachricht0005005(Parameter As XJustizParameter, Optional Args As Dictionary(Of String, Object) = Nothing) As XJustizResult

	''' <summary>
	''' Es wird die Nachricht 0005006 aus der XML-Datei erstellt.
	''' </summary>
	''' <param name="Parameter"></param>
	''' <param name="Args"></param>
	''' <returns></returns>
	Function CreateNachricht0005006(Parameter As XJustizParameter, Optional Args As Dictionary(Of String, Object) = Nothing) As XJustizResult

	''' <summary>
	''' Es wird die Nachricht 0900003 aus der XML-Datei erstellt.
	''' </summary>
	''' <param name="Parameter"></param>
	''' <param name="Args"></param>
	''' <returns></returns>
	Function CreateNachricht0900003(Parameter As XJustizParameter, Optional Args As Dictionary(Of String, Object) = Nothing) As XJustizResult

	''' <summary>
	''' Es wird die Nachricht 0900006 aus der XML-Datei erstellt.
	''' </summary>
	''' <param name="Parameter"></param>
	''' <param name="Args"></param>
	''' <returns></returns>
	Function CreateNachricht0900006(Parameter As XJustizParameter, Optional Args As Dictionary(Of String, Object) = Nothing) As XJustizResult

	''' <summary>
	''' Es wird die Nachricht 1500001 aus der XML-Datei ausgelesen.
	''' </summary>
	''' <param name="Parameter"></param>
	''' <param name="Args"></param>
	''' <returns></returns>
	Function ReadNachricht1500001(Parameter As XJustizParameter, Optional Args As Dictionary(Of String, Object) = Nothing) As XJustizResult

	''' <summary>
	''' Es wird die Nachricht 1500002 aus der XML-Datei ausgelesen.
	''' </summary>
	''' <param name="Parameter"></param>
	''' <param name="Args"></param>
	''' <returns></returns>
	Function ReadNachricht1500002(Parameter As XJustizParameter, Optional Args As Dictionary(Of String, Object) = Nothing) As XJustizResult

	''' <summary>
	''' Es wird die Nachricht 1500003 aus der XML-Datei ausgelesen.
	''' </summary>
	''' <param name="Parameter"></param>
	''' <param name="Args"></param>
	''' <returns></returns>
	Function ReadNachricht1500003(Parameter As XJustizParameter, Optional Args As Dictionary(Of String, Object) = Nothing) As XJustizResult

	''' <summary>
	''' Es wird die Nachricht 1500004 anhand einer XMeldAuftrag (Vorgang) erstellt.
	''' </summary>
	''' <param name="Parameter"></param>
	''' <param name="Args"></param>
	''' <returns></returns>
	Function CreateNachricht1500004(Parameter As XJustizParameter, Optional Args As Dictionary(Of String, Object) = Nothing) As XJustizResult

	''' <summary>
	''' Es wird die Nachricht 1500005 aus der XML-Datei ausgelesen.
	''' </summary>
	''' <param name="Parameter"></param>
	''' <param name="Args"></param>
	''' <returns></returns>
	Function ReadNachricht1500005(Parameter As XJustizParameter, Optional Args As Dictionary(Of String, Object) = Nothing) As XJustizResult

	''' <summary>
	''' Es wird die Nachricht 1500006 aus der XML-Datei ausgelesen.
	''' </summary>
	''' <param name="Parameter"></param>
	''' <param name="Args"></param>
	''' <returns></returns>
	Function ReadNachricht1500006(Parameter As XJustizParameter, Optional Args As Dictionary(Of String, Object) = Nothing) As XJustizResult

	''' <summary>
	''' Es wird die Nachricht 1500007 aus der XML-Datei ausgelesen.
	''' </summary>
	''' <param name="Parameter"></param>
	''' <param name="Args"></param>
	''' <returns></returns>
	Function ReadNachricht1500007(Parameter As XJustizParameter, Optional Args As Dictionary(Of String, Object) = Nothing) As XJustizResult

	''' <summary>
	''' Es wird die Nachricht 2500001 anhand einer XMeldAuftrag (Vorgang) erstellt.
	''' </summary>
	''' <param name="Parameter"></param>
	''' <param name="Args"></param>
	''' <returns></returns>
	Function CreateNachricht2500001(Parameter As XJustizParameterGVZ, Optional Args As Dictionary(Of String, Object) = Nothing) As XJustizResult

	''' <summary>
	''' Es wird die Nachricht 2500001 aus der XML-Datei ausgelesen.
	''' </summary>
	''' <param name="Parameter"></param>
	''' <param name="Args"></param>
	''' <returns></returns>
	Function ReadNachricht2500001(Parameter As XJustizParameterGVZ, Optional Args As Dictionary(Of String, Object) = Nothing) As XJustizResultGVZ

	''' <summary>
	''' Es wird die Nachricht 2500002 anhand einer XMeldAuftrag (Vorgang) erstellt.
	''' </summary>
	''' <param name="Parameter"></param>
	''' <param name="Args"></param>
	''' <returns></returns>
	Function CreateNachricht2500002(Parameter As XJustizParameterGVZ, Optional Args As Dictionary(Of String, Object) = Nothing) As XJustizResult

	''' <summary>
	''' Es wird die Nachricht 2500002 aus der XML-Datei ausgelesen.
	''' </summary>
	''' <param name="Parameter"></param>
	''' <param name="Args"></param>
	''' <returns></returns>
	Function ReadNachricht2500002(Parameter As XJustizParameterGVZ, Optional Args As Dictionary(Of String, Object) = Nothing) As XJustizResultGVZ

	''' <summary>
	''' Es wird die Nachricht 2600003 anhand einer XMeldAuftrag (Vorgang) erstellt.
	''' </summary>
	''' <param name="Parameter"></param>
	''' <param name="Args"></param>
	''' <returns></returns>
	Function CreateNachricht2600003(Parameter As XJustizParameterGVZ, Optional Args As Dictionary(Of String, Object) = Nothing) As XJustizResult

	''' <summary>
	''' Es wird die Nachricht 2600003 aus der XML-Datei ausgelesen.
	''' </summary>
	''' <param name="Parameter"></param>
	''' <param name="Args"></param>
	''' <returns></returns>
	Function ReadNachricht2600003(Parameter As XJustizParameterGVZ, Optional Args As Dictionary(Of String, Object) = Nothing) As XJustizResultGVZ
End Interface

''' <summary>
''' Values are explicit and have gaps (3 to 12, 21, 22 and 24 are unassigned), so a member is
''' identified by its number, not its place in the list; a new member needs a number not already
''' in use.
''' </summary>
Public Enum eAbrechnung
	abrPROZENT = 1
	abrHOECHSTENT = 13
	abrPROZENTUEBERENT = 14
	abrHOECHSTEINZELENT = 15
	abrPROZENTSTEUERENT = 16
	abrPROZENTVER = 17
	abrHOECHSTVER = 18
	abrPROZENTUEBERVER = 19
	abrHOECHSTEINZELVER = 20
	abrPROZENTSTEUERVER = 2
	abrVOLLSTRBEZIRK = 23
	abrPERSONALNR = 25
	abrSTAND = 26
	abrSTEUERKLASSE = 27
	abrKINDER = 28
	abrKONFESSION = 29
	abrSTEUERRK = 30
	abrSTEUEREV = 31
	abrFREIBETRAG = 32
	abrGEHALT = 33
	abrHOEHERENT = 34
	abrHOEHERVER = 35
	abrDIENSTSTELLE = 36
	abrGERICHTSKASSE = 37
	abrKASSENZEICHEN = 38
	abrADRESSEGKASSE = 39
	abrADRESSEGKASSEN2 = 40
	abrADRESSEGKASSESTRASSE = 41
	abrADRESSEGKASSEPLZORT = 42
	abrADRESSEGKASSEKONTO = 43
	abrADRESSEGKASSEBANK = 44
	abrADRESSEGKASSEBLZ = 45
	abrFAXNR = 46
	abrREFNRMONAT = 47
	abrREFNRQUARTAL = 48
	abrSACHKOSTENPAUSCHALE = 49
	abrSACHKOSTENERHOEHUNG = 50
	abrPERSONALGEMEINKOSTEN = 51
	abrPERSONALKOSTEN = 52
	''' <summary>
	''' Each PK_ pair uses consecutive numbers, with _1 odd and _2 even (53/54 up to 59/60).
	''' </summary>
	abrPK_ALLGEMEIN_1 = 53
	abrPK_ALLGEMEIN_2 = 54
	abrPK_LOHNSTEUER_1 = 55
	abrPK_LOHNSTEUER_2 = 56
	abrPK_KIRCHENSTEUER_1 = 57
	abrPK_KIRCHENSTEUER_2 = 58
	abrPK_SOLI_1 = 59
	abrPK_SOLI_2 = 60
	abrANORDNUNGSSTELLENNR = 61
	abrSTAMMNR = 62
	abrADRESSELANDESAMT = 63
	abrADRESSELANDESAMTNAME2 = 64
	abrADRESSELANDESAMTSTRASSE = 65
	abrADRESSELANDESAMTPLZORT = 66
End Enum

''' <summary>
''' There is no access modifier: an enum declared in a namespace defaults to Friend, so
''' eAnwender is visible only inside this assembly.
''' </summary>
Enum eAnwender
	anwNAMELANG = 1
	anwNAMEKURZ = 2
	anwDIENSTLANG = 3
	anwDIENSTKURZ = 4
	anwSTRASSE = 5
	anwORT = 6
	anwTELEFON = 7
	anwFAX = 8
	anwMOBIL = 9
	anwEMAIL = 10
	anwWEB = 11
	''' <summary>
	''' The second account block mirrors the first at +5: anwKONTO1 12 to anwBIC1 16, then
	''' anwKONTO2 17 to anwBIC2 21.
	''' </summary>
	anwKONTO1 = 12
	anwBANK1 = 13
	anwBLZ1 = 14
	anwIBAN1 = 15
	anwBIC1 = 16
	anwKONTO2 = 17
	anwBANK2 = 18
	anwBLZ2 = 19
	anwIBAN2 = 20
	anwBIC2 = 21
	anwSELBSTBUCHER = 22
	anwGLAEUBIGERID = 23
	anwLEER2 = 24
	anwLEER3 = 25
	anwSTEMPEL = 26
	anwSPRECHSTDZEILE2 = 27
	anwSPRECHSTDSTRASSE = 28
	anwSPRECHSTDORT = 29
	anwSPRECHSTDTEL = 30
	anwSPRECHSTDFAX = 31
	anwGERICHT = 32
	''' <summary>
	''' The _2 fields mirror anwSTEMPEL to anwGERICHT at +7, so anwSTEMPEL 26 becomes
	''' anwSTEMPEL_2 33 and anwGERICHT 32 becomes anwGERICHT_2 39.
	''' </summary>
	anwSTEMPEL_2 = 33
	anwSPRECHSTDZEILE2_2 = 34
	anwSPRECHSTDSTRASSE_2 = 35
	anwSPRECHSTDORT_2 = 36
	anwSPRECHSTDTEL_2 = 37
	anwSPRECHSTDFAX_2 = 38
	anwGERICHT_2 = 39
	anwLEER4 = 40
	anwLEER5 = 41
	anwLEER6 = 42
	anwADRESSEGERICHT = 43
	anwADRESSEGERICHT_N2 = 44
	anwADRESSEGERICHT_STRASSE = 45
	anwADRESSEGERICHT_PLZORT = 46
	anwADRESSEGERICHT_ZEIT1 = 47
	anwADRESSEGERICHT_ZEIT2 = 48
	anwADRESSEGERICHT_TEL = 49
	anwADRESSEGERICHT_FAX = 50
	anwADRESSEGERICHT_EMAIL = 51
	anwSPRECHSTUNDENBLOCK = 52
	anwAG_XJUSTIZ_ID = 53
	anwZENVG_XJUSTIZ_ID = 54
	anwZENVG_SAFE_ID = 55
	anwBEDARFSTRAEGERKENNUNG = 56
	anwPORTAL_NAME = 57
	anwPORTAL_PASSWORT = 58
	anwRG_XJUSTIZ_ID = 59
	anwJUSTIZAUKTION_NAME = 60
	anwJUSTIZAUKTION_PASSWORT = 61

	'Mit 2.20 eingefügt.
	anwDRV_SAFE_ID = 62
	anwAG2_XJUSTIZ_ID = 63
	anwGEOL = 64
	anwGEOB = 65
	anwGEOLAG = 66
	anwGEOBAG = 67
	anwZERTIFIKAT = 68
	anwZERTIFIKATPW = 69
	anwOrganisationsEinheit = 70
	anwOEName1 = 71
	anwOEName2 = 72
	anwOEStrasse = 73
	anwOEPLZOrt = 74
	anwPersonalNrGV = 75
	anwSteuerNummer = 76
	anwOEEMail_SafeID = 76
	''' <summary>
	''' 77 is the highest value, so a new field goes after it at 78.
	''' </summary>
	anwWirtschaftsID = 77
End Enum


''' <summary>
''' Der Enumstring wird im Feld Typ der XMeldVerzeichnis gespeichert. Wird in Besonderheit Mahnen gebraucht, um zu wissen welche Mahnung
''' weggelegt wurde. Damit können auch die entsprechenden Nachrichten immer 
''' Die Reihenfolge der Enums (10's) muss immer beibehalten werden. Es dürfen nur immer neue am Ende hinzugefügt werden.
''' </summary>
Public Enum eVorgaenge
	''' <summary>
	''' Values run from 1001 to 1031 without a gap; a new entry goes at the end as 1032, and no
	''' existing number may be changed or reused.
	''' </summary>
	Zahlungsaufforderung = 1001

	EVLadung = 1002
	HBLadung = 1003
	GeldEmpfang = 1004
	Tilgungsplan = 1005								'Neuer Tilgungsplan
	Ratenzahlung = 1006
	VermoegensVerzeichnis = 1007
	LoeschenTilgungsplan = 1008						 'Löschen Tilgungsplan neu: 1120 alt: 1320
	PostZustellung = 1009
	Drittauskunft = 1010
	AnfrageAufenthalt = 1011
	AnfrageAuskunft = 1012
	VorschussAnforderung = 1013
	RTZTeilzahlung = 1014
	RTZRestzahlung = 1015
	KB2OffenerPosten = 1016
	KB1Vorschuss = 1017
	KB1Scheck = 1018

	'Kosten ELBA im ELBA-Fenster

	NeuesVvzUebermitteln = 1019
	NeueEAO = 1020

	'Kosten Callcenter im Vorgangsfenster.
	AntwortZebVgVV = 1021 'Antwort auf Zebra VgVV-Auftrag senden. Kosten: 12,00
	AntwortZenVgEAO = 1022	 'Antwort auf ZenVG EAO' bzw. VV/SV senden. Kosten:12,00
	AntwortDrvAdresse = 1023
	AntwortDrvArbeitgeber = 1024 'Antwort auf Abfrage AG-Anschrift senden. Kosten: 12,00
	AntwortKbaFahrzeug = 1025 'Antwort auf Anfrage Kba senden. Kosten: 2,00


	Erledigt = 1026
	Weglegen = 1027
	AkteNeuEintragen = 1028

	AntwortMRA = 1029 'Antwort auf Nachmeldung MRA BVV senden. Kosten: 12,00

	BZStAnfrage = 1030 'Anfrage an das BZSt in Bestandsdaten DS2
	BZStErgebnis = 1031 'Anfrage an das BZSt in Bestandsdaten DS2
End Enum

''' <summary>
''' Der ZU-Status hilft bei der Erstellung einer ZU-E-Mail, damit diese nicht versehentlich doppelt erstellt wird, weil z.B. die Verbindung abbricht und man glaubt
''' die E-Mail wäre nicht versendet worden. Wird in der WSSandhaltungZUBereitstellung EnumListZUStatus(), GenerateZUZMail... verwendet
''' und in jedem ZU- Manie-Schriftsatz übergeben.
''' </summary>
Public Enum eZUStatus
	''' <summary>
	''' Values start at 1, so 0, the default of an unassigned variable, names no status and not
	''' yet set stays distinct from stBereitgestellt.
	''' </summary>
	stBereitgestellt = 1
	stAbgeholt = 2
	stVersendet = 3
End Enum
