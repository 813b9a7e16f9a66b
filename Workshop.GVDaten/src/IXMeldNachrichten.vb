''' <summary>
''' Each method takes its parameter object plus an optional Args dictionary; Args defaults to
''' Nothing, so an implementation must not assume a dictionary is present.
''' </summary>
Public Interface IXMeldNachrichten
	''' <summary>
	''' Es wird die Nachricht 1330 (31.1) Vollstreckungs-/Sicherungsauftrag erstellt.
	''' </summary>
	''' <param name="Parameter"></param>
	''' <param name="Args"></param>
	''' <returns></returns>
	Function CreateNachricht1330(Parameter As XMeldParameter, Optional Args As Dictionary(Of String, Object) = Nothing) As XMeldResult

	''' <summary>
	''' Es wird die Nachricht 1331 (31.1) Empfangsbestätigung/Zahlungsmitteilung je Auftrag aus der XML-Datei ausgelesen.
	''' </summary>
	''' <param name="Parameter"></param>
	''' <param name="Args"></param>
	''' <returns></returns>
	Function ReadNachricht1331(Parameter As XMeldParameter, Optional Args As Dictionary(Of String, Object) = Nothing) As XMeldResult

	''' <summary>
	''' Es wird die Nachricht 0910 (31.1) Bestätigung der Übernahme der ESTA-Beitreibungsaufträge in die gerichtliche Vollstreckung aus der XML-Datei ausgelesen.
	''' </summary>
	''' <param name="Parameter"></param>
	''' <param name="Args"></param>
	''' <returns></returns>
	Function ReadNachricht0910(Parameter As XMeldParameter, Optional Args As Dictionary(Of String, Object) = Nothing) As XMeldResult

End Interface

''' <summary>
''' Die Werte 1-5 sind im GVZ-Client bereits Zebra-Callcenter implementiert
''' und müssen daher so bleiben.
''' </summary>
Public Enum TypZUStatistik
	''' <summary>
	''' Values are explicit, so the listing order (PersZU 2 before PostZU 1) carries no meaning;
	''' value 4 is not assigned.
	''' </summary>
	Keine = 0					 'Allg. Rückgriff auf vorherige Statistiken
	PersZU = 2					' Zustellstatistik Gerichtsvollzieher/zust. Behörde Stufe 5	
	PostZU = 1				' Zustellstatistik  Gerichtsvollzieher/zust. Behörde Stufe 3 mit 1-Uhr-Dienst
	Z840er = 3				' Zustellungsmeldung nach § 840
	Elektronisch = 5		' Stufe 5 Elektronischer Roboter
End Enum

''' <summary>
''' Das Enum wird im Feld "Typ" gespeichert. Die Reihenfolge der Enums
''' muss immer beibehalten werden. Es dürfen nur immer neue am Ende hinzugefügt werden.
''' Danach müssen die vorhandenen XMeldVorgang aktualisiert werden. (siehe UpdateTypeTo...).
''' </summary>
Public Enum TypVorkommnis
	''' <summary>
	''' Values start at 1, so 0, the default of an unset field, matches no member.
	''' </summary>
	Beleidigung = 1
	BedrohungOhneWaffe = 2
	BedrohungMitHiebwaffe = 3
	BedrohungMitSchusswaffe = 4
	PolizeilicheHilfe = 5
	Gefaehrlichkeitsabfrage = 6
	Beleidigung_RB = 7
	BedrohungOhneWaffe_RB = 8
	BedrohungMitHiebwaffe_RB = 9
	BedrohungMitSchusswaffe_RB = 10
End Enum
