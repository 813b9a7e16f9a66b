' Converts a datenabruf.freieSuche.antwort.1333 message, holding an antwortSuchanfrage and an
' ursprungsnachricht next to the members inherited from typeNachrichtG2G, to and from XML. One
' XmlSerializer, built on first use and shared by all instances, does every conversion. Serialize
' turns the object into indented text, SaveToFile writes that text to disk, and LoadFromFile reads
' a file whole before passing it to Deserialize. The overloads with ByRef obj and exception catch
' any error and report it as a False result instead of throwing.
Imports System.Xml
Imports System.Xml.Serialization
Imports System.IO

''' <summary>
''' The root element must be named datenabruf.freieSuche.antwort.1333 in this namespace; Deserialize
''' rejects a document with any other root name or namespace with an InvalidOperationException.
''' </summary>
<System.CodeDom.Compiler.GeneratedCodeAttribute("System.Xml", "4.8.9037.0"),  _
 System.ComponentModel.DesignerCategoryAttribute("code"),  _
 System.SerializableAttribute(),  _
 System.Xml.Serialization.XmlTypeAttribute(AnonymousType:=true, [Namespace]:="http://www.osci.de/xmeld33"),  _
 System.Xml.Serialization.XmlRootAttribute("datenabruf.freieSuche.antwort.1333", [Namespace]:="http://www.osci.de/xmeld33", IsNullable:=false)>  _
Public Class datenabruffreieSucheantwort1333
    Inherits typeNachrichtG2G
    
    Private mantwortSuchanfrage As typeFreieSucheSuchanfrageAntwort
    
    Private mursprungsnachricht As typeIdentifikationNachricht
    
    ''' <summary>
    ''' Shared by every instance of this class. It is filled on first access through SerializerXml
    ''' and reused after that, which avoids building a new XmlSerializer on each call.
    ''' </summary>
    Private Shared _serializerXml As System.Xml.Serialization.XmlSerializer
    
    Public Property antwortSuchanfrage() As typeFreieSucheSuchanfrageAntwort
        Get
            Return Me.mantwortSuchanfrage
        End Get
        Set
            Me.mantwortSuchanfrage = value
        End Set
    End Property
    
    Public Property ursprungsnachricht() As typeIdentifikationNachricht
        Get
            Return Me.mursprungsnachricht
        End Get
        Set
            Me.mursprungsnachricht = value
        End Set
    End Property
    
    Private Shared ReadOnly Property SerializerXml() As System.Xml.Serialization.XmlSerializer
        Get
            ' The serializer is created only when the field is still Nothing. Every later
            ' Serialize and Deserialize call gets the same instance.
            If (datenabruffreieSucheantwort1333._serializerXml Is Nothing) Then
                datenabruffreieSucheantwort1333._serializerXml = (New System.Xml.Serialization.XmlSerializerFactory()).CreateSerializer(GetType(datenabruffreieSucheantwort1333))
            End If
            Return datenabruffreieSucheantwort1333._serializerXml
        End Get
    End Property
    
    ''' <summary>
    ''' XmlSerializer finds this method by its name and calls it before writing antwortSuchanfrage.
    ''' Returning False when the field is Nothing leaves the element out.
    ''' </summary>
    Public Overridable Function ShouldSerializeantwortSuchanfrage() As Boolean
        Return Not (Object.Equals(Me.mantwortSuchanfrage, Nothing))
    End Function
    
    ''' <summary>
    ''' Same rule for ursprungsnachricht: the element is written only when the field holds an
    ''' object.
    ''' </summary>
    Public Overridable Function ShouldSerializeursprungsnachricht() As Boolean
        Return Not (Object.Equals(Me.mursprungsnachricht, Nothing))
    End Function
    
    ''' <summary>
    ''' This method Shadows instead of overriding. A call through a variable typed as
    ''' typeNachrichtG2G therefore does not reach it, and only references typed as this class
    ''' produce this root element.
    ''' </summary>
    Public Overridable Shadows Function Serialize() As String
        Dim resultReader As StreamReader = Nothing
        Dim memStream As MemoryStream = Nothing
        Try 
            memStream = New MemoryStream
            Dim xmlSettings As XmlWriterSettings = New XmlWriterSettings
            ' The output is indented by two spaces and puts each attribute on its own line. Only
            ' the layout changes, not the content.
            xmlSettings.Indent = true
            xmlSettings.IndentChars = "  "
            xmlSettings.NewLineOnAttributes = true
            Dim writer As XmlWriter = XmlWriter.Create(memStream, xmlSettings)
            datenabruffreieSucheantwort1333.SerializerXml.Serialize(writer,Me)
            ' Writing leaves the position at the end of the buffer. Without this rewind, ReadToEnd
            ' would return an empty string.
            memStream.Seek(0,SeekOrigin.Begin)
            resultReader = New StreamReader(memStream)
            Serialize = resultReader.ReadToEnd
        Finally
            If (Not (resultReader) Is Nothing) Then
                resultReader.Dispose
            End If
            If (Not (memStream) Is Nothing) Then
                memStream.Dispose
            End If
        End Try
    End Function
    
    ''' <summary>
    ''' Both ByRef outputs are reset first. After False, obj is Nothing and exception holds the
    ''' cause; after True, exception stays Nothing.
    ''' </summary>
    Public Shared Function Deserialize(ByVal input As String, ByRef obj As datenabruffreieSucheantwort1333, ByRef exception As System.Exception) As Boolean
        exception = Nothing
        obj = Nothing
        Try 
            obj = datenabruffreieSucheantwort1333.Deserialize(input)
            Deserialize = true
        Catch e As System.Exception
            exception = e
            Deserialize = false
        End Try
    End Function
    
    ''' <summary>
    ''' Works like the three-argument overload but throws the exception away, so only the Boolean
    ''' shows a failure.
    ''' </summary>
    Public Shared Function Deserialize(ByVal input As String, ByRef obj As datenabruffreieSucheantwort1333) As Boolean
        Dim ignoredException As System.Exception = Nothing
        Return datenabruffreieSucheantwort1333.Deserialize(input,obj,ignoredException)
    End Function
    
    ''' <summary>
    ''' Malformed XML, a wrong root or a Nothing input, which the StringReader constructor refuses,
    ''' all throw to the caller.
    ''' </summary>
    Public Shared Function Deserialize(ByVal input As String) As datenabruffreieSucheantwort1333
        Dim inputReader As StringReader = Nothing
        Try 
            inputReader = New StringReader(input)
            Deserialize = CType(datenabruffreieSucheantwort1333.SerializerXml.Deserialize(XmlReader.Create(inputReader)),datenabruffreieSucheantwort1333)
        Finally
            If (Not (inputReader) Is Nothing) Then
                inputReader.Dispose
            End If
        End Try
    End Function
    
    ''' <summary>
    ''' Reads from the current position of s and leaves the stream open. The caller still owns it
    ''' and must close it.
    ''' </summary>
    Public Shared Function Deserialize(ByVal s As Stream) As datenabruffreieSucheantwort1333
        Deserialize = CType(datenabruffreieSucheantwort1333.SerializerXml.Deserialize(s),datenabruffreieSucheantwort1333)
    End Function
    
    Public Overridable Shadows Function SaveToFile(ByVal fileName As String, ByRef exception As System.Exception) As Boolean
        exception = Nothing
        Try 
            Me.SaveToFile(fileName)
            SaveToFile = true
        Catch e As System.Exception
            exception = e
            SaveToFile = false
        End Try
    End Function
    
    ''' <summary>
    ''' Serialize runs before the file is opened, so a serialization error leaves an existing file
    ''' as it was. CreateText then replaces any previous content, and WriteLine adds a line break
    ''' after the XML.
    ''' </summary>
    Public Overridable Shadows Sub SaveToFile(ByVal fileName As String)
        Dim fileWriter As StreamWriter = Nothing
        Try 
            Dim xmlString As String = Me.Serialize
            Dim xmlFile As FileInfo = New FileInfo(fileName)
            fileWriter = xmlFile.CreateText
            fileWriter.WriteLine(xmlString)
            fileWriter.Close
        Finally
            If (Not (fileWriter) Is Nothing) Then
                fileWriter.Dispose
            End If
        End Try
    End Sub
    
    ''' <summary>
    ''' Catches every failure of the plain LoadFromFile, such as a missing file or bad XML, and
    ''' returns it through exception.
    ''' </summary>
    Public Shared Function LoadFromFile(ByVal fileName As String, ByRef obj As datenabruffreieSucheantwort1333, ByRef exception As System.Exception) As Boolean
        exception = Nothing
        obj = Nothing
        Try 
            obj = datenabruffreieSucheantwort1333.LoadFromFile(fileName)
            LoadFromFile = true
        Catch e As System.Exception
            exception = e
            LoadFromFile = false
        End Try
    End Function
    
    Public Shared Function LoadFromFile(ByVal fileName As String, ByRef obj As datenabruffreieSucheantwort1333) As Boolean
        Dim ignoredException As System.Exception = Nothing
        Return datenabruffreieSucheantwort1333.LoadFromFile(fileName,obj,ignoredException)
    End Function
    
    ''' <summary>
    ''' FileMode.Open throws if the file does not exist. Both streams are closed before parsing
    ''' starts, so the file is not held open during deserialization. The Dispose calls in Finally
    ''' only matter when reading fails, because disposing a closed stream has no effect.
    ''' </summary>
    Public Shared Function LoadFromFile(ByVal fileName As String) As datenabruffreieSucheantwort1333
        Dim inputFile As FileStream = Nothing
        Dim sr As StreamReader = Nothing
        Try 
            inputFile = New FileStream(fileName, FileMode.Open, FileAccess.Read)
            sr = New StreamReader(inputFile)
            Dim xmlString As String = sr.ReadToEnd
            sr.Close
            inputFile.Close
            LoadFromFile = datenabruffreieSucheantwort1333.Deserialize(xmlString)
        Finally
            If (Not (inputFile) Is Nothing) Then
                inputFile.Dispose
            End If
            If (Not (sr) Is Nothing) Then
                sr.Dispose
            End If
        End Try
    End Function
End Class
