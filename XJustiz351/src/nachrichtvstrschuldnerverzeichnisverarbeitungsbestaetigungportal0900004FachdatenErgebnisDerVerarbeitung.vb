' Carries a result code and an optional supplementary error text, and appears as the
' ergebnisDerVerarbeitung element of the class in the previous file. XML conversion goes through a
' single XmlSerializer created on first use and shared by the class. Serialize and SaveToFile
' write; Deserialize and LoadFromFile read, with LoadFromFile reading the file's text and handing
' it to Deserialize(String). Boolean overloads return False and the exception instead of throwing.
' The two ShouldSerialize methods decide whether each element is written, and they test
' differently for the code and the text.
#Region "Imports directives"
Imports System.IO
Imports System.Xml
Imports System.Xml.Serialization

#End Region

<System.ComponentModel.DesignerCategoryAttribute("code"), System.CodeDom.Compiler.GeneratedCodeAttribute("System.Xml", "4.8.9037.0"), Serializable(), System.Xml.Serialization.XmlTypeAttribute(AnonymousType:=True, [Namespace]:="http://www.xjustiz.de")> _
Public Class nachrichtvstrschuldnerverzeichnisverarbeitungsbestaetigungportal0900004FachdatenErgebnisDerVerarbeitung

#Region "Fields"

    ''' <summary>
    ''' Backing fields; the code is a separate type and the supplementary text a plain string.
    ''' </summary>
    Private mergebniscode As CodeVSTRVerarbeitungsergebnisSchuldnerverzeichnis
    Private mergebnisergaenzenderFehlertext As String

    ''' <summary>
    ''' Serializer cache shared by all instances, assigned on first access to SerializerXml.
    ''' </summary>
    Private Shared _serializerXml As XmlSerializer

#End Region

#Region "Properties"

    ''' <summary>
    ''' Written as the element ergebnis.code; the dotted name is what appears in the XML, not the
    ''' property name.
    ''' </summary>
    <XmlElement("ergebnis.code")>
    Public Property ergebniscode() As CodeVSTRVerarbeitungsergebnisSchuldnerverzeichnis
        Get
            Return mergebniscode
        End Get
        Set(value As CodeVSTRVerarbeitungsergebnisSchuldnerverzeichnis)
            mergebniscode = value
        End Set
    End Property

    ''' <summary>
    ''' Written as the element ergebnis.ergaenzenderFehlertext.
    ''' </summary>
    <XmlElement("ergebnis.ergaenzenderFehlertext")>
    Public Property ergebnisergaenzenderFehlertext() As String
        Get
            Return mergebnisergaenzenderFehlertext
        End Get
        Set(value As String)
            mergebnisergaenzenderFehlertext = value
        End Set
    End Property

    Private Shared ReadOnly Property SerializerXml As XmlSerializer
        Get
            ' Lazy creation: the serializer is built on first use and then reused for every later
            ' call.
            If _serializerXml Is Nothing Then
                _serializerXml = New XmlSerializerFactory().CreateSerializer(GetType(nachrichtvstrschuldnerverzeichnisverarbeitungsbestaetigungportal0900004FachdatenErgebnisDerVerarbeitung))
            End If
            Return _serializerXml
        End Get
    End Property

#End Region

#Region "Public Methods"

    ''' <summary>
    ''' Returns False when the code field is Nothing, so XmlSerializer omits the ergebnis.code
    ''' element.
    ''' </summary>
    Public Overridable Function ShouldSerializeergebniscode() As Boolean
        Return Not [Object].Equals(mergebniscode, Nothing)
    End Function

    Public Overridable Function ShouldSerializeergebnisergaenzenderFehlertext() As Boolean
        ' Tests the property rather than the field, and treats an empty string like Nothing: a
        ' value of "" returns False and no element is written, while "x" returns True and is
        ' written.
        Return Not String.IsNullOrEmpty(ergebnisergaenzenderFehlertext)
    End Function

    ''' <summary>
    ''' Serializes Me into a memory buffer with two-space indentation and one attribute per line,
    ''' then reads the buffer back as a string.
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
            ' Resetting the position to zero is required; otherwise ReadToEnd starts at the end of
            ' the written data and returns an empty string.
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
    ''' Both out-values are cleared first, so a False result always comes with obj Nothing and the
    ''' caught exception.
    ''' </summary>
    Public Shared Function Deserialize(input As String, ByRef obj As nachrichtvstrschuldnerverzeichnisverarbeitungsbestaetigungportal0900004FachdatenErgebnisDerVerarbeitung, ByRef exception As Exception) As Boolean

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
    ''' Shorter form that forwards to the three-argument overload and drops the exception.
    ''' </summary>
    Public Shared Function Deserialize(input As String, ByRef obj As nachrichtvstrschuldnerverzeichnisverarbeitungsbestaetigungportal0900004FachdatenErgebnisDerVerarbeitung) As Boolean

        Dim ex As Exception = Nothing
        Return Deserialize(input, obj, ex)

    End Function

    ''' <summary>
    ''' Exceptions are not caught here: a Nothing input throws ArgumentNullException, and bad XML
    ''' throws InvalidOperationException from the serializer.
    ''' </summary>
    Public Shared Function Deserialize(input As String) As nachrichtvstrschuldnerverzeichnisverarbeitungsbestaetigungportal0900004FachdatenErgebnisDerVerarbeitung

        Dim sr As StringReader = Nothing

        Try

            sr = New StringReader(input)
            Return DirectCast(SerializerXml.Deserialize(XmlReader.Create(sr)), nachrichtvstrschuldnerverzeichnisverarbeitungsbestaetigungportal0900004FachdatenErgebnisDerVerarbeitung)

        Finally

            If sr IsNot Nothing Then
                sr.Dispose()
            End If

        End Try

    End Function

    ''' <summary>
    ''' The caller owns the stream; it is read from its current position and left open.
    ''' </summary>
    Public Shared Function Deserialize(s As Stream) As nachrichtvstrschuldnerverzeichnisverarbeitungsbestaetigungportal0900004FachdatenErgebnisDerVerarbeitung
        Return DirectCast(SerializerXml.Deserialize(s), nachrichtvstrschuldnerverzeichnisverarbeitungsbestaetigungportal0900004FachdatenErgebnisDerVerarbeitung)
    End Function

    ''' <summary>
    ''' Wraps SaveToFile(String), converting any exception into a False result.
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
    ''' Serialize runs before the file is created, so a failure there leaves an existing file
    ''' unchanged. CreateText replaces the file's content, and WriteLine ends it with a line break.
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

            If sw IsNot Nothing Then
                sw.Dispose()
            End If

        End Try

    End Sub

    ''' <summary>
    ''' Clears obj before loading, so a failed load leaves it Nothing.
    ''' </summary>
    Public Shared Function LoadFromFile(fileName As String, ByRef obj As nachrichtvstrschuldnerverzeichnisverarbeitungsbestaetigungportal0900004FachdatenErgebnisDerVerarbeitung, ByRef exception As Exception) As Boolean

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
    ''' Forwards with a throwaway exception variable.
    ''' </summary>
    Public Shared Function LoadFromFile(fileName As String, ByRef obj As nachrichtvstrschuldnerverzeichnisverarbeitungsbestaetigungportal0900004FachdatenErgebnisDerVerarbeitung) As Boolean

        Dim ex As Exception = Nothing
        Return LoadFromFile(fileName, obj, ex)

    End Function

    ''' <summary>
    ''' The file must exist, because FileMode.Open does not create one. Its full text is read and
    ''' the file is closed before Deserialize(String) parses it.
    ''' </summary>
    Public Shared Function LoadFromFile(fileName As String) As nachrichtvstrschuldnerverzeichnisverarbeitungsbestaetigungportal0900004FachdatenErgebnisDerVerarbeitung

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
