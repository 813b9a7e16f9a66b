' Turns Code.GDS.Dokumenttyp.Typ3 values, derived from Code, into XML strings, streams or files,
' and reads them back. Every route uses the same serializer, which is built lazily on first use.
' SaveToFile persists the Serialize output, and LoadFromFile pulls the whole file into a string
' before calling the string Deserialize. Each throwing call also comes in Boolean forms that
' report failure through the return value and an optional exception output.
Option Explicit On
Option Strict On

Imports System.ComponentModel
Imports System.Xml.Serialization

<System.CodeDom.Compiler.GeneratedCodeAttribute("System.Xml", "4.8.9037.0"), _
 System.SerializableAttribute(), _
 System.ComponentModel.DesignerCategoryAttribute("code"), _
 System.Xml.Serialization.XmlTypeAttribute([Namespace]:="http://www.xjustiz.de", TypeName:="Code.GDS.Dokumenttyp.Typ3")> _
Public Class CodeGDSDokumenttypTyp3
    Inherits Code
    ''' <summary>
    ''' Shared serializer for this type, used by all instances and static calls; it is Nothing until
    ''' first accessed.
    ''' </summary>
    Private Shared _serializerXml As System.Xml.Serialization.XmlSerializer

    Private Shared ReadOnly Property SerializerXml As System.Xml.Serialization.XmlSerializer
        Get
            ' Built on the first request and kept for every call after that.
            If (_serializerXml Is Nothing) Then
                _serializerXml = New XmlSerializerFactory().CreateSerializer(GetType(CodeGDSDokumenttypTyp3))
            End If
            Return _serializerXml
        End Get
    End Property

    ''' <summary>
    ''' Shadows the base member, so the base version runs when the object is typed as Code. The text
    ''' is indented by two spaces, and each attribute goes on its own line.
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
            ' Writing leaves the position at the end of the stream; rewinding to zero is what lets
            ' ReadToEnd return the XML.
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
    ''' Sets obj and exception to Nothing before parsing, so a failure returns False with obj still
    ''' Nothing and the caught error in exception.
    ''' </summary>
    Public Shared Function Deserialize(ByVal input As String, ByRef obj As CodeGDSDokumenttypTyp3, ByRef exception As System.Exception) As Boolean
        exception = Nothing
        obj = Nothing
        Try
            obj = CodeGDSDokumenttypTyp3.Deserialize(input)
            Deserialize = True
        Catch ex As System.Exception
            exception = ex
            Deserialize = False
        End Try
    End Function

    ''' <summary>
    ''' Variant that reports only True or False and discards the exception.
    ''' </summary>
    Public Shared Function Deserialize(ByVal input As String, ByRef obj As CodeGDSDokumenttypTyp3) As Boolean
        Dim exception As System.Exception = Nothing
        Return Deserialize(input, obj, exception)
    End Function

    Public Shared Function Deserialize(ByVal input As String) As CodeGDSDokumenttypTyp3
        Dim r As IO.StringReader = Nothing
        Try
            r = New IO.StringReader(input)
            ' Ill-formed XML, or XML whose root does not match this type, causes the serializer to
            ' throw; a Nothing input fails already at the StringReader.
            Return CType(SerializerXml.Deserialize(Xml.XmlReader.Create(r)), CodeGDSDokumenttypTyp3)
        Finally
            If Not (r Is Nothing) Then
                r.Dispose()
            End If
        End Try
    End Function

    ''' <summary>
    ''' The stream is read from wherever it currently stands and stays open; disposing it is up to
    ''' the caller.
    ''' </summary>
    Public Shared Function Deserialize(ByVal s As System.IO.Stream) As CodeGDSDokumenttypTyp3
        Return CType(SerializerXml.Deserialize(s), CodeGDSDokumenttypTyp3)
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
            ' The XML is built before the file is opened, so if serialization fails, an existing
            ' file is left intact.
            Dim x As String = Me.Serialize
            Dim info As New System.IO.FileInfo(fileName)
            ' Opens a new file or overwrites an existing one.
            s = info.CreateText
            s.WriteLine(x)
            s.Close()
        Finally
            If Not (s Is Nothing) Then
                s.Dispose()
            End If
        End Try
    End Sub

    Public Shared Function LoadFromFile(ByVal fileName As String, ByRef obj As CodeGDSDokumenttypTyp3, ByRef exception As System.Exception) As Boolean
        exception = Nothing
        obj = Nothing
        Try
            obj = CodeGDSDokumenttypTyp3.LoadFromFile(fileName)
            LoadFromFile = True
        Catch ex As System.Exception
            exception = ex
            LoadFromFile = False
        End Try
    End Function

    Public Shared Function LoadFromFile(ByVal fileName As String, ByRef obj As CodeGDSDokumenttypTyp3) As Boolean
        Dim exception As System.Exception = Nothing
        Return LoadFromFile(fileName, obj, exception)
    End Function

    Public Shared Function LoadFromFile(ByVal fileName As String) As CodeGDSDokumenttypTyp3
        Dim file As System.IO.FileStream = Nothing
        Dim sr As System.IO.StreamReader = Nothing
        Try
            ' A missing file makes FileMode.Open throw.
            file = New System.IO.FileStream(fileName, IO.FileMode.Open, IO.FileAccess.Read)
            sr = New IO.StreamReader(file)
            Dim xmlString As String = sr.ReadToEnd()
            ' The reader and the file are closed before parsing so the handle is free early; the
            ' Finally block handles cleanup when reading throws.
            sr.Close()
            file.Close()
            Return CodeGDSDokumenttypTyp3.Deserialize(xmlString)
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
