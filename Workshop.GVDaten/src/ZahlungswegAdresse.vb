Imports Workshop.WSRtmNet

''' <summary>
''' Adresse eines Zahlungswegs der Akte (Kostenschuldner, Zahlungsempfänger): die Anschrift mit
''' Bankverbindung aus der Erweiterung erwZAHLUNGSWEG, dazu Kosteneinzug und Schecknummer.
''' </summary>
Public Class ZahlungswegAdresse
    Inherits AdresseMitDB

    ''' <summary>
    ''' Index in die Tabelle ProgrammDaten.Kosteneinzug, als Text gespeichert (Spalte 5).
    ''' </summary>
    Public Property Kosteneinzug As String

    ''' <summary>
    ''' Schecknummer (Spalte 6).
    ''' </summary>
    Public Property ScheckNr As String
End Class
