Option Strict On
Option Explicit On
Option Infer Off

Imports System
Imports System.IO
Imports System.Xml.Serialization
''' <summary>
'''Type.GDS.Teilakte.JustizinterneDaten.
'''</summary>
<System.CodeDom.Compiler.GeneratedCodeAttribute("System.Xml", "4.8.9037.0"),  _
 System.SerializableAttribute(),  _
 System.ComponentModel.DesignerCategoryAttribute("code"),  _
 System.Xml.Serialization.XmlTypeAttribute(AnonymousType:=true, [Namespace]:="http://www.xjustiz.de")>  _
Public Class TypeGDSTeilakteJustizinterneDaten
    
    ''' <summary>
    ''' Each flag records whether the matching setter has run. XmlSerializer calls the public
    ''' ShouldSerialize methods below and writes an element only when they return true, so a
    ''' property that was never set is left out of the XML.
    ''' </summary>
    Private _shouldSerializezustellung41StPO As Boolean
    
    Private _shouldSerializeroemischPaginiert As Boolean
    
    ''' <summary>
    ''' Starts as true, so an object whose setter never ran reports true but writes no
    ''' roemischPaginiert element.
    ''' </summary>
    Private mroemischPaginiert As Boolean = true
    
    Private mzustellung41StPO As Boolean
    
    Private Shared _serializerXml As System.Xml.Serialization.XmlSerializer
    
    ''' <summary>
    '''Das Schlüsselwort römischPaginiert gibt an, dass die Akte römisch paginiert ist (unnötig). Default Wert "true".
    '''</summary>
    Public Property roemischPaginiert() As Boolean
        Get
            Return Me.mroemischPaginiert
        End Get
        Set
            Me.mroemischPaginiert = value
            ' Set on every assignment, even of the default true, so an explicitly set value is
            ' always written. Deserializing also goes through this setter, so an element read from
            ' input is written again.
            Me._shouldSerializeroemischPaginiert = true
        End Set
    End Property
    
    ''' <summary>
    '''Das Schlüsselwort zustellung41StPO mit "true" gibt an, dass eine Zustellung nach Paragraph §41 StPO erfolgen soll.
    '''</summary>
    Public Property zustellung41StPO() As Boolean
        Get
            Return Me.mzustellung41StPO
        End Get
        Set
            Me.mzustellung41StPO = value
            Me._shouldSerializezustellung41StPO = true
        End Set
    End Property
    
    ''' <summary>
    ''' Built on first use and shared by all instances of this type. Concurrent first calls may each
    ''' build one, and the last assignment is the one kept.
    ''' </summary>
    Private Shared ReadOnly Property SerializerXml() As System.Xml.Serialization.XmlSerializer
        Get
            If (TypeGDSTeilakteJustizinterneDaten._serializerXml Is Nothing) Then
                TypeGDSTeilakteJustizinterneDaten._serializerXml = New System.Xml.Serialization.XmlSerializerFactory().CreateSerializer(GetType(TypeGDSTeilakteJustizinterneDaten))
            End If
            Return TypeGDSTeilakteJustizinterneDaten._serializerXml
        End Get
    End Property
    
    ''' <summary>
    ''' The name must stay ShouldSerialize plus the exact property name, and the method must stay
    ''' public. Otherwise XmlSerializer no longer consults it.
    ''' </summary>
    Public Overridable Function ShouldSerializeroemischPaginiert() As Boolean
        Return Me._shouldSerializeroemischPaginiert
    End Function
    
    Public Overridable Function ShouldSerializezustellung41StPO() As Boolean
        Return Me._shouldSerializezustellung41StPO
    End Function
    
    ''' <summary>
    '''Serializes current TypeGDSTeilakteJustizinterneDaten object into an XML document
    '''</summary>
    '''<returns>string XML value</returns>
    Public Overridable Function Serialize() As String
        Dim sReader As System.IO.StreamReader = Nothing
        Dim sMemoryStream As System.IO.MemoryStream = Nothing
        Try 
            sMemoryStream = New System.IO.MemoryStream
            Dim sXmlWriterSettings As System.Xml.XmlWriterSettings = New System.Xml.XmlWriterSettings
            ' Indents by two spaces and puts each attribute on its own line. This changes only the
            ' layout, not the data.
            sXmlWriterSettings.Indent = true
            sXmlWriterSettings.IndentChars = "  "
            sXmlWriterSettings.NewLineOnAttributes = true
            Dim sXmlWriter As System.Xml.XmlWriter = System.Xml.XmlWriter.Create(sMemoryStream, sXmlWriterSettings)
            SerializerXml.Serialize(sXmlWriter, Me)
            ' Rewinds to the start, because the reader would otherwise begin at the end position
            ' and return an empty string.
            sMemoryStream.Seek(0, System.IO.SeekOrigin.Begin)
            sReader = New System.IO.StreamReader(sMemoryStream)
            Return sReader.ReadToEnd
        Finally 
            If (Not (sReader) Is Nothing) Then 
                sReader.Dispose
            End If
            If (Not (sMemoryStream) Is Nothing) Then 
                sMemoryStream.Dispose
            End If
        End Try
    End Function
    
    ''' <summary>
    '''Deserializes workflow markup into an TypeGDSTeilakteJustizinterneDaten object
    '''</summary>
    '''<param name="input">string workflow markup to deserialize</param>
    '''<param name="obj">Output TypeGDSTeilakteJustizinterneDaten object</param>
    '''<param name="exception">output Exception value if deserialize failed</param>
    '''<returns>true if this XmlSerializer can deserialize the object; otherwise, false</returns>
    Public Shared Function Deserialize(ByVal input As String, ByRef obj As TypeGDSTeilakteJustizinterneDaten, ByRef exception As System.Exception) As Boolean
        ' Both outputs are reset first, so on failure obj is Nothing and exception holds the
        ' error. Any exception is caught, so none leaves this method.
        exception = Nothing
        obj = Nothing
        Try 
            obj = Deserialize(input)
            Return true
        Catch ex As System.Exception
            exception = ex
            Return false
        End Try
    End Function
    
    ''' <summary>
    ''' Same as the overload above but discards the exception, so only the return value shows
    ''' success.
    ''' </summary>
    Public Shared Function Deserialize(ByVal input As String, ByRef obj As TypeGDSTeilakteJustizinterneDaten) As Boolean
        Dim exception As System.Exception = Nothing
        Return Deserialize(input, obj, exception)
    End Function
    
    Public Shared Function Deserialize(ByVal input As String) As TypeGDSTeilakteJustizinterneDaten
        Dim sr As System.IO.StringReader = Nothing
        Try 
            ' A Nothing input makes the StringReader constructor throw. Malformed XML makes the
            ' serializer throw.
            sr = New System.IO.StringReader(input)
            Return CType(SerializerXml.Deserialize(System.Xml.XmlReader.Create(sr)),TypeGDSTeilakteJustizinterneDaten)
        Finally 
            If (Not (sr) Is Nothing) Then 
                sr.Dispose
            End If
        End Try
    End Function
    
    ''' <summary>
    ''' Reads from the stream's current position and leaves the stream open, so the caller keeps
    ''' ownership of it.
    ''' </summary>
    Public Shared Function Deserialize(ByVal s As System.IO.Stream) As TypeGDSTeilakteJustizinterneDaten
        Return CType(SerializerXml.Deserialize(s),TypeGDSTeilakteJustizinterneDaten)
    End Function
    
    ''' <summary>
    '''Serializes current TypeGDSTeilakteJustizinterneDaten object into file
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
    '''Serializes current TypeGDSTeilakteJustizinterneDaten object into file
    '''</summary>
    '''<param name="fileName">full path of outupt xml file</param>
    Public Overridable Sub SaveToFile(ByVal fileName As String)
        Dim sw As System.IO.StreamWriter = Nothing
        Try 
            ' Serializing before the file is opened means a serialization error leaves an existing
            ' file untouched. CreateText then creates or truncates the file and writes UTF-8,
            ' which matches the encoding declared by the XmlWriter.
            Dim sXml As String = Serialize
            Dim sfile As System.IO.FileInfo = New System.IO.FileInfo(fileName)
            sw = sfile.CreateText
            ' WriteLine adds a newline after the closing tag.
            sw.WriteLine(sXml)
            sw.Close
        Finally 
            If (Not (sw) Is Nothing) Then 
                sw.Dispose
            End If
        End Try
    End Sub
    
    ''' <summary>
    '''Deserializes xml markup from file into an TypeGDSTeilakteJustizinterneDaten object
    '''</summary>
    '''<param name="fileName">string xml file to load and deserialize</param>
    '''<param name="obj">Output TypeGDSTeilakteJustizinterneDaten object</param>
    '''<param name="exception">output Exception value if deserialize failed</param>
    '''<returns>true if this XmlSerializer can deserialize the object; otherwise, false</returns>
    Public Shared Function LoadFromFile(ByVal fileName As String, ByRef obj As TypeGDSTeilakteJustizinterneDaten, ByRef exception As System.Exception) As Boolean
        exception = Nothing
        obj = Nothing
        Try 
            obj = LoadFromFile(fileName)
            Return true
        Catch ex As System.Exception
            exception = ex
            Return false
        End Try
    End Function
    
    Public Shared Function LoadFromFile(ByVal fileName As String, ByRef obj As TypeGDSTeilakteJustizinterneDaten) As Boolean
        Dim exception As System.Exception = Nothing
        Return LoadFromFile(fileName, obj, exception)
    End Function
    
    Public Shared Function LoadFromFile(ByVal fileName As String) As TypeGDSTeilakteJustizinterneDaten
        Dim file As System.IO.FileStream = Nothing
        Dim sr As System.IO.StreamReader = Nothing
        Try 
            ' FileMode.Open throws if the file does not exist and never creates one.
            file = New System.IO.FileStream(fileName, FileMode.Open, FileAccess.Read)
            sr = New System.IO.StreamReader(file)
            Dim xmlString As String = sr.ReadToEnd
            ' Closing here releases the file before parsing starts. The Dispose calls in Finally
            ' then act on already closed objects and do nothing.
            sr.Close
            file.Close
            ' The StreamReader has already decoded the text, so the encoding in the XML
            ' declaration plays no part here.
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
