' Turns CodeGDSTelekommunikationszusatz, a Code subclass mapped by its XmlType attribute to the
' XML type Code.GDS.Telekommunikationszusatz, into XML and back through strings, streams and
' files. All work goes through one XmlSerializer that is built lazily and kept in a shared field.
' SaveToFile writes the text from Serialize, and LoadFromFile reads a file and hands its contents
' to Deserialize. Overloads returning Boolean catch any exception and deliver it through a ByRef
' argument instead of throwing.
Imports System.Xml
Imports System.Xml.Serialization
Imports System.IO

<System.CodeDom.Compiler.GeneratedCodeAttribute("System.Xml", "4.8.9037.0"),
 System.SerializableAttribute(),
 System.ComponentModel.DesignerCategoryAttribute("code"),
 System.Xml.Serialization.XmlTypeAttribute([Namespace]:="http://www.xjustiz.de", TypeName:="Code.GDS.Telekommunikationszusatz")>
Public Class CodeGDSTelekommunikationszusatz
    Inherits Code

    ''' <summary>
    ''' Shared cache for the serializer, used by every instance and static member; Nothing until
    ''' first requested.
    ''' </summary>
    Private Shared _serializerXml As XmlSerializer
    Private Shared ReadOnly Property SerializerXml() As XmlSerializer
        Get
            ' The serializer is constructed on the first request only, and the same object serves
            ' all later calls.
            If _serializerXml Is Nothing Then
                _serializerXml = New XmlSerializerFactory().CreateSerializer(GetType(CodeGDSTelekommunikationszusatz))
            End If
            Return _serializerXml
        End Get
    End Property

    ''' <summary>
    ''' Under Shadows, only calls through this class reach this method; through a Code-typed
    ''' reference the base member runs. The XML comes back indented.
    ''' </summary>
    Public Overridable Shadows Function Serialize() As String
        Dim s As String = Nothing
        Dim reader As StreamReader = Nothing
        Dim stream As MemoryStream = Nothing
        Try
            stream = New MemoryStream()
            Dim setting As New XmlWriterSettings
            ' Formatting only: two spaces per indent level and each attribute on its own line.
            setting.Indent = True
            setting.IndentChars = "  "
            setting.NewLineOnAttributes = True
            Dim writer As XmlWriter = XmlWriter.Create(stream, setting)
            SerializerXml.Serialize(writer, Me)
            ' Returns to offset 0 before reading, because the serializer leaves the position at
            ' the end and ReadToEnd would otherwise give an empty string.
            stream.Seek(0, SeekOrigin.Begin)
            reader = New StreamReader(stream)
            s = reader.ReadToEnd()
        Finally
            ' Disposes both objects on every path; if serialization threw, the exception still
            ' propagates.
            If (Not reader Is Nothing) Then reader.Dispose()
            If (Not stream Is Nothing) Then stream.Dispose()
        End Try
        Return s
    End Function

    ''' <summary>
    ''' obj and exception are reset first, so a failed parse, for example of malformed XML or a
    ''' Nothing input, returns False, leaves obj Nothing and records the exception.
    ''' </summary>
    Public Shared Function Deserialize(input As String, ByRef obj As CodeGDSTelekommunikationszusatz, ByRef exception As Exception) As Boolean
        exception = Nothing
        obj = Nothing
        Try
            obj = Deserialize(input)
            Return True
        Catch ex As Exception
            exception = ex
            Return False
        End Try
    End Function

    Public Shared Function Deserialize(input As String, ByRef obj As CodeGDSTelekommunikationszusatz) As Boolean
        ' Because the literal Nothing is passed ByRef, a temporary receives the exception, which
        ' is then discarded; only the Boolean reports the outcome.
        Return Deserialize(input, obj, Nothing)
    End Function

    ''' <summary>
    ''' InvalidOperationException results if the root element does not match this type's XML
    ''' mapping.
    ''' </summary>
    Public Shared Function Deserialize(input As String) As CodeGDSTelekommunikationszusatz
        Dim reader As StringReader = Nothing
        Try
            reader = New StringReader(input)
            Return DirectCast(SerializerXml.Deserialize(XmlReader.Create(reader)), CodeGDSTelekommunikationszusatz)
        Finally
            If (Not reader Is Nothing) Then reader.Dispose()
        End Try
    End Function

    ''' <summary>
    ''' Deserializes from the stream's current position without closing it; the caller remains
    ''' responsible for disposal.
    ''' </summary>
    Public Shared Function Deserialize(s As Stream) As CodeGDSTelekommunikationszusatz
        Return DirectCast(SerializerXml.Deserialize(s), CodeGDSTelekommunikationszusatz)
    End Function

    ''' <summary>
    ''' Any exception, from serializing or from file output, is returned as False plus the
    ''' exception.
    ''' </summary>
    Public Overridable Shadows Function SaveToFile(fileName As String, ByRef exception As Exception) As Boolean
        exception = Nothing
        Try
            SaveToFile(fileName)
            Return True
        Catch e As Exception
            exception = e
            Return False
        End Try
    End Function

    Public Overridable Shadows Sub SaveToFile(fileName As String)
        Dim writer As StreamWriter = Nothing
        Try
            ' Serializing before opening the file keeps an existing file untouched if
            ' serialization fails.
            Dim s As String = Serialize()

            Dim file As New FileInfo(fileName)
            ' Creates the target, or overwrites an existing one, with a UTF-8 text writer.
            writer = file.CreateText()
            writer.WriteLine(s)
            writer.Close()
        Finally
            ' Ensures the writer is released when an exception occurs before Close.
            If (Not writer Is Nothing) Then writer.Dispose()
        End Try
    End Sub

    ''' <summary>
    ''' Gives False, obj Nothing and the exception for a missing file, a read error or content that
    ''' is not valid XML.
    ''' </summary>
    Public Shared Function LoadFromFile(fileName As String, ByRef obj As CodeGDSTelekommunikationszusatz, ByRef exception As Exception) As Boolean
        exception = Nothing
        obj = Nothing
        Try
            obj = LoadFromFile(fileName)
            Return True
        Catch e As Exception
            exception = e
            Return False
        End Try
    End Function

    Public Shared Function LoadFromFile(fileName As String, ByRef obj As CodeGDSTelekommunikationszusatz) As Boolean
        Return LoadFromFile(fileName, obj, Nothing)
    End Function

    Public Shared Function LoadFromFile(fileName As String) As CodeGDSTelekommunikationszusatz
        Dim file As FileStream = Nothing
        Dim reader As StreamReader = Nothing
        Try
            ' A nonexistent path fails here with FileNotFoundException, since FileMode.Open never
            ' creates a file.
            file = New FileStream(fileName, FileMode.Open, FileAccess.Read)
            reader = New StreamReader(file)
            ' The text is read completely and both handles are closed before parsing, so the file
            ' stays unlocked during deserialization.
            Dim s As String = reader.ReadToEnd()
            reader.Close()
            file.Close()

            Return Deserialize(s)
        Finally
            If (Not file Is Nothing) Then file.Dispose()
            If (Not reader Is Nothing) Then reader.Dispose()
        End Try
    End Function

End Class
