Imports System.Linq.Expressions

''' <summary>
''' Im Lookup Thesaurus wird eine Liste
''' der möglichen Properties gespeichert. Dies sind die verfügbaren FeldProperties. Die FeldProperties benötigen ein Mapping Feld z.B. für die GV-Spalte
''' und für die GVZ-Spalte. Dies ist die Liste dieser Mapping-Felder im Thesaurus.
''' 
''' Hinzugekommene Felder müssen in ExtDataRow.vb Function HasFeld ergänzt werden.
''' </summary>
Public Enum Felder
	''' <summary>
	''' Values start at 1, so a 0 read from an unset field matches no Felder member and needs
	''' its own handling.
	''' </summary>
	DatumErstellung = 1
	DRNr = 2
	Schuldner = 3
	Typ = 4
	Status = 5
	Kennung = 6
	GesendetVerzeichnis = 7
	EingangsVerzeichnis = 8
	NachrichtTyp = 9
	AntwortID = 10
	StatusDatei = 11
	EingangsDatum = 12
End Enum
