' Maps the XML type Type.VSTR.Eintragungsanordnung.Schuldnerverzeichnis.Portal to this class,
' which extends TypeVSTREintragungsanordnungAllgemein by one optional child of type
' CodeVSTRSchuldnerverzeichnisLoeschungsgruende. A ShouldSerialize method keeps that child out of
' the XML while it is Nothing. All conversions use a serializer that is created on first access
' and cached for this exact type. SaveToFile runs Serialize before it touches the file, and
' LoadFromFile reads the file fully before it calls the string Deserialize. The Boolean overloads
' catch every exception from the call they wrap and hand it back through an out parameter with a
' False result.
Option Strict Off
Option Explicit On

Imports System.IO
Imports System.Xml.Serialization
Imports System.Xml

<System.CodeDom.Compiler.GeneratedCodeAttribute("System.Xml", "4.8.9037.0"),  _
 System.SerializableAttribute(),  _
 System.ComponentModel.DesignerCategoryAttribute("code"),  _
 System.Xml.Serialization.XmlTypeAttribute(TypeName:="Type.VSTR.Eintragungsanordnung.Schuldnerverzeichnis.Portal", [Namespace]:="http://www.xjustiz.de")>  _
Partial Public Class TypeVSTREintragungsanordnungSchuldnerverzeichnisPortal
    Inherits TypeVSTREintragungsanordnungAllgemein
    
    ''' <summary>
    ''' Backing field for loeschungAenderungDerEintragungImSchuldnerverzeichnis. Nothing marks the
    ''' element as absent.
    ''' </summary>
    Private mloeschungAenderungDerEintragungImSchuldnerverzeichnis As CodeVSTRSchuldnerverzeichnisLoeschungsgruende
    
    ''' <summary>
    ''' Holds the serializer for this derived type only, so inherited members and the child element
    ''' are mapped together.
    ''' </summary>
    Private Shared _serializerXml As XmlSerializer
    
    ''' <summary>
    ''' Setting Nothing drops the element from the next Serialize result, and deserializing a
    ''' document without it leaves this property Nothing.
    ''' </summary>
    Public Property loeschungAenderungDerEintragungImSchuldnerverzeichnis() As CodeVSTRSchuldnerverzeichnisLoeschungsgruende
        Get
            Return Me.mloeschungAenderungDerEintragungImSchuldnerverzeichnis
        End Get
        Set
            Me.mloeschungAenderungDerEintragungImSchuldnerverzeichnis = value
        End Set
    End Property
    
    Private Shared ReadOnly Property SerializerXml() As XmlSerializer
        Get
            ' Built only once, since creating an XmlSerializer for a type is costly; later calls
            ' get the cached object.
            If _serializerXml Is Nothing Then
                Dim factory = New XmlSerializerFactory()
                _serializerXml = factory.CreateSerializer(GetType(TypeVSTREintragungsanordnungSchuldnerverzeichnisPortal))
            End If
            Return _serializerXml
        End Get
    End Property
    
    ''' <summary>
    ''' XmlSerializer finds this method by its name pattern and omits the element when it returns
    ''' False. For example, a fresh instance serializes without it.
    ''' </summary>
    Public Overridable Function ShouldSerializeloeschungAenderungDerEintragungImSchuldnerverzeichnis() As Boolean
        Return Not Object.Equals(Me.mloeschungAenderungDerEintragungImSchuldnerverzeichnis,Nothing)
    End Function
    
    ''' <summary>
    ''' Produces the whole object graph, inherited members included, as one indented string. This is
    ''' the text SaveToFile writes.
    ''' </summary>
    Public Overridable Overloads Function Serialize() As String
        Dim reader As StreamReader = Nothing
        Dim memoryStream As MemoryStream = Nothing
        Try
            memoryStream = New MemoryStream
            ' Writer für die Serialisierung parametrisieren
            Dim writerSettings As New XmlWriterSettings
            writerSettings.Indent = True
            writerSettings.IndentChars = "  "
            ' With Indent on, each attribute goes on its own line, indented by two spaces.
            writerSettings.NewLineOnAttributes = True
            Dim xmlWriter As XmlWriter = XmlWriter.Create(memoryStream, writerSettings)
            SerializerXml.Serialize(xmlWriter, Me)
            ' Without rewinding, the reader would start at the end of the written bytes and return
            ' an empty string.
            memoryStream.Seek(0, SeekOrigin.Begin)
            ' Ergebnisstring erstellen
            reader = New StreamReader(memoryStream)
            Serialize = reader.ReadToEnd()
        Finally
            ' The Finally disposes the reader and the buffer whether or not serialization
            ' succeeded.
            If Not reader Is Nothing Then
                reader.Dispose()
            End If
            If Not memoryStream Is Nothing Then
                memoryStream.Dispose()
            End If
        End Try
    End Function
    
    ''' <summary>
    ''' obj and exception are cleared first, so after a failure the caller sees obj Nothing and the
    ''' original exception.
    ''' </summary>
    Public Shared Function Deserialize(ByVal input As String, ByRef obj As TypeVSTREintragungsanordnungSchuldnerverzeichnisPortal, ByRef exception As Exception) As Boolean
        exception = Nothing
        obj = Nothing
        Try
            obj = TypeVSTREintragungsanordnungSchuldnerverzeichnisPortal.Deserialize(input)
            Return True
        Catch ex As Exception
            exception = ex
            Return False
        End Try
    End Function
    
    ''' <summary>
    ''' Same outcome as the three-argument form, minus the exception detail.
    ''' </summary>
    Public Shared Function Deserialize(ByVal input As String, ByRef obj As TypeVSTREintragungsanordnungSchuldnerverzeichnisPortal) As Boolean
        Dim exception As Exception = Nothing
        Return TypeVSTREintragungsanordnungSchuldnerverzeichnisPortal.Deserialize(input, obj, exception)
    End Function
    
    ''' <summary>
    ''' Throws on malformed XML or on content that does not fit this class's mapping; the
    ''' StringReader is disposed in the Finally on both paths.
    ''' </summary>
    Public Shared Function Deserialize(ByVal input As String) As TypeVSTREintragungsanordnungSchuldnerverzeichnisPortal
        Dim reader As StringReader = Nothing
        Try
            reader = New StringReader(input)
            Deserialize = CType(SerializerXml.Deserialize(XmlReader.Create(reader)),TypeVSTREintragungsanordnungSchuldnerverzeichnisPortal)
        Finally
            If Not reader Is Nothing Then
                reader.Dispose()
            End If
        End Try
    End Function
    
    ''' <summary>
    ''' The stream stays open and is read from its current position, so the caller must dispose and
    ''' position it.
    ''' </summary>
    Public Shared Function Deserialize(ByVal s As Stream) As TypeVSTREintragungsanordnungSchuldnerverzeichnisPortal
        Return CType(SerializerXml.Deserialize(s),TypeVSTREintragungsanordnungSchuldnerverzeichnisPortal)
    End Function
    
    ''' <summary>
    ''' Returns True only after the file has been written completely. Any error from Serialize or
    ''' from file access is returned in exception.
    ''' </summary>
    Public Overridable Overloads Function SaveToFile(ByVal fileName As String, ByRef exception As Exception) As Boolean
        exception = Nothing
        Try
            SaveToFile(fileName)
            Return True
        Catch e As Exception
            exception = e
            Return False
        End Try
    End Function
    
    Public Overridable Overloads Sub SaveToFile(ByVal fileName As String)
        Dim writer As StreamWriter = Nothing
        Try
            ' The text is complete before the file is opened, so a serialization error leaves an
            ' existing file unchanged.
            Dim xmlString As String = Serialize()
            Dim myFileInfo As New FileInfo(fileName)
            writer = myFileInfo.CreateText
            ' Writes the XML followed by one line break and then closes the writer; the Finally
            ' disposes it as well when writing throws.
            writer.WriteLine(xmlString)
            writer.Close()
        Finally
            If Not writer Is Nothing Then
                writer.Dispose()
            End If
        End Try
    End Sub
    
    ''' <summary>
    ''' For example, a missing file returns False, obj Nothing, and a FileNotFoundException in
    ''' exception.
    ''' </summary>
    Public Shared Function LoadFromFile(ByVal fileName As String, ByRef obj As TypeVSTREintragungsanordnungSchuldnerverzeichnisPortal, ByRef exception As Exception) As Boolean
        exception = Nothing
        obj = Nothing
        Try
            obj = LoadFromFile(fileName)
            Return True
        Catch e As Exception
            exception = e
            Return False
        End Try
    End Function
    
    Public Shared Function LoadFromFile(ByVal fileName As String, ByRef obj As TypeVSTREintragungsanordnungSchuldnerverzeichnisPortal) As Boolean
        Dim exception As Exception = Nothing
        Return TypeVSTREintragungsanordnungSchuldnerverzeichnisPortal.LoadFromFile(fileName, obj, exception)
    End Function
    
    Public Shared Function LoadFromFile(ByVal fileName As String) As TypeVSTREintragungsanordnungSchuldnerverzeichnisPortal
        Dim file As FileStream = Nothing
        Dim sr As StreamReader = Nothing
        Try
            ' Opens the file read-only; a missing file throws here before anything is read.
            file = New FileStream(fileName, FileMode.Open, FileAccess.Read)
            sr = New StreamReader(file)
            Dim xmlString As String = sr.ReadToEnd()
            sr.Close()
            file.Close()
            ' Both streams were closed just before, so the file is not held open while the string
            ' is parsed.
            LoadFromFile = TypeVSTREintragungsanordnungSchuldnerverzeichnisPortal.Deserialize(xmlString)
        Finally
            If Not file Is Nothing Then
                file.Dispose()
            End If
            If Not sr Is Nothing Then
                sr.Dispose()
            End If
        End Try
    End Function
End Class
