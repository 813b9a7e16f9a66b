' Maps the XML type Type.VSTR.Eintragungsanordnung.Schuldnerverzeichnis to this class, which
' extends TypeVSTREintragungsanordnungAllgemein by one optional korrekturLoeschung child of type
' CodeVSTRKorrekturLoeschung. The child is written only when it is set, which
' ShouldSerializekorrekturLoeschung tells the serializer. This class keeps its own lazily built
' XmlSerializer, so its Serialize and Deserialize handle the derived type as a whole, inherited
' members included. String, stream and file paths all run through that serializer. The Boolean
' overloads turn any exception into a False result plus an out exception.
Option Strict Off
Option Explicit On

Imports System.IO
Imports System.Xml.Serialization
Imports System.Xml

<System.CodeDom.Compiler.GeneratedCodeAttribute("System.Xml", "4.8.9037.0"),  _
 System.SerializableAttribute(),  _
 System.ComponentModel.DesignerCategoryAttribute("code"),  _
 System.Xml.Serialization.XmlTypeAttribute(TypeName:="Type.VSTR.Eintragungsanordnung.Schuldnerverzeichnis", [Namespace]:="http://www.xjustiz.de")>  _
Partial Public Class TypeVSTREintragungsanordnungSchuldnerverzeichnis
    Inherits TypeVSTREintragungsanordnungAllgemein
    
    ''' <summary>
    ''' Backing field for korrekturLoeschung. Nothing means no correction code is present, and
    ''' ShouldSerializekorrekturLoeschung then keeps the element out of the output.
    ''' </summary>
    Private mkorrekturLoeschung As CodeVSTRKorrekturLoeschung
    
    ''' <summary>
    ''' Separate from the cache in the base class and in CodeVSTRKorrekturLoeschung, because each
    ''' serializer is built for one exact type.
    ''' </summary>
    Private Shared _serializerXml As XmlSerializer
    
    ''' <summary>
    ''' The setter accepts Nothing, which removes the element from the next Serialize result.
    ''' </summary>
    Public Property korrekturLoeschung() As CodeVSTRKorrekturLoeschung
        Get
            Return Me.mkorrekturLoeschung
        End Get
        Set
            Me.mkorrekturLoeschung = value
        End Set
    End Property
    
    Private Shared ReadOnly Property SerializerXml() As XmlSerializer
        Get
            If _serializerXml Is Nothing Then
                Dim factory = New XmlSerializerFactory()
                _serializerXml = factory.CreateSerializer(GetType(TypeVSTREintragungsanordnungSchuldnerverzeichnis))
            End If
            Return _serializerXml
        End Get
    End Property
    
    ''' <summary>
    ''' XmlSerializer looks for a method named ShouldSerialize plus the member name and skips the
    ''' member when it returns False. For example, a new instance with no korrekturLoeschung set
    ''' serializes without that element.
    ''' </summary>
    Public Overridable Function ShouldSerializekorrekturLoeschung() As Boolean
        Return Not Object.Equals(Me.mkorrekturLoeschung,Nothing)
    End Function
    
    ''' <summary>
    ''' Uses this class's serializer, so the output contains the inherited members as well as
    ''' korrekturLoeschung. XmlWriter.Create writes UTF-8 by default, and the StreamReader decodes
    ''' it back the same way.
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
            writerSettings.NewLineOnAttributes = True
            Dim xmlWriter As XmlWriter = XmlWriter.Create(memoryStream, writerSettings)
            SerializerXml.Serialize(xmlWriter, Me)
            ' Rewinds the buffer to its start after writing; otherwise ReadToEnd would find
            ' nothing left to read.
            memoryStream.Seek(0, SeekOrigin.Begin)
            ' Ergebnisstring erstellen
            reader = New StreamReader(memoryStream)
            Serialize = reader.ReadToEnd()
        Finally
            If Not reader Is Nothing Then
                reader.Dispose()
            End If
            If Not memoryStream Is Nothing Then
                memoryStream.Dispose()
            End If
        End Try
    End Function
    
    ''' <summary>
    ''' Resets both out parameters before trying. A Nothing or malformed input therefore returns
    ''' False with obj Nothing and the cause in exception.
    ''' </summary>
    Public Shared Function Deserialize(ByVal input As String, ByRef obj As TypeVSTREintragungsanordnungSchuldnerverzeichnis, ByRef exception As Exception) As Boolean
        exception = Nothing
        obj = Nothing
        Try
            obj = TypeVSTREintragungsanordnungSchuldnerverzeichnis.Deserialize(input)
            Return True
        Catch ex As Exception
            exception = ex
            Return False
        End Try
    End Function
    
    ''' <summary>
    ''' Drops the error detail and keeps only the result.
    ''' </summary>
    Public Shared Function Deserialize(ByVal input As String, ByRef obj As TypeVSTREintragungsanordnungSchuldnerverzeichnis) As Boolean
        Dim exception As Exception = Nothing
        Return TypeVSTREintragungsanordnungSchuldnerverzeichnis.Deserialize(input, obj, exception)
    End Function
    
    ''' <summary>
    ''' A document that lacks korrekturLoeschung deserializes with the property left Nothing.
    ''' </summary>
    Public Shared Function Deserialize(ByVal input As String) As TypeVSTREintragungsanordnungSchuldnerverzeichnis
        Dim reader As StringReader = Nothing
        Try
            reader = New StringReader(input)
            Deserialize = CType(SerializerXml.Deserialize(XmlReader.Create(reader)),TypeVSTREintragungsanordnungSchuldnerverzeichnis)
        Finally
            If Not reader Is Nothing Then
                reader.Dispose()
            End If
        End Try
    End Function
    
    ''' <summary>
    ''' Does not rewind or close the stream; the caller owns it and must position it at the document
    ''' start.
    ''' </summary>
    Public Shared Function Deserialize(ByVal s As Stream) As TypeVSTREintragungsanordnungSchuldnerverzeichnis
        Return CType(SerializerXml.Deserialize(s),TypeVSTREintragungsanordnungSchuldnerverzeichnis)
    End Function
    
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
    
    ''' <summary>
    ''' Serialize is Overridable, so a subclass override decides what this method writes.
    ''' </summary>
    Public Overridable Overloads Sub SaveToFile(ByVal fileName As String)
        Dim writer As StreamWriter = Nothing
        Try
            Dim xmlString As String = Serialize()
            Dim myFileInfo As New FileInfo(fileName)
            ' CreateText creates the file or overwrites an existing one. Because Serialize has
            ' already run, a serialization error never empties the file.
            writer = myFileInfo.CreateText
            writer.WriteLine(xmlString)
            writer.Close()
        Finally
            If Not writer Is Nothing Then
                writer.Dispose()
            End If
        End Try
    End Sub
    
    ''' <summary>
    ''' Any failure while reading or parsing returns False, with obj Nothing and the exception kept.
    ''' </summary>
    Public Shared Function LoadFromFile(ByVal fileName As String, ByRef obj As TypeVSTREintragungsanordnungSchuldnerverzeichnis, ByRef exception As Exception) As Boolean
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
    
    Public Shared Function LoadFromFile(ByVal fileName As String, ByRef obj As TypeVSTREintragungsanordnungSchuldnerverzeichnis) As Boolean
        Dim exception As Exception = Nothing
        Return TypeVSTREintragungsanordnungSchuldnerverzeichnis.LoadFromFile(fileName, obj, exception)
    End Function
    
    ''' <summary>
    ''' Reads the file completely and releases it before parsing. FileMode.Open throws if the path
    ''' does not exist.
    ''' </summary>
    Public Shared Function LoadFromFile(ByVal fileName As String) As TypeVSTREintragungsanordnungSchuldnerverzeichnis
        Dim file As FileStream = Nothing
        Dim sr As StreamReader = Nothing
        Try
            file = New FileStream(fileName, FileMode.Open, FileAccess.Read)
            sr = New StreamReader(file)
            Dim xmlString As String = sr.ReadToEnd()
            sr.Close()
            file.Close()
            LoadFromFile = TypeVSTREintragungsanordnungSchuldnerverzeichnis.Deserialize(xmlString)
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
