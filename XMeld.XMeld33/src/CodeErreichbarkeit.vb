' Gives the CodeErreichbarkeit code type a round trip to and from XML text, streams and files,
' using one XmlSerializer kept in a shared field. Serialize writes the instance as indented XML
' into memory and returns it as a string, and SaveToFile writes that string to disk. LoadFromFile
' reads a whole file into a string and passes it to Deserialize(String), so file loads and string
' parses share one reading path. The Boolean overloads wrap the throwing ones and turn any
' exception into False plus an optional exception out parameter.
Imports System
Imports System.IO
Imports System.Xml
Imports System.Xml.Schema
Imports System.Xml.Serialization
Imports System.ComponentModel

''' <summary>
''' Serialized under the type name Code.Erreichbarkeit. The class declares no data members of its
''' own, so the content the serializer writes comes from the public members inherited from Code.
''' </summary>
<System.SerializableAttribute(),
 System.CodeDom.Compiler.GeneratedCodeAttribute("System.Xml", "4.8.9037.0"),
 System.ComponentModel.DesignerCategoryAttribute("code"),
 System.Xml.Serialization.XmlTypeAttribute(TypeName:="Code.Erreichbarkeit", [Namespace]:="http://www.osci.de/xinneres/kommunikation/5")>
Public Class CodeErreichbarkeit
    Inherits Code
    Public Sub New()
    End Sub
    ''' <summary>
    ''' Shared by all instances and built on the first read of SerializerXml. Building an
    ''' XmlSerializer is costly, so it is kept and reused rather than created on every call.
    ''' </summary>
    Private Shared _serializerXml As XmlSerializer
    Private Shared ReadOnly Property SerializerXml As XmlSerializer
        Get
            If _serializerXml Is Nothing Then
                Dim factory As XmlSerializerFactory = New XmlSerializerFactory
                _serializerXml = factory.CreateSerializer(GetType(CodeErreichbarkeit))
            End If
            Return _serializerXml
        End Get
    End Property
    Public Overridable Function Serialize() As String
        Dim input As String
        Dim reader As StreamReader = Nothing
        Dim ms As MemoryStream = Nothing
        Try
            ms = New MemoryStream()
            Dim sets As XmlWriterSettings = New XmlWriterSettings()
            sets.Indent = True
            sets.IndentChars = "  "
            sets.NewLineOnAttributes = True
            Dim sw As XmlWriter = XmlTextWriter.Create(ms, sets)
            SerializerXml.Serialize(sw, Me)
            ' Rewinds the memory stream before reading. Without this, ReadToEnd would start at the
            ' end of what was just written and return an empty string.
            ms.Seek(0, SeekOrigin.Begin)
            reader = New StreamReader(ms)
            input = reader.ReadToEnd()
        Finally
            If reader IsNot Nothing Then
                reader.Dispose()
            End If
            If ms IsNot Nothing Then
                ms.Dispose()
            End If
        End Try
        Return input
    End Function
    ''' <summary>
    ''' Sets obj and exception to Nothing first, so after a failure obj is Nothing and exception
    ''' holds the cause. Returns True only when Deserialize(String) finishes without throwing.
    ''' </summary>
    Public Shared Function Deserialize(ByVal input As String, ByRef obj As CodeErreichbarkeit, ByRef exception As System.Exception) As Boolean
        exception = Nothing
        obj = Nothing
        Try
            obj = Deserialize(input)
            Return True
        Catch ex As System.Exception
            exception = ex
            Return False
        End Try
    End Function
    ''' <summary>
    ''' Works like the three-argument form but discards the failure cause, so callers see only False
    ''' and obj = Nothing.
    ''' </summary>
    Public Shared Function Deserialize(ByVal input As String, ByRef obj As CodeErreichbarkeit) As Boolean
        Dim ex As System.Exception = Nothing
        Return Deserialize(input, obj, ex)
    End Function
    ''' <summary>
    ''' Input of Nothing throws from the StringReader constructor. A root element that does not
    ''' match this type throws from the serializer. The Boolean overloads catch both.
    ''' </summary>
    Public Shared Function Deserialize(ByVal input As String) As CodeErreichbarkeit
        Dim textReader As StringReader = Nothing
        Try
            textReader = New StringReader(input)
            Return CType(SerializerXml.Deserialize(XmlTextReader.Create(textReader)), CodeErreichbarkeit)
        Finally
            If textReader IsNot Nothing Then
                textReader.Dispose()
            End If
        End Try
    End Function
    ''' <summary>
    ''' Reads from the caller's stream at its current position and leaves it open, so the caller
    ''' still owns and disposes it.
    ''' </summary>
    Public Shared Function Deserialize(ByVal s As Stream) As CodeErreichbarkeit
        Return CType(SerializerXml.Deserialize(s), CodeErreichbarkeit)
    End Function
    Public Overridable Function SaveToFile(ByVal fileName As String, ByRef exception As System.Exception) As Boolean
        exception = Nothing
        Try
            SaveToFile(fileName)
            Return True
        Catch e As System.Exception
            exception = e
            Return False
        End Try
    End Function
    Public Overridable Sub SaveToFile(ByVal fileName As String)
        Dim writer As StreamWriter = Nothing
        Try
            ' Serializes before the file is opened, so a serialization error leaves any existing
            ' file unchanged.
            Dim serializedDataString As String = Serialize()
            Dim info As FileInfo = New FileInfo(fileName)
            ' CreateText creates the file, or overwrites it if it exists, and writes UTF-8 text.
            writer = info.CreateText()
            ' WriteLine adds a line break after the XML, so the saved file ends with one more
            ' newline than the string Serialize returns.
            writer.WriteLine(serializedDataString)
            writer.Close()
        Finally
            If writer IsNot Nothing Then
                writer.Dispose()
            End If
        End Try
    End Sub
    Public Shared Function LoadFromFile(ByVal fileName As String, ByRef obj As CodeErreichbarkeit, ByRef exception As System.Exception) As Boolean
        exception = Nothing
        obj = Nothing
        Try
            obj = LoadFromFile(fileName)
            Return True
        Catch ex As System.Exception
            exception = ex
            Return False
        End Try
    End Function
    Public Shared Function LoadFromFile(ByVal fileName As String, ByRef obj As CodeErreichbarkeit) As Boolean
        Dim ex As System.Exception = Nothing
        Return LoadFromFile(fileName, obj, ex)
    End Function
    Public Shared Function LoadFromFile(ByVal fileName As String) As CodeErreichbarkeit
        Dim stream As FileStream = Nothing
        Dim reader As StreamReader = Nothing
        Try
            ' FileMode.Open requires the file to exist, so a missing file throws
            ' FileNotFoundException here, before any parsing.
            stream = New FileStream(fileName, FileMode.Open, FileAccess.Read)
            reader = New StreamReader(stream)
            ' Reads the whole file into memory and closes it before parsing, so the file is not
            ' held open while the XML is deserialized.
            Dim document As String = reader.ReadToEnd()
            reader.Close()
            stream.Close()
            Return Deserialize(document)
        Finally
            If stream IsNot Nothing Then
                stream.Dispose()
            End If
            If reader IsNot Nothing Then
                reader.Dispose()
            End If
        End Try
    End Function
End Class
