' Holds two Boolean values and converts them to and from XML in the xjustiz namespace through one
' shared XmlSerializer. Each property setter also raises a private flag, and the matching
' ShouldSerialize method returns that flag. As a result XmlSerializer writes an element only for a
' value that was assigned, either by caller code or while reading XML. Serialize and Deserialize
' work on strings, and SaveToFile and LoadFromFile add file I/O around them. Each of these
' operations also has overloads that catch any exception and report success as a Boolean.
Option Strict Off
Option Explicit On

Imports System
Imports System.ComponentModel
Imports System.Xml.Serialization
Imports System.Xml
Imports System.IO


''' <summary>
''' AnonymousType:=true means the schema type has no name of its own, so its content is written
''' inside whatever element the containing type uses for it.
''' </summary>
<System.CodeDom.Compiler.GeneratedCodeAttribute("System.Xml", "4.8.9037.0"),  _
 System.SerializableAttribute(),  _
 System.ComponentModel.DesignerCategoryAttribute("code"),  _
 System.Xml.Serialization.XmlTypeAttribute(AnonymousType:=true, [Namespace]:="http://www.xjustiz.de")>  _
Public Class TypeGDSAkteJustizinterneDaten
    
    ''' <summary>
    ''' Set to True only by the zustellung41StPO setter and never cleared. Once the property has
    ''' been assigned, even with False, the element is written on every later serialization.
    ''' </summary>
    Private _shouldSerializezustellung41StPO As Boolean
    
    ''' <summary>
    ''' Set only by the uebergabeAktenfuehrungsbefugnis setter. The constructor's default writes the
    ''' field directly, so the flag stays False until the property itself is assigned.
    ''' </summary>
    Private _shouldSerializeuebergabeAktenfuehrungsbefugnis As Boolean
    
    Private muebergabeAktenfuehrungsbefugnis As Boolean
    
    Private mzustellung41StPO As Boolean
    
    ''' <summary>
    ''' Shared by all instances of this type. It is created on the first read of SerializerXml and
    ''' reused after that.
    ''' </summary>
    Private Shared _serializerXml As XmlSerializer
    
    Public Sub New()
        MyBase.New
        ' Assigning the field instead of the property leaves the flag False. Example: New followed
        ' by Serialize writes no uebergabeAktenfuehrungsbefugnis element, although the getter
        ' returns True. XML that lacks this element also leaves the value at True.
        Me.muebergabeAktenfuehrungsbefugnis = true
    End Sub
    
    '''<remarks/>
    Public Property uebergabeAktenfuehrungsbefugnis() As Boolean
        Get
            Return Me.muebergabeAktenfuehrungsbefugnis
        End Get
        Set
            Me.muebergabeAktenfuehrungsbefugnis = value
            ' XmlSerializer assigns values through this setter while deserializing. A value read
            ' from XML therefore raises the flag and is written back on re-serialization.
            _shouldSerializeuebergabeAktenfuehrungsbefugnis = true
        End Set
    End Property
    
    '''<remarks/>
    Public Property zustellung41StPO() As Boolean
        Get
            Return Me.mzustellung41StPO
        End Get
        Set
            Me.mzustellung41StPO = value
            _shouldSerializezustellung41StPO = true
        End Set
    End Property
    
    Private Shared ReadOnly Property SerializerXml() As XmlSerializer
        Get
            ' Lazy creation means the first Serialize or Deserialize call pays the cost of
            ' building the serializer, and later calls reuse it.
            If (TypeGDSAkteJustizinterneDaten._serializerXml Is Nothing) Then
                TypeGDSAkteJustizinterneDaten._serializerXml = New XmlSerializerFactory().CreateSerializer(GetType(TypeGDSAkteJustizinterneDaten))
            End If
            Return TypeGDSAkteJustizinterneDaten._serializerXml
        End Get
    End Property
    
    ''' <summary>
    ''' XmlSerializer finds this method by its name, ShouldSerialize followed by the property name,
    ''' and omits the element when it returns False. Renaming the property without renaming this
    ''' method makes the element always written.
    ''' </summary>
    Public Overridable Function ShouldSerializeuebergabeAktenfuehrungsbefugnis() As Boolean
        Return Me._shouldSerializeuebergabeAktenfuehrungsbefugnis
    End Function
    
    Public Overridable Function ShouldSerializezustellung41StPO() As Boolean
        Return Me._shouldSerializezustellung41StPO
    End Function
    
    '''<summary>
    '''Serializes current TypeGDSAkteJustizinterneDaten object into an XML document
    '''</summary>
    '''<returns>string XML value</returns>
    Public Overridable Function Serialize() As String
        Dim streamReader As StreamReader = Nothing
        Dim memoryStream As MemoryStream = Nothing
        Try 
            memoryStream = New MemoryStream
            ' The output uses two-space indentation and puts each attribute on its own line. The
            ' XML declaration is kept, because OmitXmlDeclaration stays False.
            Dim xmlWriterSettings As New XmlWriterSettings
            xmlWriterSettings.Indent = true
            xmlWriterSettings.IndentChars = "  "
            xmlWriterSettings.NewLineOnAttributes = true
            Dim xmlWriter As XmlWriter = XmlWriter.Create(memoryStream, xmlWriterSettings)
            SerializerXml.Serialize(xmlWriter, Me)
            ' The writer leaves the stream position at the end. Without rewinding, ReadToEnd would
            ' return an empty string.
            memoryStream.Seek(0, SeekOrigin.Begin)
            streamReader = New StreamReader(memoryStream)
            Return streamReader.ReadToEnd
        Finally
            If (Not (streamReader) Is Nothing) Then
                streamReader.Dispose
            End If
            If (Not (memoryStream) Is Nothing) Then
                memoryStream.Dispose
            End If
        End Try
    End Function
    
    '''<summary>
    '''Deserializes workflow markup into an TypeGDSAkteJustizinterneDaten object
    '''</summary>
    '''<param name="input">string workflow markup to deserialize</param>
    '''<param name="exception">out Exception value if deserialize failed</param>
    '''<returns>TypeGDSAkteJustizinterneDaten object</returns>
    Public Shared Function Deserialize(ByVal input As String, ByRef obj As TypeGDSAkteJustizinterneDaten, ByRef exception As System.Exception) As Boolean
        ' Both outputs are cleared first. On failure obj is Nothing and exception holds the cause,
        ' and on success exception stays Nothing.
        exception = Nothing
        obj = Nothing
        Try 
            obj = TypeGDSAkteJustizinterneDaten.Deserialize(input)
            Return true
        Catch e As System.Exception
            exception = e
            Return false
        End Try
    End Function
    
    ''' <summary>
    ''' Use this overload when only success matters, because the exception that caused a failure is
    ''' dropped.
    ''' </summary>
    Public Shared Function Deserialize(ByVal input As String, ByRef obj As TypeGDSAkteJustizinterneDaten) As Boolean
        Dim exception As System.Exception = Nothing
        Return TypeGDSAkteJustizinterneDaten.Deserialize(input, obj, exception)
    End Function
    
    Public Shared Function Deserialize(ByVal input As String) As TypeGDSAkteJustizinterneDaten
        Dim stringReader As StringReader = Nothing
        Try 
            ' An input of Nothing makes the StringReader constructor throw ArgumentNullException.
            ' Malformed XML or a wrong root element surfaces as InvalidOperationException from
            ' XmlSerializer.
            stringReader = New StringReader(input)
            Return CType(TypeGDSAkteJustizinterneDaten.SerializerXml.Deserialize(XmlReader.Create(stringReader)),TypeGDSAkteJustizinterneDaten)
        Finally
            If (Not (stringReader) Is Nothing) Then
                stringReader.Dispose
            End If
        End Try
    End Function
    
    Public Shared Function Deserialize(ByVal s As System.IO.Stream) As TypeGDSAkteJustizinterneDaten
        ' Reads from the stream's current position and does not close the stream, so the caller
        ' keeps ownership of it.
        Return CType(TypeGDSAkteJustizinterneDaten.SerializerXml.Deserialize(s),TypeGDSAkteJustizinterneDaten)
    End Function
    
    '''<summary>
    '''Serializes current TypeGDSAkteJustizinterneDaten object into file
    '''</summary>
    '''<param name="fileName">full path of outupt xml file</param>
    '''<param name="exception">out Exception value if failed</param>
    '''<returns>true if can serialize and save into file; otherwise, false</returns>
    Public Overridable Function SaveToFile(ByVal fileName As String, ByRef exception As System.Exception) As Boolean
        ' Cleared before the attempt, so it is non-Nothing only when saving failed.
        exception = Nothing
        Try 
            SaveToFile(fileName)
            Return true
        Catch e As System.Exception
            exception = e
            Return false
        End Try
    End Function
    
    Public Overridable Sub SaveToFile(ByVal fileName As String)
        Dim streamWriter As StreamWriter = Nothing
        Try 
            ' Serialization finishes before the file is opened. If it throws, an existing file at
            ' fileName is left untouched.
            Dim xmlString As String = Serialize
            Dim xmlFile As System.IO.FileInfo = New FileInfo(fileName)
            ' CreateText creates the file or truncates an existing one and writes UTF-8 text.
            ' WriteLine adds a line break after the XML.
            streamWriter = xmlFile.CreateText
            streamWriter.WriteLine(xmlString)
            streamWriter.Close
        Finally
            If (Not (streamWriter) Is Nothing) Then
                streamWriter.Dispose
            End If
        End Try
    End Sub
    
    '''<summary>
    '''Deserializes xml markup from file into an TypeGDSAkteJustizinterneDaten object
    '''</summary>
    '''<param name="fileName">string xml file to load and deserialize</param>
    '''<param name="exception">out Exception value if deserialize failed</param>
    '''<returns>TypeGDSAkteJustizinterneDaten object</returns>
    Public Shared Function LoadFromFile(ByVal fileName As String, ByRef obj As TypeGDSAkteJustizinterneDaten, ByRef exception As System.Exception) As Boolean
        exception = Nothing
        obj = Nothing
        Try 
            obj = TypeGDSAkteJustizinterneDaten.LoadFromFile(fileName)
            Return true
        Catch e As System.Exception
            exception = e
            Return false
        End Try
    End Function
    
    Public Shared Function LoadFromFile(ByVal fileName As String, ByRef obj As TypeGDSAkteJustizinterneDaten) As Boolean
        Dim exception As System.Exception = Nothing
        Return TypeGDSAkteJustizinterneDaten.LoadFromFile(fileName, obj, exception)
    End Function
    
    Public Shared Function LoadFromFile(ByVal fileName As String) As TypeGDSAkteJustizinterneDaten
        Dim file As FileStream = Nothing
        Dim sr As StreamReader = Nothing
        Try 
            ' FileMode.Open throws when the file does not exist, and FileAccess.Read only opens
            ' the file for reading.
            file = New FileStream(fileName, FileMode.Open, FileAccess.Read)
            sr = New StreamReader(file)
            ' The whole file is read into memory and parsed by the string overload, so file input
            ' and string input follow the same parsing rules.
            Dim xmlString As String = sr.ReadToEnd
            sr.Close
            file.Close
            Return TypeGDSAkteJustizinterneDaten.Deserialize(xmlString)
        Finally
            ' The Finally disposal matters when reading fails before the explicit Close calls.
            ' After Close, Dispose has no further effect.
            If (Not (file) Is Nothing) Then
                file.Dispose
            End If
            If (Not (sr) Is Nothing) Then
                sr.Dispose
            End If
        End Try
    End Function
End Class
