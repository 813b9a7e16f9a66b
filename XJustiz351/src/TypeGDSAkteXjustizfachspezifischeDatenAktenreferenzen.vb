' Represents one entry of the aktenreferenzen list of TypeGDSAkteXjustizfachspezifischeDaten: the
' kind of reference and the id of the referenced Akte. The type is declared anonymous in the
' xjustiz.de namespace, so inside a parent it appears only as the content of an aktenreferenzen
' element. The helpers here can also serialize it on its own as a root element. Writing runs
' SaveToFile, then Serialize, then SerializerXml, and reading runs LoadFromFile, then
' Deserialize(String), then SerializerXml, all sharing one cached serializer. Both fields are
' optional on output, and each is skipped when its ShouldSerialize method returns False.
Option Strict On
Option Explicit On
Option Infer Off

Imports System
Imports System.IO
Imports System.Xml.Serialization
''' <summary>
'''Type.GDS.Akte.XJustiz.FachspezifischeDaten.
'''</summary>
<System.CodeDom.Compiler.GeneratedCodeAttribute("System.Xml", "4.8.9037.0"),  _
 System.SerializableAttribute(),  _
 System.ComponentModel.DesignerCategoryAttribute("code"),  _
 System.Xml.Serialization.XmlTypeAttribute(AnonymousType:=true, [Namespace]:="http://www.xjustiz.de")>  _
Public Class TypeGDSAkteXjustizfachspezifischeDatenAktenreferenzen
    
    ''' <summary>
    ''' Backing field for aktenreferenzart; left unset it is Nothing, and
    ''' ShouldSerializeaktenreferenzart then suppresses the element.
    ''' </summary>
    Private maktenreferenzart As CodeGDSAktenreferenzart
    
    ''' <summary>
    ''' Backing field for the id written under the dotted name id.referenzierteAkte, which the
    ''' XmlElement attribute on the property supplies because a VB identifier cannot contain a dot.
    ''' </summary>
    Private midreferenzierteAkte As String
    
    ''' <summary>
    ''' One serializer for the type, shared across instances and created by SerializerXml on first
    ''' use.
    ''' </summary>
    Private Shared _serializerXml As System.Xml.Serialization.XmlSerializer
    
    ''' <summary>
    '''Referenzierungsart der Akte
    '''</summary>
    Public Property aktenreferenzart() As CodeGDSAktenreferenzart
        Get
            Return Me.maktenreferenzart
        End Get
        Set
            Me.maktenreferenzart = value
        End Set
    End Property
    
    ''' <summary>
    '''id einer referenzierten Akte
    '''</summary>
    <System.Xml.Serialization.XmlElementAttribute("id.referenzierteAkte")>  _
    Public Property idreferenzierteAkte() As String
        Get
            Return Me.midreferenzierteAkte
        End Get
        Set
            Me.midreferenzierteAkte = value
        End Set
    End Property
    
    Private Shared ReadOnly Property SerializerXml() As System.Xml.Serialization.XmlSerializer
        Get
            ' The first Serialize, Deserialize or LoadFromFile call pays the cost of building the
            ' serializer, and later calls reuse it.
            If (TypeGDSAkteXjustizfachspezifischeDatenAktenreferenzen._serializerXml Is Nothing) Then
                TypeGDSAkteXjustizfachspezifischeDatenAktenreferenzen._serializerXml = New System.Xml.Serialization.XmlSerializerFactory().CreateSerializer(GetType(TypeGDSAkteXjustizfachspezifischeDatenAktenreferenzen))
            End If
            Return TypeGDSAkteXjustizfachspezifischeDatenAktenreferenzen._serializerXml
        End Get
    End Property
    
    Public Overridable Function ShouldSerializeaktenreferenzart() As Boolean
        ' XmlSerializer reads this through the ShouldSerialize naming convention; it returns False
        ' only when the field is Nothing, and the aktenreferenzart element is then left out.
        Return Not (Object.Equals(Me.maktenreferenzart, Nothing))
    End Function
    
    Public Overridable Function ShouldSerializeidreferenzierteAkte() As Boolean
        ' Checks through the property rather than the field, which yields the same value. Both
        ' Nothing and "" suppress the element: with idreferenzierteAkte = "" no
        ' id.referenzierteAkte element is written, and reading that XML back leaves the property
        ' Nothing, not "".
        Return Not (String.IsNullOrEmpty(Me.idreferenzierteAkte))
    End Function
    
    ''' <summary>
    '''Serializes current TypeGDSAkteXjustizfachspezifischeDatenAktenreferenzen object into an XML document
    '''</summary>
    '''<returns>string XML value</returns>
    Public Overridable Function Serialize() As String
        Dim sReader As System.IO.StreamReader = Nothing
        Dim sMemoryStream As System.IO.MemoryStream = Nothing
        Try 
            sMemoryStream = New System.IO.MemoryStream
            Dim sXmlWriterSettings As System.Xml.XmlWriterSettings = New System.Xml.XmlWriterSettings
            ' Two-space indentation with every attribute on its own line makes the returned text
            ' span several lines even for this two-field type.
            sXmlWriterSettings.Indent = true
            sXmlWriterSettings.IndentChars = "  "
            sXmlWriterSettings.NewLineOnAttributes = true
            Dim sXmlWriter As System.Xml.XmlWriter = System.Xml.XmlWriter.Create(sMemoryStream, sXmlWriterSettings)
            SerializerXml.Serialize(sXmlWriter, Me)
            ' Rewinding is required: after writing, the position sits at the end of the buffer and
            ' ReadToEnd would return an empty string.
            sMemoryStream.Seek(0, System.IO.SeekOrigin.Begin)
            sReader = New System.IO.StreamReader(sMemoryStream)
            Return sReader.ReadToEnd
        Finally 
            ' Disposes the reader first, which also closes the MemoryStream; disposing the stream
            ' again has no effect and covers a failure before the reader existed.
            If (Not (sReader) Is Nothing) Then 
                sReader.Dispose
            End If
            If (Not (sMemoryStream) Is Nothing) Then 
                sMemoryStream.Dispose
            End If
        End Try
    End Function
    
    ''' <summary>
    '''Deserializes workflow markup into an TypeGDSAkteXjustizfachspezifischeDatenAktenreferenzen object
    '''</summary>
    '''<param name="input">string workflow markup to deserialize</param>
    '''<param name="obj">Output TypeGDSAkteXjustizfachspezifischeDatenAktenreferenzen object</param>
    '''<param name="exception">output Exception value if deserialize failed</param>
    '''<returns>true if this XmlSerializer can deserialize the object; otherwise, false</returns>
    Public Shared Function Deserialize(ByVal input As String, ByRef obj As TypeGDSAkteXjustizfachspezifischeDatenAktenreferenzen, ByRef exception As System.Exception) As Boolean
        ' Outputs are cleared before the attempt so they never carry values from the caller.
        exception = Nothing
        obj = Nothing
        Try 
            obj = Deserialize(input)
            Return true
        Catch ex As System.Exception
            ' Any exception from parsing or casting is stored and reported as False instead of
            ' propagating.
            exception = ex
            Return false
        End Try
    End Function
    
    Public Shared Function Deserialize(ByVal input As String, ByRef obj As TypeGDSAkteXjustizfachspezifischeDatenAktenreferenzen) As Boolean
        ' Discards the exception and keeps only the Boolean result.
        Dim exception As System.Exception = Nothing
        Return Deserialize(input, obj, exception)
    End Function
    
    Public Shared Function Deserialize(ByVal input As String) As TypeGDSAkteXjustizfachspezifischeDatenAktenreferenzen
        Dim sr As System.IO.StringReader = Nothing
        Try 
            ' Nothing as input throws ArgumentNullException here, while an empty string reaches
            ' the serializer and fails during deserialization.
            sr = New System.IO.StringReader(input)
            Return CType(SerializerXml.Deserialize(System.Xml.XmlReader.Create(sr)),TypeGDSAkteXjustizfachspezifischeDatenAktenreferenzen)
        Finally 
            If (Not (sr) Is Nothing) Then 
                sr.Dispose
            End If
        End Try
    End Function
    
    Public Shared Function Deserialize(ByVal s As System.IO.Stream) As TypeGDSAkteXjustizfachspezifischeDatenAktenreferenzen
        ' Reads from the stream's current position and leaves it open; disposing it is the
        ' caller's job.
        Return CType(SerializerXml.Deserialize(s),TypeGDSAkteXjustizfachspezifischeDatenAktenreferenzen)
    End Function
    
    ''' <summary>
    '''Serializes current TypeGDSAkteXjustizfachspezifischeDatenAktenreferenzen object into file
    '''</summary>
    '''<param name="fileName">full path of outupt xml file</param>
    '''<param name="exception">Output Exception value if failed</param>
    '''<returns>true if can serialize and save into file; otherwise, false</returns>
    Public Overridable Function SaveToFile(ByVal fileName As String, ByRef exception As System.Exception) As Boolean
        exception = Nothing
        Try 
            SaveToFile(fileName)
            Return true
        Catch ex As System.Exception
            exception = ex
            Return false
        End Try
    End Function
    
    ''' <summary>
    '''Serializes current TypeGDSAkteXjustizfachspezifischeDatenAktenreferenzen object into file
    '''</summary>
    '''<param name="fileName">full path of outupt xml file</param>
    Public Overridable Sub SaveToFile(ByVal fileName As String)
        Dim sw As System.IO.StreamWriter = Nothing
        Try 
            ' The XML is produced before the file is touched, so a serialization failure does not
            ' truncate an existing file.
            Dim sXml As String = Serialize
            Dim sfile As System.IO.FileInfo = New System.IO.FileInfo(fileName)
            ' CreateText creates or overwrites the file as UTF-8 text; WriteLine adds a trailing
            ' line break after the XML.
            sw = sfile.CreateText
            sw.WriteLine(sXml)
            sw.Close
        Finally 
            ' Handles failures after the file was opened; after the Close above, this call changes
            ' nothing.
            If (Not (sw) Is Nothing) Then 
                sw.Dispose
            End If
        End Try
    End Sub
    
    ''' <summary>
    '''Deserializes xml markup from file into an TypeGDSAkteXjustizfachspezifischeDatenAktenreferenzen object
    '''</summary>
    '''<param name="fileName">string xml file to load and deserialize</param>
    '''<param name="obj">Output TypeGDSAkteXjustizfachspezifischeDatenAktenreferenzen object</param>
    '''<param name="exception">output Exception value if deserialize failed</param>
    '''<returns>true if this XmlSerializer can deserialize the object; otherwise, false</returns>
    Public Shared Function LoadFromFile(ByVal fileName As String, ByRef obj As TypeGDSAkteXjustizfachspezifischeDatenAktenreferenzen, ByRef exception As System.Exception) As Boolean
        exception = Nothing
        obj = Nothing
        Try 
            ' Goes through the file-reading overload, so a missing file, a read error and
            ' malformed XML all end in the same False result.
            obj = LoadFromFile(fileName)
            Return true
        Catch ex As System.Exception
            exception = ex
            Return false
        End Try
    End Function
    
    Public Shared Function LoadFromFile(ByVal fileName As String, ByRef obj As TypeGDSAkteXjustizfachspezifischeDatenAktenreferenzen) As Boolean
        Dim exception As System.Exception = Nothing
        Return LoadFromFile(fileName, obj, exception)
    End Function
    
    Public Shared Function LoadFromFile(ByVal fileName As String) As TypeGDSAkteXjustizfachspezifischeDatenAktenreferenzen
        Dim file As System.IO.FileStream = Nothing
        Dim sr As System.IO.StreamReader = Nothing
        Try 
            ' Opens read-only with FileMode.Open, which throws FileNotFoundException when the path
            ' does not exist instead of creating the file.
            file = New System.IO.FileStream(fileName, FileMode.Open, FileAccess.Read)
            sr = New System.IO.StreamReader(file)
            Dim xmlString As String = sr.ReadToEnd
            ' Closing before Deserialize releases the file before parsing starts; the Finally
            ' block covers exceptions thrown earlier.
            sr.Close
            file.Close
            Return Deserialize(xmlString)
        Finally 
            If (Not (file) Is Nothing) Then 
                file.Dispose
            End If
            If (Not (sr) Is Nothing) Then 
                sr.Dispose
            End If
        End Try
    End Function
End Class
