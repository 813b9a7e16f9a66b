' Holds a free-text label and a Decimal amount and converts them to and from XML as the
' Type.ZVSTR.FreieEingabe schema type, using the element names freieEingabe.bezeichnung and
' freieEingabe.wert. All conversion goes through one XmlSerializer that is built on first use and
' shared by every instance. Serialize produces an indented string, and SaveToFile writes that
' string to a file. LoadFromFile reads a whole file into a string and passes it to Deserialize.
' The Boolean-returning overloads wrap the throwing ones and reset their ByRef outputs first, so a
' caller can test the result instead of catching.
Option Strict On
Option Explicit On
Imports System
Imports System.Xml
Imports System.Xml.Serialization
Imports System.IO


<System.CodeDom.Compiler.GeneratedCodeAttribute("System.Xml", "4.8.9037.0"),  _
 System.SerializableAttribute(),  _
 System.ComponentModel.DesignerCategoryAttribute("code"),  _
 System.Xml.Serialization.XmlTypeAttribute(TypeName:="Type.ZVSTR.FreieEingabe", [Namespace]:="http://www.xjustiz.de")>  _
Public Class TypeZVSTRFreieEingabe
    
    ''' <summary>
    ''' Becomes True on the first assignment to freieEingabewert, including the assignment the
    ''' XmlSerializer makes when it reads a freieEingabe.wert element.
    ''' </summary>
    Private _shouldSerializefreieEingabewert As Boolean
    
    Private mfreieEingabebezeichnung As String
    
    Private mfreieEingabewert As Decimal
    
    Private Shared _serializerXml As System.Xml.Serialization.XmlSerializer
    
    Public Sub New()
        MyBase.New
    End Sub
    
    <System.Xml.Serialization.XmlElementAttribute("freieEingabe.bezeichnung")>  _
    Public Property freieEingabebezeichnung() As String
        Get
            Return Me.mfreieEingabebezeichnung
        End Get
        Set
            Me.mfreieEingabebezeichnung = value
        End Set
    End Property
    
    <System.Xml.Serialization.XmlElementAttribute("freieEingabe.wert")>  _
    Public Property freieEingabewert() As Decimal
        Get
            Return Me.mfreieEingabewert
        End Get
        Set
            Me.mfreieEingabewert = value
            Me._shouldSerializefreieEingabewert = true
        End Set
    End Property
    
    ''' <summary>
    ''' Built on first access and then reused by every Serialize and Deserialize call of this class,
    ''' so the cost of generating a serializer is paid once rather than per call.
    ''' </summary>
    Private Shared ReadOnly Property SerializerXml() As System.Xml.Serialization.XmlSerializer
        Get
            If (TypeZVSTRFreieEingabe._serializerXml Is Nothing) Then
                TypeZVSTRFreieEingabe._serializerXml = New System.Xml.Serialization.XmlSerializerFactory().CreateSerializer(GetType(TypeZVSTRFreieEingabe))
            End If
            Return TypeZVSTRFreieEingabe._serializerXml
        End Get
    End Property
    
    ''' <summary>
    ''' The XmlSerializer finds this by its name and calls it before writing freieEingabe.wert.
    ''' Object.Equals compares the boxed Decimal with a Nothing reference, and that is never equal,
    ''' so this returns True for every value. An untouched object therefore still writes the element
    ''' with the value 0.
    ''' </summary>
    Public Overridable Function ShouldSerializefreieEingabewert() As Boolean
        Return Not (Object.Equals(Me.mfreieEingabewert, Nothing))
    End Function
    
    ''' <summary>
    ''' Leaves out freieEingabe.bezeichnung when the label is Nothing or "". After a round trip, an
    ''' empty label therefore comes back as Nothing.
    ''' </summary>
    Public Overridable Function ShouldSerializefreieEingabebezeichnung() As Boolean
        Return Not String.IsNullOrEmpty(Me.freieEingabebezeichnung)
    End Function
    
    Public Overridable Function Serialize() As String
        Dim xml As String
        Dim streamReader As StreamReader = Nothing
        Dim memoryStream As MemoryStream = Nothing
        Try 
            memoryStream = New MemoryStream()
            Dim xmlWriterSettings As XmlWriterSettings = New XmlWriterSettings()
            xmlWriterSettings.Indent = true
            xmlWriterSettings.IndentChars = "  "
            xmlWriterSettings.NewLineOnAttributes = true
            Dim writer As XmlWriter = XmlWriter.Create(memoryStream, xmlWriterSettings)
            TypeZVSTRFreieEingabe.SerializerXml.Serialize(writer, Me)
            ' Writing leaves the stream position at the end of the output. Rewinding to 0 lets
            ' ReadToEnd return the whole document; without it, ReadToEnd would return an empty
            ' string.
            memoryStream.Seek(0, SeekOrigin.Begin)
            streamReader = New StreamReader(memoryStream)
            xml = streamReader.ReadToEnd
        Finally
            If (Not (streamReader) Is Nothing) Then
                streamReader.Dispose
            End If
            If (Not (memoryStream) Is Nothing) Then
                memoryStream.Dispose
            End If
        End Try
        Return xml
    End Function
    
    ''' <summary>
    ''' obj and exception are cleared before the attempt. On any failure, such as malformed XML or
    ''' input of Nothing, obj stays Nothing, exception holds the error, and the result is False.
    ''' </summary>
    Public Shared Function Deserialize(ByVal input As String, ByRef obj As TypeZVSTRFreieEingabe, ByRef exception As System.Exception) As Boolean
        exception = Nothing
        obj = Nothing
        Try 
            obj = TypeZVSTRFreieEingabe.Deserialize(input)
            Return true
        Catch ex As System.Exception
            exception = ex
        End Try
        Return false
    End Function
    
    Public Shared Function Deserialize(ByVal input As String, ByRef obj As TypeZVSTRFreieEingabe) As Boolean
        Dim exception As System.Exception = Nothing
        Return TypeZVSTRFreieEingabe.Deserialize(input, obj, exception)
    End Function
    
    Public Shared Function Deserialize(ByVal input As String) As TypeZVSTRFreieEingabe
        Dim stringReader As StringReader = Nothing
        Try 
            stringReader = New StringReader(input)
            Return CType(TypeZVSTRFreieEingabe.SerializerXml.Deserialize(XmlReader.Create(stringReader)),TypeZVSTRFreieEingabe)
        Finally
            If (Not (stringReader) Is Nothing) Then
                stringReader.Dispose
            End If
        End Try
    End Function
    
    ''' <summary>
    ''' Reads from the stream's current position and neither rewinds nor closes it, so the caller
    ''' keeps ownership of the stream.
    ''' </summary>
    Public Shared Function Deserialize(ByVal s As System.IO.Stream) As TypeZVSTRFreieEingabe
        Return CType(TypeZVSTRFreieEingabe.SerializerXml.Deserialize(s),TypeZVSTRFreieEingabe)
    End Function
    
    Public Overridable Function SaveToFile(ByVal fileName As String, ByRef exception As System.Exception) As Boolean
        exception = Nothing
        Try 
            Me.SaveToFile(fileName)
            Return true
        Catch e As System.Exception
            exception = e
        End Try
        Return false
    End Function
    
    ''' <summary>
    ''' Serialize runs before the file is opened, so a serialization error leaves an existing file
    ''' untouched. CreateText then creates or overwrites the file, and WriteLine adds a line break
    ''' after the XML.
    ''' </summary>
    Public Overridable Sub SaveToFile(ByVal fileName As String)
        Dim streamWriter As StreamWriter = Nothing
        Try 
            Dim xmlString As String = Me.Serialize
            Dim fileInfo As FileInfo = New FileInfo(fileName)
            streamWriter = fileInfo.CreateText
            streamWriter.WriteLine(xmlString)
            streamWriter.Close
        Finally
            If (Not (streamWriter) Is Nothing) Then
                streamWriter.Dispose
            End If
        End Try
    End Sub
    
    Public Shared Function LoadFromFile(ByVal fileName As String, ByRef obj As TypeZVSTRFreieEingabe, ByRef exception As System.Exception) As Boolean
        exception = Nothing
        obj = Nothing
        Try 
            obj = TypeZVSTRFreieEingabe.LoadFromFile(fileName)
            Return true
        Catch ex As System.Exception
            exception = ex
        End Try
        Return false
    End Function
    
    Public Shared Function LoadFromFile(ByVal fileName As String, ByRef obj As TypeZVSTRFreieEingabe) As Boolean
        Dim exception As System.Exception = Nothing
        Return TypeZVSTRFreieEingabe.LoadFromFile(fileName, obj, exception)
    End Function
    
    Public Shared Function LoadFromFile(ByVal fileName As String) As TypeZVSTRFreieEingabe
        Dim file As FileStream = Nothing
        Dim sr As StreamReader = Nothing
        Try 
            ' FileMode.Open fails if the file does not exist. The streams are closed before
            ' parsing, so the file is released even when Deserialize throws.
            file = New FileStream(fileName, FileMode.Open, FileAccess.Read)
            sr = New StreamReader(file)
            Dim xmlString As String = sr.ReadToEnd
            sr.Close
            file.Close
            Return TypeZVSTRFreieEingabe.Deserialize(xmlString)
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
