' Models a complete XML document with three optional parts: nachrichtenkopf, grunddaten, and a
' fachdaten object of the type defined in the next file, which nests further objects beneath it. A
' root attribute and a schemaLocation field give the document its root element name, namespace and
' schema hint. One XmlSerializer, created on first use and cached for the class, serves Serialize,
' every Deserialize overload and, through them, SaveToFile and LoadFromFile. Saving goes object to
' XML string to file; loading goes file to string to object. The Boolean overloads return False
' with the exception instead of throwing.
#Region "Imports directives"
Imports System.IO
Imports System.Xml
Imports System.Xml.Serialization

#End Region

''' <summary>
''' Unlike the child classes, this class carries an XmlRoot attribute, which fixes the root element
''' name and namespace of the written document, so it is the entry point for whole files.
''' </summary>
<System.ComponentModel.DesignerCategoryAttribute("code"), System.CodeDom.Compiler.GeneratedCodeAttribute("System.Xml", "4.8.9037.0"), Serializable(), System.Xml.Serialization.XmlTypeAttribute(AnonymousType:=True, [Namespace]:="http://www.xjustiz.de"), System.Xml.Serialization.XmlRootAttribute([Namespace]:="http://www.xjustiz.de", IsNullable:=False, ElementName:="nachricht.vstr.schuldnerverzeichnis.verarbeitungsbestaetigung.portal.0900004")> _
Public Class nachrichtvstrschuldnerverzeichnisverarbeitungsbestaetigungportal0900004

#Region "Fields"

    ''' <summary>
    ''' Backing fields for the three parts of the document. Each is Nothing until set, and then its
    ''' element is left out.
    ''' </summary>
    Private mnachrichtenkopf As TypeGDSNachrichtenkopf
    Private mgrunddaten As TypeGDSGrunddaten
    Private mfachdaten As nachrichtvstrschuldnerverzeichnisverarbeitungsbestaetigungportal0900004Fachdaten

    ''' <summary>
    ''' Written as the xsi:schemaLocation attribute on the root element. The default pairs the
    ''' document namespace with a schema file name so validating readers can find the schema;
    ''' assigning Nothing drops the attribute.
    ''' </summary>
    <System.Xml.Serialization.XmlAttributeAttribute("schemaLocation", [Namespace]:="http://www.w3.org/2001/XMLSchema-instance")> _
    Public SchemaLocation As String = "http://www.xjustiz.de xjustiz_0900_vollstreckung_3_3.xsd"

    ''' <summary>
    ''' Serializer cache shared by all instances, filled lazily by SerializerXml.
    ''' </summary>
    Private Shared _serializerXml As XmlSerializer

#End Region

#Region "Properties"

    ''' <summary>
    ''' Properties without an XmlElement attribute keep their own names as element names, so
    ''' renaming one changes the XML and breaks reading existing files.
    ''' </summary>
    Public Property nachrichtenkopf() As TypeGDSNachrichtenkopf
        Get
            Return mnachrichtenkopf
        End Get
        Set(ByVal value As TypeGDSNachrichtenkopf)
            mnachrichtenkopf = value
        End Set
    End Property

    Public Property grunddaten() As TypeGDSGrunddaten
        Get
            Return mgrunddaten
        End Get
        Set(ByVal value As TypeGDSGrunddaten)
            mgrunddaten = value
        End Set
    End Property

    Public Property fachdaten() As nachrichtvstrschuldnerverzeichnisverarbeitungsbestaetigungportal0900004Fachdaten
        Get
            Return mfachdaten
        End Get
        Set(ByVal value As nachrichtvstrschuldnerverzeichnisverarbeitungsbestaetigungportal0900004Fachdaten)
            mfachdaten = value
        End Set
    End Property

    Private Shared ReadOnly Property SerializerXml As XmlSerializer
        Get
            ' Created only on the first request. Constructing a serializer for this type also
            ' covers the nested part types, which makes it the expensive step.
            If _serializerXml Is Nothing Then
                _serializerXml = New XmlSerializerFactory().CreateSerializer(GetType(nachrichtvstrschuldnerverzeichnisverarbeitungsbestaetigungportal0900004))
            End If
            Return _serializerXml
        End Get
    End Property

#End Region

#Region "Public Methods"

    ''' <summary>
    ''' XmlSerializer calls these ShouldSerialize methods by naming convention; a False result, when
    ''' the field is Nothing, omits that element entirely.
    ''' </summary>
    Public Overridable Function ShouldSerializenachrichtenkopf() As Boolean
        Return Not [Object].Equals(mnachrichtenkopf, Nothing)
    End Function

    Public Overridable Function ShouldSerializegrunddaten() As Boolean
        Return Not [Object].Equals(mgrunddaten, Nothing)
    End Function

    Public Overridable Function ShouldSerializefachdaten() As Boolean
        Return Not [Object].Equals(mfachdaten, Nothing)
    End Function

    ''' <summary>
    ''' Returns the whole document, including the schemaLocation attribute, as indented text, with
    ''' each attribute on its own line.
    ''' </summary>
    Public Overridable Function Serialize() As String

        Dim str As String = Nothing
        Dim sr As StreamReader = Nothing
        Dim ms As MemoryStream = Nothing

        Try

            ms = New MemoryStream()
            Dim settings As XmlWriterSettings
            settings = New XmlWriterSettings()
            settings.Indent = True
            settings.IndentChars = "  "
            settings.NewLineOnAttributes = True
            Dim xw As XmlWriter
            xw = XmlWriter.Create(ms, settings)
            SerializerXml.Serialize(xw, Me)
            ' Rewinds the buffer before reading it; without this the reader would start at the end
            ' and return an empty string.
            ms.Seek(0, SeekOrigin.Begin)

            ' The StreamReader decodes the buffer as UTF-8, the writer's default encoding, and
            ' skips a leading byte order mark.
            sr = New StreamReader(ms)
            str = sr.ReadToEnd
        Finally

            If sr IsNot Nothing Then
                sr.Dispose()
            End If

            If ms IsNot Nothing Then
                ms.Dispose()
            End If

        End Try

        Return str

    End Function

    ''' <summary>
    ''' Sets both out-values before parsing, so callers can rely on obj being Nothing whenever False
    ''' is returned.
    ''' </summary>
    Public Shared Function Deserialize(input As String, ByRef obj As nachrichtvstrschuldnerverzeichnisverarbeitungsbestaetigungportal0900004, ByRef exception As Exception) As Boolean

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

    ''' <summary>
    ''' Convenience overload that discards the exception and reports only success or failure.
    ''' </summary>
    Public Shared Function Deserialize(input As String, ByRef obj As nachrichtvstrschuldnerverzeichnisverarbeitungsbestaetigungportal0900004) As Boolean

        Dim ex As Exception = Nothing
        Return Deserialize(input, obj, ex)

    End Function

    ''' <summary>
    ''' Wraps the text in an XmlReader over a StringReader. A Nothing input throws
    ''' ArgumentNullException, and invalid XML or a wrong root element throws
    ''' InvalidOperationException; neither is caught here.
    ''' </summary>
    Public Shared Function Deserialize(input As String) As nachrichtvstrschuldnerverzeichnisverarbeitungsbestaetigungportal0900004

        Dim sr As StringReader = Nothing

        Try

            sr = New StringReader(input)
            Return DirectCast(SerializerXml.Deserialize(XmlReader.Create(sr)), nachrichtvstrschuldnerverzeichnisverarbeitungsbestaetigungportal0900004)

        Finally

            If sr IsNot Nothing Then
                sr.Dispose()
            End If

        End Try

    End Function

    ''' <summary>
    ''' Parses directly from the given stream, starting at its current position, and leaves closing
    ''' the stream to the caller.
    ''' </summary>
    Public Shared Function Deserialize(s As Stream) As nachrichtvstrschuldnerverzeichnisverarbeitungsbestaetigungportal0900004
        Return DirectCast(SerializerXml.Deserialize(s), nachrichtvstrschuldnerverzeichnisverarbeitungsbestaetigungportal0900004)
    End Function

    ''' <summary>
    ''' Turns any exception from saving into a False result plus the exception.
    ''' </summary>
    Public Overridable Function SaveToFile(fileName As String, ByRef exception As Exception) As Boolean

        exception = Nothing

        Try
            SaveToFile(fileName)
            Return True

        Catch ex As Exception
            exception = ex
            Return False
        End Try

    End Function

    ''' <summary>
    ''' The XML string is built before CreateText opens the file, so a failing Serialize never
    ''' truncates an existing file. CreateText replaces any previous content.
    ''' </summary>
    Public Overridable Sub SaveToFile(fileName As String)

        Dim sw As StreamWriter = Nothing

        Try

            Dim str As String = Serialize()
            Dim info As FileInfo = New FileInfo(fileName)
            sw = info.CreateText
            sw.WriteLine(str)
            sw.Close()

        Finally

            ' The Finally block releases the writer if WriteLine or CreateText throws; after a
            ' normal Close, disposing again does nothing.
            If sw IsNot Nothing Then
                sw.Dispose()
            End If

        End Try

    End Sub

    ''' <summary>
    ''' Clears obj and exception first; any error while opening, reading or parsing ends in False
    ''' with obj Nothing.
    ''' </summary>
    Public Shared Function LoadFromFile(fileName As String, ByRef obj As nachrichtvstrschuldnerverzeichnisverarbeitungsbestaetigungportal0900004, ByRef exception As Exception) As Boolean

        exception = Nothing
        obj = Nothing

        Try
            obj = LoadFromFile(fileName)
            Return True

        Catch ex As Exception
            exception = ex
            Return False
        End Try

    End Function

    ''' <summary>
    ''' Drops the exception detail and forwards to the three-argument overload.
    ''' </summary>
    Public Shared Function LoadFromFile(fileName As String, ByRef obj As nachrichtvstrschuldnerverzeichnisverarbeitungsbestaetigungportal0900004) As Boolean

        Dim ex As Exception = Nothing
        Return LoadFromFile(fileName, obj, ex)

    End Function

    ''' <summary>
    ''' Reads the file's entire text, closes the file, and only then parses, so the file handle is
    ''' released before XML parsing begins.
    ''' </summary>
    Public Shared Function LoadFromFile(fileName As String) As nachrichtvstrschuldnerverzeichnisverarbeitungsbestaetigungportal0900004

        Dim fs As FileStream = Nothing
        Dim sr As StreamReader = Nothing

        Try

            ' FileMode.Open with read access requires an existing file; otherwise
            ' FileNotFoundException propagates.
            fs = New FileStream(fileName, FileMode.Open, FileAccess.Read)
            sr = New StreamReader(fs)
            Dim str As String = sr.ReadToEnd()
            sr.Close()
            fs.Close()

            Return Deserialize(str)

        Finally

            If fs IsNot Nothing Then
                fs.Dispose()
            End If

            If sr IsNot Nothing Then
                sr.Dispose()
            End If

        End Try

    End Function

#End Region

End Class
