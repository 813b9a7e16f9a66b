' Maps the XML type type.Personensuche.Auswahldaten.Meldeanschrift in the xmeld30 namespace to a
' class that adds no fields or properties to Meldeanschrift, and converts it to and from XML text
' and files. The type name and namespace set here are what tell it apart from the other
' Meldeanschrift subclasses when serialized. All methods go through one serializer, built for this
' exact type on first use and held in a shared field. Serialize builds the XML string in memory
' and SaveToFile writes that string, while LoadFromFile reads a file into a string and Deserialize
' parses it. The Boolean overloads catch any exception instead of throwing.
Imports System.CodeDom.Compiler
Imports System.ComponentModel
Imports System.Xml
Imports System.Xml.Serialization
Imports System.IO
Imports System.Text

Namespace XMeld30
''' <summary>
''' The namespace here is xmeld30, while PostalischeInlandsanschriftBasis uses the postanschrift
''' namespace, so the two subclasses map to schema types told apart by namespace as well as name.
''' </summary>
<Serializable()>
<GeneratedCode("System.Xml", "4.8.4084.0")>
<DebuggerStepThrough()>
<DesignerCategory("code")>
<XmlType(TypeName:="type.Personensuche.Auswahldaten.Meldeanschrift", [Namespace]:="http://www.osci.de/xmeld30")>
Public Class typePersonensucheAuswahldatenMeldeanschrift
    Inherits Meldeanschrift

    ''' <summary>
    ''' Nothing until Serializer is first read; kept per class because a shared field belongs to the
    ''' class that declares it.
    ''' </summary>
    Private Shared sSerializer As XmlSerializer

    Public Sub New()
    End Sub

    Private Shared ReadOnly Property Serializer() As XmlSerializer
        Get
            ' The serializer is created once and reused, avoiding repeated generation of mapping
            ' code on each call.
            If sSerializer Is Nothing Then
                sSerializer = New XmlSerializerFactory().CreateSerializer(GetType(typePersonensucheAuswahldatenMeldeanschrift))
            End If
            Return sSerializer
        End Get
    End Property

    #Region "Serialize/Deserialize"

    ''' <summary>
    ''' Serializes current typePersonensucheAuswahldatenMeldeanschrift object into an XML document
    ''' </summary>
    ''' <returns>string XML value</returns>
    Public Overridable Overloads Function Serialize(ByVal encoding As System.Text.Encoding) As String
        ' The encoding argument drives both the XML declaration and the decoding of the buffer, so
        ' they agree; for example, the parameterless overload passes UTF-8 and the declaration
        ' names utf-8.
        Dim streamReader As StreamReader = Nothing
        Dim memoryStream As MemoryStream = Nothing

        Try
            memoryStream = New MemoryStream()
            Dim writer As XmlWriter = Nothing

            Dim writerSettings As New XmlWriterSettings()
            writerSettings.Encoding = encoding
            writer = XmlWriter.Create(memoryStream, writerSettings)
            Serializer.Serialize(writer, Me)
            ' After writing, the position sits at the end of the buffer; seeking to the start lets
            ' ReadToEnd return the written XML instead of an empty string.
            memoryStream.Seek(0, SeekOrigin.Begin)

            streamReader = New StreamReader(memoryStream, encoding)
            Return streamReader.ReadToEnd()
        Finally
            ' Disposal in Finally releases the reader and buffer even when serialization throws.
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
    ''' Deserializes workflow markup into an typePersonensucheAuswahldatenMeldeanschrift object
    ''' </summary>
    ''' <param name="input">string workflow markup to deserialize</param>
    ''' <param name="obj">Output typePersonensucheAuswahldatenMeldeanschrift object</param>
    ''' <param name="exception">output Exception value if deserialize failed</param>
    ''' <returns>true if this XmlSerializer can deserialize the object; otherwise, false</returns>
    Public Shared Function Deserialize(ByVal input As String, ByRef obj As typePersonensucheAuswahldatenMeldeanschrift, ByRef exception As System.Exception) As Boolean
        ' Outputs are reset first, so obj is Nothing after any failure and exception is Nothing
        ' after success.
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

    Public Shared Function Deserialize(ByVal input As String, ByRef obj As typePersonensucheAuswahldatenMeldeanschrift) As Boolean
        Dim exception As System.Exception = Nothing
        ' The exception is dropped; only the Boolean and obj reach the caller.
        Return Deserialize(input, obj, exception)
    End Function

    Public Shared Function Deserialize(ByVal input As String) As typePersonensucheAuswahldatenMeldeanschrift
        Dim stringReader As StringReader = Nothing
        Try
            stringReader = New StringReader(input)
            ' A Nothing input makes StringReader throw, and a document with an unexpected root
            ' element makes the serializer throw InvalidOperationException.
            Return DirectCast(Serializer.Deserialize(XmlReader.Create(stringReader)), typePersonensucheAuswahldatenMeldeanschrift)
        Finally
            If stringReader IsNot Nothing Then
                stringReader.Dispose()
            End If
        End Try
    End Function

    Public Shared Function Deserialize(ByVal s As System.IO.Stream) As typePersonensucheAuswahldatenMeldeanschrift
        ' The stream is neither rewound nor closed; its owner handles both.
        Return DirectCast(Serializer.Deserialize(s), typePersonensucheAuswahldatenMeldeanschrift)
    End Function

    #End Region

    #Region "Save/Load"

    ''' <summary>
    ''' Saves current typePersonensucheAuswahldatenMeldeanschrift object to a xml file
    ''' </summary>
    ''' <param name="fileName">path to save</param>
    ''' <param name="exception">out Exception value if failed</param>
    ''' <returns>true if can save; otherwise, false</returns>
    Public Overridable Overloads Function SaveToFile(ByVal fileName As String, ByVal encoding As System.Text.Encoding, ByRef exception As System.Exception) As Boolean
        ' Turns any failure of the throwing overload, such as denied access or a missing
        ' directory, into False with the error in exception.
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
        ' Defaults to UTF-8 and routes through the encoding-aware Boolean overload.
        Return SaveToFile(fileName, System.Text.Encoding.UTF8, exception)
    End Function

    Public Overridable Overloads Sub SaveToFile(ByVal fileName As String)
        SaveToFile(fileName, System.Text.Encoding.UTF8)
    End Sub

    Public Overridable Overloads Sub SaveToFile(ByVal fileName As String, ByVal encoding As System.Text.Encoding)
        Dim streamWriter As StreamWriter = Nothing
        Try
            ' The XML is produced before the file is opened, so a serialization error never
            ' truncates an existing file.
            Dim xmlString As String = Serialize(encoding)
            ' Append False replaces existing content or creates the file, written in the same
            ' encoding the declaration names.
            streamWriter = New StreamWriter(fileName, False, encoding)
            ' WriteLine adds a line break after the document.
            streamWriter.WriteLine(xmlString)
            streamWriter.Close()
        Finally
            If streamWriter IsNot Nothing Then
                streamWriter.Dispose()
            End If
        End Try
    End Sub

    ''' <summary>
    ''' Load typePersonensucheAuswahldatenMeldeanschrift object from an Xml file
    ''' </summary>
    ''' <param name="fileName">path to load</param>
    ''' <param name="obj">Output typePersonensucheAuswahldatenMeldeanschrift object</param>
    ''' <param name="exception">output Exception value if failed</param>
    ''' <returns>true if can load the file; otherwise, false</returns>
    Public Shared Function LoadFromFile(ByVal fileName As String, ByVal encoding As System.Text.Encoding, ByRef obj As typePersonensucheAuswahldatenMeldeanschrift, ByRef exception As System.Exception) As Boolean
        ' Clears the outputs and catches any exception from opening, reading or parsing, reporting
        ' it with False.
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

    Public Shared Function LoadFromFile(ByVal fileName As String, ByRef obj As typePersonensucheAuswahldatenMeldeanschrift, ByRef exception As System.Exception) As Boolean
        Return LoadFromFile(fileName, System.Text.Encoding.UTF8, obj, exception)
    End Function

    Public Shared Function LoadFromFile(ByVal fileName As String, ByRef obj As typePersonensucheAuswahldatenMeldeanschrift) As Boolean
        Dim exception As System.Exception = Nothing
        Return LoadFromFile(fileName, obj, exception)
    End Function

    Public Shared Function LoadFromFile(ByVal fileName As String) As typePersonensucheAuswahldatenMeldeanschrift
        Return LoadFromFile(fileName, System.Text.Encoding.UTF8)
    End Function

    Public Shared Function LoadFromFile(ByVal fileName As String, ByVal encoding As System.Text.Encoding) As typePersonensucheAuswahldatenMeldeanschrift
        Dim file As FileStream = Nothing
        Dim sr As StreamReader = Nothing
        Try
            ' FileMode.Open throws FileNotFoundException for a missing file; FileAccess.Read lets
            ' read-only files load.
            file = New FileStream(fileName, FileMode.Open, FileAccess.Read)
            ' A byte order mark at the start of the file overrides the given encoding with this
            ' StreamReader constructor.
            sr = New StreamReader(file, encoding)
            Dim xmlString As String = sr.ReadToEnd()
            ' Closing before parsing frees the file handle early; the Finally disposals repeat
            ' this harmlessly and also run if reading fails.
            sr.Close()
            file.Close()

            ' Parsing reuses Deserialize(input), so a file is accepted exactly when its text would
            ' be accepted as a string.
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
