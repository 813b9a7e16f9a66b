Imports Workshop.WSRtmNet
Imports WSAdrValid.VALVINEX_PLZService

''' <summary>
''' Looks an address up in the VALVINEX postcode service through WSAdrValid's PLZClient (the address
''' check of clsAdressDB.AdressValid).
''' </summary>
Public Class clsAdrValid
    Implements IDisposable

    Private WithEvents mClient As New Global.WSAdrValid.WSAdrValid.PLZClient

    ''' <summary>
    ''' PLZOrt as "12345 Ort", Strasse as "Straße 12a". Returns the address the service found (with
    ''' Bundesland above 0), the one the user picked where it found several, or Nothing.
    ''' </summary>
    Public Function SvcFindAdress(ByVal PLZOrt As String, ByVal Strasse As String) As WSPostanschrift
        Dim A As New Adresse With {.PLZOrt = Trim(PLZOrt), .Strasse = Trim(Strasse)}
        Return mClient.ValidateAdress(New WSPostanschrift With {.PLZ = A.PLZ, .Ort = A.Ort, .Strasse = A.StrName,
                                                               .Hausnummer = A.HausNummer, .HnrZus = A.HausNrZusatz,
                                                               .Suchausdruck = Trim(PLZOrt & " " & Strasse)})
    End Function

    ''' <summary>
    ''' Adressen holds the prompt and the candidates, "|"-separated; Auswahl is 1-based, 0 for none.
    ''' </summary>
    Private Sub mClient_MehrereAdressen(ByVal Adressen As String, ByRef Auswahl As Integer) Handles mClient.MehrereAdressen
        Dim Teile() As String = Split(Adressen, "|")
        Dim Liste As New List(Of SelectboxItem)
        For i As Integer = 1 To UBound(Teile)
            Liste.Add(New SelectboxItem(Teile(i)))
        Next
        clsRtm.SelectBox(Liste, Teile(0), Auswahl, Nothing)
    End Sub

    Public Sub Dispose() Implements IDisposable.Dispose
        mClient?.Dispose()
        mClient = Nothing
    End Sub
End Class
