' Opens an address on a web map or route, starts a phone-book search for it, or geocodes it into
' coordinates, depending on the Function argument passed to Go. Go picks the target address and an
' optional start address, loads the per-user registry options into the m-fields via ReadOptions,
' and then dispatches to ShowMap, ShowTel or GeoPosition; without an address it opens the options
' assistant instead. The map and phone paths fill URL templates through InsertMsg or Einsetzen and
' hand the result to the shell. The geocoding path queries an online service, parses the XML
' answer, writes the street, postal town and country it finds back into the passed Adresse, and
' returns a GeoPosition. The option assistants fill their pages from the m-fields, copy the input
' back when results are saved, and persist it through WriteOptions, so those fields link registry,
' dialog and use.
Imports System.Xml
Imports Workshop.WSRtmNet
Imports WSHelper

Public Class clsMapAdress
   Inherits WSClass

#Region " Member "

   ''' <summary>
   ''' Set from the Function argument in Go. ReadOptions, WriteOptions and ShowOptions test only for
   ''' Map and treat every other value as the phone branch.
   ''' </summary>
   Private Enum PrgFunction
      Map = 1
      Telephone
      Position
   End Enum

   ''' <summary>
   ''' Route template: %1 target, %2 start, %4 map type letter, %5 travel mode flag, %6 encoding
   ''' name.
   ''' </summary>
   Const GOOGLE_ROUTE = "http://maps.google.de/maps?f=q&hl=de&ie=%6&dirflg=%5&t=%4&saddr=%2&daddr=%1"
   ''' <summary>
   ''' Single map template: %1 target, %3 zoom, %4 map type letter, %6 encoding name.
   ''' </summary>
   Const GOOGLE_MAP = "http://maps.google.de/maps?f=q&hl=de&ie=%6&z=%3&t=%4&q=%1"
   ''' <summary>
   ''' %1 encoded postal town, %2 encoded street, %3 zoom, %4 vector or hybrid. Einsetzen fills the
   ''' first three and InsertMsg fills %4.
   ''' </summary>
   Const GOYELLOW_MAP = "https://goyellow.de/map/%1/%2/?z=%3&map=%4"

   ''' <summary>
   ''' %1 receives the CodeString text, encoded by WSStart.InternetString according to mKodierung.
   ''' </summary>
   Const GOOGLE_GEO = "https://maps.googleapis.com/maps/api/geocode/xml?address=%1&sensor=false&region=de"
   ''' <summary>
   ''' %1 receives the CodeString text, always encoded as UTF-8. The answer is XML with place
   ''' elements under searchresults.
   ''' </summary>
   Const OSM_GEO = "https://nominatim.openstreetmap.org/search?format=xml&addressdetails=1&countrycode=de&q=%1"
   ''' <summary>
   ''' Its text answer must contain OK, in any case, before GeoPositionOSM sends the real query.
   ''' </summary>
   Const OSM_CHECK = "https://nominatim.openstreetmap.org/status?format=text"
   Const OSM_COPYRIGHT = "https://www.openstreetmap.org/copyright/de"

   Private Enum GeoProvider
      Google = 0
      OpenStreetMap
   End Enum
   ''' <summary>
   ''' Every ReadOptions call sets this to OpenStreetMap; before ReadOptions has run it holds its
   ''' default value, Google.
   ''' </summary>
   Private mUseProvider As GeoProvider

   ''' <summary>
   ''' Values 1 to 4 pick the letters of TYPEN in ShowMap and must keep the order of the map type
   ''' options in the assistant. DEF_TYP is an alias of Hybrid and replaces out-of-range stored
   ''' values.
   ''' </summary>
   Private Enum KartenTyp
      Karte = 1
      Bild
      Hybrid
      Terrain

      DEF_TYP = Hybrid
   End Enum

   ''' <summary>
   ''' Phone search templates use %1 for the name, %2 for the town and %3 for the street.
   ''' GOYELLOW_TEL has no %3, so the street is dropped for it.
   ''' </summary>
   Const GOYELLOW_TEL = "https://goyellow.de/suche/%1/%2"
   Const DASTELEFONBUCH_TEL = "https://dastelefonbuch.de/?kw=%1&ort=%2&strasse=%3&cmd=search"
   Const DASOERTLICHE_TEL = "https://dasoertliche.de/?form_name=search_nat&kw=%1&ci=%2+%3"

   ''' <summary>
   ''' Subkey under HKEY_CURRENT_USER that holds every value ReadOptions reads and WriteOptions
   ''' writes.
   ''' </summary>
   Const REG_KEY = "MapAdress"

   ''' <summary>
   ''' DEF_ZOOM replaces stored zoom values outside 1..MAX_ZOOM, while the assistant itself allows
   ''' only 1..DEF_ZOOM + 1.
   ''' </summary>
   Const DEF_ZOOM = 16
   Const MAX_ZOOM = 19
   ''' <summary>
   ''' One letter per KartenTyp value, picked with Mid(TYPEN, mKartentyp, 1): 1 gives m, 2 gives k,
   ''' 3 gives h and 4 gives p.
   ''' </summary>
   Const TYPEN = "mkhp"
   ''' <summary>
   ''' Caps the custom application strings, both when read from the registry and as the edit field
   ''' length.
   ''' </summary>
   Private Const MAX_APPLENGTH = 1024

   Private Enum Kodierung
      Ansi = 1
      UTF8

      MAX_KODIERUNG = UTF8
      DEF_KODIERUNG = Ansi
   End Enum
   ''' <summary>
   ''' Shared by the map and phone paths. ReadOptions loads it from MapCoding or TelCoding depending
   ''' on mFunction, and CodePart and GeoPositionGoogle use it to choose UTF-8 over ANSI.
   ''' </summary>
   Private mKodierung As Kodierung = Kodierung.Ansi

   Private mFunction As PrgFunction

   Private mRouting As Boolean
   Private mMapProvider As MapProvider
   Private mMapApplication As String
   Private mKartentyp As KartenTyp
   Private mRouteType As RouteTypes
   Private mZoom As Integer

   Private mTelProvider As TelProvider
   Private mTelApplication As String

   ''' <summary>
   ''' WithEvents routes each assistant's events to the handlers in Optionsseiten. ShowOptions
   ''' creates a fresh instance for every display.
   ''' </summary>
   Private WithEvents MapOptions As frmWSAssistent
   Private WithEvents TelOptions As frmWSAssistent

#End Region

#Region " Start "
   Public Overrides Function Go(GoParams As GoParams) As DialogResult
      Dim Start As Adresse = Nothing
      Dim Ziel As Adresse = Nothing

      MyBase.Go(GoParams)

      If GoParams.Args IsNot Nothing Then
         With GoParams.Args
            If .ContainsKey("Function") Then
               ' UCase makes the keys case-insensitive. The vbNullString case matches an empty
               ' string, so an empty Function means map, and any other text leaves mFunction
               ' unchanged.
               Select Case UCase(.Item("Function").ToString)
                  Case vbNullString, "MAP" : mFunction = PrgFunction.Map
                  Case "TEL" : mFunction = PrgFunction.Telephone
                  Case "GEO" : mFunction = PrgFunction.Position
               End Select
            End If
            If .ContainsKey("Adresse") Then
               ' Values of another type are ignored rather than converted, so Ziel or Start stays
               ' Nothing.
               If TypeOf .Item("Adresse") Is Adresse Then Ziel = .Item("Adresse")
            End If
            If .ContainsKey("Start") Then
               If TypeOf .Item("Start") Is Adresse Then Start = .Item("Start")
            End If
         End With
      End If

      If Ziel Is Nothing Then
         ' Any error while asking the active form for its Adresse object is swallowed, leaving
         ' Ziel Nothing, which then opens the options dialog.
         On Error Resume Next
         If Not WSStart.MainForm.ActiveMdiChild Is Nothing Then Ziel = WSStart.MainForm.ActiveForm.Object("Adresse")
         On Error GoTo 0
      End If

      ' Must run before both branches: ShowOptions fills the dialog from the m-fields, and the
      ' functions build their URLs from them.
      ReadOptions()
      If Ziel Is Nothing Then
         ShowOptions()
      Else
         Select Case mFunction
            Case PrgFunction.Map : ShowMap(Start, Ziel)
            Case PrgFunction.Position : GeoPosition(Ziel)
            Case PrgFunction.Telephone : ShowTel(Ziel)
         End Select
      End If

   End Function
#End Region

#Region " GeoPosition "

   Public Function GeoPosition(Adr As Adresse, Optional NoMessageBox As Boolean = False, Optional ByRef InternetActive As Boolean = True) As GeoPosition
      ' Static locals of an instance method live per object, so the Geo option check runs once per
      ' instance. If the Geo flag is not set, the options assistant opens first.
      Static FirstRun As Boolean

      Dim GPos As GeoPosition = Nothing

      If Not FirstRun Then
         If Not clsRtm.BoolOption(REG_KEY, "Geo") Then ShowOptions()
         FirstRun = True
      End If

      ' Both services return Nothing on failure, for a post-box address, or when nothing was
      ' found.
      Select Case mUseProvider
         Case GeoProvider.Google : GPos = GeoPositionGoogle(Adr, NoMessageBox, InternetActive)
         Case GeoProvider.OpenStreetMap : GPos = GeoPositionOSM(Adr, NoMessageBox, InternetActive)
      End Select

      ' Silent calls skip the box. Longitude comes from ToString(True) and latitude from
      ' ToString(False).
      If Not GPos Is Nothing AndAlso Not NoMessageBox Then
         Call clsRtm.WSMsgBox(Adr.Adr1Zeile & ":" & vbCr & "Offizielle Adresse: " & vbNewLine & GPos.OffizielleAdresse & vbCr & "ist an den Koordinaten Länge " & GPos.ToString(True) & vbCr & "Breite " & GPos.ToString(False), "Geo-Koordinaten", Declarations.WSMsgBoxButtons.OKOnly, Declarations.TDStandardIcon.Information, Nothing)
      End If

      Return GPos
   End Function

   ''' <summary>
   ''' Works in three steps (throttle, status check, query). The first place found supplies the
   ''' coordinates and overwrites street, postal town and country of Adr.
   ''' </summary>
   Public Function GeoPositionOSM(Adr As Adresse, Optional NoMessageBox As Boolean = False, Optional ByRef InternetActive As Boolean = True) As GeoPosition
      Static LastOSMRequest As DateTime

      Dim GPos As GeoPosition = Nothing
      Dim AdrString As String

      Dim iRec As Integer
      Dim sVal As String
      Dim Antwort As String = Nothing

      Dim xDoc As XmlDocument
      Dim xRoot As XmlNode
      Dim xParent As XmlNode
      Dim xMap As XmlNamedNodeMap
      Dim xNode As XmlNode
      Dim xList As XmlNodeList

      Dim cResults As Integer

      Dim strStraße As String = Nothing
      Dim strNummer As String = Nothing
      Dim strPLZ As String = Nothing
      Dim strOrt As String = Nothing
      Dim strLand As String = Nothing

      ' Keeps at least about one second between queries. A gap of a day or more, which includes
      ' the first call when the static Date is still its default, only stores the time. Otherwise
      ' the elapsed milliseconds, which fit an Integer within a day, set the pause: 300 ms since
      ' the last call gives Sleep(710).
      If (Now - LastOSMRequest).Days <> 0 Then
         LastOSMRequest = Now
      Else
         iRec = CInt((Now - LastOSMRequest).TotalMilliseconds)
         If iRec < 1000 Then clsRtm.Sleep(1010 - iRec)
         LastOSMRequest = Now
      End If

      ' Reported back through the ByRef parameter. It stays True when the address is skipped
      ' before the connection is checked.
      InternetActive = True

      If Adr IsNot Nothing Then
         AdrString = CodeString(Adr)
         If Len(AdrString) > 0 Then
            sVal = UCase(AdrString)
            ' Text containing POSTFACH or the word PF ends the search with Nothing. The leading
            ' blank lets PF match at the very start.
            If InStr(sVal, "POSTFACH") = 0 Then
               If InStr(" " & sVal, " PF ") = 0 Then
                  ' From here any runtime error jumps to fehler. The only Return sits above that
                  ' label, so the result is then Nothing.
                  On Error GoTo fehler
                  ' A status text without OK ends the call before the query is sent, and Exit
                  ' Function returns Nothing.
                  If InStr(UCase(WSStart.Internet.ReadToString(OSM_CHECK, clsInternet.InternetTypes.NurText)), "OK") = 0 Then
                     If Not NoMessageBox Then clsRtm.WSMsgBox("der Lokalisierungsdienst von OpenStreetMap steht im Augenblick nicht zur Verfügung." & vbCr _
                                                       & "Versuchen Sie die Anfrage später erneut.", "Geo-Koordinaten", Declarations.WSMsgBoxButtons.OKOnly, Declarations.TDStandardIcon.Information, Nothing)
                     Exit Function
                  End If

                  sVal = OSM_GEO
                  ' This query always encodes as UTF-8, independent of mKodierung.
                  Call WSRtmNet.clsRtm.InsertMsg(sVal, 1, WSStart.InternetString(AdrString, True))
                  InternetActive = WSStart.Internet.InternetActive

                  ' Offline, no request is made: Antwort stays Nothing and the function returns
                  ' Nothing without a message.
                  If InternetActive Then Antwort = WSStart.Internet.ReadToString(sVal, clsInternet.InternetTypes.NurText)
                  If Len(Antwort) > 0 Then
                     'XML Auswerten:
                     xDoc = New XmlDocument
                     Call xDoc.LoadXml(Antwort)

                     xRoot = xDoc.SelectSingleNode("searchresults")
                     If xRoot IsNot Nothing Then
                        xList = xRoot.SelectNodes("place")
                        If Not xList Is Nothing Then cResults = xList.Count
                        ' Only the first place element is used, even when the service returns
                        ' several.
                        xParent = xRoot.SelectSingleNode("place")
                        If xParent IsNot Nothing Then
                           xMap = xParent.Attributes
                           If xMap IsNot Nothing Then
                              GPos = New GeoPosition
                              xNode = xMap.GetNamedItem("lon")
                              ' lon and lat are attributes of place; a missing one leaves that
                              ' coordinate at its GeoPosition default.
                              If xNode IsNot Nothing Then GPos.Laenge = clsRtm.WSVal(xNode.Value)
                              xNode = xMap.GetNamedItem("lat")
                              If xNode IsNot Nothing Then GPos.Breite = clsRtm.WSVal(xNode.Value)
                              GPos.OffizielleAdresse = clsRtm.UTF8ToAnsi(xMap.GetNamedItem("display_name").Value)
                           End If
                           ' The address parts are child elements of place. Town is preferred, and
                           ' city is used only when town is missing or empty.
                           xNode = xParent.SelectSingleNode("house_number")
                           If xNode IsNot Nothing Then strNummer = clsRtm.UTF8ToAnsi(xNode.InnerText)
                           xNode = xParent.SelectSingleNode("road")
                           If xNode IsNot Nothing Then strStraße = clsRtm.UTF8ToAnsi(xNode.InnerText)
                           xNode = xParent.SelectSingleNode("postcode")
                           If xNode IsNot Nothing Then strPLZ = clsRtm.UTF8ToAnsi(xNode.InnerText)
                           xNode = xParent.SelectSingleNode("town")
                           If xNode IsNot Nothing Then strOrt = clsRtm.UTF8ToAnsi(xNode.InnerText)
                           If Len(strOrt) = 0 Then
                              xNode = xParent.SelectSingleNode("city")
                              If xNode IsNot Nothing Then strOrt = clsRtm.UTF8ToAnsi(xNode.InnerText)
                           End If
                           xNode = xParent.SelectSingleNode("country_code")
                           If xNode IsNot Nothing Then strLand = UCase(clsRtm.UTF8ToAnsi(xNode.InnerText))
                           xNode = xParent.SelectSingleNode("country")
                           ' Adr.Land is overwritten directly, while street and postal town are
                           ' replaced below only when the service supplied them.
                           If xNode IsNot Nothing Then Adr.Land = clsRtm.UTF8ToAnsi(xNode.InnerText)

                           ' Adr is changed in place, so the caller's object gets the corrected
                           ' data. Street and number are joined with a blank, and a missing number
                           ' leaves just the street after Trim.
                           If Len(strStraße) > 0 Then Adr.Strasse = Trim(strStraße & " " & strNummer)
                           If Len(strOrt) > 0 Then
                              Adr.PLZOrt = Trim(strPLZ & " " & strOrt)
                              If Len(strLand) > 0 Then
                                 ' A foreign country code prefixes the postal town: code AT,
                                 ' postcode 1010 and town Wien give AT-1010 Wien, while DE adds
                                 ' nothing.
                                 If strLand <> "DE" Then Adr.PLZOrt = strLand & "-" & Adr.PLZOrt
                              End If
                           End If
                        Else
                           If Not NoMessageBox Then clsRtm.WSMsgBox("Es wurden keine Adressinformationen zurückgeliefert.", "Geo-Koordinaten", Declarations.WSMsgBoxButtons.OKOnly, Declarations.TDStandardIcon.Warning_Orange, Nothing)
                        End If
                     Else
                        If Not NoMessageBox Then
                           ' Without searchresults, the code looks for an error element with code
                           ' and message. The null-conditional calls keep a missing child from
                           ' raising an error, and any other answer is shown as raw XML.
                           xParent = xDoc.SelectSingleNode("error")
                           If xParent IsNot Nothing Then
                              AdrString = "Fehler " & xParent.SelectSingleNode("code")?.InnerText & ": " & xParent.SelectSingleNode("message")?.InnerText
                           Else
                              AdrString = "Statusantwort: " & xDoc.OuterXml
                           End If
                           clsRtm.WSMsgBox(AdrString, "Geo-Koordinaten", Declarations.WSMsgBoxButtons.OKOnly, Declarations.TDStandardIcon.Information, Nothing)
                        End If
                     End If
                  End If
               End If
            End If
         End If
      End If

      Return GPos

fehler:
      If Not NoMessageBox Then clsRtm.WSMsgBox("Fehler in GeoPositionOSM: " & clsRtm.ErrorMessage(Err, 0))
   End Function

   ''' <summary>
   ''' Checks the connection first, then applies the same post-box filter and write-back rules as
   ''' GeoPositionOSM, using the first result element.
   ''' </summary>
   Public Function GeoPositionGoogle(Adr As Adresse, Optional NoMessageBox As Boolean = False, Optional ByRef InternetActive As Boolean = True) As GeoPosition
      Dim AdrData As String = String.Empty

      Dim iRec As Integer
      Dim sVal As String = String.Empty
      Dim Antwort As String = String.Empty

      Dim xDoc As XmlDocument
      Dim xResult As XmlNode
      Dim xRoot As XmlNode

      Dim xList As XmlNodeList

      Dim strStraße As String = String.Empty
      Dim strNummer As String = String.Empty
      Dim strPLZ As String = String.Empty
      Dim strOrt As String = String.Empty
      Dim strLand As String = String.Empty

      Dim GPos As GeoPosition = Nothing

      ' Unlike GeoPositionOSM, the connection is checked before anything else, and offline calls
      ' return Nothing without a message.
      InternetActive = WSStart.Internet.InternetActive

      If Adr IsNot Nothing AndAlso InternetActive Then
         AdrData = CodeString(Adr)
         If Len(AdrData) > 0 Then
            sVal = UCase(AdrData)
            If InStr(sVal, "POSTFACH") = 0 Then
               If InStr(" " & sVal, " PF ") = 0 Then
                  sVal = GOOGLE_GEO
                  ' Unlike the OSM path, the encoding here follows mKodierung.
                  Call WSRtmNet.clsRtm.InsertMsg(sVal, 1, WSStart.InternetString(AdrData, mKodierung = Kodierung.UTF8))
                  ' Error trapping starts only after the URL is built.
                  On Error GoTo fehler
                  Antwort = WSStart.Internet.ReadToString(sVal, clsInternet.InternetTypes.NurText)
                  If Len(Antwort) > 0 Then
                     xDoc = New XmlDocument
                     Call xDoc.LoadXml(Antwort)
                     xRoot = xDoc.SelectSingleNode("GeocodeResponse/status")
                     If xRoot IsNot Nothing Then
                        If UCase(xRoot.Value) = "OK" Then
                           xResult = xDoc.SelectSingleNode("GeocodeResponse/result")
                           If xResult IsNot Nothing Then
                              GPos = New GeoPosition
                              xRoot = xResult.SelectSingleNode("geometry/location/lng")
                              If xRoot IsNot Nothing Then GPos.Laenge = clsRtm.WSVal(xRoot.Value)
                              xRoot = xResult.SelectSingleNode("geometry/location/lat")
                              If xRoot IsNot Nothing Then GPos.Breite = clsRtm.WSVal(xRoot.Value)
                              GPos.OffizielleAdresse = clsRtm.UTF8ToAnsi(xResult.SelectSingleNode("formatted_address").ToString)
                              ' Each address_component is classified by its type child. The loop
                              ' counts from 1 while Item is 0-based, hence iRec - 1.
                              xList = xResult.SelectNodes("address_component")
                              For iRec = 1 To xList.Count
                                 Dim xNode As XmlNode = xList.Item(iRec - 1)
                                 Select Case UCase(xNode.SelectSingleNode("type").ToString())
                                    Case "ROUTE" : strStraße = clsRtm.UTF8ToAnsi(xNode.SelectSingleNode("long_name").ToString)
                                    Case "STREET_NUMBER" : strNummer = clsRtm.UTF8ToAnsi(xNode.SelectSingleNode("long_name").ToString)
                                    Case "LOCALITY" : strOrt = clsRtm.UTF8ToAnsi(xNode.SelectSingleNode("long_name").ToString)
                                    Case "POSTAL_CODE" : strPLZ = clsRtm.UTF8ToAnsi(xNode.SelectSingleNode("long_name").ToString)
                                    ' The country supplies both the long name for Adr.Land and the
                                    ' short code for the prefix rule below.
                                    Case "COUNTRY"
                                       Adr.Land = clsRtm.UTF8ToAnsi(xNode.SelectSingleNode("long_name").ToString)
                                       strLand = clsRtm.UTF8ToAnsi(xNode.SelectSingleNode("short_name").ToString)
                                 End Select
                                 xNode = Nothing
                              Next
                              ' Same composition as in GeoPositionOSM: street plus number, and a
                              ' postal town with a country-code prefix outside DE.
                              If Len(strStraße) > 0 Then Adr.Strasse = Trim(strStraße & " " & strNummer)
                              If Len(strOrt) > 0 Then
                                 Adr.PLZOrt = Trim(strPLZ & " " & strOrt)
                                 If Len(strLand) > 0 Then
                                    If strLand <> "DE" Then Adr.PLZOrt = strLand & "-" & Adr.PLZOrt
                                 End If
                              End If
                           Else
                              If Not NoMessageBox Then clsRtm.WSMsgBox("Es wurden keine Adressinformationen zurückgeliefert.", "Geo-Koordinaten", Declarations.WSMsgBoxButtons.OKOnly, Declarations.TDStandardIcon.Warning_Orange, Nothing)
                           End If
                        Else
                           If Not NoMessageBox Then clsRtm.WSMsgBox("Statusantwort: " & xRoot.Value, "Geo-Koordinaten", Declarations.WSMsgBoxButtons.OKOnly, Declarations.TDStandardIcon.Information, Nothing)
                        End If
                     End If
                  End If
               End If
            End If
         End If
      End If

      Return GPos

fehler:
      If Not NoMessageBox Then
         Call clsRtm.WSMsgBox("Fehler in GeoPosition: " & clsRtm.ErrorMessage(Err, 0), "Fehler", Declarations.WSMsgBoxButtons.OKOnly, Declarations.TDStandardIcon.Error_Red, Nothing)
         ' Resume runs the failing statement again once the message is closed. With NoMessageBox
         ' set, the handler does nothing and the function returns Nothing.
         Resume
      End If
   End Function
#End Region

#Region " CodeAdresse "
   Private Enum AdressPart
      Name1 = 1
      Name2
      Strasse
      PLZOrt
   End Enum

   ''' <summary>
   ''' Builds the one-line text street,postal town[,country] used by the geocoders, the post-box
   ''' checks and the map URLs. It returns an empty string for Nothing.
   ''' </summary>
   Private Function CodeString(Adr As Adresse, Optional NurPLZ As Boolean = False) As String
      Dim iRec As Integer
      Dim Strasse As String = String.Empty
      Dim sPLZOrt As String

      If Adr IsNot Nothing Then
         Strasse = Adr.Strasse
         ' Removes every OT marker from the postal town line, ignoring case.
         sPLZOrt = Replace(Adr.PLZOrt, "OT ", vbNullString, , , vbTextCompare)
         ' The case-sensitive search cuts the street before the first OT anywhere in it, and a
         ' trailing slash or hyphen is then dropped: Hauptstr. 5 / OT Nord becomes Hauptstr. 5.
         iRec = InStr(Strasse, "OT")
         If iRec > 0 Then
            Strasse = RTrim(Left(Strasse, iRec - 1))
            If Right(Strasse, 1) = "/" OrElse Right(Strasse, 1) = "-" Then Strasse = RTrim(Left(Strasse, Len(Strasse) - 1))
         End If

         If Len(sPLZOrt) > 0 Then
            If NurPLZ Then
               ' Keeps the text up to the first blank at or after position 5: 12345 Berlin gives
               ' 12345, and D-12345 Berlin gives D-12345.
               iRec = InStr(5, sPLZOrt, " ")
               If iRec > 0 Then sPLZOrt = Left(sPLZOrt, iRec - 1)
            Else
               ' Cuts everything from the first comma: 12345 Musterstadt, Nord gives 12345
               ' Musterstadt.
               iRec = InStr(sPLZOrt, ",")
               If iRec > 0 Then sPLZOrt = Left(sPLZOrt, iRec - 1)
            End If
            ' The comma is added only when a street exists, so an address without a street yields
            ' just the postal town.
            If Len(Strasse) > 0 Then Strasse &= ","
            Strasse &= sPLZOrt

            ' A postal town starting with a letter other than D, such as A-1010 Wien, gets
            ' Adr.Land appended. A leading digit or D adds no country, and neither does an empty
            ' postal town.
            If Not IsNumeric(Left(sPLZOrt, 1)) Then
               If UCase(Left(sPLZOrt, 1)) <> "D" Then
                  Strasse &= "," & Adr.Land
               End If
            End If
         End If
      End If

      Return Strasse
   End Function
#End Region

#Region " Einstellungen "
   ''' <summary>
   ''' Loads only the options of the current function. Each numeric value is read from the first two
   ''' characters of the registry string and replaced by a default when outside its enum range.
   ''' </summary>
   Private Sub ReadOptions()
      mUseProvider = GeoProvider.OpenStreetMap
      If mFunction = PrgFunction.Map Then
         ' Only two characters are read, so a stored 123 becomes 12. Values outside 1..3 fall back
         ' to GoogleMaps.
         mMapProvider = clsRtm.IntVal(Left(clsRtm.RegLesen(clsRtm.HKeys.HKEY_CURRENT_USER, REG_KEY, "MapProvider"), 2))
         If mMapProvider < 1 OrElse mMapProvider > 3 Then mMapProvider = MapProvider.GoogleMaps

         mMapApplication = Left(clsRtm.RegLesen(clsRtm.HKeys.HKEY_CURRENT_USER, REG_KEY, "MapApp"), MAX_APPLENGTH)
         mRouting = clsRtm.BoolOption(REG_KEY, "Routing")
         mRouteType = clsRtm.IntVal(Left(clsRtm.RegLesen(clsRtm.HKeys.HKEY_CURRENT_USER, REG_KEY, "RouteType"), 2))
         ' 0 and values above Walking become Driving, and negative values become Walking.
         If mRouteType = 0 OrElse mRouteType > RouteTypes.Walking Then
            mRouteType = RouteTypes.Driving
         ElseIf mRouteType < 0 Then
            mRouteType = RouteTypes.Walking
         End If

         mZoom = clsRtm.IntVal(Left(clsRtm.RegLesen(clsRtm.HKeys.HKEY_CURRENT_USER, REG_KEY, "Zoom"), 2))
         ' A stored zoom of 25 is outside 1..MAX_ZOOM and becomes 16.
         If mZoom < 1 OrElse mZoom > MAX_ZOOM Then mZoom = DEF_ZOOM

         mKartentyp = clsRtm.IntVal(Left(clsRtm.RegLesen(clsRtm.HKeys.HKEY_CURRENT_USER, REG_KEY, "Typ"), 2))
         If mKartentyp <= 0 OrElse mKartentyp > KartenTyp.Terrain Then mKartentyp = KartenTyp.DEF_TYP

         mKodierung = clsRtm.IntVal(Left(clsRtm.RegLesen(clsRtm.HKeys.HKEY_CURRENT_USER, REG_KEY, "MapCoding"), 2))
      Else
         mTelProvider = clsRtm.IntVal(Left(clsRtm.RegLesen(clsRtm.HKeys.HKEY_CURRENT_USER, REG_KEY, "TelProvider"), 2))
         If mTelProvider < 1 OrElse mTelProvider > TelProvider.DasOertlicheTel Then mTelProvider = TelProvider.GoYellowTel
         mTelApplication = Left(clsRtm.RegLesen(clsRtm.HKeys.HKEY_CURRENT_USER, REG_KEY, "TelApp"), MAX_APPLENGTH)

         mKodierung = clsRtm.IntVal(Left(clsRtm.RegLesen(clsRtm.HKeys.HKEY_CURRENT_USER, REG_KEY, "TelCoding"), 2))
      End If

      ' Applies to both branches: anything other than 1 or 2 becomes Ansi.
      If mKodierung <= 0 OrElse mKodierung > Kodierung.MAX_KODIERUNG Then mKodierung = Kodierung.DEF_KODIERUNG
   End Sub

   ''' <summary>
   ''' Mirrors ReadOptions for the current function. It writes the m-fields, so dialog input is
   ''' stored only after AssSaveResults has copied it into them.
   ''' </summary>
   Private Sub WriteOptions()
      If mFunction = PrgFunction.Map Then
         Call clsRtm.RegSchreiben(clsRtm.HKeys.HKEY_CURRENT_USER, REG_KEY, "MapProvider", mMapProvider)
         Call clsRtm.RegSchreiben(clsRtm.HKeys.HKEY_CURRENT_USER, REG_KEY, "MapApp", mMapApplication)
         clsRtm.BoolOption(REG_KEY, "Routing") = mRouting
         Call clsRtm.RegSchreiben(clsRtm.HKeys.HKEY_CURRENT_USER, REG_KEY, "RouteType", mRouteType)
         Call clsRtm.RegSchreiben(clsRtm.HKeys.HKEY_CURRENT_USER, REG_KEY, "Zoom", CStr(mZoom))
         Call clsRtm.RegSchreiben(clsRtm.HKeys.HKEY_CURRENT_USER, REG_KEY, "Typ", mKartentyp)
         Call clsRtm.RegSchreiben(clsRtm.HKeys.HKEY_CURRENT_USER, REG_KEY, "MapCoding", mKodierung)
      Else
         Call clsRtm.RegSchreiben(clsRtm.HKeys.HKEY_CURRENT_USER, REG_KEY, "TelProvider", mTelProvider)
         Call clsRtm.RegSchreiben(clsRtm.HKeys.HKEY_CURRENT_USER, REG_KEY, "TelApp", mTelApplication)
         Call clsRtm.RegSchreiben(clsRtm.HKeys.HKEY_CURRENT_USER, REG_KEY, "TelCoding", mKodierung)
      End If
   End Sub

   Private Sub ShowOptions()
      ' Holds what the base GoParams property returns; Owner is set to this object before the
      ' assistant starts.
      Dim OptionPages As GoParams = GoParams

      OptionPages.Owner = Me

      ' Only Map shows the map page; every other function, Position included, shows the phone
      ' page.
      If mFunction = PrgFunction.Map Then
         MapOptions = New frmWSAssistent
         With MapOptions
            .RegistryName = "assMapAdress"
            .FormCaption = "Optionen zur Kartenanzeige"
            Call .Go(OptionPages)
         End With
      Else
         TelOptions = New frmWSAssistent
         With TelOptions
            .RegistryName = "assMapAdress"
            .FormCaption = "Optionen zur Telefonnummernsuche"
            Call .Go(OptionPages)
         End With
      End If
   End Sub
#End Region

#Region " Utilities "
   ''' <summary>
   ''' Blanks become %20 because the CodeString text and custom templates can hold plain blanks.
   ''' ShellExecute errors are suppressed, so a failed launch shows nothing.
   ''' </summary>
   Private Sub ExecuteThis(Aufruf As String)
      If Len(Aufruf) > 0 Then
         Aufruf = Replace(Aufruf, " ", "%20")
         On Error Resume Next
         Call clsRtm.ShellExecute(Aufruf)
         On Error GoTo 0
      End If
   End Sub

   ''' <summary>
   ''' Puts the encoded parts into the placeholders %1, %2 ... in one pass; InsertMsg would take the
   ''' "%2" of an encoded blank ("%20") for a placeholder again and again.
   ''' </summary>
   Private Shared Function Einsetzen(Vorlage As String, ParamArray Teile() As String) As String
      ' The class covers only 1 up to the number of parts. With three parts the pattern is
      ' %([1-3]), so a %4 in the template stays for a later InsertMsg, as in the map branch for
      ' MapProvider.GoYellow.
      Return System.Text.RegularExpressions.Regex.Replace(Vorlage, "%([1-" & Teile.Length & "])", Function(M) Teile(CInt(M.Groups(1).Value) - 1))
   End Function

   ''' <summary>
   ''' Encodes one address part as UTF-8 or ANSI per mKodierung; empty input gives Nothing.
   ''' </summary>
   Private Function CodePart(AdressPart As String) As String
      If Len(AdressPart) > 0 Then
         Return WSStart.InternetString(AdressPart, mKodierung = Kodierung.UTF8)
      Else
         Return Nothing
      End If
   End Function

#End Region

#Region " Maps "
   ''' <summary>
   ''' Values follow the order of the provider option buttons (custom application first), because
   ''' the assistant result is stored into this enum directly.
   ''' </summary>
   Private Enum MapProvider
      Other = 1
      GoogleMaps
      GoYellow

      MAX_MAPPROVIDER = GoYellow
   End Enum

   ''' <summary>
   ''' ShowMap turns these into the dirflg value with Choose, and ReadOptions uses Walking as the
   ''' upper bound.
   ''' </summary>
   Private Enum RouteTypes
      Driving = 1
      PublicTransit
      Biking
      Walking
   End Enum

   ''' <summary>
   ''' Builds a map or route URL for Ziel according to mMapProvider and opens it. Empty and post-box
   ''' addresses open nothing.
   ''' </summary>
   Private Sub ShowMap(Start As Adresse, Ziel As Adresse)
      Dim Strasse As String
      Dim Aufruf As String

      If Ziel IsNot Nothing Then
         Strasse = CodeString(Ziel)
         If Len(Strasse) > 0 Then
            Aufruf = UCase(Strasse)
            If InStr(Aufruf, "POSTFACH") = 0 Then
               If InStr(" " & Aufruf, " PF ") = 0 Then
                  Select Case mMapProvider
                     ' The custom template gets the unencoded CodeString text as %1 and, with
                     ' routing on, the start address as %2.
                     Case MapProvider.Other
                        Aufruf = mMapApplication
                        If Len(Aufruf) > 0 Then
                           Call WSRtmNet.clsRtm.InsertMsg(Aufruf, 1, Strasse)
                           If mRouting Then Call WSRtmNet.clsRtm.InsertMsg(Aufruf, 2, CodeString(Start))
                        End If
                     Case MapProvider.GoogleMaps
                        ' A route is built only when a start exists and routing is on. Otherwise
                        ' the single map template is used, with the zoom in %3.
                        If Start Is Nothing OrElse Not mRouting Then
                           Aufruf = GOOGLE_MAP
                           Call WSRtmNet.clsRtm.InsertMsgNr(Aufruf, 3, mZoom)
                        Else
                           Aufruf = GOOGLE_ROUTE
                           ' Choose picks by mRouteType: Driving gives Nothing, so no flag;
                           ' PublicTransit gives r, Biking b and Walking w.
                           Call WSRtmNet.clsRtm.InsertMsg(Aufruf, 5, Choose(mRouteType, Nothing, "r", "b", "w"))
                        End If
                        ' Hybrid (3) takes the third letter of TYPEN, h.
                        Call WSRtmNet.clsRtm.InsertMsg(Aufruf, 4, Mid(TYPEN, mKartentyp, 1))
                        If mKodierung = Kodierung.UTF8 Then
                           Call WSRtmNet.clsRtm.InsertMsg(Aufruf, 6, "utf8")
                        Else
                           Call WSRtmNet.clsRtm.InsertMsg(Aufruf, 6, "ansi")
                        End If
                        ' Inserting the addresses last keeps the InsertMsg calls for %3 to %6 from
                        ' acting on placeholder-like text inside them.
                        Call WSRtmNet.clsRtm.InsertMsg(Aufruf, 1, Strasse)
                        If mRouting Then Call WSRtmNet.clsRtm.InsertMsg(Aufruf, 2, CodeString(Start))
                     Case MapProvider.GoYellow
                        Aufruf = GOYELLOW_MAP
                        ' Uses Ziel's raw fields rather than the CodeString text. The postal town
                        ' loses only its first OT marker, the street is passed unchanged, and
                        ' CodePart encodes both.
                        Aufruf = Einsetzen(Aufruf, CodePart(Replace(Ziel.PLZOrt, "OT ", vbNullString, , 1, vbTextCompare)), CodePart(Ziel.Strasse), CStr(mZoom))
                        If mKartentyp = KartenTyp.Karte Then
                           Call WSRtmNet.clsRtm.InsertMsg(Aufruf, 4, "vector")
                        Else
                           Call WSRtmNet.clsRtm.InsertMsg(Aufruf, 4, "hybrid")
                        End If
                  End Select
                  ExecuteThis(Aufruf)
               End If
            End If
         End If
      End If
   End Sub

#End Region

#Region " Tel "
   Private Enum TelProvider
      OtherTel = 1
      GoYellowTel
      DasTelefonbuchTel
      DasOertlicheTel

      MAX_TELPROVIDER = DasOertlicheTel
   End Enum

   ''' <summary>
   ''' Needs both Name1 and a postal town; otherwise nothing opens.
   ''' </summary>
   Private Sub ShowTel(Ziel As Adresse)
      Dim Aufruf As String = String.Empty
      Dim Ort As String
      Dim Name As String
      Dim iRec As Integer

      If Ziel IsNot Nothing Then
         Ort = Ziel.PLZOrt
         ' First name and Name1 form the search name with commas removed: an empty first name and
         ' a Name1 of A, B give A B.
         Name = Replace(LTrim(Ziel.Vorname & " " & Ziel.Name1), ",", vbNullString)
         If Len(Ziel.Name1) > 0 AndAlso Len(Ort) > 0 Then
            iRec = InStr(Ort, ",")
            ' A part after a comma is cut, but the postal code stays in the town text.
            If iRec > 0 Then Ort = Microsoft.VisualBasic.Left(Ort, iRec - 1)
            Select Case mTelProvider
               Case TelProvider.OtherTel : Aufruf = mTelApplication
               Case TelProvider.GoYellowTel : Aufruf = GOYELLOW_TEL
               Case TelProvider.DasTelefonbuchTel : Aufruf = DASTELEFONBUCH_TEL
               Case TelProvider.DasOertlicheTel : Aufruf = DASOERTLICHE_TEL
            End Select

            ' An empty custom template opens nothing.
            If Len(Aufruf) > 0 Then
               Aufruf = Einsetzen(Aufruf, CodePart(Name), CodePart(Ort), CodePart(Ziel.Strasse))
               ExecuteThis(Aufruf)
            End If
         End If
      End If
   End Sub
#End Region

#Region " Optionsseiten "
   ''' <summary>
   ''' Map and phone fields are separate numberings in one enum, hence the repeated values.
   ''' cfOptions and cfTelOptions equal the last field number of their page (8 and 4) and set how
   ''' many elements each page loads.
   ''' </summary>
   Private Enum eOptions
      cSeiten = 1
      sOptions = 1
      cfOptions = 8

      fOpt_Hinweis = 1
      fOpt_Provider
      fOpt_URL
      fOpt_Route
      fOpt_Type
      fOpt_Kartentyp
      fOpt_Zoom
      fOpt_Kodierung

      cSeitenTel = 1
      sTelOptions = 1
      cfTelOptions = 4
      fTelOpt_Hinweis = 1
      fTelOpt_Provider
      fTelOpt_URL
      fTelOpt_Kodierung
   End Enum

   ''' <summary>
   ''' One-page assistant: the step list and title are hidden, and the single step carries the form
   ''' caption.
   ''' </summary>
   Private Sub MapOptions_AssInitialize() Handles MapOptions.AssInitialize
      With MapOptions
         .ZeigSchritte = False
         .ZeigTitel = False
         .AnzahlSchritte = 1
         .Schritt(1) = .FormCaption
      End With
   End Sub

   ''' <summary>
   ''' Checks the template only when option 1, the custom application, is chosen. It must be
   ''' non-empty and contain %1, and also %2 when routing is on.
   ''' </summary>
   Private Sub MapOptions_AssValidate(ByVal Page As Integer, ByRef Cancel As Boolean, ByRef Msg As String, ByRef ErrObjNr As Integer) Handles MapOptions.AssValidate
      Dim Anwendung As String

      With MapOptions
         Select Case Page
            Case eOptions.sOptions

               If clsRtm.IntVal(.Data(eOptions.fOpt_Provider).Result) = 1 Then
                  Anwendung = .Data(eOptions.fOpt_URL).Result
                  If Len(Anwendung) = 0 Then
                     Msg = "Es muss ein Anwendungsstring eingegeben werden. Nur für die angegebenen Provider ist die Aufrufmethode dem Programm bekannt."
                     ErrObjNr = eOptions.fOpt_URL
                  ElseIf InStr(Anwendung, "%1") = 0 Then
                     Msg = "Der Anwendungsstring muss den Platzhalter ""%1"" enthalten, damit die Zieladresse korrekt eingefügt werden kann."
                     ErrObjNr = eOptions.fOpt_URL
                  ElseIf InStr(Anwendung, "%2") = 0 AndAlso Val(.Data(eOptions.fOpt_Route).Result) <> 0 Then
                     Msg = "Der Anwendungsstring muss den Platzhalter ""%2"" enthalten, damit die Heimatadresse korrekt eingefügt werden kann."
                     ErrObjNr = eOptions.fOpt_URL
                  End If
               End If

         End Select
      End With

      ' Any field number set above blocks closing and lets the assistant point at that field.
      Cancel = ErrObjNr > 0
   End Sub

   ''' <summary>
   ''' Runs when the provider changes, since that field raises events. The URL is enabled only for
   ''' the custom application, type and zoom only for built-in providers, and routing only for
   ''' MapProvider.GoogleMaps.
   ''' </summary>
   Private Sub MapOptions_AssChange(ByVal Page As Integer, ByVal Index As Integer) Handles MapOptions.AssChange
      Dim Provider As MapProvider

      With MapOptions
         Select Case Page
            Case eOptions.sOptions
               Provider = .Value(eOptions.fOpt_Provider)
               Select Case Index
                  Case eOptions.fOpt_Provider
                     .FieldEnabled(eOptions.fOpt_URL) = Provider = MapProvider.Other
                     .FieldEnabled(eOptions.fOpt_Kartentyp) = Not Provider = MapProvider.Other
                     .FieldEnabled(eOptions.fOpt_Zoom) = Not Provider = MapProvider.Other
                     .FieldEnabled(eOptions.fOpt_Route) = Provider = MapProvider.GoogleMaps
               End Select
         End Select
      End With
   End Sub

   ''' <summary>
   ''' Each caption puts the title before ~ and separates options with |. The option order must
   ''' follow the enum values, because Result is set from the enums and read straight back into
   ''' them.
   ''' </summary>
   Private Sub MapOptions_AssLoadPage(ByVal Page As Integer, ByRef Titel As String, ByRef Hilfe As String) Handles MapOptions.AssLoadPage
      With MapOptions
         Select Case Page
            Case eOptions.sOptions
               .Elemente = eOptions.cfOptions
               .AutoTitleWidth = True

               With .Data(eOptions.fOpt_Hinweis)
                  .TypeOfControl = Declarations.assControlType.eLabel
                  .IconID = wsIcons.eIcons.WARNING
                  .Caption = "Die Anbindung des Aufrufs an den Kartenanbieter ist ein externer Programmaufruf. Bei Problemen mit dieser Anbindung können wir Ihnen leider nicht helfen. Die Nutzung dieses Dienstes erfolgt auf eigene Gefahr!"
               End With

               With .Data(eOptions.fOpt_Provider)
                  .TypeOfControl = Declarations.assControlType.eOptionButton
                  .Caption = "Kartenanbieter~&andere Anwendung|&Google Maps|Go&Yellow"
                  .Columns = 2
                  .RaiseEvents = True
                  .Result = CInt(mMapProvider)
               End With

               With .Data(eOptions.fOpt_URL)
                  .TypeOfControl = Declarations.assControlType.eEditField
                  .Caption = "A&nwendungsaufruf"
                  .UseWidth = -1
                  .MaxLength = MAX_APPLENGTH
                  .Result = mMapApplication
               End With

               With .Data(eOptions.fOpt_Route)
                  .Hilfe = "Soll bei Aufruf der Funktion der Weg von Ihrer Heimatadresse zur Zieladresse ermittelt werden?"
                  .TypeOfControl = Declarations.assControlType.eOptionButton
                  .Caption = "&Weg von zuhause zur Adresse zeigen"
                  .RaiseEvents = True
                  ' CInt(True) is -1, so AssValidate and AssSaveResults test this value for
                  ' non-zero rather than for 1.
                  .Result = CInt(mRouting)
               End With

               With .Data(eOptions.fOpt_Type)
                  .TypeOfControl = Declarations.assControlType.eOptionButton
                  .Caption = "Verkehrmittel~&Auto|&Öffentlich|Fahr&rad|&Fußweg"
                  .Columns = 2
                  .Result = CInt(mRouteType)
               End With

               With .Data(eOptions.fOpt_Kartentyp)
                  .TypeOfControl = Declarations.assControlType.eOptionButton
                  .Caption = "Kartentyp~Straßen&karte|&Satellitenbild|Karte und &Bild|&Terrain"
                  .Columns = 2
                  .Result = CInt(mKartentyp)
               End With

               With .Data(eOptions.fOpt_Zoom)
                  .Hilfe = "Zoomfaktoren größer als 16 werden in der Regel vom Kartenmaterial nicht unterstützt. Faktor 1 zeigt die gesamte Weltkarte"
                  .TypeOfControl = Declarations.assControlType.eEditField
                  .Caption = "&Zoomfaktor"
                  .Typ = eEditfieldTypen.typZIFFERN
                  .MaxLength = 2
                  .Min = 1
                  ' The dialog allows 1 to 17, below the MAX_ZOOM accepted by ReadOptions.
                  .Max = DEF_ZOOM + 1
                  .ShowUpDown = True
                  .UseWidth = 10
                  .Result = CStr(mZoom)
               End With

               With .Data(eOptions.fOpt_Kodierung)
                  .TypeOfControl = Declarations.assControlType.eOptionButton
                  .Columns = 2
                  .Caption = "Zeichenkodierung für den Aufruf~&ANSI (Windows-Zeichensatz)|&UTF-8 (Internet-Kodierung)"
                  .Result = CInt(mKodierung)
               End With

         End Select
      End With
   End Sub

   Private Sub MapOptions_AssReady() Handles MapOptions.AssReady
      ' Stores the values AssSaveResults copied into the fields.
      WriteOptions()
   End Sub

   Private Sub MapOptions_AssSaveResults(ByVal Page As Integer) Handles MapOptions.AssSaveResults
      With MapOptions
         Select Case Page
            Case eOptions.sOptions
               mMapProvider = .Data(eOptions.fOpt_Provider).Result
               ' The zoom field holds text, hence IntVal; the option fields are assigned to the
               ' enums directly.
               mZoom = clsRtm.IntVal(.Data(eOptions.fOpt_Zoom).Result)
               mKartentyp = .Data(eOptions.fOpt_Kartentyp).Result
               mMapApplication = .Data(eOptions.fOpt_URL).Result
               mRouting = clsRtm.IntVal(.Data(eOptions.fOpt_Route).Result)
               mRouteType = .Data(eOptions.fOpt_Type).Result
               mKodierung = .Data(eOptions.fOpt_Kodierung).Result
         End Select
      End With
   End Sub

   Private Sub TelOptions_AssInitialize() Handles TelOptions.AssInitialize
      With TelOptions
         .ZeigSchritte = False
         .ZeigTitel = False
         .AnzahlSchritte = 1
         .Schritt(1) = .FormCaption
      End With
   End Sub

   Private Sub TelOptions_AssValidate(ByVal Page As Integer, ByRef Cancel As Boolean, ByRef Msg As String, ByRef ErrObjNr As Integer) Handles TelOptions.AssValidate
      Dim Anwendung As String

      With TelOptions
         Select Case Page
            Case eOptions.sTelOptions
               If clsRtm.IntVal(.Data(eOptions.fTelOpt_Provider).Result) = 1 Then
                  Anwendung = .Data(eOptions.fTelOpt_URL).Result
                  If Len(Anwendung) = 0 Then
                     Msg = "Es muss ein Anwendungsstring eingegeben werden. Nur für die angegebenen Provider ist die Aufrufmethode dem Programm bekannt."
                     ErrObjNr = eOptions.fTelOpt_URL
                  ElseIf InStr(Anwendung, "%1") = 0 Then
                     Msg = "Der Anwendungsstring muss den Platzhalter ""%1"" enthalten, damit der Name korrekt eingefügt werden kann."
                     ErrObjNr = eOptions.fTelOpt_URL
                  ElseIf Val(.Data(eOptions.fTelOpt_Kodierung).Result) <> 0 AndAlso InStr(Anwendung, "%2") = 0 Then
                     Msg = "Der Anwendungsstring muss den Platzhalter ""%2"" enthalten, damit der Ort korrekt eingefügt werden kann."
                     ErrObjNr = eOptions.fTelOpt_URL
                  End If
               End If
         End Select
      End With

      Cancel = ErrObjNr > 0
   End Sub

   ''' <summary>
   ''' Fills the four phone fields from the current m-fields. The provider captions follow
   ''' TelProvider order 1 to 4.
   ''' </summary>
   Private Sub TelOptions_AssLoadPage(ByVal Page As Integer, ByRef Titel As String, ByRef Hilfe As String) Handles TelOptions.AssLoadPage
      With TelOptions
         Select Case Page
            Case eOptions.sTelOptions
               .Elemente = eOptions.cfTelOptions
               .AutoTitleWidth = True
               With .Data(eOptions.fTelOpt_Hinweis)
                  .TypeOfControl = Declarations.assControlType.eLabel
                  .IconID = wsIcons.eIcons.WARNING
                  .Caption = "Die Anbindung des Aufrufs an die Telefonnummernsuche ist ein externer Programmaufruf. Bei Problemen mit dieser Anbindung können wir Ihnen leider nicht helfen. Die Nutzung dieses Dienstes erfolgt auf eigene Gefahr!"
               End With
               With .Data(eOptions.fTelOpt_Provider)
                  .TypeOfControl = Declarations.assControlType.eOptionButton
                  .Caption = "Telefonsuchanbieter~&andere Anwendung|Go&Yellow|Das &Telefonbuch|Das &Örtliche"
                  .Columns = 2
                  .Result = CInt(mTelProvider)
               End With
               With .Data(eOptions.fTelOpt_URL)
                  .TypeOfControl = Declarations.assControlType.eEditField
                  .Caption = "A&nwendungsaufruf"
                  .Hilfe = "Geben Sie hier die URL für die 'andere Anwendung' ein und nutzen die Platzhalter %1, %2 und %3 für Name, Ort und Strasse"
                  .UseWidth = -1
                  .MaxLength = MAX_APPLENGTH
                  .Result = mTelApplication
               End With
               With .Data(eOptions.fTelOpt_Kodierung)
                  .TypeOfControl = Declarations.assControlType.eOptionButton
                  .Columns = 2
                  .Caption = "Zeichenkodierung für den Aufruf~&ANSI (Windows-Zeichensatz)|&UTF-8 (Internet-Kodierung)"
                  .Result = CInt(mKodierung)
               End With
         End Select
      End With
   End Sub

   Private Sub TelOptions_AssReady() Handles TelOptions.AssReady
      WriteOptions()
   End Sub

   Private Sub TelOptions_AssSaveResults(ByVal Page As Integer) Handles TelOptions.AssSaveResults
      With TelOptions
         Select Case Page
            Case eOptions.sTelOptions
               mTelProvider = .Data(eOptions.fTelOpt_Provider).Result
               mTelApplication = .Data(eOptions.fTelOpt_URL).Result
               ' WriteOptions stores this under TelCoding, separate from the map encoding.
               mKodierung = .Data(eOptions.fTelOpt_Kodierung).Result
         End Select
      End With
   End Sub
#End Region

   ''' <summary>
   ''' Disposes both assistants and clears the references, so their events no longer reach the
   ''' handlers here.
   ''' </summary>
   Private Sub clsMapAdress_DisposeWS() Handles Me.DisposeWS
      MapOptions?.Dispose()
      MapOptions = Nothing
      TelOptions?.Dispose()
      TelOptions = Nothing
   End Sub

   ''' <summary>
   ''' Disposing either assistant disposes this whole object.
   ''' </summary>
   Private Sub TelOptions_DisposeWS(sender As Object, ByRef Cancel As Boolean) Handles TelOptions.DisposeWS
      Call Dispose()
   End Sub

   Private Sub MapOptions_DisposeWS(sender As Object, ByRef Cancel As Boolean) Handles MapOptions.DisposeWS
      Call Dispose()
   End Sub
End Class
