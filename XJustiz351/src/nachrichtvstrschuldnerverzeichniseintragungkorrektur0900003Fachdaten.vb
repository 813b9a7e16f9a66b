' Holds two optional child objects, eintragungsanordnung and beteiligterzusatz, and converts them
' to and from XML through one XmlSerializer that is built on first use and shared by every
' instance. Serialize produces indented XML text, SaveToFile writes that text to a file, and
' LoadFromFile reads a file's text and passes it to Deserialize(String). Each Boolean overload
' wraps a throwing version and turns an exception into a False result. The ShouldSerialize methods
' let the serializer drop any child whose field is Nothing.
#Region "Imports directives"
Imports System.IO
Imports System.Xml
Imports System.Xml.Serialization

#End Region

<System.ComponentModel.DesignerCategoryAttribute("code"), System.CodeDom.Compiler.GeneratedCodeAttribute("System.Xml", "4.8.9037.0"), Serializable(), System.Xml.Serialization.XmlTypeAttribute(AnonymousType:=True, [Namespace]:="http://www.xjustiz.de")> _
Public Class nachrichtvstrschuldnerverzeichniseintragungkorrektur0900003Fachdaten

#Region "Fields"

    ''' <summary>
    ''' Backing fields for the two properties. Both start as Nothing and stay out of the XML until
    ''' they are assigned.
    ''' </summary>
    Private meintragungsanordnung As TypeVSTREintragungsanordnungSchuldnerverzeichnis
    Private mbeteiligterzusatz As TypeVSTRBeteiligterZusatz

    ''' <summary>
    ''' Serializer cache shared by all instances of this class. SerializerXml fills it on first
    ''' access and never resets it.
    ''' </summary>
    Private Shared _serializerXml As XmlSerializer

#End Region

#Region "Properties"

    Public Property eintragungsanordnung() As TypeVSTREintragungsanordnungSchuldnerverzeichnis
        Get
            Return meintragungsanordnung
        End Get
        Set(value As TypeVSTREintragungsanordnungSchuldnerverzeichnis)
            meintragungsanordnung = value
        End Set
    End Property

    ''' <summary>
    ''' Writes this property as the element beteiligter.zusatz. eintragungsanordnung has no such
    ''' attribute, so its element name is the property name.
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

    Private Shared ReadOnly Property SerializerXml As XmlSerializer
        Get
            ' Building an XmlSerializer for a type is costly, so it is created only once; later
            ' calls reuse the cached instance.
            If _serializerXml Is Nothing Then
                _serializerXml = New XmlSerializerFactory().CreateSerializer(GetType(nachrichtvstrschuldnerverzeichniseintragungkorrektur0900003Fachdaten))
            End If
            Return _serializerXml
        End Get
    End Property

#End Region

#Region "Public Methods"

    ''' <summary>
    ''' XmlSerializer looks for a public ShouldSerialize method named after a property and omits
    ''' that property's element when the method returns False, here when the field is Nothing.
    ''' </summary>
    Public Overridable Function ShouldSerializeeintragungsanordnung() As Boolean
        Return Not [Object].Equals(meintragungsanordnung, Nothing)
    End Function

    Public Overridable Function ShouldSerializebeteiligterzusatz() As Boolean
        Return Not [Object].Equals(mbeteiligterzusatz, Nothing)
    End Function

    ''' <summary>
    ''' Serializes Me into a memory buffer and reads the buffer back as text, with two-space
    ''' indentation and each attribute on its own line.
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
            ' After writing, the buffer position sits at the end; without rewinding, ReadToEnd
            ' would return an empty string.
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
    ''' Clears obj and exception first, so on failure obj is Nothing, the caught exception is handed
    ''' back and the result is False instead of a thrown error.
    ''' </summary>
    Public Shared Function Deserialize(input As String, ByRef obj As nachrichtvstrschuldnerverzeichniseintragungkorrektur0900003Fachdaten, ByRef exception As Exception) As Boolean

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
    ''' Same as the three-argument overload, but the exception is discarded and only True or False
    ''' remains.
    ''' </summary>
    Public Shared Function Deserialize(input As String, ByRef obj As nachrichtvstrschuldnerverzeichniseintragungkorrektur0900003Fachdaten) As Boolean

        Dim ex As Exception = Nothing
        Return Deserialize(input, obj, ex)

    End Function

    ''' <summary>
    ''' A Nothing input makes the StringReader constructor throw ArgumentNullException, and
    ''' malformed XML makes the serializer throw InvalidOperationException; both propagate to the
    ''' caller.
    ''' </summary>
    Public Shared Function Deserialize(input As String) As nachrichtvstrschuldnerverzeichniseintragungkorrektur0900003Fachdaten

        Dim sr As StringReader = Nothing

        Try

            sr = New StringReader(input)
            Return DirectCast(SerializerXml.Deserialize(XmlReader.Create(sr)), nachrichtvstrschuldnerverzeichniseintragungkorrektur0900003Fachdaten)

        Finally

            If sr IsNot Nothing Then
                sr.Dispose()
            End If

        End Try

    End Function

    ''' <summary>
    ''' Reads from the stream's current position and does not dispose it, so the caller keeps
    ''' ownership of the stream.
    ''' </summary>
    Public Shared Function Deserialize(s As Stream) As nachrichtvstrschuldnerverzeichniseintragungkorrektur0900003Fachdaten
        Return DirectCast(SerializerXml.Deserialize(s), nachrichtvstrschuldnerverzeichniseintragungkorrektur0900003Fachdaten)
    End Function

    ''' <summary>
    ''' Returns False instead of throwing when serializing or writing fails, and passes the caught
    ''' exception back.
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
    ''' Serialize runs before the file is opened, so a serialization error leaves any existing file
    ''' untouched. CreateText then creates or overwrites the file, and WriteLine adds a line break
    ''' after the XML.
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

            ' Disposes the writer when an exception struck after it was opened; on the normal path
            ' it follows the earlier Close and has no further effect.
            If sw IsNot Nothing Then
                sw.Dispose()
            End If

        End Try

    End Sub

    ''' <summary>
    ''' Resets obj before loading, so a missing file or bad XML yields False with obj Nothing.
    ''' </summary>
    Public Shared Function LoadFromFile(fileName As String, ByRef obj As nachrichtvstrschuldnerverzeichniseintragungkorrektur0900003Fachdaten, ByRef exception As Exception) As Boolean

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

    Public Shared Function LoadFromFile(fileName As String, ByRef obj As nachrichtvstrschuldnerverzeichniseintragungkorrektur0900003Fachdaten) As Boolean

        Dim ex As Exception = Nothing
        Return LoadFromFile(fileName, obj, ex)

    End Function

    ''' <summary>
    ''' FileMode.Open throws FileNotFoundException for a missing file. The whole text is read and
    ''' the file closed before Deserialize(String) parses it.
    ''' </summary>
    Public Shared Function LoadFromFile(fileName As String) As nachrichtvstrschuldnerverzeichniseintragungkorrektur0900003Fachdaten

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
