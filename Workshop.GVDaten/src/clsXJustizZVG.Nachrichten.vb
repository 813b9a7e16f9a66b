' Exposes data taken from loaded justice and registry messages, maps message types to short codes
' and back, and writes a vehicle-registry user registration document. The indexed getters read
' from arrays of XML nodes (housing entries, vehicles) filled outside this file. They return an
' empty string when the array is unbound or the index is out of range. The short-code mappers rely
' on the codes having the same length as KURZSCHULDNERVERZEICHNIS. The dispose handler releases
' the node arrays, the XML documents and both helpers.
Option Explicit On
Option Strict On

Imports Workshop.WSRtmNet

Partial Public Class clsXJustizZVG
   Inherits WSClass


   ''' <summary>
   ''' Turns Feld into a relative path and reads its text from the housing node at ID. Address
   ''' fields are read under an "anschrift" prefix, while fields flagged IstStatus are read straight
   ''' from the housing node. The Typ field has no path: it is answered by probing which address
   ''' variant exists.
   ''' </summary>
   Public ReadOnly Property XMeldWohnung(ID As Integer, Feld As Enums.eXMeldAnschrift) As String
      Get
         Dim A As String
         Dim Anschrift As String = String.Empty
         Dim I As Integer
         Dim IstTyp As Boolean
         Dim IstStatus As Boolean

         Dim VgTyp As Enums.eXMeldAnschriftTyp
         Dim IstStaat As Boolean
         Dim Wert As String = String.Empty

         If IsBound(mXMeldWohnungen) Then

            If ID >= LBound(mXMeldWohnungen) And ID <= UBound(mXMeldWohnungen) Then
               ' Leaving A as Nothing makes Len(A) zero, so the Typ field and unmapped fields skip
               ' the direct read below.
               A = Nothing
               Select Case Feld
                  Case Enums.eXMeldAnschrift.eXMeldAnschr_Unbekannt_Sachverhalt
                     Anschrift = "anschrift.unbekannt"
                     A = "*sachverhalt"
                  Case Enums.eXMeldAnschrift.eXMeldAnschr_Typ
                     IstTyp = True
                  ' The IstStaat flag triggers the extra check after the read, which can replace
                  ' the country code with "-1".
                  Case Enums.eXMeldAnschrift.eXMeldAnschr_Staat
                     Anschrift = "anschrift.ausland"
                     A = MakeXMLString("staat", "*code")
                     IstStaat = True
                  Case Enums.eXMeldAnschrift.eXMeldAnschr_Hausnummer
                     A = "hausnummer"
                  Case Enums.eXMeldAnschrift.eXMeldAnschr_HausnummerBuchstabeZusatzziffer
                     A = "hausnummerBuchstabeZusatzziffer"
                  Case Enums.eXMeldAnschrift.eXMeldAnschr_HausnummerTeilnummer
                     A = "teilnummerDerHausnummer"
                  Case Enums.eXMeldAnschrift.eXMeldAnschr_Stockwerkswohnungsnummer
                     A = "stockwerkswohnungsnummer"
                  Case Enums.eXMeldAnschrift.eXMeldAnschr_Zusatzangaben
                     A = "zusatzangaben"
                  Case Enums.eXMeldAnschrift.eXMeldAnschr_Wohnungsinhaber
                     A = "wohnungsinhaber"
                  Case Enums.eXMeldAnschrift.eXMeldAnschr_PLZ
                     A = "postleitzahl"
                  Case Enums.eXMeldAnschrift.eXMeldAnschr_Strasse
                     A = "strasse"
                  Case Enums.eXMeldAnschrift.eXMeldAnschr_Wohnort
                     A = "wohnort"
                  Case Enums.eXMeldAnschrift.eXMeldAnschr_WohnortFruehererGemeindename
                     A = "wohnortFruehererGemeindename"
                  ' The status and type codes are stored as numbers and are turned into display
                  ' text after the read. IstStatus also keeps the "*" prefix off these paths.
                  Case Enums.eXMeldAnschrift.eXMeldAnschr_Wohnungsstatus
                     A = MakeXMLString("statusderwohnung", "*code")
                     IstStatus = True
                  Case Enums.eXMeldAnschrift.eXMeldAnschr_ArtderWohnung
                     A = MakeXMLString("artderwohnung", "*code")
                     IstStatus = True
                  Case Enums.eXMeldAnschrift.eXMeldAnschr_AGS
                     A = MakeXMLString("*gemeindeschluessel", "*code")
                  Case Enums.eXMeldAnschrift.eXMeldAnschr_DatumAuszug
                     A = "datumDesAuszugs"
                     IstStatus = True
                  Case Enums.eXMeldAnschrift.eXMeldAnschr_DatumEinzug
                     A = "datumDesBeziehens"
                     IstStatus = True
                  Case Enums.eXMeldAnschrift.eXMeldAnschr_WohnungAktuell
                     A = "wohnung.aktuell"
                     IstStatus = True
                  Case Else
                     ' An unmapped field only shows a message when running in the IDE. Outside it,
                     ' the result stays an empty string.
                     If WSStart.IstIde Then WSMsgBox("clsXJustizZenvg: Get XMeldAnschrift: Noch keine Zuweisung für " & CStr(Feld))
               End Select
               ' Fields not tied to the unknown or foreign variant default to the nested inland
               ' address path.
               If Len(Anschrift) = 0 Then
                  Anschrift = "anschrift.inland/anschrift.inland"
               End If
               Anschrift = MakeXMLString("anschrift", Anschrift)

               If Len(A) > 0 Then
                  If Not IstStatus Then
                     ' A single-segment path gets a leading "*" unless it already has one, so
                     ' "strasse" becomes "*strasse". Paths containing "/" are left unchanged.
                     If InStr(A, "/") = 0 Then
                        If Left(A, 1) <> "*" Then A = "*" & A
                     End If
                     Wert = Me.TextFromNode(mXMeldWohnungen(ID), MakeXMLString(Anschrift, A))
                  Else
                     Wert = Me.TextFromNode(mXMeldWohnungen(ID), A)
                     Select Case Feld
                        Case Enums.eXMeldAnschrift.eXMeldAnschr_Wohnungsstatus
                              ' IntVal converts the raw code before the lookup, so a missing or
                              ' non-numeric value is converted as well rather than skipped.
                              Wert = Me.GibWohnungsstatusBehoerdenAuskunft(IntVal(Wert))
                        Case Enums.eXMeldAnschrift.eXMeldAnschr_ArtderWohnung
                              Wert = Me.GibWohnungsartBehoerdenAuskunft(IntVal(Wert))
                     End Select
                  End If
               Else
                  If IstTyp Then

                     ' Feststellen, wo hier die Angaben sind
                     For I = 1 To 3
                        Select Case I
                           Case 1
                              A = "anschrift.inland/anschrift.inland"
                              VgTyp = Enums.eXMeldAnschriftTyp.eXMeldAnschrTypInland
                           Case 2
                              A = "anschrift.ausland"
                              VgTyp = Enums.eXMeldAnschriftTyp.eXMeldAnschrTypAusland
                           Case 3
                              A = "anschrift.unbekannt"
                              VgTyp = Enums.eXMeldAnschriftTyp.eXMeldAnschrTypUnbekannt
                        End Select

                        If Me.NodeExist(mXMeldWohnungen(ID), MakeXMLString("anschrift", A)) Then
                           Wert = CStr(VgTyp)
                        End If
                     Next
                  End If
               End If
               ' Anschrift already holds the full foreign-address prefix here. When its
               ' "zurechtnichtuebermittelt" flag reads TRUE in any letter case, the country code
               ' is replaced by "-1".
               If IstStaat Then
                  If UCase(Me.TextFromNode(mXMeldWohnungen(ID), MakeXMLString(Anschrift, "zurechtnichtuebermittelt"))) = "TRUE" Then
                     Wert = "-1"
                  End If
               End If
            End If
         End If
         Return Wert
      End Get
   End Property

   ''' <summary>
   ''' The setter always stores the value. It also writes it into the message header only once a
   ''' message is loaded, so setting it earlier does not touch any XML.
   ''' </summary>
   Public Property Tagesvorgangszaehler As String
      Get
         Return mTagesvorgangszaehler
      End Get
      Set(value As String)
         mTagesvorgangszaehler = value
         If mLoaded Then Me.Text(Enums.eChilds.echildNachrichtenkopf, MakeXMLString("identifikation.nachricht", "tagesvorgangszaehler"), -1, Nothing) = mTagesvorgangszaehler
      End Set
   End Property

   Public ReadOnly Property MRAErgebniscode As String
      Get
         Return mMRAErgebniscode
      End Get
   End Property

   Public ReadOnly Property MRAErgebnisCodeText As String
      Get
         ' The stored result code goes through IntVal before the text lookup.
         Return GibErgebnisstatusTextBehoerdenAuskunft(IntVal(mMRAErgebniscode))
      End Get
   End Property

   Public ReadOnly Property Behoerde As String
      Get
         Return mBehoerde
      End Get
   End Property

   Public ReadOnly Property Behoerdenkennung As String
      Get
         Return mBehoerdenkennung
      End Get
   End Property

   ''' <summary>
   ''' Maps Feld to an element name and reads that element's text from the vehicle node at ID. Wert
   ''' temporarily holds the element name, and the value returned comes from A.
   ''' </summary>
   Public ReadOnly Property Fahrzeug(ID As Integer, Feld As Enums.eFahrzeug) As String
      Get
         Dim A As String
         Dim Wert As String = String.Empty

         If IsBound(mFahrzeuge) Then

            If ID >= LBound(mFahrzeuge) And ID <= UBound(mFahrzeuge) Then
               Select Case Feld
                  Case Enums.eFahrzeug.eFahrzeugZulassungsAbschnitt_ID
                     Wert = "zulassungsabschnittID"
                  Case Enums.eFahrzeug.eFahrzeugErstzulassung
                     Wert = "erstzulassung"
                  Case Enums.eFahrzeug.eFahrzeugKennzeichen
                     Wert = "kennzeichen"
                  Case Enums.eFahrzeug.eFahrzeugFahrzeugklasse
                     Wert = "fahrzeugklasse"
                  Case Enums.eFahrzeug.eFahrzeugHersteller
                     Wert = "hersteller"
                  Case Enums.eFahrzeug.eFahrzeugMarke
                     Wert = "marke"
                  Case Enums.eFahrzeug.eFahrzeugTyp
                     Wert = "typ"
                  Case Enums.eFahrzeug.eFahrzeugArbeitsgang
                     Wert = "arbeitsgang"
                  Case Enums.eFahrzeug.eFahrzeugZeitpunktAenderung
                     Wert = "zeitpunktaenderung"

               End Select
               If Len(Wert) > 0 Then
                  A = Me.TextFromNode(mFahrzeuge(ID), Wert)
               End If
            End If
         End If
         Return A
      End Get
   End Property

   ''' <summary>
   ''' The count is UBound + 1, which assumes a zero-based array. When the array is unbound, the
   ''' getter falls through and returns the Integer default of 0. The two counts below work the same
   ''' way.
   ''' </summary>
   Public ReadOnly Property AnzahlPersonen As Integer
      Get
         If IsBound(mPersonen) Then
            Return UBound(mPersonen) + 1
         End If
      End Get
   End Property

   Public ReadOnly Property AnzahlFahrzeuge As Integer
      Get
         If IsBound(mFahrzeuge) Then
            Return UBound(mFahrzeuge) + 1
         End If
      End Get
   End Property

   Public ReadOnly Property AnzahlXMeldWohnungen As Integer
      Get
         If IsBound(mXMeldWohnungen) Then
            Return UBound(mXMeldWohnungen) + 1
         End If
      End Get
   End Property


   Public ReadOnly Property ZPO_Auskunft_Liste As Enums.eKBAAuskunftListe
      Get
         Return Me.mZPOAuskunft_Liste
      End Get
   End Property

   ''' <summary>
   ''' Replaces the current document and helper with a new registration message and saves it to
   ''' XMLDateiFullname, overwriting that file. The root element is named by
   ''' XMLNachricht_Kopfstelle_BenutzerRegistrieren and carries the default and schema-instance
   ''' namespace attributes.
   ''' </summary>
   Public Sub KBARegistrierungXMLErzeugen(Kundennummer As String, Nutzer As String, Passwort As String)
      Dim Mother As String
      Dim Node As Xml.XmlNode

      Mother = XMLNachricht_Kopfstelle_BenutzerRegistrieren
      Me.XML = New Xml.XmlDocument

      ' The helper must share this document so the elements it creates belong to it. The namespace
      ' is taken from the ITNrw entry of eNSXML.
      Me.Helper = New clsXMLHelper With {
         .XML = Me.XML,
         .NamespaceURI = Me.WSGetXmlNamespace(eNSXML.eNSXML_ITNrw),
         .XMLMotherNode = Me.XML.CreateElement(Mother)
      }
      Me.Helper.AddXMLFormat(clsXMLHelper.eEncoding.eEncodingUTF8)


      With Me.Helper.XMLMotherNode
         .Attributes.SetNamedItem(Me.Helper.Attribut(XMLNS_XSI_ITNRW, clsXMLHelper.eAttrText.eAttrXmlns))
         .Attributes.SetNamedItem(Me.Helper.Attribut(XMLSCHEMA_INSTANCE, clsXMLHelper.eAttrText.eAttrXmlns_xsi))
      End With

      ' The message ID written here is the internal identifier mKennungIntern, not any of the
      ' arguments.
      Me.Helper.CreateChild(Me.Helper.XMLMotherNode, "Nachricht_ID", Me.mKennungIntern, Enums.eBenoetigt.eBenoetigtNormal, False, Nothing)

      Node = Me.Helper.XMLMotherNode.AppendChild(Me.Helper.Element("Benutzer", Nothing))

      With Me.Helper
         .CreateChild(Node, "Auskunftsstelle", KURZKBA, Enums.eBenoetigt.eBenoetigtNormal, False, Nothing)
         .CreateChild(Node, "Kundennummer", Kundennummer, Enums.eBenoetigt.eBenoetigtNormal, False, Nothing)
         .CreateChild(Node, "Benutzerkennung", Nutzer, Enums.eBenoetigt.eBenoetigtNormal, False, Nothing)
         ' The password is never written as given. It is passed through Crypt.Base64, and the
         ' helper object is disposed as soon as the element exists.
         Using Crypt As New clsWSCrypt
            .CreateChild(Node, "Kennwort", Crypt.Base64(Passwort), Enums.eBenoetigt.eBenoetigtNormal, False, Nothing)
         End Using

      End With

      ' The root node joins the document only after all its children are built, and Save below
      ' writes whatever the document holds at that point.
      Me.XML.AppendChild(Me.Helper.XMLMotherNode)

      Me.XML.Save(Me.XMLDateiFullname)

   End Sub

   ''' <summary>
   ''' Joins the decimal character codes of Text without separators, so "AB" yields "65" &amp; "66"
   ''' = "6566". An empty input gives an empty string. GibEreignis recognises this form by its
   ''' all-digit text and reverses it with AscTextToText.
   ''' </summary>
   Public Function TextToASC(Text As String) As String
      Dim I As Integer
      Dim S As String = String.Empty

      If Len(Text) > 0 Then
         For I = 1 To Len(Text)
            S &= CStr(Asc(Mid(Text, I, 1)))
         Next
      End If
      Return S
   End Function

   ''' <summary>
   ''' Returns the short code for a message type, or an empty string for types not listed. For the
   ''' Eintragungsanordnung and Min types, Kurzbezeichnung chooses between the order code and the
   ''' register code. The range cases depend on the order of the members of eXMLNachrichttyp.
   ''' </summary>
   Public Function GibEreignisKurztext(Nachrichtentyp As Enums.eXMLNachrichttyp, Optional Kurzbezeichnung As Boolean = False) As String
      Dim S As String = String.Empty

      Select Case Nachrichtentyp

         Case Enums.eXMLNachrichttyp.ntZVSTR_GV6
            S = KURZVOLLSTRECKUNGSAUFTRAG

         Case Enums.eXMLNachrichttyp.ntEintragungsanordnung
            If Kurzbezeichnung Then
               S = KURZEINTRAGUNGSANORDNUNG
            Else
               S = KURZSCHULDNERVERZEICHNIS
            End If

         Case Enums.eXMLNachrichttyp.Min
            If Kurzbezeichnung Then
               S = KURZVERMOEGENSAUSKUNFT
            Else
               S = KURZVERMOEGENSVERZEICHNIS
            End If

         Case Enums.eXMLNachrichttyp.ntDRV_Auskunftsersuchen To Enums.eXMLNachrichttyp.ntDRV_Rechnung, Enums.eXMLNachrichttyp.ntDRV
            S = KURZDEUTSCHERENTE

         Case Enums.eXMLNachrichttyp.ntKBA_Auskunftsersuchen To Enums.eXMLNachrichttyp.ntKBA_Fehler, Enums.eXMLNachrichttyp.ntKBA
            S = KURZKBA

         Case Enums.eXMLNachrichttyp.ntMRA_Anfrage, Enums.eXMLNachrichttyp.ntMRA_Antwort
            S = KURZMRA

      End Select
      Return S
   End Function

   ''' <summary>
   ''' Reverses GibEreignisKurztext on the tail of a longer identifier. With n =
   ''' Len(KURZSCHULDNERVERZEICHNIS), the last 2n characters are taken. If they are all digits, they
   ''' are treated as TextToASC output and decoded, so n characters with two-digit codes give
   ''' exactly 2n digits. Otherwise only the last n characters are kept.
   ''' </summary>
   Public Function GibEreignis(Kurzbezeichnung As String, Antwort As Boolean) As Enums.eXMLNachrichttyp
      Dim S As String = String.Empty

      If Len(Kurzbezeichnung) > 0 Then
         S = Right(Kurzbezeichnung, Len(KURZSCHULDNERVERZEICHNIS) * 2)
         If IsNumeric(S) Then
            S = AscTextToText(S)
         Else
            S = Right(S, Len(KURZSCHULDNERVERZEICHNIS))
         End If
      End If
      ' The last n characters are compared in upper case. Input that is too short or matches no
      ' code ends the function without Return, so it yields the enum value 0.
      If Len(S) >= Len(KURZSCHULDNERVERZEICHNIS) Then
         S = UCase(Right(S, Len(KURZSCHULDNERVERZEICHNIS)))
         Select Case S

            Case KURZVOLLSTRECKUNGSAUFTRAG
               Return Enums.eXMLNachrichttyp.ntZVSTR_GV6

            ' Antwort selects the reply type for codes that have both a request and a reply. The
            ' DRV and KBA codes map to one type either way.
            Case KURZSCHULDNERVERZEICHNIS
               If Antwort Then
                  Return Enums.eXMLNachrichttyp.ntEAOAntwort
               Else
                  Return Enums.eXMLNachrichttyp.ntEintragungsanordnung
               End If
            Case KURZVERMOEGENSVERZEICHNIS
                If Antwort Then
                    Return Enums.eXMLNachrichttyp.ntVVAntwort
                Else
                    Return Enums.eXMLNachrichttyp.Min
                End If
            Case KURZDEUTSCHERENTE
               Return Enums.eXMLNachrichttyp.ntDRV

            Case KURZKBA
               Return Enums.eXMLNachrichttyp.ntKBA

            Case KURZMRA
               If Antwort Then
                  Return Enums.eXMLNachrichttyp.ntMRA_Antwort
               Else
                  Return Enums.eXMLNachrichttyp.ntMRA_Anfrage
               End If
         End Select
      End If
   End Function

   ''' <summary>
   ''' Maps the last n characters of the identifier, in upper case, to the matching specialist-data
   ''' child. Only the two register codes are mapped, and any other input returns the enum value 0.
   ''' </summary>
   Public Function GibFachdatenChild(Kurzbezeichnung As String) As Enums.eChilds
      Dim S As String

      If Len(Kurzbezeichnung) >= Len(KURZSCHULDNERVERZEICHNIS) Then

         S = UCase(Right(Kurzbezeichnung, Len(KURZSCHULDNERVERZEICHNIS)))
         Select Case S
            Case KURZSCHULDNERVERZEICHNIS
               Return Enums.eChilds.echildFachdatenSchuldnerverzeichnis_Eintragung
            Case KURZVERMOEGENSVERZEICHNIS
               Return Enums.eChilds.echildFachdatenVermoegensverzeichnis_Uebermittlung
         End Select
      End If
   End Function

   ''' <summary>
   ''' Reads year, month and day from the fixed ISO positions 1–4, 6–7 and 9–10. Val yields 0 for
   ''' missing or non-numeric parts instead of failing.
   ''' </summary>
   Private Function DateFromIso8601(DateIso8601 As String) As String
      Dim Jahr As Integer = CInt(Val(Left(DateIso8601, 4)))
      Dim Monat As Integer = CInt(Val(Mid(DateIso8601, 6, 2)))
      Dim Tag As Integer = CInt(Val(Mid(DateIso8601, 9, 2)))

      ' A missing day yields a text with day "00" instead of a call to DToC. For month 7 and year
      ' 99, it gives "00" & "07" & "0099" = "00070099".
      If Tag > 0 Then
         Return Workshop.WSRtmNet.clsCommon.DToC(Tag, Monat, Jahr)
      Else
         Return "00" & Right(CStr(100 + Monat), 2) & Right(CStr(10000 + Jahr), 4)
      End If
   End Function

   ''' <summary>
   ''' Each helper is disposed before its reference is cleared. The null-conditional calls skip
   ''' helpers that were never created.
   ''' </summary>
   Private Sub clsXJustizZVG_DisposeWS(sender As Object, ByRef Cancel As Boolean) Handles Me.DisposeWS
      Me.mFahrzeuge = Nothing
      Me.mPersonen = Nothing
      Me.mXMeldWohnungen = Nothing
      Me.mKBAArbeitsgaenge = Nothing
      DirectCast(Helper, WSDispose)?.Dispose()
      VersionHelper?.Dispose()
      Me.Helper = Nothing
      Me.VersionHelper = Nothing
      Me.XML = Nothing
      Me.XMLLesen = Nothing
   End Sub

   ''' <summary>
   ''' The message-name properties below return fixed element names, and MitNS adds the "tns:"
   ''' prefix. The trailing number is part of the name and must match the incoming or outgoing
   ''' element exactly.
   ''' </summary>
   Public ReadOnly Property XMLNachrichtSchuldnerverzeichnis_Eintragung_Korrektur(Optional MitNS As Boolean = False) As String
      Get
         Dim S As String = "nachricht.vstr.schuldnerverzeichnis.eintragung.korrektur.0900003"
         If MitNS Then S = "tns:" & S
         Return S
      End Get
   End Property

   Public ReadOnly Property XMLNachrichtVermoegensverzeichnisUebermittlungKorrektur(Optional MitNS As Boolean = False) As String
      Get
         Dim S As String = "nachricht.vstr.vermoegensverzeichnis.uebermittlung.korrektur.0900006"
         If MitNS Then S = "tns:" & S
         Return S
      End Get
   End Property

   Public ReadOnly Property XMLNachrichtSchuldnerverzeichnis_Verarbeitungsbestaetigung_Portal(Optional MitNS As Boolean = False) As String
      Get
         Dim S As String = "nachricht.vstr.schuldnerverzeichnis.verarbeitungsbestaetigung.portal.0900004"
         If MitNS Then S = "tns:" & S
         Return S
      End Get
   End Property

   Public ReadOnly Property XMLNachrichtVermoegensverzeichnisUebermittlungsbestaetigung_Portal(Optional MitNS As Boolean = False) As String
      Get
         Dim S As String = "nachricht.vstr.vermoegensverzeichnis.uebermittlungsbestaetigung.portal.0900007"
         If MitNS Then S = "tns:" & S
         Return S
      End Get
   End Property

   ''' <summary>
   ''' The properties from here on spell out both variants instead of prepending "tns:", but the
   ''' result has the same form.
   ''' </summary>
   Public ReadOnly Property XMLNachrichtZPO_Auskunftsersuchen(Optional MitNS As Boolean = False) As String
      Get
         Dim S As String
         If MitNS Then
            S = "tns:nachricht.zpo.auskunftsersuchen.1500004"
         Else
            S = "nachricht.zpo.auskunftsersuchen.1500004"
         End If
         Return S
      End Get
   End Property

   Public ReadOnly Property XMLNachrichtZPO_Auskunft_Anschrift(Optional MitNS As Boolean = False) As String
      Get
         Dim S As String
         If MitNS Then
            S = "tns:nachricht.zpo.auskunft.anschrift.1500001"
         Else
            S = "nachricht.zpo.auskunft.anschrift.1500001"
         End If
         Return S
      End Get
   End Property

   Public ReadOnly Property XMLNachrichtZPO_Auskunft_Arbeitgeber(Optional MitNS As Boolean = False) As String
      Get
         Dim S As String
         If MitNS Then
            S = "tns:nachricht.zpo.auskunft.arbeitgeber.1500002"
         Else
            S = "nachricht.zpo.auskunft.arbeitgeber.1500002"
         End If
         Return S
      End Get
   End Property

   Public ReadOnly Property XMLNachrichtZPO_Auskunft_Fahrzeug(Optional MitNS As Boolean = False) As String
      Get
         Dim S As String
         If MitNS Then
            S = "tns:nachricht.zpo.auskunft.fahrzeug.1500003"
         Else
            S = "nachricht.zpo.auskunft.fahrzeug.1500003"
         End If
         Return S
      End Get
   End Property

   Public ReadOnly Property XMLNachrichtZPO_Fehlermeldung(Optional MitNS As Boolean = False) As String
      Get
         Dim S As String
         If MitNS Then
            S = "tns:nachricht.zpo.fehlermeldung.1500005"
         Else
            S = "nachricht.zpo.fehlermeldung.1500005"
         End If
         Return S
      End Get
   End Property

   Public ReadOnly Property XMLNachrichtZPO_Prueffallmeldung(Optional MitNS As Boolean = False) As String
      Get
         Dim S As String
         If MitNS Then
            S = "tns:nachricht.zpo.prueffallmeldung.1500006"
         Else
            S = "nachricht.zpo.prueffallmeldung.1500006"
         End If
         Return S
      End Get
   End Property

   Public ReadOnly Property XMLNachrichtZPO_Rechnung(Optional MitNS As Boolean = False) As String
      Get
         Dim S As String
         If MitNS Then
            S = "tns:nachricht.zpo.rechnung.1500007"
         Else
            S = "nachricht.zpo.rechnung.1500007"
         End If
         Return S
      End Get
   End Property

   Public ReadOnly Property XMLNachrichtZVSTR_GV6(Optional MitNS As Boolean = False) As String
      Get
         Dim S As String
         If MitNS Then
            S = "tns:nachricht.zvstr.vollstreckungsauftrag.2600004"
         Else
            S = "nachricht.zvstr.vollstreckungsauftrag.2600004"
         End If
         Return S
      End Get
   End Property

   ''' <summary>
   ''' Keys passed to WSGetXmlNamespace to choose a namespace URI, as in the registration message,
   ''' which uses eNSXML_ITNrw.
   ''' </summary>
   Friend Enum eNSXML As Integer
      eNSXML_XMeld = 1
      eNSXML_Xian = 2
      eNSXML_Xink = 3
      eNSXML_Xipa = 4
      eNSXML_Xida = 5
      eNSXML_XJustiz = 6
      eNSXML_ITNrw = 7
   End Enum

   Private Enum eSchemalocation As Integer
      eSchemaVollstreckung = 1
      eSchemaZPO_Fremdauskunft = 2
      eSchemaMRA = 3
   End Enum

   Private Enum eXMeldAttributes As Integer
      eXMeldAttr_Behoerdenkennung_Praefix = 1
      eXMeldAttr_Behoerdenkennung = 2
      eXMeldAttr_Gemeindeschluessel = 3
      eXMeldAttr_Erreichbarkeit = 4
   End Enum
End Class
