' Maps a message type with two child objects, nachrichtenkopf and grunddaten, to and from XML
' through one XmlSerializer that is built on first use and shared by all instances. Serialize
' renders the object as indented text. SaveToFile writes that text to disk, and LoadFromFile reads
' a whole file into a string and passes it to the string Deserialize. The Boolean overloads wrap
' the throwing versions, turning any exception into a False result plus a ByRef exception. Every
' entry point reaches the serializer through SerializerXml, so no call order is needed.
Option Strict On
Option Explicit On

Imports System
Imports System.IO
Imports System.Xml
Imports System.Xml.Serialization



<System.CodeDom.Compiler.GeneratedCodeAttribute("System.Xml", "4.8.9037.0"),  _
 System.SerializableAttribute(),  _
 System.ComponentModel.DesignerCategoryAttribute("code"),  _
 System.Xml.Serialization.XmlTypeAttribute("Type.GDS.Basisnachricht", [Namespace]:="http://www.xjustiz.de")>  _
Public Class TypeGDSBasisnachricht
    
    Private mnachrichtenkopf As TypeGDSNachrichtenkopf
    
    Private mgrunddaten As TypeGDSGrunddaten
    
    Public Property nachrichtenkopf() As TypeGDSNachrichtenkopf
        Get
            Return Me.mnachrichtenkopf
        End Get
        Set
            Me.mnachrichtenkopf = value
        End Set
    End Property
    
    Public Property grunddaten() As TypeGDSGrunddaten
        Get
            Return Me.mgrunddaten
        End Get
        Set
            Me.mgrunddaten = value
        End Set
    End Property

    ''' <summary>
    ''' Stays Nothing until SerializerXml first runs. After that, the same instance handles every
    ''' Serialize and Deserialize call on this class.
    ''' </summary>
    Private Shared _serializerXml As XmlSerializer

    Private Shared ReadOnly Property SerializerXml As XmlSerializer
        Get
            If _serializerXml Is Nothing Then
                _serializerXml = New XmlSerializerFactory().CreateSerializer(GetType(TypeGDSBasisnachricht))
            End If
            Return _serializerXml
        End Get
    End Property

    ''' <summary>
    ''' XmlSerializer finds ShouldSerialize&lt;Property&gt; methods by name and skips the element
    ''' when one returns False. A Nothing nachrichtenkopf therefore produces no element at all
    ''' rather than an empty one. A subclass can override this to suppress the element under other
    ''' conditions.
    ''' </summary>
    Public Overridable Function ShouldSerializenachrichtenkopf() As Boolean
           Return Not Object.Equals(Me.mnachrichtenkopf, Nothing)
    End Function

    Public Overridable Function ShouldSerializegrunddaten() As Boolean
           Return Not Object.Equals(Me.mgrunddaten, Nothing)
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
            ' The serializer's writes leave the position at the end of the stream. Without this
            ' rewind, ReadToEnd would return an empty string instead of the document.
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
    ''' obj and exception are cleared before the attempt. On a False return the caller therefore
    ''' sees obj = Nothing and exception holding whatever the parse raised, for example the
    ''' InvalidOperationException XmlSerializer throws on malformed input.
    ''' </summary>
    Public Shared Function Deserialize(input As String, ByRef obj As TypeGDSBasisnachricht, ByRef exception As Exception) As Boolean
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

    Public Shared Function Deserialize(input As String, ByRef obj As TypeGDSBasisnachricht) As Boolean
        Dim exception As Exception = Nothing
        Return Deserialize(input, obj, exception)
    End Function

    Public Shared Function Deserialize(input As String) As TypeGDSBasisnachricht
        Dim stringReader As StringReader = Nothing
        Try
            stringReader = New StringReader(input)
            Return CType(SerializerXml.Deserialize(XmlReader.Create(stringReader)), TypeGDSBasisnachricht)
        Finally
            If stringReader IsNot Nothing Then
                stringReader.Dispose()
            End If
        End Try
    End Function

    ''' <summary>
    ''' Reads from the caller's stream at its current position. The stream is neither rewound nor
    ''' disposed here, so its owner handles both.
    ''' </summary>
    Public Shared Function Deserialize(s As Stream) As TypeGDSBasisnachricht
        Return CType(SerializerXml.Deserialize(s), TypeGDSBasisnachricht)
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
            ' The XML is produced before the file is opened. A serialization error therefore
            ' leaves any existing file untouched, and CreateText only creates or overwrites the
            ' file once the text exists.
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

    Public Shared Function LoadFromFile(fileName As String, ByRef obj As TypeGDSBasisnachricht, ByRef exception As Exception) As Boolean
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

    Public Shared Function LoadFromFile(fileName As String, ByRef obj As TypeGDSBasisnachricht) As Boolean
        Dim exception As Exception = Nothing
        Return LoadFromFile(fileName, obj, exception)
    End Function

    Public Shared Function LoadFromFile(fileName As String) As TypeGDSBasisnachricht
        Dim fileStream As FileStream = Nothing
        Dim reader As StreamReader = Nothing
        Try
            fileStream = New FileStream(fileName, FileMode.Open, FileAccess.Read)
            reader = New StreamReader(fileStream)
            Dim xml As String = reader.ReadToEnd
            ' Both streams are closed before parsing, so the file handle is released while the
            ' string is deserialized. The Finally block matters only when opening or reading
            ' fails.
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
