' Holds two values, vertraulichkeitsstufe of type CodeGDSVertraulichkeitsstufeTyp3 and the string
' vertraulichkeitsgrund, and converts them to and from XML. The XmlType is marked anonymous, so in
' the schema it is declared inline inside an enclosing element rather than as a named type. It
' still has its own cached XmlSerializer and the same Serialize, Deserialize, SaveToFile and
' LoadFromFile entry points as the message types. Whether each element is written is decided by
' the two ShouldSerialize methods, which the serializer looks up by name.
Option Strict On
Option Explicit On

Imports System
Imports System.IO
Imports System.Xml
Imports System.Xml.Serialization



<System.CodeDom.Compiler.GeneratedCodeAttribute("System.Xml", "4.8.9037.0"),  _
 System.SerializableAttribute(),  _
 System.ComponentModel.DesignerCategoryAttribute("code"),  _
 System.Xml.Serialization.XmlTypeAttribute(AnonymousType:=true, [Namespace]:="http://www.xjustiz.de")>  _
Public Class TypeGDSNachrichtenkopfVertraulichkeit
    
    Private mvertraulichkeitsstufe As CodeGDSVertraulichkeitsstufeTyp3
    
    Private mvertraulichkeitsgrund As String
    
    Public Property vertraulichkeitsstufe() As CodeGDSVertraulichkeitsstufeTyp3
        Get
            Return Me.mvertraulichkeitsstufe
        End Get
        Set
            Me.mvertraulichkeitsstufe = value
        End Set
    End Property
    
    Public Property vertraulichkeitsgrund() As String
        Get
            Return Me.mvertraulichkeitsgrund
        End Get
        Set
            Me.mvertraulichkeitsgrund = value
        End Set
    End Property

    ''' <summary>
    ''' Each class has its own shared field, so this cache serves only
    ''' TypeGDSNachrichtenkopfVertraulichkeit. It is filled on first access to SerializerXml and
    ''' reused afterwards.
    ''' </summary>
    Private Shared _serializerXml As XmlSerializer

    Private Shared ReadOnly Property SerializerXml As XmlSerializer
        Get
            If _serializerXml Is Nothing Then
                _serializerXml = New XmlSerializerFactory().CreateSerializer(GetType(TypeGDSNachrichtenkopfVertraulichkeit))
            End If
            Return _serializerXml
        End Get
    End Property

    ''' <summary>
    ''' The vertraulichkeitsstufe element is omitted whenever the field compares equal to Nothing.
    ''' </summary>
    Public Overridable Function ShouldSerializevertraulichkeitsstufe() As Boolean
           Return Not Object.Equals(Me.mvertraulichkeitsstufe, Nothing)
    End Function

    ''' <summary>
    ''' Uses IsNullOrEmpty rather than a Nothing check, so an empty reason is dropped too. With
    ''' vertraulichkeitsgrund = "" no element is written, and deserializing that output leaves the
    ''' property Nothing, not "". Code that compares values before and after a round trip must treat
    ''' the two as equal.
    ''' </summary>
    Public Overridable Function ShouldSerializevertraulichkeitsgrund() As Boolean
           Return Not String.IsNullOrEmpty(vertraulichkeitsgrund)
    End Function

    Public Overridable Function Serialize() As String
        Dim reader As StreamReader = Nothing
        Dim memStream As MemoryStream = Nothing
        Try
            memStream = New MemoryStream()
            Dim settings As XmlWriterSettings = New XmlWriterSettings With
            {
                .Indent = True,
                .IndentChars = "  ",
                .NewLineOnAttributes = True
            }
            Dim w As XmlWriter = XmlWriter.Create(memStream, settings)
            SerializerXml.Serialize(w, Me)
            ' Rewinds so the reader starts at the first byte the serializer wrote.
            memStream.Seek(0, SeekOrigin.Begin)
            reader = New StreamReader(memStream)
            Serialize = reader.ReadToEnd
        Finally
            If reader IsNot Nothing Then
                reader.Dispose()
            End If
            If memStream IsNot Nothing Then
                memStream.Dispose()
            End If
        End Try
    End Function

    ''' <summary>
    ''' Catches any exception instead of throwing. obj is reset to Nothing first, so a failed parse
    ''' never hands back a value from an earlier call through the ByRef argument.
    ''' </summary>
    Public Shared Function Deserialize(input As String, ByRef obj As TypeGDSNachrichtenkopfVertraulichkeit, ByRef exception As Exception) As Boolean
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

    Public Shared Function Deserialize(input As String, ByRef obj As TypeGDSNachrichtenkopfVertraulichkeit) As Boolean
        Dim exception As Exception = Nothing
        Return Deserialize(input, obj, exception)
    End Function

    Public Shared Function Deserialize(input As String) As TypeGDSNachrichtenkopfVertraulichkeit
        Dim stringReader As StringReader = Nothing
        Try
            stringReader = New StringReader(input)
            ' XmlReader.Create wraps the string with default reader settings. The cast matches the
            ' type the shared serializer was built for. The StringReader is disposed in Finally
            ' even when parsing throws.
            Return CType(SerializerXml.Deserialize(XmlReader.Create(stringReader)), TypeGDSNachrichtenkopfVertraulichkeit)
        Finally
            If stringReader IsNot Nothing Then
                stringReader.Dispose()
            End If
        End Try
    End Function

    ''' <summary>
    ''' The caller keeps ownership of s: it is read from its current position and left open.
    ''' </summary>
    Public Shared Function Deserialize(s As Stream) As TypeGDSNachrichtenkopfVertraulichkeit
        Return CType(SerializerXml.Deserialize(s), TypeGDSNachrichtenkopfVertraulichkeit)
    End Function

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

    Public Overridable Sub SaveToFile(fileName As String)
        Dim streamWriter As StreamWriter = Nothing
        Try
            ' Serializing first means a failure here cannot leave a truncated file where an older
            ' one stood.
            Dim serialized As String = Serialize()
            Dim info As FileInfo = New FileInfo(fileName)
            streamWriter = info.CreateText()
            streamWriter.WriteLine(serialized)
            streamWriter.Close()
        Finally
            If streamWriter IsNot Nothing Then
                streamWriter.Dispose()
            End If
        End Try
    End Sub

    Public Shared Function LoadFromFile(fileName As String, ByRef obj As TypeGDSNachrichtenkopfVertraulichkeit, ByRef exception As Exception) As Boolean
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

    Public Shared Function LoadFromFile(fileName As String, ByRef obj As TypeGDSNachrichtenkopfVertraulichkeit) As Boolean
        Dim exception As Exception = Nothing
        Return LoadFromFile(fileName, obj, exception)
    End Function

    Public Shared Function LoadFromFile(fileName As String) As TypeGDSNachrichtenkopfVertraulichkeit
        Dim fileStream As FileStream = Nothing
        Dim reader As StreamReader = Nothing
        Try
            ' Opens the file read-only and fails if it is absent. The whole content is read into
            ' memory, and both streams are closed before Deserialize parses the string.
            fileStream = New FileStream(fileName, FileMode.Open, FileAccess.Read)
            reader = New StreamReader(fileStream)
            Dim xml As String = reader.ReadToEnd
            reader.Close()
            fileStream.Close()

            Return Deserialize(xml)
        Finally
            If fileStream IsNot Nothing Then
                fileStream.Dispose()
            End If
            If reader IsNot Nothing Then
                reader.Dispose()
            End If
        End Try
    End Function
End Class
