' Handles serialization of Code.GDS.Dokumentklasse.Typ3 values, a Code subclass, to XML strings,
' streams and files, and back. One serializer, built when first needed, serves every method.
' SaveToFile stores the result of Serialize, and LoadFromFile loads the file as text and defers to
' the string Deserialize. Each throwing operation is paired with Boolean variants that catch the
' exception, return False and optionally report the exception to the caller.
Option Explicit On
Option Strict On

Imports System.ComponentModel
Imports System.Xml.Serialization

<System.CodeDom.Compiler.GeneratedCodeAttribute("System.Xml", "4.8.9037.0"), _
 System.SerializableAttribute(), _
 System.ComponentModel.DesignerCategoryAttribute("code"), _
 System.Xml.Serialization.XmlTypeAttribute([Namespace]:="http://www.xjustiz.de", TypeName:="Code.GDS.Dokumentklasse.Typ3")> _
Public Class CodeGDSDokumentklasseTyp3
    Inherits Code
    ''' <summary>
    ''' Class-wide serializer cache, shared across instances and static calls; it holds Nothing
    ''' until SerializerXml is first read.
    ''' </summary>
    Private Shared _serializerXml As System.Xml.Serialization.XmlSerializer

    Private Shared ReadOnly Property SerializerXml As System.Xml.Serialization.XmlSerializer
        Get
            ' Created on the first call and reused afterwards.
            If (_serializerXml Is Nothing) Then
                _serializerXml = New XmlSerializerFactory().CreateSerializer(GetType(CodeGDSDokumentklasseTyp3))
            End If
            Return _serializerXml
        End Get
    End Property

    ''' <summary>
    ''' Because this member shadows the base member, it runs only when called through this type, not
    ''' through a Code reference. The XML is written with two-space indentation and one attribute
    ''' per line.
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
            ' Moves back to the start of the stream, which the writer left at its end; otherwise
            ' ReadToEnd would yield an empty string.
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
    ''' Both ByRef outputs are cleared up front, so after a failure obj is Nothing and exception
    ''' carries the error, while the method itself returns False instead of throwing.
    ''' </summary>
    Public Shared Function Deserialize(ByVal input As String, ByRef obj As CodeGDSDokumentklasseTyp3, ByRef exception As System.Exception) As Boolean
        exception = Nothing
        obj = Nothing
        Try
            obj = CodeGDSDokumentklasseTyp3.Deserialize(input)
            Deserialize = True
        Catch ex As System.Exception
            exception = ex
            Deserialize = False
        End Try
    End Function

    ''' <summary>
    ''' Same as the three-argument form, but without exposing the exception.
    ''' </summary>
    Public Shared Function Deserialize(ByVal input As String, ByRef obj As CodeGDSDokumentklasseTyp3) As Boolean
        Dim exception As System.Exception = Nothing
        Return Deserialize(input, obj, exception)
    End Function

    Public Shared Function Deserialize(ByVal input As String) As CodeGDSDokumentklasseTyp3
        Dim r As IO.StringReader = Nothing
        Try
            r = New IO.StringReader(input)
            ' Bad XML, or a root that does not match this type, raises an exception from the
            ' serializer; a Nothing input is rejected by the StringReader.
            Return CType(SerializerXml.Deserialize(Xml.XmlReader.Create(r)), CodeGDSDokumentklasseTyp3)
        Finally
            If Not (r Is Nothing) Then
                r.Dispose()
            End If
        End Try
    End Function

    ''' <summary>
    ''' Consumes the stream from its current position and does not dispose it, so the caller stays
    ''' responsible for closing it.
    ''' </summary>
    Public Shared Function Deserialize(ByVal s As System.IO.Stream) As CodeGDSDokumentklasseTyp3
        Return CType(SerializerXml.Deserialize(s), CodeGDSDokumentklasseTyp3)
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
            ' Serialization runs before the file is opened, so a failure here cannot damage an
            ' existing file.
            Dim x As String = Me.Serialize
            Dim info As New System.IO.FileInfo(fileName)
            ' Creates the file, replacing any existing content.
            s = info.CreateText
            s.WriteLine(x)
            s.Close()
        Finally
            If Not (s Is Nothing) Then
                s.Dispose()
            End If
        End Try
    End Sub

    Public Shared Function LoadFromFile(ByVal fileName As String, ByRef obj As CodeGDSDokumentklasseTyp3, ByRef exception As System.Exception) As Boolean
        exception = Nothing
        obj = Nothing
        Try
            obj = CodeGDSDokumentklasseTyp3.LoadFromFile(fileName)
            LoadFromFile = True
        Catch ex As System.Exception
            exception = ex
            LoadFromFile = False
        End Try
    End Function

    Public Shared Function LoadFromFile(ByVal fileName As String, ByRef obj As CodeGDSDokumentklasseTyp3) As Boolean
        Dim exception As System.Exception = Nothing
        Return LoadFromFile(fileName, obj, exception)
    End Function

    Public Shared Function LoadFromFile(ByVal fileName As String) As CodeGDSDokumentklasseTyp3
        Dim file As System.IO.FileStream = Nothing
        Dim sr As System.IO.StreamReader = Nothing
        Try
            ' Throws if the file is missing, because FileMode.Open never creates a file.
            file = New System.IO.FileStream(fileName, IO.FileMode.Open, IO.FileAccess.Read)
            sr = New IO.StreamReader(file)
            Dim xmlString As String = sr.ReadToEnd()
            ' Both handles are released before deserialization starts; the Finally disposals cover
            ' only the path where reading fails.
            sr.Close()
            file.Close()
            Return CodeGDSDokumentklasseTyp3.Deserialize(xmlString)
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
