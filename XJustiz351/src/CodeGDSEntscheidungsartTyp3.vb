' Serializes and deserializes Code.GDS.Entscheidungsart.Typ3 values, a subclass of Code, through
' XML strings, streams and files. A single serializer, built on its first use, serves every
' operation. SaveToFile writes out the result of Serialize, while LoadFromFile reads the entire
' file as text and hands it to the string Deserialize. Each throwing method has Boolean overloads
' that catch the failure and return False, optionally passing the exception back.
Option Explicit On
Option Strict On

Imports System.ComponentModel
Imports System.Xml.Serialization

<System.CodeDom.Compiler.GeneratedCodeAttribute("System.Xml", "4.8.9037.0"), _
 System.SerializableAttribute(), _
 System.ComponentModel.DesignerCategoryAttribute("code"), _
 System.Xml.Serialization.XmlTypeAttribute([Namespace]:="http://www.xjustiz.de", TypeName:="Code.GDS.Entscheidungsart.Typ3")> _
Public Class CodeGDSEntscheidungsartTyp3
    Inherits Code
    ''' <summary>
    ''' Lazily filled serializer shared across the whole class; it is Nothing before SerializerXml
    ''' first runs.
    ''' </summary>
    Private Shared _serializerXml As System.Xml.Serialization.XmlSerializer

    Private Shared ReadOnly Property SerializerXml As System.Xml.Serialization.XmlSerializer
        Get
            ' First access creates it, and later accesses reuse it.
            If (_serializerXml Is Nothing) Then
                _serializerXml = New XmlSerializerFactory().CreateSerializer(GetType(CodeGDSEntscheidungsartTyp3))
            End If
            Return _serializerXml
        End Get
    End Property

    ''' <summary>
    ''' Shadows the base member, so a Code-typed reference calls the base version instead. The
    ''' output uses two-space indentation and writes each attribute on a separate line.
    ''' </summary>
    Public Overridable Shadows Function Serialize() As String
        Dim r As IO.StreamReader = Nothing
        Dim m As IO.MemoryStream = Nothing
        Try
            m = New IO.MemoryStream
            Dim settings As New Xml.XmlWriterSettings()
            settings.Indent = True
            settings.IndentChars = ("  ")
            settings.NewLineOnAttributes = True
            Dim writer As Xml.XmlWriter = Xml.XmlWriter.Create(m, settings)
            SerializerXml.Serialize(writer, Me)
            ' Returns the stream to its start after writing; without this step ReadToEnd would
            ' read nothing and return an empty string.
            m.Seek(0, IO.SeekOrigin.Begin)
            r = New IO.StreamReader(m)
            Serialize = r.ReadToEnd
        Finally
            If Not (r Is Nothing) Then
                r.Dispose()
            End If
            If Not (m Is Nothing) Then
                m.Dispose()
            End If
        End Try
    End Function

    ''' <summary>
    ''' Both outputs start as Nothing, so if parsing throws, obj remains Nothing, exception stores
    ''' the error and the method returns False.
    ''' </summary>
    Public Shared Function Deserialize(ByVal input As String, ByRef obj As CodeGDSEntscheidungsartTyp3, ByRef exception As System.Exception) As Boolean
        exception = Nothing
        obj = Nothing
        Try
            obj = CodeGDSEntscheidungsartTyp3.Deserialize(input)
            Deserialize = True
        Catch ex As System.Exception
            exception = ex
            Deserialize = False
        End Try
    End Function

    ''' <summary>
    ''' Same outcome as the three-argument form, with the exception hidden from the caller.
    ''' </summary>
    Public Shared Function Deserialize(ByVal input As String, ByRef obj As CodeGDSEntscheidungsartTyp3) As Boolean
        Dim exception As System.Exception = Nothing
        Return Deserialize(input, obj, exception)
    End Function

    Public Shared Function Deserialize(ByVal input As String) As CodeGDSEntscheidungsartTyp3
        Dim r As IO.StringReader = Nothing
        Try
            r = New IO.StringReader(input)
            ' Throws when the input is not well-formed XML or its root does not match this type; a
            ' Nothing input already fails when the StringReader is built.
            Return CType(SerializerXml.Deserialize(Xml.XmlReader.Create(r)), CodeGDSEntscheidungsartTyp3)
        Finally
            If Not (r Is Nothing) Then
                r.Dispose()
            End If
        End Try
    End Function

    ''' <summary>
    ''' Starts at the stream's current position and leaves the stream open; the caller must dispose
    ''' it.
    ''' </summary>
    Public Shared Function Deserialize(ByVal s As System.IO.Stream) As CodeGDSEntscheidungsartTyp3
        Return CType(SerializerXml.Deserialize(s), CodeGDSEntscheidungsartTyp3)
    End Function

    Public Overridable Shadows Function SaveToFile(ByVal fileName As String, ByRef exception As System.Exception) As Boolean
        exception = Nothing
        Try
            SaveToFile(fileName)
            SaveToFile = True
        Catch e As System.Exception
            exception = e
            SaveToFile = False
        End Try
    End Function

    Public Overridable Shadows Sub SaveToFile(ByVal fileName As String)
        Dim s As IO.StreamWriter = Nothing
        Try
            ' Serializing first means a serialization error leaves any existing file untouched.
            Dim x As String = Me.Serialize
            Dim info As New System.IO.FileInfo(fileName)
            ' Creates the file or overwrites existing content.
            s = info.CreateText
            s.WriteLine(x)
            s.Close()
        Finally
            If Not (s Is Nothing) Then
                s.Dispose()
            End If
        End Try
    End Sub

    Public Shared Function LoadFromFile(ByVal fileName As String, ByRef obj As CodeGDSEntscheidungsartTyp3, ByRef exception As System.Exception) As Boolean
        exception = Nothing
        obj = Nothing
        Try
            obj = CodeGDSEntscheidungsartTyp3.LoadFromFile(fileName)
            LoadFromFile = True
        Catch ex As System.Exception
            exception = ex
            LoadFromFile = False
        End Try
    End Function

    Public Shared Function LoadFromFile(ByVal fileName As String, ByRef obj As CodeGDSEntscheidungsartTyp3) As Boolean
        Dim exception As System.Exception = Nothing
        Return LoadFromFile(fileName, obj, exception)
    End Function

    Public Shared Function LoadFromFile(ByVal fileName As String) As CodeGDSEntscheidungsartTyp3
        Dim file As System.IO.FileStream = Nothing
        Dim sr As System.IO.StreamReader = Nothing
        Try
            ' The file must already exist, because FileMode.Open throws when it is absent.
            file = New System.IO.FileStream(fileName, IO.FileMode.Open, IO.FileAccess.Read)
            sr = New IO.StreamReader(file)
            Dim xmlString As String = sr.ReadToEnd()
            ' Both handles are closed before the XML is parsed, so the file is not held during
            ' deserialization; the Finally disposals apply only if reading fails.
            sr.Close()
            file.Close()
            Return CodeGDSEntscheidungsartTyp3.Deserialize(xmlString)
        Finally
            If (file IsNot Nothing) Then
                file.Dispose()
            End If
            If (sr IsNot Nothing) Then
                sr.Dispose()
            End If
        End Try
    End Function
End Class
