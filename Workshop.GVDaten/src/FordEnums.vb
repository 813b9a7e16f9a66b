Imports System.Reflection

''' <summary>
''' Holds the code type, print and calculation enums; the Private ones can be used only inside
''' this module.
''' </summary>
Public Module FordEnums

	''' <summary>
	''' Die Codetypen werden als Bitmasken benötigt. Wird ein Wert Above 31 benötigt, dann muss dieser Wert
	''' in Extension.FordTypen aufgenommen werden und daraufhin MaxFordTypen neu bestimmt werden.
	''' </summary>
	''' <remarks> Sollen Bausteine erstellt werden, so müssen die LIB.BausteinTypen aktualisiert (NeueLIBImportieren) werden!</remarks>
	Public Enum eCodetypen
		''' <summary>
		''' 0 sets no bit in a mask, so it stands for no code type; it is also the value of an
		''' unassigned variable.
		''' </summary>
		None = 0

		'78xx Vollstreckungsauftrag
		HF = 1   'Hauptforderung DM
		KU = 2   'Betrag Kurzbezeichnung DM
		KV = 3   'Betrag für Kostenvorschuss DM
		ZA = 4   'Bereits gezahlter Betrag €
		ZAEH = 5   'Bereits gezahlter Betrag €
		ZAEK = 6   'Bereits gezahlter Betrag €
		ZAHF = 7   'Bereits gezahlter Betrag für Hauptforderung €
		HFZ = 8   'Hauptforderung €
		HFD = 9   'Dauerforderung DM
		ZMIN = 10   'Bereits gezahlter Zinsbetrag (fortlaufende Ziffer) €
		Saldo = 11   'Restforderung €
		HFPLUS = 12   'Dauerforderung € (seit 1.1.2002)
		ZABGB497 = 13   'Bereits gezahlter Betrag nach § 497 BGB - seit 1.4.2016 der AngabeBetrag
		ZPLUS = 14  ' Bereits gezahlter Betrag nach § 497 BGB * 1.4.2016 der AngabeBetrag
		ZMAX = 15   'Bereits gezahlter Zinsbetrag (max. 3 E)
		HFL = 16   'Hauptforderung - Textliche Betragserläuterung
		HFB = 17   'Hauptforderung - Betragserläuterung (Diktatbezugnahme im Folgenden)
		ZHF = 18   'Kostenvorschuss
		HF0 = 19   'Ordnung 0   'Anspruch
		HF1 = 20   'Ordnung 1   'Betrag
		HF2 = 21   'Ordnung 2   'Fälligkeit
		HF3 = 22   'Ordnung 3   'Zinssatz
		HF4 = 23   'Ordnung 4   'Zinssatz ab
		HF5 = 24   'Ordnung 5   'Betrag
		HF6 = 25   'Ordnung 6   'Zinssatz
		HF7 = 26   'Ordnung 7   'Zinssatz ab
		HF8 = 27   'Ordnung 8   'Erläuterung ohne Betragsangabe
		HF9 = 28   'Ordnung 9   'Gerichtliche Kostenentscheidung
		KVB = 29   'Betrag für Kostenvorschuss in Brutto €
		HFSZ = 30   'Hauptforderung Summe Zins DM
		HFSGB = 31   'Hauptforderung Summe Zins nach § 497 BGB  € - seit 1.4.2016 der AngabeBetrag
		''' <summary>
		''' This shares 31 with HFSGB, the highest code. Per the summary, a code above 31 no
		''' longer fits the mask, so it must go into Extension.FordTypen and MAXFORDTYPEN must
		''' be set again.
		''' </summary>
		MAXFORDTYPEN = 31

		OBERGRENZE = 255
	End Enum

	Private Enum eDruckTyp
		dtNormalDruck = 0
		dtZusammenstellung = 1
	End Enum


	Private Enum eProzedur
		Text = 0
		Linie = 1
		Rechteck = 2
		Winkel = 3
		SpaltenPosition = 4
		DruckZeile = 5
		SchriftGroesse = 6
	End Enum

	Private Enum eFormat
		Linksbuendig = 0
		''' <summary>
		''' RechtsBuendig and Zentriert are single bits (128, 256); Linksbuendig is 0, the value
		''' when neither bit is set.
		''' </summary>
		RechtsBuendig = 128
		Zentriert = 256
	End Enum


	''' <summary>
	''' Art eines Textes
	''' </summary>
	Public Enum eDruckart
		eText = 0
		eMehrzeiligerText = 1
		eOverlay = 2
	End Enum

	''' <summary>
	''' Ausführungsart
	''' </summary>
	Public Enum eRechnen
		''' <summary>
		''' There are no explicit values: NurRechnen is 0 and the default, and the rest count up
		''' to ZwischenAblage = 3, so inserting a member shifts every later value.
		''' </summary>
		NurRechnen
		RechnenUndDrucken 'drucken mit Hilfe des Ordners
		ASCII 'Datei mit Hilfe des Ordnewrs zu erstellen. Der Ordner hat das Lesezeichen @nbb.
		ZwischenAblage
	End Enum

	''' <summary>
	''' Wenn nichts eingebbar so ist die WichtungSortierfolge kleiner (schlechter).
	''' </summary>
	Public Enum eWichtung
		WichtungSortierfolge = 0
		WichtungSperrmaske = 1
	End Enum

	Public Enum eCodeName
		CodeNameKurz = 0
		CodeNameLang = 1
	End Enum

End Module
