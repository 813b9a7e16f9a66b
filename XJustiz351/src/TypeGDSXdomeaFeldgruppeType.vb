Imports System.ComponentModel
Imports System.Xml
Imports System.Xml.Serialization
Imports System.IO
''' <remarks/>
<System.CodeDom.Compiler.GeneratedCodeAttribute("System.Xml", "4.8.9037.0"),  _
 System.SerializableAttribute(),  _
 System.ComponentModel.DesignerCategoryAttribute("code"),  _
 System.Xml.Serialization.XmlTypeAttribute(TypeName:="Type.GDS.Xdomea.FeldgruppeType", [Namespace]:="http://www.xjustiz.de")>  _
Public Class TypeGDSXdomeaFeldgruppeType
    
    Private mname As String
    
    Private mbeschreibung As String
    
    ''' <summary>
    ''' Nested groups of this same type, so a group tree can be any depth. Each entry is written as
    ''' its own unterfeldgruppe element with no wrapper element.
    ''' </summary>
    Private munterfeldgruppe() As TypeGDSXdomeaFeldgruppeType
    
    ''' <summary>
    ''' Written as repeated feld elements directly inside the group. A Nothing or empty array writes
    ''' no feld element.
    ''' </summary>
    Private mfeld() As TypeGDSXdomeaFeldType
    
    '''<remarks/>
    Public Property name() As String
        Get
            Return Me.mname
        End Get
        Set
            Me.mname = value
        End Set
    End Property
    
    '''<remarks/>
    Public Property beschreibung() As String
        Get
            Return Me.mbeschreibung
        End Get
        Set
            Me.mbeschreibung = value
        End Set
    End Property
    
    '''<remarks/>
    <System.Xml.Serialization.XmlElementAttribute("unterfeldgruppe")>  _
    Public Property unterfeldgruppe() As TypeGDSXdomeaFeldgruppeType()
        Get
            Return Me.munterfeldgruppe
        End Get
        Set
            Me.munterfeldgruppe = value
        End Set
    End Property
    
    '''<remarks/>
    <System.Xml.Serialization.XmlElementAttribute("feld")>  _
    Public Property feld() As TypeGDSXdomeaFeldType()
        Get
            Return Me.mfeld
        End Get
        Set
            Me.mfeld = value
        End Set
    End Property
    
    Private Shared _serializerXml As XmlSerializer
    ''' <summary>
    ''' Created on first use and then cached for all later Serialize and Deserialize calls of this
    ''' class, because building an XmlSerializer is costly.
    ''' </summary>
    Private Shared ReadOnly Property SerializerXml As XmlSerializer
        Get
            'If we have cached the serializer we do not need to re-create it.
            If _serializerXml Is Nothing Then _serializerXml = New XmlSerializerFactory().CreateSerializer(GetType(TypeGDSXdomeaFeldgruppeType))
            Return _serializerXml
        End Get
    End Property

    ''' <summary>
    ''' Method should be used in order to prevent serializing of empty instance node
    ''' </summary>
    Public Overridable Function ShouldSerializename() As Boolean
        ' XmlSerializer finds ShouldSerializename by its name. An empty name is dropped just like
        ' Nothing, so an empty string comes back as Nothing after a round trip.
        Return Not String.IsNullOrEmpty(name)
    End Function
    ''' <summary>
    ''' Method should be used in order to prevent serializing of empty instance node
    ''' </summary>
    Public Overridable Function ShouldSerializebeschreibung() As Boolean
        Return Not String.IsNullOrEmpty(beschreibung)
    End Function
    ''' <summary>
    ''' Serializes current TypeGDSXdomeaFeldgruppeType object into an XML document
    ''' </summary>
    ''' <returns>string XML value</returns>
    Public Overridable Function Serialize() As String
        Dim str As String
        ' Despite its name this is the reader that pulls the finished XML text back out of the
        ' memory stream.
        Dim xmlTextWriter As StreamReader = Nothing
        Dim memoryStr As MemoryStream = Nothing

        Try
            'create an instance of the MemoryStream class 
            memoryStr = New MemoryStream()

            Dim settings As XmlWriterSettings
            settings = New XmlWriterSettings()
            settings.Indent = True
            settings.IndentChars = "  "
            ' Puts each attribute, including namespace declarations, on its own indented line.
            ' This changes only the layout of the text, not the parsed data.
            settings.NewLineOnAttributes = True

            Dim xmlWriter As XmlWriter
            ' The memory stream is rewound to position 0 before reading. Without the rewind,
            ' ReadToEnd would return an empty string.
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
    ''' Deserializes XML document into a TypeGDSXdomeaFeldgruppeType object
    ''' </summary>
    ''' <param name="input">string XML value</param>
    Public Shared Function Deserialize(ByVal input As String, ByRef obj As TypeGDSXdomeaFeldgruppeType, ByRef exception As System.Exception) As Boolean
        exception = Nothing
        ' obj is reset first, so after a failed call the caller sees Nothing and the error in
        ' exception, never a leftover value.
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
    ''' Discards the exception, so only the Boolean shows whether parsing failed.
    ''' </summary>
    Public Shared Function Deserialize(ByVal input As String, ByRef obj As TypeGDSXdomeaFeldgruppeType) As Boolean
        Dim exception As System.Exception = Nothing
        Return Deserialize(input, obj, exception)
    End Function

    Public Shared Function Deserialize(ByVal input As String) As TypeGDSXdomeaFeldgruppeType
        Dim stringReader As StringReader = Nothing
        Try
            ' A Nothing input makes StringReader throw. The Boolean overloads turn that into
            ' False.
            stringReader = New StringReader(input)
            Return CType(SerializerXml.Deserialize(XmlReader.Create(stringReader)), TypeGDSXdomeaFeldgruppeType)
        Finally
            If (Not (stringReader) Is Nothing) Then
                stringReader.Dispose()
            End If
        End Try
    End Function

    ''' <summary>
    ''' Starts at the stream's current position and does not dispose the stream; the caller keeps
    ''' ownership.
    ''' </summary>
    Public Shared Function Deserialize(ByVal s As Stream) As TypeGDSXdomeaFeldgruppeType
        Return CType(SerializerXml.Deserialize(s), TypeGDSXdomeaFeldgruppeType)
    End Function

    ''' <summary>
    ''' Serializes current TypeGDSXdomeaFeldgruppeType object into file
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
    ''' CreateText creates or overwrites the file. WriteLine puts one line break after the XML that
    ''' Serialize returned.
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
    ''' Deserializes xml markup from file into an TypeGDSXdomeaFeldgruppeType object
    ''' </summary>
    ''' <param name="fileName">string xml file to load and deserialize</param>
    ''' <param name="obj">Output TypeGDSXdomeaFeldgruppeType object</param>
    ''' <param name="exception">output Exception value if deserialize failed</param>
    ''' <returns>true if can deserialize object; otherwise, false</returns>
    Public Shared Function LoadFromFile(ByVal fileName As String, ByRef obj As TypeGDSXdomeaFeldgruppeType, ByRef exception As System.Exception) As Boolean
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

    Public Shared Function LoadFromFile(ByVal fileName As String, ByRef obj As TypeGDSXdomeaFeldgruppeType) As Boolean
        Dim exception As System.Exception = Nothing
        Return LoadFromFile(fileName, obj, exception)
    End Function

    ''' <summary>
    ''' Reads the whole file into a string and parses it with the string overload. A missing file
    ''' throws from FileMode.Open, which the Boolean overloads report as False.
    ''' </summary>
    Public Shared Function LoadFromFile(ByVal fileName As String) As TypeGDSXdomeaFeldgruppeType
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
