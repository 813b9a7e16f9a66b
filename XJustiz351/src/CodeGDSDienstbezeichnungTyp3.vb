' Maps Code.GDS.Dienstbezeichnung.Typ3 values, which derive from Code, to and from XML text,
' streams and files. All conversions share a single serializer that is created on first use.
' Saving writes the string from Serialize to disk, and loading reads the whole file and passes it
' to the string Deserialize. Each throwing method has Boolean counterparts that catch the error,
' return False and pass the exception back through a ByRef argument.
Option Explicit On
Option Strict On

Imports System.ComponentModel
Imports System.Xml.Serialization

<System.CodeDom.Compiler.GeneratedCodeAttribute("System.Xml", "4.8.9037.0"), _
 System.SerializableAttribute(), _
 System.ComponentModel.DesignerCategoryAttribute("code"), _
 System.Xml.Serialization.XmlTypeAttribute([Namespace]:="http://www.xjustiz.de", TypeName:="Code.GDS.Dienstbezeichnung.Typ3")> _
Public Class CodeGDSDienstbezeichnungTyp3
    Inherits Code
    ''' <summary>
    ''' One serializer for the whole class, shared by every instance and static member; it is
    ''' Nothing until first requested.
    ''' </summary>
    Private Shared _serializerXml As System.Xml.Serialization.XmlSerializer

    Private Shared ReadOnly Property SerializerXml As System.Xml.Serialization.XmlSerializer
        Get
            ' Created lazily on first access, then returned unchanged by every later call.
            If (_serializerXml Is Nothing) Then
                _serializerXml = New XmlSerializerFactory().CreateSerializer(GetType(CodeGDSDienstbezeichnungTyp3))
            End If
            Return _serializerXml
        End Get
    End Property

    ''' <summary>
    ''' Shadows rather than overrides the base member, so callers holding a Code reference get the
    ''' base behaviour. The XML is indented by two spaces and puts each attribute on its own line.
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
            ' The stream position sits at the end after writing; seeking back to zero lets
            ' ReadToEnd return the XML instead of an empty string.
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
    ''' Clears obj and exception before trying, so a failed parse yields obj = Nothing with the
    ''' cause in exception, and the caller sees False instead of a throw.
    ''' </summary>
    Public Shared Function Deserialize(ByVal input As String, ByRef obj As CodeGDSDienstbezeichnungTyp3, ByRef exception As System.Exception) As Boolean
        exception = Nothing
        obj = Nothing
        Try
            obj = CodeGDSDienstbezeichnungTyp3.Deserialize(input)
            Deserialize = True
        Catch ex As System.Exception
            exception = ex
            Deserialize = False
        End Try
    End Function

    ''' <summary>
    ''' Convenience form that discards the exception detail.
    ''' </summary>
    Public Shared Function Deserialize(ByVal input As String, ByRef obj As CodeGDSDienstbezeichnungTyp3) As Boolean
        Dim exception As System.Exception = Nothing
        Return Deserialize(input, obj, exception)
    End Function

    Public Shared Function Deserialize(ByVal input As String) As CodeGDSDienstbezeichnungTyp3
        Dim r As IO.StringReader = Nothing
        Try
            r = New IO.StringReader(input)
            ' Throws if the text is not well-formed XML or its root does not match this type; a
            ' Nothing input fails earlier, in the StringReader constructor.
            Return CType(SerializerXml.Deserialize(Xml.XmlReader.Create(r)), CodeGDSDienstbezeichnungTyp3)
        Finally
            If Not (r Is Nothing) Then
                r.Dispose()
            End If
        End Try
    End Function

    ''' <summary>
    ''' Parsing starts at the stream's current position, and the stream is not closed here; the
    ''' caller keeps ownership of it.
    ''' </summary>
    Public Shared Function Deserialize(ByVal s As System.IO.Stream) As CodeGDSDienstbezeichnungTyp3
        Return CType(SerializerXml.Deserialize(s), CodeGDSDienstbezeichnungTyp3)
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
            ' Produces the XML before touching the file, so a serialization failure leaves an
            ' existing file as it was.
            Dim x As String = Me.Serialize
            Dim info As New System.IO.FileInfo(fileName)
            ' Creates a new file or truncates an existing one.
            s = info.CreateText
            s.WriteLine(x)
            s.Close()
        Finally
            If Not (s Is Nothing) Then
                s.Dispose()
            End If
        End Try
    End Sub

    Public Shared Function LoadFromFile(ByVal fileName As String, ByRef obj As CodeGDSDienstbezeichnungTyp3, ByRef exception As System.Exception) As Boolean
        exception = Nothing
        obj = Nothing
        Try
            obj = CodeGDSDienstbezeichnungTyp3.LoadFromFile(fileName)
            LoadFromFile = True
        Catch ex As System.Exception
            exception = ex
            LoadFromFile = False
        End Try
    End Function

    Public Shared Function LoadFromFile(ByVal fileName As String, ByRef obj As CodeGDSDienstbezeichnungTyp3) As Boolean
        Dim exception As System.Exception = Nothing
        Return LoadFromFile(fileName, obj, exception)
    End Function

    Public Shared Function LoadFromFile(ByVal fileName As String) As CodeGDSDienstbezeichnungTyp3
        Dim file As System.IO.FileStream = Nothing
        Dim sr As System.IO.StreamReader = Nothing
        Try
            ' FileMode.Open requires the file to exist and throws if it does not.
            file = New System.IO.FileStream(fileName, IO.FileMode.Open, IO.FileAccess.Read)
            sr = New IO.StreamReader(file)
            Dim xmlString As String = sr.ReadToEnd()
            ' Closing the reader and the file before deserializing releases the file handle first;
            ' the later disposals only take effect if reading throws.
            sr.Close()
            file.Close()
            Return CodeGDSDienstbezeichnungTyp3.Deserialize(xmlString)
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
