' Carries an organisation's designation: one current name and any number of earlier names, mapped
' to the child elements bezeichnung.aktuell and bezeichnung.alt. It is the unnamed content type of
' the bezeichnung element of TypeGDSOrganisation. It offers the same Serialize and Deserialize
' methods and the same file round trip, backed by a shared serializer created on first use.
Imports System.Xml.Serialization
Imports System.IO
Imports System.Xml

<System.CodeDom.Compiler.GeneratedCodeAttribute("System.Xml", "4.8.9037.0"),  _
 System.SerializableAttribute(),  _
 System.ComponentModel.DesignerCategoryAttribute("code"),  _
 System.Xml.Serialization.XmlTypeAttribute(AnonymousType:=true, [Namespace]:="http://www.xjustiz.de")>  _
Public Class TypeGDSOrganisationBezeichnung
    
    Private mbezeichnungaktuell As String
    
    Private mbezeichnungalt() As String
    
    ''' <summary>
    ''' The explicit element name is needed because the XML name contains a dot, which a Visual
    ''' Basic identifier cannot. Without the attribute the element would be named after the
    ''' property.
    ''' </summary>
    <System.Xml.Serialization.XmlElementAttribute("bezeichnung.aktuell")>  _
    Public Property bezeichnungaktuell() As String
        Get
            Return Me.mbezeichnungaktuell
        End Get
        Set
            Me.mbezeichnungaktuell = value
        End Set
    End Property
    
    ''' <summary>
    ''' Each array entry becomes its own bezeichnung.alt element in array order. Two entries produce
    ''' two consecutive bezeichnung.alt elements with no wrapper, and a Nothing array produces none.
    ''' </summary>
    <System.Xml.Serialization.XmlElementAttribute("bezeichnung.alt")>  _
    Public Property bezeichnungalt() As String()
        Get
            Return Me.mbezeichnungalt
        End Get
        Set
            Me.mbezeichnungalt = value
        End Set
    End Property
    
    ''' <summary>
    ''' Created once and reused for every later call on this class.
    ''' </summary>
    Private Shared ReadOnly Property SerializerXml() As XmlSerializer
        Get
            If (_serializerXml Is Nothing) Then
                _serializerXml = New XmlSerializerFactory().CreateSerializer(GetType(TypeGDSOrganisationBezeichnung))
            End If
            Return _serializerXml
        End Get
    End Property

    Private Shared _serializerXml As XmlSerializer

    ''' <summary>
    ''' Only the current name has an emptiness check, so an empty string is omitted and reads back
    ''' as Nothing. The array has no such method, and its entries are written whenever it holds any.
    ''' </summary>
    Public Overridable Function ShouldSerializebezeichnungaktuell() As Boolean
        Return Not String.IsNullOrEmpty(bezeichnungaktuell)
    End Function

    ''' <summary>
    ''' Produces indented XML with two-space steps and one attribute per line. The bytes go through
    ''' a memory stream and are decoded back into a string.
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
            ' Without rewinding, ReadToEnd would start at the end and return nothing.
            memoryStream.Seek(0, SeekOrigin.Begin)

            streamReader = New StreamReader(memoryStream)
            Serialize = streamReader.ReadToEnd

        Finally

            If (Not (streamReader) Is Nothing) Then
                streamReader.Dispose()
            End If
            If (Not (memoryStream) Is Nothing) Then
                memoryStream.Dispose()
            End If

        End Try
    End Function

    ''' <summary>
    ''' Turns every failure into False plus the exception. Both outputs are cleared first, so obj is
    ''' never left holding an older value.
    ''' </summary>
    Public Shared Function Deserialize(ByVal input As String, ByRef obj As TypeGDSOrganisationBezeichnung, ByRef exception As [Exception]) As Boolean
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


    Public Shared Function Deserialize(ByVal input As String, ByRef obj As TypeGDSOrganisationBezeichnung) As Boolean
        Dim exception As [Exception] = Nothing
        Return Deserialize(input, obj, exception)
    End Function


    ''' <summary>
    ''' Exceptions from malformed text or a foreign root element reach the caller. The Boolean
    ''' overloads catch them.
    ''' </summary>
    Public Shared Function Deserialize(ByVal input As String) As TypeGDSOrganisationBezeichnung
        Dim stringReader As StringReader = Nothing
        Try

            stringReader = New StringReader(input)
            Return CType(SerializerXml.Deserialize(XmlReader.Create(stringReader)), TypeGDSOrganisationBezeichnung)
        Finally

            If (Not (stringReader) Is Nothing) Then
                stringReader.Dispose()
            End If

        End Try
    End Function

    ''' <summary>
    ''' Does not close the stream, so ownership stays with the caller.
    ''' </summary>
    Public Shared Function Deserialize(ByVal s As Stream) As TypeGDSOrganisationBezeichnung
        Return CType(SerializerXml.Deserialize(s), TypeGDSOrganisationBezeichnung)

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
    ''' Serializes first, so an exception there leaves an existing file unchanged. CreateText then
    ''' overwrites the file, and WriteLine appends a final newline.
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

    Public Shared Function LoadFromFile(ByVal fileName As String, ByRef obj As TypeGDSOrganisationBezeichnung, ByRef exception As [Exception]) As Boolean
        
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

    Public Shared Function LoadFromFile(ByVal fileName As String, ByRef obj As TypeGDSOrganisationBezeichnung) As Boolean
      
        Dim exception As [Exception] = Nothing
        Return LoadFromFile(fileName, obj, exception)
    End Function

    ''' <summary>
    ''' Opens the file read-only and closes it before parsing the text it read, so the file is free
    ''' again even if Deserialize throws.
    ''' </summary>
    Public Shared Function LoadFromFile(ByVal fileName As String) As TypeGDSOrganisationBezeichnung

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
