' Specialises Meldeanschrift as the type named type.AnschriftMelderecht.Inland and gives it its
' own persistence members. Serialize, SaveToFile and the Deserialize and LoadFromFile overloads
' use a serializer built for this class, so the XML is produced and read as this type rather than
' the base class. The instance members are declared Shadows: they hide the base members of the
' same name, and which version runs depends on the declared type of the reference used to call
' them. File loading reads the whole file into a string and parses it through Deserialize(String).
Imports System
Imports System.IO
Imports System.Xml
Imports System.Xml.Schema
Imports System.Xml.Serialization
Imports System.ComponentModel

<System.SerializableAttribute(),
 System.CodeDom.Compiler.GeneratedCodeAttribute("System.Xml", "4.8.9037.0"),
 System.ComponentModel.DesignerCategoryAttribute("code"),
 System.Xml.Serialization.XmlTypeAttribute(TypeName:="type.AnschriftMelderecht.Inland", [Namespace]:="http://www.osci.de/xmeld33")>
Public Class typeAnschriftMelderechtInland
    Inherits Meldeanschrift
    Public Sub New()
    End Sub
    Private Shared _serializerXml As XmlSerializer
    ''' <summary>
    ''' Created for typeAnschriftMelderechtInland on the first read and kept for all later calls.
    ''' Its mapping includes the members inherited from Meldeanschrift.
    ''' </summary>
    Private Shared ReadOnly Property SerializerXml As XmlSerializer
        Get
            If _serializerXml Is Nothing Then
                Dim factory As XmlSerializerFactory = New XmlSerializerFactory
                _serializerXml = factory.CreateSerializer(GetType(typeAnschriftMelderechtInland))
            End If
            Return _serializerXml
        End Get
    End Property
    ''' <summary>
    ''' Shadows hides the base Serialize by name. A call through a variable typed as Meldeanschrift
    ''' runs the base version even when the object is of this class. Overridable lets further
    ''' subclasses replace this one.
    ''' </summary>
    Public Overridable Shadows Function Serialize() As String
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
            ' Rewinds before reading back. Otherwise the reader starts at the end of the written
            ' XML and returns nothing.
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
    ''' Resets obj and exception, then returns True only if Deserialize(String) completes. Any
    ''' exception is stored in exception and reported as False.
    ''' </summary>
    Public Shared Function Deserialize(ByVal input As String, ByRef obj As typeAnschriftMelderechtInland, ByRef exception As System.Exception) As Boolean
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
    Public Shared Function Deserialize(ByVal input As String, ByRef obj As typeAnschriftMelderechtInland) As Boolean
        Dim ex As System.Exception = Nothing
        Return Deserialize(input, obj, ex)
    End Function
    ''' <summary>
    ''' The cast succeeds only when the serializer produced this class. A mismatched root element
    ''' throws inside Deserialize before the cast is reached.
    ''' </summary>
    Public Shared Function Deserialize(ByVal input As String) As typeAnschriftMelderechtInland
        Dim textReader As StringReader = Nothing
        Try
            textReader = New StringReader(input)
            Return CType(SerializerXml.Deserialize(XmlTextReader.Create(textReader)), typeAnschriftMelderechtInland)
        Finally
            If textReader IsNot Nothing Then
                textReader.Dispose()
            End If
        End Try
    End Function
    ''' <summary>
    ''' Does not close or rewind the stream. Reading starts at its current position.
    ''' </summary>
    Public Shared Function Deserialize(ByVal s As Stream) As typeAnschriftMelderechtInland
        Return CType(SerializerXml.Deserialize(s), typeAnschriftMelderechtInland)
    End Function
    ''' <summary>
    ''' Calls this class's SaveToFile(String), so the file holds the XML from this class's
    ''' Serialize, not the base class's.
    ''' </summary>
    Public Overridable Shadows Function SaveToFile(ByVal fileName As String, ByRef exception As System.Exception) As Boolean
        exception = Nothing
        Try
            SaveToFile(fileName)
            Return True
        Catch e As System.Exception
            exception = e
            Return False
        End Try
    End Function
    Public Overridable Shadows Sub SaveToFile(ByVal fileName As String)
        Dim writer As StreamWriter = Nothing
        Try
            ' Serializes first, so an error here leaves the target file as it was.
            Dim serializedDataString As String = Serialize()
            Dim info As FileInfo = New FileInfo(fileName)
            writer = info.CreateText()
            ' Adds a trailing line break after the XML text.
            writer.WriteLine(serializedDataString)
            writer.Close()
        Finally
            If writer IsNot Nothing Then
                writer.Dispose()
            End If
        End Try
    End Sub
    Public Shared Function LoadFromFile(ByVal fileName As String, ByRef obj As typeAnschriftMelderechtInland, ByRef exception As System.Exception) As Boolean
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
    Public Shared Function LoadFromFile(ByVal fileName As String, ByRef obj As typeAnschriftMelderechtInland) As Boolean
        Dim ex As System.Exception = Nothing
        Return LoadFromFile(fileName, obj, ex)
    End Function
    Public Shared Function LoadFromFile(ByVal fileName As String) As typeAnschriftMelderechtInland
        Dim stream As FileStream = Nothing
        Dim reader As StreamReader = Nothing
        Try
            ' FileMode.Open with read access fails on a missing file instead of creating one.
            stream = New FileStream(fileName, FileMode.Open, FileAccess.Read)
            reader = New StreamReader(stream)
            ' Takes the full text into memory and closes the file before handing it to
            ' Deserialize(String).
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
