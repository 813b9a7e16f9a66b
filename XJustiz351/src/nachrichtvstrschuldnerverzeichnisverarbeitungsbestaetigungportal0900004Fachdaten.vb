' Groups three optional parts under one object: eintragungsanordnung, beteiligterzusatz, and
' ergebnisDerVerarbeitung, the last being the class in the next file. The class appears as the
' fachdaten element of the root class in the previous file, and it can also be serialized or
' loaded on its own. A lazily created, class-wide XmlSerializer handles every conversion. The save
' path goes object to string to file, and the load path goes file to string to object. Wrapper
' overloads convert exceptions into a False result.
#Region "Imports directives"
Imports System.IO
Imports System.Xml
Imports System.Xml.Serialization

#End Region

''' <summary>
''' Declared as an anonymous XML type in the xjustiz namespace, so its elements carry that namespace
''' when written inside the root document.
''' </summary>
<System.ComponentModel.DesignerCategoryAttribute("code"), System.CodeDom.Compiler.GeneratedCodeAttribute("System.Xml", "4.8.9037.0"), Serializable(), System.Xml.Serialization.XmlTypeAttribute(AnonymousType:=True, [Namespace]:="http://www.xjustiz.de")> _
Public Class nachrichtvstrschuldnerverzeichnisverarbeitungsbestaetigungportal0900004Fachdaten

#Region "Fields"

    ''' <summary>
    ''' eintragungsanordnung here uses the Portal variant of the type, unlike the same-named field
    ''' in the first file; the two classes therefore cannot share instances for this part.
    ''' </summary>
    Private meintragungsanordnung As TypeVSTREintragungsanordnungSchuldnerverzeichnisPortal
    Private mbeteiligterzusatz As TypeVSTRBeteiligterZusatz
    ''' <summary>
    ''' Holds the processing result object; stays Nothing, and so unwritten, until assigned.
    ''' </summary>
    Private mergebnisDerVerarbeitung As nachrichtvstrschuldnerverzeichnisverarbeitungsbestaetigungportal0900004FachdatenErgebnisDerVerarbeitung

    ''' <summary>
    ''' Shared serializer cache, filled on first use and kept for the lifetime of the class.
    ''' </summary>
    Private Shared _serializerXml As XmlSerializer

#End Region

#Region "Properties"

    Public Property eintragungsanordnung() As TypeVSTREintragungsanordnungSchuldnerverzeichnisPortal
        Get
            Return meintragungsanordnung
        End Get
        Set(value As TypeVSTREintragungsanordnungSchuldnerverzeichnisPortal)
            meintragungsanordnung = value
        End Set
    End Property

    ''' <summary>
    ''' Maps the property to the element beteiligter.zusatz. The other two properties keep their
    ''' property names as element names.
    ''' </summary>
    <XmlElement("beteiligter.zusatz")>
    Public Property beteiligterzusatz() As TypeVSTRBeteiligterZusatz
        Get
            Return mbeteiligterzusatz
        End Get
        Set(value As TypeVSTRBeteiligterZusatz)
            mbeteiligterzusatz = value
        End Set
    End Property

    Public Property ergebnisDerVerarbeitung() As nachrichtvstrschuldnerverzeichnisverarbeitungsbestaetigungportal0900004FachdatenErgebnisDerVerarbeitung
        Get
            Return mergebnisDerVerarbeitung
        End Get
        Set(value As nachrichtvstrschuldnerverzeichnisverarbeitungsbestaetigungportal0900004FachdatenErgebnisDerVerarbeitung)
            mergebnisDerVerarbeitung = value
        End Set
    End Property

    Private Shared ReadOnly Property SerializerXml As XmlSerializer
        Get
            ' Creates the serializer only when it is first needed and reuses it afterwards,
            ' avoiding the cost of building it on each call.
            If _serializerXml Is Nothing Then
                _serializerXml = New XmlSerializerFactory().CreateSerializer(GetType(nachrichtvstrschuldnerverzeichnisverarbeitungsbestaetigungportal0900004Fachdaten))
            End If
            Return _serializerXml
        End Get
    End Property

#End Region

#Region "Public Methods"

    ''' <summary>
    ''' Called by XmlSerializer through the ShouldSerialize naming convention. When the field is
    ''' Nothing it returns False and no empty element is emitted.
    ''' </summary>
    Public Overridable Function ShouldSerializeeintragungsanordnung() As Boolean
        Return Not [Object].Equals(meintragungsanordnung, Nothing)
    End Function

    Public Overridable Function ShouldSerializebeteiligterzusatz() As Boolean
        Return Not [Object].Equals(mbeteiligterzusatz, Nothing)
    End Function

    Public Overridable Function ShouldSerializeergebnisDerVerarbeitung() As Boolean
        Return Not [Object].Equals(mergebnisDerVerarbeitung, Nothing)
    End Function

    ''' <summary>
    ''' Produces indented XML, two spaces per level and one attribute per line, by serializing into
    ''' a memory buffer and reading it back as a string.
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
            ' The write leaves the buffer position at its end, so it must be reset to zero before
            ' reading, or the result would be empty.
            ms.Seek(0, SeekOrigin.Begin)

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
    ''' Never throws. obj and exception start as Nothing, and a failure returns False with the
    ''' caught exception.
    ''' </summary>
    Public Shared Function Deserialize(input As String, ByRef obj As nachrichtvstrschuldnerverzeichnisverarbeitungsbestaetigungportal0900004Fachdaten, ByRef exception As Exception) As Boolean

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
    ''' Calls the three-argument overload with a local exception variable that is then ignored.
    ''' </summary>
    Public Shared Function Deserialize(input As String, ByRef obj As nachrichtvstrschuldnerverzeichnisverarbeitungsbestaetigungportal0900004Fachdaten) As Boolean

        Dim ex As Exception = Nothing
        Return Deserialize(input, obj, ex)

    End Function

    ''' <summary>
    ''' A Nothing input fails in the StringReader constructor with ArgumentNullException; unparsable
    ''' XML fails in the serializer with InvalidOperationException. Both propagate.
    ''' </summary>
    Public Shared Function Deserialize(input As String) As nachrichtvstrschuldnerverzeichnisverarbeitungsbestaetigungportal0900004Fachdaten

        Dim sr As StringReader = Nothing

        Try

            sr = New StringReader(input)
            Return DirectCast(SerializerXml.Deserialize(XmlReader.Create(sr)), nachrichtvstrschuldnerverzeichnisverarbeitungsbestaetigungportal0900004Fachdaten)

        Finally

            If sr IsNot Nothing Then
                sr.Dispose()
            End If

        End Try

    End Function

    ''' <summary>
    ''' Deserializes from the stream as it stands; this method does not dispose the stream.
    ''' </summary>
    Public Shared Function Deserialize(s As Stream) As nachrichtvstrschuldnerverzeichnisverarbeitungsbestaetigungportal0900004Fachdaten
        Return DirectCast(SerializerXml.Deserialize(s), nachrichtvstrschuldnerverzeichnisverarbeitungsbestaetigungportal0900004Fachdaten)
    End Function

    ''' <summary>
    ''' Catches anything SaveToFile throws and reports it through the out-parameter with a False
    ''' result.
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
    ''' Builds the XML before touching the file, so errors in serializing leave the target file as
    ''' it was. CreateText overwrites existing content, and WriteLine appends a trailing line break.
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

            ' Guarantees the writer is released if an exception occurs after it was opened.
            If sw IsNot Nothing Then
                sw.Dispose()
            End If

        End Try

    End Sub

    ''' <summary>
    ''' On failure obj is left Nothing and the exception is returned through the parameter.
    ''' </summary>
    Public Shared Function LoadFromFile(fileName As String, ByRef obj As nachrichtvstrschuldnerverzeichnisverarbeitungsbestaetigungportal0900004Fachdaten, ByRef exception As Exception) As Boolean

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
    ''' Forwards to the three-argument overload and discards the exception.
    ''' </summary>
    Public Shared Function LoadFromFile(fileName As String, ByRef obj As nachrichtvstrschuldnerverzeichnisverarbeitungsbestaetigungportal0900004Fachdaten) As Boolean

        Dim ex As Exception = Nothing
        Return LoadFromFile(fileName, obj, ex)

    End Function

    ''' <summary>
    ''' Opens the file for reading only; a missing file raises FileNotFoundException. The text is
    ''' read completely and the file closed before parsing through Deserialize(String).
    ''' </summary>
    Public Shared Function LoadFromFile(fileName As String) As nachrichtvstrschuldnerverzeichnisverarbeitungsbestaetigungportal0900004Fachdaten

        Dim fs As FileStream = Nothing
        Dim sr As StreamReader = Nothing

        Try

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
