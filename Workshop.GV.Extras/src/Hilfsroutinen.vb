Imports Workshop.WSRtmNet


Public Module Hilfsroutinen
	''' <summary>
	''' liefert die geographischen Koordinaten einer Adresse
	''' </summary>
	Public Function GetGeoPosition(ByVal Adr As Adresse, ByRef InternetActive As Boolean) As GeoPosition


		' Because InternetActive is passed ByRef, any change GeoPosition makes to it reaches the
		' caller.
		With New clsMapAdress
			Return .GeoPosition(Adr, True, InternetActive)
		End With

	End Function
End Module
