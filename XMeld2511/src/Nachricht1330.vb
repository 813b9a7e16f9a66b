' Builds an XMeld 1330 person-search request and writes it as indented UTF-8 XML to a file with a
' fixed name under the caller's storage location. CreateNachricht1330 first runs CheckParams,
' which sets the file name, deletes any older file and requires a sender SafeID. Only then does it
' derive the message ID and fill the header, sender and requesting-authority data. It calls
' CreateSuchprofil and CreateSteuerung for the search and control parts. The small classes at the
' top map those parts to XML elements, and the message ID and internal key live in instance fields
' that each call overwrites.
Imports System.IO
Imports System.Text
Imports System.Xml
Imports System.Xml.Serialization
Imports Workshop.GVDaten
Imports Workshop.WSRtmNet


Public Class SuchProfilName
    <XmlElement("name", Namespace:=XMelD_NS)>
    Public Property Name As InnerName
    ''' <summary>
    ''' Because of DefaultValue(False), XmlSerializer writes the phonetik element only when Phonetik
    ''' is True.
    ''' </summary>
    <XmlElement("phonetik", Namespace:=XMelD_NS), System.ComponentModel.DefaultValue(False)>
    Public Property Phonetik As Boolean
End Class

''' <summary>
''' CreateSuchprofil fills either OrdensOderKuenstlername or NachnameUndVornamen, never both, and
''' XmlSerializer omits whichever property stays Nothing.
''' </summary>
Public Class InnerName
    <XmlElement("nachnameUndVornamen", Namespace:=XMelD_NS)>
    Public Property NachnameUndVornamen As NachnameUndVornamen
    <XmlElement("ordensOderKuenstlername", Namespace:=XMelD_NS)>
    Public Property OrdensOderKuenstlername As String
End Class

Public Class NachnameUndVornamen
    <XmlElement("vornamen", Namespace:=XMelD_NS)>
    Public Property Vornamen As Vornamen
    <XmlElement("nachname", Namespace:=XMelD_NS)>
    Public Property Nachname As Nachname
End Class

Public Class Vornamen
    ''' <summary>
    ''' The empty namespace writes this inner name element unqualified, while its parent elements
    ''' sit in the XMeld namespace.
    ''' </summary>
    <XmlElement("name", Namespace:="")>
    Public Property Name As String
End Class
Public Class Nachname
    <XmlElement("name", Namespace:="")>
    Public Property Name As String
End Class

Public Class SuchProfilAnschrift
    ''' <summary>
    ''' Both children are written without a namespace; CreateSuchprofil supplies the code and list
    ''' version of Gemeindeschluessel.
    ''' </summary>
    <XmlElement("gemeindeschluessel", Namespace:="")>
    Public Property Gemeindeschluessel As CodeElementMitVersion
    <XmlElement("postleitzahl", Namespace:="")>
    Public Property Postleitzahl As String
End Class

Public Class SuchGeburtsdatum
    <XmlElement("geburtsdatum", Namespace:=XMelD_NS)>
    Public Property InnerGeburtsdatum As InnerGeburtsdatum
End Class

Public Class InnerGeburtsdatum
    <XmlElement("teilbekanntesDatum", Namespace:="")>
    Public Property TeilbekanntesDatum As TeilbekanntesDatum
End Class

Public Class TeilbekanntesDatum
    <XmlElement("jahrMonatTag", Namespace:="")>
    Public Property JahrMonatTag As String
End Class

Public Class Steuerungsinformationen
    ''' <summary>
    ''' XmlElement on a list emits one repeated anforderungselement element per entry with no
    ''' wrapping element; CreateSteuerung fills it from a pipe-separated code string.
    ''' </summary>
    <XmlElement("anforderungselement", Namespace:=XMelD_NS)>
    Public Property Anforderungselemente As List(Of CodeElement)
    <XmlElement("verzichtAufMitteilung", Namespace:=XMelD_NS)>
    Public Property VerzichtAufMitteilung As Boolean
End Class

Public Class XMeldNachrichten
    Implements IXMeldNachrichten

    ''' <summary>
    ''' This prefix is written over the first characters of the generated GUID string to form the
    ''' message ID.
    ''' </summary>
    Const KENNUNGPREFIX As String = "1412"
    ''' <summary>
    ''' CheckParams appends .xml to this base name, so every call writes the same file name in
    ''' Parameter.Speicherort and replaces the previous request.
    ''' </summary>
    Const XMLFILE As String = "xmeld_anfrage"

    ''' <summary>
    ''' CreateNachricht1330 sets these fields: mKennung is the message UUID, and mKennungIntern
    ''' combines it with the sender SafeID; both are copied into the result on success.
    ''' </summary>
    Private mKennungIntern As String
    Private mKennung As String
    Private mSafeIDAbsender As String

    ''' <summary>
    ''' When CheckParams rejects the input, the result is returned as CheckParams left it. Okay,
    ''' KennungIntern and UsedGUID are set only after the file has been written and found.
    ''' </summary>
    Public Function CreateNachricht1330(Parameter As XMeldParameter, Optional Args As Dictionary(Of String, Object) = Nothing) As XMeldResult Implements IXMeldNachrichten.CreateNachricht1330
        Dim mRes As New XMeldResult
        Dim mNachr As New DatenabrufPersonsucheSuchanfrage1330

        If CheckParams(Parameter, mRes, XMLFILE) Then
            mSafeIDAbsender = Parameter.Absender.OSCI
            ' The GUID string is upper-cased before its ends are overwritten; the Mid statements
            ' below keep its length unchanged.
            mKennung = clsRtm.GUIDToString.ToUpper
            Dim KennungPostFix = Gemeinsam.TextToASC("MRA")
            ' Used as a statement, Mid replaces characters in place without changing the string
            ' length, so the first Len(KENNUNGPREFIX) characters become the prefix.
            Mid(mKennung, 1, Len(KENNUNGPREFIX)) = KENNUNGPREFIX
            ' This overwrites the tail with the postfix. For a 36-character ID and a 6-character
            ' postfix, the start is 36 + 1 - 6 = 31, which covers characters 31 to 36.
            Mid(mKennung, Len(mKennung) + 1 - Len(KennungPostFix), Len(KennungPostFix)) = KennungPostFix
            ' The internal key has the form SafeId=<SafeID>,aktzAbsender=<ID>; it is reused as
            ' DatenAbrufendeStelle.Kennung and returned in KennungIntern.
            mKennungIntern = "SafeId=" + mSafeIDAbsender + ",aktzAbsender=" + mKennung

            ' Hier sind noch Header-Daten der Nachricht selbst nötig
            mNachr.Version = "25.11a"
            mNachr.Produkt = "GV-Büro-System"
            mNachr.Produkthersteller = "Musterhaus Systeme AG"
            mNachr.Produktversion = WSStart.ProgrammVersion()
            mNachr.Standard = "XMeld"
            ' The schema location pairs the namespace with its XSD path, separated by a single
            ' space.
            mNachr.SchemaLocation = XMelD_NS + " " + XMelD_NS + "/xmeld-nachrichten-datenabrufe.xsd"
            mNachr.NachrichtenkopfG2g = New NachrichtenkopfG2g
            With mNachr
                With .NachrichtenkopfG2g
                    .IdentifikationNachricht = New IdentifikationNachricht
                    With .IdentifikationNachricht
                        .NachrichtenUUID = mKennung
                        .Nachrichtentyp = New CodeElement With {.Code = "1330"}
                        .Erstellungszeitpunkt = clsCommon.DateTimeIso8601
                    End With
                    .Leser = New Partner
                    With .Leser
                        .Verzeichnisdienst = New CodeElementMitVersion With {.ListVersionID = "3", .Code = "SAFE"}
                        ' The reader is addressed by the municipality key with an ags: prefix; the
                        ' same key also goes into the search profile.
                        .Kennung = "ags:" + Parameter.GemeindeSchluessel
                        .Name = "Melderegister"
                    End With
                    .Autor = New Partner
                    With .Autor
                        .Verzeichnisdienst = New CodeElementMitVersion With {.ListVersionID = "3", .Code = "1330"}
                        .Kennung = "dbs:050010010000"
                        ' Name2 is appended with a leading space only when it is non-empty,
                        ' because concatenating Nothing adds no text; Name1 "A" with an empty
                        ' Name2 gives "A".
                        .Name = Parameter.Absender.Name1 + If(Len(Parameter.Absender.Name2) > 0, " " + Parameter.Absender.Name2, Nothing)
                        ' CreateKommunikation dereferences Absender directly, and CheckParams has
                        ' already verified that Absender is not Nothing.
                        .Erreichbarkeit = CreateKommunikation(Parameter.Absender)
                    End With
                End With
                ' The sender address is built twice, so AnschriftAutor and
                ' AbrufberechtigteStelle.Anschrift are separate objects.
                .AnschriftAutor = CreateAnschrift(Parameter.Absender)
                .DatenAbrufendeStelle = New DatenAbrufendeStelle
                With .DatenAbrufendeStelle
                    .Sicherheitsbehoerde = False
                    .AbrufberechtigteStelle = New AbrufberechtigteStelle
                    With .AbrufberechtigteStelle
                        .Behoerdenname = "Gerichtsvollzieher"
                        .Anschrift = CreateAnschrift(Parameter.Absender)
                        .Erreichbarkeit = CreateKommunikation(Parameter.Absender)
                    End With
                    .Aktenzeichen = Parameter.Akte.SchoenDRNr(False)
                    .AnlassDesAbrufs = "Adressermittlung"
                    ' Enthält die Kennung, die mehrmals im Rahmen von DVDV vorkommt,
                    ' um die Nachricht einzeln zu identifizieren.
                    .Kennung = mKennungIntern
                End With
                ' Diese Daten sind nötig, um hinterher eine automatisch zu 
                ' verarbeitende Antwort zu erzeugen.
                .Suchprofil = CreateSuchprofil(Parameter)
                .Steuerungsinformationen = CreateSteuerung()
            End With
            ' Nun wird die Nachricht geschrieben.
            Dim s As New XmlSerializer(GetType(DatenabrufPersonsucheSuchanfrage1330))
            ' These settings give four-space indentation, UTF-8 without a byte order mark and an
            ' explicit XML declaration.
            Dim mSettings As New XmlWriterSettings
            With mSettings
                .Indent = True
                .IndentChars = "    "
                .Encoding = New UTF8Encoding(False)
                .OmitXmlDeclaration = False
            End With

            ' Serialisierung in einen StringWriter zum Testen
            Using writer As StringWriter = New StringWriter()
                Using xmlWriter As XmlWriter = XmlWriter.Create(writer, mSettings)
                    s.Serialize(xmlWriter, mNachr, mNachr.Namespaces)
                End Using
            End Using

            ' FileMode.Create creates the file or truncates an existing one, although CheckParams
            ' has normally deleted it already.
            Using fileStream = New FileStream(mRes.XMLDateiName, FileMode.Create)
                Using xmlWriter As XmlWriter = XmlWriter.Create(fileStream, mSettings)
                    ' Serialisieren der Nachricht in XML und Schreiben in den Stream
                    s.Serialize(xmlWriter, mNachr, mNachr.Namespaces)
                End Using
                ' The result fields are filled only if clsRtm.Exist reports the file; otherwise
                ' the caller gets the file name without any ID data.
                If clsRtm.Exist(mRes.XMLDateiName) Then
                    mRes.Okay = True
                    mRes.KennungIntern = mKennungIntern
                    mRes.UsedGUID = mKennung
                End If
            End Using
        End If

        Return mRes
    End Function

    ''' <summary>
    ''' Validation also prepares the output path as a side effect. Whenever Empfaenger, Adresse and
    ''' Absender are present, the file name is set and any older file is deleted, even if the check
    ''' then fails for a missing SafeID. A Nothing Parameter or Result, or a missing part, returns
    ''' False without a message; only an empty OSCI shows a message box.
    ''' </summary>
    Private Function CheckParams(Parameter As XMeldParameter, Result As XMeldResult, XMLFile As String) As Boolean
        If Parameter IsNot Nothing AndAlso Result IsNot Nothing Then
            With Parameter
                If .Empfaenger IsNot Nothing AndAlso .Adresse IsNot Nothing AndAlso .Absender IsNot Nothing Then
                    ' Den Dateinamen festlegen
                    Result.XMLDateiName = clsRtm.MakePath(.Speicherort, XMLFile + ".xml")
                    ' Die alte Datei ggfs löschen
                    If clsRtm.Exist(Result.XMLDateiName) Then clsRtm.WSKill(Result.XMLDateiName)
                    ' Ist der Absender überhaupt eine Person?
                    If Len(.Absender.OSCI) > 0 Then
                        Return True
                    Else
                        clsRtm.WSMsgBox("Der Absender der EGVP-Nachricht hat keine SafeID hinterlegt.", "Hinweis", Declarations.WSMsgBoxButtons.OKOnly, Declarations.TDStandardIcon.Information, Nothing)
                    End If
                End If
            End With
        End If
        Return False
    End Function

    ''' <summary>
    ''' This builds the control block of requested data elements. The codes come from setting
    ''' XMeld/MRAElemente as a pipe-separated string, and the built-in list is used when the setting
    ''' is empty or absent.
    ''' </summary>
    Private Function CreateSteuerung() As Steuerungsinformationen
        ' Diese Daten sind nötig, um hinterher eine automatisch zu 
        ' verarbeitende Antwort zu erzeugen.
        Dim mSteuerung As New Steuerungsinformationen
        Dim mlstElemente As New List(Of CodeElement)
        Dim mCodes As String = WSStart.WSSetting("XMeld", "MRAElemente", Nothing)
        If Len(mCodes) = 0 Then
            mCodes = "1|4|5|8|10|11|13|15|16|43|44|45|46|47|48|49|50|51|52|53|54|56|172|174|175"
        End If
        ' Split keeps empty segments, so "1||4" yields three elements with the middle code empty,
        ' while "1|4" yields codes 1 and 4.
        For Each cde In Split(mCodes, "|")
            mlstElemente.Add(New CodeElement With {.Code = cde})
        Next
        mSteuerung.Anforderungselemente = mlstElemente
        ' This flag is set to True on every request built here.
        mSteuerung.VerzichtAufMitteilung = True
        Return mSteuerung
    End Function

    ''' <summary>
    ''' The search profile is built from the parameters: name, address, an optional birth date and
    ''' an optional sex.
    ''' </summary>
    Private Function CreateSuchprofil(Parameter As XMeldParameter) As Suchprofil
        Dim mRes As New Suchprofil
        mRes.Auswahldaten = New Auswahldaten
        With mRes.Auswahldaten
            ' Name (mit Einstellungen zur Phonetik)
            .Name = New SuchProfilName
            .Name.Phonetik = Parameter.Phonetisch
            .Name.Name = New InnerName
            With .Name.Name
                ' A non-empty OrdensName takes precedence and suppresses the surname and
                ' given-name pair entirely.
                If Len(Parameter.OrdensName) > 0 Then
                    .OrdensOderKuenstlername = Parameter.OrdensName
                Else
                    .NachnameUndVornamen = New NachnameUndVornamen
                    With .NachnameUndVornamen
                        .Vornamen = New Vornamen
                        .Nachname = New Nachname
                        ' Adresse is dereferenced without a check because CheckParams has already
                        ' required it to be present.
                        .Vornamen.Name = Parameter.Adresse.Vorname
                        .Nachname.Name = Parameter.Adresse.Nachname
                    End With
                End If
            End With
            ' Anschrift
            .Anschrift = New SuchProfilAnschrift
            With .Anschrift
                ' The municipality key carries a fixed list version and reuses
                ' Parameter.GemeindeSchluessel, which also addresses the reader in the header.
                .Gemeindeschluessel = New CodeElementMitVersion With {.ListVersionID = "2025-01-31", .Code = Parameter.GemeindeSchluessel}
                .Postleitzahl = Parameter.Adresse.PLZ
            End With
            ' Geburtsdatum
            If Len(Parameter.GeburtsDatum) > 0 Then
                ' The birth-date block is created only when a value is present, and
                ' clsCommon.DateIso8601 formats that value for teilbekanntesDatum.
                .Geburtsdatum = New SuchGeburtsdatum
                With .Geburtsdatum
                    If Len(Parameter.GeburtsDatum) > 0 Then            ' Nur JJJJMMTT oder JJJJMM oder JJJJ nimmt das Modul teilbekanntesDatum entgegen.
                        .InnerGeburtsdatum = New InnerGeburtsdatum
                        .InnerGeburtsdatum.TeilbekanntesDatum = New TeilbekanntesDatum
                        .InnerGeburtsdatum.TeilbekanntesDatum.JahrMonatTag = clsCommon.DateIso8601(Parameter.GeburtsDatum)
                    End If
                End With
            Else
                ' With Geburtsdatum left as Nothing, XmlSerializer omits the element entirely.
                .Geburtsdatum = Nothing
            End If

            ' Geschlecht
            If Parameter.GeschlechtID <> eGeschlecht.gsNichtBekannt Then
                ' Sex is left out when it is unknown; otherwise male maps to m, female to w and
                ' any other enum value to x.
                .Geschlecht = New CodeElementMitVersion With {.ListVersionID = "1"}
                With .Geschlecht
                    Select Case Parameter.GeschlechtID
                        Case eGeschlecht.gsMaennlich 'Mann
                            .Code = "m"
                        Case eGeschlecht.gsWeiblich 'Frau
                            .Code = "w"
                        Case eGeschlecht.gsNichtBekannt
                            .Code = "d"
                        Case Else 'unbekannt
                            .Code = "x"
                    End Select
                End With
            End If
        End With
        Return mRes
    End Function

    ''' <summary>
    ''' An Adresse is mapped to a building-type Anschrift with house number, postcode, street and
    ''' town. A Nothing input returns Nothing, and the serializer then leaves that element out.
    ''' </summary>
    Private Function CreateAnschrift(Adr As Adresse) As Anschrift
        Dim mRes As Anschrift = Nothing
        If Adr IsNot Nothing Then
            mRes = New Anschrift With {
            .Gebaeude = New Gebaeude With {
                .Hausnummer = Adr.HausNummer,
                .Postleitzahl = Adr.PLZ,
                .Strasse = Adr.Strasse,
                .Wohnort = Adr.Ort
            }}
        End If
        Return mRes
    End Function

    ''' <summary>
    ''' One contact value is wrapped together with its channel code under list version 3.
    ''' </summary>
    Private Function CreateKanal(Kanal As String, Kennung As String) As Erreichbarkeit
        Dim mRes As New Erreichbarkeit With {.Kanal = New CodeElementMitVersion}
        With mRes
            With .Kanal
                .ListVersionID = "3"
                .Code = Kanal
            End With
            .Kennung = Kennung
        End With
        Return mRes
    End Function

    ''' <summary>
    ''' Contact channels are collected in the fixed order e-mail (01), phone (02), mobile (03), and
    ''' empty fields are skipped. A sender with no contact data gives an empty list, and Adr must
    ''' not be Nothing.
    ''' </summary>
    Private Function CreateKommunikation(Adr As Adresse) As List(Of Erreichbarkeit)
        Dim mRes As New List(Of Erreichbarkeit)
        If Len(Adr.Email) > 0 Then mRes.Add(CreateKanal("01", Adr.Email))
        If Len(Adr.Telefon) > 0 Then mRes.Add(CreateKanal("02", Adr.Telefon))
        If Len(Adr.Mobil) > 0 Then mRes.Add(CreateKanal("03", Adr.Mobil))
        Return mRes
    End Function

    ''' <summary>
    ''' This method returns Nothing without reading any message.
    ''' </summary>
    Public Function ReadNachricht1331(Parameter As XMeldParameter, Optional Args As Dictionary(Of String, Object) = Nothing) As XMeldResult Implements IXMeldNachrichten.ReadNachricht1331
        Return Nothing
    End Function

    Public Function ReadNachricht0910(Parameter As XMeldParameter, Optional Args As Dictionary(Of String, Object) = Nothing) As XMeldResult Implements IXMeldNachrichten.ReadNachricht0910
    End Function
End Class
