' Holds one Boolean flag and an optional nested object, and converts them to and from XML through
' a single XmlSerializer that is built lazily and shared by all instances. Serialize renders the
' object as an indented string, and SaveToFile writes that string to disk. LoadFromFile reads a
' file whole and passes the text to Deserialize(String), which parses it through the shared
' serializer. When an instance sits inside another serialized type, that type's serializer handles
' it, so the constructor default and the ShouldSerialize methods here still apply but Serialize
' here is not called.
Imports System.IO
Imports System.Xml
Imports System.Xml.Serialization

<System.CodeDom.Compiler.GeneratedCodeAttribute("System.Xml", "4.8.9037.0")>
<System.ComponentModel.DesignerCategoryAttribute("code")>
<System.SerializableAttribute()>
<System.Xml.Serialization.XmlTypeAttribute("Type.ZVSTR.ErmittlungSchuldneranschrift", [Namespace]:="http://www.xjustiz.de")>
Public Class TypeZVSTRErmittlungSchuldneranschrift

    Inherits Object

    Private _shouldSerializetraegerGesetzlicheRentenversicherung As Boolean

    Private mtraegerGesetzlicheRentenversicherung As Boolean

    Private mberufsstaendischeVersorgungseinrichtung As TypeZVSTRErmittlungSchuldneranschriftBerufsstaendischeVersorgungseinrichtung

    ''' <summary>
    ''' XmlSerializer creates objects through this constructor and then assigns only the elements
    ''' found in the input, so a document without traegerGesetzlicheRentenversicherung deserializes
    ''' with True, not False.
    ''' </summary>
    Public Sub New()
        Me.mtraegerGesetzlicheRentenversicherung = True
    End Sub

    Public Property traegerGesetzlicheRentenversicherung() As Boolean
        Set(value As Boolean)
            Me.mtraegerGesetzlicheRentenversicherung = value
            Me._shouldSerializetraegerGesetzlicheRentenversicherung = True
        End Set
        Get
            Return Me.mtraegerGesetzlicheRentenversicherung
        End Get
    End Property

    ''' <summary>
    ''' Nothing is a valid value here and means the element is left out of the XML.
    ''' </summary>
    Public Property berufsstaendischeVersorgungseinrichtung() As TypeZVSTRErmittlungSchuldneranschriftBerufsstaendischeVersorgungseinrichtung
        Set(value As TypeZVSTRErmittlungSchuldneranschriftBerufsstaendischeVersorgungseinrichtung)
            Me.mberufsstaendischeVersorgungseinrichtung = value
        End Set
        Get
            Return Me.mberufsstaendischeVersorgungseinrichtung
        End Get
    End Property

    Private Shared ReadOnly Property SerializerXml() As XmlSerializer
        Get
            ' Built on first access and reused by every later Serialize and Deserialize call of
            ' this type, since creating an XmlSerializer is expensive.
            If (_serializerXml Is Nothing) Then
                _serializerXml = (New XmlSerializerFactory()).CreateSerializer(GetType(TypeZVSTRErmittlungSchuldneranschrift))
            End If
            Return _serializerXml
        End Get
    End Property

    Private Shared _serializerXml As XmlSerializer

    ''' <summary>
    ''' The Boolean is boxed before Object.Equals compares it with Nothing, and a boxed value is
    ''' never a null reference, so this returns True for both True and False and the element is
    ''' always written.
    ''' </summary>
    Public Overridable Function ShouldSerializetraegerGesetzlicheRentenversicherung() As Boolean
        Return Not Equals(Me.mtraegerGesetzlicheRentenversicherung, Nothing)
    End Function

    ''' <summary>
    ''' False only when no nested object is set, which makes XmlSerializer omit the element instead
    ''' of writing an empty one.
    ''' </summary>
    Public Overridable Function ShouldSerializeberufsstaendischeVersorgungseinrichtung() As Boolean
        Return Not Equals(Me.mberufsstaendischeVersorgungseinrichtung, Nothing)
    End Function

    Public Overridable Function Serialize() As String
        Dim sr As StreamReader = Nothing
        Dim ms As MemoryStream = Nothing
        Try
            ms = New MemoryStream()
            Dim xmlwriterSettings As XmlWriterSettings = New XmlWriterSettings With {
                .Indent = True,
                .IndentChars = "  ",
                .NewLineOnAttributes = True
            }
            Dim writer As XmlWriter = XmlWriter.Create(ms, xmlwriterSettings)
            SerializerXml.Serialize(writer, Me)
            ' Serialization leaves the position at the end of the stream; without rewinding,
            ' ReadToEnd would return an empty string.
            ms.Seek(0, SeekOrigin.Begin)
            sr = New StreamReader(ms)
            Return sr.ReadToEnd()
        Finally
            If (sr IsNot Nothing) Then
                sr.Dispose()
            End If
            If (ms IsNot Nothing) Then
                ms.Dispose()
            End If
        End Try
    End Function

    ''' <summary>
    ''' Never throws: a Nothing input (ArgumentNullException from StringReader) or malformed XML
    ''' (InvalidOperationException from the serializer) comes back as False, with obj Nothing and
    ''' the error in exception.
    ''' </summary>
    Public Shared Function Deserialize(input As String, ByRef obj As TypeZVSTRErmittlungSchuldneranschrift, ByRef exception As System.Exception) As Boolean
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

    Public Shared Function Deserialize(input As String, ByRef obj As TypeZVSTRErmittlungSchuldneranschrift) As Boolean
        Dim lastException As System.Exception = Nothing
        Return Deserialize(input, obj, lastException)
    End Function

    Public Shared Function Deserialize(input As String) As TypeZVSTRErmittlungSchuldneranschrift
        Dim sr As StringReader = Nothing
        Try
            ' A Nothing input throws here before sr is assigned, so the Finally block has nothing
            ' to dispose and the exception propagates.
            sr = New StringReader(input)
            Return DirectCast(SerializerXml.Deserialize(System.Xml.XmlReader.Create(sr)), TypeZVSTRErmittlungSchuldneranschrift)
        Finally
            If (sr IsNot Nothing) Then
                sr.Dispose()
            End If
        End Try
    End Function

    ''' <summary>
    ''' Nothing in this method disposes s, so closing the stream stays with the caller; parsing
    ''' starts at the stream's current position.
    ''' </summary>
    Public Shared Function Deserialize(s As System.IO.Stream) As TypeZVSTRErmittlungSchuldneranschrift
        Return DirectCast(SerializerXml.Deserialize(s), TypeZVSTRErmittlungSchuldneranschrift)
    End Function

    Public Overridable Function SaveToFile(fileName As String, ByRef exception As System.Exception) As Boolean
        exception = Nothing
        Try
            Me.SaveToFile(fileName)
            Return True
        Catch ex As System.Exception
            exception = ex
            Return False
        End Try
    End Function

    Public Overridable Sub SaveToFile(fileName As String)
        Dim writer As StreamWriter = Nothing
        Try
            ' Serializing before the file is opened means a serialization failure leaves an
            ' existing file untouched.
            Dim xmlString As String = Me.Serialize()
            Dim info As FileInfo = New FileInfo(fileName)
            ' CreateText creates the file or overwrites an existing one, and WriteLine adds a line
            ' break, so the saved text is one newline longer than what Serialize returns.
            writer = info.CreateText()
            writer.WriteLine(xmlString)
            writer.Close()
        Finally
            If (writer IsNot Nothing) Then
                writer.Dispose()
            End If
        End Try
    End Sub

    Public Shared Function LoadFromFile(fileName As String, ByRef obj As TypeZVSTRErmittlungSchuldneranschrift, ByRef exception As System.Exception) As Boolean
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

    Public Shared Function LoadFromFile(fileName As String, ByRef obj As TypeZVSTRErmittlungSchuldneranschrift) As Boolean
        Dim lastException As System.Exception = Nothing
        Return LoadFromFile(fileName, obj, lastException)
    End Function

    Public Shared Function LoadFromFile(fileName As String) As TypeZVSTRErmittlungSchuldneranschrift
        Dim stream As FileStream = Nothing
        Dim sr As StreamReader = Nothing
        Try
            stream = New FileStream(fileName, FileMode.Open, FileAccess.Read)
            sr = New StreamReader(stream)
            Dim xmlString As String = sr.ReadToEnd()
            ' Closing both before parsing releases the file while Deserialize runs; the Finally
            ' disposals cover a failed read and have no further effect after Close.
            sr.Close()
            stream.Close()
            Return Deserialize(xmlString)
        Finally
            If (stream IsNot Nothing) Then
                stream.Dispose()
            End If
            If (sr IsNot Nothing) Then
                sr.Dispose()
            End If
        End Try
    End Function
End Class
