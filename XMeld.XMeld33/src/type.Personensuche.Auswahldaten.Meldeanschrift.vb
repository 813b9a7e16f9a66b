' Specialises Meldeanschrift as the type named type.Personensuche.Auswahldaten.Meldeanschrift and
' gives it persistence members bound to its own serializer. Serialize renders the instance as
' indented XML in memory, SaveToFile writes that text to a file, and LoadFromFile reads a file
' back whole and parses it through Deserialize(String). The instance members are declared Shadows,
' so a reference typed as the base class reaches the base members instead. The Boolean overloads
' catch exceptions and return them through an out parameter.
Imports System
Imports System.IO
Imports System.Xml
Imports System.Xml.Schema
Imports System.Xml.Serialization
Imports System.ComponentModel

<System.SerializableAttribute(),
 System.CodeDom.Compiler.GeneratedCodeAttribute("System.Xml", "4.8.9037.0"),
 System.ComponentModel.DesignerCategoryAttribute("code"),
 System.Xml.Serialization.XmlTypeAttribute(TypeName:="type.Personensuche.Auswahldaten.Meldeanschrift", [Namespace]:="http://www.osci.de/xmeld33")>
Public Class typePersonensucheAuswahldatenMeldeanschrift
    Inherits Meldeanschrift
    Public Sub New()
    End Sub
    Private Shared _serializerXml As XmlSerializer
    ''' <summary>
    ''' Built once for typePersonensucheAuswahldatenMeldeanschrift on first access and reused
    ''' afterwards. Its mapping covers the members inherited from Meldeanschrift.
    ''' </summary>
    Private Shared ReadOnly Property SerializerXml As XmlSerializer
        Get
            If _serializerXml Is Nothing Then
                Dim factory As XmlSerializerFactory = New XmlSerializerFactory
                _serializerXml = factory.CreateSerializer(GetType(typePersonensucheAuswahldatenMeldeanschrift))
            End If
            Return _serializerXml
        End Get
    End Property
    ''' <summary>
    ''' Shadows hides the base Serialize by name rather than overriding it. Calling through a
    ''' Meldeanschrift-typed variable therefore runs the base version and the base class's
    ''' serializer.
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
            ' Returns to the start of the memory stream so the reader sees the XML that was just
            ' written.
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
    ''' On success obj holds the parsed object and the result is True. On any exception obj is
    ''' Nothing, exception holds the cause, and the result is False.
    ''' </summary>
    Public Shared Function Deserialize(ByVal input As String, ByRef obj As typePersonensucheAuswahldatenMeldeanschrift, ByRef exception As System.Exception) As Boolean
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
    ''' Same as the three-argument form, but the exception is dropped, leaving only the False result
    ''' and obj = Nothing.
    ''' </summary>
    Public Shared Function Deserialize(ByVal input As String, ByRef obj As typePersonensucheAuswahldatenMeldeanschrift) As Boolean
        Dim ex As System.Exception = Nothing
        Return Deserialize(input, obj, ex)
    End Function
    ''' <summary>
    ''' Input of Nothing throws ArgumentNullException from StringReader. Malformed XML or a
    ''' different root element throws from the serializer.
    ''' </summary>
    Public Shared Function Deserialize(ByVal input As String) As typePersonensucheAuswahldatenMeldeanschrift
        Dim textReader As StringReader = Nothing
        Try
            textReader = New StringReader(input)
            Return CType(SerializerXml.Deserialize(XmlTextReader.Create(textReader)), typePersonensucheAuswahldatenMeldeanschrift)
        Finally
            If textReader IsNot Nothing Then
                textReader.Dispose()
            End If
        End Try
    End Function
    ''' <summary>
    ''' The stream stays open and is read from its current position. The caller disposes it.
    ''' </summary>
    Public Shared Function Deserialize(ByVal s As Stream) As typePersonensucheAuswahldatenMeldeanschrift
        Return CType(SerializerXml.Deserialize(s), typePersonensucheAuswahldatenMeldeanschrift)
    End Function
    ''' <summary>
    ''' Delegates to this class's SaveToFile(String) and turns any exception, from serialization or
    ''' file access, into False.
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
            ' Serialize runs before the file is created, so a failure does not wipe an existing
            ' file.
            Dim serializedDataString As String = Serialize()
            Dim info As FileInfo = New FileInfo(fileName)
            ' CreateText truncates an existing file or creates a new one, writing UTF-8.
            writer = info.CreateText()
            writer.WriteLine(serializedDataString)
            writer.Close()
        Finally
            If writer IsNot Nothing Then
                writer.Dispose()
            End If
        End Try
    End Sub
    Public Shared Function LoadFromFile(ByVal fileName As String, ByRef obj As typePersonensucheAuswahldatenMeldeanschrift, ByRef exception As System.Exception) As Boolean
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
    Public Shared Function LoadFromFile(ByVal fileName As String, ByRef obj As typePersonensucheAuswahldatenMeldeanschrift) As Boolean
        Dim ex As System.Exception = Nothing
        Return LoadFromFile(fileName, obj, ex)
    End Function
    Public Shared Function LoadFromFile(ByVal fileName As String) As typePersonensucheAuswahldatenMeldeanschrift
        Dim stream As FileStream = Nothing
        Dim reader As StreamReader = Nothing
        Try
            ' Requires an existing, readable file. Otherwise this throws before any parsing.
            stream = New FileStream(fileName, FileMode.Open, FileAccess.Read)
            reader = New StreamReader(stream)
            ' The document is read completely and the file closed before Deserialize(String)
            ' parses it.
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
