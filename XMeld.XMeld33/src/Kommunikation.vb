' Holds one communication entry: a kanal code of type CodeErreichbarkeit plus the kennung and
' zusatz strings, each written as an unqualified child element. XmlSerializer finds the
' ShouldSerialize functions by name and uses them to leave unset values out of the output.
' Serialization, saving and loading follow the same pattern as the other message types: a shared
' serializer built on first use, indented XML rendered in memory, and file loads that read the
' whole text before parsing it with Deserialize(String). The Boolean overloads report failure as
' False instead of throwing.
Imports System
Imports System.IO
Imports System.Xml
Imports System.Xml.Schema
Imports System.Xml.Serialization
Imports System.ComponentModel

<System.SerializableAttribute(),
 System.CodeDom.Compiler.GeneratedCodeAttribute("System.Xml", "4.8.9037.0"),
 System.ComponentModel.DesignerCategoryAttribute("code"),
 System.Xml.Serialization.XmlTypeAttribute([Namespace]:="http://www.osci.de/xinneres/kommunikation/5")>
Public Class Kommunikation
    ''' <summary>
    ''' These are the backing fields for kanal, kennung and zusatz. The ShouldSerialize functions
    ''' read them, either directly or through the properties, to decide which child elements appear.
    ''' </summary>
    Private mkanal As CodeErreichbarkeit
    Private mkennung As String
    Private mzusatz As String
    Public Sub New()
    End Sub
    ''' <summary>
    ''' With the unqualified form, the kanal child element carries no namespace of its own, while
    ''' the enclosing type keeps the namespace set on the class.
    ''' </summary>
    <System.Xml.Serialization.XmlElementAttribute(Form:=System.Xml.Schema.XmlSchemaForm.Unqualified)>
    Public Property kanal() As CodeErreichbarkeit
        Get
            Return Me.mkanal
        End Get
        Set(ByVal value As CodeErreichbarkeit)
            Me.mkanal = value
        End Set
    End Property
    <System.Xml.Serialization.XmlElementAttribute(Form:=System.Xml.Schema.XmlSchemaForm.Unqualified)>
    Public Property kennung() As String
        Get
            Return Me.mkennung
        End Get
        Set(ByVal value As String)
            Me.mkennung = value
        End Set
    End Property
    <System.Xml.Serialization.XmlElementAttribute(Form:=System.Xml.Schema.XmlSchemaForm.Unqualified)>
    Public Property zusatz() As String
        Get
            Return Me.mzusatz
        End Get
        Set(ByVal value As String)
            Me.mzusatz = value
        End Set
    End Property
    ''' <summary>
    ''' Created for Kommunikation on the first read of SerializerXml and reused by every later
    ''' serialize and deserialize call.
    ''' </summary>
    Private Shared _serializerXml As XmlSerializer
    Private Shared ReadOnly Property SerializerXml As XmlSerializer
        Get
            If _serializerXml Is Nothing Then
                Dim factory As XmlSerializerFactory = New XmlSerializerFactory
                _serializerXml = factory.CreateSerializer(GetType(Kommunikation))
            End If
            Return _serializerXml
        End Get
    End Property
    ''' <summary>
    ''' The serializer calls this before writing kanal. When the field is Nothing, the element is
    ''' left out entirely rather than written empty.
    ''' </summary>
    Public Overridable Function ShouldSerializekanal() As Boolean
        Return Not Object.Equals(Me.mkanal, Nothing)
    End Function
    ''' <summary>
    ''' Null and empty strings are both skipped. So a kennung set to an empty string comes back as
    ''' Nothing after Serialize followed by Deserialize, because the element is absent.
    ''' </summary>
    Public Overridable Function ShouldSerializekennung() As Boolean
        Return Not String.IsNullOrEmpty(Me.kennung)
    End Function
    ''' <summary>
    ''' Uses the same rule as kennung: an empty zusatz is not written, and on reading it stays
    ''' Nothing.
    ''' </summary>
    Public Overridable Function ShouldSerializezusatz() As Boolean
        Return Not String.IsNullOrEmpty(Me.zusatz)
    End Function
    Public Overridable Function Serialize() As String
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
            ' Rewinds the stream to the start so the reader returns the XML just written, not an
            ' empty string.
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
    ''' Clears both out parameters before trying. On any exception, obj stays Nothing, the cause
    ''' goes into exception, and the result is False.
    ''' </summary>
    Public Shared Function Deserialize(ByVal input As String, ByRef obj As Kommunikation, ByRef exception As System.Exception) As Boolean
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
    Public Shared Function Deserialize(ByVal input As String, ByRef obj As Kommunikation) As Boolean
        Dim ex As System.Exception = Nothing
        Return Deserialize(input, obj, ex)
    End Function
    ''' <summary>
    ''' Parses XML text through an XmlReader over a StringReader. Input of Nothing or a root element
    ''' that does not match throws, and the Boolean overloads turn that into False.
    ''' </summary>
    Public Shared Function Deserialize(ByVal input As String) As Kommunikation
        Dim textReader As StringReader = Nothing
        Try
            textReader = New StringReader(input)
            Return CType(SerializerXml.Deserialize(XmlTextReader.Create(textReader)), Kommunikation)
        Finally
            If textReader IsNot Nothing Then
                textReader.Dispose()
            End If
        End Try
    End Function
    ''' <summary>
    ''' Deserializes from the stream's current position and does not close it, so the caller keeps
    ''' ownership.
    ''' </summary>
    Public Shared Function Deserialize(ByVal s As Stream) As Kommunikation
        Return CType(SerializerXml.Deserialize(s), Kommunikation)
    End Function
    Public Overridable Function SaveToFile(ByVal fileName As String, ByRef exception As System.Exception) As Boolean
        exception = Nothing
        Try
            SaveToFile(fileName)
            Return True
        Catch e As System.Exception
            exception = e
            Return False
        End Try
    End Function
    Public Overridable Sub SaveToFile(ByVal fileName As String)
        Dim writer As StreamWriter = Nothing
        Try
            ' Builds the XML string before touching the file, so a failure in Serialize does not
            ' truncate an existing file.
            Dim serializedDataString As String = Serialize()
            Dim info As FileInfo = New FileInfo(fileName)
            writer = info.CreateText()
            ' Writes the XML followed by a line break. The loader reads that trailing whitespace
            ' back harmlessly.
            writer.WriteLine(serializedDataString)
            writer.Close()
        Finally
            If writer IsNot Nothing Then
                writer.Dispose()
            End If
        End Try
    End Sub
    Public Shared Function LoadFromFile(ByVal fileName As String, ByRef obj As Kommunikation, ByRef exception As System.Exception) As Boolean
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
    Public Shared Function LoadFromFile(ByVal fileName As String, ByRef obj As Kommunikation) As Boolean
        Dim ex As System.Exception = Nothing
        Return LoadFromFile(fileName, obj, ex)
    End Function
    Public Shared Function LoadFromFile(ByVal fileName As String) As Kommunikation
        Dim stream As FileStream = Nothing
        Dim reader As StreamReader = Nothing
        Try
            ' Opens the file read-only with FileMode.Open, so a missing file throws instead of
            ' creating an empty one.
            stream = New FileStream(fileName, FileMode.Open, FileAccess.Read)
            reader = New StreamReader(stream)
            ' Loads the full text and closes the file first, then parses the string with
            ' Deserialize(String).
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
