Option Strict On
Option Explicit On

Imports System
Imports System.ComponentModel
Imports System.IO
Imports System.Xml
Imports System.Xml.Schema
Imports System.Xml.Serialization

<System.CodeDom.Compiler.GeneratedCodeAttribute("System.Xml", "4.8.9037.0"),  _
 System.SerializableAttribute(),  _
 System.ComponentModel.DesignerCategoryAttribute("code"),  _
 System.Xml.Serialization.XmlTypeAttribute(AnonymousType:=true, [Namespace]:="http://www.xjustiz.de")>  _
Public Class TypeZVSTRForderungsaufstellungUnterhaltsforderungIvstatischeUnterhaltsrenteBezifferungstatischerUnterhaltZeitraumunterhaltsforderungSonstigerZeitraum
    Inherits object
    
    ''' <summary>
    ''' Becomes True the first time endezeitraum is assigned, either by caller code or by the
    ''' XmlSerializer when it reads an ende.zeitraum element; no code here resets it to False.
    ''' </summary>
    Private _shouldSerializeendezeitraum As Boolean
    
    Private _shouldSerializebeginnzeitraum As Boolean
    
    Private mbeginnzeitraum As System.DateTime
    
    Private mendezeitraum As System.DateTime
    
    ''' <summary>
    ''' DataType "date" writes only the year, month and day as an xs:date value, so any time of day
    ''' is dropped on output and reads back as midnight.
    ''' </summary>
    <System.Xml.Serialization.XmlElementAttribute("beginn.zeitraum", DataType:="date")>  _
    Public Property beginnzeitraum() As System.DateTime
        Get
            Return Me.mbeginnzeitraum
        End Get
        Set
            Me.mbeginnzeitraum = value
            Me._shouldSerializebeginnzeitraum = true
        End Set
    End Property
    
    <System.Xml.Serialization.XmlElementAttribute("ende.zeitraum", DataType:="date")>  _
    Public Property endezeitraum() As System.DateTime
        Get
            Return Me.mendezeitraum
        End Get
        Set
            Me.mendezeitraum = value
            Me._shouldSerializeendezeitraum = true
        End Set
    End Property
    
    ''' <summary>
    ''' Built on first access and cached in the shared field at the end of the class, so every later
    ''' Serialize or Deserialize call reuses the same serializer.
    ''' </summary>
    Private Shared ReadOnly Property SerializerXml() As System.Xml.Serialization.XmlSerializer
        Get
            If (_serializerXml Is Nothing) Then
                _serializerXml = New XmlSerializerFactory().CreateSerializer(GetType(TypeZVSTRForderungsaufstellungUnterhaltsforderungIvstatischeUnterhaltsrenteBezifferungstatischerUnterhaltZeitraumunterhaltsforderungSonstigerZeitraum))
            End If
            Return _serializerXml
        End Get
    End Property
    
    ''' <summary>
    ''' The DateTime is boxed to Object before it is compared with Nothing, and a boxed value is
    ''' never Nothing. So this returns True for every instance, and the XmlSerializer writes
    ''' beginn.zeitraum even when no start date was assigned.
    ''' </summary>
    Public Overridable Function ShouldSerializebeginnzeitraum() As Boolean
        Return (Object.Equals(Me.mbeginnzeitraum, Nothing)<>true)
    End Function
    
    Public Overridable Function ShouldSerializeendezeitraum() As Boolean
        Return (Object.Equals(Me.mendezeitraum, Nothing)<>true)
    End Function
    
    ''' <summary>
    ''' The serializer writes through an XmlWriter into a MemoryStream, which is then read back as a
    ''' string; the Finally block disposes the reader and the stream, and any exception still
    ''' reaches the caller.
    ''' </summary>
    Public Overridable Overloads Function Serialize() As String
        Dim result As String
        
        Dim reader As StreamReader = nothing
        Dim stream As MemoryStream = nothing

        Try

            stream = New MemoryStream
            ' Specify the XmlWriterSettings to use later in
            ' XmlWriter.Create(...)
            Dim xmlSettings As XmlWriterSettings =                        New XmlWriterSettings
            xmlSettings.Indent = true
            xmlSettings.IndentChars = "  "
            xmlSettings.NewLineOnAttributes = true
            ' Serialize
            Dim writer As XmlWriter =                        XmlWriter.Create(stream, xmlSettings)
            SerializerXml.Serialize(writer, Me)
            
            ' Writing leaves the position at the end of the stream, so without this rewind
            ' ReadToEnd would return an empty string.
            stream.Seek(0, SeekOrigin.Begin)
            
            ' Return xml serialized
            reader = New StreamReader(stream)
            result = reader.ReadToEnd
            
        Finally
            
            If (Not (reader) Is Nothing) Then
                reader.Dispose
            End If
            If (Not (stream) Is Nothing) Then
                stream.Dispose
            End If
        End Try
        Return result
    End Function
    
    ''' <summary>
    ''' Both ByRef outputs are cleared first, so on failure obj is Nothing and exception holds what
    ''' was thrown, such as ArgumentNullException for a Nothing input.
    ''' </summary>
    Public Shared Function Deserialize(ByVal input As String, ByRef obj As TypeZVSTRForderungsaufstellungUnterhaltsforderungIvstatischeUnterhaltsrenteBezifferungstatischerUnterhaltZeitraumunterhaltsforderungSonstigerZeitraum, ByRef exception As System.Exception) As Boolean

        exception = Nothing
        obj = Nothing

        Try
            
            obj = TypeZVSTRForderungsaufstellungUnterhaltsforderungIvstatischeUnterhaltsrenteBezifferungstatischerUnterhaltZeitraumunterhaltsforderungSonstigerZeitraum.Deserialize(input)
            Return true
            
        Catch _Exception As System.Exception

            exception = _Exception
                        
        End Try
        
        Return false

    End Function
    
    Public Shared Function Deserialize(ByVal input As String, ByRef obj As TypeZVSTRForderungsaufstellungUnterhaltsforderungIvstatischeUnterhaltsrenteBezifferungstatischerUnterhaltZeitraumunterhaltsforderungSonstigerZeitraum) As Boolean

        ' Passing the literal Nothing to the ByRef exception parameter binds it to a temporary, so
        ' the caught exception is discarded and only True or False remains.
        Return TypeZVSTRForderungsaufstellungUnterhaltsforderungIvstatischeUnterhaltsrenteBezifferungstatischerUnterhaltZeitraumunterhaltsforderungSonstigerZeitraum.Deserialize(input, obj, Nothing)

    End Function
    
    Public Shared Function Deserialize(ByVal input As String) As TypeZVSTRForderungsaufstellungUnterhaltsforderungIvstatischeUnterhaltsrenteBezifferungstatischerUnterhaltZeitraumunterhaltsforderungSonstigerZeitraum
        Dim result As TypeZVSTRForderungsaufstellungUnterhaltsforderungIvstatischeUnterhaltsrenteBezifferungstatischerUnterhaltZeitraumunterhaltsforderungSonstigerZeitraum
        Dim reader As StringReader = nothing
        Try
            
            reader = New StringReader(input)
            result = CType(SerializerXml.Deserialize(XmlReader.Create(reader)),TypeZVSTRForderungsaufstellungUnterhaltsforderungIvstatischeUnterhaltsrenteBezifferungstatischerUnterhaltZeitraumunterhaltsforderungSonstigerZeitraum)
			
        Finally
            
            If (Not (reader) Is Nothing) Then
                reader.Dispose
            End If
        End Try
        
        Return result
    End Function
    
    ''' <summary>
    ''' Reads from the caller's stream at its current position and leaves the stream open; the
    ''' caller keeps ownership of it.
    ''' </summary>
    Public Shared Function Deserialize(ByVal s As Stream) As TypeZVSTRForderungsaufstellungUnterhaltsforderungIvstatischeUnterhaltsrenteBezifferungstatischerUnterhaltZeitraumunterhaltsforderungSonstigerZeitraum
        
		Return CType(SerializerXml.Deserialize(s),TypeZVSTRForderungsaufstellungUnterhaltsforderungIvstatischeUnterhaltsrenteBezifferungstatischerUnterhaltZeitraumunterhaltsforderungSonstigerZeitraum)

    End Function
    
    Public Overridable Function SaveToFile(ByVal fileName As String, ByRef exception As System.Exception) As Boolean

        exception = Nothing

        Try

            SaveToFile(fileName)
            Return true

        Catch  e As System.Exception

            exception = e
        End Try

        Return false
    End Function
    
    ''' <summary>
    ''' Serialize runs before the file is opened, so a serialization error leaves any existing file
    ''' untouched. CreateText then creates or overwrites the file, and WriteLine adds a line break
    ''' after the XML.
    ''' </summary>
    Public Overridable Sub SaveToFile(ByVal fileName As String)

        Dim streamWriter As StreamWriter = nothing
        
        Try
            
            Dim xmlString As String = Serialize
            Dim xmlFile As System.IO.FileInfo = New System.IO.FileInfo(fileName)
            streamWriter = xmlFile.CreateText
            streamWriter.WriteLine(xmlString)
            streamWriter.Close
        Finally
            
            If (Not (streamWriter) Is Nothing) Then
                streamWriter.Dispose
            End If
 
        End Try

    End Sub
    
    Public Shared Function LoadFromFile(ByVal fileName As String, ByRef obj As TypeZVSTRForderungsaufstellungUnterhaltsforderungIvstatischeUnterhaltsrenteBezifferungstatischerUnterhaltZeitraumunterhaltsforderungSonstigerZeitraum, ByRef exception As System.Exception) As Boolean

        exception = Nothing
        obj = Nothing

        Try
                                
            obj = TypeZVSTRForderungsaufstellungUnterhaltsforderungIvstatischeUnterhaltsrenteBezifferungstatischerUnterhaltZeitraumunterhaltsforderungSonstigerZeitraum.LoadFromFile(fileName)
            Return true
            
        Catch _Exception As System.Exception
              
            exception = _Exception
                        
        End Try
        
        Return false
    End Function
    
    Public Shared Function LoadFromFile(ByVal fileName As String, ByRef obj As TypeZVSTRForderungsaufstellungUnterhaltsforderungIvstatischeUnterhaltsrenteBezifferungstatischerUnterhaltZeitraumunterhaltsforderungSonstigerZeitraum) As Boolean

        Return TypeZVSTRForderungsaufstellungUnterhaltsforderungIvstatischeUnterhaltsrenteBezifferungstatischerUnterhaltZeitraumunterhaltsforderungSonstigerZeitraum.LoadFromFile(filename, obj, Nothing)

    End Function
    
    ''' <summary>
    ''' The whole file is read and closed before parsing starts. FileMode.Open throws
    ''' FileNotFoundException when the file is missing, and malformed content throws from
    ''' Deserialize.
    ''' </summary>
    Public Shared Function LoadFromFile(ByVal fileName As String) As TypeZVSTRForderungsaufstellungUnterhaltsforderungIvstatischeUnterhaltsrenteBezifferungstatischerUnterhaltZeitraumunterhaltsforderungSonstigerZeitraum
        Dim result As TypeZVSTRForderungsaufstellungUnterhaltsforderungIvstatischeUnterhaltsrenteBezifferungstatischerUnterhaltZeitraumunterhaltsforderungSonstigerZeitraum
        Dim file As FileStream = nothing
        Dim sr As StreamReader = nothing
        Try

            file = New FileStream(fileName, FileMode.Open, FileAccess.Read)
            sr = New StreamReader(file)
            Dim xmlString As String = sr.ReadToEnd
            sr.Close()
            file.Close()
            
            result = Deserialize(xmlString)
            
        Finally
            
            If (Not (file) Is Nothing) Then
                file.Dispose
            End If
            
            If (Not (sr) Is Nothing) Then
                sr.Dispose
            End If
            
        End Try
        
        Return result
    End Function
    
    ''' <summary>
    ''' Stays Nothing until SerializerXml is first read, and after that it is shared by all
    ''' instances.
    ''' </summary>
    Private Shared _serializerXml As System.Xml.Serialization.XmlSerializer
End Class
