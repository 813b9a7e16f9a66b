' Holds an organisation's data and converts it to and from XML through XmlSerializer: designation,
' legal form, seats, registration, addresses, telecommunication, bank details and two identifier
' strings. Serialize turns the instance into indented XML text, and SaveToFile writes that text to
' disk. LoadFromFile reads a file's whole text and passes it to Deserialize, which parses it into
' a new instance. One serializer is built on first use and kept in a shared field for later calls.
' During writing, XmlSerializer calls the ShouldSerialize functions to leave out unset members,
' and each throwing method has a Boolean wrapper that returns the exception through a ByRef
' parameter.
Imports System.Xml.Serialization
Imports System.IO
Imports System.Xml

<System.CodeDom.Compiler.GeneratedCodeAttribute("System.Xml", "4.8.9037.0"),  _
 System.SerializableAttribute(),  _
 System.ComponentModel.DesignerCategoryAttribute("code"),  _
 System.Xml.Serialization.XmlTypeAttribute([Namespace]:="http://www.xjustiz.de", TypeName:="Type.GDS.Organisation")>  _
Public Class TypeGDSOrganisation
    
    Private mbezeichnung As TypeGDSOrganisationBezeichnung
    
    Private mgeschlecht As CodeGDSGeschlecht
    
    Private mkurzbezeichnung As String
    
    Private mangabenZurRechtsform As TypeGDSOrganisationAngabenZurRechtsform
    
    Private msitz() As TypeGDSOrganisationSitz
    
    Private mregistereintragung As TypeGDSRegistrierung
    
    Private manschrift() As TypeGDSAnschrift
    
    Private mtelekommunikation() As TypeGDSKommunikation
    
    Private mbankverbindung() As TypeGDSBankverbindung
    
    Private mumsatzsteuerID As String
    
    Private mbundeseinheitlicheWirtschaftsnummer As String
    
    ''' <summary>
    ''' Elements are written in the order the properties are declared, so moving a property here
    ''' changes the element order in the produced XML.
    ''' </summary>
    Public Property bezeichnung() As TypeGDSOrganisationBezeichnung
        Get
            Return Me.mbezeichnung
        End Get
        Set
            Me.mbezeichnung = value
        End Set
    End Property
    
    Public Property geschlecht() As CodeGDSGeschlecht
        Get
            Return Me.mgeschlecht
        End Get
        Set
            Me.mgeschlecht = value
        End Set
    End Property
    
    Public Property kurzbezeichnung() As String
        Get
            Return Me.mkurzbezeichnung
        End Get
        Set
            Me.mkurzbezeichnung = value
        End Set
    End Property
    
    Public Property angabenZurRechtsform() As TypeGDSOrganisationAngabenZurRechtsform
        Get
            Return Me.mangabenZurRechtsform
        End Get
        Set
            Me.mangabenZurRechtsform = value
        End Set
    End Property
    
    ''' <summary>
    ''' Because of the XmlElementAttribute, each array item becomes its own sitz element directly
    ''' inside the organisation element, with no wrapping list element. Two seats give two
    ''' consecutive sitz elements, and a Nothing array writes none.
    ''' </summary>
    <System.Xml.Serialization.XmlElementAttribute("sitz")>  _
    Public Property sitz() As TypeGDSOrganisationSitz()
        Get
            Return Me.msitz
        End Get
        Set
            Me.msitz = value
        End Set
    End Property
    
    Public Property registereintragung() As TypeGDSRegistrierung
        Get
            Return Me.mregistereintragung
        End Get
        Set
            Me.mregistereintragung = value
        End Set
    End Property
    
    <System.Xml.Serialization.XmlElementAttribute("anschrift")>  _
    Public Property anschrift() As TypeGDSAnschrift()
        Get
            Return Me.manschrift
        End Get
        Set
            Me.manschrift = value
        End Set
    End Property
    
    <System.Xml.Serialization.XmlElementAttribute("telekommunikation")>  _
    Public Property telekommunikation() As TypeGDSKommunikation()
        Get
            Return Me.mtelekommunikation
        End Get
        Set
            Me.mtelekommunikation = value
        End Set
    End Property
    
    <System.Xml.Serialization.XmlElementAttribute("bankverbindung")>  _
    Public Property bankverbindung() As TypeGDSBankverbindung()
        Get
            Return Me.mbankverbindung
        End Get
        Set
            Me.mbankverbindung = value
        End Set
    End Property
    
    Public Property umsatzsteuerID() As String
        Get
            Return Me.mumsatzsteuerID
        End Get
        Set
            Me.mumsatzsteuerID = value
        End Set
    End Property
    
    Public Property bundeseinheitlicheWirtschaftsnummer() As String
        Get
            Return Me.mbundeseinheitlicheWirtschaftsnummer
        End Get
        Set
            Me.mbundeseinheitlicheWirtschaftsnummer = value
        End Set
    End Property
    
    ''' <summary>
    ''' Built on the first serialize or deserialize call, then reused from the shared field by every
    ''' instance, because creating an XmlSerializer for a type is costly.
    ''' </summary>
    Private Shared ReadOnly Property SerializerXml() As XmlSerializer
        Get
            If (_serializerXml Is Nothing) Then
                _serializerXml = New XmlSerializerFactory().CreateSerializer(GetType(TypeGDSOrganisation))
            End If
            Return _serializerXml
        End Get
    End Property

    Private Shared _serializerXml As XmlSerializer

    ''' <summary>
    ''' XmlSerializer calls a public ShouldSerialize method named after a property before writing
    ''' that property, and skips the property when the method returns False. Here the element is
    ''' left out while the field equals Nothing.
    ''' </summary>
    Public Overridable Function ShouldSerializebezeichnung() As Boolean
        Return Not Object.Equals(mbezeichnung, Nothing)
    End Function

    Public Overridable Function ShouldSerializegeschlecht() As Boolean
        Return Not Object.Equals(mgeschlecht, Nothing)
    End Function

    Public Overridable Function ShouldSerializeangabenZurRechtsform() As Boolean
        Return Not Object.Equals(mangabenZurRechtsform, Nothing)
    End Function

    Public Overridable Function ShouldSerializeregistereintragung() As Boolean
        Return Not Object.Equals(mregistereintragung, Nothing)
    End Function

    ''' <summary>
    ''' String members use IsNullOrEmpty, so an empty string is omitted just like Nothing.
    ''' kurzbezeichnung = "" yields no kurzbezeichnung element, and reading that XML back leaves the
    ''' property Nothing rather than empty.
    ''' </summary>
    Public Overridable Function ShouldSerializekurzbezeichnung() As Boolean
        Return Not String.IsNullOrEmpty(kurzbezeichnung)
    End Function

    Public Overridable Function ShouldSerializeumsatzsteuerID() As Boolean
        Return Not String.IsNullOrEmpty(umsatzsteuerID)
    End Function

    Public Overridable Function ShouldSerializebundeseinheitlicheWirtschaftsnummer() As Boolean
        Return Not String.IsNullOrEmpty(bundeseinheitlicheWirtschaftsnummer)
    End Function

    ''' <summary>
    ''' Writes into an in-memory buffer, then decodes the bytes back into a string. The settings
    ''' give two-space indentation and put each attribute on its own line, which spreads the root
    ''' element's namespace declarations over several lines.
    ''' </summary>
    Public Overridable Function Serialize() As String
        Dim streamReader As StreamReader = Nothing
        Dim memoryStream As MemoryStream = Nothing

        Try
            memoryStream = New MemoryStream()
            Dim settings As New XmlWriterSettings()
            settings.Indent = True
            settings.IndentChars = "  "
            settings.NewLineOnAttributes = True

            Dim writer As XmlWriter = XmlWriter.Create(memoryStream, settings)

            SerializerXml.Serialize(writer, Me)
            ' The serializer leaves the position at the end of the bytes it wrote. Without
            ' rewinding, ReadToEnd would return an empty string.
            memoryStream.Seek(0, SeekOrigin.Begin)

            streamReader = New StreamReader(memoryStream)
            Serialize = streamReader.ReadToEnd

        Finally

            ' Disposing the StreamReader also closes the MemoryStream beneath it, so the second
            ' Dispose meets an already closed stream and has no further effect.
            If (Not (streamReader) Is Nothing) Then
                streamReader.Dispose()
            End If
            If (Not (memoryStream) Is Nothing) Then
                memoryStream.Dispose()
            End If

        End Try
    End Function

    ''' <summary>
    ''' Never lets a parse error escape. Both outputs are reset first, so on failure obj is Nothing
    ''' and exception holds the cause, and the return value tells which case occurred. A Nothing
    ''' input also ends here, because the StringReader constructor throws for it.
    ''' </summary>
    Public Shared Function Deserialize(ByVal input As String, ByRef obj As TypeGDSOrganisation, ByRef exception As [Exception]) As Boolean
        exception = Nothing
        obj = Nothing
        Try
            obj = Deserialize(input)
            Return True
        Catch excp As [Exception]
            exception = excp
        End Try
        Return False
    End Function


    Public Shared Function Deserialize(ByVal input As String, ByRef obj As TypeGDSOrganisation) As Boolean
        Dim exception As [Exception] = Nothing
        Return Deserialize(input, obj, exception)
    End Function


    ''' <summary>
    ''' Malformed XML, or a root element that does not match this class, raises an exception that
    ''' propagates to the caller.
    ''' </summary>
    Public Shared Function Deserialize(ByVal input As String) As TypeGDSOrganisation
        Dim stringReader As StringReader = Nothing
        Try

            stringReader = New StringReader(input)
            Return CType(SerializerXml.Deserialize(XmlReader.Create(stringReader)), TypeGDSOrganisation)
        Finally

            If (Not (stringReader) Is Nothing) Then
                stringReader.Dispose()
            End If

        End Try
    End Function

    ''' <summary>
    ''' Reads from the stream's current position and does not close the stream, so the caller keeps
    ''' ownership and must dispose it.
    ''' </summary>
    Public Shared Function Deserialize(ByVal s As Stream) As TypeGDSOrganisation
        Return CType(SerializerXml.Deserialize(s), TypeGDSOrganisation)

    End Function

    ''' <summary>
    ''' Returns False and hands back the exception, instead of throwing, when the object cannot be
    ''' serialized or the file cannot be written.
    ''' </summary>
    Public Overridable Function SaveToFile(ByVal fileName As String, ByRef exception As [Exception]) As Boolean
       
        exception = Nothing
        Try
            SaveToFile(fileName)
            Return True
        Catch e As [Exception]
            exception = e
        End Try
        Return False
    End Function

    Public Overridable Sub SaveToFile(ByVal fileName As String)

        Dim streamWriter As StreamWriter = Nothing
        Try

            ' Serializing before the file is opened means a serialization failure leaves any
            ' existing file untouched. Once CreateText runs, an existing file is truncated and
            ' overwritten.
            Dim xmlString As String = Serialize()

            Dim xmlFile = New FileInfo(fileName)

            streamWriter = xmlFile.CreateText()
            ' WriteLine appends a line break, so the file ends with one more newline than the
            ' Serialize result.
            streamWriter.WriteLine(xmlString)
            streamWriter.Close()

        Finally

            If (Not (streamWriter) Is Nothing) Then
                streamWriter.Dispose()
            End If

        End Try
    End Sub

    ''' <summary>
    ''' A missing file, a read error and invalid content all give False, obj Nothing and the
    ''' exception.
    ''' </summary>
    Public Shared Function LoadFromFile(ByVal fileName As String, ByRef obj As TypeGDSOrganisation, ByRef exception As [Exception]) As Boolean
        
        exception = Nothing
        obj = Nothing
        Try
            obj = LoadFromFile(fileName)
            Return True
        Catch e As [Exception]
            exception = e
        End Try
        Return False
    End Function

    Public Shared Function LoadFromFile(ByVal fileName As String, ByRef obj As TypeGDSOrganisation) As Boolean
      
        Dim exception As [Exception] = Nothing
        Return LoadFromFile(fileName, obj, exception)
    End Function

    ''' <summary>
    ''' Reads the complete file as text and closes it before parsing, so the file handle is already
    ''' released when Deserialize runs. FileMode.Open raises FileNotFoundException for a missing
    ''' file.
    ''' </summary>
    Public Shared Function LoadFromFile(ByVal fileName As String) As TypeGDSOrganisation

        Dim file As FileStream = Nothing
        Dim sr As StreamReader = Nothing
        Try
            file = New FileStream(fileName, FileMode.Open, FileAccess.Read)
            sr = New StreamReader(file)
            Dim xmlString = sr.ReadToEnd()
            sr.Close()
            file.Close()

            Return Deserialize(xmlString)
        Finally
            ' After the explicit Close calls these Dispose calls change nothing on success; they
            ' release the handles when reading failed partway.
            If (Not (file) Is Nothing) Then
                file.Dispose()
            End If
            If (Not (sr) Is Nothing) Then
                sr.Dispose()
            End If

        End Try
    End Function
End Class
