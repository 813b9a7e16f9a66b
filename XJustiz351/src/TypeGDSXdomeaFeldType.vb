Imports System.ComponentModel
Imports System.Xml
Imports System.Xml.Serialization
Imports System.IO
''' <remarks/>
<System.CodeDom.Compiler.GeneratedCodeAttribute("System.Xml", "4.8.9037.0"),  _
 System.SerializableAttribute(),  _
 System.ComponentModel.DesignerCategoryAttribute("code"),  _
 System.Xml.Serialization.XmlTypeAttribute(TypeName:="Type.GDS.Xdomea.FeldType", [Namespace]:="http://www.xjustiz.de")>  _
Public Class TypeGDSXdomeaFeldType
    
    Private mname As String
    
    Private mbeschreibung As String
    
    Private mdatentyp As CodeGDSDatentypTyp3
    
    ''' <summary>
    ''' Kept as plain text whatever datentyp says. This class neither converts wert nor checks it
    ''' against datentyp.
    ''' </summary>
    Private mwert As String
    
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
    Public Property datentyp() As CodeGDSDatentypTyp3
        Get
            Return Me.mdatentyp
        End Get
        Set
            Me.mdatentyp = value
        End Set
    End Property
    
    '''<remarks/>
    Public Property wert() As String
        Get
            Return Me.mwert
        End Get
        Set
            Me.mwert = value
        End Set
    End Property
    
    Private Shared _serializerXml As XmlSerializer
    ''' <summary>
    ''' Created once on first use and reused for every later call, because constructing an
    ''' XmlSerializer is costly.
    ''' </summary>
    Private Shared ReadOnly Property SerializerXml As XmlSerializer
        Get
            'If we have cached the serializer we do not need to re-create it.
            If _serializerXml Is Nothing Then _serializerXml = New XmlSerializerFactory().CreateSerializer(GetType(TypeGDSXdomeaFeldType))
            Return _serializerXml
        End Get
    End Property

    ''' <summary>
    ''' Method should be used in order to prevent serializing of empty instance node
    ''' </summary>
    Public Overridable Function ShouldSerializedatentyp() As Boolean
        Return Not Object.Equals(datentyp, Nothing)
    End Function
    Public Overridable Function ShouldSerializename() As Boolean
        ' name, beschreibung and wert are each left out when Nothing or empty. After reading back,
        ' an empty value and a missing one are both Nothing.
        Return Not String.IsNullOrEmpty(name)
    End Function
    ''' <summary>
    ''' Method should be used in order to prevent serializing of empty instance node
    ''' </summary>
    Public Overridable Function ShouldSerializebeschreibung() As Boolean
        Return Not String.IsNullOrEmpty(beschreibung)
    End Function
    ''' <summary>
    ''' Method should be used in order to prevent serializing of empty instance node
    ''' </summary>
    Public Overridable Function ShouldSerializewert() As Boolean
        Return Not String.IsNullOrEmpty(wert)
    End Function
    ''' <summary>
    ''' Serializes current TypeGDSXdomeaFeldType object into an XML document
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
            ' Each attribute, namespace declarations included, goes on its own line. Only the
            ' layout changes, not the parsed content.
            settings.NewLineOnAttributes = True

            Dim xmlWriter As XmlWriter
            ' The stream is rewound to position 0 after serializing; otherwise ReadToEnd would
            ' start at the end and return an empty string.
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
    ''' Deserializes XML document into a TypeGDSXdomeaFeldType object
    ''' </summary>
    ''' <param name="input">string XML value</param>
    Public Shared Function Deserialize(ByVal input As String, ByRef obj As TypeGDSXdomeaFeldType, ByRef exception As System.Exception) As Boolean
        exception = Nothing
        ' Cleared before the attempt, so a failure leaves obj as Nothing rather than a previous
        ' value, with the error in exception.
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
    ''' Drops the exception and reports failure only through the return value.
    ''' </summary>
    Public Shared Function Deserialize(ByVal input As String, ByRef obj As TypeGDSXdomeaFeldType) As Boolean
        Dim exception As System.Exception = Nothing
        Return Deserialize(input, obj, exception)
    End Function

    Public Shared Function Deserialize(ByVal input As String) As TypeGDSXdomeaFeldType
        Dim stringReader As StringReader = Nothing
        Try
            ' StringReader throws on a Nothing input, and the Boolean overloads report that as
            ' False.
            stringReader = New StringReader(input)
            Return CType(SerializerXml.Deserialize(XmlReader.Create(stringReader)), TypeGDSXdomeaFeldType)
        Finally
            If (Not (stringReader) Is Nothing) Then
                stringReader.Dispose()
            End If
        End Try
    End Function

    ''' <summary>
    ''' Parses from the stream's current position and leaves the stream undisposed for the caller.
    ''' </summary>
    Public Shared Function Deserialize(ByVal s As Stream) As TypeGDSXdomeaFeldType
        Return CType(SerializerXml.Deserialize(s), TypeGDSXdomeaFeldType)
    End Function

    ''' <summary>
    ''' Serializes current TypeGDSXdomeaFeldType object into file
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
    ''' CreateText creates the file or replaces an existing one. The written text ends with one
    ''' extra line break after the XML.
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
    ''' Deserializes xml markup from file into an TypeGDSXdomeaFeldType object
    ''' </summary>
    ''' <param name="fileName">string xml file to load and deserialize</param>
    ''' <param name="obj">Output TypeGDSXdomeaFeldType object</param>
    ''' <param name="exception">output Exception value if deserialize failed</param>
    ''' <returns>true if can deserialize object; otherwise, false</returns>
    Public Shared Function LoadFromFile(ByVal fileName As String, ByRef obj As TypeGDSXdomeaFeldType, ByRef exception As System.Exception) As Boolean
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

    Public Shared Function LoadFromFile(ByVal fileName As String, ByRef obj As TypeGDSXdomeaFeldType) As Boolean
        Dim exception As System.Exception = Nothing
        Return LoadFromFile(fileName, obj, exception)
    End Function

    ''' <summary>
    ''' Reads the file fully into memory, then parses that text through the string overload.
    ''' FileMode.Open throws when the file does not exist.
    ''' </summary>
    Public Shared Function LoadFromFile(ByVal fileName As String) As TypeGDSXdomeaFeldType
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
