' Holds an organisation's legal-form details, a coded rechtsform plus a free-text
' weitereBezeichnung, and maps them to XML. AnonymousType:=true marks it as an unnamed schema
' type, which describes the content of the angabenZurRechtsform element of TypeGDSOrganisation.
' Serialize, Deserialize, SaveToFile and LoadFromFile form a text and file round trip that shares
' one serializer built on first use.
Imports System.Xml.Serialization
Imports System.IO
Imports System.Xml

<System.CodeDom.Compiler.GeneratedCodeAttribute("System.Xml", "4.8.9037.0"),  _
 System.SerializableAttribute(),  _
 System.ComponentModel.DesignerCategoryAttribute("code"),  _
 System.Xml.Serialization.XmlTypeAttribute(AnonymousType:=true, [Namespace]:="http://www.xjustiz.de")>  _
Public Class TypeGDSOrganisationAngabenZurRechtsform
    
    Private mrechtsform As CodeGDSRechtsformTyp3
    
    Private mweitereBezeichnung As String
    
    Public Property rechtsform() As CodeGDSRechtsformTyp3
        Get
            Return Me.mrechtsform
        End Get
        Set
            Me.mrechtsform = value
        End Set
    End Property
    
    Public Property weitereBezeichnung() As String
        Get
            Return Me.mweitereBezeichnung
        End Get
        Set
            Me.mweitereBezeichnung = value
        End Set
    End Property
    
    ''' <summary>
    ''' This cache belongs to this class alone. Serializing a TypeGDSOrganisation does not fill it,
    ''' because each class builds and stores its own serializer.
    ''' </summary>
    Private Shared ReadOnly Property SerializerXml() As XmlSerializer
        Get
            If (_serializerXml Is Nothing) Then
                _serializerXml = New XmlSerializerFactory().CreateSerializer(GetType(TypeGDSOrganisationAngabenZurRechtsform))
            End If
            Return _serializerXml
        End Get
    End Property

    Private Shared _serializerXml As XmlSerializer

    ''' <summary>
    ''' rechtsform is left out of the output while it equals Nothing.
    ''' </summary>
    Public Overridable Function ShouldSerializerechtsform() As Boolean
        Return Not Object.Equals(mrechtsform, Nothing)
    End Function

    ''' <summary>
    ''' An empty weitereBezeichnung is dropped like Nothing, so a round trip turns "" into Nothing.
    ''' </summary>
    Public Overridable Function ShouldSerializeweitereBezeichnung() As Boolean
        Return Not String.IsNullOrEmpty(weitereBezeichnung)
    End Function

    ''' <summary>
    ''' Serializing this object on its own produces a standalone document with an XML declaration,
    ''' with this class as the root instead of the nested element it forms inside an organisation.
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
            ' Rewinds the buffer. Reading from the end position would yield an empty string.
            memoryStream.Seek(0, SeekOrigin.Begin)

            streamReader = New StreamReader(memoryStream)
            Serialize = streamReader.ReadToEnd

        Finally

            ' The reader's Dispose already closes the memory stream, so disposing the stream again
            ' is harmless.
            If (Not (streamReader) Is Nothing) Then
                streamReader.Dispose()
            End If
            If (Not (memoryStream) Is Nothing) Then
                memoryStream.Dispose()
            End If

        End Try
    End Function

    ''' <summary>
    ''' Resets both outputs before trying, so a failed parse always leaves obj Nothing and the cause
    ''' in exception, and the result is False.
    ''' </summary>
    Public Shared Function Deserialize(ByVal input As String, ByRef obj As TypeGDSOrganisationAngabenZurRechtsform, ByRef exception As [Exception]) As Boolean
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


    Public Shared Function Deserialize(ByVal input As String, ByRef obj As TypeGDSOrganisationAngabenZurRechtsform) As Boolean
        Dim exception As [Exception] = Nothing
        Return Deserialize(input, obj, exception)
    End Function


    ''' <summary>
    ''' Accepts only XML whose root element belongs to this class. An organisation document is
    ''' rejected because its root element name differs, and the resulting exception propagates.
    ''' </summary>
    Public Shared Function Deserialize(ByVal input As String) As TypeGDSOrganisationAngabenZurRechtsform
        Dim stringReader As StringReader = Nothing
        Try

            stringReader = New StringReader(input)
            Return CType(SerializerXml.Deserialize(XmlReader.Create(stringReader)), TypeGDSOrganisationAngabenZurRechtsform)
        Finally

            If (Not (stringReader) Is Nothing) Then
                stringReader.Dispose()
            End If

        End Try
    End Function

    ''' <summary>
    ''' The caller owns the stream: it is read from its current position and left open.
    ''' </summary>
    Public Shared Function Deserialize(ByVal s As Stream) As TypeGDSOrganisationAngabenZurRechtsform
        Return CType(SerializerXml.Deserialize(s), TypeGDSOrganisationAngabenZurRechtsform)

    End Function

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

    ''' <summary>
    ''' The XML is built before the target file is created, so a serialization error leaves an
    ''' existing file as it was. After CreateText the old content is replaced, and WriteLine adds a
    ''' trailing newline.
    ''' </summary>
    Public Overridable Sub SaveToFile(ByVal fileName As String)

        Dim streamWriter As StreamWriter = Nothing
        Try

            Dim xmlString As String = Serialize()

            Dim xmlFile = New FileInfo(fileName)

            streamWriter = xmlFile.CreateText()
            streamWriter.WriteLine(xmlString)
            streamWriter.Close()

        Finally

            If (Not (streamWriter) Is Nothing) Then
                streamWriter.Dispose()
            End If

        End Try
    End Sub

    Public Shared Function LoadFromFile(ByVal fileName As String, ByRef obj As TypeGDSOrganisationAngabenZurRechtsform, ByRef exception As [Exception]) As Boolean
        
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

    Public Shared Function LoadFromFile(ByVal fileName As String, ByRef obj As TypeGDSOrganisationAngabenZurRechtsform) As Boolean
      
        Dim exception As [Exception] = Nothing
        Return LoadFromFile(fileName, obj, exception)
    End Function

    ''' <summary>
    ''' The file is read to a string and closed before parsing, so a parse failure does not hold the
    ''' file open. The Finally block only matters when reading itself throws.
    ''' </summary>
    Public Shared Function LoadFromFile(ByVal fileName As String) As TypeGDSOrganisationAngabenZurRechtsform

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
            If (Not (file) Is Nothing) Then
                file.Dispose()
            End If
            If (Not (sr) Is Nothing) Then
                sr.Dispose()
            End If

        End Try
    End Function
End Class
