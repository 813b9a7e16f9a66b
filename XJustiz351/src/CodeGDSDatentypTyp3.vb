' Converts Code.GDS.Datentyp.Typ3 values, a subclass of Code, to and from XML strings, streams and
' files. Every path goes through one shared serializer that is built on first use. SaveToFile
' writes whatever Serialize produces, and LoadFromFile reads the file into a string for the string
' Deserialize. Each operation that can throw also has Boolean forms that return False and hand
' back the caught exception.
Option Explicit On
Option Strict On

Imports System.ComponentModel
Imports System.Xml.Serialization

<System.CodeDom.Compiler.GeneratedCodeAttribute("System.Xml", "4.8.9037.0"), _
 System.SerializableAttribute(), _
 System.ComponentModel.DesignerCategoryAttribute("code"), _
 System.Xml.Serialization.XmlTypeAttribute([Namespace]:="http://www.xjustiz.de", TypeName:="Code.GDS.Datentyp.Typ3")> _
Public Class CodeGDSDatentypTyp3
    Inherits Code
    ''' <summary>
    ''' Cached serializer shared by all instances and static calls of this class; it stays Nothing
    ''' until SerializerXml first runs.
    ''' </summary>
    Private Shared _serializerXml As System.Xml.Serialization.XmlSerializer

    Private Shared ReadOnly Property SerializerXml As System.Xml.Serialization.XmlSerializer
        Get
            ' Built once on first access and reused by every later call.
            If (_serializerXml Is Nothing) Then
                _serializerXml = New XmlSerializerFactory().CreateSerializer(GetType(CodeGDSDatentypTyp3))
            End If
            Return _serializerXml
        End Get
    End Property

    ''' <summary>
    ''' Shadows the base member, so a call through a Code-typed reference runs the base version
    ''' instead. The output is indented by two spaces, with each attribute on its own line.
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
            ' Rewinds the stream because writing left the position at the end; without this,
            ' ReadToEnd would return an empty string.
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
    ''' Resets both outputs first, so on failure obj is Nothing, exception holds the cause and
    ''' nothing is thrown.
    ''' </summary>
    Public Shared Function Deserialize(ByVal input As String, ByRef obj As CodeGDSDatentypTyp3, ByRef exception As System.Exception) As Boolean
        exception = Nothing
        obj = Nothing
        Try
            obj = CodeGDSDatentypTyp3.Deserialize(input)
            Deserialize = True
        Catch ex As System.Exception
            exception = ex
            Deserialize = False
        End Try
    End Function

    ''' <summary>
    ''' Drops the exception and reports only success or failure.
    ''' </summary>
    Public Shared Function Deserialize(ByVal input As String, ByRef obj As CodeGDSDatentypTyp3) As Boolean
        Dim exception As System.Exception = Nothing
        Return Deserialize(input, obj, exception)
    End Function

    Public Shared Function Deserialize(ByVal input As String) As CodeGDSDatentypTyp3
        Dim r As IO.StringReader = Nothing
        Try
            r = New IO.StringReader(input)
            ' Malformed XML, or XML whose root does not match this type, makes the serializer
            ' throw; a Nothing input already fails when the StringReader is built.
            Return CType(SerializerXml.Deserialize(Xml.XmlReader.Create(r)), CodeGDSDatentypTyp3)
        Finally
            If Not (r Is Nothing) Then
                r.Dispose()
            End If
        End Try
    End Function

    ''' <summary>
    ''' Reads from the stream's current position and leaves the stream open for the caller to
    ''' dispose.
    ''' </summary>
    Public Shared Function Deserialize(ByVal s As System.IO.Stream) As CodeGDSDatentypTyp3
        Return CType(SerializerXml.Deserialize(s), CodeGDSDatentypTyp3)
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
            ' Serializing before the file is opened means an error here leaves any existing file
            ' unchanged.
            Dim x As String = Me.Serialize
            Dim info As New System.IO.FileInfo(fileName)
            ' Creates the file, or overwrites it if it already exists.
            s = info.CreateText
            s.WriteLine(x)
            s.Close()
        Finally
            If Not (s Is Nothing) Then
                s.Dispose()
            End If
        End Try
    End Sub

    Public Shared Function LoadFromFile(ByVal fileName As String, ByRef obj As CodeGDSDatentypTyp3, ByRef exception As System.Exception) As Boolean
        exception = Nothing
        obj = Nothing
        Try
            obj = CodeGDSDatentypTyp3.LoadFromFile(fileName)
            LoadFromFile = True
        Catch ex As System.Exception
            exception = ex
            LoadFromFile = False
        End Try
    End Function

    Public Shared Function LoadFromFile(ByVal fileName As String, ByRef obj As CodeGDSDatentypTyp3) As Boolean
        Dim exception As System.Exception = Nothing
        Return LoadFromFile(fileName, obj, exception)
    End Function

    Public Shared Function LoadFromFile(ByVal fileName As String) As CodeGDSDatentypTyp3
        Dim file As System.IO.FileStream = Nothing
        Dim sr As System.IO.StreamReader = Nothing
        Try
            ' The file must already exist, because FileMode.Open throws otherwise.
            file = New System.IO.FileStream(fileName, IO.FileMode.Open, IO.FileAccess.Read)
            sr = New IO.StreamReader(file)
            Dim xmlString As String = sr.ReadToEnd()
            ' Both handles are closed before parsing, so the file is not held open during
            ' deserialization; the Finally block only matters when reading fails.
            sr.Close()
            file.Close()
            Return CodeGDSDatentypTyp3.Deserialize(xmlString)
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
