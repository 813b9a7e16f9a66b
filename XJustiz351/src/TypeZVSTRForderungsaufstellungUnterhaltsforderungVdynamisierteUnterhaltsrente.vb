' Represents an indexed maintenance payment made of an optional period and any number of sections
' by age group, and maps it to and from XML in the XJustiz namespace. Serialize builds indented
' XML in memory, and SaveToFile writes it to a file. Deserialize and LoadFromFile rebuild an
' instance from a string, a stream or a file. The static members share one cached XmlSerializer,
' and the wrapper overloads turn exceptions into a False result with an optional exception output.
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
Public Class TypeZVSTRForderungsaufstellungUnterhaltsforderungVdynamisierteUnterhaltsrente
    Inherits object
    
    ''' <summary>
    ''' Has no XmlElementAttribute, so it is written as an element named zeitraum, and it is left
    ''' out when ShouldSerializezeitraum returns False.
    ''' </summary>
    Private mzeitraum As TypeGDSXdomeaZeitraumType
    
    Private mabschnittunterhaltNachAltersstufe() As TypeZVSTRForderungsaufstellungUnterhaltsforderungVdynamisierteUnterhaltsrenteAbschnittunterhaltNachAltersstufe
    
    Public Property zeitraum() As TypeGDSXdomeaZeitraumType
        Get
            Return Me.mzeitraum
        End Get
        Set
            Me.mzeitraum = value
        End Set
    End Property
    
    ''' <summary>
    ''' XmlElementAttribute on an array writes each item directly as a repeated
    ''' abschnitt.unterhaltNachAltersstufe element, with no wrapping element. For example, an array
    ''' of three sections gives three sibling elements, and a Nothing array writes none.
    ''' </summary>
    <System.Xml.Serialization.XmlElementAttribute("abschnitt.unterhaltNachAltersstufe")>  _
    Public Property abschnittunterhaltNachAltersstufe() As TypeZVSTRForderungsaufstellungUnterhaltsforderungVdynamisierteUnterhaltsrenteAbschnittunterhaltNachAltersstufe()
        Get
            Return Me.mabschnittunterhaltNachAltersstufe
        End Get
        Set
            Me.mabschnittunterhaltNachAltersstufe = value
        End Set
    End Property
    
    ''' <summary>
    ''' Lazily creates the serializer for this type; generating it is costly, so the cached instance
    ''' is returned on every later call.
    ''' </summary>
    Private Shared ReadOnly Property SerializerXml() As System.Xml.Serialization.XmlSerializer
        Get
            If (_serializerXml Is Nothing) Then
                _serializerXml = New XmlSerializerFactory().CreateSerializer(GetType(TypeZVSTRForderungsaufstellungUnterhaltsforderungVdynamisierteUnterhaltsrente))
            End If
            Return _serializerXml
        End Get
    End Property
    
    ''' <summary>
    ''' True whenever a period object has been assigned; a Nothing reference makes the serializer
    ''' skip the zeitraum element.
    ''' </summary>
    Public Overridable Function ShouldSerializezeitraum() As Boolean
        Return (Object.Equals(Me.mzeitraum, Nothing)<>true)
    End Function
    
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
            ' Together with the two settings above, this gives two-space indentation and puts each
            ' attribute, including namespace declarations, on its own line.
            xmlSettings.NewLineOnAttributes = true
            ' Serialize
            Dim writer As XmlWriter =                        XmlWriter.Create(stream, xmlSettings)
            SerializerXml.Serialize(writer, Me)
            
            stream.Seek(0, SeekOrigin.Begin)
            
            ' Return xml serialized
            reader = New StreamReader(stream)
            ' The StreamReader decodes the bytes written by the XmlWriter, so the returned string
            ' holds the full document with its XML declaration.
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
    ''' Never throws: any error from parsing is caught and returned through exception, and the
    ''' result is False with obj left as Nothing.
    ''' </summary>
    Public Shared Function Deserialize(ByVal input As String, ByRef obj As TypeZVSTRForderungsaufstellungUnterhaltsforderungVdynamisierteUnterhaltsrente, ByRef exception As System.Exception) As Boolean

        exception = Nothing
        obj = Nothing

        Try
            
            obj = TypeZVSTRForderungsaufstellungUnterhaltsforderungVdynamisierteUnterhaltsrente.Deserialize(input)
            Return true
            
        Catch _Exception As System.Exception

            exception = _Exception
                        
        End Try
        
        Return false

    End Function
    
    Public Shared Function Deserialize(ByVal input As String, ByRef obj As TypeZVSTRForderungsaufstellungUnterhaltsforderungVdynamisierteUnterhaltsrente) As Boolean

        Return TypeZVSTRForderungsaufstellungUnterhaltsforderungVdynamisierteUnterhaltsrente.Deserialize(input, obj, Nothing)

    End Function
    
    Public Shared Function Deserialize(ByVal input As String) As TypeZVSTRForderungsaufstellungUnterhaltsforderungVdynamisierteUnterhaltsrente
        Dim result As TypeZVSTRForderungsaufstellungUnterhaltsforderungVdynamisierteUnterhaltsrente
        Dim reader As StringReader = nothing
        Try
            
            reader = New StringReader(input)
            ' The text must contain a single root element that matches this type; otherwise the
            ' serializer throws InvalidOperationException, which reaches the caller because this
            ' overload catches nothing.
            result = CType(SerializerXml.Deserialize(XmlReader.Create(reader)),TypeZVSTRForderungsaufstellungUnterhaltsforderungVdynamisierteUnterhaltsrente)
			
        Finally
            
            If (Not (reader) Is Nothing) Then
                reader.Dispose
            End If
        End Try
        
        Return result
    End Function
    
    Public Shared Function Deserialize(ByVal s As Stream) As TypeZVSTRForderungsaufstellungUnterhaltsforderungVdynamisierteUnterhaltsrente
        
		Return CType(SerializerXml.Deserialize(s),TypeZVSTRForderungsaufstellungUnterhaltsforderungVdynamisierteUnterhaltsrente)

    End Function
    
    ''' <summary>
    ''' Wraps the throwing SaveToFile and returns False with the exception instead, for example when
    ''' the directory does not exist or access is denied.
    ''' </summary>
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
    
    Public Overridable Sub SaveToFile(ByVal fileName As String)

        Dim streamWriter As StreamWriter = nothing
        
        Try
            
            Dim xmlString As String = Serialize
            Dim xmlFile As System.IO.FileInfo = New System.IO.FileInfo(fileName)
            ' CreateText truncates an existing file, so earlier content is replaced completely.
            streamWriter = xmlFile.CreateText
            streamWriter.WriteLine(xmlString)
            streamWriter.Close
        Finally
            
            If (Not (streamWriter) Is Nothing) Then
                streamWriter.Dispose
            End If
 
        End Try

    End Sub
    
    Public Shared Function LoadFromFile(ByVal fileName As String, ByRef obj As TypeZVSTRForderungsaufstellungUnterhaltsforderungVdynamisierteUnterhaltsrente, ByRef exception As System.Exception) As Boolean

        exception = Nothing
        obj = Nothing

        Try
                                
            obj = TypeZVSTRForderungsaufstellungUnterhaltsforderungVdynamisierteUnterhaltsrente.LoadFromFile(fileName)
            Return true
            
        Catch _Exception As System.Exception
              
            exception = _Exception
                        
        End Try
        
        Return false
    End Function
    
    ''' <summary>
    ''' The exception from the file read or parse is dropped; callers learn only whether loading
    ''' succeeded.
    ''' </summary>
    Public Shared Function LoadFromFile(ByVal fileName As String, ByRef obj As TypeZVSTRForderungsaufstellungUnterhaltsforderungVdynamisierteUnterhaltsrente) As Boolean

        Return TypeZVSTRForderungsaufstellungUnterhaltsforderungVdynamisierteUnterhaltsrente.LoadFromFile(filename, obj, Nothing)

    End Function
    
    Public Shared Function LoadFromFile(ByVal fileName As String) As TypeZVSTRForderungsaufstellungUnterhaltsforderungVdynamisierteUnterhaltsrente
        Dim result As TypeZVSTRForderungsaufstellungUnterhaltsforderungVdynamisierteUnterhaltsrente
        Dim file As FileStream = nothing
        Dim sr As StreamReader = nothing
        Try

            ' Opened read-only; the file is read fully into memory and closed before the XML is
            ' parsed, so the handle is not held during deserialization.
            file = New FileStream(fileName, FileMode.Open, FileAccess.Read)
            sr = New StreamReader(file)
            Dim xmlString As String = sr.ReadToEnd
            sr.Close()
            file.Close()
            
            result = Deserialize(xmlString)
            
        Finally
            
            ' These Dispose calls follow the explicit Close calls above, and they only matter when
            ' opening or reading throws before the Close calls run.
            If (Not (file) Is Nothing) Then
                file.Dispose
            End If
            
            If (Not (sr) Is Nothing) Then
                sr.Dispose
            End If
            
        End Try
        
        Return result
    End Function
    
    Private Shared _serializerXml As System.Xml.Serialization.XmlSerializer
End Class
