' Gives the XML type type.AnschriftMelderecht.Inland in the xmeld30 namespace a class that adds no
' fields or properties to Meldeanschrift, and converts instances to and from XML text and files.
' All data members come from Meldeanschrift; what this class sets is the schema type name and
' namespace the serializer uses. A serializer for this exact type is created on first use and
' cached in a shared field. Every Serialize, Deserialize, SaveToFile and LoadFromFile overload
' then uses it. The Boolean overloads turn any exception into a False result plus a ByRef
' exception.
Imports System.CodeDom.Compiler
Imports System.ComponentModel
Imports System.Xml
Imports System.Xml.Serialization
Imports System.IO
Imports System.Text

Namespace XMeld30
''' <summary>
''' The XmlType namespace is xmeld30, unlike the postanschrift namespace of
''' PostalischeInlandsanschriftBasis, so the two Meldeanschrift subclasses map to schema types told
''' apart by namespace as well as name.
''' </summary>
<Serializable()>
<GeneratedCode("System.Xml", "4.8.4084.0")>
<DebuggerStepThrough()>
<DesignerCategory("code")>
<XmlType(TypeName:="type.AnschriftMelderecht.Inland", [Namespace]:="http://www.osci.de/xmeld30")>
Public Class typeAnschriftMelderechtInland
    Inherits Meldeanschrift

    ''' <summary>
    ''' Shared cache for this class only; derived or sibling classes keep their own, since a shared
    ''' field belongs to its declaring class.
    ''' </summary>
    Private Shared sSerializer As XmlSerializer

    Public Sub New()
    End Sub

    Private Shared ReadOnly Property Serializer() As XmlSerializer
        Get
            ' Building a serializer generates mapping code, which is costly, so it happens on the
            ' first access only.
            If sSerializer Is Nothing Then
                sSerializer = New XmlSerializerFactory().CreateSerializer(GetType(typeAnschriftMelderechtInland))
            End If
            Return sSerializer
        End Get
    End Property

    #Region "Serialize/Deserialize"

    ''' <summary>
    ''' Serializes current typeAnschriftMelderechtInland object into an XML document
    ''' </summary>
    ''' <returns>string XML value</returns>
    Public Overridable Overloads Function Serialize(ByVal encoding As System.Text.Encoding) As String
        ' The same encoding is given to the writer and the reader, so the encoding named in the
        ' XML declaration matches how the string was decoded; the default overload uses UTF-8.
        Dim streamReader As StreamReader = Nothing
        Dim memoryStream As MemoryStream = Nothing

        Try
            memoryStream = New MemoryStream()
            Dim writer As XmlWriter = Nothing

            Dim writerSettings As New XmlWriterSettings()
            writerSettings.Encoding = encoding
            writer = XmlWriter.Create(memoryStream, writerSettings)
            Serializer.Serialize(writer, Me)
            ' Rewinding is needed because ReadToEnd starts at the current position, which writing
            ' left at the end of the buffer.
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
    ''' Deserializes workflow markup into an typeAnschriftMelderechtInland object
    ''' </summary>
    ''' <param name="input">string workflow markup to deserialize</param>
    ''' <param name="obj">Output typeAnschriftMelderechtInland object</param>
    ''' <param name="exception">output Exception value if deserialize failed</param>
    ''' <returns>true if this XmlSerializer can deserialize the object; otherwise, false</returns>
    Public Shared Function Deserialize(ByVal input As String, ByRef obj As typeAnschriftMelderechtInland, ByRef exception As System.Exception) As Boolean
        ' Clearing the outputs first means obj is Nothing and exception holds the error whenever
        ' False is returned.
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
        Dim exception As System.Exception = Nothing
        Return Deserialize(input, obj, exception)
    End Function

    Public Shared Function Deserialize(ByVal input As String) As typeAnschriftMelderechtInland
        Dim stringReader As StringReader = Nothing
        Try
            stringReader = New StringReader(input)
            ' Throws for a Nothing input or for XML the serializer cannot map to this type; the
            ' Finally block still disposes the StringReader.
            Return DirectCast(Serializer.Deserialize(XmlReader.Create(stringReader)), typeAnschriftMelderechtInland)
        Finally
            If stringReader IsNot Nothing Then
                stringReader.Dispose()
            End If
        End Try
    End Function

    Public Shared Function Deserialize(ByVal s As System.IO.Stream) As typeAnschriftMelderechtInland
        ' Reads from the stream's current position and leaves the stream open for the caller to
        ' close.
        Return DirectCast(Serializer.Deserialize(s), typeAnschriftMelderechtInland)
    End Function

    #End Region

    #Region "Save/Load"

    ''' <summary>
    ''' Saves current typeAnschriftMelderechtInland object to a xml file
    ''' </summary>
    ''' <param name="fileName">path to save</param>
    ''' <param name="exception">out Exception value if failed</param>
    ''' <returns>true if can save; otherwise, false</returns>
    Public Overridable Overloads Function SaveToFile(ByVal fileName As String, ByVal encoding As System.Text.Encoding, ByRef exception As System.Exception) As Boolean
        ' Wraps the throwing overload; any I/O or serialization error comes back through exception
        ' with False instead of propagating.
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
            ' Serializing before the file is opened keeps an existing file intact if serialization
            ' throws.
            Dim xmlString As String = Serialize(encoding)
            ' Append False overwrites an existing file or creates a new one in the given encoding.
            streamWriter = New StreamWriter(fileName, False, encoding)
            ' WriteLine puts a line break after the XML document.
            streamWriter.WriteLine(xmlString)
            streamWriter.Close()
        Finally
            If streamWriter IsNot Nothing Then
                streamWriter.Dispose()
            End If
        End Try
    End Sub

    ''' <summary>
    ''' Load typeAnschriftMelderechtInland object from an Xml file
    ''' </summary>
    ''' <param name="fileName">path to load</param>
    ''' <param name="obj">Output typeAnschriftMelderechtInland object</param>
    ''' <param name="exception">output Exception value if failed</param>
    ''' <returns>true if can load the file; otherwise, false</returns>
    Public Shared Function LoadFromFile(ByVal fileName As String, ByVal encoding As System.Text.Encoding, ByRef obj As typeAnschriftMelderechtInland, ByRef exception As System.Exception) As Boolean
        ' Any exception from opening, reading or parsing the file is caught and handed back
        ' through exception with False.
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

    Public Shared Function LoadFromFile(ByVal fileName As String, ByRef obj As typeAnschriftMelderechtInland, ByRef exception As System.Exception) As Boolean
        Return LoadFromFile(fileName, System.Text.Encoding.UTF8, obj, exception)
    End Function

    Public Shared Function LoadFromFile(ByVal fileName As String, ByRef obj As typeAnschriftMelderechtInland) As Boolean
        Dim exception As System.Exception = Nothing
        Return LoadFromFile(fileName, obj, exception)
    End Function

    Public Shared Function LoadFromFile(ByVal fileName As String) As typeAnschriftMelderechtInland
        Return LoadFromFile(fileName, System.Text.Encoding.UTF8)
    End Function

    Public Shared Function LoadFromFile(ByVal fileName As String, ByVal encoding As System.Text.Encoding) As typeAnschriftMelderechtInland
        Dim file As FileStream = Nothing
        Dim sr As StreamReader = Nothing
        Try
            ' FileMode.Open requires an existing file, else FileNotFoundException; read-only
            ' access is enough.
            file = New FileStream(fileName, FileMode.Open, FileAccess.Read)
            ' A byte order mark in the file takes precedence over the encoding argument.
            sr = New StreamReader(file, encoding)
            Dim xmlString As String = sr.ReadToEnd()
            ' The streams are closed before parsing to free the file early; the Finally disposals
            ' repeat this harmlessly and cover a failure while reading.
            sr.Close()
            file.Close()

            ' Parsing reuses Deserialize(input), so files and strings are held to the same rules.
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
