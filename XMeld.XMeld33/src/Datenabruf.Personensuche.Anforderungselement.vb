Option Explicit On
Option Strict On

Imports Microsoft.VisualBasic

''' <summary>
''' Code-list value for the XML type named in the XmlType attribute; its data members are inherited
''' from Code, and this class adds only XML round-tripping.
''' </summary>
<System.Serializable(),
 System.CodeDom.Compiler.GeneratedCodeAttribute("System.Xml", "4.8.9037.0"),
 System.ComponentModel.DesignerCategoryAttribute("code"),
 System.Xml.Serialization.XmlTypeAttribute(TypeName:="Code.Datenabruf.Personensuche.Anforderungselement", [Namespace]:="http://www.osci.de/xmeld33")> _
Public Class CodeDatenabrufPersonensucheAnforderungselement
    Inherits XMeld.XMeld33.Code

    ''' <summary>
    ''' Shared across instances and built once, on the first access.
    ''' </summary>
    Private Shared _serializerXml As System.Xml.Serialization.XmlSerializer

    '''Serializer
    Private Shared ReadOnly Property SerializerXml() As System.Xml.Serialization.XmlSerializer
        Get
            If (CodeDatenabrufPersonensucheAnforderungselement._serializerXml Is Nothing) Then
                Dim xmlFactory As New System.Xml.Serialization.XmlSerializerFactory
                CodeDatenabrufPersonensucheAnforderungselement._serializerXml = xmlFactory.CreateSerializer(GetType(CodeDatenabrufPersonensucheAnforderungselement))
            End If
            Return CodeDatenabrufPersonensucheAnforderungselement._serializerXml
        End Get
    End Property

    '''Serialize
    Public Overridable Function Serialize() As String
        Dim retval As String
        Dim sReader As System.IO.StreamReader = Nothing
        Dim mStream As System.IO.MemoryStream = Nothing
        Try
            mStream = New System.IO.MemoryStream
            Dim writerSettings As New System.Xml.XmlWriterSettings
            ' Indent two spaces per level and put each attribute on its own line; a child two
            ' levels deep begins with four spaces.
            writerSettings.Indent = True
            writerSettings.IndentChars = "  "
            writerSettings.NewLineOnAttributes = True
            Dim writer As System.Xml.XmlWriter = System.Xml.XmlWriter.Create(mStream, writerSettings)

            CodeDatenabrufPersonensucheAnforderungselement.SerializerXml.Serialize(writer, Me)
            ' After serializing, the position sits at the end of the stream; rewinding is what
            ' lets ReadToEnd see the XML.
            mStream.Seek(0, System.IO.SeekOrigin.Begin)
            sReader = New System.IO.StreamReader(mStream)
            retval = sReader.ReadToEnd()
        Finally
            If sReader IsNot Nothing Then
                sReader.Dispose()
            End If
            If mStream IsNot Nothing Then
                mStream.Dispose()
            End If
        End Try
        Return retval
    End Function

    '''Deserialize
    Public Shared Function Deserialize(ByVal input As String, ByRef obj As XMeld.XMeld33.CodeDatenabrufPersonensucheAnforderungselement, ByRef exception As System.Exception) As Boolean
        ' obj and exception are cleared up front, so a failed call leaves obj as Nothing and
        ' reports through the return value instead of throwing.
        exception = Nothing
        obj = Nothing
        Try
            obj = CodeDatenabrufPersonensucheAnforderungselement.Deserialize(input)
            Return True
        Catch ex As System.Exception
            exception = ex
            Return False
        End Try
    End Function

    '''Deserialize
    Public Shared Function Deserialize(ByVal input As String, ByRef obj As XMeld.XMeld33.CodeDatenabrufPersonensucheAnforderungselement) As Boolean
        ' Reports only success or failure; the exception is discarded.
        Dim exception As System.Exception = Nothing
        Return Deserialize(input, obj, exception)
    End Function

    '''Deserialize
    Public Shared Function Deserialize(ByVal input As String) As XMeld.XMeld33.CodeDatenabrufPersonensucheAnforderungselement
        Dim sReader As System.IO.StringReader = Nothing
        Try
            ' Nothing as input throws; the root element has to match this type's name and
            ' namespace.
            sReader = New System.IO.StringReader(input)
            Return CType(CodeDatenabrufPersonensucheAnforderungselement.SerializerXml.Deserialize(System.Xml.XmlReader.Create(sReader)), XMeld.XMeld33.CodeDatenabrufPersonensucheAnforderungselement)
        Finally
            If sReader IsNot Nothing Then sReader.Dispose()
        End Try
    End Function

    '''Deserialize
    Public Shared Function Deserialize(s As System.IO.Stream) As XMeld.XMeld33.CodeDatenabrufPersonensucheAnforderungselement
        ' The caller keeps ownership of the stream; it is read from its current position and not
        ' closed.
        Return CType(CodeDatenabrufPersonensucheAnforderungselement.SerializerXml.Deserialize(s), XMeld.XMeld33.CodeDatenabrufPersonensucheAnforderungselement)
    End Function

    '''SaveToFile
    Public Overridable Function SaveToFile(ByVal fileName As String, ByRef exception As System.Exception) As Boolean
        exception = Nothing
        Try
            ' Goes through the overridable overload, so a subclass override is used here as well.
            SaveToFile(fileName)
            Return True
        Catch e As System.Exception
            exception = e
            Return False
        End Try
    End Function

    '''SaveToFile
    Public Overridable Sub SaveToFile(ByVal fileName As String)
        Dim sWriter As System.IO.StreamWriter = Nothing
        Try
            ' Serialized first, so a failure here does not touch an existing file.
            Dim xmlString As String = Me.Serialize
            Dim xmlFile As System.IO.FileInfo = New System.IO.FileInfo(fileName)
            ' An existing file is overwritten; the XML is followed by a line break.
            sWriter = xmlFile.CreateText()
            sWriter.WriteLine(xmlString)
            sWriter.Close()
        Finally
            If sWriter IsNot Nothing Then sWriter.Dispose()
        End Try
    End Sub

    '''LoadFromFile
    Public Shared Function LoadFromFile(ByVal fileName As String, ByRef obj As XMeld.XMeld33.CodeDatenabrufPersonensucheAnforderungselement, ByRef exception As System.Exception) As Boolean
        exception = Nothing
        obj = Nothing
        Try
            obj = CodeDatenabrufPersonensucheAnforderungselement.LoadFromFile(fileName)
            Return True
        Catch ex As System.Exception
            exception = ex
            Return False
        End Try
    End Function

    '''LoadFromFile
    Public Shared Function LoadFromFile(ByVal fileName As String, ByRef obj As XMeld.XMeld33.CodeDatenabrufPersonensucheAnforderungselement) As Boolean
        Dim exception As System.Exception = Nothing
        Return LoadFromFile(fileName, obj, exception)
    End Function

    '''LoadFromFile
    Public Shared Function LoadFromFile(ByVal fileName As String) As XMeld.XMeld33.CodeDatenabrufPersonensucheAnforderungselement
        Dim fStream As System.IO.FileStream = Nothing
        Dim sReader As System.IO.StreamReader = Nothing
        Try
            ' Opens an existing file read-only; a missing file throws.
            fStream = New System.IO.FileStream(fileName, System.IO.FileMode.Open, System.IO.FileAccess.Read)
            sReader = New System.IO.StreamReader(fStream)
            Dim xmlString As String = sReader.ReadToEnd()
            ' File content is read fully and the file released before it is parsed.
            sReader.Close()
            fStream.Close()
            Return CodeDatenabrufPersonensucheAnforderungselement.Deserialize(xmlString)
        Finally
            If fStream IsNot Nothing Then fStream.Dispose()
            If sReader IsNot Nothing Then sReader.Dispose()
        End Try
    End Function

End Class
