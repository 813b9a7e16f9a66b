' Holds one reference value and one free-text string and converts the pair to and from XML.
' Serialize and the string and stream Deserialize overloads do the real work through a single
' XmlSerializer that SerializerXml creates on first use and shares across instances. SaveToFile
' and LoadFromFile only add file reading and writing around them. The overloads with ByRef obj and
' exception parameters catch any exception and report it as a False result instead of throwing.
' XmlSerializer finds the ShouldSerialize methods by their names and uses them to keep unset
' members out of the output.
Option Strict Off
Option Explicit On

Imports System.Xml.Serialization
Imports System
Imports System.IO


''' <summary>
'''Anhaltspunkte dafür, wo möglicherweise Versorgungsbezüge vorhanden sind (Versorgungsanstalt des Bundes und der Länder, Versorgungswerk etc.)</summary>
<System.CodeDom.Compiler.GeneratedCodeAttribute("System.Xml", "4.8.9037.0"),  _
 System.SerializableAttribute(),  _
 System.ComponentModel.DesignerCategoryAttribute("code"),  _
 System.Xml.Serialization.XmlTypeAttribute(AnonymousType:=true, Namespace:="http://www.xjustiz.de")>  _
Public Class TypeZVSTRErmittlungSchuldneranschriftBerufsstaendischeVersorgungseinrichtung
    
    ''' <summary>
    ''' Stays Nothing until set; while it is Nothing,
    ''' ShouldSerializerefberufsstaendischeVersorgungseinrichtung returns False and no element is
    ''' written for it.
    ''' </summary>
    Private mrefberufsstaendischeVersorgungseinrichtung As TypeGDSRefRollennummer
    
    Private manhaltspunkte As String
    
    ''' <summary>
    ''' Shared by every instance and every overload below, and filled lazily by SerializerXml, so
    ''' the serializer is built once per process and not on every call.
    ''' </summary>
    Private Shared _serializerXml As System.Xml.Serialization.XmlSerializer
    
    ''' <summary>
    ''' The XML element name keeps the dot that the property name lacks. Renaming the property
    ''' leaves the XML unchanged, while editing this string changes the element that is written and
    ''' expected on reading.
    ''' </summary>
    <System.Xml.Serialization.XmlElementAttribute("ref.berufsstaendischeVersorgungseinrichtung")>  _
    Public Property refberufsstaendischeVersorgungseinrichtung() As TypeGDSRefRollennummer
        Get
            Return Me.mrefberufsstaendischeVersorgungseinrichtung
        End Get
        Set
            Me.mrefberufsstaendischeVersorgungseinrichtung = value
        End Set
    End Property
    
    ''' <summary>
    ''' Without an XmlElementAttribute the element takes the property's own name, so renaming this
    ''' property also renames the XML element.
    ''' </summary>
    Public Property anhaltspunkte() As String
        Get
            Return Me.manhaltspunkte
        End Get
        Set
            Me.manhaltspunkte = value
        End Set
    End Property
    
    Private Shared ReadOnly Property SerializerXml() As System.Xml.Serialization.XmlSerializer
        Get
            ' The first caller builds the serializer, and later calls return the cached instance.
            If (TypeZVSTRErmittlungSchuldneranschriftBerufsstaendischeVersorgungseinrichtung._serializerXml Is Nothing) Then
                TypeZVSTRErmittlungSchuldneranschriftBerufsstaendischeVersorgungseinrichtung._serializerXml = New System.Xml.Serialization.XmlSerializerFactory().CreateSerializer(GetType(TypeZVSTRErmittlungSchuldneranschriftBerufsstaendischeVersorgungseinrichtung))
            End If
            Return TypeZVSTRErmittlungSchuldneranschriftBerufsstaendischeVersorgungseinrichtung._serializerXml
        End Get
    End Property
    
    ''' <summary>
    ''' XmlSerializer calls this by name before writing the reference element and skips the element
    ''' when the reference is Nothing.
    ''' </summary>
    Public Overridable Function ShouldSerializerefberufsstaendischeVersorgungseinrichtung() As Boolean
        Return Not Object.Equals(Me.mrefberufsstaendischeVersorgungseinrichtung, Nothing)
    End Function
    
    ''' <summary>
    ''' Treats Nothing and an empty string alike. If anhaltspunkte is set to an empty string, no
    ''' element is written, so reading that XML back yields Nothing rather than an empty string.
    ''' </summary>
    Public Overridable Function ShouldSerializeanhaltspunkte() As Boolean
        Return Not String.IsNullOrEmpty(Me.anhaltspunkte)
    End Function
    
    ''' <summary>
    ''' Writes this object into a memory buffer as indented XML, with two spaces per level and each
    ''' attribute on its own line, and returns the buffer's text.
    ''' </summary>
    Public Overridable Function Serialize() As String
        
        Dim sr As System.IO.StreamReader = Nothing
        Dim ms As System.IO.MemoryStream = Nothing
        Try 
            ms = New System.IO.MemoryStream()
            Dim writerSettings As System.Xml.XmlWriterSettings = New System.Xml.XmlWriterSettings()
            writerSettings.Indent = true
            writerSettings.IndentChars = "  "
            writerSettings.NewLineOnAttributes = true
            Dim writer As System.Xml.XmlWriter = System.Xml.XmlWriter.Create(ms, writerSettings)
            TypeZVSTRErmittlungSchuldneranschriftBerufsstaendischeVersorgungseinrichtung.SerializerXml.Serialize(writer, Me)
            ' Rewinds the buffer. Writing leaves the position at the end, and ReadToEnd from there
            ' would return an empty string.
            ms.Seek(0, System.IO.SeekOrigin.Begin)
            sr = New System.IO.StreamReader(ms)
            Serialize = sr.ReadToEnd
        Finally 
            ' Disposing the reader also closes the memory stream, so the later Dispose on ms does
            ' nothing more. Both calls are guarded because either variable may still be Nothing if
            ' an earlier step threw.
            If (Not (sr) Is Nothing) Then
                sr.Dispose
            End If
            If (Not (ms) Is Nothing) Then
                ms.Dispose
            End If
        End Try
    End Function
    
    Public Shared Function Deserialize(ByVal input As String, ByRef obj As TypeZVSTRErmittlungSchuldneranschriftBerufsstaendischeVersorgungseinrichtung, ByRef exception As System.Exception) As Boolean
        ' Both outputs are reset first. After a False result obj is Nothing and exception holds
        ' the cause; after True, exception is Nothing.
        exception = Nothing
        obj = Nothing
        Try 
            obj = TypeZVSTRErmittlungSchuldneranschriftBerufsstaendischeVersorgungseinrichtung.Deserialize(input)
            Deserialize = true
        Catch ex As System.Exception
            exception = ex
            Deserialize = false
        End Try
    End Function
    
    Public Shared Function Deserialize(ByVal input As String, ByRef obj As TypeZVSTRErmittlungSchuldneranschriftBerufsstaendischeVersorgungseinrichtung) As Boolean
        Dim exception As System.Exception = Nothing
        Return TypeZVSTRErmittlungSchuldneranschriftBerufsstaendischeVersorgungseinrichtung.Deserialize(input, obj, exception)
    End Function
    
    ''' <summary>
    ''' Parses a complete XML document whose root element matches this class. A Nothing input makes
    ''' the StringReader constructor throw, and malformed text or a wrong root makes XmlSerializer
    ''' throw InvalidOperationException.
    ''' </summary>
    Public Shared Function Deserialize(ByVal input As String) As TypeZVSTRErmittlungSchuldneranschriftBerufsstaendischeVersorgungseinrichtung
        Dim stringReader As System.IO.StringReader = Nothing
        Try 
            stringReader = New System.IO.StringReader(input)
            Return CType(TypeZVSTRErmittlungSchuldneranschriftBerufsstaendischeVersorgungseinrichtung.SerializerXml.Deserialize(System.Xml.XmlReader.Create(stringReader)),TypeZVSTRErmittlungSchuldneranschriftBerufsstaendischeVersorgungseinrichtung)
        Finally 
            If (Not (stringReader) Is Nothing) Then
                stringReader.Dispose
            End If
        End Try
    End Function
    
    ''' <summary>
    ''' Reads from the stream's current position and leaves the stream open, so the caller must
    ''' close it.
    ''' </summary>
    Public Shared Function Deserialize(ByVal s As System.IO.Stream) As TypeZVSTRErmittlungSchuldneranschriftBerufsstaendischeVersorgungseinrichtung
        Return CType(TypeZVSTRErmittlungSchuldneranschriftBerufsstaendischeVersorgungseinrichtung.SerializerXml.Deserialize(s),TypeZVSTRErmittlungSchuldneranschriftBerufsstaendischeVersorgungseinrichtung)
    End Function
    
    ''' <summary>
    ''' Boolean form of the Sub below. exception is reset first and receives anything thrown while
    ''' serializing or writing.
    ''' </summary>
    Public Overridable Function SaveToFile(ByVal fileName As String, ByRef exception As System.Exception) As Boolean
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
    ''' CreateText creates the file or overwrites an existing one. WriteLine adds a line break after
    ''' the XML, so the file ends with one more newline than Serialize returns.
    ''' </summary>
    Public Overridable Sub SaveToFile(ByVal fileName As String)
        Dim streamWriter As System.IO.StreamWriter = Nothing
        Try 
            Dim xmlString As String = Me.Serialize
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
    
    Public Shared Function LoadFromFile(ByVal fileName As String, ByRef obj As TypeZVSTRErmittlungSchuldneranschriftBerufsstaendischeVersorgungseinrichtung, ByRef exception As System.Exception) As Boolean
        exception = Nothing
        obj = Nothing
        Try 
            obj = TypeZVSTRErmittlungSchuldneranschriftBerufsstaendischeVersorgungseinrichtung.LoadFromFile(fileName)
            LoadFromFile = true
        Catch ex As System.Exception
            exception = ex
            LoadFromFile = false
        End Try
    End Function
    
    Public Shared Function LoadFromFile(ByVal fileName As String, ByRef obj As TypeZVSTRErmittlungSchuldneranschriftBerufsstaendischeVersorgungseinrichtung) As Boolean
        Dim exception As System.Exception = Nothing
        Return TypeZVSTRErmittlungSchuldneranschriftBerufsstaendischeVersorgungseinrichtung.LoadFromFile(fileName, obj, exception)
    End Function
    
    ''' <summary>
    ''' Opens only an existing file; a missing file throws FileNotFoundException. The text is read
    ''' in full and the file closed before parsing, so the file handle is released before any XML
    ''' error can occur. The Dispose calls in Finally cover the case where reading throws before the
    ''' Close calls run.
    ''' </summary>
    Public Shared Function LoadFromFile(ByVal fileName As String) As TypeZVSTRErmittlungSchuldneranschriftBerufsstaendischeVersorgungseinrichtung
        Dim file As System.IO.FileStream = Nothing
        Dim sr As System.IO.StreamReader = Nothing
        Try 
            file = New System.IO.FileStream(fileName, System.IO.FileMode.Open, System.IO.FileAccess.Read)
            sr = New System.IO.StreamReader(file)
            Dim xmlString As String = sr.ReadToEnd
            sr.Close
            file.Close
            LoadFromFile = TypeZVSTRErmittlungSchuldneranschriftBerufsstaendischeVersorgungseinrichtung.Deserialize(xmlString)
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
