' Holds three optional text values written as the elements hausnummer.bis,
' hausnummerbuchstabezusatzziffer.bis and teilnummerderhausnummer.bis, and converts them to and
' from XML text and files. PostalischeInlandsanschriftGebaeudeanschrift holds one instance in its
' hausnummernbis property and writes it as its hausnummern.bis element. The methods here serialize
' the object on its own through a serializer built lazily and cached in a shared field. The class
' has no base class, so its methods are plain Overridable without Overloads. Saving serializes to
' memory before writing the file, and loading reads the whole file before parsing.
Imports System.CodeDom.Compiler
Imports System.ComponentModel
Imports System.Xml
Imports System.Xml.Schema
Imports System.Xml.Serialization
Imports System.IO
Imports System.Text

Namespace XMeld30
''' <summary>
''' AnonymousType on the XmlType attribute maps this class to the unnamed content type of an element
''' rather than to a named schema type, so it carries no schema type name of its own.
''' </summary>
<Serializable()>
<GeneratedCode("System.Xml", "4.8.4084.0")>
<DebuggerStepThrough()>
<DesignerCategory("code")>
<XmlType(AnonymousType:=True, [Namespace]:="http://www.osci.de/xinneres/postanschrift/4")>
Public Class PostalischeInlandsanschriftGebaeudeanschriftHausnummernbis

    ''' <summary>
    ''' All three values are strings, so the serializer passes their text through as written without
    ''' any numeric check; Nothing means the element is omitted on output and is what a field keeps
    ''' when its element is absent on input.
    ''' </summary>
    Private mhausnummerbis As String

    ''' <summary>
    ''' Text of the hausnummerbuchstabezusatzziffer.bis element.
    ''' </summary>
    Private mhausnummerbuchstabezusatzzifferbis As String

    ''' <summary>
    ''' Text of the teilnummerderhausnummer.bis element.
    ''' </summary>
    Private mteilnummerderhausnummerbis As String

    ''' <summary>
    ''' Cached serializer for this class alone, filled on the first read of Serializer.
    ''' </summary>
    Private Shared sSerializer As XmlSerializer

    Public Sub New()
    End Sub

    ''' <summary>
    ''' The element name contains a dot, so it is given explicitly; Unqualified writes it without a
    ''' namespace, like the hausnummern.bis element that contains it.
    ''' </summary>
    <XmlElement("hausnummer.bis", Form:=XmlSchemaForm.Unqualified)>
    Public Property hausnummerbis() As String
        Get
            Return mhausnummerbis
        End Get
        Set(ByVal value As String)
            mhausnummerbis = value
        End Set
    End Property

    ''' <summary>
    ''' An empty string is written as an empty element, whereas Nothing writes no element at all.
    ''' </summary>
    <XmlElement("hausnummerbuchstabezusatzziffer.bis", Form:=XmlSchemaForm.Unqualified)>
    Public Property hausnummerbuchstabezusatzzifferbis() As String
        Get
            Return mhausnummerbuchstabezusatzzifferbis
        End Get
        Set(ByVal value As String)
            mhausnummerbuchstabezusatzzifferbis = value
        End Set
    End Property

    <XmlElement("teilnummerderhausnummer.bis", Form:=XmlSchemaForm.Unqualified)>
    Public Property teilnummerderhausnummerbis() As String
        Get
            Return mteilnummerderhausnummerbis
        End Get
        Set(ByVal value As String)
            mteilnummerderhausnummerbis = value
        End Set
    End Property

    Private Shared ReadOnly Property Serializer() As XmlSerializer
        Get
            If sSerializer Is Nothing Then
                ' Built for this type as the document root; the cost of generating the mapping is
                ' paid once and then shared by every call.
                sSerializer = New XmlSerializerFactory().CreateSerializer(GetType(PostalischeInlandsanschriftGebaeudeanschriftHausnummernbis))
            End If
            Return sSerializer
        End Get
    End Property

    #Region "Serialize/Deserialize"

    ''' <summary>
    ''' Serializes current PostalischeInlandsanschriftGebaeudeanschriftHausnummernbis object into an XML document
    ''' </summary>
    ''' <returns>string XML value</returns>
    Public Overridable Function Serialize(ByVal encoding As System.Text.Encoding) As String
        ' Example: with only hausnummerbis set, the returned string holds an XML declaration and a
        ' root element with a single hausnummer.bis child, because the two other members are
        ' Nothing and are skipped.
        Dim streamReader As StreamReader = Nothing
        Dim memoryStream As MemoryStream = Nothing

        Try
            memoryStream = New MemoryStream()
            Dim writer As XmlWriter = Nothing

            Dim writerSettings As New XmlWriterSettings()
            writerSettings.Encoding = encoding
            writer = XmlWriter.Create(memoryStream, writerSettings)
            Serializer.Serialize(writer, Me)
            ' Returns to the start of the buffer; otherwise the reader sees nothing after the
            ' written bytes.
            memoryStream.Seek(0, SeekOrigin.Begin)

            streamReader = New StreamReader(memoryStream, encoding)
            Return streamReader.ReadToEnd()
        Finally
            ' Runs on success and on failure, so the buffer and reader are released on every path.
            If streamReader IsNot Nothing Then
                streamReader.Dispose()
            End If
            If memoryStream IsNot Nothing Then
                memoryStream.Dispose()
            End If
        End Try
    End Function

    Public Overridable Function Serialize() As String
        ' UTF-8 is also the default of SaveToFile and LoadFromFile, so text produced by one
        ' default overload is decoded correctly by the others.
        Return Serialize(System.Text.Encoding.UTF8)
    End Function

    ''' <summary>
    ''' Deserializes workflow markup into an PostalischeInlandsanschriftGebaeudeanschriftHausnummernbis object
    ''' </summary>
    ''' <param name="input">string workflow markup to deserialize</param>
    ''' <param name="obj">Output PostalischeInlandsanschriftGebaeudeanschriftHausnummernbis object</param>
    ''' <param name="exception">output Exception value if deserialize failed</param>
    ''' <returns>true if this XmlSerializer can deserialize the object; otherwise, false</returns>
    Public Shared Function Deserialize(ByVal input As String, ByRef obj As PostalischeInlandsanschriftGebaeudeanschriftHausnummernbis, ByRef exception As System.Exception) As Boolean
        ' Outputs start cleared, so a caller can test obj for Nothing as well as the Boolean; any
        ' exception, including one for a Nothing input, ends in False.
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

    Public Shared Function Deserialize(ByVal input As String, ByRef obj As PostalischeInlandsanschriftGebaeudeanschriftHausnummernbis) As Boolean
        Dim exception As System.Exception = Nothing
        ' The error is discarded; the caller learns only whether parsing worked and, if so, gets
        ' obj.
        Return Deserialize(input, obj, exception)
    End Function

    Public Shared Function Deserialize(ByVal input As String) As PostalischeInlandsanschriftGebaeudeanschriftHausnummernbis
        Dim stringReader As StringReader = Nothing
        Try
            stringReader = New StringReader(input)
            ' The XmlReader reads from the in-memory string; the Finally block disposes the
            ' StringReader whether parsing succeeds or throws.
            Return DirectCast(Serializer.Deserialize(XmlReader.Create(stringReader)), PostalischeInlandsanschriftGebaeudeanschriftHausnummernbis)
        Finally
            If stringReader IsNot Nothing Then
                stringReader.Dispose()
            End If
        End Try
    End Function

    Public Shared Function Deserialize(ByVal s As System.IO.Stream) As PostalischeInlandsanschriftGebaeudeanschriftHausnummernbis
        ' The caller owns the stream: it is not rewound before reading and not closed afterwards.
        Return DirectCast(Serializer.Deserialize(s), PostalischeInlandsanschriftGebaeudeanschriftHausnummernbis)
    End Function

    #End Region

    #Region "Save/Load"

    ''' <summary>
    ''' Saves current PostalischeInlandsanschriftGebaeudeanschriftHausnummernbis object to a xml file
    ''' </summary>
    ''' <param name="fileName">path to save</param>
    ''' <param name="exception">out Exception value if failed</param>
    ''' <returns>true if can save; otherwise, false</returns>
    Public Overridable Function SaveToFile(ByVal fileName As String, ByVal encoding As System.Text.Encoding, ByRef exception As System.Exception) As Boolean
        ' Catches any error from serializing or writing, such as a missing directory or denied
        ' access, and reports it through exception with False.
        exception = Nothing
        Try
            SaveToFile(fileName, encoding)
            Return True
        Catch ex As System.Exception
            exception = ex
            Return False
        End Try
    End Function

    Public Overridable Function SaveToFile(ByVal fileName As String, ByRef exception As System.Exception) As Boolean
        ' Defaults to UTF-8 and reaches the throwing overload through the encoding-aware Boolean
        ' overload.
        Return SaveToFile(fileName, System.Text.Encoding.UTF8, exception)
    End Function

    Public Overridable Sub SaveToFile(ByVal fileName As String)
        SaveToFile(fileName, System.Text.Encoding.UTF8)
    End Sub

    Public Overridable Sub SaveToFile(ByVal fileName As String, ByVal encoding As System.Text.Encoding)
        Dim streamWriter As StreamWriter = Nothing
        Try
            ' The XML string is complete before the file is touched, so a failed serialization
            ' does not truncate an existing file.
            Dim xmlString As String = Serialize(encoding)
            ' Append set to False creates the file or replaces its content, using the same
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
    ''' Load PostalischeInlandsanschriftGebaeudeanschriftHausnummernbis object from an Xml file
    ''' </summary>
    ''' <param name="fileName">path to load</param>
    ''' <param name="obj">Output PostalischeInlandsanschriftGebaeudeanschriftHausnummernbis object</param>
    ''' <param name="exception">output Exception value if failed</param>
    ''' <returns>true if can load the file; otherwise, false</returns>
    Public Shared Function LoadFromFile(ByVal fileName As String, ByVal encoding As System.Text.Encoding, ByRef obj As PostalischeInlandsanschriftGebaeudeanschriftHausnummernbis, ByRef exception As System.Exception) As Boolean
        ' Same contract as the Boolean Deserialize: outputs cleared, any failure caught and
        ' returned with False.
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

    Public Shared Function LoadFromFile(ByVal fileName As String, ByRef obj As PostalischeInlandsanschriftGebaeudeanschriftHausnummernbis, ByRef exception As System.Exception) As Boolean
        Return LoadFromFile(fileName, System.Text.Encoding.UTF8, obj, exception)
    End Function

    Public Shared Function LoadFromFile(ByVal fileName As String, ByRef obj As PostalischeInlandsanschriftGebaeudeanschriftHausnummernbis) As Boolean
        Dim exception As System.Exception = Nothing
        Return LoadFromFile(fileName, obj, exception)
    End Function

    Public Shared Function LoadFromFile(ByVal fileName As String) As PostalischeInlandsanschriftGebaeudeanschriftHausnummernbis
        Return LoadFromFile(fileName, System.Text.Encoding.UTF8)
    End Function

    Public Shared Function LoadFromFile(ByVal fileName As String, ByVal encoding As System.Text.Encoding) As PostalischeInlandsanschriftGebaeudeanschriftHausnummernbis
        Dim file As FileStream = Nothing
        Dim sr As StreamReader = Nothing
        Try
            ' FileMode.Open fails with FileNotFoundException when the file does not exist;
            ' FileAccess.Read suffices, so read-only files load.
            file = New FileStream(fileName, FileMode.Open, FileAccess.Read)
            ' A byte order mark at the start of the file takes precedence over the encoding
            ' argument with this StreamReader constructor.
            sr = New StreamReader(file, encoding)
            Dim xmlString As String = sr.ReadToEnd()
            ' The file is closed before parsing, which releases the handle early; the disposals in
            ' Finally repeat this harmlessly and cover a failure during reading.
            sr.Close()
            file.Close()

            ' Parsing reuses Deserialize(input), so loading from file and parsing a string accept
            ' the same documents.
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
