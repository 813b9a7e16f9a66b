' Holds the recipient choice of a message header as one value in Item, whose runtime type selects
' which of four XML elements is written. Because the type is anonymous, it appears in the schema
' only inside its enclosing element, such as auswahl_empfaenger in the header. A shared serializer
' is created on first use. Serialize turns the choice into indented text, Deserialize reads it
' from text or a stream, and the file helpers go through that text. The Boolean overloads catch
' any exception and return it through a ByRef argument.
Imports System.IO
Imports System.Xml
Imports System.Xml.Serialization

''' <summary>
'''<para>
'''auswahl_empfaenger
'''</para>
''' </summary>
<Serializable> _
<System.CodeDom.Compiler.GeneratedCodeAttribute("System.Xml", "4.8.9037.0")> _
<System.ComponentModel.DesignerCategoryAttribute("code")> _
<System.Xml.Serialization.XmlTypeAttribute(AnonymousType:=True, [Namespace]:="http://www.xjustiz.de")> _
Public Class TypeGDSNachrichtenkopfAuswahl_empfaenger

    Private _shouldSerializeItem As Boolean

    ''' <summary>
    ''' Object-typed because it holds one of several unrelated types. The mapping on Item lists the
    ''' allowed types.
    ''' </summary>
    Private mitem As Object

    Private Shared _serializerXml As XmlSerializer

    ''' <summary>
    ''' Maps each runtime type to an element name. For example, a CodeGDSPolizeibehoerdenTyp3 value
    ''' is written as empfaenger.polizeibehoerde and a String as empfaenger.sonstige. On reading,
    ''' the element found decides the type stored in Item. Any other type has no mapping, and
    ''' serialization fails.
    ''' </summary>
    <System.Xml.Serialization.XmlElementAttribute("empfaenger.gericht", GetType(CodeGDSGerichteTyp3))> _
    <System.Xml.Serialization.XmlElementAttribute("empfaenger.polizeibehoerde", GetType(CodeGDSPolizeibehoerdenTyp3))> _
    <System.Xml.Serialization.XmlElementAttribute("empfaenger.rvTraeger", GetType(CodeGDSRVTraeger))> _
    <System.Xml.Serialization.XmlElementAttribute("empfaenger.sonstige", GetType(String))> _
    Public Property Item() As Object
        Get
            Return Me.mitem
        End Get
        Set
            Me.mitem = value
            _shouldSerializeItem = True
        End Set
    End Property

    ''' <summary>
    ''' True only when Item holds a value. With Nothing, the enclosing element is written without a
    ''' child.
    ''' </summary>
    Public Overridable Function ShouldSerializeItem() As Boolean
        Return Not Object.Equals(Me.mitem, Nothing)
    End Function

    ''' <summary>
    ''' Created once and reused by all serialization methods of this type.
    ''' </summary>
    Private Shared ReadOnly Property SerializerXml As XmlSerializer
        Get
            If _serializerXml Is Nothing Then
                _serializerXml = (New XmlSerializerFactory).CreateSerializer(GetType(TypeGDSNachrichtenkopfAuswahl_empfaenger))
            End If
            Return _serializerXml
        End Get
    End Property

    ''' <summary>
    ''' Produces a standalone document with this choice as root. When it is part of a header, the
    ''' header's serializer writes it instead.
    ''' </summary>
    Public Overridable Function Serialize() As String
        Dim str As String = Nothing
        Dim Sr As StreamReader = Nothing
        Dim Ms As MemoryStream = Nothing
        Try
            Ms = New MemoryStream
            Dim Xws As XmlWriterSettings = New XmlWriterSettings()
            With Xws
                .Indent = True
                .IndentChars = ("  ")
                .NewLineOnAttributes = True
            End With
            Dim Xw As XmlWriter = XmlWriter.Create(Ms, Xws)
            SerializerXml.Serialize(Xw, Me)
            ' The writer leaves the stream positioned at its end, so reading has to start again
            ' from position zero.
            Ms.Seek(0, SeekOrigin.Begin)
            Sr = New StreamReader(Ms)
            str = Sr.ReadToEnd()
        Finally
            If Not Sr Is Nothing Then
                Sr.Dispose()
            End If
            If Not Ms Is Nothing Then
                Ms.Dispose()
            End If
        End Try
        Return str
    End Function

    ''' <summary>
    ''' Resets both ByRef outputs first. False means obj is Nothing and exception holds the parse
    ''' error.
    ''' </summary>
    Public Shared Function Deserialize(ByVal input As String, ByRef obj As TypeGDSNachrichtenkopfAuswahl_empfaenger, ByRef exception As System.Exception) As Boolean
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

    Public Shared Function Deserialize(ByVal input As String, ByRef obj As TypeGDSNachrichtenkopfAuswahl_empfaenger) As Boolean
        Dim exception As System.Exception = Nothing
        Return Deserialize(input, obj, exception)
    End Function

    ''' <summary>
    ''' Throws for a Nothing string when the StringReader is built, and for an empty or malformed
    ''' document when the serializer parses it.
    ''' </summary>
    Public Shared Function Deserialize(ByVal input As String) As TypeGDSNachrichtenkopfAuswahl_empfaenger
        Dim Sr As StringReader = Nothing
        Try
            Sr = New StringReader(input)
            Return CType(SerializerXml.Deserialize(XmlReader.Create(Sr)), TypeGDSNachrichtenkopfAuswahl_empfaenger)
        Finally
            If Not Sr Is Nothing Then
                Sr.Dispose()
            End If
        End Try
    End Function

    ''' <summary>
    ''' Reads from the stream's current position and leaves it open for the caller to dispose.
    ''' </summary>
    Public Shared Function Deserialize(ByVal s As Stream) As TypeGDSNachrichtenkopfAuswahl_empfaenger
        Return CType(SerializerXml.Deserialize(s), TypeGDSNachrichtenkopfAuswahl_empfaenger)
    End Function

    Public Overridable Function SaveToFile(ByVal fileName As String, ByRef exception As System.Exception) As Boolean
        exception = Nothing
        Try
            SaveToFile(fileName)
            Return True
        Catch ex As System.Exception
            exception = ex
            Return False
        End Try
    End Function

    Public Overridable Sub SaveToFile(ByVal fileName As String)
        Dim Sw As StreamWriter = Nothing
        Try
            ' The text is produced before the file is touched, so a serialization failure doesn't
            ' truncate an existing file.
            Dim str As String = Serialize
            Dim Fi As FileInfo = New FileInfo(fileName)
            ' CreateText creates the file or overwrites an existing one, and WriteLine appends a
            ' line break after the XML.
            Sw = Fi.CreateText
            Sw.WriteLine(str)
            Sw.Close()
        Finally
            If Not Sw Is Nothing Then
                Sw.Dispose()
            End If
        End Try
    End Sub

    Public Shared Function LoadFromFile(ByVal fileName As String, ByRef obj As TypeGDSNachrichtenkopfAuswahl_empfaenger, ByRef exception As System.Exception) As Boolean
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

    Public Shared Function LoadFromFile(ByVal fileName As String, ByRef obj As TypeGDSNachrichtenkopfAuswahl_empfaenger) As Boolean
        Dim exception As System.Exception = Nothing
        Return LoadFromFile(fileName, obj, exception)
    End Function

    Public Shared Function LoadFromFile(ByVal fileName As String) As TypeGDSNachrichtenkopfAuswahl_empfaenger
        Dim Fs As FileStream = Nothing
        Dim Sr As StreamReader = Nothing
        Try
            ' FileMode.Open fails if the file doesn't exist, so no empty file is created on a
            ' wrong path.
            Fs = New FileStream(fileName, FileMode.Open, FileAccess.Read)
            Sr = New StreamReader(Fs)
            Dim str As String = Sr.ReadToEnd()
            Sr.Close()
            Fs.Close()
            ' Parsing starts only after both readers are closed. The Finally block disposes them
            ' again, which also covers a failure while reading.
            Return Deserialize(str)
        Finally
            If Not Fs Is Nothing Then
                Fs.Dispose()
            End If
            If Not Sr Is Nothing Then
                Sr.Dispose()
            End If
        End Try
    End Function
End Class
