Imports System.ComponentModel
Imports System.Xml
Imports System.Xml.Serialization
Imports System.IO
''' <remarks/>
<System.CodeDom.Compiler.GeneratedCodeAttribute("System.Xml", "4.8.9037.0"),  _
 System.SerializableAttribute(),  _
 System.ComponentModel.DesignerCategoryAttribute("code"),  _
 System.Xml.Serialization.XmlTypeAttribute(TypeName:="Type.GDS.Ref.Beteiligtennummer", [Namespace]:="http://www.xjustiz.de")>  _
Public Class TypeGDSRefBeteiligtennummer
    
    ''' <summary>
    ''' Held as text and written as the element ref.beteiligtennummer; the dot is part of the
    ''' element name.
    ''' </summary>
    Private mrefbeteiligtennummer As String
    
    '''<remarks/>
    <System.Xml.Serialization.XmlElementAttribute("ref.beteiligtennummer")>  _
    Public Property refbeteiligtennummer() As String
        Get
            Return Me.mrefbeteiligtennummer
        End Get
        Set
            Me.mrefbeteiligtennummer = value
        End Set
    End Property
    
    Private Shared _serializerXml As XmlSerializer
    ''' <summary>
    ''' Built on first use and shared by all later calls in this class, because building an
    ''' XmlSerializer is costly.
    ''' </summary>
    Private Shared ReadOnly Property SerializerXml As XmlSerializer
        Get
            'If we have cached the serializer we do not need to re-create it.
            If _serializerXml Is Nothing Then _serializerXml = New XmlSerializerFactory().CreateSerializer(GetType(TypeGDSRefBeteiligtennummer))
            Return _serializerXml
        End Get
    End Property

    ''' <summary>
    ''' Method should be used in order to prevent serializing of empty instance node
    ''' </summary>
    Public Overridable Function ShouldSerializerefbeteiligtennummer() As Boolean
        ' Nothing or empty omits the child element. The surrounding element, for example a person
        ' entry, is still written, just without a child.
        Return Not String.IsNullOrEmpty(refbeteiligtennummer)
    End Function
    ''' <summary>
    ''' Serializes current TypeGDSRefBeteiligtennummer object into an XML document
    ''' </summary>
    ''' <returns>string XML value</returns>
    Public Overridable Function Serialize() As String
        Dim str As String
        Dim xmlTextWriter As StreamReader = Nothing
        Dim memoryStr As MemoryStream = Nothing

        Try
            'create an instance of the MemoryStream class 
            memoryStr = New MemoryStream()

            Dim settings As XmlWriterSettings
            settings = New XmlWriterSettings()
            settings.Indent = True
            settings.IndentChars = "  "
            settings.NewLineOnAttributes = True

            Dim xmlWriter As XmlWriter
            ' The memory stream is rewound to position 0 before reading back the XML; skipping
            ' that would return an empty string.
            xmlWriter = XmlWriter.Create(memoryStr, settings)
            'serialize the object and write it to the xml document
            SerializerXml.Serialize(xmlWriter, Me)
            'reset the object
            memoryStr.Seek(0, SeekOrigin.Begin)
            'create an instance of the StreamReader class to read from the MemoryStream
            xmlTextWriter = New StreamReader(memoryStr)
            'read data from the memorystream
            str = xmlTextWriter.ReadToEnd
        Finally
            'Free up resources
            If (Not (xmlTextWriter) Is Nothing) Then
                xmlTextWriter.Dispose()
            End If

            If (Not (memoryStr) Is Nothing) Then
                memoryStr.Dispose()
            End If
        End Try
        'return the serialized XML document
        Return str
    End Function

    ''' <summary>
    ''' Deserializes XML document into a TypeGDSRefBeteiligtennummer object
    ''' </summary>
    ''' <param name="input">string XML value</param>
    Public Shared Function Deserialize(ByVal input As String, ByRef obj As TypeGDSRefBeteiligtennummer, ByRef exception As System.Exception) As Boolean
        exception = Nothing
        ' Reset before parsing, so a failed call yields Nothing in obj and the error in exception.
        obj = Nothing
        Try
            obj = Deserialize(input)
            Return True
        Catch ex As Exception
            exception = ex
            Return False
        End Try
    End Function

    ''' <summary>
    ''' The exception is discarded, so only the Boolean signals failure.
    ''' </summary>
    Public Shared Function Deserialize(ByVal input As String, ByRef obj As TypeGDSRefBeteiligtennummer) As Boolean
        Dim exception As System.Exception = Nothing
        Return Deserialize(input, obj, exception)
    End Function

    Public Shared Function Deserialize(ByVal input As String) As TypeGDSRefBeteiligtennummer
        Dim stringReader As StringReader = Nothing
        Try
            ' A Nothing input makes StringReader throw, which the Boolean overloads turn into
            ' False.
            stringReader = New StringReader(input)
            Return CType(SerializerXml.Deserialize(XmlReader.Create(stringReader)), TypeGDSRefBeteiligtennummer)
        Finally
            If (Not (stringReader) Is Nothing) Then
                stringReader.Dispose()
            End If
        End Try
    End Function

    ''' <summary>
    ''' Starts at the current stream position and leaves the stream open for the caller to dispose.
    ''' </summary>
    Public Shared Function Deserialize(ByVal s As Stream) As TypeGDSRefBeteiligtennummer
        Return CType(SerializerXml.Deserialize(s), TypeGDSRefBeteiligtennummer)
    End Function

    ''' <summary>
    ''' Serializes current TypeGDSRefBeteiligtennummer object into file
    ''' </summary>
    ''' <param name="fileName">full path of outupt xml file</param>
    ''' <param name="exception">output Exception value if failed</param>
    ''' <returns>true if can serialize and save into file; otherwise, false</returns>
    Public Overridable Function SaveToFile(ByVal fileName As String, ByRef exception As System.Exception) As Boolean
        exception = Nothing
        Try
            SaveToFile(fileName)
            Return True
        Catch ex As Exception
            exception = ex
            Return False
        End Try
    End Function

    ''' <summary>
    ''' CreateText overwrites any existing file, and WriteLine appends one line break after the XML.
    ''' </summary>
    Public Overridable Sub SaveToFile(ByVal fileName As String)
        Dim streamWriter As StreamWriter = Nothing
        Try
            Dim xmlString As String = Serialize()
            Dim xmlFile As FileInfo = New FileInfo(fileName)
            streamWriter = xmlFile.CreateText()
            streamWriter.WriteLine(xmlString)
            streamWriter.Close()
        Finally
            If (Not (streamWriter) Is Nothing) Then
                streamWriter.Dispose()
            End If
        End Try
    End Sub


    ''' <summary>
    ''' Deserializes xml markup from file into an TypeGDSRefBeteiligtennummer object
    ''' </summary>
    ''' <param name="fileName">string xml file to load and deserialize</param>
    ''' <param name="obj">Output TypeGDSRefBeteiligtennummer object</param>
    ''' <param name="exception">output Exception value if deserialize failed</param>
    ''' <returns>true if can deserialize object; otherwise, false</returns>
    Public Shared Function LoadFromFile(ByVal fileName As String, ByRef obj As TypeGDSRefBeteiligtennummer, ByRef exception As System.Exception) As Boolean
        exception = Nothing
        obj = Nothing
        Try
            obj = LoadFromFile(fileName)
            Return True
        Catch ex As Exception
            exception = ex
            Return False
        End Try
    End Function

    Public Shared Function LoadFromFile(ByVal fileName As String, ByRef obj As TypeGDSRefBeteiligtennummer) As Boolean
        Dim exception As System.Exception = Nothing
        Return LoadFromFile(fileName, obj, exception)
    End Function

    ''' <summary>
    ''' The whole file is read into a string and parsed by the string overload. A missing file
    ''' throws from FileMode.Open.
    ''' </summary>
    Public Shared Function LoadFromFile(ByVal fileName As String) As TypeGDSRefBeteiligtennummer
        Dim file As FileStream = Nothing
        Dim sr As StreamReader = Nothing
        Try
            file = New FileStream(fileName, FileMode.Open, FileAccess.Read)
            sr = New StreamReader(file)
            Dim xmlString As String = sr.ReadToEnd()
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
