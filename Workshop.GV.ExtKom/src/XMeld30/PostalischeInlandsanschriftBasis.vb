' Converts a PostalischeInlandsanschrift.Basis address object to XML text and back, and saves or
' loads that text as a file. One XmlSerializer is created on first use, kept in a shared field,
' and used by every serializing and parsing method. Serialize writes into a memory buffer and
' reads it back as a string. SaveToFile serializes first and then writes the string to disk, while
' LoadFromFile reads the whole file into a string and passes it to Deserialize. The Boolean
' overloads wrap the throwing ones and hand back any exception through a ByRef parameter.
Imports System.CodeDom.Compiler
Imports System.ComponentModel
Imports System.Xml
Imports System.Xml.Serialization
Imports System.IO
Imports System.Text

Namespace XMeld30
<Serializable()>
<XmlInclude(GetType(PostalischeInlandsanschriftGebaeudeanschrift))>
<GeneratedCode("System.Xml", "4.8.4084.0")>
<DebuggerStepThrough()>
<DesignerCategory("code")>
<XmlType(TypeName:="PostalischeInlandsanschrift.Basis", [Namespace]:="http://www.osci.de/xinneres/postanschrift/4")>
Public Class PostalischeInlandsanschriftBasis
    Inherits Meldeanschrift

    ''' <summary>
    ''' Cached serializer, Nothing until Serializer is first read; a shared field belongs to its
    ''' declaring class, so each derived class keeps a separate cache.
    ''' </summary>
    Private Shared sSerializer As XmlSerializer

    Public Sub New()
    End Sub

    Private Shared ReadOnly Property Serializer() As XmlSerializer
        Get
            ' Building an XmlSerializer makes the framework generate mapping code for the type,
            ' which is costly, so it is done once and reused by every later call.
            If sSerializer Is Nothing Then
                sSerializer = New XmlSerializerFactory().CreateSerializer(GetType(PostalischeInlandsanschriftBasis))
            End If
            Return sSerializer
        End Get
    End Property

    #Region "Serialize/Deserialize"

    ''' <summary>
    ''' Serializes current PostalischeInlandsanschriftBasis object into an XML document
    ''' </summary>
    ''' <returns>string XML value</returns>
    Public Overridable Overloads Function Serialize(ByVal encoding As System.Text.Encoding) As String
        ' The encoding sets both the encoding named in the XML declaration and how the buffer is
        ' decoded back, so the returned text and its declaration agree; with the UTF-8 default the
        ' declaration says utf-8.
        Dim streamReader As StreamReader = Nothing
        Dim memoryStream As MemoryStream = Nothing

        Try
            memoryStream = New MemoryStream()
            Dim writer As XmlWriter = Nothing

            Dim writerSettings As New XmlWriterSettings()
            writerSettings.Encoding = encoding
            writer = XmlWriter.Create(memoryStream, writerSettings)
            Serializer.Serialize(writer, Me)
            ' Writing leaves the buffer position at its end; without rewinding, ReadToEnd would
            ' return an empty string.
            memoryStream.Seek(0, SeekOrigin.Begin)

            streamReader = New StreamReader(memoryStream, encoding)
            Return streamReader.ReadToEnd()
        Finally
            If streamReader IsNot Nothing Then
                streamReader.Dispose()
            End If
            If memoryStream IsNot Nothing Then
                memoryStream.Dispose()
            End If
        End Try
    End Function

    Public Overridable Overloads Function Serialize() As String
        Return Serialize(System.Text.Encoding.UTF8)
    End Function

    ''' <summary>
    ''' Deserializes workflow markup into an PostalischeInlandsanschriftBasis object
    ''' </summary>
    ''' <param name="input">string workflow markup to deserialize</param>
    ''' <param name="obj">Output PostalischeInlandsanschriftBasis object</param>
    ''' <param name="exception">output Exception value if deserialize failed</param>
    ''' <returns>true if this XmlSerializer can deserialize the object; otherwise, false</returns>
    Public Shared Function Deserialize(ByVal input As String, ByRef obj As PostalischeInlandsanschriftBasis, ByRef exception As System.Exception) As Boolean
        ' Outputs are cleared first, so after a failure obj is Nothing and exception holds the
        ' error, and after success exception is Nothing; malformed XML, an unexpected root element
        ' or Nothing as input all end in False.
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

    Public Shared Function Deserialize(ByVal input As String, ByRef obj As PostalischeInlandsanschriftBasis) As Boolean
        Dim exception As System.Exception = Nothing
        Return Deserialize(input, obj, exception)
    End Function

    Public Shared Function Deserialize(ByVal input As String) As PostalischeInlandsanschriftBasis
        Dim stringReader As StringReader = Nothing
        Try
            ' StringReader throws for a Nothing input, and the serializer throws
            ' InvalidOperationException for XML it cannot map; the result is this class or the
            ' type registered through XmlInclude, so the cast holds.
            stringReader = New StringReader(input)
            Return DirectCast(Serializer.Deserialize(XmlReader.Create(stringReader)), PostalischeInlandsanschriftBasis)
        Finally
            If stringReader IsNot Nothing Then
                stringReader.Dispose()
            End If
        End Try
    End Function

    Public Shared Function Deserialize(ByVal s As System.IO.Stream) As PostalischeInlandsanschriftBasis
        ' Reads from the stream's current position and leaves the stream open; closing it is up to
        ' the caller.
        Return DirectCast(Serializer.Deserialize(s), PostalischeInlandsanschriftBasis)
    End Function

    #End Region

    #Region "Save/Load"

    ''' <summary>
    ''' Saves current PostalischeInlandsanschriftBasis object to a xml file
    ''' </summary>
    ''' <param name="fileName">path to save</param>
    ''' <param name="exception">out Exception value if failed</param>
    ''' <returns>true if can save; otherwise, false</returns>
    Public Overridable Overloads Function SaveToFile(ByVal fileName As String, ByVal encoding As System.Text.Encoding, ByRef exception As System.Exception) As Boolean
        ' Any failure of the throwing overload, such as a missing directory or denied access, is
        ' caught and returned through exception together with False.
        exception = Nothing
        Try
            SaveToFile(fileName, encoding)
            Return True
        Catch ex As System.Exception
            exception = ex
            Return False
        End Try
    End Function

    Public Overridable Overloads Function SaveToFile(ByVal fileName As String, ByRef exception As System.Exception) As Boolean
        Return SaveToFile(fileName, System.Text.Encoding.UTF8, exception)
    End Function

    Public Overridable Overloads Sub SaveToFile(ByVal fileName As String)
        SaveToFile(fileName, System.Text.Encoding.UTF8)
    End Sub

    Public Overridable Overloads Sub SaveToFile(ByVal fileName As String, ByVal encoding As System.Text.Encoding)
        Dim streamWriter As StreamWriter = Nothing
        Try
            ' The object is serialized before the file is opened, so a serialization error leaves
            ' an existing file untouched.
            Dim xmlString As String = Serialize(encoding)
            ' Append set to False replaces an existing file's content or creates a new file, using
            ' the same encoding the declaration names.
            streamWriter = New StreamWriter(fileName, False, encoding)
            ' WriteLine adds a line break after the XML document.
            streamWriter.WriteLine(xmlString)
            streamWriter.Close()
        Finally
            If streamWriter IsNot Nothing Then
                streamWriter.Dispose()
            End If
        End Try
    End Sub

    ''' <summary>
    ''' Load PostalischeInlandsanschriftBasis object from an Xml file
    ''' </summary>
    ''' <param name="fileName">path to load</param>
    ''' <param name="obj">Output PostalischeInlandsanschriftBasis object</param>
    ''' <param name="exception">output Exception value if failed</param>
    ''' <returns>true if can load the file; otherwise, false</returns>
    Public Shared Function LoadFromFile(ByVal fileName As String, ByVal encoding As System.Text.Encoding, ByRef obj As PostalischeInlandsanschriftBasis, ByRef exception As System.Exception) As Boolean
        exception = Nothing
        obj = Nothing
        Try
            obj = LoadFromFile(fileName, encoding)
            Return True
        Catch ex As System.Exception
            exception = ex
            Return False
        End Try
    End Function

    Public Shared Function LoadFromFile(ByVal fileName As String, ByRef obj As PostalischeInlandsanschriftBasis, ByRef exception As System.Exception) As Boolean
        Return LoadFromFile(fileName, System.Text.Encoding.UTF8, obj, exception)
    End Function

    Public Shared Function LoadFromFile(ByVal fileName As String, ByRef obj As PostalischeInlandsanschriftBasis) As Boolean
        Dim exception As System.Exception = Nothing
        Return LoadFromFile(fileName, obj, exception)
    End Function

    Public Shared Function LoadFromFile(ByVal fileName As String) As PostalischeInlandsanschriftBasis
        Return LoadFromFile(fileName, System.Text.Encoding.UTF8)
    End Function

    Public Shared Function LoadFromFile(ByVal fileName As String, ByVal encoding As System.Text.Encoding) As PostalischeInlandsanschriftBasis
        Dim file As FileStream = Nothing
        Dim sr As StreamReader = Nothing
        Try
            ' FileMode.Open requires the file to exist; a missing file throws
            ' FileNotFoundException, which the Boolean overloads report as False.
            file = New FileStream(fileName, FileMode.Open, FileAccess.Read)
            ' This StreamReader constructor lets a byte order mark at the start of the file
            ' override the given encoding.
            sr = New StreamReader(file, encoding)
            Dim xmlString As String = sr.ReadToEnd()
            ' Closing before parsing releases the file handle early; the disposals in Finally
            ' repeat this harmlessly and also cover a failure while reading.
            sr.Close()
            file.Close()

            Return Deserialize(xmlString)
        Finally
            If file IsNot Nothing Then
                file.Dispose()
            End If
            If sr IsNot Nothing Then
                sr.Dispose()
            End If
        End Try
    End Function

    #End Region
End Class
End Namespace
